' Queries contract data in a database passed on each call. One method lists the movement rows
' recorded for a contract, and the other checks whether a commitment exists for a contract and
' supplier. The class keeps no state, so one instance can serve any database.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports VBLibrary
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Utils.SQLStringExtensions

Public Class ContratoMovimentoDAO
    Implements IContratoMovimentoDAO


    ''' <summary>
    ''' A contract is identified by unit, initial year and initial number. The number goes through
    ''' ToSqlComString before formatting, while the integers are written directly, and every view
    ''' column is mapped onto ContratoMovimento.
    ''' </summary>
    Public Function ObterMovimentacaoContrato(codigoUnidadeGestoraContrato As Integer, anoContrato As Integer, numeroContrato As String, databaseCPE As DAODatabase) As IEnumerable(Of ContratoMovimento) Implements IContratoMovimentoDAO.ObterMovimentacaoContrato
        Dim Sql As AutoStringBuilder

        Sql = ""

        Sql &= " SELECT * FROM DATAVIEW_MOVIMENTO_CONTRATO "
        Sql &= String.Format(" WHERE cdUnidadeGestora = {0} 
                       AND dtAnoContratoInicial = {1} 
                       AND nrContratoInicial = {2}", _
                       codigoUnidadeGestoraContrato, _
                       anoContrato, _
                       numeroContrato.ToSqlComString)

        Return supEnumeraSQL(Of ContratoMovimento)(Sql.ToString, 512, databaseCPE).ToList
    End Function

    Public Function ExisteEmpenho(parUnidadeGestora As Integer, _
                                  parAnoContrato As Integer, _
                                  parNumeroContrato As String, _
                                  parCodigoFornecedor As Integer, _
                                  parDatabaseCPE As DAODatabase) As Boolean _
                                Implements IContratoMovimentoDAO.ExisteEmpenho
        Dim Sql As AutoStringBuilder

        ' TOP 1 with a constant column lets the database stop at the first matching Empenho row;
        ' only whether a row exists matters.
        Sql = "SELECT TOP 1 1 cdFornecedor FROM Empenho"
        Sql &= String.Format(" WHERE cdUnidadeGestora = {0}", parUnidadeGestora)
        Sql &= String.Format(" AND dtAnoContrato = {0}", parAnoContrato)
        Sql &= String.Format(" AND nrContrato = {0}", parNumeroContrato.ToSqlComString)
        Sql &= String.Format(" AND cdFornecedor = {0}", parCodigoFornecedor)

        ' All four filters (unit, contract year, number, supplier) must match for a row to be
        ' found.
        Return supExisteSQL(Sql.ToString, 512, parDatabaseCPE)

    End Function

End Class
