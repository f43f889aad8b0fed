' Stands in for the maker's framework: the base form of every window, with focus tracking, zoom, Enter-as-Tab and data binding.

Public Class NTSAppearanceOptions
    Public Property UseBackColor As Boolean
    Public Property UseImage As Boolean
    Public Property UseForeColor As Boolean
End Class

Public Class NTSAppearance
    Public Property BackColor As Color = Color.Empty
    Public Property ForeColor As Color = Color.Empty
    Public Property GradientMode As Drawing2D.LinearGradientMode
    Public ReadOnly Property Options As New NTSAppearanceOptions

    Friend Sub Applica(ByVal c As Control)
        If Options.UseBackColor AndAlso Not BackColor.IsEmpty Then c.BackColor = BackColor
        If Options.UseForeColor AndAlso Not ForeColor.IsEmpty Then c.ForeColor = ForeColor
    End Sub
End Class

Public Class NTSFrmAuto
    Public ReadOnly Property Appearance As New NTSAppearance
    Public bSelezionato As Boolean
End Class

Public Class FRM__CHIL
    Inherits Form

    Public oApp As CLE__APP
    Public oMenu As CLE__MENU
    Public DittaCorrente As String = ""
    Public GctlTipoDoc As String = ""
    Public oScript As Object
    Public bRemoting As Boolean
    Public strRemoteServer As String = ""
    Public strRemotePort As String = ""
    Public frmPopup As NTSFrmAuto
    Public frmAuto As NTSFrmAuto

    Private oLastFocus As Control
    Private bEnterComeTab As Boolean = True
    Private ReadOnly hsAgganciati As New HashSet(Of Control)

    Public Sub New()
        MyBase.New()
        frmPopup = New NTSFrmAuto
        frmAuto = New NTSFrmAuto
        KeyPreview = True
        Aggancia(Me)
    End Sub

    ' Every field (added now or later) reports its Enter, so the last focused one is known; buttons and containers don't.
    Private Sub Aggancia(ByVal c As Control)
        If Not hsAgganciati.Add(c) Then Return
        If TypeOf c Is ScrollableControl OrElse TypeOf c Is GroupBox OrElse TypeOf c Is TabControl Then
            AddHandler c.ControlAdded, AddressOf Figlio_Aggiunto
            For Each f As Control In c.Controls
                Aggancia(f)
            Next
        ElseIf Not TypeOf c Is Button Then
            AddHandler c.Enter, AddressOf Figlio_Enter
        End If
    End Sub

    Private Sub Figlio_Aggiunto(ByVal sender As Object, ByVal e As ControlEventArgs)
        Aggancia(e.Control)
    End Sub

    Private Sub Figlio_Enter(ByVal sender As Object, ByVal e As EventArgs)
        oLastFocus = CType(sender, Control)
    End Sub

    Public ReadOnly Property NTSLastControlFocussed As Control
        Get
            Return oLastFocus
        End Get
    End Property

    Public Function NTSFindControlForZoom() As Control
        Return If(oLastFocus, ActiveControl)
    End Function

    Public Sub InitControlsBeginEndInit(ByVal ctrl As Control, ByVal bEnd As Boolean)
        If bEnd Then
            ctrl.ResumeLayout(True)
            Aggancia(ctrl)
        Else
            ctrl.SuspendLayout()
        End If
    End Sub

    Public Sub NTSScriptExec(ByVal strName As String, ByVal oSender As Object, ByVal oArgs As Object)
        ' No scripts in this installation.
    End Sub

    Public Sub GctlSetRoules()
        ' No user rights in this installation.
    End Sub

    Public Overridable Sub GestisciEventiEntity(ByVal sender As Object, ByRef e As SOLNONEXEventArgs)
        If Not IsMyThrowRemoteEvent() Then Exit Sub
        If NTSCStr(e.TipoEvento) = "" AndAlso NTSCStr(e.Message) <> "" Then oApp.MsgBoxErr(e.Message)
    End Sub

    ' The entity's events belong to the window in front: the last visible window of the application.
    Public Function IsMyThrowRemoteEvent() As Boolean
        Dim frmFronte As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible AndAlso TypeOf f Is FRM__CHIL)
        Return frmFronte Is Me OrElse (frmFronte Is Nothing AndAlso Not IsDisposed)
    End Function

    Public Overridable Sub SOLNONEXProcessStart(ByVal strProgram As String, ByVal strArgs As String)
        Try
            Process.Start(strProgram, strArgs)
        Catch ex As Win32Exception
            ' Windows programs (notepad) are not here: the text file given to them is shown instead
            If IO.File.Exists(strArgs) Then
                oApp.MsgBoxInfo(strArgs & vbCrLf & IO.File.ReadAllText(strArgs))
            Else
                oApp.MsgBoxErr(oApp.Tr(Me, 130500000000000010, "Impossibile avviare |" & strProgram & " " & strArgs & "|: " & ex.Message))
            End If
        End Try
    End Sub

    Public Sub SetFastZoom(ByVal strText As String, ByVal oPatch As CLE__PATB)
        NTSZOOM.strFastZoom = NTSCStr(strText).Trim
    End Sub

    Public Sub NTSCallStandardZoom()
        NTSZoomStandard(TryCast(NTSFindControlForZoom(), NTSTextBox), True)
    End Sub

    ' Zoom of a text box: its NTSSetParamZoom name or its Tabe table; the chosen code goes into the field.
    Friend Sub NTSZoomStandard(ByVal ed As NTSTextBox, ByVal bAvvisa As Boolean)
        Try
            If ed Is Nothing OrElse Not ed.Enabled OrElse ed.ReadOnly Then Exit Sub
            Dim strZoom As String = ed.NTSZoomNome()
            If strZoom = "" OrElse Not NTSZOOM.EsisteZoom(strZoom) Then
                If bAvvisa Then oApp.MsgBoxInfo(oApp.Tr(Me, 130500000000000011, "Zoom non disponibile per il campo |" & If(ed.NTSCaption <> "", ed.NTSCaption, ed.Name) & "|."))
                Exit Sub
            End If
            NTSZOOM.strIn = ed.Text
            If NTSZOOM.ZoomStrIn(strZoom, DittaCorrente, New CLE__PATB) Then ed.NTSTextDB = NTSZOOM.strIn
        Catch ex As Exception
            GestError(ex, Me, "", If(oApp Is Nothing, "", oApp.InfoError), If(oApp Is Nothing, "", oApp.ErrorLogFile), True)
        End Try
    End Sub

    ' Right(str, n) inside a window means the string function, not the form's right edge.
    Public Overloads ReadOnly Property Right(ByVal str As String, ByVal nLength As Integer) As String
        Get
            Return Strings.Right(str, nLength)
        End Get
    End Property

    Public Function NTSNewFormModal(ByVal strName As String) As Form
        Dim t As Type = NTSCercaTipo("SytaVan." & strName)
        If t Is Nothing Then Throw New ArgumentException("Finestra SytaVan." & strName & " non trovata.")
        Return CType(Activator.CreateInstance(t), Form)
    End Function

    Public Sub NTSDisableEnterComeTab()
        bEnterComeTab = False
    End Sub

    Public Sub NTSEnableEnterComeTab()
        bEnterComeTab = True
    End Sub

    ' Enter moves to the next field after the window's own KeyUp handlers have run.
    Protected Overrides Sub OnKeyUp(ByVal e As KeyEventArgs)
        MyBase.OnKeyUp(e)
        If Not bEnterComeTab OrElse e.Handled OrElse e.KeyData <> Keys.Enter OrElse IsDisposed OrElse Not Visible Then Exit Sub
        Dim c As Control = ActiveControl
        If c Is Nothing OrElse TypeOf c Is ButtonBase Then Exit Sub
        Dim p As Control = c
        While p IsNot Nothing
            If TypeOf p Is DataGridView Then Exit Sub
            p = p.Parent
        End While
        SelectNextControl(c, True, True, True, True)
    End Sub

    ' Binds every descendant whose NTSDbField is "TABLE.column" to that column of dcBinding.
    Public Sub NTSFormAddDataBinding(ByVal dcBinding As BindingSource, ByVal oCtrl As Control)
        Dim pdc As PropertyDescriptorCollection = dcBinding.GetItemProperties(Nothing)
        Dim strTab As String = NTSNomeTabella(dcBinding.DataSource, dcBinding.DataMember)
        For Each c As Control In oCtrl.Controls
            Dim strField As String = ""
            If TypeOf c Is NTSTextBox Then strField = CType(c, NTSTextBox).NTSDbField
            If TypeOf c Is NTSCheckBox Then strField = CType(c, NTSCheckBox).NTSDbField
            If TypeOf c Is NTSComboBox Then strField = CType(c, NTSComboBox).NTSDbField
            Dim n As Integer = NTSCStr(strField).IndexOf("."c)
            If n > 0 AndAlso (strTab = "" OrElse String.Equals(strTab, strField.Substring(0, n), StringComparison.OrdinalIgnoreCase)) Then
                Dim strCol As String = strField.Substring(n + 1)
                If pdc IsNot Nothing AndAlso pdc.Find(strCol, True) IsNot Nothing Then NTSLega(c, dcBinding, pdc.Find(strCol, True).Name)
            End If
            If Not TypeOf c Is DataGridView Then NTSFormAddDataBinding(dcBinding, c)
        Next
    End Sub

    Private Shared Function NTSNomeTabella(ByVal o As Object, ByVal strMember As String) As String
        If TypeOf o Is BindingSource Then Return NTSNomeTabella(CType(o, BindingSource).DataSource, CType(o, BindingSource).DataMember)
        If TypeOf o Is DataTable Then Return CType(o, DataTable).TableName
        If TypeOf o Is DataView Then Return CType(o, DataView).Table.TableName
        If TypeOf o Is DataSet AndAlso CType(o, DataSet).Tables.Contains(strMember) Then Return CType(o, DataSet).Tables(strMember).TableName
        Return ""
    End Function

    Private Shared Sub NTSLega(ByVal c As Control, ByVal bs As BindingSource, ByVal strCol As String)
        Dim strProp As String = If(TypeOf c Is NTSCheckBox, "Checked", If(TypeOf c Is NTSComboBox, "SelectedValue", "Text"))
        Dim bOld As Binding = c.DataBindings(strProp)
        If bOld IsNot Nothing Then c.DataBindings.Remove(bOld)
        Dim b As New Binding(strProp, bs, strCol, True, DataSourceUpdateMode.OnPropertyChanged)
        If TypeOf c Is NTSTextBox Then
            Dim ed As NTSTextBox = CType(c, NTSTextBox)
            AddHandler b.Format, Sub(s As Object, e As ConvertEventArgs) e.Value = ed.NTSFormatta(e.Value)
            AddHandler b.Parse, Sub(s As Object, e As ConvertEventArgs) e.Value = NTSConverti(NTSCStr(e.Value), e.DesiredType)
        ElseIf TypeOf c Is NTSCheckBox Then
            Dim ck As NTSCheckBox = CType(c, NTSCheckBox)
            AddHandler b.Format, Sub(s As Object, e As ConvertEventArgs) e.Value = If(TypeOf e.Value Is Boolean, e.Value, NTSCStr(e.Value).Trim = ck.strValTrue.Trim)
            AddHandler b.Parse, Sub(s As Object, e As ConvertEventArgs) e.Value = NTSConverti(If(CBool(e.Value), ck.strValTrue, ck.strValFalse), e.DesiredType)
        End If
        c.DataBindings.Add(b)
        ' No row left: the field shows nothing.
        AddHandler bs.ListChanged, Sub(s As Object, e As ListChangedEventArgs)
                                       If bs.Count > 0 OrElse b.Control IsNot c Then Exit Sub
                                       If TypeOf c Is NTSCheckBox Then CType(c, NTSCheckBox).Checked = False Else If TypeOf c Is NTSComboBox Then CType(c, NTSComboBox).SelectedIndex = -1 Else c.Text = ""
                                   End Sub
        ' A binding writes only from a created control: a field on a page not shown yet gets its handle now.
        If Not c.IsHandleCreated Then b.Control.Handle.ToString()
    End Sub

    ' Text typed in a field → value of the column's type (empty number → 0, empty date → NULL).
    Friend Shared Function NTSConverti(ByVal s As String, ByVal t As Type) As Object
        If t Is Nothing OrElse t Is GetType(String) OrElse t Is GetType(Object) Then Return s
        If t Is GetType(Date) Then Return If(s.Trim = "", CObj(DBNull.Value), NTSCDate(s))
        If t Is GetType(Boolean) Then Return s = "True" OrElse s = "S" OrElse s = "1"
        Return Convert.ChangeType(NTSCDec(s), t)
    End Function
End Class
