' Reads and writes Siconfi-origin expense natures and their links to the system's own expense
' natures, always judged against the vigência date given to Inicializar. Inicializar must run
' first: it fixes the date range, relationship kind and origin, and prepares the NaturezaDAO whose
' SQL several members reuse. It also caches the system natures in glfTodasNaturezasSistema, so
' related ids in query rows are resolved in memory. Rows in NATUREZA_DESPESA_RELACIONAMENTO are
' split by BASE_ORIGEM, mostly 'N' when glfTipoRelacionamento is Usuario and 'S' otherwise. Link
' writes go through clsContainerDB followed by a CriptoGlobal backup step, and link deletes are
' followed by purging backup rows whose ID is gone.
Option Explicit On
Option Strict Off

Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class NaturezaDespesaSiconfiDAO : Implements INaturezaDespesaDAO

    ''' <summary>
    ''' Reference date for nearly every query here: natures and links count when their vigência
    ''' range contains it, and new links start on it. The prior-year dates in
    ''' FinalizaVigenciaExercicioAnterior and SQLObterRelacionamentosParaCopia are derived from it.
    ''' </summary>
    Private glfDataVigencia            As Date
    ''' <summary>
    ''' Within this class it is only forwarded to NaturezaDespesaSistemaDAO during Inicializar.
    ''' </summary>
    Private glfDataVigenciaFim         As Date
    ''' <summary>
    ''' Prepared by Inicializar; ObterNaturezaPorCodigo, GravarListaNaturezaDespesaSiconfi,
    ''' SQLObterNaturezas and SQLObterNaturezasAlteradaUsuario call it, so they cannot be used
    ''' before Inicializar.
    ''' </summary>
    Private glfNaturezaDAO             As NaturezaDAO
    ''' <summary>
    ''' Set to Siconfi by Inicializar whatever the caller wants; some SQL embeds it through CInt,
    ''' other SQL uses the enum member directly.
    ''' </summary>
    Private glfOrigemNatureza          As enuOrigemNatureza
    ''' <summary>
    ''' Chooses the BASE_ORIGEM filter or value: Usuario maps to 'N' and any other value maps to 'S'
    ''' in the members that honour it.
    ''' </summary>
    Private glfTipoRelacionamento      As enuTipoRelacionamento
    ''' <summary>
    ''' Only forwarded to NaturezaDespesaSistemaDAO during Inicializar.
    ''' </summary>
    Private glfOrigemRestosPagar       As Boolean
    ''' <summary>
    ''' Holds the system natures loaded by Inicializar with a Todas search.
    ''' funObterNaturezaEmListaPorId scans it to turn ID_NATUREZA_RELACIONADA values into objects
    ''' without another query.
    ''' </summary>
    Private glfTodasNaturezasSistema   As New Collection

    Public ReadOnly Property DataVigencia() As Date
        Get
            DataVigencia = glfDataVigencia
        End Get
    End Property

    ''' <summary>
    ''' Returns True only when NaturezaDAO.Inicializar and the system-nature load both succeed. A
    ''' False from the system load exits with False. A False from NaturezaDAO.Inicializar falls
    ''' through to TrataErro, which calls Err.Raise with whatever Err currently holds.
    ''' </summary>
    Public Function Inicializar(parDataVigencia As Date, parDataVigenciaFim As Date, parTipoRelacionamento As enuTipoRelacionamento, Optional parOrigemRestosPagar As Boolean = False) As Boolean Implements INaturezaDespesaDAO.Inicializar
        On Error GoTo TrataErro

            glfDataVigencia = parDataVigencia
            glfDataVigenciaFim = parDataVigenciaFim
            glfTipoRelacionamento = parTipoRelacionamento
            glfOrigemRestosPagar = parOrigemRestosPagar
        glfOrigemNatureza = enuOrigemNatureza.Siconfi
        glfNaturezaDAO = New NaturezaDAO
        ' The NaturezaDAO is tied to Despesa, the reference date, the Siconfi origin and the
        ' relationship kind, so every SQL it produces is already scoped to them.
        If glfNaturezaDAO.Inicializar(enuTipoNatureza.Despesa, glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento) Then

            ' The system DAO receives the same dates, origin, kind and restos-a-pagar flag, so the
            ' cached system natures belong to the same vigência as this object.
            With New NaturezaDespesaSistemaDAO(glfDataVigencia, glfDataVigenciaFim, glfOrigemNatureza, glfTipoRelacionamento, glfOrigemRestosPagar, False)
                If Not .ObterNaturezas(enuTipoBusca.Todas, glfTodasNaturezasSistema) Then
                    Exit Function
                End If
            End With

            Inicializar = True
            Exit Function

        End If
TrataErro:
    Call Err.Raise(Err.Number, Err.Source, Err.Description)
    Exit Function


End Function
''' <summary>
''' Always replaces parNatureza with a new NaturezaDespesaSiconfi and fills it from the first row
''' returned for the code. Each row carries an ID_NATUREZA_RELACIONADA, so the loop walks every row
''' to gather NaturezasRelacionadas. An empty result still returns True, with an unfilled object.
''' When supConsultaSQL returns False, the current Err is raised instead of a False result.
''' </summary>
Public Function ObterNaturezaPorCodigo(parCodigoNatureza As String, parTipoBusca As enuTipoBusca, ByRef parNatureza As INaturezaNegocio, parMensagemErro As String, Optional parBuscaNaturezasRelacionadas As Boolean = True) As Boolean Implements INaturezaDespesaDAO.ObterNaturezaPorCodigo

        Dim wrkRecordSet                As DAORecordset
    Dim wrkContainerNatureza        As New clsContainer
    Dim wrkNaturezaRelacionada      As Integer
    Dim wrkNaturezaDespesaSistema   As NaturezaDespesaSistema
    ' Space-delimited list of ids already attached, seeded with one space so each id can be
    ' searched as " id ". After adding 12 it holds " 12 ". A later 12 finds " 12 " and is skipped,
    ' while 1 searches for " 1 " and is not confused with part of 12.
    Dim wrkNaturezasJaAdicionadas   As String = " "

        parNatureza = New NaturezaDespesaSiconfi
        ' The query comes from glfNaturezaDAO, so it uses the vigência, origin and kind fixed in
        ' Inicializar.
        If supConsultaSQL(glfNaturezaDAO.SQLObterNaturezaPorCodigo(parCodigoNatureza, parTipoBusca), 0, glbDataBasePAODBC, wrkRecordSet) Then
        wrkContainerNatureza.LoadFromRecordset(wrkRecordSet)

        ' Reads only the current row, which is the first one here.
        ' PreencherNaturezaUsandoContainer does nothing at EOF.
        PreencherNaturezaUsandoContainer(parNatureza, wrkContainerNatureza)

            If parBuscaNaturezasRelacionadas Then

                Do While Not wrkContainerNatureza.EOF

                    wrkNaturezaRelacionada = wrkContainerNatureza("ID_NATUREZA_RELACIONADA").AsInteger
                    ' Zero means the row has no link. Positive ids are looked up in the cached
                    ' list, and ids missing from that list are skipped silently.
                    If wrkNaturezaRelacionada > 0 Then
                        wrkNaturezaDespesaSistema = funObterNaturezaEmListaPorId(wrkNaturezaRelacionada, glfTodasNaturezasSistema)

                        If Not wrkNaturezaDespesaSistema Is Nothing Then
                            If InStr(wrkNaturezasJaAdicionadas, " " & wrkNaturezaRelacionada & " ") = 0 Then
                                ' The Collection key is the trimmed id text. The string check
                                ' above stops Add from raising on a duplicate key.
                                parNatureza.NaturezasRelacionadas.Add(wrkNaturezaDespesaSistema, Trim(wrkNaturezaRelacionada))
                                wrkNaturezasJaAdicionadas = wrkNaturezasJaAdicionadas & wrkNaturezaRelacionada & " "
                            End If

                        End If

                    End If

                    wrkContainerNatureza.MoveNext()
                Loop

            End If

            ObterNaturezaPorCodigo = True
        Else
        Call Err.Raise(Err.Number, Err.Source, Err.Description)
    End If

