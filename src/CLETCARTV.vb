Imports Npgsql

Public Class CLETCARTV
    Inherits CLE__BASN

    ''' <summary>
    ''' True while the header row in dsShared is a model that has not been saved yet. Salva reads it
    ''' to choose INSERT or UPDATE and to decide whether to check for a duplicate code. VarSalva
    ''' refuses to save while it is True, and CancellaModello does nothing.
    ''' </summary>
    Public bNew As Boolean = False
    ''' <summary>
    ''' Code of the current model. Apri, Salva, AarvCheckCodbar and CheckArticoloTC set it; Nuovo,
    ''' Duplica and CancellaModello clear it. All variant reads, generation and ArticoSalva are
    ''' keyed on it, and an empty value means there is no saved model.
    ''' </summary>
    Public strArtvCodroot As String = ""
    Public bSelCodiceNoApri As Boolean = False
    Public bModTCO As Boolean = False
    Public bConver9Dec As Boolean = False
    ''' <summary>
    ''' Number of variant levels in use, clamped to 1..3 by Init. Valori turns every level above it
    ''' into a single empty code, so with 2 levels a generated code is root &amp; value1 &amp;
    ''' value2.
    ''' </summary>
    Public nNumliv As Integer = 2
    Public bLogisticaEstesa As Boolean = False
    Public strPrevar As String = "S"
    Public strImageDir As String = ""
    ''' <summary>
    ''' These are the one-table DataSets handed to the caller by the Apri/Nuovo-style methods. The
    ''' Salva, Ripristina and Esplodi methods work on these same references, so what gets written is
    ''' whatever edits the caller made through them.
    ''' </summary>
    Public dsShared As DataSet
    Public dsVar1Shared As DataSet
    Public dsVar2Shared As DataSet
    Public dsVar3Shared As DataSet
    Public dsArticoShared As DataSet

    ''' <summary>
    ''' Copied from oApp in Init. Every helper opens a fresh connection with it, so Init must run
    ''' before any other call.
    ''' </summary>
    Private strConnessione As String = ""
    ''' <summary>
    ''' Set by ArtacceApri and read by ArtacceSalva, so the save acts on the DataSet that was last
    ''' opened.
    ''' </summary>
    Private dsArtacce As DataSet
    ' Cancella gli articoli @p1 (array di codici) con i loro collegamenti e fasi
    Private Const strSqlCancArt As String = "DELETE FROM artacce WHERE codditt = @p0 AND (ac_codart = ANY(@p1) OR ac_codacc = ANY(@p1)); " & _
        "DELETE FROM artfasi WHERE codditt = @p0 AND af_codart = ANY(@p1); DELETE FROM artico WHERE codditt = @p0 AND ar_codart = ANY(@p1)"

    ''' <summary>
    ''' Runs the base Init first, then reads the BSTCARTV/OPZIONI settings. Flags are true only when
    ''' their uppercased value is "S". Returns False only when the base Init fails.
    ''' </summary>
    Public Overrides Function Init(ByRef App As CLE__APP, ByRef oScriptEngine As Object, ByRef oCleLbmenu As Object, ByVal strTabella As String, _
                                   ByVal bRemoting As Boolean, ByVal strRemoteServer As String, ByVal strRemotePort As String) As Boolean
        If Not MyBase.Init(App, oScriptEngine, oCleLbmenu, strTabella, bRemoting, strRemoteServer, strRemotePort) Then Return False
        ' Clamped to 1..3. For example, a setting of "5" gives 3 and a setting of "0" gives 1.
        nNumliv = Math.Min(3, Math.Max(1, NTSCInt(oApp.GetSettingBus("BSTCARTV", "OPZIONI", "NumLivelli", "2"))))
        bConver9Dec = UCase(oApp.GetSettingBus("BSTCARTV", "OPZIONI", "Conver9Dec", "N")) = "S"
        bLogisticaEstesa = UCase(oApp.GetSettingBus("BSTCARTV", "OPZIONI", "LogisticaEstesa", "N")) = "S"
        strPrevar = UCase(oApp.GetSettingBus("BSTCARTV", "OPZIONI", "Prevar", "S"))
        bSelCodiceNoApri = UCase(oApp.GetSettingBus("BSTCARTV", "OPZIONI", "SelCodiceNoApri", "N")) = "S"
        strImageDir = oApp.ImageDir
        strConnessione = oApp.ConnectionString
        Return True
    End Function

