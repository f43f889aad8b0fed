' Sets up the article form in two steps. Init stores the menu, the application and the call
' parameters, and picks the working company. It then builds the form's controls and loads the
' business entity at run time. Next it reads the remoting settings for that entity, subscribes to
' the entity's RemoteEvent and initialises it. Init returns False at the first step that fails.
' CaricaCombo fills the form's drop-down lists from fixed tables of codes and labels, and any
' exception there goes to the shared error handler.
Option Strict Off
Imports System
Imports SytaVan.CLN__STD
Imports SytaVan.CLN__CFG
Imports System.Data.SqlClient
Imports System.Math
Imports SytaVan.CLN_SQL

Partial Public Class FRMTCARTV
    Inherits SytaVan.FRM__CHIL

    '------------------------------------------
    Function Init(ByRef Menu As CLE__MENU, ByRef Param As CLE__CLDP, Optional ByVal Ditta As String = "", Optional ByRef SharedControls As CLE__EVNT = Nothing) As Boolean
        ' Menu must be set, because oApp is read from it on the next line and later code uses both
        ' fields.
        oMenu = Menu
        oApp = oMenu.App
        oCallParams = Param
        'Recupera la ditta se presente
        If Ditta <> "" Then
            ' A non-blank Ditta argument replaces the application's current company. When it is
            ' omitted, the default "" makes the code fall back to oApp.Ditta.
            DittaCorrente = Ditta
        Else
            DittaCorrente = oApp.Ditta
        End If
        Me.GctlTipoDoc = ""
        Me.InitializeComponent()
        ' The minimum size is taken after InitializeComponent has set the designed size, so the
        ' user cannot shrink the form below that layout.
        MyBase.MinimumSize = MyBase.Size
        Dim oEntity As Object
        Dim strErrore As String
        ' Both variables are passed ByRef to NTSIstanziaDll, so they get known values before the
        ' call: an empty error text and no entity.
        strErrore = ""
        oEntity = Nothing

        ' The business module is loaded by name at run time. On failure the error text from strErrore
        ' is shown and Init returns False before any remoting lookup or handler wiring, so
        ' oCleArtv stays Nothing.
        If Not CLN__STD.NTSIstanziaDll(oApp.ServerDir, oApp.NetDir, "BNTCARTV", "BETCARTV", oEntity, strErrore, False) Then
            ' The header text is looked up through oApp.Tr with a numeric key and an Italian
            ' default, and the loader's own error text is added on a new line.
            oApp.MsgBoxErr(oApp.Tr(Me, 128550728307822408, "ERRORE in fase di creazione Entity:") & vbNewLine & strErrore)
            Return False
        Else
            ' oEntity is declared as Object. With Option Strict Off, this assignment converts it
            ' to oCleArtv's type at run time, so a wrong type fails here and not at compile time.
            Me.oCleArtv = oEntity
        End If
        ' Controllo remoting
        bRemoting = Menu.Remoting("BNTCARTV", strRemoteServer, strRemotePort)
        '------------------------------------------------------------------------------------------

        AddHandler oCleArtv.RemoteEvent, AddressOf Me.GestisciEventiEntity

        ' The handler is attached before this call, so any RemoteEvent the entity raises during
        ' its own Init already reaches GestisciEventiEntity. If this Init fails, Init returns
        ' False but the handler stays attached.
        If Not oCleArtv.Init(oApp, oScript, oMenu.oCleComm, "ARTVCO", bRemoting, strRemoteServer, strRemotePort) Then
            Return False
        End If

        ' Init reaches this point only when the entity was loaded and its own Init returned True.
        Return True
    End Function
    '-------------------------------------------------------
    Public Overridable Sub CaricaCombo()
        ' In VB, Dim a, b As New DataTable gives each variable its own new table, so no two combos
        ' share a table here.
        Dim dtbPerragg, dtbFlricmar, dtbUmintra2 As New DataTable
        Dim dtbPolriord, dtbUmpdapr As New DataTable
        Dim dtbTipoopz, dtbGescomm, dtbUmdapr, dtbUmdapra, dtbUmpdapra As New DataTable
        Dim dtbTipscarlotx, dtbDeterior As New DataTable
        Try
            ' Every table follows the same shape: "cod" holds the stored code, bound through
            ' ValueMember, and "val" holds the label shown, bound through DisplayMember.
            dtbPerragg.Columns.Add("cod", GetType(String))
            dtbPerragg.Columns.Add("val", GetType(String))
            dtbPerragg.Rows.Add(New Object() {"G", "Giorno"})
            dtbPerragg.Rows.Add(New Object() {"S", "Settimana"})
            dtbPerragg.Rows.Add(New Object() {"D", "Decade"})
            dtbPerragg.Rows.Add(New Object() {"Q", "Quindicina"})
            dtbPerragg.Rows.Add(New Object() {"M", "Mese"})
            dtbPerragg.Rows.Add(New Object() {"B", "Bimestre"})
            dtbPerragg.Rows.Add(New Object() {"T", "Trimestre"})
            dtbPerragg.Rows.Add(New Object() {"R", "Quadrimestre"})
            dtbPerragg.Rows.Add(New Object() {"U", "Semestre"})
            dtbPerragg.Rows.Add(New Object() {"A", "Anno"})
            ' AcceptChanges sets the rows to the Unchanged state, so each list starts with no
            ' pending edits.
            dtbPerragg.AcceptChanges()
            ' DataSource is set before ValueMember and DisplayMember, and those two member names
            ' must match the column names added above.
            Me.cbAr_perragg.DataSource = dtbPerragg
            Me.cbAr_perragg.ValueMember = "cod"
            Me.cbAr_perragg.DisplayMember = "val"

            dtbFlricmar.Columns.Add("cod", GetType(String))
            dtbFlricmar.Columns.Add("val", GetType(String))
            dtbFlricmar.Rows.Add(New Object() {"M", "Margine"})
            dtbFlricmar.Rows.Add(New Object() {"R", "Ricarico"})
            dtbFlricmar.AcceptChanges()
            Me.cbAr_flricmar.DataSource = dtbFlricmar
            Me.cbAr_flricmar.ValueMember = "cod"
            Me.cbAr_flricmar.DisplayMember = "val"

            ' This unit list is the only one with an "N" entry, so this field can hold "no unit"
            ' while the other unit fields cannot.
            dtbUmintra2.Columns.Add("cod", GetType(String))
            dtbUmintra2.Columns.Add("val", GetType(String))
            dtbUmintra2.Rows.Add(New Object() {"C", "Confezione"})
            dtbUmintra2.Rows.Add(New Object() {"N", "(Nessuna)"})
            dtbUmintra2.Rows.Add(New Object() {"P", "Principale"})
            dtbUmintra2.Rows.Add(New Object() {"S", "Secondaria"})
            dtbUmintra2.AcceptChanges()
            Me.cbAr_umintra2.DataSource = dtbUmintra2
            Me.cbAr_umintra2.ValueMember = "cod"
            Me.cbAr_umintra2.DisplayMember = "val"

            dtbPolriord.Columns.Add("cod", GetType(String))
            dtbPolriord.Columns.Add("val", GetType(String))
            dtbPolriord.Rows.Add(New Object() {"F", "Su fabbisogno con lotto"})
            dtbPolriord.Rows.Add(New Object() {"G", "Su fabbisogno puro"})
            dtbPolriord.Rows.Add(New Object() {"M", "A punto di riordino con lotto"})
            dtbPolriord.Rows.Add(New Object() {"N", "A punto di riord. a ric.scorta"})
            dtbPolriord.Rows.Add(New Object() {"O", "Su fabbisogno con lotto min."})
            dtbPolriord.AcceptChanges()
            Me.cbAr_polriord.DataSource = dtbPolriord
            Me.cbAr_polriord.ValueMember = "cod"
            Me.cbAr_polriord.DisplayMember = "val"

            dtbTipoopz.Columns.Add("cod", GetType(String))
            dtbTipoopz.Columns.Add("val", GetType(String))
            ' The first code is a single space, so a field that stores a space still matches this
            ' entry and is shown with a label.
            dtbTipoopz.Rows.Add(New Object() {" ", "MP/SL Norm. (Reale)"})
            dtbTipoopz.Rows.Add(New Object() {"B", "Neutro MP (CP2)"})
            dtbTipoopz.Rows.Add(New Object() {"C", "SL/PF Indef. (Fitt.)"})
            dtbTipoopz.Rows.Add(New Object() {"G", "Gruppo PF (fittizio)"})
            dtbTipoopz.Rows.Add(New Object() {"O", "Prod.Finito (Reale)"})
            dtbTipoopz.Rows.Add(New Object() {"Q", "Neutro PF/SL (CP2)"})
            dtbTipoopz.AcceptChanges()
            Me.cbAr_tipoopz.DataSource = dtbTipoopz
            Me.cbAr_tipoopz.ValueMember = "cod"
            Me.cbAr_tipoopz.DisplayMember = "val"

            dtbGescomm.Columns.Add("cod", GetType(String))
            dtbGescomm.Columns.Add("val", GetType(String))
            dtbGescomm.Rows.Add(New Object() {"N", "No"})
            dtbGescomm.Rows.Add(New Object() {"O", "Ordini/Impegni"})
            dtbGescomm.Rows.Add(New Object() {"S", "Ordini/Imp./Magaz."})
            dtbGescomm.AcceptChanges()
            Me.cbAr_gescomm.DataSource = dtbGescomm
            Me.cbAr_gescomm.ValueMember = "cod"
            Me.cbAr_gescomm.DisplayMember = "val"

            ' The four unit lists that follow have the same content but each gets its own
            ' DataTable. Combos bound to one shared table in the same BindingContext would share a
            ' current position, so picking a value in one would move the others.
            dtbUmdapr.Columns.Add("cod", GetType(String))
            dtbUmdapr.Columns.Add("val", GetType(String))
            dtbUmdapr.Rows.Add(New Object() {"C", "Confezione"})
            dtbUmdapr.Rows.Add(New Object() {"P", "Principale"})
            dtbUmdapr.Rows.Add(New Object() {"S", "Secondaria"})
            dtbUmdapr.AcceptChanges()
            Me.cbAr_umdapr.DataSource = dtbUmdapr
            Me.cbAr_umdapr.ValueMember = "cod"
            Me.cbAr_umdapr.DisplayMember = "val"

            dtbUmdapra.Columns.Add("cod", GetType(String))
            dtbUmdapra.Columns.Add("val", GetType(String))
            dtbUmdapra.Rows.Add(New Object() {"C", "Confezione"})
            dtbUmdapra.Rows.Add(New Object() {"P", "Principale"})
            dtbUmdapra.Rows.Add(New Object() {"S", "Secondaria"})
            dtbUmdapra.AcceptChanges()
            Me.cbAr_umdapra.DataSource = dtbUmdapra
            Me.cbAr_umdapra.ValueMember = "cod"
            Me.cbAr_umdapra.DisplayMember = "val"

            dtbUmpdapr.Columns.Add("cod", GetType(String))
            dtbUmpdapr.Columns.Add("val", GetType(String))
            dtbUmpdapr.Rows.Add(New Object() {"C", "Confezione"})
            dtbUmpdapr.Rows.Add(New Object() {"P", "Principale"})
            dtbUmpdapr.Rows.Add(New Object() {"S", "Secondaria"})
            dtbUmpdapr.AcceptChanges()
            Me.cbAr_umpdapr.DataSource = dtbUmpdapr
            Me.cbAr_umpdapr.ValueMember = "cod"
            Me.cbAr_umpdapr.DisplayMember = "val"

            dtbUmpdapra.Columns.Add("cod", GetType(String))
            dtbUmpdapra.Columns.Add("val", GetType(String))
            dtbUmpdapra.Rows.Add(New Object() {"C", "Confezione"})
            dtbUmpdapra.Rows.Add(New Object() {"P", "Principale"})
            dtbUmpdapra.Rows.Add(New Object() {"S", "Secondaria"})
            dtbUmpdapra.AcceptChanges()
            Me.cbAr_umpdapra.DataSource = dtbUmpdapra
            Me.cbAr_umpdapra.ValueMember = "cod"
            Me.cbAr_umpdapra.DisplayMember = "val"

            dtbTipscarlotx.Columns.Add("cod", GetType(String))
            dtbTipscarlotx.Columns.Add("val", GetType(String))
            dtbTipscarlotx.Rows.Add(New Object() {"M", "Manuale"})
            dtbTipscarlotx.Rows.Add(New Object() {"D", "Data scadenza"})
            dtbTipscarlotx.Rows.Add(New Object() {"U", "Data scad. unico lotto"})
            dtbTipscarlotx.Rows.Add(New Object() {"F", "Fifo"})
            dtbTipscarlotx.Rows.Add(New Object() {"L", "Lifo"})
            dtbTipscarlotx.AcceptChanges()
            Me.cbAr_tipscarlotx.DataSource = dtbTipscarlotx
            Me.cbAr_tipscarlotx.ValueMember = "cod"
            Me.cbAr_tipscarlotx.DisplayMember = "val"

            dtbDeterior.Columns.Add("cod", GetType(String))
            dtbDeterior.Columns.Add("val", GetType(String))
            ' Codes "S" and "N" mark perishable and non-perishable food. The space code on the
            ' third row is the "Altro" choice.
            dtbDeterior.Rows.Add(New Object() {"S", "Prodotto alimentare deteriorabile"})
            dtbDeterior.Rows.Add(New Object() {"N", "Prodotto alimentare non deteriorabile"})
            dtbDeterior.Rows.Add(New Object() {" ", "Altro"})
            ' Unlike the other tables, this one has no AcceptChanges call before binding, so its
            ' rows keep the Added row state.
            Me.cbAr_deterior.DataSource = dtbDeterior
            Me.cbAr_deterior.ValueMember = "cod"
            Me.cbAr_deterior.DisplayMember = "val"

        Catch ex As Exception
            ' One Try block covers every table. If an exception is thrown partway through, the
            ' combos after that point stay unbound, and the error is sent to GestError with the
            ' application's error information and log file.
            CLN__STD.GestError(ex, Me, "", Me.oApp.InfoError, Me.oApp.ErrorLogFile, True)
        End Try
    End Sub
End Class
