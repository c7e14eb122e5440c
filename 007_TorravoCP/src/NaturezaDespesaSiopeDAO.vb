' Reads and maintains Siope-origin expense natures and the dated links between them and the
' system's own expense natures, which are stored in NATUREZA_DESPESA_RELACIONAMENTO. Inicializar
' or InicializarPorOrigemNatureza must run first. They set the vigency date, origin and
' relationship type held in the fields, and they build the shared NaturezaDAO that later lookups
' and list writes use. Lookups build SQL through NaturezaDAO, load the rows into clsContainer and
' fill NaturezaDespesaSiope objects, attaching related system natures fetched through
' NaturezaDespesaSistemaDAO. Relationship inserts and vigency-closing updates go through
' clsContainerDB and are then copied into the backup structure by CriptoGlobal, while deletes also
' purge the matching _BACKUP rows.
Imports SULibrary
Imports VBLibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUConstantesGerais
Imports SULibrary.clsContainer
Imports GARMETIX.Financeira.Dominio.NaturezaDespesa
Imports GARMETIX.Financeira.Dominio
''' <summary>
''' Implements INaturezaDespesaDAO. After Inicializar the origin is fixed to Siope, and BASE_ORIGEM
''' is derived from the relationship type in every filter and insert.
''' </summary>
Public Class NaturezaDespesaSiopeDAO
    Implements INaturezaDespesaDAO
    ''' <summary>
    ''' Reference date for almost every query. It selects the NATUREZA_VIGENCIA rows whose range
    ''' contains it, and it becomes the start date of newly inserted relationship rows.
    ''' </summary>
    Private glfDataVigencia As Date
    ''' <summary>
    ''' End of the requested period. It is only passed on to NaturezaDespesaSistemaDAO, and
    ''' InicializarPorOrigemNatureza sets it equal to glfDataVigencia.
    ''' </summary>
    Private glfDataVigenciaFim As Date
    ''' <summary>
    ''' Shared NaturezaDAO built during initialization. ObterNaturezaPorCodigo and
    ''' GravarListaNaturezaDespesaSiope dereference it, so they need one of the two initializers to
    ''' have run first.
    ''' </summary>
    Private glfNaturezaDAO As NaturezaDAO
    ''' <summary>
    ''' Origin used in the relationship lookups and in NaturezaDAO. Inicializar forces it to Siope.
    ''' The delete, cutoff and occurrence statements embed enuOrigemNatureza.Siope directly instead
    ''' of reading this field.
    ''' </summary>
    Private glfOrigemNatureza As enuOrigemNatureza
    ''' <summary>
    ''' Selects the BASE_ORIGEM value in filters and inserts: Usuario maps to 'N' and any other
    ''' value maps to 'S'. InicializarPorOrigemNatureza does not assign it, so it keeps its previous
    ''' value, which is the enum default on a fresh instance.
    ''' </summary>
    Private glfTipoRelacionamento As enuTipoRelacionamento

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Read by GravarRelacionamentoComNaturezaSistema as the start date of the row it inserts.
    ''' </summary>
    Public ReadOnly Property DataVigencia() As Date
        Get
            DataVigencia = glfDataVigencia
        End Get
    End Property

    ''' <summary>
    ''' Stores the period and the relationship type, fixes the origin to Siope and initializes the
    ''' shared NaturezaDAO for expense natures. glfDataVigenciaFim is stored only after
    ''' NaturezaDAO.Inicializar succeeds.
    ''' </summary>
    Public Function Inicializar(ByVal parDataVigencia As Date, parDataVigenciaFim As Date, ByVal parTipoRelacionamento As enuTipoRelacionamento, Optional ByVal parOrigemRestosPagar As Boolean = False) As Boolean Implements INaturezaDespesaDAO.Inicializar

        On Error GoTo TrataErro
        glfOrigemNatureza = enuOrigemNatureza.Siope
        glfTipoRelacionamento = parTipoRelacionamento
        glfDataVigencia = parDataVigencia
        glfNaturezaDAO = New NaturezaDAO
        ' A False result jumps to TrataErro, which re-raises whatever Err holds instead of
        ' returning False.
        If glfNaturezaDAO.Inicializar(enuTipoNatureza.Despesa, glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento) Then
            glfDataVigenciaFim = parDataVigenciaFim
            Inicializar = True
        Else
            GoTo TrataErro
        End If

        Exit Function
TrataErro:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    ''' <summary>
    ''' Runs the code lookup SQL built by the shared NaturezaDAO and fills a new
    ''' NaturezaDespesaSiope from the current row. When parBuscaNaturezasRelacionadas is True, it
    ''' walks every returned row and attaches the system nature whose id equals that row's
    ''' ID_NATUREZA_RELACIONADA. Related natures are keyed by the id as text, so two rows carrying
    ''' the same related id make Collection.Add raise a duplicate-key error.
    ''' </summary>
    Public Function ObterNaturezaPorCodigo(ByVal parCodigoNatureza As String, parTipoBusca As enuTipoBusca, ByRef parNatureza As INaturezaNegocio, ByVal parMensagemErro As String, Optional parBuscaNaturezasRelacionadas As Boolean = True) As Boolean Implements INaturezaDespesaDAO.ObterNaturezaPorCodigo
        Dim w_tab As DAORecordset
        Dim Natureza As NaturezaDespesaSistema
        Dim tabNatureza As clsContainer
        Dim NaturezaSistemaDAO As NaturezaDespesaSistemaDAO
        Dim IDNaturezaRelacionada As Integer
        Dim w_aux_natureza As New Collection

        tabNatureza = New clsContainer
        ' Created before the query, even when related natures are not requested. It is built with
        ' this instance's period, origin and relationship type.
        NaturezaSistemaDAO = New NaturezaDespesaSistemaDAO(glfDataVigencia, glfDataVigenciaFim, glfOrigemNatureza, glfTipoRelacionamento, False, True)

        ' A failed query re-raises the current Err, so the caller gets an exception rather than a
        ' False result.
        If supConsultaSQL(glfNaturezaDAO.SQLObterNaturezaPorCodigo(parCodigoNatureza, parTipoBusca), 0, glbDataBasePAODBC, w_tab) Then
            tabNatureza.LoadFromRecordset(w_tab, False)
            parNatureza = New NaturezaDespesaSiope
            ' Fills the object from the container's current row only. The loop below starts from
            ' that same position, so the first row's related id is processed too.
            Call PeencherNaturezaUsandoContainer(parNatureza, tabNatureza)
            If parBuscaNaturezasRelacionadas Then
                ' Loads every system expense nature of the period so that related ids can be
                ' resolved by linear search. If this load fails, the function returns False with
                ' parNatureza already filled.
                If Not NaturezaSistemaDAO.ObterNaturezas(enuTipoBusca.Todas, w_aux_natureza) Then
                    GoTo Finaliza
                End If
                While Not tabNatureza.EOF
                    IDNaturezaRelacionada = tabNatureza.FieldByName("ID_NATUREZA_RELACIONADA").AsInteger
                    ' Zero or negative ids mean the row has no related nature, so the row is
                    ' skipped.
                    If IDNaturezaRelacionada > 0 Then
                        Natureza = funObterNaturezaEmListaPorId(IDNaturezaRelacionada, w_aux_natureza)
                        If Natureza Is Nothing Then
                            ' An id that appears in the row but is missing from the loaded system
                            ' natures is raised as error 9991, which names the missing id.
                            Err.Raise(9991, "NaturezaDespesaSiopeDAO", "Não foi possível encontrar Natureza de Despesa com o id:" & IDNaturezaRelacionada)
                        End If
                        ' Trim converts the integer id to its text form for the key; for example,
                        ' 42 becomes "42".
                        parNatureza.NaturezasRelacionadas.Add(Natureza, Trim(IDNaturezaRelacionada))
                    End If
                    tabNatureza.MoveNext()
                End While
            End If
            ObterNaturezaPorCodigo = True
        Else
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If
Finaliza:
    End Function

    ''' <summary>
    ''' Returns False and leaves parListaNatureza as it was passed in.
    ''' </summary>
    Public Function ObterNaturezaEFilhasPorCodigo(ByVal parCodigoNatureza As String, parTipoBusca As enuTipoBusca, ByRef parListaNatureza As List(Of INaturezaNegocio), Optional parBuscaNaturezasRelacionadas As Boolean = True) As Boolean Implements INaturezaDespesaDAO.ObterNaturezaEFilhasPorCodigo
        Return False
    End Function

    ''' <summary>
    ''' Linear search by Natureza.idNatureza. It returns the first match, or Nothing when no element
    ''' matches. Each element is cast to NaturezaDespesaSistema by the For Each, and any exception
    ''' is re-raised through Err.
    ''' </summary>
    Private Function funObterNaturezaEmListaPorId(ByVal parIdNatureza As Integer, ByVal parListaNaturezas As Collection) As NaturezaDespesaSistema
        Try
            For Each item As NaturezaDespesaSistema In parListaNaturezas
                If item.Natureza.idNatureza = parIdNatureza Then
                    funObterNaturezaEmListaPorId = item
                    GoTo Finaliza
                End If
            Next
        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
