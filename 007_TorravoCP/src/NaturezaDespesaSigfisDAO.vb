' Reads, saves and links Sigfis expense natures (naturezas de despesa) against the system's own
' expense natures, with every query scoped to one vigência date. Inicializar must run first. It
' fixes that date and the relationship type, creates the shared NaturezaDAO that supplies most
' read SQL, and loads the system natures into a collection that the read methods search when
' attaching related natures. Reads run SQL through supConsultaSQL, load the rows into a
' clsContainer and fill NaturezaDespesaSigFis objects through PreencherNaturezaUsandoContainer.
' Writes to NATUREZA_DESPESA_RELACIONAMENTO go through clsContainerDB, followed by a CriptoGlobal
' backup of the written rows, while the delete methods run plain SQL and then prune the backup
' table.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils.TratamentoExcecoes
Imports VBLibrary
Imports GARMETIX.Financeira.Utils.ExtensaoAppConfig

''' <summary>
''' Each instance holds the state of a single vigência. SQLObterRelacionamentosParaCopia creates a
''' second instance for the previous year instead of changing this instance's date.
''' </summary>
Public Class NaturezaDespesaSigfisDAO
    Implements INaturezaDespesaDAO


    ''' <summary>
    ''' Reference date that every query compares against vigência ranges with BETWEEN. It is set
    ''' only by Inicializar.
    ''' </summary>
    Private glfDataVigencia As Date
    ''' <summary>
    ''' Only forwarded to NaturezaDespesaSistemaDAO in Inicializar; no query in this class reads it.
    ''' </summary>
    Private glfDataVigenciaFim As Date
    ''' <summary>
    ''' Created in Inicializar. ObterNaturezaPorCodigo, ObterNaturezaEFilhasPorCodigo,
    ''' GravarListaNaturezaDespesaSigfis, SQLObterNaturezas and SQLObterNaturezasAlteradaUsuario
    ''' call it directly, so they need Inicializar to have run.
    ''' </summary>
    Private glfNaturezaDAO As NaturezaDAO
    ''' <summary>
    ''' Always set to Sigfis by Inicializar. The SQL builders concatenate it as a number through
    ''' Trim.
    ''' </summary>
    Private glfOrigemNatureza As enuOrigemNatureza
    ''' <summary>
    ''' Chooses the BASE_ORIGEM filter used throughout: Usuario maps to 'N' and any other value maps
    ''' to 'S'.
    ''' </summary>
    Private glfTipoRelacionamento As enuTipoRelacionamento
    ''' <summary>
    ''' Kept only to be passed on to NaturezaDespesaSistemaDAO.
    ''' </summary>
    Private glfOrigemRestosPagar As Boolean
    ''' <summary>
    ''' Cache of system natures that funObterNaturezaEmListaPorId scans to turn a related id into an
    ''' object. It is created with the instance, so it is an empty collection rather than Nothing
    ''' before Inicializar fills it.
    ''' </summary>
    Private glfTodasNaturezasSistema As Collection = New Collection


    ''' <summary>
    ''' Data de Vigência do módulo
    ''' </summary>
    Public ReadOnly Property DataVigencia() As Date
        Get
            DataVigencia = glfDataVigencia
        End Get
    End Property

    ''' <summary>
    ''' Inicia as variáveis da classe com os valores passados nos parâmetros
    ''' </summary>
    ''' <param name="parDataVigencia">Data de vigência a ser utilizada para leitura das naturezas</param>
    Public Function Inicializar(parDataVigencia As Date, parDataVigenciaFim As Date, parTipoRelacionamento As enuTipoRelacionamento, Optional parOrigemRestosPagar As Boolean = False) As Boolean Implements INaturezaDespesaDAO.Inicializar
        ' Any runtime error jumps to TrataErro, which re-raises it with its original number,
        ' source and description.
        On Error GoTo TrataErro

        glfDataVigencia = parDataVigencia
        glfDataVigenciaFim = parDataVigenciaFim
        glfTipoRelacionamento = parTipoRelacionamento
        glfOrigemRestosPagar = parOrigemRestosPagar

        ' The origin is forced to Sigfis whatever the caller wants, so every query built
        ' afterwards targets Sigfis natures.
        glfOrigemNatureza = enuOrigemNatureza.Sigfis
        glfNaturezaDAO = New NaturezaDAO

        ' The system-nature cache is loaded, and True is returned, only when the base DAO
        ' initializes for the expense type with this date, origin and relationship type.
        If glfNaturezaDAO.Inicializar(enuTipoNatureza.Despesa, glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento) Then
            ' The system DAO receives the same date range, origin, relationship type and
            ' restos-a-pagar flag, so the cache covers the same scope as this instance.
            Dim naturezaDespesaSistemaDAO As NaturezaDespesaSistemaDAO = New NaturezaDespesaSistemaDAO(glfDataVigencia, glfDataVigenciaFim, glfOrigemNatureza, glfTipoRelacionamento, glfOrigemRestosPagar, False)

            ' Loads every system nature (enuTipoBusca.Todas) into glfTodasNaturezasSistema. If
            ' that load fails, the method returns False.
            If Not naturezaDespesaSistemaDAO.ObterNaturezas(enuTipoBusca.Todas, glfTodasNaturezasSistema) Then
                Exit Function
            End If

            Inicializar = True
            Exit Function
        End If

TrataErro:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    ''' <summary>
    ''' Preenche um objeto de natureza com os dados de uma natureza
    ''' </summary>
    ''' <param name="parCodigoNatureza">Código da natureza a ser localizada</param>
    ''' <param name="parNatureza">Objeto que receberá os dados da natureza localizada</param>
    ''' <param name="parMensagemErro">Mensagem inicial a ser exibida em caso de erro</param>
    ''' <param name="parBuscaNaturezasRelacionadas">Determina se deve buscar e incluir
    ''' no objeto <em>parNatureza</em> as natureza da msc relacionada utilizando como critério de relacionamento
    ''' a vigência inicial e final da natureza.</param>
    ''' <returns>True se ok e False em caso de erro.</returns>
    Public Function ObterNaturezaPorCodigo(parCodigoNatureza As String, parTipoBusca As enuTipoBusca,
                                        ByRef parNatureza As INaturezaNegocio, parMensagemErro As String, Optional parBuscaNaturezasRelacionadas As Boolean = True) As Boolean Implements INaturezaDespesaDAO.ObterNaturezaPorCodigo
        ' Errors raised anywhere below go to TrataErro and are re-raised unchanged to the caller.
        On Error GoTo TrataErro
        Dim lvRecordset As DAORecordset
        Dim lvContainer As New clsContainer
        Dim lvNaturezaDespesaSistema As NaturezaDespesaSistema
        Dim lvidNaturezaRelacionada As Integer
        ' Space-delimited list of related ids already attached. It starts as a single space so
        ' that each id can be searched as " id ".
        Dim lvIdRelacionadas As String = " "

        ' A fresh object is assigned before the query runs. When no row matches,
        ' PreencherNaturezaUsandoContainer leaves it unfilled and the method still returns True.
        parNatureza = New NaturezaDespesaSigFis
        ' The query text comes from the shared NaturezaDAO. A nature can return several rows, one
        ' per related system nature.
        If supConsultaSQL(glfNaturezaDAO.SQLObterNaturezaPorCodigo(parCodigoNatureza, parTipoBusca), 0, glbDataBasePAODBC, lvRecordset) Then
            lvContainer.LoadFromRecordset(lvRecordset, False)
            ' The main fields come from the first row. PreencherNaturezaUsandoContainer does not
            ' advance the cursor, so the loop below starts on that same row.
            PreencherNaturezaUsandoContainer(parNatureza, lvContainer)
            If parBuscaNaturezasRelacionadas Then
                Do While Not lvContainer.EOF
                    lvidNaturezaRelacionada = lvContainer.FieldByName("ID_NATUREZA_RELACIONADA").AsInteger
                    ' A value of zero or less means this row carries no relationship.
                    If lvidNaturezaRelacionada > 0 Then
                        ' Only ids present in the cached system natures are attached. An id
                        ' missing from the cache is skipped without error.
                        lvNaturezaDespesaSistema = funObterNaturezaEmListaPorId(lvidNaturezaRelacionada, glfTodasNaturezasSistema)
                        If Not lvNaturezaDespesaSistema Is Nothing Then
                            ' The spaces on both sides prevent partial matches. With the list at "
                            ' 12 ", searching " 2 " finds nothing, so id 2 is still added, and the
                            ' list becomes " 12 2 ".
                            If InStr(lvIdRelacionadas, " " & lvidNaturezaRelacionada & " ") = 0 Then
                                ' The Collection key is the id as trimmed text. Adding a key that
                                ' already exists would raise an error, and the InStr check above
                                ' prevents that.
                                parNatureza.NaturezasRelacionadas.Add(lvNaturezaDespesaSistema, Trim(lvidNaturezaRelacionada))
                                lvIdRelacionadas = lvIdRelacionadas & lvidNaturezaRelacionada & " "
                            End If
                        End If
                    End If
                    lvContainer.MoveNext()
                Loop
            End If

            ObterNaturezaPorCodigo = True
        Else
            ' A failed query is turned into a raised error instead of a False return.
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If
        Exit Function
TrataErro:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    ''' <summary>
    ''' Preenche um objeto de natureza com os dados de uma natureza filha.
    ''' </summary>
    ''' <param name="parCodigoNatureza">Código da natureza a ser localizada</param>
    ''' <returns>True se ok e False em caso de erro.</returns>
    Public Function ObterNaturezaEFilhasPorCodigo(parCodigoNatureza As String, parTipoBusca As enuTipoBusca,
                                        ByRef parListaNatureza As List(Of INaturezaNegocio), Optional parBuscaNaturezasRelacionadas As Boolean = True) As Boolean Implements INaturezaDespesaDAO.ObterNaturezaEFilhasPorCodigo

        Dim lvNaturezaDAO As New NaturezaDAO
        Dim lvRecordset As DAORecordset
        Dim lvContainer As New clsContainer
        Dim lvNaturezaDespesaSigFis As NaturezaDespesaSigFis
        Dim lvNaturezaDespesaSistema As NaturezaDespesaSistema
        Dim lvidNaturezaRelacionada As Integer
        ' AutoStringBuilder is concatenated here like the plain string in ObterNaturezaPorCodigo.
        ' The one instance serves the whole loop, so a system nature attached to one child is not
        ' attached again to a later child.
        Dim lvIds As AutoStringBuilder = " "

        ' The list is replaced up front, so on a False return the caller gets an empty list.
        parListaNatureza = New List(Of INaturezaNegocio)

        lvNaturezaDAO.Inicializar(enuTipoNatureza.Despesa, glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento)

        ' Returns rows for the parent and its children, possibly several per child. The grouping
        ' below needs all rows of one child to be adjacent.
        If supConsultaSQL(glfNaturezaDAO.SQLObterNaturezaEFilhosPorCodigo(parCodigoNatureza, parTipoBusca), 0, glbDataBasePAODBC, lvRecordset) Then
            lvContainer.LoadFromRecordset(lvRecordset, False)
            lvNaturezaDespesaSigFis = New NaturezaDespesaSigFis
            Do While Not lvContainer.EOF
                ' A change in NATUREZAID_FILHO starts a new object. On the first row the id is
                ' compared with that of the placeholder created just above.
                If Not lvNaturezaDespesaSigFis.Natureza.idNatureza = lvContainer.FieldByName("NATUREZAID_FILHO").AsInteger Then
                    lvNaturezaDespesaSigFis = New NaturezaDespesaSigFis
                    ' Passing True makes the fill read the _FILHO columns instead of those of the
                    ' parent.
                    PreencherNaturezaUsandoContainer(lvNaturezaDespesaSigFis, lvContainer, True)
                End If
                If parBuscaNaturezasRelacionadas Then
                    lvidNaturezaRelacionada = lvContainer.FieldByName("ID_NATUREZA_RELACIONADA").AsInteger
                    If lvidNaturezaRelacionada > 0 Then
                        lvNaturezaDespesaSistema = funObterNaturezaEmListaPorId(lvidNaturezaRelacionada, glfTodasNaturezasSistema)
                        If Not lvNaturezaDespesaSistema Is Nothing Then
                            If InStr(lvIds, " " & lvidNaturezaRelacionada & " ") = 0 Then
                                lvNaturezaDespesaSigFis.NaturezasRelacionadas.Add(lvNaturezaDespesaSistema, Trim(lvidNaturezaRelacionada))
                                lvIds = lvIds & (lvidNaturezaRelacionada & " ")
                            End If
                        End If
                    End If
                End If

                ' The cursor moves before the check below, so the check sees the next row.
                lvContainer.MoveNext()
                ' The current object is complete when the data ends or the next row belongs to
                ' another child. For child ids 7, 7, 9 in that order, child 7 is added after the
                ' second row and child 9 after the third.
                If lvContainer.EOF OrElse (Not lvNaturezaDespesaSigFis.Natureza.idNatureza = lvContainer.FieldByName("NATUREZAID_FILHO").AsInteger) Then
                    ' The list keeps the row order of the query.
                    parListaNatureza.Add(lvNaturezaDespesaSigFis)
                End If
            Loop

            ObterNaturezaEFilhasPorCodigo = True
        Else
            ObterNaturezaEFilhasPorCodigo = False
        End If
    End Function

    ''' <summary>
    ''' Retirna uma natureza na <code>parListaNaturezas</code> pelo seu identificador.
    ''' </summary>
    ''' <param name="parIdNatureza">Identificador da natureza a ser pesquisada</param>
    ''' <param name="parListaNaturezas">Coleção de naturezas</param>
    ''' <returns>Um objeto ou nothing se não localizado</returns>
    Private Function funObterNaturezaEmListaPorId(parIdNatureza As Integer, parListaNaturezas As Collection) As NaturezaDespesaSistema
        ' Linear search over the collection, run once per related id. Cost grows with the size of
        ' the system-nature cache.
        Dim lvNaturezaDespesaSistema As NaturezaDespesaSistema
        Try
            ' The typed loop variable casts each item. An item of another type throws, which the
            ' Catch below re-raises as a VB error.
            For Each lvNaturezaDespesaSistema In parListaNaturezas
                If lvNaturezaDespesaSistema.Natureza.idNatureza = parIdNatureza Then
                    ' Returns the first match. When nothing matches, the loop ends and the
                    ' function yields Nothing.
                    funObterNaturezaEmListaPorId = lvNaturezaDespesaSistema
                    Exit Function
                End If
            Next
        Catch ex As Exception
            ' Inside Catch, Err holds the number and text of the caught exception, which are
            ' re-raised to the caller.
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' Grava a Natureza da Despesa, conforme o padrão do sigfis nas tabelas da torravo
    ''' </summary>
    ''' <param name="parNaturezas">Obrigátorios os dados de Código, Descrição e Natureza Pai.</param>
    ''' <returns>True se não ocorrer erro.</returns>
    Public Function GravarListaNaturezaDespesaSigfis(parNaturezas As Collection) As Boolean
        ' Runtime errors are re-raised at TrataErro.
        On Error GoTo TrataErro
        Dim lvDictionary As VB6Dictionary
        Dim lvItem = Nothing
        Dim lvNatureza As INaturezaNegocio
        Dim lvNaturezas As New Collection

        ' Removes duplicates by CodigoNatureza before saving. When two entries share a code, only
        ' the first one in the input is kept.
        lvDictionary = New VB6Dictionary
        For Each lvNatureza In parNaturezas
            If Not lvDictionary.Exists(lvNatureza.Natureza.CodigoNatureza) Then
                lvDictionary.Add(lvNatureza.Natureza.CodigoNatureza, lvNatureza)
            End If
        Next

        ' Enumerating the VB6Dictionary yields its keys, so each item is then used to look up the
        ' stored nature.
        For Each lvItem In lvDictionary
            lvNatureza = lvDictionary(lvItem)
            ' Natures already saved are left out. Only the inner Natureza objects are passed on,
            ' not the Sigfis wrappers.
            If Not lvNatureza.Natureza.JaFoiGravada Then
                lvNaturezas.Add(lvNatureza.Natureza)
            End If
        Next

        ' The save itself is delegated to the shared NaturezaDAO. If it fails, this method returns
        ' False.
        If Not glfNaturezaDAO.GravarListaNatureza(lvNaturezas) Then
            Exit Function
        End If

        GravarListaNaturezaDespesaSigfis = True
        Exit Function

TrataErro:
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume
    End Function

    ''' <summary>
    ''' Efetua o relacionamento entre a Natureza da Despesa Sigfis com a Natureza da Despesa Sistema.
    ''' Deve ser efetuado somente com a ultima vigência do relacionamento, exceto no caso de mudança da ultima vigência.
    ''' </summary>
    ''' <param name="parNaturezaDespesaSigfis">Dados da natureza sigfis</param>
    ''' <param name="parNaturezaDespesaSistema">Dados da natureza sistema</param>
    ''' <returns>False se houver erro</returns>
    Public Function GravarRelacionamentoComNaturezaSistema(parNaturezaDespesaSigfis As INaturezaNegocio, parNaturezaDespesaSistema As NaturezaDespesaSistema) As Boolean
        ' Errors jump to TrataErro, which only releases the container, so the method returns
        ' False.
        On Error GoTo TrataErro

        Dim lvSQL As String = ""
        Dim lvRecordset As DAORecordset
        Dim lvContainer As clsContainerDB
        Dim lvIdNatureza As Integer
        Dim lvDataFimVigencia As Date
        Dim lvCriptoGlobal As CriptoGlobal

        'Busca se existe um relacionamento com a mesma natureza, caso exista , E A NATUREZA SIGFIS  NÃO SEJA A MESMA. Exclui e grava o novo.

        lvSQL = "SELECT ID, ID_NATUREZA, ID_NATUREZA_DESPESA_TORRAVO, DATA_INICIO_VIGENCIA, DATA_FINAL_VIGENCIA, BASE_ORIGEM, CD_USUARIO, DATA_ALTERACAO FROM ( "
        ' The inner query joins each relationship to its nature's level, vigência, origin and
        ' type. It keeps natures whose vigência contains the reference date, this instance's
        ' origin, type id 1 and the BASE_ORIGEM that matches the relationship type.
        lvSQL = lvSQL & "                  SELECT                                                                        "
        lvSQL = lvSQL & "                         REL.ID                                                                 "
        lvSQL = lvSQL & "                       , REL.ID_NATUREZA                                                        "
        lvSQL = lvSQL & "                       , REL.ID_NATUREZA_DESPESA_TORRAVO                                         "
        lvSQL = lvSQL & "                       , REL.DATA_INICIO_VIGENCIA                                               "
        lvSQL = lvSQL & "                       , REL.DATA_FINAL_VIGENCIA                                                "
        lvSQL = lvSQL & "                       , REL.BASE_ORIGEM                                                        "
        lvSQL = lvSQL & "                       , REL.CD_USUARIO                                                         "
        lvSQL = lvSQL & "                       , REL.DATA_ALTERACAO                                                     "
        lvSQL = lvSQL & "                    FROM " & glbPrefixoPPA & "ppa.dbo.NATUREZA_DESPESA_RELACIONAMENTO  Rel      "
        lvSQL = lvSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA                         Nat      "
        lvSQL = lvSQL & "                      on Rel.ID_NATUREZA             = Nat.ID                                   "
        lvSQL = lvSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_NIVEL                   Niv      "
        lvSQL = lvSQL & "                      on Nat.ID_NATUREZA_NIVEL       = Niv.ID                                   "
        lvSQL = lvSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_VIGENCIA                Vig      "
        lvSQL = lvSQL & "                      on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID                                   "
        ' funSQLAjustaData turns the reference date into the literal that the SQL compares.
        lvSQL = lvSQL & "                     AND " & funSQLAjustaData(glfDataVigencia) & "                              "
        lvSQL = lvSQL & "                         BETWEEN Vig.DATA_INICIO_VIGENCIA                                       "
        lvSQL = lvSQL & "                             AND Vig.DATA_FINAL_VIGENCIA                                        "
        lvSQL = lvSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO_ORIGEM             TpOrig   "
        lvSQL = lvSQL & "                      on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID                                "
        lvSQL = lvSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_ORIGEM                  Origem   "
        lvSQL = lvSQL & "                      on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID                                "
        lvSQL = lvSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO                    Tipo     "
        lvSQL = lvSQL & "                      on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID                                    "
        lvSQL = lvSQL & "                   WHERE 1=1                                                                    "
        lvSQL = lvSQL & "                     and Origem.ID = " & Trim(glfOrigemNatureza) & "                                  "
        ' Type id 1 is a fixed literal. obterSQLNaturezaDespesaSistemaRelacionadaPorID labels the
        ' same literal as the expense type.
        lvSQL = lvSQL & "                     and Tipo.ID = " & 1 & "              "
        ' The insert further down writes BASE_ORIGEM with the same mapping, so this lookup finds
        ' rows this method wrote.
        If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
            lvSQL = lvSQL + "    and Rel.BASE_ORIGEM = 'N' "
        Else
            lvSQL = lvSQL + "    and Rel.BASE_ORIGEM = 'S' "
        End If
        ' The outer filter keeps only relationships of this system nature that are active on the
        ' reference date. Only the first row returned is examined below.
        lvSQL = lvSQL + "            ) Rel  WHERE " & funSQLAjustaData(glfDataVigencia) & " BETWEEN DATA_INICIO_VIGENCIA AND DATA_FINAL_VIGENCIA AND ID_NATUREZA_DESPESA_TORRAVO = " & Trim(parNaturezaDespesaSistema.Natureza.idNatureza)
        ' A failed lookup returns False before the transaction starts.
        If Not supConsultaSQL(lvSQL, 0, glbDataBasePAODBC, lvRecordset) Then
            Exit Function
        End If

        ' Zero means there is no current link to close, so only the insert below runs.
        lvIdNatureza = 0
        If Not lvRecordset.EOF Then
            ' If the same Sigfis nature is already linked for this date, there is nothing to
            ' change and the method returns True without writing.
            If lvRecordset("ID_NATUREZA").Value = parNaturezaDespesaSigfis.Natureza.idNatureza Then
                Return True
            Else
                ' A different Sigfis nature holds the link. Its row id is kept so that the row can
                ' be closed before the new one is inserted.
                lvIdNatureza = lvRecordset("Id").Value
            End If
        End If

        ' CriptoGlobal is initialized for the relationship table. Each write below is followed by
        ' a backup through it.
        lvCriptoGlobal = New CriptoGlobal
        lvCriptoGlobal.Inicializar(enuCriptoTabela.NATUREZA_DESPESA_RELACIONAMENTO)

        ' One container serves both the update and the insert. The database generates its ID, and
        ' ID is the key column.
        lvContainer = New clsContainerDB
        lvContainer.Inicializar("NATUREZA_DESPESA_RELACIONAMENTO", glbDBFinanceira, enuBanco.Padrao)
        lvContainer.GeraId = True
        lvContainer.CamposChave = "ID"

        ' The commit happens only after the insert and its backup succeed.
        sugBeginTrans()

        'Encerra o relacionamento atual
        If lvIdNatureza > 0 Then
            lvContainer.Servico = enumContainerDBServico.enuUpdate
            ' Loading the fetched row first carries its other columns into the update, so only the
            ' end date and the audit fields change.
            lvContainer.Data.LoadFromRecordset(lvRecordset, False)
            lvContainer("ID").AsInteger = lvIdNatureza
            ' The old link ends the day before the reference date. A reference date of 1 March
            ' closes it on the last day of February, 28 or 29.
            lvContainer("DATA_FINAL_VIGENCIA").AsDate = VB6VariantMethods.DateAdd6("D", -1, glfDataVigencia)
            ' The user code is padded to seven digits, so 42 is written as 0000042.
            lvContainer("CD_USUARIO").AsString = Format(glbcdUsuarioAutentica, "0000000")
            lvContainer("DATA_ALTERACAO").AsDate = Now

            If Not lvContainer.Executar Then
                GoTo TrataErro
            End If


            ' Backs up the updated row. A failed backup raises error 9991.
            If Not lvCriptoGlobal.GeraEstruturaBackupPeloContainerDBOriginalGravado(lvContainer) Then
                Err.Raise(9991, "NaturezaDespSigfisDAO", "Falha inesperada durante a atualização da integridade")
                GoTo TrataErro
            End If
        End If

        'Verifica se existe relacionamento em vigências futuras.

        lvSQL = "SELECT MIN(DATA_INICIO_VIGENCIA) DATA_INICIO_VIGENCIA FROM (                                                                        "
        ' Same joins and filters as the first lookup, but the outer WHERE keeps only links of this
        ' system nature that start after the reference date. MIN gives the earliest one, and SQL
        ' returns a single row with NULL when none exists.
        lvSQL = lvSQL & "                  SELECT                                                                        "
        lvSQL = lvSQL & "                         ID_NATUREZA_DESPESA_TORRAVO                                             "
        lvSQL = lvSQL & "                       , REL.DATA_INICIO_VIGENCIA                                               "
        lvSQL = lvSQL & "                       , REL.DATA_FINAL_VIGENCIA                                                "
        lvSQL = lvSQL & "                    FROM " & glbPrefixoPPA & "ppa.dbo.NATUREZA_DESPESA_RELACIONAMENTO  Rel      "
        lvSQL = lvSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA                         Nat      "
        lvSQL = lvSQL & "                      on Rel.ID_NATUREZA             = Nat.ID                                   "
        lvSQL = lvSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_NIVEL                   Niv      "
        lvSQL = lvSQL & "                      on Nat.ID_NATUREZA_NIVEL       = Niv.ID                                   "
        lvSQL = lvSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_VIGENCIA                Vig      "
        lvSQL = lvSQL & "                      on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID                                   "
        lvSQL = lvSQL & "                     AND " & funSQLAjustaData(glfDataVigencia) & "                              "
        lvSQL = lvSQL & "                         BETWEEN Vig.DATA_INICIO_VIGENCIA                                       "
        lvSQL = lvSQL & "                             AND Vig.DATA_FINAL_VIGENCIA                                        "
        lvSQL = lvSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO_ORIGEM             TpOrig   "
        lvSQL = lvSQL & "                      on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID                                "
        lvSQL = lvSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_ORIGEM                  Origem   "
        lvSQL = lvSQL & "                      on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID                                "
        lvSQL = lvSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO                    Tipo     "
        lvSQL = lvSQL & "                      on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID                                    "
        lvSQL = lvSQL & "                   WHERE 1=1                                                                    "
        lvSQL = lvSQL & "                     and Origem.ID = " & Trim(glfOrigemNatureza) & "                                  "
        lvSQL = lvSQL & "                     and Tipo.ID = " & 1 & "              "
        If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
            lvSQL = lvSQL + "    and Rel.BASE_ORIGEM = 'N' "
        Else
            lvSQL = lvSQL + "    and Rel.BASE_ORIGEM = 'S' "
        End If
        lvSQL = lvSQL + "            ) REL  WHERE DATA_INICIO_VIGENCIA > " & funSQLAjustaData(glfDataVigencia) & " AND ID_NATUREZA_DESPESA_TORRAVO = " & Trim(parNaturezaDespesaSistema.Natureza.idNatureza)
        If Not supConsultaSQL(lvSQL, 0, glbDataBasePAODBC, lvRecordset) Then
            Exit Function
        End If

        ' With no future link, the new link gets the code's far-future end date, which leaves it
        ' open-ended.
        If IsNull(lvRecordset("DATA_INICIO_VIGENCIA").Value) Then
            lvDataFimVigencia = VB6Methods.CDate6("31/12/2999")
        Else
            ' Otherwise the new link ends the day before the next one starts, so the two never
            ' overlap. A future link starting 1 July makes this one end 30 June.
            lvDataFimVigencia = VB6VariantMethods.DateAdd6("D", -1, lvRecordset("DATA_INICIO_VIGENCIA").Value)
        End If

        ' The same container is switched to insert mode for the new link.
        lvContainer.Servico = enumContainerDBServico.enuInsert
        lvContainer("ID_NATUREZA").AsInteger = parNaturezaDespesaSigfis.Natureza.idNatureza
        lvContainer("ID_NATUREZA_DESPESA_TORRAVO").AsInteger = parNaturezaDespesaSistema.Natureza.idNatureza
        ' The new link starts on the reference date, directly after the day on which the closed
        ' link now ends.
        lvContainer("DATA_INICIO_VIGENCIA").AsDate = glfDataVigencia
        lvContainer("DATA_FINAL_VIGENCIA").AsDate = lvDataFimVigencia
        lvContainer("DATA_ALTERACAO").AsDate = Now
        lvContainer("CD_USUARIO").AsString = Format(glbcdUsuarioAutentica, "0000000")
        ' Writes the same BASE_ORIGEM mapping that the lookups above filter on.
        If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
            lvContainer("BASE_ORIGEM").AsString = "N"
        Else
            lvContainer("BASE_ORIGEM").AsString = "S"
        End If

        ' If the insert fails, control falls to TrataErro without a commit and the method returns
        ' False.
        If lvContainer.Executar Then
            If Not lvCriptoGlobal.GeraEstruturaBackupPeloContainerDBOriginalGravado(lvContainer) Then
                ' If the insert succeeds but its backup fails, error 9991 is raised and no commit
                ' happens.
                Err.Raise(9991, "NaturezaDespSigfisDAO", "Falha inesperada durante a atualização da integridade")
            Else
                sugCommitTrans()
                GravarRelacionamentoComNaturezaSistema = True
                Exit Function
            End If
        End If

