Module Program
    ' Start: the application and menu stand-ins read App.config, then the window starts through Init.
    <STAThread()>
    Public Sub Main()
        Application.EnableVisualStyles()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("it-IT")
        Dim oApp As New CLE__APP
        Dim oMenu As New CLE__MENU(oApp)
        Dim frmArtv As New FRMTCARTV
        If Not frmArtv.Init(oMenu, New CLE__CLDP, oApp.Ditta) Then Exit Sub
        Application.Run(frmArtv)
    End Sub
End Module
