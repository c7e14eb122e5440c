''' <summary>
''' Kind of the debit or credit field of a standard entry (LancamentoPadronizado.idTipoDebito /
''' idTipoCredito): 1 Conta Contábil, 2 Grupo de Assunto, 3 Referência, 4 Elemento Comum, as the
''' standard-entry set screens decode them in SQL and frmLancamentoPadronizado's Select Case reads them.
''' </summary>
Public Enum enumTipoCampoLancamentoPadronizado
    ContaContabil = 1
    GrupoDeAssunto = 2
    Referencia = 3
    ElementoComum = 4
End Enum

''' <summary>The same field kinds under the names the search arguments screen (frmArgumentosPesquisaCLP_LCP) gives them.</summary>
Public Enum enuTipoLancamentoPadronizado
    Conta = enumTipoCampoLancamentoPadronizado.ContaContabil
    GrupoAssunto = enumTipoCampoLancamentoPadronizado.GrupoDeAssunto
    Referencia = enumTipoCampoLancamentoPadronizado.Referencia
    ElementoComum = enumTipoCampoLancamentoPadronizado.ElementoComum
End Enum
