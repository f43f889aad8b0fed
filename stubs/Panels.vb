' Stands in for the maker's price-list, discount and commission panels: a toolbar, a row of filters and a grid of the
' article's LISTINI / SCONTI / PROVVIG rows.

' What the three panels share: the toolbar with title and exit button, the filters, the grid of the article's rows (read
' again when article, root or account change) and the button that sends the current row's key to the linked panel.
Public MustInherit Class NTSXXBASE
    Inherits NTSPanel
    Private ReadOnly bar As New NTSBar With {.Dock = DockStyle.Top, .GripStyle = ToolStripGripStyle.Hidden}
    Private ReadOnly lbTitolo As New ToolStripLabel
    Private strTabella As String = ""
    Private strPref As String = ""
    Private dc As BindingSource
    Private grv As NTSGridView
    Private oMenu As CLE__MENU
    Friend strCodart As String = ""
    Friend strRoot As String = ""
    Friend nConto As Integer

    Friend Sub NTSComponi(ByVal strTabella As String, ByVal strPref As String, ByVal tlbEsci As NTSBarButtonItem, ByVal filtri As Control(),
                          ByVal gr As NTSGrid, ByVal grv As NTSGridView, ByVal dc As BindingSource)
        Me.strTabella = strTabella
        Me.strPref = strPref
        Me.grv = grv
        Me.dc = dc
        AddHandler tlbEsci.ItemClick, Sub() If FindForm() IsNot Nothing Then FindForm().Close()
        bar.Items.AddRange(New ToolStripItem() {lbTitolo, tlbEsci})
        Dim fl As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 30, .WrapContents = False}
        fl.Controls.AddRange(filtri)
        gr.Dock = DockStyle.Fill
        gr.ReadOnly = True
        gr.MultiSelect = False
        gr.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        grv.GridControl = gr
        gr.DataSource = dc
        Controls.Add(gr)
        Controls.Add(fl)
        Controls.Add(bar)
    End Sub

    ' Two radio buttons that exclude each other only: op1 and a second one, captioned strOp2, that starts checked.
    Friend Shared Function NTSCoppia(ByVal op1 As RadioButton, ByVal strOp2 As String) As Control
        Dim fl As New FlowLayoutPanel With {.AutoSize = True, .WrapContents = False, .Margin = New Padding(0)}
        fl.Controls.AddRange(New Control() {op1, New RadioButton With {.Text = strOp2, .AutoSize = True, .Checked = True}})
        Return fl
    End Function

    Friend Shared Sub NTSCombo(ByVal cb As NTSComboBox, ByVal strCaption As String, ByVal ParamArray cv() As String)
        Dim dtt As New DataTable
        dtt.Columns.Add("cod", GetType(String))
        dtt.Columns.Add("val", GetType(String))
        For i As Integer = 0 To cv.Length - 2 Step 2
            dtt.Rows.Add(cv(i), cv(i + 1))
        Next
        cb.NTSSetParam(strCaption)
        cb.BindingContext = New BindingContext
        cb.DataSource = dtt
        cb.ValueMember = "cod"
        cb.DisplayMember = "val"
    End Sub

    Public Sub NTSSetParam(ByVal oMenu As CLE__MENU, ByVal strCaption As String, ByVal strModulo As String, ByVal x As Object)
        Me.oMenu = oMenu
        lbTitolo.Text = strCaption
        grv.NTSSetParam(oMenu, strCaption)
        NTSCarica()
    End Sub

    ' Rows of the article (and of its root) for the company; no key, no rows.
    Friend Sub NTSCarica()
        If oMenu Is Nothing Then Exit Sub
        Dim dtt As DataTable
        If strCodart.Trim = "" AndAlso strRoot.Trim = "" Then
            dtt = If(TypeOf dc.DataSource Is DataTable, CType(dc.DataSource, DataTable).Clone, New DataTable)
        Else
            Dim strSql As String = "SELECT * FROM " & strTabella & " WHERE codditt = @p0 AND " & strPref & "_codart IN (@p1, @p2)"
            Dim par As New List(Of Object) From {oMenu.App.Ditta, strCodart.Trim, strRoot.Trim}
            If nConto <> 0 Then
                strSql &= " AND " & strPref & "_conto = @p3"
                par.Add(nConto)
            End If
            dtt = NTSLeggi(oMenu.App.ConnectionString, strSql & " ORDER BY " & strPref & "_codart", par.ToArray)
        End If
        dtt.TableName = strTabella
        dc.DataSource = dtt
        If grv.Columns.Count > 0 Then Exit Sub
        For Each col As DataColumn In dtt.Columns
            If col.ColumnName <> "codditt" Then grv.Columns.Add(New NTSGridColumn With {.FieldName = col.ColumnName, .Caption = col.ColumnName})
        Next
    End Sub

    Friend Sub NTSCollegato(ByVal strCaption As String, ByVal strAvviso As String, ByVal ckPromo As NTSCheckBox, ByVal opValDay As RadioButton,
                            ByVal edDtval As NTSTextBoxStr, ByVal vai As Action(Of NTSEventArgs))
        Dim tlb As New NTSBarButtonItem With {.Text = strCaption}
        AddHandler tlb.ItemClick, Sub() NTSVai(strAvviso, ckPromo, opValDay, edDtval, vai)
        bar.Items.Add(tlb)
    End Sub

    ' The current row's key, "conto§codart§promo§quantity§date", goes to the linked panel; with no row, a warning.
    Private Sub NTSVai(ByVal strAvviso As String, ByVal ckPromo As NTSCheckBox, ByVal opValDay As RadioButton, ByVal edDtval As NTSTextBoxStr,
                       ByVal vai As Action(Of NTSEventArgs))
        Try
            Dim dtr As DataRow = grv.NTSGetCurrentDataRow()
            If dtr Is Nothing Then
                If oMenu IsNot Nothing Then oMenu.App.MsgBoxInfo(oMenu.App.Tr(Me, 130500000000000040, strAvviso))
                Exit Sub
            End If
            Dim Campo As Func(Of String, Object) = Function(s) If(dtr.Table.Columns.Contains(strPref & "_" & s), dtr(strPref & "_" & s), Nothing)
            Dim strData As String = edDtval.Text.Trim
            If Not opValDay.Checked OrElse strData = "" Then
                strData = If(NTSCStr(Campo("datagg")) = "", Date.Today, NTSCDate(Campo("datagg"))).ToShortDateString
            End If
            vai(New NTSEventArgs("", NTSCStr(Campo("conto")) & "§" & NTSCStr(Campo("codart")) & "§" & ckPromo.Checked.ToString & "§" &
                                 NTSCDec(Campo("daquant")).ToString("0.#########") & "§" & strData))
        Catch ex As Exception
            If oMenu IsNot Nothing Then GestError(ex, FindForm(), "", oMenu.App.InfoError, oMenu.App.ErrorLogFile, True)
        End Try
    End Sub
