' Serves Unidade Gestora data, mostly as pass-throughs to a Shared DAO whose entities are mapped
' to UnidadeGestoraViewModel with AutoMapper. It adds helpers that turn active units into
' comma-separated code lists, plus a check on whether a month is open for movement. The Shared
' provider, factory and DAO are built once per process and replaced for all instances when a
' constructor gets dataProviderMock True. Every constructor reruns the AutoMapper setup. Messages
' for the user go through TratamentoExcecoes.sugRepassaMensagemExcecao.
Imports AutoMapper
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

Public Class UnidadeGestoraServico
    Implements IUnidadeGestoraServico

#Region "attributes"
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared unidadeGestoraDao As IUnidadeGestoraDao = factory.UnidadeGestoraDao
#End Region

    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)

        If dataProviderMock Then
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            unidadeGestoraDao = factory.UnidadeGestoraDao
        End If
        InicializarAutoMapperUnidadeGestora()

    End Sub

    Public Function Obter(cdUnidadeGestora As Integer, ByVal db As DAODatabase, Optional ByVal baseCentralizada As Boolean = False, Optional ByVal parMostrarUgGrupConsolidadas As Boolean = False) As UnidadeGestoraViewModel Implements IUnidadeGestoraServico.Obter
        Return Mapper.Map(Of UnidadeGestora, UnidadeGestoraViewModel)(unidadeGestoraDao.Obter(cdUnidadeGestora, db, baseCentralizada, parMostrarUgGrupConsolidadas))
    End Function

    Public Function ObterPorExercicioETipoInstituicao(prefixoSqlNovo As String, exercicio As Integer, tipoInstituicao As Nullable(Of TipoInstituicaoEnum), ByVal db As DAODatabase) As UnidadeGestoraViewModel Implements IUnidadeGestoraServico.ObterPorExercicioETipoInstituicao
        Return Mapper.Map(Of UnidadeGestora, UnidadeGestoraViewModel)(unidadeGestoraDao.ObterPorExercicioETipoInstituicao(prefixoSqlNovo, exercicio, tipoInstituicao, db))
    End Function

    ''' <summary>
    ''' The whole list is mapped in a single Mapper call, unlike ObterTodasAtivas, which maps item
    ''' by item into a new List.
    ''' </summary>
    Public Function ObterPorCodigoEVigencia(cdUnidadeGestora As Integer, dataVigencia As String, ByVal db As DAODatabase) As ICollection(Of UnidadeGestoraViewModel) Implements IUnidadeGestoraServico.ObterPorCodigoEVigencia
        Return Mapper.Map(Of List(Of GARMETIX.Financeira.Dominio.UnidadeGestora), List(Of UnidadeGestoraViewModel))(unidadeGestoraDao.ObterPorCodigoEVigencia(cdUnidadeGestora, dataVigencia, db))
    End Function

    Public Function ObterTodasAtivas(ByVal db As DAODatabase) As ICollection(Of UnidadeGestoraViewModel) Implements IUnidadeGestoraServico.ObterTodasAtivas
        Dim unidadesGestora As ICollection(Of UnidadeGestora) = unidadeGestoraDao.ObterTodasAtivas(db).ToList
        Dim itens = New List(Of UnidadeGestoraViewModel)
        For Each ug In unidadesGestora
            itens.Add(Mapper.Map(Of UnidadeGestora, UnidadeGestoraViewModel)(ug))
        Next
        Return itens
    End Function

    Public Function ObterTodasUGCentralizadas(tipoInstituicao As TipoInstituicaoEnum, parDataBaseMvto As VBLibrary.DAODatabase) As ICollection(Of UnidadeGestoraViewModel) Implements IUnidadeGestoraServico.ObterTodasUGCentralizadas
        Dim ugsUGCentralizadora As ICollection(Of UnidadeGestora) = unidadeGestoraDao.ObterTodasUGCentralizadas(tipoInstituicao, parDataBaseMvto).ToList
        Dim itens = New List(Of UnidadeGestoraViewModel)
        For Each ugUgCentralizadora In ugsUGCentralizadora
            itens.Add(Mapper.Map(Of UnidadeGestora, UnidadeGestoraViewModel)(ugUgCentralizadora))
        Next
        Return itens
    End Function

    Public Function ObterModalUG(sqlWhere As String, ByVal db As DAODatabase) As UnidadeGestoraViewModel Implements IUnidadeGestoraServico.ObterModalUG
        Return Mapper.Map(Of UnidadeGestora, UnidadeGestoraViewModel)(unidadeGestoraDao.ObterModalUG(sqlWhere, db))
    End Function

    ''' <summary>
    ''' The DAO's codes are returned unchanged, with no mapping, and listaUgs is passed through
    ''' exactly as given.
    ''' </summary>
    Public Function ObterUgsComPeriodoAberto(listaUgs As String, mesFinal As Short, ByVal db As DAODatabase) As ICollection(Of Short) Implements IUnidadeGestoraServico.ObterUgsComPeriodoAberto
        Return unidadeGestoraDao.ObterUgsComPeriodoAberto(listaUgs, mesFinal, db)
    End Function

    ''' <summary>
    ''' Returns True when the unit may post in dataMesMovimento, otherwise False with a reason. The
    ''' defaults act as markers for a missing value. The December date branch applies only to a
    ''' dataMovimento later than #12/30/1899#, and mensagem is written only when the caller passed
    ''' something other than "#NULL#".
    ''' </summary>
    Public Function VerificarMesBloqueadoPorUG(cdUnidadeGestora As Integer, dataMesMovimento As Short, ByVal db As DAODatabase, Optional dataMovimento As Date = #12/30/1899#, Optional mostraMensagem As Boolean = True, Optional ByRef mensagem As String = "#NULL#") As Boolean Implements IUnidadeGestoraServico.VerificarMesBloqueadoPorUG

        Dim encerrada As Integer
        Dim msgErro As String = ""

        Try

            ' The branches below read encerrada this way: 0 allows posting, -1 gives the
            ' missing-data message, and month 0 passes only with 2. Any other value ends in a
            ' blocked-month message.
            encerrada = unidadeGestoraDao.ObterMesBloqueadoPorUG(cdUnidadeGestora, dataMesMovimento, db)

            ' Month 0 is judged on its own: status 2 returns True, and every other status gives
            ' the budget-not-approved message.
            If dataMesMovimento = 0 Then
                If encerrada <> 2 Then
                    msgErro = "Orçamento não está Aprovado!"
                Else
                    Return True
                End If
            ElseIf encerrada = 0 Then
                Return True
            ElseIf encerrada = -1 Then
                msgErro = "Tabela de Encerramento Mensal sem dados para este mês de movimento."
                ' The message set just above is always overwritten here, so the text the user sees
                ' depends only on ParametrosSistema.FormaContabilizacao.
                If ParametrosSistema.FormaContabilizacao = enuTipoBaseDados.PCASPIntegracao Then
                    msgErro = "Efetue a Importação de Dados Cadastrais."
                Else
                    msgErro = "Efetue a gravação do Cadastro de UG."
                End If
            ElseIf dataMesMovimento = 13 And encerrada = -1 Then
                msgErro = "Exercício Contábil já Encerrado."
            ElseIf (dataMesMovimento = 12 And dataMovimento > #12/30/1899#) And ParametrosSistema.UsaPCASP Then
                If ParametrosSistema.UFPrefeitura = "RS" Then
                    msgErro = "Mes de Movimento Bloqueado."
                Else
                    encerrada = unidadeGestoraDao.ObterMesBloqueadoPorUG(cdUnidadeGestora, 14, db)
                    If encerrada = 0 Then
                        If dataMovimento = VB6Methods.CDate6("31/12/" & CInt(ParametrosSistema.Exercicio)) Then
                            Return True
                        Else
                            msgErro = "A data de movimento está liberada somente para 31 de dezembro."
                        End If
                    Else
                        msgErro = "Mes de Movimento Bloqueado."
                    End If
                End If
            Else
                msgErro = "Mês de Movimento Bloqueado."
            End If

            If mensagem <> "#NULL#" Then
                mensagem = msgErro
            End If
            ' With mostraMensagem False, the reason reaches the caller only through mensagem, so
            ' silent callers need to supply that argument.
            If mostraMensagem AndAlso msgErro <> "" Then
                TratamentoExcecoes.sugRepassaMensagemExcecao(msgErro)
            End If

            Return False

        Catch ex As Exception
            If mensagem <> "#NULL#" Then
                mensagem = "Não foi possível verificar o encerramento mensal."
            End If
            If mostraMensagem Then
                TratamentoExcecoes.sugRepassaMensagemExcecao(ex.Message)
            End If
            Return False
        End Try

    End Function

    Public Function ExisteListaUg(cdUnidadeGestora As Integer, ByVal db As DAODatabase) As Boolean Implements IUnidadeGestoraServico.ExisteListaUg
        Return unidadeGestoraDao.ExisteListaUg(cdUnidadeGestora, db)
    End Function

    Public Sub Dispose() Implements IUnidadeGestoraServico.Dispose
        unidadeGestoraDao.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Builds a comma-separated list of active unit codes. Codes 1, 5 and 12 give "1,5,12," and
    ''' TrimEnd leaves "1,5,12"; no active units give an empty string. The extra
    ''' UnidadeGestoraServico shares the same Shared DAO and reruns the AutoMapper setup.
    ''' </summary>
    Public Function ObterListaTodasUGsAtivas(ByVal db As DAODatabase) As String Implements IUnidadeGestoraServico.ObterListaTodasUGsAtivas
        Dim servico As New UnidadeGestoraServico
        Dim unidadesGestora As ICollection(Of UnidadeGestoraViewModel)
        Dim sWhere As New AutoStringBuilder("")
        unidadesGestora = servico.ObterTodasAtivas(db)
        For Each ug As UnidadeGestoraViewModel In unidadesGestora
            sWhere &= ug.CdUnidadeGestora & ","
        Next
        sWhere = sWhere.ToString.TrimEnd(",")
        Return sWhere
    End Function

    ''' <summary>
    ''' Uses the same list format as ObterListaTodasUGsAtivas, but reads DAO entities directly
    ''' without mapping and skips units whose IdFormaContabilizacao is Autonomo.
    ''' </summary>
    Public Function ObterListaTodasUGsAtivasSemAutonoma(parDatabaseMovto As VBLibrary.DAODatabase) As String Implements IUnidadeGestoraServico.ObterListaTodasUGsAtivasSemAutonoma
        Dim unidadesGestora = unidadeGestoraDao.ObterTodasAtivas(parDatabaseMovto).ToList
        Dim sWhere As New AutoStringBuilder("")
        For Each ug In unidadesGestora
            If ug.IdFormaContabilizacao <> enuTipoBaseDados.Autonomo Then
                sWhere &= ug.CdUnidadeGestora & ","
            End If
        Next
        sWhere = sWhere.ToString.TrimEnd(",")
        Return sWhere
    End Function

    Public Function ObterUGPrefeitura(ByVal db As DAODatabase) As UnidadeGestoraViewModel Implements IUnidadeGestoraServico.ObterUGPrefeitura
        Dim Prefeitura As New UnidadeGestora
        Dim unidadesGestora As ICollection(Of UnidadeGestora) = unidadeGestoraDao.ObterTodasAtivas(db)
        ' Picks the first active unit whose TipoInstituicao is Prefeitura, in the DAO's order. If
        ' none matches, FirstOrDefault hands Nothing to the mapper.
        Return Mapper.Map(Of UnidadeGestora, UnidadeGestoraViewModel)(unidadesGestora.Where(Function(ug) ug.TipoInstituicao = TipoInstituicaoEnum.Prefeitura).FirstOrDefault)
    End Function

    Public Function ObterListaUGsGrupo(parGrupoUnidadeGestora As Integer, parDataBaseMovto As VBLibrary.DAODatabase) As String Implements IUnidadeGestoraServico.ObterListaUGsGrupo
        Return unidadeGestoraDao.ObterListaUGsGrupo(parGrupoUnidadeGestora, parDataBaseMovto)
    End Function

    Public Function ConsultarUG(parWhere As String, parDataBasePPA As VBLibrary.DAODatabase) As UnidadeGestoraViewModel Implements IUnidadeGestoraServico.ConsultarUG
        Dim unidadeGestoraView = New UnidadeGestoraViewModel
        ' Opens the lookup screen on the SQL the DAO builds from parWhere. The field, header and
        ' size lists are space-separated with three entries in matching order, so a new column
        ' must be added to all three. When the screen call returns False, Nothing is returned
        ' instead of the empty view model.
        If Not PesquisaTabela.fugExecutaTelaConsulta(Of UnidadeGestoraViewModel)(New ParametroPesquisaTabela(parDataBasePPA.Connect, unidadeGestoraDao.ObterSQLConsultaUG(parWhere), "Unidade Gestora", "PPAUnidadeGestora", "CdUnidadeGestora @DsUnidadeGestora nrCNPJ", "CdUnidadeGestora DsUnidadeGestora nrCNPJ", "[Código] [Descrição] [CNPJ]", "5 50 10", 8000), unidadeGestoraView) Then
            Return Nothing
        Else
            Return unidadeGestoraView
        End If
    End Function
End Class
