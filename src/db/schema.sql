-- SytaVan: PostgreSQL schema (stands in for the SQL Server database of the ERP).
-- Idempotent: every table is created only when missing. Every table is keyed by codditt first.
SET client_min_messages = warning;

-- Articles: plain articles (ar_tipotc ' '), variant models ('M', ar_codroot = own code) and their
-- variants ('V', ar_codroot = model, ar_codvar1..3 = values of ARTVAR).
CREATE TABLE IF NOT EXISTS artico (
  codditt      varchar(12)  NOT NULL,
  ar_codart    varchar(50)  NOT NULL,
  ar_descr     varchar(40)  DEFAULT '',
  ar_desint    varchar(40)  DEFAULT '',
  ar_tipotc    char(1)      DEFAULT ' ',
  ar_codroot   varchar(50)  DEFAULT '',
  ar_codvar1   varchar(8)   DEFAULT '',
  ar_codvar2   varchar(8)   DEFAULT '',
  ar_codvar3   varchar(8)   DEFAULT '',
  ar_codalt    varchar(50)  DEFAULT '',
  ar_tipo      varchar(1)   DEFAULT '',
  ar_unmis     varchar(3)   DEFAULT '',
  ar_unmis2    varchar(3)   DEFAULT '',
  ar_confez2   varchar(3)   DEFAULT '',
  ar_conver    numeric(20,9) DEFAULT 0,
  ar_qtacon2   numeric(20,9) DEFAULT 0,
  ar_ubicaz    varchar(18)  DEFAULT '',
  ar_famprod   varchar(10)  DEFAULT '',
  ar_flmod     varchar(10)  DEFAULT '',
  ar_prorig    varchar(2)   DEFAULT '',
  ar_paeorig   varchar(3)   DEFAULT '',
  ar_codnomc   varchar(10)  DEFAULT '',
  ar_coddb     varchar(50)  DEFAULT '',
  ar_coddicv   varchar(20)  DEFAULT '',
  ar_coddica   varchar(20)  DEFAULT '',
  ar_gif1      varchar(255) DEFAULT '',
  ar_gif2      varchar(255) DEFAULT '',
  ar_note      text         DEFAULT '',
  ar_forn      integer      DEFAULT 0,
  ar_forn2     integer      DEFAULT 0,
  ar_codiva    integer      DEFAULT 0,
  ar_gruppo    integer      DEFAULT 0,
  ar_sotgru    integer      DEFAULT 0,
  ar_controp   integer      DEFAULT 0,
  ar_controa   integer      DEFAULT 0,
  ar_contros   integer      DEFAULT 0,
  ar_numecr    integer      DEFAULT 0,
  ar_codpdon   integer      DEFAULT 0,
  ar_magstock  integer      DEFAULT 0,
  ar_magprod   integer      DEFAULT 0,
  ar_codappr   integer      DEFAULT 0,
  ar_codmarc   integer      DEFAULT 0,
  ar_codimba   integer      DEFAULT 0,
  ar_claprov   integer      DEFAULT 0,
  ar_clascon   integer      DEFAULT 0,
  ar_codtagl   integer      DEFAULT 0,
  ar_codstag   integer      DEFAULT 0,
  ar_anno      integer      DEFAULT 0,
  ar_ultfase   integer      DEFAULT 0,
  ar_codtcdc   integer      DEFAULT 0,
  ar_codtlox   integer      DEFAULT 0,
  ar_codseat   integer      DEFAULT 0,
  ar_reparto   integer      DEFAULT 0,
  ar_catlifo   integer      DEFAULT 0,
  ar_ggrior    integer      DEFAULT 0,
  ar_fpfence   integer      DEFAULT 0,
  ar_rrfence   integer      DEFAULT 0,
  ar_livmindb  integer      DEFAULT 0,
  ar_verdb     integer      DEFAULT 0,
  ar_ggant     integer      DEFAULT 0,
  ar_ggpost    integer      DEFAULT 0,
  ar_ggragg    integer      DEFAULT 0,
  ar_codform   integer      DEFAULT 0,
  ar_coddire   integer      DEFAULT 0,
  ar_perqta    numeric(20,9) DEFAULT 1,
  ar_scomin    numeric(20,9) DEFAULT 0,
  ar_scomax    numeric(20,9) DEFAULT 0,
  ar_minord    numeric(20,9) DEFAULT 0,
  ar_sublotto  numeric(20,9) DEFAULT 0,
  ar_maxlotto  numeric(20,9) DEFAULT 0,
  ar_ricar1    numeric(20,9) DEFAULT 0,
  ar_ricar2    numeric(20,9) DEFAULT 0,
  ar_percvst   numeric(20,9) DEFAULT 0,
  ar_pesolor   numeric(20,9) DEFAULT 0,
  ar_pesonet   numeric(20,9) DEFAULT 0,
  ar_fcorrlt   numeric(20,9) DEFAULT 0,
  ar_volume    numeric(20,9) DEFAULT 0,
  ar_converp   numeric(20,9) DEFAULT 0,
  ar_critico   char(1)      DEFAULT 'N',
  ar_blocco    char(1)      DEFAULT 'N',
  ar_ripriord  char(1)      DEFAULT 'N',
  ar_inesaur   char(1)      DEFAULT 'N',
  ar_pesoca    char(1)      DEFAULT '0',
  ar_stalist   char(1)      DEFAULT 'N',
  ar_gesubic   char(1)      DEFAULT 'N',
  ar_stainv    char(1)      DEFAULT 'S',
  ar_stasche   char(1)      DEFAULT 'S',
  ar_geslotti  char(1)      DEFAULT 'N',
  ar_staetip   char(1)      DEFAULT 'N',
  ar_webvis    char(1)      DEFAULT 'N',
  ar_webusat   char(1)      DEFAULT 'N',
  ar_webvend   char(1)      DEFAULT 'N',
  ar_consmrp   char(1)      DEFAULT 'S',
  ar_gesfasi   char(1)      DEFAULT 'N',
  ar_tipoopz   varchar(1)   DEFAULT ' ',
  ar_gescomm   varchar(1)   DEFAULT 'N',
  ar_perragg   varchar(1)   DEFAULT 'M',
  ar_polriord  varchar(1)   DEFAULT 'F',
  ar_flricmar  varchar(1)   DEFAULT 'R',
  ar_umintra2  varchar(1)   DEFAULT 'N',
  ar_umdapr    varchar(1)   DEFAULT 'P',
  ar_umdapra   varchar(1)   DEFAULT 'P',
  ar_umpdapr   varchar(1)   DEFAULT 'P',
  ar_umpdapra  varchar(1)   DEFAULT 'P',
  ar_tipscarlotx varchar(1) DEFAULT 'M',
  ar_deterior  varchar(1)   DEFAULT ' ',
  ar_codcla1   varchar(10)  DEFAULT '',
  ar_codcla2   varchar(10)  DEFAULT '',
  ar_codcla3   varchar(10)  DEFAULT '',
  ar_codcla4   varchar(10)  DEFAULT '',
  ar_codcla5   varchar(10)  DEFAULT '',
  ar_xtipo1    varchar(10)  DEFAULT '',
  ar_xtipo2    varchar(10)  DEFAULT '',
  ar_xtipo3    varchar(10)  DEFAULT '',
  ar_xdesext1  varchar(255) DEFAULT '',
  ar_xdesext2  varchar(255) DEFAULT '',
  ar_xdesext3  varchar(255) DEFAULT '',
  ar_xdescr1   varchar(100) DEFAULT '',
  ar_xdescr2   varchar(100) DEFAULT '',
  ar_xdescr3   varchar(100) DEFAULT '',
  ar_xdescr4   varchar(100) DEFAULT '',
  ar_xdescr5   varchar(100) DEFAULT '',
  ar_xdescr6   varchar(100) DEFAULT '',
  ar_xdescr7   varchar(100) DEFAULT '',
  ar_xdescr8   varchar(100) DEFAULT '',
  ar_xdescr9   varchar(100) DEFAULT '',
  ar_xdescr10  varchar(100) DEFAULT '',
  ar_xdata1    timestamp,
  ar_xdata2    timestamp,
  ar_xdata3    timestamp,
  ar_xdata4    timestamp,
  ar_xdata5    timestamp,
  ar_xmemo1    text         DEFAULT '',
  ar_xmemo2    text         DEFAULT '',
  ar_xnum1     numeric(20,9) DEFAULT 0,
  ar_xnum2     numeric(20,9) DEFAULT 0,
  ar_xnum3     numeric(20,9) DEFAULT 0,
  ar_xnum4     numeric(20,9) DEFAULT 0,
  ar_xnum5     numeric(20,9) DEFAULT 0,
  ar_xnum6     numeric(20,9) DEFAULT 0,
  ar_xnum7     numeric(20,9) DEFAULT 0,
  ar_xnum8     numeric(20,9) DEFAULT 0,
  ar_xnum9     numeric(20,9) DEFAULT 0,
  ar_xnum10    numeric(20,9) DEFAULT 0,
  ar_xcombo1   varchar(20)  DEFAULT '',
  ar_xcombo2   varchar(20)  DEFAULT '',
  ar_xcombo3   varchar(20)  DEFAULT '',
  ar_xcheck1   char(1)      DEFAULT 'N',
  ar_xcheck2   char(1)      DEFAULT 'N',
  ar_xcheck3   char(1)      DEFAULT 'N',
  ar_xcheck4   char(1)      DEFAULT 'N',
  ar_xcheck5   char(1)      DEFAULT 'N',
  ar_xcheck6   char(1)      DEFAULT 'N',
  ar_xcheck7   char(1)      DEFAULT 'N',
  ar_xcheck8   char(1)      DEFAULT 'N',
  ar_xcheck9   char(1)      DEFAULT 'N',
  ar_xcheck10  char(1)      DEFAULT 'N',
  PRIMARY KEY (codditt, ar_codart)
);
CREATE INDEX IF NOT EXISTS artico_root ON artico (codditt, ar_codroot);

