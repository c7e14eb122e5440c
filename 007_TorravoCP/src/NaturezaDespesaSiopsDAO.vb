' Reads and writes Siops despesa natures and their relationships with the system's natures, and
' builds the SQL text for health-spending report values. Inicializar must run first: it stores the
' reference dates and relationship type, fixes the origin to Siops and creates the shared
' NaturezaDAO that the load and save methods use, while most queries read those fields. Loading
' methods turn query rows into NaturezaDespesaSiops objects and resolve related ids against the
' system natures loaded through NaturezaDespesaSistemaDAO. Relationship writes go through
' clsContainerDB, with a CriptoGlobal backup structure after each write, and deletes also clear
' the backup table. The obterSQL functions only return text, and several of them reach past
' exercise databases listed in DiretorioBases through names derived from glbPrefixoSql.
Imports CP.Cripto
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports SULibrary

''' <summary>
''' The members tied to INaturezaDespesaDAO through Implements are Inicializar,
''' ObterNaturezaPorCodigo, ObterNaturezaEFilhasPorCodigo, ObterNaturezas and RemoverTodasNaturezas.
''' The other public members are called on this class directly. They depend on the same fields set
''' by Inicializar.
''' </summary>
Public Class NaturezaDespesaSiopsDAO
	Implements INaturezaDespesaDAO

#Region "Atributos"
	''' <summary>
	''' Reference date of the instance. Every BETWEEN filter on natures and relationships is
	''' evaluated at it. New relationships start on it, and a replaced relationship ends the day
	''' before it. FinalizaVigenciaExercicioAnterior closes rows at 31 December of the year before
	''' it.
	''' </summary>
	Private glfDataVigencia As Date
	''' <summary>
	''' End date kept only to be passed on to NaturezaDespesaSistemaDAO when related system natures
	''' are loaded. No query built in this class filters by it.
	''' </summary>
	Private glfDataVigenciaFim As Date
	''' <summary>
	''' Shared NaturezaDAO created by Inicializar. ObterNaturezaPorCodigo takes its lookup SQL from
	''' it and GravarListaNaturezaDespesaSiops writes through it, so both need Inicializar to have
	''' run first.
	''' </summary>
	Private glfNaturezaDAO As NaturezaDAO
	''' <summary>
	''' Set to Siops by Inicializar. It is the Origem.ID filter of
	''' GravarRelacionamentoComNaturezaSistema and FinalizaVigenciaExercicioAnterior, and it is
	''' passed to every NaturezaDAO and NaturezaDespesaSistemaDAO created here. Other queries filter
	''' by enuOrigemNatureza.Torravo directly.
	''' </summary>
	Private glfOrigemNatureza As enuOrigemNatureza
    ''' <summary>
    ''' Chooses which set of relationship rows is read and written: Usuario maps to BASE_ORIGEM 'N'
    ''' and any other value to 'S'. The same mapping is repeated in every query and insert that
    ''' filters by base origin.
    ''' </summary>
    Private glfTipoRelacionamento As enuTipoRelacionamento

    Private Const glbListaFonteRecursoSaude = "'001', '211', '212', '213', '220', '230', '240', '290'"
#End Region

#Region "Propriedades"
    ''' <summary>
    ''' Read-only view of glfDataVigencia. ObterNaturezas uses it to initialise its own NaturezaDAO
    ''' and each new nature object.
    ''' </summary>
    Public ReadOnly Property DataVigencia As Date
        Get
            DataVigencia = glfDataVigencia
        End Get
    End Property
#End Region

#Region "Métodos"
    'Inicializador 
    Public Function Inicializar(ByVal parDataVigencia As Date,
                                ByVal parDataVigenciaFim As Date,
                                ByVal parTipoRelacionamento As enuTipoRelacionamento,
                                Optional ByVal parOrigemRestosPagar As Boolean = False) As Boolean Implements INaturezaDespesaDAO.Inicializar
        ' Any runtime error jumps to Trata_Erro. That label raises it again with the same number,
        ' source and description, so the caller receives the original error.
        On Error GoTo Trata_Erro

        '1. Inicializa os parâmetros de entrada e de controle interno;
        glfDataVigencia = parDataVigencia
        glfDataVigenciaFim = parDataVigenciaFim
        glfTipoRelacionamento = parTipoRelacionamento
        ' The origin is fixed to Siops whatever the arguments are. Every later query that filters
        ' by glfOrigemNatureza therefore looks at Siops natures.
        glfOrigemNatureza = enuOrigemNatureza.Siops
        ' A new NaturezaDAO replaces any one from an earlier call, so calling Inicializar again
        ' with another date also re-targets the shared DAO.
        glfNaturezaDAO = New NaturezaDAO

        ' The shared DAO is initialised for despesa natures with the same date, origin and
        ' relationship type. On success the function returns True and leaves before the error
        ' label.
        If glfNaturezaDAO.Inicializar(enuTipoNatureza.Despesa, _
                                      glfDataVigencia, _
                                      glfOrigemNatureza, _
                                      glfTipoRelacionamento) _
        Then
            'Executado com sucesso
            Inicializar = True
            Exit Function
        End If

Trata_Erro:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function
    ''' <summary>
    ''' Loads one Siops despesa nature by code into parNatureza and, unless
    ''' parBuscaNaturezasRelacionadas is False, attaches the system natures it is related to. The
    ''' lookup SQL comes from the shared NaturezaDAO. The result can hold several rows for the same
    ''' nature, one per related nature, so scalar fields are filled once and a loop then walks every
    ''' row reading ID_NATUREZA_RELACIONADA. Query failures and unknown related ids are raised to
    ''' the caller.
    ''' </summary>
    Public Function ObterNaturezaPorCodigo(ByVal parCodigoNatureza As String,
                                           ByVal parTipoBusca As enuTipoBusca,
                                           ByRef parNatureza As INaturezaNegocio,
                                           ByVal parMensagemErro As String,
                                           Optional ByVal parBuscaNaturezasRelacionadas As Boolean = True) As Boolean Implements INaturezaDespesaDAO.ObterNaturezaPorCodigo
        On Error GoTo Trata_Erro
        Dim rsReceita As DAORecordset
        Dim nvNaturezaSistema As NaturezaDespesaSistema
        Dim nvNaturezaDespesaSistemaDAO As NaturezaDespesaSistemaDAO
        Dim listaNaturezaDespesaSistema As New Collection
        Dim cnReceita As clsContainer = New clsContainer
        Dim listaIdsNatRel As String
        Dim nvIdNatureza As Integer
        ' Seen-id text for duplicate detection. Each id is appended followed by a space, and
        ' lookups search for the id with a space on both sides. For example, after ids 5 and 12
        ' the text is ': 5 12 ', so ' 12 ' is found while ' 1 ' is not.
        listaIdsNatRel = ": "

        ' Cria uma instânciva nova para a natureza
        parNatureza = New NaturezaDespesaSiops
        ' Created before the query so it is ready for the related-nature lookup. It receives the
        ' same dates, origin and relationship type as this instance.
        nvNaturezaDespesaSistemaDAO = New NaturezaDespesaSistemaDAO(glfDataVigencia, glfDataVigenciaFim, glfOrigemNatureza, glfTipoRelacionamento, False, False)

        ' supConsultaSQL returns False on failure; otherwise it fills rsReceita with the rows for
        ' the given code and search type.
        If supConsultaSQL(glfNaturezaDAO.SQLObterNaturezaPorCodigo(parCodigoNatureza, parTipoBusca), 0, glbDataBasePAODBC, rsReceita) Then
            ' Copies the recordset into a container, which is then read through FieldByName and
            ' walked with MoveNext.
            cnReceita.LoadFromRecordset(rsReceita)
            ' Fills the scalar fields from the container's current row. An empty result leaves the
            ' new object as created, because the fill does nothing at EOF.
            PreencherNaturezaUsandoContainer(parNatureza, cnReceita)

            If parBuscaNaturezasRelacionadas Then
                'Constroi uma coleção com todas as Naturezas de Despesa do sistema que serão relacionadas
                If Not nvNaturezaDespesaSistemaDAO.ObterNaturezas(enuTipoBusca.Todas, listaNaturezaDespesaSistema) Then
                    ObterNaturezaPorCodigo = False
                    Exit Function
                End If

                ' Rows whose ID_NATUREZA_RELACIONADA is zero or less carry no relationship and are
                ' skipped. The same nature can appear on several rows, one per related system
                ' nature.
                Do While Not cnReceita.EOF
                    nvIdNatureza = cnReceita.FieldByName("ID_NATUREZA_RELACIONADA").AsInteger
                    'Faz a verificação se existe relacionamento com  a Natureza de Despesa SIOPS
                    If nvIdNatureza > 0 Then

                        nvNaturezaSistema = funObterNaturezaEmListaPorId(nvIdNatureza, listaNaturezaDespesaSistema)
                        ' An id that is not among the loaded system natures is treated as an
                        ' error. Code 9991 is raised, Trata_Erro closes the recordset, and the
                        ' error reaches the caller.
                        If nvNaturezaSistema Is Nothing Then
                            Err.Raise(9991, "NaturezaDespesaSiopsDAO", "Não foi possível encontrar Natureza de Despesa com o id:" & nvIdNatureza)
                        End If
                        ' Adds each related nature only once. The Collection key is the trimmed id
                        ' text, and adding an existing key to a VB Collection raises an error.
                        ' This check therefore also keeps the Add from failing when two rows
                        ' repeat the same id.
                        If InStr(listaIdsNatRel, " " & nvIdNatureza & " ") = 0 Then
                            parNatureza.NaturezasRelacionadas.Add(nvNaturezaSistema, Trim(CStr(nvIdNatureza)))
                            listaIdsNatRel = listaIdsNatRel & nvIdNatureza & " "
                        End If

                    End If
                    cnReceita.MoveNext()
                Loop
            End If

            ObterNaturezaPorCodigo = True
        Else
            ' When the query itself fails, the current Err is raised again instead of returning
            ' False.
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If

        Exit Function

' Closes the recordset before passing the error on, so a failure during the related-nature loop
' does not leave it open.
Trata_Erro:

        ' Fecha o Recordset caso ele contenha os dados das naturezas
        rsReceita.Close()

        'Repassa o Erro para camadas superiores
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    Public Function ObterNaturezaEFilhasPorCodigo(parCodigoNatureza As String, parTipoBusca As enuTipoBusca, ByRef parListaNatureza As List(Of INaturezaNegocio), Optional parBuscaNaturezasRelacionadas As Boolean = True) As Boolean Implements INaturezaDespesaDAO.ObterNaturezaEFilhasPorCodigo
        Throw New NotImplementedException
    End Function

    ''' <summary>
    ''' Linear search of the loaded system natures by Natureza.idNatureza. It returns the first
    ''' match, or Nothing when no element has that id, which both callers turn into error 9991. The
    ''' scan is repeated for every related row, so its cost grows with the list size.
    ''' </summary>
    Private Function funObterNaturezaEmListaPorId(ByVal parIdNatureza As Integer, ByVal parListaNaturezas As Collection) As NaturezaDespesaSistema
        On Error GoTo Trata_Erro
        Dim nvNaturezaSistema As NaturezaDespesaSistema
        For Each nvNaturezaSistema In parListaNaturezas
            If nvNaturezaSistema.Natureza.idNatureza = parIdNatureza Then
                funObterNaturezaEmListaPorId = nvNaturezaSistema
                Exit Function
            End If
        Next
        Exit Function
Trata_Erro:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    ''' <summary>
    ''' Saves the Natureza part of every Siops nature in parNaturezas that has not been saved yet.
    ''' Entries are first keyed by CodigoNatureza, so a code that occurs more than once is written
    ''' only once. The remaining unsaved ones go to the shared NaturezaDAO in one
    ''' GravarListaNatureza call. For example, codes A, B and A again, with A already saved, send
    ''' only B. Errors are raised to the caller.
    ''' </summary>
    Public Function GravarListaNaturezaDespesaSiops(ByVal parNaturezas As Collection) As Boolean
        On Error GoTo Trata_Erro
        Dim nvNaturezaDespesaSiops As INaturezaNegocio
        Dim chvNaturezaDespesaSiops As Object = Nothing
        Dim dicNaturezas As VBLibrary.VB6Dictionary
        Dim listaNaturezasAGravar As New Collection

        dicNaturezas = New VBLibrary.VB6Dictionary
        ' Chaveia a coleção para verificar se todas as natureza foram carregadas corretamente
        For Each nvNaturezaDespesaSiops In parNaturezas
            ' The first occurrence of each code wins; later entries with the same code are ignored
            ' even when their data differ.
            If (Not dicNaturezas.Exists(nvNaturezaDespesaSiops.Natureza.CodigoNatureza)) Then
                dicNaturezas.Add(nvNaturezaDespesaSiops.Natureza.CodigoNatureza, nvNaturezaDespesaSiops)
            End If
        Next nvNaturezaDespesaSiops

        ' Selecionando somente as naturezas que ainda não foram gravadas
        For Each chvNaturezaDespesaSiops In dicNaturezas

            nvNaturezaDespesaSiops = CType(dicNaturezas(chvNaturezaDespesaSiops), INaturezaNegocio)

            ' JaFoiGravada filters out natures already persisted. Only the inner Natureza object,
            ' not its wrapper, is handed to the DAO.
            If Not nvNaturezaDespesaSiops.Natureza.JaFoiGravada Then
                listaNaturezasAGravar.Add(nvNaturezaDespesaSiops.Natureza)
            End If

        Next

        ' Requires Inicializar to have created glfNaturezaDAO. The function reports True only when
        ' this call succeeds.
        Dim retorno As Boolean = glfNaturezaDAO.GravarListaNatureza(listaNaturezasAGravar)

        If retorno = False Then
        Else
            GravarListaNaturezaDespesaSiops = True
            Exit Function
        End If

Trata_Erro:
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume
    End Function

    ''' <summary>
    ''' Records that parNaturezaDespesaSiops is the Siops nature for parNaturezaDespesaSistema from
    ''' glfDataVigencia onward. It first looks for the relationship of that system nature valid at
    ''' the date. If it already points to the same Siops nature, nothing is written; if it points to
    ''' another one, that row is closed the day before the date. The new row then runs until the day
    ''' before the next later-starting relationship, or to 31/12/2999 when none exists. Writes are
    ''' committed together only when they and their backup structures succeed.
    ''' </summary>
    Public Function GravarRelacionamentoComNaturezaSistema(ByVal parNaturezaDespesaSiops As INaturezaNegocio,
                                                           ByVal parNaturezaDespesaSistema As NaturezaDespesaSistema) As Boolean
        On Error GoTo Trata_Erro
        Dim rsNatRecExistente As DAORecordset
        Dim SQL As String = ""
        Dim cntDadosRel As clsContainerDB
        ' Current relationship query. The inner select joins each relationship to its nature,
        ' level, vigência, origin type, origin and type, keeping only natures of origin
        ' glfOrigemNatureza and type 1 whose vigência covers glfDataVigencia. The outer select
        ' then restricts to relationships valid at that date for the given system nature.
        SQL = "SELECT ID, ID_NATUREZA, " &
                  "ID_NATUREZA_DESPESA_TORRAVO, DATA_INICIO_VIGENCIA, " &
                  "DATA_FINAL_VIGENCIA, BASE_ORIGEM, CD_USUARIO, DATA_ALTERACAO " &
              "FROM ( " &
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
              "                     and Origem.ID = " & glfOrigemNatureza & "                                  " &
              "                     and Tipo.ID = " & 1 & "              "

        ' The base origin filter follows glfTipoRelacionamento: Usuario reads 'N' rows and
        ' anything else reads 'S' rows, so the two sets of relationships are maintained
        ' independently.
        If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
            SQL = SQL + "    and Rel.BASE_ORIGEM = 'N' "
        Else
            SQL = SQL + "    and Rel.BASE_ORIGEM = 'S' "
        End If
        ' Closes the derived table and applies the validity date and the system nature id. Trim
        ' turns the numeric id into text for the concatenation.
        SQL = SQL & "            ) Rel" _
            & " WHERE " & funSQLAjustaData(glfDataVigencia) & " BETWEEN DATA_INICIO_VIGENCIA AND DATA_FINAL_VIGENCIA" _
            & " AND ID_NATUREZA_DESPESA_TORRAVO = " & Trim(parNaturezaDespesaSistema.Natureza.idNatureza)

        ' A failed query leaves the function with its default False before any write or
        ' transaction.
        If Not supConsultaSQL(SQL, 0, glbDataBasePAODBC, rsNatRecExistente) Then
            Exit Function
        End If

        ' Preenchendo o Id do Container para Update ou Insert
        ' =========================================================================
        Dim idRelacionamento As Integer = 0
        ' Only the first returned row is examined. An empty result means there is no relationship
        ' to close, and idRelacionamento stays 0.
        If Not rsNatRecExistente.EOF Then
            ' The same Siops nature is already related at this date, so the call is a reprocessing
            ' of an existing mapping. It returns True without writing anything.
            If rsNatRecExistente("ID_NATUREZA").Value = parNaturezaDespesaSiops.Natureza.idNatureza Then
                'Esta sendo executado o reprocessamento do centro relacionamento com a mesma vigência. Por este motivo não gera o relacionamento novamente.
                GravarRelacionamentoComNaturezaSistema = True
                Exit Function
            End If
            ' A different Siops nature holds the mapping. Its row id is kept so that row can be
            ' closed before the new one is inserted.
            idRelacionamento = rsNatRecExistente("Id").Value
        End If

        ' CriptoGlobal for the relationship table builds the backup structure of the rows written
        ' below. Each Executar is followed by GeraEstruturaBackupPeloContainerDBOriginalGravado on
        ' the same container.
        Dim original As New CriptoGlobal
        original.Inicializar(enuCriptoTabela.NATUREZA_DESPESA_RELACIONAMENTO)

        ' Inserir o relacionamento com a natureza anterior
        cntDadosRel = New clsContainerDB
        ' Container bound to NATUREZA_DESPESA_RELACIONAMENTO, with ID as key field and GeraId
        ' enabled. The same container is used first for the update and then for the insert.
        cntDadosRel.Inicializar("NATUREZA_DESPESA_RELACIONAMENTO", enuBancoFinanceira.Torravo, TipoParametro.Sistema)
        cntDadosRel.GeraId = True
        cntDadosRel.CamposChave = "ID"
        ' The transaction opened here covers both the update of the old row and the insert of the
        ' new one. It is committed only after the insert and its backup succeed.
        sugBeginTrans()
        ' ======================================================================================
        ' Atualizando a data final do ultimo relacionamento com a natureza de despesa ativa
        ' ======================================================================================
        If idRelacionamento > 0 Then
            ' Update path: the existing row is loaded into the container and its end date set to
            ' one day before glfDataVigencia. For a glfDataVigencia of 01/03/2024 the old
            ' relationship ends on 29/02/2024, so the two periods meet without overlap.
            cntDadosRel.Servico = enumContainerDBServico.enuUpdate
            cntDadosRel.Data.LoadFromRecordset(rsNatRecExistente)

            cntDadosRel.FieldByName("ID").AsInteger = idRelacionamento
            cntDadosRel.FieldByName("DATA_FINAL_VIGENCIA").AsDate = DateAdd("D", -1, glfDataVigencia)
            ' The user code is written as seven zero-padded digits; a user code of 42 is stored as
            ' '0000042'.
            cntDadosRel.FieldByName("CD_USUARIO").AsString = Format(glbcdUsuarioAutentica, "0000000")
            cntDadosRel.FieldByName("DATA_ALTERACAO").AsDate = Date.Now
            If cntDadosRel.Executar() Then
                ' The backup structure must be produced right after a successful write. When it
                ' cannot be, error 9991 is raised and control moves to Trata_Erro.
                If Not original.GeraEstruturaBackupPeloContainerDBOriginalGravado(cntDadosRel) Then
                    Err.Raise(9991, "NaturezaDespesaSiopsDAO", "Falha inesperada durante a atualização da integridade")
                    GoTo Trata_Erro
                End If
            Else
                ' A failed update skips the insert and ends through Trata_Erro with False.
                GoTo Trata_Erro
            End If
        End If

        ' ======================================================================================
        '               Inserindo o novo relacionamento com a natureza de despesa
        ' ======================================================================================
        SQL = "SELECT MIN(DATA_INICIO_VIGENCIA) DATA_INICIO_VIGENCIA FROM ( " &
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
              "                     and Origem.ID = " & glfOrigemNatureza & "                                  " &
              "                     and Tipo.ID = " & 1 & "              "


        ' The next-relationship query uses the same joins and base origin rule as the first one.
        ' It returns the earliest start date among relationships of this system nature that begin
        ' after glfDataVigencia.
        If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
            SQL = SQL + "    and Rel.BASE_ORIGEM = 'N' "
        Else
            SQL = SQL + "    and Rel.BASE_ORIGEM = 'S' "
        End If

        ' Only relationships starting strictly after glfDataVigencia count. MIN over no rows still
        ' returns one row with a NULL value, which the next test relies on.
        SQL = SQL & "            ) REL" _
            & "  WHERE DATA_INICIO_VIGENCIA > " & funSQLAjustaData(glfDataVigencia) _
            & " AND ID_NATUREZA_DESPESA_TORRAVO = " & Trim(parNaturezaDespesaSistema.Natureza.idNatureza)

        If Not supConsultaSQL(SQL, 0, glbDataBasePAODBC, rsNatRecExistente) Then
            Exit Function
        End If

        Dim dtFimVigenciaRelacionamento As Date

        ' NULL means there is no later relationship, so the new row stays open until 31/12/2999.
        ' Otherwise it ends the day before the next one starts; for example, a next start of
        ' 01/07/2024 gives an end of 30/06/2024.
        If IsNull(rsNatRecExistente("DATA_INICIO_VIGENCIA").Value) Then
            dtFimVigenciaRelacionamento = "31/12/2999"
        Else
            dtFimVigenciaRelacionamento = DateAdd("D", -1, rsNatRecExistente("DATA_INICIO_VIGENCIA").Value)
        End If

        ' The container switches to insert mode. The new row gets both nature ids, the period
        ' computed above, the current time and the authenticated user.
        cntDadosRel.Servico = enumContainerDBServico.enuInsert
        cntDadosRel.FieldByName("ID_NATUREZA").AsInteger = parNaturezaDespesaSiops.Natureza.idNatureza
        cntDadosRel.FieldByName("ID_NATUREZA_DESPESA_TORRAVO").AsInteger = parNaturezaDespesaSistema.Natureza.idNatureza
        cntDadosRel.FieldByName("DATA_INICIO_VIGENCIA").AsDate = CDate(glfDataVigencia)
        cntDadosRel.FieldByName("DATA_FINAL_VIGENCIA").AsDate = dtFimVigenciaRelacionamento
        cntDadosRel.FieldByName("DATA_ALTERACAO").AsDate = Date.Now
        cntDadosRel.FieldByName("CD_USUARIO").AsString = Format(glbcdUsuarioAutentica, "0000000")

        ' BASE_ORIGEM of the new row matches the filter used to read, so later calls with the same
        ' glfTipoRelacionamento find it.
        If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
            cntDadosRel.FieldByName("BASE_ORIGEM").AsString = "N"
        Else
            cntDadosRel.FieldByName("BASE_ORIGEM").AsString = "S"
        End If
        ' The commit happens only when both the insert and its backup structure succeed; a failed
        ' insert falls through to Trata_Erro.
        If cntDadosRel.Executar() Then
            If Not original.GeraEstruturaBackupPeloContainerDBOriginalGravado(cntDadosRel) Then
                Err.Raise(9991, "NaturezaDespesaSiopsDAO", "Falha inesperada durante a atualização da integridade")
            Else
                sugCommitTrans()
                GravarRelacionamentoComNaturezaSistema = True
                Exit Function
            End If
        End If

