' Stands in for the maker's framework: grid control, its view and columns, built on a DataGridView.

Public Class NTSGrid
    Inherits DataGridView
    Public Property NTSDbField As String = ""
    Private oView As NTSGridView

    ''' <summary>
    ''' A plain DataGridView starts with all three set to True. This stub turns off generated
    ''' columns, and it turns off the user adding or deleting rows.
    ''' </summary>
    Public Sub New()
        AutoGenerateColumns = False
        AllowUserToAddRows = False
        AllowUserToDeleteRows = False
    End Sub

    Public Property MainView As NTSGridView
        Get
            Return oView
        End Get
        Set(ByVal value As NTSGridView)
            If oView Is value Then Exit Property
            oView = value
            If value IsNot Nothing Then value.GridControl = Me
        End Set
    End Property

    ' True when the grid has the focus or is the last field focused in its window (toolbar clicks don't take it away).
    Public Shadows ReadOnly Property Focused As Boolean
        Get
            ' Unlike DataGridView.Focused, which is true only while the grid itself holds input
            ' focus, ContainsFocus also counts an editing control hosted inside the grid.
            If ContainsFocus Then Return True
            Dim frm As FRM__CHIL = TryCast(FindForm(), FRM__CHIL)
            Return frm IsNot Nothing AndAlso frm.NTSLastControlFocussed Is Me
        End Get
    End Property

    ' A ticked check box goes to the row at once.
    Protected Overrides Sub OnCurrentCellDirtyStateChanged(ByVal e As EventArgs)
        MyBase.OnCurrentCellDirtyStateChanged(e)
        ' A plain DataGridView keeps a toggled check box pending until the current cell changes or
        ' the edit ends. This stub commits it into the cell value at once.
        If IsCurrentCellDirty AndAlso TypeOf CurrentCell Is DataGridViewCheckBoxCell Then CommitEdit(DataGridViewDataErrorContexts.Commit)
    End Sub

    Protected Overrides Sub OnCellContentClick(ByVal e As DataGridViewCellEventArgs)
        MyBase.OnCellContentClick(e)
        If IsCurrentCellInEditMode AndAlso TypeOf CurrentCell Is DataGridViewCheckBoxCell Then CommitEdit(DataGridViewDataErrorContexts.Commit)
    End Sub

    Protected Overrides Sub OnDataError(ByVal displayErrorDialogIfNoHandler As Boolean, ByVal e As DataGridViewDataErrorEventArgs)
        ' With no DataError handler, a plain DataGridView shows its own dialog box. This stub
        ' drops both the exception and that dialog, and shows its own message only when an
        ' application object is found.
        e.ThrowException = False
        Dim frm As FRM__CHIL = TryCast(FindForm(), FRM__CHIL)
        Dim oApp As CLE__APP = If(oView IsNot Nothing AndAlso oView.oMenu IsNot Nothing, oView.oMenu.App, If(frm Is Nothing, Nothing, frm.oApp))
        If oApp IsNot Nothing Then
            Dim strCol As String = If(e.ColumnIndex >= 0 AndAlso e.ColumnIndex < Columns.Count, Columns(e.ColumnIndex).HeaderText, "")
            oApp.MsgBoxErr(oApp.Tr(Me, 130500000000000030, "Valore non valido nella colonna |" & strCol & "|: " &
                                   If(e.Exception Is Nothing, "", e.Exception.Message)))
        End If
        MyBase.OnDataError(False, e)
    End Sub
End Class

