Imports System.ComponentModel

Partial Public Class FRMTCARTV
    Inherits FRM__CHIL
#Region " Codice generato dalla Classe "

    ''' <summary>
    ''' These module counts are kept in private fields and exposed only through the read-only
    ''' properties below. Code outside this class can read them but cannot set them. Each starts at
    ''' 0 except ModuliExt_P, which starts at 4.
    ''' </summary>
    Private Moduli_P As Integer = 0
    Private ModuliExt_P As Integer = 4
    Private ModuliSup_P As Integer = 0
    Private ModuliSupExt_P As Integer = 0
    Private ModuliPtn_P As Integer = 0
    Private ModuliPtnExt_P As Integer = 0

    ''' <summary>
    ''' With Just My Code enabled, DebuggerNonUserCode makes the debugger step over this constructor
    ''' and the Dispose override below.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The component container is released only when disposing is True, which means an explicit
        ' Dispose call and not finalization. The base form is disposed afterwards in both cases,
        ' so the order is this form's components first, then the base.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Componenti necessari per Collegamento dati e gestione dell'Editing. 
    Protected WithEvents dcArtv As New BindingSource     'Collegamento dati per TIPI CARTELLE
    Protected nDimensioneImmagine As Integer = 0   'Memorizza la dimensione impostata per l'immagine
    ''' <summary>
    ''' VarNuovo and VarApri rebind this source to the ARTVAR table of dsVar1 each time they
    ''' succeed, then set it as grVar1's source.
    ''' </summary>
    Protected WithEvents dcVar1 As New BindingSource  'Collegamento per i dati relativi alla Variante 1
    ''' <summary>
    ''' This is rebound only when oCleArtv.nNumliv is at least 2. Otherwise it keeps whatever source
    ''' it had before.
    ''' </summary>
    Protected WithEvents dcVar2 As New BindingSource  'Collegamento per i dati relativi alla Variante 2
    ''' <summary>
    ''' This is rebound only when oCleArtv.nNumliv is exactly 3. A value of 1 or 2 leaves its
    ''' earlier source in place.
    ''' </summary>
    Protected WithEvents dcVar3 As New BindingSource  'Collegamento per i dati relativi alla Variante 3
    ''' <summary>
    ''' ArticoNuovo and ArticoApri bind this to the ARTICO table of dsArtico. The extension dialog
    ''' uses its Position both for the snapshot copy and for the row it edits, so Position must
    ''' point at a valid row before tlbEstensioni is clicked.
    ''' </summary>
    Protected WithEvents dcArtico As New BindingSource

    ''' <summary>
    ''' Each of these properties returns its backing field as it stands and has no setter.
    ''' </summary>
    Public ReadOnly Property Moduli() As Integer
        Get
            Return Moduli_P
        End Get
    End Property

    Public ReadOnly Property ModuliExt() As Integer
        Get
            Return ModuliExt_P
        End Get
    End Property
    Public ReadOnly Property ModuliSup() As Integer
        Get
            Return ModuliSup_P
        End Get
    End Property
    Public ReadOnly Property ModuliSupExt() As Integer
        Get
            Return ModuliSupExt_P
        End Get
    End Property

    Public ReadOnly Property ModuliPtn() As Integer
        Get
            Return ModuliPtn_P
        End Get
    End Property
    Public ReadOnly Property ModuliPtnExt() As Integer
        Get
            Return ModuliPtnExt_P
        End Get
    End Property
