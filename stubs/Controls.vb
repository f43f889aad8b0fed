' Stands in for the maker's framework: the NTS… controls (labels, buttons, panels, text boxes, check boxes, combos, tabs,
' file dialog) and their SOLNONEX… twins.

Public Class NTSLabel
    Inherits Label
    Public Property NTSDbField As String = ""
    Private oTip As ToolTip
    Private strTip As String = ""

    Public Property Tooltip As String
        Get
            Return strTip
        End Get
        Set(ByVal value As String)
            strTip = NTSCStr(value)
            If oTip Is Nothing AndAlso strTip <> "" Then oTip = New ToolTip
            If oTip IsNot Nothing Then oTip.SetToolTip(Me, strTip)
        End Set
    End Property

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso oTip IsNot Nothing Then oTip.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class

Public Class NTSButton
    Inherits Button
    Public Property NTSDbField As String = ""
    Private strImmagine As String = ""

    ' Image file shown on the button when it exists.
    Public Property ImageText As String
        Get
            Return strImmagine
        End Get
        Set(ByVal value As String)
            strImmagine = NTSCStr(value)
            Dim img As Image = NTSCaricaImmagine(strImmagine)
            If img IsNot Nothing Then Image = img
        End Set
    End Property
End Class

Public Class NTSGroupBox
    Inherits GroupBox
    Public Property NTSDbField As String = ""
End Class

Public Class NTSPictureBox
    Inherits PictureBox
    Public Property NTSDbField As String = ""
End Class

Public Class NTSPanel
    Inherits Panel
    Implements ISupportInitialize
    Public Property NTSDbField As String = ""
    Public ReadOnly Property Appearance As New NTSAppearance
    Private eBordo As DevExpress.XtraEditors.Controls.BorderStyles = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder

    Public Shadows Property BorderStyle As DevExpress.XtraEditors.Controls.BorderStyles
        Get
            Return eBordo
        End Get
        Set(ByVal value As DevExpress.XtraEditors.Controls.BorderStyles)
            eBordo = value
            ' Default, Simple and Flat all come out as the same single-line border, unlike
            ' DevExpress, which draws each of these styles in its own way and takes the skin's
            ' border for Default.
            Select Case value
                Case DevExpress.XtraEditors.Controls.BorderStyles.NoBorder : MyBase.BorderStyle = Windows.Forms.BorderStyle.None
                Case DevExpress.XtraEditors.Controls.BorderStyles.Style3D : MyBase.BorderStyle = Windows.Forms.BorderStyle.Fixed3D
                Case Else : MyBase.BorderStyle = Windows.Forms.BorderStyle.FixedSingle
            End Select
        End Set
    End Property

    Private Sub BeginInit() Implements ISupportInitialize.BeginInit
        SuspendLayout()
    End Sub

    Private Sub EndInit() Implements ISupportInitialize.EndInit
        Appearance.Applica(Me)
        ResumeLayout(False)
    End Sub

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        Appearance.Applica(Me)
    End Sub
End Class

Public Class NTSTextBoxProperties
    Implements ISupportInitialize
    Private ReadOnly oOwner As TextBox
    ''' <summary>
    ''' AppearanceDisabled is kept but nothing applies it to the box, so a disabled box is drawn as
    ''' a plain disabled TextBox, unlike DevExpress editors, which draw their disabled state with
    ''' that appearance.
    ''' </summary>
    Public ReadOnly Property AppearanceDisabled As New NTSAppearance
    ''' <summary>
    ''' Buttons is only a plain list, so an EditorButton added here is never drawn and can never be
    ''' clicked, unlike a DevExpress button editor, where each entry of Properties.Buttons appears
    ''' inside the editor.
    ''' </summary>
    Public ReadOnly Property Buttons As New List(Of DevExpress.XtraEditors.Controls.EditorButton)

    Friend Sub New(ByVal owner As TextBox)
        oOwner = owner
    End Sub

    Public Property MaxLength As Integer
        Get
            Return oOwner.MaxLength
        End Get
        Set(ByVal value As Integer)
            oOwner.MaxLength = value
        End Set
    End Property

    Private Sub BeginInit() Implements ISupportInitialize.BeginInit
        oOwner.SuspendLayout()
    End Sub

    Private Sub EndInit() Implements ISupportInitialize.EndInit
        oOwner.ResumeLayout(False)
    End Sub
End Class

Public Class NTSTextBox
    Inherits TextBox
    Public Property NTSDbField As String = ""
    Public Property NTSForzaVisZoom As Boolean
    Public Property NTSOldValue As String = ""
    Public Property NTSCaption As String = ""
    Public ReadOnly Property Properties As NTSTextBoxProperties
    Public Event NTSZoomGest(ByVal sender As Object, ByRef e As NTSEventArgs)

    Protected oMenu As CLE__MENU
    Protected bAllowEmpty As Boolean = True
    Private strZoom As String = ""
    Private nTabe As Integer

    Public Sub New()
        Properties = New NTSTextBoxProperties(Me)
    End Sub

    ' Sets the text as if typed by the program and writes it to the bound column.
    Public Property NTSTextDB As String
        Get
            Return Text
        End Get
        Set(ByVal value As String)
            Text = NTSFormatta(value)
            For Each b As Binding In DataBindings
                b.WriteValue()
            Next
        End Set
    End Property

    Friend Overridable Function NTSFormatta(ByVal o As Object) As String
        Return NTSCStr(o)
    End Function

    Public Sub NTSSetParamTabe(ByVal oMenu As CLE__MENU, ByVal strCaption As String, ByVal nTabella As Integer, Optional ByVal bAllowEmpty As Boolean = True)
        Me.oMenu = oMenu
        NTSCaption = strCaption
        nTabe = nTabella
        Me.bAllowEmpty = bAllowEmpty
    End Sub

    Public Sub NTSSetParamZoom(ByVal strZoom As String)
        Me.strZoom = NTSCStr(strZoom)
    End Sub

    Public Sub NTSSetRichiesto()
        BackColor = Color.FromArgb(255, 255, 225)
    End Sub

    ' Zoom of the field: the NTSSetParamZoom name, else the table behind its Tabe number.
    Friend Function NTSZoomNome() As String
        If strZoom <> "" Then Return strZoom
        Select Case nTabe
            Case 1 : Return "ZOOMARTICO"
            Case 5 : Return "ZOOMANAGRA"
            Case 311 : Return "ZOOMDISTBAS"
        End Select
        Return ""
    End Function

    ' Text set by the program: the check of an emptied field starts from it.
    Public Overrides Property Text As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
            NTSOldValue = MyBase.Text
        End Set
    End Property

    Protected Overrides Sub OnEnter(ByVal e As EventArgs)
        NTSOldValue = Text
        MyBase.OnEnter(e)
    End Sub

    Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
        MyBase.OnDoubleClick(e)
        Dim ev As New NTSEventArgs("OPEN", "")
        RaiseEvent NTSZoomGest(Me, ev)
        Dim frm As FRM__CHIL = TryCast(FindForm(), FRM__CHIL)
        If Not ev.ZoomHandled AndAlso frm IsNot Nothing AndAlso NTSZoomNome() <> "" Then frm.NTSZoomStandard(Me, False)
    End Sub

    Protected Overrides Sub OnValidating(ByVal e As CancelEventArgs)
        MyBase.OnValidating(e)
        If Not e.Cancel AndAlso Not bAllowEmpty AndAlso Text.Trim = "" AndAlso NTSCStr(NTSOldValue).Trim <> "" Then
            NTSMsgErr("Il campo |" & NTSCaption & "| non può essere vuoto.")
            e.Cancel = True
        End If
    End Sub

    Protected Sub NTSMsgErr(ByVal strMsg As String)
        Dim frm As FRM__CHIL = TryCast(FindForm(), FRM__CHIL)
        Dim oApp As CLE__APP = If(oMenu IsNot Nothing, oMenu.App, If(frm Is Nothing, Nothing, frm.oApp))
        If oApp IsNot Nothing Then oApp.MsgBoxErr(oApp.Tr(Me, 130500000000000020, strMsg))
    End Sub
End Class

Public Class NTSTextBoxStr
    Inherits NTSTextBox

    Public Sub NTSSetParam(ByVal oMenu As CLE__MENU, ByVal strCaption As String, ByVal nMaxLen As Integer, ByVal bAllowEmpty As Boolean)
        Me.oMenu = oMenu
        NTSCaption = strCaption
        MaxLength = If(nMaxLen > 0, nMaxLen, 32767)
        Me.bAllowEmpty = bAllowEmpty
    End Sub
End Class

Public Class NTSMemoBox
    Inherits NTSTextBoxStr

    Public Sub New()
        Multiline = True
        AcceptsReturn = True
        ScrollBars = Windows.Forms.ScrollBars.Vertical
    End Sub
End Class

Public Class NTSTextBoxNum
    Inherits NTSTextBox
    Private strFormat As String = "0"
    Private dMin As Decimal = Decimal.MinValue
    Private dMax As Decimal = Decimal.MaxValue

    Public Sub New()
        TextAlign = HorizontalAlignment.Right
    End Sub

    Public Sub NTSSetParam(ByVal oMenu As CLE__MENU, ByVal strCaption As String, ByVal strFormat As String, ByVal nLen As Integer,
                           ByVal dMin As Decimal, ByVal dMax As Decimal)
        Me.oMenu = oMenu
        NTSCaption = strCaption
        Me.strFormat = If(NTSCStr(strFormat) = "", "0", strFormat)
        Me.dMin = dMin
        Me.dMax = dMax
        ' nLen digits, plus sign, decimal separator and thousands separators.
        MaxLength = nLen + nLen \ 3 + 2
    End Sub

    Friend Overrides Function NTSFormatta(ByVal o As Object) As String
        If o Is Nothing OrElse TypeOf o Is DBNull OrElse (TypeOf o Is String AndAlso CStr(o).Trim = "") Then Return ""
        ' While the user types, the value read back from the column keeps the text as typed.
        If Focused AndAlso Text.Trim <> "" AndAlso NTSCDec(Text) = NTSCDec(o) Then Return Text
        Return NTSCDec(o).ToString(strFormat)
    End Function

    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        Dim nfi As NumberFormatInfo = NumberFormatInfo.CurrentInfo
        If Not (Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar) OrElse e.KeyChar = "-"c OrElse e.KeyChar = "+"c OrElse
                nfi.NumberDecimalSeparator.Contains(e.KeyChar) OrElse nfi.NumberGroupSeparator.Contains(e.KeyChar)) Then e.Handled = True
        MyBase.OnKeyPress(e)
    End Sub

    Protected Overrides Sub OnValidating(ByVal e As CancelEventArgs)
        MyBase.OnValidating(e)
        If e.Cancel Then Exit Sub
        Dim d As Decimal = 0
        If Text.Trim <> "" AndAlso Not Decimal.TryParse(Text.Trim, NumberStyles.Number, CultureInfo.CurrentCulture, d) Then
            NTSMsgErr("Valore non valido per il campo |" & NTSCaption & "|.")
            e.Cancel = True
        ElseIf d < dMin OrElse d > dMax Then
            NTSMsgErr("Il campo |" & NTSCaption & "| deve essere compreso tra |" & dMin.ToString(strFormat) & "| e |" & dMax.ToString(strFormat) & "|.")
            e.Cancel = True
        Else
            Text = d.ToString(strFormat)
        End If
    End Sub
