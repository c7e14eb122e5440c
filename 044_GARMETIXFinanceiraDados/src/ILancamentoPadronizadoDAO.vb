' Declares two reads of PPALancamentoPadronizadoConfiguracoes for a lancamento ID and a date: the
' first takes pardtVigencia, the second pardtMovimento, and each takes the DAODatabase to query.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

''' <summary>
''' Contrato de acesso a dados implementado por LancamentoPadronizadoDAO.
''' </summary>
Public Interface ILancamentoPadronizadoDAO
    Inherits IDisposable

    Function ObterConfiguracoes( parIdLancamento As Integer, pardtVigencia As Date, parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of PPALancamentoPadronizadoConfiguracoes)
    Function ObterConfiguracoesVigencia( parIdLancamento As Integer, pardtMovimento As Date, parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of PPALancamentoPadronizadoConfiguracoes)

End Interface
