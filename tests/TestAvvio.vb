' Issue 2: the window starts through Init as Sub Main starts it.
Public Class TestAvvio
    <Fact>
    Public Sub FinestraSiAvviaConBarraSchedeEGriglie()
        SvuotaDb()
        Dim frm As FRMTCARTV = AvviaFinestra()
        Try
            Assert.IsType(Of CLETCARTV)(frm.oCleArtv)
            Assert.True(frm.tlbMain.Items.Contains(frm.tlbNuovo))
            Assert.True(frm.tlbStrumenti.DropDownItems.Contains(frm.tlbEstensioni))
            Assert.Equal(11, frm.tsArtv.TabPages.Count)
            Assert.Same(frm.grvVar1, frm.grVar1.MainView)
            Assert.Same(frm.grvArtico, frm.grArtico.MainView)
            ' With no model open only Nuovo, Apri, Duplica, Guida and Esci are enabled.
            Assert.True(frm.tlbNuovo.Enabled And frm.tlbApri.Enabled And frm.tlbDuplica.Enabled And frm.tlbGuida.Enabled And frm.tlbEsci.Enabled)
            Assert.False(frm.tlbSalva.Enabled Or frm.tlbCancella.Enabled Or frm.tlbRecordNuovo.Enabled Or frm.tlbStrumenti.Enabled)
        Finally
            frm.Dispose()
        End Try
    End Sub
End Class
