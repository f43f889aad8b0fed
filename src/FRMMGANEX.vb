Partial Public Class FRMMGANEX
	Inherits FRM__CHIL

	''' <summary>
	''' Set by InitEntity and used in Load to fill dttTabaext, so InitEntity has to run before the
	''' form is shown.
	''' </summary>
	Public oCleArtv As CLETCARTV
	Public oCallParams As CLE__CLDP
	''' <summary>
	''' The article row is read by Load, CaricaCombo and CaricaValori, so the caller must set it
	''' before the form is shown; after OK the caller compares the controls with it.
	''' </summary>
	Public dtrArti As DataRow
	''' <summary>
	''' When GetTabaext fails, Load replaces this with an empty table rather than leaving it
	''' Nothing, so Configurazione matches no field and Disponi hides every control.
	''' </summary>
	Public dttTabaext As New DataTable
	''' <summary>
	''' Load sets this to False and only cmdOk_Click sets it to True; FormClosing reads it to decide
	''' whether the row's values are put back.
	''' </summary>
	Public bAnexOk As Boolean
	''' <summary>
	''' Uses a thousands separator and up to nine decimals with no trailing zeros, in the current
	''' culture's separators, so 1234.5 shows as 1,234.5 with English separators.
	''' </summary>
	Public Const FORMATNUM As String = "#,##0.#########"

	Public Function Init(ByRef Menu As CLE__MENU, ByRef Param As CLE__CLDP, Optional ByVal Ditta As String = "", Optional ByRef SharedControls As CLE__EVNT = Nothing) As Boolean
		oMenu = Menu
		oApp = oMenu.App
		oCallParams = Param
		' An empty Ditta means the application's current company.
		If Ditta <> "" Then DittaCorrente = Ditta Else DittaCorrente = oApp.Ditta
		GctlTipoDoc = ""
		InitializeComponent()
		Return True
	End Function

	Public Overridable Sub InitEntity(ByRef cleArtv As CLETCARTV)
		oCleArtv = cleArtv
	End Sub

	' The extension fields (ARTICO column "ar_x" & name), in the order of the layout columns.
	Public Overridable Function Campi() As List(Of String)
		' Each token is a group name followed by how many fields it has, which gives 46 fields in
		' all (3+3+10+5+10+3+10+2).
		Dim lstCampi As New List(Of String)
		For Each strGruppo As String In "tipo3 desext3 descr10 data5 num10 combo3 check10 memo2".Split(" "c)
			' Gruppo strips the digits and Mid takes what follows the name, so "desext3" gives
			' group "desext", count 3, and the fields desext1, desext2 and desext3.
			For i As Integer = 1 To CInt(Mid(strGruppo, Gruppo(strGruppo).Length + 1))
				lstCampi.Add(Gruppo(strGruppo) & i)
			Next
		Next
		Return lstCampi
	End Function

	Public Function Gruppo(ByVal strCampo As String) As String
		' For example, "num10" gives "num" and "combo2" gives "combo".
		Return strCampo.TrimEnd("0123456789".ToCharArray)
	End Function

	Public Function Trova(ByVal strNome As String) As Control
		' The search includes nested containers; the first control found is returned, and Nothing
		' when there is none.
		Dim ctrls() As Control = Me.Controls.Find(strNome, True)
		Return If(ctrls.Length > 0, ctrls(0), Nothing)
	End Function

	' The field's control (edAx_, cbAx_ or ckAx_) and its caption label (lbAx_; none for check boxes).
	Public Function Controllo(ByVal strCampo As String) As Control
		' The first control that exists wins; callers use the result directly, so each field from
		' Campi needs one of the three controls on the form.
		Return If(Trova("edAx_" & strCampo), If(Trova("cbAx_" & strCampo), Trova("ckAx_" & strCampo)))
	End Function

	Public Function Etichetta(ByVal strCampo As String) As Control
		Return Trova("lbAx_" & strCampo)
	End Function

	' The TABAEXT row of the field, Nothing when it is not configured.
	Public Overridable Function Configurazione(ByVal strCampo As String) As DataRow
		For Each dtr As DataRow In dttTabaext.Rows
			' The match ignores case and surrounding blanks, and when two rows name the same field
			' the first one is used.
			If LCase(NTSCStr(dtr("tb_campo")).Trim) = "ar_x" & strCampo Then Return dtr
		Next
		Return Nothing
	End Function

	Public Overridable Sub InitControls()
		Dim strCap As String
		Dim ctrl As Control
		' InitControlsBeginEndInit with False is paired with True after the Try, so the closing
		' call also runs when an error is caught.
		InitControlsBeginEndInit(Me, False)
		Try
			For Each strCampo As String In Campi()
				ctrl = Controllo(strCampo)
				strCap = ""
				If Configurazione(strCampo) IsNot Nothing Then strCap = NTSCStr(Configurazione(strCampo)("tb_descr")).Trim
				' A field with no configuration or an empty description gets a translated default
				' caption that contains its name.
				If strCap = "" Then strCap = oApp.Tr(Me, 130902000000000001, "Estensione |" & strCampo & "|")
				If Etichetta(strCampo) IsNot Nothing Then Etichetta(strCampo).Text = strCap
				Select Case Gruppo(strCampo)
					' Accepts up to 20 characters, within plus or minus 99,999,999,999.
					Case "num" : CType(ctrl, NTSTextBoxNum).NTSSetParam(oMenu, strCap, FORMATNUM, 20, -99999999999D, 99999999999D)
					Case "combo" : CType(ctrl, NTSComboBox).NTSSetParam(strCap)
					' The check box stores "S" or "N", matching the "S" test in CaricaValori.
					Case "check" : CType(ctrl, NTSCheckBox).NTSSetParam(oMenu, strCap, "S", "N")
					Case "memo" : CType(ctrl, NTSMemoBox).NTSSetParam(oMenu, strCap, 0, True)
					Case "data", "tipo" : CType(ctrl, NTSTextBoxStr).NTSSetParam(oMenu, strCap, 10, True)
					Case "descr" : CType(ctrl, NTSTextBoxStr).NTSSetParam(oMenu, strCap, 100, True)
					' Of the groups in Campi, only desext reaches this branch.
					Case Else : CType(ctrl, NTSTextBoxStr).NTSSetParam(oMenu, strCap, 255, True)
				End Select
			Next
			NTSScriptExec("InitControls", Me, Nothing)
		Catch ex As Exception
			GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
		End Try
		InitControlsBeginEndInit(Me, True)
	End Sub

	' Combo values from tb_valori ("cod1=Testo 1;cod2=Testo 2") after an empty one; a stored code
	' that is not among them becomes a value of its own, so the combo gives it back unchanged.
	Public Overridable Sub CaricaCombo()
		Dim dtt As DataTable
		Dim strVoce As String
		For i As Integer = 1 To 3
			dtt = New DataTable
			dtt.Columns.Add("cod", GetType(String))
			dtt.Columns.Add("val", GetType(String))
			' The empty first row lets a field be left blank, and it also matches a stored empty
			' value, so no extra row is added for it.
			dtt.Rows.Add(New Object() {"", ""})
			If Configurazione("combo" & i) IsNot Nothing Then
				For Each strVoce In NTSCStr(Configurazione("combo" & i)("tb_valori")).Split(";"c)
					If strVoce.Trim = "" Then Continue For
					' An item with no '=' is used as both code and text, so "a=Alpha;b" gives the
					' rows (a, Alpha) and (b, b).
					If strVoce.IndexOf("="c) < 0 Then strVoce = strVoce & "=" & strVoce
					' The split is at the first '=', so "x=y=z" gives code "x" and text "y=z".
					dtt.Rows.Add(New Object() {strVoce.Substring(0, strVoce.IndexOf("="c)).Trim, strVoce.Substring(strVoce.IndexOf("="c) + 1).Trim})
				Next
			End If
			strVoce = NTSCStr(dtrArti("ar_xcombo" & i))
			' Quotes are doubled for the Select filter, so a code such as O'K becomes 'O''K'.
			If dtt.Select("cod = '" & strVoce.Replace("'", "''") & "'").Length = 0 Then dtt.Rows.Add(New Object() {strVoce, strVoce})
			dtt.AcceptChanges()
			With CType(Controllo("combo" & i), NTSComboBox)
				.DataSource = dtt
				.ValueMember = "cod"
				.DisplayMember = "val"
			End With
		Next
	End Sub

	' Every control from dtrArti (dates as dd/MM/yyyy, DBNull as empty).
	Public Overridable Sub CaricaValori()
		Dim ctrl As Control
		Dim oValore As Object
		' With no row, the controls keep whatever they show.
		If dtrArti Is Nothing Then Exit Sub
		For Each strCampo As String In Campi()
			ctrl = Controllo(strCampo)
			oValore = dtrArti("ar_x" & strCampo)
			Select Case Gruppo(strCampo)
				Case "check" : CType(ctrl, NTSCheckBox).Checked = (NTSCStr(oValore) = "S")
				Case "combo" : CType(ctrl, NTSComboBox).SelectedValue = NTSCStr(oValore)
				Case "num" : ctrl.Text = NTSCDec(oValore).ToString(FORMATNUM)
				' The invariant culture keeps the slashes whatever the regional settings are.
				Case "data" : ctrl.Text = IIf(NTSCStr(oValore) = "", "", NTSCDate(oValore).ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture))
				Case Else : ctrl.Text = NTSCStr(oValore)
			End Select
		Next
	End Sub

	' Shows only the configured fields.
	Public Overridable Sub Disponi()
		Dim bConfigurato As Boolean
		For Each strCampo As String In Campi()
			bConfigurato = Configurazione(strCampo) IsNot Nothing
			Controllo(strCampo).Visible = bConfigurato
			If Etichetta(strCampo) IsNot Nothing Then Etichetta(strCampo).Visible = bConfigurato
		Next
	End Sub

	Public Overridable Sub FRMMGANEX_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
		Try
			If Not oCleArtv.GetTabaext(dttTabaext) OrElse dttTabaext Is Nothing Then dttTabaext = New DataTable
			' CaricaCombo must bind the data sources before CaricaValori sets SelectedValue, and
			' Disponi runs last, once captions and values are in place.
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

	' An empty date or one typed as d/m/yyyy (or d/m/yy, ddmmyyyy) is accepted and rewritten as
	' dd/MM/yyyy; anything else is refused with a message.
	Public Overridable Function DataValida(ByVal ed As Control) As Boolean
		Dim dtData As Date
		' A blank made only of spaces is cleared, so it is saved as empty.
		If ed.Text.Trim = "" Then
			If ed.Text <> "" Then ed.Text = ""
			Return True
		End If
		' Single-digit days and months are accepted and written back padded to two digits.
		If Date.TryParseExact(ed.Text.Trim, New String() {"d/M/yyyy", "d/M/yy", "ddMMyyyy"}, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtData) Then
			ed.Text = dtData.ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
			Return True
		End If
		oApp.MsgBoxErr(oApp.Tr(Me, 130902000000000003, "Data '|" & ed.Text & "|' non valida." & vbCrLf & "Indicare la data nel formato gg/mm/aaaa."))
		Return False
	End Function

	Public Overridable Sub cmdOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOk.Click
		Try
			' The fields data1 to data5 are checked in order, and the first invalid one takes
			' focus while the window stays open with bAnexOk still False.
			For i As Integer = 1 To 5
				If Not DataValida(Controllo("data" & i)) Then
					Controllo("data" & i).Focus()
					Exit Sub
				End If
			Next
			' This must be set before Close, so that FormClosing keeps the edited values for the
			' caller.
			bAnexOk = True
			Me.Close()
		Catch ex As Exception
			GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
		End Try
	End Sub

	' The caller compares the controls with the row after closing: Annulla (or closing the window)
	' puts the row's values back first, so nothing changes.
	Public Overridable Sub cmdAnnulla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAnnulla.Click
		Me.Close()
	End Sub

	Public Overridable Sub FRMMGANEX_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
		Try
			' After OK the controls keep their edited values.
			If bAnexOk Then Exit Sub
			CaricaValori()
			e.Cancel = False
		Catch ex As Exception
			GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
		End Try
	End Sub
End Class
