Imports System.Runtime.Serialization
Imports GARMETIX.Financeira.Dominio.Core

''' <summary>
''' Representação da entidade ConfiguracaoAssinaturaAssinante, utilizada para salvar as alterações referentes ao agrupamento de assinante dentro de uma assinatura do XML de LC
''' </summary>
''' <remarks></remarks>
Public Class ConfiguracaoAssinaturaAssinante
    Inherits EntidadeBase(Of ConfiguracaoAssinaturaAssinante)

    ''' <summary>
    ''' Construtor padrão da entidade
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Código da configuração da assinatura
    ''' </summary>
    ''' <remarks></remarks>
    <DataMember(Name:="cdConfiguracaoAssinatura")>
    Public Property CodigoConfiguracao() As Integer

    ''' <summary>
    ''' Código do assinante
    ''' </summary>
    ''' <remarks></remarks>
    <DataMember(Name:="cdAssinante")>
    Public Property CodigoAssinante() As Integer

    ''' <summary>
    ''' Ordem de importação dos assinantes dentro do elemento ArraySignatureInfo
    ''' </summary>
    ''' <remarks></remarks>
    <DataMember(Name:="nrOrdem")>
    Public Property Ordem() As Integer

    ''' <summary>
    ''' Imprime ou não os assinante no XML
    ''' </summary>
    ''' <remarks></remarks>
    Public Property IdImprime() As Int16

    ''' <summary>
    ''' Execução da regra de négocio de validação antes de salvar a entidade
    '''  </summary>
    ''' <returns>
    ''' </returns>
    ''' <remarks></remarks>
    Public Overrides Function EhValido() As Boolean
        Throw New NotImplementedException
    End Function

End Class
