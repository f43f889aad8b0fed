' Handles entity events for this form. After the base handler runs, the event type is split on
' "|", and any part starting with the "ASKVISLOG:" tag makes the form ask whether to open the
' barcode-variant log file in Notepad.
Partial Public Class FRMTCARTV
    Inherits FRM__CHIL

    Public Overrides Sub GestisciEventiEntity(ByVal sender As Object, ByRef e As SOLNONEXEventArgs)
        Dim i As Integer = 0

        ' Events not thrown remotely for this form stop here, before the base handler runs.
        If Not IsMyThrowRemoteEvent() Then Exit Sub

        Call MyBase.GestisciEventiEntity(sender, e)
        Try
            If e.TipoEvento.Trim.Length < 10 Then Exit Sub
            Dim sSplit() As String = e.TipoEvento.Split("|"c)

            Dim strTipo As String

            For i = 0 To sSplit.Length - 1
                ' A part shorter than ten characters, such as the empty one after a trailing "|",
                ' makes Substring throw, which ends the loop in the Catch below.
                strTipo = sSplit(i).Substring(0, 10)
                Select Case strTipo
                    Case "ASKVISLOG:"
                        If oApp.MsgBoxInfoYesNo_DefYes(oApp.Tr(Me, 130245900853993191, "Attenzione!" & vbCrLf & _
                                                        "Esistono varianti per le quali NON sono stati generati i Barcode." & vbCrLf & _
                                                        "Procedere con la visualizzazione del file di LOG contenente l'elenco di tali varianti?")) = Windows.Forms.DialogResult.Yes Then
                            SOLNONEXProcessStart("notepad", "VARIANTI.txt")
                        End If


                End Select
            Next


        Catch ex As Exception
            CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub


End Class
