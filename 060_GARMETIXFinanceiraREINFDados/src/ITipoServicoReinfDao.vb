' Defines how REINF service types are seeded, listed and read by code, and is IDisposable.
Option Strict Off

Imports VBLibrary
Imports GARMETIX.Financeira.REINF.Dominio

Public Interface ITipoServicoReinfDao
    Inherits IDisposable

    Function InsereDadosIniciais(ByVal DB As DAODatabase) As Boolean
    Function ObterTiposServicoReinf(ByVal DB As DAODatabase) As List(Of TipoServicoReinf)
    ''' <summary>
    ''' The service type code is a Double, not an Integer.
    ''' </summary>
    Function Obter(parCodigo As Double, parDataBasePA As DAODatabase) As TipoServicoReinf

End Interface
