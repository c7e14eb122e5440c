' Declares a report service that fills the expense and revenue containers the caller passes in,
' for a list of units, from a PPA and a movement database; ObterContainer then returns a container
' by type. It inherits IDisposable.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio

''' <summary>
''' The contract of Anexo06MetasAnuaisRelServico, as its members implement it.
''' </summary>
Public Interface IAnexo06MetasAnuaisRelServico
    Inherits IDisposable

    Sub ProcessarDados(parUnidadesGestoras As String, parClsDespesa As clsContainer, parClsReceita As clsContainer, parDataBasePPA As DAODatabase, parDatabaseMVto As DAODatabase)
    Function ObterContainer(parTipo As String) As clsContainer

End Interface