End Class

Public Class NTSXXLIST
    Inherits NTSXXBASE
    Public WithEvents tlbListEsci As New NTSBarButtonItem With {.Text = "Esci"}
    Public ckPromo As New NTSCheckBox With {.Text = "Promozioni", .AutoSize = True}
    Public opValDay As New RadioButton With {.Text = "Validi al", .AutoSize = True}
    Public edDtval As New NTSTextBoxStr With {.Width = 80}
    Public opValEur As New RadioButton With {.Text = "Euro", .AutoSize = True}
    Public edCodvalu As New NTSTextBoxNum With {.Width = 50}
    Public cbTipolistino As New NTSComboBox With {.Width = 110}
    Public dcList As New BindingSource
    Private grList As New NTSGrid
    Public grvList As New NTSGridView
    Public LcTipo As String = " "
    Public Event VaiScontoCollegato(ByVal sender As Object, ByRef e As NTSEventArgs)

    Public Sub New()
        NTSCombo(cbTipolistino, "Tipo listino", "C", "Clienti", "F", "Fornitori")
        NTSComponi("LISTINI", "lc", tlbListEsci,
                   New Control() {ckPromo, NTSCoppia(opValDay, "Tutti"), edDtval, NTSCoppia(opValEur, "Valuta"), edCodvalu, cbTipolistino},
                   grList, grvList, dcList)
        NTSCollegato("Sconto collegato", "Posizionarsi su una riga del listino.", ckPromo, opValDay, edDtval, Sub(ev) RaiseEvent VaiScontoCollegato(Me, ev))
        opValEur.Checked = True
    End Sub

    Public Property LcCodart As String
        Get
            Return strCodart
        End Get
        Set(ByVal value As String)
            strCodart = NTSCStr(value)
            NTSCarica()
        End Set
    End Property

    Public Property LcCodartRoot As String
        Get
            Return strRoot
        End Get
        Set(ByVal value As String)
            strRoot = NTSCStr(value)
            NTSCarica()
        End Set
    End Property

    Public Property LcConto As Integer
        Get
            Return nConto
        End Get
        Set(ByVal value As Integer)
            nConto = value
            NTSCarica()
        End Set
    End Property
