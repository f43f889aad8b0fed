Imports SytaVan.CLN__STD
Imports System.Math

Partial Public Class FRMTCARTV
    Inherits FRM__CHIL

    '********************* <SECTION 1 - LE VARIABILI> *********************
    '
    ' Variabili private del form
    '
    '
    'Variabili pubbliche del form
    Public oCleArtv As CLETCARTV
    ''' <summary>
    ''' Holds the model header loaded by oCleArtv.Apri or oCleArtv.Nuovo; its "ARTICO" table feeds
    ''' dcArtv, and Modificato checks it for pending changes.
    ''' </summary>
    Public dsArtv As DataSet
    Public oCallParams As CLE__CLDP
    ''' <summary>
    ''' Mirrors the last value passed to SetStato (0 nothing open, 1 new model, 2 existing model);
    ''' Salva, Modificato, AggiornaChiaviPannelli and the delete and restore buttons all branch on
    ''' it.
    ''' </summary>
    Public nSetStato As Integer
    '
    Public dsVar1 As DataSet
    '
    Public dsVar2 As DataSet
    '
    Public dsVar3 As DataSet
    '
    Public dsArtico As DataSet
    '
    Public dsArticotc As DataSet
    '
    '********************* </SECTION 1 - LE VARIABILI> *********************
    '
    '********************* <SECTION 1.5 - DESIGNER> *********************
    '
#Region " Codice generato da Progettazione Windows Form "

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents NtsBarManager1 As SytaVan.NTSBarManager
#End Region
    '
    '********************* </SECTION 1.5 - DESIGNER> *********************

    '********************* <SECTION 2 - GESTIONE MODELLO> *********************
    '
    Private bArtvCollegato As Boolean = False

    ''' <summary>
    ''' The order matters: controls and combos are prepared and rules applied before SetStato(0)
    ''' disables everything except the commands that open or create a model.
    ''' </summary>
    Public Overridable Sub FRMTCARTV_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            InitControls()
            CaricaCombo()
            GctlSetRoules()
            SetStato(0)
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub FRMTCARTV_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Try
            ' Only a bare F5 with no modifier keys opens the zoom; Ctrl+F5, Alt+F5 and Shift+F5
            ' fall through untouched.
            If e.KeyCode = Keys.F5 And e.Control = False And e.Alt = False And e.Shift = False Then
                tlbZoom_ItemClick(tlbZoom, Nothing)
                e.Handled = True
            End If
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    ' nStato: 0 nessun modello aperto, 1 modello nuovo, 2 modello esistente
    Public Overridable Sub SetStato(ByVal nStato As Integer)
        ' With nothing open, every item on the main toolbar and in the tools menu is disabled
        ' first; the five assignments after the loops then re-enable new, open, duplicate, help
        ' and exit, so they must stay after the loops.
        Dim bAperto As Boolean = nStato <> 0
        nSetStato = nStato
        For Each oItem As ToolStripItem In tlbMain.Items
            oItem.Enabled = bAperto
        Next
        For Each oItem As ToolStripItem In tlbStrumenti.DropDownItems
            oItem.Enabled = bAperto
        Next
        tlbStrumenti.Enabled = bAperto
        tlbNuovo.Enabled = True
        tlbApri.Enabled = True
        tlbDuplica.Enabled = True
        tlbGuida.Enabled = True
        tlbEsci.Enabled = True
        pnTop.Enabled = bAperto
        pnMain.Enabled = bAperto
        ' The model code can be typed only for a new model (state 1); in state 2 it is locked
        ' because the existing model is identified by it.
        edAr_codart.Enabled = (nStato = 1)
    End Sub

    Public Overridable Sub CollegaArtv()
        ' The data source is reassigned on every open, but the control bindings are added only
        ' once, guarded by bArtvCollegato, so repeated opens do not stack duplicate bindings on
        ' the same controls.
        dcArtv.DataSource = dsArtv.Tables("ARTICO")
        If Not bArtvCollegato Then
            NTSFormAddDataBinding(dcArtv, Me)
            bArtvCollegato = True
        End If
        CaricaClassificazione()
        CaricaImmagine()
        cmdVisGif2.Enabled = edAr_gif2.Text.Trim <> ""
        ' The field edAr_converp is usable only while ckAr_staetip is checked.
        edAr_converp.Enabled = ckAr_staetip.Checked
        ' I campi appena collegati riscrivono i loro valori: la testata aperta non e' una modifica
        dcArtv.EndEdit()
        dsArtv.AcceptChanges()
    End Sub

    Public Overridable Function Modificato() As Boolean
        ' With no model open there is never anything to save. Otherwise each binding source
        ' commits its pending cell edit first, so a value still being typed counts in HasChanges.
        If nSetStato = 0 Then Return False
        dcArtv.EndEdit()
        dcVar1.EndEdit()
        dcVar2.EndEdit()
        dcVar3.EndEdit()
        dcArtico.EndEdit()
        For Each ds As DataSet In New DataSet() {dsArtv, dsVar1, dsVar2, dsVar3, dsArtico}
            ' Datasets that were never created are skipped; the first one with changes is enough
            ' to return True.
            If ds IsNot Nothing AndAlso ds.HasChanges Then Return True
        Next
        Return False
    End Function

    ' True quando si puo' procedere: nulla da salvare, salvato, oppure modifiche abbandonate
    Public Overridable Function ChiediSalva() As Boolean
        If Not Modificato() Then Return True
        ' Yes returns whatever Salva returns, so a failed save also stops the caller; No discards
        ' and proceeds; Cancel or any other answer falls through to False.
        Select Case oApp.MsgBoxInfoYesNoCancel_DefYes(oApp.Tr(Me, 130953100000000001, "Salvare le modifiche apportate?"))
            Case DialogResult.Yes
                Return Salva()
            Case DialogResult.No
                Return True
        End Select
        Return False
    End Function

    Public Overridable Function Salva() As Boolean
        Try
            ' A new model (state 1) is always sent to oCleArtv.Salva even with no edits, because
            ' it does not yet exist; an existing unchanged model returns True without writing.
            If nSetStato <> 1 And Not Modificato() Then Return True
            ' Steps run header, level 1, level 2, level 3, then articles, and the first failure
            ' returns False without running the later ones. Levels 2 and 3 are saved only when
            ' nNumliv reaches them (e.g. nNumliv = 2 saves levels 1 and 2), and articles only when
            ' dsArtico has changes.
            If Not oCleArtv.Salva(False) Then Return False
            If Not VarSalva(dcVar1, dsVar1, 1) Then Return False
            If oCleArtv.nNumliv >= 2 AndAlso Not VarSalva(dcVar2, dsVar2, 2) Then Return False
            If oCleArtv.nNumliv = 3 AndAlso Not VarSalva(dcVar3, dsVar3, 3) Then Return False
            If dsArtico.HasChanges AndAlso Not oCleArtv.ArticoSalva(False) Then Return False
            ' After a full save the model counts as existing, which locks its code field.
            SetStato(2)
            Return True
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
        Return False
    End Function

    Public Overridable Function Var1Salva() As Boolean
        Return VarSalvaModello(dcVar1, dsVar1, 1)
    End Function

    Public Overridable Function Var2Salva() As Boolean
        Return VarSalvaModello(dcVar2, dsVar2, 2)
    End Function

    Public Overridable Function Var3Salva() As Boolean
        Return VarSalvaModello(dcVar3, dsVar3, 3)
    End Function

    ' Un modello nuovo o modificato va salvato per intero prima delle sue varianti (gli articoli ne copiano la testata)
    Public Overridable Function VarSalvaModello(ByVal dcVar As BindingSource, ByVal dsVar As DataSet, ByVal nLiv As Integer) As Boolean
        dcArtv.EndEdit()
        If oCleArtv.bNew OrElse dsArtv.HasChanges Then Return Salva()
        Return VarSalva(dcVar, dsVar, nLiv)
    End Function

    Public Overridable Function VarSalva(ByVal dcVar As BindingSource, ByVal dsVar As DataSet, ByVal nLiv As Integer) As Boolean
        Try
            dcVar.EndEdit()
            If Not dsVar.HasChanges Then Return True
            ' Only added and modified rows are checked, so deleted rows need no code. The column
            ' name is built from the level, e.g. level 2 checks "xx_codvar2"; a blank value stops
            ' the save before oCleArtv is called.
            For Each dtrT As DataRow In dsVar.Tables("ARTVAR").Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent)
                If NTSCStr(dtrT("xx_codvar" & nLiv)).Trim = "" Then
                    oApp.MsgBoxErr(oApp.Tr(Me, 130953100000000004, "Codice variante obbligatorio al livello |" & nLiv & "|."))
                    Return False
                End If
            Next
            Select Case nLiv
                Case 1
                    Return oCleArtv.Var1Salva(False)
                Case 2
                    Return oCleArtv.Var2Salva(False)
                ' Any level other than 1 or 2 is saved as level 3.
                Case Else
                    Return oCleArtv.Var3Salva(False)
            End Select
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
        Return False
    End Function

    Public Overridable Function Apri(ByVal bRiapri As Boolean, ByVal bDuplica As Boolean) As Boolean
        Dim frmAarv As FRMTCAARV = Nothing
        Try
            ' bRiapri True skips both the save prompt and the selection dialog and reloads the
            ' root code that oCleArtv already holds; this is how save and restore refresh the
            ' form.
            If Not bRiapri Then
                If Not ChiediSalva() Then Return False
                frmAarv = DirectCast(NTSNewFormModal("FRMTCAARV"), FRMTCAARV)
                frmAarv.Init(oMenu, Nothing, DittaCorrente)
                frmAarv.InitEntity(oCleArtv)
                frmAarv.ShowDialog()
                If frmAarv.bAarvAnnullato Then Return False
            End If
            ' Variants and articles are loaded before Duplica runs, and CollegaArtv comes after
            ' it. CollegaArtv accepts the header changes, so a duplicate looks unmodified, but
            ' state 1 still makes Salva write it.
            If Not oCleArtv.Apri(DittaCorrente, oCleArtv.strArtvCodroot, dsArtv) Then Return False
            VarApri()
            ArticoApri()
            If bDuplica Then
                oCleArtv.Duplica()
                ArticoNuovo()
            End If
            CollegaArtv()
            SetStato(IIf(bDuplica, 1, 2))
            If bDuplica Then edAr_codart.Focus()
            AggiornaChiaviPannelli()
            Return True
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        Finally
            ' The selection dialog is disposed on every path, including cancel, failure and
            ' exceptions.
            If frmAarv IsNot Nothing Then frmAarv.Dispose()
        End Try
        Return False
    End Function

    Public Overridable Function Nuovo() As Boolean
        ' The header is bound before the variant and article sets are prepared; state 1 then
        ' unlocks the code field that receives focus.
        If Not oCleArtv.Nuovo(DittaCorrente, dsArtv) Then Return False
        CollegaArtv()
        VarNuovo()
        ArticoNuovo()
        SetStato(1)
        AggiornaChiaviPannelli()
        edAr_codart.Focus()
        Return True
    End Function

    Public Overridable Sub Chiudi()
        ' Tables are emptied rather than released, so the bindings set up by CollegaArtv stay in
        ' place for the next open.
        For Each ds As DataSet In New DataSet() {dsArtv, dsVar1, dsVar2, dsVar3, dsArtico}
            If ds IsNot Nothing Then ds.Clear()
        Next
        oCleArtv.strArtvCodroot = ""
        imArtGif.Image = Nothing
        lbClassifica.Text = ""
        SetStato(0)
        AggiornaChiaviPannelli()
    End Sub

    ' Le chiavi dei pannelli listini, sconti e provvigioni seguono il modello e la variante corrente
    Public Overridable Sub AggiornaChiaviPannelli()
        Dim strCodart As String = ""
        ' Keys are filled only for an existing model: in state 2 with root "X" and a current
        ' article row, the panels get root "X" and that row's ar_codart, and with no current row
        ' the article key is "". In states 0 and 1 both keys are "".
        If nSetStato = 2 AndAlso grvArtico.NTSGetCurrentDataRow IsNot Nothing Then strCodart = NTSCStr(grvArtico.NTSGetCurrentDataRow("ar_codart"))
        Dim strRoot As String = IIf(nSetStato = 2, oCleArtv.strArtvCodroot, "").ToString
        ceListini.LcCodartRoot = strRoot
        ceListini.LcCodart = strCodart
        ceSconti.SoCodartRoot = strRoot
        ceSconti.SoCodart = strCodart
        ceProvvig.PerCodartRoot = strRoot
        ceProvvig.PerCodart = strCodart
    End Sub

    Public Overridable Sub dcArtico_CurrentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dcArtico.CurrentChanged
        Try
            ' Only existing models drive the panels; for a new model the keys stay empty while the
            ' article row moves.
            If nSetStato = 2 Then AggiornaChiaviPannelli()
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub tlbNuovo_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tlbNuovo.ItemClick
        Try
            If Not ChiediSalva() Then Exit Sub
            Nuovo()
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub tlbApri_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tlbApri.ItemClick
        Try
            Apri(False, False)
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub tlbSalva_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tlbSalva.ItemClick
        Try
            ' After a successful save the model is reloaded from storage, so the form shows what
            ' was actually written.
            If Salva() Then Apri(True, False)
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub tlbRipristina_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tlbRipristina.ItemClick
        Try
            ' An existing model is reloaded, discarding the edits; in any other state a fresh
            ' blank model replaces the current one.
            If nSetStato = 2 Then
                Apri(True, False)
            Else
                Nuovo()
            End If
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub tlbCancella_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tlbCancella.ItemClick
        Try
            If oApp.MsgBoxInfoYesNo_DefNo(oApp.Tr(Me, 130953100000000005, "ATTENZIONE! Confermi la CANCELLAZIONE DEFINITIVA del modello |" & edAr_codart.Text & "|, delle sue varianti e dei suoi articoli?")) <> DialogResult.Yes Then Exit Sub
            ' Only a model already stored (state 2) is deleted through oCleArtv.Salva(True); a new
            ' unsaved model is just closed. If the delete fails the form stays open on the model.
            If nSetStato = 2 AndAlso Not oCleArtv.Salva(True) Then Exit Sub
            Chiudi()
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub tlbZoom_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tlbZoom.ItemClick
        Try
            If NTSFindControlForZoom() Is Nothing Then Exit Sub
            NTSCallStandardZoom()
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub tlbEsci_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tlbEsci.ItemClick
        Try
            If Not ChiediSalva() Then Exit Sub
            Me.Close()
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub tlbGuida_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tlbGuida.ItemClick
        Try
            oMenu.GuidaContestuale(Me.Name)
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub
    '
    '********************* </SECTION 2 - GESTIONE MODELLO> *********************

    '********************* <SECTION 3 - VARIANTI E IMMAGINI> *********************
    '
    Public Overridable Sub tlbRecordNuovo_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tlbRecordNuovo.ItemClick
        Try
            If grVar1.Focused Then
                VarRecordNuovo(dcVar1, 1)
            ElseIf grVar2.Focused And oCleArtv.nNumliv >= 2 Then
                VarRecordNuovo(dcVar2, 2)
            ElseIf grVar3.Focused And oCleArtv.nNumliv = 3 Then
                VarRecordNuovo(dcVar3, 3)
            End If
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub VarRecordNuovo(ByVal dcVar As BindingSource, ByVal nLiv As Integer)
        dcVar.EndEdit()
        ' Each new row gets the current company and the selection flag "N". Choose maps level 1 to
        ' 3 onto the matching grid, and the row's position in the binding source is used as the
        ' grid row index to land the cursor on its code cell.
        Dim drvNew As DataRowView = CType(dcVar.AddNew(), DataRowView)
        drvNew("xx_codditt" & nLiv) = DittaCorrente
        drvNew("xx_seleziona" & nLiv) = "N"
        ' La griglia si posiziona sulla riga nuova, pronta per il codice
        Dim grVar As NTSGrid = CType(Choose(nLiv, grVar1, grVar2, grVar3), NTSGrid)
        grVar.CurrentCell = grVar.Rows(dcVar.IndexOf(drvNew)).Cells("xx_codvar" & nLiv)
    End Sub

    Public Overridable Sub tlbRecordAggiorna_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tlbRecordAggiorna.ItemClick
        Try
            ' Variant levels go through VarSalvaModello, so an unsaved or edited header is saved
            ' first; articles are committed and saved directly.
            If grVar1.Focused Then
                Var1Salva()
            ElseIf grVar2.Focused Then
                Var2Salva()
            ElseIf grVar3.Focused Then
                Var3Salva()
            ElseIf grArtico.Focused Then
                dcArtico.EndEdit()
                oCleArtv.ArticoSalva(False)
            End If
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub cmdEspSel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEspSel.Click
        Try
            ' The model must save before variants are generated. Any answer except No proceeds. On
            ' success the form switches to the second tab, reloads articles, updates their phases
            ' and then accepts dsArticoShared, so the freshly loaded rows do not count as pending
            ' edits.
            If Not Salva() Then Exit Sub
            If oApp.MsgBoxInfoYesNo_DefNo(oApp.Tr(Me, 130953100000000006, "Confermi la generazione delle varianti selezionate?")) = Windows.Forms.DialogResult.No Then Exit Sub
            If Not oCleArtv.EsplodiSelezionati() Then Exit Sub
            tsArtv.SelectedTabPageIndex = 1
            ArticoApri()
            oCleArtv.UpdateArtfasi()
            oCleArtv.dsArticoShared.AcceptChanges()
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub tlbSimula_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tlbSimula.ItemClick
        Try
            If Not Salva() Then Exit Sub
            ' The model is saved first so the simulation works on stored data. The returned codes
            ' are listed one per line after their count, and an empty list gives a separate
            ' message.
            Dim lstCodici As List(Of String) = oCleArtv.SimulaEsplodi()
            If lstCodici.Count = 0 Then
                oApp.MsgBoxInfo(oApp.Tr(Me, 130953100000000007, "Nessuna nuova variante da generare."))
            Else
                oApp.MsgBoxInfo(oApp.Tr(Me, 130953100000000008, "Varianti che verrebbero generate: |" & lstCodici.Count & "|") & vbCrLf & String.Join(vbCrLf, lstCodici))
            End If
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Function ApriGif(ByVal nNum As Integer) As Boolean
        OpenFileDialog1.Filter = "Immagini|*.gif;*.jpg;*.jpeg;*.bmp;*.png|Tutti i file|*.*"
        ' The dialog starts in the image folder. If the chosen file lies directly in it, only its
        ' name is stored, e.g. folder "C:\img\" and file "C:\img\a.gif" store "a.gif". TrimEnd
        ' removes a trailing slash so the directory comparison matches. Files elsewhere keep their
        ' full path.
        OpenFileDialog1.InitialDirectory = System.IO.Path.GetFullPath(oCleArtv.strImageDir)
        If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then Return False
        Dim strFile As String = OpenFileDialog1.FileName
        If System.IO.Path.GetDirectoryName(strFile) = OpenFileDialog1.InitialDirectory.TrimEnd("/"c, "\"c) Then strFile = System.IO.Path.GetFileName(strFile)
        ' nNum 1 fills the main image field; any other value fills the card image field.
        If nNum = 1 Then
            edXx_nomefile.NTSTextDB = strFile
        Else
            edAr_gif2.NTSTextDB = strFile
        End If
        Return True
    End Function

    ' Il nome dell'immagine vale prima nella cartella immagini, poi come indicato
    Public Overridable Function TrovaImmagine(ByVal strNome As String) As String
        ' A blank name returns "" with no disk access. Otherwise the image folder is tried first,
        ' so "a.gif" with folder "C:\img" resolves to "C:\img\a.gif", and then the name is tried
        ' as given, as an absolute path or relative to the current directory.
        If strNome.Trim = "" Then Return ""
        For Each strFile As String In New String() {oCleArtv.strImageDir & "\" & strNome, strNome}
            If System.IO.File.Exists(strFile) Then Return strFile
        Next
        Return ""
    End Function

    Public Overridable Function LeggiImmagine(ByVal strNome As String) As Image
        Dim strFile As String = TrovaImmagine(strNome)
        If strFile = "" Then Return Nothing
        Using fs As New System.IO.FileStream(strFile, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            ' The image is copied into a new Bitmap so it stays usable after the stream is closed,
            ' which also leaves the file free on disk.
            Return New Bitmap(Image.FromStream(fs))
        End Using
    End Function

    Public Overridable Sub CaricaImmagine()
        ' A name that cannot be found leaves the picture empty instead of raising an error.
        imArtGif.Image = LeggiImmagine(edXx_nomefile.Text)
    End Sub

    Public Overridable Sub edXx_nomefile_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles edXx_nomefile.Validated
        Try
            CaricaImmagine()
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub edAr_gif2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles edAr_gif2.Validated
        Try
            cmdVisGif2.Enabled = edAr_gif2.Text.Trim <> ""
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub cmdVisGif2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVisGif2.Click
        Try
            Dim imgScheda As Image = LeggiImmagine(edAr_gif2.Text)
            If imgScheda Is Nothing Then
                oApp.MsgBoxErr(oApp.Tr(Me, 130953100000000009, "Immagine scheda |" & edAr_gif2.Text & "| non trovata."))
                Exit Sub
            End If
            Using frmImmagine As New Form
                frmImmagine.Name = "frmImmagineScheda"
                frmImmagine.Text = edAr_gif2.Text
                ' The window fits the image but is capped at 1000×700, e.g. a 2400×600 image opens
                ' at 1000×600, and Zoom mode scales it down keeping its proportions. Using
                ' disposes the window when the dialog closes.
                frmImmagine.ClientSize = New Size(Math.Min(imgScheda.Width, 1000), Math.Min(imgScheda.Height, 700))
                frmImmagine.Controls.Add(New PictureBox With {.Dock = DockStyle.Fill, .SizeMode = PictureBoxSizeMode.Zoom, .Image = imgScheda})
                frmImmagine.ShowDialog(Me)
            End Using
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    ' La classificazione si sceglie dallo zoom di ARTCLAS: il nodo scelto da' i codici dei 5 livelli
    Public Overridable Sub cmdClassifica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClassifica.Click
        Try
            Dim drvArtv As DataRowView = CType(dcArtv.Current, DataRowView)
            ' The zoom starts from the current first-level code. A cancelled zoom leaves the five
            ' codes untouched; otherwise all five are overwritten with the trimmed codes of the
            ' chosen node, blanks included.
            NTSZOOM.strIn = NTSCStr(drvArtv("ar_codcla1"))
            If Not NTSZOOM.ZoomStrIn("ZOOMARTCLAS", DittaCorrente, New CLE__PATB) Then Exit Sub
            For i As Integer = 1 To 5
                drvArtv("ar_codcla" & i) = NTSCStr(NTSZOOM.dtrIn("cl_codcla" & i)).Trim
            Next
            ' The row edit is committed so Modificato sees the new classification, then the
            ' description label is refreshed.
            dcArtv.EndEdit()
            CaricaClassificazione()
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub
    '
    '********************* </SECTION 3 - VARIANTI E IMMAGINI> *********************

End Class
