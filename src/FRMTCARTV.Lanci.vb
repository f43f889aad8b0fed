Imports SytaVan.CLN__STD
Imports SytaVan.CLE__STD
Imports SytaVan.CLN__CFG
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports SytaVan.CLE__APP


Partial Public Class FRMTCARTV
  Inherits FRM__CHIL

  ''' <summary>
  ''' Hands duplication to Apri with the flags False, True and stops if it returns False; as in each
  ''' handler here, any exception is passed to GestError.
  ''' </summary>
  Public Overridable Sub tlbDuplica_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles tlbDuplica.ItemClick
    Try

      If Not Apri(False, True) Then
        Exit Sub
      End If

    Catch ex As Exception
      GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
    End Try

  End Sub

#Region "Tasti funzione Scorte"

  ''' <summary>
  ''' Both stock buttons share recordScorte and differ only in the scope string passed: "MODELLO"
  ''' here, "VARIANTE" in the next handler.
  ''' </summary>
  Public Overridable Sub tlbScorteModello_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles tlbScorteModello.ItemClick
    Try
      recordScorte("MODELLO")

    Catch ex As Exception
      GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
    End Try

  End Sub

  Public Overridable Sub tlbScorteVariante_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles tlbScorteVariante.ItemClick
    Try
      recordScorte("VARIANTE")

    Catch ex As Exception
      GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
    End Try
  End Sub

