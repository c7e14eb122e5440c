' Defines how the single EFD-Reinf parameter record is added, updated and read by ID.
Option Strict Off

Imports VBLibrary
Imports GARMETIX.Financeira.REINF.Dominio

Public Interface IParametroEFDReinfDAO
    Inherits IDisposable

    ''' <summary>
    ''' Because the argument is ByRef, the caller's variable may point to a different object after
    ''' the call.
    ''' </summary>
    Function Adicionar(ByRef parParametroEFDReinf As ParametroEFDReinf, parDataBasePPA As DAODatabase) As Boolean
    Function Atualizar(parParametroEFDReinf As ParametroEFDReinf, parDataBasePPA As DAODatabase) As Boolean
    Function Obter(parId As Integer, parDatabasePPA As DAODatabase) As ParametroEFDReinf

End Interface