-- Variant values of a model, by level (1..3).
CREATE TABLE IF NOT EXISTS artvar (
  codditt    varchar(12) NOT NULL,
  av_codroot varchar(50) NOT NULL,
  av_livello integer     NOT NULL,
  av_codvar  varchar(8)  NOT NULL,
  av_descr   varchar(40) DEFAULT '',
  PRIMARY KEY (codditt, av_codroot, av_livello, av_codvar)
);

-- Stock progressives by warehouse (and phase).
CREATE TABLE IF NOT EXISTS artpro (
  codditt     varchar(12) NOT NULL,
  ap_codart   varchar(50) NOT NULL,
  ap_magaz    integer     NOT NULL DEFAULT 1,
  ap_fase     integer     NOT NULL DEFAULT 0,
  ap_esist    numeric(20,9) DEFAULT 0,
  ap_carichi  numeric(20,9) DEFAULT 0,
  ap_scarichi numeric(20,9) DEFAULT 0,
  ap_ordin    numeric(20,9) DEFAULT 0,
  ap_impeg    numeric(20,9) DEFAULT 0,
  PRIMARY KEY (codditt, ap_codart, ap_magaz, ap_fase)
);

-- Stock progressives, totals over all warehouses.
CREATE TABLE IF NOT EXISTS artprox (
  codditt      varchar(12) NOT NULL,
  apx_codart   varchar(50) NOT NULL,
  apx_fase     integer     NOT NULL DEFAULT 0,
  apx_esist    numeric(20,9) DEFAULT 0,
  apx_carichi  numeric(20,9) DEFAULT 0,
  apx_scarichi numeric(20,9) DEFAULT 0,
  apx_ordin    numeric(20,9) DEFAULT 0,
  apx_impeg    numeric(20,9) DEFAULT 0,
  PRIMARY KEY (codditt, apx_codart, apx_fase)
);

