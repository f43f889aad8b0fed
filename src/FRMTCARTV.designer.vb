Partial Class FRMTCARTV
    Inherits SytaVan.FRM__CHIL

    Public WithEvents tlbRecordRipristina As SytaVan.NTSBarButtonItem
    Public WithEvents tlbGuida As SytaVan.NTSBarButtonItem
    Public WithEvents tlbEsci As SytaVan.NTSBarButtonItem
    Public WithEvents tlbRecordCancella As SytaVan.NTSBarButtonItem
    Public WithEvents tlbStrumenti As SytaVan.NTSBarSubItem
    Public WithEvents pnArtv As SytaVan.NTSPanel
    Public WithEvents tlbApri As SytaVan.NTSBarButtonItem
    Public WithEvents tlbBarcode As SytaVan.NTSBarButtonItem
    Public WithEvents tlbOle As SytaVan.NTSBarButtonItem
    Public WithEvents tlbStampaEtichette As SytaVan.NTSBarMenuItem
    Public WithEvents tlbRicalcolaListini As SytaVan.NTSBarMenuItem
    Public WithEvents tlbArticoliMagazzino As SytaVan.NTSBarMenuItem
    Public WithEvents pnMain As SytaVan.NTSPanel
    Public WithEvents tsArtv As SytaVan.NTSTabControl
    Public WithEvents NtsTabPage3 As SytaVan.NTSTabPage
    Public WithEvents pnTabpag1 As SytaVan.NTSPanel
    Public WithEvents NtsTabPage4 As SytaVan.NTSTabPage
    Public WithEvents pnTabpag2 As SytaVan.NTSPanel
    Public WithEvents fmProduzione As SytaVan.NTSGroupBox
    Public WithEvents ckAr_critico As SytaVan.NTSCheckBox
    Public WithEvents ckAr_blocco As SytaVan.NTSCheckBox
    Public WithEvents lbAr_tipoopz As SytaVan.NTSLabel
    Public WithEvents cbAr_tipoopz As SytaVan.NTSComboBox
    Public WithEvents lbAr_gescomm As SytaVan.NTSLabel
    Public WithEvents cbAr_gescomm As SytaVan.NTSComboBox
    Public WithEvents lbAr_fpfence As SytaVan.NTSLabel
    Public WithEvents edAr_fpfence As SytaVan.NTSTextBoxNum
    Public WithEvents lbAr_rrfence As SytaVan.NTSLabel
    Public WithEvents edAr_rrfence As SytaVan.NTSTextBoxNum
    Public WithEvents lbAr_ggrior As SytaVan.NTSLabel
    Public WithEvents edAr_ggrior As SytaVan.NTSTextBoxNum
    Public WithEvents lbAr_fcorrlt As SytaVan.NTSLabel
    Public WithEvents edAr_fcorrlt As SytaVan.NTSTextBoxNum
    Public WithEvents lbAr_verdb As SytaVan.NTSLabel
    Public WithEvents edAr_verdb As SytaVan.NTSTextBoxNum
    Public WithEvents lbAr_livmindb As SytaVan.NTSLabel
    Public WithEvents edAr_livmindb As SytaVan.NTSTextBoxNum
    Public WithEvents lbAr_coddb As SytaVan.NTSLabel
    Public WithEvents edAr_coddb As SytaVan.NTSTextBoxStr
    Public WithEvents fmAcquisti As SytaVan.NTSGroupBox
    Public WithEvents lbXx_forn As SytaVan.NTSLabel
    Public WithEvents lbXx_forn2 As SytaVan.NTSLabel
    Public WithEvents lbAr_ggant As SytaVan.NTSLabel
    Public WithEvents edAr_ggant As SytaVan.NTSTextBoxNum
    Public WithEvents lbAr_ggpost As SytaVan.NTSLabel
    Public WithEvents edAr_ggpost As SytaVan.NTSTextBoxNum
    Public WithEvents lbAr_ggragg As SytaVan.NTSLabel
    Public WithEvents edAr_ggragg As SytaVan.NTSTextBoxNum
    Public WithEvents lbAr_perragg As SytaVan.NTSLabel
    Public WithEvents cbAr_perragg As SytaVan.NTSComboBox
    Public WithEvents lbAr_scomax As SytaVan.NTSLabel
    Public WithEvents lbAr_maxlotto As SytaVan.NTSLabel
    Public WithEvents lbAr_scomin As SytaVan.NTSLabel
    Public WithEvents edAr_scomin As SytaVan.NTSTextBoxNum
    Public WithEvents edAr_scomax As SytaVan.NTSTextBoxNum
    Public WithEvents lbAr_sublotto As SytaVan.NTSLabel
    Public WithEvents edAr_sublotto As SytaVan.NTSTextBoxNum
    Public WithEvents edAr_maxlotto As SytaVan.NTSTextBoxNum
    Public WithEvents ckAr_ripriord As SytaVan.NTSCheckBox
    Public WithEvents lbAr_minord As SytaVan.NTSLabel
    Public WithEvents edAr_minord As SytaVan.NTSTextBoxNum
    Public WithEvents lbAr_polriord As SytaVan.NTSLabel
    Public WithEvents cbAr_polriord As SytaVan.NTSComboBox
    Public WithEvents edAr_forn As SytaVan.NTSTextBoxNum
    Public WithEvents lbAr_forn As SytaVan.NTSLabel
    Public WithEvents edAr_forn2 As SytaVan.NTSTextBoxNum
    Public WithEvents lbAr_forn2 As SytaVan.NTSLabel