End Function

''' <summary>
''' Linear scan that returns the first element whose Natureza.IdNatureza equals parIdNatureza, or
''' Nothing when none matches. The loop casts each element to NaturezaDespesaSistema, so the list
''' must hold only that type. Any exception is re-raised through Err.
''' </summary>
Private Function funObterNaturezaEmListaPorId(parIdNatureza As Integer, parListaNaturezas As Collection) As NaturezaDespesaSistema
    Try

        For Each wrkNaturezaDespesaSistema As NaturezaDespesaSistema In parListaNaturezas
            If wrkNaturezaDespesaSistema.Natureza.IdNatureza = parIdNatureza Then
        
                funObterNaturezaEmListaPorId = wrkNaturezaDespesaSistema
                
                Exit Function
                
            End If
    
        Next
    Catch ex As Exception
        Call Err.Raise(Err.Number, Err.Source, Err.Description)
    End Try
 
End Function

''' <summary>
''' Keeps the first element seen for each CodigoNatureza and drops those whose Natureza is already
''' JaFoiGravada. It passes the inner Natureza objects, not the wrappers, to
''' NaturezaDAO.GravarListaNatureza. For codes A, B, A with B already saved, only the first A is
''' sent. A False from the DAO becomes a raised error.
''' </summary>
Public Function GravarListaNaturezaDespesaSiconfi(parNaturezas As Collection) As Boolean
    On Error GoTo TrataErro

    Dim wrkChaves          As Object = Nothing
    Dim wrkNatureza           As INaturezaNegocio
    Dim wrkNaturezasValidas As New Collection
    Dim wrkNaturezasUnicas  As VB6Dictionary


        wrkNaturezasUnicas = New VB6Dictionary

        ' Garante que só vão ser gravadas naturezas únicas (sem repetição de código)
        For Each wrkNatureza In parNaturezas
            If Not wrkNaturezasUnicas.Exists(wrkNatureza.Natureza.CodigoNatureza) Then
                wrkNaturezasUnicas.Add(wrkNatureza.Natureza.CodigoNatureza, wrkNatureza)
            End If
        Next

    ' Enumerating the dictionary yields its keys, so each element is read back through
    ' wrkNaturezasUnicas(wrkChaves).
    For Each wrkChaves In wrkNaturezasUnicas
        wrkNatureza = wrkNaturezasUnicas(wrkChaves)
        If Not wrkNatureza.Natureza.JaFoiGravada Then
            wrkNaturezasValidas.Add(wrkNatureza.Natureza)
            End If
        Next
    
    ' A False result jumps to TrataErro, which re-raises the current Err rather than returning
    ' False.
    If Not glfNaturezaDAO.GravarListaNatureza(wrkNaturezasValidas) Then
        GoTo TrataErro
    End If

    GravarListaNaturezaDespesaSiconfi = True
    Exit Function
TrataErro:
    Call Err.Raise(Err.Number, Err.Source, Err.Description)
    Resume
End Function

''' <summary>
''' Links one Siconfi nature to one system nature from glfDataVigencia onward. If the link in force
''' on that date already points to the same Siconfi nature, it returns True and writes nothing.
''' Otherwise it ends that link the day before glfDataVigencia, inserts the new link, and stops the
''' new link the day before the next later link starts. It returns False when a query or write step
''' fails.
''' </summary>
Public Function GravarRelacionamentoComNaturezaSistema(parNaturezaDespesaSiconfi As INaturezaNegocio, parNaturezaDespesaSistema As NaturezaDespesaSistema) As Boolean
    Const cteTabela As String = "NATUREZA_DESPESA_RELACIONAMENTO"
    On Error GoTo TrataErro

    Dim wrkSQL                    As String = ""
    Dim wrkRecordSet              As DAORecordset
    Dim wrkContainerDB            As clsContainerDB
    Dim wrkRelacionamentoID       As Integer
    Dim wrkCriptoGlobal           As CriptoGlobal
    Dim wrkDataFinalVigencia      As Date


        ' The inner query limits links to Siconfi-origin Despesa natures whose own vigência
        ' contains glfDataVigencia. The outer WHERE then keeps only links in force on that date
        ' for the given system nature.
        wrkSQL = "SELECT ID, " &
              "ID_NATUREZA, " &
              "ID_NATUREZA_DESPESA_TORRAVO, " &
              "DATA_INICIO_VIGENCIA, " &
              "DATA_FINAL_VIGENCIA, " &
              "BASE_ORIGEM, " &
              "CD_USUARIO, " &
              "DATA_ALTERACAO " &
              "FROM ( "
        wrkSQL = wrkSQL & _
              "                  SELECT                                                                        " &
              "                         REL.ID                                                                 " &
              "                       , REL.ID_NATUREZA                                                        " &
              "                       , REL.ID_NATUREZA_DESPESA_TORRAVO                                         " &
              "                       , REL.DATA_INICIO_VIGENCIA                                               " &
              "                       , REL.DATA_FINAL_VIGENCIA                                                " &
              "                       , REL.BASE_ORIGEM                                                        " &
              "                       , REL.CD_USUARIO                                                         " &
              "                       , REL.DATA_ALTERACAO                                                     " &
              "                    FROM " & glbPrefixoPPA & "ppa.dbo.NATUREZA_DESPESA_RELACIONAMENTO  Rel      " &
              "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA                         Nat      " &
              "                      on Rel.ID_NATUREZA             = Nat.ID                                   " &
              "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_NIVEL                   Niv      " &
              "                      on Nat.ID_NATUREZA_NIVEL       = Niv.ID                                   " &
              "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_VIGENCIA                Vig      " &
              "                      on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID                                   " &
              "                     AND " & funSQLAjustaData(glfDataVigencia) & "                              " &
              "                         BETWEEN Vig.DATA_INICIO_VIGENCIA                                       " &
              "                             AND Vig.DATA_FINAL_VIGENCIA                                        " &
              "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO_ORIGEM             TpOrig   " &
              "                      on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID                                " &
              "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_ORIGEM                  Origem   " &
              "                      on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID                                " &
              "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO                    Tipo     " &
              "                      on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID                                    " &
              "                   WHERE 1=1                                                                    " &
              "                     and Origem.ID = " & CInt(glfOrigemNatureza) & "                                  " &
              "                     and Tipo.ID = " & enuTipoNatureza.Despesa & "              "

        ' Uses the same BASE_ORIGEM as the insert below, so the lookup and the new row are the
        ' same kind of link.
        If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
            wrkSQL = wrkSQL & "    and Rel.BASE_ORIGEM = 'N' "
        Else
            wrkSQL = wrkSQL & "    and Rel.BASE_ORIGEM = 'S' "
        End If

        ' The system nature id is concatenated into the SQL text as a trimmed number.
        wrkSQL = wrkSQL & _
              "            ) Rel " & _
              " WHERE " & funSQLAjustaData(glfDataVigencia) & " BETWEEN DATA_INICIO_VIGENCIA AND DATA_FINAL_VIGENCIA" & _
              " AND ID_NATUREZA_DESPESA_TORRAVO = " & Trim(parNaturezaDespesaSistema.Natureza.IdNatureza)

        If Not supConsultaSQL(wrkSQL, 0, glbDataBasePAODBC, wrkRecordSet) Then
            Exit Function
        End If


        wrkRelacionamentoID = 0
        ' Only the first row is examined. The same Siconfi id means there is nothing to change; a
        ' different id is kept so its vigência can be closed.
        If Not wrkRecordSet.EOF Then
            If wrkRecordSet("ID_NATUREZA").Value = parNaturezaDespesaSiconfi.Natureza.IdNatureza Then
                GravarRelacionamentoComNaturezaSistema = True
                Exit Function
            Else
                wrkRelacionamentoID = wrkRecordSet("Id").Value
            End If
        End If

        ' The CriptoGlobal object is prepared before the transaction, and each Executar below is
        ' followed by its backup step.
        wrkCriptoGlobal = New CriptoGlobal
        wrkCriptoGlobal.Inicializar(enuCriptoTabela.NatudezaDespesaRelacionamento)

        wrkContainerDB = New clsContainerDB
        wrkContainerDB.Inicializar(cteTabela, VBLibrary.fraMsc, SULibrary.TipoParametro.Tabela)
        wrkContainerDB.GeraId = True
        wrkContainerDB.CamposChave = "ID"

        ' Commit happens only after the insert and its backup succeed. The TrataErro path returns
        ' False without calling sugCommitTrans.
        sugBeginTrans()

        'Se achou um relacionamento, termina a vigencia dele
        If wrkRelacionamentoID > 0 Then

            wrkContainerDB.Servico = enumContainerDBServico.enuUpdate
            ' Loading the found row gives the update all current columns. Only the ID, end date,
            ' user and change time are overwritten.
            wrkContainerDB.Data.LoadFromRecordset(wrkRecordSet)

            wrkContainerDB("ID").AsInteger = wrkRelacionamentoID
            ' The old link now ends the day before the new one starts, so the two ranges meet
            ' without overlapping.
            wrkContainerDB("DATA_FINAL_VIGENCIA").AsDate = VB6VariantMethods.DateAdd6("D", -1, glfDataVigencia)
            ' The user code is written zero-padded to seven digits, so 42 becomes 0000042.
            wrkContainerDB("CD_USUARIO").AsString = Format(glbcdUsuarioAutentica, "0000000")
            wrkContainerDB("DATA_ALTERACAO").AsDate = Date.Now

            If Not wrkContainerDB.Executar() Then
                GoTo TrataErro
            End If

            ' On Error GoTo TrataErro traps this Err.Raise, so the caller gets False instead of an
            ' exception.
            If Not wrkCriptoGlobal.GeraEstruturaBackupPeloContainerDBOriginalGravado(wrkContainerDB) Then
                Call Err.Raise(9991, "NaturezaDespSiconfiDAO", "Falha inesperada durante a atualização da integridade")
                GoTo TrataErro
            End If

        End If


        ' Finds the earliest start among later links for the same system nature, meaning links
        ' that start strictly after glfDataVigencia. It applies the same origin, type and
        ' BASE_ORIGEM filters as the first query. MIN without GROUP BY always yields one row,
        ' which is NULL when no later link exists.
        wrkSQL = "SELECT MIN(DATA_INICIO_VIGENCIA) DATA_INICIO_VIGENCIA FROM (                                                                        "
        wrkSQL = wrkSQL & _
              "                  SELECT                                                                        " &
              "                         ID_NATUREZA_DESPESA_TORRAVO                                             " &
              "                       , REL.DATA_INICIO_VIGENCIA                                               " &
              "                       , REL.DATA_FINAL_VIGENCIA                                                " &
              "                    FROM " & glbPrefixoPPA & "ppa.dbo.NATUREZA_DESPESA_RELACIONAMENTO  Rel      " &
              "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA                         Nat      " &
              "                      on Rel.ID_NATUREZA             = Nat.ID                                   " &
              "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_NIVEL                   Niv      " &
              "                      on Nat.ID_NATUREZA_NIVEL       = Niv.ID                                   " &
              "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_VIGENCIA                Vig      " &
              "                      on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID                                   " &
              "                     AND " & funSQLAjustaData(glfDataVigencia) & "                              " &
              "                         BETWEEN Vig.DATA_INICIO_VIGENCIA                                       " &
              "                             AND Vig.DATA_FINAL_VIGENCIA                                        " &
              "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO_ORIGEM             TpOrig   " &
              "                      on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID                                " &
              "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_ORIGEM                  Origem   " &
              "                      on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID                                " &
              "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO                    Tipo     " &
              "                      on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID                                    " &
              "                   WHERE 1=1                                                                    " &
              "                     and Origem.ID = " & CInt(glfOrigemNatureza) & "                                  " &
              "                     and Tipo.ID = " & enuTipoNatureza.Despesa & "              "

        If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
            wrkSQL = wrkSQL & "    and Rel.BASE_ORIGEM = 'N' "
        Else
            wrkSQL = wrkSQL & "    and Rel.BASE_ORIGEM = 'S' "
        End If

        wrkSQL = wrkSQL & _
              "            ) REL " & _
              " WHERE DATA_INICIO_VIGENCIA > " & funSQLAjustaData(glfDataVigencia) & " AND ID_NATUREZA_DESPESA_TORRAVO = " & Trim(parNaturezaDespesaSistema.Natureza.IdNatureza)

        If Not supConsultaSQL(wrkSQL, 0, glbDataBasePAODBC, wrkRecordSet) Then
            Exit Function
        End If

        ' With no later link, the new link runs to the far-future date written in code. Otherwise
        ' it stops one day before the later link begins: a later link starting on day 10 makes the
        ' new one end on day 9.
        If IsNull(wrkRecordSet("DATA_INICIO_VIGENCIA").Value) Then
            wrkDataFinalVigencia = VB6Methods.CDate6("31/12/2999")
        Else
            wrkDataFinalVigencia = VB6VariantMethods.DateAdd6("D", -1, wrkRecordSet("DATA_INICIO_VIGENCIA").Value)
        End If

        ' The container is reused, and switching Servico to insert makes the next Executar add a
        ' row with the fields set below.
        wrkContainerDB.Servico = enumContainerDBServico.enuInsert
        wrkContainerDB("ID_NATUREZA").AsInteger = parNaturezaDespesaSiconfi.Natureza.IdNatureza
        wrkContainerDB("ID_NATUREZA_DESPESA_TORRAVO").AsInteger = parNaturezaDespesaSistema.Natureza.IdNatureza
        wrkContainerDB("DATA_INICIO_VIGENCIA").AsDate = glfDataVigencia
        wrkContainerDB("DATA_FINAL_VIGENCIA").AsDate = wrkDataFinalVigencia
        wrkContainerDB("DATA_ALTERACAO").AsDate = Date.Now
        wrkContainerDB("CD_USUARIO").AsString = Format(glbcdUsuarioAutentica, "0000000")
        ' The BASE_ORIGEM value matches the filter used by both lookups above.
        If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
            wrkContainerDB("BASE_ORIGEM").AsString = "N"
        Else
            wrkContainerDB("BASE_ORIGEM").AsString = "S"
        End If

        ' This is the only path that commits and returns True once a write has begun.
        If wrkContainerDB.Executar() Then

            If Not wrkCriptoGlobal.GeraEstruturaBackupPeloContainerDBOriginalGravado(wrkContainerDB) Then
                Call Err.Raise(9991, "NaturezaDespSiconfiDAO", "Falha inesperada durante a atualização da integridade")
                GoTo TrataErro
            End If

            sugCommitTrans()
            GravarRelacionamentoComNaturezaSistema = True
            Exit Function
        End If

        GoTo TrataErro

