' A dialog that asks for either a root code or a barcode, checks it through the entity passed to
' InitEntity, and reports through bAarvAnnullato whether the user confirmed. Init must run first
' to set the menu, application and company and to build the controls, and InitEntity must supply
' the entity before Load, which writes to it. Load sets the flag to True, so any close other than
' a successful confirmation counts as cancelled. Confirmation is reached from the OK button, from
' Enter in the root field or from a zoom selection, and closes the form only when every entity
' check passes.
Option Strict Off
Option Explicit On
Partial Public Class FRMTCAARV
	Inherits FRM__CHIL
#Region "Dichiarazioni Variabili/Componenti"
	Public oCleArtv As CLETCARTV
	Public oCallParams As CLE__CLDP
	''' <summary>
	''' True means the form was closed without a valid confirmation. Callers read it after the form
	''' closes.
	''' </summary>
	Public bAarvAnnullato As Boolean
	Public Overridable Sub InitControls()
		
		
		'Disabilita Eventi
		InitControlsBeginEndInit(Me, False)
		Try
			edCodbar.NTSSetParam(oMenu, oApp.Tr(Me, 128553203421564263, "Codice a barre"), 255, True)
			' The root field's length is bound to CodartMaxLen, while the barcode field allows up
			' to 255 characters.
			edCodroot.NTSSetParam(oMenu, oApp.Tr(Me, 128553203421875805, "Codice root"), CodartMaxLen, True)
			
			edCodroot.NTSSetParamZoom("ZOOMARTICO")
			NTSScriptExec("InitControls", Me, Nothing)
		Catch ex As Exception
			GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
		End Try
		'Abilita Eventi
		InitControlsBeginEndInit(Me, True)
	End Sub
	
	Public Overridable Sub InitEntity(ByRef cleArtv As CLETCARTV)
		oCleArtv = cleArtv
		' Each call adds another handler, so calling it twice with the same entity delivers its
		' events to GestisciEventiEntity twice.
		AddHandler oCleArtv.RemoteEvent,AddressOf GestisciEventiEntity
	End Sub
	
	Public Function Init(ByRef Menu As CLE__MENU,ByRef Param As CLE__CLDP,Optional ByVal Ditta As String = "",Optional ByRef SharedControls As CLE__EVNT = Nothing) As Boolean
		oMenu = Menu
		oApp = oMenu.App
		oCallParams = Param
		' An empty Ditta falls back to the application's current company.
		If Ditta <> "" Then
			DittaCorrente = Ditta
		Else
			DittaCorrente = oApp.Ditta
		End If
		GctlTipoDoc = ""
		
        InitializeComponent()
        ' This runs after InitializeComponent has set the designed size, so the form cannot be
        ' shrunk below its layout.
        Me.MinimumSize = Me.Size
		Init = True
	End Function
	
	Public Overridable Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
		Try
			' Exactly one of the two fields must be filled. Both the empty case and the
			' both-filled case clear the fields and keep the form open.
			If edCodroot.Text = "" And edCodbar.Text = "" Then
				oApp.MsgBoxErr(oApp.Tr(Me, 128802030507114944, "Indicare il codice root o il codice a barre."))
				edCodroot.Text = ""
				edCodbar.Text = ""
				Exit Sub
			End If
			
			If edCodroot.Text <> "" And edCodbar.Text <> "" Then
				oApp.MsgBoxErr(oApp.Tr(Me, 128802017432472047, "Non possono essere indicati contemporaneamente codice root e codice a barre." & vbCrLf & "Ripetere l'inserimento."))
				edCodroot.Text = ""
				edCodbar.Text = ""
				Exit Sub
			End If
			
			If Not AarvCheckCodroot() Then Exit Sub
			' The upper-cased root code is stored on the entity before the barcode and TC checks
			' run. It therefore stays set even if a later check fails, and it is stored as "" when
			' the barcode is used instead.
			oCleArtv.strArtvCodroot = UCase(edCodroot.Text)
			If Not AarvCheckCodbar() Then Exit Sub
			If Not ArticoloTC() Then Exit Sub
			
			' The flag is cleared only after all three checks return True.
			bAarvAnnullato = False
			Me.Close()
		Catch ex As Exception
			Me.Cursor = System.Windows.Forms.Cursors.Default
			GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
		End Try
	End Sub
	
	Public Overridable Sub cmdAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnnulla.Click
		bAarvAnnullato = True
		Me.Close()
	End Sub
	
    Public Overridable Sub FRMTCAARV_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
		'NOTA: Se modificate tale evento, ricopiate nell'evento simile di NTSZOOM
		
		Try
			' When frmAuto.bSelezionato is set, this Enter only clears that flag, so the next
			' Enter confirms.
			If edCodroot.Focused() And e.KeyCode = Keys.Enter Then
				If Not frmAuto.bSelezionato Then
					cmdOk.Focus()
					cmdOk_Click(sender, e)
                Else
                    frmAuto.bSelezionato = False
				End If
			End If
		Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
		End Try
	End Sub
	
    Public Overridable Sub FRMTCAARV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		'NOTA: Se modificate tale evento, ricopiate nell'evento simile di NTSZOOM

        Try
            ' Only F5 with no Ctrl, Alt or Shift opens the zoom. Handled stops further processing
            ' of the key.
            If e.KeyCode = Keys.F5 And e.Control = False And e.Alt = False And e.Shift = False Then
                Zoom()
                e.Handled = True
            End If
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
	End Sub
	
    Public Overridable Sub FRMTCAARV_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
		
		Try
			InitControls()
			bAarvAnnullato = True
			' Bit 4 of the company's module mask sets bModTCO. For example, a mask of 6 gives 6
			' And 4 = 4, so the value is True, while a mask of 3 gives 0, so it is False.
			oCleArtv.bModTCO = (oMenu.ModuliDittaDitt(DittaCorrente) And 4) <> 0
			GctlSetRoules()
			Me.Cursor = System.Windows.Forms.Cursors.Default
		Catch ex As Exception
			Me.Cursor = System.Windows.Forms.Cursors.Default
			GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
		End Try
	End Sub
	
    Public Overridable Sub Zoom()
        'NOTA: Se modificate tale evento, ricopiate nell'evento simile di NTSZOOM

        Dim ctrlZoom As System.Windows.Forms.Control
        Dim oPatch As CLE__PATB
        Dim strAppoggio As String = ""
        Dim strNewCodart As String = ""

        Try
            ctrlZoom = NTSFindControlForZoom()
            If ctrlZoom Is Nothing Then
                Exit Sub
            End If

            oPatch = New CLE__PATB

            ' The custom zoom applies only to the root field, whether it has focus or was the last
            ' control focused.
            If edCodroot Is NTSLastControlFocussed Or edCodroot.Focused Then
                SetFastZoom(edCodroot.Text, oPatch)
                NTSZOOM.strIn = edCodroot.Text
                oPatch.bVisGriglia = True

                oPatch.strTipoArticolo = "N"
                oPatch.strCodPdc = "C"
                NTSZOOM.ZoomStrIn("ZOOMARTICO", DittaCorrente, oPatch)

                ' A result is taken only when the zoom returns text different from the field. An
                ' unchanged or empty result exits and leaves the form open.
                If Not NTSZOOM.strIn = edCodroot.Text Then
                    strAppoggio = NTSZOOM.strIn
                End If
                If strAppoggio <> "" Then
                    ' The picked code is checked by AarvCheckVarianti, which returns the code to
                    ' place in the field. If the check fails, the zoom ends with the form still
                    ' open.
                    If Not oCleArtv.AarvCheckVarianti(strAppoggio, strNewCodart) Then Exit Sub
                    edCodroot.NTSTextDB = strNewCodart
                    ' With bSelCodiceNoApri set, the chosen code is only put in the field: the flag
                    ' is still True from Load, so the form stays open until the user confirms.
                    If Not oCleArtv.bSelCodiceNoApri Then
                        cmdOk_Click(Me, Nothing)
                    End If
                    ' A failed check inside cmdOk_Click also leaves the flag True.
                    If bAarvAnnullato Then Exit Sub
                Else
                    Exit Sub
                End If
                bAarvAnnullato = False
                Me.Close()
            Else
                ' Every other control uses the standard zoom.
                NTSCallStandardZoom()
            End If
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub
    Public Overridable Function AarvCheckCodroot() As Boolean
        Try
            ' On an exception the error is reported and the function returns its default False, so
            ' cmdOk_Click stops. The two wrappers below behave the same way.
            AarvCheckCodroot = oCleArtv.AarvCheckCodroot(Me.edCodroot.Text)
        Catch ex As Exception
            Me.Cursor = System.Windows.Forms.Cursors.Default
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Function
	
    Public Overridable Function AarvCheckCodbar() As Boolean
        Try
            AarvCheckCodbar = oCleArtv.AarvCheckCodbar(edCodbar.Text)
        Catch ex As Exception
            Me.Cursor = System.Windows.Forms.Cursors.Default
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Function

    Public Overridable Function ArticoloTC() As Boolean
        Try
            ArticoloTC = oCleArtv.CheckArticoloTC()
        Catch ex As Exception
            Me.Cursor = System.Windows.Forms.Cursors.Default
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Function

#End Region
End Class
