Imports System.ComponentModel

''' <summary>
''' Indicativo da situação da pessoa jurídica (indSitPJ), stored in CD_SITUACAO_CONTRIBUINTE.
''' Zero is SituacaoNormal, so an unset field reads as normal.
''' </summary>
Public Enum SituacaoContribuinteReinf
    <Description("Situação Normal")> SituacaoNormal = 0I
    <Description("Extinção")> Extincao = 1I
    <Description("Fusão")> Fusao = 2I
    <Description("Cisão")> Cisao = 3I
    <Description("Incorporação")> Incorporacao = 4I
End Enum
