Imports System.Configuration
Imports System.Reflection
Imports AutoMapper
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.CP.Dominio


''' <summary>
''' Implementação da ação de negócio de apropriação de conta contábil
''' </summary>
''' <remarks></remarks>
Public Class IntegracaoGPApropriacaoContaContabilServico
    Implements IIntegracaoGPApropriacaoContaContabilServico

    ''' <summary>
    ''' These fields are Shared, so all instances use one DAO. Constructing with
    ''' dataProviderMock replaces it for every instance, including instances created earlier.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared integracaoGPApropriacaoContaContabilDao As IIntegracaoGPApropriacaoContaContabilDao = factory.IntegracaoGPApropriacaoContaContabilDao

    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
        integracaoGPApropriacaoContaContabilDao.Dispose()
    End Sub

    Public Overloads Sub Dispose() Implements IIntegracaoGPApropriacaoContaContabilServico.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Construtor da ação de negócio de apropriação de conta contábil
    ''' </summary>
    ''' <param name="dataProviderMock">Informa se deve utilizar o data provider mock (Memória)</param>
    ''' <remarks></remarks>
    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            ' Reads DataProviderMock from the config file next to the executing assembly. If
            ' that key is missing, Settings returns Nothing and reading Value throws.
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            integracaoGPApropriacaoContaContabilDao = factory.IntegracaoGPApropriacaoContaContabilDao
        End If
        ' Runs on every construction, so the mapping is registered again for each new service
        ' instance.
        Call AutoMapperConfig.InicializarAutoMapperIntegracaoGPApropriacaoContaContabil()
    End Sub

    ''' <summary>
    ''' Adiciona o relacionamento de apropriação com a conta contábil
    ''' </summary>
    ''' <param name="parApropriacaoContaContabil">Entidade de IntegracaoGPApropriacaoContaContabil</param>
    ''' <param name="parDataBaseMovto">Conexão</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Adicionar(ByVal parApropriacaoContaContabil As IntegracaoGPApropriacaoContaContabilViewModel, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IIntegracaoGPApropriacaoContaContabilServico.Adicionar
        Dim apropriacaoContaContabil As IntegracaoGPApropriacaoContaContabil
        apropriacaoContaContabil = AutoMapper.Mapper.Map(Of IntegracaoGPApropriacaoContaContabilViewModel, IntegracaoGPApropriacaoContaContabil)(parApropriacaoContaContabil)
        ' Validation runs on the mapped domain entity. The DAO call below is reached only if
        ' sugRepassaMensagemExcecao returns.
        If Not apropriacaoContaContabil.EhValido Then
            Utils.TratamentoExcecoes.sugRepassaMensagemExcecao(apropriacaoContaContabil.Erros)
        End If
        ' False here reports only a DAO refusal. Exceptions from mapping, validation or the
        ' DAO propagate to the caller.
        If Not integracaoGPApropriacaoContaContabilDao.Adicionar(apropriacaoContaContabil, parDataBaseMovto) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Obtém o nível contábil do passivo da apropriação
    ''' </summary>
    ''' <param name="parCodigoApropriacao">Código da apropriação para filtrar o nível</param>
    ''' <returns>Retorna o nível contábil</returns>
    ''' <remarks></remarks>
    Public Function ObterNivelContabilPassivo(ByVal parCodigoApropriacao As Integer) As String Implements IIntegracaoGPApropriacaoContaContabilServico.ObterNivelContabilPassivo
        Dim nivelContabil As String
        ' Liability account masks are fixed in code for appropriation codes 13 to 19, and no
        ' database is read. Keep these cases in step with ObterNivelContabilVPD, which covers
        ' the same codes.
        Select Case parCodigoApropriacao
            Case 13
                nivelContabil = "2.1.1.1.1.01.02"
            Case 14
                nivelContabil = "2.1.1.1.1.01.03"
            Case 15
                nivelContabil = "2.1.1.4._.01.01"
            Case 16
                ' Only the exact value "PR" selects the .04 mask. Any other state value,
                ' including an empty one, falls to 2.1.1.4._.01.
                If Utils.ParametrosSistema.UFPrefeitura = "PR" Then
                    nivelContabil = "2.1.1.4._.04"
                Else
                    nivelContabil = "2.1.1.4._.01"
                End If
            Case 17
                nivelContabil = "2.1.1.4._.05"
            Case 18
                nivelContabil = "2.1.1.4.1.08"
            Case 19
                nivelContabil = "2.1.1.4.1.98"
            ' Any code outside 13 to 19 returns an empty string instead of throwing, so
            ' callers must test for it.
            Case Else
                nivelContabil = ""
        End Select
        Return nivelContabil
    End Function

    ''' <summary>
    ''' Obtém o nível contábil da VPD da apropriação
    ''' </summary>
    ''' <param name="parCodigoApropriacao">Código da apropriação para filtrar o nível</param>
    ''' <returns>Retorna o nível contábil</returns>
    ''' <remarks></remarks>
    Public Function ObterNivelContabilVPD(ByVal parCodigoApropriacao As Integer) As String Implements IIntegracaoGPApropriacaoContaContabilServico.ObterNivelContabilVPD
        Dim nivelContabil As String
        ' Expense masks use the same code range as ObterNivelContabilPassivo. Codes 18 and 19
        ' both map to 3.4.9.9.1.
        Select Case parCodigoApropriacao
            Case 13
                nivelContabil = "3.1.1.1.1.01.22"
            Case 14
                nivelContabil = "3.1.1.1.1.01.24"
            Case 15
                nivelContabil = "3.1.2.2.1.01"
            Case 16
                ' For "PR" the mask stops one level earlier than the mask used for other
                ' states: 3.1.2.1.2 instead of 3.1.2.1.2.01.
                If Utils.ParametrosSistema.UFPrefeitura = "PR" Then
                    nivelContabil = "3.1.2.1.2"
                Else
                    nivelContabil = "3.1.2.1.2.01"
                End If
            Case 17
                nivelContabil = "3.1.2.3.1.01"
            Case 18
                nivelContabil = "3.4.9.9.1"
            Case 19
                nivelContabil = "3.4.9.9.1"
            ' Any code outside 13 to 19 returns an empty string instead of throwing.
            Case Else
                nivelContabil = ""
        End Select
        Return nivelContabil
    End Function

    ''' <summary>
    ''' Busca o relacionamento pela unidade gestora e pela apropriação
    ''' </summary>
    ''' <param name="parCodigoUnidadeGestora">Código da unidade gestora</param>
    ''' <param name="parIdApropriacao">Id da apropriação</param>
    ''' <param name="parDataBaseMovto">Conexão</param>
    ''' <returns>Retorna o relacionamento</returns>
    ''' <remarks></remarks>
    Public Function Obter(ByVal parCodigoUnidadeGestora As Integer,
                          ByVal parIdApropriacao As Integer,
                          ByVal parDataBaseMovto As VBLibrary.DAODatabase) As IntegracaoGPApropriacaoContaContabilViewModel Implements IIntegracaoGPApropriacaoContaContabilServico.Obter
        ' The DAO result goes straight to the mapper with no Nothing check of its own.
        Return AutoMapper.Mapper.Map(Of IntegracaoGPApropriacaoContaContabil, IntegracaoGPApropriacaoContaContabilViewModel)(integracaoGPApropriacaoContaContabilDao.Obter(parCodigoUnidadeGestora, parIdApropriacao, parDataBaseMovto))
    End Function

    ''' <summary>
    ''' Obtém todos os relacionamentos
    ''' </summary>
    ''' <param name="parDataBaseMovto">Conexão</param>
    ''' <returns>Retorna uma lista de relacionamentos</returns>
    ''' <remarks></remarks>
    Public Function ObterTodos(ByVal parDataBaseMovto As VBLibrary.DAODatabase) As ICollection(Of IntegracaoGPApropriacaoContaContabilViewModel) Implements IIntegracaoGPApropriacaoContaContabilServico.ObterTodos
        ' CType requires the DAO to return a List. Any other ICollection type throws
        ' InvalidCastException here, while Nothing passes through the cast.
        Dim apropriacoes As List(Of IntegracaoGPApropriacaoContaContabil) = CType(integracaoGPApropriacaoContaContabilDao.ObterTodos(parDataBaseMovto), List(Of IntegracaoGPApropriacaoContaContabil))
        Dim apropriacoesVM As List(Of IntegracaoGPApropriacaoContaContabilViewModel) = New List(Of IntegracaoGPApropriacaoContaContabilViewModel)
        ' A Nothing result from the DAO becomes an empty list, so this method never returns
        ' Nothing.
        If Not apropriacoes Is Nothing Then
            For Each apropriacao In apropriacoes
                apropriacoesVM.Add(AutoMapper.Mapper.Map(Of IntegracaoGPApropriacaoContaContabil, IntegracaoGPApropriacaoContaContabilViewModel)(apropriacao))
            Next
        End If
        Return apropriacoesVM
    End Function

    ''' <summary>
    ''' Obtém todas as apropriações parametrizadas para a tela de parâmetros
    ''' </summary>
    ''' <param name="parDataBaseMovto">Conexão</param>
    ''' <returns>Retorna uma lista de relacionamentos</returns>
    ''' <remarks></remarks>
    Public Function ObterTodosTelaParametros(ByVal parDataBaseMovto As VBLibrary.DAODatabase) As ICollection(Of IntegracaoGPApropriacaoContaContabilViewModel) Implements IIntegracaoGPApropriacaoContaContabilServico.ObterTodosTelaParametros
        ' CType requires the DAO to return a List. Any other ICollection type throws
        ' InvalidCastException, while Nothing passes through the cast.
        Dim apropriacoes As List(Of IntegracaoGPApropriacaoContaContabil) = CType(integracaoGPApropriacaoContaContabilDao.ObterTodosTelaParametros(parDataBaseMovto), List(Of IntegracaoGPApropriacaoContaContabil))
        Dim apropriacoesVM As List(Of IntegracaoGPApropriacaoContaContabilViewModel) = New List(Of IntegracaoGPApropriacaoContaContabilViewModel)
        ' A Nothing result from the DAO becomes an empty list, so this method never returns
        ' Nothing.
        If Not apropriacoes Is Nothing Then
            For Each apropriacao In apropriacoes
                apropriacoesVM.Add(AutoMapper.Mapper.Map(Of IntegracaoGPApropriacaoContaContabil, IntegracaoGPApropriacaoContaContabilViewModel)(apropriacao))
            Next
        End If
        Return apropriacoesVM
    End Function

    ''' <summary>
    ''' Remove todos os relacionamentos
    ''' </summary>
    ''' <param name="parDataBaseMovto">Conexão</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RemoverTodos(ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IIntegracaoGPApropriacaoContaContabilServico.RemoverTodos
        ' Removes every mapping in the movement database without filtering. The result is the
        ' DAO's own return value.
        Return integracaoGPApropriacaoContaContabilDao.RemoverTodos(parDataBaseMovto)
    End Function

End Class