#Region "Modello"
    ''' <summary>
    ''' Gets a header row carrying the database defaults by inserting a throwaway model row and
    ''' reading it back with RETURNING *. The insert runs inside a transaction that is rolled back,
    ''' so nothing is stored.
    ''' </summary>
    Public Function Nuovo(ByVal strDitta As String, ByRef dsArtv As DataSet) As Boolean
        ' I default della riga sono quelli del database: la riga viene inserita e subito annullata
        Dim dtt As New DataTable("ARTICO")
        strDittaCorrente = strDitta
        Using conn As NpgsqlConnection = Connetti(), tr As NpgsqlTransaction = conn.BeginTransaction()
            ' The "~" plus a 32-hex-digit GUID is a unique temporary key, so the insert cannot
            ' collide with a real article. ar_tipotc 'M' marks a model.
            Using da As New NpgsqlDataAdapter(Comando(conn, "INSERT INTO artico (codditt, ar_codart, ar_tipotc) VALUES (@p0, @p1, 'M') RETURNING *", _
                                                      New Object() {strDitta, "~" & Guid.NewGuid.ToString("N")}))
                da.Fill(dtt)
            End Using
            ' The rollback discards the insert; the filled DataTable keeps the returned values.
            tr.Rollback()
        End Using
        ' The code is blanked so the user must type one; Salva rejects an empty code.
        dtt.Rows(0)("ar_codart") = ""
        PreparaTesta(dtt)
        ' PreparaTesta's AcceptChanges leaves the row Unchanged, and SetAdded needs that state.
        ' The row must be marked Added after PreparaTesta, not before, or the AcceptChanges would
        ' undo it.
        dtt.Rows(0).SetAdded()
        dsArtv = DsDi(dtt)
        dsShared = dsArtv
        bNew = True
        strArtvCodroot = ""
        Return True
    End Function

    ''' <summary>
    ''' Looks up the code trimmed and case-insensitively; ORDER BY ... LIMIT 1 picks the first match
    ''' if several codes differ only in case. strArtvCodroot then takes the spelling stored in the
    ''' database. The article type is not checked here.
    ''' </summary>
    Public Function Apri(ByVal strDitta As String, ByVal strCodroot As String, ByRef dsArtv As DataSet) As Boolean
        strDittaCorrente = strDitta
        ' Leggi passes strDitta as @p0 and the trimmed code as @p1.
        Dim dtt As DataTable = Leggi("SELECT * FROM artico WHERE codditt = @p0 AND upper(ar_codart) = upper(@p1) ORDER BY ar_codart LIMIT 1", "ARTICO", strDitta, Trim(strCodroot))
        If dtt.Rows.Count = 0 Then Return Errore(131000000000000001, "Articolo |" & strCodroot & "| inesistente.")
        PreparaTesta(dtt)
        dsArtv = DsDi(dtt)
        dsShared = dsArtv
        strArtvCodroot = NTSCStr(dtt.Rows(0)("ar_codart"))
        bNew = False
        Return True
    End Function

    ''' <summary>
    ''' For each shared DataSet, keeps the values of the rows that are not deleted, empties the
    ''' table, and adds the rows back. They are now in the Added state, so the next save inserts
    ''' them as new records; deleted rows are dropped. Returns False when there is no header.
    ''' </summary>
    Public Function Duplica() As Boolean
        If dsShared Is Nothing Then Return False
        ' Testata e valori delle varianti diventano righe nuove; gli articoli non si duplicano
        For Each ds As DataSet In New DataSet() {dsShared, dsVar1Shared, dsVar2Shared, dsVar3Shared}
            If ds Is Nothing Then Continue For
            Dim lRighe As New List(Of Object())
            For Each dtr As DataRow In ds.Tables(0).Rows
                ' ItemArray copies every column, including codditt and the xx_ columns.
                If dtr.RowState <> DataRowState.Deleted Then lRighe.Add(dtr.ItemArray)
            Next
            ' Clear plus AcceptChanges leaves the table with no rows and no pending changes before
            ' the copies are added back.
            ds.Tables(0).Clear()
            ds.Tables(0).AcceptChanges()
            For Each o As Object() In lRighe
                ds.Tables(0).Rows.Add(o)
            Next
        Next
        ' Code and root are blanked so the copy needs a new code; the generated articles are not
        ' copied.
        dsShared.Tables("ARTICO").Rows(0)("ar_codart") = ""
        dsShared.Tables("ARTICO").Rows(0)("ar_codroot") = ""
        If dsArticoShared IsNot Nothing Then dsArticoShared.Tables("ARTICO").Clear()
        bNew = True
        strArtvCodroot = ""
        Return True
    End Function

    ''' <summary>
    ''' With bDelete it delegates to CancellaModello. Otherwise it checks that the code and
    ''' description are filled, uppercases and checks the code of a new model, copies the xx_ fields
    ''' back into their real columns, and writes the single header row. For example, a new code "
    ''' abc " is stored as "ABC".
    ''' </summary>
    Public Function Salva(ByVal bDelete As Boolean) As Boolean
        If bDelete Then Return CancellaModello()
        If dsShared Is Nothing OrElse dsShared.Tables("ARTICO").Rows.Count = 0 Then Return True
        Dim dtr As DataRow = dsShared.Tables("ARTICO").Rows(0)
        ' For an existing model, the WHERE clause built by ScriviRiga uses the original key values
        ' through OrigVal, so the stored row is found even when the code field was edited.
        Dim strCod As String = UCase(Trim(NTSCStr(dtr("ar_codart"))))
        If strCod = "" Then Return Errore(131000000000000002, "Codice articolo obbligatorio.")
        If Trim(NTSCStr(dtr("ar_descr"))) = "" Then Return Errore(131000000000000003, "Descrizione articolo obbligatoria.")
        If bNew Then
            ' @p1 is already uppercased, so comparing it with upper(ar_codart) finds the code in
            ' any letter case.
            If Leggi("SELECT ar_codart FROM artico WHERE codditt = @p0 AND upper(ar_codart) = @p1", "ARTICO", strDittaCorrente, strCod).Rows.Count > 0 Then _
                Return Errore(131000000000000004, "Codice articolo |" & strCod & "| già esistente.")
            ' Only a new model's code is normalized to uppercase.
            dtr("ar_codart") = strCod
        End If
        dtr("codditt") = strDittaCorrente
        ' A model is its own root; LeggiArticoli and ArticoliValore find its variants through
        ' ar_codroot.
        dtr("ar_codroot") = dtr("ar_codart")
        dtr("ar_tipotc") = "M"
        ' ScriviRiga skips xx_ columns, so the edited values must be copied into ar_gif1,
        ' ar_codform and ar_coddire to be stored.
        dtr("ar_gif1") = NTSCStr(dtr("xx_nomefile"))
        dtr("ar_codform") = NTSCInt(dtr("xx_codform"))
        dtr("ar_coddire") = NTSCInt(dtr("xx_coddire"))
        Using conn As NpgsqlConnection = Connetti()
            ' A single statement on its own connection; no other table is touched.
            ScriviRiga(conn, "artico", dtr, If(bNew, "I", "U"), "codditt", "ar_codart")
        End Using
        ' Accepting changes makes the current values the new originals, so a later update is keyed
        ' on the code just saved.
        dsShared.AcceptChanges()
        bNew = False
        strArtvCodroot = NTSCStr(dtr("ar_codart"))
        Return True
    End Function

    ''' <summary>
    ''' Does nothing for an unsaved model. First checks the model and every article rooted on it
    ''' with ArticoTestPreCancella, so one article with stock progressives stops the whole deletion
    ''' before anything is deleted.
    ''' </summary>
    Private Function CancellaModello() As Boolean
        If bNew OrElse strArtvCodroot = "" Then Return True
        Dim lCod As New List(Of String)
        ' The query includes the model row itself, so its code ends up in lCod together with those
        ' of its variants.
        For Each dtr As DataRow In Leggi("SELECT * FROM artico WHERE codditt = @p0 AND (ar_codroot = @p1 OR ar_codart = @p1)", "ARTICO", strDittaCorrente, strArtvCodroot).Rows
            If Not ArticoTestPreCancella(dtr) Then Return False
            lCod.Add(NTSCStr(dtr("ar_codart")))
        Next
        ' The statements run in one transaction through Esegui: links, phases and articles for the
        ' codes in @p1, then the variant values whose root is @p2.
        Esegui(strSqlCancArt & "; DELETE FROM artvar WHERE codditt = @p0 AND av_codroot = @p2", strDittaCorrente, lCod.ToArray, strArtvCodroot)
        strArtvCodroot = ""
        Return True
    End Function

    ''' <summary>
    ''' An empty code is accepted. Otherwise the code must exist, matched case-insensitively.
    ''' Neither strArtvCodroot nor the article type is checked or changed.
    ''' </summary>
    Public Function AarvCheckCodroot(ByVal strCodroot As String) As Boolean
        If Trim(strCodroot) = "" Then Return True
        If Leggi("SELECT ar_codart FROM artico WHERE codditt = @p0 AND upper(ar_codart) = upper(@p1)", "ARTICO", strDittaCorrente, Trim(strCodroot)).Rows.Count = 0 Then _
            Return Errore(131000000000000005, "Codice root |" & strCodroot & "| inesistente.")
        Return True
    End Function

    ''' <summary>
    ''' Resolves a barcode to its article and sets strArtvCodroot from it. An empty barcode is
    ''' accepted without changing anything.
    ''' </summary>
    Public Function AarvCheckCodbar(ByVal strCodbar As String) As Boolean
        If Trim(strCodbar) = "" Then Return True
        Dim dtt As DataTable = Leggi("SELECT a.ar_codart, a.ar_codroot FROM barcode b JOIN artico a ON a.codditt = b.codditt AND a.ar_codart = b.bc_codart " & _
                                     "WHERE b.codditt = @p0 AND b.bc_code = @p1", "BARCODE", strDittaCorrente, Trim(strCodbar))
        If dtt.Rows.Count = 0 Then Return Errore(131000000000000006, "Codice a barre |" & strCodbar & "| inesistente o non associato ad un articolo.")
        ' Takes the first joined row, whichever article that is.
        strArtvCodroot = NTSCStr(dtt.Rows(0)("ar_codroot"))
        ' An article with an empty root is used as its own root. The type is not checked here;
        ' CheckArticoloTC can verify it afterwards.
        If strArtvCodroot = "" Then strArtvCodroot = NTSCStr(dtt.Rows(0)("ar_codart"))
        Return True
    End Function

    ''' <summary>
    ''' Confirms that strArtvCodroot names a model (ar_tipotc 'M'), matched trimmed and
    ''' case-insensitively, then replaces it with the stored spelling. For example, "abc" becomes
    ''' "ABC" if that is how the code is stored.
    ''' </summary>
    Public Function CheckArticoloTC() As Boolean
        Dim dtt As DataTable = Leggi("SELECT ar_codart FROM artico WHERE codditt = @p0 AND upper(ar_codart) = upper(@p1) AND ar_tipotc = 'M'", "ARTICO", strDittaCorrente, Trim(strArtvCodroot))
        If dtt.Rows.Count = 0 Then Return Errore(131000000000000007, "L'articolo |" & strArtvCodroot & "| non è un modello a varianti.")
        strArtvCodroot = NTSCStr(dtt.Rows(0)("ar_codart"))
        Return True
    End Function

    ''' <summary>
    ''' Matches the code exactly, with no trimming or case folding. A model returns its own code and
    ''' a variant returns its root. For any other type, or a missing article, it reports an error
    ''' and leaves strNewCodart unchanged.
    ''' </summary>
    Public Function AarvCheckVarianti(ByVal strCodart As String, ByRef strNewCodart As String) As Boolean
        Dim dtt As DataTable = Leggi("SELECT ar_codart, ar_codroot, ar_tipotc FROM artico WHERE codditt = @p0 AND ar_codart = @p1", "ARTICO", strDittaCorrente, strCodart)
        If dtt.Rows.Count > 0 Then
            Select Case NTSCStr(dtt.Rows(0)("ar_tipotc"))
                Case "M" : strNewCodart = NTSCStr(dtt.Rows(0)("ar_codart")) : Return True
                Case "V" : strNewCodart = NTSCStr(dtt.Rows(0)("ar_codroot")) : Return True
            End Select
        End If
        Return Errore(131000000000000008, "L'articolo |" & strCodart & "| non è un modello a varianti né una sua variante.")
    End Function