-- Production phases of an article.
CREATE TABLE IF NOT EXISTS artfasi (
  codditt   varchar(12) NOT NULL,
  af_codart varchar(50) NOT NULL,
  af_fase   integer     NOT NULL,
  af_descr  varchar(40) DEFAULT '',
  af_tempo  numeric(20,9) DEFAULT 0,
  PRIMARY KEY (codditt, af_codart, af_fase)
);

-- Bills of materials: one row per bill, db_codart = the article the bill belongs to.
CREATE TABLE IF NOT EXISTS distbas (
  codditt   varchar(12) NOT NULL,
  db_coddb  varchar(50) NOT NULL,
  db_codart varchar(50) DEFAULT '',
  db_descr  varchar(40) DEFAULT '',
  db_datagg timestamp,
  PRIMARY KEY (codditt, db_coddb)
);

-- Customers / suppliers (an_tipo 'C' customer, 'F' supplier).
CREATE TABLE IF NOT EXISTS anagra (
  codditt   varchar(12) NOT NULL,
  an_conto  integer     NOT NULL,
  an_descr1 varchar(50) DEFAULT '',
  an_tipo   char(1)     DEFAULT 'C',
  PRIMARY KEY (codditt, an_conto)
);

-- Barcodes of articles.
CREATE TABLE IF NOT EXISTS barcode (
  codditt   varchar(12)  NOT NULL,
  bc_code   varchar(255) NOT NULL,
  bc_codart varchar(50)  NOT NULL,
  bc_unmis  varchar(3)   DEFAULT '',
  PRIMARY KEY (codditt, bc_code)
);
CREATE INDEX IF NOT EXISTS barcode_art ON barcode (codditt, bc_codart);

-- Classification tree: one row per node; the codes below the node's level are ''.
CREATE TABLE IF NOT EXISTS artclas (
  codditt    varchar(12) NOT NULL,
  cl_codcla1 varchar(10) NOT NULL,
  cl_codcla2 varchar(10) NOT NULL DEFAULT '',
  cl_codcla3 varchar(10) NOT NULL DEFAULT '',
  cl_codcla4 varchar(10) NOT NULL DEFAULT '',
  cl_codcla5 varchar(10) NOT NULL DEFAULT '',
  cl_descr   varchar(60) DEFAULT '',
  PRIMARY KEY (codditt, cl_codcla1, cl_codcla2, cl_codcla3, cl_codcla4, cl_codcla5)
);

