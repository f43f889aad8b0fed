' Stands in for the maker's price-list, discount and commission panels: a toolbar, a row of filters and a grid of the
' article's LISTINI / SCONTI / PROVVIG rows.

Friend Module NTSXX
    Friend Sub NTSXXComponi(ByVal pn As NTSPanel, ByVal lbTitolo As ToolStripLabel, ByVal items As ToolStripItem(), ByVal filtri As Control(),
                            ByVal gr As NTSGrid, ByVal grv As NTSGridView, ByVal dc As BindingSource)
        Dim bar As New NTSBar With {.Dock = DockStyle.Top, .GripStyle = ToolStripGripStyle.Hidden}
        bar.Items.Add(lbTitolo)
        bar.Items.AddRange(items)
        Dim fl As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 30, .WrapContents = False}
        fl.Controls.AddRange(filtri)
        gr.Dock = DockStyle.Fill
        gr.ReadOnly = True
        gr.MultiSelect = False
        gr.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        grv.GridControl = gr
        gr.DataSource = dc
        pn.Controls.Add(gr)
        pn.Controls.Add(fl)
        pn.Controls.Add(bar)
    End Sub

    ' Two radio buttons that exclude each other only (the second one starts checked).
    Friend Function NTSXXCoppia(ByVal op1 As RadioButton, ByVal op2 As RadioButton) As Control
        op2.Checked = True
        Dim fl As New FlowLayoutPanel With {.AutoSize = True, .WrapContents = False, .Margin = New Padding(0)}
        fl.Controls.AddRange(New Control() {op1, op2})
        Return fl
    End Function

    Friend Sub NTSXXCombo(ByVal cb As NTSComboBox, ByVal strCaption As String, ByVal ParamArray cv() As String)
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

    ' Rows of the article (and of its root) for the company; no key, no rows.
    Friend Sub NTSXXCarica(ByVal oMenu As CLE__MENU, ByVal strTabella As String, ByVal strPref As String, ByVal strCodart As String,
                           ByVal strRoot As String, ByVal nConto As Integer, ByVal dc As BindingSource, ByVal grv As NTSGridView)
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

    ' "conto§codart§promo§quantity§date" of the current row ("" when there is none).
    Friend Function NTSXXChiave(ByVal grv As NTSGridView, ByVal strPref As String, ByVal ckPromo As NTSCheckBox, ByVal opValDay As RadioButton,
                                ByVal edDtval As NTSTextBoxStr) As String
        Dim dtr As DataRow = grv.NTSGetCurrentDataRow()
        If dtr Is Nothing Then Return ""
        Dim Campo As Func(Of String, Object) = Function(s) If(dtr.Table.Columns.Contains(strPref & "_" & s), dtr(strPref & "_" & s), Nothing)
        Dim strData As String = edDtval.Text.Trim
        If Not opValDay.Checked OrElse strData = "" Then
            strData = If(NTSCStr(Campo("datagg")) = "", Date.Today, NTSCDate(Campo("datagg"))).ToShortDateString
        End If
        Return NTSCStr(Campo("conto")) & "§" & NTSCStr(Campo("codart")) & "§" & ckPromo.Checked.ToString & "§" &
               NTSCDec(Campo("daquant")).ToString("0.#########") & "§" & strData
    End Function

    Friend Sub NTSXXAvviso(ByVal oMenu As CLE__MENU, ByVal pn As Control, ByVal strMsg As String)
        If oMenu IsNot Nothing Then oMenu.App.MsgBoxInfo(oMenu.App.Tr(pn, 130500000000000040, strMsg))
    End Sub

    Friend Sub NTSXXErrore(ByVal oMenu As CLE__MENU, ByVal pn As Control, ByVal ex As Exception)
        If oMenu Is Nothing Then Exit Sub
        GestError(ex, pn.FindForm(), "", oMenu.App.InfoError, oMenu.App.ErrorLogFile, True)
    End Sub
End Module