' Errors are not raised again here. The container reference is dropped and the function returns
' its default False.
Trata_Erro:
        cntDadosRel = Nothing
        Exit Function
    End Function

    ''' <summary>
    ''' Removes backup rows whose ID no longer exists in NATUREZA_DESPESA_RELACIONAMENTO. Both bulk
    ''' delete functions run it after removing relationships, so the backup table keeps only rows
    ''' that still exist.
    ''' </summary>
    Private Function SQLExcluirRelacionamentoBackup() As String

        Return "DELETE FROM NATUREZA_DESPESA_RELACIONAMENTO_BACKUP       " &
               "  WHERE ID NOT IN (SELECT ID FROM NATUREZA_DESPESA_RELACIONAMENTO) "
    End Function

    ''' <summary>
    ''' Builds a DELETE of relationship rows joined to their nature chain, limited to type 1 and
    ''' Torravo-origin natures whose vigência covers glfDataVigencia. The text ends inside the WHERE
    ''' clause, so callers append more AND conditions. With parVerificarBaseOrigem, the BASE_ORIGEM
    ''' filter of glfTipoRelacionamento is added; without it, the caller sets its own.
    ''' </summary>
    Private Function SQLExcluirRelacionamento(parVerificarBaseOrigem As Boolean) As String

        Dim SQL As String = ""
        SQL = "DELETE NATUREZA_DESPESA_RELACIONAMENTO                  " &
              "   From NATUREZA_DESPESA_RELACIONAMENTO          REL   " &
              "   Join NATUREZA                                 Nat   " &
              "     on Rel.ID_NATUREZA             = Nat.ID           " &
              "   Join NATUREZA_NIVEL                           Niv   " &
              "     on Nat.ID_NATUREZA_NIVEL       = Niv.ID           " &
              "   Join NATUREZA_VIGENCIA                        Vig   " &
              "     on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID           " &
              "    AND " & funSQLAjustaData(glfDataVigencia) & "      " &
              "        BETWEEN Vig.DATA_INICIO_VIGENCIA               " &
              "            AND Vig.DATA_FINAL_VIGENCIA                " &
              "   Join NATUREZA_TIPO_ORIGEM                     TpOrig" &
              "     on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID        " &
              "   Join NATUREZA_ORIGEM                          Origem" &
              "     on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID        " &
              "   Join NATUREZA_TIPO                            Tipo  " &
              "     on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID            " &
              "  Where 1 = 1                                          "
        SQL = SQL & "    And Tipo.ID = " & 1             'Despesa
        SQL = SQL & " And Origem.ID = " & enuOrigemNatureza.Torravo 'Sistema
        ' The trailing padding keeps the condition appended next separated from the last value.
        SQL = SQL & "                                                      "

        If parVerificarBaseOrigem Then
            If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
                SQL = SQL + " And Rel.BASE_ORIGEM = 'N' "
            Else
                SQL = SQL + "    AND Rel.BASE_ORIGEM = 'S' "
            End If
        End If

        SQLExcluirRelacionamento = SQL
    End Function

    ''' <summary>
    ''' Deletes the relationships of the current base origin that are valid at glfDataVigencia, then
    ''' the orphaned backup rows. It returns True only when both statements succeed; a failed
    ''' statement or a runtime error returns False without raising. The two statements run
    ''' separately, so a failure in the second leaves the first applied.
    ''' </summary>
    Public Function ExcluirRelacionamentoComNaturezaSistema() As Boolean
        On Error GoTo Trata_Erro

        ' Adds the validity test on the relationship row itself, so only periods covering
        ' glfDataVigencia are removed and earlier or later periods stay.
        If Not supExecutaSQL(SQLExcluirRelacionamento(True) _
                             & " AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN Rel.DATA_INICIO_VIGENCIA AND Rel.DATA_FINAL_VIGENCIA " _
                             , 0, glbDataBasePAODBC) Then
            Exit Function
        End If

        If Not supExecutaSQL(SQLExcluirRelacionamentoBackup(),
                             0, glbDataBasePAODBC) Then
            Exit Function
        End If

        ExcluirRelacionamentoComNaturezaSistema = True
        Exit Function

Trata_Erro:

        Exit Function
    End Function
    ''' <summary>
    ''' Same as ExcluirRelacionamentoComNaturezaSistema, but it always targets BASE_ORIGEM 'S'
    ''' whatever glfTipoRelacionamento is. It has no error handler, so runtime errors reach the
    ''' caller.
    ''' </summary>
    Public Function ExcluirRelacionamentoComNaturezaSistemaBaseOrigem() As Boolean

        If Not supExecutaSQL(SQLExcluirRelacionamento(False) _
                             & " AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN Rel.DATA_INICIO_VIGENCIA AND Rel.DATA_FINAL_VIGENCIA " _
                             & " AND Rel.BASE_ORIGEM = 'S' " _
                             , 0, glbDataBasePAODBC) Then
            Exit Function
        End If

        If Not supExecutaSQL(SQLExcluirRelacionamentoBackup(),
                             0, glbDataBasePAODBC) Then
            Exit Function
        End If

        ExcluirRelacionamentoComNaturezaSistemaBaseOrigem = True
    End Function

    ''' <summary>
    ''' Counts user relationships ('N') of Torravo origin valid at glfDataVigencia. Returns False
    ''' when the query fails or raises.
    ''' </summary>
    Public Function ExisteNaturezaRelacionada() As Boolean

        On Error GoTo Trata_Erro
        Dim rsReceita As DAORecordset
        Dim SQL As String

        ' A row is counted only when both the relationship period and the nature's vigência cover
        ' glfDataVigencia.
        SQL = "SELECT COUNT(ID_NATUREZA) CONTADOR " &
              "   from                                                 " &
              "        NATUREZA_DESPESA_RELACIONAMENTO          Rel    " &
              "   join NATUREZA                                 Nat    " &
              "     on Rel.ID_NATUREZA             = Nat.ID            " &
              "   join NATUREZA_NIVEL                           Niv    " &
              "     on Nat.ID_NATUREZA_NIVEL       = Niv.ID            " &
              "   join NATUREZA_VIGENCIA                        Vig    " &
              "     on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID            " &
              "   join NATUREZA_TIPO_ORIGEM                     TpOrig " &
              "     on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID         " &
              "   join NATUREZA_ORIGEM                          Origem " &
              "     on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID         " &
              "  WHERE " & funSQLAjustaData(glfDataVigencia) & " BETWEEN Rel.DATA_INICIO_VIGENCIA AND Rel.DATA_FINAL_VIGENCIA " &
              "    AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN Vig.DATA_INICIO_VIGENCIA AND Vig.DATA_FINAL_VIGENCIA " &
              "    and Origem.ID = " & enuOrigemNatureza.Torravo & "       " &
              "    and Rel.BASE_ORIGEM = 'N' "
        If Not supConsultaSQL(SQL, 0, glbDataBasePAODBC, rsReceita) Then
            Exit Function
        End If

        ' COUNT always returns exactly one row, so CONTADOR is read without an EOF check; zero
        ' gives False.
        ExisteNaturezaRelacionada = rsReceita("CONTADOR").Value > 0

        Exit Function

