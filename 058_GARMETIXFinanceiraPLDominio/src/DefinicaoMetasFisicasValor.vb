' Holds the monthly value of a physical goal, by month and year, for a PPA or LDO project/activity
' definition. EhValido validates it through the base class and keeps the result.
Imports GARMETIX.Financeira.Dominio.Core
Imports System.Runtime.Serialization

''' <summary>
''' Valor mensal das metas físicas de um projeto/atividade do PPA ou da LDO (tabela
''' DEFINICAO_METASFISICAS_VALOR).
''' </summary>
Public Class DefinicaoMetasFisicasValor
    Inherits EntidadeBase(Of DefinicaoMetasFisicasValor)

#Region "Propriedades"

    ''' <summary>
    ''' Unlike in the stage class, these ids are Double. An unset one reads 0.
    ''' </summary>
    <DataMember(Name:="ID_PPADefinicaoProjAtividade")>
    Public Property idPPADefinicaoProjAtividade As Double

    <DataMember(Name:="ID_LDODefinicaoProjAtividade")>
    Public Property idLDODefinicaoProjAtividade As Double

    ''' <summary>
    ''' Month and year are separate integers, and this class declares no range for them.
    ''' </summary>
    <DataMember(Name:="MES_META_FISICA")>
    Public Property mesMetaFisica As Integer

    <DataMember(Name:="ANO_META_FISICA")>
    Public Property anoMetaFisica As Integer

    <DataMember(Name:="VALOR_META_FISICA")>
    Public Property valorMetaFisica As Decimal

#End Region

#Region "Métodos"

    Public Overrides Function EhValido() As Boolean
        Me.ValidationResult = Me.Validate(Me)
        Return Me.ValidationResult.IsValid
    End Function

#End Region

End Class