TrataErro:
    ' Error exit: the container is released and the function keeps its default False.
    wrkContainerDB = Nothing

    Exit Function

End Function

''' <summary>
''' Removes backup rows whose ID no longer exists in NATUREZA_DESPESA_RELACIONAMENTO. Each delete
''' method runs it right after its own delete, so the backups track the main table.
''' </summary>
Private Function SQLExcluirRelacionamentoBackup() As String

    SQLExcluirRelacionamentoBackup = "DELETE FROM NATUREZA_DESPESA_RELACIONAMENTO_BACKUP       " _
                                   & "  WHERE ID NOT IN (SELECT ID FROM NATUREZA_DESPESA_RELACIONAMENTO) "

End Function

''' <summary>
''' Base DELETE for links on Siconfi-origin Despesa natures whose nature vigência contains
''' glfDataVigencia, optionally filtered by the BASE_ORIGEM that matches glfTipoRelacionamento. It
''' ends inside the WHERE clause, so callers can append AND conditions such as the link's own date
''' range. The table names carry no glbPrefixoPPA prefix, so the statement resolves them in the
''' connection's current database.
''' </summary>
Private Function SQLExcluirRelacionamento(parVerificarBaseOrigem As Boolean) As String

    Dim wrkSQL As String = ""

    wrkSQL = "DELETE NATUREZA_DESPESA_RELACIONAMENTO                   "
    wrkSQL = wrkSQL & "   From NATUREZA_DESPESA_RELACIONAMENTO          REL    "
    wrkSQL = wrkSQL & "   Join NATUREZA                                 Nat    "
    wrkSQL = wrkSQL & "     on Rel.ID_NATUREZA             = Nat.ID            "
    wrkSQL = wrkSQL & "   Join NATUREZA_NIVEL                           Niv    "
    wrkSQL = wrkSQL & "     on Nat.ID_NATUREZA_NIVEL       = Niv.ID            "
    wrkSQL = wrkSQL & "   Join NATUREZA_VIGENCIA                        Vig    "
    wrkSQL = wrkSQL & "     on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID            "
    wrkSQL = wrkSQL & "    AND " & funSQLAjustaData(glfDataVigencia) & "       "
    wrkSQL = wrkSQL & "        BETWEEN Vig.DATA_INICIO_VIGENCIA                "
    wrkSQL = wrkSQL & "            AND Vig.DATA_FINAL_VIGENCIA                 "
    wrkSQL = wrkSQL & "   Join NATUREZA_TIPO_ORIGEM                     TpOrig "
    wrkSQL = wrkSQL & "     on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID         "
    wrkSQL = wrkSQL & "   Join NATUREZA_ORIGEM                          Origem "
    wrkSQL = wrkSQL & "     on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID         "
    wrkSQL = wrkSQL & "   Join NATUREZA_TIPO                            Tipo   "
    wrkSQL = wrkSQL & "     on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID             "

    wrkSQL = wrkSQL & "  Where 1 = 1 "

    wrkSQL = wrkSQL & "    And Tipo.ID = " & enuTipoNatureza.Despesa
    wrkSQL = wrkSQL & " And Origem.ID = " & enuOrigemNatureza.Siconfi

    If parVerificarBaseOrigem Then

        If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
            wrkSQL = wrkSQL & " And Rel.BASE_ORIGEM = 'N' "
        Else
            wrkSQL = wrkSQL & "    AND Rel.BASE_ORIGEM = 'S' "
        End If

    End If

    SQLExcluirRelacionamento = wrkSQL

End Function

''' <summary>
''' Deletes links of the current BASE_ORIGEM on natures in force at glfDataVigencia, whatever the
''' link's own start and end dates, then purges orphaned backups. If the first delete fails, the
''' purge is skipped and the result is False.
''' </summary>
Public Function ExcluirRelacionamentoComNaturezaSistemaTodasVigencias() As Boolean
    


    If Not supExecutaSQL(SQLExcluirRelacionamento(True), 0, glbDataBasePAODBC) Then
        Exit Function
    End If

    If Not supExecutaSQL(SQLExcluirRelacionamentoBackup(), 0, glbDataBasePAODBC) Then
        Exit Function
    End If

    ExcluirRelacionamentoComNaturezaSistemaTodasVigencias = True

