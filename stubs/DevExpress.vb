' Stands in for the few types of the third-party UI suite that the code names, in the namespaces the code uses.
Namespace Global.DevExpress.XtraBars
    Public Class ItemClickEventArgs
        Inherits EventArgs
        Public ReadOnly Property Item As ToolStripItem

        Public Sub New(ByVal oItem As ToolStripItem)
            Item = oItem
        End Sub
    End Class

    ' Edge of the form where the suite docks its bars; here the bars are ToolStrips docked by themselves.
    Public Class BarDockControl
        Inherits Control
    End Class
End Namespace

Namespace Global.DevExpress.XtraEditors.Controls
    ' Button drawn inside an editor; the stand-in text boxes open their zoom on double-click and F5 instead.
    Public Class EditorButton
    End Class

    Public Enum BorderStyles
        [Default]
        NoBorder
        Simple
        Flat
        Style3D
    End Enum
End Namespace