Finaliza:
    End Function

    ''' <summary>
    ''' Deduplicates the input by CodigoNatureza, keeping the first object seen for each code. It
    ''' then hands only the natures not yet saved (JaFoiGravada False) to the shared NaturezaDAO for
    ''' writing. Example: inputs with codes A, A and B, where B is already saved, send one nature,
    ''' which is the first A. A failure reported by NaturezaDAO returns False without raising.
    ''' </summary>
    Public Function GravarListaNaturezaDespesaSiope(ByVal parNaturezas As Collection) As Boolean
        Dim NaturezaDespesaSiope As NaturezaDespesaSiope
        Dim w_key As Object
        Dim w_aux_natureza As New Collection
        Dim w_colecao_aux As VB6Dictionary

        On Error GoTo TrataErro

        w_key = Nothing
        w_colecao_aux = New VB6Dictionary

        For Each NaturezaDespesaSiope In parNaturezas
            ' The Exists check keeps the first occurrence of each code and silently drops later
            ' duplicates.
            If w_colecao_aux.Exists(NaturezaDespesaSiope.Natureza.CodigoNatureza) = False Then
                w_colecao_aux.Add(NaturezaDespesaSiope.Natureza.CodigoNatureza, NaturezaDespesaSiope)
            End If
        Next

        ' Each enumerated value is used as a key to fetch the stored object back from the
        ' dictionary.
        For Each w_key In w_colecao_aux
            NaturezaDespesaSiope = w_colecao_aux.Item(w_key)
            If NaturezaDespesaSiope.Natureza.JaFoiGravada = False Then
                w_aux_natureza.Add(NaturezaDespesaSiope.Natureza)
            End If
        Next

        ' An empty list is still passed to GravarListaNatureza when every nature was already
        ' saved.
        If Not glfNaturezaDAO.GravarListaNatureza(w_aux_natureza) Then
            GoTo finaliza
        Else
            GravarListaNaturezaDespesaSiope = True
        End If
        Exit Function