End Function

''' <summary>
''' Same as the all-vigências delete, but it also requires the link itself to be in force on
''' glfDataVigencia.
''' </summary>
Public Function ExcluirRelacionamentoComNaturezaSistema() As Boolean
    Const pcteQuery As String = " AND NOT EXISTS ( SELECT DISTINCT SD.idNaturezaDespesa FROM "

    Dim wrkSQL As String = ""

    wrkSQL = SQLExcluirRelacionamento(True)

    ' The date condition on the link is appended after the base WHERE, so it combines with the
    ' BASE_ORIGEM filter by AND.
    wrkSQL = wrkSQL & " AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN Rel.DATA_INICIO_VIGENCIA AND Rel.DATA_FINAL_VIGENCIA "

    ' When the monthly-closing status for UG 1 and glbExercicio returns any entries, links are
    ' kept if their system nature appears in SaldoDespesaDAO's blocked-months query. Only links of
    ' natures absent from those balances are deleted.
    If New clsEncerramentoMensal().ObterStatusEncerramentoporUG(1, glbExercicio).Count > 0 Then
        wrkSQL = wrkSQL &
            pcteQuery & "                  (" & New SaldoDespesaDAO().SQLValoresTabelaSaldoMesesBloqueados & " ) SD " &
            "                  WHERE SD.idNaturezaDespesa = Rel.ID_NATUREZA_DESPESA_TORRAVO ) "
    End If

    If Not supExecutaSQL(wrkSQL, 0, glbDataBasePAODBC) Then
        Exit Function
    End If

    wrkSQL = SQLExcluirRelacionamentoBackup()
    If Not supExecutaSQL(wrkSQL, 0, glbDataBasePAODBC) Then
        Exit Function
    End If

    ExcluirRelacionamentoComNaturezaSistema = True

End Function