#End Region

  Public Overridable Sub tlbDisponibilita_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles tlbDisponibilita.ItemClick
    Dim oCledip As New CLE__CLDP

    Try
      oCledip.Ditta = Me.DittaCorrente
      oCledip.strNomProg = "BSTCARTV"
      ' Builds a pipe-delimited parameter string for the availability child form, with the article
      ' root code in two consecutive fields, then the token ARTPROXTC and a 20-character flag
      ' block of six "S" followed by fourteen "N".
      oCledip.strParam = "".PadLeft(12) & "|" & "".PadLeft(12, "z"c) & "|" & oCleArtv.strArtvCodroot & "|" & oCleArtv.strArtvCodroot & "|0|9999|" & "".PadLeft(18) & "|" & "".PadLeft(18, "z"c) & "|0|999999999|0|999999999|0|9999|ARTPROXTC|" & "".PadLeft(6, "S"c) & "".PadLeft(14, "N"c) & "|0|0"
      oMenu.RunChild("SytaVan", "FRMTCDIPT", "", Me.DittaCorrente, "", "BNTCDIPT", oCledip, "", True, True)

    Catch ex As Exception
      GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
    End Try
  End Sub

  Public Overridable Sub tlbDisponibilitaMag_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles tlbDisponibilitaMag.ItemClick
    Dim oCledip As New CLE__CLDP

    Try
      oCledip.Ditta = Me.DittaCorrente
      oCledip.strNomProg = "BSTCARTV"
      ' Identical to the previous handler's string except for the token before the flag block,
      ' ARTPROTC instead of ARTPROXTC; the rest of the call matches.
      oCledip.strParam = "".PadLeft(12) & "|" & "".PadLeft(12, "z"c) & "|" & oCleArtv.strArtvCodroot & "|" & oCleArtv.strArtvCodroot & "|0|9999|" & "".PadLeft(18) & "|" & "".PadLeft(18, "z"c) & "|0|999999999|0|999999999|0|9999|ARTPROTC|" & "".PadLeft(6, "S"c) & "".PadLeft(14, "N"c) & "|0|0"
      oMenu.RunChild("SytaVan", "FRMTCDIPT", "", Me.DittaCorrente, "", "BNTCDIPT", oCledip, "", True, True)

    Catch ex As Exception
      GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
    End Try
  End Sub

  Public Overridable Sub tlbApriDistintaBase_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles tlbApriDistintaBase.ItemClick
    Dim bPresent As Boolean = False
    Dim dsDb As DataSet = Nothing
    Dim dsArticolo As DataSet = Nothing
    Dim strParam As String
    Try
      ' The article must save successfully first; a new, unsaved article is then rejected with a
      ' message, and an empty code ends the handler silently.
      If Not Salva() Then
        Exit Sub
      End If

      If oCleArtv.bNew Then
        oApp.MsgBoxErr(oApp.Tr(Me, 128655898756895366 _
                              , "Questa funzione è attiva per articoli già salvati. Utilizzare prima aggiorna e rimani."))
        Exit Sub
      End If

      If Trim(Me.edAr_codart.Text) = "" Then Exit Sub

      bPresent = False

      ' Controlla se ho già delle Distinte Base che puntano a questo articolo
      oCleArtv.CheckDistintaBase(Me.edAr_codart.Text, dsDb, dsArticolo)

      ' The bill of materials counts as present if DISTBAS already has rows, or, when it has none,
      ' if the ARTICO table returned for the article has rows; this chooses between the APRI and
      ' NUOV modes.
      If dsDb.Tables("DISTBAS").Rows.Count = 0 Then
        If dsArticolo.Tables("ARTICO").Rows.Count > 0 Then bPresent = True
      Else
        bPresent = True
      End If

      If bPresent Then
        ' The code is padded with spaces and cut to exactly CodartMaxLen characters, then followed
        ' by today's short date and two nine-zero fields. For example, code "AB" with a
        ' CodartMaxLen of 5 becomes "AB   ".
        strParam = "APRI;" & Strings.Left(Me.edAr_codart.Text & "".PadLeft(CodartMaxLen, " "c), CodartMaxLen) & "," & Now.ToShortDateString & "," & "".PadLeft(9, "0"c) & "," & "".PadLeft(9, "0"c)
        oMenu.RunChild("BSDBDIBA", "CLSDBDIBA", oApp.Tr(Me, 128655911495013904, _
                      "Distinta Base"), Me.DittaCorrente, "", "", Nothing, strParam, True, True)
      Else
        strParam = "NUOV;" & Strings.Left(Me.edAr_codart.Text & "".PadLeft(CodartMaxLen, " "c), CodartMaxLen) & "," & Now.ToShortDateString & "," & "".PadLeft(9, "0"c) & "," & "".PadLeft(9, "0"c)
        oMenu.RunChild("BSDBDIBA", "CLSDBDIBA", oApp.Tr(Me, 128655910635095122, _
                        "Distinta Base"), Me.DittaCorrente, "", "", Nothing, strParam, True, True)
      End If

      ' Once RunChild returns, re-reads the bill of materials and fills edAr_coddb only when it
      ' was empty and a DISTBAS row now exists for the code.
      If Me.edAr_coddb.Text = "" Then
        ' Controllo che la Distinta Base sia stata effettivamente creata 
        oCleArtv.GetDistintaBase(Me.edAr_codart.Text, dsDb)
        If dsDb.Tables("DISTBAS").Rows.Count > 0 Then
          Me.edAr_coddb.Text = Me.edAr_codart.Text
        End If
      End If

    Catch ex As Exception
      GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
    End Try
  End Sub

#Region "lancio Fasi di produzione"
  Public Overridable Sub tlbFasi_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles tlbFasi.ItemClick
    Dim oCledip As New CLE__CLDP

    Try
      ' Without extended logistics the handler exits with no message. Otherwise the article is
      ' saved first, and articles not managed in phases get an informational message instead.
      If Not oCleArtv.bLogisticaEstesa Then Exit Sub

      If Not Salva() Then Exit Sub

      If Me.ckAr_gesfasi.Checked = False Then
        oApp.MsgBoxInfo(oApp.Tr(Me, 128566047884303214, _
                               "Articolo '|" & Me.edAr_codart.Text & "|' non gestito a fasi." & vbCrLf & "Apertura fasi articolo non possibile."))
        Exit Sub
      End If

      oCledip.strPar1 = "BNTCARTV"
      oCledip.dPar1 = NTSCDec(Me.edAr_perqta.Text)
      oCledip.strPar2 = Me.edAr_codart.Text
      oCledip.strPar3 = ""
      ' The first variant is passed only for a saved article whose grid has a current row;
      ' otherwise strPar3 stays empty.
      If Not oCleArtv.bNew And Not Me.grvArtico.NTSGetCurrentDataRow Is Nothing Then oCledip.strPar3 = NTSCStr(grvArtico.NTSGetCurrentDataRow("ar_codvar1"))
      oMenu.RunChild("SytaVan", "FRMMGFASI", "", Me.DittaCorrente, "", "BNMGARMD", oCledip, "", True, True)
      ' Runs after RunChild returns, whatever the user did in the phases form.
      oCleArtv.UpdateArtfasi()

    Catch ex As Exception
      GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
    End Try
  End Sub