TrataErro:
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume
finaliza:

    End Function

    ''' <summary>
    ''' Links one Siope nature to one system nature for the period starting at glfDataVigencia. It
    ''' first finds the system nature's relationship valid on that date. If that relationship
    ''' already points to the same Siope nature, nothing is written. Otherwise the existing row is
    ''' closed on the day before glfDataVigencia, and a new row is inserted that ends on the day
    ''' before the earliest later-starting relationship, or at a year end set by the code when there
    ''' is none. Any runtime error lands in Trata_erro and yields False.
    ''' </summary>
    Public Function GravarRelacionamentoComNaturezaSistema(parNaturezaDespesaSiope As NaturezaDespesaSiope, parNaturezaDespesaSistema As NaturezaDespesaSistema) As Boolean
        Dim w_sql As String = ""
        Dim w_tab As DAORecordset
        Dim Backup As New CriptoGlobal
        Dim ContainerDB As clsContainerDB
        Dim IDNaturezaAtual As Integer
        Dim w_data_fim_natureza_relacionada As Date


        On Error GoTo Trata_erro
        ' One backup object records both the closing update and the new insert made below.
        Backup.Inicializar(GARMETIX.Financeira.Dominio.enuCriptoTabela.NaturezaDespesaRelacionamento)

        ' Finds the relationship row of the system nature valid at glfDataVigencia. The row must
        ' belong to a Siope expense nature whose level sits in a vigency covering that date and
        ' must have the current BASE_ORIGEM. The inner select exposes the relationship's own dates
        ' so the outer WHERE can filter on them.
        w_sql = "SELECT ID, ID_NATUREZA FROM (                                                                        "
        w_sql = w_sql & "                  SELECT                                                                        "
        w_sql = w_sql & "                         REL.ID                                                                 "
        w_sql = w_sql & "                       , REL.ID_NATUREZA                                                        "
        w_sql = w_sql & "                       , ID_NATUREZA_DESPESA_TORRAVO                                             "
        w_sql = w_sql & "                       , REL.DATA_INICIO_VIGENCIA                                               "
        w_sql = w_sql & "                       , REL.DATA_FINAL_VIGENCIA                                                "
        ' glbPrefixoPPA is prepended to the database name, so these joins read the ppa database
        ' selected by that prefix.
        w_sql = w_sql & "                    FROM " & glbPrefixoPPA & "ppa.dbo.NATUREZA_DESPESA_RELACIONAMENTO  Rel      "
        w_sql = w_sql & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA                         Nat      "
        w_sql = w_sql & "                      on Rel.ID_NATUREZA             = Nat.ID                                   "
        w_sql = w_sql & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_NIVEL                   Niv      "
        w_sql = w_sql & "                      on Nat.ID_NATUREZA_NIVEL       = Niv.ID                                   "
        w_sql = w_sql & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_VIGENCIA                Vig      "
        w_sql = w_sql & "                      on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID                                   "
        w_sql = w_sql & "                     AND " & funSQLAjustaData(glfDataVigencia) & "                              "
        w_sql = w_sql & "                         BETWEEN Vig.DATA_INICIO_VIGENCIA                                       "
        w_sql = w_sql & "                             AND Vig.DATA_FINAL_VIGENCIA                                        "
        w_sql = w_sql & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO_ORIGEM             TpOrig   "
        w_sql = w_sql & "                      on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID                                "
        w_sql = w_sql & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_ORIGEM                  Origem   "
        w_sql = w_sql & "                      on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID                                "
        w_sql = w_sql & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO                    Tipo     "
        w_sql = w_sql & "                      on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID                                    "
        w_sql = w_sql & "                   WHERE 1=1                                                                    "
        w_sql = w_sql & "                     and Origem.ID = " & glfOrigemNatureza & "                                  "
        w_sql = w_sql & "                     and Tipo.ID = " & enuTipoNatureza.Despesa & "              "
        If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
            w_sql = w_sql & " and Rel.BASE_ORIGEM = 'N' "
        Else
            w_sql = w_sql & " and Rel.BASE_ORIGEM = 'S' "
        End If
        ' The outer filter keeps the rows whose own start and end range contains glfDataVigencia,
        ' for the system nature id written as text.
        w_sql = w_sql & "            ) REL  WHERE " & funSQLAjustaData(glfDataVigencia) & " BETWEEN DATA_INICIO_VIGENCIA  AND DATA_FINAL_VIGENCIA AND ID_NATUREZA_DESPESA_TORRAVO = " & Trim(parNaturezaDespesaSistema.Natureza.idNatureza)



        ' A failed query returns False before anything has been changed.
        If Not supConsultaSQL(w_sql, 0, glbDataBasePAODBC, w_tab) Then
            Exit Function
        End If

        IDNaturezaAtual = 0
        ' Only the first returned row is examined. Any other row that also covers the date is left
        ' untouched.
        If Not w_tab.EOF Then
            ' The same Siope nature is already linked at this date, so success is reported without
            ' writing.
            If w_tab("ID_NATUREZA").Value = parNaturezaDespesaSiope.Natureza.idNatureza Then
                GravarRelacionamentoComNaturezaSistema = True
                Exit Function
            Else
                IDNaturezaAtual = w_tab("Id").Value
            End If

        End If

        ' Closes the current link so that it ends just before the new one starts. For example, a
        ' vigency on day 10 of a month sets the old row's DATA_FINAL_VIGENCIA to day 9.
        If IDNaturezaAtual > 0 Then
            w_sql = "SELECT * FROM NATUREZA_DESPESA_RELACIONAMENTO WHERE ID = " & Trim(IDNaturezaAtual)
            ContainerDB = New clsContainerDB
            ContainerDB.Inicializar("NATUREZA_DESPESA_RELACIONAMENTO", GARMETIX.Financeira.Dominio.enuBancoFinanceira.Financeira, TipoParametro.ParametroDataBase)
            ContainerDB.GeraId = True
            ContainerDB.CamposChave = "ID"
            ContainerDB.Servico = enumContainerDBServico.enuUpdate
            ' Loads the single row by ID. With ID as the key field and update service, Executar
            ' writes the changed end date back to that row.
            If Not ContainerDB.Data.LoadFromSQL(w_sql, glbDataBasePAODBC, 0, False) Then

                Exit Function
            End If

            ContainerDB.Data.MoveFirst()
            While Not ContainerDB.Data.EOF
                ContainerDB.Data.FieldByName("DATA_FINAL_VIGENCIA").AsDate = DateAdd6("D", -1, glfDataVigencia)
                ContainerDB.Data.MoveNext
            End While
            ' If the update fails, the function returns False and no new row is inserted.
            If Not ContainerDB.Executar Then
                Exit Function
            End If

            ' Copies the updated row into the backup structure. A backup failure stops the
            ' function before the insert, although the update has already been executed.
            If Not Backup.GeraEstruturaBackupPeloContainerDBOriginalGravado(ContainerDB) Then
                Exit Function
            End If

        End If

        ' Finds the earliest relationship of the same system nature, with the same joins and
        ' BASE_ORIGEM filter, that starts after glfDataVigencia, so the new row can end just
        ' before it. When no row matches, MIN still returns one row, holding NULL.
        w_sql = "SELECT MIN(DATA_INICIO_VIGENCIA) DATA_INICIO_VIGENCIA FROM (                                                                        "
        w_sql = w_sql & "                  SELECT                                                                        "
        w_sql = w_sql & "                         ID_NATUREZA_DESPESA_TORRAVO                                             "
        w_sql = w_sql & "                       , REL.DATA_INICIO_VIGENCIA                                               "
        w_sql = w_sql & "                       , REL.DATA_FINAL_VIGENCIA                                                "
        w_sql = w_sql & "                    FROM " & glbPrefixoPPA & "ppa.dbo.NATUREZA_DESPESA_RELACIONAMENTO  Rel      "
        w_sql = w_sql & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA                         Nat      "
        w_sql = w_sql & "                      on Rel.ID_NATUREZA             = Nat.ID                                   "
        w_sql = w_sql & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_NIVEL                   Niv      "
        w_sql = w_sql & "                      on Nat.ID_NATUREZA_NIVEL       = Niv.ID                                   "
        w_sql = w_sql & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_VIGENCIA                Vig      "
        w_sql = w_sql & "                      on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID                                   "
        w_sql = w_sql & "                     AND " & funSQLAjustaData(glfDataVigencia) & "                              "
        w_sql = w_sql & "                         BETWEEN Vig.DATA_INICIO_VIGENCIA                                       "
        w_sql = w_sql & "                             AND Vig.DATA_FINAL_VIGENCIA                                        "
        w_sql = w_sql & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO_ORIGEM             TpOrig   "
        w_sql = w_sql & "                      on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID                                "
        w_sql = w_sql & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_ORIGEM                  Origem   "
        w_sql = w_sql & "                      on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID                                "
        w_sql = w_sql & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO                    Tipo     "
        w_sql = w_sql & "                      on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID                                    "
        w_sql = w_sql & "                   WHERE 1=1                                                                    "
        w_sql = w_sql & "                     and Origem.ID = " & glfOrigemNatureza & "                                  "
        w_sql = w_sql & "                     and Tipo.ID = " & enuTipoNatureza.Despesa & "              "
        If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
            w_sql = w_sql & "    and Rel.BASE_ORIGEM = 'N' "
        Else
            w_sql = w_sql & "    and Rel.BASE_ORIGEM = 'S' "
        End If
        w_sql = w_sql & "            ) REL  WHERE DATA_INICIO_VIGENCIA > " & funSQLAjustaData(glfDataVigencia) & " AND ID_NATUREZA_DESPESA_TORRAVO = " & Trim(parNaturezaDespesaSistema.Natureza.idNatureza)

        If Not supConsultaSQL(w_sql, 0, glbDataBasePAODBC, w_tab) Then
            Exit Function
        End If

        ' No later relationship exists. For vigency years up to the year in the condition, the row
        ' ends on the last day of that year; for later years it ends at a far-future year end.
        If IsNull(w_tab("DATA_INICIO_VIGENCIA").Value) Then
            If Year(glfDataVigencia) <= 2017 Then
                w_data_fim_natureza_relacionada = CDate6("31/12/2017")
            Else
                w_data_fim_natureza_relacionada = CDate6("31/12/2999")
            End If
        Else
            ' Example: if a later row starts on the first day of a month, the new row ends on the
            ' last day of the previous month.
            w_data_fim_natureza_relacionada = DateAdd6("D", -1, w_tab("DATA_INICIO_VIGENCIA").Value)
        End If
        ' A new container in insert mode, using the same table and key field as the update above.
        ContainerDB = New clsContainerDB
        ContainerDB.Inicializar("NATUREZA_DESPESA_RELACIONAMENTO", GARMETIX.Financeira.Dominio.enuBancoFinanceira.Financeira, TipoParametro.ParametroDataBase)
        ContainerDB.GeraId = True
        ContainerDB.CamposChave = "ID"
        ContainerDB.Servico = enumContainerDBServico.enuInsert
        ContainerDB("ID_NATUREZA").AsInteger = parNaturezaDespesaSiope.Natureza.idNatureza
        ContainerDB("ID_NATUREZA_DESPESA_TORRAVO").AsInteger = parNaturezaDespesaSistema.Natureza.idNatureza
        ' The start date equals glfDataVigencia, read through the DataVigencia property.
        ContainerDB("DATA_INICIO_VIGENCIA").AsDate = Me.DataVigencia
        ContainerDB("DATA_FINAL_VIGENCIA").AsDate = w_data_fim_natureza_relacionada
        ContainerDB("DATA_ALTERACAO").AsDate = Date.Now
        ' The user code is written as a seven-digit string padded with zeros; for example, 42 is
        ' stored as "0000042".
        ContainerDB("CD_USUARIO").AsString = Format(glbcdUsuarioAutentica, "0000000")
        ' Uses the same Usuario-to-'N' mapping as the lookup queries, so later lookups made with
        ' the same relationship type find this row.
        If Me.glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
            ContainerDB("BASE_ORIGEM").AsString = "N"
        Else
            ContainerDB("BASE_ORIGEM").AsString = "S"
        End If

        If Not ContainerDB.Executar Then
            GravarRelacionamentoComNaturezaSistema = False
            Exit Function
        End If
        ' The backup copy is made only after the insert succeeded. A backup failure returns False,
        ' but the inserted row remains.
        If Not Backup.GeraEstruturaBackupPeloContainerDBOriginalGravado(ContainerDB) Then
            Exit Function
        End If

        GravarRelacionamentoComNaturezaSistema = True
        Exit Function
