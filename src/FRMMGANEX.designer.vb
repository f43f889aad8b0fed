Partial Class FRMMGANEX
#Region "Windows Form Designer generated code "
	Public WithEvents edAx_tipo1, edAx_tipo2, edAx_tipo3 As NTSTextBoxStr
	Public WithEvents lbAx_tipo1, lbAx_tipo2, lbAx_tipo3 As NTSLabel
	Public WithEvents edAx_desext1, edAx_desext2, edAx_desext3 As NTSTextBoxStr
	Public WithEvents lbAx_desext1, lbAx_desext2, lbAx_desext3 As NTSLabel
	Public WithEvents edAx_descr1, edAx_descr2, edAx_descr3, edAx_descr4, edAx_descr5, edAx_descr6, edAx_descr7, edAx_descr8, edAx_descr9, edAx_descr10 As NTSTextBoxStr
	Public WithEvents lbAx_descr1, lbAx_descr2, lbAx_descr3, lbAx_descr4, lbAx_descr5, lbAx_descr6, lbAx_descr7, lbAx_descr8, lbAx_descr9, lbAx_descr10 As NTSLabel
	Public WithEvents edAx_data1, edAx_data2, edAx_data3, edAx_data4, edAx_data5 As NTSTextBoxStr
	Public WithEvents lbAx_data1, lbAx_data2, lbAx_data3, lbAx_data4, lbAx_data5 As NTSLabel
	Public WithEvents edAx_num1, edAx_num2, edAx_num3, edAx_num4, edAx_num5, edAx_num6, edAx_num7, edAx_num8, edAx_num9, edAx_num10 As NTSTextBoxNum
	Public WithEvents lbAx_num1, lbAx_num2, lbAx_num3, lbAx_num4, lbAx_num5, lbAx_num6, lbAx_num7, lbAx_num8, lbAx_num9, lbAx_num10 As NTSLabel
	Public WithEvents cbAx_combo1, cbAx_combo2, cbAx_combo3 As NTSComboBox
	Public WithEvents lbAx_combo1, lbAx_combo2, lbAx_combo3 As NTSLabel
	Public WithEvents ckAx_check1, ckAx_check2, ckAx_check3, ckAx_check4, ckAx_check5, ckAx_check6, ckAx_check7, ckAx_check8, ckAx_check9, ckAx_check10 As NTSCheckBox
	Public WithEvents edAx_memo1, edAx_memo2 As NTSMemoBox
	Public WithEvents lbAx_memo1, lbAx_memo2 As NTSLabel
	Public WithEvents cmdOk As NTSButton
	Public WithEvents cmdAnnulla As NTSButton
	Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then components.Dispose()
		MyBase.Dispose(disposing)
	End Sub

	' Names the field's control by its type (cbAx_/ckAx_/edAx_ & strCampo) and puts it in column
	' nCol, row nRiga; returns its caption label lbAx_ & strCampo (a check box shows its caption
	' itself and gets none).
	Private Function AddCampo(ByVal ctrl As Control, ByVal strCampo As String, ByVal nCol As Integer, ByVal nRiga As Integer) As NTSLabel
		Dim lb As NTSLabel = Nothing
		Dim nX As Integer = 8 + nCol * 330
		Dim nY As Integer = 10 + nRiga * 26
		ctrl.Name = IIf(TypeOf ctrl Is NTSComboBox, "cbAx_", IIf(TypeOf ctrl Is NTSCheckBox, "ckAx_", "edAx_")) & strCampo
		If TypeOf ctrl Is NTSCheckBox Then
			ctrl.SetBounds(nX, nY, 310, 20)
		Else
			ctrl.SetBounds(nX + 122, nY, 190, IIf(TypeOf ctrl Is NTSMemoBox, 46, 20))
			lb = New NTSLabel
			lb.Name = "lbAx_" & strCampo
			lb.Text = strCampo
			lb.SetBounds(nX, nY + 3, 118, 16)
			Me.Controls.Add(lb)
		End If
		Me.Controls.Add(ctrl)
		Return lb
	End Function

	Public Overridable Sub InitializeComponent()
		Me.SuspendLayout()
		edAx_tipo1 = New NTSTextBoxStr : lbAx_tipo1 = AddCampo(edAx_tipo1, "tipo1", 0, 0)
		edAx_tipo2 = New NTSTextBoxStr : lbAx_tipo2 = AddCampo(edAx_tipo2, "tipo2", 0, 1)
		edAx_tipo3 = New NTSTextBoxStr : lbAx_tipo3 = AddCampo(edAx_tipo3, "tipo3", 0, 2)
		edAx_desext1 = New NTSTextBoxStr : lbAx_desext1 = AddCampo(edAx_desext1, "desext1", 0, 3)
		edAx_desext2 = New NTSTextBoxStr : lbAx_desext2 = AddCampo(edAx_desext2, "desext2", 0, 4)
		edAx_desext3 = New NTSTextBoxStr : lbAx_desext3 = AddCampo(edAx_desext3, "desext3", 0, 5)
		edAx_descr1 = New NTSTextBoxStr : lbAx_descr1 = AddCampo(edAx_descr1, "descr1", 0, 6)
		edAx_descr2 = New NTSTextBoxStr : lbAx_descr2 = AddCampo(edAx_descr2, "descr2", 0, 7)
		edAx_descr3 = New NTSTextBoxStr : lbAx_descr3 = AddCampo(edAx_descr3, "descr3", 0, 8)
		edAx_descr4 = New NTSTextBoxStr : lbAx_descr4 = AddCampo(edAx_descr4, "descr4", 0, 9)
		edAx_descr5 = New NTSTextBoxStr : lbAx_descr5 = AddCampo(edAx_descr5, "descr5", 0, 10)
		edAx_descr6 = New NTSTextBoxStr : lbAx_descr6 = AddCampo(edAx_descr6, "descr6", 0, 11)
		edAx_descr7 = New NTSTextBoxStr : lbAx_descr7 = AddCampo(edAx_descr7, "descr7", 0, 12)
		edAx_descr8 = New NTSTextBoxStr : lbAx_descr8 = AddCampo(edAx_descr8, "descr8", 0, 13)
		edAx_descr9 = New NTSTextBoxStr : lbAx_descr9 = AddCampo(edAx_descr9, "descr9", 0, 14)
		edAx_descr10 = New NTSTextBoxStr : lbAx_descr10 = AddCampo(edAx_descr10, "descr10", 0, 15)
		edAx_data1 = New NTSTextBoxStr : lbAx_data1 = AddCampo(edAx_data1, "data1", 1, 0)
		edAx_data2 = New NTSTextBoxStr : lbAx_data2 = AddCampo(edAx_data2, "data2", 1, 1)
		edAx_data3 = New NTSTextBoxStr : lbAx_data3 = AddCampo(edAx_data3, "data3", 1, 2)
		edAx_data4 = New NTSTextBoxStr : lbAx_data4 = AddCampo(edAx_data4, "data4", 1, 3)
		edAx_data5 = New NTSTextBoxStr : lbAx_data5 = AddCampo(edAx_data5, "data5", 1, 4)
		edAx_num1 = New NTSTextBoxNum : lbAx_num1 = AddCampo(edAx_num1, "num1", 1, 5)
		edAx_num2 = New NTSTextBoxNum : lbAx_num2 = AddCampo(edAx_num2, "num2", 1, 6)
		edAx_num3 = New NTSTextBoxNum : lbAx_num3 = AddCampo(edAx_num3, "num3", 1, 7)
		edAx_num4 = New NTSTextBoxNum : lbAx_num4 = AddCampo(edAx_num4, "num4", 1, 8)
		edAx_num5 = New NTSTextBoxNum : lbAx_num5 = AddCampo(edAx_num5, "num5", 1, 9)
		edAx_num6 = New NTSTextBoxNum : lbAx_num6 = AddCampo(edAx_num6, "num6", 1, 10)
		edAx_num7 = New NTSTextBoxNum : lbAx_num7 = AddCampo(edAx_num7, "num7", 1, 11)
		edAx_num8 = New NTSTextBoxNum : lbAx_num8 = AddCampo(edAx_num8, "num8", 1, 12)
		edAx_num9 = New NTSTextBoxNum : lbAx_num9 = AddCampo(edAx_num9, "num9", 1, 13)
		edAx_num10 = New NTSTextBoxNum : lbAx_num10 = AddCampo(edAx_num10, "num10", 1, 14)
		cbAx_combo1 = New NTSComboBox : lbAx_combo1 = AddCampo(cbAx_combo1, "combo1", 1, 15)
		cbAx_combo2 = New NTSComboBox : lbAx_combo2 = AddCampo(cbAx_combo2, "combo2", 1, 16)
		cbAx_combo3 = New NTSComboBox : lbAx_combo3 = AddCampo(cbAx_combo3, "combo3", 1, 17)
		ckAx_check1 = New NTSCheckBox : AddCampo(ckAx_check1, "check1", 2, 0)
		ckAx_check2 = New NTSCheckBox : AddCampo(ckAx_check2, "check2", 2, 1)
		ckAx_check3 = New NTSCheckBox : AddCampo(ckAx_check3, "check3", 2, 2)
		ckAx_check4 = New NTSCheckBox : AddCampo(ckAx_check4, "check4", 2, 3)
		ckAx_check5 = New NTSCheckBox : AddCampo(ckAx_check5, "check5", 2, 4)
		ckAx_check6 = New NTSCheckBox : AddCampo(ckAx_check6, "check6", 2, 5)
		ckAx_check7 = New NTSCheckBox : AddCampo(ckAx_check7, "check7", 2, 6)
		ckAx_check8 = New NTSCheckBox : AddCampo(ckAx_check8, "check8", 2, 7)
		ckAx_check9 = New NTSCheckBox : AddCampo(ckAx_check9, "check9", 2, 8)
		ckAx_check10 = New NTSCheckBox : AddCampo(ckAx_check10, "check10", 2, 9)
		edAx_memo1 = New NTSMemoBox : lbAx_memo1 = AddCampo(edAx_memo1, "memo1", 2, 10)
		edAx_memo2 = New NTSMemoBox : lbAx_memo2 = AddCampo(edAx_memo2, "memo2", 2, 12)
		Me.cmdOk = New NTSButton
		Me.cmdOk.Name = "cmdOk"
		Me.cmdOk.SetBounds(772, 484, 106, 26)
		Me.cmdOk.Text = "&Ok"
		Me.cmdAnnulla = New NTSButton
		Me.cmdAnnulla.Name = "cmdAnnulla"
		Me.cmdAnnulla.SetBounds(884, 484, 106, 26)
		Me.cmdAnnulla.Text = "&Annulla"
		Me.cmdAnnulla.CausesValidation = False
		Me.Controls.Add(Me.cmdOk)
		Me.Controls.Add(Me.cmdAnnulla)
		Me.CancelButton = Me.cmdAnnulla
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.ClientSize = New System.Drawing.Size(998, 518)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Name = "FRMMGANEX"
		Me.Text = "ESTENSIONI ARTICOLO"
		Me.ResumeLayout(False)
	End Sub
#End Region
End Class
