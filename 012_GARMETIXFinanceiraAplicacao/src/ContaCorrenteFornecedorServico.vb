' Serves a supplier's bank accounts to callers. It reads and adds accounts through a DAO taken
' from a shared factory, and converts between the domain ContaCorrenteFornecedor and its view
' model with AutoMapper. Provider, factory and DAO are Shared fields, so they are set once per
' process when the class is first used, and every instance reads the same DAO. Building an
' instance with the mock flag replaces all three with the provider named in the DataProviderMock
' app setting. The constructor also registers the AutoMapper mappings, so an instance must exist
' before any method calls Mapper.Map.
Imports AutoMapper
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports GARMETIX.Financeira.Utils

Public Class ContaCorrenteFornecedorServico
    Implements IContaCorrenteFornecedorServico

    'criando uma classe statica para que o factory possa ser falso no Mock
    Private Shared provider As String = "ado.net"
    ''' <summary>
    ''' Shared initializers run in textual order, so provider is already set when this line reads
    ''' it, and factory is set before the DAO line below uses it.
    ''' </summary>
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared contaCorrenteFornecedorDao As IContaCorrenteFornecedorDao = factory.ContaCorrenteFornecedorDao

    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        'Apenas para uso de [teste de unidade do Mock]
        If dataProviderMock = True Then
            ' Reads the setting from the config file of the assembly that holds this class, not
            ' from the calling program's config. The value replaces the Shared provider, which
            ' later decides whether Consultar takes its mock shortcut.
            provider = Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location()).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            contaCorrenteFornecedorDao = factory.ContaCorrenteFornecedorDao
        End If

        'incializa classe de mapeamento de objetos
        AutoMapperConfig.InicializarAutoMapperContaCorrenteFornecedor()
    End Sub

    ''' <summary>
    ''' Disposes the Shared DAO, the one every instance of this class reads, and does so whatever
    ''' value disposing has.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        'Colocar disposes em oobjetos aqui
        contaCorrenteFornecedorDao.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Function ObterPadrao(ByVal parCodigoFornecedor As Integer, _
                           ByVal parDataBasePPA As DAODatabase) _
                           As ContaCorrenteFornecedorViewModel Implements IContaCorrenteFornecedorServico.ObterPadrao

        Dim lContaCorrente As ContaCorrenteFornecedor

        lContaCorrente = contaCorrenteFornecedorDao.ObterPadrao(parCodigoFornecedor, _
                                                                          parDataBasePPA)

        Return Mapper.Map(Of ContaCorrenteFornecedor, ContaCorrenteFornecedorViewModel)(lContaCorrente)

    End Function

    Public Function Consultar(ByVal parCodigoFornecedor As Integer, _
                              ByVal parDataBasePPA As DAODatabase) _
                              As ContaCorrenteFornecedorViewModel Implements IContaCorrenteFornecedorServico.Consultar

        ' Delegates with bank code 0; which accounts 0 selects is decided by the DAO's query
        ' builder.
        Return Me.Consultar(parCodigoFornecedor, 0, parDataBasePPA)
    End Function

    Public Function Consultar(ByVal parCodigoFornecedor As Integer, _
                               ByVal parCodigoBanco As Integer, _
                               ByVal parDataBasePPA As DAODatabase) _
                               As ContaCorrenteFornecedorViewModel Implements IContaCorrenteFornecedorServico.Consultar

        Dim ParametroPesquisaTabela As ParametroPesquisaTabela
        Dim lConsultaConcreta As String
        Dim pContaCorrenteFornecedorViewModel As New ContaCorrenteFornecedorViewModel

        ' Under the mock provider, no SQL is built and no screen is opened. A fixed view model
        ' with bank 1 and agency 1 is returned, so tests need no user interaction.
        If provider = "mock" Then
            Return New ContaCorrenteFornecedorViewModel() With {
                .CodigoBanco = 1,
                .CodigoAgencia = 1
            }
        End If

        lConsultaConcreta = contaCorrenteFornecedorDao.ObterSQLConsulta(parCodigoFornecedor, _
                                                                        parCodigoBanco)
        ' Builds the search screen settings in this order: connection, query, window title, table
        ' name, display spec, field list, six column headers and six column widths. Headers and
        ' widths pair in order; for example, header [Conta] gets width 20.
        ParametroPesquisaTabela = New ParametroPesquisaTabela(parDataBasePPA.Connect, _
                                                               lConsultaConcreta, _
                                                               "Conta Corrente do Credor", _
                                                               "PPAContaCorrenteFornecedor", _
                                                               "@PADRAO CodigoBanco CodigoAgencia DigitoAgencia {str(NumeroContaCorrente)} DigitoContaCorrente", _
                                                               "CodigoBanco CodigoAgencia DigitoAgencia NumeroContaCorrente DigitoContaCorrente", _
                                                               "[Padrão] [Banco] [Agência] [Dg] [Conta] [Dg]", _
                                                               "8 10 10 4 20 4", _
                                                               6500)

        ' A False result returns Nothing. Otherwise the same view model instance handed to the
        ' screen is returned.
        If Not PesquisaTabela.fugExecutaTelaConsulta(Of ContaCorrenteFornecedorViewModel)(ParametroPesquisaTabela, pContaCorrenteFornecedorViewModel) Then
            Return Nothing
        End If

        Return pContaCorrenteFornecedorViewModel
    End Function

    Public Function ObterTodos(ByVal parCodigoFornecedor As Integer, _
                               ByVal parDataBasePPA As DAODatabase) _
                               As System.Collections.Generic.ICollection(Of ContaCorrenteFornecedorViewModel) Implements IContaCorrenteFornecedorServico.ObterTodos

        Return ObterTodos(parCodigoFornecedor, 0, parDataBasePPA)
    End Function

    Public Function ObterTodos(ByVal parCodigoFornecedor As Integer, _
                               ByVal parCodigoBanco As Integer, _
                               ByVal parDataBasePPA As DAODatabase) _
                               As System.Collections.Generic.ICollection(Of ContaCorrenteFornecedorViewModel) Implements IContaCorrenteFornecedorServico.ObterTodos
        Dim lContasCorrentesVM As List(Of ContaCorrenteFornecedorViewModel) = Nothing
        Dim lContasCorrentes As ICollection(Of ContaCorrenteFornecedor)

        lContasCorrentes = contaCorrenteFornecedorDao.ObterTodos(parCodigoFornecedor, parCodigoBanco, parDataBasePPA)

        ' When the DAO returns Nothing, this method returns Nothing rather than an empty list. An
        ' empty collection yields an empty list, and mapped items keep the DAO's order.
        If lContasCorrentes IsNot Nothing Then
            lContasCorrentesVM = New List(Of ContaCorrenteFornecedorViewModel)

            For Each lContaCorrente As ContaCorrenteFornecedor In lContasCorrentes
                lContasCorrentesVM.Add(
                    Mapper.Map(Of ContaCorrenteFornecedor, ContaCorrenteFornecedorViewModel)(lContaCorrente))
            Next
        End If

        Return lContasCorrentesVM
    End Function

    Public Function Adicionar(ByVal parContaCorrenteFornecedor As ContaCorrenteFornecedorViewModel, _
                              ByVal parDataBasePPA As DAODatabase) _
                              As Boolean Implements IContaCorrenteFornecedorServico.Adicionar
        ' Maps the view model back to the domain type and returns the DAO's Boolean unchanged.
        Return (contaCorrenteFornecedorDao.Adicionar _
                      (Mapper.Map(Of ContaCorrenteFornecedorViewModel, ContaCorrenteFornecedor)(parContaCorrenteFornecedor), _
                       parDataBasePPA))
    End Function

End Class
