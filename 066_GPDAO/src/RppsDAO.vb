' Loads the bands of a FAIXACALCULO range with TpFaixa '5', either from the monthly history table
' INTERVALOFAIXA_HISTORICO or from INTERVALOFAIXA, ordered by sqIntervalo. The date given to the
' constructor is used only to stamp the dataReferencia column of the INTERVALOFAIXA query.
Imports GP.Dominio
Imports GP.Dominio.DataModels
Imports VBLibrary
Imports VBLibrary.Aspects
Imports VBLibrary.Common
Imports SULibrary

Public Class RppsDAO
    Inherits BaseDAO

    Dim dataCompetencia As Date

    Public Sub New(conexaoBanco As DAODatabase, parDataCompetencia As Date)
        MyBase.New(conexaoBanco)
        dataCompetencia = parDataCompetencia
    End Sub

    Public Function ObterPorDtReferencia(dataReferencia As Date, codigoFaixa As Integer) As List(Of RppsModel)
        Try

            ' The month and year of dataReferencia select the history rows, while the full date is
            ' echoed as dataReferencia in String.Format's default Date text rather than ToSql.
            Dim sql = String.Format("SELECT '{0}' as dataReferencia, inf.CdFaixa, nrMes, nrAno, SqIntervalo, VlFinalIntervalo, PcIntervalo, VlIntervalo, TpOperacao 
                           FROM INTERVALOFAIXA_HISTORICO inf
                           JOIN FAIXACALCULO FC on fc.CdFaixa = inf.CdFaixa
                           WHERE nrMes = {1}
                           AND nrAno =  {2}
                           AND FC.TpFaixa = '5'
                           AND FC.CdFaixa = {3}
                           ORDER BY sqIntervalo", {dataReferencia, dataReferencia.Month, dataReferencia.Year, codigoFaixa})

            Return supEnumeraSQL(Of RppsModel)(sql, 0, Me.Conexao).ToList()
        Catch
            Throw
        End Try
    End Function
    Public Function ObterPorDtReferencia(codigoFaixa As Integer) As List(Of RppsModel)
        Try

            ' There is no month filter here, so the rows come from INTERVALOFAIXA as they stand,
            ' labelled with dataCompetencia.
            Dim sql = String.Format("SELECT '{0}' as dataReferencia, FC.CdFaixa, SqIntervalo, VlFinalIntervalo, PcIntervalo, VlIntervalo, TpOperacao 
                           FROM INTERVALOFAIXA inf
		                   JOIN FAIXACALCULO FC on fc.CdFaixa = inf.CdFaixa
		                   WHERE FC.TpFaixa = '5'
                           AND FC.CdFaixa = {1}
                           ORDER BY sqIntervalo", dataCompetencia, codigoFaixa)

            Return supEnumeraSQL(Of RppsModel)(sql, 0, Me.Conexao).ToList()
        Catch
            Throw
        End Try
    End Function
End Class