''' <summary>
''' Ignores glfTipoRelacionamento and deletes only 'S' links in force on glfDataVigencia, then
''' purges orphaned backups. 'N' links are never touched by this method.
''' </summary>
Public Function ExcluirRelacionamentoComNaturezaSistemaBaseOrigem() As Boolean
    
    If Not supExecutaSQL(SQLExcluirRelacionamento(False) _
                         & " AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN Rel.DATA_INICIO_VIGENCIA AND Rel.DATA_FINAL_VIGENCIA " _
                         & " AND Rel.BASE_ORIGEM = 'S' ", 0, glbDataBasePAODBC) Then
        Exit Function
    End If

    If Not supExecutaSQL(SQLExcluirRelacionamentoBackup(), 0, glbDataBasePAODBC) Then
        Exit Function
    End If

    ExcluirRelacionamentoComNaturezaSistemaBaseOrigem = True

End Function

''' <summary>
''' Counts 'N' links in force on glfDataVigencia for Siconfi-origin natures in force on that date.
''' Unlike the other link queries, it does not join NATUREZA_TIPO or follow glfTipoRelacionamento. A
''' failed query returns False.
''' </summary>
Public Function ExisteNaturezaRelacionada() As Boolean


        Dim wrkRecordSet As DAORecordset
        Dim wrkSQL       As String = ""

    wrkSQL = "SELECT COUNT(ID_NATUREZA) CONTADOR " & _
             "   from                                                 " & _
             "        NATUREZA_DESPESA_RELACIONAMENTO          Rel    " & _
             "   join NATUREZA                                 Nat    " & _
             "     on Rel.ID_NATUREZA             = Nat.ID            " & _
             "   join NATUREZA_NIVEL                           Niv    " & _
             "     on Nat.ID_NATUREZA_NIVEL       = Niv.ID            " & _
             "   join NATUREZA_VIGENCIA                        Vig    " & _
             "     on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID            " & _
             "    AND " & funSQLAjustaData(glfDataVigencia) & "       " & _
             "        BETWEEN Vig.DATA_INICIO_VIGENCIA                " & _
             "            AND Vig.DATA_FINAL_VIGENCIA                 " & _
             "   join NATUREZA_TIPO_ORIGEM                     TpOrig " & _
             "     on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID         " & _
             "   join NATUREZA_ORIGEM                          Origem " & _
             "     on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID         " & _
             "  WHERE " & funSQLAjustaData(glfDataVigencia) & " BETWEEN Rel.DATA_INICIO_VIGENCIA AND Rel.DATA_FINAL_VIGENCIA " & _
             "    and Origem.ID = " & enuOrigemNatureza.Siconfi & "       " & _
             "    and Rel.BASE_ORIGEM = 'N' "

    If Not supConsultaSQL(wrkSQL, 0, glbDataBasePAODBC, wrkRecordSet) Then
        Exit Function
    End If

    ExisteNaturezaRelacionada = wrkRecordSet("CONTADOR").Value > 0

End Function

''' <summary>
''' Copies each 'S' link in force on glfDataVigencia as an 'N' link with the same natures and dates,
''' stamped with the current user and time. With parNaoRelacionaNaturezasSistemacomMovto set, it
''' skips system natures that already have an 'N' link in force within the same nature vigência.
''' With no rows, nothing is written, no transaction opens, and the result is True.
''' </summary>
Public Function GerarRelacionamentoPelaBaseOrigem(parNaoRelacionaNaturezasSistemacomMovto As Boolean) As Boolean
    Const cteTabela As String = "NATUREZA_DESPESA_RELACIONAMENTO"


        Dim wrkSQL As AutoStringBuilder = String.Empty
    Dim wrkRecordSet As DAORecordset
    Dim wrkContainerDB As clsContainerDB = New clsContainerDB

    wrkSQL = " SELECT REL.ID, "
    wrkSQL = wrkSQL & "     REL.ID_NATUREZA, "
    wrkSQL = wrkSQL & "     REL.ID_NATUREZA_DESPESA_TORRAVO, "
    wrkSQL = wrkSQL & "     REL.DATA_INICIO_VIGENCIA, "
    wrkSQL = wrkSQL & "     REL.DATA_FINAL_VIGENCIA, "
    wrkSQL = wrkSQL & "     REL.DATA_ALTERACAO, "
    wrkSQL = wrkSQL & "     REL.CD_USUARIO, "
    wrkSQL = wrkSQL & "     REL.BASE_ORIGEM, "
    wrkSQL = wrkSQL & "     REL.DSHASH "
    wrkSQL = wrkSQL & " FROM NATUREZA_DESPESA_RELACIONAMENTO REL, "
    wrkSQL = wrkSQL & "     NATUREZA NAT, "
    wrkSQL = wrkSQL & "     NATUREZA_NIVEL NIV, "
    wrkSQL = wrkSQL & "     NATUREZA_VIGENCIA VIG, "
    wrkSQL = wrkSQL & "     NATUREZA_TIPO_ORIGEM TIP "
    wrkSQL = wrkSQL & " WHERE REL.ID_NATUREZA = NAT.ID "
    wrkSQL = wrkSQL & "   AND NAT.ID_NATUREZA_NIVEL = NIV.ID "
    wrkSQL = wrkSQL & "   AND NIV.ID_NATUREZA_VIGENCIA = VIG.ID "
    wrkSQL = wrkSQL & "   AND VIG.ID_NATUREZA_TIPO_ORIGEM = TIP.ID "
    wrkSQL = wrkSQL & "   AND TIP.ID_NATUREZA_ORIGEM = " & enuOrigemNatureza.Siconfi
    ' Two separate date conditions apply: the link must be in force on the reference date, and so
    ' must the vigência of its Siconfi nature.
    wrkSQL = wrkSQL & "   AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN REL.DATA_INICIO_VIGENCIA AND REL.DATA_FINAL_VIGENCIA "
    wrkSQL = wrkSQL & "   AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN VIG.DATA_INICIO_VIGENCIA AND VIG.DATA_FINAL_VIGENCIA "
    wrkSQL = wrkSQL & "   AND REL.BASE_ORIGEM = 'S' "

    If parNaoRelacionaNaturezasSistemacomMovto Then

        ' The subquery is correlated on both the system nature id and VIG.ID. An 'N' link on a
        ' nature from another vigência does not block the copy.
        wrkSQL = wrkSQL & " AND NOT EXISTS ( SELECT 1 "
        wrkSQL = wrkSQL & "                  FROM NATUREZA_DESPESA_RELACIONAMENTO RELN, "
        wrkSQL = wrkSQL & "                       NATUREZA NATN, "
        wrkSQL = wrkSQL & "                       NATUREZA_NIVEL NIVN "
        wrkSQL = wrkSQL & "                  WHERE RELN.ID_NATUREZA_DESPESA_TORRAVO = REL.ID_NATUREZA_DESPESA_TORRAVO  "
        wrkSQL = wrkSQL & "                    AND RELN.ID_NATUREZA = NATN.ID "
        wrkSQL = wrkSQL & "                    AND NATN.ID_NATUREZA_NIVEL = NIVN.ID "
        wrkSQL = wrkSQL & "                    AND NIVN.ID_NATUREZA_VIGENCIA = VIG.ID "
        wrkSQL = wrkSQL & "                    AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN RELN.DATA_INICIO_VIGENCIA AND RELN.DATA_FINAL_VIGENCIA "
        wrkSQL = wrkSQL & "                    AND RELN.BASE_ORIGEM = 'N' )"

    End If

    If Not supConsultaSQL(wrkSQL, 0, glbDataBasePAODBC, wrkRecordSet) Then
        Exit Function
    End If

    If Not wrkRecordSet.EOF Then

        wrkContainerDB = New clsContainerDB
        wrkContainerDB.Inicializar(cteTabela, VBLibrary.fraMsc, SULibrary.TipoParametro.Tabela)
        wrkContainerDB.GeraId = True
        wrkContainerDB.CamposChave = "ID"
        wrkContainerDB.Servico = enumContainerDBServico.enuInsert

        ' The recordset rows become the container data under insert service, so Executar writes
        ' them as new rows. The loop only overwrites the stamp fields and BASE_ORIGEM on each row.
        wrkContainerDB.Data.LoadFromRecordset(wrkRecordSet)

        wrkContainerDB.Data.MoveFirst()

        Do While Not wrkContainerDB.Data.EOF

            wrkContainerDB("DATA_ALTERACAO").AsDate = Date.Now
            wrkContainerDB("CD_USUARIO").AsString = Format(glbcdUsuarioAutentica, "0000000")
            wrkContainerDB("BASE_ORIGEM").AsString = "N"

            wrkContainerDB.Data.MoveNext()

        Loop

        ' The transaction starts after the rows are prepared. It is committed only if the insert
        ' and the CriptoGlobal backup both succeed; an Executar failure exits with False without
        ' committing.
        sugBeginTrans()

        If Not wrkContainerDB.Executar() Then
            GerarRelacionamentoPelaBaseOrigem = False

            Exit Function
        End If

        Dim wrkCriptoGlobal As CriptoGlobal
        wrkCriptoGlobal = New CriptoGlobal
        wrkCriptoGlobal.Inicializar(enuCriptoTabela.NatudezaDespesaRelacionamento)

        If Not wrkCriptoGlobal.GeraEstruturaBackupPeloContainerDBOriginalGravado(wrkContainerDB) Then
            Call Err.Raise(9991, "NaturezaDespSiconfiDAO", "Falha inesperada durante a atualização da integridade")
            GerarRelacionamentoPelaBaseOrigem = False

            Exit Function
        End If

        sugCommitTrans()

    End If

    GerarRelacionamentoPelaBaseOrigem = True

End Function

''' <summary>
''' Only valid when appended to a query that exposes alias N with a CODIGO column.
''' </summary>
Private Function SQLOrdenacaoNaturezas() As String

    SQLOrdenacaoNaturezas = " ORDER BY N.CODIGO "

