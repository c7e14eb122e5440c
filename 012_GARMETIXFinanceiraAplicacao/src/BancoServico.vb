' Manages bank registrations: it reads them through a DAO, maps between the Banco domain type and
' BancoViewModel with AutoMapper, validates before writes and opens a lookup screen. Importar
' rebuilds the register from an external list. It deactivates every bank, updates or adds each
' imported one with its account digit rules, and then deactivates the agencies of banks that
' stayed inactive. The DAO, its factory, the provider name and the two helper services are Shared,
' so every instance uses whatever the last constructor set. BancoEmUso reports whether accounting
' accounts or creditors still refer to a bank.
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

Imports System.Configuration

Public Class BancoServico : Implements IBancoServico

#Region " Declaração de Variáveis "

    ''' <summary>
    ''' Shared fields reassigned on every construction, so all instances use the services created
    ''' last.
    ''' </summary>
    Private Shared contaContabilServico As IContaContabilServico
    Private Shared fornecedorServico As IFornecedorServico
    ''' <summary>
    ''' Also read by subMontaViewModel, which skips domain validation when this value is "mock".
    ''' </summary>
    Private Shared provider As String = "ado.net"
    ''' <summary>
    ''' Set once when the type is first used, before any constructor runs, so the ado.net DAO is in
    ''' place unless a mock is requested.
    ''' </summary>
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared bancoDAO As IBancoDAO = factory.BancoDAO

#End Region

#Region " Implementação do IDisposable "

    Public Sub Dispose() Implements IDisposable.Dispose

        ' These are Shared, so disposing them here also affects every other instance of the class
        ' still in use.
        bancoDAO.Dispose()
        contaContabilServico.Dispose()

        GC.SuppressFinalize(Me)

    End Sub

#End Region

#Region " Construtores "

    ''' <summary>
    ''' cria nova instância do serviço
    ''' </summary>
    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)

        ' A mock request replaces provider, factory and DAO for the whole type, reading the
        ' DataProviderMock setting from the executing assembly's configuration file.
        If dataProviderMock Then

            ' obtém o provider
            provider = ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            bancoDAO = factory.BancoDAO

        End If

        ' The helper services receive the same mock flag as this instance.
        contaContabilServico = New ContaContabilServico(dataProviderMock)
        fornecedorServico = New FornecedorServico(dataProviderMock)

        ' The mapping setup must exist before any Mapper.Map call in this class, and it runs again
        ' on every construction.
        AutoMapperConfig.InicializarAutoMapperBanco()

    End Sub

#End Region

