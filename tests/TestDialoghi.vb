' Issue 6: the accessories/substitutes dialog FRMMGARTA and the extensions dialog FRMMGANEX.
Public Class TestDialoghi
    Implements IDisposable

    Private frm As FRMTCARTV
    Private oApp As CLE__APPTEST

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts from an emptied database
    ''' with model MAGLIA opened through the dialog.
    ''' </summary>
    Public Sub New()
        SvuotaDb()
        CreaModello("MAGLIA", {"S", "M"}, {"R"})
        For Each strVar As String In {"S", "M"}
            ' Creates variants MAGLIASR and MAGLIAMR, each coded as the root, then the level-1
            ' value, then R.
            Esegui("INSERT INTO artico (codditt, ar_codart, ar_descr, ar_codroot, ar_tipotc, ar_codvar1, ar_codvar2) VALUES ('DEMO', @p0, @p1, 'MAGLIA', 'V', @p2, 'R')", "MAGLIA" & strVar & "R", "Maglia " & strVar, strVar)
        Next
        frm = AvviaFinestra()
        oApp = AppDi(frm)
        ' Registered before tlbApri is clicked, so it answers the open dialog with root MAGLIA.
        AllApertura(Of FRMTCAARV)(Sub(d)
                                      d.edCodroot.Text = "MAGLIA"
                                      d.cmdOk.PerformClick()
                                  End Sub)
        frm.tlbApri.PerformClick()
        ' Row 1 is the variant MAGLIASR, the one whose accessories the first test reads.
        frm.grArtico.CurrentCell = frm.grArtico.Rows(1).Cells("ar_codart")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub AccessoriElencatiAggiuntiESalvati()
        Esegui("INSERT INTO artico (codditt, ar_codart, ar_descr) VALUES ('DEMO', 'SCIARPA', 'Sciarpa')")
        ' An existing substitute (type S) of MAGLIASR pointing at MAGLIAMR. The dialog must list
        ' it first, with the description of MAGLIAMR.
        Esegui("INSERT INTO artacce (codditt, ac_codart, ac_riga, ac_tipo, ac_codacc) VALUES ('DEMO', 'MAGLIASR', 1, 'S', 'MAGLIAMR')")
        Dim strElenco As String = ""
        AllApertura(Of FRMMGARTA)(Sub(d)
                                      Dim dtt As DataTable = d.dsArta.Tables("ARTACCE")
                                      strElenco = d.lbXx_codart.Text & "|" & dtt.Rows(0)("ac_codacc") & "|" & dtt.Rows(0)("xx_descr")
                                      ' cmdNuovo adds a second row. Saving it with the unknown
                                      ' code NESSUNO is refused with a message; after that,
                                      ' SCIARPA saves as row 2 of type A.
                                      d.cmdNuovo.PerformClick()
                                      dtt.Rows(1)("ac_codacc") = "NESSUNO"
                                      d.cmdSalva.PerformClick()
                                      dtt.Rows(1)("ac_codacc") = "SCIARPA"
                                      d.cmdSalva.PerformClick()
                                      d.cmdEsci.PerformClick()
                                  End Sub)
        frm.tlbAccessoriSuccedanei.PerformClick()
        Assert.Equal("MAGLIASR|MAGLIAMR|Maglia M", strElenco)
        ' Index 0 holds because nothing earlier in this test shows a message.
        Assert.Contains("NESSUNO", oApp.lstMessaggi(0))
        Assert.Equal(1, Conta("SELECT count(*) FROM artacce WHERE ac_codart = 'MAGLIASR' AND ac_riga = 2 AND ac_tipo = 'A' AND ac_codacc = 'SCIARPA'"))
    End Sub

    <Fact>
    Public Sub EstensioniConfigurateScritteSullaVarianteOSuTutte()
        frm.tlbEstensioni.PerformClick()
        ' tabaext is still empty here, so the dialog is refused.
        Assert.Contains("Non sono state configurate", oApp.UltimoMessaggio)

        Esegui("INSERT INTO tabaext (codditt, tb_campo, tb_descr) VALUES ('DEMO', 'ar_xdescr1', 'Materiale')")
        Dim dtt As DataTable = frm.dsArtico.Tables("ARTICO")
        ' With the Italian culture "2,5" is 2.5, which the save must store on the model, as the
        ' last assertion checks.
        frm.edAr_converp.Text = "2,5"
        For Each strValore As String In {"Lana", "Cotone"}
            AllApertura(Of FRMMGANEX)(Sub(d)
                                          d.edAx_descr1.Text = strValore
                                          d.cmdOk.PerformClick()
                                      End Sub)
            ' "Lana" is answered No and written only on the current variant (row 1), leaving row 0
            ' empty. "Cotone" is answered Yes and goes to both variants, hence the count of 2.
            oApp.RispostaSiNo = If(strValore = "Lana", DialogResult.No, DialogResult.Yes)
            frm.tlbEstensioni.PerformClick()
            If strValore = "Lana" Then Assert.Equal({"", "Lana"}, {dtt.Rows(0)("ar_xdescr1"), dtt.Rows(1)("ar_xdescr1")})
        Next
        frm.tlbSalva.PerformClick()
        Assert.Equal(2, Conta("SELECT count(*) FROM artico WHERE ar_xdescr1 = 'Cotone'"))
        Assert.Equal(2.5D, CDec(Valore("SELECT ar_converp FROM artico WHERE ar_codart = 'MAGLIA'")))
    End Sub
End Class
