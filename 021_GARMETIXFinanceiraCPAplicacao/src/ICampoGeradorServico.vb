' Declares add, update, fetch and delete for CampoGeradorViewModel records keyed by an Integer
' code, each through the PPA database passed in; it inherits IDisposable.
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

''' <summary>
''' The contract of CampoGeradorServico, as its members implement it.
''' </summary>
Public Interface ICampoGeradorServico
    Inherits IDisposable

    Function Adicionar(parCampo As CampoGeradorViewModel, parDatabasePPA As DAODatabase) As Boolean
    Function Atualizar(parCampo As CampoGeradorViewModel, parDatabasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' Both Obter overloads take the code. The second also takes a validity date, so a lookup can
    ''' be tied to one point in time.
    ''' </summary>
    Function Obter(parCodigo As Integer, parDatabasePPA As VBLibrary.DAODatabase) As CampoGeradorViewModel
    Function Obter(parCodigo As Integer, parVigencia As Date, parDatabasePPA As DAODatabase) As CampoGeradorViewModel
    Function Excluir(parCodigo As Integer, parDataBasePPA As DAODatabase) As Boolean

End Interface
