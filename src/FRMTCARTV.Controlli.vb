Partial Public Class FRMTCARTV
    Inherits FRM__CHIL

    ''' <summary>
    ''' Every control here is declared WithEvents, so methods with a Handles clause bind to
    ''' whatever instance the field holds. Assigning a new control moves those handlers to it,
    ''' and setting the field to Nothing detaches them.
    ''' </summary>
    Public WithEvents ckAr_inesaur As SytaVan.NTSCheckBox
    Public WithEvents ckAr_pesoca As SytaVan.NTSCheckBox
    Public WithEvents ckAr_stalist As SytaVan.NTSCheckBox
    Public WithEvents lbAr_pesolor As SytaVan.NTSLabel
    ''' <summary>
    ''' The declared type decides which members callers and handlers can use. Changing
    ''' NTSTextBoxNum to NTSTextBoxStr, or the reverse, breaks any code that relies on members
    ''' of the old type.
    ''' </summary>
    Public WithEvents edAr_pesolor As SytaVan.NTSTextBoxNum
    Public WithEvents lbAr_pesonet As SytaVan.NTSLabel
    Public WithEvents edAr_pesonet As SytaVan.NTSTextBoxNum
    Public WithEvents pnTabpag3Left As SytaVan.NTSPanel
    Public WithEvents lbXx_codiva As SytaVan.NTSLabel
    Public WithEvents lbXx_gruppo As SytaVan.NTSLabel
    Public WithEvents lbXx_sotgru As SytaVan.NTSLabel
    Public WithEvents lbXx_controp As SytaVan.NTSLabel
    Public WithEvents lbXx_controa As SytaVan.NTSLabel
    Public WithEvents lbXx_contros As SytaVan.NTSLabel
    Public WithEvents lbXx_famprod As SytaVan.NTSLabel
    Public WithEvents lbAr_famprod As SytaVan.NTSLabel
    Public WithEvents edAr_famprod As SytaVan.NTSTextBoxStr
    Public WithEvents lbAr_contros As SytaVan.NTSLabel
    Public WithEvents edAr_contros As SytaVan.NTSTextBoxNum
    Public WithEvents lbAr_codiva As SytaVan.NTSLabel
    Public WithEvents edAr_codiva As SytaVan.NTSTextBoxNum
    Public WithEvents lbAr_gruppo As SytaVan.NTSLabel
    Public WithEvents edAr_gruppo As SytaVan.NTSTextBoxNum
    Public WithEvents lbAr_sotgru As SytaVan.NTSLabel
    Public WithEvents edAr_sotgru As SytaVan.NTSTextBoxNum
    Public WithEvents lbAr_controp As SytaVan.NTSLabel
    Public WithEvents edAr_controp As SytaVan.NTSTextBoxNum
    Public WithEvents lbAr_controa As SytaVan.NTSLabel
    Public WithEvents edAr_controa As SytaVan.NTSTextBoxNum
    Public WithEvents lbAr_tipo As SytaVan.NTSLabel
    Public WithEvents edAr_tipo As SytaVan.NTSTextBoxStr
    Public WithEvents lbAr_ubicaz As SytaVan.NTSLabel
    Public WithEvents edAr_ubicaz As SytaVan.NTSTextBoxStr
    Public WithEvents cmdArtgif2 As SytaVan.NTSButton
    Public WithEvents cmdArtGif1 As SytaVan.NTSButton
    Public WithEvents pnTopLeft As SytaVan.NTSPanel
    Public WithEvents lbAr_codart As SytaVan.NTSLabel
    Public WithEvents edAr_desint As SytaVan.NTSTextBoxStr
    Public WithEvents lbAr_codalt As SytaVan.NTSLabel
    Public WithEvents lbAr_descr As SytaVan.NTSLabel
    Public WithEvents edAr_codalt As SytaVan.NTSTextBoxStr
    Public WithEvents edAr_descr As SytaVan.NTSTextBoxStr
    Public WithEvents edAr_codart As SytaVan.NTSTextBoxStr
    ''' <summary>
    ''' The price-list, discount and commission sections have their own control types rather
    ''' than plain grids. Code reaching them through these fields depends on those specific
    ''' types.
    ''' </summary>
    Public WithEvents ceListini As SytaVan.NTSXXLIST
    Public WithEvents ceSconti As SytaVan.NTSXXSCON
    Public WithEvents ceProvvig As SytaVan.NTSXXPROV
    Public WithEvents pnTopLeftBut As SytaVan.NTSPanel
    Public WithEvents cmdCodarfo As SytaVan.NTSButton
    Public WithEvents cmdProgressivi As SytaVan.NTSButton
    Public WithEvents cmdValuta As SytaVan.NTSButton
    Public WithEvents cmdProgtot As SytaVan.NTSButton
    Public WithEvents OpenFileDialog1 As SytaVan.NTSOpenFileDialog
    Public WithEvents pnListiniTop As SytaVan.NTSPanel
    Public WithEvents pnListiniBottom As SytaVan.NTSPanel
    Public WithEvents lbArtListini As SytaVan.NTSLabel
    Public WithEvents pnProvvigioniBottom As SytaVan.NTSPanel
    Public WithEvents pnProvvigioniTop As SytaVan.NTSPanel
    Public WithEvents lbArtProvvigioni As SytaVan.NTSLabel
    Public WithEvents pnScontiBottom As SytaVan.NTSPanel
    Public WithEvents pnScontiTop As SytaVan.NTSPanel
    Public WithEvents lbArtSconti As SytaVan.NTSLabel
    Public WithEvents pnTabpag9 As SytaVan.NTSPanel
    Public WithEvents fmUbiFasi As SytaVan.NTSGroupBox
    Public WithEvents ckAr_gesubic As SytaVan.NTSCheckBox
    Public WithEvents lbXx_codimba As SytaVan.NTSLabel
    Public WithEvents lbXx_flmod As SytaVan.NTSLabel
    Public WithEvents lbAr_flmod As SytaVan.NTSLabel
    Public WithEvents edAr_flmod As SytaVan.NTSTextBoxStr
    Public WithEvents lbAr_volume As SytaVan.NTSLabel
    Public WithEvents edAr_volume As SytaVan.NTSTextBoxNum
    Public WithEvents lbAr_codimba As SytaVan.NTSLabel
    Public WithEvents edAr_codimba As SytaVan.NTSTextBoxNum
    Public WithEvents NtsTabPage2 As SytaVan.NTSTabPage
    Public WithEvents NtsTabPage1 As SytaVan.NTSTabPage
    Public WithEvents pnTabpagElencoVar As SytaVan.NTSPanel
    Public WithEvents pnTabpagAnaliticoVar As SytaVan.NTSPanel
    ''' <summary>
    ''' These fields are Public, so code outside this form can read them or replace the control.
    ''' A replacement rebinds any Handles handlers for that field to the new instance.
    ''' </summary>
    Public WithEvents grVar1 As SytaVan.NTSGrid
End Class
