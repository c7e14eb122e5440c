' Checks whether any PPAVersao row references a given legal basis id, either as its legal basis or
' as its LDO basis. It does this by running a one-row existence query through supExisteSQL against
' the PPA database.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary

Public Class AlteracaoLegalDAO : Implements IAlteracaoLegalDAO

    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    Public Function ExisteAlteracaoLegalParaFundamentoLegal(parIDFundamentoLegal As Integer, parDB As VBLibrary.DAODatabase) As Boolean Implements IAlteracaoLegalDAO.ExisteAlteracaoLegalParaFundamentoLegal
        Return supExisteSQL("SELECT TOP 1 1 FROM PPAVersao WHERE ID_FUNDAMENTO_LEGAL = " & parIDFundamentoLegal & " OR ID_FUNDAMENTO_LDO = " & parIDFundamentoLegal, Aplicacao.tpOrigemArquitetura.PPA, parDB)
    End Function

End Class
