' Stands in for the toolbars of the maker's framework (bar manager, bars and items), built on ToolStrip.

Public Class NTSBarManager
    Inherits Component
    Private oForm As Control
    Public ReadOnly Property Bars As New NTSCollezione(Of NTSBar)(AddressOf NTSColloca)

    ' The manager's bars are docked at the top of this form.
    Public Property Form As Control
        Get
            Return oForm
        End Get
        Set(ByVal value As Control)
            oForm = value
            For Each b As NTSBar In Bars
                NTSColloca(b)
            Next
        End Set
    End Property

    Friend Sub NTSColloca(ByVal b As NTSBar)
        If oForm Is Nothing OrElse b.Parent IsNot Nothing Then Exit Sub
        oForm.Controls.Add(b)
        b.SendToBack()
    End Sub
End Class

' A collection whose owner takes in each item added to it (bars of a manager, columns of a view).
Public Class NTSCollezione(Of T)
    Inherits Collection(Of T)
    Private ReadOnly aggiungi As Action(Of T)

    Friend Sub New(ByVal aggiungi As Action(Of T))
        Me.aggiungi = aggiungi
    End Sub

    Public Sub AddRange(ByVal items As T())
        For Each item As T In items
            Add(item)
        Next
    End Sub

    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
        MyBase.InsertItem(index, item)
        aggiungi(item)
    End Sub
End Class

Public Class NTSBar
    Inherits ToolStrip

    Public Sub New()
        MyBase.New()
    End Sub

    ' Every item without a tooltip shows its caption.
    Public Sub NTSSetToolTip()
        ShowItemToolTips = True
        NTSTip(Items)
    End Sub

    Private Shared Sub NTSTip(ByVal items As ToolStripItemCollection)
        For Each it As ToolStripItem In items
            If NTSCStr(it.ToolTipText) = "" Then it.ToolTipText = NTSCStr(it.Text).Replace("&", "")
            If TypeOf it Is ToolStripDropDownItem Then NTSTip(CType(it, ToolStripDropDownItem).DropDownItems)
        Next
    End Sub

    ' A click on a bar takes no focus: the value being typed in the window's focused grid is written first, as on leaving it.
    Friend Shared Sub NTSConfermaGriglia(ByVal it As ToolStripItem)
        Do While it.OwnerItem IsNot Nothing
            it = it.OwnerItem
        Loop
        Dim frm As FRM__CHIL = TryCast(If(it.Owner Is Nothing, Nothing, it.Owner.FindForm()), FRM__CHIL)
        If frm IsNot Nothing AndAlso TypeOf frm.NTSLastControlFocussed Is DataGridView Then CType(frm.NTSLastControlFocussed, DataGridView).EndEdit()
    End Sub

    Friend Shared Sub NTSGlifo(ByVal it As ToolStripItem, ByRef strGlyph As String, ByVal value As String)
        strGlyph = NTSCStr(value)
        Dim img As Image = NTSCaricaImmagine(strGlyph)
        If img IsNot Nothing Then it.Image = img
    End Sub
End Class

Public Class NTSBarButtonItem
    Inherits ToolStripButton
    Private strGlyph As String = ""
    Public Event ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)

    Public Property GlyphPath As String
        Get
            Return strGlyph
        End Get
        Set(ByVal value As String)
            NTSBar.NTSGlifo(Me, strGlyph, value)
        End Set
    End Property

    ' What the code sets, not whether the bar happens to be on screen.
    Public Shadows Property Visible As Boolean
        Get
            Return Available
        End Get
        Set(ByVal value As Boolean)
            Available = value
        End Set
    End Property

    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        If Not Enabled Then Exit Sub
        NTSBar.NTSConfermaGriglia(Me)
        MyBase.OnClick(e)
        RaiseEvent ItemClick(Me, New DevExpress.XtraBars.ItemClickEventArgs(Me))
    End Sub
End Class

Public Class NTSBarMenuItem
    Inherits ToolStripMenuItem
    Private strGlyph As String = ""
    Public Event ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)

    Public Property GlyphPath As String
        Get
            Return strGlyph
        End Get
        Set(ByVal value As String)
            NTSBar.NTSGlifo(Me, strGlyph, value)
        End Set
    End Property

    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        If Not Enabled Then Exit Sub
        NTSBar.NTSConfermaGriglia(Me)
        MyBase.OnClick(e)
        RaiseEvent ItemClick(Me, New DevExpress.XtraBars.ItemClickEventArgs(Me))
    End Sub
End Class

Public Class NTSBarSubItem
    Inherits ToolStripDropDownButton
    Private strGlyph As String = ""

    Public Property GlyphPath As String
        Get
            Return strGlyph
        End Get
        Set(ByVal value As String)
            NTSBar.NTSGlifo(Me, strGlyph, value)
        End Set
    End Property
End Class

Public Class SOLNONEXBarManager
    Inherits NTSBarManager
End Class

Public Class SOLNONEXBar
    Inherits NTSBar
End Class

Public Class SOLNONEXBarButtonItem
    Inherits NTSBarButtonItem
End Class

Public Class SOLNONEXBarMenuItem
    Inherits NTSBarMenuItem
End Class
