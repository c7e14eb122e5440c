Namespace Global.Torravo.Financeira.Comum
    ''' <summary>
    ''' The sigla of each MSC complementary information item, as the XBRL and CSV files carry it
    ''' (accountSubType, the TIPO columns) and as the sets of complementary information join them
    ''' with "-", and the item's name.
    ''' </summary>
    Public NotInheritable Class CodigoInformacaoComplementar

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Two letters, upper case. A value outside the enum throws ArgumentOutOfRangeException.
        ''' </summary>
        Public Shared Function Sigla(ByVal parInformacao As enumIC_MSC) As String
            Select Case parInformacao
                Case enumIC_MSC.ICPoderExecutivo : Return "PO"
                Case enumIC_MSC.ICAtributosDoSaldoPotencialmentePermanente : Return "FP"
                Case enumIC_MSC.ICDividaConsolidada : Return "DC"
                Case enumIC_MSC.ICExercicioDoSaldoFinanceiro : Return "FR"
                Case enumIC_MSC.ICCelulaDaDespesa : Return "NR"
                Case enumIC_MSC.ICCelulaDaReceita : Return "ND"
                Case enumIC_MSC.ICFonteDeRecurso : Return "FS"
                Case enumIC_MSC.ICAnoDaInscricao : Return "AI"
                Case enumIC_MSC.ICPrevalenciadeMDEeASPS : Return "ES"
                Case enumIC_MSC.ICEntidadesDoArtigo23LDO : Return "CF"
                Case enumIC_MSC.ICRestosAPagarPrevisaoIngressoRPPS : Return "CO"
                Case Else : Throw New ArgumentOutOfRangeException(NameOf(parInformacao), parInformacao, "Informação complementar da MSC desconhecida.")
            End Select
        End Function

        ''' <summary>
        ''' The name goes into SQL text literals, so it holds no apostrophe.
        ''' </summary>
        Public Shared Function Descricao(ByVal parInformacao As enumIC_MSC) As String
            Select Case parInformacao
                Case enumIC_MSC.ICPoderExecutivo : Return "Poder e Órgão"
                Case enumIC_MSC.ICAtributosDoSaldoPotencialmentePermanente : Return "Atributo do Superávit Financeiro"
                Case enumIC_MSC.ICDividaConsolidada : Return "Dívida Consolidada"
                Case enumIC_MSC.ICExercicioDoSaldoFinanceiro : Return "Fonte ou Destinação de Recursos"
                Case enumIC_MSC.ICCelulaDaDespesa : Return "Natureza da Receita"
                Case enumIC_MSC.ICCelulaDaReceita : Return "Natureza da Despesa"
                Case enumIC_MSC.ICFonteDeRecurso : Return "Classificação Funcional"
                Case enumIC_MSC.ICAnoDaInscricao : Return "Ano de Inscrição de Restos a Pagar"
                Case enumIC_MSC.ICPrevalenciadeMDEeASPS : Return "Despesas com MDE e ASPS"
                Case enumIC_MSC.ICEntidadesDoArtigo23LDO : Return "Complemento da Fonte de Recursos ou Destinação de Recursos"
                Case enumIC_MSC.ICRestosAPagarPrevisaoIngressoRPPS : Return "Código da Execução Orçamentária"
                Case Else : Throw New ArgumentOutOfRangeException(NameOf(parInformacao), parInformacao, "Informação complementar da MSC desconhecida.")
            End Select
        End Function

    End Class
End Namespace