TrataErro:
        lvContainer = Nothing
    End Function

    ''' <summary>
    ''' SQL de exclusão do relacionamento de backup.
    ''' </summary>
    ''' <returns>String</returns>
    Private Function SQLExcluirRelacionamentoBackup() As String
        ' Deletes backup rows whose ID no longer exists in the main table. Each delete method
        ' below runs it after its own delete, so the backup tracks the remaining relationships.
        SQLExcluirRelacionamentoBackup = "DELETE FROM NATUREZA_DESPESA_RELACIONAMENTO_BACKUP       " & _
                    "  WHERE ID NOT IN (SELECT ID FROM NATUREZA_DESPESA_RELACIONAMENTO) "
    End Function

    ''' <summary>
    ''' SQL de exclusão do relacionamento.
    ''' </summary>
    ''' <param name="parVerificarBaseOrigem">Verificar se deve ou não ter valor na coluna BASE_ORIGEM</param>
    ''' <returns>String</returns>
    Private Function SQLExcluirRelacionamento(parVerificarBaseOrigem As Boolean) As String
        ' Uses SQL Server DELETE with FROM and JOIN. The table names are not prefixed with the ppa
        ' database here, so they resolve in the connection's current database.
        Dim lvSQL As String = ""
        lvSQL = "DELETE NATUREZA_DESPESA_RELACIONAMENTO                   "
        lvSQL = lvSQL & "   From NATUREZA_DESPESA_RELACIONAMENTO          REL    "
        lvSQL = lvSQL & "   Join NATUREZA                                 Nat    "
        lvSQL = lvSQL & "     on Rel.ID_NATUREZA             = Nat.ID            "
        lvSQL = lvSQL & "   Join NATUREZA_NIVEL                           Niv    "
        lvSQL = lvSQL & "     on Nat.ID_NATUREZA_NIVEL       = Niv.ID            "
        lvSQL = lvSQL & "   Join NATUREZA_VIGENCIA                        Vig    "
        lvSQL = lvSQL & "     on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID            "
        ' Only relationships of natures whose vigência contains the reference date are affected.
        lvSQL = lvSQL & "    AND " & funSQLAjustaData(glfDataVigencia) & "       "
        lvSQL = lvSQL & "        BETWEEN Vig.DATA_INICIO_VIGENCIA                "
        lvSQL = lvSQL & "            AND Vig.DATA_FINAL_VIGENCIA                 "
        lvSQL = lvSQL & "   Join NATUREZA_TIPO_ORIGEM                     TpOrig "
        lvSQL = lvSQL & "     on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID         "
        lvSQL = lvSQL & "   Join NATUREZA_ORIGEM                          Origem "
        lvSQL = lvSQL & "     on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID         "
        lvSQL = lvSQL & "   Join NATUREZA_TIPO                            Tipo   "
        lvSQL = lvSQL & "     on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID             "
        lvSQL = lvSQL & "  Where 1 = 1 "
        ' Origin id 5 and type id 1 are fixed literals here, not the instance's origin field.
        lvSQL = lvSQL & "    And Tipo.ID = " & 1
        lvSQL = lvSQL & " And Origem.ID = " & 5
        ' When True, the delete is limited to the BASE_ORIGEM of this instance's relationship
        ' type. When False, callers must add their own filter.
        If parVerificarBaseOrigem Then
            If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
                lvSQL = lvSQL & " And Rel.BASE_ORIGEM = 'N' "
            Else
                lvSQL = lvSQL & "    AND Rel.BASE_ORIGEM = 'S' "
            End If
        End If
        SQLExcluirRelacionamento = lvSQL
    End Function

    ''' <summary>
    ''' Excluir todos os relacionamentos de com naturezas sistema independende o exercicio.
    ''' </summary>
    ''' <returns>Boolean</returns>
    Public Function ExcluirRelacionamentoComNaturezaSistemaTodasVigencias() As Boolean

        ' No filter is placed on the relationships' own dates, so every period of the matching
        ' links is deleted. The method returns False at the first failed statement, and the first
        ' delete stays in effect even if the backup prune fails.
        If Not supExecutaSQL(SQLExcluirRelacionamento(True), 0, glbDataBasePAODBC) Then
            Return False
        End If

        If Not supExecutaSQL(SQLExcluirRelacionamentoBackup, 0, glbDataBasePAODBC) Then
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Excluir o relacionamento com a natureza sistema
    ''' </summary>
    ''' <returns>Boolean</returns>
    Public Function ExcluirRelacionamentoComNaturezaSistema() As Boolean

        ' The extra condition is appended with AND because the base SQL already ends in a WHERE
        ' clause. It keeps only links active on the reference date.
        If Not supExecutaSQL(SQLExcluirRelacionamento(True) & " AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN Rel.DATA_INICIO_VIGENCIA AND Rel.DATA_FINAL_VIGENCIA ", 0, glbDataBasePAODBC) Then
            Return False
        End If

        If Not supExecutaSQL(SQLExcluirRelacionamentoBackup, 0, glbDataBasePAODBC) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Excluir o relacionamento com a natureza sistema do tipo SINTETICA -> ANALITICA 
    ''' na base de origem
    ''' </summary>
    ''' <returns>Boolean</returns>
    ''' <remarks>Por questões de desempenho não foi utilizado o FC_PPANaturezaDespesaVigencia. </remarks>
    Public Function ExcluirRelacionamentoComNaturezaSistemaBaseOrigem() As Boolean

        ' Passing False drops the type-based filter, and the code then forces BASE_ORIGEM 'S'
        ' whatever the relationship type is.
        If Not supExecutaSQL(SQLExcluirRelacionamento(False) &
                                  " AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN Rel.DATA_INICIO_VIGENCIA AND Rel.DATA_FINAL_VIGENCIA " &
                                  " AND Rel.BASE_ORIGEM = 'S' ", 0, glbDataBasePAODBC) Then
            Return False
        End If

        If Not supExecutaSQL(SQLExcluirRelacionamentoBackup, 0, glbDataBasePAODBC) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Verifica se existe naturezas relacionadas com a origem Sigfis.
    ''' </summary>
    ''' <returns>False se houver erro</returns>
    Public Function ExisteNaturezaRelacionada() As Boolean
        Dim lvRecordset As DAORecordset


        ' COUNT always returns a single row, even with no matches, so CONTADOR is always present.
        ' The count covers only 'N' links active on the reference date, for origin id 5, with no
        ' filter on nature type.
        If Not supConsultaSQL("SELECT COUNT(ID_NATUREZA) CONTADOR " &
                                 "   from                                                 " &
                                  "        NATUREZA_DESPESA_RELACIONAMENTO          Rel    " &
                                  "   join NATUREZA                                 Nat    " &
                                  "     on Rel.ID_NATUREZA             = Nat.ID            " &
                                  "   join NATUREZA_NIVEL                           Niv    " &
                                  "     on Nat.ID_NATUREZA_NIVEL       = Niv.ID            " &
                                  "   join NATUREZA_VIGENCIA                        Vig    " &
                                  "     on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID            " &
                                  "    AND " & funSQLAjustaData(glfDataVigencia) & "       " &
                                  "        BETWEEN Vig.DATA_INICIO_VIGENCIA                " &
                                  "            AND Vig.DATA_FINAL_VIGENCIA                 " &
                                  "   join NATUREZA_TIPO_ORIGEM                     TpOrig " &
                                  "     on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID         " &
                                  "   join NATUREZA_ORIGEM                          Origem " &
                                  "     on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID         " &
                                  "  WHERE " & funSQLAjustaData(glfDataVigencia) & " BETWEEN Rel.DATA_INICIO_VIGENCIA AND Rel.DATA_FINAL_VIGENCIA " &
                                  "    and Origem.ID = " & 5 & "       " &
                                  "    and Rel.BASE_ORIGEM = 'N' ", 0, glbDataBasePAODBC, lvRecordset) Then
            Return False
        End If

        ' True means at least one link exists. A failed query and a count of zero both give False.
        Return (lvRecordset("CONTADOR").Value > 0)
    End Function

    ''' <summary>
    ''' Remover todos os registros de natureza 
    ''' </summary>
    ''' <returns>False se nao der certo</returns>
    ''' <remarks>Os registos podem ser tanto de Natureza de Despesa quanto de Receita Orçamentária - diferenciados pela coluna TIPO.</remarks>
    Public Function RemoverTodasNaturezas() As Boolean Implements INaturezaDespesaDAO.RemoverTodasNaturezas

        ' Deletes the selected year's natures in dependency order: occurrence backups,
        ' occurrences, nature backups, hierarchy links, then natures. Each statement is limited to
        ' vigências that contain the reference date and start in the same calendar year.
        If Not supExecutaSQL(" DELETE NATUREZA_OCORRENCIA_BACKUP" &
                                  "  FROM NATUREZA_OCORRENCIA FO" &
                                  " INNER JOIN NATUREZA F ON F.ID = FO.ID_NATUREZA" &
                                  " INNER JOIN NATUREZA_NIVEL NN " &
                                  "         ON NN.ID = F.ID_NATUREZA_NIVEL " &
                                  " INNER JOIN NATUREZA_VIGENCIA NV " &
                                  "         ON NV.ID = NN.ID_NATUREZA_VIGENCIA " &
                                  "        AND " & funSQLAjustaData_SQLSemConversao(glfDataVigencia) & " BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA " &
                                  " INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM " &
                                  " WHERE NTO.ID_NATUREZA_ORIGEM = " & 5 &
                                  "   AND NTO.ID_NATUREZA_TIPO = " & 1 &
                                  "   AND NATUREZA_OCORRENCIA_BACKUP.ID = FO.ID " & String.Format("  AND YEAR(NV.DATA_INICIO_VIGENCIA) = {0}", Year(glfDataVigencia)), 128, glbDataBasePAODBC) Then
            ' A failed delete is passed to sugRepassaMensagemExcecaoBD, and the following deletes
            ' still run. No branch in this method returns False.
            sugRepassaMensagemExcecaoBD()
        End If

        If Not supExecutaSQL(" DELETE NATUREZA_OCORRENCIA" &
                                  "   FROM NATUREZA F" &
                                  " INNER JOIN NATUREZA_NIVEL NN " &
                                  "         ON NN.ID = F.ID_NATUREZA_NIVEL " &
                                  " INNER JOIN NATUREZA_VIGENCIA NV " &
                                  "         ON NV.ID = NN.ID_NATUREZA_VIGENCIA " &
                                  "        AND " & funSQLAjustaData_SQLSemConversao(glfDataVigencia) & " BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA " &
                                  " INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM " &
                                  " WHERE NTO.ID_NATUREZA_ORIGEM = " & 5 &
                                  "   AND NTO.ID_NATUREZA_TIPO = " & 1 &
                                  "   AND F.ID = NATUREZA_OCORRENCIA.ID_NATUREZA" & String.Format("  AND YEAR(NV.DATA_INICIO_VIGENCIA) = {0}", Year(glfDataVigencia)), 128, glbDataBasePAODBC) Then
            sugRepassaMensagemExcecaoBD()
        End If

        If Not supExecutaSQL(" DELETE NATUREZA_BACKUP FROM NATUREZA F" &
                                  " INNER JOIN NATUREZA_NIVEL NN " &
                                  "         ON NN.ID = F.ID_NATUREZA_NIVEL " &
                                  " INNER JOIN NATUREZA_VIGENCIA NV " &
                                  "         ON NV.ID = NN.ID_NATUREZA_VIGENCIA " &
                                  "        AND " & funSQLAjustaData_SQLSemConversao(glfDataVigencia) & " BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA " &
                                  " INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM " &
                                  " WHERE NTO.ID_NATUREZA_ORIGEM = " & 5 &
                                  "   AND NTO.ID_NATUREZA_TIPO = " & 1 &
                                  "   AND NATUREZA_BACKUP.ID = F.ID" & String.Format("  AND YEAR(NV.DATA_INICIO_VIGENCIA) = {0}", Year(glfDataVigencia)), 128, glbDataBasePAODBC) Then
            sugRepassaMensagemExcecaoBD()
        End If

        ' A hierarchy row is removed when the matching nature is either its parent or its child.
        If Not supExecutaSQL(" DELETE FROM NATUREZA_HIERARQUIA" &
                                  "   FROM NATUREZA F" &
                                  " INNER JOIN NATUREZA_NIVEL    NN ON NN.ID = F.ID_NATUREZA_NIVEL " &
                                  " INNER JOIN NATUREZA_VIGENCIA NV ON NV.ID = NN.ID_NATUREZA_VIGENCIA " &
                                  "        AND " & funSQLAjustaData_SQLSemConversao(glfDataVigencia) & " BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA " &
                                  " INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM " &
                                  " WHERE NTO.ID_NATUREZA_ORIGEM = " & 5 &
                                  "   AND NTO.ID_NATUREZA_TIPO = " & 1 &
                                  "   AND (F.ID = NATUREZA_HIERARQUIA.ID_NATUREZA_PAI OR F.ID = NATUREZA_HIERARQUIA.ID_NATUREZA_FILHO)" & String.Format("  AND YEAR(NV.DATA_INICIO_VIGENCIA) = {0}", Year(glfDataVigencia)), 128, glbDataBasePAODBC) Then
            sugRepassaMensagemExcecaoBD()
        End If

        ' Natures are matched through their level, because the hierarchy and occurrence rows that
        ' point to them are gone by now.
        If Not supExecutaSQL(" DELETE NATUREZA" &
                                  "   FROM NATUREZA_NIVEL NN " &
                                  " INNER JOIN NATUREZA_VIGENCIA NV " &
                                  "         ON NV.ID = NN.ID_NATUREZA_VIGENCIA " &
                                  "        AND " & funSQLAjustaData_SQLSemConversao(glfDataVigencia) & " BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA " &
                                  " INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM " &
                                  " WHERE NTO.ID_NATUREZA_ORIGEM = " & 5 &
                                  "   AND NTO.ID_NATUREZA_TIPO = " & 1 &
                                  "   AND NN.ID = NATUREZA.ID_NATUREZA_NIVEL" & String.Format("  AND YEAR(NV.DATA_INICIO_VIGENCIA) = {0}", Year(glfDataVigencia)), 128, glbDataBasePAODBC) Then
            sugRepassaMensagemExcecaoBD()
        End If

        Return True

    End Function


    ''' <summary>
    ''' Gera o relacionamento entre naturezas baseado na semelhança da natureza do módulo de origem com a natureza do 
    ''' Torravo (DataViews)
    ''' </summary>
    ''' <returns>Boolean</returns>
    Public Function GerarRelacionamentoPelaSemelhancaDaNatureza() As Boolean
        Dim lvRecordset As DAORecordset
        Dim lvContainerDB As clsContainerDB

        If Not supConsultaSQL(" SELECT 0 AS ID, " &
                                "     MAX(N.ID) AS ID_NATUREZA, " &
                                "     ND.idNaturezaDespesa AS ID_NATUREZA_DESPESA_TORRAVO, " &
                                "     NV.DATA_INICIO_VIGENCIA AS DATA_INICIO_VIGENCIA, " &
                                "     NV.DATA_FINAL_VIGENCIA AS DATA_FINAL_VIGENCIA, " &
                                "     null AS DATA_ALTERACAO, " &
                                "     0 AS CD_USUARIO, " &
                                "     '' AS BASE_ORIGEM, " &
                                "     '' AS DSHASH " &
                                String.Format(" FROM {0}CPE{1}.dbo.DATAVIEW_NATUREZA_DESPESA ND ", glbPrefixoSql, glbExercicio) &
                                " INNER JOIN PPAHierarquiaNaturezaDespesa HND ON HND.idNaturezaDespesa = ND.idNaturezaDespesa " &
                                String.Format("INNER JOIN  {0}CPE{1}.dbo.DATAVIEW_NATUREZA_DESPESA NDPai ON NDPai.idNaturezaDespesa = HND.idNaturezaDespesaPai ", glbPrefixoSql, glbExercicio) &
                                " INNER JOIN NATUREZA N ON N.CODIGO + '.00.00' = NDPai.cdNaturezaDespesa " &
                                " INNER JOIN NATUREZA_OCORRENCIA NO ON NO.ID_NATUREZA = N.ID " &
                                " INNER JOIN NATUREZA_NIVEL NN ON NN.ID = N.ID_NATUREZA_NIVEL " &
                                " INNER JOIN NATUREZA_VIGENCIA NV ON NV.ID = NN.ID_NATUREZA_VIGENCIA " &
                                " INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM " &
                                " WHERE NTO.ID_NATUREZA_ORIGEM = " & enuOrigemNatureza.Sigfis &
                                "   AND NTO.ID_NATUREZA_TIPO = " & 1 &
                                "   AND (ND.idTipo = 1 OR NO.TIPO = 'A') " &
                                "   AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA " &
                                " GROUP BY ND.idNaturezaDespesa, NV.DATA_INICIO_VIGENCIA, NV.DATA_FINAL_VIGENCIA ",
                                0, glbDataBasePAODBC, lvRecordset) Then
            ' A failed query returns False.
            Exit Function
        End If

        ' An empty result writes nothing and returns True.
        If Not lvRecordset.EOF Then
            lvContainerDB = New clsContainerDB
            lvContainerDB.Inicializar("NATUREZA_DESPESA_RELACIONAMENTO", glbDBFinanceira, enuBanco.Padrao)
            lvContainerDB.GeraId = True
            lvContainerDB.CamposChave = "ID"
            lvContainerDB.Servico = enumContainerDBServico.enuInsert
            ' Every fetched row is loaded and will be inserted in one Executar call.
            lvContainerDB.Data.LoadFromRecordset(lvRecordset, False)
            lvContainerDB.Data.MoveFirst()
            ' Stamps the audit fields on each row and marks it as user base 'N', the same value
            ' the 'N' filters elsewhere look for.
            While Not lvContainerDB.Data.EOF
                lvContainerDB("DATA_ALTERACAO").AsDate = Now
                lvContainerDB("CD_USUARIO").AsString = Format(glbcdUsuarioAutentica, "0000000")
                lvContainerDB("BASE_ORIGEM").AsString = "N"
                lvContainerDB.Data.MoveNext()
            End While

            sugBeginTrans()

            ' A failed insert returns False.
            If Not lvContainerDB.Executar Then
                Return False
            End If

            Dim lvCriptoGlobal = New CriptoGlobal
            lvCriptoGlobal.Inicializar(enuCriptoTabela.NATUREZA_DESPESA_RELACIONAMENTO)
            ' Backs up the inserted rows. Failure raises 9991.
            If Not lvCriptoGlobal.GeraEstruturaBackupPeloContainerDBOriginalGravado(lvContainerDB) Then
                Err.Raise(9991, "NaturezaDespSigfisDAO", "Falha inesperada durante a atualização da integridade")
                Return False
            End If
            ' The commit is reached only after both the insert and the backup succeed.
            sugCommitTrans()
        End If
        Return True

    End Function

    ''' <summary>
    ''' Kept separate so that SQLObterTodasNaturezas can leave it out when its query is nested.
    ''' </summary>
    Private Function SQLOrdenacaoNaturezas() As String

        SQLOrdenacaoNaturezas = " ORDER BY N.CODIGO "

    End Function

    ''' <summary>
    ''' Consulta SQL que retorna os dados da última vigência de todas as naturezas 
    ''' do sistema sigfis que estejam relacionadas com o Torravo 
    ''' </summary>
    ''' <returns>String SQL</returns>
    ''' <remarks>
    ''' Os dados retornados são:
    ''' ID_NATUREZA, CODIGO, DESCRICAO, ID_NATUREZA_NIVEL
    ''' </remarks>
    Public Function SQLObterTodasNaturezas(Optional ordenarConsulta As Boolean = True) As String

        ' Builds a fresh NaturezaDAO with the same parameters as the shared one, so this works
        ' without relying on glfNaturezaDAO.
        Dim lvNaturezaDAO = New NaturezaDAO
        lvNaturezaDAO.Inicializar(enuTipoNatureza.Despesa, glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento)

        SQLObterTodasNaturezas = lvNaturezaDAO.SQLObterTodasNaturezas()
        ' SQLObterRelacionamentosParaCopia passes False because SQL Server rejects ORDER BY inside
        ' a derived table that has no TOP.
        If ordenarConsulta Then
            SQLObterTodasNaturezas = SQLObterTodasNaturezas & vbCrLf & SQLOrdenacaoNaturezas()
        End If

    End Function

    ''' <summary>
    ''' Consulta SQL que retorna os dados da última vigência de todas as naturezas 
    ''' do sistema sigfis que estejam relacionadas com o Torravo 
    ''' </summary>
    ''' <returns>String SQL</returns>
    ''' <remarks>
    ''' Os dados retornados são:
    ''' ID_NATUREZA, CODIGO, DESCRICAO, ID_NATUREZA_NIVEL
    ''' </remarks>
    Public Function SQLObterTodasNaturezasAnaliticas() As String

        ' Builds a fresh NaturezaDAO with the instance's date, origin and relationship type and
        ' returns its analytic query without an ORDER BY.
        Dim lvNaturezaDAO = New NaturezaDAO
        lvNaturezaDAO.Inicializar(enuTipoNatureza.Despesa, glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento)

        SQLObterTodasNaturezasAnaliticas = lvNaturezaDAO.SQLObterTodasNaturezasAnaliticas

    End Function

    ''' <summary>
    ''' Preenche um objeto de natureza com os dados de uma natureza
    ''' </summary>
    ''' <param name="parNaturezaDespesaSigfis">Objeto que receberá os dados da natureza localizada</param>
    ''' <param name="parContainerNatureza">Objeto com os dados a serem usados no preenchimento</param>
    Private Sub PreencherNaturezaUsandoContainer(parNaturezaDespesaSigfis As INaturezaNegocio, parContainerNatureza As clsContainer, Optional parUtilizaDadosFIlha As Boolean = False)
        ' The suffix chooses between the parent columns and the child columns of the same row. For
        ' example, Codigo becomes Codigo_FILHO.
        Dim lvSufixo = IIf(parUtilizaDadosFIlha, "_FILHO", "")
        ' At end of data, the target is left untouched.
        If parContainerNatureza.EOF Then
            Exit Sub
        End If
        parNaturezaDespesaSigfis.Natureza.idNatureza = parContainerNatureza.FieldByName("NATUREZAID" & lvSufixo).AsInteger
        parNaturezaDespesaSigfis.Natureza.CodigoNatureza = parContainerNatureza.FieldByName("Codigo" & lvSufixo).AsString
        parNaturezaDespesaSigfis.Natureza.Descricao = parContainerNatureza.FieldByName("Descricao" & lvSufixo).AsString
        parNaturezaDespesaSigfis.Natureza.Ativada = parContainerNatureza.FieldByName("Ativada" & lvSufixo).AsString
        parNaturezaDespesaSigfis.Natureza.IdNaturezaNivel = parContainerNatureza.FieldByName("NATUREZANIVELID" & lvSufixo).AsInteger
        parNaturezaDespesaSigfis.Natureza.Tipo = parContainerNatureza.FieldByName("Tipo" & lvSufixo).AsString
        ' A nature counts as last-level exactly when its Tipo is "A".
        parNaturezaDespesaSigfis.Natureza.EhUltimoNivel = (parContainerNatureza.FieldByName("Tipo" & lvSufixo).AsString = "A")
    End Sub

    ''' <summary>
    ''' Retorna as naturezas vigentes relacionadas com o torravo
    ''' </summary>
    ''' <param name="parNaturezas">Objeto que receberá a listagem de Naturezas relacionadas</param>
    ''' <returns>True se não ocorrer erro</returns>
    Public Function ObterNaturezas(parTipoBusca As enuTipoBusca, parNivelNatureza As enuNivelNatureza, parNaturezas As Collection, Optional ByRef parMensagem As String = "") As Boolean Implements INaturezaDespesaDAO.ObterNaturezas
        ' Errors jump to TrataErro, which closes the recordset and re-raises.
        On Error GoTo TrataErro

        Dim lvSQLNatureza As String = ""

        Dim lvRecordset As DAORecordset
        Dim lvDictionary As VB6Dictionary

        Dim lvContainerNatureza As clsContainer

        Dim lvNaturezaDespesaSistema As NaturezaDespesaSistema
        Dim lvNatureza As INaturezaNegocio
        Dim lvNaturezaDAO As NaturezaDAO
        Dim lvIdNaturezaRelacionada As Integer
        Dim lvIdRelacionadas As String = " "

        lvDictionary = New VB6Dictionary

        lvContainerNatureza = New clsContainer

        lvNaturezaDAO = New NaturezaDAO
        ' Uses a local NaturezaDAO built from the current vigência, not the shared one.
        If Not (lvNaturezaDAO.Inicializar(enuTipoNatureza.Despesa, DataVigencia, glfOrigemNatureza, glfTipoRelacionamento)) Then
            Exit Function
        End If

        ' A failed query goes to TrataErro instead of returning False.
        If Not supConsultaSQL(lvNaturezaDAO.SQLObterNaturezas(parTipoBusca, parNivelNatureza, False), 0, glbDataBasePAODBC, lvRecordset) Then
            GoTo TrataErro
        End If
        lvContainerNatureza.LoadFromRecordset(lvRecordset, False)

        Do While Not lvContainerNatureza.EOF
            ' The variable holds the nature id as text despite its name. That text is the key for
            ' both the dictionary and the output collection.
            lvSQLNatureza = lvContainerNatureza.FieldByName("NATUREZAID").AsInteger
            ' A nature can span several rows, one per related system nature. The first row creates
            ' the object, and later rows only add relationships.
            If Not lvDictionary.Exists(lvSQLNatureza) Then
                lvNatureza = New NaturezaDespesaSigFis
                lvNatureza.Natureza.Inicializar(DataVigencia)
                PreencherNaturezaUsandoContainer(lvNatureza, lvContainerNatureza)
                ' The key is the trimmed id. parNaturezas must not already contain that key, or
                ' the Add raises an error.
                parNaturezas.Add(lvNatureza, Trim(lvSQLNatureza))
                lvDictionary.Add(lvSQLNatureza, lvNatureza)
            End If

            ' Fetches the object for this row whether it was just created or created on an earlier
            ' row.
            lvNatureza = lvDictionary.Item(lvSQLNatureza)
            lvIdNaturezaRelacionada = lvContainerNatureza.FieldByName("ID_NATUREZA_RELACIONADA").AsInteger
            If lvIdNaturezaRelacionada > 0 Then
                lvNaturezaDespesaSistema = funObterNaturezaEmListaPorId(lvIdNaturezaRelacionada, glfTodasNaturezasSistema)
                If Not lvNaturezaDespesaSistema Is Nothing Then
                    ' The list of attached ids is shared across all natures in the result, so a
                    ' system nature is attached only to the first Sigfis nature that references
                    ' it.
                    If InStr(lvIdRelacionadas, " " & lvIdNaturezaRelacionada & " ") = 0 Then
                        lvNatureza.NaturezasRelacionadas.Add(lvNaturezaDespesaSistema, Trim(lvIdNaturezaRelacionada))
                        lvIdRelacionadas = lvIdRelacionadas & lvIdNaturezaRelacionada & " "
                    End If
                End If
            End If
            lvContainerNatureza.MoveNext()
        Loop

        ' The recordset is closed on success here and on the error path at TrataErro.
        lvRecordset.Close()

        ObterNaturezas = True
        Exit Function
