Partial Class FRMMGARTA
#Region "Windows Form Designer generated code "
	Public WithEvents lbCodart As NTSBehavior.NTSLabel
	Public WithEvents lbXx_codart As NTSBehavior.NTSLabel
	Public WithEvents lbXx_desart As NTSBehavior.NTSLabel
	Public WithEvents grArta As NTSBehavior.NTSGrid
	Public WithEvents grvArta As NTSBehavior.NTSGridView
	Public WithEvents ac_tipo As NTSBehavior.NTSGridColumn
	Public WithEvents ac_codacc As NTSBehavior.NTSGridColumn
	Public WithEvents xx_descr As NTSBehavior.NTSGridColumn
	Public WithEvents dcArta As System.Windows.Forms.BindingSource
	Public WithEvents cmdNuovo As NTSBehavior.NTSButton
	Public WithEvents cmdCancella As NTSBehavior.NTSButton
	Public WithEvents cmdSalva As NTSBehavior.NTSButton
	Public WithEvents cmdEsci As NTSBehavior.NTSButton
	Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then components.Dispose()
		MyBase.Dispose(disposing)
	End Sub

	Public Overridable Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.lbCodart = New NTSBehavior.NTSLabel
		Me.lbXx_codart = New NTSBehavior.NTSLabel
		Me.lbXx_desart = New NTSBehavior.NTSLabel
		Me.grArta = New NTSBehavior.NTSGrid
		Me.grvArta = New NTSBehavior.NTSGridView
		Me.ac_tipo = New NTSBehavior.NTSGridColumn
		Me.ac_codacc = New NTSBehavior.NTSGridColumn
		Me.xx_descr = New NTSBehavior.NTSGridColumn
		Me.dcArta = New System.Windows.Forms.BindingSource(Me.components)
		Me.cmdNuovo = New NTSBehavior.NTSButton
		Me.cmdCancella = New NTSBehavior.NTSButton
		Me.cmdSalva = New NTSBehavior.NTSButton
		Me.cmdEsci = New NTSBehavior.NTSButton
		CType(Me.grArta, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()

		Me.lbCodart.Name = "lbCodart"
		Me.lbCodart.SetBounds(8, 12, 52, 16)
		Me.lbCodart.Text = "Articolo"
		Me.lbXx_codart.Name = "lbXx_codart"
		Me.lbXx_codart.SetBounds(62, 10, 150, 20)
		Me.lbXx_codart.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lbXx_desart.Name = "lbXx_desart"
		Me.lbXx_desart.SetBounds(216, 10, 282, 20)
		Me.lbXx_desart.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D

		Me.ac_tipo.Name = "ac_tipo"
		Me.ac_tipo.FieldName = "ac_tipo"
		Me.ac_tipo.Caption = "Tipo (A/S)"
		Me.ac_codacc.Name = "ac_codacc"
		Me.ac_codacc.FieldName = "ac_codacc"
		Me.ac_codacc.Caption = "Articolo collegato"
		Me.xx_descr.Name = "xx_descr"
		Me.xx_descr.FieldName = "xx_descr"
		Me.xx_descr.Caption = "Descrizione"
		Me.grvArta.Columns.AddRange(New NTSBehavior.NTSGridColumn() {Me.ac_tipo, Me.ac_codacc, Me.xx_descr})
		Me.grvArta.GridControl = Me.grArta
		Me.grArta.MainView = Me.grvArta
		Me.grArta.Name = "grArta"
		Me.grArta.SetBounds(8, 38, 490, 280)

		Me.cmdNuovo.Name = "cmdNuovo"
		Me.cmdNuovo.SetBounds(506, 38, 106, 26)
		Me.cmdNuovo.Text = "&Nuovo"
		Me.cmdCancella.Name = "cmdCancella"
		Me.cmdCancella.SetBounds(506, 70, 106, 26)
		Me.cmdCancella.Text = "&Cancella"
		Me.cmdSalva.Name = "cmdSalva"
		Me.cmdSalva.SetBounds(506, 102, 106, 26)
		Me.cmdSalva.Text = "&Salva"
		Me.cmdEsci.Name = "cmdEsci"
		Me.cmdEsci.SetBounds(506, 292, 106, 26)
		Me.cmdEsci.Text = "&Esci"

		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.ClientSize = New System.Drawing.Size(620, 326)
		Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lbCodart, Me.lbXx_codart, Me.lbXx_desart, Me.grArta, Me.cmdNuovo, Me.cmdCancella, Me.cmdSalva, Me.cmdEsci})
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Name = "FRMMGARTA"
		Me.Text = "ACCESSORI E SUCCEDANEI"
		CType(Me.grArta, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
	End Sub
#End Region
End Class
