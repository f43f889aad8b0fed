' Issue 4: variant levels and articles (jobs 15-24), from the window's own handlers.
Public Class TestVarianti

    ''' <summary>
    ''' Empties the database, builds the MAGLIA model from the two level code lists, and optionally
    ''' renames its root. The root is then handed to the form before Apri, because the form opens by
    ''' strRoot. If opening fails, the assertion message joins the application's collected messages
    ''' with "/" so the reason shows.
    ''' </summary>
    Private Function ApriModello(ByVal arLiv1() As String, ByVal arLiv2() As String, Optional ByVal strRoot As String = "MAGLIA") As FRMTCARTV
        SvuotaDb()
        CreaModello("MAGLIA", arLiv1, arLiv2)
        ' Both statements take the same @p0. Every artico row gets strRoot as ar_codart and
        ' ar_codroot, and every artvar row gets it as av_codroot, so the model and its values stay
        ' linked under the new root.
        If strRoot <> "MAGLIA" Then Esegui("UPDATE artico SET ar_codart = @p0, ar_codroot = @p0; UPDATE artvar SET av_codroot = @p0", strRoot)
        Dim frm As FRMTCARTV = AvviaFinestra()
        frm.oCleArtv.strArtvCodroot = strRoot
        Assert.True(frm.Apri(True, False), String.Join("/", AppDi(frm).lstMessaggi))
        Return frm
    End Function

    Private Sub CreaArticolo(ByVal strV1 As String, ByVal strV2 As String)
        ' The article code concatenates root and codes with ||, so "S","R" gives MAGLIASR.
        ' ar_tipotc 'V' is what Articoli filters on.
        Esegui("INSERT INTO artico (codditt, ar_codart, ar_descr, ar_unmis, ar_codroot, ar_tipotc, ar_codvar1, ar_codvar2) VALUES ('DEMO', 'MAGLIA' || @p0 || @p1, 'Variante', 'PZ', 'MAGLIA', 'V', @p0, @p1)", strV1, strV2)
    End Sub

    Private Function Articoli() As String
        ' Returns the variant codes sorted and comma-joined. When no rows exist, coalesce turns
        ' the null aggregate into empty text rather than letting CStr fail on a database null.
        Return CStr(Valore("SELECT coalesce(string_agg(ar_codart, ',' ORDER BY ar_codart), '') FROM artico WHERE codditt = 'DEMO' AND ar_codroot = 'MAGLIA' AND ar_tipotc = 'V'"))
    End Function

    ' Moves the grid's current cell to the row whose column strCol holds strCod.
    Private Sub Posiziona(ByVal gr As NTSGrid, ByVal strCol As String, ByVal strCod As String)
        ' First throws when no row matches, so a code missing from the grid fails the test here
        ' rather than later.
        gr.CurrentCell = gr.Rows.Cast(Of DataGridViewRow).First(Function(r) NTSCStr(r.Cells(strCol).Value) = strCod).Cells(strCol)
    End Sub

    ' Types oVal in the column strCol of the grid's current row.
    Private Sub Scrivi(ByVal gr As NTSGrid, ByVal strCol As String, ByVal oVal As Object)
        ' Sets the cell value directly, without an editing control.
        gr.CurrentRow.Cells(strCol).Value = oVal
    End Sub

    <Fact>
    Public Sub NuovoRecordESalvaNelLivello()
        ' Level 1 holds S and level 2 starts empty, so the new row goes into an empty level.
        Dim frm As FRMTCARTV = ApriModello({"S"}, {})
        Try
            ' Record toolbar buttons are pressed with the target grid focused.
            frm.grVar2.Focus()
            frm.tlbRecordNuovo.PerformClick()
            ' The new row arrives prefilled with the company code.
            Assert.Equal("DEMO", frm.grVar2.CurrentRow.Cells("xx_codditt2").Value)
            Scrivi(frm.grVar2, "xx_codvar2", "R")
            ' The description is still being typed when the toolbar is clicked.
            frm.grVar2.CurrentCell = frm.grVar2.CurrentRow.Cells("xx_descr2")
            ' Unlike Scrivi, this leaves "Rosso" pending in the editing control. The save must
            ' therefore commit the open edit itself.
            frm.grVar2.BeginEdit(True)
            frm.grVar2.EditingControl.Text = "Rosso"
            frm.tlbRecordAggiorna.PerformClick()
            ' The stored row must carry av_livello 2, the level of grVar2.
            Assert.Equal("Rosso", Valore("SELECT av_descr FROM artvar WHERE av_codroot = 'MAGLIA' AND av_livello = 2 AND av_codvar = 'R'"))
            Assert.False(frm.dsVar2.HasChanges)
        Finally
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub RipristinaRigaDelLivello()
        ' Two values on level 1 and one on level 2.
        Dim frm As FRMTCARTV = ApriModello({"S", "M"}, {"R"})
        Try
            frm.grVar1.Focus()
            Posiziona(frm.grVar1, "xx_codvar1", "M")
            Scrivi(frm.grVar1, "xx_descr1", "Cambiata")
            frm.tlbRecordRipristina.PerformClick()
            ' Restoring the row must bring back the stored description, expected as "Valore M".
            Assert.Equal("Valore M", frm.grVar1.CurrentRow.Cells("xx_descr1").Value)
            Assert.False(frm.dsVar1.HasChanges)
        Finally
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub CancellaValoreConISuoiArticoli()
        Dim frm As FRMTCARTV = ApriModello({"S", "M"}, {"R"})
        ' Creates MAGLIASR and MAGLIAMR. The artacce row belongs to MAGLIAMR but names MAGLIASR as
        ' its accessory.
        CreaArticolo("S", "R") : CreaArticolo("M", "R")
        Esegui("INSERT INTO artacce (codditt, ac_codart, ac_riga, ac_tipo, ac_codacc) VALUES ('DEMO', 'MAGLIAMR', 1, 'A', 'MAGLIASR')")
        Try
            frm.grVar1.Focus()
            Posiziona(frm.grVar1, "xx_codvar1", "S")
            frm.tlbRecordCancella.PerformClick()
            Assert.Equal(0, Conta("SELECT count(*) FROM artvar WHERE av_livello = 1 AND av_codvar = 'S'"))
            ' Deleting value S removes the article built on it, and the link in which that article
            ' is only the accessory goes with it.
            Assert.Equal("MAGLIAMR", Articoli())
            Assert.Equal(0, Conta("SELECT count(*) FROM artacce"))
            ' The articles grid is refreshed to the one surviving variant.
            Assert.Equal(1, frm.grArtico.Rows.Count)
        Finally
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub CancellaArticoloConISuoiCollegamentiERifiutaConProgressivi()
        Dim frm As FRMTCARTV = ApriModello({"S", "M"}, {"R"})
        CreaArticolo("S", "R") : CreaArticolo("M", "R")
        ' Links MAGLIAMR as accessory of MAGLIASR. The artpro row gives MAGLIASR a record that
        ' must block its deletion.
        Esegui("INSERT INTO artacce (codditt, ac_codart, ac_riga, ac_tipo, ac_codacc) VALUES ('DEMO', 'MAGLIASR', 1, 'A', 'MAGLIAMR')")
        Esegui("INSERT INTO artpro (codditt, ap_codart) VALUES ('DEMO', 'MAGLIASR')")
        ' Articles were inserted after the form opened, so the articles grid is reloaded.
        frm.ArticoApri()
        Try
            frm.grVar1.Focus()
            Posiziona(frm.grVar1, "xx_codvar1", "S")
            frm.tlbRecordCancella.PerformClick()
            ' Deleting value S is refused, the message names the blocking article, and both level
            ' rows remain.
            Assert.Contains("MAGLIASR", AppDi(frm).UltimoMessaggio)
            Assert.Equal(2, frm.grVar1.Rows.Count)
            frm.tsArtv.SelectedTabPageIndex = 1
            frm.grArtico.Focus()
            Posiziona(frm.grArtico, "ar_codart", "MAGLIASR")
            ' MAGLIASR itself cannot be deleted either, so both codes stay.
            frm.tlbRecordCancella.PerformClick()
            Assert.Equal("MAGLIAMR,MAGLIASR", Articoli())
            Posiziona(frm.grArtico, "ar_codart", "MAGLIAMR")
            ' MAGLIAMR has no artpro row and is deleted, together with the link where it was the
            ' accessory.
            frm.tlbRecordCancella.PerformClick()
            Assert.Equal("MAGLIASR", Articoli())
            Assert.Equal(0, Conta("SELECT count(*) FROM artacce"))
        Finally
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub EsplodiCreaIlProdottoDeiCodiciUnaVolta()
        ' Two values per level give 2×2 = 4 variants: MB, MR, SB, SR.
        Dim frm As FRMTCARTV = ApriModello({"S", "M"}, {"R", "B"})
        Try
            frm.edAr_descr.NTSTextDB = "Maglia rossa"
            frm.cmdEsplodi.PerformClick()
            Assert.Equal("MAGLIAMB,MAGLIAMR,MAGLIASB,MAGLIASR", Articoli())
            Assert.Equal(4, frm.grArtico.Rows.Count)
            ' Generation moves the form to the second tab page.
            Assert.Equal(1, frm.tsArtv.SelectedTabPageIndex)
            Assert.Equal("Maglia rossa", Valore("SELECT ar_descr FROM artico WHERE ar_codart = 'MAGLIAMB' AND ar_codvar1 = 'M' AND ar_codvar2 = 'B'"))
            ' A second run creates nothing new: 1 model + 4 variants = 5 artico rows.
            frm.cmdEsplodi.PerformClick()
            Assert.Equal(5, Conta("SELECT count(*) FROM artico"))
            Assert.Equal(4, frm.grArtico.Rows.Count)
        Finally
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AggiungiDaUnaRigaDelPrimoEDelSecondoLivello()
        Dim frm As FRMTCARTV = ApriModello({"S", "M"}, {"R", "B"})
        Try
            frm.grVar1.Focus()
            ' From level-1 value M, Aggiungi pairs M with every level-2 value, giving MB and MR.
            Posiziona(frm.grVar1, "xx_codvar1", "M")
            frm.cmdAggiungi.PerformClick()
            Assert.Equal("MAGLIAMB,MAGLIAMR", Articoli())
            ' Back to the first tab page, where the level grids are.
            frm.tsArtv.SelectedTabPageIndex = 0
            frm.grVar2.Focus()
            Posiziona(frm.grVar2, "xx_codvar2", "B")
            ' From level-2 value B, it pairs B with every level-1 value. MB already exists, so
            ' only SB is added.
            frm.cmdAggiungi.PerformClick()
            Assert.Equal("MAGLIAMB,MAGLIAMR,MAGLIASB", Articoli())
        Finally
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub EspSelGeneraSoloIValoriSpuntati()
        Dim frm As FRMTCARTV = ApriModello({"S", "M"}, {"R", "B", "G"})
        Try
            ' No focus is needed here; the choice is read from the xx_seleziona columns.
            Posiziona(frm.grVar1, "xx_codvar1", "S")
            Scrivi(frm.grVar1, "xx_seleziona1", True)
            For Each strCod As String In {"R", "G"}
                Posiziona(frm.grVar2, "xx_codvar2", strCod)
                Scrivi(frm.grVar2, "xx_seleziona2", True)
            Next
            ' Ticking S and R, G yields S×{R,G}. M and B, left unticked, are skipped.
            frm.cmdEspSel.PerformClick()
            Assert.Equal("MAGLIASG,MAGLIASR", Articoli())
        Finally
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub SimulaMostraICodiciSenzaScrivere()
        Dim frm As FRMTCARTV = ApriModello({"S", "M"}, {"R"})
        CreaArticolo("S", "R")
        Try
            ' MAGLIASR already exists, so the simulation lists only MAGLIAMR, and artico is left
            ' as before.
            frm.tlbSimula.PerformClick()
            Assert.Contains("MAGLIAMR", AppDi(frm).UltimoMessaggio)
            Assert.DoesNotContain("MAGLIASR", AppDi(frm).UltimoMessaggio)
            Assert.Equal("MAGLIASR", Articoli())
        Finally
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub VariantiSenzaBarcodeVannoInVariantiTxt()
        Dim frm As FRMTCARTV = ApriModello({"S", "M"}, {"R"})
        Esegui("INSERT INTO barcode (codditt, bc_code, bc_codart) VALUES ('DEMO', '8001', 'MAGLIASR')")
        ' File.Delete does not throw on a missing file. Deleting first keeps a previous run's
        ' output from passing the check.
        IO.File.Delete("VARIANTI.txt")
        Try
            frm.cmdEsplodi.PerformClick()
            ' Both variants are created, but only MAGLIAMR lacks a barcode row and is written.
            Assert.Equal({"MAGLIAMR"}, IO.File.ReadAllLines("VARIANTI.txt"))
            ' Offered and accepted, the file is shown (no notepad here).
            Assert.Contains("Barcode", AppDi(frm).lstMessaggi(AppDi(frm).lstMessaggi.Count - 2))
            ' The last message is the shown file: its name, CrLf, then the content, with each line
            ' ended by Environment.NewLine.
            Assert.Equal("VARIANTI.txt" & vbCrLf & "MAGLIAMR" & Environment.NewLine, AppDi(frm).UltimoMessaggio)
        Finally
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub UpdateArtfasiDaLeFasiDelModelloAgliArticoliCheNonNeHanno()
        Dim frm As FRMTCARTV = ApriModello({"S", "M"}, {"R"})
        ' The model has phases 10 and 20. MAGLIASR already owns phase 99, and the article is
        ' created afterwards.
        Esegui("INSERT INTO artfasi (codditt, af_codart, af_fase) VALUES ('DEMO', 'MAGLIA', 10), ('DEMO', 'MAGLIA', 20), ('DEMO', 'MAGLIASR', 99)")
        CreaArticolo("S", "R")
        Try
            ' Selects whichever tab page holds the checkbox before ticking it, then returns to the
            ' first page.
            frm.tsArtv.SelectedTab = frm.tsArtv.TabPages.Cast(Of TabPage).First(Function(p) p.Contains(frm.ckAr_gesfasi))
            frm.ckAr_gesfasi.Checked = True
            frm.tsArtv.SelectedTabPageIndex = 0
            frm.cmdEsplodi.PerformClick()
            ' MAGLIAMR had no phases and receives the model's ones.
            Assert.Equal("10,20", Valore("SELECT string_agg(af_fase::text, ',' ORDER BY af_fase) FROM artfasi WHERE af_codart = 'MAGLIAMR'"))
            ' MAGLIASR already had phases, so it keeps only its own 99.
            Assert.Equal("99", Valore("SELECT string_agg(af_fase::text, ',') FROM artfasi WHERE af_codart = 'MAGLIASR'"))
        Finally
            frm.Dispose()
        End Try
    End Sub

    ' Rules: a level's values need a code, unique in the level; a value used by articles keeps its code.
    <Fact>
    Public Sub SalvaLivelloRifiutaCodiceVuotoRipetutoOUsato()
        Dim frm As FRMTCARTV = ApriModello({"S", "M"}, {"R"})
        CreaArticolo("S", "R")
        Try
            frm.grVar1.Focus()
            frm.tlbRecordNuovo.PerformClick()
            ' Saving a new row with no code is refused.
            frm.tlbRecordAggiorna.PerformClick()
            Assert.Contains("obbligatorio", AppDi(frm).UltimoMessaggio)
            Scrivi(frm.grVar1, "xx_codvar1", "M")
            frm.tlbRecordAggiorna.PerformClick()
            ' M already exists in level 1, so the duplicate is refused.
            Assert.Contains("ripetuto", AppDi(frm).UltimoMessaggio)
            ' Discards the unsaved duplicate row before the next case.
            frm.tlbRecordCancella.PerformClick()
            Posiziona(frm.grVar1, "xx_codvar1", "S")
            ' S is used by MAGLIASR, so renaming it to X must be refused.
            Scrivi(frm.grVar1, "xx_codvar1", "X")
            frm.tlbRecordAggiorna.PerformClick()
            Assert.Contains("usato da articoli", AppDi(frm).UltimoMessaggio)
            ' After all three refusals, level 1 still holds exactly M and S.
            Assert.Equal("M,S", Valore("SELECT string_agg(av_codvar, ',' ORDER BY av_codvar) FROM artvar WHERE av_livello = 1"))
        Finally
            frm.Dispose()
        End Try
    End Sub

    ' Rule: a new model is saved whole before its values.
    <Fact>
    Public Sub ValoriDiUnModelloNuovoSalvanoPrimaIlModello()
        ' Starts from an empty database with no model, unlike the tests using ApriModello.
        SvuotaDb()
        Dim frm As FRMTCARTV = AvviaFinestra()
        Try
            frm.tlbNuovo.PerformClick()
            frm.edAr_codart.NTSTextDB = "GONNA"
            frm.edAr_descr.NTSTextDB = "Gonna"
            frm.grVar1.Focus()
            frm.tlbRecordNuovo.PerformClick()
            Scrivi(frm.grVar1, "xx_codvar1", "L")
            frm.tlbRecordAggiorna.PerformClick()
            ' Saving the first value also stored the model row itself, marked with ar_tipotc 'M'.
            Assert.Equal("M", Valore("SELECT ar_tipotc FROM artico WHERE ar_codart = 'GONNA'"))
            Assert.Equal(1, Conta("SELECT count(*) FROM artvar WHERE av_codroot = 'GONNA' AND av_codvar = 'L'"))
        Finally
            frm.Dispose()
        End Try
    End Sub

    ' Refusals of the generation: a level without values, no ticked value, a code past the maximum length, no level row focused.
    <Fact>
    Public Sub GenerazioneRifiutata()
        ' A 45-character root, so a generated code's length depends mostly on the root.
        Dim strRoot As String = New String("L"c, 45)
        Dim frm As FRMTCARTV = ApriModello({"S", "LUNGO"}, {}, strRoot)
        Try
            ' Level 2 is empty, so generation is refused for the second level.
            frm.cmdEsplodi.PerformClick()
            Assert.Contains("secondo livello", AppDi(frm).UltimoMessaggio)
            frm.grVar2.Focus()
            frm.tlbRecordNuovo.PerformClick()
            Scrivi(frm.grVar2, "xx_codvar2", "RR")
            ' With focus off both level grids, no level row is current for Aggiungi.
            frm.edAr_descr.Focus()
            frm.cmdAggiungi.PerformClick()
            Assert.Contains("primo o secondo livello", AppDi(frm).UltimoMessaggio)
            ' No xx_seleziona cell is ticked.
            frm.cmdEspSel.PerformClick()
            Assert.Contains("Selezionare almeno un valore", AppDi(frm).UltimoMessaggio)
            ' With RR now on level 2, the level check passes. LUNGO with RR gives 45 + 5 + 2 = 52
            ' characters, and this generation is expected to be refused for length.
            frm.cmdEsplodi.PerformClick()
            Assert.Contains("lunghezza massima", AppDi(frm).UltimoMessaggio)
            ' Every refusal left artico with only the model row.
            Assert.Equal(1, Conta("SELECT count(*) FROM artico"))
        Finally
            frm.Dispose()
        End Try
    End Sub
End Class