End Function

''' <summary>
''' Builds a separate NaturezaDAO with this object's settings instead of using glfNaturezaDAO. Pass
''' ordenarConsulta False when the result is embedded as a derived table, as
''' SQLObterRelacionamentosParaCopia does, because SQL Server rejects ORDER BY in a derived table
''' without TOP.
''' </summary>
Public Function SQLObterTodasNaturezas(Optional ordenarConsulta As Boolean = True) As String

    Dim wrkNaturezaDAO As New NaturezaDAO

    wrkNaturezaDAO.Inicializar(enuTipoNatureza.Despesa, glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento)
    SQLObterTodasNaturezas = wrkNaturezaDAO.SQLObterTodasNaturezas

    If ordenarConsulta Then
        SQLObterTodasNaturezas = SQLObterTodasNaturezas & vbCrLf & SQLOrdenacaoNaturezas()
    End If

End Function

''' <summary>
''' Same pattern as SQLObterTodasNaturezas, but with no ordering option.
''' </summary>
Public Function SQLObterTodasNaturezasAnaliticas() As String

    Dim wrkNaturezaDAO As New NaturezaDAO

    wrkNaturezaDAO.Inicializar(enuTipoNatureza.Despesa, glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento)
    SQLObterTodasNaturezasAnaliticas = wrkNaturezaDAO.SQLObterTodasNaturezasAnaliticas

End Function

''' <summary>
''' Copies the container's current row into the nature's Natureza and does nothing at EOF.
''' EhUltimoNivel is True only when Tipo is "A".
''' </summary>
Private Sub PreencherNaturezaUsandoContainer(parNaturezaDespesaSiconfi As INaturezaNegocio, parContainerNatureza As clsContainer)

    If Not parContainerNatureza.EOF Then
        parNaturezaDespesaSiconfi.Natureza.IdNatureza = parContainerNatureza("NATUREZAID").AsInteger
        parNaturezaDespesaSiconfi.Natureza.CodigoNatureza = parContainerNatureza("Codigo").AsString
        parNaturezaDespesaSiconfi.Natureza.Descricao = parContainerNatureza("Descricao").AsString
        parNaturezaDespesaSiconfi.Natureza.Ativada = parContainerNatureza("Ativada").AsString
        parNaturezaDespesaSiconfi.Natureza.IdNaturezaNivel = parContainerNatureza("NATUREZANIVELID").AsInteger
        parNaturezaDespesaSiconfi.Natureza.Tipo = parContainerNatureza("Tipo").AsString
        parNaturezaDespesaSiconfi.Natureza.EhUltimoNivel = parContainerNatureza("Tipo").AsString = "A"
    End If

End Sub

''' <summary>
''' Appends Siconfi natures to parNaturezas, keyed by trimmed NATUREZAID, in order of first
''' appearance. One nature can span several rows, so wrkNaturezas maps each id to the object already
''' built, and later rows only add relations. A failed query or any trapped error closes the
''' recordset and re-raises.
''' </summary>
Public Function ObterNaturezas(parTipoBusca As enuTipoBusca, parNivelNatureza As enuNivelNatureza, parNaturezas As Collection, Optional ByRef parMensagem As String = "") As Boolean Implements INaturezaDespesaDAO.ObterNaturezas

    On Error GoTo TrataErro

        Dim wrkRecordSet                As DAORecordset
        Dim wrkNaturezas                As New VB6Dictionary
        Dim wrkChave                    As String = ""
        Dim wrkContainerNatureza        As New clsContainer   'SULibrary
        Dim wrkNaturezaDespesaSistema   As NaturezaDespesaSistema
        Dim wrkNaturezaDespesaSiconfi   As INaturezaNegocio
        Dim wrkNaturezaDAO    As NaturezaDAO
        Dim wrkNaturezaRelacionada As Integer
        Dim wrkNaturezasJaAdicionadas   As String = " "

        wrkNaturezaDAO = New NaturezaDAO

        If Not wrkNaturezaDAO.Inicializar(enuTipoNatureza.Despesa, DataVigencia, glfOrigemNatureza, glfTipoRelacionamento) Then
            GoTo TrataErro
        End If

        If supConsultaSQL(wrkNaturezaDAO.SQLObterNaturezas(parTipoBusca, parNivelNatureza, False), 0, glbDataBasePAODBC, wrkRecordSet) Then

            wrkContainerNatureza.LoadFromRecordset(wrkRecordSet)

            Do While Not wrkContainerNatureza.EOF

                ' wrkChave is a String, so the integer id is turned into text. That text is the
                ' dictionary key and, trimmed, the Collection key. If parNaturezas already holds
                ' that key, Collection.Add raises.
                wrkChave = wrkContainerNatureza("NATUREZAID").AsInteger

                If Not wrkNaturezas.Exists(wrkChave) Then
                    wrkNaturezaDespesaSiconfi = New NaturezaDespesaSiconfi
                    ' The nature is initialised with the reference date before its fields are
                    ' filled from the row.
                    wrkNaturezaDespesaSiconfi.Natureza.Inicializar(DataVigencia)
                    PreencherNaturezaUsandoContainer(wrkNaturezaDespesaSiconfi, wrkContainerNatureza)
                    parNaturezas.Add(wrkNaturezaDespesaSiconfi, Trim(wrkChave))
                    wrkNaturezas.Add(wrkChave, wrkNaturezaDespesaSiconfi)
                End If
                ' Every row, new or repeated, is handled through the single object stored for its
                ' id.
                wrkNaturezaDespesaSiconfi = wrkNaturezas(wrkChave)

                wrkNaturezaRelacionada = wrkContainerNatureza("ID_NATUREZA_RELACIONADA").AsInteger
                If wrkNaturezaRelacionada > 0 Then
                    wrkNaturezaDespesaSistema = funObterNaturezaEmListaPorId(wrkNaturezaRelacionada, glfTodasNaturezasSistema)
                Else
                    wrkNaturezaDespesaSistema = Nothing
                End If

                ' The dedup list is shared by all natures in this loop, so each system nature id
                ' is attached to at most one Siconfi nature in the result: the first whose row
                ' names it.
                If Not wrkNaturezaDespesaSistema Is Nothing Then
                    If InStr(wrkNaturezasJaAdicionadas, " " & wrkNaturezaRelacionada & " ") = 0 Then
                        wrkNaturezaDespesaSiconfi.NaturezasRelacionadas.Add(wrkNaturezaDespesaSistema, Trim(wrkNaturezaRelacionada))
                        wrkNaturezasJaAdicionadas = wrkNaturezasJaAdicionadas & wrkNaturezaRelacionada & " "
                    End If
                End If

                wrkContainerNatureza.MoveNext()

            Loop

            wrkRecordSet.Close()

        Else

            GoTo TrataErro

        End If

        ObterNaturezas = True

        Exit Function
TrataErro:
        wrkRecordSet.Close()

    Call Err.Raise(Err.Number, Err.Source, Err.Description)
    Resume
End Function

''' <summary>
''' True when at least one NATUREZA_OCORRENCIA row belongs to a Siconfi-origin Despesa nature in
''' force on glfDataVigencia; TOP 1 stops at the first match. A failed query returns False.
''' </summary>
Public Function existeOcorrenciaCadastrada() As Boolean

    Dim wrkSQL        As String
    Dim wrkRecordset  As DAORecordset

    wrkSQL = "SELECT TOP 1 1" &
               " FROM NATUREZA_OCORRENCIA ocorrencia" &
               " JOIN NATUREZA Nat ON ocorrencia.ID_NATUREZA = Nat.ID" &
               " JOIN NATUREZA_NIVEL Niv ON Nat.ID_NATUREZA_NIVEL = Niv.ID" &
               " JOIN NATUREZA_VIGENCIA Vig ON Niv.ID_NATUREZA_VIGENCIA = Vig.ID" &
               "                           AND " & funSQLAjustaData(glfDataVigencia) & "       " &
               "                               BETWEEN Vig.DATA_INICIO_VIGENCIA                " &
               "                                   AND Vig.DATA_FINAL_VIGENCIA                 " &
               " JOIN NATUREZA_TIPO_ORIGEM TpOrig ON vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID" &
               " JOIN NATUREZA_ORIGEM Origem ON TpOrig.ID_NATUREZA_ORIGEM = Origem.ID" &
               " JOIN NATUREZA_TIPO Tipo ON TpOrig.ID_NATUREZA_TIPO = Tipo.ID" &
               " WHERE Origem.ID = " & enuOrigemNatureza.Siconfi &
               "   AND Tipo.ID = " & enuTipoNatureza.Despesa

    If supConsultaSQL(wrkSQL, 128, glbDataBasePAODBC, wrkRecordset) Then
        existeOcorrenciaCadastrada = Not wrkRecordset.EOF
    End If

End Function

''' <summary>
''' Closes links that began before the current exercise. For a reference date in year Y, the new end
''' is 31 December of Y-1. Links of the current BASE_ORIGEM that are in force on glfDataVigencia and
''' start strictly before that end receive it as DATA_FINAL_VIGENCIA. A link starting on that last
''' day is left alone. No transaction is opened here.
''' </summary>
Public Function FinalizaVigenciaExercicioAnterior() As Boolean

    Dim wrkSQL                      As String = ""
    Dim wrkContainerDB              As clsContainerDB
    Dim wrkCriptoGlobal             As CriptoGlobal
    Dim wrkDataFinalNovaVigencia    As Date

    wrkDataFinalNovaVigencia = New Date(glfDataVigencia.Year - 1, 12, 31)

    wrkCriptoGlobal = New CriptoGlobal
    wrkCriptoGlobal.Inicializar(enuCriptoTabela.NatudezaDespesaRelacionamento)


    ' SELECT * on NDR is filtered through EXISTS on the same table by ID, so the container holds
    ' complete rows for the update.
    wrkSQL = "  SELECT *                                                                                       " &
             " FROM   NATUREZA_DESPESA_RELACIONAMENTO NDR                                                     " &
             " WHERE  EXISTS (  Select 1                                                                      " &
             "                    FROM " & glbPrefixoPPA & "ppa.dbo.NATUREZA_DESPESA_RELACIONAMENTO  Rel      " &
             "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA                         Nat      " &
             "                      on Rel.ID_NATUREZA             = Nat.ID                                   " &
             "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_NIVEL                   Niv      " &
             "                      on Nat.ID_NATUREZA_NIVEL       = Niv.ID                                   " &
             "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_VIGENCIA                Vig      " &
             "                      on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID                                   " &
             "                     And " & funSQLAjustaData(glfDataVigencia) & "                              " &
             "                         BETWEEN VIG.DATA_INICIO_VIGENCIA And VIG.DATA_FINAL_VIGENCIA           " &
             "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO_ORIGEM             TpOrig   " &
             "                      on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID                                " &
             "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_ORIGEM                  Origem   " &
             "                      on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID                                " &
             "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO                    Tipo     " &
             "                      on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID                                    " &
             "                   WHERE 1=1                                                                    " &
             "                     And Origem.ID = " & CInt(glfOrigemNatureza) & "                                  " &
             "                     And Tipo.ID = " & enuTipoNatureza.Despesa & "              "

    If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
        wrkSQL = wrkSQL & " And Rel.BASE_ORIGEM = 'N' "
    Else
        wrkSQL = wrkSQL & " and Rel.BASE_ORIGEM = 'S' "
    End If


    ' After the update, the selected links no longer cover glfDataVigencia, so running this again
    ' finds none of them.
    wrkSQL = wrkSQL &
             "                     AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN Rel.DATA_INICIO_VIGENCIA AND Rel.DATA_FINAL_VIGENCIA " &
             "                     AND " & funSQLAjustaData(wrkDataFinalNovaVigencia) & " > Rel.DATA_INICIO_VIGENCIA" &
             "                     AND NDR.ID = Rel.ID  )"

    wrkContainerDB = New clsContainerDB
    wrkContainerDB.Inicializar("NATUREZA_DESPESA_RELACIONAMENTO", VBLibrary.fraMsc, SULibrary.TipoParametro.Tabela)

    wrkContainerDB.GeraId = True
    wrkContainerDB.CamposChave = "ID"
    wrkContainerDB.Servico = enumContainerDBServico.enuUpdate
    If Not wrkContainerDB.Data.LoadFromSQL(wrkSQL,
                                               glbDataBasePAODBC, 0, False) Then

        FinalizaVigenciaExercicioAnterior = False
        Exit Function
    End If

    ' Every loaded row gets the same end date before a single Executar writes them.
    wrkContainerDB.Data.MoveFirst()

    Do While Not wrkContainerDB.Data.EOF

        wrkContainerDB.Data("DATA_FINAL_VIGENCIA").AsDate = wrkDataFinalNovaVigencia

        wrkContainerDB.Data.MoveNext()

    Loop

    If Not wrkContainerDB.Executar() Then
        FinalizaVigenciaExercicioAnterior = False
        Exit Function
    End If

    If Not wrkCriptoGlobal.GeraEstruturaBackupPeloContainerDBOriginalGravado(wrkContainerDB) Then
        FinalizaVigenciaExercicioAnterior = False
        Exit Function
    End If

    FinalizaVigenciaExercicioAnterior = True

End Function

''' <summary>
''' Related natures of both levels, built through glfNaturezaDAO, so Inicializar must have run.
''' </summary>
Public Function SQLObterNaturezas() As String

    SQLObterNaturezas = glfNaturezaDAO.SQLObterNaturezas(enuTipoBusca.Relacionadas, enuNivelNatureza.Ambas, False)

