' Configures the controls of the FRMTCARTV article form before use: toolbar glyph paths, tooltips,
' field labels with lengths, formats and numeric ranges, the variant grids and their columns, and
' the embedded price list, discount and commission panels. All of this work sits between
' InitControlsBeginEndInit(Me, False) and InitControlsBeginEndInit(Me, True). Every label goes
' through oApp.Tr with a numeric key and a default text. The format of the conversion field
' depends on oCleArtv.bConver9Dec. Form scripts hooked to "InitControls" run last, after every
' default has been set.
Imports System
Imports System.Data.OleDb
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.DateAndTime
Imports SytaVan.CLN__STD
Imports SytaVan.CLE__STD

Partial Public Class FRMTCARTV
    Inherits SytaVan.FRM__CHIL

    ''' <summary>
    ''' Runs in a fixed order: glyphs, tooltips, field parameters, grids, embedded panels, zoom keys
    ''' and disabled fields, then the script hook. It is Overridable, so a derived form can replace
    ''' or extend this sequence.
    ''' </summary>
    Overridable Sub InitControls()
        ' Opens the bracket that the matching call with True closes at the end of the method, so
        ' every control change below happens between the two calls.
        InitControlsBeginEndInit(Me, False)
        Dim nRowCount As Integer = 0
        Try
            ' This inner Try has an empty Catch. If building or assigning a glyph path throws, the
            ' remaining glyphs in this block are skipped, but setup carries on with the tooltips
            ' and fields below instead of reaching GestError.
            Try
                ' Each path is oApp.ChildImageDir plus a backslash and a file name; for example, a
                ' ChildImageDir of Images gives Images\new.gif.
                Me.tlbNuovo.GlyphPath = oApp.ChildImageDir & "\new.gif"
                Me.tlbDuplica.GlyphPath = oApp.ChildImageDir & "\duplica.gif"
                Me.tlbApri.GlyphPath = oApp.ChildImageDir & "\open.gif"
                Me.tlbSalva.GlyphPath = oApp.ChildImageDir & "\save.gif"
                Me.tlbCancella.GlyphPath = oApp.ChildImageDir & "\delete.gif"
                Me.tlbRipristina.GlyphPath = oApp.ChildImageDir & "\restore.gif"
                Me.tlbZoom.GlyphPath = oApp.ChildImageDir & "\zoom.gif"
                Me.tlbRecordNuovo.GlyphPath = oApp.ChildImageDir & "\recnew.gif"
                Me.tlbRecordAggiorna.GlyphPath = oApp.ChildImageDir & "\recagg.gif"
                Me.tlbRecordRipristina.GlyphPath = oApp.ChildImageDir & "\recrestore.gif"
                Me.tlbRecordCancella.GlyphPath = oApp.ChildImageDir & "\recdelete.gif"
                Me.tlbStrumenti.GlyphPath = oApp.ChildImageDir & "\options.gif"
                Me.tlbBarcode.GlyphPath = oApp.ChildImageDir & "\barcode.gif"
                Me.tlbOle.GlyphPath = oApp.ChildImageDir & "\ole_1.gif"

                ' The later toolbar buttons take their images from the same folder, and a failure
                ' here also only skips the rest of this block.
                Me.tlbScorteModello.GlyphPath = oApp.ChildImageDir & "\ordini.gif"
                Me.tlbScorteVariante.GlyphPath = oApp.ChildImageDir & "\ordini_2.gif"
                Me.tlbDisponibilita.GlyphPath = oApp.ChildImageDir & "\tc.gif"
                Me.tlbDisponibilitaMag.GlyphPath = oApp.ChildImageDir & "\tc_1.gif"
                Me.tlbApriDistintaBase.GlyphPath = oApp.ChildImageDir & "\elabora.gif"
                Me.tlbGuida.GlyphPath = oApp.ChildImageDir & "\help.gif"
                Me.tlbEsci.GlyphPath = oApp.ChildImageDir & "\exit.gif"
            Catch ex As Exception
            End Try

            ' Called after the glyph block, so tooltips are still set when a glyph assignment
            ' failed.
            tlbMain.NTSSetToolTip()
            Dim strFormatQta As String
            Dim nLenQ As Integer
            ' Picks the display format and field length that only edAr_conver uses below. With
            ' bConver9Dec false, the application quantity format and 12 characters are used. With
            ' it true, nine decimals and 18 characters are used, so 2.5 shows as 2.500000000.
            If Not oCleArtv.bConver9Dec Then
                strFormatQta = oApp.FormatQta
                nLenQ = 12
            Else
                strFormatQta = "#,##0.000000000"
                nLenQ = 18
            End If
            ' String fields take a label, a maximum length and a flag. Table-linked fields use
            ' NTSSetParamTabe with a number passed through unchanged, plus an optional flag.
            ' Numeric fields take a format, a length, a minimum and a maximum. Check boxes take
            ' the values stored when checked and when unchecked.
            Me.edAr_codart.NTSSetParamTabe(oMenu, oApp.Tr(Me, 128802044378364644, "Codice articolo"), 1, False)
            ' The length comes from CodartMaxlen, the same limit applied later to the ar_codart
            ' grid column.
            Me.edAr_codalt.NTSSetParam(oMenu, oApp.Tr(Me, 128802044411178194, "Codice altern.:"), CodartMaxlen, True)
            Me.edAr_descr.NTSSetParam(oMenu, oApp.Tr(Me, 128802044438679074, "Descrizione:"), 40, False)
            Me.edAr_desint.NTSSetParam(oMenu, oApp.Tr(Me, 128802044453367044, "Descrizione2"), 40, True)
            Me.edAr_tipo.NTSSetParam(oMenu, oApp.Tr(Me, 128802044466336209, "Tipo:"), 1, True)
            Me.edAr_unmis.NTSSetParam(oMenu, oApp.Tr(Me, 128802044484461789, "Un. misura principale"), 3, True)
            Me.edAr_unmis2.NTSSetParam(oMenu, oApp.Tr(Me, 128802044501806094, "Un. misura secondaria:"), 3, True)
            ' This is the only field whose format and length depend on bConver9Dec; its range
            ' stays 0 to 99999999 in both modes.
            Me.edAr_conver.NTSSetParam(oMenu, oApp.Tr(Me, 128802044516181554, "Quantità secondaria"), strFormatQta, nLenQ, 0, 99999999)
            Me.edAr_confez2.NTSSetParam(oMenu, oApp.Tr(Me, 128802044532432074, "Un. misura confezione:"), 3, True)
            ' Uses the plain application quantity format with a length of 6, unaffected by
            ' bConver9Dec.
            Me.edAr_qtacon2.NTSSetParam(oMenu, oApp.Tr(Me, 128802044546807534, "Quantità confezione"), oApp.FormatQta, 6, 0, 99999999)
            Me.edAr_forn.NTSSetParamTabe(oMenu, oApp.Tr(Me, 128802044574464669, "Fornitore 1"), 5)
            Me.edAr_forn2.NTSSetParamTabe(oMenu, oApp.Tr(Me, 128802044591808974, "Fornitore 2"), 5)
            Me.edAr_codiva.NTSSetParamTabe(oMenu, oApp.Tr(Me, 128802044610247064, "Codice IVA:"), 110)
            Me.edAr_gruppo.NTSSetParamTabe(oMenu, oApp.Tr(Me, 128802044625716309, "Gruppo merc.:"), 173)
            Me.edAr_sotgru.NTSSetParamTabe(oMenu, oApp.Tr(Me, 128802044639466749, "Sottogruppo merc.:"), 254)
            Me.edAr_controp.NTSSetParamTabe(oMenu, oApp.Tr(Me, 128802044654467229, "Controp. vendite:"), 127)
            Me.edAr_ubicaz.NTSSetParam(oMenu, oApp.Tr(Me, 128802044678686754, "Ubicazione:"), 18, True)

            ' The upper bound 9999999999 exceeds the Integer range, so Visual Basic types this
            ' literal as Long. The same bound recurs for the lot fields further down.
            Me.edAr_scomin.NTSSetParam(oMenu, oApp.Tr(Me, 128802044696031059, "Scorta min"), oApp.FormatQta, 13, 0, 9999999999)
            Me.edAr_scomax.NTSSetParam(oMenu, oApp.Tr(Me, 128802044899162559, "Scorta max"), oApp.FormatQta, 13, 0, 9999999999)
            Me.edAr_minord.NTSSetParam(oMenu, oApp.Tr(Me, 128802044918850689, "Qta Lotto std pr/ac."), oApp.FormatQta, 13, 0, 9999999999)

            ' Whole-number fields use the format "0" with a length matching the digits of the
            ' maximum, here 3 for 999.
            Me.edAr_ggrior.NTSSetParam(oMenu, oApp.Tr(Me, 128802044977446314, "Non usato 1"), "0", 3, 0, 999)

            Me.edAr_controa.NTSSetParamTabe(oMenu, oApp.Tr(Me, 128802044989477949, "Controp. acquisti:"), 127)
            Me.ckAr_stalist.NTSSetParam(oMenu, oApp.Tr(Me, 128802045005728469, "Stampa articolo nel listino"), "S", "N")
            Me.edAr_famprod.NTSSetParamTabe(oMenu, oApp.Tr(Me, 128802045020103929, "Famiglia:"), 99, False)
            Me.edAr_numecr.NTSSetParamTabe(oMenu, oApp.Tr(Me, 128802045037135724, "Centro C.A.:"), 97)
            Me.cbAr_flricmar.NTSSetParam(oApp.Tr(Me, 128802045064949114, "Ricarico/Margine:"))
            Me.edAr_codpdon.NTSSetParamTabe(oMenu, oApp.Tr(Me, 128802045081199634, "Relazione listini:"), 218)

            ' Both fields use the amount format rather than the quantity format, with a length of
            ' 8 and a range of 0 to 99999999.
            Me.edAr_ricar1.NTSSetParam(oMenu, oApp.Tr(Me, 128802045096043859, "Ricarico/Margine1"), oApp.FormatImporti, 8, 0, 99999999)
            Me.edAr_ricar2.NTSSetParam(oMenu, oApp.Tr(Me, 128802045110575574, "Ricarico/Margine2"), oApp.FormatImporti, 8, 0, 99999999)

            Me.edAr_prorig.NTSSetParam(oMenu, oApp.Tr(Me, 128802045122607209, "Prov Origine"), 2, True)
            Me.edAr_percvst.NTSSetParam(oMenu, oApp.Tr(Me, 128802045138857729, "% Val.statistico:"), oApp.FormatSconti, 9, 0, 999999999)
            Me.edAr_codnomc.NTSSetParam(oMenu, oApp.Tr(Me, 128802045155264504, "Codice nom.comb.:"), 10, True)
            ' Weights use a fixed six-decimal format that does not come from oApp, with a range of
            ' 0 to 999999.
            Me.edAr_pesolor.NTSSetParam(oMenu, oApp.Tr(Me, 128788388341543283, "Peso lordo:"), "#,##0.000000", 13, 0, 999999)
            Me.edAr_pesonet.NTSSetParam(oMenu, oApp.Tr(Me, 128788388357169083, "P.netto:"), "#,##0.000000", 13, 0, 999999)
            Me.edAr_paeorig.NTSSetParam(oMenu, oApp.Tr(Me, 128802045216360209, "Paese Origine"), 3, True)
            Me.edAr_livmindb.NTSSetParam(oMenu, oApp.Tr(Me, 128802045232454474, "Liv. Min."), "0", 3, 0, 999)
            Me.edAr_coddb.NTSSetParamTabe(oMenu, oApp.Tr(Me, 128802045291987629, "Cod. Distinta Base"), 311, True)
            Me.ckAr_stainv.NTSSetParam(oMenu, oApp.Tr(Me, 128802045261361649, "Stampa articolo nell'inventario"), "S", "N")
            Me.ckAr_stasche.NTSSetParam(oMenu, oApp.Tr(Me, 128802045360427319, "Stampa scheda articolo"), "S", "N")
            Me.ckAr_geslotti.NTSSetParam(oMenu, oApp.Tr(Me, 128802045341989229, "Gestione Lotti"), "S", "N")
            Me.ckAr_inesaur.NTSSetParam(oMenu, oApp.Tr(Me, 128802045377615369, "In Esaurimento"), "S", "N")
            Me.cbAr_tipoopz.NTSSetParam(oApp.Tr(Me, 128802045392459594, "Tipo Opzione"))
            Me.cbAr_polriord.NTSSetParam(oApp.Tr(Me, 128802045410428919, "Politica di Riordino"))
            Me.cbAr_gescomm.NTSSetParam(oApp.Tr(Me, 128802045448086374, "Gestione per Comm."))
            Me.edAr_fpfence.NTSSetParam(oMenu, oApp.Tr(Me, 128802045476368529, "Non usato 2"), "0", 3, 0, 999)
            Me.edAr_rrfence.NTSSetParam(oMenu, oApp.Tr(Me, 128802045491056499, "RR Fence"), "0", 3, 0, 999)
            Me.ckAr_critico.NTSSetParam(oMenu, oApp.Tr(Me, 128802045510432119, "&Componente critico"), "S", "N")
            Me.edAr_contros.NTSSetParamTabe(oMenu, oApp.Tr(Me, 128802045517151084, "Controp.scar.prod.:"), 127)
            ' The other check boxes store S and N, but this one stores 1 when checked and 0 when
            ' not. Code reading its bound value must expect those strings.
            Me.ckAr_pesoca.NTSSetParam(oMenu, oApp.Tr(Me, 128802045579496829, "Non proporre le note art.sulle righe docum."), "1", "0")
            Me.cbAr_umdapr.NTSSetParam(oApp.Tr(Me, 128802045593872289, "U.M.vendite"))
            Me.edAr_magstock.NTSSetParamTabe(oMenu, oApp.Tr(Me, 128802045609654044, "Mag. stoccaggio"), 200)
            Me.edAr_magprod.NTSSetParamTabe(oMenu, oApp.Tr(Me, 128802045667780904, "Mag. produzione"), 200)
            Me.cbAr_umintra2.NTSSetParam(oApp.Tr(Me, 128802045679812539, "UM secondaria:"))
            Me.edAr_codappr.NTSSetParamTabe(oMenu, oApp.Tr(Me, 128802045700750709, "Approvvigionatore:"), 57)
            Me.edAr_codmarc.NTSSetParamTabe(oMenu, oApp.Tr(Me, 128802045715438679, "Marca:"), 201)
            ' A whole-number multiplier with a 12-digit maximum, again a Long literal.
            Me.edAr_perqta.NTSSetParam(oMenu, oApp.Tr(Me, 128802045764033984, "Molt.qtà/prezzo:"), "0", 12, 0, 999999999999)
            ' The maximum 9999.99999 is passed through NTSCDec rather than as a bare literal, the
            ' only field here that does so. The format shows nine decimals.
            Me.edAr_fcorrlt.NTSSetParam(oMenu, oApp.Tr(Me, 128802045777784424, "Fattore correz. L.T."), "#,##0.000000000", 10, 0, NTSCDec(9999.99999))
            Me.edAr_verdb.NTSSetParam(oMenu, oApp.Tr(Me, 128802045793409924, "Vers. Distinta Base"), "0", 4, 0, 9999)
            Me.ckAr_blocco.NTSSetParam(oMenu, oApp.Tr(Me, 128802045806535344, "&Blocco"), "S", "N")
            Me.cbAr_umdapra.NTSSetParam(oApp.Tr(Me, 128802045825754709, "U.M.carichi"))
            Me.cbAr_umpdapr.NTSSetParam(oApp.Tr(Me, 128802045837786344, "U.M.prezzo vendita"))
            Me.cbAr_umpdapra.NTSSetParam(oApp.Tr(Me, 128802045850755509, "U.M.prezzo acquisto"))
            Me.edXx_nomefile.NTSSetParam(oMenu, oApp.Tr(Me, 128802045864974714, "Immagine catalogo"), 50, True)
            Me.edAr_gif2.NTSSetParam(oMenu, oApp.Tr(Me, 128802045878881409, "Immagine scheda"), 50, True)
            Me.edAr_ggant.NTSSetParam(oMenu, oApp.Tr(Me, 128802045892319339, "Giorni di tolleranza Anticipo M.R.P."), "0", 3, 0, 999)
            Me.edAr_ggpost.NTSSetParam(oMenu, oApp.Tr(Me, 128802045909976154, "Giorni di tolleranza Posticipo M.R.P."), "0", 3, 0, 999)
            Me.edAr_codimba.NTSSetParamTabe(oMenu, oApp.Tr(Me, 128802045923570339, "Imballo"), 177)
            Me.ckAr_gesubic.NTSSetParam(oMenu, oApp.Tr(Me, 128802045966071699, "Gestione ubicazione"), "S", "N")
            ' Volume is formatted with oApp.FormatTempi, not with the quantity format.
            Me.edAr_volume.NTSSetParam(oMenu, oApp.Tr(Me, 128802045979197119, "Volume"), oApp.FormatTempi, 8, 0, 999999999999)
            Me.edAr_sublotto.NTSSetParam(oMenu, oApp.Tr(Me, 128802045993260069, "Sottolotto"), oApp.FormatQta, 13, 0, 9999999999)
            Me.edAr_maxlotto.NTSSetParam(oMenu, oApp.Tr(Me, 128802046006385489, "lotto max."), oApp.FormatQta, 13, 0, 9999999999)
            Me.edAr_ggragg.NTSSetParam(oMenu, oApp.Tr(Me, 128802046020135929, "g. ragg"), "0", 3, 0, 999)
            Me.ckAr_ripriord.NTSSetParam(oMenu, oApp.Tr(Me, 128802046037480234, "Rip. su più fornitori"), "S", "N")
            Me.cbAr_perragg.NTSSetParam(oApp.Tr(Me, 128802046052324459, "Periodo Ragg."))
            ' Configured here but disabled at the end of the method, as is edAr_codtagl.
            Me.edAr_flmod.NTSSetParamTabe(oMenu, oApp.Tr(Me, 128802046065449879, "Cod. variante 1"), 303, True)
            ' A length of 0 is passed for the notes field, the same value used for the note, code
            ' and description grid columns.
            Me.edAr_note.NTSSetParam(oMenu, oApp.Tr(Me, 128590250937173663, "Note"), 0, True)
            Me.edAr_claprov.NTSSetParamTabe(oMenu, oApp.Tr(Me, 128802010179731175, "Cl.provv."), 131)
            Me.edAr_clascon.NTSSetParamTabe(oMenu, oApp.Tr(Me, 128802010203324019, "Cl.sconto"), 137)
            Me.edAr_reparto.NTSSetParam(oMenu, oApp.Tr(Me, 128802008906963223, "Rep. (ECR):"), "0", 3, 0, 999)
            Me.edAr_codtagl.NTSSetParamTabe(oMenu, oApp.Tr(Me, 128656154249351993, "Scala taglie:"), 270)
            Me.edXx_coddire.NTSSetParamTabe(oMenu, oApp.Tr(Me, 128656154259171173, "Direttiva/Composizione:"), 162)
            Me.edXx_codform.NTSSetParamTabe(oMenu, oApp.Tr(Me, 128656154259950473, "Forma:"), 172)
            Me.edAr_ultfase.NTSSetParamTabe(oMenu, oApp.Tr(Me, 128656154278186093, "Ultima fase"), 2)
            Me.ckAr_gesfasi.NTSSetParam(oMenu, oApp.Tr(Me, 128656154278341953, "Gestione fasi"), "S", "N")
            Me.edAr_codstag.NTSSetParamTabe(oMenu, oApp.Tr(Me, 128656154279744693, "Stagione:"), 263)
            ' The year field accepts 0 to 2099 in four digits, so 0 is accepted as well as real
            ' years.
            Me.edAr_anno.NTSSetParam(oMenu, oApp.Tr(Me, 128656154280056413, "Anno:"), "0", 4, 0, 2099)

            Me.edAr_coddicv.NTSSetParamTabe(oMenu, oApp.Tr(Me, 129321213059309490, "Valori aggregazione budget"), 336, True)
            Me.edAr_coddica.NTSSetParamTabe(oMenu, oApp.Tr(Me, 129321213059465737, "Aggregazione budget"), 328, True)
            Me.edAr_codtcdc.NTSSetParamTabe(oMenu, oApp.Tr(Me, 129321213059778231, "Tipologia entità"), 329)

            Me.edAr_codtlox.NTSSetParamTabe(oMenu, oApp.Tr(Me, 129512421717078721, "Cod. modalità di creazione autom. lotto"), 357)
            Me.cbAr_tipscarlotx.NTSSetParam(oApp.Tr(Me, 129512424576749075, "Modalità di scarico lotto"))

            Me.edAr_catlifo.NTSSetParam(oMenu, oApp.Tr(Me, 128802008720874237, "Coeff. ass. c.f.:"), "0", 4, 0, 9999)

            ' The grids are configured in the order 3, 2, 1. Their column sets follow below with
            ' suffixes 1, 2 and 3, each made of a selection check box, a code, a description and a
            ' company code.
            Me.grvVar3.NTSSetParam(oMenu, oApp.Tr(Me, 128588531834608508, "Livello 3"))
            Me.grvVar2.NTSSetParam(oMenu, oApp.Tr(Me, 128588531849466508, "Livello 2"))
            Me.grvVar1.NTSSetParam(oMenu, oApp.Tr(Me, 128802010750551227, "Livello 1"))
            ' Grid columns use the NTSSetParamCHK, NTSSetParamSTR and NTSSetParamNUM variants
            ' instead of NTSSetParam. The company code columns get False as their flag, while code
            ' and description get True.
            Me.xx_seleziona1.NTSSetParamCHK(oMenu, oApp.Tr(Me, 128802010765240325, "Seleziona"), "S", "N")
            Me.xx_codvar1.NTSSetParamSTR(oMenu, oApp.Tr(Me, 128802010778835554, "Cod."), 0, True)
            Me.xx_descr1.NTSSetParamSTR(oMenu, oApp.Tr(Me, 128802010798056395, "Descr."), 0, True)
            Me.xx_codditt1.NTSSetParamSTR(oMenu, oApp.Tr(Me, 128802010948228982, "Codice ditta"), 0, False)

            Me.xx_seleziona2.NTSSetParamCHK(oMenu, oApp.Tr(Me, 128802011102308244, "Seleziona"), "S", "N")
            Me.xx_codvar2.NTSSetParamSTR(oMenu, oApp.Tr(Me, 128802011463285014, "Cod."), 0, True)
            Me.xx_descr2.NTSSetParamSTR(oMenu, oApp.Tr(Me, 128802011909583566, "Descr."), 0, True)
            Me.xx_codditt2.NTSSetParamSTR(oMenu, oApp.Tr(Me, 128802012078664460, "Codice ditta"), 0, False)

            Me.xx_seleziona3.NTSSetParamCHK(oMenu, oApp.Tr(Me, 128802011213414081, "Seleziona"), "S", "N")
            Me.xx_codvar3.NTSSetParamSTR(oMenu, oApp.Tr(Me, 128802011354835716, "Cod."), 0, True)
            Me.xx_descr3.NTSSetParamSTR(oMenu, oApp.Tr(Me, 128802011842701290, "Descr."), 0, True)
            Me.xx_codditt3.NTSSetParamSTR(oMenu, oApp.Tr(Me, 128802012131795240, "Codice ditta"), 0, False)

            ' In this detail grid, the three variant codes are limited to 8 characters each and
            ' the descriptions to 40. Stock quantities are shown with three fixed decimals,
            ' regardless of oApp.FormatQta.
            Me.grvArtico.NTSSetParam(oMenu, oApp.Tr(Me, 128588531857599308, "Analitico varianti"))
            Me.ar_codvar1.NTSSetParamSTR(oMenu, oApp.Tr(Me, 128802012873907223, "1°livello"), 8, True)
            Me.ar_codvar2.NTSSetParamSTR(oMenu, oApp.Tr(Me, 128802012886721117, "2°livello"), 8, True)
            Me.ar_codvar3.NTSSetParamSTR(oMenu, oApp.Tr(Me, 128802012900785147, "3°livello"), 8, True)
            Me.ar_descr.NTSSetParamSTR(oMenu, oApp.Tr(Me, 128802012914380376, "Descrizione"), 40, False)
            Me.ar_desint.NTSSetParamSTR(oMenu, oApp.Tr(Me, 128802012949540451, "Descr.interna"), 40, True)

            Me.ar_scomin.NTSSetParamNUM(oMenu, oApp.Tr(Me, 128802012962510612, "Scorta min."), "#,##0.000", 15)
            Me.ar_scomax.NTSSetParamNUM(oMenu, oApp.Tr(Me, 128802012977355977, "Scorta max."), "#,##0.000", 15)
            Me.ar_minord.NTSSetParamNUM(oMenu, oApp.Tr(Me, 128802012995951750, "Qtà lotto stand."), "#,##0.000", 15)
            Me.ar_inesaur.NTSSetParamCHK(oMenu, oApp.Tr(Me, 128802013010640848, "In esaurim."), "S", "N")
            Me.ar_note.NTSSetParamSTR(oMenu, oApp.Tr(Me, 128802013027048883, "Note"), 0, True)
            ' Uses the same CodartMaxlen limit as edAr_codalt, while codditt gets a fixed length
            ' of 12.
            Me.ar_codart.NTSSetParamSTR(oMenu, oApp.Tr(Me, 128802013042050515, "AR_CODART"), CodartMaxlen, False)
            Me.codditt.NTSSetParamSTR(oMenu, oApp.Tr(Me, 128802013054864409, "Codice ditta"), 12, False)

            Me.edAr_converp.NTSSetParam(oMenu, oApp.Tr(Me, 128842551695327266, "Rapporto di conversione"), "0.00", 9, 0, 999999999)

            Me.ckAr_staetip.NTSSetParam(oMenu, oApp.Tr(Me, 128842551695483520, "Stampa etichette unità di carico quando vengono generate"), "S", "N")

            Me.ckAr_webvis.NTSSetParam(oMenu, oApp.Tr(Me, 130415037778373729, "Articolo visibile dall'applicazione esterna"), "S", "N")
            Me.ckAr_webusat.NTSSetParam(oMenu, oApp.Tr(Me, 130415038096848244, "Articolo usato"), "S", "N")
            Me.ckAr_webvend.NTSSetParam(oMenu, oApp.Tr(Me, 130415038285040564, "Articolo vendibile da applicazione esterna"), "S", "N")

            Me.edAr_codseat.NTSSetParamTabe(oMenu, oApp.Tr(Me, 130415038617667484, "Codice Set di Attributi"), 360)

            Me.ckAr_consmrp.NTSSetParam(oMenu, oApp.Tr(Me, 128788388479362039, "Considera in MRP/Distinte Base"), "S", "N")

            Me.cbAr_deterior.NTSSetParam(oApp.Tr(Me, 130951839641336884, "Articolo deteriorabile"))

            ' The three embedded panels share the key BNTCARTV and have their own exit button
            ' disabled. They start with blank article code and root, and with zero account and
            ' class values.
            Me.ceListini.NTSSetParam(oMenu, "Listini", "BNTCARTV", Nothing)
            Me.ceListini.tlbListEsci.Enabled = False
            ' LcTipo is set to a single space, not to an empty string.
            Me.ceListini.LcTipo = " "
            Me.ceListini.LcCodart = ""
            Me.ceListini.LcCodartRoot = ""
            Me.ceListini.LcConto = 0
            ' Routes a request from the price list panel to the form's handler; ceSconti below is
            ' linked the other way, toward the price list. AddHandler adds a new subscription on
            ' each run, so calling InitControls twice on one form would make each event fire its
            ' handler twice.
            AddHandler Me.ceListini.VaiScontoCollegato, AddressOf Me.ceListini_VaiScontoCollegato

            Me.ceSconti.NTSSetParam(oMenu, "Sconti", "BNTCARTV", Nothing)
            Me.ceSconti.tlbScontiEsci.Enabled = False
            Me.ceSconti.TipoSconto = 0
            Me.ceSconti.SoCodart = ""
            Me.ceSconti.SoCodartRoot = ""
            Me.ceSconti.SoConto = 0
            Me.ceSconti.SoClasseCli = 0
            Me.ceSconti.SoClasseArt = 0
            AddHandler Me.ceSconti.VaiListinoCollegato, AddressOf Me.ceSconti_VaiListinoCollegato

            Me.ceProvvig.NTSSetParam(oMenu, "Provvigioni", "BNTCARTV", Nothing)
            Me.ceProvvig.tlbProvEsci.Enabled = False
            ' The commission panel starts with the customer commission type. Unlike the other two
            ' panels, it gets no event handler here.
            Me.ceProvvig.TipoProvv = CLN__STD.TipoProvv.tpCliente
            Me.ceProvvig.PerCodart = ""
            Me.ceProvvig.PerCodartRoot = ""
            Me.ceProvvig.PerConto = 0
            Me.ceProvvig.PerCodcage = 0
            Me.ceProvvig.PerClasseCli = 0
            Me.ceProvvig.PerClasseArt = 0

            ' Only edAr_descr is given NTSSetRichiesto in this method.
            edAr_descr.NTSSetRichiesto()

            ' The three unit-of-measure fields share one zoom key, while edAr_codnomc and
            ' edAr_reparto each get their own.
            Me.edAr_unmis.NTSSetParamZoom("ZOOMTABUMIS")
            Me.edAr_unmis2.NTSSetParamZoom("ZOOMTABUMIS")
            Me.edAr_confez2.NTSSetParamZoom("ZOOMTABUMIS")
            edAr_codnomc.NTSSetParamZoom("ZOOMTARIC")
            edAr_reparto.NTSSetParamZoom("ZOOMTABREAR")
            ' These fields are disabled only after all parameters have been set.
            Me.edAr_codtagl.Enabled = False
            Me.edAr_flmod.Enabled = False

            ' Runs last inside the Try, so any script bound to InitControls sees every default
            ' above and can change it. An exception raised there goes to GestError like any other.
            NTSScriptExec("InitControls", Me, Nothing)

        Catch ex As Exception
            ' Receives any exception from the steps above except those in the glyph block, which
            ' has its own handler. The steps after the failing one are skipped, and the error is
            ' passed on with oApp.InfoError, oApp.ErrorLogFile and True.
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try


        ' Sits after the outer Try, so it runs both when setup finishes and when it stops at an
        ' exception caught above, as long as GestError returns.
        InitControlsBeginEndInit(Me, True)
    End Sub


End Class
