' Stands in for the maker's framework and the ERP shell: standard functions, application, menu, call parameters, entity base.
Imports Npgsql

Public Module CLN__STD
    Public CodartMaxLen As Integer = 50

    Public Enum TipoProvv
        tpCliente = 0
        tpAgente = 1
    End Enum

    Public Function GestError(ByVal ex As Exception, ByVal oForm As Object, ByVal strX As String, ByVal strInfoError As String,
                              ByVal strErrorLogFile As String, Optional ByVal bShow As Boolean = False) As String
        Dim strMsg As String = ex.Message
        If NTSCStr(strX) <> "" Then strMsg &= vbCrLf & strX
        If NTSCStr(strInfoError) <> "" Then strMsg &= vbCrLf & strInfoError
        Dim strFonte As String = If(oForm Is Nothing, "", oForm.GetType.Name)
        If NTSCStr(strErrorLogFile) <> "" Then
            Try
                File.AppendAllText(strErrorLogFile, Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & strFonte & ": " & ex.ToString & vbCrLf)
            Catch
            End Try
        End If
        If bShow Then
            Dim strTesto As String = "Errore in " & strFonte & ":" & vbCrLf & strMsg
            Dim frm As FRM__CHIL = TryCast(oForm, FRM__CHIL)
            If frm IsNot Nothing AndAlso frm.oApp IsNot Nothing Then
                frm.oApp.MsgBoxErr(strTesto)
            Else
                MessageBox.Show(strTesto, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
        Return strMsg
    End Function

    Public Function NTSCStr(ByVal o As Object) As String
        If o Is Nothing OrElse TypeOf o Is DBNull Then Return ""
        Return If(TypeOf o Is IConvertible, CStr(o), o.ToString)
    End Function

    Public Function NTSCDec(ByVal o As Object) As Decimal
        If o Is Nothing OrElse TypeOf o Is DBNull Then Return 0
        If TypeOf o Is String Then
            Dim d As Decimal
            If Decimal.TryParse(CStr(o).Trim, NumberStyles.Any, CultureInfo.CurrentCulture, d) Then Return d
            If Decimal.TryParse(CStr(o).Trim, NumberStyles.Any, CultureInfo.InvariantCulture, d) Then Return d
            Return 0
        End If
        Try
            Return CDec(o)
        Catch
            Return 0
        End Try
    End Function

    Public Function NTSCInt(ByVal o As Object) As Integer
        Dim d As Decimal = NTSCDec(o)
        If d > Integer.MaxValue OrElse d < Integer.MinValue Then Return 0
        Return CInt(d)
    End Function

    Public Function NTSCDate(ByVal o As Object) As Date
        If TypeOf o Is Date Then Return CDate(o)
        Dim d As Date
        Dim s As String = NTSCStr(o).Trim
        If s <> "" AndAlso (Date.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.None, d) OrElse
                            Date.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, d)) Then Return d
        Return #1/1/1900#
    End Function

    ' Module "BNTCARTV" → class SytaVan.CLETCARTV, looked up among the loaded assemblies.
    Public Function NTSIstanziaDll(ByVal strServerDir As String, ByVal strNetDir As String, ByVal strModulo As String, ByVal strClasse As String,
                                   ByRef oOut As Object, ByRef strErr As String, ByVal bRemoting As Boolean) As Boolean
        Dim strNome As String = "SytaVan.CLE" & Mid(strModulo, 3)
        Dim t As Type = NTSCercaTipo(strNome)
        If t Is Nothing Then
            strErr = "Classe " & strNome & " non trovata (modulo " & strModulo & ")."
            Return False
        End If
        Try
            oOut = Activator.CreateInstance(t)
            Return True
        Catch ex As Exception
            strErr = ex.Message
            Return False
        End Try
    End Function

    Friend Function NTSCercaTipo(ByVal strNome As String) As Type
        Dim lst As New List(Of Reflection.Assembly)
        If Reflection.Assembly.GetEntryAssembly() IsNot Nothing Then lst.Add(Reflection.Assembly.GetEntryAssembly())
        lst.AddRange(AppDomain.CurrentDomain.GetAssemblies())
        For Each a As Reflection.Assembly In lst
            Dim t As Type = a.GetType(strNome, False, True)
            If t IsNot Nothing Then Return t
        Next
        Return Nothing
    End Function

    Friend Function NTSCaricaImmagine(ByVal strPath As String) As Image
        If NTSCStr(strPath) = "" Then Return Nothing
        If Not File.Exists(strPath) Then strPath = strPath.Replace("\"c, Path.DirectorySeparatorChar)
        If Not File.Exists(strPath) Then Return Nothing
        Using fs As New FileStream(strPath, FileMode.Open, FileAccess.Read)
            Return New Bitmap(Image.FromStream(fs))
        End Using
    End Function
End Module

' Small data access used by the stand-ins (parameters @p0, @p1 …).
Friend Module NTSDb
    Friend Function NTSLeggi(ByVal strConn As String, ByVal strSql As String, ByVal ParamArray par() As Object) As DataTable
        Dim dtt As New DataTable
        Using cn As New NpgsqlConnection(strConn)
            Using cmd As New NpgsqlCommand(strSql, cn)
                For i As Integer = 0 To par.Length - 1
                    cmd.Parameters.AddWithValue("p" & i, If(par(i), DBNull.Value))
                Next
                Using da As New NpgsqlDataAdapter(cmd)
                    da.Fill(dtt)
                End Using
            End Using
        End Using
        Return dtt
    End Function

    ' Code column of a table: known ones by name, else the first column after codditt; "" when the table does not exist.
    Friend Function NTSColonnaCodice(ByVal strConn As String, ByVal strTabella As String) As String
        If Not Text.RegularExpressions.Regex.IsMatch(NTSCStr(strTabella), "^[A-Za-z0-9_]+$") Then Return ""
        Dim dtt As DataTable = NTSLeggi(strConn, "SELECT column_name FROM information_schema.columns WHERE table_name = @p0 " &
                                        "AND table_schema = current_schema() ORDER BY ordinal_position", strTabella.ToLower)
        Dim lst As New List(Of String)
        For Each dtr As DataRow In dtt.Rows
            If NTSCStr(dtr(0)) <> "codditt" Then lst.Add(NTSCStr(dtr(0)))
        Next
        If lst.Count = 0 Then Return ""
        Dim strNota As String = ""
        Select Case strTabella.ToUpper
            Case "ANAGRA" : strNota = "an_conto"
            Case "TABUMIS" : strNota = "tb_codumis"
            Case "ARTICO" : strNota = "ar_codart"
        End Select
        Return If(lst.Contains(strNota), strNota, lst(0))
    End Function
End Module

Public Class NTSEventArgs
    Inherits EventArgs
    Public Property TipoEvento As String
    Public Property Message As String
    Public Property ZoomHandled As Boolean

    Public Sub New(ByVal strTipoEvento As String, ByVal strMessage As String)
        TipoEvento = strTipoEvento
        Message = strMessage
    End Sub
End Class

Public Class SOLNONEXEventArgs
    Inherits NTSEventArgs
    Public Sub New(ByVal strTipoEvento As String, ByVal strMessage As String)
        MyBase.New(strTipoEvento, strMessage)
    End Sub
End Class

Public Class CLE__APP
    Public Property Ditta As String
    Public Property ChildImageDir As String
    Public Property ImageDir As String
    Public Property ErrorLogFile As String
    Public Property ChildLogFile As String
    Public Property InfoError As String = ""
    Public Property FormatQta As String = "#,##0.000"
    Public Property FormatImporti As String = "#,##0.00"
    Public Property FormatSconti As String = "#,##0.00"
    Public Property FormatTempi As String = "#,##0.000"
    Public Property NetDir As String
    Public Property ServerDir As String
    Public Property ConnectionString As String

    Public Sub New()
        Ditta = NTSCStr(ConfigurationManager.AppSettings("Ditta"))
        ChildImageDir = Percorso("ChildImageDir")
        ImageDir = Percorso("ImageDir")
        ErrorLogFile = Percorso("ErrorLogFile")
        ChildLogFile = Percorso("ChildLogFile")
        NetDir = AppDomain.CurrentDomain.BaseDirectory
        ServerDir = NetDir
        Dim cs As ConnectionStringSettings = ConfigurationManager.ConnectionStrings("Business")
        ConnectionString = If(cs Is Nothing, "", cs.ConnectionString)
    End Sub

    ' Relative paths of the settings are taken from the program's folder.
    Private Function Percorso(ByVal strKey As String) As String
        Dim s As String = NTSCStr(ConfigurationManager.AppSettings(strKey))
        If s = "" OrElse Path.IsPathRooted(s) Then Return s
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, s)
    End Function

    Public Overridable Function GetSettingBus(ByVal strProgram As String, ByVal strSection As String, ByVal strKey As String, ByVal strDefault As String) As String
        Dim s As String = ConfigurationManager.AppSettings(strKey)
        Return If(s Is Nothing, strDefault, s)
    End Function

    Public Function Tr(ByVal oForm As Object, ByVal nId As Long, ByVal strText As String) As String
        Return NTSCStr(strText).Replace("|", "")
    End Function

    Public Overridable Sub MsgBoxErr(ByVal strMsg As String)
        MessageBox.Show(strMsg, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Public Overridable Sub MsgBoxInfo(ByVal strMsg As String)
        MessageBox.Show(strMsg, "Informazione", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Public Overridable Function MsgBoxInfoYesNo_DefNo(ByVal strMsg As String) As DialogResult
        Return MessageBox.Show(strMsg, "Conferma", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
    End Function

    Public Overridable Function MsgBoxInfoYesNo_DefYes(ByVal strMsg As String) As DialogResult
        Return MessageBox.Show(strMsg, "Conferma", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
    End Function

    Public Overridable Function MsgBoxInfoYesNoCancel_DefYes(ByVal strMsg As String) As DialogResult
        Return MessageBox.Show(strMsg, "Conferma", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
    End Function
End Class

Public Class CLE__MENU
    Public App As CLE__APP
    Public oCleComm As Object

    Public Sub New(ByVal oApp As CLE__APP)
        App = oApp
    End Sub

    Public Function Remoting(ByVal strModulo As String, ByRef strServer As String, ByRef strPort As String) As Boolean
        Return False
    End Function

    Public Function ModuliDittaDitt(ByVal strDitta As String) As Integer
        Return NTSCInt(App.GetSettingBus("BS--MENU", "OPZIONI", "ModuliDitta", "0"))
    End Function

    ' The other programs of the suite are not here: the call is logged and the user is told.
    Public Overridable Sub RunChild(ByVal strAssembly As String, ByVal strClass As String, ByVal strTitle As String, ByVal strDitta As String,
                                    ByVal strX As String, ByVal strBusiness As String, ByVal oPar As CLE__CLDP, ByVal strParam As String,
                                    ByVal bModal As Boolean, ByVal bX As Boolean)
        Dim lst As New List(Of String) From {NTSCStr(strAssembly), NTSCStr(strClass), NTSCStr(strDitta)}
        If oPar IsNot Nothing Then
            For Each fi As Reflection.FieldInfo In GetType(CLE__CLDP).GetFields()
                Dim o As Object = fi.GetValue(oPar)
                If TypeOf o Is Decimal Then
                    If CDec(o) <> 0 Then lst.Add(fi.Name & "=" & CDec(o).ToString(CultureInfo.InvariantCulture))
                ElseIf TypeOf o Is Boolean Then
                    If CBool(o) Then lst.Add(fi.Name & "=True")
                ElseIf NTSCStr(o) <> "" Then
                    lst.Add(fi.Name & "=" & NTSCStr(o))
                End If
            Next
        End If
        If NTSCStr(strParam) <> "" Then lst.Add(strParam)
        If NTSCStr(App.ChildLogFile) <> "" Then File.AppendAllText(App.ChildLogFile, String.Join(" | ", lst) & Environment.NewLine)
        App.MsgBoxInfo(App.Tr(Nothing, 130500000000000001, "Qui si aprirebbe il programma |" & strClass & "|" &
                              If(NTSCStr(strTitle) <> "", " (" & strTitle & ")", "") & ", che non fa parte di questa installazione." &
                              vbCrLf & "La chiamata è registrata nel file |" & App.ChildLogFile & "|."))
    End Sub

    ' Fills dttOut with the company's row of strTabella whose code column matches strCodice; True when found.
    Public Function ValCodiceDb(ByVal strCodice As String, ByVal strDitta As String, ByVal strTabella As String, ByVal strTipo As String,
                                ByVal strX As String, ByRef dttOut As DataTable, ByVal strA As String, ByVal strB As String, ByVal strC As String) As Boolean
        Dim strCol As String = NTSColonnaCodice(App.ConnectionString, strTabella)
        If dttOut Is Nothing Then dttOut = New DataTable(strTabella)
        dttOut.Clear()
        If strCol = "" Then Return False
        Dim dtt As DataTable = NTSLeggi(App.ConnectionString, "SELECT * FROM " & strTabella & " WHERE codditt = @p0 AND TRIM(CAST(" & strCol &
                                        " AS text)) = @p1", strDitta, NTSCStr(strCodice).Trim)
        dttOut.Merge(dtt)
        Return dttOut.Rows.Count > 0
    End Function

    Public Overridable Sub GuidaContestuale(ByVal strTopic As String)
        App.MsgBoxInfo(App.Tr(Nothing, 130500000000000002, "Guida in linea: argomento |" & strTopic & "|."))
    End Sub
End Class

Public Class CLE__CLDP
    Public Ditta As String = ""
    Public strNomProg As String = ""
    Public strParam As String = ""
    Public strPar1 As String = "", strPar2 As String = "", strPar3 As String = "", strPar4 As String = "", strPar5 As String = ""
    Public dPar1, dPar2, dPar3, dPar4, dPar5 As Decimal
    Public bPar1, bPar2, bPar3 As Boolean
End Class

Public Class CLE__EVNT
End Class

Public Class CLE__PATB
    Public bVisGriglia As Boolean
    Public strTipoArticolo As String = ""
    Public strCodPdc As String = ""
End Class

Public Class CLE__BASN
    Public oApp As CLE__APP
    Public strDittaCorrente As String = ""
    Public Event RemoteEvent(ByVal sender As Object, ByRef e As SOLNONEXEventArgs)

    Public Overridable Function Init(ByRef App As CLE__APP, ByRef oScriptEngine As Object, ByRef oCleLbmenu As Object, ByVal strTabella As String,
                                     ByVal bRemoting As Boolean, ByVal strRemoteServer As String, ByVal strRemotePort As String) As Boolean
        oApp = App
        strDittaCorrente = App.Ditta
        Return True
    End Function

    Public Overridable Sub ThrowRemoteEvent(ByVal e As SOLNONEXEventArgs)
        RaiseEvent RemoteEvent(Me, e)
    End Sub
End Class