TrataErro:
        lvRecordset.Close()
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume

    End Function

    ''' <summary>
    ''' Ver se existe máscara - ocorrencia de natureza já cadastrada.
    ''' </summary>
    ''' <returns>False se ocorrer erro ou não existir máscara já cadastrada.</returns>
    Public Function existeOcorrenciaCadastrada() As Boolean

        Dim lvRecordset As DAORecordset

        ' TOP 1 stops at the first occurrence found. Only the existence of a row matters.
        If supConsultaSQL("SELECT TOP 1 1" &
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
                          " WHERE Origem.ID = " & 5 &
                          "   AND Tipo.ID = " & 1, 128, glbDataBasePAODBC, lvRecordset) Then
            ' True when at least one occurrence exists for the vigência. A failed query leaves the
            ' default False.
            Return Not lvRecordset.EOF
        End If

    End Function

    ''' <summary>
    ''' Remove o relacionamento das naturezas que possuem DATA_FINAL_VIGENCIA maior e igual que o ultimo dia do exercício anterior
    ''' de vigencia e ajusta a data fim da vigência.
    ''' </summary>
    ''' <returns>False se houver erro.</returns>
    Public Function FinalizaVigenciaExercicioAnterior() As Boolean
        Dim lvContainer As clsContainerDB
        ' The last day of the previous year. A reference date in year Y gives 31 December of year
        ' Y-1.
        Dim lvUltimoDiaExercicioAnterior As Date = New Date(glfDataVigencia.Year - 1, 12, 31)
        Dim lvSql As String = ""
        Dim lvCriptoGlobal As New CriptoGlobal

        lvCriptoGlobal.Inicializar(enuCriptoTabela.NATUREZA_DESPESA_RELACIONAMENTO)

        ' Loads full rows of relationships that are active on the reference date and started
        ' before the previous year ended. The EXISTS subquery applies the usual origin, type and
        ' BASE_ORIGEM filters through the join.
        lvSql = "  SELECT *                                                                                       "
        lvSql = lvSql & " FROM   NATUREZA_DESPESA_RELACIONAMENTO NDR                                                     "
        lvSql = lvSql & " WHERE  EXISTS (  Select 1                                                                      "
        lvSql = lvSql & "                    FROM " & glbPrefixoPPA & "ppa.dbo.NATUREZA_DESPESA_RELACIONAMENTO  Rel      "
        lvSql = lvSql & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA                         Nat      "
        lvSql = lvSql & "                      on Rel.ID_NATUREZA             = Nat.ID                                   "
        lvSql = lvSql & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_NIVEL                   Niv      "
        lvSql = lvSql & "                      on Nat.ID_NATUREZA_NIVEL       = Niv.ID                                   "
        lvSql = lvSql & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_VIGENCIA                Vig      "
        lvSql = lvSql & "                      on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID                                   "
        lvSql = lvSql & "                     And " & funSQLAjustaData(glfDataVigencia) & "                              "
        lvSql = lvSql & "                         BETWEEN VIG.DATA_INICIO_VIGENCIA And VIG.DATA_FINAL_VIGENCIA           "
        lvSql = lvSql & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO_ORIGEM             TpOrig   "
        lvSql = lvSql & "                      on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID                                "
        lvSql = lvSql & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_ORIGEM                  Origem   "
        lvSql = lvSql & "                      on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID                                "
        lvSql = lvSql & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO                    Tipo     "
        lvSql = lvSql & "                      on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID                                    "
        lvSql = lvSql & "                   WHERE 1=1                                                                    "
        lvSql = lvSql & "                     And Origem.ID = " & Trim(glfOrigemNatureza) & "                                  "
        lvSql = lvSql & "                     And Tipo.ID = " & 1 & "              "
        If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
            lvSql = lvSql & " And Rel.BASE_ORIGEM = 'N' "
        Else
            lvSql = lvSql & " and Rel.BASE_ORIGEM = 'S' "
        End If
        lvSql = lvSql & "                     AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN Rel.DATA_INICIO_VIGENCIA AND Rel.DATA_FINAL_VIGENCIA "
        ' The comparison is strict, so a link that starts exactly on that 31 December is not
        ' changed.
        lvSql = lvSql & "                     AND " & funSQLAjustaData(lvUltimoDiaExercicioAnterior) & " > Rel.DATA_INICIO_VIGENCIA"
        lvSql = lvSql & "                     AND NDR.ID = Rel.ID  )"

        lvContainer = New clsContainerDB
        lvContainer.Inicializar("NATUREZA_DESPESA_RELACIONAMENTO", glbDBFinanceira, enuBanco.Padrao)
        lvContainer.GeraId = True
        lvContainer.CamposChave = "ID"
        lvContainer.Servico = enumContainerDBServico.enuUpdate

        ' A failed load returns False before anything is written.
        If Not lvContainer.Data.LoadFromSQL(lvSql, glbDataBasePAODBC, 0, False) Then
            FinalizaVigenciaExercicioAnterior = False
            Exit Function
        End If

        lvContainer.Data.MoveFirst()
        ' Every loaded link gets the previous year's last day as its end date. The update is
        ' written only when Executar runs below.
        While Not lvContainer.Data.EOF
            lvContainer.Data.FieldByName("DATA_FINAL_VIGENCIA").AsDate = lvUltimoDiaExercicioAnterior
            lvContainer.Data.MoveNext()
        End While

        ' All changed rows are written in one Executar call, then backed up. A failure at either
        ' step returns False.
        If Not lvContainer.Executar Then
            FinalizaVigenciaExercicioAnterior = False
            Exit Function
        End If

        If Not lvCriptoGlobal.GeraEstruturaBackupPeloContainerDBOriginalGravado(lvContainer) Then
            FinalizaVigenciaExercicioAnterior = False
            Exit Function
        End If

        FinalizaVigenciaExercicioAnterior = True
    End Function

    Public Function SQLObterNaturezas() As String
        ' Natures that have relationships, at both levels, from the shared DAO.
        SQLObterNaturezas = glfNaturezaDAO.SQLObterNaturezas(enuTipoBusca.Relacionadas, enuNivelNatureza.Ambas, False)
    End Function

    Public Function SQLObterNaturezasAlteradaUsuario() As String
        ' Same shape as SQLObterNaturezas, but limited to natures changed by the user.
        SQLObterNaturezasAlteradaUsuario = glfNaturezaDAO.SQLObterNaturezas(enuTipoBusca.AlteradoPeloUsuario, enuNivelNatureza.Ambas, False)
    End Function

    ''' <summary>
    ''' SQL para obter as naturezas sintéticas do módulo de origem que possuem relacionamento
    ''' com as naturezas sistema do torravo com possibilidade de replicação no exercício atual
    ''' e como os originais foram alterados pelo usuário.
    ''' Esta consulta deve ser utilizada para efetuar a compia dos relacionamentos do ano anterior.
    ''' </summary>
    ''' <param name="parCampos">Lista de campos para ser usado na cláusula <em>SELECT</em>.
    ''' Caso o parâmetro esteja em branco, serão retornados todos os campos.
    ''' </param>        
    ''' <returns>String</returns>
    Public Function SQLObterRelacionamentosParaCopia(Optional parCampos As String = "") As String

        Dim lvSQL As String
        ' AddYears moves a 29 February to 28 February, so the earlier date is always valid.
        Dim lvDataVigenciaAnterior = glfDataVigencia.AddYears(-1)
        Dim lvNaturezaDespesaSigfisDAOAnterior = New NaturezaDespesaSigfisDAO

        ' The helper instance covers the previous year and ends the day before the current
        ' reference date. Its Inicializar also loads its own system-nature cache.
        lvNaturezaDespesaSigfisDAOAnterior.Inicializar(glfDataVigencia.AddYears(-1), glfDataVigencia.AddDays(-1), glfTipoRelacionamento)

        ' A non-empty parCampos replaces the whole SELECT clause, so it must include the SELECT
        ' keyword, as ObterRelacionamentosParaCopia does.
        If parCampos = "" Then
            lvSQL = "  SELECT * "
        Else
            lvSQL = parCampos
        End If

        lvSQL = lvSQL & "  FROM "
        ' User-type relationships copy only the natures the user changed. Other types copy every
        ' related nature.
        If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
            lvSQL = lvSQL & String.Format("      ({0}) NDRAnt ", lvNaturezaDespesaSigfisDAOAnterior.SQLObterNaturezasAlteradaUsuario)
        Else
            lvSQL = lvSQL & String.Format("      ({0}) NDRAnt ", lvNaturezaDespesaSigfisDAOAnterior.SQLObterNaturezas)
        End If
        ' The previous year's related natures are paired with this year's natures by CODIGO. False
        ' leaves out the ORDER BY, which is not allowed inside a derived table.
        lvSQL = lvSQL & String.Format(" JOIN ({0}) NDR ON NDR.CODIGO = NDRAnt.CODIGO ", SQLObterTodasNaturezas(False))
        ' The system nature related last year is resolved at the current reference date, and the
        ' result is matched by cdNaturezaDespesa to the same code resolved a year earlier.
        lvSQL = lvSQL & String.Format(" JOIN FC_PPANaturezaDespesaVigencia({0}, 0) NDAnt ON NDAnt.idNaturezaDespesa = NDRAnt.ID_NATUREZA_RELACIONADA ", funSQLAjustaData_SQLSemConversao(glfDataVigencia))
        lvSQL = lvSQL & String.Format(" JOIN FC_PPANaturezaDespesaVigencia({0}, 0) ND ON ND.cdNaturezaDespesa = NDAnt.cdNaturezaDespesa ", funSQLAjustaData_SQLSemConversao(lvDataVigenciaAnterior))
        ' Keeps only pairs whose Sigfis TIPO and system idTipo values match one of the four
        ' combinations listed.
        lvSQL = lvSQL & " WHERE (((NDR.TIPO = NDRAnt.TIPO Or NDR.TIPO = 'A') AND (ND.idTipo = NDAnt.idTipo OR ND.idTipo = 1)) OR (NDR.TIPO = 'S' AND ND.idTipo = 1) OR (NDR.TIPO = 'A' AND ND.idTipo = 0))"

        Return lvSQL
    End Function

    ''' <summary>
    ''' Obtém naturezas sintéticas do módulo de origem que possuem relacionamento
    ''' com as naturezas sistema do torravo com possibilidade de replicação no exercício atual
    ''' e como os originais foram alterados pelo usuário.
    ''' Esta consulta deve ser utilizada para efetuar a compia dos relacionamentos do ano anterior.
    ''' </summary>
    ''' <param name="parListaRelacionamento">VBLibrary.DAORecordset que recberá os dados da consulta efetuada.
    ''' Campos ID_NATUREZA_TORRAVO, ID_NATUREZA_MSC e IND_REPLICA.
    ''' </param>        
    ''' <returns>Boolean</returns>
    Public Function ObterRelacionamentosParaCopia(ByRef parListaRelacionamento As DAORecordset) As Boolean
        Dim lvSQL As String

        lvSQL = "SELECT ND.idNaturezaDespesa AS ID_NATUREZA_TORRAVO, NDR.NATUREZAID AS ID_NATUREZA_MSC, "
        ' IND_REPLICA is 'S' only when NDAnt.idTipo is 0, ND.idTipo is 1 and the current Sigfis
        ' nature is analytic ('A'). Every other pair gets 'N'.
        lvSQL = lvSQL & "      IIF(NDAnt.idTipo = 0 AND ND.idTipo = 1 AND NDR.TIPO = 'A', 'S', 'N') AS IND_REPLICA "

        ' The recordset reaches the caller through the ByRef parameter. The return value is
        ' supConsultaSQL's result.
        Return supConsultaSQL(SQLObterRelacionamentosParaCopia(lvSQL), 0, glbDataBasePAODBC, parListaRelacionamento)

    End Function

    ''' <summary>        
    ''' Obter SQL que retornará o id da natureza da despesa do torravo relacionado com o sintético do Sigfis
    ''' </summary>
    ''' <returns>String</returns>
    Public Function obterSQLNaturezaDespesaSistemaRelacionadaSinteticaPorID() As String
        ' Appends with AND because the base SQL ends in WHERE conditions. Only synthetic ('S')
        ' occurrences are kept.
        obterSQLNaturezaDespesaSistemaRelacionadaSinteticaPorID = obterSQLNaturezaDespesaSistemaRelacionadaPorID() & " AND NatOcor.TIPO = 'S'"
    End Function

    ''' <summary>        
    ''' Obter SQL que retornará o id da natureza da despesa do torravo relacionado com o Sigfis
    ''' </summary>
    ''' <returns>String</returns>
    Public Function obterSQLNaturezaDespesaSistemaRelacionadaPorID() As String

        Dim lvSQL As String = ""


        ' Returns the system-nature ids of active 'N' links whose Sigfis occurrence is activated,
        ' where both the link and the nature's vigência contain the reference date.
        lvSQL = " SELECT REL.ID_NATUREZA_DESPESA_TORRAVO"
        lvSQL = lvSQL & "  FROM " & glbPrefixoPPA & "ppa.dbo.NATUREZA_DESPESA_RELACIONAMENTO Rel"
        lvSQL = lvSQL & "  JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA Nat"
        lvSQL = lvSQL & "    ON Rel.ID_NATUREZA = Nat.ID"
        lvSQL = lvSQL & "  JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_OCORRENCIA NatOcor"
        lvSQL = lvSQL & "    ON Nat.ID = NatOcor.ID_NATUREZA"
        lvSQL = lvSQL & "  JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_NIVEL Niv"
        lvSQL = lvSQL & "    ON Nat.ID_NATUREZA_NIVEL = Niv.ID"
        lvSQL = lvSQL & "  JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_VIGENCIA Vig"
        lvSQL = lvSQL & "    ON Niv.ID_NATUREZA_VIGENCIA = Vig.ID"
        lvSQL = lvSQL & "  JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO_ORIGEM TpOrig"
        lvSQL = lvSQL & "    ON Vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID"
        lvSQL = lvSQL & "  JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_ORIGEM Origem"
        lvSQL = lvSQL & "    ON TpOrig.ID_NATUREZA_ORIGEM = Origem.ID"
        lvSQL = lvSQL & "  JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO Tipo"
        lvSQL = lvSQL & "    ON TpOrig.ID_NATUREZA_TIPO = Tipo.ID"
        lvSQL = lvSQL & " WHERE Origem.ID = " & 5 ' Origem SIGFIS
        lvSQL = lvSQL & "   AND Tipo.ID = " & 1 ' Tipo Despesa
        lvSQL = lvSQL & "   AND Rel.BASE_ORIGEM = 'N'"
        lvSQL = lvSQL & "   AND NatOcor.ATIVADA = 'S'"
        lvSQL = lvSQL & "   AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN Rel.DATA_INICIO_VIGENCIA AND Rel.DATA_FINAL_VIGENCIA"
        lvSQL = lvSQL & "   AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN VIG.DATA_INICIO_VIGENCIA And VIG.DATA_FINAL_VIGENCIA"

        Return lvSQL
    End Function

End Class
