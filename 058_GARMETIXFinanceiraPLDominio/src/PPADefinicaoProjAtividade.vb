' Carries the quantity type, periodicity type, physical-goal end date, stage count and stage
' metric type, each tagged with the name its DataMember exposes, on an entity whose validity check
' adds no rules of its own.
Imports GARMETIX.Financeira.Dominio.Core
Imports System.Runtime.Serialization

Public Class PPADefinicaoProjAtividade
    Inherits EntidadeBase(Of PPADefinicaoProjAtividade)

#Region "Construtor"

    ''' <summary>
    ''' Construtor padrão da classe
    ''' </summary>
    Public Sub New()
    End Sub
#End Region

#Region "Propriedades"

    <DataMember(Name:="CD_TIPO_QUANTITATIVO")>
    Public Property cdTipoQuantitativo As Integer

    <DataMember(Name:="CD_TIPO_PERIODICIDADE")>
    Public Property cdTipoPeriodicidade As Integer

    <DataMember(Name:="DATA_FINAL_META_FISICA")>
    Public Property dataFinalMetaFisica As System.DateTime

    <DataMember(Name:="QUANTIDADE_DE_ESTAGIOS")>
    Public Property quantidadedeEstagios As Integer

    <DataMember(Name:="CD_TIPO_METRICA_ESTAGIOS")>
    Public Property cdTipoMetricaEstagios As Integer

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Validate(Me) runs with no RuleFor registered in this class, and the outcome is stored in
    ''' ValidationResult so callers can read the errors after IsValid is returned.
    ''' </summary>
    Public Overrides Function EhValido() As Boolean
        Me.ValidationResult = Me.Validate(Me)
        Return Me.ValidationResult.IsValid
    End Function

#End Region

End Class
