Imports Npgsql

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The application stand-in answers its messages from the test instead of a person.
Public Class CLE__APPTEST
    Inherits CLE__APP

    ''' <summary>
    ''' Every message sent through the overrides below is appended here in call order. Tests read it
    ''' by index or by count, so a test that passes one app object to two windows sees the messages
    ''' of both.
    ''' </summary>
    Public lstMessaggi As New List(Of String)
    ''' <summary>
    ''' All three question overrides return this answer, whatever their default button. Tests set it
    ''' before the action that asks, and the two-button questions return Cancel unchanged too.
    ''' </summary>
    Public RispostaSiNo As DialogResult = DialogResult.Yes

    Public Overrides Sub MsgBoxErr(ByVal strMsg As String)
        lstMessaggi.Add(strMsg)
    End Sub

    Public Overrides Sub MsgBoxInfo(ByVal strMsg As String)
        lstMessaggi.Add(strMsg)
    End Sub

    Public Overrides Function MsgBoxInfoYesNo_DefNo(ByVal strMsg As String) As DialogResult
        lstMessaggi.Add(strMsg)
        Return RispostaSiNo
    End Function

    Public Overrides Function MsgBoxInfoYesNo_DefYes(ByVal strMsg As String) As DialogResult
        lstMessaggi.Add(strMsg)
        Return RispostaSiNo
    End Function

    Public Overrides Function MsgBoxInfoYesNoCancel_DefYes(ByVal strMsg As String) As DialogResult
        lstMessaggi.Add(strMsg)
        Return RispostaSiNo
    End Function

    Public ReadOnly Property UltimoMessaggio As String
        Get
            Return If(lstMessaggi.Count = 0, "", lstMessaggi(lstMessaggi.Count - 1))
        End Get
    End Property
End Class

Public Module Prova
    ''' <summary>
    ''' Read once from the Business connection string. Each helper below opens its own connection
    ''' with it, so every statement commits on its own and the window sees it at once.
    ''' </summary>
    Public ReadOnly strConn As String = Configuration.ConfigurationManager.ConnectionStrings("Business").ConnectionString

    Public Sub Esegui(ByVal strSql As String, ParamArray arValori() As Object)
        Valore(strSql, arValori)
    End Sub

    Public Function Valore(ByVal strSql As String, ParamArray arValori() As Object) As Object
        Using dbConn As New NpgsqlConnection(strConn)
            dbConn.Open()
            Using dbCmd As New NpgsqlCommand(strSql, dbConn)
                For i As Integer = 0 To arValori.Length - 1
                    ' The arguments become parameters p0, p1, ... in order, matching @p0, @p1 in
                    ' the SQL. For example, CreaModello's two-argument inserts bind the root to p0
                    ' and the value code to p1.
                    dbCmd.Parameters.AddWithValue("p" & i, arValori(i))
                Next
                ' Only the first column of the first row comes back. Esegui discards it, and Conta
                ' converts the bigint of count(*) with CInt.
                Return dbCmd.ExecuteScalar()
            End Using
        End Using
    End Function

    Public Function Conta(ByVal strSql As String, ParamArray arValori() As Object) As Integer
        Return CInt(Valore(strSql, arValori))
    End Function

    ' Empties every table of the test database.
    Public Sub SvuotaDb()
        ' All public tables go into one comma-separated list so that a single TRUNCATE empties
        ' them together, which PostgreSQL accepts even where they reference each other.
        Dim strTabelle As String = CStr(Valore("SELECT string_agg(tablename, ',') FROM pg_tables WHERE schemaname = 'public'"))
        Esegui("TRUNCATE " & strTabelle)
    End Sub

    ' Starts the window as Sub Main does, with the test's application stand-in, and shows it.
    Public Function AvviaFinestra(Optional ByVal oApp As CLE__APPTEST = Nothing) As FRMTCARTV
        If oApp Is Nothing Then oApp = New CLE__APPTEST
        ' The Italian culture makes text such as "2,5" read as 2.5 and sets the short date format
        ' that the launch assertions compare against.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("it-IT")
        Dim frmArtv As New FRMTCARTV
        Assert.True(frmArtv.Init(New CLE__MENU(oApp), New CLE__CLDP, oApp.Ditta))
        frmArtv.Show()
        ' Lets the window's load and show handlers run before the test reads its controls.
        Application.DoEvents()
        Return frmArtv
    End Function

    Public Function AppDi(ByVal frm As FRM__CHIL) As CLE__APPTEST
        ' Throws unless the window was started by AvviaFinestra or with another CLE__APPTEST.
        Return DirectCast(frm.oApp, CLE__APPTEST)
    End Function

    ' Runs azione on the first open form of type T as soon as the message loop of a modal dialog is idle.
    Public Sub AllApertura(Of T As Form)(ByVal azione As Action(Of T))
        Dim hIdle As EventHandler = Nothing
        hIdle = Sub(s, e)
                    Dim frm As T = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                    If frm Is Nothing OrElse Not frm.Visible Then Exit Sub
                    ' The handler removes itself before running azione, so azione runs once and
                    ' may itself open a nested modal dialog with another AllApertura. It must be
                    ' registered before the click that opens the dialog, because Idle fires while
                    ' that dialog's loop waits.
                    RemoveHandler Application.Idle, hIdle
                    azione(frm)
                End Sub
        AddHandler Application.Idle, hIdle
    End Sub

    ' A model with its header, variant values of two levels and no articles.
    Public Sub CreaModello(ByVal strRoot As String, ByVal arLiv1() As String, ByVal arLiv2() As String)
        ' Header row of type 'M' in company DEMO with unit PZ. For example, root MAGLIA gets the
        ' description "Modello MAGLIA", which later tests assert.
        Esegui("INSERT INTO artico (codditt, ar_codart, ar_descr, ar_unmis, ar_codroot, ar_tipotc) VALUES ('DEMO', @p0, 'Modello ' || @p0, 'PZ', @p0, 'M')", strRoot)
        For Each strCod As String In arLiv1
            Esegui("INSERT INTO artvar (codditt, av_codroot, av_livello, av_codvar, av_descr) VALUES ('DEMO', @p0, 1, @p1, 'Valore ' || @p1)", strRoot, strCod)
        Next
        For Each strCod As String In arLiv2
            Esegui("INSERT INTO artvar (codditt, av_codroot, av_livello, av_codvar, av_descr) VALUES ('DEMO', @p0, 2, @p1, 'Valore ' || @p1)", strRoot, strCod)
        Next
    End Sub
End Module