Public Class NTSXXLIST
    Inherits NTSPanel
    Public WithEvents tlbListEsci As New NTSBarButtonItem With {.Text = "Esci"}
    Private WithEvents tlbCollegato As New NTSBarButtonItem With {.Text = "Sconto collegato"}
    Private ReadOnly lbTitolo As New ToolStripLabel
    Public ckPromo As New NTSCheckBox With {.Text = "Promozioni", .AutoSize = True}
    Public opValDay As New RadioButton With {.Text = "Validi al", .AutoSize = True}
    Private ReadOnly opValTutti As New RadioButton With {.Text = "Tutti", .AutoSize = True}
    Public edDtval As New NTSTextBoxStr With {.Width = 80}
    Public opValEur As New RadioButton With {.Text = "Euro", .AutoSize = True}
    Private ReadOnly opValValuta As New RadioButton With {.Text = "Valuta", .AutoSize = True}
    Public edCodvalu As New NTSTextBoxNum With {.Width = 50}
    Public cbTipolistino As New NTSComboBox With {.Width = 110}
    Public dcList As New BindingSource
    Public grList As New NTSGrid
    Public grvList As New NTSGridView
    Public LcTipo As String = " "
    Public Event VaiScontoCollegato(ByVal sender As Object, ByRef e As NTSEventArgs)
    Private oMenu As CLE__MENU
    Private strCodart As String = ""
    Private strRoot As String = ""
    Private nConto As Integer

    Public Sub New()
        NTSXXCombo(cbTipolistino, "Tipo listino", "C", "Clienti", "F", "Fornitori")
        NTSXXComponi(Me, lbTitolo, New ToolStripItem() {tlbListEsci, tlbCollegato},
                     New Control() {ckPromo, NTSXXCoppia(opValDay, opValTutti), edDtval, NTSXXCoppia(opValEur, opValValuta), edCodvalu, cbTipolistino},
                     grList, grvList, dcList)
        opValEur.Checked = True
    End Sub

    Public Sub NTSSetParam(ByVal oMenu As CLE__MENU, ByVal strCaption As String, ByVal strModulo As String, ByVal x As Object)
        Me.oMenu = oMenu
        lbTitolo.Text = strCaption
        grvList.NTSSetParam(oMenu, strCaption)
        NTSXXCarica(oMenu, "LISTINI", "lc", strCodart, strRoot, nConto, dcList, grvList)
    End Sub

    Public Property LcCodart As String
        Get
            Return strCodart
        End Get
        Set(ByVal value As String)
            strCodart = NTSCStr(value)
            NTSXXCarica(oMenu, "LISTINI", "lc", strCodart, strRoot, nConto, dcList, grvList)
        End Set
    End Property

    Public Property LcCodartRoot As String
        Get
            Return strRoot
        End Get
        Set(ByVal value As String)
            strRoot = NTSCStr(value)
            NTSXXCarica(oMenu, "LISTINI", "lc", strCodart, strRoot, nConto, dcList, grvList)
        End Set
    End Property

    Public Property LcConto As Integer
        Get
            Return nConto
        End Get
        Set(ByVal value As Integer)
            nConto = value
            NTSXXCarica(oMenu, "LISTINI", "lc", strCodart, strRoot, nConto, dcList, grvList)
        End Set
    End Property

    Private Sub tlbCollegato_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tlbCollegato.ItemClick
        Try
            Dim ev As New NTSEventArgs("", NTSXXChiave(grvList, "lc", ckPromo, opValDay, edDtval))
            If ev.Message = "" Then
                NTSXXAvviso(oMenu, Me, "Posizionarsi su una riga del listino.")
            Else
                RaiseEvent VaiScontoCollegato(Me, ev)
            End If
        Catch ex As Exception
            NTSXXErrore(oMenu, Me, ex)
        End Try
    End Sub

    Private Sub tlbListEsci_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tlbListEsci.ItemClick
        If FindForm() IsNot Nothing Then FindForm().Close()
    End Sub
End Class

