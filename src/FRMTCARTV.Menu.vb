' Toolbar handlers for a variant-article form: they act on the current row of whichever grid has
' focus (the three variant levels or the article grid) or open related child windows for the
' selected variant article. Most child-window handlers call Salva() first, so pending edits are
' saved before another window reads the data. They then require a current article row and rebuild
' its full article code by joining the trimmed root code with the trimmed variant codes, up to
' oCleArtv.nNumliv levels. The code and field values are passed to oMenu.RunChild through a
' CLE__CLDP object or a delimited string. Any exception is routed to CLN__STD.GestError.
Imports System.Data.OleDb
Imports System.Drawing.Printing

Imports SytaVan.CLN__STD
Imports SytaVan.CLS__LOGIN
Imports SytaVan.CLS__CONNECTION
Imports SytaVan.CLE__CLDP
Imports SytaVan.CLE__APP
Imports SytaVan.CLN__CLASS
Imports SytaVan.CLE__LOG
Imports SytaVan.CLE__WRN
Imports SytaVan.CLE__TXT
Imports SytaVan.CLE__CRT
Imports SytaVan.CLI__PARAMS
Imports TMasterForm
Imports SytaVan.CLN__DATA
Imports SytaVan.CLE__DOC
Imports SytaVan.CLS__CNFG.CLS__LST

Partial Public Class FRMTCARTV
    Inherits FRM__CHIL

#Region " Gestione comandi e menu' "

#Region "tlbRecordRipristina_ItemClick"

	''' <summary>
	''' Grids are tested in the fixed order Var1, Var2, Var3, Artico, so only the first focused grid
	''' is restored; if none has focus, nothing happens.
	''' </summary>
	Public Overridable Sub tlbRecordRipristina_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tlbRecordRipristina.ItemClick
		Try
			If grVar1.Focused Then
				' The Before step can veto the restore, and the handler then leaves without
				' touching the data; the After step runs only once the row has been reloaded.
				If Not grvVar1.NTSRipristinaRigaCorrenteBefore(dcVar1,True) Then Exit Sub
				' The connector's position and filter are passed so the restore targets the same
				' row the user sees in the filtered view.
				oCleArtv.Var1Ripristina(dcVar1.Position, dcVar1.Filter)
				grvVar1.NTSRipristinaRigaCorrenteAfter()
			ElseIf grVar2.Focused Then
				If Not grvVar2.NTSRipristinaRigaCorrenteBefore(dcVar2,True) Then Exit Sub
				oCleArtv.Var2Ripristina(dcVar2.Position, dcVar2.Filter)
				grvVar2.NTSRipristinaRigaCorrenteAfter()
			ElseIf grVar3.Focused Then
				If Not grvVar3.NTSRipristinaRigaCorrenteBefore(dcVar3,True) Then Exit Sub
				oCleArtv.Var3Ripristina(dcVar3.Position, dcVar3.Filter)
				grvVar3.NTSRipristinaRigaCorrenteAfter()
			ElseIf grArtico.Focused Then
				If Not grvArtico.NTSRipristinaRigaCorrenteBefore(dcArtico,True) Then Exit Sub
				oCleArtv.ArticoRipristina(dcArtico.Position, dcArtico.Filter)
				grvArtico.NTSRipristinaRigaCorrenteAfter()
			End If
		Catch ex As Exception
			CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
		End Try

	End Sub 'tlbRecordRipristina_ItemClick


#End Region

