Namespace Global.Torravo.Financeira.Contabilidade.Repositorios.CPE.POCOEntities
    ''' <summary>
    ''' One total of current-account movements (movimentocc_tce) for a plan account, grouped by the
    ''' details its current-account category asks for. A detail the grouping left out reads Nothing.
    ''' </summary>
    Public Class MovimentoCC_TCE
        Public Property CdContaCorrenteTCE As Integer
        Public Property ID_PLANO_CONTA As Integer?
        Public Property IdSuperavitFinanceiro As String
        Public Property CdFuncao As Integer?
        Public Property CdSubfuncao As Integer?
        Public Property ID_NATUREZA_RECEITA As Integer?
        Public Property ID_NATUREZA_DESPESA As Integer?
        Public Property ID_FONTEDESTINACAO As Integer?
        Public Property ID_COMPLEMENTO_FONTE As Integer?
        Public Property PODER_ORGAO As Integer?
        Public Property DIVIDA_CONSOLIDADA As Char?
        Public Property ANO_INSCRICAO As Integer?
        Public Property CD_DESPESA_MDE_ASPS As Integer?
        ''' <summary>'D' debit, 'C' credit, 'X' the sign of VlMovimento decides.</summary>
        Public Property IdTipoValor As String
        ''' <summary>1 opening balance, 2 movement of the month, 3 closing balance.</summary>
        Public Property TipoMovimento As Integer?
        Public Property VlMovimento As Decimal?
        Public Property IdEncerramento As String
        Public Property DtMesMovimento As Integer?
    End Class
End Namespace