' Reached on any runtime error. It releases the container, and the function ends with its default
' False without raising.
Trata_erro:

        ContainerDB = Nothing

    End Function

    ''' <summary>
    ''' Removes backup rows whose ID no longer exists in the main relationship table. Each delete
    ''' routine runs it after the main delete to keep the two tables in step.
    ''' </summary>
    Private Function SQLExcluirRelacionamentoComNaturezaSistemaBackup() As String

        SQLExcluirRelacionamentoComNaturezaSistemaBackup = "DELETE FROM NATUREZA_DESPESA_RELACIONAMENTO_BACKUP       " & _
                                                           "  WHERE ID NOT IN (SELECT ID FROM NATUREZA_DESPESA_RELACIONAMENTO) "
    End Function

    ''' <summary>
    ''' Builds a DELETE over the relationship rows of Siope expense natures whose level sits in a
    ''' vigency covering glfDataVigencia. When parVerificarBaseOrigem is True it also filters
    ''' BASE_ORIGEM by the relationship type. The text ends inside the WHERE clause, so callers can
    ''' append further AND conditions.
    ''' </summary>
    Private Function SQLExcluirRelacionamentoComNaturezaSistema(ByVal parVerificarBaseOrigem As Boolean) As String
        Dim w_sql As String = ""
        'Não apagar registro do siope
        w_sql = "DELETE NATUREZA_DESPESA_RELACIONAMENTO "
        ' These table names carry no glbPrefixoPPA database prefix, so they refer to the
        ' connection's own database.
        w_sql = w_sql & "   from                                                 "
        w_sql = w_sql & "        NATUREZA_DESPESA_RELACIONAMENTO          Rel    "
        w_sql = w_sql & "   join NATUREZA                                 Nat    "
        w_sql = w_sql & "     on Rel.ID_NATUREZA             = Nat.ID            "
        w_sql = w_sql & "   join NATUREZA_NIVEL                           Niv    "
        w_sql = w_sql & "     on Nat.ID_NATUREZA_NIVEL       = Niv.ID            "
        w_sql = w_sql & "   join NATUREZA_VIGENCIA                        Vig    "
        w_sql = w_sql & "     on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID            "
        w_sql = w_sql & "    AND " & funSQLAjustaData(glfDataVigencia) & "       "
        w_sql = w_sql & "        BETWEEN Vig.DATA_INICIO_VIGENCIA                "
        w_sql = w_sql & "            AND Vig.DATA_FINAL_VIGENCIA                 "
        w_sql = w_sql & "   join NATUREZA_TIPO_ORIGEM                     TpOrig "
        w_sql = w_sql & "     on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID         "
        w_sql = w_sql & "   join NATUREZA_ORIGEM                          Origem "
        w_sql = w_sql & "     on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID         "
        w_sql = w_sql & "   join NATUREZA_TIPO                            Tipo   "
        w_sql = w_sql & "     on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID             "
        w_sql = w_sql & "  WHERE 1=1                                             "
        w_sql = w_sql & "    and Tipo.ID = " & enuTipoNatureza.Despesa & "           "
        w_sql = w_sql & "    and Origem.ID = " & enuOrigemNatureza.Siope & "       "

        If parVerificarBaseOrigem Then
            If Me.glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
                w_sql = w_sql & "    and Rel.BASE_ORIGEM = 'N' "
            Else
                w_sql = w_sql & "    and Rel.BASE_ORIGEM = 'S' "
            End If
        End If
        Return w_sql
    End Function

    ''' <summary>
    ''' Deletes every matching relationship, whatever its own dates, as long as the nature's vigency
    ''' covers glfDataVigencia, and then purges the orphaned backup rows. It returns False at the
    ''' first failed statement; if the purge fails, the main delete stays done.
    ''' </summary>
    Public Function ExcluirRelacionamentoComNaturezaSistemaTodasVigencias() As Boolean
        If Not supExecutaSQL(Me.SQLExcluirRelacionamentoComNaturezaSistema(True), 0, glbDataBasePAODBC) Then
            ExcluirRelacionamentoComNaturezaSistemaTodasVigencias = False
            Exit Function
        End If

        If Not supExecutaSQL(Me.SQLExcluirRelacionamentoComNaturezaSistemaBackup(), 0, glbDataBasePAODBC) Then
            ExcluirRelacionamentoComNaturezaSistemaTodasVigencias = False
            Exit Function
        End If

        ExcluirRelacionamentoComNaturezaSistemaTodasVigencias = True
    End Function

    ''' <summary>
    ''' Same deletion as above, limited to relationship rows whose own range contains
    ''' glfDataVigencia.
    ''' </summary>
    Public Function ExcluirRelacionamentoComNaturezaSistema() As Boolean
        If Not supExecutaSQL(Me.SQLExcluirRelacionamentoComNaturezaSistema(True) _
                     & " AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN Rel.DATA_INICIO_VIGENCIA AND Rel.DATA_FINAL_VIGENCIA ", 0, glbDataBasePAODBC) Then
            ExcluirRelacionamentoComNaturezaSistema = False
            Exit Function
        End If

        If Not supExecutaSQL(Me.SQLExcluirRelacionamentoComNaturezaSistemaBackup, 0, glbDataBasePAODBC) Then
            ExcluirRelacionamentoComNaturezaSistema = False
            Exit Function
        End If

        ExcluirRelacionamentoComNaturezaSistema = True
    End Function

    ''' <summary>
    ''' Skips the relationship-type filter and always deletes only 'S' rows valid at
    ''' glfDataVigencia, then purges the orphaned backups.
    ''' </summary>
    Public Function ExcluirRelacionamentoComNaturezaSistemaBaseOrigem() As Boolean
        If Not supExecutaSQL(Me.SQLExcluirRelacionamentoComNaturezaSistema(False) _
                     & " AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN Rel.DATA_INICIO_VIGENCIA AND Rel.DATA_FINAL_VIGENCIA " _
                     & " AND Rel.BASE_ORIGEM = 'S' ", 0, glbDataBasePAODBC) Then
            ExcluirRelacionamentoComNaturezaSistemaBaseOrigem = False
            Exit Function
        End If

        If Not supExecutaSQL(Me.SQLExcluirRelacionamentoComNaturezaSistemaBackup, 0, glbDataBasePAODBC) Then
            ExcluirRelacionamentoComNaturezaSistemaBaseOrigem = False
            Exit Function
        End If

        ExcluirRelacionamentoComNaturezaSistemaBaseOrigem = True
    End Function


    ''' <summary>
    ''' Removes the system nature's relationships that start on or after glfDataVigencia, deleting
    ''' each one and its backup row individually. It then closes the remaining rows still open at
    ''' that date so they end on the day before it. Example: with one row starting before the date
    ''' and one after it, the later row is deleted and the earlier row's end moves to the day before
    ''' the date. Any failed statement returns False.
    ''' </summary>
    Public Function ExcluirRelacionamentoComNaturezaSistemaAPartirVigencia(ByVal parID_NATUREZA_DESPESA_TORRAVO As Integer) As Boolean
        Dim w_sql As String = ""
        Dim w_tab As DAORecordset
        Dim Backup As CriptoGlobal
        Dim ContainerDB As clsContainerDB

        w_sql = "SELECT Rel.ID "
        w_sql = w_sql & "   from                                                 "
        w_sql = w_sql & "        NATUREZA_DESPESA_RELACIONAMENTO          Rel    "
        w_sql = w_sql & "   join NATUREZA                                 Nat    "
        w_sql = w_sql & "     on Rel.ID_NATUREZA             = Nat.ID            "
        w_sql = w_sql & "   join NATUREZA_NIVEL                           Niv    "
        w_sql = w_sql & "     on Nat.ID_NATUREZA_NIVEL       = Niv.ID            "
        w_sql = w_sql & "   join NATUREZA_VIGENCIA                        Vig    "
        w_sql = w_sql & "     on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID            "
        w_sql = w_sql & "    AND " & funSQLAjustaData_SQLSemConversao(glfDataVigencia) & "       "
        w_sql = w_sql & "        BETWEEN Vig.DATA_INICIO_VIGENCIA                "
        w_sql = w_sql & "            AND Vig.DATA_FINAL_VIGENCIA                 "
        w_sql = w_sql & "   join NATUREZA_TIPO_ORIGEM                     TpOrig "
        w_sql = w_sql & "     on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID         "
        w_sql = w_sql & "   join NATUREZA_ORIGEM                          Origem "
        w_sql = w_sql & "     on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID         "
        w_sql = w_sql & "   join NATUREZA_TIPO                            Tipo   "
        w_sql = w_sql & "     on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID             "
        w_sql = w_sql & "  WHERE 1=1                                             "
        w_sql = w_sql & "    AND Tipo.ID = " & enuTipoNatureza.Despesa
        w_sql = w_sql & "    AND Origem.ID = " & enuOrigemNatureza.Siope
        ' The start is compared with >=, so a row starting exactly on glfDataVigencia is deleted
        ' rather than shortened.
        w_sql = w_sql & "    AND Rel.DATA_INICIO_VIGENCIA >= " & funSQLAjustaData_SQLSemConversao(glfDataVigencia)
        w_sql = w_sql & "    AND Rel.ID_NATUREZA_DESPESA_TORRAVO = " & parID_NATUREZA_DESPESA_TORRAVO
        If Me.glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
            w_sql = w_sql & "    and Rel.BASE_ORIGEM = 'N' "
        Else
            w_sql = w_sql & "    and Rel.BASE_ORIGEM = 'S' "
        End If

        ' This query passes TipoParametro.ParametroDataBase as the second argument where the other
        ' queries in this class pass 0.
        If Not supConsultaSQL(w_sql, TipoParametro.ParametroDataBase, glbDataBasePAODBC, w_tab) Then
            Exit Function
        End If

        ' Each ID is removed first from the main table and then from the backup table. A failure
        ' stops the loop, and the rows already processed stay deleted.
        While Not w_tab.EOF
            w_sql = "DELETE FROM NATUREZA_DESPESA_RELACIONAMENTO WHERE ID = " & w_tab("Id").Value
            If Not supExecutaSQL(w_sql, TipoParametro.ParametroDataBase, glbDataBasePAODBC) Then
                Exit Function
            End If

            w_sql = "DELETE FROM NATUREZA_DESPESA_RELACIONAMENTO_BACKUP WHERE ID = " & w_tab("Id").Value
            If Not supExecutaSQL(w_sql, TipoParametro.ParametroDataBase, glbDataBasePAODBC) Then
                Exit Function
            End If

            w_tab.MoveNext()
        End While

        ' After the deletes, selects the remaining rows of the same system nature that end on or
        ' after glfDataVigencia, which are the rows still overlapping the new start.
        w_sql = "SELECT Rel.*                                             "
        w_sql = w_sql & "   from                                                 "
        w_sql = w_sql & "        NATUREZA_DESPESA_RELACIONAMENTO          Rel    "
        w_sql = w_sql & "   join NATUREZA                                 Nat    "
        w_sql = w_sql & "     on Rel.ID_NATUREZA             = Nat.ID            "
        w_sql = w_sql & "   join NATUREZA_NIVEL                           Niv    "
        w_sql = w_sql & "     on Nat.ID_NATUREZA_NIVEL       = Niv.ID            "
        w_sql = w_sql & "   join NATUREZA_VIGENCIA                        Vig    "
        w_sql = w_sql & "     on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID            "
        w_sql = w_sql & "    AND " & funSQLAjustaData(glfDataVigencia) & "       "
        w_sql = w_sql & "        BETWEEN Vig.DATA_INICIO_VIGENCIA                "
        w_sql = w_sql & "            AND Vig.DATA_FINAL_VIGENCIA                 "
        w_sql = w_sql & "   join NATUREZA_TIPO_ORIGEM                     TpOrig "
        w_sql = w_sql & "     on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID         "
        w_sql = w_sql & "   join NATUREZA_ORIGEM                          Origem "
        w_sql = w_sql & "     on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID         "
        w_sql = w_sql & "   join NATUREZA_TIPO                            Tipo   "
        w_sql = w_sql & "     on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID             "
        w_sql = w_sql & "  WHERE 1=1                                             "
        w_sql = w_sql & "    AND Tipo.ID = " & enuTipoNatureza.Despesa
        w_sql = w_sql & "    AND Origem.ID = " & enuOrigemNatureza.Siope
        w_sql = w_sql & "    AND Rel.DATA_FINAL_VIGENCIA >= " & funSQLAjustaData_SQLSemConversao(glfDataVigencia)
        w_sql = w_sql & "    AND Rel.ID_NATUREZA_DESPESA_TORRAVO = " & parID_NATUREZA_DESPESA_TORRAVO
        If Me.glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
            w_sql = w_sql & "    and Rel.BASE_ORIGEM = 'N' "
        Else
            w_sql = w_sql & "    and Rel.BASE_ORIGEM = 'S' "
        End If
        ContainerDB = New clsContainerDB
        ContainerDB.Inicializar("NATUREZA_DESPESA_RELACIONAMENTO", GARMETIX.Financeira.Dominio.enuBancoFinanceira.Financeira, TipoParametro.ParametroDataBase)
        ContainerDB.GeraId = True
        ContainerDB.CamposChave = "ID"
        ContainerDB.Servico = enumContainerDBServico.enuUpdate
        ' A load failure returns False, but the deletes above have already been applied.
        If Not ContainerDB.Data.LoadFromSQL(w_sql, glbDataBasePAODBC, 0, False) Then
            Return False
        End If

        ContainerDB.Data.MoveFirst()

        While Not ContainerDB.Data.EOF
            ' Every loaded row gets the day before glfDataVigencia as its end date.
            ContainerDB.Data.FieldByName("DATA_FINAL_VIGENCIA").AsDate = DateAdd6("d", -1, glfDataVigencia)
            ContainerDB.Data.MoveNext()
        End While

        If Not ContainerDB.Executar Then
            Return False
        End If

        ' The backup object is initialized only after the update has succeeded. If initialization
        ' or the backup fails, False is returned with the update already saved.
        Backup = New CriptoGlobal
        If Not Backup.Inicializar(GARMETIX.Financeira.Dominio.enuCriptoTabela.NaturezaDespesaRelacionamento) Then
            Return False
        End If
        If Not Backup.GeraEstruturaBackupPeloContainerDBOriginalGravado(ContainerDB) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Orders by the CODIGO column of alias N, so the SQL it is appended to must expose a table
    ''' under that alias.
    ''' </summary>
    Private Function SQLOrdenacaoNaturezas() As String
        Dim w_sql As String

        w_sql = " ORDER BY N.CODIGO "

        SQLOrdenacaoNaturezas = w_sql
    End Function
    ''' <summary>
    ''' Builds a separate NaturezaDAO from the current fields instead of using glfNaturezaDAO. When
    ''' ordering is requested, the ORDER BY clause is appended on a new line.
    ''' </summary>
    Public Function SQLObterTodasNaturezas(Optional ByVal ordenarConsulta As Boolean = True) As String
        Dim NaturezaDAO As New NaturezaDAO
        Dim sql As String

        NaturezaDAO.Inicializar(enuTipoNatureza.Despesa, glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento)
        sql = NaturezaDAO.SQLObterTodasNaturezas()

        If ordenarConsulta Then
            sql = sql & vbNewLine & SQLOrdenacaoNaturezas()
        End If
        SQLObterTodasNaturezas = sql
    End Function

    ''' <summary>
    ''' Same as above for analytic natures, always ordered by code.
    ''' </summary>
    Public Function SQLObterTodasNaturezasAnaliticas() As String
        Dim NaturezaDAO As New NaturezaDAO
        Dim sql As String

        NaturezaDAO.Inicializar(enuTipoNatureza.Despesa, glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento)
        sql = NaturezaDAO.SQLObterTodasNaturezasAnaliticas()
        sql = sql & vbNewLine & SQLOrdenacaoNaturezas()
        SQLObterTodasNaturezasAnaliticas = sql
    End Function

    ''' <summary>
    ''' Copies the container's current row into the nature. If the container is already at EOF, the
    ''' nature is left untouched. EhUltimoNivel is True only when Tipo is exactly "A".
    ''' </summary>
    Private Sub PeencherNaturezaUsandoContainer(parNaturezaDespesaSiope As NaturezaDespesaSiope, parContainerNatureza As clsContainer)
        If Not parContainerNatureza.EOF Then
            parNaturezaDespesaSiope.Natureza.idNatureza = parContainerNatureza.FieldByName("NATUREZAID").AsInteger
            parNaturezaDespesaSiope.Natureza.CodigoNatureza = parContainerNatureza.FieldByName("Codigo").AsString
            parNaturezaDespesaSiope.Natureza.Descricao = parContainerNatureza.FieldByName("Descricao").AsString
            parNaturezaDespesaSiope.Natureza.Ativada = parContainerNatureza.FieldByName("Ativada").AsString
            parNaturezaDespesaSiope.Natureza.IdNaturezaNivel = parContainerNatureza.FieldByName("NATUREZANIVELID").AsInteger
            parNaturezaDespesaSiope.Natureza.Tipo = parContainerNatureza.FieldByName("Tipo").AsString
            parNaturezaDespesaSiope.Natureza.EhUltimoNivel = If(parContainerNatureza.FieldByName("Tipo").AsString = "A", True, False)
        End If
    End Sub

    ''' <summary>
    ''' Walks the collection through its enumerator and returns True as soon as any element, cast to
    ''' NaturezaDespesaSistema, has the given idNatureza. An empty collection gives False.
    ''' </summary>
    Private Function funExisteItemColecaoNaturezaSistema(parcolecao As Collection, parItem As Integer) As Boolean
        Dim w_enumerador As System.Collections.IEnumerator
        funExisteItemColecaoNaturezaSistema = False
        w_enumerador = parcolecao.GetEnumerator
        While w_enumerador.MoveNext
            If CType(w_enumerador.Current, NaturezaDespesaSistema).Natureza.idNatureza = parItem Then
                funExisteItemColecaoNaturezaSistema = True
                GoTo Finaliza
            End If
        End While

Finaliza:
    End Function

    ''' <summary>
    ''' Loads the natures selected by parTipoBusca and parNivelNatureza without attaching related
    ''' system natures. It adds one NaturezaDespesaSiope per NATUREZAID to parNaturezas, keyed by
    ''' the id text. LocalNatureza skips repeated ids, so only the first row of each id fills its
    ''' object. On error the recordset is closed and the error is re-raised.
    ''' </summary>
    Public Function ObterNaturezaSemValidarNaturezaRelacionadaComSistema(ByVal parTipoBusca As enuTipoBusca, parNivelNatureza As enuNivelNatureza, ByVal parNaturezas As Collection, Optional ByVal parMensagemErro As String = "") As Boolean
        Dim w_tab As DAORecordset
        Dim w_chave As String = ""
        Dim NaturezaDespesaDAO As New NaturezaDAO
        Dim Containernatureza As clsContainer
        Dim NaturezaDespesaSiope As NaturezaDespesaSiope
        Dim LocalNatureza As VB6Dictionary

        On Error GoTo TrataErro

        LocalNatureza = New VB6Dictionary
        Containernatureza = New clsContainer

        If Not NaturezaDespesaDAO.Inicializar(enuTipoNatureza.Despesa, Me.DataVigencia, glfOrigemNatureza, glfTipoRelacionamento) Then
            Exit Function
        End If

        ' A failed query goes to TrataErro and re-raises the current Err.
        If Not supConsultaSQL(NaturezaDespesaDAO.SQLObterNaturezas(parTipoBusca, parNivelNatureza, False), 0, glbDataBasePAODBC, w_tab) Then
            GoTo TrataErro
        End If
        Call Containernatureza.LoadFromRecordset(w_tab, False)
        While Not Containernatureza.EOF
            ' The integer id is stored in a String; for example, 15 becomes "15", which is the key
            ' used in both collections.
            w_chave = Containernatureza.FieldByName("NATUREZAID").AsInteger
            If Not LocalNatureza.Exists(w_chave) Then
                NaturezaDespesaSiope = New NaturezaDespesaSiope
                NaturezaDespesaSiope.Natureza.Inicializar(Me.DataVigencia)
                Call PeencherNaturezaUsandoContainer(NaturezaDespesaSiope, Containernatureza)
                ' A key that already exists in parNaturezas, including one the caller added, makes
                ' Collection.Add raise a duplicate-key error.
                parNaturezas.Add(NaturezaDespesaSiope, Trim(w_chave))
                LocalNatureza.Add(w_chave, NaturezaDespesaSiope)
            End If
            Containernatureza.MoveNext()
        End While

        w_tab.Close()
        ObterNaturezaSemValidarNaturezaRelacionadaComSistema = True
        Exit Function

TrataErro:

        w_tab.Close()

        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume
    End Function


    ''' <summary>
    ''' Loads natures the same way as ObterNaturezaSemValidarNaturezaRelacionadaComSistema and also
    ''' attaches related natures. Unless parTipoBusca is NaoRelacionadas, every system nature of the
    ''' period is loaded first. Then each row's ID_NATUREZA_RELACIONADA found among them is added to
    ''' that nature's related list. Since every row is visited, a nature returned on several rows
    ''' can collect several related natures. Exceptions are shown to the user in a message box and
    ''' the function returns False.
    ''' </summary>
    Public Function ObterNaturezas(ByVal parTipoBusca As enuTipoBusca, ByVal parNivelNatureza As enuNivelNatureza, ByVal parNaturezas As Collection, Optional ByRef parMensagemErro As String = "") As Boolean Implements INaturezaDespesaDAO.ObterNaturezas
        Dim w_tab As DAORecordset
        Dim w_chave As String = ""
        Dim NaturezaDespesaDAO As New NaturezaDAO
        Dim Containernatureza As clsContainer
        Dim LocalNatureza As VB6Dictionary
        Dim NaturezaDespesaSiope As NaturezaDespesaSiope
        Dim NaturezasDespesa As New Collection
        Dim NaturezaDespesaSistemaDAO As NaturezaDespesaSistemaDAO

        Try
            LocalNatureza = New VB6Dictionary
            ' For NaoRelacionadas the system collection stays empty, so the membership check below
            ' never matches and no related natures are attached.
            If parTipoBusca <> enuTipoBusca.NaoRelacionadas Then
                NaturezaDespesaSistemaDAO = New NaturezaDespesaSistemaDAO(Me.glfDataVigencia, Me.glfDataVigenciaFim, Me.glfOrigemNatureza, Me.glfTipoRelacionamento, False, True)
                If Not NaturezaDespesaSistemaDAO.ObterNaturezas(GARMETIX.Financeira.Dominio.enuTipoBusca.Todas, NaturezasDespesa) Then
                    Return False
                End If
            End If

            Containernatureza = New clsContainer

            If Not NaturezaDespesaDAO.Inicializar(enuTipoNatureza.Despesa, Me.DataVigencia, glfOrigemNatureza, glfTipoRelacionamento) Then
                Return False
            End If

            If Not supConsultaSQL(NaturezaDespesaDAO.SQLObterNaturezas(parTipoBusca, parNivelNatureza, False), 0, glbDataBasePAODBC, w_tab) Then
                Return False
            End If
            Call Containernatureza.LoadFromRecordset(w_tab, False)

            While Not Containernatureza.EOF
                w_chave = Containernatureza.FieldByName("NATUREZAID").AsInteger

                If Not LocalNatureza.Exists(w_chave) Then
                    NaturezaDespesaSiope = New NaturezaDespesaSiope
                    NaturezaDespesaSiope.Natureza.Inicializar(Me.DataVigencia)
                    Call PeencherNaturezaUsandoContainer(NaturezaDespesaSiope, Containernatureza)
                    parNaturezas.Add(NaturezaDespesaSiope, Trim(w_chave))
                    LocalNatureza.Add(w_chave, NaturezaDespesaSiope)
                End If
                ' Fetches the object stored for this id, whether it was created for this row or
                ' for an earlier one.
                NaturezaDespesaSiope = LocalNatureza.Item(w_chave)
                'adiciona siope
                If (Containernatureza.FieldByName("ID_NATUREZA_RELACIONADA").AsInteger > 0) _
                AndAlso (funExisteItemColecaoNaturezaSistema(NaturezasDespesa, Containernatureza.FieldByName("ID_NATUREZA_RELACIONADA").AsInteger)) Then
                    ' The membership check compares idNatureza values, while this fetch uses the
                    ' id text as a collection key.
                    NaturezaDespesaSiope.NaturezasRelacionadas.Add(NaturezasDespesa.Item(Trim(Containernatureza.FieldByName("ID_NATUREZA_RELACIONADA").AsInteger)))
                End If
                Containernatureza.MoveNext()
            End While

            w_tab.Close()
            Return True
        Catch ex As Exception
            ' Shows the translated error in a message box. Execution then leaves the Try block,
            ' and the function ends with its default False.
            Call supSMsgBox(supRetornaErroTraduzido(Err, False), vbExclamation + vbOKOnly)
            w_tab.Close()
        End Try
    End Function

    ''' <summary>
    ''' Alternative setup that accepts any origin. It sets the end date equal to the start date and
    ''' leaves glfTipoRelacionamento unchanged, and that field still feeds NaturezaDAO.Inicializar
    ''' and every BASE_ORIGEM filter.
    ''' </summary>
    Public Function InicializarPorOrigemNatureza(ByVal parDataVigencia As Date, ByVal parOrigemNatureza As enuOrigemNatureza) As Boolean

        On Error GoTo TrataErro
        glfOrigemNatureza = parOrigemNatureza
        glfDataVigencia = parDataVigencia
        glfDataVigenciaFim = parDataVigencia
        glfNaturezaDAO = New NaturezaDAO
        If glfNaturezaDAO.Inicializar(enuTipoNatureza.Despesa, glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento) Then

            InicializarPorOrigemNatureza = True
        Else
            ' A False result from NaturezaDAO jumps to TrataErro, which re-raises the current Err.
            GoTo TrataErro
        End If

        Exit Function
