#Region "Modulo FRMTCARTV: anagrafica articoli, pagine %%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%"
Partial Public Class FRMTCARTV
    Inherits SytaVan.FRM__CHIL

#Region " Codice generato da NTSWinForms "
#Region " $$$ Variabili %%% "

    'INIZIO $$$$$$$ Variabili $$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$
    Public WithEvents NtsTabPage5 As NTSTabPage
    ''' <summary>
    ''' Tab pages and panels are declared in pairs, from NtsTabPage5 with pnTabpag3 up to
    ''' NtsTabPage10 with pnTabpag8. Because each field is WithEvents, it can be named in a Handles
    ''' clause, and assigning a new control to the field moves those handlers from the old control
    ''' to the new one.
    ''' </summary>
    Public WithEvents pnTabpag3 As NTSPanel
    Public WithEvents NtsTabPage6 As NTSTabPage
    Public WithEvents pnTabpag4 As NTSPanel
    Public WithEvents NtsTabPage7 As NTSTabPage
    Public WithEvents pnTabpag5 As NTSPanel
    Public WithEvents NtsTabPage8 As NTSTabPage
    Public WithEvents pnTabpag6 As NTSPanel
    Public WithEvents NtsTabPage9 As NTSTabPage
    Public WithEvents pnTabpag7 As NTSPanel
    Public WithEvents edAr_note As NTSMemoBox
    Public WithEvents NtsTabPage10 As NTSTabPage
    Public WithEvents pnTabpag8 As NTSPanel
    Public WithEvents cmdVisGif2 As NTSButton
    Public WithEvents lbAr_umpdapr As NTSLabel
    ''' <summary>
    ''' If a combo box's NTSDbField names a column of the bound table,
    ''' FRM__CHIL.NTSFormAddDataBinding binds its SelectedValue to that column. The column is
    ''' written on every change, and when the binding source has no rows left, SelectedIndex is set
    ''' to -1.
    ''' </summary>
    Public WithEvents cbAr_umpdapr As NTSComboBox
    Public WithEvents lbAr_umpdapra As NTSLabel
    Public WithEvents cbAr_umpdapra As NTSComboBox
    Public WithEvents lbXx_nomefile As NTSLabel
    ''' <summary>
    ''' A text box bound the same way shows the column through its NTSFormatta and writes back
    ''' through NTSConverti. For a string column the text is kept as typed; for a date column, empty
    ''' text becomes NULL.
    ''' </summary>
    Public WithEvents edXx_nomefile As NTSTextBoxStr
    Public WithEvents lbAr_gif2 As NTSLabel
    Public WithEvents edAr_gif2 As NTSTextBoxStr
    Public WithEvents lbAr_umdapra As NTSLabel
    Public WithEvents cbAr_umdapra As NTSComboBox
    Public WithEvents lbXx_magstock As NTSLabel
    Public WithEvents lbXx_magprod As NTSLabel
    Public WithEvents lbAr_umdapr As NTSLabel
    Public WithEvents cbAr_umdapr As NTSComboBox
    Public WithEvents lbAr_magstock As NTSLabel
    ''' <summary>
    ''' For a numeric column, NTSConverti passes the text through NTSCDec before converting it to
    ''' the column's type. A bound numeric field left empty therefore stores 0, never NULL.
    ''' </summary>
    Public WithEvents edAr_magstock As NTSTextBoxNum
    Public WithEvents lbAr_magprod As NTSLabel
    Public WithEvents edAr_magprod As NTSTextBoxNum
    Public WithEvents NtsTabPage11 As NTSTabPage
    Public WithEvents pnTop As SytaVan.NTSPanel
    Public WithEvents fmUnitamisura As NTSGroupBox
    Public WithEvents edAr_unmis As NTSTextBoxStr
    Public WithEvents lbAr_unmis As NTSLabel
    Public WithEvents lbAr_conver As NTSLabel
    Public WithEvents lbAr_unmis2 As NTSLabel
    Public WithEvents edAr_conver As NTSTextBoxNum
    Public WithEvents edAr_confez2 As NTSTextBoxStr
    Public WithEvents edAr_unmis2 As NTSTextBoxStr
    Public WithEvents edAr_qtacon2 As NTSTextBoxNum
    Public WithEvents lbAr_confez2 As NTSLabel
    Public WithEvents pnTabpag1Right As SytaVan.NTSPanel
    Public WithEvents lbXx_numecr As NTSLabel
    Public WithEvents fmIntrastat As NTSGroupBox
    Public WithEvents lbAr_umintra2 As NTSLabel
    Public WithEvents cbAr_umintra2 As NTSComboBox
    Public WithEvents lbAr_codnomc As NTSLabel
    Public WithEvents edAr_codnomc As NTSTextBoxStr
    Public WithEvents lbAr_percvst As NTSLabel
    Public WithEvents edAr_percvst As NTSTextBoxNum
    Public WithEvents lbAr_prorig As NTSLabel
    Public WithEvents edAr_prorig As NTSTextBoxStr
    Public WithEvents edAr_paeorig As NTSTextBoxStr
    Public WithEvents lbAr_numecr As NTSLabel
    Public WithEvents edAr_numecr As NTSTextBoxNum
    Public WithEvents pnTabpag1Left As SytaVan.NTSPanel
    Public WithEvents lbXx_codpdon As NTSLabel
    Public WithEvents lbXx_codappr As NTSLabel
    Public WithEvents lbXx_codmarc As NTSLabel
    Public WithEvents lbAr_codappr As NTSLabel
    Public WithEvents edAr_codappr As NTSTextBoxNum
    Public WithEvents lbAr_flricmar As NTSLabel
    Public WithEvents cbAr_flricmar As NTSComboBox
    Public WithEvents lbAr_codpdon As NTSLabel
    Public WithEvents edAr_codpdon As NTSTextBoxNum
    Public WithEvents edAr_ricar1 As NTSTextBoxNum
    Public WithEvents edAr_ricar2 As NTSTextBoxNum
    Public WithEvents lbAr_perqta As NTSLabel
    Public WithEvents edAr_perqta As NTSTextBoxNum
    Public WithEvents lbAr_codmarc As NTSLabel
    Public WithEvents edAr_codmarc As NTSTextBoxNum
    Public WithEvents pnTabpag3Right As SytaVan.NTSPanel
    Public WithEvents fmAltriDati As NTSGroupBox
    ''' <summary>
    ''' A bound check box shows as checked only when the column's trimmed text equals its trimmed
    ''' strValTrue, unless the column already holds a Boolean. It writes strValTrue or strValFalse
    ''' back, and it is unchecked when the binding source has no rows.
    ''' </summary>
    Public WithEvents ckAr_stainv As NTSCheckBox
    Public WithEvents ckAr_stasche As NTSCheckBox
    Public WithEvents ckAr_geslotti As NTSCheckBox
    'FINE $$$$$$$ Variabili $$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$



#End Region


#End Region

End Class
#End Region
