''' <summary>
''' The operation a balance-implantation movement carries in idOperacaoImplantacaoSld, under the
''' names frmDetalhamentoContaCorrenteTCE gives them: the codes of enumTipoOperacaoImplantacaoSld
''' (1 include, 2 change, 3 delete).
''' </summary>
Public Enum enumOperacaoImplantacaoSaldo
    enumOperacaoImplantacaoSaldo_Inclui = enumTipoOperacaoImplantacaoSld.enuOperacaoInclusaoImplantacaoSaldos
    enumOperacaoImplantacaoSaldo_Altera = enumTipoOperacaoImplantacaoSld.enuOperacaoAlteracaoImplantacaoSaldos
    enumOperacaoImplantacaoSaldo_Exclui = enumTipoOperacaoImplantacaoSld.enuOperacaoExclusaoImplantacaoSaldos
End Enum
