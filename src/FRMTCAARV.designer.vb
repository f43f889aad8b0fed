Partial Class FRMTCAARV
#Region "Windows Form Designer generated code "
	'NOTA: la procedura che segue è richiesta da Windows Form Designer
	'Può essere modificata in Windows Form Designer.
	'Non modificarla nell'editor del codice.
    Public WithEvents cmdAnnulla As NTSBehavior.NTSButton
    Public WithEvents cmdOk As NTSBehavior.NTSButton
    Public WithEvents edCodbar As NTSBehavior.NTSTextBoxStr
    Public WithEvents lbCodbar As NTSBehavior.NTSLabel
    Public WithEvents edCodroot As NTSBehavior.NTSTextBoxStr
    Public WithEvents lbCodroot As NTSBehavior.NTSLabel
    Public WithEvents pnAarv As NTSPanel
	'Richiesto da Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

	Public Overridable Sub InitializeComponent()
        Me.cmdAnnulla = New NTSBehavior.NTSButton
        Me.cmdOk = New NTSBehavior.NTSButton
        Me.pnAarv = New NTSPanel
        Me.edCodbar = New NTSBehavior.NTSTextBoxStr
        Me.lbCodbar = New NTSBehavior.NTSLabel
        Me.edCodroot = New NTSBehavior.NTSTextBoxStr
        Me.lbCodroot = New NTSBehavior.NTSLabel
        CType(Me.pnAarv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnAarv.SuspendLayout()
        CType(Me.edCodbar.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.edCodroot.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'frmPopup
        '
        Me.frmPopup.Appearance.BackColor = System.Drawing.SystemColors.Info
        Me.frmPopup.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.frmPopup.Appearance.Options.UseBackColor = True
        Me.frmPopup.Appearance.Options.UseImage = True
        '
        'frmAuto
        '
        Me.frmAuto.Appearance.BackColor = System.Drawing.Color.Black
        Me.frmAuto.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.frmAuto.Appearance.Options.UseBackColor = True
        Me.frmAuto.Appearance.Options.UseImage = True
        '
        'cmdAnnulla
        '
        Me.cmdAnnulla.ImageText = ""
        Me.cmdAnnulla.Location = New System.Drawing.Point(362, 38)
        Me.cmdAnnulla.Name = "cmdAnnulla"
        Me.cmdAnnulla.Size = New System.Drawing.Size(101, 26)
        Me.cmdAnnulla.TabIndex = 14
        Me.cmdAnnulla.Text = "&Annulla"
        '
        'cmdOk
        '
        Me.cmdOk.ImageText = ""
        Me.cmdOk.Location = New System.Drawing.Point(362, 6)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(101, 26)
        Me.cmdOk.TabIndex = 12
        Me.cmdOk.Text = "&Ok"
        '
        'pnAarv
        '
        Me.pnAarv.AllowDrop = True
        Me.pnAarv.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pnAarv.Appearance.Options.UseBackColor = True
        Me.pnAarv.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnAarv.Controls.Add(Me.edCodbar)
        Me.pnAarv.Controls.Add(Me.lbCodbar)
        Me.pnAarv.Controls.Add(Me.edCodroot)
        Me.pnAarv.Controls.Add(Me.lbCodroot)
        Me.pnAarv.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnAarv.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnAarv.Location = New System.Drawing.Point(0, 0)
        Me.pnAarv.Name = "pnAarv"
        Me.pnAarv.Size = New System.Drawing.Size(356, 72)
        Me.pnAarv.TabIndex = 22
        Me.pnAarv.Text = "NtsPanel1"
        '
        'edCodbar
        '
        Me.edCodbar.Cursor = System.Windows.Forms.Cursors.Default
        Me.edCodbar.Location = New System.Drawing.Point(137, 41)
        Me.edCodbar.Name = "edCodbar"
        Me.edCodbar.NTSDbField = ""
        Me.edCodbar.NTSForzaVisZoom = False
        Me.edCodbar.NTSOldValue = ""
        Me.edCodbar.Properties.AppearanceDisabled.ForeColor = System.Drawing.Color.Black
        Me.edCodbar.Properties.AppearanceDisabled.Options.UseForeColor = True
        Me.edCodbar.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton})
        Me.edCodbar.Properties.MaxLength = 65536
        Me.edCodbar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.edCodbar.Size = New System.Drawing.Size(216, 20)
        Me.edCodbar.TabIndex = 3
        '
        'lbCodbar
        '
        Me.lbCodbar.AutoSize = True
        Me.lbCodbar.BackColor = System.Drawing.Color.Transparent
        Me.lbCodbar.Location = New System.Drawing.Point(11, 44)
        Me.lbCodbar.Name = "lbCodbar"
        Me.lbCodbar.NTSDbField = ""
        Me.lbCodbar.Size = New System.Drawing.Size(77, 13)
        Me.lbCodbar.TabIndex = 2
        Me.lbCodbar.Text = "Codice a barre"
        Me.lbCodbar.Tooltip = ""
        Me.lbCodbar.UseMnemonic = False
        '
        'edCodroot
        '
        Me.edCodroot.Cursor = System.Windows.Forms.Cursors.Default
        Me.edCodroot.Location = New System.Drawing.Point(137, 12)
        Me.edCodroot.Name = "edCodroot"
        Me.edCodroot.NTSDbField = ""
        Me.edCodroot.NTSForzaVisZoom = False
        Me.edCodroot.NTSOldValue = ""
        Me.edCodroot.Properties.AppearanceDisabled.ForeColor = System.Drawing.Color.Black
        Me.edCodroot.Properties.AppearanceDisabled.Options.UseForeColor = True
        Me.edCodroot.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton})
        Me.edCodroot.Properties.MaxLength = 65536
        Me.edCodroot.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.edCodroot.Size = New System.Drawing.Size(216, 20)
        Me.edCodroot.TabIndex = 1
        '
        'lbCodroot
        '
        Me.lbCodroot.AutoSize = True
        Me.lbCodroot.BackColor = System.Drawing.Color.Transparent
        Me.lbCodroot.Location = New System.Drawing.Point(11, 15)
        Me.lbCodroot.Name = "lbCodroot"
        Me.lbCodroot.NTSDbField = ""
        Me.lbCodroot.Size = New System.Drawing.Size(124, 13)
        Me.lbCodroot.TabIndex = 0
        Me.lbCodroot.Text = "Codice articolo (modello)"
        Me.lbCodroot.Tooltip = ""
        Me.lbCodroot.UseMnemonic = False
        '
        'FRMTCAARV
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(475, 72)
        Me.Controls.Add(Me.pnAarv)
        Me.Controls.Add(Me.cmdAnnulla)
        Me.Controls.Add(Me.cmdOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "FRMTCAARV"
        Me.Text = "APRI ARTICOLO"
        CType(Me.pnAarv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnAarv.ResumeLayout(False)
        Me.pnAarv.PerformLayout()
        CType(Me.edCodbar.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.edCodroot.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
