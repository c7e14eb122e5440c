' Defines the retention query, which turns a filter DTO into a list of retention DTOs.
Option Strict Off

Imports VBLibrary
Imports GARMETIX.Financeira.REINF.Dominio

Public Interface IRetencaoReinfDAO
    Inherits IDisposable

    ''' <summary>
    ''' The database parameter is named DataBaseMovto, unlike the DataBasePPA used by the other
    ''' DAOs.
    ''' </summary>
    Function Obter(parFiltro As FiltroRetencaoReinfDTO, parDataBaseMovto As DAODatabase) As List(Of RetencaoReinfDTO)

End Interface