#Region "tlbRecordCancella_ItemClick"

	''' <summary>
	''' Each branch follows the same order: require a current row, let oCleArtv veto, ask for
	''' confirmation, remove the row from the grid, persist the deletion, then reload the article
	''' grid.
	''' </summary>
	Public Overridable Sub tlbRecordCancella_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tlbRecordCancella.ItemClick
        Dim response As DialogResult, strArcart As String = ""
		Try
			If grVar1.Focused Then
				If grvVar1.NTSGetCurrentDataRow() Is Nothing Then Exit Sub
				' TestPreCancella can block the deletion before the user is even asked to confirm.
				If Not oCleArtv.Var1TestPreCancella(grvVar1.NTSGetCurrentDataRow()) Then Exit Sub
				' The dialog defaults to No, so pressing Enter does not delete; the text says
				' articles linked to the variant are deleted as well.
				response = oApp.MsgBoxInfoYesNo_DefNo(oApp.Tr(Me, 128802015825896427 _
						, "ATTENZIONE! Confermi la CANCELLAZIONE DEFINITIVA della variante |" + NTSCStr(grvVar1.NTSGetCurrentDataRow.Item("xx_codvar1")) + "| del livello 1 e degli articoli ad essa collegata?"))
				If response = DialogResult.Yes Then
					' If the grid refuses to delete the row, nothing is saved and the article grid
					' is not reloaded.
					If Not grvVar1.NTSDeleteRigaCorrente(dcVar1, False, Nothing) Then Exit Sub
					' Var1Salva(True) writes the removal to the database; the grid deletion alone
					' only changes the in-memory row.
					oCleArtv.Var1Salva(True)
					' The article grid is reopened because removing a variant also affects the
					' articles built from it.
					ArticoApri()
				End If

			ElseIf grVar2.Focused Then
				If grvVar2.NTSGetCurrentDataRow() Is Nothing Then Exit Sub
				If Not oCleArtv.Var2TestPreCancella(grvVar2.NTSGetCurrentDataRow()) Then Exit Sub
				response = oApp.MsgBoxInfoYesNo_DefNo(oApp.Tr(Me, 128624206919686249 _
						, "ATTENZIONE! Confermi la CANCELLAZIONE DEFINITIVA della variante |" + NTSCStr(grvVar2.NTSGetCurrentDataRow.Item("xx_codvar2")) + "| del livello 2 e degli articoli ad essa collegata?"))
				If response = DialogResult.Yes Then
					If Not grvVar2.NTSDeleteRigaCorrente(dcVar2, False, Nothing) Then Exit Sub
					oCleArtv.Var2Salva(True)
					ArticoApri()
				End If

			ElseIf grVar3.Focused Then
				If grvVar3.NTSGetCurrentDataRow() Is Nothing Then Exit Sub
				If Not oCleArtv.Var3TestPreCancella(grvVar3.NTSGetCurrentDataRow()) Then Exit Sub
				response = oApp.MsgBoxInfoYesNo_DefNo(oApp.Tr(Me, 128624206940103909 _
						, "ATTENZIONE! Confermi la CANCELLAZIONE DEFINITIVA della variante |" + NTSCStr(grvVar3.NTSGetCurrentDataRow.Item("xx_codvar3")) + "| del livello 3 e degli articoli ad essa collegata?"))
				If response = DialogResult.Yes Then
					If Not grvVar3.NTSDeleteRigaCorrente(dcVar3, False, Nothing) Then Exit Sub
					oCleArtv.Var3Salva(True)
					ArticoApri()
				End If

			ElseIf grArtico.Focused Then
				If grvArtico.NTSGetCurrentDataRow() Is Nothing Then Exit Sub
				If Not oCleArtv.ArticoTestPreCancella(grvArtico.NTSGetCurrentDataRow()) Then Exit Sub
				response = oApp.MsgBoxInfoYesNo_DefNo(oApp.Tr(Me, 128624206961456729 _
						, "ATTENZIONE! Confermi la CANCELLAZIONE DEFINITIVA del articolo |" + NTSCStr(grvArtico.NTSGetCurrentDataRow.Item("ar_codart")) + "| ?"))
				If response = DialogResult.Yes Then
	                ' The full code must be built before NTSDeleteRigaCorrente runs, while the
	                ' deleted article is still the current row. For example, with nNumliv 2, root
	                ' "AB " and variants "01" and "R", the result is "AB01R". An nNumliv outside 1
	                ' to 3 leaves the code empty.
	                Select Case oCleArtv.nNumliv
		                Case 1
							strArcart =  oCleArtv.strArtvCodroot.Trim  & NTSCStr(grvArtico.NTSGetCurrentDataRow.Item("ar_codvar1")).Trim
		                Case 2
							strArcart = oCleArtv.strArtvCodroot.Trim _
										& NTSCStr(grvArtico.NTSGetCurrentDataRow.Item("ar_codvar1")).Trim _
										& NTSCStr(grvArtico.NTSGetCurrentDataRow.Item("ar_codvar2")).Trim
		                Case 3
							strArcart = oCleArtv.strArtvCodroot.Trim _
										& NTSCStr(grvArtico.NTSGetCurrentDataRow.Item("ar_codvar1")).Trim _
										& NTSCStr(grvArtico.NTSGetCurrentDataRow.Item("ar_codvar2")).Trim _
										& NTSCStr(grvArtico.NTSGetCurrentDataRow.Item("ar_codvar3")).Trim
	                End Select

					' A refused grid deletion exits before anything is saved or any link is
					' removed.
					If Not grvArtico.NTSDeleteRigaCorrente(dcArtico, False, Nothing) Then Exit Sub
					oCleArtv.ArticoSalva(True)
					' The links are removed only after ArticoSalva has persisted the article
					' deletion, using the code captured earlier.
					oCleArtv.CancellaArtacce(strArcart) ' Cancella il collegamento con articoli in distinta
					ArticoApri()
				End If
			End If


		Catch ex As Exception
			CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
		End Try
	End Sub 'tlbRecordCancella_ItemClick


#End Region

#Region "tlbBarcode_ItemClick"

	''' <summary>
	''' Opens the barcode window for the selected variant article and passes it units, packaging,
	''' conversion and phase data read from the form's editors.
	''' </summary>
	Public Overridable Sub tlbBarcode_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tlbBarcode.ItemClick
		Dim oPar As New CLE__CLDP()
		Dim retDs As DataSet = Nothing

		Dim strArcart As String = ""
		Try
			' If saving fails, the barcode window is not opened, so it never works on unsaved
			' data.
			If Not Salva() Then Exit Sub
			If grvArtico.NTSGetCurrentDataRow Is Nothing Then
				oApp.MsgBoxErr(oApp.Tr(Me, 128802015936055497 _
				, "Posizionarsi su una riga valida nell'analitico a varianti prima di chiamare la gestione del Barcode relativo."))
			    Exit sub
            End If

            ' When the article is managed by phases, GetArtfasi fills retDs with an ARTFASI table.
            ' An empty table blocks the call, because barcodes need at least one phase.
            If ckAr_gesfasi.Checked Then
				oCleArtv.GetArtfasi(edAr_codart.Text, retDs)
				If retDs.Tables("ARTFASI").Rows.Count = 0 Then
					oApp.MsgBoxErr(oApp.Tr(Me, 128656991711236834 _
					, "Attenzione!" & ControlChars.NewLine _
					& "L'articolo è gestito a 'Fasi', mentre non sono stati indicati dati validi in 'Fasi articolo'." & ControlChars.NewLine _
					& "Indicare le fasi prima di passare alla gestione dei 'Codici a barre'."))
					Exit sub
				End If
			End If

            ' Same code construction as in the delete handler; the number of variant parts
            ' appended follows nNumliv.
            Select Case oCleArtv.nNumliv
				Case 1
					strArcart = _
						Trim(oCleArtv.strArtvCodroot) + _
						Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow.Item("ar_codvar1")))
				Case 2
					strArcart = _
						Trim(oCleArtv.strArtvCodroot) + _
						Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow.Item("ar_codvar1"))) + _
						Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow.Item("ar_codvar2")))
				Case 3
					strArcart = _
						Trim(oCleArtv.strArtvCodroot) + _
						Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow.Item("ar_codvar1"))) + _
						Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow.Item("ar_codvar2"))) + _
						Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow.Item("ar_codvar3")))
			End Select
            ' strPar1 identifies the calling program; strPar2 carries the joined article code
            ' built above.
            With oPar
                .strPar1 = "BNTCARTV"
                .strPar2 = strArcart
                .strPar3 = edAr_unmis.Text
                .strPar4 = edAr_confez2.Text
                .strPar5 = edAr_unmis2.Text
                .dPar1 = NTSCDec(edAr_qtacon2.Text)
                .dPar2 = NTSCDec(edAr_conver.Text)
                .bPar1 = ckAr_gesfasi.Checked
                ' Numeric editors are converted with NTSCInt/NTSCDec, so non-numeric text reaches
                ' the child window as whatever those helpers return instead of raising an error
                ' here.
                .dPar3 = NTSCInt(edAr_ultfase.Text)
                .dPar4 = NTSCDec(edAr_codtagl.Text)

			End With			

            ' The barcode window is opened with the same "BNMGARMD" value also used by the
            ' warehouse-articles window below.
            oMenu.RunChild("SytaVan", "FRMMGBARC", "", DittaCorrente, "", "BNMGARMD", oPar, "", True, True)
		Catch ex As Exception
			CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
		End Try

	End Sub 'tlbBarcode_ItemClick

#End Region

#Region "tlbOle_ItemClick"

	''' <summary>
	''' Opens the window of objects associated with the selected variant article, identified by a
	''' delimited parameter string.
	''' </summary>
	Public Overridable Sub tlbOle_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tlbOle.ItemClick
		Dim strCodart As String = ""
        Dim strParam As String = ""
        Try
            If Not Salva() Then Exit Sub
            If grvArtico.NTSGetCurrentDataRow Is Nothing Then
				oApp.MsgBoxErr(oApp.Tr(Me, 128588515377159658 _
				, "Posizionarsi su una riga valida nell'analitico a varianti prima di chiamare la gestione degli oggetti OLE relativi."))
			    Exit sub
            End If

            Select Case oCleArtv.nNumliv
				Case 1
					strCodart = _
						Trim(oCleArtv.strArtvCodroot) + _
						Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow.Item("ar_codvar1")))
				Case 2
					strCodart = _
						Trim(oCleArtv.strArtvCodroot) + _
						Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow.Item("ar_codvar1"))) + _
						Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow.Item("ar_codvar2")))
				Case 3
					strCodart = _
						Trim(oCleArtv.strArtvCodroot) + _
						Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow.Item("ar_codvar1"))) + _
						Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow.Item("ar_codvar2"))) + _
						Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow.Item("ar_codvar3")))
			End Select
            ' If the code is blank, for example when nNumliv is not 1 to 3 or every part is empty,
            ' no window is opened and no message is shown.
            If Not (strCodart.Trim = "") Then
                ' The parameter string is "§"-separated, with the article code as its last field,
                ' e.g. "APRI§A§0§AB01R".
                strParam = "APRI§A§0§" & strCodart
                oMenu.RunChild("BS__AOLE", "CLS__AOLE", oApp.Tr(Me, 128575012873982601, "Oggetti associati"), DittaCorrente, "", "", Nothing, strParam, True, True)
            End If
        Catch ex As Exception
            CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try

    End Sub 'tlbOle_ItemClick

#End Region


#Region "tlbStampaEtichette_ItemClick"

    ''' <summary>
    ''' Opens label printing for the selected variant article with a key of the form
    ''' "ART;&lt;code&gt;;&lt;copies&gt;;", where the code and copy fields are fixed-width.
    ''' </summary>
    Public Overridable Sub tlbStampaEtichette_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tlbStampaEtichette.ItemClick
        Dim strCodartF As String = ""
        Dim strKey As String
        Dim strNumCopie As String
        Dim nNumCopie As Integer
        Try
            If Not Salva() Then Exit Sub
            If grvArtico.NTSGetCurrentDataRow Is Nothing Then
                oApp.MsgBoxErr(oApp.Tr(Me, 128588515431534658 _
                    , "Posizionarsi su una riga valida nell'analitico a varianti prima di chiamare la gestione dellle stampe etichette"))
                Exit Sub
            End If
            Select Case oCleArtv.nNumliv
                Case 1
                    ' CodartMaxLen spaces are appended so the code is at least that long; they are
                    ' cut back to size further down.
                    strCodartF = Trim(oCleArtv.strArtvCodroot) + Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow.Item("ar_codvar1"))) + "".PadLeft(CodartMaxLen)

                Case 2
                    strCodartF = Trim(oCleArtv.strArtvCodroot) + Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow.Item("ar_codvar1"))) + Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow.Item("ar_codvar2"))) + "".PadLeft(CodartMaxLen)
                Case 3
                    strCodartF = Trim(oCleArtv.strArtvCodroot) + Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow.Item("ar_codvar1"))) + Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow.Item("ar_codvar2"))) + Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow.Item("ar_codvar3"))) + "".PadLeft(CodartMaxLen)

            End Select

            ' Trim ignores the appended padding, so this still detects a code whose real parts are
            ' all blank or an nNumliv outside 1 to 3.
            If Not (strCodartF.Trim = "") Then
				' Forces the code to exactly CodartMaxLen characters, padding short codes and
				' cutting long ones; if CodartMaxLen were 10, "AB01R" would become "AB01R"
				' followed by five spaces.
				strCodartF = strCodartF.PadRight(CodartMaxLen).Substring(0, CodartMaxLen)
				nNumCopie = 1
				' The copy count becomes a right-aligned 9-character field, "        1"; Right
				' then keeps at most the last nine characters.
				strNumCopie = nNumCopie.ToString.PadLeft(9)
				strNumCopie = Strings.Right(strNumCopie, 9)

				strKey = "ART;" & strCodartF & ";" & strNumCopie & ";"
				oMenu.RunChild("BSMGETTE", "CLSMGETTE", oApp.Tr(Me, 128575004651798150, "Stampa etichette articoli") _
				, DittaCorrente, "", "", Nothing, strKey, True, True)
			End If

		Catch ex As Exception
			CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
		End Try

    End Sub 'tlbStampaEtichette_ItemClick
    
#End Region
   
#Region "tlbRicalcolaListini_ItemClick"

    ''' <summary>
    ''' Opens price-list recalculation for the root or variant article, taking currency, phase,
    ''' date, unit and net flag from the current row of the ceListini grid.
    ''' </summary>
    Public Overridable Sub tlbRicalcolaListini_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tlbRicalcolaListini.ItemClick
        Dim oPar As New CLE__CLDP()
        Dim dQtaDare As Decimal = 0
        Dim strArticoSpez As String = ""
        Try


            ' This check runs before Salva(), so a missing price-list relation code stops the
            ' action without saving.
            If CLN__STD.NTSCInt(edAr_codpdon.Text) = 0 Then
                oApp.MsgBoxInfo(oApp.Tr(Me, 128578173195743576, "Inserire il codice relazione listini prima di procedere con l'elaborazione."))
                Exit Sub
            End If
            If Not Salva() Then
                Exit Sub
            End If
            ' When the validity-date option is off, it is switched on and the handler exits, so
            ' the user has to pick a date and start the command again.
            If Not ceListini.opValDay.Checked Then
                ceListini.opValDay.Checked = True
                oApp.MsgBoxInfo(oApp.Tr(Me, 128582485064375819, "Selezionare la data di validità prima di passare al ricalcolo dei listini."))
                Exit Sub
            End If

            ' A current article row is needed only when strPrevar is "1" or "S"; with "N", the
            ' root code alone is used.
            If (oCleArtv.strPrevar = "1" Or oCleArtv.strPrevar = "S") And grvArtico.NTSGetCurrentDataRow Is Nothing Then
                oApp.MsgBoxErr(oApp.Tr(Me, 130953100000000010, "Posizionarsi su una riga valida nell'analitico a varianti prima di procedere con il ricalcolo dei listini."))
                Exit Sub
            End If
            ' The code depends on strPrevar and not on nNumliv: "S" always joins all three variant
            ' fields, and any other value leaves the code empty.
            Select Case oCleArtv.strPrevar
                Case "N" ' Nessuna 
                    ' Unlike the other cases, the root code is passed as is, without Trim.
                    strArticoSpez = oCleArtv.strArtvCodroot
                Case "1"
                    strArticoSpez = Trim(oCleArtv.strArtvCodroot) + Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow.Item("ar_codvar1")))
                Case "S"
                    strArticoSpez = Trim(oCleArtv.strArtvCodroot) + Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow.Item("ar_codvar1"))) + Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow.Item("ar_codvar2"))) + Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow.Item("ar_codvar3")))
            End Select


			oPar.Ditta = DittaCorrente
			oPar.strNomProg = "BSTCARTV"
			oPar.dPar1 = 0
            ' The currency is 0 when the euro option is checked, otherwise the integer from
            ' edCodvalu, converted to Decimal for dPar2.
            oPar.dPar2 = NTSCDec(IIf(ceListini.opValEur.Checked, 0, NTSCInt(ceListini.edCodvalu.Text)))
            ' Phase, date, unit and net flag all come from the row currently selected in the
            ' ceListini price-list grid.
            oPar.dPar3 = NTSCInt(ceListini.grvList.NTSGetCurrentDataRow.Item("lc_fase"))
            oPar.dPar4 = 1
            oPar.dPar5 = dQtaDare
            oPar.strPar1 = strArticoSpez
            ' The date is passed as text in the short date format of the current culture.
            oPar.strPar2 = NTSCDate(ceListini.grvList.NTSGetCurrentDataRow.Item("lc_datagg")).ToShortDateString
            oPar.strPar3 = NTSCStr(ceListini.grvList.NTSGetCurrentDataRow.Item("lc_unmis"))
            oPar.strPar4 = NTSCStr(ceListini.grvList.NTSGetCurrentDataRow.Item("lc_netto"))

            oMenu.RunChild("SytaVan", "FRMMGRCPR", "", DittaCorrente, "", "BNMGRCPR", oPar, "", True, True)

        Catch ex As Exception
            CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub 'tlbRicalcolaListini_ItemClick

#End Region

#Region "tlbArticoliMagazzino_ItemClick"

	''' <summary>
	''' Opens the warehouse-articles window for the selected variant article, passing the phase
	''' flag, the last-phase text and the code from edAr_codtagl.
	''' </summary>
	Public Overridable Sub tlbArticoliMagazzino_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tlbArticoliMagazzino.ItemClick
        Dim oPar As New CLE__CLDP()
        Dim strArtic As String = ""
        Try
            If Not Salva() Then Exit Sub
            If grvArtico.NTSGetCurrentDataRow Is Nothing Then
                oApp.MsgBoxErr(oApp.Tr(Me, 128588515495753408 _
                , "Posizionarsi su una riga valida nell'analitico a varianti prima di chiamare la gestione degli articoli magazzino"))
                Exit Sub
            End If

            Select Case oCleArtv.nNumliv
                Case 1
                    strArtic = Trim(oCleArtv.strArtvCodroot) + Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow.Item("ar_codvar1")))
                Case 2
                    strArtic = Trim(oCleArtv.strArtvCodroot) + Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow.Item("ar_codvar1"))) + Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow.Item("ar_codvar2")))
                Case 3
                    strArtic = Trim(oCleArtv.strArtvCodroot) + Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow.Item("ar_codvar1"))) + Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow.Item("ar_codvar2"))) + Trim(NTSCStr(grvArtico.NTSGetCurrentDataRow.Item("ar_codvar3")))
            End Select

            ' strPar1 names the caller, as in the barcode handler; strPar3 carries the joined
            ' article code.
            oPar.strPar1 = "BNTCARTV"
            oPar.bPar1 = ckAr_gesfasi.Checked
            oPar.strPar2 = edAr_ultfase.Text
            oPar.strPar3 = strArtic
            oPar.dPar1 = NTSCInt(edAr_codtagl.Text)

            ' The child window is opened with the CLE__CLDP object as its parameters and an empty
            ' string parameter.
            oMenu.RunChild("SytaVan", "FRMMGARMA", "", DittaCorrente, "", "BNMGARMD", oPar, "", True, True)


        Catch ex As Exception
            CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub 'tlbArticoliMagazzino_ItemClick

#End Region


#End Region


End Class
