Imports System.Runtime.Serialization

''' <summary>
''' Objeto que transporta entre camadas a vigencia do tipo de despesa (exercício inicial e exercício final)
''' </summary>
''' <remarks></remarks>
Public Class TipoEnsinoSubgrupoDespesaVigenciaDTO
    ''' <summary>
    ''' Validity span of a spending type: AnoInicial is the first fiscal year, AnoFinal the last.
    ''' </summary>
    <DataMember(Name:="ID")>
    Public Property Id As Integer

    <DataMember(Name:="ANO_INICIAL")>
    Public Property AnoInicial As Integer

    <DataMember(Name:="ANO_FINAL")>
    Public Property AnoFinal As Integer
End Class
