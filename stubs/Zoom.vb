' Stands in for the maker's framework zoom: a small modal list of a table's rows from which a code is picked.

Public Class NTSZOOM
    Public Shared strIn As String = ""
    Public Shared dtrIn As DataRow
    Friend Shared strFastZoom As String = ""

    Private Shared Function NTSConn() As String
        Dim cs As ConnectionStringSettings = ConfigurationManager.ConnectionStrings("Business")
        Return If(cs Is Nothing, "", cs.ConnectionString)
    End Function

    Friend Shared Function EsisteZoom(ByVal strZoom As String) As Boolean
        Return NTSColonnaCodice(NTSConn(), Mid(strZoom, 5)) <> ""
    End Function

    ' "ZOOMARTICO" → the company's ARTICO rows; OK puts the chosen code in strIn and returns True.
    Public Shared Function ZoomStrIn(ByVal strZoom As String, ByVal strDitta As String, ByVal oPatch As CLE__PATB) As Boolean
        Dim strFiltro As String = strFastZoom
        strFastZoom = ""
        Dim strTab As String = Mid(strZoom, 5).ToUpper
        Dim strCol As String = NTSColonnaCodice(NTSConn(), strTab)
        If strCol = "" Then Return False
        Dim dv As DataView = NTSLeggi(NTSConn(), "SELECT * FROM " & strTab & " WHERE codditt = @p0 ORDER BY " & strCol, strDitta).DefaultView
        If strFiltro <> "" Then
            dv.RowFilter = "CONVERT(" & strCol & ", 'System.String') LIKE '" & strFiltro.Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]") & "*'"
            If dv.Count = 0 Then dv.RowFilter = ""
        End If
        Using frm As New FRM__ZOOM
            frm.Text = "Zoom " & strTab
            frm.NTSCarica(dv, strCol, strIn)
            If frm.ShowDialog() <> DialogResult.OK OrElse frm.grZoom.CurrentRow Is Nothing Then Return False
            Dim drv As DataRowView = TryCast(frm.grZoom.CurrentRow.DataBoundItem, DataRowView)
            If drv Is Nothing Then Return False
            strIn = NTSCStr(drv(strCol)).TrimEnd
            dtrIn = drv.Row
            Return True
        End Using
    End Function
End Class

Public Class FRM__ZOOM
    Inherits Form
    Public WithEvents grZoom As New DataGridView
    Public WithEvents cmdOk As New Button With {.Text = "&Ok", .DialogResult = DialogResult.OK}
    Public WithEvents cmdAnnulla As New Button With {.Text = "&Annulla", .DialogResult = DialogResult.Cancel}
    Private dvRighe As DataView
    Private strCol As String = ""
    Private strIniziale As String = ""

    Public Sub New()
        Dim pnBottoni As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
        pnBottoni.Controls.AddRange(New Control() {cmdAnnulla, cmdOk})
        grZoom.Dock = DockStyle.Fill
        grZoom.ReadOnly = True
        grZoom.AllowUserToAddRows = False
        grZoom.AllowUserToDeleteRows = False
        grZoom.MultiSelect = False
        grZoom.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Controls.Add(grZoom)
        Controls.Add(pnBottoni)
        AcceptButton = cmdOk
        CancelButton = cmdAnnulla
        StartPosition = FormStartPosition.CenterParent
        ShowInTaskbar = False
        MinimizeBox = False
        Size = New Size(640, 420)
    End Sub

    Friend Sub NTSCarica(ByVal dv As DataView, ByVal strColCodice As String, ByVal strCodice As String)
        dvRighe = dv
        strCol = strColCodice
        strIniziale = NTSCStr(strCodice).Trim
    End Sub

    ' Shows the first columns (no company code) and stands on the row of the code given.
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        grZoom.DataSource = dvRighe
        Dim n As Integer = 0
        For Each c As DataGridViewColumn In grZoom.Columns
            c.Visible = c.DataPropertyName <> "codditt" AndAlso (n < 6 OrElse c.DataPropertyName = strCol)
            If c.Visible Then n += 1
        Next
        If strIniziale = "" OrElse dvRighe Is Nothing Then Exit Sub
        For Each r As DataGridViewRow In grZoom.Rows
            Dim drv As DataRowView = TryCast(r.DataBoundItem, DataRowView)
            If drv IsNot Nothing AndAlso NTSCStr(drv(strCol)).Trim = strIniziale Then
                grZoom.CurrentCell = r.Cells(grZoom.Columns(strCol).Index)
                Exit For
            End If
        Next
    End Sub

    Private Sub grZoom_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles grZoom.CellDoubleClick
        If e.RowIndex >= 0 Then cmdOk.PerformClick()
    End Sub

    Private Sub grZoom_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles grZoom.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            cmdOk.PerformClick()
        End If
    End Sub
End Class
