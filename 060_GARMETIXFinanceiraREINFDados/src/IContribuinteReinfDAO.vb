' Defines persistence for REINF taxpayer records, which can be looked up by managing unit, by
' record ID, or by a validity date. Every member except ObterSQLConsulta takes the DAODatabase to
' run against, and the type is IDisposable.
Option Strict Off

Imports VBLibrary
Imports GARMETIX.Financeira.REINF.Dominio

Public Interface IContribuinteReinfDAO
    Inherits IDisposable

    ''' <summary>
    ''' This overload picks a record by validity date within a managing unit; the next one picks it
    ''' by ID alone.
    ''' </summary>
    Function Obter(parDataVigencia As Date, parCodigoUnidadeGestora As Integer, parDataBasePPA As DAODatabase) As ContribuinteReinf
    Function Obter(parId As Integer, parDataBasePPA As DAODatabase) As ContribuinteReinf
    Function ObterPorUG(parCodigoUnidadeGestora As Integer, parDataBasePPA As DAODatabase) As ContribuinteReinf
    Function ObterListaPorUG(parCodigoUnidadeGestora As Integer, parDataBasePPA As DAODatabase) As List(Of ContribuinteReinf)
    Function Adicionar(parContribuinte As ContribuinteReinf, parDataBasePPA As DAODatabase) As Boolean
    Function Atualizar(parContribuinte As ContribuinteReinf, parDataBasePPA As DAODatabase) As Boolean
    Function Excluir(parId As Integer, parDataBasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' Returns only SQL text and takes no database, so the caller must run the query itself.
    ''' </summary>
    Function ObterSQLConsulta(parCodigoUnidadeGestora As Integer) As String
    Function ObterListaContribuinteVigente(parDataBasePPA As DAODatabase) As List(Of ContribuinteReinf)
    ''' <summary>
    ''' Answers with a Boolean whether the record with this ID holds the latest validity date.
    ''' </summary>
    Function EhUltimaDataVigencia(parId As Integer, parDataBasePPA As DAODatabase) As Boolean

End Interface