End Class

Public Class NTSXXSCON
    Inherits NTSXXBASE
    Public WithEvents tlbScontiEsci As New NTSBarButtonItem With {.Text = "Esci"}
    Public ckPromo As New NTSCheckBox With {.Text = "Promozioni", .AutoSize = True}
    Public opValDay As New RadioButton With {.Text = "Validi al", .AutoSize = True}
    Public edDtval As New NTSTextBoxStr With {.Width = 80}
    Public cbTiposconti As New NTSComboBox With {.Width = 140}
    Public dcScon As New BindingSource
    Private grScon As New NTSGrid
    Private grvScon As New NTSGridView
    Public TipoSconto As Integer
    Public SoClasseCli As Integer
    Public SoClasseArt As Integer
    Public Event VaiListinoCollegato(ByVal sender As Object, ByRef e As NTSEventArgs)

    Public Sub New()
        NTSCombo(cbTiposconti, "Tipo sconti", "1", "Articolo", "2", "Classe articolo", "3", "Cliente", "4", "Cliente/articolo")
        NTSComponi("SCONTI", "so", tlbScontiEsci, New Control() {ckPromo, NTSCoppia(opValDay, "Tutti"), edDtval, cbTiposconti}, grScon, grvScon, dcScon)
        NTSCollegato("Listino collegato", "Posizionarsi su una riga degli sconti.", ckPromo, opValDay, edDtval, Sub(ev) RaiseEvent VaiListinoCollegato(Me, ev))
    End Sub

    Public Property SoCodart As String
        Get
            Return strCodart
        End Get
        Set(ByVal value As String)
            strCodart = NTSCStr(value)
            NTSCarica()
        End Set
    End Property

    Public Property SoCodartRoot As String
        Get
            Return strRoot
        End Get
        Set(ByVal value As String)
            strRoot = NTSCStr(value)
            NTSCarica()
        End Set
    End Property

    Public Property SoConto As Integer
        Get
            Return nConto
        End Get
        Set(ByVal value As Integer)
            nConto = value
            NTSCarica()
        End Set
    End Property
End Class

Public Class NTSXXPROV
    Inherits NTSXXBASE
    Public WithEvents tlbProvEsci As New NTSBarButtonItem With {.Text = "Esci"}
    Private dcProv As New BindingSource
    Private grProv As New NTSGrid
    Private grvProv As New NTSGridView
    Public TipoProvv As CLN__STD.TipoProvv
    Public PerCodcage As Integer
    Public PerClasseCli As Integer
    Public PerClasseArt As Integer

    Public Sub New()
        NTSComponi("PROVVIG", "pe", tlbProvEsci, New Control() {}, grProv, grvProv, dcProv)
    End Sub

    Public Property PerCodart As String
        Get
            Return strCodart
        End Get
        Set(ByVal value As String)
            strCodart = NTSCStr(value)
            NTSCarica()
        End Set
    End Property

    Public Property PerCodartRoot As String
        Get
            Return strRoot
        End Get
        Set(ByVal value As String)
            strRoot = NTSCStr(value)
            NTSCarica()
        End Set
    End Property

    Public Property PerConto As Integer
        Get
            Return nConto
        End Get
        Set(ByVal value As Integer)
            nConto = value
            NTSCarica()
        End Set
    End Property
End Class