Trata_Erro:

        Exit Function
    End Function
    ''' <summary>
    ''' Copies the origin-base relationships into user ones. Every 'S' relationship valid at
    ''' glfDataVigencia for a Torravo-origin nature is loaded, and each row gets BASE_ORIGEM 'N',
    ''' the current time and the authenticated user. The whole set is inserted in one transaction,
    ''' followed by its backup structure. When no rows are found, nothing is written and the result
    ''' is still True; errors end at the empty Trata_Erro label and return False.
    ''' </summary>
    Public Function GerarRelacionamentoPelaBaseOrigem() As Boolean

        On Error GoTo Trata_Erro
        Dim rsReceita As DAORecordset
        Dim cntNatureza As New clsContainerDB
        Dim SQL As String

        ' Comma joins tie each relationship to its nature, level, vigência and origin type. Both
        ' the relationship period and the vigência must cover glfDataVigencia.
        SQL = " SELECT REL.ID, "
        SQL = SQL & " REL.ID_NATUREZA, "
        SQL = SQL & " REL.ID_NATUREZA_DESPESA_TORRAVO, "
        SQL = SQL & " REL.DATA_INICIO_VIGENCIA, "
        SQL = SQL & " REL.DATA_FINAL_VIGENCIA, "
        SQL = SQL & " REL.DATA_ALTERACAO, "
        SQL = SQL & " REL.CD_USUARIO, "
        SQL = SQL & " REL.BASE_ORIGEM, "
        SQL = SQL & " REL.DSHASH "
        SQL = SQL & " FROM NATUREZA_DESPESA_RELACIONAMENTO REL, "
        SQL = SQL & " NATUREZA NAT, "
        SQL = SQL & " NATUREZA_NIVEL NIV, "
        SQL = SQL & " NATUREZA_VIGENCIA VIG, "
        SQL = SQL & " NATUREZA_TIPO_ORIGEM TIP "
        SQL = SQL & " WHERE REL.ID_NATUREZA = NAT.ID "
        SQL = SQL & " AND NAT.ID_NATUREZA_NIVEL = NIV.ID "
        SQL = SQL & " AND NIV.ID_NATUREZA_VIGENCIA = VIG.ID "
        SQL = SQL & " AND VIG.ID_NATUREZA_TIPO_ORIGEM = TIP.ID "
        SQL = SQL & " AND TIP.ID_NATUREZA_ORIGEM = " & enuOrigemNatureza.Torravo
        SQL = SQL & " AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN REL.DATA_INICIO_VIGENCIA AND REL.DATA_FINAL_VIGENCIA "
        SQL = SQL & " AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN VIG.DATA_INICIO_VIGENCIA AND VIG.DATA_FINAL_VIGENCIA "
        SQL = SQL & " AND REL.BASE_ORIGEM = 'S' "

        If Not supConsultaSQL(SQL, 0, glbDataBasePAODBC, rsReceita) Then
            GerarRelacionamentoPelaBaseOrigem = False
            Exit Function
        End If

        ' An empty result skips the container work and the transaction entirely.
        If Not rsReceita.EOF Then

            cntNatureza = New clsContainerDB
            cntNatureza.Inicializar("NATUREZA_DESPESA_RELACIONAMENTO", enuBancoFinanceira.Torravo, TipoParametro.Sistema)
            cntNatureza.GeraId = True
            cntNatureza.CamposChave = "ID"
            ' Insert mode with the loaded rows: the column values of the source rows are reused,
            ' and only the three fields changed in the loop differ from the copied originals.
            cntNatureza.Servico = enumContainerDBServico.enuInsert
            cntNatureza.Data.LoadFromRecordset(rsReceita)
            ' Moves back to the first row after loading, so the loop below visits every row.
            cntNatureza.Data.MoveFirst()
            Do While Not cntNatureza.Data.EOF
                cntNatureza.FieldByName("DATA_ALTERACAO").AsDate = Date.Now
                cntNatureza.FieldByName("CD_USUARIO").AsString = Format(glbcdUsuarioAutentica, "0000000")
                cntNatureza.FieldByName("BASE_ORIGEM").AsString = "N"
                cntNatureza.Data.MoveNext()
            Loop
            ' The transaction starts only after all rows are prepared in memory. It is committed
            ' once both the insert and the backup structure succeed.
            sugBeginTrans()
            If Not cntNatureza.Executar() Then
                Exit Function
            Else
                Dim originalNdr As New CriptoGlobal
                originalNdr.Inicializar(enuCriptoTabela.NATUREZA_DESPESA_RELACIONAMENTO)
                If Not originalNdr.GeraEstruturaBackupPeloContainerDBOriginalGravado(cntNatureza) Then
                    Err.Raise(9991, "NaturezaDespesaSiopsDAO", "Falha inesperada durante a atualização da integridade")
                    Exit Function
                End If
                sugCommitTrans()
            End If
        End If

        GerarRelacionamentoPelaBaseOrigem = True
Trata_Erro:

    End Function
    ''' <summary>
    ''' Ordering fragment that relies on the nature table being aliased N in the SQL produced by
    ''' NaturezaDAO.
    ''' </summary>
    Private Function SQLOrdenacaoNaturezas() As String
        SQLOrdenacaoNaturezas = " ORDER BY N.CODIGO "
    End Function
    ''' <summary>
    ''' Returns the full-list SQL from a fresh NaturezaDAO initialised with this instance's
    ''' settings, so it does not use the shared glfNaturezaDAO. Ordering by code is appended on a
    ''' new line unless ordenarConsulta is False.
    ''' </summary>
    Public Function SQLObterTodasNaturezas(Optional ordenarConsulta As Boolean = True) As String
        Dim nd As New NaturezaDAO
        nd.Inicializar(enuTipoNatureza.Despesa, glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento)

        Dim SQL As String
        SQL = nd.SQLObterTodasNaturezas()
        If ordenarConsulta Then
            SQL = SQL & vbNewLine & SQLOrdenacaoNaturezas()
        End If
        SQLObterTodasNaturezas = SQL
    End Function
    ''' <summary>
    ''' Analytic-nature SQL from a fresh NaturezaDAO configured like this instance; no ordering is
    ''' added.
    ''' </summary>
    Public Function SQLObterTodasNaturezasAnaliticas() As String
        Dim nd As New NaturezaDAO
        nd.Inicializar(enuTipoNatureza.Despesa, glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento)

        SQLObterTodasNaturezasAnaliticas = nd.SQLObterTodasNaturezasAnaliticas()
    End Function

    ''' <summary>
    ''' Copies the container's current row into the nature. Nothing happens at EOF, so the object's
    ''' values stay unchanged. EhUltimoNivel is derived from Tipo: 'A' gives 1 and any other type
    ''' gives 0.
    ''' </summary>
    Private Sub PreencherNaturezaUsandoContainer(ByVal parNaturezaDespesaSiops As INaturezaNegocio,
                                                 ByVal parContainerNatureza As clsContainer)

        If Not parContainerNatureza.EOF Then
            parNaturezaDespesaSiops.Natureza.idNatureza = parContainerNatureza.FieldByName("NATUREZAID").AsInteger
            parNaturezaDespesaSiops.Natureza.CodigoNatureza = parContainerNatureza.FieldByName("Codigo").AsString
            parNaturezaDespesaSiops.Natureza.Descricao = parContainerNatureza.FieldByName("Descricao").AsString
            parNaturezaDespesaSiops.Natureza.Ativada = parContainerNatureza.FieldByName("Ativada").AsString
            parNaturezaDespesaSiops.Natureza.IdNaturezaNivel = parContainerNatureza.FieldByName("NATUREZANIVELID").AsInteger
            parNaturezaDespesaSiops.Natureza.Tipo = parContainerNatureza.FieldByName("Tipo").AsString
            parNaturezaDespesaSiops.Natureza.EhUltimoNivel = IIf(parContainerNatureza.FieldByName("Tipo").AsString = "A", 1, 0)
        End If
    End Sub
    ''' <summary>
    ''' Fills the caller's parNaturezas with one NaturezaDespesaSiops per distinct NATUREZAID
    ''' returned by NaturezaDAO.SQLObterNaturezas for the given search type and level, each keyed by
    ''' its trimmed id. It also attaches the related system natures found on the rows. Rows of the
    ''' same nature repeat with different ID_NATUREZA_RELACIONADA values, so a dictionary keeps the
    ''' object created on the first row and later rows only add relationships. Query failures and
    ''' unknown related ids are raised to the caller.
    ''' </summary>
    Public Function ObterNaturezas(ByVal parTipoBusca As enuTipoBusca,
                                   ByVal parNivelNatureza As enuNivelNatureza,
                                   ByVal parNaturezas As Collection,
                                   Optional ByRef parMensagem As String = "") As Boolean Implements INaturezaDespesaDAO.ObterNaturezas

        On Error GoTo Trata_Erro

        Dim rsReceita As DAORecordset
        Dim nvIDNaturezaAdicionada As String

        Dim listaNaturezaDespesaSistema As New Collection
        Dim cnReceita As clsContainer
        Dim nvNaturezaDespesaSiops As INaturezaNegocio
        Dim nvNaturezaDespesaSistemaDAO As NaturezaDespesaSistemaDAO
        Dim nvNaturezaSistema As NaturezaDespesaSistema
        Dim nvNaturezaDAO As NaturezaDAO
        Dim listaIdsNatRel As String
        Dim nvIdNatureza As Integer
        ' Seen-id text for related natures. It starts with a space, so the first id, appended as
        ' '7 ', is found by searching ' 7 '.
        listaIdsNatRel = " "

        nvIDNaturezaAdicionada = ""
        ' Inicializando o dictionary para evitar a duplicação de Natureza de Despesa
        Dim listaNaturezas As New VBLibrary.VB6Dictionary

        ' System natures are needed only to resolve relationships. For NaoRelacionadas the list is
        ' not loaded and stays empty.
        If parTipoBusca <> enuTipoBusca.NaoRelacionadas Then

            nvNaturezaDespesaSistemaDAO = New NaturezaDespesaSistemaDAO(glfDataVigencia,
                                                                        glfDataVigenciaFim,
                                                                        glfOrigemNatureza,
                                                                        glfTipoRelacionamento,
                                                                        False,
                                                                        False)

            ' A failure to load the system natures goes to Trata_Erro, which raises the current
            ' error again.
            If Not nvNaturezaDespesaSistemaDAO.ObterNaturezas(enuTipoBusca.Todas, listaNaturezaDespesaSistema) Then
                GoTo Trata_Erro
            End If

        End If


        cnReceita = New clsContainer

        nvNaturezaDAO = New NaturezaDAO
        ' A separate NaturezaDAO built from DataVigencia. If it cannot be initialised, the
        ' function returns False without raising.
        If Not nvNaturezaDAO.Inicializar(enuTipoNatureza.Despesa, Me.DataVigencia, glfOrigemNatureza, glfTipoRelacionamento) Then
            Exit Function
        End If
        If supConsultaSQL(nvNaturezaDAO.SQLObterNaturezas(parTipoBusca,
                                                          parNivelNatureza,
                                                          False), 0, glbDataBasePAODBC, rsReceita) Then
            cnReceita.LoadFromRecordset(rsReceita)

            Do While Not cnReceita.EOF
                ' The id as text is the key both in the caller's collection and in the local
                ' dictionary.
                nvIDNaturezaAdicionada = CStr(cnReceita.FieldByName("NATUREZAID").AsInteger)
                '
                ' Dimensiona o objeto natureza apenas se for realmente uma
                '   nova natureza.
                If Not listaNaturezas.Exists(nvIDNaturezaAdicionada) Then

                    nvNaturezaDespesaSiops = New NaturezaDespesaSiops
                    ' The inner Natureza is initialised with the reference date before the row
                    ' data is copied in.
                    nvNaturezaDespesaSiops.Natureza.Inicializar(DataVigencia)
                    PreencherNaturezaUsandoContainer(nvNaturezaDespesaSiops, cnReceita)
                    parNaturezas.Add(nvNaturezaDespesaSiops, Trim(nvIDNaturezaAdicionada))
                    listaNaturezas.Add(nvIDNaturezaAdicionada, nvNaturezaDespesaSiops)
                End If

                ' Picks up the object for this row's nature, whether it was just created or
                ' created on an earlier row, so the relationship below is attached to the right
                ' nature.
                nvNaturezaDespesaSiops = listaNaturezas(nvIDNaturezaAdicionada)

                ' Relationship handling matches ObterNaturezaPorCodigo. A value of zero or less
                ' means no related nature, an id missing from the system list raises 9991, and the
                ' seen-id text prevents a repeated key in NaturezasRelacionadas.
                nvIdNatureza = cnReceita.FieldByName("ID_NATUREZA_RELACIONADA").AsInteger
                'Faz a verificação se existe relacionamento com  a Natureza de Despesa SIOPS
                If nvIdNatureza > 0 Then

                    nvNaturezaSistema = funObterNaturezaEmListaPorId(nvIdNatureza, listaNaturezaDespesaSistema)
                    If nvNaturezaSistema Is Nothing Then
                        Err.Raise(9991, "NaturezaDespesaSiopsDAO", "Não foi possível encontrar Natureza de Despesa com o id:" & nvIdNatureza)
                    End If
                    If InStr(listaIdsNatRel, " " & nvIdNatureza & " ") = 0 Then
                        nvNaturezaDespesaSiops.NaturezasRelacionadas.Add(nvNaturezaSistema, Trim(CStr(nvIdNatureza)))
                        listaIdsNatRel = listaIdsNatRel & nvIdNatureza & " "
                    End If

                End If
                cnReceita.MoveNext()
            Loop

            ' Fecha o Recordset caso ele contenha os dados das naturezas
            rsReceita.Close()

            ObterNaturezas = True
        Else
            ' A query failure raises the current error instead of returning False.
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If


        Exit Function

' Closes the recordset and raises the error again for the caller.
Trata_Erro:

        ' Fecha o Recordset caso ele contenha os dados das naturezas
        rsReceita.Close()

        'Repassa o Erro para camadas superiores
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume
    End Function
    ''' <summary>
    ''' TOP 1 1 is only an existence test. The result is True when at least one occurrence is
    ''' registered for a Torravo despesa natureza valid at glfDataVigencia.
    ''' </summary>
    Public Function existeOcorrenciaCadastrada() As Boolean
        Dim rsNatRecExistente As DAORecordset
        Dim SQL As String

        SQL = "SELECT TOP 1 1" &
              " FROM NATUREZA_OCORRENCIA ocorrencia" &
              " JOIN NATUREZA Nat ON ocorrencia.ID_NATUREZA = Nat.ID" &
              " JOIN NATUREZA_NIVEL Niv ON Nat.ID_NATUREZA_NIVEL = Niv.ID" &
              " JOIN NATUREZA_VIGENCIA Vig ON Niv.ID_NATUREZA_VIGENCIA = Vig.ID" &
              $"   AND {funSQLAjustaData_SQLSemConversao(glfDataVigencia)}           " &
              "        BETWEEN Vig.DATA_INICIO_VIGENCIA                              " &
              "            AND  Vig.DATA_FINAL_VIGENCIA                              " &
              " JOIN NATUREZA_TIPO_ORIGEM TpOrig ON vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID" &
              " JOIN NATUREZA_ORIGEM Origem ON TpOrig.ID_NATUREZA_ORIGEM = Origem.ID" &
              " JOIN NATUREZA_TIPO Tipo ON TpOrig.ID_NATUREZA_TIPO = Tipo.ID" &
              " WHERE Origem.ID = " & enuOrigemNatureza.Torravo &
              "   AND Tipo.ID = " & enuTipo.Despesa

        ' A failed query returns False; otherwise any returned row at all means an occurrence
        ' exists.
        If Not supConsultaSQL(SQL, 128, glbDataBasePAODBC, rsNatRecExistente) Then
            Exit Function
        End If

        existeOcorrenciaCadastrada = Not rsNatRecExistente.EOF
    End Function

#End Region
    ''' <summary>
    ''' Lists system despesa natures, with code and description, that have no active relationship at
    ''' parDataInicio; codes beginning with '9.' are left out. The standard nature filter is
    ''' appended inside the NOT EXISTS subquery. A relationship therefore counts only when it and
    ''' its nature are valid at parDataInicio, it is base 'N' and active, and the nature is of
    ''' Torravo origin.
    ''' </summary>
    Public Function obterSQLNaturezaMovimentadaNaoRelacionada(parDataInicio As Date) As String
        Dim SQL As String
        SQL = "  SELECT DND.cdNaturezaDespesa AS cdNatureza, DND.dsNaturezaDespesa AS dsNatureza" &
              " FROM   DATAVIEW_NATUREZA_DESPESA DND" &
              " WHERE  DND.cdNaturezaDespesa NOT LIKE '9.%'" &
              " AND    NOT EXISTS (SELECT 1 " &
              "                    FROM   DATAVIEW_Natureza_Despesa_Relacionada NDR" &
              "                    WHERE  NDR.ID_NATUREZA_DESPESA_TORRAVO = DND.idNaturezaDespesa" &
              obterSQLWherePadraoNaturezaDespesa(parDataInicio) & " ) " &
              " ORDER BY DND.cdNaturezaDespesa"
        Return SQL
    End Function

    ''' <summary>
    ''' Normal report values: SQLValoresDespesa with parTrazFonteErrada False, so rows are grouped
    ''' by GASTOS_SAUDE sheet and carry CodigoPlanilha.
    ''' </summary>
    Public Function obterSQLValoresNaturezaDespesa(parDataInicioBimestre As Date, parDataFimBimestre As Date, parCdUnidadeGestora As Short, parBuscaValoresProximoExercicio As Boolean) As String
        Return SQLValoresDespesa(parDataInicioBimestre, parDataFimBimestre, parCdUnidadeGestora, False, parBuscaValoresProximoExercicio)
    End Function

    ''' <summary>
    ''' Builds SQL for cash-availability balances per GASTOS_SAUDE line. The current-year part sums
    ''' debit minus credit of the accounts linked with RGS.idTipo 10, from 1 January of
    ''' parDataFinal's year to parDataFinal. Before 2021, one UNION ALL branch per earlier exercise
    ''' database is added, each placing its total in its own column. An outer query then sums every
    ''' column by line, collapsing the zero padding.
    ''' </summary>
    Public Function obterSQLValoresDespesaDisponibilidadeCaixa(parDataFinal As Date, parCdUnidadeGestora As Short) As String
        Dim SQL As String
        Dim SQLFinal As String
        Dim exerciciosAntigos As clsContainer

        ' From 2021 on there is a single value column, and before that six. For example,
        ' glbExercicio 2020 yields vlSaldoColuna1 to vlSaldoColuna6, while 2022 yields only
        ' vlSaldoColuna1.
        Dim QuantidadeColunasMSC As Short = IIf(glbExercicio >= 2021, 1, 6)

        SQL = "  SELECT COALESCE(SUM(SCC.vlDebitoLiquido - SCC.vlCreditoLiquido), 0) AS vlSaldoColuna1,"

        ' Pads columns 2 onward with zeros, so the current-year branch has the same shape as the
        ' earlier-year branches. With one column the loop does not run.
        For i As Integer = 2 To QuantidadeColunasMSC
            SQL = SQL & $" 0 AS vlSaldoColuna{i}, "
        Next

        SQL = SQL & " GS.ID_LINHA AS ID, GS.DESCRICAO_LINHA AS DESCRICAO"
        SQL = SQL & " FROM DATAVIEW_SALDO_CONTA_CONTABIL SCC"
        SQL = SQL & " INNER JOIN RELLRFGASTOSSAUDE RGS ON RGS.cdReduzido = SCC.cdContaContabil"
        SQL = SQL & " INNER JOIN " & glbPrefixoPPA & "ppa.dbo.GASTOS_SAUDE GS ON GS.ID = RGS.idNivel"
        SQL = SQL & " WHERE RGS.idTipo = 10"

        ' 9999 adds no unidade gestora filter, so balances of all units are summed; any other
        ' value limits the sum to that unit.
        If parCdUnidadeGestora <> 9999 Then
            SQL = SQL & "    AND SCC.cdUnidadeGestora = " & parCdUnidadeGestora
        End If

        SQL = SQL & " AND   SCC.dtmovimento BETWEEN " & funSQLAjustaData_SQLSemConversao("01/01/" & Year(parDataFinal)) & " AND " & funSQLAjustaData_SQLSemConversao(parDataFinal)

        SQL = SQL & " GROUP BY GS.ID_LINHA, GS.DESCRICAO_LINHA"

        'Inicia a preparação do trecho de SQL para apuração dos movimentos realizados em exercícios anteriores

        If glbExercicio < 2021 Then
            Dim sqlDiretorioBase As String
            ' Earlier exercises come from DiretorioBases, from 2013 up to the year before
            ' glbExercicio, in ascending order.
            sqlDiretorioBase = "SELECT dtExercicio FROM DiretorioBases WHERE dtExercicio BETWEEN " & 2013 & " AND " & glbExercicio - 1 & " ORDER BY dtExercicio"
            exerciciosAntigos = New clsContainer
            exerciciosAntigos.LoadFromSQL(sqlDiretorioBase, glbDataBasePAODBC, TipoParametro.Sistema, False)

            Do While Not exerciciosAntigos.EOF

                ' Years whose database does not exist are skipped, so only reachable databases are
                ' referenced.
                If fugExisteBancoDadosExercicioInformado(exerciciosAntigos.FieldByName("dtExercicio").AsInteger) Then
                    SQL = SQL & obterSQLValoresDespesaDisponibilidadeCaixaExercicioAnterior(exerciciosAntigos.FieldByName("dtExercicio").AsInteger, parCdUnidadeGestora)
                End If
                exerciciosAntigos.MoveNext()
            Loop
        End If

        ' The outer query sums each vlSaldoColunaN by ID and DESCRICAO, merging the current-year
        ' branch with the earlier-year branches into one row per line. Column names of a union
        ' come from its first branch, so ID and DESCRICAO are available even though the
        ' earlier-year branches do not alias ID_LINHA.
        SQLFinal = "  SELECT "

        For i As Integer = 1 To QuantidadeColunasMSC
            SQLFinal = SQLFinal & $" SUM(vlSaldoColuna{i}) vlSaldoColuna{i}, "
        Next

        SQLFinal = SQLFinal & "        ID, DESCRICAO "

        SQLFinal = SQLFinal & " FROM ( " & SQL & " ) a "
        SQLFinal = SQLFinal & " GROUP BY ID, DESCRICAO "

        Return SQLFinal
    End Function

    ''' <summary>
    ''' One UNION ALL branch for a past exercise's database. It places that year's
    ''' debit-minus-credit total in a single vlSaldoColuna, chosen by the year's distance from
    ''' glbExercicio, and zero in the others. It reads every movement of that database without a
    ''' date range.
    ''' </summary>
    Private Function obterSQLValoresDespesaDisponibilidadeCaixaExercicioAnterior(parExercicio As Integer, parCdUnidadeGestora As Short) As String
        Dim SQL As String
        Dim prefixoExercicioAnterior As String

        ' Database name for the past year: glbPrefixoSql without its last three characters, then
        ' the two-digit year, '_cpe' and the full year. A prefix 'abc_23' with year 2017 gives
        ' 'abc17_cpe2017'.
        prefixoExercicioAnterior = Left(glbPrefixoSql, Len(glbPrefixoSql) - 3) & Right(parExercicio, 2) & "_cpe" & parExercicio

        Dim itensExecuidosEsteExercicio As Integer
        Dim itensExecuidosExercicioAnterior As Integer

        itensExecuidosExercicioAnterior = 6
        ' The column index is the year distance plus one, capped at six. With glbExercicio 2020,
        ' year 2019 goes to column 2, 2017 to column 4, and 2015 and 2014 both to column 6.
        If glbExercicio - parExercicio >= 6 Then
            itensExecuidosEsteExercicio = itensExecuidosExercicioAnterior
        Else
            itensExecuidosEsteExercicio = glbExercicio - parExercicio + 1
        End If

        Dim QuantidadeColunasMSC As Short = IIf(glbExercicio >= 2021, 1, 6)

        SQL = " UNION ALL "
        SQL = SQL & " SELECT "

        For i As Integer = 1 To QuantidadeColunasMSC
            If i <> itensExecuidosEsteExercicio Then
                SQL = SQL & " 0 AS vlSaldoColuna" & i & ", "
            Else
                SQL = SQL & " COALESCE(SUM(SCC.vlDebitoLiquido - SCC.vlCreditoLiquido), 0) AS vlSaldoColuna" & itensExecuidosEsteExercicio & ", "
            End If
        Next

        SQL = SQL & " GS.ID_LINHA, GS.DESCRICAO_LINHA AS DESCRICAO"
        SQL = SQL & " FROM " & prefixoExercicioAnterior & ".dbo.DATAVIEW_SALDO_CONTA_CONTABIL SCC"
        SQL = SQL & " INNER JOIN RELLRFGASTOSSAUDE RGS ON RGS.cdReduzido = SCC.cdContaContabil"
        SQL = SQL & " INNER JOIN " & glbPrefixoPPA & "ppa.dbo.GASTOS_SAUDE GS ON GS.ID = RGS.idNivel"
        SQL = SQL & " WHERE RGS.idTipo = 10"

        ' Same unidade gestora rule as the current-year branch: 9999 means all units.
        If parCdUnidadeGestora <> 9999 Then
            SQL = SQL & " AND SCC.cdUnidadeGestora = " & parCdUnidadeGestora
        End If

        SQL = SQL & " GROUP BY GS.ID_LINHA, GS.DESCRICAO_LINHA"

        obterSQLValoresDespesaDisponibilidadeCaixaExercicioAnterior = SQL
    End Function

    ''' <summary>
    ''' Builds the restos a pagar SQL over every exercise database listed in DiretorioBases from
    ''' 2013 up to glbExercicio, or up to glbExercicio + 1 when parBuscaValoresProximoExercicio is
    ''' set. Each existing database contributes one per-year subquery. An outer query sums
    ''' vlProcessado1..N and vlNaoProcessado1..N by sheet and line, where N comes from
    ''' ConstantesPlanilhaSiops.funRetornaQuantidadeExerciciosParaSIOPS. With no listed exercises
    ''' the result is Nothing.
    ''' </summary>
    Public Function obterSQLValoresRestosAPagar(parPrimeiroDiaExercicio As Date, parDataFinalBimestre As Date, parCdUg As Short, parBuscaValoresProximoExercicio As Boolean, parTrazFonteErrada As Boolean) As String
        Dim exercicioFinal As Integer
        Dim SQL As String
        Dim sqlDiretorioBase As String
        Dim exercicios As clsContainer

        exercicioFinal = glbExercicio
        If parBuscaValoresProximoExercicio Then
            exercicioFinal = exercicioFinal + 1
        End If

        sqlDiretorioBase = String.Format("SELECT dtExercicio FROM DiretorioBases WHERE dtExercicio BETWEEN {0} AND {1} ORDER BY dtExercicio", 2013, exercicioFinal)
        exercicios = New clsContainer
        exercicios.LoadFromSQL(sqlDiretorioBase, glbDataBasePAODBC, TipoParametro.Sistema, False)
        ' N, the number of value column pairs. It must equal the count used in each per-year
        ' subquery so the outer sums find every column.
        Dim qtdExerciciosFechadosRestos As Integer = ConstantesPlanilhaSiops.funRetornaQuantidadeExerciciosParaSIOPS()

        If Not exercicios.EOF Then

            SQL = SQL & " SELECT idPlanilha, idGastosSaude, DESCRICAO_LINHA"
            For i As Integer = 1 To qtdExerciciosFechadosRestos
                SQL = SQL + String.Format(" ,SUM(vlProcessado{0}) AS vlProcessado{1}", i, i)
                SQL = SQL + String.Format(" ,SUM(vlNaoProcessado{0}) AS vlNaoProcessado{1}", i, i)
            Next
            SQL = SQL & " FROM ( "

            Dim planilhasContaveis() As String

            Do While Not exercicios.EOF

                If fugExisteBancoDadosExercicioInformado(exercicios.FieldByName("dtExercicio").AsInteger) Then
                    ' The sheets counted for this year are looked up in
                    ' cntsDicListaPlanilhasPorAno by the result of fugComparaValores on the year
                    ' and glbExercicio.
                    planilhasContaveis = cntsDicListaPlanilhasPorAno(fugComparaValores(exercicios.FieldByName("dtExercicio").AsInteger, glbExercicio))
                    SQL = SQL & obterSQLValoresRestosAPagarExercicioAnterior(parPrimeiroDiaExercicio, parDataFinalBimestre, exercicios.FieldByName("dtExercicio").AsInteger, parCdUg, planilhasContaveis, parTrazFonteErrada)

                    ' UNION ALL is added only when another DiretorioBases row follows the current
                    ' one.
                    exercicios.MoveNext()
                    If Not exercicios.EOF Then
                        SQL = SQL + " UNION ALL "
                    End If
                Else
                    exercicios.MoveNext()
                End If
            Loop

            ' Closes the union, then produces one row per sheet and line, ordered by sheet and
            ' GASTOS_SAUDE line.
            SQL = SQL & " ) b"
            SQL = SQL & " GROUP BY idPlanilha, idGastosSaude, DESCRICAO_LINHA"
            SQL = SQL & " ORDER BY idPlanilha, idGastosSaude"
        End If
        obterSQLValoresRestosAPagar = SQL
    End Function

    ''' <summary>
    ''' Per-year subquery for restos a pagar read from one past exercise database. An inner
    ''' aggregate, val, sums one processed and one non-processed column per sheet for each year of
    ''' issue and line. A derived table, pl, lists the sheets with their RegraAno, and the cross
    ''' product of the two picks each sheet's own columns through CASE. The outer select spreads the
    ''' values into N year columns and drops rows where both values are zero.
    ''' </summary>
    Private Function obterSQLValoresRestosAPagarExercicioAnterior(parPrimeiroDiaExercicio As Date, parDataFinalBimestre As Date, parExercicio As Integer, parCdUg As Short, parListaPlanilhasAno() As String, parTrazFonteErrada As Boolean) As String
        Dim SQL As AutoStringBuilder
        Dim prefixoExercicioAnterior As String
        Dim QtdPlanilhasAno As Integer
        Dim numeroPlanilhaFor As Integer

        QtdPlanilhasAno = parListaPlanilhasAno.Length
        prefixoExercicioAnterior = Left(glbPrefixoSql, Len(glbPrefixoSql) - 3) & Right(parExercicio, 2) & "_cpe" & parExercicio

        SQL = " SELECT idPlanilha, idGastosSaude, DESCRICAO_LINHA"
        Dim quantidadeExercicioFechadoRestos As Integer = ConstantesPlanilhaSiops.funRetornaQuantidadeExerciciosParaSIOPS()
        For i As Integer = 1 To quantidadeExercicioFechadoRestos
            ' Column i holds values whose year of issue equals glbExercicio - i + 1 minus the
            ' sheet's RegraAno. With glbExercicio 2024 and RegraAno 1, column 1 takes issues of
            ' 2023 and column 2 issues of 2022.
            SQL &= String.Format(" ,SUM(IIF(dtAnoEmissao = {1} - RegraAno, vlProcessado, 0)) AS vlProcessado{0}", i, glbExercicio - i + 1)
            SQL &= String.Format(" ,SUM(IIF(dtAnoEmissao = {1} - RegraAno, vlNaoProcessado, 0)) AS vlNaoProcessado{0}", i, glbExercicio - i + 1)
        Next
        SQL = SQL & " FROM ( SELECT pl.idPlanilha"

        SQL = SQL & "              ,pl.RegraAno"

        ' From 2020 the year of issue is used as is. Earlier, years older than the window are
        ' clamped so old issues land in the oldest column: sheet 41 raises them to glbExercicio -
        ' N + 1, and other sheets to glbExercicio - RegraAno. With glbExercicio 2019 and N of 5, a
        ' 2012 issue on sheet 41 counts as 2015.
        If glbExercicio >= 2020 Then
            SQL = SQL & "              ,val.dtAnoEmissao AS dtAnoEmissao"
        Else
            SQL = SQL & "              ,Case "

            SQL = SQL & "                When pl.idPlanilha = 41 Then"
            SQL = SQL & $"                    IIF(val.dtAnoEmissao >= {glbExercicio} - {ConstantesPlanilhaSiops.funRetornaQuantidadeExerciciosParaSIOPS()} + 1, val.dtAnoEmissao, {glbExercicio} - {ConstantesPlanilhaSiops.funRetornaQuantidadeExerciciosParaSIOPS()} + 1) "

            SQL = SQL & "                 Else "
            SQL = SQL & $"                    IIF(val.dtAnoEmissao >= {glbExercicio} - RegraAno, val.dtAnoEmissao, {glbExercicio} - RegraAno) "

            SQL = SQL & "              End dtAnoEmissao"
        End If

        SQL = SQL & "              ,val.idGastosSaude"
        SQL = SQL & "              ,val.DESCRICAO_LINHA"
        SQL = SQL & "              ,Case "
        For Each idPlanilha In parListaPlanilhasAno
            ' Sheets flagged in cntsDicPlanilhaRegraApenasExercicioAnterior take the value only
            ' for issues of the year before parExercicio, and zero otherwise. Other sheets take
            ' their column unchanged.
            If cntsDicPlanilhaRegraApenasExercicioAnterior.Item(idPlanilha) Then
                SQL = SQL & $"            When pl.idPlanilha = {idPlanilha} Then IIF(val.dtAnoEmissao = {parExercicio - 1}, val.{cntsDicNomeColunaProcessado.Item(idPlanilha)}, 0)"
            Else
                SQL = SQL & $"            When pl.idPlanilha = {idPlanilha} Then val.{cntsDicNomeColunaProcessado.Item(idPlanilha)}"
            End If

        Next
        SQL = SQL & "               End vlProcessado"

        SQL = SQL & "              ,Case "
        For Each idPlanilha In parListaPlanilhasAno
            If cntsDicPlanilhaRegraApenasExercicioAnterior.Item(idPlanilha) Then
                SQL = SQL & $"            When pl.idPlanilha = {idPlanilha} Then IIF(val.dtAnoEmissao = {parExercicio - 1}, val.{cntsDicNomeColunaNaoProcessado.Item(idPlanilha)}, 0)"
            Else
                SQL = SQL & $"            When pl.idPlanilha = {idPlanilha} Then val.{cntsDicNomeColunaNaoProcessado.Item(idPlanilha)}"
            End If
        Next
        SQL = SQL & "               End vlNaoProcessado"

        SQL = SQL & "        FROM ("
        numeroPlanilhaFor = 1
        For Each idPlanilha In parListaPlanilhasAno
            ' Builds pl as a UNION ALL of constant rows, one per sheet, each with its RegraAno
            ' from cntsDicRegraAnoPlanilha. The counter keeps UNION ALL off the last row.
            SQL = SQL & String.Format("         SELECT '{0}' As idPlanilha, '{1}' As RegraAno ", idPlanilha, cntsDicRegraAnoPlanilha.Item(idPlanilha))
            If numeroPlanilhaFor < QtdPlanilhasAno Then
                SQL = SQL & " UNION ALL "
            End If
            numeroPlanilhaFor += 1
        Next
        SQL = SQL & "             ) pl,"

        SQL = SQL & "             (SELECT "

        For Each idPlanilha In parListaPlanilhasAno
            ' Sheets '42' and '44' sum only movements on or after parPrimeiroDiaExercicio, and
            ' sheet '41' sums all movements. Every other sheet sums only movements whose year
            ' equals parExercicio. Formulas and column names come from the cntsDic dictionaries.
            If idPlanilha = "42" OrElse idPlanilha = "44" Then
                SQL = SQL & String.Format("                SUM(IIF(SER.dtMovimento >= {2}, {0}, 0)) As {1},", cntsDicFormulaColunaProcessado.Item(idPlanilha), cntsDicNomeColunaProcessado.Item(idPlanilha), funSQLAjustaData_SQLSemConversao(parPrimeiroDiaExercicio))
                SQL = SQL & String.Format("                SUM(IIF(SER.dtMovimento >= {2}, {0} , 0)) As {1},", cntsDicFormulaColunaNaoProcessado.Item(idPlanilha), cntsDicNomeColunaNaoProcessado.Item(idPlanilha), funSQLAjustaData_SQLSemConversao(parPrimeiroDiaExercicio))
            Else
                If idPlanilha = "41" Then
                    SQL = SQL & String.Format("            SUM({0}) As {1},", cntsDicFormulaColunaProcessado.Item(idPlanilha), cntsDicNomeColunaProcessado.Item(idPlanilha))
                    SQL = SQL & String.Format("            SUM({0}) As {1},", cntsDicFormulaColunaNaoProcessado.Item(idPlanilha), cntsDicNomeColunaNaoProcessado.Item(idPlanilha))
                Else
                    SQL = SQL & String.Format("            SUM(IIF(SER.dtAnoMovimento = {2}, {0}, 0)) AS {1},", cntsDicFormulaColunaProcessado.Item(idPlanilha), cntsDicNomeColunaProcessado.Item(idPlanilha), parExercicio)
                    SQL = SQL & String.Format("            SUM(IIF(SER.dtAnoMovimento = {2}, {0} , 0)) AS {1},", cntsDicFormulaColunaNaoProcessado.Item(idPlanilha), cntsDicNomeColunaNaoProcessado.Item(idPlanilha), parExercicio)
                End If
            End If
        Next

        ' Wrong-source mode groups by the destination source code and description instead of a
        ' GASTOS_SAUDE line. The LEFT JOIN plus the RGSFD.ID IS NULL test below keeps only sources
        ' with no GASTOS_SAUDE mapping for glbExercicio.
        If parTrazFonteErrada Then
            SQL = SQL & "                     FDR.CODIGO_FONTE_DESTINACAO as idGastosSaude,"
            SQL = SQL & "                     FDR.CODIGO_FONTE_DESTINACAO + ' - ' + FDR.DESCRICAO_FONTE_DESTINACAO as DESCRICAO_LINHA, E.dtAnoEmissao dtAnoEmissao"
        Else
            SQL = SQL & "                     GS.ID_LINHA as idGastosSaude, GS.DESCRICAO_LINHA as DESCRICAO_LINHA, E.dtAnoEmissao dtAnoEmissao"
        End If

        SQL = SQL & "               FROM " & prefixoExercicioAnterior & ".dbo.DATAVIEW_SALDO_EMPENHO_RESTOS SER"
        SQL = SQL & "              INNER JOIN " & prefixoExercicioAnterior & ".dbo.Empenho E On E.cdUnidadeGestora = SER.cdUnidadeGestora AND E.nrEmpenho = SER.nrEmpenho And E.dtAnoEmissao = SER.dtAnoEmissao"
        SQL = SQL & "              INNER JOIN DATAVIEW_Fonte_Destinacao_Relacionada FDR ON FDR.CD_FONTE_RECURSO_SISTEMA = SER.cdFonteRecurso"

        If parTrazFonteErrada Then
            SQL = SQL & "              LEFT JOIN " & glbPrefixoPPA & "ppa.dbo.REL_GASTOS_SAUDE_FONTE_DEST RGSFD On RGSFD.ID_FONTE_DESTINACAO = FDR.CODIGO_FONTE_DESTINACAO AND RGSFD.ANO_VIGENCIA = " & glbExercicio
        Else
            SQL = SQL & "              INNER JOIN " & glbPrefixoPPA & "ppa.dbo.REL_GASTOS_SAUDE_FONTE_DEST RGSFD On RGSFD.ID_FONTE_DESTINACAO = FDR.CODIGO_FONTE_DESTINACAO AND RGSFD.ANO_VIGENCIA = " & glbExercicio
            ' Normal mode requires a mapping of the destination source to a GASTOS_SAUDE line for
            ' glbExercicio and leaves out line id 5.
            SQL = SQL & "              INNER JOIN " & glbPrefixoPPA & "ppa.dbo.GASTOS_SAUDE GS On GS.ID = RGSFD.ID_GASTOS_SAUDE AND GS.ID != 5"
        End If

        ' A row is kept when its application code matches the relationship's, when
        ' FDR.CD_APLICACAO is -1, or when both sides are 0. The condition added below drops rows
        ' that meet none of these.
        SQL = SQL & "               LEFT JOIN " & glbPrefixoPPA & "ppa.dbo.PPACodigoAplicacao PCA ON PCA.idCodigoAplicacao = SER.cdAplicacao And PCA.cdAplicacao = FDR.CD_APLICACAO"

        SQL = SQL & "              WHERE SER.dtMovimento <= " & funSQLAjustaData_SQLSemConversao(parDataFinalBimestre)

        If parTrazFonteErrada Then
            SQL = SQL & "            AND RGSFD.ID IS NULL"
        End If
        SQL = SQL & String.Format("               AND E.dtAnoEmissao >= {0}", 2012)
        SQL = SQL & "                AND (PCA.idCodigoAplicacao IS NOT NULL Or FDR.CD_APLICACAO = -1 " &
                          "                  OR (SER.cdAplicacao = 0 AND FDR.CD_APLICACAO = 0)) "
        If parCdUg <> 9999 Then
            SQL = SQL & "            And SER.cdUnidadeGestora = " & parCdUg
        End If

        ' Source relationships are checked at 1 January of glbExercicio, whatever year's database
        ' is being read.
        SQL = SQL & obterSQLWherePadraoFonteRecurso(New Date(glbExercicio, 1, 1))

        ' Only empenhos with idGastosSaude 1 to 6 count, and idGastosSaude 2 is further limited to
        ' idTipoSaudeSUS 1 to 4.
        SQL = SQL & "                And ((E.idGastosSaude = 1)"
        SQL = SQL & "                  Or (E.idGastosSaude = 2 And E.idTipoSaudeSUS In (1,2,3,4))"
        SQL = SQL & "                  Or (E.idGastosSaude = 3)"
        SQL = SQL & "                  Or (E.idGastosSaude = 4)"
        SQL = SQL & "                  Or (E.idGastosSaude = 5)"
        SQL = SQL & "                  Or (E.idGastosSaude = 6))"
        If parTrazFonteErrada Then
            SQL = SQL & "              GROUP BY E.dtAnoEmissao, FDR.CODIGO_FONTE_DESTINACAO, FDR.DESCRICAO_FONTE_DESTINACAO"
        Else
            SQL = SQL & "              GROUP BY E.dtAnoEmissao, GS.ID_LINHA, GS.DESCRICAO_LINHA"
        End If

        SQL = SQL & "              ) val"

        SQL = SQL & "     ) a"
        ' Rows where the selected sheet has no value in either column are discarded before
        ' grouping.
        SQL = SQL & " WHERE vlProcessado > 0 Or vlNaoProcessado > 0"
        SQL = SQL & " GROUP BY idPlanilha, idGastosSaude, DESCRICAO_LINHA"

        obterSQLValoresRestosAPagarExercicioAnterior = SQL
    End Function

    ''' <summary>
    ''' SQL for reference-year expenses tied to earlier cancellations and unmet limits, one row per
    ''' kind and exercise. Kind 1 lists empenhos from RelLRFRAPCanceladosADC for exercises 2013 up
    ''' to the year of parDataInicio, and kind 2 those from RelLRFEmpenhoLimNaoCumprido up to the
    ''' previous year. Each is matched to secondary-expense movements from 1 January to
    ''' parDataFinal, and empenhado, liquidado and pago are summed. For parDataInicio in 2023, kind
    ''' 1 covers 2013-2023 and kind 2 covers 2013-2022.
    ''' </summary>
    Public Function obterSQLValoresNaturezaDespesaCusteada2020(parDataInicio As Date, parDataFinal As Date, parCdUnidadeGestora As Short) As String
        Dim SQL As String
        SQL = "  Select DR.Tipo"
        SQL += "       ,DR.dtAnoExercicio"
        SQL += "       ,DR.dsLinha"
        SQL += "       ,SUM(EC.vlEmpenhadoLiquido) As VlEmpenhadoLiquido"
        SQL += "       ,SUM(EC.vlLiquidadoMenosEstorno) As VlLiquidado"
        SQL += "       ,SUM(EC.vlPagoMenosEstorno) As VlPago"
        SQL += " FROM  (SELECT 1 Tipo, C.dtAnoExercicio, C.dtAnoEmissao, C.cdUnidadeGestora, C.nrEmpenho,"
        SQL += "              'Total das despesas custeadas no exercício de referência para compensação de RPs Cancelados  ' + CONVERT(varchar, C.dtAnoExercicio) AS dsLinha"
        SQL += "        FROM   RelLRFRAPCanceladosADC C "
        SQL += $"       WHERE  C.dtAnoExercicio BETWEEN {2013} AND {Year(parDataInicio)}"
        SQL += "        UNION ALL"
        SQL += "        SELECT 2 Tipo, ELNC.dtAnoExercicio, ELNC.dtAnoEmissao, ELNC.cdUnidadeGestora, ELNC.nrEmpenho,"
        SQL += "              'Total das despesas custeadas no exercício de referência para compensação de valor não cumprido em  ' + CONVERT(varchar, ELNC.dtAnoExercicio) AS dsLinha"
        SQL += "        FROM   RelLRFEmpenhoLimNaoCumprido ELNC"
        SQL += $"       WHERE  ELNC.dtAnoExercicio BETWEEN {2013} AND {Year(parDataInicio) - 1} ) DR"

        SQL = SQL & " INNER JOIN DATAVIEW_SALDO_DESPESA_Despesa_Secundaria EC ON EC.cdUnidadeGestora = DR.cdUnidadeGestora"
        SQL = SQL & "	                                                       AND EC.dtAnoEmissao = DR.dtAnoEmissao"
        SQL = SQL & "                                                        AND EC.nrEmpenho = DR.nrEmpenho"
        SQL = SQL & $"                                                       AND EC.dtmovimento BETWEEN {funSQLAjustaData_SQLSemConversao("01/01/" & Year(parDataInicio))} AND "
        SQL = SQL & $"                                                                                  {funSQLAjustaData_SQLSemConversao(parDataFinal)}"

        SQL = SQL & " WHERE 1 = 1 "
        ' 9999 means all units; otherwise the filter is on the unit of the listed empenho.
        If parCdUnidadeGestora <> 9999 Then
            SQL = SQL & "   AND DR.cdUnidadeGestora = " & parCdUnidadeGestora
        End If

        SQL = SQL & " GROUP BY DR.Tipo"
        SQL = SQL & "	        ,DR.dtAnoExercicio"
        SQL = SQL & "         ,DR.dsLinha"

        ' Kind 1 comes first, and within each kind the most recent exercise comes first.
        SQL = SQL & " ORDER BY DR.Tipo, DR.dtAnoExercicio Desc"

        Return SQL
    End Function

    ''' <summary>
    ''' Five-year variant broken down by related Siops nature. Kind 1 covers exercises from five
    ''' years before parDataInicio's year to the year before; kind 2 covers five years before to two
    ''' years before. For 2023 that is 2018-2022 and 2018-2021. Movements are joined to their nature
    ''' and its relationship, and the standard nature filter at parDataInicio decides which
    ''' relationship applies.
    ''' </summary>
    Public Function obterSQLValoresNaturezaDespesaCusteada(parDataInicio As Date, parDataFinal As Date, parCdUnidadeGestora As Short) As String
        Dim SQL As String

        SQL = "  Select DR.Tipo"
        SQL = SQL & "       ,DR.dtAnoExercicio"
        SQL = SQL & "       ,NDR.CODIGO_NATUREZA As NaturezaDespesaNaoCumprida"
        SQL = SQL & "       ,NDR.DESCRICAO_NATUREZA As DescricaoNaturezaDespesaNaoCumprida"
        SQL = SQL & "       ,SUM(EC.vlEmpenhadoLiquido) As VlEmpenhadoLiquido"
        SQL = SQL & "       ,SUM(EC.vlLiquidadoMenosEstorno) As VlLiquidado"
        SQL = SQL & "       ,SUM(EC.vlPagoMenosEstorno) As VlPago"
        SQL = SQL & " FROM  (SELECT 1 Tipo, C.dtAnoExercicio, C.dtAnoEmissao, C.cdUnidadeGestora, C.nrEmpenho"
        SQL = SQL & "        FROM   RelLRFRAPCanceladosADC C "
        SQL = SQL & "        WHERE  C.dtAnoExercicio BETWEEN " & Year(parDataInicio) - 5 & " AND " & Year(parDataInicio) - 1
        SQL = SQL & "        UNION ALL"
        SQL = SQL & "        SELECT 2 Tipo, ELNC.dtAnoExercicio, ELNC.dtAnoEmissao, ELNC.cdUnidadeGestora, ELNC.nrEmpenho"
        SQL = SQL & "        FROM   RelLRFEmpenhoLimNaoCumprido ELNC"
        SQL = SQL & "        WHERE  ELNC.dtAnoExercicio BETWEEN " & Year(parDataInicio) - 5 & " AND " & Year(parDataInicio) - 2 & " ) DR"

        SQL = SQL & " INNER JOIN DATAVIEW_SALDO_DESPESA_Despesa_Secundaria EC On EC.cdUnidadeGestora = DR.cdUnidadeGestora"
        SQL = SQL & "	                                       And EC.dtAnoEmissao = DR.dtAnoEmissao"
        SQL = SQL & "                                        And EC.nrEmpenho = DR.nrEmpenho"
        SQL = SQL & "                                        And EC.dtmovimento BETWEEN " & funSQLAjustaData("01/01/" & Year(parDataInicio)) & " And " & funSQLAjustaData(parDataFinal)

        SQL = SQL & " INNER JOIN DATAVIEW_NATUREZA_DESPESA ND On ND.cdNaturezaDespesa = EC.cdNaturezaDespesa"
        SQL = SQL & " INNER JOIN DATAVIEW_Natureza_Despesa_Relacionada NDR On NDR.ID_NATUREZA_DESPESA_TORRAVO = ND.idNaturezaDespesa"

        SQL = SQL & " WHERE 1 = 1 "
        If parCdUnidadeGestora <> 9999 Then
            SQL = SQL & "   AND DR.cdUnidadeGestora = " & parCdUnidadeGestora
        End If
        SQL = SQL & obterSQLWherePadraoNaturezaDespesa(parDataInicio)

        SQL = SQL & " GROUP BY DR.Tipo"
        SQL = SQL & "	        ,DR.dtAnoExercicio"
        SQL = SQL & "	        ,NDR.CODIGO_NATUREZA"
        SQL = SQL & "	        ,NDR.DESCRICAO_NATUREZA"

        SQL = SQL & " ORDER BY DR.Tipo"
        SQL = SQL & "	        ,DR.dtAnoExercicio"
        SQL = SQL & "	        ,NDR.CODIGO_NATUREZA"
        SQL = SQL & "	        ,NDR.DESCRICAO_NATUREZA"

        Return SQL
    End Function

    ''' <summary>
    ''' Lists resource sources with health spending in the year up to parDataFinal that have no
    ''' source relationship at parDataInicio. Rows come from three parts joined by UNION ALL:
    ''' primary expenses, secondary expenses whose nature passes the last-level test, and
    ''' earlier-year restos from obterSQLDespesaRestosSemFonte. When parIdAplicacao is not Nenhum,
    ''' each source is paired with its application code; with Nenhum the application is ignored and
    ''' returned as 0 and ''.
    ''' </summary>
    Public Function obterSQLFonteRecursoMovimentadaNaoRelacionada(parDataInicio As Date, parDataFinal As Date, parCdUg As Short, parIdAplicacao As enuidAplicacao) As String
        Dim SQL As String

        If parIdAplicacao <> enuidAplicacao.Nenhum Then

            SQL = " Select a.cdFonteRecurso As cdFonteRecurso, "
            SQL = SQL & "       a.dsFonteRecurso As dsFonteRecurso, "
            SQL = SQL & "       a.cdAplicacao As cdAplicacao, "
            SQL = SQL & "       a.nmAplicacao As nmAplicacao "
            SQL = SQL & " FROM "
            SQL = SQL & "     (Select DSD.cdFonteRecurso, "
            SQL = SQL & "             PCA.cdAplicacao, "
            SQL = SQL & "             PCA.nmAplicacao, "
            SQL = SQL & "             QFR.dsFonteRecurso "
            SQL = SQL & "      FROM DATAVIEW_SALDO_DESPESA DSD "
            SQL = SQL & "      INNER JOIN DATAVIEW_NATUREZA_DESPESA DND On DND.cdNaturezaDespesa = DSD.cdNaturezaDespesa "
            ' Nature validity is checked by the FC_PPANaturezaDespesaVigencia function at 31
            ' December of parDataInicio's year.
            SQL = SQL & "     INNER JOIN " & glbPrefixoPPA & "ppa.dbo.FC_PPANaturezaDespesaVigencia (" & funSQLAjustaData_SQLSemConversao("31/12/" & Year(parDataInicio)) & ", 0) NDV On NDV.idNaturezaDespesa = DSD.idNaturezaDespesa "
            SQL = SQL & "      INNER JOIN FONTERECURSO_TODA_SITUACAO QFR On QFR.cdFonteRecurso = DSD.cdFonteRecurso "
            SQL = SQL & "      INNER JOIN RelLRFGastosSaude RGS On RGS.cdReduzido = DSD.cdDespesa "
            SQL = SQL & "      LEFT JOIN " & glbPrefixoPPA & "ppa.dbo.PPACodigoAplicacao PCA ON PCA.idCodigoAplicacao = DSD.cdAplicacao "
            SQL = SQL & "      WHERE cdDespesaSecundaria = 0 "
            SQL = SQL & "        And RGS.idTipo = 2 "
            SQL = SQL & "        And DND.idTipo = 1 "
            SQL = SQL & "       And DSD.dtmovimento BETWEEN " & funSQLAjustaData_SQLSemConversao("01/01/" & Year(parDataInicio)) & " And " & funSQLAjustaData_SQLSemConversao(parDataFinal)

            If parCdUg <> 9999 Then
                SQL = SQL & "   And DSD.cdUnidadeGestora = " & parCdUg & " "
            End If

            SQL = SQL & "      UNION ALL "
            SQL = SQL & "      Select T.cdFonteRecurso, "
            SQL = SQL & "           T.cdAplicacao, "
            SQL = SQL & "           T.nmAplicacao, "
            SQL = SQL & "           T.dsFonteRecurso "
            SQL = SQL & "      FROM "
            SQL = SQL & "        (Select DSD.cdFonteRecurso, "
            SQL = SQL & "                PCA.cdAplicacao, "
            SQL = SQL & "                PCA.nmAplicacao, "
            SQL = SQL & "                QFR.dsFonteRecurso, "
            ' Last-level test: the subquery yields 1 when the nature appears as parent in exactly
            ' one hierarchy row, and NULL otherwise. The outer WHERE keeps only 1.
            SQL = SQL & "             (Select 1 "
            SQL = SQL & "             FROM  " & glbPrefixoPPA & "ppa.dbo.PPAHierarquiaNaturezaDespesa h "
            SQL = SQL & "              INNER JOIN DATAVIEW_NATUREZA_DESPESA D On d.idnaturezadespesa = h.idNaturezaDespesa "
            SQL = SQL & "              WHERE H.idNaturezaDespesaPai = DSD.idNaturezaDespesa "
            SQL = SQL & "              GROUP BY h.idNaturezaDespesaPai "
            SQL = SQL & "              HAVING COUNT (*) = 1) ehUltimoNivel "
            SQL = SQL & "         FROM DATAVIEW_SALDO_DESPESA_Despesa_Secundaria DSD"
            SQL = SQL & "        INNER JOIN " & glbPrefixoPPA & "ppa.dbo.FC_PPANaturezaDespesaVigencia (" & funSQLAjustaData_SQLSemConversao("31/12/" & Year(parDataInicio)) & ", 0) NDV On NDV.idNaturezaDespesa = DSD.idNaturezaDespesa"
            SQL = SQL & "         INNER JOIN FONTERECURSO_TODA_SITUACAO QFR On QFR.cdFonteRecurso = DSD.cdFonteRecurso"
            ' Secondary rows match RelLRFGastosSaude through either the main or the secondary
            ' expense code.
            SQL = SQL & "         INNER JOIN RelLRFGastosSaude RGS On RGS.cdReduzido = DSD.cdDespesa Or RGS.cdReduzido = DSD.cdDespesaSecundaria"
            SQL = SQL & "         LEFT JOIN " & glbPrefixoPPA & "ppa.dbo.PPACodigoAplicacao PCA ON PCA.idCodigoAplicacao = DSD.cdAplicacao"
            SQL = SQL & "         WHERE RGS.idTipo = 2 "
            If parCdUg <> 9999 Then
                SQL = SQL & "      And DSD.cdUnidadeGestora = " & parCdUg & " "
            End If

            SQL = SQL & "          And DSD.dtmovimento BETWEEN " & funSQLAjustaData_SQLSemConversao("01/01/" & Year(parDataInicio)) & " And " & funSQLAjustaData_SQLSemConversao(parDataFinal) & " "
            SQL = SQL & "         ) As T "
            SQL = SQL & "      WHERE ehUltimoNivel = 1 "
            ' Appends the restos part. It already starts with UNION ALL when any past database
            ' exists and is empty otherwise, and its columns follow the same application choice.
            SQL = SQL & obterSQLDespesaRestosSemFonte(parDataInicio, parDataFinal, parCdUg, parIdAplicacao)
            SQL = SQL & "       ) a "
            ' A source counts as related when a relationship exists with the same application, or
            ' when the relationship has an application while the movement has none. The standard
            ' source filter at parDataInicio is appended inside the subquery.
            SQL = SQL & " WHERE Not EXISTS (Select 1 "
            SQL = SQL & "                   FROM DATAVIEW_Fonte_Destinacao_Relacionada FDR "
            SQL = SQL & "                   WHERE FDR.CD_FONTE_RECURSO_SISTEMA = a.cdFonteRecurso "
            SQL = SQL & "                     AND (FDR.CD_APLICACAO = a.cdAplicacao OR (FDR.CD_APLICACAO IS NOT NULL AND a.cdAplicacao IS NULL)) "
            SQL = SQL & obterSQLWherePadraoFonteRecurso(parDataInicio) & " ) "

            SQL = SQL & " GROUP BY a.cdFonteRecurso, "
            SQL = SQL & "          a.dsFonteRecurso, "
            SQL = SQL & "          a.cdAplicacao, "
            SQL = SQL & "          a.nmAplicacao "
        Else

            ' Without application codes, the columns are padded with constants so callers get the
            ' same column names in both modes.
            SQL = " Select a.cdFonteRecurso As cdFonteRecurso, "
            SQL = SQL & "       a.dsFonteRecurso As dsFonteRecurso, "
            SQL = SQL & "       0 As cdAplicacao, "
            SQL = SQL & "       '' As nmAplicacao "
            SQL = SQL & " FROM "
            SQL = SQL & "     (Select DSD.cdFonteRecurso, "
            SQL = SQL & "             QFR.dsFonteRecurso "
            SQL = SQL & "      FROM DATAVIEW_SALDO_DESPESA DSD "
            SQL = SQL & "      INNER JOIN DATAVIEW_NATUREZA_DESPESA DND On DND.cdNaturezaDespesa = DSD.cdNaturezaDespesa "
            SQL = SQL & "     INNER JOIN " & glbPrefixoPPA & "ppa.dbo.FC_PPANaturezaDespesaVigencia (" & funSQLAjustaData_SQLSemConversao("31/12/" & Year(parDataInicio)) & ", 0) NDV On NDV.idNaturezaDespesa = DSD.idNaturezaDespesa "
            SQL = SQL & "      INNER JOIN FONTERECURSO_TODA_SITUACAO QFR On QFR.cdFonteRecurso = DSD.cdFonteRecurso "
            SQL = SQL & "      INNER JOIN RelLRFGastosSaude RGS On RGS.cdReduzido = DSD.cdDespesa "
            SQL = SQL & "      WHERE cdDespesaSecundaria = 0 "
            SQL = SQL & "        And RGS.idTipo = 2 "
            SQL = SQL & "        And DND.idTipo = 1 "
            SQL = SQL & "       And DSD.dtmovimento BETWEEN " & funSQLAjustaData_SQLSemConversao("01/01/" & Year(parDataInicio)) & " And " & funSQLAjustaData_SQLSemConversao(parDataFinal)

            If parCdUg <> 9999 Then
                SQL = SQL & "   And DSD.cdUnidadeGestora = " & parCdUg & " "
            End If

            SQL = SQL & "      UNION ALL "
            SQL = SQL & " Select T.cdFonteRecurso As cdFonteRecurso, "
            SQL = SQL & "        T.dsFonteRecurso As dsFonteRecurso "
            SQL = SQL & "      FROM "
            SQL = SQL & "        (Select DSD.cdFonteRecurso, "
            SQL = SQL & "                QFR.dsFonteRecurso, "
            SQL = SQL & "             (Select 1 "
            SQL = SQL & "             FROM  " & glbPrefixoPPA & "ppa.dbo.PPAHierarquiaNaturezaDespesa h "
            SQL = SQL & "              INNER JOIN DATAVIEW_NATUREZA_DESPESA D On d.idnaturezadespesa = h.idNaturezaDespesa "
            SQL = SQL & "              WHERE H.idNaturezaDespesaPai = DSD.idNaturezaDespesa "
            SQL = SQL & "              GROUP BY h.idNaturezaDespesaPai "
            SQL = SQL & "              HAVING COUNT (*) = 1) ehUltimoNivel "
            SQL = SQL & "         FROM DATAVIEW_SALDO_DESPESA_Despesa_Secundaria DSD"
            SQL = SQL & "        INNER JOIN " & glbPrefixoPPA & "ppa.dbo.FC_PPANaturezaDespesaVigencia (" & funSQLAjustaData_SQLSemConversao("31/12/" & Year(parDataInicio)) & ", 0) NDV On NDV.idNaturezaDespesa = DSD.idNaturezaDespesa"
            SQL = SQL & "         INNER JOIN FONTERECURSO_TODA_SITUACAO QFR On QFR.cdFonteRecurso = DSD.cdFonteRecurso"
            SQL = SQL & "         INNER JOIN RelLRFGastosSaude RGS On RGS.cdReduzido = DSD.cdDespesa Or RGS.cdReduzido = DSD.cdDespesaSecundaria"
            SQL = SQL & "         WHERE RGS.idTipo = 2 "
            If parCdUg <> 9999 Then
                SQL = SQL & "      And DSD.cdUnidadeGestora = " & parCdUg & " "
            End If

            SQL = SQL & "          And DSD.dtmovimento BETWEEN " & funSQLAjustaData_SQLSemConversao("01/01/" & Year(parDataInicio)) & " And " & funSQLAjustaData_SQLSemConversao(parDataFinal) & " "
            SQL = SQL & "         ) As T "
            SQL = SQL & "      WHERE ehUltimoNivel = 1 "
            SQL = SQL & obterSQLDespesaRestosSemFonte(parDataInicio, parDataFinal, parCdUg, parIdAplicacao)
            SQL = SQL & "       ) a "
            ' In this mode a source is related when any valid relationship exists for it, whatever
            ' its application.
            SQL = SQL & " WHERE Not EXISTS (Select 1 "
            SQL = SQL & "                   FROM DATAVIEW_Fonte_Destinacao_Relacionada FDR "
            SQL = SQL & "                   WHERE FDR.CD_FONTE_RECURSO_SISTEMA = a.cdFonteRecurso "
            SQL = SQL & obterSQLWherePadraoFonteRecurso(parDataInicio) & " ) "

            SQL = SQL & " GROUP BY a.cdFonteRecurso, "
            SQL = SQL & "          a.dsFonteRecurso "
        End If

        Return SQL
    End Function

    ''' <summary>
    ''' Restos part shared by the unrelated-source list: one SELECT per existing exercise database
    ''' from 2013 to glbExercicio, joined by UNION ALL. Each reads restos balances up to
    ''' parDataFinal for empenhos issued from 2012, with the usual idGastosSaude rules. The text
    ''' starts with ' UNION ALL ' when not empty, so it can be appended right after another SELECT;
    ''' with no database it is empty.
    ''' </summary>
    Public Function obterSQLDespesaRestosSemFonte(parDataInicial As Date, parDataFinal As Date, parCdUg As Short, paridAplicacao As enuidAplicacao) As String
        Dim SQL As String
        Dim prefixoExercicioAnterior As String
        Dim SQLExercicioAnterior As String

        Dim sqlDiretorioBase As String = String.Format("SELECT dtExercicio FROM DiretorioBases WHERE dtExercicio BETWEEN {0} AND {1} ORDER BY dtExercicio", 2013, glbExercicio)
        Dim exercicios = New clsContainer()
        exercicios.LoadFromSQL(sqlDiretorioBase, glbDataBasePAODBC, TipoParametro.Sistema, False)
        SQLExercicioAnterior = ""
        Do While Not exercicios.EOF
            If fugExisteBancoDadosExercicioInformado(exercicios.FieldByName("dtExercicio").AsInteger) Then

                ' Past database name built from glbPrefixoSql without its last three characters,
                ' the two-digit year, '_cpe' and the full year.
                prefixoExercicioAnterior = Left(glbPrefixoSql, Len(glbPrefixoSql) - 3) & Right(exercicios.FieldByName("dtExercicio").AsInteger, 2) & "_cpe" & exercicios.FieldByName("dtExercicio").AsInteger
                ' With an application mode the columns are source, application code and name, and
                ' description; without it, only source and description. This matches the caller's
                ' other branches.
                If paridAplicacao <> enuidAplicacao.Nenhum Then
                    SQLExercicioAnterior = SQLExercicioAnterior & "       Select SER.cdFonteRecurso, "
                    SQLExercicioAnterior = SQLExercicioAnterior & "              PCA.cdAplicacao, "
                    SQLExercicioAnterior = SQLExercicioAnterior & "              PCA.nmAplicacao, "
                    SQLExercicioAnterior = SQLExercicioAnterior & "              QFR.dsFonteRecurso "
                    SQLExercicioAnterior = SQLExercicioAnterior & "      FROM " & prefixoExercicioAnterior & ".dbo.DATAVIEW_SALDO_EMPENHO_RESTOS SER"
                    SQLExercicioAnterior = SQLExercicioAnterior & "      INNER JOIN " & prefixoExercicioAnterior & ".dbo.Empenho E On E.cdUnidadeGestora = SER.cdUnidadeGestora AND E.nrEmpenho = SER.nrEmpenho And E.dtAnoEmissao = SER.dtAnoEmissao"
                    SQLExercicioAnterior = SQLExercicioAnterior & "      INNER JOIN FONTERECURSO_TODA_SITUACAO QFR ON QFR.cdFonteRecurso = SER.cdFonteRecurso"
                    SQLExercicioAnterior = SQLExercicioAnterior & "       LEFT JOIN " & glbPrefixoPPA & "ppa.dbo.PPACodigoAplicacao PCA ON PCA.idCodigoAplicacao = SER.cdAplicacao "
                    SQLExercicioAnterior = SQLExercicioAnterior & "       WHERE SER.dtMovimento <= " & funSQLAjustaData_SQLSemConversao(parDataFinal)
                    SQLExercicioAnterior = SQLExercicioAnterior & String.Format("        AND E.dtAnoEmissao >= {0}", 2012)

                    If parCdUg <> 9999 Then
                        SQLExercicioAnterior = SQLExercicioAnterior & "            And SER.cdUnidadeGestora = " & parCdUg
                    End If

                    SQLExercicioAnterior = SQLExercicioAnterior + "                And ((E.idGastosSaude = 1)"
                    SQLExercicioAnterior = SQLExercicioAnterior + "                  Or (E.idGastosSaude = 2 And E.idTipoSaudeSUS In (1,2,3,4))"
                    SQLExercicioAnterior = SQLExercicioAnterior + "                  Or (E.idGastosSaude = 3)"
                    SQLExercicioAnterior = SQLExercicioAnterior + "                  Or (E.idGastosSaude = 4)"
                    SQLExercicioAnterior = SQLExercicioAnterior + "                  Or (E.idGastosSaude = 5)"
                    SQLExercicioAnterior = SQLExercicioAnterior + "                  Or (E.idGastosSaude = 6))"
                Else
                    SQLExercicioAnterior = SQLExercicioAnterior & "       Select SER.cdFonteRecurso, "
                    SQLExercicioAnterior = SQLExercicioAnterior & "              QFR.dsFonteRecurso "
                    SQLExercicioAnterior = SQLExercicioAnterior & "      FROM " & prefixoExercicioAnterior & ".dbo.DATAVIEW_SALDO_EMPENHO_RESTOS SER"
                    SQLExercicioAnterior = SQLExercicioAnterior & "      INNER JOIN " & prefixoExercicioAnterior & ".dbo.Empenho E On E.cdUnidadeGestora = SER.cdUnidadeGestora AND E.nrEmpenho = SER.nrEmpenho And E.dtAnoEmissao = SER.dtAnoEmissao"
                    SQLExercicioAnterior = SQLExercicioAnterior & "      INNER JOIN FONTERECURSO_TODA_SITUACAO QFR ON QFR.cdFonteRecurso = SER.cdFonteRecurso"
                    SQLExercicioAnterior = SQLExercicioAnterior & "       WHERE SER.dtMovimento <= " & funSQLAjustaData_SQLSemConversao(parDataFinal)
                    SQLExercicioAnterior = SQLExercicioAnterior & String.Format("        AND E.dtAnoEmissao >= {0}", 2012)

                    If parCdUg <> 9999 Then
                        SQLExercicioAnterior = SQLExercicioAnterior & "            And SER.cdUnidadeGestora = " & parCdUg
                    End If

                    SQLExercicioAnterior = SQLExercicioAnterior + "                And ((E.idGastosSaude = 1)"
                    SQLExercicioAnterior = SQLExercicioAnterior + "                  Or (E.idGastosSaude = 2 And E.idTipoSaudeSUS In (1,2,3,4))"
                    SQLExercicioAnterior = SQLExercicioAnterior + "                  Or (E.idGastosSaude = 3)"
                    SQLExercicioAnterior = SQLExercicioAnterior + "                  Or (E.idGastosSaude = 4)"
                    SQLExercicioAnterior = SQLExercicioAnterior + "                  Or (E.idGastosSaude = 5)"
                    SQLExercicioAnterior = SQLExercicioAnterior + "                  Or (E.idGastosSaude = 6))"
                End If

                exercicios.MoveNext()
                If Not exercicios.EOF Then
                    SQLExercicioAnterior = SQLExercicioAnterior & " UNION ALL "
                End If
            Else
                exercicios.MoveNext()
            End If
        Loop

        SQL = SQLExercicioAnterior
        If SQLExercicioAnterior <> "" Then
            SQL = " UNION ALL " & SQL
        End If
        obterSQLDespesaRestosSemFonte = SQL
    End Function

    ''' <summary>
    ''' Wrong-source report values: SQLValoresDespesa with parTrazFonteErrada True, grouping by
    ''' destination source and omitting CodigoPlanilha.
    ''' </summary>
    Public Function obterSQLValoresDespesaFonteErrada(parDataInicioBimestre As Date, parDataFimBimestre As Date, parCdUnidadeGestora As Short, parBuscaValoresProximoExercicio As Boolean) As String
        Return SQLValoresDespesa(parDataInicioBimestre, parDataFimBimestre, parCdUnidadeGestora, True, parBuscaValoresProximoExercicio)
    End Function

    ''' <summary>
    ''' Lists system source and application pairs whose related destination source has no
    ''' GASTOS_SAUDE mapping for glbExercicio. It covers primary expenses and last-level secondary
    ''' expenses moved from 1 January of parDataInicioBimestre's year to parDataFimBimestre. Both
    ''' the nature and source relationships must pass the standard filters, and a missing
    ''' application code is reported as -1.
    ''' </summary>
    Public Function obterSQLDespesaRelacaoFonteErrada(parDataInicioBimestre As Date, parDataFimBimestre As Date, parCdUnidadeGestora As Short) As String
        Dim SQL As String
        SQL = "Select b.fonteRecursoSistema"
        SQL = SQL & "     ,b.descricaoFonteRecursoSistema "
        SQL = SQL & "     ,coalesce(b.cdAplicacaoSistema, -1) AS cdAplicacaoSistema"
        SQL = SQL & "     ,b.nmAplicacaoSistema "
        SQL = SQL & "     ,b.fonteRecursoSIOPS "
        SQL = SQL & "     ,b.descricaoFonteRecursoSIOPS "
        SQL = SQL & " FROM ("
        SQL = SQL & "       Select QFR.cdFonteRecurso As fonteRecursoSistema"
        SQL = SQL & "           ,QFR.dsFonteRecurso As descricaoFonteRecursoSistema"
        SQL = SQL & "           ,PCA.cdAplicacao AS cdAplicacaoSistema"
        SQL = SQL & "           ,PCA.nmAplicacao AS nmAplicacaoSistema"
        SQL = SQL & "           ,FDR.CODIGO_FONTE_DESTINACAO As fonteRecursoSIOPS"
        SQL = SQL & "           ,FDR.DESCRICAO_FONTE_DESTINACAO As descricaoFonteRecursoSIOPS"
        SQL = SQL & "       FROM DATAVIEW_SALDO_DESPESA DSD"
        SQL = SQL & "       INNER JOIN DATAVIEW_NATUREZA_DESPESA DND On DND.cdNaturezaDespesa = DSD.cdNaturezaDespesa"
        SQL = SQL & "       INNER JOIN RelLRFGastosSaude RGS On RGS.cdReduzido = DSD.cdDespesa"
        SQL = SQL & "       INNER JOIN DATAVIEW_Fonte_Destinacao_Relacionada FDR On FDR.CD_FONTE_RECURSO_SISTEMA = DSD.cdFonteRecurso"
        SQL = SQL & "       INNER JOIN DATAVIEW_Natureza_Despesa_Relacionada NDR On NDR.ID_NATUREZA_DESPESA_TORRAVO = DND.idNaturezaDespesa"
        SQL = SQL & "       INNER JOIN FONTERECURSO_TODA_SITUACAO QFR On QFR.cdFonteRecurso = DSD.cdFonteRecurso "
        SQL = SQL & "        LEFT JOIN " & glbPrefixoPPA & "ppa.dbo.PPACodigoAplicacao PCA ON PCA.idCodigoAplicacao = DSD.cdAplicacao AND PCA.cdAplicacao = FDR.CD_APLICACAO"
        ' The LEFT JOIN with the RGSF.id IS NULL test keeps only destination sources that lack a
        ' mapping for glbExercicio.
        SQL = SQL & "        LEFT JOIN " & glbPrefixoPPA & "ppa.dbo.REL_GASTOS_SAUDE_FONTE_DEST RGSF ON RGSF.ID_FONTE_DESTINACAO = FDR.CODIGO_FONTE_DESTINACAO AND RGSF.ANO_VIGENCIA = " & glbExercicio
        SQL = SQL & "       WHERE cdDespesaSecundaria = 0"
        SQL = SQL & "         And RGS.idTipo = 2"
        SQL = SQL & "         And DND.idTipo = 1"
        SQL = SQL & "         And RGSF.id is null"
        SQL = SQL & "         And DSD.dtmovimento BETWEEN " & funSQLAjustaData_SQLSemConversao("01/01/" & Year(parDataInicioBimestre)) & " And " & funSQLAjustaData_SQLSemConversao(parDataFimBimestre)

        SQL = SQL & obterSQLWherePadraoNaturezaDespesa(parDataInicioBimestre)
        SQL = SQL & obterSQLWherePadraoFonteRecurso(parDataInicioBimestre)
        If parCdUnidadeGestora <> 9999 Then
            SQL = SQL & "     And DSD.cdUnidadeGestora = " & parCdUnidadeGestora
        End If
        ' The application must match the relationship's, unless FDR.CD_APLICACAO is -1.
        SQL = SQL & "         AND (PCA.idCodigoAplicacao is not null OR FDR.CD_APLICACAO = -1) "

        SQL = SQL & "       GROUP BY FDR.CODIGO_FONTE_DESTINACAO"
        SQL = SQL & "            ,FDR.DESCRICAO_FONTE_DESTINACAO"
        SQL = SQL & "            ,PCA.cdAplicacao"
        SQL = SQL & "            ,PCA.nmAplicacao"
        SQL = SQL & "            ,QFR.cdFonteRecurso"
        SQL = SQL & "            ,QFR.dsFonteRecurso"

        SQL = SQL & "       UNION ALL"
        SQL = SQL & "       Select T.fonteRecursoSistema"
        SQL = SQL & "           ,T.descricaoFonteRecursoSistema"
        SQL = SQL & "           ,T.cdAplicacaoSistema"
        SQL = SQL & "           ,T.nmAplicacaoSistema"
        SQL = SQL & "           ,T.fonteRecursoSIOPS"
        SQL = SQL & "           ,T.descricaoFonteRecursoSIOPS"
        SQL = SQL & "       FROM ("
        SQL = SQL & "          Select QFR.cdFonteRecurso As fonteRecursoSistema"
        SQL = SQL & "               ,QFR.dsFonteRecurso As descricaoFonteRecursoSistema"
        SQL = SQL & "               ,PCA.cdAplicacao AS cdAplicacaoSistema"
        SQL = SQL & "               ,PCA.nmAplicacao AS nmAplicacaoSistema"
        SQL = SQL & "               ,FDR.CODIGO_FONTE_DESTINACAO As fonteRecursoSIOPS"
        SQL = SQL & "               ,FDR.DESCRICAO_FONTE_DESTINACAO As descricaoFonteRecursoSIOPS"
        SQL = SQL & "               ,("
        SQL = SQL & "                  Select 1"
        SQL = SQL & "                  FROM " & glbPrefixoPPA & "ppa.dbo.PPAHierarquiaNaturezaDespesa h"
        SQL = SQL & "                  INNER JOIN DATAVIEW_NATUREZA_DESPESA D On d.idnaturezadespesa = h.idNaturezaDespesa"
        SQL = SQL & "                  WHERE H.idNaturezaDespesaPai = DND.idNaturezaDespesa"
        SQL = SQL & "                  GROUP BY h.idNaturezaDespesaPai"
        SQL = SQL & "                  HAVING COUNT(*) = 1"
        SQL = SQL & "                  ) ehUltimoNivel"
        SQL = SQL & "           FROM DATAVIEW_SALDO_DESPESA_Despesa_Secundaria DSD"
        SQL = SQL & "           INNER JOIN RelLRFGastosSaude RGS On RGS.cdReduzido = DSD.cdDespesa Or RGS.cdReduzido = DSD.cdDespesaSecundaria"
        SQL = SQL & "           INNER JOIN DATAVIEW_NATUREZA_DESPESA DND On DND.cdNaturezaDespesa = DSD.cdNaturezaDespesa"
        SQL = SQL & "           INNER JOIN DATAVIEW_Natureza_Despesa_Relacionada NDR On NDR.ID_NATUREZA_DESPESA_TORRAVO = DND.idNaturezaDespesa"
        SQL = SQL & "           INNER JOIN DATAVIEW_Fonte_Destinacao_Relacionada FDR On FDR.CD_FONTE_RECURSO_SISTEMA = DSD.cdFonteRecurso"
        SQL = SQL & "           INNER JOIN FONTERECURSO_TODA_SITUACAO QFR On QFR.cdFonteRecurso = DSD.cdFonteRecurso "
        SQL = SQL & "            LEFT JOIN " & glbPrefixoPPA & "ppa.dbo.PPACodigoAplicacao PCA ON PCA.idCodigoAplicacao = DSD.cdAplicacao AND PCA.cdAplicacao = FDR.CD_APLICACAO"
        SQL = SQL & "            LEFT JOIN " & glbPrefixoPPA & "ppa.dbo.REL_GASTOS_SAUDE_FONTE_DEST RGSF ON RGSF.ID_FONTE_DESTINACAO = FDR.CODIGO_FONTE_DESTINACAO AND RGSF.ANO_VIGENCIA = " & glbExercicio
        SQL = SQL & "           WHERE RGS.idTipo = 2"
        SQL = SQL & "             And RGSF.id is null"
        SQL = SQL & "             And DSD.dtmovimento BETWEEN " & funSQLAjustaData_SQLSemConversao("01/01/" & Year(parDataInicioBimestre)) & " And " & funSQLAjustaData_SQLSemConversao(parDataFimBimestre) & ""

        SQL = SQL & obterSQLWherePadraoNaturezaDespesa(parDataInicioBimestre)
        SQL = SQL & obterSQLWherePadraoFonteRecurso(parDataInicioBimestre)
        If parCdUnidadeGestora <> 9999 Then
            SQL = SQL & "         And DSD.cdUnidadeGestora = " & parCdUnidadeGestora
        End If
        SQL = SQL & "             AND (PCA.idCodigoAplicacao is not null OR FDR.CD_APLICACAO = -1) "

        ' The grouping includes the nature id, so the last-level subquery is evaluated per nature.
        SQL = SQL & "           GROUP BY DND.idNaturezaDespesa"
        SQL = SQL & "                   ,FDR.CODIGO_FONTE_DESTINACAO"
        SQL = SQL & "                   ,FDR.DESCRICAO_FONTE_DESTINACAO"
        SQL = SQL & "                   ,PCA.cdAplicacao"
        SQL = SQL & "                   ,PCA.nmAplicacao"
        SQL = SQL & "                   ,QFR.cdFonteRecurso"
        SQL = SQL & "                   ,QFR.dsFonteRecurso"
        SQL = SQL & "           ) As T"
        SQL = SQL & "       WHERE ehUltimoNivel = 1"

        SQL = SQL & "       ) b"
        ' The final grouping merges the two branches so each pair appears once, ordered by system
        ' source.
        SQL = SQL & " GROUP BY b.fonteRecursoSIOPS"
        SQL = SQL & "         ,b.descricaoFonteRecursoSIOPS"
        SQL = SQL & "         ,b.cdAplicacaoSistema"
        SQL = SQL & "         ,b.nmAplicacaoSistema"
        SQL = SQL & "         ,b.fonteRecursoSistema"
        SQL = SQL & "         ,b.descricaoFonteRecursoSistema"
        SQL = SQL & " ORDER BY fonteRecursoSistema "

        obterSQLDespesaRelacaoFonteErrada = SQL
    End Function

    ''' <summary>
    ''' Wraps the restos rows from obterSQLDespesaRestosRelacaoFonteErrada in the same grouping as
    ''' obterSQLDespesaRelacaoFonteErrada. When no past database exists, the restos text is empty
    ''' and 'SELECT 1 WHERE 1 = 2' is returned. That query runs and yields no rows, so callers can
    ''' execute the result unconditionally.
    ''' </summary>
    Public Function obterSQLDespesaRelacaoFonteErradaRestos(parDataInicioBimestre As Date, parDataFimBimestre As Date, parCdUnidadeGestora As Short) As String
        Dim SQL As String
        Dim SQLRestos = obterSQLDespesaRestosRelacaoFonteErrada(parDataInicioBimestre, parDataFimBimestre, parCdUnidadeGestora)
        If Not String.IsNullOrEmpty(SQLRestos) Then
            SQL = "Select b.fonteRecursoSistema "
            SQL = SQL & "     ,b.descricaoFonteRecursoSistema "
            SQL = SQL & "     ,coalesce(b.cdAplicacaoSistema, -1) AS cdAplicacaoSistema"
            SQL = SQL & "     ,b.nmAplicacaoSistema "
            SQL = SQL & "     ,b.fonteRecursoSIOPS "
            SQL = SQL & "     ,b.descricaoFonteRecursoSIOPS "
            SQL = SQL & " FROM ("
            SQL = SQL & SQLRestos
            SQL = SQL & "       ) b"
            SQL = SQL & " GROUP BY b.fonteRecursoSIOPS"
            SQL = SQL & "         ,b.descricaoFonteRecursoSIOPS"
            SQL = SQL & "         ,b.cdAplicacaoSistema"
            SQL = SQL & "         ,b.nmAplicacaoSistema"
            SQL = SQL & "         ,b.fonteRecursoSistema"
            SQL = SQL & "         ,b.descricaoFonteRecursoSistema"
            SQL = SQL & " ORDER BY fonteRecursoSistema "
        Else
            SQL = "SELECT 1 WHERE 1 = 2"
        End If
        obterSQLDespesaRelacaoFonteErradaRestos = SQL
    End Function

    ''' <summary>
    ''' Per-year restos rows for the wrong-source list: one SELECT per existing database from 2013
    ''' to glbExercicio, joined by UNION ALL, or an empty string when none exists. The destination
    ''' source is looked up from the empenho's source, while the description comes from the restos
    ''' balance's source.
    ''' </summary>
    Public Function obterSQLDespesaRestosRelacaoFonteErrada(parDataInicial As Date, parDataFinal As Date, parCdUg As Short) As String
        Dim SQL As String
        Dim prefixoExercicioAnterior As String
        Dim sqlDiretorioBase As String = String.Format("SELECT dtExercicio FROM DiretorioBases WHERE dtExercicio BETWEEN {0} AND {1} ORDER BY dtExercicio", 2013, glbExercicio)
        Dim exercicios As New clsContainer
        exercicios.LoadFromSQL(sqlDiretorioBase, glbDataBasePAODBC, TipoParametro.Sistema, False)
        SQL = ""

        Do While Not exercicios.EOF
            If fugExisteBancoDadosExercicioInformado(exercicios.FieldByName("dtExercicio").AsInteger) Then
                prefixoExercicioAnterior = Left(glbPrefixoSql, Len(glbPrefixoSql) - 3) & Right(exercicios.FieldByName("dtExercicio").AsInteger, 2) & "_cpe" & exercicios.FieldByName("dtExercicio").AsInteger
                SQL = SQL & "       Select SER.cdFonteRecurso AS fonteRecursoSistema, "
                SQL = SQL & "              QFR.dsFonteRecurso AS descricaoFonteRecursoSistema, "
                SQL = SQL & "              PCA.cdAplicacao AS cdAplicacaoSistema, "
                SQL = SQL & "              PCA.nmAplicacao AS nmAplicacaoSistema, "
                SQL = SQL & "              FDR.CODIGO_FONTE_DESTINACAO AS fonteRecursoSIOPS, "
                SQL = SQL & "              FDR.DESCRICAO_FONTE_DESTINACAO AS descricaoFonteRecursoSIOPS "
                SQL = SQL & "      FROM " & prefixoExercicioAnterior & ".dbo.DATAVIEW_SALDO_EMPENHO_RESTOS SER"
                SQL = SQL & "      INNER JOIN " & prefixoExercicioAnterior & ".dbo.Empenho E On E.cdUnidadeGestora = SER.cdUnidadeGestora AND E.nrEmpenho = SER.nrEmpenho And E.dtAnoEmissao = SER.dtAnoEmissao"
                SQL = SQL & "      INNER JOIN DATAVIEW_Fonte_Destinacao_Relacionada FDR ON FDR.CD_FONTE_RECURSO_SISTEMA = E.cdFonteRecurso"
                SQL = SQL & "      INNER JOIN FONTERECURSO_TODA_SITUACAO QFR ON QFR.cdFonteRecurso = SER.cdFonteRecurso"
                SQL = SQL & "       LEFT JOIN " & glbPrefixoPPA & "ppa.dbo.PPACodigoAplicacao PCA ON PCA.idCodigoAplicacao = SER.cdAplicacao AND PCA.cdAplicacao = FDR.CD_APLICACAO"
                SQL = SQL & "       LEFT JOIN " & glbPrefixoPPA & "ppa.dbo.REL_GASTOS_SAUDE_FONTE_DEST RGSF ON RGSF.ID_FONTE_DESTINACAO = FDR.CODIGO_FONTE_DESTINACAO AND RGSF.ANO_VIGENCIA = " & glbExercicio
                SQL = SQL & "       WHERE SER.dtMovimento <= " & funSQLAjustaData_SQLSemConversao(parDataFinal)
                SQL = SQL & String.Format("        AND E.dtAnoEmissao >= {0}", 2012)

                If parCdUg <> 9999 Then
                    SQL = SQL & "     AND SER.cdUnidadeGestora = " & parCdUg
                End If

                SQL = SQL & "         AND (PCA.idCodigoAplicacao is not null OR FDR.CD_APLICACAO = -1) "
                SQL = SQL & "         AND ((E.idGastosSaude = 1)"
                SQL = SQL & "           OR (E.idGastosSaude = 2 And E.idTipoSaudeSUS In (1,2,3,4))"
                SQL = SQL & "           OR (E.idGastosSaude = 3)"
                SQL = SQL & "           OR (E.idGastosSaude = 4)"
                SQL = SQL & "           OR (E.idGastosSaude = 5)"
                SQL = SQL & "           OR (E.idGastosSaude = 6))"
                SQL = SQL & "         AND RGSF.id is null"
                SQL = SQL & obterSQLWherePadraoFonteRecurso(parDataInicial)

                If parCdUg <> 9999 Then
                    SQL = SQL & "     AND SER.cdUnidadeGestora = " & parCdUg
                End If
                exercicios.MoveNext()
                If Not exercicios.EOF Then
                    SQL = SQL & " UNION ALL "
                End If
            Else
                exercicios.MoveNext()
            End If
        Loop

        obterSQLDespesaRestosRelacaoFonteErrada = SQL
    End Function

    ''' <summary>
    ''' Core of the report values query, built in three layers. The innermost set, b, unions primary
    ''' expenses with last-level secondary expenses and, when requested, next-exercise values. The
    ''' middle layer, a, maps subfunções to report groups and, from 2020, splits rows by naoEhASPS.
    ''' The outer layer drops all-zero rows and sums by source, subfunção and nature.
    ''' parTrazFonteErrada switches the source column from the GASTOS_SAUDE sheet to the destination
    ''' source and keeps only unmapped sources.
    ''' </summary>
    Private Function SQLValoresDespesa(parDataInicioBimestre As Date, parDataFimBimestre As Date, parCdUnidadeGestora As Short, parTrazFonteErrada As Boolean, parBuscaValoresProximoExercicio As Boolean) As String
        Dim SQL As String
        SQL = "Select a.fonteRecurso As FonteRecurso"
        SQL = SQL & "     ,a.DescFonteRecurso As DescFonteRecurso"
        SQL = SQL & "     ,a.subfuncaoDespesa As SubFuncaoDespesa"
        SQL = SQL & "     ,a.DescSubFuncaoDespesa As DescSubFuncaoDespesa"
        SQL = SQL & "     ,a.NaturezaDespesaSIOPS As NaturezaDespesaSIOPS"
        SQL = SQL & "     ,a.OrdemNaturezaDespesa As OrdemNaturezaDespesa"
        SQL = SQL & "     ,a.DescricaoNaturezaDespesa As DescricaoNaturezaDespesa"
        If parTrazFonteErrada = False Then
            ' The sheet code is the source number and the subfunção code joined by '_'; sheet 2
            ' with subfunção 302 gives '2_13'.
            SQL = SQL & " ,CONVERT(varchar(3), a.CodigoPlanilhaFonte) + '_' + a.CodigoPlanilhaSubFuncao AS CodigoPlanilha"
        End If
        SQL = SQL & "     ,Sum(a.DotacaoInicial) AS DotacaoInicial"
        SQL = SQL & "     ,Sum(a.DotacaoAtualizaca) As DotacaoAtualizaca"
        SQL = SQL & "     ,Sum(a.DespesasEmpenhadas) AS DespesasEmpenhadas"
        SQL = SQL & "     ,Sum(a.DespesasLiquidadas) As DespesasLiquidadas"
        SQL = SQL & "     ,Sum(a.DespesasPagas) AS DespesasPagas"
        SQL = SQL & "     ,Sum(a.DotacaoInicialProxExercicio) AS DotacaoInicialProxExercicio "
        SQL = SQL & " FROM ("
        SQL = SQL & "     SELECT b.fonteRecurso AS FonteRecurso"
        SQL = SQL & "         ,b.descricaoFonteRecurso AS DescFonteRecurso"
        ' Subfunções 121-124, 126, 128 and 129 fold into group 120, 301-306 stay as they are, and
        ' every other value becomes 999. Administrative spending is therefore summed as one line.
        SQL = SQL & "         ,CASE "
        SQL = SQL & "             WHEN b.subfuncaoDespesa = 121"
        SQL = SQL & "                 OR b.subfuncaoDespesa = 122"
        SQL = SQL & "                 OR b.subfuncaoDespesa = 123"
        SQL = SQL & "                 OR b.subfuncaoDespesa = 124"
        SQL = SQL & "                 OR b.subfuncaoDespesa = 126"
        SQL = SQL & "                 OR b.subfuncaoDespesa = 128"
        SQL = SQL & "                 OR b.subfuncaoDespesa = 129"
        SQL = SQL & "                 THEN 120"
        SQL = SQL & "             WHEN b.subfuncaoDespesa = 301"
        SQL = SQL & "                 OR b.subfuncaoDespesa = 302"
        SQL = SQL & "                 OR b.subfuncaoDespesa = 303"
        SQL = SQL & "                 OR b.subfuncaoDespesa = 304"
        SQL = SQL & "                 OR b.subfuncaoDespesa = 305"
        SQL = SQL & "                 OR b.subfuncaoDespesa = 306"
        SQL = SQL & "                 THEN b.subfuncaoDespesa"
        SQL = SQL & "             ELSE 999"
        SQL = SQL & "             END As SubFuncaoDespesa"
        SQL = SQL & "         ,Case "
        SQL = SQL & "             When b.subfuncaoDespesa = 121 "
        SQL = SQL & "                 OR b.subfuncaoDespesa = 122 "
        SQL = SQL & "                 OR b.subfuncaoDespesa = 123 "
        SQL = SQL & "                 OR b.subfuncaoDespesa = 124 "
        SQL = SQL & "                 OR b.subfuncaoDespesa = 126 "
        SQL = SQL & "                 OR b.subfuncaoDespesa = 128 "
        SQL = SQL & "                 OR b.subfuncaoDespesa = 129 "
        SQL = SQL & "                 Then 'Administrativas'"
        SQL = SQL & "             When b.subfuncaoDespesa = 301"
        SQL = SQL & "                 THEN '301 Atenção Básica'"
        SQL = SQL & "             When b.subfuncaoDespesa = 302"
        SQL = SQL & "                 THEN '302 Assistência Hospitalar Ambulatorial'"
        SQL = SQL & "             When b.subfuncaoDespesa = 303"
        SQL = SQL & "                 THEN '303 Suporte Profilático Terapêutico'"
        SQL = SQL & "             When b.subfuncaoDespesa = 304"
        SQL = SQL & "                 THEN '304 Vigilância Sanitária'"
        SQL = SQL & "             When b.subfuncaoDespesa = 305"
        SQL = SQL & "                 THEN '305 Vigilância Epidemiológica'"
        SQL = SQL & "             When b.subfuncaoDespesa = 306"
        SQL = SQL & "                 THEN '306 Alimentação Nutrição'"
        SQL = SQL & "             Else 'Informações Complementares'"
        SQL = SQL & "             END AS DescSubFuncaoDespesa"

        If parTrazFonteErrada = False Then
            SQL = SQL & "         ,b.fonteRecurso AS CodigoPlanilhaFonte"

            SQL = SQL & "         ,Case "
            SQL = SQL & "             When b.subfuncaoDespesa = 121 "
            SQL = SQL & "                         Or b.subfuncaoDespesa = 122 "
            SQL = SQL & "                         Or b.subfuncaoDespesa = 123 "
            SQL = SQL & "                         Or b.subfuncaoDespesa = 124 "
            SQL = SQL & "                         Or b.subfuncaoDespesa = 126 "
            SQL = SQL & "                         Or b.subfuncaoDespesa = 128 "
            SQL = SQL & "                         Or b.subfuncaoDespesa = 129 "
            ' Sheet subfunção codes: administrative subfunções get '11', 301 to 306 map to '12' to
            ' '17' in order, and any other value gets '18'.
            SQL = SQL & "                 THEN " & funSQLAjustaString_SQLSemConversao("11")
            SQL = SQL & "             When b.subfuncaoDespesa = 301 THEN " & funSQLAjustaString_SQLSemConversao("12")
            SQL = SQL & "             When b.subfuncaoDespesa = 302 THEN " & funSQLAjustaString_SQLSemConversao("13")
            SQL = SQL & "             When b.subfuncaoDespesa = 303 THEN " & funSQLAjustaString_SQLSemConversao("14")
            SQL = SQL & "             When b.subfuncaoDespesa = 304 THEN " & funSQLAjustaString_SQLSemConversao("15")
            SQL = SQL & "             When b.subfuncaoDespesa = 305 THEN " & funSQLAjustaString_SQLSemConversao("16")
            SQL = SQL & "             When b.subfuncaoDespesa = 306 THEN " & funSQLAjustaString_SQLSemConversao("17")
            SQL = SQL & "             Else " & funSQLAjustaString_SQLSemConversao("18")
            SQL = SQL & "             END AS CodigoPlanilhaSubFuncao"
        End If

        ' From 2020, each row with idNivel above 1 appears twice: once with naoEhASPS 0 and its
        ' values, and once with naoEhASPS 1, an empty nature code and negated values. For idNivel
        ' 3, nature '3.1...' and 100 empenhado, the result is +100 under the nature and -100 under
        ' the cntsDicDescDespesaNaoAcessoUniversal description with order 1. Natures starting with
        ' '4' use cntsDicDescDespesaNaoComputados and order 2.
        If glbExercicio >= 2020 Then
            SQL = SQL & "          ,CASE "
            SQL = SQL & "              WHEN c.naoEhASPS = 1 "
            SQL = SQL & "                  Then ''"
            SQL = SQL & "              ELSE b.NaturezaSiops"
            SQL = SQL & "              End As NaturezaDespesaSIOPS"
            SQL = SQL & "          ,CASE "
            SQL = SQL & "              When SUBSTRING(b.NaturezaSiops, 1, 1) = '3' AND c.naoEhASPS = 1 THEN  " & funSQLAjustaString_SQLSemConversao(cntsDicDescDespesaNaoAcessoUniversal(glbExercicio))
            SQL = SQL & "              When SUBSTRING(b.NaturezaSiops, 1, 1) = '4' AND c.naoEhASPS = 1 THEN  " & funSQLAjustaString_SQLSemConversao(cntsDicDescDespesaNaoComputados(glbExercicio))
            SQL = SQL & "              Else b.DescricaoNaturezaDespesa"
            SQL = SQL & "              END AS DescricaoNaturezaDespesa"
            SQL = SQL & "          ,CASE "
            SQL = SQL & "              When SUBSTRING(b.NaturezaSiops, 1, 1) = '3' AND c.naoEhASPS = 1 "
            SQL = SQL & "                  THEN 1"
            SQL = SQL & "              When SUBSTRING(b.NaturezaSiops, 1, 1) = '4' AND c.naoEhASPS = 1 "
            SQL = SQL & "                  THEN 2"
            SQL = SQL & "              Else 0"
            SQL = SQL & "              END AS OrdemNaturezaDespesa"
            SQL = SQL & "          ,b.vlOrcadoMenosEstorno * IIF(c.naoEhASPS = 0, 1, -1) As DotacaoInicial"
            SQL = SQL & "          ,b.vlTotalDeCreditos * IIF(c.naoEhASPS = 0, 1, -1) AS DotacaoAtualizaca"
            SQL = SQL & "          ,b.vlempenhadoliquido * IIF(c.naoEhASPS = 0, 1, -1) As DespesasEmpenhadas"
            SQL = SQL & "          ,b.vlLiquidadoMenosEstorno * IIF(c.naoEhASPS = 0, 1, -1) AS DespesasLiquidadas"
            SQL = SQL & "          ,b.vlPagoMenosEstorno * IIF(c.naoEhASPS = 0, 1, -1) As DespesasPagas"
            SQL = SQL & "          ,b.vlSaldoTotalProximoExercicio * IIF(c.naoEhASPS = 0, 1, -1) As DotacaoInicialProxExercicio"
        Else
            ' Before 2020 no row is duplicated. Rows with idNivel 5 and 6 lose their nature code
            ' and take the special descriptions and orders 1 and 2 directly, with values
            ' unchanged.
            SQL = SQL & "          ,CASE "
            SQL = SQL & "              WHEN b.idNivel = 5 OR b.idNivel = 6"
            SQL = SQL & "                  Then ''"
            SQL = SQL & "              ELSE b.NaturezaSiops"
            SQL = SQL & "              End As NaturezaDespesaSIOPS"
            SQL = SQL & "          ,CASE "
            SQL = SQL & "              When b.idNivel = 5 THEN  " & funSQLAjustaString_SQLSemConversao(cntsDicDescDespesaNaoAcessoUniversal(glbExercicio))
            SQL = SQL & "              When b.idNivel = 6 THEN  " & funSQLAjustaString_SQLSemConversao(cntsDicDescDespesaNaoComputados(glbExercicio))
            SQL = SQL & "              Else b.DescricaoNaturezaDespesa"
            SQL = SQL & "              END AS DescricaoNaturezaDespesa"
            SQL = SQL & "          ,CASE "
            SQL = SQL & "              When b.idNivel = 5"
            SQL = SQL & "                  THEN 1"
            SQL = SQL & "              When b.idNivel = 6"
            SQL = SQL & "                  THEN 2"
            SQL = SQL & "              Else 0"
            SQL = SQL & "              END AS OrdemNaturezaDespesa"
            SQL = SQL & "          ,b.vlOrcadoMenosEstorno As DotacaoInicial"
            SQL = SQL & "          ,b.vlTotalDeCreditos AS DotacaoAtualizaca"
            SQL = SQL & "          ,b.vlempenhadoliquido As DespesasEmpenhadas"
            SQL = SQL & "          ,b.vlLiquidadoMenosEstorno AS DespesasLiquidadas"
            SQL = SQL & "          ,b.vlPagoMenosEstorno As DespesasPagas"
            SQL = SQL & "          ,b.vlSaldoTotalProximoExercicio As DotacaoInicialProxExercicio"
        End If
        SQL = SQL & "      FROM ("
        SQL = SQL & "         Select RGS.idNivel As idNivel"
        If parTrazFonteErrada = True Then
            SQL = SQL & "         ,FDR.CODIGO_FONTE_DESTINACAO AS fonteRecurso"
            SQL = SQL & "         ,FDR.DESCRICAO_FONTE_DESTINACAO as descricaoFonteRecurso"
        Else
            ' Normal mode uses the GASTOS_SAUDE sheet as the source column, and GS rows with id 5
            ' are excluded by the join.
            SQL = SQL & "         ,GS.ID_PLANILHA as fonteRecurso"
            SQL = SQL & "         ,GS.DESCRICAO_PLANILHA as descricaoFonteRecurso"
        End If
        SQL = SQL & "             ,DSD.cdSubFuncao As subfuncaoDespesa"
        SQL = SQL & "             ,COALESCE(NDR.CODIGO_NATUREZA, '') AS NaturezaSiops"
        SQL = SQL & "             ,NDR.DESCRICAO_NATUREZA As DescricaoNaturezaDespesa"
        SQL = SQL & "             ,SUM(DSD.vlOrcadoMenosEstorno) AS vlOrcadoMenosEstorno"
        SQL = SQL & "             ,SUM(DSD.vlTotalDeCreditosMenosEstorno) As vlTotalDeCreditos"
        SQL = SQL & "             ,SUM(DSD.vlempenhadoliquido) AS vlempenhadoliquido"
        SQL = SQL & "             ,SUM(DSD.vlLiquidadoMenosEstorno) As vlLiquidadoMenosEstorno"
        SQL = SQL & "             ,SUM(DSD.vlPagoMenosEstorno) AS vlPagoMenosEstorno"
        ' The next-exercise balance is zero in the current-year branches and is filled only by the
        ' next-exercise branches.
        SQL = SQL & "             ,0 AS vlSaldoTotalProximoExercicio "
        SQL = SQL & "         FROM DATAVIEW_SALDO_DESPESA DSD"
        SQL = SQL & "         INNER JOIN DATAVIEW_NATUREZA_DESPESA DND ON DND.cdNaturezaDespesa = DSD.cdNaturezaDespesa"
        SQL = SQL & "         INNER JOIN RelLRFGastosSaude RGS On RGS.cdReduzido = DSD.cdDespesa"
        SQL = SQL & "         INNER JOIN DATAVIEW_Fonte_Destinacao_Relacionada FDR ON FDR.CD_FONTE_RECURSO_SISTEMA = DSD.cdFonteRecurso"
        SQL = SQL & "         INNER JOIN DATAVIEW_Natureza_Despesa_Relacionada NDR ON NDR.ID_NATUREZA_DESPESA_TORRAVO = DND.idNaturezaDespesa"
        SQL = SQL & "         LEFT JOIN " & glbPrefixoPPA & "ppa.dbo.PPACodigoAplicacao PCA ON PCA.idCodigoAplicacao = DSD.cdAplicacao AND FDR.CD_APLICACAO = PCA.cdAplicacao"
        If parTrazFonteErrada = True Then
            SQL = SQL & "     LEFT JOIN " & glbPrefixoPPA & "ppa.dbo.REL_GASTOS_SAUDE_FONTE_DEST RGSF ON RGSF.ID_FONTE_DESTINACAO = FDR.CODIGO_FONTE_DESTINACAO AND RGSF.ANO_VIGENCIA = " & glbExercicio
        Else
            SQL = SQL & "     INNER JOIN " & glbPrefixoPPA & "ppa.dbo.REL_GASTOS_SAUDE_FONTE_DEST RGSF ON RGSF.ID_FONTE_DESTINACAO = FDR.CODIGO_FONTE_DESTINACAO AND RGSF.ANO_VIGENCIA = " & glbExercicio
            SQL = SQL & "     INNER JOIN " & glbPrefixoPPA & "ppa.dbo.GASTOS_SAUDE GS ON GS.ID = RGSF.ID_GASTOS_SAUDE AND GS.ID != 5"
        End If
        ' Primary branch: only rows without a secondary expense code, with RelLRFGastosSaude type
        ' 2 and nature type 1, moved from 1 January of parDataInicioBimestre's year to
        ' parDataFimBimestre.
        SQL = SQL & "         WHERE cdDespesaSecundaria = 0"
        SQL = SQL & "           AND RGS.idTipo = 2"
        SQL = SQL & "           AND DND.idTipo = 1"
        If parTrazFonteErrada = True Then
            SQL = SQL & "       AND RGSF.ID IS NULL"
        End If
        SQL = SQL & "           AND DSD.dtmovimento BETWEEN " & funSQLAjustaData_SQLSemConversao("01/01/" & Year(parDataInicioBimestre)) & " AND " & funSQLAjustaData_SQLSemConversao(parDataFimBimestre)
        SQL = SQL & obterSQLWherePadraoNaturezaDespesa(parDataInicioBimestre)
        SQL = SQL & obterSQLWherePadraoFonteRecurso(parDataInicioBimestre)
        ' The application code must match the relationship's unless FDR.CD_APLICACAO is -1. A unit
        ' value of 9999 means all units.
        SQL = SQL & "           AND (PCA.idCodigoAplicacao is not null OR FDR.CD_APLICACAO = -1) "
        If parCdUnidadeGestora <> 9999 Then
            SQL = SQL & "     AND   DSD.cdUnidadeGestora = " & parCdUnidadeGestora
        End If

        ' The grouping includes the system nature code, so each system nature is summed separately
        ' before the outer grouping merges them under their Siops nature.
        SQL = SQL & "         GROUP BY NDR.CODIGO_NATUREZA"
        SQL = SQL & "             ,DSD.cdSubFuncao"
        SQL = SQL & "             ,DSD.cdnaturezaDespesa"
        SQL = SQL & "             ,NDR.DESCRICAO_NATUREZA"
        SQL = SQL & "             ,RGS.idNivel"
        If parTrazFonteErrada = True Then
            SQL = SQL & "         ,FDR.CODIGO_FONTE_DESTINACAO"
            SQL = SQL & "         ,FDR.DESCRICAO_FONTE_DESTINACAO"
        Else
            SQL = SQL & "         ,GS.ID_PLANILHA "
            SQL = SQL & "         ,GS.DESCRICAO_PLANILHA "
        End If

        ' Secondary branch: rows are matched by the main or the secondary expense code and kept
        ' only when their nature passes the last-level test.
        SQL = SQL & "         UNION ALL"
        SQL = SQL & "         SELECT T.idNivel"
        SQL = SQL & "             ,T.fonteRecurso"
        SQL = SQL & "             ,T.descricaoFonteRecurso"
        SQL = SQL & "             ,T.subfuncaoDespesa"
        SQL = SQL & "             ,T.NaturezaSiops"
        SQL = SQL & "             ,T.DescricaoNaturezaDespesa"
        SQL = SQL & "             ,T.vlOrcadoMenosEstorno"
        SQL = SQL & "             ,T.vlTotalDeCreditos"
        SQL = SQL & "             ,T.vlempenhadoliquido"
        SQL = SQL & "             ,T.vlLiquidadoMenosEstorno"
        SQL = SQL & "             ,T.vlPagoMenosEstorno"
        SQL = SQL & "             ,T.vlSaldoTotalProximoExercicio "
        SQL = SQL & "         FROM ("
        SQL = SQL & "             Select RGS.idNivel As idNivel"
        SQL = SQL & "                 ,NDR.CODIGO_NATUREZA AS NaturezaSiops"
        SQL = SQL & "                 ,NDR.DESCRICAO_NATUREZA As DescricaoNaturezaDespesa"
        If parTrazFonteErrada = True Then
            SQL = SQL & "             ,FDR.CODIGO_FONTE_DESTINACAO AS fonteRecurso"
            SQL = SQL & "             ,FDR.DESCRICAO_FONTE_DESTINACAO as descricaoFonteRecurso"
        Else
            SQL = SQL & "             ,GS.ID_PLANILHA as fonteRecurso"
            SQL = SQL & "             ,GS.DESCRICAO_PLANILHA as descricaoFonteRecurso"
        End If
        SQL = SQL & "                 ,DSD.cdSubFuncao As subfuncaoDespesa"
        SQL = SQL & "                 ,SUM(DSD.vlTotalDeCreditosMenosEstorno) AS vlTotalDeCreditos"
        SQL = SQL & "                 ,SUM(DSD.vlOrcadoMenosEstorno) As vlOrcadoMenosEstorno"
        SQL = SQL & "                 ,SUM(DSD.vlempenhadoliquido) AS vlempenhadoliquido"
        SQL = SQL & "                 ,SUM(DSD.vlLiquidadoMenosEstorno) As vlLiquidadoMenosEstorno"
        SQL = SQL & "                 ,SUM(DSD.vlPagoMenosEstorno) AS vlPagoMenosEstorno"
        SQL = SQL & "                 ,0 AS vlSaldoTotalProximoExercicio "
        SQL = SQL & "                 ,("
        SQL = SQL & "                    SELECT 1"
        SQL = SQL & "                    FROM " & glbPrefixoPPA & "ppa.dbo.PPAHierarquiaNaturezaDespesa h"
        SQL = SQL & "                    INNER JOIN DATAVIEW_NATUREZA_DESPESA D ON d.idnaturezadespesa = h.idNaturezaDespesa"
        SQL = SQL & "                    WHERE H.idNaturezaDespesaPai = DND.idNaturezaDespesa"
        SQL = SQL & "                    GROUP BY h.idNaturezaDespesaPai"
        SQL = SQL & "                    HAVING COUNT(*) = 1"
        SQL = SQL & "                    ) ehUltimoNivel"
        SQL = SQL & "             FROM DATAVIEW_SALDO_DESPESA_Despesa_Secundaria DSD"
        SQL = SQL & "             INNER JOIN RelLRFGastosSaude RGS ON RGS.cdReduzido = DSD.cdDespesa Or RGS.cdReduzido = DSD.cdDespesaSecundaria"
        SQL = SQL & "             INNER JOIN DATAVIEW_NATUREZA_DESPESA DND ON DND.cdNaturezaDespesa = DSD.cdNaturezaDespesa"
        SQL = SQL & "             INNER JOIN DATAVIEW_Natureza_Despesa_Relacionada NDR On NDR.ID_NATUREZA_DESPESA_TORRAVO = DND.idNaturezaDespesa"
        SQL = SQL & "             INNER JOIN DATAVIEW_Fonte_Destinacao_Relacionada FDR ON FDR.CD_FONTE_RECURSO_SISTEMA = DSD.cdFonteRecurso"
        SQL = SQL & "             LEFT JOIN " & glbPrefixoPPA & "ppa.dbo.PPACodigoAplicacao PCA ON PCA.idCodigoAplicacao = DSD.cdAplicacao AND FDR.CD_APLICACAO = PCA.cdAplicacao"
        If parTrazFonteErrada = True Then
            SQL = SQL & "         LEFT JOIN " & glbPrefixoPPA & "ppa.dbo.REL_GASTOS_SAUDE_FONTE_DEST RGSF ON RGSF.ID_FONTE_DESTINACAO = FDR.CODIGO_FONTE_DESTINACAO AND RGSF.ANO_VIGENCIA = " & glbExercicio
        Else
            SQL = SQL & "         INNER JOIN " & glbPrefixoPPA & "ppa.dbo.REL_GASTOS_SAUDE_FONTE_DEST RGSF ON RGSF.ID_FONTE_DESTINACAO = FDR.CODIGO_FONTE_DESTINACAO AND RGSF.ANO_VIGENCIA = " & glbExercicio
            SQL = SQL & "         INNER JOIN " & glbPrefixoPPA & "ppa.dbo.GASTOS_SAUDE GS ON GS.ID = RGSF.ID_GASTOS_SAUDE AND GS.ID != 5"
        End If
        SQL = SQL & "             WHERE RGS.idTipo = 2"
        If parTrazFonteErrada = True Then
            SQL = SQL & "           AND RGSF.ID IS NULL"
        End If
        SQL = SQL & "               AND DSD.dtmovimento BETWEEN " & funSQLAjustaData_SQLSemConversao("01/01/" & Year(parDataInicioBimestre)) & " AND " & funSQLAjustaData_SQLSemConversao(parDataFimBimestre)

        SQL = SQL & obterSQLWherePadraoNaturezaDespesa(parDataInicioBimestre)

        SQL = SQL & obterSQLWherePadraoFonteRecurso(parDataInicioBimestre)

        SQL = SQL & "               AND (PCA.idCodigoAplicacao is not null OR FDR.CD_APLICACAO = -1) "
        If parCdUnidadeGestora <> 9999 Then
            SQL = SQL & "           AND   DSD.cdUnidadeGestora = " & parCdUnidadeGestora
        End If

        SQL = SQL & "             GROUP BY NDR.CODIGO_NATUREZA"
        SQL = SQL & "                 ,DSD.cdSubFuncao"
        SQL = SQL & "                 ,DSD.cdnaturezaDespesa"
        SQL = SQL & "                 ,NDR.DESCRICAO_NATUREZA"
        SQL = SQL & "                 ,DND.idNaturezaDespesa"
        SQL = SQL & "                 ,RGS.idNivel"
        If parTrazFonteErrada = True Then
            SQL = SQL & "             ,FDR.CODIGO_FONTE_DESTINACAO"
            SQL = SQL & "             ,FDR.DESCRICAO_FONTE_DESTINACAO"
        Else
            SQL = SQL & "             ,GS.ID_PLANILHA "
            SQL = SQL & "             ,GS.DESCRICAO_PLANILHA "
        End If
        SQL = SQL & "             ) As T"
        SQL = SQL & "         WHERE ehUltimoNivel = 1"

        ' Next-exercise branches are added only in normal mode, and only when
        ' parBuscaValoresProximoExercicio is set.
        If parTrazFonteErrada = False Then
            If parBuscaValoresProximoExercicio Then
                'Prepara o Where para inclusao dos dados do exercicio subsequente
                Dim dataInicialProxExercicio As Date
                Dim dataFinalProxExercicio As Date
                ' Covers the whole next year, 1 January to 31 December of glbExercicio + 1, read
                ' from that year's database.
                dataInicialProxExercicio = New DateTime(glbExercicio + 1, 1, 1)
                dataFinalProxExercicio = New DateTime(glbExercicio + 1, 12, 31)

                Dim sqlProxExercicio As String
                ' Next-year database name: glbPrefixoSql without its last three characters, then
                ' the two-digit year, '_cpe' and the full year.
                sqlProxExercicio = Left(glbPrefixoSql, Len(glbPrefixoSql) - 3) & Right(glbExercicio + 1, 2) & "_cpe" & glbExercicio + 1

                SQL = SQL & "     UNION ALL"
                SQL = SQL & "     Select RGS.idNivel As idNivel"
                SQL = SQL & "         ,GS.ID_PLANILHA as fonteRecurso"
                SQL = SQL & "         ,GS.DESCRICAO_PLANILHA as descricaoFonteRecurso"
                SQL = SQL & "         ,DSD.cdSubFuncao As subfuncaoDespesa"
                SQL = SQL & "         ,COALESCE(NDR.CODIGO_NATUREZA, '') AS NaturezaSiops"
                SQL = SQL & "         ,NDR.DESCRICAO_NATUREZA As DescricaoNaturezaDespesa"
                SQL = SQL & "         ,0 AS vlOrcadoMenosEstorno"
                SQL = SQL & "         ,0 As vlTotalDeCreditos"
                SQL = SQL & "         ,0 AS vlempenhadoliquido"
                SQL = SQL & "         ,0 As vlLiquidadoMenosEstorno"
                SQL = SQL & "         ,0 AS vlPagoMenosEstorno"
                ' Primary next-year rows carry only the budgeted amount, in
                ' vlSaldoTotalProximoExercicio; every current-year column is zero.
                SQL = SQL & "         ,SUM(DSD.vlOrcadoMenosEstorno) AS vlSaldoTotalProximoExercicio"
                SQL = SQL & "    FROM " & sqlProxExercicio & ".dbo.DATAVIEW_SALDO_DESPESA DSD"
                SQL = SQL & "    INNER JOIN " & sqlProxExercicio & ".dbo.DATAVIEW_NATUREZA_DESPESA DND ON DND.cdNaturezaDespesa = DSD.cdNaturezaDespesa"
                SQL = SQL & "    INNER JOIN " & sqlProxExercicio & ".dbo.RelLRFGastosSaude RGS On RGS.cdReduzido = DSD.cdDespesa"
                SQL = SQL & "    INNER JOIN " & sqlProxExercicio & ".dbo.DATAVIEW_Fonte_Destinacao_Relacionada FDR ON FDR.CD_FONTE_RECURSO_SISTEMA = DSD.cdFonteRecurso"
                SQL = SQL & "    INNER JOIN " & sqlProxExercicio & ".dbo.DATAVIEW_Natureza_Despesa_Relacionada NDR ON NDR.ID_NATUREZA_DESPESA_TORRAVO = DND.idNaturezaDespesa"
                SQL = SQL & "     LEFT JOIN " & glbPrefixoPPA & "ppa.dbo.PPACodigoAplicacao PCA ON PCA.idCodigoAplicacao = DSD.cdAplicacao AND FDR.CD_APLICACAO = PCA.cdAplicacao"
                ' The source mapping still uses glbExercicio as ANO_VIGENCIA, so next-year sources
                ' are placed on the current year's sheets.
                SQL = SQL & "     INNER JOIN " & glbPrefixoPPA & "ppa.dbo.REL_GASTOS_SAUDE_FONTE_DEST RGSF ON RGSF.ID_FONTE_DESTINACAO = FDR.CODIGO_FONTE_DESTINACAO AND RGSF.ANO_VIGENCIA = " & glbExercicio
                SQL = SQL & "     INNER JOIN " & glbPrefixoPPA & "ppa.dbo.GASTOS_SAUDE GS ON GS.ID = RGSF.ID_GASTOS_SAUDE AND GS.ID != 5"
                SQL = SQL & "     WHERE cdDespesaSecundaria = 0"
                SQL = SQL & "       AND RGS.idTipo = 2"
                SQL = SQL & "       AND DND.idTipo = 1"
                SQL = SQL & "       AND DSD.dtmovimento BETWEEN " & funSQLAjustaData_SQLSemConversao("01/01/" & Year(dataInicialProxExercicio)) & " AND " & funSQLAjustaData_SQLSemConversao(dataFinalProxExercicio)

                SQL = SQL & obterSQLWherePadraoNaturezaDespesa(dataInicialProxExercicio)

                SQL = SQL & obterSQLWherePadraoFonteRecurso(dataInicialProxExercicio)

                SQL = SQL & "       AND (PCA.idCodigoAplicacao is not null OR FDR.CD_APLICACAO = -1) "
                If parCdUnidadeGestora <> 9999 Then
                    SQL = SQL & "   AND   DSD.cdUnidadeGestora = " & parCdUnidadeGestora
                End If

                SQL = SQL & "     GROUP BY NDR.CODIGO_NATUREZA"
                SQL = SQL & "             ,DSD.cdSubFuncao"
                SQL = SQL & "             ,DSD.cdnaturezaDespesa"
                SQL = SQL & "             ,NDR.DESCRICAO_NATUREZA"
                SQL = SQL & "             ,RGS.idNivel"
                SQL = SQL & "             ,GS.ID_PLANILHA "
                SQL = SQL & "             ,GS.DESCRICAO_PLANILHA "

                SQL = SQL & "     UNION ALL"
                SQL = SQL & "     SELECT T2.idNivel"
                SQL = SQL & "         ,T2.fonteRecurso"
                SQL = SQL & "         ,T2.descricaoFonteRecurso"
                SQL = SQL & "         ,T2.subfuncaoDespesa"
                SQL = SQL & "         ,T2.NaturezaSiops"
                SQL = SQL & "         ,T2.DescricaoNaturezaDespesa"
                SQL = SQL & "         ,T2.vlOrcadoMenosEstorno"
                SQL = SQL & "         ,T2.vlTotalDeCreditos"
                SQL = SQL & "         ,T2.vlempenhadoliquido"
                SQL = SQL & "         ,T2.vlLiquidadoMenosEstorno"
                SQL = SQL & "         ,T2.vlPagoMenosEstorno"
                SQL = SQL & "         ,T2.vlSaldoTotalProximoExercicio"
                SQL = SQL & "     FROM ("
                SQL = SQL & "         Select RGS.idNivel As idNivel"
                SQL = SQL & "             ,NDR.CODIGO_NATUREZA AS NaturezaSiops"
                SQL = SQL & "             ,NDR.DESCRICAO_NATUREZA As DescricaoNaturezaDespesa"
                SQL = SQL & "             ,GS.ID_PLANILHA as fonteRecurso"
                SQL = SQL & "             ,GS.DESCRICAO_PLANILHA as descricaoFonteRecurso"
                SQL = SQL & "             ,DSD.cdSubFuncao As subfuncaoDespesa"
                SQL = SQL & "             ,0 AS vlTotalDeCreditos"
                SQL = SQL & "             ,0 As vlOrcadoMenosEstorno"
                SQL = SQL & "             ,0 AS vlempenhadoliquido"
                SQL = SQL & "             ,0 As vlLiquidadoMenosEstorno"
                SQL = SQL & "             ,0 AS vlPagoMenosEstorno"
                ' Secondary next-year rows carry the total credits instead of the budgeted amount.
                SQL = SQL & "             ,SUM(DSD.vlTotalDeCreditosMenosEstorno) AS vlSaldoTotalProximoExercicio"
                SQL = SQL & "             ,("
                SQL = SQL & "                SELECT 1"
                SQL = SQL & "                FROM " & glbPrefixoPPA & "ppa.dbo.PPAHierarquiaNaturezaDespesa h"
                SQL = SQL & "               INNER JOIN " & sqlProxExercicio & ".dbo.DATAVIEW_NATUREZA_DESPESA D ON d.idnaturezadespesa = h.idNaturezaDespesa"
                SQL = SQL & "                WHERE H.idNaturezaDespesaPai = DND.idNaturezaDespesa"
                SQL = SQL & "                GROUP BY h.idNaturezaDespesaPai"
                SQL = SQL & "                HAVING COUNT(*) = 1"
                SQL = SQL & "                ) ehUltimoNivel"
                SQL = SQL & "        FROM " & sqlProxExercicio & ".dbo.DATAVIEW_SALDO_DESPESA_Despesa_Secundaria DSD"
                SQL = SQL & "        INNER JOIN " & sqlProxExercicio & ".dbo.RelLRFGastosSaude RGS ON RGS.cdReduzido = DSD.cdDespesa Or RGS.cdReduzido = DSD.cdDespesaSecundaria"
                SQL = SQL & "        INNER JOIN " & sqlProxExercicio & ".dbo.DATAVIEW_NATUREZA_DESPESA DND ON DND.cdNaturezaDespesa = DSD.cdNaturezaDespesa"
                SQL = SQL & "        INNER JOIN " & sqlProxExercicio & ".dbo.DATAVIEW_Natureza_Despesa_Relacionada NDR On NDR.ID_NATUREZA_DESPESA_TORRAVO = DND.idNaturezaDespesa"
                SQL = SQL & "        INNER JOIN " & sqlProxExercicio & ".dbo.DATAVIEW_Fonte_Destinacao_Relacionada FDR ON FDR.CD_FONTE_RECURSO_SISTEMA = DSD.cdFonteRecurso"
                SQL = SQL & "         LEFT JOIN " & glbPrefixoPPA & "ppa.dbo.PPACodigoAplicacao PCA ON PCA.idCodigoAplicacao = DSD.cdAplicacao AND FDR.CD_APLICACAO = PCA.cdAplicacao"
                SQL = SQL & "         INNER JOIN " & glbPrefixoPPA & "ppa.dbo.REL_GASTOS_SAUDE_FONTE_DEST RGSF ON RGSF.ID_FONTE_DESTINACAO = FDR.CODIGO_FONTE_DESTINACAO AND RGSF.ANO_VIGENCIA = " & glbExercicio
                SQL = SQL & "         INNER JOIN " & glbPrefixoPPA & "ppa.dbo.GASTOS_SAUDE GS ON GS.ID = RGSF.ID_GASTOS_SAUDE AND GS.ID != 5"
                SQL = SQL & "         WHERE RGS.idTipo = 2"
                SQL = SQL & "           AND DSD.dtmovimento BETWEEN " & funSQLAjustaData_SQLSemConversao("01/01/" & Year(dataInicialProxExercicio)) & " AND " & funSQLAjustaData_SQLSemConversao(dataFinalProxExercicio)

                SQL = SQL & obterSQLWherePadraoNaturezaDespesa(dataInicialProxExercicio)

                SQL = SQL & obterSQLWherePadraoFonteRecurso(dataInicialProxExercicio)

                SQL = SQL & "           AND (PCA.idCodigoAplicacao is not null OR FDR.CD_APLICACAO = -1) "
                If parCdUnidadeGestora <> 9999 Then
                    SQL = SQL & "       AND   DSD.cdUnidadeGestora = " & parCdUnidadeGestora
                End If
                SQL = SQL & "         GROUP BY NDR.CODIGO_NATUREZA"
                SQL = SQL & "                ,DSD.cdSubFuncao"
                SQL = SQL & "                ,DSD.cdnaturezaDespesa"
                SQL = SQL & "                ,NDR.DESCRICAO_NATUREZA"
                SQL = SQL & "                ,DND.idNaturezaDespesa"
                SQL = SQL & "                ,RGS.idNivel"
                SQL = SQL & "                ,GS.ID_PLANILHA "
                SQL = SQL & "                ,GS.DESCRICAO_PLANILHA "
                SQL = SQL & "          ) As T2"
                SQL = SQL & "      WHERE T2.ehUltimoNivel = 1"
            End If
        End If

        SQL = SQL & "         ) b"
        ' c is a two-row constant set. The ON clause pairs every row with naoEhASPS 0, and rows
        ' with idNivel above 1 also with naoEhASPS 1.
        If glbExercicio >= 2020 Then
            SQL = SQL & "    JOIN (SELECT 0 AS naoEhASPS UNION ALL "
            SQL = SQL & "          SELECT 1 AS naoEhASPS ) c ON ( b.idNivel > 1 AND c.naoEhASPS = 1 ) OR c.naoEhASPS = 0 "
        End If
        SQL = SQL & "     ) a"

        ' A group is kept when any value column is non-zero.
        SQL = SQL & " WHERE a.DotacaoInicial <> 0 Or a.DotacaoAtualizaca <> 0 Or a.DespesasEmpenhadas <> 0 Or a.DespesasLiquidadas <> 0 Or a.DespesasPagas <> 0 OR a.DotacaoInicialProxExercicio <> 0"

        SQL = SQL & " GROUP BY fonteRecurso"
        SQL = SQL & "     ,DescFonteRecurso"
        SQL = SQL & "     ,subfuncaoDespesa"
        SQL = SQL & "     ,DescSubFuncaoDespesa"
        SQL = SQL & "     ,NaturezaDespesaSIOPS"
        SQL = SQL & "     ,OrdemNaturezaDespesa"
        SQL = SQL & "     ,DescricaoNaturezaDespesa"

        If parTrazFonteErrada = False Then
            SQL = SQL & "     ,CodigoPlanilhaFonte"
            SQL = SQL & "     ,CodigoPlanilhaSubFuncao"
        End If

        ' Ordered by source, then subfunção group, then OrdemNaturezaDespesa so special lines
        ' follow normal ones, then Siops nature code.
        SQL = SQL & " ORDER BY fonteRecurso"
        SQL = SQL & "     ,subfuncaoDespesa"
        SQL = SQL & "     ,OrdemNaturezaDespesa"
        SQL = SQL & "     ,NaturezaDespesaSIOPS"

        SQLValoresDespesa = SQL
    End Function

    ''' <summary>
    ''' Standard nature relationship filter. It starts with AND so it can follow any WHERE clause
    ''' that has an NDR alias. The given date must fall within both the relationship period and the
    ''' nature's period, the relationship must be base 'N' and active 'S', and the nature must be of
    ''' Torravo origin.
    ''' </summary>
    Private Function obterSQLWherePadraoNaturezaDespesa(parDataInicioBimestre As Date) As String
        Return "" &
        $"              AND {SQLStringExtensions.ToSqlComData(parDataInicioBimestre)}" &
        $"             BETWEEN NDR.DATA_INICIO_RELACIONAMENTO And NDR.DATA_FINAL_RELACIONAMENTO" &
        $"             AND {SQLStringExtensions.ToSqlComData(parDataInicioBimestre)}" &
        $"             BETWEEN NDR.DATA_INICIO_NATUREZA And NDR.DATA_FINAL_NATUREZA" &
        "              AND NDR.BASE_ORIGEM = 'N' AND NDR.ATIVADA = 'S' " &
        "              AND NDR.ID_NATUREZA_ORIGEM = " & enuOrigemNatureza.Torravo
    End Function

    ''' <summary>
    ''' Same pattern for source relationships on an FDR alias. The date must fall within the
    ''' relationship and destination source periods, with base 'N', active 'S' and destination
    ''' source origin 2.
    ''' </summary>
    Private Function obterSQLWherePadraoFonteRecurso(parDataInicioBimestre As Date) As String
        Return "" &
        $"              AND {SQLStringExtensions.ToSqlComData(parDataInicioBimestre)}" &
        $" BETWEEN FDR.DATA_INICIO_RELACIONAMENTO AND FDR.DATA_FINAL_RELACIONAMENTO" &
        $"             AND {SQLStringExtensions.ToSqlComData(parDataInicioBimestre)}" &
        $" BETWEEN FDR.DATA_INICIO_FONTE_DESTINACAO AND FDR.DATA_FINAL_FONTE_DESTINACAO" &
        "              AND FDR.BASE_ORIGEM = 'N' AND FDR.ATIVADA = 'S' " &
        "              AND FDR.ID_FONTE_DESTINACAO_ORIGEM = 2"
    End Function

    ''' <summary>
    ''' Marks every nature returned by NaturezaDAO.SQLObterTodasNaturezas as inactive. Each row
    ''' becomes a new Natureza with Ativada 'N' and its description, id and type. The whole list is
    ''' passed to funGravarListaNaturezaOcorrencia of a NaturezaDAO configured like this instance.
    ''' </summary>
    Public Sub DesativarNaturezaOcorrencia()
        Dim nd As New NaturezaDAO
        Dim nvNatureza As Natureza
        Dim nvListaNaturezas As New Collection
        Dim cnNaturezas As New clsContainer

        nd.Inicializar(enuTipoNatureza.Despesa, glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento)

        Dim SQL As String

        SQL = nd.SQLObterTodasNaturezas()

        cnNaturezas.LoadFromSQL(SQL, glbDataBasePAODBC, 0, False)

        'Carrega a lista de naturezas do SIOPS teorica com as naturezas importadas  da base SIOPS
        Do While Not cnNaturezas.EOF
            nvNatureza = New Natureza
            nvNatureza.Ativada = "N"
            nvNatureza.Descricao = cnNaturezas.FieldByName("DESCRICAO").AsString
            nvNatureza.idNatureza = cnNaturezas.FieldByName("NATUREZAID").AsInteger
            nvNatureza.Tipo = cnNaturezas.FieldByName("TIPO").AsString
            nvListaNaturezas.Add(nvNatureza)
            cnNaturezas.MoveNext()
        Loop
        nd.funGravarListaNaturezaOcorrencia(nvListaNaturezas)

    End Sub

    ''' <summary>
    ''' Deletes relationship rows of one system nature on Torravo-origin despesa natures, together
    ''' with their backup rows by ID. With parExcluiTodos False, only natures whose vigência covers
    ''' glfDataVigencia, relationships valid at that date and the current base origin are targeted.
    ''' With True, every relationship of that nature is removed whatever its dates or base origin.
    ''' Rows are deleted one by one; the first failure returns False and earlier deletions stay
    ''' applied.
    ''' </summary>
    Public Function ExcluirRelacionamentoComNaturezaSistema(ByVal parID_NATUREZA_DESPESA_TORRAVO As Integer,
                                                            ByVal parExcluiTodos As Boolean) As Boolean

        Dim SQL As String = ""
        Dim rsNatRecExistente As DAORecordset

        SQL = "SELECT Rel.ID "
        SQL = SQL & "   from                                                 "
        SQL = SQL & "        NATUREZA_DESPESA_RELACIONAMENTO          Rel    "
        SQL = SQL & "   join NATUREZA                                 Nat    "
        SQL = SQL & "     on Rel.ID_NATUREZA             = Nat.ID            "
        SQL = SQL & "   join NATUREZA_NIVEL                           Niv    "
        SQL = SQL & "     on Nat.ID_NATUREZA_NIVEL       = Niv.ID            "
        SQL = SQL & "   join NATUREZA_VIGENCIA                        Vig    "
        SQL = SQL & "     on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID            "
        If parExcluiTodos <> True Then
            SQL = SQL & "    AND " & funSQLAjustaData_SQLSemConversao(glfDataVigencia) & "       "
            SQL = SQL & "        BETWEEN Vig.DATA_INICIO_VIGENCIA                "
            SQL = SQL & "            AND Vig.DATA_FINAL_VIGENCIA                 "
        End If
        SQL = SQL & "   join NATUREZA_TIPO_ORIGEM                     TpOrig "
        SQL = SQL & "     on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID         "
        SQL = SQL & "   join NATUREZA_ORIGEM                          Origem "
        SQL = SQL & "     on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID         "
        SQL = SQL & "   join NATUREZA_TIPO                            Tipo   "
        SQL = SQL & "     on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID             "
        SQL = SQL & "  WHERE 1=1                                             "
        SQL = SQL & "    AND Tipo.ID = " & enuTipo.Despesa
        SQL = SQL & "    AND Origem.ID = " & enuOrigemNatureza.Torravo
        SQL = SQL & "    AND Rel.ID_NATUREZA_DESPESA_TORRAVO = " & parID_NATUREZA_DESPESA_TORRAVO
        If parExcluiTodos <> True Then
            SQL = SQL & String.Format(" AND {0} BETWEEN rel.DATA_INICIO_VIGENCIA AND rel.DATA_FINAL_VIGENCIA	", SQLStringExtensions.ToSqlComData(glfDataVigencia))
        End If
        If parExcluiTodos <> True Then
            If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
                SQL = SQL + "    and Rel.BASE_ORIGEM = 'N' "
            Else
                SQL = SQL + "    and Rel.BASE_ORIGEM = 'S' "
            End If
        End If

        If Not supConsultaSQL(SQL, 512, glbDataBasePAODBC, rsNatRecExistente) Then
            Return False
        End If

        ' Each relationship row and its backup row share the ID, so both are deleted before moving
        ' to the next row.
        While Not rsNatRecExistente.EOF
            SQL = "DELETE FROM NATUREZA_DESPESA_RELACIONAMENTO WHERE ID = " & rsNatRecExistente("Id").Value
            If Not supExecutaSQL(SQL, 512, glbDataBasePAODBC) Then
                Return False
            End If

            SQL = "DELETE FROM NATUREZA_DESPESA_RELACIONAMENTO_BACKUP WHERE ID = " & rsNatRecExistente("Id").Value
            If Not supExecutaSQL(SQL, 512, glbDataBasePAODBC) Then
                Return False
            End If

            rsNatRecExistente.MoveNext()
        End While

        Return True

    End Function

    ''' <summary>
    ''' Sets the end date to 31 December of the year before glfDataVigencia for every relationship
    ''' that is valid at glfDataVigencia and started before that date. This applies to Siops-origin
    ''' despesa natures of the current base origin. For glfDataVigencia 15/03/2024 the end becomes
    ''' 31/12/2023: a row starting 01/06/2022 is closed, and one starting 01/01/2024 is untouched.
    ''' The updated rows then get their backup structure; a load, update or backup failure returns
    ''' False.
    ''' </summary>
    Public Function FinalizaVigenciaExercicioAnterior() As Boolean

        Dim dataFimVigencia As New Date(glfDataVigencia.Year - 1, 12, 31)
        Dim SQL As String = ""
        Dim cont As clsContainerDB
        Dim backup As New CriptoGlobal
        backup.Inicializar(enuCriptoTabela.NATUREZA_DESPESA_RELACIONAMENTO)

        SQL = "  SELECT *                                                                                       "
        SQL = SQL & " FROM   NATUREZA_DESPESA_RELACIONAMENTO NDR                                                     "
        SQL = SQL & " WHERE  EXISTS (  Select 1                                                                      "
        SQL = SQL & "                    FROM " & glbPrefixoPPA & "ppa.dbo.NATUREZA_DESPESA_RELACIONAMENTO  Rel      "
        SQL = SQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA                         Nat      "
        SQL = SQL & "                      on Rel.ID_NATUREZA             = Nat.ID                                   "
        SQL = SQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_NIVEL                   Niv      "
        SQL = SQL & "                      on Nat.ID_NATUREZA_NIVEL       = Niv.ID                                   "
        SQL = SQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_VIGENCIA                Vig      "
        SQL = SQL & "                      on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID                                   "
        SQL = SQL & "                     And " & funSQLAjustaData(glfDataVigencia) & "                              "
        SQL = SQL & "                         BETWEEN VIG.DATA_INICIO_VIGENCIA And VIG.DATA_FINAL_VIGENCIA           "
        SQL = SQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO_ORIGEM             TpOrig   "
        SQL = SQL & "                      on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID                                "
        SQL = SQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_ORIGEM                  Origem   "
        SQL = SQL & "                      on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID                                "
        SQL = SQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO                    Tipo     "
        SQL = SQL & "                      on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID                                    "
        SQL = SQL & "                   WHERE 1=1                                                                    "
        SQL = SQL & "                     And Origem.ID = " & glfOrigemNatureza & "                                  "
        SQL = SQL & "                     And Tipo.ID = " & enuTipo.Despesa & "              "
        If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
            SQL = SQL + " And Rel.BASE_ORIGEM = 'N' "
        Else
            SQL = SQL + " and Rel.BASE_ORIGEM = 'S' "
        End If
        SQL = SQL & $"                    AND {SQLStringExtensions.ToSqlComData(glfDataVigencia)} BETWEEN Rel.DATA_INICIO_VIGENCIA AND Rel.DATA_FINAL_VIGENCIA "
        ' The comparison is strict, so a relationship starting exactly on 31 December of the
        ' previous year is not closed.
        SQL = SQL & $"                    AND {SQLStringExtensions.ToSqlComData(dataFimVigencia)} > Rel.DATA_INICIO_VIGENCIA"
        ' Correlates the EXISTS test with the outer row, so only rows that meet every condition
        ' are loaded for update.
        SQL = SQL & "                     AND NDR.ID = Rel.ID  )"

        cont = New clsContainerDB
        cont.Inicializar("NATUREZA_DESPESA_RELACIONAMENTO", enuBancoFinanceira.Torravo, TipoParametro.Sistema)
        cont.GeraId = True
        cont.CamposChave = "ID"

        cont.Servico = enumContainerDBServico.enuUpdate

        If Not cont.Data.LoadFromSQL(SQL, glbDataBasePAODBC, 0, False) Then
            Return False
        End If

        ' Rewinds after loading so every loaded row gets the new end date.
        cont.Data.MoveFirst()

        While Not cont.Data.EOF
            cont.Data.FieldByName("DATA_FINAL_VIGENCIA").AsDate = dataFimVigencia
            cont.Data.MoveNext()
        End While

        If Not cont.Executar() Then
            Return False
        End If

        If Not backup.GeraEstruturaBackupPeloContainerDBOriginalGravado(cont) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Normal COVID values, grouped by the GASTOS_SAUDE COVID sheet.
    ''' </summary>
    Public Function ObterSQLValoresCovid(parDataInicioBimestre As Date, parDataFimBimestre As Date, parCdUnidadeGestora As Short) As String
        Return ObterSQLValoresCovid(parDataInicioBimestre, parDataFimBimestre, parCdUnidadeGestora, False)
    End Function

    ''' <summary>
    ''' COVID values whose source has no COVID sheet mapping, identified by source, application and
    ''' destination source.
    ''' </summary>
    Public Function ObterSQLValoresCovidFonteErrada(parDataInicioBimestre As Date, parDataFimBimestre As Date, parCdUnidadeGestora As Short) As String
        Return ObterSQLValoresCovid(parDataInicioBimestre, parDataFimBimestre, parCdUnidadeGestora, True)
    End Function

    ''' <summary>
    ''' Builds COVID-19 values in two UNION ALL branches. The first sums year-to-date empenhado,
    ''' liquidado and pago for empenhos flagged COVID19 'S'. The second reads restos of such
    ''' empenhos issued from 2020, with inscribed totals and this year's payments and cancellations.
    ''' Normal mode keeps sources mapped to a sheet with ID_PLANILHA_COVID or
    ''' ID_PLANILHA_COVID_RESTOS above 0; wrong-source mode keeps those with 0 or no sheet. The
    ''' subfunção is then turned into a line id and description.
    ''' </summary>
    Private Function ObterSQLValoresCovid(parDataInicioBimestre As Date, parDataFimBimestre As Date, parCdUnidadeGestora As Short, parFonteErrada As Boolean) As String
        Dim SQL As String
        SQL = "Select a.IdPlanilha AS IdPlanilha "
        SQL = SQL & "     ,a.TipoRepasse AS TipoRepasse "
        SQL = SQL & "     ,a.NomePlanilha AS NomePlanilha "
        If parFonteErrada = True Then
            SQL = SQL & " ,a.cdFonteRecurso "
            SQL = SQL & " ,a.cdAplicacao "
            SQL = SQL & " ,a.CODIGO_FONTE_DESTINACAO "
            SQL = SQL & " ,a.DESCRICAO_FONTE_DESTINACAO "
        End If
        ' Administrative subfunções 121-124, 126, 128 and 129 share one line id, 301 to 306 each
        ' get their own, and any other value falls to the last one.
        SQL = SQL & "     ,CASE "
        SQL = SQL & "         WHEN a.subfuncaoDespesa = 121"
        SQL = SQL & "             OR a.subfuncaoDespesa = 122"
        SQL = SQL & "             OR a.subfuncaoDespesa = 123"
        SQL = SQL & "             OR a.subfuncaoDespesa = 124"
        SQL = SQL & "             OR a.subfuncaoDespesa = 126"
        SQL = SQL & "             OR a.subfuncaoDespesa = 128"
        SQL = SQL & "             OR a.subfuncaoDespesa = 129"
        SQL = SQL & "         THEN 1557"
        SQL = SQL & "         WHEN a.subfuncaoDespesa = 301 THEN 1558 "
        SQL = SQL & "         WHEN a.subfuncaoDespesa = 302 THEN 1560 "
        SQL = SQL & "         WHEN a.subfuncaoDespesa = 303 THEN 1568 "
        SQL = SQL & "         WHEN a.subfuncaoDespesa = 304 THEN 1569 "
        SQL = SQL & "         WHEN a.subfuncaoDespesa = 305 THEN 1570 "
        SQL = SQL & "         WHEN a.subfuncaoDespesa = 306 THEN 1571 "
        SQL = SQL & "         ELSE 1572 "
        SQL = SQL & "      END As IdLinha"
        SQL = SQL & "     ,CASE "
        SQL = SQL & "         WHEN a.subfuncaoDespesa = 121"
        SQL = SQL & "             OR a.subfuncaoDespesa = 122"
        SQL = SQL & "             OR a.subfuncaoDespesa = 123"
        SQL = SQL & "             OR a.subfuncaoDespesa = 124"
        SQL = SQL & "             OR a.subfuncaoDespesa = 126"
        SQL = SQL & "             OR a.subfuncaoDespesa = 128"
        SQL = SQL & "             OR a.subfuncaoDespesa = 129"
        SQL = SQL & "         THEN 'Administração Geral' "
        SQL = SQL & "         WHEN a.subfuncaoDespesa = 301 THEN 'Atenção Básica' "
        SQL = SQL & "         WHEN a.subfuncaoDespesa = 302 THEN 'Assistência Hospitalar e Ambulatorial' "
        SQL = SQL & "         WHEN a.subfuncaoDespesa = 303 THEN 'Suporte profilático e terapêutico' "
        SQL = SQL & "         WHEN a.subfuncaoDespesa = 304 THEN 'Vigilância Sanitária' "
        SQL = SQL & "         WHEN a.subfuncaoDespesa = 305 THEN 'Vigilância Epidemiológica' "
        SQL = SQL & "         WHEN a.subfuncaoDespesa = 306 THEN 'Alimentação e Nutrição' "
        SQL = SQL & "         ELSE 'Informações Complementares' "
        SQL = SQL & "      END As DescLinha"
        SQL = SQL & "     ,a.vlEmpenhadoLiquido "
        SQL = SQL & "     ,a.vlLiquidadoMenosEstorno "
        SQL = SQL & "     ,a.vlPagoMenosEstorno "
        SQL = SQL & "     ,a.vlInscritoProcessado "
        SQL = SQL & "     ,a.vlInscritoNaoProcessado "
        SQL = SQL & "     ,a.vlPagoProcessado "
        SQL = SQL & "     ,a.vlCancelamentoProcessado "
        SQL = SQL & "     ,a.vlLiquidado "
        SQL = SQL & "     ,a.vlPagoNaoProcessado "
        SQL = SQL & "     ,a.vlCancelamentoNaoProcessado "
        SQL = SQL & " FROM ("
        If parFonteErrada = True Then
            ' The wrong-source id is text built from the source, application and destination
            ' source codes plus a ' - COVID' suffix. Normal mode uses the sheet id and repasse
            ' type from GASTOS_SAUDE.
            SQL = SQL & " SELECT CONCAT(DSD.cdFonteRecurso, ' - ', PCA.cdAplicacao, ' - ', FDR.CODIGO_FONTE_DESTINACAO, ' - COVID') AS IdPlanilha "
            SQL = SQL & "       ,'' AS TipoRepasse "
            SQL = SQL & "       ,DSD.cdFonteRecurso "
            SQL = SQL & "       ,PCA.cdAplicacao "
            SQL = SQL & "       ,FDR.CODIGO_FONTE_DESTINACAO "
            SQL = SQL & "       ,FDR.DESCRICAO_FONTE_DESTINACAO "
        Else
            SQL = SQL & " SELECT GS.ID_PLANILHA_COVID AS IdPlanilha "
            SQL = SQL & "       ,GS.TIPO_REPASSE_COVID as TipoRepasse "
        End If
        SQL = SQL & "           ,'Despesas decorrentes do enfrentamento da situação de emergência de saúde pública de importância nacional Coronavirus (COVID-19)' as NomePlanilha "
        SQL = SQL & "           ,DSD.cdSubFuncao as subfuncaoDespesa "
        SQL = SQL & "           ,SUM(DSD.vlEmpenhadoLiquido) AS vlEmpenhadoLiquido "
        SQL = SQL & "           ,SUM(DSD.vlLiquidadoMenosEstorno) As vlLiquidadoMenosEstorno "
        SQL = SQL & "           ,SUM(DSD.vlPagoMenosEstorno) AS vlPagoMenosEstorno "
        SQL = SQL & "           ,0 AS vlInscritoProcessado "
        SQL = SQL & "           ,0 AS vlInscritoNaoProcessado "
        SQL = SQL & "           ,0 AS vlPagoProcessado "
        SQL = SQL & "           ,0 AS vlCancelamentoProcessado "
        SQL = SQL & "           ,0 AS vlLiquidado "
        SQL = SQL & "           ,0 AS vlPagoNaoProcessado "
        SQL = SQL & "           ,0 AS vlCancelamentoNaoProcessado "
        SQL = SQL & "       FROM DATAVIEW_SALDO_DESPESA DSD "
        SQL = SQL & "      INNER JOIN Empenho E ON E.cdUnidadeGestora = DSD.cdUnidadeGestora "
        SQL = SQL & "                          AND E.nrEmpenho = DSD.nrEmpenho "
        SQL = SQL & "                          AND E.dtAnoEmissao = DSD.dtAnoEmissao "
        SQL = SQL & "      INNER JOIN DATAVIEW_NATUREZA_DESPESA DND ON DND.cdNaturezaDespesa = DSD.cdNaturezaDespesa"
        SQL = SQL & "      INNER JOIN RelLRFGastosSaude RGS On RGS.cdReduzido = DSD.cdDespesa"
        SQL = SQL & "      INNER JOIN DATAVIEW_Fonte_Destinacao_Relacionada FDR ON FDR.CD_FONTE_RECURSO_SISTEMA = DSD.cdFonteRecurso"
        SQL = SQL & "      INNER JOIN DATAVIEW_Natureza_Despesa_Relacionada NDR ON NDR.ID_NATUREZA_DESPESA_TORRAVO = DND.idNaturezaDespesa"
        SQL = SQL & "      LEFT JOIN " & glbPrefixoPPA & "ppa.dbo.PPACodigoAplicacao PCA ON PCA.idCodigoAplicacao = DSD.cdAplicacao "
        SQL = SQL & "                                                              AND FDR.CD_APLICACAO = PCA.cdAplicacao "
        ' In wrong-source mode, LEFT JOINs keep sources with no mapping, which the
        ' ID_PLANILHA_COVID test below then selects by NULL or 0.
        If parFonteErrada = True Then
            SQL = SQL & "  LEFT JOIN " & glbPrefixoPPA & "ppa.dbo.REL_GASTOS_SAUDE_FONTE_DEST RGSF ON RGSF.ID_FONTE_DESTINACAO = FDR.CODIGO_FONTE_DESTINACAO "
            SQL = SQL & "                                                                   AND RGSF.ANO_VIGENCIA = " & glbExercicio
            SQL = SQL & "  LEFT JOIN " & glbPrefixoPPA & "ppa.dbo.GASTOS_SAUDE GS ON GS.ID = RGSF.ID_GASTOS_SAUDE AND GS.ID != 5"
        Else
            SQL = SQL & " INNER JOIN " & glbPrefixoPPA & "ppa.dbo.REL_GASTOS_SAUDE_FONTE_DEST RGSF ON RGSF.ID_FONTE_DESTINACAO = FDR.CODIGO_FONTE_DESTINACAO "
            SQL = SQL & "                                                                   AND RGSF.ANO_VIGENCIA = " & glbExercicio
            SQL = SQL & " INNER JOIN " & glbPrefixoPPA & "ppa.dbo.GASTOS_SAUDE GS ON GS.ID = RGSF.ID_GASTOS_SAUDE AND GS.ID != 5"
        End If

        SQL = SQL & "      WHERE RGS.idTipo = 2 AND DND.idTipo = 1 AND E.COVID19 = 'S' "
        If parFonteErrada = True Then
            SQL = SQL & "    AND (GS.ID_PLANILHA_COVID = 0 OR GS.ID_PLANILHA_COVID IS NULL) "
        Else
            SQL = SQL & "    AND GS.ID_PLANILHA_COVID > 0 "
        End If
        ' Year-to-date window from 1 January of parDataInicioBimestre's year to
        ' parDataFimBimestre.
        SQL = SQL & $"       AND DSD.dtmovimento BETWEEN {SQLStringExtensions.ToSqlComData(New DateTime(Year(parDataInicioBimestre), 1, 1))} AND {SQLStringExtensions.ToSqlComData(parDataFimBimestre)}"
        SQL = SQL & obterSQLWherePadraoNaturezaDespesa(parDataInicioBimestre)
        SQL = SQL & obterSQLWherePadraoFonteRecurso(parDataInicioBimestre)

        SQL = SQL & "        AND (PCA.idCodigoAplicacao is not null OR FDR.CD_APLICACAO = -1) "
        If parCdUnidadeGestora <> 9999 Then
            SQL = SQL & "    AND   DSD.cdUnidadeGestora = " & parCdUnidadeGestora
        End If

        If parFonteErrada = True Then
            SQL = SQL & "  GROUP BY FDR.CODIGO_FONTE_DESTINACAO, FDR.DESCRICAO_FONTE_DESTINACAO, DSD.cdFonteRecurso, PCA.cdAplicacao "
        Else
            SQL = SQL & "  GROUP BY GS.ID_PLANILHA_COVID, GS.TIPO_REPASSE_COVID "
        End If
        SQL = SQL & "              ,DSD.cdSubFuncao "

        SQL = SQL & "      UNION ALL"

        If parFonteErrada = True Then
            SQL = SQL & " SELECT CONCAT(SER.cdFonteRecurso, ' - ', PCA.cdAplicacao, ' - ', FDR.CODIGO_FONTE_DESTINACAO, ' - COVID RESTOS') AS IdPlanilha "
            SQL = SQL & "       ,'' AS TipoRepasse "
            SQL = SQL & "       ,SER.cdFonteRecurso "
            SQL = SQL & "       ,PCA.cdAplicacao "
            SQL = SQL & "       ,FDR.CODIGO_FONTE_DESTINACAO "
            SQL = SQL & "       ,FDR.DESCRICAO_FONTE_DESTINACAO "
        Else
            SQL = SQL & " SELECT GS.ID_PLANILHA_COVID_RESTOS AS IdPlanilha "
            SQL = SQL & "       ,GS.TIPO_REPASSE_COVID as TipoRepasse "
        End If
        SQL = SQL & "           ,'CONTROLE DA EXECUÇÃO DE RESTOS A PAGAR COVID-19' as NomePlanilha "
        ' In the restos branch the subfunção column comes from the empenho's cdProgramaRestos, so
        ' the same line mapping applies.
        SQL = SQL & "           ,E.cdProgramaRestos as subfuncaoDespesa "
        SQL = SQL & "           ,0 AS vlEmpenhadoLiquido "
        SQL = SQL & "           ,0 AS vlLiquidadoMenosEstorno "
        SQL = SQL & "           ,0 AS vlPagoMenosEstorno "
        SQL = SQL & "           ,SUM(vlInscritoProcessado) AS vlInscritoProcessado "
        SQL = SQL & "           ,SUM(SER.vlInscritoNaoProcessado) AS vlInscritoNaoProcessado "
        ' Payments and cancellations count only for movements dated in glbExercicio, while
        ' inscribed amounts are summed over all movements up to parDataFimBimestre.
        SQL = SQL & $"          ,SUM(IIF(YEAR(SER.dtMovimento) = {glbExercicio}, SER.vlPagoProcessadoMenosEstornoExercicio, 0)) AS vlPagoProcessado "
        SQL = SQL & $"          ,SUM(IIF(YEAR(SER.dtMovimento) = {glbExercicio}, SER.vlCancelamentoProcessadoMenosEstorno, 0)) AS vlCancelamentoProcessado "
        ' The non-processed amount still to pay is liquidado minus financial payment minus
        ' retention, and the paid part is payment plus retention. With 100 liquidado, 60 paid and
        ' 10 retained, that gives 30 and 70.
        SQL = SQL & $"          ,SUM(IIF(YEAR(SER.dtMovimento) = {glbExercicio}, SER.vlLiquidadoMenosEstornoExercicio - SER.vlPagoNaoProcessadoFinanceiroMenosEstornoExercicio - SER.vlRetencaoMenosEstorno, 0)) AS vlLiquidado "
        SQL = SQL & $"          ,SUM(IIF(YEAR(SER.dtMovimento) = {glbExercicio}, SER.vlPagoNaoProcessadoFinanceiroMenosEstornoExercicio + SER.vlRetencaoMenosEstorno, 0)) AS vlPagoNaoProcessado "
        SQL = SQL & $"          ,SUM(IIF(YEAR(SER.dtMovimento) = {glbExercicio}, SER.vlCancelamentoNaoProcessadoMenosEstorno, 0)) AS vlCancelamentoNaoProcessado "
        SQL = SQL & "       FROM DATAVIEW_SALDO_EMPENHO_RESTOS SER"
        SQL = SQL & "      INNER JOIN Empenho E ON E.cdUnidadeGestora = SER.cdUnidadeGestora "
        SQL = SQL & "                          AND E.nrEmpenho = SER.nrEmpenho "
        SQL = SQL & "                          AND E.dtAnoEmissao = SER.dtAnoEmissao "
        SQL = SQL & "      INNER JOIN DATAVIEW_Fonte_Destinacao_Relacionada FDR ON FDR.CD_FONTE_RECURSO_SISTEMA = SER.cdFonteRecurso "
        SQL = SQL & $"      LEFT JOIN {glbPrefixoPPA}ppa.dbo.PPACodigoAplicacao PCA ON PCA.idCodigoAplicacao = SER.cdAplicacao "
        SQL = SQL & "                                                              AND FDR.CD_APLICACAO = PCA.cdAplicacao "
        If parFonteErrada = True Then
            SQL = SQL & $"  LEFT JOIN {glbPrefixoPPA}ppa.dbo.REL_GASTOS_SAUDE_FONTE_DEST RGSF ON RGSF.ID_FONTE_DESTINACAO = FDR.CODIGO_FONTE_DESTINACAO "
            SQL = SQL & $"                                                                   AND RGSF.ANO_VIGENCIA = {glbExercicio}"
            SQL = SQL & $"  LEFT JOIN {glbPrefixoPPA}ppa.dbo.GASTOS_SAUDE GS ON GS.ID = RGSF.ID_GASTOS_SAUDE AND GS.ID != 5"
        Else
            SQL = SQL & $" INNER JOIN {glbPrefixoPPA}ppa.dbo.REL_GASTOS_SAUDE_FONTE_DEST RGSF ON RGSF.ID_FONTE_DESTINACAO = FDR.CODIGO_FONTE_DESTINACAO "
            SQL = SQL & $"                                                                   AND RGSF.ANO_VIGENCIA = {glbExercicio}"
            SQL = SQL & $" INNER JOIN {glbPrefixoPPA}ppa.dbo.GASTOS_SAUDE GS ON GS.ID = RGSF.ID_GASTOS_SAUDE AND GS.ID != 5"
        End If

        SQL = SQL & $"     WHERE SER.dtMovimento <= {SQLStringExtensions.ToSqlComData(parDataFimBimestre)} "
        SQL = SQL & obterSQLWherePadraoFonteRecurso(parDataInicioBimestre)
        If parCdUnidadeGestora <> 9999 Then
            SQL = SQL & "    AND SER.cdUnidadeGestora = " & parCdUnidadeGestora
        End If
        ' The restos branch has no nature relationship filter, only the source filter, and counts
        ' empenhos issued from 2020 on.
        SQL = SQL & "        AND E.COVID19 = 'S' AND E.dtAnoEmissao >= 2020 "
        If parFonteErrada = True Then
            SQL = SQL & "    AND (GS.ID_PLANILHA_COVID_RESTOS = 0 OR GS.ID_PLANILHA_COVID_RESTOS IS NULL) "
        Else
            SQL = SQL & "    AND GS.ID_PLANILHA_COVID_RESTOS > 0 "
        End If
        SQL = SQL & "        AND (PCA.idCodigoAplicacao is not null OR FDR.CD_APLICACAO = -1) "
        SQL = SQL & "        AND ((E.idGastosSaude = 1)"
        SQL = SQL & "          OR (E.idGastosSaude = 2 AND E.idTipoSaudeSUS In (1,2,3,4))"
        SQL = SQL & "          OR (E.idGastosSaude = 3)"
        SQL = SQL & "          OR (E.idGastosSaude = 4)"
        SQL = SQL & "          OR (E.idGastosSaude = 5)"
        SQL = SQL & "          OR (E.idGastosSaude = 6))"
        If parFonteErrada = True Then
            SQL = SQL & "  GROUP BY FDR.CODIGO_FONTE_DESTINACAO, FDR.DESCRICAO_FONTE_DESTINACAO, SER.cdFonteRecurso, PCA.cdAplicacao  "
        Else
            SQL = SQL & "  GROUP BY GS.ID_PLANILHA_COVID_RESTOS, GS.TIPO_REPASSE_COVID "
        End If
        SQL = SQL & "              ,E.cdProgramaRestos "
        SQL = SQL & "     ) a"
        ' Rows from both branches are ordered by sheet id and then subfunção.
        SQL = SQL & " ORDER BY a.idPlanilha "
        SQL = SQL & "     ,a.subfuncaoDespesa "

        ObterSQLValoresCovid = SQL
    End Function

    Public Function RemoverTodasNaturezas() As Boolean Implements INaturezaDespesaDAO.RemoverTodasNaturezas
        Throw New NotImplementedException()
    End Function

End Class