Public Class NTSXXSCON
    Inherits NTSPanel
    Public WithEvents tlbScontiEsci As New NTSBarButtonItem With {.Text = "Esci"}
    Private WithEvents tlbCollegato As New NTSBarButtonItem With {.Text = "Listino collegato"}
    Private ReadOnly lbTitolo As New ToolStripLabel
    Public ckPromo As New NTSCheckBox With {.Text = "Promozioni", .AutoSize = True}
    Public opValDay As New RadioButton With {.Text = "Validi al", .AutoSize = True}
    Private ReadOnly opValTutti As New RadioButton With {.Text = "Tutti", .AutoSize = True}
    Public edDtval As New NTSTextBoxStr With {.Width = 80}
    Public cbTiposconti As New NTSComboBox With {.Width = 140}
    Public dcScon As New BindingSource
    Public grScon As New NTSGrid
    Public grvScon As New NTSGridView
    Public TipoSconto As Integer
    Public SoClasseCli As Integer
    Public SoClasseArt As Integer
    Public Event VaiListinoCollegato(ByVal sender As Object, ByRef e As NTSEventArgs)
    Private oMenu As CLE__MENU
    Private strCodart As String = ""
    Private strRoot As String = ""
    Private nConto As Integer

    Public Sub New()
        NTSXXCombo(cbTiposconti, "Tipo sconti", "1", "Articolo", "2", "Classe articolo", "3", "Cliente", "4", "Cliente/articolo")
        NTSXXComponi(Me, lbTitolo, New ToolStripItem() {tlbScontiEsci, tlbCollegato},
                     New Control() {ckPromo, NTSXXCoppia(opValDay, opValTutti), edDtval, cbTiposconti}, grScon, grvScon, dcScon)
    End Sub

    Public Sub NTSSetParam(ByVal oMenu As CLE__MENU, ByVal strCaption As String, ByVal strModulo As String, ByVal x As Object)
        Me.oMenu = oMenu
        lbTitolo.Text = strCaption
        grvScon.NTSSetParam(oMenu, strCaption)
        NTSXXCarica(oMenu, "SCONTI", "so", strCodart, strRoot, nConto, dcScon, grvScon)
    End Sub

    Public Property SoCodart As String
        Get
            Return strCodart
        End Get
        Set(ByVal value As String)
            strCodart = NTSCStr(value)
            NTSXXCarica(oMenu, "SCONTI", "so", strCodart, strRoot, nConto, dcScon, grvScon)
        End Set
    End Property

    Public Property SoCodartRoot As String
        Get
            Return strRoot
        End Get
        Set(ByVal value As String)
            strRoot = NTSCStr(value)
            NTSXXCarica(oMenu, "SCONTI", "so", strCodart, strRoot, nConto, dcScon, grvScon)
        End Set
    End Property

    Public Property SoConto As Integer
        Get
            Return nConto
        End Get
        Set(ByVal value As Integer)
            nConto = value
            NTSXXCarica(oMenu, "SCONTI", "so", strCodart, strRoot, nConto, dcScon, grvScon)
        End Set
    End Property

    Private Sub tlbCollegato_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tlbCollegato.ItemClick
        Try
            Dim ev As New NTSEventArgs("", NTSXXChiave(grvScon, "so", ckPromo, opValDay, edDtval))
            If ev.Message = "" Then
                NTSXXAvviso(oMenu, Me, "Posizionarsi su una riga degli sconti.")
            Else
                RaiseEvent VaiListinoCollegato(Me, ev)
            End If
        Catch ex As Exception
            NTSXXErrore(oMenu, Me, ex)
        End Try
    End Sub

    Private Sub tlbScontiEsci_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tlbScontiEsci.ItemClick
        If FindForm() IsNot Nothing Then FindForm().Close()
    End Sub
End Class

Public Class NTSXXPROV
    Inherits NTSPanel
    Public WithEvents tlbProvEsci As New NTSBarButtonItem With {.Text = "Esci"}
    Private ReadOnly lbTitolo As New ToolStripLabel
    Public dcProv As New BindingSource
    Public grProv As New NTSGrid
    Public grvProv As New NTSGridView
    Public TipoProvv As CLN__STD.TipoProvv
    Public PerCodcage As Integer
    Public PerClasseCli As Integer
    Public PerClasseArt As Integer
    Private oMenu As CLE__MENU
    Private strCodart As String = ""
    Private strRoot As String = ""
    Private nConto As Integer

    Public Sub New()
        NTSXXComponi(Me, lbTitolo, New ToolStripItem() {tlbProvEsci}, New Control() {}, grProv, grvProv, dcProv)
    End Sub

    Public Sub NTSSetParam(ByVal oMenu As CLE__MENU, ByVal strCaption As String, ByVal strModulo As String, ByVal x As Object)
        Me.oMenu = oMenu
        lbTitolo.Text = strCaption
        grvProv.NTSSetParam(oMenu, strCaption)
        NTSXXCarica(oMenu, "PROVVIG", "pe", strCodart, strRoot, nConto, dcProv, grvProv)
    End Sub

    Public Property PerCodart As String
        Get
            Return strCodart
        End Get
        Set(ByVal value As String)
            strCodart = NTSCStr(value)
            NTSXXCarica(oMenu, "PROVVIG", "pe", strCodart, strRoot, nConto, dcProv, grvProv)
        End Set
    End Property

    Public Property PerCodartRoot As String
        Get
            Return strRoot
        End Get
        Set(ByVal value As String)
            strRoot = NTSCStr(value)
            NTSXXCarica(oMenu, "PROVVIG", "pe", strCodart, strRoot, nConto, dcProv, grvProv)
        End Set
    End Property

    Public Property PerConto As Integer
        Get
            Return nConto
        End Get
        Set(ByVal value As Integer)
            nConto = value
            NTSXXCarica(oMenu, "PROVVIG", "pe", strCodart, strRoot, nConto, dcProv, grvProv)
        End Set
    End Property

    Private Sub tlbProvEsci_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tlbProvEsci.ItemClick
        If FindForm() IsNot Nothing Then FindForm().Close()
    End Sub
End Class