TrataErro:
        Err.Raise(Err.Number, Err.Source, Err.Description)

    End Function

    ''' <summary>
    ''' Returns True when at least one NATUREZA_OCORRENCIA row exists for a Siope expense nature
    ''' whose vigency covers glfDataVigencia. TOP 1 keeps the read to a single row. A failed query
    ''' leaves the default False.
    ''' </summary>
    Public Function existeOcorrenciaCadastrada() As Boolean
        Dim w_tab As DAORecordset

        If supConsultaSQL("SELECT TOP 1 1" & _
         " FROM NATUREZA_OCORRENCIA ocorrencia" & _
         " JOIN NATUREZA Nat ON ocorrencia.ID_NATUREZA = Nat.ID" & _
         " JOIN NATUREZA_NIVEL Niv ON Nat.ID_NATUREZA_NIVEL = Niv.ID" & _
         " JOIN NATUREZA_VIGENCIA Vig ON Niv.ID_NATUREZA_VIGENCIA = Vig.ID" & _
         "                           AND " & funSQLAjustaData(glfDataVigencia) & "       " & _
         "                               BETWEEN Vig.DATA_INICIO_VIGENCIA                " & _
         "                                   AND Vig.DATA_FINAL_VIGENCIA                 " & _
         " JOIN NATUREZA_TIPO_ORIGEM TpOrig ON vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID" & _
          " JOIN NATUREZA_ORIGEM Origem ON TpOrig.ID_NATUREZA_ORIGEM = Origem.ID" & _
          " JOIN NATUREZA_TIPO Tipo ON TpOrig.ID_NATUREZA_TIPO = Tipo.ID" & _
          " WHERE Origem.ID = " & enuOrigemNatureza.Siope & "" & _
          "   AND Tipo.ID = " & enuTipoNatureza.Despesa & "", 128, glbDataBasePAODBC, w_tab) Then
            existeOcorrenciaCadastrada = (Not w_tab.EOF)
        End If
    End Function

    ''' <summary>
    ''' Closes relationships that are valid at glfDataVigencia and began before the last day of the
    ''' previous year. Their end date is set to that last day, so they no longer extend into the
    ''' current exercise. Example: for a vigency in year N, matching rows end on the last day of
    ''' year N-1. It returns False when the load, the update or the backup fails.
    ''' </summary>
    Public Function FinalizaVigenciaExercicioAnterior() As Boolean
        Dim w_sql As String = ""
        Dim ContainerDB As clsContainerDB
        Dim Backup As CriptoGlobal
        Dim w_DataVigenciaAnterior As Date

        'Teremos que finalizar relacionamento de despesa do ano anterior ao ano atual
        'ja que não existe despesa com relacionamento iniciada no ano atual sendo 
        'congelada para o exercício anterior
        w_DataVigenciaAnterior = New Date(Me.glfDataVigencia.Year - 1, 12, 31)

        Backup = New CriptoGlobal

        Backup.Inicializar(GARMETIX.Financeira.Dominio.enuCriptoTabela.NaturezaDespesaRelacionamento)

        ' The outer select reads full rows from the main table so the container can update them,
        ' and EXISTS matches each row by ID against the filtered query on the prefixed database.
        w_sql = "  SELECT *                                                                                       "
        w_sql = w_sql & " FROM   NATUREZA_DESPESA_RELACIONAMENTO NDR                                                     "
        w_sql = w_sql & " WHERE  EXISTS (  Select 1                                                                      "
        w_sql = w_sql & "                    FROM " & glbPrefixoPPA & "ppa.dbo.NATUREZA_DESPESA_RELACIONAMENTO  Rel      "
        w_sql = w_sql & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA                         Nat      "
        w_sql = w_sql & "                      on Rel.ID_NATUREZA             = Nat.ID                                   "
        w_sql = w_sql & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_NIVEL                   Niv      "
        w_sql = w_sql & "                      on Nat.ID_NATUREZA_NIVEL       = Niv.ID                                   "
        w_sql = w_sql & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_VIGENCIA                Vig      "
        w_sql = w_sql & "                      on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID                                   "
        w_sql = w_sql & "                     And " & funSQLAjustaData(glfDataVigencia) & "                              "
        w_sql = w_sql & "                         BETWEEN VIG.DATA_INICIO_VIGENCIA And VIG.DATA_FINAL_VIGENCIA           "
        w_sql = w_sql & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO_ORIGEM             TpOrig   "
        w_sql = w_sql & "                      on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID                                "
        w_sql = w_sql & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_ORIGEM                  Origem   "
        w_sql = w_sql & "                      on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID                                "
        w_sql = w_sql & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO                    Tipo     "
        w_sql = w_sql & "                      on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID                                    "
        w_sql = w_sql & "                   WHERE 1=1                                                                    "
        w_sql = w_sql & "                     And Origem.ID = " & glfOrigemNatureza & "                                  "
        w_sql = w_sql & "                     And Tipo.ID = " & GARMETIX.Financeira.Dominio.enuTipoNatureza.Despesa & "              "
        If Me.glfTipoRelacionamento = GARMETIX.Financeira.Dominio.enuTipoRelacionamento.Usuario Then
            w_sql = w_sql & " And Rel.BASE_ORIGEM = 'N' "
        Else
            w_sql = w_sql & " and Rel.BASE_ORIGEM = 'S' "
        End If
        ' The relationship must still be valid at glfDataVigencia, so rows that already ended are
        ' left alone.
        w_sql = w_sql & "                     AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN Rel.DATA_INICIO_VIGENCIA AND Rel.DATA_FINAL_VIGENCIA "
        ' The comparison is strict, so a row starting exactly on the prior year's last day is not
        ' closed onto its own start date.
        w_sql = w_sql & "                     AND " & funSQLAjustaData(w_DataVigenciaAnterior) & " > Rel.DATA_INICIO_VIGENCIA"
        w_sql = w_sql & "                     AND NDR.ID = Rel.ID  )"
        ContainerDB = New clsContainerDB
        ContainerDB.Inicializar("NATUREZA_DESPESA_RELACIONAMENTO", GARMETIX.Financeira.Dominio.enuBancoFinanceira.Financeira, TipoParametro.ParametroDataBase)
        ContainerDB.GeraId = True
        ContainerDB.CamposChave = "ID"
        ContainerDB.Servico = enumContainerDBServico.enuUpdate
        ' A load failure returns False. An empty result still goes through Executar and the backup
        ' with no rows changed.
        If Not ContainerDB.Data.LoadFromSQL(w_sql, glbDataBasePAODBC, 0, False) Then
            Return False
        End If

        ContainerDB.Data.MoveFirst()
        While Not ContainerDB.Data.EOF
            ContainerDB.Data.FieldByName("DATA_FINAL_VIGENCIA").AsDate = w_DataVigenciaAnterior
            ContainerDB.Data.MoveNext()
        End While
        If Not ContainerDB.Executar Then
            Return False
        End If

        ' The updated rows are copied into the backup structure only after Executar succeeds.
        If Not Backup.GeraEstruturaBackupPeloContainerDBOriginalGravado(ContainerDB) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns False without removing any nature.
    ''' </summary>
    Public Function RemoverTodasNaturezas() As Boolean Implements INaturezaDespesaDAO.RemoverTodasNaturezas
        Return False
    End Function

End Class
