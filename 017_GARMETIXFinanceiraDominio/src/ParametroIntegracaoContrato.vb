Imports System.Runtime.Serialization
Imports GARMETIX.Financeira.Dominio.Core

''' <summary>
''' Representação da entidade ParametroIntegracaoContrato
''' </summary>
''' <remarks></remarks>
Public Class ParametroIntegracaoContrato

    ''' <summary>
    ''' Construtor padrão da entidade
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Id
    ''' </summary>
    ''' <remarks></remarks>
    <DataMember(Name:="ID")>
    Public Property Id As Integer

    ''' <summary>
    ''' Status
    ''' </summary>
    ''' <remarks></remarks>
    <DataMember(Name:="STATUS")>
    Public Property Status As StatusIntegracaoContrato

    ''' <summary>
    ''' Hash
    ''' </summary>
    ''' <remarks></remarks>
    Public Property HASH As String

    ''' <summary>
    ''' This only changes Status in memory. Saving it is left to the caller.
    ''' </summary>
    Public Sub AtivarIntegracaoContrato()
        Status = StatusIntegracaoContrato.Ativa
    End Sub

    Public Sub DesativarIntegracaoContrato()
        Status = StatusIntegracaoContrato.Inativa
    End Sub

    ''' <summary>
    ''' EhAtivo and EhInativo are not complements. If Status holds any other value, both return
    ''' False.
    ''' </summary>
    Public Function EhAtivo() As Boolean
        Return Status = StatusIntegracaoContrato.Ativa
    End Function

    Public Function EhInativo() As Boolean
        Return Status = StatusIntegracaoContrato.Inativa
    End Function

End Class