End Function

''' <summary>
''' Same as SQLObterNaturezas but limited to natures altered by the user.
''' </summary>
Public Function SQLObterNaturezasAlteradaUsuario() As String

    SQLObterNaturezasAlteradaUsuario = glfNaturezaDAO.SQLObterNaturezas(enuTipoBusca.AlteradoPeloUsuario, enuNivelNatureza.Ambas, False)

End Function


''' <summary>
''' Builds the query that carries last exercise's links over to this exercise. A second DAO, set one
''' year earlier and ending the day before glfDataVigencia, supplies last year's natures:
''' user-altered ones for Usuario, related ones otherwise. Those are joined to this year's natures
''' by CODIGO, and the related system nature is paired across two FC_PPANaturezaDespesaVigencia
''' calls by cdNaturezaDespesa. parCampos replaces the default SELECT * and must include the SELECT
''' keyword.
''' </summary>
Public Function SQLObterRelacionamentosParaCopia(Optional parCampos As String = "") As String

    ' Como o Siconfi não possui opção de replicar, quando cadastra a tabela de relaciomneto todas as vigencias do ano travessia
    ' apontam o mesmo com a natureza de despesa 'A-BASE-ORIGEM'

    Dim wrkDataVigenciaExercicio As Date = glfDataVigencia.AddYears(-1)

    ' Initialising this DAO also loads a full list of system natures for that period, so each call
    ' to this builder runs those queries too.
    Dim wrkNatureza As New NaturezaDespesaSiconfiDAO

    ' Carrega naturezas do exercício anterior
    wrkNatureza.Inicializar(glfDataVigencia.AddYears(-1), glfDataVigencia.AddDays(-1), glfTipoRelacionamento, False)

    If parCampos <> "" Then
        SQLObterRelacionamentosParaCopia = parCampos
    Else
        SQLObterRelacionamentosParaCopia = "  SELECT * "
    End If


    SQLObterRelacionamentosParaCopia &= "  FROM "

    If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then

        ' Busca as naturezas que foram relacionadas pela manualmente pelo usuário, no exercicio anteiror
        SQLObterRelacionamentosParaCopia &= String.Format("      ({0}) NDRAnt ", wrkNatureza.SQLObterNaturezasAlteradaUsuario)

    Else

        ' Replica toda a estrutura das natureza Origem, para manter todas as naturezas
        ' relacionadas ou não
        SQLObterRelacionamentosParaCopia &= String.Format("      ({0}) NDRAnt ", wrkNatureza.SQLObterNaturezas)

    End If

    ' Busca as naturezas ativas neste exercicio
    SQLObterRelacionamentosParaCopia &= String.Format(" JOIN ({0}) NDR ON NDR.CODIGO = NDRAnt.CODIGO ", SQLObterTodasNaturezas(ordenarConsulta:=False))


    ' Busca o ID da natureza que ela está relacionada no exercio anterior
    SQLObterRelacionamentosParaCopia &= String.Format(" JOIN FC_PPANaturezaDespesaVigencia({0}, 0) NDAnt ON NDAnt.idNaturezaDespesa = NDRAnt.ID_NATUREZA_RELACIONADA ", funSQLAjustaData_SQLSemConversao(glfDataVigencia))

    ' O ID relacionado acima passa a ser o ID da natureza do exercicio atual
    SQLObterRelacionamentosParaCopia &= String.Format(" JOIN FC_PPANaturezaDespesaVigencia({0}, 0) ND ON ND.cdNaturezaDespesa = NDAnt.cdNaturezaDespesa ", funSQLAjustaData_SQLSemConversao(wrkDataVigenciaExercicio))

    ' The filter decides which type combinations carry over. When the TIPO and the idTipo match
    ' across the pair, the row passes. A current Siconfi TIPO of 'A' paired with ND.idTipo 0
    ' passes whatever the other values are. A current 'S' paired with ND.idTipo 1 also passes.
    SQLObterRelacionamentosParaCopia &= " WHERE (((NDR.TIPO = NDRAnt.TIPO Or NDR.TIPO = 'A') AND (ND.idTipo = NDAnt.idTipo OR ND.idTipo = 1)) OR (NDR.TIPO = 'S' AND ND.idTipo = 1) OR (NDR.TIPO = 'A' AND ND.idTipo = 0))"

End Function

''' <summary>
''' Runs the copy query with its own select list: system nature id, Siconfi nature id and
''' IND_REPLICA. IND_REPLICA is 'S' only when NDAnt.idTipo is 0, ND.idTipo is 1 and NDR.TIPO is 'A'.
''' The recordset comes back through parListaRelacionamento, and the result is supConsultaSQL's.
''' </summary>
Public Function ObterRelacionamentosParaCopia(ByRef parListaRelacionamento As VBLibrary.DAORecordset) As Boolean

    Dim wrkSQL As String = "SELECT ND.idNaturezaDespesa AS ID_NATUREZA_TORRAVO, NDR.NATUREZAID AS ID_NATUREZA_MSC, "
    wrkSQL &= "      IIF(NDAnt.idTipo = 0 AND ND.idTipo = 1 AND NDR.TIPO = 'A', 'S', 'N') AS IND_REPLICA "

    ObterRelacionamentosParaCopia = supConsultaSQL(SQLObterRelacionamentosParaCopia(wrkSQL), 0, glbDataBasePAODBC, parListaRelacionamento)

End Function
End Class