#Region " IBancoServico "

    ''' <summary>
    ''' Obtêm todos os Bancos cadastrados no sistema
    ''' </summary>
    ''' <param name="parSomenteCadastrosAtivos">Somente Cadastros Ativos?</param>
    ''' <param name="parDataBasePA"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ObterTodos(parSomenteCadastrosAtivos As Boolean, ByVal parDataBasePA As DAODatabase) As ICollection(Of BancoViewModel) Implements IBancoServico.ObterTodos

        Dim glfBancoViewModelGenerico As BancoViewModel

        Dim valListaBanco As New List(Of BancoViewModel)

        Dim colBancos As ICollection(Of Banco)

        ' Importar passes False here and later looks for inactive banks in the result.
        colBancos = bancoDAO.ObterTodos(parSomenteCadastrosAtivos, parDataBasePA)

        For Each objBanco As Banco In colBancos
            ' AutoMapper copies the mapped fields. The CNPJ number is copied by hand only when the
            ' domain object has a Cnpj whose number is not blank after trimming.
            glfBancoViewModelGenerico = AutoMapper.Mapper.Map(Of Banco, BancoViewModel)(objBanco)

            ' INICIO OS.19187/2018: Atribui o número do CNPJ:
            If Not objBanco.Cnpj Is Nothing Then
                If objBanco.Cnpj.Numero.Trim.Length > 0 Then
                    glfBancoViewModelGenerico.NumeroCnpj = objBanco.Cnpj.Numero
                End If
            End If
            ' FIM OS.19187/2018

            valListaBanco.Add(glfBancoViewModelGenerico)
        Next

        Return valListaBanco

    End Function

    ''' <summary>
    ''' Obtem o registro cadastrado com o código informado como parâmetro
    ''' </summary>
    ''' <param name="parCodigoBacen">Código a ser pesquisado</param>
    ''' <param name="parDataBasePA"></param>
    ''' <returns>Objeto do tipo Banco encontrado</returns>
    ''' <remarks></remarks>
    Public Function ObterPorCodigo(parCodigoBacen As Short, ByVal parDataBasePA As DAODatabase) As BancoViewModel Implements IBancoServico.ObterPorCodigo

        Dim objBanco As Banco

        ' The mapping runs before the null check, so the CNPJ step is simply skipped when no bank
        ' has this code.
        objBanco = bancoDAO.ObterPorCodigo(parCodigoBacen, parDataBasePA)
        Dim parBancoViewModel As BancoViewModel
        parBancoViewModel = AutoMapper.Mapper.Map(Of Banco, BancoViewModel)(objBanco)

        ' INICIO OS.19187/2018: Atribui o número do CNPJ:
        If Not objBanco Is Nothing AndAlso Not objBanco.Cnpj Is Nothing Then
            If objBanco.Cnpj.Numero.Trim.Length > 0 Then
                parBancoViewModel.NumeroCnpj = objBanco.Cnpj.Numero
            End If
        End If
        ' FIM OS.19187/2018

        Return parBancoViewModel

    End Function

    ''' <summary>
    ''' Obtem o registro cadastrado com o ID informado como parâmetro
    ''' </summary>
    ''' <param name="parId">Id a ser pesquisado</param>
    ''' <param name="parDataBasePA"></param>
    ''' <returns>Objeto do tipo Banco encontrado</returns>
    ''' <remarks></remarks>
    Public Function ObterPorId(parId As Integer, ByVal parDataBasePA As DAODatabase) As BancoViewModel Implements IBancoServico.ObterPorId

        Dim objBanco As Banco

        objBanco = bancoDAO.ObterPorId(parId, parDataBasePA)
        Dim parBancoViewModel As BancoViewModel
        parBancoViewModel = AutoMapper.Mapper.Map(Of Banco, BancoViewModel)(objBanco)

        ' INICIO OS.19187/2018: Atribui o número do CNPJ:
        If Not objBanco Is Nothing AndAlso Not objBanco.Cnpj Is Nothing Then
            If objBanco.Cnpj.Numero.Trim.Length > 0 Then
                parBancoViewModel.NumeroCnpj = objBanco.Cnpj.Numero
            End If
        End If
        ' FIM OS.19187/2018

        Return parBancoViewModel

    End Function

    Public Function Consultar(parSomenteCadastrosAtivos As Boolean, ByVal parDataBasePPA As DAODatabase) As BancoViewModel Implements IBancoServico.Consultar

        Dim glfBancoViewModelGenerico As New BancoViewModel

        ' Opens the generic lookup screen over the DAO's query SQL; the strings name the fields
        ' shown and searched and the column headers. On a selection the screen fills
        ' glfBancoViewModelGenerico and this method returns it; otherwise it returns Nothing.
        If PesquisaTabela.fugExecutaTelaConsulta(Of BancoViewModel)(
        New ParametroPesquisaTabela(parDataBasePPA.Connect,
                                    bancoDAO.ObterSQLConsulta(parSomenteCadastrosAtivos),
                                    "Banco",
                                    "Banco",
                                    "CodigoBacen @NomeReduzido",
                                    "CodigoBacen NomeReduzido",
                                    "[Código] [Nome]",
                                    "13 40",
                                    9000),
                                    glfBancoViewModelGenerico) Then
            Return glfBancoViewModelGenerico
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Método para validação do objeto e criação do Dominio para persistencia e retorno dos erros de validação
    ''' </summary>
    ''' <param name="parBancoViewModel">Dados provenientes da tela</param>
    ''' <param name="parBanco">Parãmetro de retorno com banco criado</param>
    ''' <remarks></remarks>
    Private Sub subMontaViewModel(parBancoViewModel As BancoViewModel, ByRef parBanco As Banco)
        ' The result goes back through ByRef parBanco. A Cnpj is built whenever NumeroCnpj is not
        ' Nothing, so an empty string still produces one. Validation is skipped under the mock
        ' provider; otherwise the domain errors are handed to TratamentoExcecoes.
        parBanco = AutoMapper.Mapper.Map(Of BancoViewModel, Banco)(parBancoViewModel)
        ' INICIO OS.19187/2018: Tratando a atribuição do número do CNPJ:
        If Not parBancoViewModel.NumeroCnpj Is Nothing Then
            parBanco.Cnpj = New Cnpj(parBancoViewModel.NumeroCnpj)
        End If
        ' FIM OS.19187/2018

        If provider <> "mock" AndAlso Not parBanco.EhValido Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(parBanco.Erros)
        End If
    End Sub

    Public Function Adicionar(parBanco As BancoViewModel, ByVal parDataBasePA As DAODatabase) As Boolean Implements IBancoServico.Adicionar
        Dim objBanco As Banco = Nothing

        subMontaViewModel(parBanco, objBanco)

        ' Adicionar and Atualizar differ only in the DAO call, and both build and validate through
        ' subMontaViewModel first.
        If Not bancoDAO.Adicionar(objBanco, parDataBasePA) Then
            Return False
        End If

        Return True

    End Function

    Public Function Atualizar(parBanco As BancoViewModel, ByVal parDataBasePA As DAODatabase) As Boolean Implements IBancoServico.Atualizar

        Dim objBanco As Banco = Nothing

        subMontaViewModel(parBanco, objBanco)

        If Not bancoDAO.Atualizar(objBanco, parDataBasePA) Then
            Return False
        End If

        Return True

    End Function

    Public Function Excluir(parIdBanco As Integer, ByVal parDataBasePA As DAODatabase) As Boolean Implements IBancoServico.Excluir

        ' The agency link check runs before the DAO delete is attempted.
        If Not VerificarSePossuiRelacionamentoAgencia(parIdBanco, parDataBasePA) Then Return False

        If Not bancoDAO.Excluir(parIdBanco, parDataBasePA) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Linear search by CodigoBacen. On a match it returns the list's own object, so later changes
    ''' write into the snapshot; with no match it sets the flag to False and returns a new empty
    ''' view model.
    ''' </summary>
    Private Function ObterBancoLista(parListaBancoViewModel As ICollection(Of BancoViewModel), parCodigoBacen As Short, ByRef parExisteBancoCadastrado As Boolean) As BancoViewModel

        parExisteBancoCadastrado = False

        For Each objBanco As BancoViewModel In parListaBancoViewModel

            If objBanco.CodigoBacen = parCodigoBacen Then
                parExisteBancoCadastrado = True
                Return objBanco
            End If
        Next

        Return New BancoViewModel

    End Function

    ''' <summary>
    ''' Overwrites the identifying and descriptive fields in place and marks the bank active and
    ''' imported; fields not listed here keep the values read from the database.
    ''' </summary>
    Private Function SubstituiInformacoesBanco(parDadosBase As BancoViewModel, parDadosAtualizar As BancoViewModel) As BancoViewModel

        parDadosBase.Ativo = True
        parDadosBase.CodigoBacen = parDadosAtualizar.CodigoBacen
        parDadosBase.NumeroCnpj = parDadosAtualizar.NumeroCnpj
        parDadosBase.NomeReduzido = parDadosAtualizar.NomeReduzido
        parDadosBase.NomeCompleto = parDadosAtualizar.NomeCompleto
        parDadosBase.Importado = True

        Return parDadosBase

    End Function

    ''' <summary>
    ''' Works as snapshot, deactivate, reapply, then clean up. Example: stored codes 1, 33 and 999,
    ''' imported 1 and 104. All three stored banks are deactivated, 1 is updated and reactivated,
    ''' and 104 is added. The re-read then finds 33 and 999 still inactive, so their agencies are
    ''' deactivated through parAgenciaServico. A failing step returns False without undoing earlier
    ''' writes. A code repeated in the import but absent from the snapshot reaches Adicionar once
    ''' per occurrence, because the snapshot is not extended.
    ''' </summary>
    Public Function Importar(parListaBanco As ICollection(Of BancoViewModel), parAgenciaServico As IAgenciaServico, ByVal parDataBasePA As DAODatabase) As Boolean Implements IBancoServico.Importar

        Dim existeBancoCadastrado As Boolean

        Try
            If parListaBanco Is Nothing Then Return False

            'Obtendo a lista dos bancos já cadastrados
            Dim luaListaBancoSAFIN As ICollection(Of BancoViewModel) = ObterTodos(False, parDataBasePA)

            'Desativando todos os bancos já cadastrados
            If Not bancoDAO.DesativarTodosCadastros(parDataBasePA) Then
                Return False
            End If

            ' Percorre a lista dos bancos importados do BACEN
            For Each objBanco As BancoViewModel In parListaBanco

                existeBancoCadastrado = True

                'verifica se o banco já existe e retorna ele pronto para atualizar
                Dim luaBanco As BancoViewModel = ObterBancoLista(luaListaBancoSAFIN, objBanco.CodigoBacen, existeBancoCadastrado)

                'substitui informações
                luaBanco = SubstituiInformacoesBanco(luaBanco, objBanco)

                ' Obtendo regra de montagem dos higits para o banco
                Dim infoSerAux As IInformacoesBancariasServico = InformacoesBancariasFactory.Obter(luaBanco.CodigoBacen)

                ' A finalidade do A é para dizer que careceu de alteração
                luaBanco.idTipoDigito = "A"
                ' Account length and check-digit size come from the rule object that
                ' InformacoesBancariasFactory returns for this bank code.
                luaBanco.nrTamanhoContaCorrente = CShort(infoSerAux.ObterTamanhoCampoConta())
                luaBanco.nrBytesDvCtaCorrente = CShort(infoSerAux.ObterTamanhoCampoDVConta())

                ' Se existir o Banco atualiza os seus dados com base nos dados importados
                ' Senão, adiciona-o a lista.
                If existeBancoCadastrado Then
                    If Not Atualizar(luaBanco, parDataBasePA) Then
                        Return False
                    End If
                Else
                    If Not Adicionar(luaBanco, parDataBasePA) Then
                        Return False
                    End If
                End If

            Next

            ' Re-read after the writes: any bank still inactive was stored before but missing from
            ' the import list.
            luaListaBancoSAFIN = ObterTodos(False, parDataBasePA)
            ' desativando os bancos que estavam cadastrados e não vieram na importação
            For Each objBanco As BancoViewModel In luaListaBancoSAFIN
                If Not objBanco.Ativo Then
                    If Not parAgenciaServico.DesativarTodosCadastrosBanco(objBanco.CodigoBacen, parDataBasePA) Then
                        Return False
                    End If
                End If
            Next

            Return True

        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Accounting accounts are checked first; if any exist, the message lists them as
    ''' Codigo-NivelContabil and creditors are not looked up. Otherwise creditors are listed with
    ''' the UG padded to four digits, so 12 becomes UG:0012. A False result means neither kind of
    ''' link was found, and parMensagem is left as it was.
    ''' </summary>
    Public Function BancoEmUso(parCodigo As Integer, ByVal parDataBasePA As DAODatabase, ByRef parMensagem As AutoStringBuilder) As Boolean Implements IBancoServico.BancoEmUso

        Dim lstContasContabilEmUso As List(Of ContaContabilViewModel) = contaContabilServico.ObterTodosPorBanco(parCodigo, parDataBasePA)

        If Not (lstContasContabilEmUso Is Nothing) AndAlso lstContasContabilEmUso.Count > 0 Then
            parMensagem = $"O banco {parCodigo} está vinculada as seguintes contas contábeis:"
            For Each objContaContabil As ContaContabilViewModel In lstContasContabilEmUso
                parMensagem &= ControlChars.NewLine & $"{objContaContabil.Codigo}-{objContaContabil.NivelContabil}"
            Next
            Return True
        Else
            Dim lstCredoresEmUso As List(Of PPAFornecedorViewModel) = fornecedorServico.ObterTodosPorBanco(parCodigo, parDataBasePA)
            If lstCredoresEmUso IsNot Nothing AndAlso lstCredoresEmUso.Count > 0 Then
                parMensagem = $"B banco {parCodigo} está vinculada aos seguintes credores:"
                For Each objCredor As PPAFornecedorViewModel In lstCredoresEmUso
                    parMensagem &= ControlChars.NewLine & $"UG:{objCredor.cdUnidadeGestora:0000} - Código:{objCredor.cdFornecedor}"
                Next
                Return True
            End If
        End If

        Return False

    End Function

#End Region

    Private Function VerificarSePossuiRelacionamentoAgencia(parId As Integer, ByVal parDataBasePA As DAODatabase) As Boolean

        ' The agency link is reported through TratamentoExcecoes with a fixed message.
        If bancoDAO.VerificarSePossuiRelacionamentoAgencia(parId, parDataBasePA) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Banco não pode ser excluído por estar vinculado com Cadastro de Agência.")
        End If

        Return True

    End Function

End Class
