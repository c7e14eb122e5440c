Imports System.Runtime.Serialization
Imports GARMETIX.Financeira.Dominio.Core

''' <summary>
''' Representação da entidade Convênio
''' </summary>
''' <remarks></remarks>
Public Class Convenio
    Inherits EntidadeBase(Of Convenio)

    ''' <summary>
    ''' Construtor padrão da entidade
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Código da unidade
    ''' </summary>
    ''' <remarks></remarks>
    <DataMember(Name:="cdUnidadeGestora")>
    Public Property CodigoUnidade As Integer

    ''' <summary>
    ''' Número do convênio
    ''' </summary>
    ''' <remarks></remarks>
    <DataMember(Name:="nrConvenioInicial")>
    Public Property Numero As String

    ''' <summary>
    ''' Ano do convênio
    ''' </summary>
    ''' <remarks></remarks>
    <DataMember(Name:="dtAnoConvenioInicial")>
    Public Property Ano As Short

    ''' <summary>
    ''' Data de assinatura do convênio
    ''' </summary>
    ''' <remarks></remarks>
    <DataMember(Name:="dtAssinatura")>
    Public Property DataAssinatura As Date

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
