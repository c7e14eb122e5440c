Partial Public Class clsTriggerTCEES_GPCP
    Implements clsTriggerTCE_GPCP

    '10a Classe Integração contábil
    Friend Structure TypMovimentoContabilidade 'SC4209
        ''' <summary>
        ''' The widths noted beside the fields are not enforced. These String members hold text
        ''' of any length, so any fixed-width layout is applied where the record is written.
        ''' </summary>
        Public cdLotacao As String '  .cdLotacao(1 To 6)
        Public nmLotacao As String '  .nmLotacao(1 To 50)
        ''' <summary>
        ''' Short fields take -32768 to 32767, and a larger code overflows on assignment.
        ''' </summary>
        Public cdVerbaRetencao As Short '  .cdVerbaRetencao - para contas com escrituração por categoria de retenção e natureza
        Public cdCategoriaEconomica As String ' .cdCategoriaEconomica(1 To 7)
        Public cdCategoriaRetencao As String '  .cdCategoriaRetencao(1 To 7)
        Public dsEvento As String '  .dsEvento(1 To 50) - para contas de funcionais com escrituração por código de retenção/liquidação
        Public cdFilial As Short '  .nrFilial_ - para contas com escrituração por categoria de retenção e natureza
        Public cdTipoDespesa As String '  .cdTipoDespesa(1 To 11)
        Public dsTipoDespesa As String '  .dsTipoDespesa(1 To 200)
        ''' <summary>
        ''' The date is held as text rather than a Date, so nothing here checks that it is a
        ''' valid date.
        ''' </summary>
        Public dtLancamento As String '  .dtLancamento(6)
        Public idLancamento As Short '  .idLancamento
        Public tpNatureza As String '  .tpNatureza(1 To 11)
        Public vlLotacao As Double '  .vlLotacao(11,2) - Valor da verba agrupado por lotação
        Public dsVariavel As String '  .dsVariavel
        Public dsConta As String ' conta a ser debitada ou creditada
        Public dsContaContabil As String
        Public tpRegistro As String ' tpRegistro
        Public cdLocalContabil As Double 'cdLocalContabil()
        Public nrSequenciaIndicadorContabil As Short 'nrSequenciaIndicadorContabil()
        Public cdTipoDespesaRetencao As Short 'foi criado  para testar
        Public cdverba As Short ' foi criado para testar
        Public dsVerba As String ' Foi criado para teste
    End Structure

End Class