-- Accessories ('A') and substitutes ('S') of an article.
CREATE TABLE IF NOT EXISTS artacce (
  codditt   varchar(12) NOT NULL,
  ac_codart varchar(50) NOT NULL,
  ac_riga   integer     NOT NULL,
  ac_tipo   char(1)     DEFAULT 'A',
  ac_codacc varchar(50) DEFAULT '',
  PRIMARY KEY (codditt, ac_codart, ac_riga)
);

-- Captions (and combo values "cod1=Testo 1;cod2=Testo 2") of the ARTICO extension fields.
CREATE TABLE IF NOT EXISTS tabaext (
  codditt   varchar(12)  NOT NULL,
  tb_campo  varchar(30)  NOT NULL,
  tb_descr  varchar(60)  DEFAULT '',
  tb_valori varchar(255) DEFAULT '',
  PRIMARY KEY (codditt, tb_campo)
);

-- Price lists.
CREATE TABLE IF NOT EXISTS listini (
  codditt    varchar(12) NOT NULL,
  lc_codart  varchar(50) NOT NULL,
  lc_conto   integer     NOT NULL DEFAULT 0,
  lc_listino integer     NOT NULL DEFAULT 1,
  lc_codvalu integer     NOT NULL DEFAULT 0,
  lc_promo   boolean     NOT NULL DEFAULT false,
  lc_fase    integer     NOT NULL DEFAULT 0,
  lc_daquant numeric(20,9) NOT NULL DEFAULT 0,
  lc_aquant  numeric(20,9) DEFAULT 999999999,
  lc_datagg  timestamp   NOT NULL DEFAULT date '1900-01-01',
  lc_datscad timestamp   DEFAULT date '2099-12-31',
  lc_unmis   varchar(3)  DEFAULT '',
  lc_netto   char(1)     DEFAULT 'N',
  lc_prezzo  numeric(20,9) DEFAULT 0,
  PRIMARY KEY (codditt, lc_codart, lc_conto, lc_listino, lc_codvalu, lc_promo, lc_fase, lc_daquant, lc_datagg)
);

-- Discounts.
CREATE TABLE IF NOT EXISTS sconti (
  codditt    varchar(12) NOT NULL,
  so_codart  varchar(50) NOT NULL,
  so_conto   integer     NOT NULL DEFAULT 0,
  so_clscli  integer     NOT NULL DEFAULT 0,
  so_clsart  integer     NOT NULL DEFAULT 0,
  so_codvalu integer     NOT NULL DEFAULT 0,
  so_promo   boolean     NOT NULL DEFAULT false,
  so_fase    integer     NOT NULL DEFAULT 0,
  so_daquant numeric(20,9) NOT NULL DEFAULT 0,
  so_aquant  numeric(20,9) DEFAULT 999999999,
  so_datagg  timestamp   NOT NULL DEFAULT date '1900-01-01',
  so_datscad timestamp   DEFAULT date '2099-12-31',
  so_sconto1 numeric(9,2) DEFAULT 0,
  so_sconto2 numeric(9,2) DEFAULT 0,
  so_sconto3 numeric(9,2) DEFAULT 0,
  PRIMARY KEY (codditt, so_codart, so_conto, so_clscli, so_clsart, so_codvalu, so_promo, so_fase, so_daquant, so_datagg)
);

-- Commissions (pe_tipo: 'C' by customer, 'A' by agent).
CREATE TABLE IF NOT EXISTS provvig (
  codditt    varchar(12) NOT NULL,
  pe_tipo    char(1)     NOT NULL DEFAULT 'C',
  pe_codart  varchar(50) NOT NULL,
  pe_conto   integer     NOT NULL DEFAULT 0,
  pe_codcage integer     NOT NULL DEFAULT 0,
  pe_clscli  integer     NOT NULL DEFAULT 0,
  pe_clsart  integer     NOT NULL DEFAULT 0,
  pe_daquant numeric(20,9) NOT NULL DEFAULT 0,
  pe_aquant  numeric(20,9) DEFAULT 999999999,
  pe_datagg  timestamp   NOT NULL DEFAULT date '1900-01-01',
  pe_provv   numeric(9,2) DEFAULT 0,
  PRIMARY KEY (codditt, pe_tipo, pe_codart, pe_conto, pe_codcage, pe_clscli, pe_clsart, pe_daquant, pe_datagg)
);

-- Units of measure.
CREATE TABLE IF NOT EXISTS tabumis (
  codditt    varchar(12) NOT NULL,
  tb_codumis varchar(3)  NOT NULL,
  tb_desumis varchar(40) DEFAULT '',
  PRIMARY KEY (codditt, tb_codumis)
);
