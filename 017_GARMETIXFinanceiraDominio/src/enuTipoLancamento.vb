''' <summary>
''' Tipo de Lançamento do Usuário
''' </summary>
Public Enum enuTipoLancamento
  ''' <summary>
  ''' Lançamento Padronizado
  ''' </summary>
  enuLancamentoContabil = 0
  ''' <summary>
  ''' Implantação de Saldo
  ''' </summary>
  enuImplantacaoSaldo = 1
  ''' <summary>
  ''' Transposição de Contas Bancárias
  ''' </summary>
  enuTransposicaoContasBancarias = 2
End Enum
