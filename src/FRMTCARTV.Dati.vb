' Code that fills the variant and article grids from datasets loaded by oCleArtv, opens related
' child windows, and reacts to a few control events. VarNuovo/VarApri and ArticoNuovo/ArticoApri
' all follow the same steps: ask oCleArtv to fill the datasets, rebind each binding source, clear
' pending changes, then attach the grid. The bill-of-materials zoom and recordScorte both call
' Salva before calling oMenu.RunChild. The two linked-navigation handlers split a §-separated
' message, switch tab page, set the filters and select the first matching grid row. DatiCambiati
' compares two date strings at day precision.
Imports SytaVan.CLN__STD

Partial Public Class FRMTCARTV
    Inherits FRM__CHIL

#Region "Datata"
    ' Personalizza creando nuove variabili e inizializzandole in condizione OnDemand.

#End Region

    ''' <summary>
    ''' Returns False when oCleArtv cannot prepare the new-record datasets. If an exception reaches
    ''' GestError, the function also returns False, because that is the Boolean default when nothing
    ''' is assigned.
    ''' </summary>
    Public Overridable Function VarNuovo() As Boolean
        Try
            If oCleArtv.VarNuovo(dsVar1, dsVar2, dsVar3) = False Then
                VarNuovo = False
                Exit Function
            End If
            ' carica datasource
            dcVar1.DataSource = Nothing
            dcVar1.DataSource = dsVar1.Tables("ARTVAR")
            ' AcceptChanges marks the freshly loaded rows as unchanged, so they do not count as
            ' pending edits.
            dsVar1.AcceptChanges()
            grVar1.DataSource = dcVar1

            ' Level 2 is bound when nNumliv is 2 or 3, and level 3 only when it is exactly 3. For
            ' example, with nNumliv = 2, grVar1 and grVar2 are rebound and grVar3 keeps whatever
            ' it had.
            If oCleArtv.nNumliv >= 2 Then
                dcVar2.DataSource = Nothing
                dcVar2.DataSource = dsVar2.Tables("ARTVAR")
                dsVar2.AcceptChanges()
                grVar2.DataSource = dcVar2
            End If
            If oCleArtv.nNumliv = 3 Then
                dcVar3.DataSource = Nothing
                dcVar3.DataSource = dsVar3.Tables("ARTVAR")
                dsVar3.AcceptChanges()
                grVar3.DataSource = dcVar3
            End If
            Return True
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile)
        End Try
    End Function

    ''' <summary>
    ''' Same load, rebind and accept steps as VarNuovo, applied to the single ARTICO table.
    ''' </summary>
    Public Overridable Function ArticoNuovo() As Boolean
        Try
            If oCleArtv.ArticoNuovo(dsArtico) = False Then
                ArticoNuovo = False
                Exit Function
            End If
            ' carica datasource
            dcArtico.DataSource = Nothing
            dcArtico.DataSource = dsArtico.Tables("ARTICO")
            dsArtico.AcceptChanges()
            grArtico.DataSource = dcArtico
            Return True
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile)
        End Try
    End Function

    ''' <summary>
    ''' Mirrors VarNuovo, but oCleArtv loads existing data for DittaCorrente instead of preparing
    ''' new records.
    ''' </summary>
    Public Overridable Function VarApri() As Boolean
        Try
            If oCleArtv.VarApri(DittaCorrente, dsVar1, dsVar2, dsVar3) = False Then
                VarApri = False
                Exit Function
            End If
            ' carica datasource
            dcVar1.DataSource = Nothing
            dcVar1.DataSource = dsVar1.Tables("ARTVAR")
            dsVar1.AcceptChanges()
            grVar1.DataSource = dcVar1

            If oCleArtv.nNumliv >= 2 Then
                dcVar2.DataSource = Nothing
                dcVar2.DataSource = dsVar2.Tables("ARTVAR")
                dsVar2.AcceptChanges()
                grVar2.DataSource = dcVar2
            End If

            If oCleArtv.nNumliv = 3 Then
                dcVar3.DataSource = Nothing
                dcVar3.DataSource = dsVar3.Tables("ARTVAR")
                dsVar3.AcceptChanges()
                grVar3.DataSource = dcVar3
            End If
            Return True
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile)
        End Try
    End Function

    ''' <summary>
    ''' Loads the existing articles for DittaCorrente, then rebinds grArtico the same way as
    ''' ArticoNuovo.
    ''' </summary>
    Public Overridable Function ArticoApri() As Boolean
        Try
            If oCleArtv.ArticoApri(DittaCorrente, dsArtico) = False Then
                ArticoApri = False
                Exit Function
            End If
            ' carica datasource
            dcArtico.DataSource = Nothing
            dcArtico.DataSource = dsArtico.Tables("ARTICO")
            dsArtico.AcceptChanges()
            grArtico.DataSource = dcArtico
            Return True
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile)
        End Try
    End Function

    Public Overridable Sub edAr_coddb_NTSZoomGest(ByVal sender As Object, ByRef e As NTSEventArgs) Handles edAr_coddb.NTSZoomGest
        Dim strCodart As String
        Dim chiave As String
        Try
            ' Only the OPEN event is handled here. Every other event type leaves ZoomHandled
            ' untouched.
            If e.TipoEvento = "OPEN" Then
                ' The current record must be saved before the bill of materials opens. If saving
                ' fails, the zoom is still marked handled so nothing else runs.
                If Salva() = False Then
                    e.ZoomHandled = True
                    Exit Sub
                End If
                strCodart = edAr_codart.Text
                If strCodart.Trim <> "" Then
                    ' The key is "APRI;" followed by the article code, padded or cut to exactly
                    ' CodartMaxLen characters, today's date as dd/MM/yyyy, and two fields of nine
                    ' zeros. For example, with CodartMaxLen 5 and code "AB", it starts "APRI;AB
                    ' ,".
                    chiave = "APRI;" & strCodart.PadRight(CodartMaxLen).Substring(0, CodartMaxLen) & "," & Now.ToString("dd/MM/yyyy") & "," & "".PadLeft(9, "0"c) & ",000000000"
                    oMenu.RunChild("BSDBDIBA", "CLSDBDIBA", oApp.Tr(Me, 128557642245856788, "Distinta Base"), DittaCorrente, "", "", Nothing, chiave, True, True)
                End If
                ' Marked handled even when the article code is blank, so a blank code simply does
                ' nothing.
                e.ZoomHandled = True
            End If
            Exit Sub
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile)
        End Try
    End Sub

    Public Overridable Sub edAr_note_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles edAr_note.Enter
        Try
            ' Enter-as-Tab is turned off while the notes field has focus; the Leave handler below
            ' turns it back on.
            Call NTSDisableEnterComeTab()
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile)
        End Try
    End Sub
    Public Overridable Sub edAr_note_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles edAr_note.Leave
        Try
            Call NTSEnableEnterComeTab()
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only after the stock child window has been launched. A failed save, a missing
    ''' variant row or an exception all return False.
    ''' </summary>
    Public Overridable Function recordScorte(ByVal strTipo As String) As Boolean
        Dim oCledip As New CLE__CLDP
        Dim bModello As Boolean
        Dim strCodart As String = ""
        Dim strDescr As String = ""


        Try
            If Salva() = False Then
                Exit Try
            End If

            ' For variants, a current row in the article grid is required, because the code and
            ' description are read from it.
            If strTipo = "VARIANTE" And grvArtico.NTSGetCurrentDataRow Is Nothing Then
                oApp.MsgBoxErr(oApp.Tr(Me, 128655918614768898, "Posizionarsi su una riga valida nell'analitico a varianti prima di chiamare la gestione delle scorte variante."))
                Exit Try
            End If

            Select Case strTipo
                Case "MODELLO"
                    bModello = True
                    strCodart = edAr_codart.Text
                    strDescr = edAr_descr.Text
                Case "VARIANTE"
                    bModello = False

                    Select Case oCleArtv.nNumliv
                        Case 1
                            ' The variant code is the trimmed root followed by the trimmed variant
                            ' codes for each level. For example, root "ABC" with ar_codvar1 "01"
                            ' and ar_codvar2 "R" at nNumliv 2 gives "ABC01R". Any other nNumliv
                            ' leaves the code empty.
                            strCodart = Trim(oCleArtv.strArtvCodroot) & Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow("ar_codvar1")))
                        Case 2
                            strCodart = Trim(oCleArtv.strArtvCodroot) & Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow("ar_codvar1"))) & Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow("ar_codvar2")))
                        Case 3
                            strCodart = Trim(oCleArtv.strArtvCodroot) & Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow("ar_codvar1"))) & Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow("ar_codvar2"))) & Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow("ar_codvar3")))
                    End Select
                    ' The two description columns are joined with no separator.
                    strDescr = NTSCStr(grvArtico.NTSGetCurrentDataRow("ar_descr")) & NTSCStr(grvArtico.NTSGetCurrentDataRow("ar_desint"))
            End Select

            ' Any strTipo other than MODELLO or VARIANTE reaches this point with an empty code and
            ' description and bModello False, and the child still opens.
            oCledip.strPar1 = "BNTCARTV"
            oCledip.bPar1 = bModello
            oCledip.strPar2 = strCodart
            oCledip.strPar3 = strDescr
            ' NTSCInt converts the text of edAr_codtagl, and the result is stored in the decimal
            ' parameter.
            oCledip.dPar1 = NTSCInt(edAr_codtagl.Text)
            oCledip.strPar4 = lbXx_codtagl.Text

            oMenu.RunChild("SytaVan", "FRMTCSCOR", "", DittaCorrente, "", "BNMGARMD", oCledip, "", True, True)
            Return True

        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile)
        End Try
    End Function

    ''' <summary>
    ''' edAr_converp is editable only while ckAr_staetip is checked.
    ''' </summary>
    Public Overridable Sub ckAr_staetip_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckAr_staetip.CheckedChanged
        Try
            edAr_converp.Enabled = ckAr_staetip.Checked
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile)
        End Try
    End Sub

    Public Overridable Function CaricaClassificazione() As Boolean
        Try
            Dim row As DataRow

            ' Reads the ARTICO row at dcArtv's current position, so that position must be valid in
            ' dsArtv.
            row = dsArtv.Tables("ARTICO").Rows(dcArtv.Position)

            ' All five classification codes are trimmed before oCleArtv looks up the description.
            lbClassifica.Text = oCleArtv.GetArtclasDescr(NTSCStr(row("ar_codcla1")).Trim, NTSCStr(row("ar_codcla2")).Trim, NTSCStr(row("ar_codcla3")).Trim, NTSCStr(row("ar_codcla4")).Trim, NTSCStr(row("ar_codcla5")).Trim)
            CaricaClassificazione = True
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile)
        End Try
    End Function
    ''' <summary>
    ''' The message needs at least five §-separated fields: 0 is the account, 1 the article, 2 the
    ''' promo flag (read with CBool), 3 the quantity and 4 the validity date. Fewer fields raise an
    ''' index error, which ends in GestError.
    ''' </summary>
    Public Overridable Sub ceListini_VaiScontoCollegato(ByVal sender As Object, ByRef e As NTSEventArgs)
        Dim ar() As String = Nothing
        Dim i As Integer = 0
        Try
            ar = e.Message.Split("§"c)
            tsArtv.SelectedTabPage = NtsTabPage7
            ceSconti.ckPromo.Checked = CBool(ar(2))
            ceSconti.opValDay.Checked = True
            ceSconti.edDtval.Text = ar(4)
            ceSconti.cbTiposconti.SelectedValue = "4"
            ' Selects the first discount row whose account and article match and whose range from
            ' so_daquant to so_aquant includes the quantity. For example, quantity 10 matches a
            ' 5–20 row. If no row matches, the position stays unchanged.
            For i = 0 To ceSconti.dcScon.List.Count - 1
                If CType(ceSconti.dcScon(i), DataRowView)("so_conto").ToString = ar(0) And CType(ceSconti.dcScon(i), DataRowView)("so_codart").ToString = ar(1) And NTSCDec(CType(ceSconti.dcScon(i), DataRowView)("so_daquant")) <= NTSCDec(ar(3)) And NTSCDec(CType(ceSconti.dcScon(i), DataRowView)("so_aquant")) >= NTSCDec(ar(3)) Then
                    ceSconti.dcScon.Position = i
                    Exit For
                End If
            Next i

        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile)
        End Try
    End Sub

    ''' <summary>
    ''' Counterpart of ceListini_VaiScontoCollegato: it reads the same message layout and drives the
    ''' price-list control instead.
    ''' </summary>
    Public Overridable Sub ceSconti_VaiListinoCollegato(ByVal sender As Object, ByRef e As NTSEventArgs)
        Dim ar() As String = Nothing
        Dim i As Integer = 0
        Dim dtbCli As New DataTable
        Try
            ar = e.Message.Split("§"c)
            tsArtv.SelectedTabPage = NtsTabPage6
            ceListini.ckPromo.Checked = CBool(ar(2))
            ceListini.opValDay.Checked = True
            ceListini.edDtval.Text = ar(4)
            ceListini.edCodvalu.Text = "0"
            ceListini.opValEur.Checked = True
            ' "C" is only the fallback; it is replaced below by the account's an_tipo when the
            ' ANAGRA lookup finds the account.
            ceListini.cbTipolistino.SelectedValue = "C"
            oMenu.ValCodiceDb(ar(0), DittaCorrente, "ANAGRA", "N", "", dtbCli, "", "", "")
            If dtbCli.Rows.Count > 0 Then
                ceListini.cbTipolistino.SelectedValue = dtbCli.Rows(0).Item("an_tipo").ToString
            End If
            ' The lookup table is only needed for an_tipo, so it is emptied right after use.
            dtbCli.Clear()

            ' Same range match as on the discounts side, using the lc_ columns.
            For i = 0 To ceListini.dcList.List.Count - 1
                If CType(ceListini.dcList(i), DataRowView)("lc_conto").ToString = ar(0) And CType(ceListini.dcList(i), DataRowView)("lc_codart").ToString = ar(1) And NTSCDec(CType(ceListini.dcList(i), DataRowView)("lc_daquant")) <= NTSCDec(ar(3)) And NTSCDec(CType(ceListini.dcList(i), DataRowView)("lc_aquant")) >= NTSCDec(ar(3)) Then
                    ceListini.dcList.Position = i
                    Exit For
                End If
            Next i

        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile)
        End Try
    End Sub
    ''' <summary>
    ''' Two blank strings mean no change, and exactly one blank means a change. When both are
    ''' filled, they are compared as dates by their short date strings, so two times on the same day
    ''' return False. If an exception reaches GestError, the result is False.
    ''' </summary>
    Public Overridable Function DatiCambiati(ByVal str1 As String, ByVal str2 As String) As Boolean
        Try
            If str1.Trim = "" And str2.Trim = "" Then
                DatiCambiati = False
                Exit Function
            End If
            If str1.Trim <> "" And str2.Trim = "" Then
                DatiCambiati = True
                Exit Function
            End If
            If str1.Trim = "" And str2.Trim <> "" Then
                DatiCambiati = True
                Exit Function
            End If
            If NTSCDate(str1).ToShortDateString <> NTSCDate(str2).ToShortDateString Then
                DatiCambiati = True
                Exit Function
            End If

            DatiCambiati = False
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile)
        End Try
    End Function
End Class
