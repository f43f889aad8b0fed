' Issue 5: launches of the suite's programs, lookups, classification, images and price-list panels (jobs 25-33, 36-39).

Public Class TestLanci

    ' Extended logistics on; AllAvviso is what the "other program" does while the shell says which one it would open.
    Private Class AppLanci
        Inherits CLE__APPTEST
        ''' <summary>
        ''' Runs after each info message is recorded. A test sets it to play the launched program's
        ''' work, such as writing rows, while the window waits on that message; when it is Nothing,
        ''' nothing runs.
        ''' </summary>
        Public AllAvviso As Action

        Public Overrides Function GetSettingBus(ByVal strProgram As String, ByVal strSection As String, ByVal strKey As String, ByVal strDefault As String) As String
            ' Any lookup of the key LogisticaEstesa answers "S" whatever the program or section;
            ' other keys go to the base class.
            Return If(strKey = "LogisticaEstesa", "S", MyBase.GetSettingBus(strProgram, strSection, strKey, strDefault))
        End Function

        Public Overrides Sub MsgBoxInfo(ByVal strMsg As String)
            ' Recording the message first lets the action and Messaggio see it.
            MyBase.MsgBoxInfo(strMsg)
            If AllAvviso IsNot Nothing Then AllAvviso()
        End Sub
    End Class

    ' The file dialog picks strFile.
    Private Class DialogoProva
        Inherits NTSOpenFileDialog
        Public strFile As String

        Public Overrides Function ShowDialog() As DialogResult
            ' Returns OK at once with FileName set to strFile, so the window reads that file
            ' without showing a dialog.
            FileName = strFile
            Return DialogResult.OK
        End Function
    End Class

    ' Model MAGLIA (values S, M and R) with the variants MAGLIAMR and MAGLIASR, open on MAGLIASR.
    Private Function ApriModello(Optional ByVal strSql As String = "", Optional ByVal bArticoli As Boolean = True, Optional ByVal oApp As AppLanci = Nothing) As FRMTCARTV
        ' Every call rebuilds the database, so each test gets its own data.
        SvuotaDb()
        CreaModello("MAGLIA", {"S", "M"}, {"R"})
        ' unnest yields the two values S and M, giving MAGLIASR and MAGLIAMR, both with level-2
        ' value R.
        If bArticoli Then Esegui("INSERT INTO artico (codditt, ar_codart, ar_descr, ar_unmis, ar_codroot, ar_tipotc, ar_codvar1, ar_codvar2) " &
                                "SELECT 'DEMO', 'MAGLIA' || v || 'R', 'Maglia ' || v, 'PZ', 'MAGLIA', 'V', v, 'R' FROM unnest(ARRAY['S', 'M']) v")
        ' strSql runs before the window opens, so the loaded data includes it. It may hold several
        ' statements separated by semicolons, since it runs as one command.
        If strSql <> "" Then Esegui(strSql)
        Dim frm As FRMTCARTV = AvviaFinestra(If(oApp, New AppLanci))
        frm.oCleArtv.strArtvCodroot = "MAGLIA"
        ' Opens the model directly with the root set, instead of going through the open dialog.
        Assert.True(frm.Apri(True, False))
        If bArticoli Then
            frm.tsArtv.SelectedTabPage = frm.NtsTabPage2
            ' Row 1 is MAGLIASR, the variant every launch below expects. The article tab is
            ' selected first so that the grid can take a current cell.
            frm.grArtico.CurrentCell = frm.grArtico.Rows(1).Cells("ar_codvar1")
        End If
        Return frm
    End Function

    ' Clicks a button or toolbar item and gives the launch it logged ("" when none).
    Private Function Clic(ByVal frm As FRMTCARTV, ByVal oItem As Object) As String
        ' The log is removed before the click so that a refused click returns "" rather than the
        ' previous launch line. File.Delete does not fail when the file is absent.
        File.Delete(frm.oApp.ChildLogFile)
        oItem.PerformClick()
        Application.DoEvents()
        Return UltimoLancio(frm)
    End Function

    ' The last line of the shell's log of launched programs.
    Private Function UltimoLancio(ByVal frm As FRMTCARTV) As String
        Return If(File.Exists(frm.oApp.ChildLogFile), File.ReadAllLines(frm.oApp.ChildLogFile).Last(), "")
    End Function

    Private Function Messaggio(ByVal frm As FRMTCARTV) As String
        Return AppDi(frm).UltimoMessaggio
    End Function

    <Fact>
    Public Sub SenzaRigaCorrenteNessunLancio()
        ' Without variants there is no current row, so every listed item is refused with the same
        ' message and writes no launch.
        Using frm As FRMTCARTV = ApriModello(bArticoli:=False)
            For Each oItem As Object In New Object() {frm.cmdProgtot, frm.cmdProgressivi, frm.cmdValuta, frm.cmdCodarfo, frm.tlbBarcode, frm.tlbOle,
                                                      frm.tlbStampaEtichette, frm.tlbArticoliMagazzino, frm.tlbScorteVariante}
                Assert.Equal("", Clic(frm, oItem))
                Assert.StartsWith("Posizionarsi su una riga valida nell'analitico", Messaggio(frm))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ProgressiviTotaliEPerMagazzino()
        Using frm As FRMTCARTV = ApriModello()
            Assert.Equal("", Clic(frm, frm.cmdProgtot))
            ' No artprox or artpro rows exist yet for MAGLIASR, so both buttons refuse. After the
            ' insert, both launch with the variant code.
            Assert.Equal("Non esiste un totale dei progressivi per questo articolo.", Messaggio(frm))
            Assert.Equal("", Clic(frm, frm.cmdProgressivi))
            Assert.Equal("Non esistono progressivi per questo articolo.", Messaggio(frm))
            Esegui("INSERT INTO artprox (codditt, apx_codart) VALUES ('DEMO', 'MAGLIASR'); INSERT INTO artpro (codditt, ap_codart) VALUES ('DEMO', 'MAGLIASR')")
            Assert.Equal("SytaVan | FRMMGHLAT | DEMO | strPar1=BNTCARTV | strPar2=MAGLIASR | dPar1=1", Clic(frm, frm.cmdProgtot))
            Assert.Equal("SytaVan | FRMMGHLAP | DEMO | strPar1=BNTCARTV | strPar2=MAGLIASR", Clic(frm, frm.cmdProgressivi))
            ' A model managed by phases refuses both progress views, each with its own message.
            frm.ckAr_gesfasi.Checked = True
            Assert.Equal("", Clic(frm, frm.cmdProgtot))
            Assert.StartsWith("L'articolo e' gestito a fasi, i progressivi totali", Messaggio(frm))
            Assert.Equal("", Clic(frm, frm.cmdProgressivi))
            Assert.StartsWith("L'articolo e' gestito a fasi, i progressivi per magazzino", Messaggio(frm))
        End Using
    End Sub

    <Fact>
    Public Sub DescrizioniInLinguaECodiciClienteFornitore()
        Using frm As FRMTCARTV = ApriModello()
            Assert.Equal("SytaVan | FRMMGHLAV | DEMO | strPar1=BNTCARTV | strPar2=MAGLIASR", Clic(frm, frm.cmdValuta))
            Assert.Equal("SytaVan | FRMMGCACF | DEMO | strPar1=BNTCARTV | strPar2=MAGLIASR", Clic(frm, frm.cmdCodarfo))
            ' The languages item passes the model code MAGLIA with bPar1=True, while the two
            ' buttons above pass the variant.
            Assert.Equal("SytaVan | FRMMGHLAV | DEMO | strPar1=BNTCARTV | strPar2=MAGLIA | bPar1=True", Clic(frm, frm.tlbLingue))
        End Using
    End Sub

    <Fact>
    Public Sub BarcodeEFasiDelModello()
        Using frm As FRMTCARTV = ApriModello()
            ' strPar3 is the model's unit, PZ. Once phases are enabled, the launch is refused
            ' until the model has a row in artfasi; after that it gains bPar1=True.
            Assert.Equal("SytaVan | FRMMGBARC | DEMO | strPar1=BNTCARTV | strPar2=MAGLIASR | strPar3=PZ", Clic(frm, frm.tlbBarcode))
            frm.ckAr_gesfasi.Checked = True
            Assert.Equal("", Clic(frm, frm.tlbBarcode))
            Assert.Contains("L'articolo è gestito a 'Fasi'", Messaggio(frm))
            Esegui("INSERT INTO artfasi (codditt, af_codart, af_fase) VALUES ('DEMO', 'MAGLIA', 1)")
            Assert.Equal("SytaVan | FRMMGBARC | DEMO | strPar1=BNTCARTV | strPar2=MAGLIASR | strPar3=PZ | bPar1=True", Clic(frm, frm.tlbBarcode))
        End Using
    End Sub

    <Fact>
    Public Sub OggettiOleEStampaEtichette()
        Using frm As FRMTCARTV = ApriModello()
            Assert.Equal("BS__AOLE | CLS__AOLE | DEMO | APRI§A§0§MAGLIASR", Clic(frm, frm.tlbOle))
            ' The label job line is the variant code padded to CodartMaxLen, followed by the
            ' quantity right-aligned in nine characters.
            Assert.Equal("BSMGETTE | CLSMGETTE | DEMO | ART;" & "MAGLIASR".PadRight(CodartMaxLen) & ";        1;", Clic(frm, frm.tlbStampaEtichette))
        End Using
    End Sub

    <Fact>
    Public Sub RicalcoloListini()
        Using frm As FRMTCARTV = ApriModello("INSERT INTO listini (codditt, lc_codart, lc_conto, lc_fase, lc_datagg, lc_unmis, lc_netto) VALUES ('DEMO', 'MAGLIASR', 5, 2, '2026-01-15', 'PZ', 'S')")
            ' Three clicks walk the checks in order. The first is refused for the missing relation
            ' code, the second for the missing validity date (this refusal also selects opValDay),
            ' and the third launches with the list row's date in short format, unit PZ, net flag S
            ' and phase 2 as dPar3.
            Assert.Equal("", Clic(frm, frm.tlbRicalcolaListini))
            Assert.Equal("Inserire il codice relazione listini prima di procedere con l'elaborazione.", Messaggio(frm))
            frm.tsArtv.SelectedTabPage = frm.NtsTabPage3
            frm.edAr_codpdon.Text = "3"
            Assert.Equal("", Clic(frm, frm.tlbRicalcolaListini))
            Assert.Equal("Selezionare la data di validità prima di passare al ricalcolo dei listini.", Messaggio(frm))
            Assert.True(frm.ceListini.opValDay.Checked)
            Assert.Equal("SytaVan | FRMMGRCPR | DEMO | Ditta=DEMO | strNomProg=BSTCARTV | strPar1=MAGLIASR | strPar2=" & New Date(2026, 1, 15).ToShortDateString &
                         " | strPar3=PZ | strPar4=S | dPar3=2 | dPar4=1", Clic(frm, frm.tlbRicalcolaListini))
        End Using
    End Sub

    <Fact>
    Public Sub MagazzinoScorteEDisponibilita()
        Using frm As FRMTCARTV = ApriModello()
            Assert.Equal("SytaVan | FRMMGARMA | DEMO | strPar1=BNTCARTV | strPar2=0 | strPar3=MAGLIASR", Clic(frm, frm.tlbArticoliMagazzino))
            ' Model stock passes the model code and description with bPar1=True; variant stock
            ' passes the variant's code and description.
            Assert.Equal("SytaVan | FRMTCSCOR | DEMO | strPar1=BNTCARTV | strPar2=MAGLIA | strPar3=Modello MAGLIA | bPar1=True", Clic(frm, frm.tlbScorteModello))
            Assert.Equal("SytaVan | FRMTCSCOR | DEMO | strPar1=BNTCARTV | strPar2=MAGLIASR | strPar3=Maglia S", Clic(frm, frm.tlbScorteVariante))
            ' The parameter starts with blanks and a run of z characters, then the root twice. The
            ' regexes check only those parts and the table name: ARTPROXTC from tlbDisponibilita,
            ' ARTPROTC from tlbDisponibilitaMag.
            Assert.Matches("^SytaVan \| FRMTCDIPT \| DEMO \| Ditta=DEMO \| strNomProg=BSTCARTV \| strParam= +\|z+\|MAGLIA\|MAGLIA\|.*\|ARTPROXTC\|", Clic(frm, frm.tlbDisponibilita))
            Assert.Matches("\|MAGLIA\|MAGLIA\|.*\|ARTPROTC\|", Clic(frm, frm.tlbDisponibilitaMag))
        End Using
    End Sub

    <Fact>
    Public Sub DistintaBaseNuovaPoiApertaEDalCodice()
        Dim oApp As New AppLanci
        Using frm As FRMTCARTV = ApriModello(oApp:=oApp)
            ' The bill of materials program creates the bill while it is open.
            oApp.AllAvviso = Sub() Esegui("INSERT INTO distbas (codditt, db_coddb, db_codart) VALUES ('DEMO', 'MAGLIA', 'MAGLIA') ON CONFLICT DO NOTHING")
            ' The bill's key is the root padded to CodartMaxLen, then today's short date and two
            ' zero fields. The first click opens it as NUOV because no bill exists yet.
            Dim strChiave As String = "MAGLIA".PadRight(CodartMaxLen) & "," & Date.Today.ToShortDateString & ",000000000,000000000"
            Assert.Equal("BSDBDIBA | CLSDBDIBA | DEMO | NUOV;" & strChiave, Clic(frm, frm.tlbApriDistintaBase))
            ' After the launch, the window takes the bill code that the other program created.
            Assert.Equal("MAGLIA", frm.edAr_coddb.Text)
            frm.tlbSalva.PerformClick()
            Assert.Equal("MAGLIA", Valore("SELECT ar_coddb FROM artico WHERE ar_codart = 'MAGLIA'"))
            ' Now that ar_coddb is saved, the same button opens the bill with APRI.
            Assert.Equal("BSDBDIBA | CLSDBDIBA | DEMO | APRI;" & strChiave, Clic(frm, frm.tlbApriDistintaBase))
            File.Delete(frm.oApp.ChildLogFile)
            ' OnDoubleClick is protected, so it is invoked by reflection. Clic is not used here,
            ' hence the manual log delete. The dd/MM/yyyy format equals the Italian short date
            ' used above.
            GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm.edAr_coddb, {EventArgs.Empty})
            Assert.Equal("BSDBDIBA | CLSDBDIBA | DEMO | APRI;" & "MAGLIA".PadRight(CodartMaxLen) & "," & Date.Today.ToString("dd/MM/yyyy") & ",000000000,000000000", UltimoLancio(frm))
        End Using
    End Sub

    <Fact>
    Public Sub FasiConLogisticaEstesa()
        Dim oApp As New AppLanci
        Using frm As FRMTCARTV = ApriModello(oApp:=oApp)
            ' Before the flag is set, the phases button refuses. After it is set, the launch
            ' passes the model and the level-1 value S.
            Assert.Equal("", Clic(frm, frm.tlbFasi))
            Assert.StartsWith("Articolo 'MAGLIA' non gestito a fasi.", Messaggio(frm))
            frm.ckAr_gesfasi.Checked = True
            ' The phases program gives the model its phases, which then go to its variants.
            oApp.AllAvviso = Sub() Esegui("INSERT INTO artfasi (codditt, af_codart, af_fase) VALUES ('DEMO', 'MAGLIA', 1)")
            Assert.Equal("SytaVan | FRMMGFASI | DEMO | strPar1=BNTCARTV | strPar2=MAGLIA | strPar3=S | dPar1=1", Clic(frm, frm.tlbFasi))
            ' The phase that the launched program writes on the model is copied to both variants:
            ' 1 + 2 = 3 rows.
            Assert.Equal(3, Conta("SELECT count(*) FROM artfasi WHERE af_fase = 1"))
        End Using
    End Sub

    <Fact>
    Public Sub ClassificazioneSceltaEMostrata()
        Using frm As FRMTCARTV = ApriModello("INSERT INTO artclas (codditt, cl_codcla1, cl_codcla2, cl_descr) VALUES ('DEMO', 'A', '', 'Abbigliamento'), ('DEMO', 'A', 'M', 'Maglieria')")
            ' Picks the row whose second-level code is M, whatever order the zoom lists the rows
            ' in.
            AllApertura(Of FRM__ZOOM)(Sub(frmZoom)
                                          frmZoom.grZoom.CurrentCell = frmZoom.grZoom.Rows.Cast(Of DataGridViewRow).First(Function(r) NTSCStr(r.Cells("cl_codcla2").Value) = "M").Cells(0)
                                          frmZoom.cmdOk.PerformClick()
                                      End Sub)
            frm.cmdClassifica.PerformClick()
            ' The label shows the description of A/M both right after choosing and after the save
            ' reloads the record.
            Assert.Equal("Maglieria", frm.lbClassifica.Text)
            frm.tlbSalva.PerformClick()
            Assert.Equal("A/M", Valore("SELECT ar_codcla1 || '/' || ar_codcla2 FROM artico WHERE ar_codart = 'MAGLIA'"))
            Assert.Equal("Maglieria", frm.lbClassifica.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ImmaginiCatalogoEScheda()
        Using frm As FRMTCARTV = ApriModello(bArticoli:=False)
            ' The image folder may be relative, so it is resolved to a full path and created
            ' before the 2x2 PNG is written there.
            Dim strDir As String = Path.GetFullPath(frm.oCleArtv.strImageDir)
            Directory.CreateDirectory(strDir)
            Using bmp As New Bitmap(2, 2)
                bmp.Save(Path.Combine(strDir, "prova.png"), Imaging.ImageFormat.Png)
            End Using
            ' Replacing the window's file dialog lets both image buttons pick prova.png without
            ' any UI.
            frm.OpenFileDialog1 = New DialogoProva With {.strFile = Path.Combine(strDir, "prova.png")}
            frm.tsArtv.SelectedTabPage = frm.NtsTabPage10
            frm.cmdArtGif1.PerformClick()
            Assert.Equal("prova.png", frm.edXx_nomefile.Text)
            Assert.Equal(New Size(2, 2), frm.imArtGif.Image.Size)
            frm.cmdArtgif2.PerformClick()
            Assert.Equal("prova.png", frm.edAr_gif2.Text)
            Assert.True(frm.cmdVisGif2.Enabled)
            ' The card image opens in its own window, which the test closes.
            Dim szScheda As Size
            ' Uses the same idle technique as AllApertura, but finds the card window by its form
            ' name and reads its picture size before closing it.
            Dim hIdle As EventHandler = Nothing
            hIdle = Sub(s, e)
                        Dim frmS As Form = Application.OpenForms("frmImmagineScheda")
                        If frmS Is Nothing OrElse Not frmS.Visible Then Exit Sub
                        RemoveHandler Application.Idle, hIdle
                        szScheda = CType(frmS.Controls(0), PictureBox).Image.Size
                        frmS.Close()
                    End Sub
            AddHandler Application.Idle, hIdle
            frm.cmdVisGif2.PerformClick()
            Assert.Equal(New Size(2, 2), szScheda)
            ' Typed names: a missing catalogue image clears the picture; a missing card image is refused.
            frm.edXx_nomefile.Focus()
            frm.edXx_nomefile.Text = "manca.png"
            frm.edAr_gif2.Focus()
            Assert.Null(frm.imArtGif.Image)
            frm.edAr_gif2.Text = "manca.png"
            frm.edXx_nomefile.Focus()
            frm.cmdVisGif2.PerformClick()
            Assert.Equal("Immagine scheda manca.png non trovata.", Messaggio(frm))
            frm.edAr_gif2.Focus()
            frm.edAr_gif2.Text = ""
            frm.edXx_nomefile.Focus()
            Assert.False(frm.cmdVisGif2.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ListiniEScontiCollegati()
        Using frm As FRMTCARTV = ApriModello("INSERT INTO anagra (codditt, an_conto, an_tipo) VALUES ('DEMO', 5, 'F'); " &
            "INSERT INTO listini (codditt, lc_codart, lc_conto) VALUES ('DEMO', 'MAGLIASR', 9), ('DEMO', 'MAGLIASR', 5); " &
            "INSERT INTO sconti (codditt, so_codart, so_conto) VALUES ('DEMO', 'MAGLIASR', 7), ('DEMO', 'MAGLIASR', 5); " &
            "INSERT INTO provvig (codditt, pe_codart) VALUES ('DEMO', 'MAGLIA')")
            ' The data holds two lists (conti 9 and 5), two discounts (conti 7 and 5) and one
            ' commission row on the model.
            Assert.Equal({2, 2, 1}, {frm.ceListini.dcList.Count, frm.ceSconti.dcScon.Count, CInt(frm.ceProvvig.Controls.OfType(Of NTSGrid).First.DataSource.Count)})
            ' Conto reads an integer column of the binding source's current row. Collegato clicks
            ' the toolbar item with the given text in a panel.
            Dim Conto = Function(dc As BindingSource, strCol As String) NTSCInt(CType(dc.Current, DataRowView)(strCol))
            Dim Collegato = Sub(pn As Control, strTesto As String) pn.Controls.OfType(Of ToolStrip).First.Items.Cast(Of ToolStripItem).First(Function(i) i.Text = strTesto).PerformClick()
            ' Positions are chosen by value, not by load order: the list sits on conto 5 and the
            ' discount on conto 7, so the linked jump must move the discount to 5.
            frm.ceListini.dcList.Position = If(Conto(frm.ceListini.dcList, "lc_conto") = 5, 0, 1)
            frm.ceSconti.dcScon.Position = If(Conto(frm.ceSconti.dcScon, "so_conto") = 7, 0, 1)
            Collegato(frm.ceListini, "Sconto collegato")
            Assert.Same(frm.NtsTabPage7, frm.tsArtv.SelectedTabPage)
            Assert.Equal(5, Conto(frm.ceSconti.dcScon, "so_conto"))
            ' With two rows, 1 - Position flips to the other list, conto 9, so the jump from the
            ' discount must bring it back to 5. Type F comes from account 5 in anagra.
            frm.ceListini.dcList.Position = 1 - frm.ceListini.dcList.Position
            Collegato(frm.ceSconti, "Listino collegato")
            Assert.Same(frm.NtsTabPage6, frm.tsArtv.SelectedTabPage)
            Assert.Equal(5, Conto(frm.ceListini.dcList, "lc_conto"))
            Assert.Equal("F", frm.ceListini.cbTipolistino.SelectedValue)
            ' The panels follow the current variant.
            frm.tsArtv.SelectedTabPage = frm.NtsTabPage2
            frm.grArtico.CurrentCell = frm.grArtico.Rows(0).Cells("ar_codvar1")
            ' Variant MAGLIAMR has no lists or discounts, while the commission stays because it
            ' belongs to the model.
            Assert.Equal({0, 0, 1}, {frm.ceListini.dcList.Count, frm.ceSconti.dcScon.Count, CInt(frm.ceProvvig.Controls.OfType(Of NTSGrid).First.DataSource.Count)})
        End Using
    End Sub

    <Fact>
    Public Sub EtichetteUdcAbilitanoLaConversioneELeNoteTengonoInvio()
        Using frm As FRMTCARTV = ApriModello(bArticoli:=False)
            ' ar_converp is enabled only while ckAr_staetip is checked.
            Assert.False(frm.edAr_converp.Enabled)
            frm.ckAr_staetip.Checked = True
            Assert.True(frm.edAr_converp.Enabled)
            frm.ckAr_staetip.Checked = False
            Assert.False(frm.edAr_converp.Enabled)
            ' Enter moves to the next field, except inside the notes.
            Dim miKeyUp As MethodInfo = GetType(Form).GetMethod("OnKeyUp", BindingFlags.NonPublic Or BindingFlags.Instance)
            For Each edCampo As TextBox In {frm.edAr_note, frm.edAr_descr}
                frm.tsArtv.SelectedTabPage = If(edCampo Is frm.edAr_note, frm.NtsTabPage9, frm.NtsTabPage1)
                edCampo.Focus()
                miKeyUp.Invoke(frm, {New KeyEventArgs(Keys.Enter)})
                Assert.Equal(edCampo Is frm.edAr_note, frm.ActiveControl Is edCampo)
            Next
        End Using
    End Sub
End Class
