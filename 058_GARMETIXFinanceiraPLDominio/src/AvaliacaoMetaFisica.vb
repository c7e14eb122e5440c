' Holds one assessment of a physical goal: ten integer fields for the year and the budget
' classification codes, then the date, the realized quantity and the texts. EhValido validates the
' instance through the base class.
Imports GARMETIX.Financeira.Dominio.Core
Imports System.Runtime.Serialization

''' <summary>
''' Avaliação da meta física de uma ação (tabela AVALIACAO_META_FISICA): a quantidade realizada
''' numa data, com justificativa, providência e restrição.
''' </summary>
Public Class AvaliacaoMetaFisica
    Inherits EntidadeBase(Of AvaliacaoMetaFisica)

#Region "Propriedades"

    Public Property exercicio As Integer
    Public Property programa As Integer
    Public Property destino As Integer
    Public Property projeto_atividade As Integer
    Public Property subprojeto_subatividade As Integer
    Public Property orgao As Integer
    Public Property unidade As Integer
    Public Property departamento As Integer
    Public Property funcao As Integer
    Public Property subfuncao As Integer

    ''' <summary>
    ''' Only the date and the quantity carry DataMember names, in upper-case column style. The other
    ''' members keep their property names.
    ''' </summary>
    <DataMember(Name:="DATA_AVALIACAO")>
    Public Property dataAvaliacao As Date

    <DataMember(Name:="QUANTIDADE_REALIZADA")>
    Public Property quantidadeRealizada As Double

    Public Property justificativa As String
    Public Property providencia As String
    Public Property restricao As String

#End Region

#Region "Métodos"

    ''' <summary>
    ''' The result is stored in ValidationResult before IsValid is returned, so callers can read the
    ''' messages after a False.
    ''' </summary>
    Public Overrides Function EhValido() As Boolean
        Me.ValidationResult = Me.Validate(Me)
        Return Me.ValidationResult.IsValid
    End Function

#End Region

End Class