End Class

Public Class NTSCheckBox
    Inherits CheckBox
    Public Property NTSDbField As String = ""
    Friend strValTrue As String = "S"
    Friend strValFalse As String = "N"

    Public Sub NTSSetParam(ByVal oMenu As CLE__MENU, ByVal strCaption As String, ByVal strValTrue As String, ByVal strValFalse As String)
        Text = strCaption
        Me.strValTrue = NTSCStr(strValTrue)
        Me.strValFalse = NTSCStr(strValFalse)
    End Sub
End Class

Public Class NTSComboBox
    Inherits ComboBox
    Public Property NTSDbField As String = ""

    Public Sub NTSSetParam(ByVal strCaption As String)
        AccessibleName = strCaption
        DropDownStyle = ComboBoxStyle.DropDownList
    End Sub
End Class

' OpenFileDialog can't be inherited: this wraps one; ShowDialog is Overridable so a test can answer it.
Public Class NTSOpenFileDialog
    Inherits Component
    Private ReadOnly dlg As New OpenFileDialog

    Public Property Filter As String
        Get
            Return dlg.Filter
        End Get
        Set(ByVal value As String)
            dlg.Filter = value
        End Set
    End Property

    Public Property FileName As String
        Get
            Return dlg.FileName
        End Get
        Set(ByVal value As String)
            dlg.FileName = value
        End Set
    End Property

    Public Property InitialDirectory As String
        Get
            Return dlg.InitialDirectory
        End Get
        Set(ByVal value As String)
            dlg.InitialDirectory = value
        End Set
    End Property

    Public Overridable Function ShowDialog() As DialogResult
        Return dlg.ShowDialog()
    End Function

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then dlg.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class

Public Class NTSTabControl
    Inherits TabControl
    Public Property NTSDbField As String = ""

    Public Property SelectedTabPageIndex As Integer
        Get
            Return SelectedIndex
        End Get
        Set(ByVal value As Integer)
            SelectedIndex = value
        End Set
    End Property

    Public Property SelectedTabPage As NTSTabPage
        Get
            Return TryCast(SelectedTab, NTSTabPage)
        End Get
        Set(ByVal value As NTSTabPage)
            SelectedTab = value
        End Set
    End Property
End Class

Public Class NTSTabPage
    Inherits TabPage
    Public Property NTSDbField As String = ""
End Class

Public Class SOLNONEXLabel
    Inherits NTSLabel
End Class

Public Class SOLNONEXButton
    Inherits NTSButton
End Class

Public Class SOLNONEXGroupBox
    Inherits NTSGroupBox
End Class

Public Class SOLNONEXTextBoxStr
    Inherits NTSTextBoxStr
End Class

Public Class SOLNONEXTextBoxNum
    Inherits NTSTextBoxNum
End Class

Public Class SOLNONEXCheckBox
    Inherits NTSCheckBox
End Class

Public Class SOLNONEXComboBox
    Inherits NTSComboBox
End Class
