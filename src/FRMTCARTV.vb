Imports SytaVan.CLN__STD
Imports System.Math

Partial Public Class FRMTCARTV
    Inherits FRM__CHIL

    '********************* <SECTION 1 - LE VARIABILI> *********************
    '
    ' Variabili private del form
    '
    '
    'Variabili pubbliche del form
    Public oCleArtv As CLETCARTV
    ''' <summary>
    ''' The public data fields below start as Nothing. Any access before they are assigned throws a
    ''' NullReferenceException. Because they are public, code outside the form can replace them at
    ''' any time.
    ''' </summary>
    Public dsArtv As DataSet
    Public oCallParams As CLE__CLDP
    ''' <summary>
    ''' Both values are plain Integers that default to 0 until assigned.
    ''' </summary>
    Public nSetStato As Integer
    '
    Public dsVar1 As DataSet
    '
    Public dsVar2 As DataSet
    '
    Public dsVar3 As DataSet
    '
    Public dsArtico As DataSet
    '
    Public dsArticotc As DataSet
    '
    '********************* </SECTION 1 - LE VARIABILI> *********************
    '
    '********************* <SECTION 1.5 - DESIGNER> *********************
    '
#Region " Codice generato da Progettazione Windows Form "

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The bar items declared below belong to this bar manager. They raise their click events
    ''' through it only after the designer code has attached them to it.
    ''' </summary>
    Friend WithEvents NtsBarManager1 As SytaVan.NTSBarManager
#End Region
    '
    '********************* </SECTION 1.5 - DESIGNER> *********************

End Class