#Region " Windows Form Designer generated code "
	Private Sub InitializeComponent()
		Me.SuspendLayout()
		NtsBarManager1 = New NTSBarManager
		SolnonexBarManager1 = New SOLNONEXBarManager
		tlbMain = New SOLNONEXBar With {.Name = "tlbMain", .LayoutStyle = ToolStripLayoutStyle.Flow}
		tlbNuovo = New SOLNONEXBarButtonItem With {.Name = "tlbNuovo", .Text = "Nuovo"}
		tlbApri = New NTSBarButtonItem With {.Name = "tlbApri", .Text = "Apri"}
		tlbDuplica = New NTSBarButtonItem With {.Name = "tlbDuplica", .Text = "Duplica"}
		tlbSalva = New SOLNONEXBarButtonItem With {.Name = "tlbSalva", .Text = "Salva"}
		tlbRipristina = New SOLNONEXBarButtonItem With {.Name = "tlbRipristina", .Text = "Ripristina"}
		tlbCancella = New SOLNONEXBarButtonItem With {.Name = "tlbCancella", .Text = "Cancella"}
		tlbZoom = New SOLNONEXBarButtonItem With {.Name = "tlbZoom", .Text = "Zoom"}
		tlbRecordNuovo = New SOLNONEXBarButtonItem With {.Name = "tlbRecordNuovo", .Text = "Nuovo record"}
		tlbRecordAggiorna = New SOLNONEXBarButtonItem With {.Name = "tlbRecordAggiorna", .Text = "Aggiorna record"}
		tlbRecordRipristina = New NTSBarButtonItem With {.Name = "tlbRecordRipristina", .Text = "Ripristina record"}
		tlbRecordCancella = New NTSBarButtonItem With {.Name = "tlbRecordCancella", .Text = "Cancella record"}
		tlbStrumenti = New NTSBarSubItem With {.Name = "tlbStrumenti", .Text = "Strumenti"}
		tlbBarcode = New NTSBarButtonItem With {.Name = "tlbBarcode", .Text = "Barcode"}
		tlbOle = New NTSBarButtonItem With {.Name = "tlbOle", .Text = "Oggetti OLE"}
		tlbScorteModello = New NTSBarButtonItem With {.Name = "tlbScorteModello", .Text = "Scorte modello"}
		tlbScorteVariante = New NTSBarButtonItem With {.Name = "tlbScorteVariante", .Text = "Scorte variante"}
		tlbDisponibilita = New NTSBarButtonItem With {.Name = "tlbDisponibilita", .Text = "Disponibilità"}
		tlbDisponibilitaMag = New NTSBarButtonItem With {.Name = "tlbDisponibilitaMag", .Text = "Disponibilità magazzini"}
		tlbApriDistintaBase = New NTSBarButtonItem With {.Name = "tlbApriDistintaBase", .Text = "Distinta base"}
		tlbGuida = New NTSBarButtonItem With {.Name = "tlbGuida", .Text = "Guida"}
		tlbEsci = New NTSBarButtonItem With {.Name = "tlbEsci", .Text = "Esci"}
		tlbStampaEtichette = New NTSBarMenuItem With {.Name = "tlbStampaEtichette", .Text = "Stampa etichette"}
		tlbRicalcolaListini = New NTSBarMenuItem With {.Name = "tlbRicalcolaListini", .Text = "Ricalcola listini"}
		tlbArticoliMagazzino = New NTSBarMenuItem With {.Name = "tlbArticoliMagazzino", .Text = "Articoli magazzino"}
		tlbFasi = New NTSBarMenuItem With {.Name = "tlbFasi", .Text = "Fasi"}
		tlbLingue = New SOLNONEXBarMenuItem With {.Name = "tlbLingue", .Text = "Lingue"}
		tlbAccessoriSuccedanei = New SOLNONEXBarMenuItem With {.Name = "tlbAccessoriSuccedanei", .Text = "Accessori/Succedanei"}
		tlbEstensioni = New SOLNONEXBarMenuItem With {.Name = "tlbEstensioni", .Text = "Estensioni"}
		tlbSimula = New SOLNONEXBarMenuItem With {.Name = "tlbSimula", .Text = "Simula esplosione"}
		barDockControlTop = New DevExpress.XtraBars.BarDockControl With {.Name = "barDockControlTop", .Dock = DockStyle.Top}
		barDockControlBottom = New DevExpress.XtraBars.BarDockControl With {.Name = "barDockControlBottom", .Dock = DockStyle.Bottom}
		barDockControlLeft = New DevExpress.XtraBars.BarDockControl With {.Name = "barDockControlLeft", .Dock = DockStyle.Left}
		barDockControlRight = New DevExpress.XtraBars.BarDockControl With {.Name = "barDockControlRight", .Dock = DockStyle.Right}
		edFocus = New SOLNONEXTextBoxStr With {.Name = "edFocus", .Bounds = New Rectangle(-100, -100, 10, 20)}
		OpenFileDialog1 = New NTSOpenFileDialog
		pnArtv = New NTSPanel With {.Name = "pnArtv", .Dock = DockStyle.Fill}
		pnMain = New NTSPanel With {.Name = "pnMain", .Dock = DockStyle.Fill}
		pnTop = New NTSPanel With {.Name = "pnTop", .Dock = DockStyle.Top, .Height = 112}
		pnTopLeft = New NTSPanel With {.Name = "pnTopLeft", .Bounds = New Rectangle(0, 0, 600, 112)}
		lbAr_codart = New NTSLabel With {.Name = "lbAr_codart", .Bounds = New Rectangle(8, 9, 130, 17), .Text = "Codice articolo"}
		edAr_codart = New NTSTextBoxStr With {.Name = "edAr_codart", .Bounds = New Rectangle(140, 6, 200, 20), .NTSDbField = "ARTICO.ar_codart"}
		lbAr_codalt = New NTSLabel With {.Name = "lbAr_codalt", .Bounds = New Rectangle(8, 35, 130, 17), .Text = "Codice alternativo"}
		edAr_codalt = New NTSTextBoxStr With {.Name = "edAr_codalt", .Bounds = New Rectangle(140, 32, 200, 20), .NTSDbField = "ARTICO.ar_codalt"}
		lbAr_descr = New NTSLabel With {.Name = "lbAr_descr", .Bounds = New Rectangle(8, 61, 130, 17), .Text = "Descrizione"}
		edAr_descr = New NTSTextBoxStr With {.Name = "edAr_descr", .Bounds = New Rectangle(140, 58, 440, 20), .NTSDbField = "ARTICO.ar_descr"}
		edAr_desint = New NTSTextBoxStr With {.Name = "edAr_desint", .Bounds = New Rectangle(140, 84, 440, 20), .NTSDbField = "ARTICO.ar_desint"}
		pnTopLeftBut = New NTSPanel With {.Name = "pnTopLeftBut", .Bounds = New Rectangle(600, 0, 170, 112)}
		cmdCodarfo = New NTSButton With {.Name = "cmdCodarfo", .Bounds = New Rectangle(4, 5, 160, 24), .Text = "Cod.art.cli/forn"}
		cmdProgressivi = New NTSButton With {.Name = "cmdProgressivi", .Bounds = New Rectangle(4, 31, 160, 24), .Text = "Progressivi"}
		cmdValuta = New NTSButton With {.Name = "cmdValuta", .Bounds = New Rectangle(4, 57, 160, 24), .Text = "Descr. in lingua"}
		cmdProgtot = New NTSButton With {.Name = "cmdProgtot", .Bounds = New Rectangle(4, 83, 160, 24), .Text = "Progressivi totali"}
		cmdClassifica = New SOLNONEXButton With {.Name = "cmdClassifica", .Bounds = New Rectangle(776, 5, 216, 24), .Text = "Classificazione"}
		lbClassifica = New SOLNONEXLabel With {.Name = "lbClassifica", .Bounds = New Rectangle(776, 34, 216, 72)}
		tsArtv = New NTSTabControl With {.Name = "tsArtv", .Dock = DockStyle.Fill}
		NtsTabPage1 = New NTSTabPage With {.Name = "NtsTabPage1", .Text = "Varianti"}
		pnTabpagElencoVar = New NTSPanel With {.Name = "pnTabpagElencoVar", .Dock = DockStyle.Fill}
		NtsTabPage2 = New NTSTabPage With {.Name = "NtsTabPage2", .Text = "Analitico varianti"}
		pnTabpagAnaliticoVar = New NTSPanel With {.Name = "pnTabpagAnaliticoVar", .Dock = DockStyle.Fill}
		NtsTabPage3 = New NTSTabPage With {.Name = "NtsTabPage3", .Text = "Principale"}
		pnTabpag1 = New NTSPanel With {.Name = "pnTabpag1", .Dock = DockStyle.Fill}
		NtsTabPage4 = New NTSTabPage With {.Name = "NtsTabPage4", .Text = "Acquisti/Produzione"}
		pnTabpag2 = New NTSPanel With {.Name = "pnTabpag2", .Dock = DockStyle.Fill}
		NtsTabPage5 = New NTSTabPage With {.Name = "NtsTabPage5", .Text = "Contabilità"}
		pnTabpag3 = New NTSPanel With {.Name = "pnTabpag3", .Dock = DockStyle.Fill}
		NtsTabPage9 = New NTSTabPage With {.Name = "NtsTabPage9", .Text = "Note"}
		pnTabpag7 = New NTSPanel With {.Name = "pnTabpag7", .Dock = DockStyle.Fill}
		NtsTabPage10 = New NTSTabPage With {.Name = "NtsTabPage10", .Text = "Magazzino/Immagini"}
		pnTabpag8 = New NTSPanel With {.Name = "pnTabpag8", .Dock = DockStyle.Fill}
		NtsTabPage11 = New NTSTabPage With {.Name = "NtsTabPage11", .Text = "Logistica"}
		pnTabpag9 = New NTSPanel With {.Name = "pnTabpag9", .Dock = DockStyle.Fill}
		NtsTabPage6 = New NTSTabPage With {.Name = "NtsTabPage6", .Text = "Listini"}
		pnTabpag4 = New NTSPanel With {.Name = "pnTabpag4", .Dock = DockStyle.Fill}
		NtsTabPage7 = New NTSTabPage With {.Name = "NtsTabPage7", .Text = "Sconti"}
		pnTabpag5 = New NTSPanel With {.Name = "pnTabpag5", .Dock = DockStyle.Fill}
		NtsTabPage8 = New NTSTabPage With {.Name = "NtsTabPage8", .Text = "Provvigioni"}
		pnTabpag6 = New NTSPanel With {.Name = "pnTabpag6", .Dock = DockStyle.Fill}
		lbLivello1 = New NTSLabel With {.Name = "lbLivello1", .Bounds = New Rectangle(8, 8, 320, 17), .Text = "Livello 1"}
		grVar1 = New NTSGrid With {.Name = "grVar1", .Bounds = New Rectangle(8, 28, 320, 400)}
		lbLivello2 = New NTSLabel With {.Name = "lbLivello2", .Bounds = New Rectangle(336, 8, 320, 17), .Text = "Livello 2"}
		grVar2 = New NTSGrid With {.Name = "grVar2", .Bounds = New Rectangle(336, 28, 320, 400)}
		lbLivello3 = New NTSLabel With {.Name = "lbLivello3", .Bounds = New Rectangle(664, 8, 320, 17), .Text = "Livello 3"}
		grVar3 = New NTSGrid With {.Name = "grVar3", .Bounds = New Rectangle(664, 28, 320, 400)}
		cmdEsplodi = New NTSButton With {.Name = "cmdEsplodi", .Bounds = New Rectangle(8, 436, 140, 26), .Text = "Esplodi"}
		cmdAggiungi = New NTSButton With {.Name = "cmdAggiungi", .Bounds = New Rectangle(156, 436, 140, 26), .Text = "Aggiungi"}
		cmdEspSel = New NTSButton With {.Name = "cmdEspSel", .Bounds = New Rectangle(304, 436, 160, 26), .Text = "Esplodi selezionati"}
		grArtico = New NTSGrid With {.Name = "grArtico", .Dock = DockStyle.Fill}
		grvVar1 = New NTSGridView
		xx_seleziona1 = New NTSGridColumn With {.FieldName = "xx_seleziona1"}
		xx_codvar1 = New NTSGridColumn With {.FieldName = "xx_codvar1"}
		xx_descr1 = New NTSGridColumn With {.FieldName = "xx_descr1"}
		xx_codditt1 = New NTSGridColumn With {.FieldName = "xx_codditt1", .Visible = False}
		grvVar2 = New NTSGridView
		xx_seleziona2 = New NTSGridColumn With {.FieldName = "xx_seleziona2"}
		xx_codvar2 = New NTSGridColumn With {.FieldName = "xx_codvar2"}
		xx_descr2 = New NTSGridColumn With {.FieldName = "xx_descr2"}
		xx_codditt2 = New NTSGridColumn With {.FieldName = "xx_codditt2", .Visible = False}
		grvVar3 = New NTSGridView
		xx_seleziona3 = New NTSGridColumn With {.FieldName = "xx_seleziona3"}
		xx_codvar3 = New NTSGridColumn With {.FieldName = "xx_codvar3"}
		xx_descr3 = New NTSGridColumn With {.FieldName = "xx_descr3"}
		xx_codditt3 = New NTSGridColumn With {.FieldName = "xx_codditt3", .Visible = False}
		grvArtico = New NTSGridView
		ar_codart = New NTSGridColumn With {.FieldName = "ar_codart"}
		ar_codvar1 = New NTSGridColumn With {.FieldName = "ar_codvar1"}
		ar_codvar2 = New NTSGridColumn With {.FieldName = "ar_codvar2"}
		ar_codvar3 = New NTSGridColumn With {.FieldName = "ar_codvar3"}
		ar_descr = New NTSGridColumn With {.FieldName = "ar_descr"}
		ar_desint = New NTSGridColumn With {.FieldName = "ar_desint"}
		ar_scomin = New NTSGridColumn With {.FieldName = "ar_scomin"}
		ar_scomax = New NTSGridColumn With {.FieldName = "ar_scomax"}
		ar_minord = New NTSGridColumn With {.FieldName = "ar_minord"}
		ar_inesaur = New NTSGridColumn With {.FieldName = "ar_inesaur"}
		ar_note = New NTSGridColumn With {.FieldName = "ar_note"}
		codditt = New NTSGridColumn With {.FieldName = "codditt", .Visible = False}
		pnTabpag1Right = New NTSPanel With {.Name = "pnTabpag1Right", .Dock = DockStyle.Fill}
		pnTabpag1Left = New NTSPanel With {.Name = "pnTabpag1Left", .Dock = DockStyle.Left, .Width = 490}
		fmUnitamisura = New NTSGroupBox With {.Name = "fmUnitamisura", .Bounds = New Rectangle(4, 4, 482, 126), .Text = "Unità di misura"}
		lbAr_unmis = New NTSLabel With {.Name = "lbAr_unmis", .Bounds = New Rectangle(8, 23, 130, 17), .Text = "U.M. principale"}
		edAr_unmis = New NTSTextBoxStr With {.Name = "edAr_unmis", .Bounds = New Rectangle(140, 20, 60, 20), .NTSDbField = "ARTICO.ar_unmis"}
		lbAr_unmis2 = New NTSLabel With {.Name = "lbAr_unmis2", .Bounds = New Rectangle(8, 49, 130, 17), .Text = "U.M. secondaria"}
		edAr_unmis2 = New NTSTextBoxStr With {.Name = "edAr_unmis2", .Bounds = New Rectangle(140, 46, 60, 20), .NTSDbField = "ARTICO.ar_unmis2"}
		lbAr_conver = New NTSLabel With {.Name = "lbAr_conver", .Bounds = New Rectangle(8, 75, 130, 17), .Text = "Quantità secondaria"}
		edAr_conver = New NTSTextBoxNum With {.Name = "edAr_conver", .Bounds = New Rectangle(140, 72, 120, 20), .NTSDbField = "ARTICO.ar_conver"}
		lbAr_confez2 = New NTSLabel With {.Name = "lbAr_confez2", .Bounds = New Rectangle(8, 101, 130, 17), .Text = "U.M./qtà confezione"}
		edAr_confez2 = New NTSTextBoxStr With {.Name = "edAr_confez2", .Bounds = New Rectangle(140, 98, 60, 20), .NTSDbField = "ARTICO.ar_confez2"}
		edAr_qtacon2 = New NTSTextBoxNum With {.Name = "edAr_qtacon2", .Bounds = New Rectangle(206, 98, 120, 20), .NTSDbField = "ARTICO.ar_qtacon2"}
		lbAr_codappr = New NTSLabel With {.Name = "lbAr_codappr", .Bounds = New Rectangle(8, 139, 130, 17), .Text = "Approvvigionatore"}
		edAr_codappr = New NTSTextBoxNum With {.Name = "edAr_codappr", .Bounds = New Rectangle(140, 136, 80, 20), .NTSDbField = "ARTICO.ar_codappr"}
		lbXx_codappr = New NTSLabel With {.Name = "lbXx_codappr", .Bounds = New Rectangle(226, 139, 256, 17)}
		lbAr_flricmar = New NTSLabel With {.Name = "lbAr_flricmar", .Bounds = New Rectangle(8, 165, 130, 17), .Text = "Ricarico/Margine"}
		cbAr_flricmar = New NTSComboBox With {.Name = "cbAr_flricmar", .Bounds = New Rectangle(140, 162, 100, 20), .NTSDbField = "ARTICO.ar_flricmar"}
		edAr_ricar1 = New NTSTextBoxNum With {.Name = "edAr_ricar1", .Bounds = New Rectangle(246, 162, 100, 20), .NTSDbField = "ARTICO.ar_ricar1"}
		edAr_ricar2 = New NTSTextBoxNum With {.Name = "edAr_ricar2", .Bounds = New Rectangle(352, 162, 100, 20), .NTSDbField = "ARTICO.ar_ricar2"}
		lbAr_codpdon = New NTSLabel With {.Name = "lbAr_codpdon", .Bounds = New Rectangle(8, 191, 130, 17), .Text = "Relazione listini"}
		edAr_codpdon = New NTSTextBoxNum With {.Name = "edAr_codpdon", .Bounds = New Rectangle(140, 188, 80, 20), .NTSDbField = "ARTICO.ar_codpdon"}
		lbXx_codpdon = New NTSLabel With {.Name = "lbXx_codpdon", .Bounds = New Rectangle(226, 191, 256, 17)}
		lbAr_perqta = New NTSLabel With {.Name = "lbAr_perqta", .Bounds = New Rectangle(8, 217, 130, 17), .Text = "Molt. qtà/prezzo"}
		edAr_perqta = New NTSTextBoxNum With {.Name = "edAr_perqta", .Bounds = New Rectangle(140, 214, 120, 20), .NTSDbField = "ARTICO.ar_perqta"}
		lbAr_codmarc = New NTSLabel With {.Name = "lbAr_codmarc", .Bounds = New Rectangle(8, 243, 130, 17), .Text = "Marca"}
		edAr_codmarc = New NTSTextBoxNum With {.Name = "edAr_codmarc", .Bounds = New Rectangle(140, 240, 80, 20), .NTSDbField = "ARTICO.ar_codmarc"}
		lbXx_codmarc = New NTSLabel With {.Name = "lbXx_codmarc", .Bounds = New Rectangle(226, 243, 256, 17)}
		fmIntrastat = New NTSGroupBox With {.Name = "fmIntrastat", .Bounds = New Rectangle(4, 4, 490, 126), .Text = "Intrastat"}
		lbAr_codnomc = New NTSLabel With {.Name = "lbAr_codnomc", .Bounds = New Rectangle(8, 23, 130, 17), .Text = "Codice nom. comb."}
		edAr_codnomc = New NTSTextBoxStr With {.Name = "edAr_codnomc", .Bounds = New Rectangle(140, 20, 120, 20), .NTSDbField = "ARTICO.ar_codnomc"}
		lbAr_umintra2 = New NTSLabel With {.Name = "lbAr_umintra2", .Bounds = New Rectangle(8, 49, 130, 17), .Text = "U.M. secondaria"}
		cbAr_umintra2 = New NTSComboBox With {.Name = "cbAr_umintra2", .Bounds = New Rectangle(140, 46, 140, 20), .NTSDbField = "ARTICO.ar_umintra2"}
		lbAr_percvst = New NTSLabel With {.Name = "lbAr_percvst", .Bounds = New Rectangle(8, 75, 130, 17), .Text = "% Val. statistico"}
		edAr_percvst = New NTSTextBoxNum With {.Name = "edAr_percvst", .Bounds = New Rectangle(140, 72, 100, 20), .NTSDbField = "ARTICO.ar_percvst"}
		lbAr_prorig = New NTSLabel With {.Name = "lbAr_prorig", .Bounds = New Rectangle(8, 101, 130, 17), .Text = "Prov./Paese origine"}
		edAr_prorig = New NTSTextBoxStr With {.Name = "edAr_prorig", .Bounds = New Rectangle(140, 98, 40, 20), .NTSDbField = "ARTICO.ar_prorig"}
		edAr_paeorig = New NTSTextBoxStr With {.Name = "edAr_paeorig", .Bounds = New Rectangle(186, 98, 50, 20), .NTSDbField = "ARTICO.ar_paeorig"}
		lbAr_numecr = New NTSLabel With {.Name = "lbAr_numecr", .Bounds = New Rectangle(8, 139, 130, 17), .Text = "Centro C.A."}
		edAr_numecr = New NTSTextBoxNum With {.Name = "edAr_numecr", .Bounds = New Rectangle(140, 136, 80, 20), .NTSDbField = "ARTICO.ar_numecr"}
		lbXx_numecr = New NTSLabel With {.Name = "lbXx_numecr", .Bounds = New Rectangle(226, 139, 264, 17)}
		lbAr_anno = New NTSLabel With {.Name = "lbAr_anno", .Bounds = New Rectangle(8, 165, 130, 17), .Text = "Anno"}
		edAr_anno = New NTSTextBoxNum With {.Name = "edAr_anno", .Bounds = New Rectangle(140, 162, 60, 20), .NTSDbField = "ARTICO.ar_anno"}
		lbAr_codstag = New NTSLabel With {.Name = "lbAr_codstag", .Bounds = New Rectangle(8, 191, 130, 17), .Text = "Stagione"}
		edAr_codstag = New NTSTextBoxNum With {.Name = "edAr_codstag", .Bounds = New Rectangle(140, 188, 80, 20), .NTSDbField = "ARTICO.ar_codstag"}
		lbXx_codstag = New NTSLabel With {.Name = "lbXx_codstag", .Bounds = New Rectangle(226, 191, 264, 17)}
		lbAr_codtagl = New NTSLabel With {.Name = "lbAr_codtagl", .Bounds = New Rectangle(8, 217, 130, 17), .Text = "Scala taglie"}
		edAr_codtagl = New NTSTextBoxNum With {.Name = "edAr_codtagl", .Bounds = New Rectangle(140, 214, 80, 20), .NTSDbField = "ARTICO.ar_codtagl"}
		lbXx_codtagl = New NTSLabel With {.Name = "lbXx_codtagl", .Bounds = New Rectangle(226, 217, 264, 17)}
		lbXx_codformLabel = New NTSLabel With {.Name = "lbXx_codformLabel", .Bounds = New Rectangle(8, 243, 130, 17), .Text = "Forma"}
		edXx_codform = New NTSTextBoxNum With {.Name = "edXx_codform", .Bounds = New Rectangle(140, 240, 80, 20), .NTSDbField = "ARTICO.xx_codform"}
		lbXx_codform = New NTSLabel With {.Name = "lbXx_codform", .Bounds = New Rectangle(226, 243, 264, 17)}
		lbXx_coddireLabel = New NTSLabel With {.Name = "lbXx_coddireLabel", .Bounds = New Rectangle(8, 269, 130, 17), .Text = "Direttiva/Composizione"}
		edXx_coddire = New NTSTextBoxNum With {.Name = "edXx_coddire", .Bounds = New Rectangle(140, 266, 80, 20), .NTSDbField = "ARTICO.xx_coddire"}
		lbXx_coddire = New NTSLabel With {.Name = "lbXx_coddire", .Bounds = New Rectangle(226, 269, 264, 17)}
		fmAcquisti = New NTSGroupBox With {.Name = "fmAcquisti", .Bounds = New Rectangle(4, 4, 488, 360), .Text = "Acquisti e scorte"}
		lbAr_forn = New NTSLabel With {.Name = "lbAr_forn", .Bounds = New Rectangle(8, 23, 130, 17), .Text = "Fornitore 1"}
		edAr_forn = New NTSTextBoxNum With {.Name = "edAr_forn", .Bounds = New Rectangle(140, 20, 80, 20), .NTSDbField = "ARTICO.ar_forn"}
		lbXx_forn = New NTSLabel With {.Name = "lbXx_forn", .Bounds = New Rectangle(226, 23, 254, 17)}
		lbAr_forn2 = New NTSLabel With {.Name = "lbAr_forn2", .Bounds = New Rectangle(8, 49, 130, 17), .Text = "Fornitore 2"}
		edAr_forn2 = New NTSTextBoxNum With {.Name = "edAr_forn2", .Bounds = New Rectangle(140, 46, 80, 20), .NTSDbField = "ARTICO.ar_forn2"}
		lbXx_forn2 = New NTSLabel With {.Name = "lbXx_forn2", .Bounds = New Rectangle(226, 49, 254, 17)}
		lbAr_ggant = New NTSLabel With {.Name = "lbAr_ggant", .Bounds = New Rectangle(8, 75, 130, 17), .Text = "Gg. anticipo MRP"}
		edAr_ggant = New NTSTextBoxNum With {.Name = "edAr_ggant", .Bounds = New Rectangle(140, 72, 60, 20), .NTSDbField = "ARTICO.ar_ggant"}
		lbAr_ggpost = New NTSLabel With {.Name = "lbAr_ggpost", .Bounds = New Rectangle(8, 101, 130, 17), .Text = "Gg. posticipo MRP"}
		edAr_ggpost = New NTSTextBoxNum With {.Name = "edAr_ggpost", .Bounds = New Rectangle(140, 98, 60, 20), .NTSDbField = "ARTICO.ar_ggpost"}
		lbAr_ggragg = New NTSLabel With {.Name = "lbAr_ggragg", .Bounds = New Rectangle(8, 127, 130, 17), .Text = "Gg. raggruppamento"}
		edAr_ggragg = New NTSTextBoxNum With {.Name = "edAr_ggragg", .Bounds = New Rectangle(140, 124, 60, 20), .NTSDbField = "ARTICO.ar_ggragg"}
		lbAr_perragg = New NTSLabel With {.Name = "lbAr_perragg", .Bounds = New Rectangle(8, 153, 130, 17), .Text = "Periodo ragg."}
		cbAr_perragg = New NTSComboBox With {.Name = "cbAr_perragg", .Bounds = New Rectangle(140, 150, 140, 20), .NTSDbField = "ARTICO.ar_perragg"}
		lbAr_scomin = New NTSLabel With {.Name = "lbAr_scomin", .Bounds = New Rectangle(8, 179, 130, 17), .Text = "Scorta minima"}
		edAr_scomin = New NTSTextBoxNum With {.Name = "edAr_scomin", .Bounds = New Rectangle(140, 176, 120, 20), .NTSDbField = "ARTICO.ar_scomin"}
		lbAr_scomax = New NTSLabel With {.Name = "lbAr_scomax", .Bounds = New Rectangle(8, 205, 130, 17), .Text = "Scorta massima"}
		edAr_scomax = New NTSTextBoxNum With {.Name = "edAr_scomax", .Bounds = New Rectangle(140, 202, 120, 20), .NTSDbField = "ARTICO.ar_scomax"}
		lbAr_minord = New NTSLabel With {.Name = "lbAr_minord", .Bounds = New Rectangle(8, 231, 130, 17), .Text = "Lotto std prod./acq."}
		edAr_minord = New NTSTextBoxNum With {.Name = "edAr_minord", .Bounds = New Rectangle(140, 228, 120, 20), .NTSDbField = "ARTICO.ar_minord"}
		lbAr_sublotto = New NTSLabel With {.Name = "lbAr_sublotto", .Bounds = New Rectangle(8, 257, 130, 17), .Text = "Sottolotto"}
		edAr_sublotto = New NTSTextBoxNum With {.Name = "edAr_sublotto", .Bounds = New Rectangle(140, 254, 120, 20), .NTSDbField = "ARTICO.ar_sublotto"}
		lbAr_maxlotto = New NTSLabel With {.Name = "lbAr_maxlotto", .Bounds = New Rectangle(8, 283, 130, 17), .Text = "Lotto massimo"}
		edAr_maxlotto = New NTSTextBoxNum With {.Name = "edAr_maxlotto", .Bounds = New Rectangle(140, 280, 120, 20), .NTSDbField = "ARTICO.ar_maxlotto"}
		lbAr_polriord = New NTSLabel With {.Name = "lbAr_polriord", .Bounds = New Rectangle(8, 309, 130, 17), .Text = "Politica di riordino"}
		cbAr_polriord = New NTSComboBox With {.Name = "cbAr_polriord", .Bounds = New Rectangle(140, 306, 220, 20), .NTSDbField = "ARTICO.ar_polriord"}
		ckAr_ripriord = New NTSCheckBox With {.Name = "ckAr_ripriord", .Bounds = New Rectangle(8, 332, 472, 20), .Text = "Rip. su più fornitori", .NTSDbField = "ARTICO.ar_ripriord"}
		fmProduzione = New NTSGroupBox With {.Name = "fmProduzione", .Bounds = New Rectangle(496, 4, 488, 334), .Text = "Produzione"}
		lbAr_tipoopz = New NTSLabel With {.Name = "lbAr_tipoopz", .Bounds = New Rectangle(8, 23, 130, 17), .Text = "Tipo opzione"}
		cbAr_tipoopz = New NTSComboBox With {.Name = "cbAr_tipoopz", .Bounds = New Rectangle(140, 20, 180, 20), .NTSDbField = "ARTICO.ar_tipoopz"}
		lbAr_gescomm = New NTSLabel With {.Name = "lbAr_gescomm", .Bounds = New Rectangle(8, 49, 130, 17), .Text = "Gestione per comm."}
		cbAr_gescomm = New NTSComboBox With {.Name = "cbAr_gescomm", .Bounds = New Rectangle(140, 46, 180, 20), .NTSDbField = "ARTICO.ar_gescomm"}
		lbAr_fpfence = New NTSLabel With {.Name = "lbAr_fpfence", .Bounds = New Rectangle(8, 75, 130, 17), .Text = "FP fence"}
		edAr_fpfence = New NTSTextBoxNum With {.Name = "edAr_fpfence", .Bounds = New Rectangle(140, 72, 60, 20), .NTSDbField = "ARTICO.ar_fpfence"}
		lbAr_rrfence = New NTSLabel With {.Name = "lbAr_rrfence", .Bounds = New Rectangle(8, 101, 130, 17), .Text = "RR fence"}
		edAr_rrfence = New NTSTextBoxNum With {.Name = "edAr_rrfence", .Bounds = New Rectangle(140, 98, 60, 20), .NTSDbField = "ARTICO.ar_rrfence"}
		lbAr_ggrior = New NTSLabel With {.Name = "lbAr_ggrior", .Bounds = New Rectangle(8, 127, 130, 17), .Text = "Gg. riordino"}
		edAr_ggrior = New NTSTextBoxNum With {.Name = "edAr_ggrior", .Bounds = New Rectangle(140, 124, 60, 20), .NTSDbField = "ARTICO.ar_ggrior"}
		lbAr_fcorrlt = New NTSLabel With {.Name = "lbAr_fcorrlt", .Bounds = New Rectangle(8, 153, 130, 17), .Text = "Fattore correz. L.T."}
		edAr_fcorrlt = New NTSTextBoxNum With {.Name = "edAr_fcorrlt", .Bounds = New Rectangle(140, 150, 120, 20), .NTSDbField = "ARTICO.ar_fcorrlt"}
		lbAr_verdb = New NTSLabel With {.Name = "lbAr_verdb", .Bounds = New Rectangle(8, 179, 130, 17), .Text = "Vers. distinta base"}
		edAr_verdb = New NTSTextBoxNum With {.Name = "edAr_verdb", .Bounds = New Rectangle(140, 176, 60, 20), .NTSDbField = "ARTICO.ar_verdb"}
		lbAr_livmindb = New NTSLabel With {.Name = "lbAr_livmindb", .Bounds = New Rectangle(8, 205, 130, 17), .Text = "Liv. min. distinta"}
		edAr_livmindb = New NTSTextBoxNum With {.Name = "edAr_livmindb", .Bounds = New Rectangle(140, 202, 60, 20), .NTSDbField = "ARTICO.ar_livmindb"}
		lbAr_coddb = New NTSLabel With {.Name = "lbAr_coddb", .Bounds = New Rectangle(8, 231, 130, 17), .Text = "Cod. distinta base"}
		edAr_coddb = New NTSTextBoxStr With {.Name = "edAr_coddb", .Bounds = New Rectangle(140, 228, 200, 20), .NTSDbField = "ARTICO.ar_coddb"}
		ckAr_critico = New NTSCheckBox With {.Name = "ckAr_critico", .Bounds = New Rectangle(8, 254, 472, 20), .Text = "Componente critico", .NTSDbField = "ARTICO.ar_critico"}
		ckAr_blocco = New NTSCheckBox With {.Name = "ckAr_blocco", .Bounds = New Rectangle(8, 280, 472, 20), .Text = "Blocco", .NTSDbField = "ARTICO.ar_blocco"}
		ckAr_consmrp = New SOLNONEXCheckBox With {.Name = "ckAr_consmrp", .Bounds = New Rectangle(8, 306, 472, 20), .Text = "Considera in MRP/Distinte Base", .NTSDbField = "ARTICO.ar_consmrp"}
		pnTabpag3Right = New NTSPanel With {.Name = "pnTabpag3Right", .Dock = DockStyle.Fill}
		pnTabpag3Left = New NTSPanel With {.Name = "pnTabpag3Left", .Dock = DockStyle.Left, .Width = 490}
		lbAr_codiva = New NTSLabel With {.Name = "lbAr_codiva", .Bounds = New Rectangle(8, 11, 130, 17), .Text = "Codice IVA"}
		edAr_codiva = New NTSTextBoxNum With {.Name = "edAr_codiva", .Bounds = New Rectangle(140, 8, 80, 20), .NTSDbField = "ARTICO.ar_codiva"}
		lbXx_codiva = New NTSLabel With {.Name = "lbXx_codiva", .Bounds = New Rectangle(226, 11, 256, 17)}
		lbAr_gruppo = New NTSLabel With {.Name = "lbAr_gruppo", .Bounds = New Rectangle(8, 37, 130, 17), .Text = "Gruppo merc."}
		edAr_gruppo = New NTSTextBoxNum With {.Name = "edAr_gruppo", .Bounds = New Rectangle(140, 34, 80, 20), .NTSDbField = "ARTICO.ar_gruppo"}
		lbXx_gruppo = New NTSLabel With {.Name = "lbXx_gruppo", .Bounds = New Rectangle(226, 37, 256, 17)}
		lbAr_sotgru = New NTSLabel With {.Name = "lbAr_sotgru", .Bounds = New Rectangle(8, 63, 130, 17), .Text = "Sottogruppo merc."}
		edAr_sotgru = New NTSTextBoxNum With {.Name = "edAr_sotgru", .Bounds = New Rectangle(140, 60, 80, 20), .NTSDbField = "ARTICO.ar_sotgru"}
		lbXx_sotgru = New NTSLabel With {.Name = "lbXx_sotgru", .Bounds = New Rectangle(226, 63, 256, 17)}
		lbAr_controp = New NTSLabel With {.Name = "lbAr_controp", .Bounds = New Rectangle(8, 89, 130, 17), .Text = "Controp. vendite"}
		edAr_controp = New NTSTextBoxNum With {.Name = "edAr_controp", .Bounds = New Rectangle(140, 86, 80, 20), .NTSDbField = "ARTICO.ar_controp"}
		lbXx_controp = New NTSLabel With {.Name = "lbXx_controp", .Bounds = New Rectangle(226, 89, 256, 17)}
		lbAr_controa = New NTSLabel With {.Name = "lbAr_controa", .Bounds = New Rectangle(8, 115, 130, 17), .Text = "Controp. acquisti"}
		edAr_controa = New NTSTextBoxNum With {.Name = "edAr_controa", .Bounds = New Rectangle(140, 112, 80, 20), .NTSDbField = "ARTICO.ar_controa"}
		lbXx_controa = New NTSLabel With {.Name = "lbXx_controa", .Bounds = New Rectangle(226, 115, 256, 17)}
		lbAr_contros = New NTSLabel With {.Name = "lbAr_contros", .Bounds = New Rectangle(8, 141, 130, 17), .Text = "Controp. scar. prod."}
		edAr_contros = New NTSTextBoxNum With {.Name = "edAr_contros", .Bounds = New Rectangle(140, 138, 80, 20), .NTSDbField = "ARTICO.ar_contros"}
		lbXx_contros = New NTSLabel With {.Name = "lbXx_contros", .Bounds = New Rectangle(226, 141, 256, 17)}
		lbAr_famprod = New NTSLabel With {.Name = "lbAr_famprod", .Bounds = New Rectangle(8, 167, 130, 17), .Text = "Famiglia"}
		edAr_famprod = New NTSTextBoxStr With {.Name = "edAr_famprod", .Bounds = New Rectangle(140, 164, 80, 20), .NTSDbField = "ARTICO.ar_famprod"}
		lbXx_famprod = New NTSLabel With {.Name = "lbXx_famprod", .Bounds = New Rectangle(226, 167, 256, 17)}
		lbAr_tipo = New NTSLabel With {.Name = "lbAr_tipo", .Bounds = New Rectangle(8, 193, 130, 17), .Text = "Tipo"}
		edAr_tipo = New NTSTextBoxStr With {.Name = "edAr_tipo", .Bounds = New Rectangle(140, 190, 30, 20), .NTSDbField = "ARTICO.ar_tipo"}
		lbAr_ubicaz = New NTSLabel With {.Name = "lbAr_ubicaz", .Bounds = New Rectangle(8, 219, 130, 17), .Text = "Ubicazione"}
		edAr_ubicaz = New NTSTextBoxStr With {.Name = "edAr_ubicaz", .Bounds = New Rectangle(140, 216, 160, 20), .NTSDbField = "ARTICO.ar_ubicaz"}
		lbAr_claprov = New SOLNONEXLabel With {.Name = "lbAr_claprov", .Bounds = New Rectangle(8, 245, 130, 17), .Text = "Cl. provvigioni"}
		edAr_claprov = New SOLNONEXTextBoxNum With {.Name = "edAr_claprov", .Bounds = New Rectangle(140, 242, 80, 20), .NTSDbField = "ARTICO.ar_claprov"}
		lbXx_claprov = New SOLNONEXLabel With {.Name = "lbXx_claprov", .Bounds = New Rectangle(226, 245, 256, 17)}
		lbAr_clascon = New SOLNONEXLabel With {.Name = "lbAr_clascon", .Bounds = New Rectangle(8, 271, 130, 17), .Text = "Cl. sconto"}
		edAr_clascon = New SOLNONEXTextBoxNum With {.Name = "edAr_clascon", .Bounds = New Rectangle(140, 268, 80, 20), .NTSDbField = "ARTICO.ar_clascon"}
		lbXx_clascon = New SOLNONEXLabel With {.Name = "lbXx_clascon", .Bounds = New Rectangle(226, 271, 256, 17)}
		lbAr_reparto = New SOLNONEXLabel With {.Name = "lbAr_reparto", .Bounds = New Rectangle(8, 297, 130, 17), .Text = "Reparto (ECR)"}
		edAr_reparto = New SOLNONEXTextBoxNum With {.Name = "edAr_reparto", .Bounds = New Rectangle(140, 294, 60, 20), .NTSDbField = "ARTICO.ar_reparto"}
		lbXx_reparto = New SOLNONEXLabel With {.Name = "lbXx_reparto", .Bounds = New Rectangle(206, 297, 276, 17)}
		lbAr_catlifo = New SOLNONEXLabel With {.Name = "lbAr_catlifo", .Bounds = New Rectangle(8, 323, 130, 17), .Text = "Coeff. ass. c.f."}
		edAr_catlifo = New SOLNONEXTextBoxNum With {.Name = "edAr_catlifo", .Bounds = New Rectangle(140, 320, 60, 20), .NTSDbField = "ARTICO.ar_catlifo"}
		fmAltriDati = New NTSGroupBox With {.Name = "fmAltriDati", .Bounds = New Rectangle(4, 4, 490, 308), .Text = "Altri dati"}
		ckAr_stalist = New NTSCheckBox With {.Name = "ckAr_stalist", .Bounds = New Rectangle(8, 20, 474, 20), .Text = "Stampa articolo nel listino", .NTSDbField = "ARTICO.ar_stalist"}
		ckAr_stainv = New NTSCheckBox With {.Name = "ckAr_stainv", .Bounds = New Rectangle(8, 46, 474, 20), .Text = "Stampa articolo nell'inventario", .NTSDbField = "ARTICO.ar_stainv"}
		ckAr_stasche = New NTSCheckBox With {.Name = "ckAr_stasche", .Bounds = New Rectangle(8, 72, 474, 20), .Text = "Stampa scheda articolo", .NTSDbField = "ARTICO.ar_stasche"}
		ckAr_inesaur = New NTSCheckBox With {.Name = "ckAr_inesaur", .Bounds = New Rectangle(8, 98, 474, 20), .Text = "In esaurimento", .NTSDbField = "ARTICO.ar_inesaur"}
		ckAr_pesoca = New NTSCheckBox With {.Name = "ckAr_pesoca", .Bounds = New Rectangle(8, 124, 474, 20), .Text = "Non proporre le note art. sulle righe docum.", .NTSDbField = "ARTICO.ar_pesoca"}
		lbAr_pesolor = New NTSLabel With {.Name = "lbAr_pesolor", .Bounds = New Rectangle(8, 153, 130, 17), .Text = "Peso lordo"}
		edAr_pesolor = New NTSTextBoxNum With {.Name = "edAr_pesolor", .Bounds = New Rectangle(140, 150, 120, 20), .NTSDbField = "ARTICO.ar_pesolor"}
		lbAr_pesonet = New NTSLabel With {.Name = "lbAr_pesonet", .Bounds = New Rectangle(8, 179, 130, 17), .Text = "Peso netto"}
		edAr_pesonet = New NTSTextBoxNum With {.Name = "edAr_pesonet", .Bounds = New Rectangle(140, 176, 120, 20), .NTSDbField = "ARTICO.ar_pesonet"}
		lbAr_deterior = New SOLNONEXLabel With {.Name = "lbAr_deterior", .Bounds = New Rectangle(8, 205, 130, 17), .Text = "Deteriorabile"}
		cbAr_deterior = New SOLNONEXComboBox With {.Name = "cbAr_deterior", .Bounds = New Rectangle(140, 202, 260, 20), .NTSDbField = "ARTICO.ar_deterior"}
		ckAr_geslotti = New NTSCheckBox With {.Name = "ckAr_geslotti", .Bounds = New Rectangle(8, 228, 474, 20), .Text = "Gestione lotti", .NTSDbField = "ARTICO.ar_geslotti"}
		lbAr_codtlox = New SOLNONEXLabel With {.Name = "lbAr_codtlox", .Bounds = New Rectangle(8, 257, 130, 17), .Text = "Creaz. autom. lotto"}
		edAr_codtlox = New SOLNONEXTextBoxNum With {.Name = "edAr_codtlox", .Bounds = New Rectangle(140, 254, 80, 20), .NTSDbField = "ARTICO.ar_codtlox"}
		lbXx_codtlox = New SOLNONEXLabel With {.Name = "lbXx_codtlox", .Bounds = New Rectangle(226, 257, 256, 17)}
		lbAr_tipscarlotx = New SOLNONEXLabel With {.Name = "lbAr_tipscarlotx", .Bounds = New Rectangle(8, 283, 130, 17), .Text = "Scarico lotto"}
		cbAr_tipscarlotx = New SOLNONEXComboBox With {.Name = "cbAr_tipscarlotx", .Bounds = New Rectangle(140, 280, 180, 20), .NTSDbField = "ARTICO.ar_tipscarlotx"}
		fmCadc = New SOLNONEXGroupBox With {.Name = "fmCadc", .Bounds = New Rectangle(4, 318, 490, 100), .Text = "Controllo di gestione"}
		lbAr_coddica = New SOLNONEXLabel With {.Name = "lbAr_coddica", .Bounds = New Rectangle(8, 23, 130, 17), .Text = "Aggregazione budget"}
		edAr_coddica = New SOLNONEXTextBoxStr With {.Name = "edAr_coddica", .Bounds = New Rectangle(140, 20, 100, 20), .NTSDbField = "ARTICO.ar_coddica"}
		lbXx_coddica = New SOLNONEXLabel With {.Name = "lbXx_coddica", .Bounds = New Rectangle(246, 23, 236, 17)}
		lbAr_coddicv = New SOLNONEXLabel With {.Name = "lbAr_coddicv", .Bounds = New Rectangle(8, 49, 130, 17), .Text = "Valori aggr. budget"}
		edAr_coddicv = New SOLNONEXTextBoxStr With {.Name = "edAr_coddicv", .Bounds = New Rectangle(140, 46, 100, 20), .NTSDbField = "ARTICO.ar_coddicv"}
		lbXx_coddicv = New SOLNONEXLabel With {.Name = "lbXx_coddicv", .Bounds = New Rectangle(246, 49, 236, 17)}
		lbAr_codtcdc = New SOLNONEXLabel With {.Name = "lbAr_codtcdc", .Bounds = New Rectangle(8, 75, 130, 17), .Text = "Tipologia entità"}
		edAr_codtcdc = New SOLNONEXTextBoxNum With {.Name = "edAr_codtcdc", .Bounds = New Rectangle(140, 72, 80, 20), .NTSDbField = "ARTICO.ar_codtcdc"}
		lbXx_codtcdc = New SOLNONEXLabel With {.Name = "lbXx_codtcdc", .Bounds = New Rectangle(226, 75, 256, 17)}
		edAr_note = New NTSMemoBox With {.Name = "edAr_note", .Dock = DockStyle.Fill, .NTSDbField = "ARTICO.ar_note"}
		lbAr_umdapr = New NTSLabel With {.Name = "lbAr_umdapr", .Bounds = New Rectangle(8, 11, 130, 17), .Text = "U.M. vendite"}
		cbAr_umdapr = New NTSComboBox With {.Name = "cbAr_umdapr", .Bounds = New Rectangle(140, 8, 140, 20), .NTSDbField = "ARTICO.ar_umdapr"}
		lbAr_umdapra = New NTSLabel With {.Name = "lbAr_umdapra", .Bounds = New Rectangle(8, 37, 130, 17), .Text = "U.M. carichi"}
		cbAr_umdapra = New NTSComboBox With {.Name = "cbAr_umdapra", .Bounds = New Rectangle(140, 34, 140, 20), .NTSDbField = "ARTICO.ar_umdapra"}
		lbAr_umpdapr = New NTSLabel With {.Name = "lbAr_umpdapr", .Bounds = New Rectangle(8, 63, 130, 17), .Text = "U.M. prezzo vendita"}
		cbAr_umpdapr = New NTSComboBox With {.Name = "cbAr_umpdapr", .Bounds = New Rectangle(140, 60, 140, 20), .NTSDbField = "ARTICO.ar_umpdapr"}
		lbAr_umpdapra = New NTSLabel With {.Name = "lbAr_umpdapra", .Bounds = New Rectangle(8, 89, 130, 17), .Text = "U.M. prezzo acquisto"}
		cbAr_umpdapra = New NTSComboBox With {.Name = "cbAr_umpdapra", .Bounds = New Rectangle(140, 86, 140, 20), .NTSDbField = "ARTICO.ar_umpdapra"}
		lbAr_magstock = New NTSLabel With {.Name = "lbAr_magstock", .Bounds = New Rectangle(8, 115, 130, 17), .Text = "Mag. stoccaggio"}
		edAr_magstock = New NTSTextBoxNum With {.Name = "edAr_magstock", .Bounds = New Rectangle(140, 112, 60, 20), .NTSDbField = "ARTICO.ar_magstock"}
		lbXx_magstock = New NTSLabel With {.Name = "lbXx_magstock", .Bounds = New Rectangle(206, 115, 276, 17)}
		lbAr_magprod = New NTSLabel With {.Name = "lbAr_magprod", .Bounds = New Rectangle(8, 141, 130, 17), .Text = "Mag. produzione"}
		edAr_magprod = New NTSTextBoxNum With {.Name = "edAr_magprod", .Bounds = New Rectangle(140, 138, 60, 20), .NTSDbField = "ARTICO.ar_magprod"}
		lbXx_magprod = New NTSLabel With {.Name = "lbXx_magprod", .Bounds = New Rectangle(206, 141, 276, 17)}
		lbXx_nomefile = New NTSLabel With {.Name = "lbXx_nomefile", .Bounds = New Rectangle(500, 11, 130, 17), .Text = "Immagine catalogo"}
		edXx_nomefile = New NTSTextBoxStr With {.Name = "edXx_nomefile", .Bounds = New Rectangle(632, 8, 280, 20), .NTSDbField = "ARTICO.xx_nomefile"}
		lbAr_gif2 = New NTSLabel With {.Name = "lbAr_gif2", .Bounds = New Rectangle(500, 37, 130, 17), .Text = "Immagine scheda"}
		edAr_gif2 = New NTSTextBoxStr With {.Name = "edAr_gif2", .Bounds = New Rectangle(632, 34, 280, 20), .NTSDbField = "ARTICO.ar_gif2"}
		cmdArtGif1 = New NTSButton With {.Name = "cmdArtGif1", .Bounds = New Rectangle(918, 7, 30, 22), .Text = "..."}
		cmdArtgif2 = New NTSButton With {.Name = "cmdArtgif2", .Bounds = New Rectangle(918, 33, 30, 22), .Text = "..."}
		cmdVisGif2 = New NTSButton With {.Name = "cmdVisGif2", .Bounds = New Rectangle(632, 60, 100, 24), .Text = "Visualizza"}
		imArtGif = New NTSPictureBox With {.Name = "imArtGif", .Bounds = New Rectangle(500, 92, 480, 380), .SizeMode = PictureBoxSizeMode.Zoom}
		fmUbiFasi = New NTSGroupBox With {.Name = "fmUbiFasi", .Bounds = New Rectangle(4, 4, 488, 178), .Text = "Ubicazioni e fasi"}
		ckAr_gesubic = New NTSCheckBox With {.Name = "ckAr_gesubic", .Bounds = New Rectangle(8, 20, 472, 20), .Text = "Gestione ubicazione", .NTSDbField = "ARTICO.ar_gesubic"}
		lbAr_codimba = New NTSLabel With {.Name = "lbAr_codimba", .Bounds = New Rectangle(8, 49, 130, 17), .Text = "Imballo"}
		edAr_codimba = New NTSTextBoxNum With {.Name = "edAr_codimba", .Bounds = New Rectangle(140, 46, 80, 20), .NTSDbField = "ARTICO.ar_codimba"}
		lbXx_codimba = New NTSLabel With {.Name = "lbXx_codimba", .Bounds = New Rectangle(226, 49, 254, 17)}
		lbAr_volume = New NTSLabel With {.Name = "lbAr_volume", .Bounds = New Rectangle(8, 75, 130, 17), .Text = "Volume"}
		edAr_volume = New NTSTextBoxNum With {.Name = "edAr_volume", .Bounds = New Rectangle(140, 72, 120, 20), .NTSDbField = "ARTICO.ar_volume"}
		lbAr_flmod = New NTSLabel With {.Name = "lbAr_flmod", .Bounds = New Rectangle(8, 101, 130, 17), .Text = "Cod. variante 1"}
		edAr_flmod = New NTSTextBoxStr With {.Name = "edAr_flmod", .Bounds = New Rectangle(140, 98, 80, 20), .NTSDbField = "ARTICO.ar_flmod"}
		lbXx_flmod = New NTSLabel With {.Name = "lbXx_flmod", .Bounds = New Rectangle(226, 101, 254, 17)}
		ckAr_gesfasi = New NTSCheckBox With {.Name = "ckAr_gesfasi", .Bounds = New Rectangle(8, 124, 472, 20), .Text = "Gestione fasi", .NTSDbField = "ARTICO.ar_gesfasi"}
		lbAr_ultfase = New NTSLabel With {.Name = "lbAr_ultfase", .Bounds = New Rectangle(8, 153, 130, 17), .Text = "Ultima fase"}
		edAr_ultfase = New NTSTextBoxNum With {.Name = "edAr_ultfase", .Bounds = New Rectangle(140, 150, 60, 20), .NTSDbField = "ARTICO.ar_ultfase"}
		fmLogisticaPalmare = New SOLNONEXGroupBox With {.Name = "fmLogisticaPalmare", .Bounds = New Rectangle(4, 188, 488, 74), .Text = "Logistica palmare"}
		ckAr_staetip = New SOLNONEXCheckBox With {.Name = "ckAr_staetip", .Bounds = New Rectangle(8, 20, 472, 20), .Text = "Stampa etichette unità di carico quando vengono generate", .NTSDbField = "ARTICO.ar_staetip"}
		lbAr_converp = New SOLNONEXLabel With {.Name = "lbAr_converp", .Bounds = New Rectangle(8, 49, 130, 17), .Text = "Rapporto conversione"}
		edAr_converp = New SOLNONEXTextBoxNum With {.Name = "edAr_converp", .Bounds = New Rectangle(140, 46, 100, 20), .NTSDbField = "ARTICO.ar_converp"}
		fmEcommerce = New SOLNONEXGroupBox With {.Name = "fmEcommerce", .Bounds = New Rectangle(496, 4, 488, 126), .Text = "E-commerce"}
		ckAr_webvis = New SOLNONEXCheckBox With {.Name = "ckAr_webvis", .Bounds = New Rectangle(8, 20, 472, 20), .Text = "Articolo visibile dall'applicazione esterna", .NTSDbField = "ARTICO.ar_webvis"}
		ckAr_webusat = New SOLNONEXCheckBox With {.Name = "ckAr_webusat", .Bounds = New Rectangle(8, 46, 472, 20), .Text = "Articolo usato", .NTSDbField = "ARTICO.ar_webusat"}
		ckAr_webvend = New SOLNONEXCheckBox With {.Name = "ckAr_webvend", .Bounds = New Rectangle(8, 72, 472, 20), .Text = "Articolo vendibile da applicazione esterna", .NTSDbField = "ARTICO.ar_webvend"}
		lbAr_codseat = New SOLNONEXLabel With {.Name = "lbAr_codseat", .Bounds = New Rectangle(8, 101, 130, 17), .Text = "Set di attributi"}
		edAr_codseat = New SOLNONEXTextBoxNum With {.Name = "edAr_codseat", .Bounds = New Rectangle(140, 98, 80, 20), .NTSDbField = "ARTICO.ar_codseat"}
		lbXx_codseat = New SOLNONEXLabel With {.Name = "lbXx_codseat", .Bounds = New Rectangle(226, 101, 254, 17)}
		pnListiniBottom = New NTSPanel With {.Name = "pnListiniBottom", .Dock = DockStyle.Fill}
		pnListiniTop = New NTSPanel With {.Name = "pnListiniTop", .Dock = DockStyle.Top, .Height = 28}
		lbArtListini = New NTSLabel With {.Name = "lbArtListini", .Bounds = New Rectangle(8, 6, 600, 17), .Text = "Listini del modello"}
		ceListini = New NTSXXLIST With {.Name = "ceListini", .Dock = DockStyle.Fill}
		pnScontiBottom = New NTSPanel With {.Name = "pnScontiBottom", .Dock = DockStyle.Fill}
		pnScontiTop = New NTSPanel With {.Name = "pnScontiTop", .Dock = DockStyle.Top, .Height = 28}
		lbArtSconti = New NTSLabel With {.Name = "lbArtSconti", .Bounds = New Rectangle(8, 6, 600, 17), .Text = "Sconti del modello"}
		ceSconti = New NTSXXSCON With {.Name = "ceSconti", .Dock = DockStyle.Fill}
		pnProvvigioniBottom = New NTSPanel With {.Name = "pnProvvigioniBottom", .Dock = DockStyle.Fill}
		pnProvvigioniTop = New NTSPanel With {.Name = "pnProvvigioniTop", .Dock = DockStyle.Top, .Height = 28}
		lbArtProvvigioni = New NTSLabel With {.Name = "lbArtProvvigioni", .Bounds = New Rectangle(8, 6, 600, 17), .Text = "Provvigioni del modello"}
		ceProvvig = New NTSXXPROV With {.Name = "ceProvvig", .Dock = DockStyle.Fill}
		tlbMain.Items.AddRange(New ToolStripItem() {tlbNuovo, tlbApri, tlbDuplica, tlbSalva, tlbRipristina, tlbCancella, tlbZoom, tlbRecordNuovo, tlbRecordAggiorna, tlbRecordRipristina, tlbRecordCancella, tlbStrumenti, tlbBarcode, tlbOle, tlbScorteModello, tlbScorteVariante, tlbDisponibilita, tlbDisponibilitaMag, tlbApriDistintaBase, tlbGuida, tlbEsci})
		tlbStrumenti.DropDownItems.AddRange(New ToolStripItem() {tlbStampaEtichette, tlbRicalcolaListini, tlbArticoliMagazzino, tlbFasi, tlbLingue, tlbAccessoriSuccedanei, tlbEstensioni, tlbSimula})
		grVar1.MainView = grvVar1
		grVar2.MainView = grvVar2
		grVar3.MainView = grvVar3
		For Each grVar As NTSGrid In New NTSGrid() {grVar1, grVar2, grVar3}
			grVar.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
		Next
		grArtico.MainView = grvArtico
		grvVar1.Columns.AddRange(New NTSGridColumn() {xx_seleziona1, xx_codvar1, xx_descr1, xx_codditt1})
		grvVar2.Columns.AddRange(New NTSGridColumn() {xx_seleziona2, xx_codvar2, xx_descr2, xx_codditt2})
		grvVar3.Columns.AddRange(New NTSGridColumn() {xx_seleziona3, xx_codvar3, xx_descr3, xx_codditt3})
		grvArtico.Columns.AddRange(New NTSGridColumn() {ar_codart, ar_codvar1, ar_codvar2, ar_codvar3, ar_descr, ar_desint, ar_scomin, ar_scomax, ar_minord, ar_inesaur, ar_note, codditt})
		pnArtv.Controls.AddRange(New Control() {pnMain, pnTop})
		pnMain.Controls.AddRange(New Control() {tsArtv})
		pnTop.Controls.AddRange(New Control() {pnTopLeft, pnTopLeftBut, cmdClassifica, lbClassifica})
		pnTopLeft.Controls.AddRange(New Control() {lbAr_codart, edAr_codart, lbAr_codalt, edAr_codalt, lbAr_descr, edAr_descr, edAr_desint})
		pnTopLeftBut.Controls.AddRange(New Control() {cmdCodarfo, cmdProgressivi, cmdValuta, cmdProgtot})
		tsArtv.TabPages.AddRange(New TabPage() {NtsTabPage1, NtsTabPage2, NtsTabPage3, NtsTabPage4, NtsTabPage5, NtsTabPage9, NtsTabPage10, NtsTabPage11, NtsTabPage6, NtsTabPage7, NtsTabPage8})
		NtsTabPage1.Controls.AddRange(New Control() {pnTabpagElencoVar})
		pnTabpagElencoVar.Controls.AddRange(New Control() {lbLivello1, grVar1, lbLivello2, grVar2, lbLivello3, grVar3, cmdEsplodi, cmdAggiungi, cmdEspSel})
		NtsTabPage2.Controls.AddRange(New Control() {pnTabpagAnaliticoVar})
		pnTabpagAnaliticoVar.Controls.AddRange(New Control() {grArtico})
		NtsTabPage3.Controls.AddRange(New Control() {pnTabpag1})
		pnTabpag1.Controls.AddRange(New Control() {pnTabpag1Right, pnTabpag1Left})
		NtsTabPage4.Controls.AddRange(New Control() {pnTabpag2})
		pnTabpag2.Controls.AddRange(New Control() {fmAcquisti, fmProduzione})
		NtsTabPage5.Controls.AddRange(New Control() {pnTabpag3})
		pnTabpag3.Controls.AddRange(New Control() {pnTabpag3Right, pnTabpag3Left})
		NtsTabPage9.Controls.AddRange(New Control() {pnTabpag7})
		pnTabpag7.Controls.AddRange(New Control() {edAr_note})
		NtsTabPage10.Controls.AddRange(New Control() {pnTabpag8})
		pnTabpag8.Controls.AddRange(New Control() {lbAr_umdapr, cbAr_umdapr, lbAr_umdapra, cbAr_umdapra, lbAr_umpdapr, cbAr_umpdapr, lbAr_umpdapra, cbAr_umpdapra, lbAr_magstock, edAr_magstock, lbXx_magstock, lbAr_magprod, edAr_magprod, lbXx_magprod, lbXx_nomefile, edXx_nomefile, lbAr_gif2, edAr_gif2, cmdArtGif1, cmdArtgif2, cmdVisGif2, imArtGif})
		NtsTabPage11.Controls.AddRange(New Control() {pnTabpag9})
		pnTabpag9.Controls.AddRange(New Control() {fmUbiFasi, fmLogisticaPalmare, fmEcommerce})
		NtsTabPage6.Controls.AddRange(New Control() {pnTabpag4})
		pnTabpag4.Controls.AddRange(New Control() {pnListiniBottom, pnListiniTop})
		NtsTabPage7.Controls.AddRange(New Control() {pnTabpag5})
		pnTabpag5.Controls.AddRange(New Control() {pnScontiBottom, pnScontiTop})
		NtsTabPage8.Controls.AddRange(New Control() {pnTabpag6})
		pnTabpag6.Controls.AddRange(New Control() {pnProvvigioniBottom, pnProvvigioniTop})
		pnTabpag1Right.Controls.AddRange(New Control() {fmIntrastat, lbAr_numecr, edAr_numecr, lbXx_numecr, lbAr_anno, edAr_anno, lbAr_codstag, edAr_codstag, lbXx_codstag, lbAr_codtagl, edAr_codtagl, lbXx_codtagl, lbXx_codformLabel, edXx_codform, lbXx_codform, lbXx_coddireLabel, edXx_coddire, lbXx_coddire})
		pnTabpag1Left.Controls.AddRange(New Control() {fmUnitamisura, lbAr_codappr, edAr_codappr, lbXx_codappr, lbAr_flricmar, cbAr_flricmar, edAr_ricar1, edAr_ricar2, lbAr_codpdon, edAr_codpdon, lbXx_codpdon, lbAr_perqta, edAr_perqta, lbAr_codmarc, edAr_codmarc, lbXx_codmarc})
		fmUnitamisura.Controls.AddRange(New Control() {lbAr_unmis, edAr_unmis, lbAr_unmis2, edAr_unmis2, lbAr_conver, edAr_conver, lbAr_confez2, edAr_confez2, edAr_qtacon2})
		fmIntrastat.Controls.AddRange(New Control() {lbAr_codnomc, edAr_codnomc, lbAr_umintra2, cbAr_umintra2, lbAr_percvst, edAr_percvst, lbAr_prorig, edAr_prorig, edAr_paeorig})
		fmAcquisti.Controls.AddRange(New Control() {lbAr_forn, edAr_forn, lbXx_forn, lbAr_forn2, edAr_forn2, lbXx_forn2, lbAr_ggant, edAr_ggant, lbAr_ggpost, edAr_ggpost, lbAr_ggragg, edAr_ggragg, lbAr_perragg, cbAr_perragg, lbAr_scomin, edAr_scomin, lbAr_scomax, edAr_scomax, lbAr_minord, edAr_minord, lbAr_sublotto, edAr_sublotto, lbAr_maxlotto, edAr_maxlotto, lbAr_polriord, cbAr_polriord, ckAr_ripriord})
		fmProduzione.Controls.AddRange(New Control() {lbAr_tipoopz, cbAr_tipoopz, lbAr_gescomm, cbAr_gescomm, lbAr_fpfence, edAr_fpfence, lbAr_rrfence, edAr_rrfence, lbAr_ggrior, edAr_ggrior, lbAr_fcorrlt, edAr_fcorrlt, lbAr_verdb, edAr_verdb, lbAr_livmindb, edAr_livmindb, lbAr_coddb, edAr_coddb, ckAr_critico, ckAr_blocco, ckAr_consmrp})
		pnTabpag3Right.Controls.AddRange(New Control() {fmAltriDati, fmCadc})
		pnTabpag3Left.Controls.AddRange(New Control() {lbAr_codiva, edAr_codiva, lbXx_codiva, lbAr_gruppo, edAr_gruppo, lbXx_gruppo, lbAr_sotgru, edAr_sotgru, lbXx_sotgru, lbAr_controp, edAr_controp, lbXx_controp, lbAr_controa, edAr_controa, lbXx_controa, lbAr_contros, edAr_contros, lbXx_contros, lbAr_famprod, edAr_famprod, lbXx_famprod, lbAr_tipo, edAr_tipo, lbAr_ubicaz, edAr_ubicaz, lbAr_claprov, edAr_claprov, lbXx_claprov, lbAr_clascon, edAr_clascon, lbXx_clascon, lbAr_reparto, edAr_reparto, lbXx_reparto, lbAr_catlifo, edAr_catlifo})
		fmAltriDati.Controls.AddRange(New Control() {ckAr_stalist, ckAr_stainv, ckAr_stasche, ckAr_inesaur, ckAr_pesoca, lbAr_pesolor, edAr_pesolor, lbAr_pesonet, edAr_pesonet, lbAr_deterior, cbAr_deterior, ckAr_geslotti, lbAr_codtlox, edAr_codtlox, lbXx_codtlox, lbAr_tipscarlotx, cbAr_tipscarlotx})
		fmCadc.Controls.AddRange(New Control() {lbAr_coddica, edAr_coddica, lbXx_coddica, lbAr_coddicv, edAr_coddicv, lbXx_coddicv, lbAr_codtcdc, edAr_codtcdc, lbXx_codtcdc})
		fmUbiFasi.Controls.AddRange(New Control() {ckAr_gesubic, lbAr_codimba, edAr_codimba, lbXx_codimba, lbAr_volume, edAr_volume, lbAr_flmod, edAr_flmod, lbXx_flmod, ckAr_gesfasi, lbAr_ultfase, edAr_ultfase})
		fmLogisticaPalmare.Controls.AddRange(New Control() {ckAr_staetip, lbAr_converp, edAr_converp})
		fmEcommerce.Controls.AddRange(New Control() {ckAr_webvis, ckAr_webusat, ckAr_webvend, lbAr_codseat, edAr_codseat, lbXx_codseat})
		pnListiniBottom.Controls.AddRange(New Control() {ceListini})
		pnListiniTop.Controls.AddRange(New Control() {lbArtListini})
		pnScontiBottom.Controls.AddRange(New Control() {ceSconti})
		pnScontiTop.Controls.AddRange(New Control() {lbArtSconti})
		pnProvvigioniBottom.Controls.AddRange(New Control() {ceProvvig})
		pnProvvigioniTop.Controls.AddRange(New Control() {lbArtProvvigioni})
		Me.ClientSize = New System.Drawing.Size(1000, 700)
		Me.Controls.AddRange(New Control() {pnArtv, edFocus, barDockControlLeft, barDockControlRight, barDockControlBottom, barDockControlTop, tlbMain})
		NtsBarManager1.Form = Me
		NtsBarManager1.Bars.Add(tlbMain)
		SolnonexBarManager1.Form = Me
		SolnonexBarManager1.Bars.Add(tlbMain)
		Me.KeyPreview = True
		Me.Name = "FRMTCARTV"
		Me.Text = "Anagrafica articoli a varianti"
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
#End Region
End Class