#End Region

    'Form generated designer variables.
    Public WithEvents lbXx_clascon As SytaVan.SOLNONEXLabel
    Public WithEvents lbXx_claprov As SytaVan.SOLNONEXLabel
    Public WithEvents lbAr_claprov As SytaVan.SOLNONEXLabel
    Public WithEvents edAr_claprov As SytaVan.SOLNONEXTextBoxNum
    Public WithEvents lbAr_clascon As SytaVan.SOLNONEXLabel
    Public WithEvents edAr_clascon As SytaVan.SOLNONEXTextBoxNum
    Public WithEvents fmCadc As SytaVan.SOLNONEXGroupBox
    Public WithEvents edAr_coddicv As SOLNONEXTextBoxStr
    Public WithEvents edAr_coddica As SOLNONEXTextBoxStr
    Public WithEvents lbAr_codtcdc As SytaVan.SOLNONEXLabel
    Public WithEvents edAr_codtcdc As SytaVan.SOLNONEXTextBoxNum
    Public WithEvents lbXx_codtcdc As SytaVan.SOLNONEXLabel
    Public WithEvents lbXx_coddicv As SytaVan.SOLNONEXLabel
    Public WithEvents lbAr_coddica As SytaVan.SOLNONEXLabel
    Public WithEvents lbAr_coddicv As SytaVan.SOLNONEXLabel
    Public WithEvents lbXx_coddica As SytaVan.SOLNONEXLabel
    Public WithEvents edAr_codtlox As SytaVan.SOLNONEXTextBoxNum
    Public WithEvents cbAr_tipscarlotx As SytaVan.SOLNONEXComboBox
    Public WithEvents lbAr_tipscarlotx As SytaVan.SOLNONEXLabel
    Public WithEvents lbXx_codtlox As SytaVan.SOLNONEXLabel
    Public WithEvents lbAr_codtlox As SytaVan.SOLNONEXLabel
    Public WithEvents edFocus As SOLNONEXTextBoxStr
    Public WithEvents fmLogisticaPalmare As SytaVan.SOLNONEXGroupBox
    Public WithEvents lbAr_converp As SytaVan.SOLNONEXLabel
    ''' <summary>
    ''' When extension fields change, this box is written through NTSTextDB with "0", then "1", then
    ''' its original text. At least one of those writes therefore changes the value and triggers a
    ''' reload.
    ''' </summary>
    Public WithEvents edAr_converp As SytaVan.SOLNONEXTextBoxNum
    ''' <summary>
    ''' The CheckedChanged handler of this checkbox enables edAr_converp only while it is checked.
    ''' </summary>
    Public WithEvents ckAr_staetip As SytaVan.SOLNONEXCheckBox
    Public WithEvents cmdClassifica As SytaVan.SOLNONEXButton
    ''' <summary>
    ''' CaricaClassificazione sets this text to the description that oCleArtv returns for the five
    ''' trimmed classification codes of the row at dcArtv.Position.
    ''' </summary>
    Public WithEvents lbClassifica As SytaVan.SOLNONEXLabel
    Public WithEvents tlbLingue As SytaVan.SOLNONEXBarMenuItem
    Public WithEvents lbXx_reparto As SytaVan.SOLNONEXLabel
    Public WithEvents lbAr_reparto As SytaVan.SOLNONEXLabel
    Public WithEvents edAr_reparto As SytaVan.SOLNONEXTextBoxNum
    Public WithEvents fmEcommerce As SytaVan.SOLNONEXGroupBox
    Public WithEvents lbXx_codseat As SytaVan.SOLNONEXLabel
    Public WithEvents ckAr_webvend As SytaVan.SOLNONEXCheckBox
    Public WithEvents ckAr_webusat As SytaVan.SOLNONEXCheckBox
    Public WithEvents ckAr_webvis As SytaVan.SOLNONEXCheckBox
    Public WithEvents lbAr_codseat As SytaVan.SOLNONEXLabel
    Public WithEvents edAr_codseat As SytaVan.SOLNONEXTextBoxNum
    Public WithEvents tlbAccessoriSuccedanei As SytaVan.SOLNONEXBarMenuItem
    Public WithEvents ckAr_consmrp As SytaVan.SOLNONEXCheckBox
    ''' <summary>
    ''' Clicking this opens the extension dialog. If no extension configuration exists, only an
    ''' information message appears and no row is changed.
    ''' </summary>
    Public WithEvents tlbEstensioni As SytaVan.SOLNONEXBarMenuItem
    Public WithEvents tlbSimula As SytaVan.SOLNONEXBarMenuItem
    Public WithEvents lbAr_catlifo As SytaVan.SOLNONEXLabel
    Public WithEvents edAr_catlifo As SytaVan.SOLNONEXTextBoxNum
    Public WithEvents lbAr_deterior As SytaVan.SOLNONEXLabel
    Public WithEvents cbAr_deterior As SytaVan.SOLNONEXComboBox

    'Dichiarazione SOLNONEXBarManager
    Public WithEvents SolnonexBarManager1 As SytaVan.SOLNONEXBarManager

    'Dichiarazione SolnonexBar
    Public WithEvents tlbMain As SytaVan.SOLNONEXBar

    'Dichiarazione BarDock
    Public WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Public WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Public WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Public WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl

    'Dichiarazione SOLNONEXBarButtonItem
    Public WithEvents tlbNuovo As SytaVan.SOLNONEXBarButtonItem
    Public WithEvents tlbSalva As SytaVan.SOLNONEXBarButtonItem
    Public WithEvents tlbCancella As SytaVan.SOLNONEXBarButtonItem
    Public WithEvents tlbRipristina As SytaVan.SOLNONEXBarButtonItem
    Public WithEvents tlbZoom As SytaVan.SOLNONEXBarButtonItem
    Public WithEvents tlbRecordNuovo As SytaVan.SOLNONEXBarButtonItem
    Public WithEvents tlbRecordAggiorna As SytaVan.SOLNONEXBarButtonItem

End Class
