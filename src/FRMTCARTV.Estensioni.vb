' Opens a modal dialog for editing an article's extension fields and writes the edited values back
' into the form's ARTICO data only when something differs. It first checks through
' oCleArtv.GetTabaext that extensions are configured. It then snapshots the current row at
' dcArtico.Position, shows FRMMGANEX bound to the live row, and compares every control against the
' snapshot. On a difference it updates the current row and, if the user agrees, every row of the
' table. It finally rewrites edAr_converp through two other values back to its own. Errors go to
' GestError, and the Finally block disposes the working table and the dialog.
Imports SytaVan.CLN__STD

Partial Public Class FRMTCARTV
    Inherits FRM__CHIL

#Region "Gestione Estensioni Articolo"
    ''' <summary>
    ''' Runs synchronously on the toolbar click and keeps all of its state in locals. The only
    ''' outputs are changes to dsArtico rows and to edAr_converp.
    ''' </summary>
    Public Overridable Sub tlbEstensioni_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tlbEstensioni.ItemClick

        ' Starts False and is only ever set to True by the comparisons below. One differing field
        ' is enough to trigger the whole write-back.
        Dim bCambiamenti As Boolean = False
        ' Holds two different tables in turn: first the configuration that GetTabaext fills, then
        ' the one-row snapshot of the current article.
        Dim dtaAppoggio As DataTable = New DataTable
        Dim fraEstensioni As FRMMGANEX = Nothing
        Dim i As Integer

        ' A fresh instance is passed into the dialog's Init call, so the dialog does not share
        ' this object with anything else on the form.
        Dim oCledip As New CLE__CLDP

        Try

            ' A False result stops the handler before any dialog is created. Because the Return
            ' sits inside Try, the Finally block still runs and handles dtaAppoggio and the
            ' still-Nothing dialog reference.
            If oCleArtv.GetTabaext(dtaAppoggio) = False Then
                dtaAppoggio.Clear()
                dtaAppoggio.Dispose()
                Me.oApp.MsgBoxInfo(oApp.Tr(Me, 130440333944294653, _
                "Attenzione!" & ControlChars.CrLf & _
                "Non sono state configurate le estensioni per gli articoli." & ControlChars.CrLf & _
                "Apertura finestra relativa non possibile."))
                Return
            End If

            ' The configuration table is released here so the variable can be reused for the
            ' snapshot.
            dtaAppoggio.Clear()
            dtaAppoggio.Dispose()

            ' Clone copies only the schema of ARTICO, with no rows. Adding the ItemArray of the
            ' current row then copies its values. The result is a detached one-row snapshot taken
            ' before the dialog opens, so the comparisons below measure against the pre-dialog
            ' values.
            dtaAppoggio = Me.dsArtico.Tables("ARTICO").Clone
            dtaAppoggio.Rows.Add(Me.dsArtico.Tables("ARTICO").Rows(Me.dcArtico.Position).ItemArray)

            ' The dialog is created by name through NTSNewFormModal and cast, so a form registered
            ' under that name must be of type FRMMGANEX or the cast throws into the Catch.
            fraEstensioni = CType(NTSNewFormModal("FRMMGANEX"), FRMMGANEX)
            ' Init, InitEntity and the dtrArti assignment all happen before ShowDialog. The dialog
            ' receives the live row, not the snapshot.
            fraEstensioni.Init(Me.oMenu, oCledip, Me.DittaCorrente, Nothing)
            fraEstensioni.InitEntity(Me.oCleArtv)
            fraEstensioni.dtrArti = Me.dsArtico.Tables("ARTICO").Rows(Me.dcArtico.Position)
            ' Blocks until the dialog closes. Its DialogResult is not read, so the comparison uses
            ' whatever the controls hold at close.
            fraEstensioni.ShowDialog()

            ' Each text field is normalised with NTSCStr on the stored side and compared as a
            ' string with the control's Text. Any mismatch sets bCambiamenti.
            With dtaAppoggio.Rows(0)
                If NTSCStr(.Item("ar_xtipo1")) <> fraEstensioni.edAx_tipo1.Text Then bCambiamenti = True
                If NTSCStr(.Item("ar_xtipo2")) <> fraEstensioni.edAx_tipo2.Text Then bCambiamenti = True
                If NTSCStr(.Item("ar_xtipo3")) <> fraEstensioni.edAx_tipo3.Text Then bCambiamenti = True
                If NTSCStr(.Item("ar_xdesext1")) <> fraEstensioni.edAx_desext1.Text Then bCambiamenti = True
                If NTSCStr(.Item("ar_xdesext2")) <> fraEstensioni.edAx_desext2.Text Then bCambiamenti = True
                If NTSCStr(.Item("ar_xdesext3")) <> fraEstensioni.edAx_desext3.Text Then bCambiamenti = True
                If NTSCStr(.Item("ar_xdescr1")) <> fraEstensioni.edAx_descr1.Text Then bCambiamenti = True
                If NTSCStr(.Item("ar_xdescr2")) <> fraEstensioni.edAx_descr2.Text Then bCambiamenti = True
                If NTSCStr(.Item("ar_xdescr3")) <> fraEstensioni.edAx_descr3.Text Then bCambiamenti = True
                If NTSCStr(.Item("ar_xdescr4")) <> fraEstensioni.edAx_descr4.Text Then bCambiamenti = True
                If NTSCStr(.Item("ar_xdescr5")) <> fraEstensioni.edAx_descr5.Text Then bCambiamenti = True
                If NTSCStr(.Item("ar_xdescr6")) <> fraEstensioni.edAx_descr6.Text Then bCambiamenti = True
                If NTSCStr(.Item("ar_xdescr7")) <> fraEstensioni.edAx_descr7.Text Then bCambiamenti = True
                If NTSCStr(.Item("ar_xdescr8")) <> fraEstensioni.edAx_descr8.Text Then bCambiamenti = True
                If NTSCStr(.Item("ar_xdescr9")) <> fraEstensioni.edAx_descr9.Text Then bCambiamenti = True
                If NTSCStr(.Item("ar_xdescr10")) <> fraEstensioni.edAx_descr10.Text Then bCambiamenti = True

                ' Date fields go through DatiCambiati with the stored value as text and the
                ' control text, instead of a plain string inequality.
                If Me.DatiCambiati(NTSCStr(.Item("ar_xdata1")), fraEstensioni.edAx_data1.Text) Then bCambiamenti = True
                If Me.DatiCambiati(NTSCStr(.Item("ar_xdata2")), fraEstensioni.edAx_data2.Text) Then bCambiamenti = True
                If Me.DatiCambiati(NTSCStr(.Item("ar_xdata3")), fraEstensioni.edAx_data3.Text) Then bCambiamenti = True
                If Me.DatiCambiati(NTSCStr(.Item("ar_xdata4")), fraEstensioni.edAx_data4.Text) Then bCambiamenti = True
                If Me.DatiCambiati(NTSCStr(.Item("ar_xdata5")), fraEstensioni.edAx_data5.Text) Then bCambiamenti = True

                If NTSCStr(.Item("ar_xmemo1")) <> fraEstensioni.edAx_memo1.Text Then bCambiamenti = True
                If NTSCStr(.Item("ar_xmemo2")) <> fraEstensioni.edAx_memo2.Text Then bCambiamenti = True

                ' Both sides go through NTSCDec, so numbers are compared as decimals rather than
                ' as text.
                If NTSCDec(.Item("ar_xnum1")) <> NTSCDec(fraEstensioni.edAx_num1.Text) Then bCambiamenti = True
                If NTSCDec(.Item("ar_xnum2")) <> NTSCDec(fraEstensioni.edAx_num2.Text) Then bCambiamenti = True
                If NTSCDec(.Item("ar_xnum3")) <> NTSCDec(fraEstensioni.edAx_num3.Text) Then bCambiamenti = True
                If NTSCDec(.Item("ar_xnum4")) <> NTSCDec(fraEstensioni.edAx_num4.Text) Then bCambiamenti = True
                If NTSCDec(.Item("ar_xnum5")) <> NTSCDec(fraEstensioni.edAx_num5.Text) Then bCambiamenti = True
                If NTSCDec(.Item("ar_xnum6")) <> NTSCDec(fraEstensioni.edAx_num6.Text) Then bCambiamenti = True
                If NTSCDec(.Item("ar_xnum7")) <> NTSCDec(fraEstensioni.edAx_num7.Text) Then bCambiamenti = True
                If NTSCDec(.Item("ar_xnum8")) <> NTSCDec(fraEstensioni.edAx_num8.Text) Then bCambiamenti = True
                If NTSCDec(.Item("ar_xnum9")) <> NTSCDec(fraEstensioni.edAx_num9.Text) Then bCambiamenti = True
                If NTSCDec(.Item("ar_xnum10")) <> NTSCDec(fraEstensioni.edAx_num10.Text) Then bCambiamenti = True

                ' The stored combo value, as a string, is compared with the combo's SelectedValue.
                If NTSCStr(.Item("ar_xcombo1")) <> fraEstensioni.cbAx_combo1.SelectedValue Then bCambiamenti = True
                If NTSCStr(.Item("ar_xcombo2")) <> fraEstensioni.cbAx_combo2.SelectedValue Then bCambiamenti = True
                If NTSCStr(.Item("ar_xcombo3")) <> fraEstensioni.cbAx_combo3.SelectedValue Then bCambiamenti = True

                ' Check fields are stored as "S" or "N". A checked box maps to "S", an unchecked
                ' one to "N". Example: stored "S" with ckAx_check1 unchecked gives "N", which
                ' differs and sets the flag.
                If NTSCStr(.Item("ar_xcheck1")) <> IIf(fraEstensioni.ckAx_check1.Checked, "S", "N").ToString Then bCambiamenti = True
                If NTSCStr(.Item("ar_xcheck2")) <> IIf(fraEstensioni.ckAx_check2.Checked, "S", "N").ToString Then bCambiamenti = True
                If NTSCStr(.Item("ar_xcheck3")) <> IIf(fraEstensioni.ckAx_check3.Checked, "S", "N").ToString Then bCambiamenti = True
                If NTSCStr(.Item("ar_xcheck4")) <> IIf(fraEstensioni.ckAx_check4.Checked, "S", "N").ToString Then bCambiamenti = True
                If NTSCStr(.Item("ar_xcheck5")) <> IIf(fraEstensioni.ckAx_check5.Checked, "S", "N").ToString Then bCambiamenti = True
                If NTSCStr(.Item("ar_xcheck6")) <> IIf(fraEstensioni.ckAx_check6.Checked, "S", "N").ToString Then bCambiamenti = True
                If NTSCStr(.Item("ar_xcheck7")) <> IIf(fraEstensioni.ckAx_check7.Checked, "S", "N").ToString Then bCambiamenti = True
                If NTSCStr(.Item("ar_xcheck8")) <> IIf(fraEstensioni.ckAx_check8.Checked, "S", "N").ToString Then bCambiamenti = True
                If NTSCStr(.Item("ar_xcheck9")) <> IIf(fraEstensioni.ckAx_check9.Checked, "S", "N").ToString Then bCambiamenti = True
                If NTSCStr(.Item("ar_xcheck10")) <> IIf(fraEstensioni.ckAx_check10.Checked, "S", "N").ToString Then bCambiamenti = True
            End With

            ' Only the row at dcArtico.Position is written here, and every extension field is
            ' overwritten, not just the ones that differed.
            If bCambiamenti Then
                With dsArtico.Tables("ARTICO").Rows(Me.dcArtico.Position)
                    ' Text-type fields are copied verbatim from the dialog controls.
                    .Item("ar_xtipo1") = fraEstensioni.edAx_tipo1.Text
                    .Item("ar_xtipo2") = fraEstensioni.edAx_tipo2.Text
                    .Item("ar_xtipo3") = fraEstensioni.edAx_tipo3.Text

                    .Item("ar_xdesext1") = fraEstensioni.edAx_desext1.Text
                    .Item("ar_xdesext2") = fraEstensioni.edAx_desext2.Text
                    .Item("ar_xdesext3") = fraEstensioni.edAx_desext3.Text

                    .Item("ar_xdescr1") = fraEstensioni.edAx_descr1.Text
                    .Item("ar_xdescr2") = fraEstensioni.edAx_descr2.Text
                    .Item("ar_xdescr3") = fraEstensioni.edAx_descr3.Text
                    .Item("ar_xdescr4") = fraEstensioni.edAx_descr4.Text
                    .Item("ar_xdescr5") = fraEstensioni.edAx_descr5.Text
                    .Item("ar_xdescr6") = fraEstensioni.edAx_descr6.Text
                    .Item("ar_xdescr7") = fraEstensioni.edAx_descr7.Text
                    .Item("ar_xdescr8") = fraEstensioni.edAx_descr8.Text
                    .Item("ar_xdescr9") = fraEstensioni.edAx_descr9.Text
                    .Item("ar_xdescr10") = fraEstensioni.edAx_descr10.Text

                    ' Blank or whitespace-only date text is stored as DBNull rather than an empty
                    ' string. For example, "   " trims to "" and stores DBNull, while any other
                    ' text is assigned as typed.
                    If fraEstensioni.edAx_data1.Text.Trim = "" Then .Item("ar_xdata1") = DBNull.Value Else .Item("ar_xdata1") = fraEstensioni.edAx_data1.Text
                    If fraEstensioni.edAx_data2.Text.Trim = "" Then .Item("ar_xdata2") = DBNull.Value Else .Item("ar_xdata2") = fraEstensioni.edAx_data2.Text
                    If fraEstensioni.edAx_data3.Text.Trim = "" Then .Item("ar_xdata3") = DBNull.Value Else .Item("ar_xdata3") = fraEstensioni.edAx_data3.Text
                    If fraEstensioni.edAx_data4.Text.Trim = "" Then .Item("ar_xdata4") = DBNull.Value Else .Item("ar_xdata4") = fraEstensioni.edAx_data4.Text
                    If fraEstensioni.edAx_data5.Text.Trim = "" Then .Item("ar_xdata5") = DBNull.Value Else .Item("ar_xdata5") = fraEstensioni.edAx_data5.Text

                    ' Memo fields are copied as raw text with no trimming.
                    .Item("ar_xmemo1") = fraEstensioni.edAx_memo1.Text
                    .Item("ar_xmemo2") = fraEstensioni.edAx_memo2.Text

                    ' Numbers are stored as the NTSCDec conversion of the control text, matching
                    ' the conversion used in the comparison.
                    .Item("ar_xnum1") = NTSCDec(fraEstensioni.edAx_num1.Text)
                    .Item("ar_xnum2") = NTSCDec(fraEstensioni.edAx_num2.Text)
                    .Item("ar_xnum3") = NTSCDec(fraEstensioni.edAx_num3.Text)
                    .Item("ar_xnum4") = NTSCDec(fraEstensioni.edAx_num4.Text)
                    .Item("ar_xnum5") = NTSCDec(fraEstensioni.edAx_num5.Text)
                    .Item("ar_xnum6") = NTSCDec(fraEstensioni.edAx_num6.Text)
                    .Item("ar_xnum7") = NTSCDec(fraEstensioni.edAx_num7.Text)
                    .Item("ar_xnum8") = NTSCDec(fraEstensioni.edAx_num8.Text)
                    .Item("ar_xnum9") = NTSCDec(fraEstensioni.edAx_num9.Text)
                    .Item("ar_xnum10") = NTSCDec(fraEstensioni.edAx_num10.Text)

                    ' SelectedValue is stored as returned by the combo, without string
                    ' normalisation.
                    .Item("ar_xcombo1") = fraEstensioni.cbAx_combo1.SelectedValue
                    .Item("ar_xcombo2") = fraEstensioni.cbAx_combo2.SelectedValue
                    .Item("ar_xcombo3") = fraEstensioni.cbAx_combo3.SelectedValue

                    ' Uses the same "S"/"N" mapping as the comparison, so an unchanged checkbox
                    ' writes back its original letter.
                    .Item("ar_xcheck1") = IIf(fraEstensioni.ckAx_check1.Checked, "S", "N").ToString
                    .Item("ar_xcheck2") = IIf(fraEstensioni.ckAx_check2.Checked, "S", "N").ToString
                    .Item("ar_xcheck3") = IIf(fraEstensioni.ckAx_check3.Checked, "S", "N").ToString
                    .Item("ar_xcheck4") = IIf(fraEstensioni.ckAx_check4.Checked, "S", "N").ToString
                    .Item("ar_xcheck5") = IIf(fraEstensioni.ckAx_check5.Checked, "S", "N").ToString
                    .Item("ar_xcheck6") = IIf(fraEstensioni.ckAx_check6.Checked, "S", "N").ToString
                    .Item("ar_xcheck7") = IIf(fraEstensioni.ckAx_check7.Checked, "S", "N").ToString
                    .Item("ar_xcheck8") = IIf(fraEstensioni.ckAx_check8.Checked, "S", "N").ToString
                    .Item("ar_xcheck9") = IIf(fraEstensioni.ckAx_check9.Checked, "S", "N").ToString
                    .Item("ar_xcheck10") = IIf(fraEstensioni.ckAx_check10.Checked, "S", "N").ToString
                End With
            End If

            ' Propagation is offered only after a real change and only when ARTICO holds more than
            ' one row. With a single row there is nothing else to update, so no prompt appears.
            If bCambiamenti And dsArtico.Tables("ARTICO").Rows.Count > 1 Then
                ' The default button is Yes. Any other answer leaves the remaining rows untouched,
                ' while the current row keeps the values written above.
                If Me.oApp.MsgBoxInfoYesNo_DefYes(oApp.Tr(Me, 130441195098991965, _
                                               "Attenzione!" & ControlChars.CrLf & _
                                               "Sono state modificate le estensioni relative a questa variante." & ControlChars.CrLf & _
                                               "Propagare le modifiche sulle estensioni delle altre varianti?")) = System.Windows.Forms.DialogResult.Yes Then

                    ' Iterates every row from index 0, including the one at dcArtico.Position,
                    ' which simply receives the same values a second time.
                    For i = 0 To dsArtico.Tables("ARTICO").Rows.Count - 1
                        With dsArtico.Tables("ARTICO").Rows(i)
                            ' The same field-by-field assignments as for the current row, so every
                            ' row ends up with identical extension values taken from the dialog.
                            .Item("ar_xtipo1") = fraEstensioni.edAx_tipo1.Text
                            .Item("ar_xtipo2") = fraEstensioni.edAx_tipo2.Text
                            .Item("ar_xtipo3") = fraEstensioni.edAx_tipo3.Text

                            .Item("ar_xdesext1") = fraEstensioni.edAx_desext1.Text
                            .Item("ar_xdesext2") = fraEstensioni.edAx_desext2.Text
                            .Item("ar_xdesext3") = fraEstensioni.edAx_desext3.Text

                            .Item("ar_xdescr1") = fraEstensioni.edAx_descr1.Text
                            .Item("ar_xdescr2") = fraEstensioni.edAx_descr2.Text
                            .Item("ar_xdescr3") = fraEstensioni.edAx_descr3.Text
                            .Item("ar_xdescr4") = fraEstensioni.edAx_descr4.Text
                            .Item("ar_xdescr5") = fraEstensioni.edAx_descr5.Text
                            .Item("ar_xdescr6") = fraEstensioni.edAx_descr6.Text
                            .Item("ar_xdescr7") = fraEstensioni.edAx_descr7.Text
                            .Item("ar_xdescr8") = fraEstensioni.edAx_descr8.Text
                            .Item("ar_xdescr9") = fraEstensioni.edAx_descr9.Text
                            .Item("ar_xdescr10") = fraEstensioni.edAx_descr10.Text

                            ' Same blank-to-DBNull rule for dates as for the current row.
                            If fraEstensioni.edAx_data1.Text.Trim = "" Then .Item("ar_xdata1") = DBNull.Value Else .Item("ar_xdata1") = fraEstensioni.edAx_data1.Text
                            If fraEstensioni.edAx_data2.Text.Trim = "" Then .Item("ar_xdata2") = DBNull.Value Else .Item("ar_xdata2") = fraEstensioni.edAx_data2.Text
                            If fraEstensioni.edAx_data3.Text.Trim = "" Then .Item("ar_xdata3") = DBNull.Value Else .Item("ar_xdata3") = fraEstensioni.edAx_data3.Text
                            If fraEstensioni.edAx_data4.Text.Trim = "" Then .Item("ar_xdata4") = DBNull.Value Else .Item("ar_xdata4") = fraEstensioni.edAx_data4.Text
                            If fraEstensioni.edAx_data5.Text.Trim = "" Then .Item("ar_xdata5") = DBNull.Value Else .Item("ar_xdata5") = fraEstensioni.edAx_data5.Text

                            .Item("ar_xmemo1") = fraEstensioni.edAx_memo1.Text
                            .Item("ar_xmemo2") = fraEstensioni.edAx_memo2.Text

                            ' Same NTSCDec conversion for numeric fields on every row.
                            .Item("ar_xnum1") = NTSCDec(fraEstensioni.edAx_num1.Text)
                            .Item("ar_xnum2") = NTSCDec(fraEstensioni.edAx_num2.Text)
                            .Item("ar_xnum3") = NTSCDec(fraEstensioni.edAx_num3.Text)
                            .Item("ar_xnum4") = NTSCDec(fraEstensioni.edAx_num4.Text)
                            .Item("ar_xnum5") = NTSCDec(fraEstensioni.edAx_num5.Text)
                            .Item("ar_xnum6") = NTSCDec(fraEstensioni.edAx_num6.Text)
                            .Item("ar_xnum7") = NTSCDec(fraEstensioni.edAx_num7.Text)
                            .Item("ar_xnum8") = NTSCDec(fraEstensioni.edAx_num8.Text)
                            .Item("ar_xnum9") = NTSCDec(fraEstensioni.edAx_num9.Text)
                            .Item("ar_xnum10") = NTSCDec(fraEstensioni.edAx_num10.Text)

                            .Item("ar_xcombo1") = fraEstensioni.cbAx_combo1.SelectedValue
                            .Item("ar_xcombo2") = fraEstensioni.cbAx_combo2.SelectedValue
                            .Item("ar_xcombo3") = fraEstensioni.cbAx_combo3.SelectedValue

                            ' Checkbox state is written to every row as "S" or "N".
                            .Item("ar_xcheck1") = IIf(fraEstensioni.ckAx_check1.Checked, "S", "N").ToString
                            .Item("ar_xcheck2") = IIf(fraEstensioni.ckAx_check2.Checked, "S", "N").ToString
                            .Item("ar_xcheck3") = IIf(fraEstensioni.ckAx_check3.Checked, "S", "N").ToString
                            .Item("ar_xcheck4") = IIf(fraEstensioni.ckAx_check4.Checked, "S", "N").ToString
                            .Item("ar_xcheck5") = IIf(fraEstensioni.ckAx_check5.Checked, "S", "N").ToString
                            .Item("ar_xcheck6") = IIf(fraEstensioni.ckAx_check6.Checked, "S", "N").ToString
                            .Item("ar_xcheck7") = IIf(fraEstensioni.ckAx_check7.Checked, "S", "N").ToString
                            .Item("ar_xcheck8") = IIf(fraEstensioni.ckAx_check8.Checked, "S", "N").ToString
                            .Item("ar_xcheck9") = IIf(fraEstensioni.ckAx_check9.Checked, "S", "N").ToString
                            .Item("ar_xcheck10") = IIf(fraEstensioni.ckAx_check10.Checked, "S", "N").ToString
                        End With
                    Next
                End If
            End If

            ' Runs only when something changed, whether or not the user accepted propagation.
            If bCambiamenti Then
                ' The visible text is saved first so the field can be restored after the two
                ' assignments that follow.
                Dim strConverp As String = Me.edAr_converp.Text
                ' NTSTextDB is set to "0", then "1", then the saved text. The control's value
                ' passes through two distinct values and ends where it began, so the field's net
                ' content is unchanged.
                edAr_converp.NTSTextDB = "0"
                edAr_converp.NTSTextDB = "1"
                edAr_converp.NTSTextDB = strConverp
            End If

        Catch ex As Exception
            ' Any exception from the configuration check, dialog creation, comparison or
            ' write-back lands here. Rows may already be partly updated at that point.
            GestError(ex, Me, "", Me.oApp.InfoError, Me.oApp.ErrorLogFile, True)
        Finally
            ' Runs on every exit path, including the early Return and exceptions, so the table
            ' currently held in dtaAppoggio is cleared and disposed.
            dtaAppoggio.Clear()
            dtaAppoggio.Dispose()
            ' The dialog reference stays Nothing if the handler left before NTSNewFormModal or if
            ' creation failed, so it is disposed only when it was assigned.
            If fraEstensioni IsNot Nothing Then
                fraEstensioni.Dispose()
            End If
            ' Clears the local reference after disposal so the disposed dialog is not referenced
            ' again.
            fraEstensioni = Nothing
        End Try

    End Sub
#End Region

End Class
