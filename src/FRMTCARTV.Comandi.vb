' Event handlers for the buttons on the variant-article form. One group loads the picture chosen
' through ApriGif into imArtGif. Another group saves with Salva, takes the current row of
' grvArtico and builds the full article code from oCleArtv.strArtvCodroot plus the variant codes.
' How many variant codes are used depends on oCleArtv.nNumliv. These handlers then fill a
' CLE__CLDP parameter object and open a child window through oMenu.RunChild. The last two handlers
' save each variant grid the level count requires and call the matching Esplodi or Aggiungi method
' on oCleArtv. They then move to tab page 1, reload with ArticoApri, call UpdateArtfasi and accept
' changes on dsArticoShared, in that order.
Imports SytaVan.CLN__STD
Imports SytaVan.CLE__APP
Imports System.IO

Partial Public Class FRMTCARTV
    Inherits FRM__CHIL

    ''' <summary>
    ''' Runs ApriGif(1), then reads the file name from edXx_nomefile and tries two locations in
    ''' turn. It first tries the name under oCleArtv.strImageDir, then the name exactly as typed.
    ''' For example, with strImageDir "C:\img" and name "a.gif", it first opens "C:\img\a.gif". If
    ''' that fails, it opens "a.gif" as a path of its own, resolved against the current directory
    ''' when relative.
    ''' </summary>
    Public Overridable Sub cmdArtGif1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdArtGif1.Click
        Dim fs As FileStream = Nothing
        Try
            ApriGif(1)
            Try
                fs = New FileStream(oCleArtv.strImageDir & "\" & edXx_nomefile.Text, FileMode.Open, FileAccess.Read)
                ' Image.FromStream keeps reading from its stream. Copying it into a new Bitmap
                ' lets the picture box keep the picture after fs is closed.
                imArtGif.Image = New Bitmap(Image.FromStream(fs))

            Catch ex As Exception
                Try
                    ' fs is set only when the first FileStream opened and decoding then failed.
                    ' That handle is closed here before fs is reassigned, so it is not left open.
                    If fs IsNot Nothing Then fs.Close()
                    ' If this second attempt also fails, the inner Catch swallows the error: no
                    ' message is shown and imArtGif keeps whatever image it had before.
                    fs = New FileStream(edXx_nomefile.Text, FileMode.Open, FileAccess.Read)
                    imArtGif.Image = New Bitmap(Image.FromStream(fs))

                Catch ex2 As Exception
                End Try
            End Try
        Catch ex As Exception
            ' Only errors that escape both inner blocks reach here, such as one thrown by ApriGif.
            ' A file that cannot be opened or decoded never reaches this handler.
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        Finally
            ' The picture holds a copy of the image, so the stream is closed here on every path,
            ' including when no image could be loaded.
            If fs IsNot Nothing Then fs.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Runs ApriGif(2) and enables cmdVisGif2 once edAr_gif2 holds text. This handler only ever
    ''' turns the button on, never off.
    ''' </summary>
    Public Overridable Sub cmdArtgif2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdArtgif2.Click
        Try
            ApriGif(2)
            If edAr_gif2.Text <> "" Then
                cmdVisGif2.Enabled = True
            End If
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the total-progressives window for the selected variant. It stops with a message when
    ''' there is no grid row, when GetArtprox finds no ARTPROX rows, or when ckAr_gesfasi is
    ''' checked.
    ''' </summary>
    Public Overridable Sub cmdProgtot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdProgtot.Click
        Dim oBrwClient As CLE__CLDP = New CLE__CLDP
        Dim strArtico As String = ""
        Dim DsArtProx As DataSet = Nothing
        Try
            ' A False result from Salva ends the handler before the grid row is read or any window
            ' is opened.
            If Salva() = False Then Exit Sub
            If grvArtico.NTSGetCurrentDataRow Is Nothing Then
                oApp.MsgBoxErr(oApp.Tr(Me, 128588515553722158, "Posizionarsi su una riga valida nell'analitico a varianti prima di chiamare la visualizzazione dei progressivi totali relativi."))
                Exit Sub
            End If
            ' Builds the code from the trimmed root and as many trimmed variant columns as nNumliv
            ' says. For example, root "ABC ", ar_codvar1 " R" and ar_codvar2 "XL" with nNumliv 2
            ' give "ABCRXL". A value outside 1 to 3 leaves strArtico empty.
            Select Case oCleArtv.nNumliv
                Case 1
                    strArtico = Trim(oCleArtv.strArtvCodroot) & Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow("ar_codvar1")))
                Case 2
                    strArtico = Trim(oCleArtv.strArtvCodroot) & Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow("ar_codvar1"))) & _
                                Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow("ar_codvar2")))
                Case 3
                    strArtico = Trim(oCleArtv.strArtvCodroot) & Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow("ar_codvar1"))) & _
                                Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow("ar_codvar2"))) & _
                                Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow("ar_codvar3")))
            End Select
            ' A False return from GetArtprox exits without any message from this handler. On True,
            ' DsArtProx is expected to contain the ARTPROX table read below.
            If oCleArtv.GetArtprox(strArtico, DsArtProx) = False Then Exit Sub
            If DsArtProx.Tables("ARTPROX").Rows.Count = 0 Then
                oApp.MsgBoxErr(oApp.Tr(Me, 128588522498253408, "Non esiste un totale dei progressivi per questo articolo."))
                Exit Sub
            End If
            ' The phase check runs after the lookup, so a missing total is reported in preference
            ' to the phase message.
            If ckAr_gesfasi.Checked = True Then
                oApp.MsgBoxErr(oApp.Tr(Me, 128657003580273154, "L'articolo e' gestito a fasi, i progressivi totali possono essere inseriti solo dalla finestra Fasi Articolo."))
                Exit Sub
            End If
            ' strPar1 names this caller, dPar1 carries the edAr_perqta value converted with
            ' NTSCDec, strPar2 carries the built article code and dPar2 is zeroed.
            oBrwClient.strPar1 = "BNTCARTV"
            oBrwClient.dPar1 = NTSCDec(edAr_perqta.Text)
            oBrwClient.strPar2 = strArtico
            oBrwClient.dPar2 = 0
            oMenu.RunChild("SytaVan", "FRMMGHLAT", "", DittaCorrente, "", _
                                  "BNMGARMD", oBrwClient, "", True, True)
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the FRMMGHLAV child for the selected variant with the same save and row checks. Unlike
    ''' the progressives handlers, it does no data lookup and no phase check, and it passes bPar1 as
    ''' False.
    ''' </summary>
    Public Overridable Sub cmdValuta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdValuta.Click
        Dim oBrwClient As CLE__CLDP = New CLE__CLDP
        Dim strArtico As String = ""
        Try
            If Salva() = False Then Exit Sub
            If grvArtico.NTSGetCurrentDataRow Is Nothing Then
                oApp.MsgBoxErr(oApp.Tr(Me, 128588515617472158, "Posizionarsi su una riga valida nell'analitico a varianti prima di chiamare la gestione delle descrizioni in lingua relativa."))
                Exit Sub
            End If
            ' Same code-building rule as in cmdProgtot_Click. Changing the variant-column scheme
            ' means changing every copy of this block.
            Select Case oCleArtv.nNumliv
                Case 1
                    strArtico = Trim(oCleArtv.strArtvCodroot) & Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow("ar_codvar1")))
                Case 2
                    strArtico = Trim(oCleArtv.strArtvCodroot) & Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow("ar_codvar1"))) & _
                                Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow("ar_codvar2")))
                Case 3
                    strArtico = Trim(oCleArtv.strArtvCodroot) & Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow("ar_codvar1"))) & _
                                Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow("ar_codvar2"))) & _
                                Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow("ar_codvar3")))
            End Select
            oBrwClient.strPar1 = "BNTCARTV"
            oBrwClient.strPar2 = strArtico
            oBrwClient.bPar1 = False
            oMenu.RunChild("SytaVan", "FRMMGHLAV", "", DittaCorrente, "", _
                                  "BNMGARMD", oBrwClient, "", True, True)
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors cmdProgtot_Click but queries GetArtpro and the ARTPRO table, and passes dPar1 as 0
    ''' instead of the edAr_perqta quantity.
    ''' </summary>
    Public Overridable Sub cmdProgressivi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdProgressivi.Click
        Dim oBrwClient As CLE__CLDP = New CLE__CLDP
        Dim strArtico As String = ""
        Dim DsArtPro As DataSet = Nothing
        Try
            If Salva() = False Then Exit Sub
            If grvArtico.NTSGetCurrentDataRow Is Nothing Then
                oApp.MsgBoxErr(oApp.Tr(Me, 128588515107940908, "Posizionarsi su una riga valida nell'analitico a varianti prima di chiamare la visualizzazione dei progressivi relativi."))
                Exit Sub
            End If
            Select Case oCleArtv.nNumliv
                Case 1
                    strArtico = Trim(oCleArtv.strArtvCodroot) & Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow("ar_codvar1")))
                Case 2
                    strArtico = Trim(oCleArtv.strArtvCodroot) & Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow("ar_codvar1"))) & _
                                Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow("ar_codvar2")))
                Case 3
                    strArtico = Trim(oCleArtv.strArtvCodroot) & Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow("ar_codvar1"))) & _
                                Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow("ar_codvar2"))) & _
                                Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow("ar_codvar3")))
            End Select
            ' As with GetArtprox, a False return exits silently here. An empty ARTPRO table gets
            ' its own message next.
            If oCleArtv.GetArtpro(strArtico, DsArtPro) = False Then Exit Sub
            If DsArtPro.Tables("ARTPRO").Rows.Count = 0 Then
                oApp.MsgBoxErr(oApp.Tr(Me, 128588516402472158, "Non esistono progressivi per questo articolo."))
                Exit Sub
            End If
            If ckAr_gesfasi.Checked = True Then
                oApp.MsgBoxErr(oApp.Tr(Me, 128657005143528109, "L'articolo e' gestito a fasi, i progressivi per magazzino possono essere inseriti solo dalla finestra Fasi Articolo."))
                Exit Sub
            End If
            ' The child receives the caller name and the article code; dPar1 is explicitly zero.
            oBrwClient.strPar1 = "BNTCARTV"
            oBrwClient.strPar2 = strArtico
            oBrwClient.dPar1 = 0
            oMenu.RunChild("SytaVan", "FRMMGHLAP", "", DittaCorrente, "", _
                                  "BNMGARMD", oBrwClient, "", True, True)
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    ''' <summary>
    ''' Opens FRMMGCACF for the selected variant after the usual save and row checks. Only strPar1
    ''' and strPar2 are filled on the parameter object.
    ''' </summary>
    Public Overridable Sub cmdCodarfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCodarfo.Click
        Dim oBrwClient As CLE__CLDP = New CLE__CLDP
        Dim strArtico As String = ""
        Try
            If Salva() = False Then Exit Sub
            If grvArtico.NTSGetCurrentDataRow Is Nothing Then
                oApp.MsgBoxErr(oApp.Tr(Me, 128588515175284658, "Posizionarsi su una riga valida nell'analitico a varianti prima di chiamare la gestione dei codici articolo cliente/fornitore relativa."))
                Exit Sub
            End If
            ' Same root-plus-variant code construction as in the other child-opening handlers.
            Select Case oCleArtv.nNumliv
                Case 1
                    strArtico = Trim(oCleArtv.strArtvCodroot) & Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow("ar_codvar1")))
                Case 2
                    strArtico = Trim(oCleArtv.strArtvCodroot) & Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow("ar_codvar1"))) & _
                                Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow("ar_codvar2")))
                Case 3
                    strArtico = Trim(oCleArtv.strArtvCodroot) & Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow("ar_codvar1"))) & _
                                Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow("ar_codvar2"))) & _
                                Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow("ar_codvar3")))
            End Select
            oBrwClient.strPar1 = "BNTCARTV"
            oBrwClient.strPar2 = strArtico
            oMenu.RunChild("SytaVan", "FRMMGCACF", "", DittaCorrente, "", _
                                  "BNMGARMD", oBrwClient, "", True, True)
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    ''' <summary>
    ''' Generates all variants after validation. The level-1 grid is always saved and must hold
    ''' rows. Description and unit of measure are read from row 0 of dsArtv's ARTICO table, not from
    ''' the text boxes. The user must confirm.
    ''' </summary>
    Public Overridable Sub cmdEsplodi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEsplodi.Click
        Try
            If Var1Salva() = False Then Exit Sub
            If dsVar1.Tables("ARTVAR").Rows.Count = 0 Then
                oApp.MsgBoxErr(oApp.Tr(Me, 128802013692560565, "Inserire almeno una riga al primo livello."))
                Exit Sub
            End If
            ' The ARTICO table is assumed to hold the article in row 0.
            If NTSCStr(dsArtv.Tables("ARTICO").Rows(0).Item("ar_descr")) = "" Then
                oApp.MsgBoxErr(oApp.Tr(Me, 128802013885690509, "Descrizione articolo obbligatoria."))
                Exit Sub
            End If
            ' Trim makes a unit made only of spaces count as missing, while the description test
            ' above compares without trimming.
            If Trim(NTSCStr(dsArtv.Tables("ARTICO").Rows(0).Item("ar_unmis"))) = "" Then
                oApp.MsgBoxErr(oApp.Tr(Me, 128589361931276798, "Unità di misura principale obbligatoria."))
                Exit Sub
            End If
            ' The prompt defaults to No and comes after every data check, so the user is asked
            ' only when generation can proceed.
            If oApp.MsgBoxInfoYesNo_DefNo(oApp.Tr(Me, 129538307657529297, "Confermi la generazione di tutte le varianti?")) = Windows.Forms.DialogResult.No Then Exit Sub

            ' Deeper grids are saved only when nNumliv reaches their level. Each case passes the
            ' current row of its deepest grid to the matching Esplodi method.
            Select Case oCleArtv.nNumliv
                Case 1
                    oCleArtv.Var1Esplodi(grvVar1.NTSGetCurrentDataRow)
                Case 2
                    If Var2Salva() = False Then Exit Sub
                    If dsVar2.Tables("ARTVAR").Rows.Count = 0 Then
                        oApp.MsgBoxErr(oApp.Tr(Me, 128802014234605691, "Inserire almeno una riga al secondo livello."))
                        Exit Sub
                    End If
                    oCleArtv.Var2Esplodi(grvVar2.NTSGetCurrentDataRow)
                Case 3
                    If Var2Salva() = False Then Exit Sub
                    If Var3Salva() = False Then Exit Sub
                    If dsVar3.Tables("ARTVAR").Rows.Count = 0 Then
                        oApp.MsgBoxErr(oApp.Tr(Me, 128589365635394034, "Inserire almeno una riga al terzo livello."))
                        Exit Sub
                    End If
                    oCleArtv.Var3Esplodi(grvVar3.NTSGetCurrentDataRow)
            End Select
            ' After generation the view moves to tab page 1 and ArticoApri reloads it.
            ' UpdateArtfasi runs before AcceptChanges so its edits to dsArticoShared are also
            ' marked unchanged rather than left pending.
            tsArtv.SelectedTabPageIndex = 1
            ArticoApri()
            oCleArtv.UpdateArtfasi()
            oCleArtv.dsArticoShared.AcceptChanges()
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    ''' <summary>
    ''' Adds variants from one chosen row. Unlike cmdEsplodi_Click, it checks the edAr_descr and
    ''' edAr_unmis text boxes and asks no confirmation. The source row comes from whichever variant
    ''' grid last held focus.
    ''' </summary>
    Public Overridable Sub cmdAggiungi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAggiungi.Click
        Dim drRowVar As DataRow = Nothing
        Dim nLiv As Integer
        Try
            If Var1Salva() = False Then Exit Sub
            If dsVar1.Tables("ARTVAR").Rows.Count = 0 Then
                oApp.MsgBoxErr(oApp.Tr(Me, 128802014646491235, "Inserire almeno una riga al primo livello."))
                Exit Sub
            End If
            ' The description is compared untrimmed, so spaces pass; the unit below is trimmed
            ' first.
            If edAr_descr.Text = "" Then
                oApp.MsgBoxErr(oApp.Tr(Me, 128593681953768756, "Descrizione articolo obbligatoria."))
                Exit Sub
            End If
            If Trim(edAr_unmis.Text) = "" Then
                oApp.MsgBoxErr(oApp.Tr(Me, 128593681975233414, "Unità di misura principale obbligatoria."))
                Exit Sub
            End If
            Select Case oCleArtv.nNumliv
                Case 1
                    ' With one level, focus must last have been on grVar1, and that grid needs a
                    ' current row.
                    If Me.NTSLastControlFocussed.Equals(grVar1) = False Then
                        oApp.MsgBoxErr(oApp.Tr(Me, 128623395155425751, "Posizionarsi su una riga al primo livello."))
                        Exit Sub
                    End If
                    If grvVar1.NTSGetCurrentDataRow Is Nothing Then
                        oApp.MsgBoxErr(oApp.Tr(Me, 128593683986716856, "Posizionarsi su una riga al primo livello."))
                        Exit Sub
                    End If
                    oCleArtv.Var1Aggiungi(grvVar1.NTSGetCurrentDataRow)
                Case 2
                    If Var2Salva() = False Then Exit Sub
                    If dsVar2.Tables("ARTVAR").Rows.Count = 0 Then
                        oApp.MsgBoxErr(oApp.Tr(Me, 128802014682585909, "Inserire almeno una riga al secondo livello."))
                        Exit Sub
                    End If
                    ' Focus must have been on grVar1 or grVar2. Any other control, such as a text
                    ' box, is rejected before any row is read.
                    If Me.NTSLastControlFocussed.Equals(grVar1) = False And Me.NTSLastControlFocussed.Equals(grVar2) = False Then
                        oApp.MsgBoxErr(oApp.Tr(Me, 128623395119922951, "Posizionarsi su una riga al primo o secondo livello."))
                        Exit Sub
                    End If
                    ' A first pass only checks that the focused grid has a current row. The second
                    ' pass then takes that row and its level. For example, focus on grVar2 gives
                    ' grvVar2's row with nLiv 2.
                    If Me.NTSLastControlFocussed.Equals(grVar1) Then
                        If grvVar1.NTSGetCurrentDataRow Is Nothing Then
                            oApp.MsgBoxErr(oApp.Tr(Me, 128802015061189351, "Posizionarsi su una riga al primo livello."))
                            Exit Sub
                        End If
                    ElseIf Me.NTSLastControlFocussed.Equals(grVar2) Then
                        If grvVar2.NTSGetCurrentDataRow Is Nothing Then
                            oApp.MsgBoxErr(oApp.Tr(Me, 128802015198380363, "Posizionarsi su una riga al secondo livello."))
                            Exit Sub
                        End If
                    End If
                    If Me.NTSLastControlFocussed.Equals(grVar1) Then
                        drRowVar = grvVar1.NTSGetCurrentDataRow
                        nLiv = 1
                    ElseIf Me.NTSLastControlFocussed.Equals(grVar2) Then
                        drRowVar = grvVar2.NTSGetCurrentDataRow
                        nLiv = 2
                    End If
                    ' nLiv tells Var2Aggiungi which level drRowVar came from: 1 for the first
                    ' grid, 2 for the second.
                    oCleArtv.Var2Aggiungi(drRowVar, nLiv)
                Case 3
                    ' Levels 2 and 3 are both saved before their row counts are checked, so an
                    ' unsaved edit in either grid stops the handler.
                    If Var2Salva() = False Then Exit Sub
                    If Var3Salva() = False Then Exit Sub
                    If dsVar2.Tables("ARTVAR").Rows.Count = 0 Then
                        oApp.MsgBoxErr(oApp.Tr(Me, 128802014716024265, "Inserire almeno una riga al secondo livello."))
                        Exit Sub
                    End If
                    If dsVar3.Tables("ARTVAR").Rows.Count = 0 Then
                        oApp.MsgBoxErr(oApp.Tr(Me, 128593773003468406, "Inserire almeno una riga al terzo livello."))
                        Exit Sub
                    End If
                    ' Accepts focus on any of the three grids. The checks below map grVar1, grVar2
                    ' and grVar3 to nLiv 1, 2 and 3.
                    If Me.NTSLastControlFocussed.Equals(grVar1) = False And Me.NTSLastControlFocussed.Equals(grVar2) = False And Me.NTSLastControlFocussed.Equals(grVar3) = False Then
                        oApp.MsgBoxErr(oApp.Tr(Me, 128623395513112551, "Posizionarsi su una riga al primo o secondo o terzo livello."))
                        Exit Sub
                    End If
                    If Me.NTSLastControlFocussed.Equals(grVar1) Then
                        If grvVar1.NTSGetCurrentDataRow Is Nothing Then
                            oApp.MsgBoxErr(oApp.Tr(Me, 128802015030563567, "Posizionarsi su una riga al primo livello."))
                            Exit Sub
                        End If
                    ElseIf Me.NTSLastControlFocussed.Equals(grVar2) Then
                        If grvVar2.NTSGetCurrentDataRow Is Nothing Then
                            oApp.MsgBoxErr(oApp.Tr(Me, 128802015163691975, "Posizionarsi su una riga al secondo livello."))
                            Exit Sub
                        End If
                    ElseIf Me.NTSLastControlFocussed.Equals(grVar3) Then
                        If grvVar3.NTSGetCurrentDataRow Is Nothing Then
                            oApp.MsgBoxErr(oApp.Tr(Me, 128623396208779751, "Posizionarsi su una riga al terzo livello."))
                            Exit Sub
                        End If
                    End If
                    If Me.NTSLastControlFocussed.Equals(grVar1) Then
                        drRowVar = grvVar1.NTSGetCurrentDataRow
                        nLiv = 1
                    ElseIf Me.NTSLastControlFocussed.Equals(grVar2) Then
                        drRowVar = grvVar2.NTSGetCurrentDataRow
                        nLiv = 2
                    ElseIf Me.NTSLastControlFocussed.Equals(grVar3) Then
                        drRowVar = grvVar3.NTSGetCurrentDataRow
                        nLiv = 3
                    End If
                    ' Here nLiv is 1, 2 or 3, matching the grid whose current row is passed in
                    ' drRowVar.
                    oCleArtv.Var3Aggiungi(drRowVar, nLiv)
            End Select
            ' Same closing sequence as cmdEsplodi_Click: tab page 1, reload, UpdateArtfasi, then
            ' AcceptChanges on dsArticoShared.
            tsArtv.SelectedTabPageIndex = 1
            ArticoApri()
            oCleArtv.UpdateArtfasi()
            oCleArtv.dsArticoShared.AcceptChanges()
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

End Class
