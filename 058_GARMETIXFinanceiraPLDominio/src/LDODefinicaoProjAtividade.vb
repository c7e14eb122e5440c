' Holds how an LDO project/activity measures its physical goals: the quantity, periodicity and
' stage-metric type codes, the final date and the number of stages. EhValido validates it through
' the base class.
Imports GARMETIX.Financeira.Dominio.Core
Imports System.Runtime.Serialization

''' <summary>
''' Definição das metas físicas de um projeto/atividade na LDO (tabela LDODefinicaoProjAtividade),
''' como PPADefinicaoProjAtividade para o PPA.
''' </summary>
Public Class LDODefinicaoProjAtividade
    Inherits EntidadeBase(Of LDODefinicaoProjAtividade)

#Region "Propriedades"

    <DataMember(Name:="CD_TIPO_QUANTITATIVO")>
    Public Property cdTipoQuantitativo As Integer

    <DataMember(Name:="CD_TIPO_PERIODICIDADE")>
    Public Property cdTipoPeriodicidade As Integer

    ''' <summary>
    ''' System.DateTime is the same type as the Date used by the other entities.
    ''' </summary>
    <DataMember(Name:="DATA_FINAL_META_FISICA")>
    Public Property dataFinalMetaFisica As System.DateTime

    ''' <summary>
    ''' An integer with no range declared here. An unset count reads 0.
    ''' </summary>
    <DataMember(Name:="QUANTIDADE_DE_ESTAGIOS")>
    Public Property quantidadedeEstagios As Integer

    <DataMember(Name:="CD_TIPO_METRICA_ESTAGIOS")>
    Public Property cdTipoMetricaEstagios As Integer

#End Region

#Region "Métodos"

    Public Overrides Function EhValido() As Boolean
        Me.ValidationResult = Me.Validate(Me)
        Return Me.ValidationResult.IsValid
    End Function

#End Region

End Class
