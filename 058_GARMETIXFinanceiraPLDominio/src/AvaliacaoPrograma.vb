Imports GARMETIX.Financeira.Dominio.Core
Imports System.Runtime.Serialization

''' <summary>
''' Avaliação de um indicador do programa (tabela AVALIACAO_PROGRAMA): a quantidade realizada
''' numa data, com justificativa, providência e restrição.
''' </summary>
Public Class AvaliacaoPrograma
    Inherits EntidadeBase(Of AvaliacaoPrograma)

#Region "Propriedades"

    Public Property exercicio As Short
    Public Property programa As Integer
    Public Property indicador As Integer

    <DataMember(Name:="DATA_AVALIACAO")>
    Public Property dataAvaliacao As Date

    <DataMember(Name:="QUANTIDADE_REALIZADA")>
    Public Property quantidadeRealizada As Double

    Public Property justificativa As String
    Public Property providencia As String
    Public Property restricao As String

#End Region

#Region "Métodos"

    Public Overrides Function EhValido() As Boolean
        Me.ValidationResult = Me.Validate(Me)
        Return Me.ValidationResult.IsValid
    End Function

#End Region

End Class
