Imports GARMETIX.Financeira.Dominio
Imports SULibrary.modSUSQL
Imports VBLibrary

''' <summary>
''' Lê os assinantes dos relatórios (tabela Assinante do banco PPA).
''' </summary>
Public Class AssinanteDao
    Implements IAssinanteDao

    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>O assinante do código; Nothing quando não há.</summary>
    Public Function Obter(parCodigo As Integer, parDatabasePPA As DAODatabase) As Assinante Implements IAssinanteDao.Obter
        Return supEnumeraSQLParametros(Of Assinante)("SELECT cdAssinante, nmAssinante, cdPessoa, dsLinhasAssinatura" &
                                                     "  FROM Assinante" &
                                                     " WHERE cdAssinante = ?", parDatabasePPA, parCodigo).FirstOrDefault
    End Function

End Class