#End Region

#Region "Varianti e articoli"
    ''' <summary>
    ''' Reads with an empty root, so each table has LeggiVar's columns and defaults without the
    ''' values of any model. The shared references are replaced, and later saves and explosions use
    ''' these tables.
    ''' </summary>
    Public Function VarNuovo(ByRef ds1 As DataSet, ByRef ds2 As DataSet, ByRef ds3 As DataSet) As Boolean
        ds1 = LeggiVar(1, "") : ds2 = LeggiVar(2, "") : ds3 = LeggiVar(3, "")
        dsVar1Shared = ds1 : dsVar2Shared = ds2 : dsVar3Shared = ds3
        Return True
    End Function

    ''' <summary>
    ''' Uses strArtvCodroot, so it must be called after Apri, Salva or one of the code checks has
    ''' set it.
    ''' </summary>
    Public Function VarApri(ByVal strDitta As String, ByRef ds1 As DataSet, ByRef ds2 As DataSet, ByRef ds3 As DataSet) As Boolean
        strDittaCorrente = strDitta
        ds1 = LeggiVar(1, strArtvCodroot) : ds2 = LeggiVar(2, strArtvCodroot) : ds3 = LeggiVar(3, strArtvCodroot)
        dsVar1Shared = ds1 : dsVar2Shared = ds2 : dsVar3Shared = ds3
        Return True
    End Function

    ''' <summary>
    ''' Same shape as VarNuovo: the article grid gets LeggiArticoli's columns, read for an empty
    ''' root.
    ''' </summary>
    Public Function ArticoNuovo(ByRef ds As DataSet) As Boolean
        ds = LeggiArticoli("")
        dsArticoShared = ds
        Return True
    End Function

    ''' <summary>
    ''' Loads the variant articles of strArtvCodroot into the shared article DataSet.
    ''' </summary>
    Public Function ArticoApri(ByVal strDitta As String, ByRef ds As DataSet) As Boolean
        strDittaCorrente = strDitta
        ds = LeggiArticoli(strArtvCodroot)
        dsArticoShared = ds
        Return True
    End Function

    ''' <summary>
    ''' Each level wrapper passes its level number to VarSalva, which picks the matching shared
    ''' DataSet.
    ''' </summary>
    Public Function Var1Salva(ByVal bDelete As Boolean) As Boolean
        Return VarSalva(1, bDelete)
    End Function
    Public Function Var2Salva(ByVal bDelete As Boolean) As Boolean
        Return VarSalva(2, bDelete)
    End Function
    Public Function Var3Salva(ByVal bDelete As Boolean) As Boolean
        Return VarSalva(3, bDelete)
    End Function

    ''' <summary>
    ''' Completes added rows as variants of the current model, collects the codes of deleted rows,
    ''' then writes every change in one transaction. bDelete only controls the extra cleanup of
    ''' phases; deleted article rows are removed from artico either way.
    ''' </summary>
    Public Function ArticoSalva(ByVal bDelete As Boolean) As Boolean
        If dsArticoShared Is Nothing OrElse Not dsArticoShared.HasChanges Then Return True
        Dim lDel As New List(Of String)
        For Each dtr As DataRow In dsArticoShared.Tables("ARTICO").Rows
            ' A deleted row has only Original values, so Orig is needed to read its code.
            If dtr.RowState = DataRowState.Deleted Then lDel.Add(Orig(dtr, "ar_codart"))
            If dtr.RowState <> DataRowState.Added Then Continue For
            dtr("codditt") = strDittaCorrente
            dtr("ar_codroot") = strArtvCodroot
            dtr("ar_tipotc") = "V"
            ' A blank code is built by concatenating the trimmed values. For example, root
            ' "TSHIRT" with values "RED", "L" and "" gives "TSHIRTREDL".
            If Trim(NTSCStr(dtr("ar_codart"))) = "" Then dtr("ar_codart") = Trim(strArtvCodroot) & Trim(NTSCStr(dtr("ar_codvar1"))) & Trim(NTSCStr(dtr("ar_codvar2"))) & Trim(NTSCStr(dtr("ar_codvar3")))
        Next
        ' SalvaTabella accepts changes, which removes the deleted rows; that is why their codes
        ' were collected in lDel beforehand.
        SalvaTabella("artico", dsArticoShared.Tables("ARTICO"), "codditt", "ar_codart")
        ' The phases are removed in a separate transaction after the articles are saved.
        If bDelete AndAlso lDel.Count > 0 Then Esegui("DELETE FROM artfasi WHERE codditt = @p0 AND af_codart = ANY(@p1)", strDittaCorrente, lDel.ToArray)
        Return True
    End Function

    ''' <summary>
    ''' Each wrapper undoes the pending edits of one row of its shared DataSet; nPos is a position
    ''' in the filtered view, as explained at Ripristina.
    ''' </summary>
    Public Function Var1Ripristina(ByVal nPos As Integer, ByVal strFilter As String) As Boolean
        Return Ripristina(dsVar1Shared, nPos, strFilter)
    End Function
    Public Function Var2Ripristina(ByVal nPos As Integer, ByVal strFilter As String) As Boolean
        Return Ripristina(dsVar2Shared, nPos, strFilter)
    End Function
    Public Function Var3Ripristina(ByVal nPos As Integer, ByVal strFilter As String) As Boolean
        Return Ripristina(dsVar3Shared, nPos, strFilter)
    End Function
    Public Function ArticoRipristina(ByVal nPos As Integer, ByVal strFilter As String) As Boolean
        Return Ripristina(dsArticoShared, nPos, strFilter)
    End Function

    Public Function Var1TestPreCancella(ByVal dtr As DataRow) As Boolean
        Return VarTestPreCancella(1, dtr)
    End Function
    Public Function Var2TestPreCancella(ByVal dtr As DataRow) As Boolean
        Return VarTestPreCancella(2, dtr)
    End Function
    Public Function Var3TestPreCancella(ByVal dtr As DataRow) As Boolean
        Return VarTestPreCancella(3, dtr)
    End Function

    ''' <summary>
    ''' A row that was only added has never been stored, so deleting it is always allowed. Otherwise
    ''' deletion is refused when the article has any stock progressive row in artpro.
    ''' </summary>
    Public Function ArticoTestPreCancella(ByVal dtr As DataRow) As Boolean
        If dtr Is Nothing Then Return False
        If dtr.RowState = DataRowState.Added Then Return True
        ' Using the original code means the stored code is checked even if the code field was
        ' edited.
        Dim strCod As String = Orig(dtr, "ar_codart")
        If Leggi("SELECT ap_codart FROM artpro WHERE codditt = @p0 AND ap_codart = @p1 LIMIT 1", "ARTPRO", strDittaCorrente, strCod).Rows.Count > 0 Then _
            Return Errore(131000000000000009, "L'articolo |" & strCod & "| ha progressivi di magazzino: cancellazione non consentita.")
        Return True
    End Function

    ''' <summary>
    ''' Removes the links where the article is either the main article or the accessory. Always
    ''' returns True.
    ''' </summary>
    Public Function CancellaArtacce(ByVal strCodart As String) As Boolean
        Esegui("DELETE FROM artacce WHERE codditt = @p0 AND (ac_codart = @p1 OR ac_codacc = @p1)", strDittaCorrente, strCodart)
        Return True
    End Function

    ''' <summary>
    ''' Each level calls Esplodi with every current value of all three levels, creating any
    ''' combination that does not exist yet.
    ''' </summary>
    Public Function Var1Esplodi(ByVal dtr As DataRow) As Boolean
        Return Esplodi(Valori(1, False), Valori(2, False), Valori(3, False))
    End Function
    Public Function Var2Esplodi(ByVal dtr As DataRow) As Boolean
        Return Esplodi(Valori(1, False), Valori(2, False), Valori(3, False))
    End Function
    Public Function Var3Esplodi(ByVal dtr As DataRow) As Boolean
        Return Esplodi(Valori(1, False), Valori(2, False), Valori(3, False))
    End Function

    ''' <summary>
    ''' Level 1 is fixed here; the level 2 and level 3 wrappers pass on the level given by the
    ''' caller.
    ''' </summary>
    Public Function Var1Aggiungi(ByVal dtr As DataRow) As Boolean
        Return Aggiungi(dtr, 1)
    End Function
    Public Function Var2Aggiungi(ByVal dtr As DataRow, ByVal nLiv As Integer) As Boolean
        Return Aggiungi(dtr, nLiv)
    End Function
    Public Function Var3Aggiungi(ByVal dtr As DataRow, ByVal nLiv As Integer) As Boolean
        Return Aggiungi(dtr, nLiv)
    End Function

    ''' <summary>
    ''' Builds variants only from the rows flagged xx_selezionaN = "S". Each level must have at
    ''' least one value; levels above nNumliv yield [""] from Valori, so they always pass this
    ''' check.
    ''' </summary>
    Public Function EsplodiSelezionati() As Boolean
        ' Sized 0..3 so that the level number is the index.
        Dim l(3) As List(Of String)
        For n As Integer = 1 To 3
            l(n) = Valori(n, True)
            If l(n).Count = 0 Then Return Errore(131000000000000010, "Selezionare almeno un valore al livello |" & n & "|.")
        Next
        Return Esplodi(l(1), l(2), l(3))
    End Function

    ''' <summary>
    ''' The same generation as Esplodi, but nothing is written: it returns the codes that would be
    ''' created, or an empty list when there is no root.
    ''' </summary>
    Public Function SimulaEsplodi() As List(Of String)
        Return Genera(Valori(1, False), Valori(2, False), Valori(3, False), False)
    End Function

    ''' <summary>
    ''' One INSERT..SELECT copies the model's phases to each of its variants that has none, and only
    ''' when the model has ar_gesfasi = 'S'. A variant that already has at least one phase is left
    ''' as it is.
    ''' </summary>
    Public Function UpdateArtfasi() As Boolean
        If strArtvCodroot = "" Then Return True
        ' Gli articoli senza fasi di un modello gestito a fasi ricevono le fasi del modello
        Esegui("INSERT INTO artfasi (codditt, af_codart, af_fase, af_descr, af_tempo) " & _
               "SELECT a.codditt, a.ar_codart, f.af_fase, f.af_descr, f.af_tempo FROM artico a " & _
               "JOIN artico m ON m.codditt = a.codditt AND m.ar_codart = a.ar_codroot AND m.ar_gesfasi = 'S' " & _
               "JOIN artfasi f ON f.codditt = m.codditt AND f.af_codart = m.ar_codart " & _
               "WHERE a.codditt = @p0 AND a.ar_codroot = @p1 AND a.ar_tipotc = 'V' " & _
               "AND NOT EXISTS (SELECT 1 FROM artfasi x WHERE x.codditt = a.codditt AND x.af_codart = a.ar_codart)", strDittaCorrente, strArtvCodroot)
        Return True
    End Function
#End Region

#Region "Letture"
    Public Function GetArtprox(ByVal strCodart As String, ByRef ds As DataSet) As Boolean
        ds = DsDi(Leggi("SELECT * FROM artprox WHERE codditt = @p0 AND apx_codart = @p1 ORDER BY apx_fase", "ARTPROX", strDittaCorrente, strCodart))
        Return True
    End Function

    Public Function GetArtpro(ByVal strCodart As String, ByRef ds As DataSet) As Boolean
        ds = DsDi(Leggi("SELECT * FROM artpro WHERE codditt = @p0 AND ap_codart = @p1 ORDER BY ap_magaz, ap_fase", "ARTPRO", strDittaCorrente, strCodart))
        Return True
    End Function

    Public Function GetArtfasi(ByVal strCodart As String, ByRef ds As DataSet) As Boolean
        ds = DsDi(Leggi("SELECT * FROM artfasi WHERE codditt = @p0 AND af_codart = @p1 ORDER BY af_fase", "ARTFASI", strDittaCorrente, strCodart))
        Return True
    End Function

    ''' <summary>
    ''' dsDb holds the bill rows where the code appears as the bill or as a component; dsArticolo
    ''' holds the articles whose ar_coddb points to the code. Always returns True.
    ''' </summary>
    Public Function CheckDistintaBase(ByVal strCodart As String, ByRef dsDb As DataSet, ByRef dsArticolo As DataSet) As Boolean
        GetDistintaBase(strCodart, dsDb)
        dsArticolo = DsDi(Leggi("SELECT * FROM artico WHERE codditt = @p0 AND ar_coddb = @p1", "ARTICO", strDittaCorrente, strCodart))
        Return True
    End Function

    Public Function GetDistintaBase(ByVal strCodart As String, ByRef dsDb As DataSet) As Boolean
        dsDb = DsDi(Leggi("SELECT * FROM distbas WHERE codditt = @p0 AND (db_coddb = @p1 OR db_codart = @p1)", "DISTBAS", strDittaCorrente, strCodart))
        Return True
    End Function

    ''' <summary>
    ''' Every code is trimmed and compared exactly, so all five levels must match. The result is ""
    ''' both when no node matches and when the description is empty.
    ''' </summary>
    Public Function GetArtclasDescr(ByVal strCla1 As String, ByVal strCla2 As String, ByVal strCla3 As String, ByVal strCla4 As String, ByVal strCla5 As String) As String
        If Trim(strCla1) = "" Then Return ""
        ' Il nodo dell'ultimo livello indicato ha i codici dei livelli inferiori vuoti
        Dim dtt As DataTable = Leggi("SELECT cl_descr FROM artclas WHERE codditt = @p0 AND cl_codcla1 = @p1 AND cl_codcla2 = @p2 AND cl_codcla3 = @p3 AND cl_codcla4 = @p4 AND cl_codcla5 = @p5", _
                                     "ARTCLAS", strDittaCorrente, Trim(strCla1), Trim(strCla2), Trim(strCla3), Trim(strCla4), Trim(strCla5))
        If dtt.Rows.Count = 0 Then Return ""
        Return NTSCStr(dtt.Rows(0)("cl_descr"))
    End Function

    ''' <summary>
    ''' dtt is always replaced; the result tells only whether any rows were read.
    ''' </summary>
    Public Function GetTabaext(ByRef dtt As DataTable) As Boolean
        dtt = Leggi("SELECT * FROM tabaext WHERE codditt = @p0 ORDER BY tb_campo", "TABAEXT", strDittaCorrente)
        Return dtt.Rows.Count > 0
    End Function

    ''' <summary>
    ''' Exact, case-sensitive match. strDescr is reset first, so it is "" whenever the result is
    ''' False.
    ''' </summary>
    Public Function GetDescrArticolo(ByVal strCodart As String, ByRef strDescr As String) As Boolean
        Dim dtt As DataTable = Leggi("SELECT ar_descr FROM artico WHERE codditt = @p0 AND ar_codart = @p1", "ARTICO", strDittaCorrente, NTSCStr(strCodart))
        strDescr = ""
        If dtt.Rows.Count = 0 Then Return False
        strDescr = NTSCStr(dtt.Rows(0)("ar_descr"))
        Return True
    End Function

    ''' <summary>
    ''' The LEFT JOIN keeps a link even when the accessory is no longer an article; in that case its
    ''' xx_descr is "". The DataSet is kept in dsArtacce for ArtacceSalva.
    ''' </summary>
    Public Function ArtacceApri(ByVal strDitta As String, ByVal strCodart As String, ByRef ds As DataSet) As Boolean
        strDittaCorrente = strDitta
        Dim dtt As DataTable = Leggi("SELECT a.*, coalesce(r.ar_descr, '') AS xx_descr FROM artacce a LEFT JOIN artico r ON r.codditt = a.codditt AND r.ar_codart = a.ac_codacc " & _
                                     "WHERE a.codditt = @p0 AND a.ac_codart = @p1 ORDER BY a.ac_riga", "ARTACCE", strDitta, strCodart)
        ' Rows added through a grid get the company, the parent code and type "A". The row number
        ' 0 is only a placeholder, which ArtacceSalva replaces.
        dtt.Columns("codditt").DefaultValue = strDitta
        dtt.Columns("ac_codart").DefaultValue = strCodart
        dtt.Columns("ac_riga").DefaultValue = 0
        dtt.Columns("ac_tipo").DefaultValue = "A"
        dtt.Columns("ac_codacc").DefaultValue = ""
        dtt.Columns("xx_descr").DefaultValue = ""
        ds = DsDi(dtt)
        dsArtacce = ds
        Return True
    End Function

    ''' <summary>
    ''' Every added or modified row must point to an existing article, and its description is
    ''' refreshed. Added rows get numbers following the highest stored ac_riga. For example, with a
    ''' stored maximum of 3, two new rows become 4 and 5. An invalid code stops the save before
    ''' anything is written.
    ''' </summary>
    Public Function ArtacceSalva() As Boolean
        If dsArtacce Is Nothing OrElse Not dsArtacce.HasChanges Then Return True
        Dim dtt As DataTable = dsArtacce.Tables("ARTACCE")
        Dim strDescr As String = ""
        Dim nRiga As Integer = -1
        For Each dtr As DataRow In dtt.Rows
            If dtr.RowState <> DataRowState.Added AndAlso dtr.RowState <> DataRowState.Modified Then Continue For
            If Not GetDescrArticolo(NTSCStr(dtr("ac_codacc")), strDescr) Then _
                Return Errore(131000000000000011, "Il codice |" & NTSCStr(dtr("ac_codacc")) & "| non è un articolo.")
            dtr("xx_descr") = strDescr
            If dtr.RowState = DataRowState.Added Then
                ' The maximum is read once, from the first added row's ac_codart, and then
                ' incremented for each following added row.
                If nRiga < 0 Then nRiga = NTSCInt(Leggi("SELECT coalesce(max(ac_riga), 0) FROM artacce WHERE codditt = @p0 AND ac_codart = @p1", "ARTACCE", strDittaCorrente, NTSCStr(dtr("ac_codart"))).Rows(0)(0))
                nRiga += 1
                dtr("ac_riga") = nRiga
            End If
        Next
        ' All inserts, updates and deletes of the links are written in one transaction, keyed on
        ' codditt, ac_codart and ac_riga.
        SalvaTabella("artacce", dtt, "codditt", "ac_codart", "ac_riga")
        Return True
    End Function
