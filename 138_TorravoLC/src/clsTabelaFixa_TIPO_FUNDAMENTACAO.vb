' Atualiza inserts one legal-fundamentação type per member of enuTipoFundamentacao. Each insert
' passes the member name as the code, its description, the prefeitura's country and a UF of 0.
Imports [AS].Comum

Public Class clsTabelaFixa_TIPO_FUNDAMENTACAO

    Private Property cdUF As Int16
    Private Property cdPais As Int16

    Public Sub New()

        Me.cdUF = 0
        Me.cdPais = glbPrefeitura.cdPais

    End Sub

    Public Sub Atualiza()

        Me.InsereFundamentacao()

    End Sub

    Private Sub InsereFundamentacao()
        Dim values As Array = [Enum].GetValues(GetType(modEnuTipoFundamentacao.enuTipoFundamentacao))
        For Each value In values
            clsTipoFundamentacaoService.InsereTipoFundamentacaoLegal(value.ToString(), clsEnumValueUtils.BuscaDescricao(value), Me.cdPais, Me.cdUF)
        Next
    End Sub

End Class
