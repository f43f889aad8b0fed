Partial Public Class FRMMGARTA
	Inherits FRM__CHIL

	Public oCleArtv As CLETCARTV
	Public oCallParams As CLE__CLDP
	''' <summary>
	''' Set by the caller before the form loads; the code selects the rows to load and fills
	''' ac_codart in new rows.
	''' </summary>
	Public strArtaCodart As String = ""
	Public strArtaDesart As String = ""
	Public dsArta As DataSet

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
		' The form listens to the entity's events from this point on.
		AddHandler oCleArtv.RemoteEvent, AddressOf GestisciEventiEntity
	End Sub

	Public Overridable Sub InitControls()
		InitControlsBeginEndInit(Me, False)
		Try
			grvArta.NTSSetParam(oMenu, oApp.Tr(Me, 130901000000000001, "Accessori e succedanei"))
			ac_tipo.NTSSetParamSTR(oMenu, oApp.Tr(Me, 130901000000000002, "Tipo (A = accessorio, S = succedaneo)"), 1, False)
			' The linked code is limited to CodartMaxLen characters, and the description is
			' display only.
			ac_codacc.NTSSetParamSTR(oMenu, oApp.Tr(Me, 130901000000000003, "Articolo collegato"), CodartMaxLen, False)
			xx_descr.NTSSetParamSTR(oMenu, oApp.Tr(Me, 130901000000000004, "Descrizione"), 0, True)
			xx_descr.Enabled = False
			NTSScriptExec("InitControls", Me, Nothing)
		Catch ex As Exception
			GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
		End Try
		InitControlsBeginEndInit(Me, True)
	End Sub

	Public Overridable Sub FRMMGARTA_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
		Try
			InitControls()
			lbXx_codart.Text = strArtaCodart
			lbXx_desart.Text = strArtaDesart
			' When loading fails the window closes, and if dsArta is still Nothing then,
			' ChiediSalvataggio lets the close through.
			If Not oCleArtv.ArtacceApri(DittaCorrente, strArtaCodart, dsArta) Then
				Me.Close()
				Exit Sub
			End If
			' After this, HasChanges reports only the user's edits.
			dsArta.AcceptChanges()
			' The handlers are attached after loading, so loaded values are neither normalised nor
			' looked up again.
			AddHandler dsArta.Tables("ARTACCE").ColumnChanging, AddressOf dttArta_ColumnChanging
			AddHandler dsArta.Tables("ARTACCE").ColumnChanged, AddressOf dttArta_ColumnChanged
			dcArta.DataSource = dsArta.Tables("ARTACCE")
			' The grid shows rows in line-number order, which cmdNuovo relies on to find the new
			' row with Find.
			dcArta.Sort = "ac_riga"
			grArta.DataSource = dcArta
			GctlSetRoules()
		Catch ex As Exception
			GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
		End Try
	End Sub

	' The type is kept in upper case, A or S; a linked code is trimmed.
	Public Overridable Sub dttArta_ColumnChanging(ByVal sender As Object, ByVal e As DataColumnChangeEventArgs)
		Try
			If e.Column.ColumnName = "ac_codacc" Then e.ProposedValue = NTSCStr(e.ProposedValue).Trim
			If e.Column.ColumnName <> "ac_tipo" Then Exit Sub
			e.ProposedValue = UCase(NTSCStr(e.ProposedValue).Trim)
			If e.ProposedValue = "A" Or e.ProposedValue = "S" Then Exit Sub
			oApp.MsgBoxErr(oApp.Tr(Me, 130901000000000005, "Tipo non valido: indicare A (accessorio) o S (succedaneo)."))
			' The previous value is kept: a row that was "S" stays "S", and anything else becomes
			' "A".
			e.ProposedValue = IIf(NTSCStr(e.Row("ac_tipo")) = "S", "S", "A")
		Catch ex As Exception
			GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
		End Try
	End Sub

	' A typed linked code shows its description (empty when it is no article: the entity refuses it
	' on save).
	Public Overridable Sub dttArta_ColumnChanged(ByVal sender As Object, ByVal e As DataColumnChangeEventArgs)
		Dim strDescr As String = ""
		Try
			If e.Column.ColumnName <> "ac_codacc" Then Exit Sub
			' An empty code clears the description without calling the entity.
			If NTSCStr(e.Row("ac_codacc")) <> "" Then oCleArtv.GetDescrArticolo(NTSCStr(e.Row("ac_codacc")), strDescr)
			' Writing xx_descr raises ColumnChanged again, but for another column, so the handler
			' returns at once.
			e.Row("xx_descr") = strDescr
		Catch ex As Exception
			GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
		End Try
	End Sub

	Public Overridable Sub FineModifica()
		' Commits the grid's and the binding's pending edit to the row, so HasChanges, new row
		' numbers and saves see it.
		grArta.EndEdit()
		dcArta.EndEdit()
	End Sub

	Public Overridable Sub cmdNuovo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNuovo.Click
		Dim nRiga As Integer = 0
		Dim dtr As DataRow
		Try
			If dsArta Is Nothing Then Exit Sub
			FineModifica()
			' Deleted rows keep their number until saved, so they count too.
			For Each dtr In dsArta.Tables("ARTACCE").Rows
				nRiga = Math.Max(nRiga, NTSCInt(dtr("ac_riga", If(dtr.RowState = DataRowState.Deleted, DataRowVersion.Original, DataRowVersion.Current))))
			Next
			dtr = dsArta.Tables("ARTACCE").NewRow
			dtr("codditt") = DittaCorrente
			dtr("ac_codart") = strArtaCodart
			dtr("ac_riga") = nRiga + 1
			' A new line starts as an accessory with no linked code.
			dtr("ac_tipo") = "A"
			dtr("ac_codacc") = ""
			dtr("xx_descr") = ""
			dsArta.Tables("ARTACCE").Rows.Add(dtr)
			dcArta.Position = dcArta.Find("ac_riga", nRiga + 1)
			' The cursor moves to the linked-code cell only when the grid is visible and has that
			' column.
			If Not grArta.Visible OrElse grArta.Columns("ac_codacc") Is Nothing Then Exit Sub
			grArta.Focus()
			grArta.CurrentCell = grArta.Rows(dcArta.Position).Cells("ac_codacc")
		Catch ex As Exception
			GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
		End Try
	End Sub

	Public Overridable Sub cmdCancella_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancella.Click
		Dim dtr As DataRow
		Try
			FineModifica()
			dtr = grvArta.NTSGetCurrentDataRow()
			If dtr Is Nothing Then Exit Sub
			If oApp.MsgBoxInfoYesNo_DefNo(oApp.Tr(Me, 130901000000000006, "Cancellare la riga selezionata?")) <> DialogResult.Yes Then Exit Sub
			' A row added since the last save disappears at once, while a loaded row stays marked
			' Deleted until it is saved.
			dtr.Delete()
		Catch ex As Exception
			GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
		End Try
	End Sub

	' True when saved or nothing to save.
	Public Overridable Function Salva() As Boolean
		Try
			If dsArta Is Nothing Then Return True
			FineModifica()
			If Not dsArta.HasChanges Then Return True
			' The result of the entity's save is returned, and an error caught below gives False.
			Return oCleArtv.ArtacceSalva()
		Catch ex As Exception
			GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
		End Try
		Return False
	End Function

	Public Overridable Sub cmdSalva_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSalva.Click
		Salva()
	End Sub

	' True when the dialog may close: pending changes are saved (Yes) or dropped (No).
	Public Overridable Function ChiediSalvataggio() As Boolean
		Try
			If dsArta Is Nothing Then Return True
			FineModifica()
			If Not dsArta.HasChanges Then Return True
			' With Yes, a failed save returns False, so FormClosing keeps the window open.
			If oApp.MsgBoxInfoYesNo_DefYes(oApp.Tr(Me, 130901000000000007, "Salvare le modifiche apportate?")) = DialogResult.Yes Then Return Salva()
			' With No, the rows go back to how they were when loaded or last saved.
			dsArta.RejectChanges()
			Return True
		Catch ex As Exception
			GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
		End Try
		Return False
	End Function

	Public Overridable Sub cmdEsci_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEsci.Click
		Try
			Me.Close()
		Catch ex As Exception
			GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
		End Try
	End Sub

	Public Overridable Sub FRMMGARTA_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
		Try
			' The close is stopped only when the changes could not be saved.
			If Not ChiediSalvataggio() Then e.Cancel = True
		Catch ex As Exception
			GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
		End Try
	End Sub
End Class
