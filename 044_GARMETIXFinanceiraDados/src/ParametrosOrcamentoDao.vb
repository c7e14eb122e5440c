' Reads the single-row budget settings table ParametrosOrcamento and updates its movement date
' through the shared SQL helpers.
Imports GARMETIX.Financeira.Utils.FormatacaoStrings
Imports SULibrary
Imports VBLibrary

Public Class ParametrosOrcamentoDao : Implements IParametrosOrcamentoDao

    Public Function Obter(parDataBaseMovto As DAODatabase) As Dominio.ParametrosOrcamento Implements IParametrosOrcamentoDao.Obter
        Dim strSQL As String

        strSQL = "SELECT dtLeiAprovacao, dtLeiDiretrizes, nrLeiAprovacao, nrLeiDiretrizes," _
                    & "      ID_FUNDAMENTO_APROVACAO_ORCAMENTO, ID_FUNDAMENTO_DECRETO_QDD, ID_FUNDAMENTO_APROVACAO_PROGRAMACAO_CRONOGRAMA, ID_FUNDAMENTO_LDO" _
                    & " FROM ParametrosOrcamento"

        ' Returns Nothing if the table has no rows, and otherwise the first row returned.
        Return supEnumeraSQL(Of Dominio.ParametrosOrcamento)(strSQL, 512, parDataBaseMovto).FirstOrDefault
    End Function

    ''' <summary>
    ''' Writes dtMovimentoOrcamento, which Obter does not select. Because there is no WHERE clause,
    ''' every row of ParametrosOrcamento receives the date.
    ''' </summary>
    Public Function AtualizaDataMovimento(pardtMovimento As Date, parDataBaseMovto As DAODatabase) As Boolean Implements IParametrosOrcamentoDao.AtualizaDataMovimento
        Dim strSQL As String

        strSQL = "UPDATE ParametrosOrcamento SET dtMovimentoOrcamento = " & fugAjustaConsultaSQLComData(pardtMovimento)

        Return supExecutaSQL(strSQL, 512, parDataBaseMovto)

    End Function


    Public Sub Dispose() Implements IParametrosOrcamentoDao.Dispose
        GC.SuppressFinalize(Me)
    End Sub

End Class
