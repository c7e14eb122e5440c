' Declares the disposable agency service: listings (all, linked to bank accounts, by bank),
' lookups by service post, by bank and agency codes or by ID, add, update and delete, import from
' central-bank data, conversion between agency and service post, in-use and open-product checks,
' and bank-wide deactivation. Each operation takes the database to work on as an argument, and
' most report only success or failure as a Boolean.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Interface IAgenciaServico
    Inherits IDisposable

    Function ObterTodos(parDataBasePA As DAODatabase) As ICollection(Of AgenciaViewModel)
    Function ObterTodosVinculadosContasBancarias(parDataBasePA As DAODatabase) As ICollection(Of AgenciaViewModel)
    Function ObterPorBanco(parIdBanco As Integer, parDataBasePA As DAODatabase) As ICollection(Of AgenciaViewModel)
    ''' <summary>
    ''' This overload adds a flag to restrict the list to active agencies; the shorter overload
    ''' takes no such flag.
    ''' </summary>
    Function ObterPorBanco(parIdBanco As Integer, parSomenteAtivas As Boolean, parDataBasePA As DAODatabase) As ICollection(Of AgenciaViewModel)
    Function ObterPorPostoAtendimento(parIdPostoAtendimento As Integer, parDatabasePA As DAODatabase) As AgenciaViewModel
    Function Adicionar(parAgencia As AgenciaViewModel, parDataBasePA As DAODatabase) As Boolean
    Function Atualizar(parAgencia As AgenciaViewModel, parDataBasePA As DAODatabase) As Boolean
    Function Excluir(parIdAgencia As Integer, parDataBasePA As DAODatabase) As Boolean
    Function ImportarAgenciasAPartirDadosBacen(parDataBasePA As DAODatabase) As Boolean
    Function ConverterAgenciaParaPostoAtendimento(parIdAgencia As Integer, parIdPostoAtendimento As Integer, parDataBasePA As DAODatabase) As Boolean
    Function ConverterPostoAtendimentoParaAgencia(parIdAgencia As Integer, paridAgenciaBacen As Integer, parDataBasePA As DAODatabase) As Boolean
    ''' <summary>
    ''' Returns a String rather than agencies; the neighbourhood defaults to Nothing and the
    ''' active-only flag to False, so callers can pass just the bank and the municipality.
    ''' </summary>
    Function ObterPorBairroEBanco(parDataBasePA As DAODatabase, parBanco As BancoViewModel, parMunicipio As MunicipioViewModel, Optional parBairro As BairroViewModel = Nothing, Optional parSomenteCadastrosAtivos As Boolean = False) As String
    Function ObterAgencia(parCdBanco As Short, parcdAgencia As Short, parDataBasePA As DAODatabase) As AgenciaViewModel
    Function ObterAgencia(parID As Integer, parDataBasePA As DAODatabase) As AgenciaViewModel
    ''' <summary>
    ''' parMensagem is ByRef, so an implementation can hand back text alongside the Boolean result
    ''' or replace the builder.
    ''' </summary>
    Function AgenciaEmUso(parID As Integer, parDataBasePA As DAODatabase, ByRef parMensagem As AutoStringBuilder) As Boolean
    Function DesativarTodosCadastrosBanco(parcdBanco As Short, parDataBasePPA As DAODatabase) As Boolean
    Function VerificarSePossuiRelacionamentoProdutoFinanceiroNaoEncerrado(parId As Integer, parDataBasePA As DAODatabase) As Boolean
    Function TratarBancoSemAgenciaEPostoPeloBacen(parDataBasePA As DAODatabase) As Boolean
End Interface
