Partial Public Class FRMMGANEX
    Inherits FRM__CHIL

    Public oCleArtv As CLETCARTV
    Public oCallParams As CLE__CLDP
    Public dtrArti As DataRow
    Public dttTabaext As New DataTable
    Public bAnexOk As Boolean
    Public Const FORMATNUM As String = "#,##0.#########"

    Public Function Init(ByRef Menu As CLE__MENU, ByRef Param As CLE__CLDP, Optional ByVal Ditta As String = "", Optional ByRef SharedControls As CLE__EVNT = Nothing) As Boolean
        oMenu = Menu
        oApp = oMenu.App
        oCallParams = Param
        If Ditta <> "" Then DittaCorrente = Ditta Else DittaCorrente = oApp.Ditta
        GctlTipoDoc = ""
        InitializeComponent()
        Return True
    End Function

    Public Overridable Sub InitEntity(ByRef cleArtv As CLETCARTV)
        oCleArtv = cleArtv
    End Sub

    ''' <summary>
    ''' The extension fields (ARTICO column "ar_x" & name) in the order of the layout columns.
    ''' </summary>
    Public Overridable Function Campi() As List(Of String)
        Dim lstCampi As New List(Of String)
        For Each strGruppo As String In "tipo3 desext3 descr10 data5 num10 combo3 check10 memo2".Split(" "c)
            For i As Integer = 1 To CInt(Mid(strGruppo, Gruppo(strGruppo).Length + 1))
                lstCampi.Add(Gruppo(strGruppo) & i)
            Next
        Next
        Return lstCampi
    End Function

    Public Function Gruppo(ByVal strCampo As String) As String
        Return strCampo.TrimEnd("0123456789".ToCharArray)
    End Function

    Public Overridable Function Controllo(ByVal strCampo As String) As Control
        For Each strPrefisso As String In New String() {"edAx_", "cbAx_", "ckAx_"}
            If Me.Controls.Find(strPrefisso & strCampo, True).Length > 0 Then Return Me.Controls.Find(strPrefisso & strCampo, True)(0)
        Next
        Return Nothing
    End Function

    Public Overridable Function Etichetta(ByVal strCampo As String) As Control
        If Me.Controls.Find("lbAx_" & strCampo, True).Length = 0 Then Return Nothing
        Return Me.Controls.Find("lbAx_" & strCampo, True)(0)
    End Function

    ''' <summary>
    ''' The TABAEXT row of the field, Nothing when it is not configured.
    ''' </summary>
    Public Overridable Function Configurazione(ByVal strCampo As String) As DataRow
        For Each dtr As DataRow In dttTabaext.Rows
            If LCase(NTSCStr(dtr("tb_campo")).Trim) = "ar_x" & strCampo Then Return dtr
        Next
        Return Nothing
    End Function

    Public Overridable Sub InitControls()
        Dim strCaption As String
        InitControlsBeginEndInit(Me, False)
        Try
            For Each strCampo As String In Campi()
                strCaption = ""
                If Configurazione(strCampo) IsNot Nothing Then strCaption = NTSCStr(Configurazione(strCampo)("tb_descr")).Trim
                If strCaption = "" Then strCaption = oApp.Tr(Me, 130902000000000001, "Estensione |" & strCampo & "|")
                If Etichetta(strCampo) IsNot Nothing Then Etichetta(strCampo).Text = strCaption
                Select Case Gruppo(strCampo)
                    Case "num" : DirectCast(Controllo(strCampo), NTSTextBoxNum).NTSSetParam(oMenu, strCaption, FORMATNUM, 20, -99999999999D, 99999999999D)
                    Case "combo" : DirectCast(Controllo(strCampo), NTSComboBox).NTSSetParam(strCaption)
                    Case "check" : DirectCast(Controllo(strCampo), NTSCheckBox).NTSSetParam(oMenu, strCaption, "S", "N")
                    Case "memo" : DirectCast(Controllo(strCampo), NTSMemoBox).NTSSetParam(oMenu, strCaption, 0, True)
                    Case "data" : DirectCast(Controllo(strCampo), NTSTextBoxStr).NTSSetParam(oMenu, strCaption, 10, True)
                    Case "tipo" : DirectCast(Controllo(strCampo), NTSTextBoxStr).NTSSetParam(oMenu, strCaption, 10, True)
                    Case "descr" : DirectCast(Controllo(strCampo), NTSTextBoxStr).NTSSetParam(oMenu, strCaption, 100, True)
                    Case Else : DirectCast(Controllo(strCampo), NTSTextBoxStr).NTSSetParam(oMenu, strCaption, 255, True)
                End Select
            Next
            NTSScriptExec("InitControls", Me, Nothing)
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
        InitControlsBeginEndInit(Me, True)
    End Sub

    ''' <summary>
    ''' Combo values from tb_valori ("cod1=Testo 1;cod2=Testo 2"), after an empty one; a stored code
    ''' that is not among them is kept as a value of its own, so the combo gives it back unchanged.
    ''' </summary>
    Public Overridable Sub CaricaCombo()
        Dim dtt As DataTable
        Dim strValore As String
        For i As Integer = 1 To 3
            dtt = New DataTable
            dtt.Columns.Add("cod", GetType(String))
            dtt.Columns.Add("val", GetType(String))
            dtt.Rows.Add(New Object() {"", ""})
            If Configurazione("combo" & i) IsNot Nothing Then
                For Each strVoce As String In NTSCStr(Configurazione("combo" & i)("tb_valori")).Split(";"c)
                    If strVoce.Trim = "" Then Continue For
                    strValore = IIf(strVoce.IndexOf("="c) < 0, strVoce & "=" & strVoce, strVoce)
                    dtt.Rows.Add(New Object() {strValore.Substring(0, strValore.IndexOf("="c)).Trim, strValore.Substring(strValore.IndexOf("="c) + 1).Trim})
                Next
            End If
            strValore = NTSCStr(dtrArti("ar_xcombo" & i))
            If dtt.Select("cod = '" & strValore.Replace("'", "''") & "'").Length = 0 Then dtt.Rows.Add(New Object() {strValore, strValore})
            dtt.AcceptChanges()
            With DirectCast(Controllo("combo" & i), NTSComboBox)
                .DataSource = dtt
                .ValueMember = "cod"
                .DisplayMember = "val"
            End With
        Next
    End Sub

    ''' <summary>
    ''' Fills every control from dtrArti (dates as dd/MM/yyyy, DBNull as empty).
    ''' </summary>
    Public Overridable Sub CaricaValori()
        Dim ctrl As Control
        Dim oValore As Object
        If dtrArti Is Nothing Then Exit Sub
        For Each strCampo As String In Campi()
            ctrl = Controllo(strCampo)
            oValore = dtrArti("ar_x" & strCampo)
            Select Case Gruppo(strCampo)
                Case "check" : DirectCast(ctrl, NTSCheckBox).Checked = (NTSCStr(oValore) = "S")
                Case "combo" : DirectCast(ctrl, NTSComboBox).SelectedValue = NTSCStr(oValore)
                Case "num" : ctrl.Text = NTSCDec(oValore).ToString(FORMATNUM)
                Case "data" : ctrl.Text = IIf(NTSCStr(oValore) = "", "", NTSCDate(oValore).ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture))
                Case Else : ctrl.Text = NTSCStr(oValore)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Shows only the configured fields, one column after the other without gaps, and fits the
    ''' dialog to them.
    ''' </summary>
    Public Overridable Sub Disponi()
        Dim ctrl As Control
        Dim bConfigurato As Boolean
        Dim nColonna As Integer = -1
        Dim nX As Integer = -322
        Dim nY As Integer = 10
        Dim nFondo As Integer = 10
        For Each strCampo As String In Campi()
            ctrl = Controllo(strCampo)
            bConfigurato = Configurazione(strCampo) IsNot Nothing
            ctrl.Visible = bConfigurato
            If Etichetta(strCampo) IsNot Nothing Then Etichetta(strCampo).Visible = bConfigurato
            If Not bConfigurato Then Continue For
            If ctrl.Left \ 330 <> nColonna Then
                nColonna = ctrl.Left \ 330
                nX += 330
                nY = 10
            End If
            If Etichetta(strCampo) Is Nothing Then
                ctrl.Location = New Point(nX, nY)
            Else
                Etichetta(strCampo).Location = New Point(nX, nY + 3)
                ctrl.Location = New Point(nX + 122, nY)
            End If
            nY += ctrl.Height + 6
            nFondo = Math.Max(nFondo, nY)
        Next
        nX = Math.Max(nX + 322, 230)
        cmdAnnulla.Location = New Point(nX - cmdAnnulla.Width, nFondo + 4)
        cmdOk.Location = New Point(cmdAnnulla.Left - cmdOk.Width - 6, nFondo + 4)
        Me.ClientSize = New Size(nX + 8, cmdOk.Bottom + 8)
    End Sub

    Public Overridable Sub FRMMGANEX_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            If Not oCleArtv.GetTabaext(dttTabaext) OrElse dttTabaext Is Nothing Then dttTabaext = New DataTable
            InitControls()
            CaricaCombo()
            CaricaValori()
            Disponi()
            Me.Text = oApp.Tr(Me, 130902000000000002, "Estensioni articolo |" & NTSCStr(dtrArti("ar_codart")) & "|")
            bAnexOk = False
            GctlSetRoules()
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    ''' <summary>
    ''' An empty date or one typed as d/m/yyyy (also d/m/yy, ddmmyyyy, - or . as separator) is
    ''' accepted and rewritten as dd/MM/yyyy; anything else is refused with a message.
    ''' </summary>
    Public Overridable Function DataValida(ByVal ed As NTSTextBoxStr) As Boolean
        Dim dtData As Date
        If ed.Text.Trim = "" Then
            If ed.Text <> "" Then ed.Text = ""
            Return True
        End If
        If Date.TryParseExact(ed.Text.Trim, New String() {"d/M/yyyy", "d/M/yy", "ddMMyyyy", "ddMMyy", "d-M-yyyy", "d.M.yyyy"}, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtData) Then
            ed.Text = dtData.ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
            Return True
        End If
        oApp.MsgBoxErr(oApp.Tr(Me, 130902000000000003, "Data '|" & ed.Text & "|' non valida." & vbCrLf & "Indicare la data nel formato gg/mm/aaaa."))
        Return False
    End Function

    Public Overridable Sub edAx_data_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles edAx_data1.Validating, edAx_data2.Validating, edAx_data3.Validating, edAx_data4.Validating, edAx_data5.Validating
        Try
            If Not DataValida(DirectCast(sender, NTSTextBoxStr)) Then e.Cancel = True
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub cmdOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Try
            For i As Integer = 1 To 5
                If Not DataValida(DirectCast(Controllo("data" & i), NTSTextBoxStr)) Then
                    Controllo("data" & i).Focus()
                    Exit Sub
                End If
            Next
            bAnexOk = True
            Me.Close()
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    ''' <summary>
    ''' The caller compares the controls with the row after closing: Annulla puts the row's values
    ''' back first, so nothing changes.
    ''' </summary>
    Public Overridable Sub cmdAnnulla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAnnulla.Click
        Try
            CaricaValori()
            Me.Close()
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub FRMMGANEX_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If bAnexOk Then Exit Sub
            CaricaValori()
            e.Cancel = False
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub
End Class
