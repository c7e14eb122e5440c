' Holds one stage of a physical goal: a description, a value and a planned date. It carries both
' the PPA and the LDO project/activity definition ids, and EhValido validates it through the base
' class.
Imports GARMETIX.Financeira.Dominio.Core
Imports System.Runtime.Serialization

''' <summary>
''' Marco (estágio) das metas físicas de um projeto/atividade do PPA ou da LDO (tabela
''' DEFINICAO_METASFISICAS_ESTAGIO).
''' </summary>
Public Class DefinicaoMetasFisicasEstagio
    Inherits EntidadeBase(Of DefinicaoMetasFisicasEstagio)

#Region "Propriedades"

    ''' <summary>
    ''' Both ids are plain Integers, so the one left unset reads 0 rather than Nothing.
    ''' </summary>
    <DataMember(Name:="ID_PPADefinicaoProjAtividade")>
    Public Property idPPADefinicaoProjAtividade As Integer

    <DataMember(Name:="ID_LDODefinicaoProjAtividade")>
    Public Property idLDODefinicaoProjAtividade As Integer

    <DataMember(Name:="DESCRICAO_MARCO_META_FISICA")>
    Public Property descricaoMarcoMetaFisica As String

    <DataMember(Name:="VALOR_MARCO_META_FISICA")>
    Public Property valorMarcoMetaFisica As Decimal

    <DataMember(Name:="DATA_PREVISTA_META_FISICA")>
    Public Property dataPrevistaMetaFisica As Date

#End Region

#Region "Métodos"

    ''' <summary>
    ''' ValidationResult keeps the last result for the caller to inspect.
    ''' </summary>
    Public Overrides Function EhValido() As Boolean
        Me.ValidationResult = Me.Validate(Me)
        Return Me.ValidationResult.IsValid
    End Function

#End Region

End Class