' Check box cell of a column holding two values (e.g. "S"/"N"): shows and takes them as ticked / not ticked.
Friend Class NTSCheckCell
    Inherits DataGridViewCheckBoxCell

    Private Function NTSValore(ByVal b As Boolean) As Object
        Dim col As DataGridViewCheckBoxColumn = TryCast(OwningColumn, DataGridViewCheckBoxColumn)
        If col Is Nothing Then Return b
        Return If(b, col.TrueValue, col.FalseValue)
    End Function

    ''' <summary>
    ''' DataGridViewCheckBoxCell returns the stored value as it is. This override passes Boolean and
    ''' CheckState values through, and turns any other value into a Boolean by comparing it, through
    ''' NTSCStr and Trim, with the owning column's TrueValue.
    ''' </summary>
    Protected Overrides Function GetValue(ByVal rowIndex As Integer) As Object
        Dim v As Object = MyBase.GetValue(rowIndex)
        If TypeOf v Is Boolean OrElse TypeOf v Is CheckState Then Return v
        Return NTSCStr(v).Trim = NTSCStr(NTSValore(True)).Trim
    End Function

    Public Overrides Function ParseFormattedValue(ByVal formattedValue As Object, ByVal cellStyle As DataGridViewCellStyle,
                                                  ByVal formattedValueTypeConverter As TypeConverter, ByVal valueTypeConverter As TypeConverter) As Object
        If TypeOf formattedValue Is Boolean Then Return NTSValore(CBool(formattedValue))
        Return MyBase.ParseFormattedValue(formattedValue, cellStyle, formattedValueTypeConverter, valueTypeConverter)
    End Function

    Protected Overrides Function SetValue(ByVal rowIndex As Integer, ByVal value As Object) As Boolean
        ' The base cell stores a Boolean unchanged. Here True or False becomes the column's
        ' TrueValue or FalseValue before it is stored.
        If TypeOf value Is Boolean Then value = NTSValore(CBool(value))
        Return MyBase.SetValue(rowIndex, value)
    End Function
End Class

Public Class NTSGridView
    Inherits Component
    Friend oMenu As CLE__MENU
    Private oGrid As NTSGrid
    Private strCaption As String = ""
    Public ReadOnly Property Columns As NTSCollezione(Of NTSGridColumn)

    Public Sub New()
        Columns = New NTSCollezione(Of NTSGridColumn)(Sub(c)
                                                          c.oView = Me
                                                          c.NTSSync()
                                                      End Sub)
    End Sub

    Public Property GridControl As NTSGrid
        Get
            Return oGrid
        End Get
        Set(ByVal value As NTSGrid)
            If oGrid Is value Then Exit Property
            oGrid = value
            If value Is Nothing Then Exit Property
            value.MainView = Me
            For Each c As NTSGridColumn In Columns
                c.NTSSync()
            Next
        End Set
    End Property

    Public Sub NTSSetParam(ByVal oMenu As CLE__MENU, ByVal strCaption As String)
        Me.oMenu = oMenu
        Me.strCaption = strCaption
        If oGrid IsNot Nothing Then oGrid.AccessibleName = strCaption
    End Sub

    Private Function NTSSorgente(ByVal dc As BindingSource) As BindingSource
        If dc IsNot Nothing OrElse oGrid Is Nothing Then Return dc
        Return TryCast(oGrid.DataSource, BindingSource)
    End Function

    Public Function NTSGetCurrentDataRow() As DataRow
        If oGrid Is Nothing Then Return Nothing
        Dim o As Object = Nothing
        Dim bs As BindingSource = NTSSorgente(Nothing)
        If bs IsNot Nothing Then
            If bs.Count > 0 AndAlso bs.Position >= 0 Then o = bs.Current
        ElseIf oGrid.CurrentRow IsNot Nothing Then
            o = oGrid.CurrentRow.DataBoundItem
        End If
        Return If(TypeOf o Is DataRowView, CType(o, DataRowView).Row, Nothing)
    End Function

    Public Function NTSDeleteRigaCorrente(ByVal dc As BindingSource, ByVal bConferma As Boolean, ByVal x As Object) As Boolean
        dc = NTSSorgente(dc)
        If dc Is Nothing OrElse dc.Count = 0 OrElse dc.Position < 0 Then Return False
        If bConferma AndAlso oMenu IsNot Nothing AndAlso oMenu.App.MsgBoxInfoYesNo_DefNo(oMenu.App.Tr(Me, 130500000000000031,
                "Cancellare la riga corrente di |" & strCaption & "|?")) <> DialogResult.Yes Then Return False
        If oGrid IsNot Nothing Then oGrid.CancelEdit()
        dc.RemoveCurrent()
        Return True
    End Function

    ' Drops the edit in progress on the current row; the caller then restores the row's saved values.
    Public Function NTSRipristinaRigaCorrenteBefore(ByVal dc As BindingSource, ByVal bConferma As Boolean) As Boolean
        dc = NTSSorgente(dc)
        If dc Is Nothing OrElse NTSGetCurrentDataRow() Is Nothing Then Return False
        If oGrid IsNot Nothing Then oGrid.CancelEdit()
        dc.CancelEdit()
        Return NTSGetCurrentDataRow() IsNot Nothing
    End Function

    Public Sub NTSRipristinaRigaCorrenteAfter()
        Dim bs As BindingSource = NTSSorgente(Nothing)
        If bs IsNot Nothing AndAlso bs.Count > 0 AndAlso bs.Position >= 0 Then bs.ResetCurrentItem()
        If oGrid IsNot Nothing Then oGrid.Refresh()
    End Sub
End Class

Public Class NTSGridColumn
    Inherits Component
    Friend oView As NTSGridView
    Private dgvCol As DataGridViewColumn
    Private strName As String = ""
    Private strField As String = ""
    Private strCap As String = ""
    Private bVis As Boolean = True
    Private bEna As Boolean = True
    Private nMaxLen As Integer
    Private strFormat As String = ""
    Private bCheck As Boolean
    Private strTrue As String = "S"
    Private strFalse As String = "N"

    Public Property Name As String
        Get
            Return strName
        End Get
        Set(ByVal value As String)
            strName = NTSCStr(value)
            NTSSync()
        End Set
    End Property

    Public Property FieldName As String
        Get
            Return strField
        End Get
        Set(ByVal value As String)
            strField = NTSCStr(value)
            NTSSync()
        End Set
    End Property

    Public Property Caption As String
        Get
            Return strCap
        End Get
        Set(ByVal value As String)
            strCap = NTSCStr(value)
            NTSSync()
        End Set
    End Property

    Public Property Visible As Boolean
        Get
            Return bVis
        End Get
        Set(ByVal value As Boolean)
            bVis = value
            NTSSync()
        End Set
    End Property

    Public Property Enabled As Boolean
        Get
            Return bEna
        End Get
        Set(ByVal value As Boolean)
            bEna = value
            NTSSync()
        End Set
    End Property

    Public Sub NTSSetParamSTR(ByVal oMenu As CLE__MENU, ByVal strCaption As String, ByVal nMaxLen As Integer, ByVal bAllowEmpty As Boolean)
        strCap = strCaption
        Me.nMaxLen = nMaxLen
        bCheck = False
        NTSSync()
    End Sub

    Public Sub NTSSetParamNUM(ByVal oMenu As CLE__MENU, ByVal strCaption As String, ByVal strFormat As String, ByVal nLen As Integer)
        strCap = strCaption
        Me.strFormat = NTSCStr(strFormat)
        nMaxLen = nLen + nLen \ 3 + 2
        bCheck = False
        NTSSync()
    End Sub

    Public Sub NTSSetParamCHK(ByVal oMenu As CLE__MENU, ByVal strCaption As String, ByVal strTrue As String, ByVal strFalse As String)
        strCap = strCaption
        Me.strTrue = strTrue
        Me.strFalse = strFalse
        bCheck = True
        NTSSync()
    End Sub

    ' Keeps the grid's DataGridView column (text or check box) in step with this column.
    Friend Sub NTSSync()
        Dim g As NTSGrid = If(oView Is Nothing, Nothing, oView.GridControl)
        If g Is Nothing Then Exit Sub
        If dgvCol Is Nothing OrElse dgvCol.DataGridView IsNot g OrElse (TypeOf dgvCol Is DataGridViewCheckBoxColumn) <> bCheck Then
            Dim n As DataGridViewColumn = If(bCheck, CType(New DataGridViewCheckBoxColumn With {.CellTemplate = New NTSCheckCell}, DataGridViewColumn),
                                             New DataGridViewTextBoxColumn)
            If dgvCol IsNot Nothing AndAlso dgvCol.DataGridView Is g Then
                Dim i As Integer = dgvCol.Index
                g.Columns.RemoveAt(i)
                g.Columns.Insert(i, n)
            Else
                g.Columns.Add(n)
            End If
            dgvCol = n
        End If
        dgvCol.Name = If(strName <> "", strName, strField)
        dgvCol.DataPropertyName = strField
        dgvCol.HeaderText = If(strCap <> "", strCap, strField)
        dgvCol.Visible = bVis
        dgvCol.ReadOnly = Not bEna
        If bCheck Then
            With CType(dgvCol, DataGridViewCheckBoxColumn)
                .TrueValue = strTrue
                .FalseValue = strFalse
                .ThreeState = False
            End With
        Else
            With CType(dgvCol, DataGridViewTextBoxColumn)
                .MaxInputLength = If(nMaxLen > 0, nMaxLen, 32767)
                .DefaultCellStyle.Format = strFormat
                If strFormat <> "" Then .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End With
        End If
    End Sub
End Class
