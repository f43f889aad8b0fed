' Issue 3: the model — new, open, save, restore, delete, duplicate, zoom, exit, help.
Public Class TestModello
    Implements IDisposable

    Private frm As FRMTCARTV
    Private oApp As CLE__APPTEST

    ''' <summary>
    ''' Each test gets an emptied database and a window with no model open.
    ''' </summary>
    Public Sub New()
        SvuotaDb()
        frm = AvviaFinestra()
        oApp = AppDi(frm)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Registers the dialog's answer, then clicks Apri; an empty string leaves that field blank.
    ''' </summary>
    Private Sub ApriConDialogo(ByVal strRoot As String, ByVal strBarcode As String)
        AllApertura(Of FRMTCAARV)(Sub(d)
                                      d.edCodroot.Text = strRoot
                                      d.edCodbar.Text = strBarcode
                                      d.cmdOk.PerformClick()
                                  End Sub)
        frm.tlbApri.PerformClick()
    End Sub

    <Fact>
    Public Sub NuovoESalvaScriveIlModello()
        CreaModello("GONNA", {}, {})
        ApriConDialogo("GONNA", "")
        frm.edAr_descr.Focus()
        frm.tlbNuovo.PerformClick()
        Assert.Empty(oApp.lstMessaggi)
        ' Nuovo raises no message and clears the field that had focus.
        Assert.Equal("", frm.edAr_descr.Text)
        Assert.True(frm.oCleArtv.bNew)
        Assert.True(frm.edAr_codart.Enabled)
        Assert.True(frm.tlbSalva.Enabled)
        frm.edAr_codart.Text = "MAGLIA"
        frm.edAr_descr.Text = "Maglia"
        frm.edAr_unmis.Text = "PZ"
        frm.tlbSalva.PerformClick()
        ' The record is saved as a model, type M, under company DEMO. After saving, the code field
        ' is locked again.
        Assert.Equal(1, Conta("SELECT count(*) FROM artico WHERE codditt = 'DEMO' AND ar_codart = 'MAGLIA' AND ar_descr = 'Maglia' AND ar_tipotc = 'M'"))
        Assert.False(frm.oCleArtv.bNew)
        Assert.False(frm.edAr_codart.Enabled)
    End Sub

    <Fact>
    Public Sub SalvaRifiutaDescrizioneVuotaECodiceEsistente()
        CreaModello("MAGLIA", {}, {})
        frm.tlbNuovo.PerformClick()
        ' Checks run in order: missing code, then missing description, then an existing code,
        ' whose message names it.
        frm.tlbSalva.PerformClick()
        Assert.Equal("Codice articolo obbligatorio.", oApp.UltimoMessaggio)
        frm.edAr_codart.Text = "GONNA"
        frm.tlbSalva.PerformClick()
        Assert.Contains("Descrizione", oApp.UltimoMessaggio)
        frm.edAr_codart.Text = "MAGLIA"
        frm.edAr_descr.Text = "Altra"
        frm.tlbSalva.PerformClick()
        Assert.Contains("MAGLIA", oApp.UltimoMessaggio)
        ' None of the refused saves wrote a row, and the record is still new.
        Assert.Equal(0, Conta("SELECT count(*) FROM artico WHERE ar_codart = 'GONNA' OR ar_descr = 'Altra'"))
        Assert.True(frm.oCleArtv.bNew)
    End Sub

    <Fact>
    Public Sub ApriDalDialogoPerRootEPerBarcode()
        CreaModello("MAGLIA", {"S"}, {"R"})
        Esegui("INSERT INTO artico (codditt, ar_codart, ar_descr, ar_codroot, ar_tipotc, ar_codvar1, ar_codvar2) VALUES ('DEMO', 'MAGLIASR', 'Maglia S rossa', 'MAGLIA', 'V', 'S', 'R')")
        ' A lowercase root still finds MAGLIA.
        ApriConDialogo("maglia", "")
        Assert.Equal("Modello MAGLIA", frm.edAr_descr.Text)
        ' The model has one level-1 value (S) and one variant, MAGLIASR.
        Assert.Equal(1, frm.dsVar1.Tables("ARTVAR").Rows.Count)
        Assert.Equal("MAGLIASR", frm.dsArtico.Tables("ARTICO").Rows(0)("ar_codart"))
        Assert.True(frm.tlbCancella.Enabled)
        Assert.False(frm.edAr_codart.Enabled)
        ' A freshly opened model counts as unchanged.
        Assert.False(frm.Modificato())

        ' GONNA is a second model, so the match must come from the barcode, which belongs to
        ' variant MAGLIASR and resolves to its root.
        Esegui("INSERT INTO artico (codditt, ar_codart, ar_descr, ar_codroot, ar_tipotc) VALUES ('DEMO', 'GONNA', 'Gonna', 'GONNA', 'M')")
        Esegui("INSERT INTO barcode (codditt, bc_code, bc_codart) VALUES ('DEMO', '8000000000017', 'MAGLIASR')")
        ApriConDialogo("", "8000000000017")
        Assert.Equal("MAGLIA", frm.oCleArtv.strArtvCodroot)
        Assert.Equal("MAGLIA", frm.edAr_codart.Text)
    End Sub

    <Fact>
    Public Sub DialogoRifiutaCampiCodiciIgnotiEArticoliNonModello()
        Esegui("INSERT INTO artico (codditt, ar_codart, ar_descr) VALUES ('DEMO', 'VITE', 'Vite')")
        Dim lstCampi As New List(Of String)
        AllApertura(Of FRMTCAARV)(Sub(d)
                                      ' The four messages come in order from: OK with both fields
                                      ' empty; root and barcode together, after which both fields
                                      ' are cleared; the unknown root NESSUNO; and VITE, which is
                                      ' not a model and leaves the dialog open.
                                      d.cmdOk.PerformClick()
                                      d.edCodroot.Text = "VITE"
                                      d.edCodbar.Text = "123"
                                      d.cmdOk.PerformClick()
                                      lstCampi.Add(d.edCodroot.Text & d.edCodbar.Text)
                                      d.edCodroot.Text = "NESSUNO"
                                      d.cmdOk.PerformClick()
                                      d.edCodroot.Text = "VITE"
                                      d.cmdOk.PerformClick()
                                      lstCampi.Add(d.Visible.ToString)
                                      d.cmdAnnulla.PerformClick()
                                  End Sub)
        frm.tlbApri.PerformClick()
        Assert.Equal(4, oApp.lstMessaggi.Count)
        Assert.Equal({"", "True"}, lstCampi)
        Assert.Contains("contemporaneamente", oApp.lstMessaggi(1))
        ' Cancelling leaves the window with nothing open, in state 0.
        Assert.Equal(0, frm.nSetStato)
    End Sub

    <Fact>
    Public Sub ZoomDelDialogoDaVarianteDaIlModello()
        CreaModello("MAGLIA", {"S"}, {"R"})
        Esegui("INSERT INTO artico (codditt, ar_codart, ar_descr, ar_codroot, ar_tipotc, ar_codvar1, ar_codvar2) VALUES ('DEMO', 'MAGLIASR', 'Maglia S rossa', 'MAGLIA', 'V', 'S', 'R')")
        AllApertura(Of FRMTCAARV)(Sub(d)
                                      ' Registered inside the first handler, before F5, so it
                                      ' answers the zoom opened from the dialog.
                                      AllApertura(Of FRM__ZOOM)(Sub(z)
                                                                    For Each dgvr As DataGridViewRow In z.grZoom.Rows
                                                                        If dgvr.Cells(0).Value.ToString = "MAGLIASR" Then z.grZoom.CurrentCell = dgvr.Cells(0)
                                                                    Next
                                                                    z.cmdOk.PerformClick()
                                                                End Sub)
                                      d.edCodroot.Focus()
                                      ' The handler is called directly. Choosing variant MAGLIASR
                                      ' in the zoom opens its model MAGLIA, in state 2.
                                      d.FRMTCAARV_KeyDown(d, New KeyEventArgs(Keys.F5))
                                  End Sub)
        frm.tlbApri.PerformClick()
        Assert.Equal("MAGLIA", frm.edAr_codart.Text)
        Assert.Equal(2, frm.nSetStato)
    End Sub

    <Fact>
    Public Sub RipristinaAnnullaLeModifiche()
        CreaModello("MAGLIA", {"S"}, {})
        ApriConDialogo("MAGLIA", "")
        frm.edAr_descr.Text = "Cambiata"
        ' Ripristina restores the loaded description. After Nuovo it drops the typed code, and the
        ' database still holds only the model header.
        frm.tlbRipristina.PerformClick()
        Assert.Equal("Modello MAGLIA", frm.edAr_descr.Text)
        frm.tlbNuovo.PerformClick()
        frm.edAr_codart.Text = "X"
        frm.tlbRipristina.PerformClick()
        Assert.Equal("", frm.edAr_codart.Text)
        Assert.Equal(1, Conta("SELECT count(*) FROM artico"))
    End Sub

    <Fact>
    Public Sub CancellaModelloVariantiEArticoliSalvoProgressivi()
        CreaModello("MAGLIA", {"S"}, {"R"})
        Esegui("INSERT INTO artico (codditt, ar_codart, ar_descr, ar_codroot, ar_tipotc, ar_codvar1, ar_codvar2) VALUES ('DEMO', 'MAGLIASR', 'Maglia S rossa', 'MAGLIA', 'V', 'S', 'R')")
        Esegui("INSERT INTO artpro (codditt, ap_codart, ap_esist) VALUES ('DEMO', 'MAGLIASR', 5)")
        ApriConDialogo("MAGLIA", "")
        ' Deleting is refused while a variant has stock progress rows: both articles remain and
        ' the model stays open.
        frm.tlbCancella.PerformClick()
        Assert.Equal(2, Conta("SELECT count(*) FROM artico"))
        Assert.Equal(2, frm.nSetStato)
        Esegui("DELETE FROM artpro")
        frm.tlbCancella.PerformClick()
        ' Once artpro is empty, the model, its variants and its values all go, and the window
        ' returns to state 0 with empty fields and Salva disabled.
        Assert.Equal(0, Conta("SELECT (SELECT count(*) FROM artico) + (SELECT count(*) FROM artvar)"))
        Assert.Equal(0, frm.nSetStato)
        Assert.False(frm.tlbSalva.Enabled)
        Assert.Equal("", frm.edAr_codart.Text & frm.edAr_descr.Text)
    End Sub

    <Fact>
    Public Sub DuplicaCreaUnNuovoModelloConLeStesseVarianti()
        CreaModello("MAGLIA", {"S", "M"}, {"R"})
        AllApertura(Of FRMTCAARV)(Sub(d)
                                      d.edCodroot.Text = "MAGLIA"
                                      d.cmdOk.PerformClick()
                                  End Sub)
        ' Duplica leaves a new record with the description copied and the code empty, so the first
        ' save is refused.
        frm.tlbDuplica.PerformClick()
        Assert.True(frm.oCleArtv.bNew)
        Assert.Equal("", frm.edAr_codart.Text)
        Assert.Equal("Modello MAGLIA", frm.edAr_descr.Text)
        frm.tlbSalva.PerformClick()
        Assert.Equal("Codice articolo obbligatorio.", oApp.UltimoMessaggio)
        frm.edAr_codart.Text = "FELPA"
        frm.tlbSalva.PerformClick()
        Assert.Equal("PZ", Valore("SELECT ar_unmis FROM artico WHERE ar_codart = 'FELPA' AND ar_tipotc = 'M'"))
        ' The copy keeps unit PZ and all three values: two of level 1 and one of level 2.
        Assert.Equal(3, Conta("SELECT count(*) FROM artvar WHERE av_codroot = 'FELPA'"))
    End Sub

    <Fact>
    Public Sub ZoomDelCampoConF5EGuida()
        ' KG is the only unit, so it is row 0 of the zoom.
        Esegui("INSERT INTO tabumis (codditt, tb_codumis, tb_desumis) VALUES ('DEMO', 'KG', 'Chilogrammi')")
        frm.tlbNuovo.PerformClick()
        frm.tsArtv.SelectedTabPage = frm.NtsTabPage3
        frm.edAr_unmis.Focus()
        AllApertura(Of FRM__ZOOM)(Sub(z)
                                      z.grZoom.CurrentCell = z.grZoom.Rows(0).Cells(0)
                                      z.cmdOk.PerformClick()
                                  End Sub)
        ' F5 is sent straight to the window's KeyUp handler while edAr_unmis has focus.
        frm.FRMTCARTV_KeyUp(frm, New KeyEventArgs(Keys.F5))
        Assert.Equal("KG", frm.edAr_unmis.Text)
        frm.tlbGuida.PerformClick()
        ' Help goes through MsgBoxInfo with a text that names the form.
        Assert.Contains("FRMTCARTV", oApp.UltimoMessaggio)
    End Sub

    <Fact>
    Public Sub EsciOffreDiSalvare()
        ' A second window sharing oApp; its new record, left untouched, closes without a question.
        Dim frmNuovo As FRMTCARTV = AvviaFinestra(oApp)
        frmNuovo.tlbNuovo.PerformClick()
        frmNuovo.tlbEsci.PerformClick()
        Assert.False(frmNuovo.Visible)
        frm.tlbNuovo.PerformClick()
        frm.edAr_descr.Text = "Gonna"
        ' Cancel keeps the window open. With a code typed, Yes saves GONNA and closes the window.
        ' The two messages are these two questions.
        oApp.RispostaSiNo = DialogResult.Cancel
        frm.tlbEsci.PerformClick()
        Assert.True(frm.Visible)
        frm.edAr_codart.Text = "GONNA"
        oApp.RispostaSiNo = DialogResult.Yes
        frm.tlbEsci.PerformClick()
        Assert.False(frm.Visible)
        Assert.Equal(2, oApp.lstMessaggi.Count)
        Assert.Equal(1, Conta("SELECT count(*) FROM artico WHERE ar_codart = 'GONNA'"))
    End Sub
End Class