#End Region

#Region "Funzioni private"
    ''' <summary>
    ''' Raises a remote event whose message comes from oApp.Tr, using the id and default text, and
    ''' returns False, so callers can write Return Errore(...) to fail in one step.
    ''' </summary>
    Private Function Errore(ByVal nId As Long, ByVal strMsg As String) As Boolean
        ThrowRemoteEvent(New SOLNONEXEventArgs("", oApp.Tr(Me, nId, strMsg)))
        Return False
    End Function

    ''' <summary>
    ''' Adds the xx_ editing columns and fills them from the stored columns. Salva copies them back
    ''' before writing.
    ''' </summary>
    Private Sub PreparaTesta(ByVal dtt As DataTable)
        ' Campi xx_ della testata: xx_nomefile <-> ar_gif1, xx_codform <-> ar_codform, xx_coddire <-> ar_coddire
        dtt.Columns.Add("xx_nomefile", GetType(String))
        dtt.Columns.Add("xx_codform", GetType(Integer))
        dtt.Columns.Add("xx_coddire", GetType(Integer))
        For Each dtr As DataRow In dtt.Rows
            dtr("xx_nomefile") = NTSCStr(dtr("ar_gif1"))
            dtr("xx_codform") = NTSCInt(dtr("ar_codform"))
            dtr("xx_coddire") = NTSCInt(dtr("ar_coddire"))
        Next
        ' Accepting changes keeps the copied values from counting as user edits. Nuovo relies on
        ' this state before it calls SetAdded.
        dtt.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Level 1 and level 2 have their own DataSets; any other number maps to level 3.
    ''' </summary>
    Private Function DsVar(ByVal n As Integer) As DataSet
        Select Case n
            Case 1 : Return dsVar1Shared
            Case 2 : Return dsVar2Shared
            Case Else : Return dsVar3Shared
        End Select
    End Function

    ''' <summary>
    ''' The columns get the level number as a suffix (for example xx_codvar2 and xx_descr2 for level
    ''' 2), so every level keeps distinct names, which VarSalva and Valori build the same way. The
    ''' selection flag always starts as 'N'; the ::varchar cast gives that literal a text type.
    ''' </summary>
    Private Function LeggiVar(ByVal n As Integer, ByVal strRoot As String) As DataSet
        Dim dtt As DataTable = Leggi("SELECT 'N'::varchar AS xx_seleziona" & n & ", av_codvar AS xx_codvar" & n & ", av_descr AS xx_descr" & n & ", codditt AS xx_codditt" & n & _
                                     " FROM artvar WHERE codditt = @p0 AND av_codroot = @p1 AND av_livello = @p2 ORDER BY av_codvar", "ARTVAR", strDittaCorrente, strRoot, n)
        dtt.Columns("xx_seleziona" & n).DefaultValue = "N"
        dtt.Columns("xx_codvar" & n).DefaultValue = ""
        dtt.Columns("xx_descr" & n).DefaultValue = ""
        dtt.Columns("xx_codditt" & n).DefaultValue = strDittaCorrente
        Return DsDi(dtt)
    End Function

    ''' <summary>
    ''' The variants of the root, ordered by their three values; rows added later default to the
    ''' current company.
    ''' </summary>
    Private Function LeggiArticoli(ByVal strRoot As String) As DataSet
        Dim dtt As DataTable = Leggi("SELECT * FROM artico WHERE codditt = @p0 AND ar_codroot = @p1 AND ar_tipotc = 'V' ORDER BY ar_codvar1, ar_codvar2, ar_codvar3", "ARTICO", strDittaCorrente, strRoot)
        dtt.Columns("codditt").DefaultValue = strDittaCorrente
        Return DsDi(dtt)
    End Function

    ''' <summary>
    ''' The variants of the current model that use strCodvar at level n; n selects the ar_codvar
    ''' column.
    ''' </summary>
    Private Function ArticoliValore(ByVal n As Integer, ByVal strCodvar As String) As DataTable
        Return Leggi("SELECT * FROM artico WHERE codditt = @p0 AND ar_codroot = @p1 AND ar_tipotc = 'V' AND ar_codvar" & n & " = @p2", "ARTICO", strDittaCorrente, strArtvCodroot, strCodvar)
    End Function

    ''' <summary>
    ''' Validates every row first, then writes all the changes and any article deletions in one
    ''' transaction, so a failing check leaves the database untouched. Codes are trimmed, must be 1
    ''' to 8 characters, and must be unique within the level; the comparison is case-sensitive.
    ''' </summary>
    Private Function VarSalva(ByVal n As Integer, ByVal bDelete As Boolean) As Boolean
        Dim ds As DataSet = DsVar(n)
        If ds Is Nothing OrElse Not ds.HasChanges Then Return True
        ' The values of a level are stored under the model's root, so the model must be saved
        ' first.
        If bNew OrElse strArtvCodroot = "" Then Return Errore(131000000000000012, "Salvare il modello prima dei valori delle varianti.")
        Dim dtt As DataTable = ds.Tables("ARTVAR")
        Dim lCod As New List(Of String), lArt As New List(Of String)
        For Each dtr As DataRow In dtt.Rows
            If dtr.RowState = DataRowState.Deleted Then
                ' When bDelete is False, a deleted value is removed from artvar but its articles
                ' stay.
                If bDelete Then
                    For Each dtrArt As DataRow In ArticoliValore(n, Orig(dtr, "xx_codvar" & n)).Rows
                        If Not ArticoTestPreCancella(dtrArt) Then Return False
                        lArt.Add(NTSCStr(dtrArt("ar_codart")))
                    Next
                End If
                Continue For
            End If
            Dim strCod As String = Trim(NTSCStr(dtr("xx_codvar" & n)))
            ' The 8-character limit counts the code after trimming.
            If strCod = "" OrElse strCod.Length > 8 Then Return Errore(131000000000000013, "Indicare il codice di ogni valore del livello |" & n & "| (massimo 8 caratteri).")
            If lCod.Contains(strCod) Then Return Errore(131000000000000014, "Il valore |" & strCod & "| è ripetuto al livello |" & n & "|.")
            lCod.Add(strCod)
            ' A code cannot be renamed while articles use it. For example, renaming "RED" to
            ' "ROSSO" is refused if any variant has "RED" at this level.
            If dtr.RowState = DataRowState.Modified AndAlso strCod <> Trim(Orig(dtr, "xx_codvar" & n)) AndAlso ArticoliValore(n, Orig(dtr, "xx_codvar" & n)).Rows.Count > 0 Then _
                Return Errore(131000000000000015, "Il valore |" & Orig(dtr, "xx_codvar" & n) & "| è usato da articoli: il codice non può essere cambiato.")
        Next
        Using conn As NpgsqlConnection = Connetti(), tr As NpgsqlTransaction = conn.BeginTransaction()
            For Each dtr As DataRow In dtt.Rows
                Dim strSql As String = ""
                Select Case dtr.RowState
                    Case DataRowState.Added : strSql = "INSERT INTO artvar (codditt, av_codroot, av_livello, av_codvar, av_descr) VALUES (@p0, @p1, @p2, @p3, @p4)"
                    Case DataRowState.Modified : strSql = "UPDATE artvar SET av_codvar = @p3, av_descr = @p4 WHERE codditt = @p0 AND av_codroot = @p1 AND av_livello = @p2 AND av_codvar = @p5"
                    Case DataRowState.Deleted : strSql = "DELETE FROM artvar WHERE codditt = @p0 AND av_codroot = @p1 AND av_livello = @p2 AND av_codvar = @p5"
                    Case Else : Continue For
                End Select
                ' A deleted row's values exist only in the Original version.
                Dim ver As DataRowVersion = If(dtr.RowState = DataRowState.Deleted, DataRowVersion.Original, DataRowVersion.Current)
                ' The parameters are @p0 company, @p1 root, @p2 level, @p3 code, @p4 description
                ' and @p5 original code. Each statement uses only some of them, and @p5 is the key
                ' for update and delete.
                Comando(conn, strSql, New Object() {strDittaCorrente, strArtvCodroot, n, Trim(NTSCStr(dtr("xx_codvar" & n, ver))), NTSCStr(dtr("xx_descr" & n, ver)), _
                                                    Orig(dtr, "xx_codvar" & n)}).ExecuteNonQuery()
            Next
            ' The articles of deleted values are removed in the same transaction, after the
            ' values. If an exception occurs, the transaction is disposed without a commit.
            If lArt.Count > 0 Then Comando(conn, strSqlCancArt, New Object() {strDittaCorrente, lArt.ToArray}).ExecuteNonQuery()
            tr.Commit()
        End Using
        ' Accepting changes only after the commit keeps the pending changes when the write fails.
        dtt.AcceptChanges()
        Return True
    End Function

    ''' <summary>
    ''' Deleting a value is refused if any article that uses it has stock progressives. A value that
    ''' was only added can always be deleted.
    ''' </summary>
    Private Function VarTestPreCancella(ByVal n As Integer, ByVal dtr As DataRow) As Boolean
        If dtr Is Nothing Then Return False
        If dtr.RowState = DataRowState.Added Then Return True
        For Each dtrArt As DataRow In ArticoliValore(n, Orig(dtr, "xx_codvar" & n)).Rows
            If Not ArticoTestPreCancella(dtrArt) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' nPos refers to the rows as shown. When the caller's filter differs from the default view's
    ''' filter, a view is built with that filter, the current sort and the current rows, so nPos
    ''' points at the same row the grid shows. Returns False when there is no DataSet or nPos is out
    ''' of range.
    ''' </summary>
    Private Function Ripristina(ByVal ds As DataSet, ByVal nPos As Integer, ByVal strFilter As String) As Boolean
        If ds Is Nothing Then Return False
        Dim dv As DataView = ds.Tables(0).DefaultView
        ' The sort comes from dv.Sort, taken from the default view before it is replaced.
        If NTSCStr(strFilter) <> NTSCStr(dv.RowFilter) Then dv = New DataView(ds.Tables(0), strFilter, dv.Sort, DataViewRowState.CurrentRows)
        If nPos < 0 OrElse nPos >= dv.Count Then Return False
        ' RejectChanges restores the original values. On a row that was only added, it removes the
        ' row.
        dv(nPos).Row.RejectChanges()
        Return True
    End Function

    ' Valori di un livello (solo i selezionati se richiesto); un livello oltre nNumliv vale un solo codice vuoto
    Private Function Valori(ByVal n As Integer, ByVal bSelezionati As Boolean) As List(Of String)
        ' Codes are trimmed, non-empty and distinct; deleted rows are skipped. For example, with
        ' nNumliv = 1, level 2 gives [""]. A missing DataSet gives an empty list, which makes
        ' Genera produce nothing.
        Dim lVal As New List(Of String)
        If n > nNumliv Then
            lVal.Add("")
        ElseIf DsVar(n) IsNot Nothing Then
            For Each dtr As DataRow In DsVar(n).Tables("ARTVAR").Rows
                If dtr.RowState = DataRowState.Deleted Then Continue For
                Dim strCod As String = Trim(NTSCStr(dtr("xx_codvar" & n)))
                If strCod <> "" AndAlso Not lVal.Contains(strCod) AndAlso (Not bSelezionati OrElse NTSCStr(dtr("xx_seleziona" & n)) = "S") Then lVal.Add(strCod)
            Next
        End If
        Return lVal
    End Function

    ''' <summary>
    ''' Fixes level nLiv to the code of the given row and takes every value at the other levels, so
    ''' only combinations that contain the new value are created. For example, level 1 values A and
    ''' B with a new level 2 value X give root&amp;AX and root&amp;BX.
    ''' </summary>
    Private Function Aggiungi(ByVal dtr As DataRow, ByVal nLiv As Integer) As Boolean
        If dtr Is Nothing OrElse nLiv < 1 OrElse nLiv > nNumliv Then Return False
        Dim l(3) As List(Of String)
        For n As Integer = 1 To 3
            l(n) = Valori(n, False)
        Next
        l(nLiv) = New List(Of String)(New String() {Trim(NTSCStr(dtr("xx_codvar" & nLiv)))})
        Return Esplodi(l(1), l(2), l(3))
    End Function

    ' Codici (root & valori) delle combinazioni che non esistono ancora; con bScrivi crea gli articoli
    Private Function Genera(ByVal l1 As List(Of String), ByVal l2 As List(Of String), ByVal l3 As List(Of String), ByVal bScrivi As Boolean) As List(Of String)
        ' Builds the cross product of the three lists and concatenates the values with no
        ' separator, so two combinations can give the same code (for example "AB"+"C" and
        ' "A"+"BC"); only the first one is kept. Existing codes are then dropped. When writing, it
        ' returns Nothing on error, otherwise the codes it created.
        Dim lCod As New List(Of String), lVar As New List(Of String())
        For Each s1 As String In l1
            For Each s2 As String In l2
                For Each s3 As String In l3
                    ' The position in lCod matches the position in lVar, which keeps the values
                    ' each code came from.
                    Dim strCod As String = Trim(strArtvCodroot) & s1 & s2 & s3
                    If lCod.Contains(strCod) Then Continue For
                    lCod.Add(strCod)
                    lVar.Add(New String() {s1, s2, s3})
                Next
            Next
        Next
        ' Without a root nothing is generated.
        If lCod.Count = 0 OrElse Trim(strArtvCodroot) = "" Then Return New List(Of String)
        ' Codes that already exist in artico, matched exactly, are removed from both lists at the
        ' same index.
        For Each dtr As DataRow In Leggi("SELECT ar_codart FROM artico WHERE codditt = @p0 AND ar_codart = ANY(@p1)", "ARTICO", strDittaCorrente, lCod.ToArray).Rows
            Dim i As Integer = lCod.IndexOf(NTSCStr(dtr("ar_codart")))
            lCod.RemoveAt(i)
            lVar.RemoveAt(i)
        Next
        If Not bScrivi OrElse lCod.Count = 0 Then Return lCod
        ' The model row is read again from the database, so new variants copy its saved values
        ' rather than unsaved edits.
        Dim dttArt As DataTable = Leggi("SELECT * FROM artico WHERE codditt = @p0 AND ar_codart = @p1", "ARTICO", strDittaCorrente, strArtvCodroot)
        If dttArt.Rows.Count = 0 Then Errore(131000000000000016, "Salvare il modello prima di generare le varianti.") : Return Nothing
        For i As Integer = 0 To lCod.Count - 1
            ' The length is checked for each code before SalvaTabella runs, so a single code that
            ' is too long means nothing is written.
            If lCod(i).Length > CodartMaxLen Then Errore(131000000000000017, "Il codice |" & lCod(i) & "| supera la lunghezza massima.") : Return Nothing
            Dim dtr As DataRow = dttArt.NewRow
            ' The new row starts as a full copy of the model's columns, which are then overridden
            ' with the variant's code, root, type and values.
            dtr.ItemArray = dttArt.Rows(0).ItemArray
            dtr("ar_codart") = lCod(i)
            dtr("ar_codroot") = strArtvCodroot
            dtr("ar_tipotc") = "V"
            dtr("ar_codvar1") = lVar(i)(0)
            dtr("ar_codvar2") = lVar(i)(1)
            dtr("ar_codvar3") = lVar(i)(2)
            dttArt.Rows.Add(dtr)
        Next
        SalvaTabella("artico", dttArt, "codditt", "ar_codart")
        Return lCod
    End Function

    ''' <summary>
    ''' Generates and saves the variants, then lists the new codes that have no barcode. Returns
    ''' False only when Genera returned Nothing.
    ''' </summary>
    Private Function Esplodi(ByVal l1 As List(Of String), ByVal l2 As List(Of String), ByVal l3 As List(Of String)) As Boolean
        Dim lNuovi As List(Of String) = Genera(l1, l2, l3, True)
        If lNuovi Is Nothing Then Return False
        ' Le varianti generate senza barcode vanno in VARIANTI.txt
        Dim lSenza As New List(Of String)(lNuovi)
        ' Every code found in barcode is removed from the list, so what remains is the codes
        ' without any barcode.
        For Each dtr As DataRow In Leggi("SELECT DISTINCT bc_codart FROM barcode WHERE codditt = @p0 AND bc_codart = ANY(@p1)", "BARCODE", strDittaCorrente, lNuovi.ToArray).Rows
            lSenza.Remove(NTSCStr(dtr("bc_codart")))
        Next
        If lSenza.Count > 0 Then
            ' The relative path points to the process's current directory, and the file is
            ' overwritten each time. The "ASKVISLOG:" event follows the write.
            IO.File.WriteAllLines("VARIANTI.txt", lSenza.ToArray)
            ThrowRemoteEvent(New SOLNONEXEventArgs("ASKVISLOG:", ""))
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns NTSCStr of the value read by OrigVal.
    ''' </summary>
    Private Function Orig(ByVal dtr As DataRow, ByVal strCol As String) As String
        Return NTSCStr(OrigVal(dtr, strCol))
    End Function

    ''' <summary>
    ''' Added rows have no Original version, so their Current value is used. Unchanged, modified and
    ''' deleted rows return what was last loaded or accepted.
    ''' </summary>
    Private Function OrigVal(ByVal dtr As DataRow, ByVal strCol As String) As Object
        Return dtr(strCol, If(dtr.HasVersion(DataRowVersion.Original), DataRowVersion.Original, DataRowVersion.Current))
    End Function

    ''' <summary>
    ''' The table name becomes the lookup key in the DataSet, for example Tables("ARTICO").
    ''' </summary>
    Private Function DsDi(ByVal dtt As DataTable) As DataSet
        Dim ds As New DataSet
        ds.Tables.Add(dtt)
        Return ds
    End Function

    ''' <summary>
    ''' Returns an open connection; every caller disposes it through Using.
    ''' </summary>
    Private Function Connetti() As NpgsqlConnection
        Dim conn As New NpgsqlConnection(strConnessione)
        conn.Open()
        Return conn
    End Function

    Private Function Comando(ByVal conn As NpgsqlConnection, ByVal strSql As String, ByVal oPar() As Object) As NpgsqlCommand
        Dim cmd As New NpgsqlCommand(strSql, conn)
        For i As Integer = 0 To oPar.Length - 1
            cmd.Parameters.AddWithValue("p" & i, oPar(i))
        Next
        Return cmd
    End Function

    Private Function Leggi(ByVal strSql As String, ByVal strNome As String, ByVal ParamArray oPar() As Object) As DataTable
        Dim dtt As New DataTable(strNome)
        Using conn As NpgsqlConnection = Connetti(), da As New NpgsqlDataAdapter(Comando(conn, strSql, oPar))
            da.Fill(dtt)
        End Using
        Return dtt
    End Function

    ''' <summary>
    ''' Several statements joined by ";" run in one transaction and commit together. Returns the
    ''' affected row count.
    ''' </summary>
    Private Function Esegui(ByVal strSql As String, ByVal ParamArray oPar() As Object) As Integer
        Using conn As NpgsqlConnection = Connetti(), tr As NpgsqlTransaction = conn.BeginTransaction()
            Esegui = Comando(conn, strSql, oPar).ExecuteNonQuery()
            tr.Commit()
        End Using
    End Function

    ' Scrive una riga: strOp "I" insert, "U" update, "D" delete; chiavi dai valori originali; le colonne xx_ non sono del database
    Private Sub ScriviRiga(ByVal conn As NpgsqlConnection, ByVal strTabella As String, ByVal dtr As DataRow, ByVal strOp As String, ByVal ParamArray strChiavi() As String)
        ' Keys become @k0, @k1, ...; values take @p followed by the current parameter count, so
        ' with two keys on an update the first value is @p2.
        Dim cmd As New NpgsqlCommand("", conn)
        Dim strCol As String = "", strVal As String = "", strSet As String = "", strWhere As String = ""
        If strOp <> "I" Then
            For i As Integer = 0 To strChiavi.Length - 1
                ' Keys use the original values, so an update or delete finds the stored row even
                ' after its key fields were edited.
                strWhere &= If(i = 0, " WHERE ", " AND ") & strChiavi(i) & " = @k" & i
                cmd.Parameters.AddWithValue("k" & i, OrigVal(dtr, strChiavi(i)))
            Next
        End If
        If strOp <> "D" Then
            For Each dtc As DataColumn In dtr.Table.Columns
                ' On an insert, null columns are left out so the database defaults apply; on an
                ' update, a null is written as a literal NULL.
                If dtc.ColumnName.StartsWith("xx_") OrElse (strOp = "I" AndAlso IsDBNull(dtr(dtc))) Then Continue For
                Dim strPar As String = "NULL"
                If Not IsDBNull(dtr(dtc)) Then
                    ' The parameter count includes the key parameters already added, so names
                    ' never repeat.
                    strPar = "@p" & cmd.Parameters.Count
                    cmd.Parameters.AddWithValue(strPar.Substring(1), dtr(dtc))
                End If
                strCol &= If(strCol = "", "", ", ") & dtc.ColumnName
                strVal &= If(strVal = "", "", ", ") & strPar
                strSet &= If(strSet = "", "", ", ") & dtc.ColumnName & " = " & strPar
            Next
        End If
        Select Case strOp
            Case "I" : cmd.CommandText = "INSERT INTO " & strTabella & " (" & strCol & ") VALUES (" & strVal & ")"
            Case "U" : cmd.CommandText = "UPDATE " & strTabella & " SET " & strSet & strWhere
            Case Else : cmd.CommandText = "DELETE FROM " & strTabella & strWhere
        End Select
        cmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Writes every added, modified and deleted row in one transaction; unchanged rows are skipped.
    ''' </summary>
    Private Sub SalvaTabella(ByVal strTabella As String, ByVal dtt As DataTable, ByVal ParamArray strChiavi() As String)
        Using conn As NpgsqlConnection = Connetti(), tr As NpgsqlTransaction = conn.BeginTransaction()
            For Each dtr As DataRow In dtt.Rows
                Select Case dtr.RowState
                    Case DataRowState.Added : ScriviRiga(conn, strTabella, dtr, "I", strChiavi)
                    Case DataRowState.Modified : ScriviRiga(conn, strTabella, dtr, "U", strChiavi)
                    Case DataRowState.Deleted : ScriviRiga(conn, strTabella, dtr, "D", strChiavi)
                End Select
            Next
            tr.Commit()
        End Using
        ' Accepting changes only after the commit means a failed save leaves the pending changes
        ' in place to retry.
        dtt.AcceptChanges()
    End Sub
#End Region

End Class
