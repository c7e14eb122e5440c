' Reads and updates the single-row movement settings table ParametrosMovimento through the shared
' SQL helpers, with the caller's database.
Imports GARMETIX.Financeira.Utils.FormatacaoStrings
Imports SULibrary
Imports VBLibrary

Public Class ParametrosMovimentoDao : Implements IParametrosMovimentoDao

    ''' <summary>
    ''' FirstOrDefault returns Nothing when the table is empty. If there are extra rows, only the
    ''' first one returned is used, and the query has no ORDER BY.
    ''' </summary>
    Public Function Obter(parDataBaseMovto As DAODatabase) As Dominio.ParametrosMovimento Implements IParametrosMovimentoDao.Obter
        Dim strSQL As String

        strSQL = "SELECT " _
                            & "IdLiberacaoCotas, IdCotasTrimestrais, IdBloqueiaSaldoCota" _
                            & ", idUtilizaMeta" _
                            & ", idApropriacaoRetencao" _
                            & ", nrDiasVenctoEmpenho " _
                            & " ,nrSerie, nrVersaoSistema" _
                            & ", idUtilizaUF" _
                            & ", idControlaOCP" _
                            & ", idContratoZerado" _
                            & ", dtMovimento" _
                            & ", BLOQUEIA_DATA_MOVIMENTO_FUTURO" _
                            & ", idPlanoContasAudesp" _
                            & ", idBloqueiaInversaoSaldoContrato " _
                  & " FROM ParametrosMovimento"

        Return supEnumeraSQL(Of Dominio.ParametrosMovimento)(strSQL, 512, parDataBaseMovto).FirstOrDefault
    End Function

    ''' <summary>
    ''' Has no WHERE clause, so dtMovimento is set on every row. This matches Obter's assumption of
    ''' a one-row table. The date goes through fugAjustaConsultaSQLComData to become a SQL literal.
    ''' </summary>
    Public Function AtualizaDataMovimento(pardtMovimento As Date, parDataBaseMovto As DAODatabase) As Boolean Implements IParametrosMovimentoDao.AtualizaDataMovimento
        Dim strSQL As String

        strSQL = "UPDATE ParametrosMovimento SET dtMovimento = " & fugAjustaConsultaSQLComData(pardtMovimento)

        Return supExecutaSQL(strSQL, 512, parDataBaseMovto)

    End Function

    ''' <summary>
    ''' Only suppresses finalization, because the class holds no resources.
    ''' </summary>
    Public Sub Dispose() Implements IParametrosMovimentoDao.Dispose
        GC.SuppressFinalize(Me)
    End Sub

End Class