#End Region

#Region "lancio Gestione Lingue"
  Public Overridable Sub tlbLingue_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles tlbLingue.ItemClick
    Dim oCledip As New CLE__CLDP

    Try
      ' A failed save stops the handler, so the languages form only opens after a successful save.
      If Not Salva() Then Exit Sub

      oCledip.strPar1 = "BNTCARTV"
      oCledip.strPar2 = Me.edAr_codart.Text
      oCledip.strPar3 = Me.edAr_flmod.Text
      oCledip.bPar1 = True
      oMenu.RunChild("SytaVan", "FRMMGHLAV", "", Me.DittaCorrente, "", "BNMGARMD", oCledip, "", True, True)

    Catch ex As Exception
      GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
    End Try

  End Sub
#End Region

#Region "lancio Accessori Succedanei"

  Public Overridable Sub tlbAccessoriSuccedanei_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles tlbAccessoriSuccedanei.ItemClick
    Dim oFrmAccessori As FRMMGARTA
    Dim strArtAcc As String = ""
    Dim oCledip As New CLE__CLDP

    oFrmAccessori = Nothing
    Try
      ' Saves only when the save button is both enabled and visible; otherwise a new, unsaved
      ' article ends the handler without saving.
      If Me.tlbSalva.Enabled And Me.tlbSalva.Visible Then
        If Not Salva() Then Exit Sub
      Else
        If oCleArtv.bNew = True Then Exit Sub
      End If

      ' The full article code is the trimmed root followed by the trimmed variant parts, one per
      ' level. For example, root "ABC", ar_codvar1 "01", ar_codvar2 "X" with nNumliv 2 gives
      ' "ABC01X"; any other nNumliv leaves strArtAcc empty.
      Select Case oCleArtv.nNumliv
        Case 1
          strArtAcc = oCleArtv.strArtvCodroot.Trim & NTSCStr(grvArtico.NTSGetCurrentDataRow()("ar_codvar1")).Trim
        Case 2
          strArtAcc = oCleArtv.strArtvCodroot.Trim & NTSCStr(grvArtico.NTSGetCurrentDataRow()("ar_codvar1")).Trim & NTSCStr(grvArtico.NTSGetCurrentDataRow()("ar_codvar2")).Trim
        Case 3
          strArtAcc = oCleArtv.strArtvCodroot.Trim & NTSCStr(grvArtico.NTSGetCurrentDataRow()("ar_codvar1")).Trim & NTSCStr(grvArtico.NTSGetCurrentDataRow()("ar_codvar2")).Trim & NTSCStr(grvArtico.NTSGetCurrentDataRow()("ar_codvar3")).Trim
      End Select

      ' The accessories form receives the code and description, then Init and InitEntity (sharing
      ' oCleArtv), all before ShowDialog.
      oFrmAccessori = DirectCast(NTSNewFormModal("FRMMGARTA"), FRMMGARTA)
      oFrmAccessori.strArtaCodart = strArtAcc
      oFrmAccessori.strArtaDesart = NTSCStr(grvArtico.NTSGetCurrentDataRow()("ar_descr"))
      oFrmAccessori.Init(oMenu, oCledip, Me.DittaCorrente, Nothing)
      oFrmAccessori.InitEntity(oCleArtv)
      oFrmAccessori.ShowDialog()

    Catch ex As Exception
      GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
    Finally
      ' Disposes the modal form in Finally, so it is released even when an exception was handled
      ' above.
      If Not oFrmAccessori Is Nothing Then oFrmAccessori.Dispose()
      oFrmAccessori = Nothing
    End Try
  End Sub

#End Region

End Class
