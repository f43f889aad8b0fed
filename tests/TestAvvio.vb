' Issue 2: the window starts through Init as Sub Main starts it.
Public Class TestAvvio
    <Fact>
    Public Sub FinestraSiAvviaSenzaModello()
        SvuotaDb()
        Dim frm As FRMTCARTV = AvviaFinestra()
        Try
            ' With no model open only Nuovo, Apri, Duplica, Guida and Esci are enabled.
            Assert.True(frm.tlbNuovo.Enabled And frm.tlbApri.Enabled And frm.tlbDuplica.Enabled And frm.tlbGuida.Enabled And frm.tlbEsci.Enabled)
            Assert.False(frm.tlbSalva.Enabled Or frm.tlbCancella.Enabled Or frm.tlbRecordNuovo.Enabled Or frm.tlbStrumenti.Enabled)
        Finally
            frm.Dispose()
        End Try
    End Sub
End Class
