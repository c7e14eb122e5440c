' Selects and deletes HISTORICOFAIXATEMPO periods affected by the Lei 173/2020 suspension. Both
' methods load the parameter record first and stop with an empty result if there is none. They
' then apply similar filters: the faixa is listed for that parametrization, the period touches the
' suspension window, the employee is active or was terminated within the competence month, and the
' period has no concession row. When both the optional matricula and contrato are positive, the
' result narrows to that one employee.
Imports VBLibrary
Imports SULibrary
Imports GP.Dominio

Public Class HistoricoFaixaTempoDAO
    Inherits BaseDAO
    Public Sub New(conexaoBanco As DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    Public Function ObterHistoricoFaixaTempoLei173_2020(competencia As Date, Optional matricula As Integer = Nothing, Optional contrato As Integer = Nothing) As IEnumerable(Of HistoricoFaixaTempoModel)

        Try

            Dim parametrizacaoLei173_2020Dao As New ParametrizacaoLeiComp17320DAO(Me.Conexao)
            ' The parameter record supplies both the suspension window and the Pk_Id that links to
            ' the faixas it covers.
            Dim parametrizacaoLei173_2020 As DataModels.ParametrizacaoLeiComp17320Model = parametrizacaoLei173_2020Dao.Obter()

            Dim listaTempos = New List(Of HistoricoFaixaTempoModel)

            If parametrizacaoLei173_2020 Is Nothing Then
                Return listaTempos
            End If

            Dim dtInicioSuspensao = parametrizacaoLei173_2020.Dt_Inicio_Suspensao
            Dim dtFimSuspensao = parametrizacaoLei173_2020.Dt_Fim_Suspensao

            ' The first and last days of the competence month are built as text and converted to
            ' Date. For a February competence in a leap year, DaysInMonth gives 29 as the last
            ' day.
            Dim dt_Inicio_Mes_Competencia As Date = $"{Year(competencia)}-{Month(competencia)}-01"
            Dim dt_Fim_Mes_Competencia As Date = $"{Year(competencia)}-{Month(competencia)}-{Date.DaysInMonth(Year(competencia), Month(competencia))}"

            ' A period matches when its start, end or closing date falls inside the window, or
            ' when it starts before the window and ends after it. Employees whose rescission lies
            ' outside the competence month are excluded, and so are periods that already have a
            ' concession for the same start date and faixa.
            Dim sql As String = $"
SELECT 
    HFT.cdMatricula, 
    HFT.sqContrato, 
    HFT.cdFaixa
FROM HISTORICOFAIXATEMPO HFT
	INNER JOIN FUNCIONARIO FUN ON FUN.cdMatricula = HFT.cdMatricula AND FUN.SqContrato = HFT.sqContrato
WHERE HFT.cdFaixa in (SELECT ATS.CD_FAIXA FROM PARAMETRIZACAO_LEI_173_20_ATS ATS
                      WHERE ATS.FK_PARAMETRIZACAO = {parametrizacaoLei173_2020.Pk_Id})
  AND (HFT.dtInicioPeriodo BETWEEN '{dtInicioSuspensao.ToString("yyyy-MM-dd")}' AND '{dtFimSuspensao.ToString("yyyy-MM-dd")}' OR 
       HFT.dtFimPeriodo BETWEEN '{dtInicioSuspensao.ToString("yyyy-MM-dd")}' AND '{dtFimSuspensao.ToString("yyyy-MM-dd")}' OR
      (HFT.dtInicioPeriodo < '{dtInicioSuspensao.ToString("yyyy-MM-dd")}' AND HFT.dtFimPeriodo > '{dtFimSuspensao.ToString("yyyy-MM-dd")}') OR
       HFT.dtFechamento BETWEEN '{dtInicioSuspensao.ToString("yyyy-MM-dd")}' AND '{dtFimSuspensao.ToString("yyyy-MM-dd")}'
      )
  AND (FUN.dtRescisao IS NULL OR FUN.dtRescisao BETWEEN '{dt_Inicio_Mes_Competencia.ToString("yyyy-MM-dd")}' AND '{dt_Fim_Mes_Competencia.ToString("yyyy-MM-dd")}')
  AND not exists(Select 1 from HISTORICOFAIXATEMPOCONCESSAO HFTC
      		     where HFTC.cdMatricula = HFT.cdMatricula
				   and HFTC.sqContrato = HFT.sqContrato
				   and HFTC.dtInicioPeriodo = HFT.dtInicioPeriodo
                   and HFTC.cdFaixa = HFT.cdFaixa)
"

            ' Both values must be positive. With the defaults, which are 0, the filter is not
            ' appended and every employee is covered.
            If matricula > 0 And contrato > 0 Then
                sql += $" AND HFT.cdMatricula = {matricula} AND HFT.sqContrato = {contrato}"
            End If

            Return SULibrary.modSUSQL.supEnumeraSQL(Of HistoricoFaixaTempoModel)(sql,
                                                                                 512,
                                                                                 Me.Conexao)
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Sub ExcluirHistoricoFaixaTempoLei173_2020(competencia As Date, Optional matricula As Integer = 0, Optional contrato As Integer = 0, Optional dtInicioSuspensaoAtualizacao As Date = Nothing)

        Try

            Dim parametrizacaoLei173_2020Dao As New ParametrizacaoLeiComp17320DAO(Me.Conexao)
            Dim parametrizacaoLei173_2020 As DataModels.ParametrizacaoLeiComp17320Model = parametrizacaoLei173_2020Dao.Obter()

            Dim listaTempos = New List(Of HistoricoFaixaTempoModel)

            If parametrizacaoLei173_2020 Is Nothing Then
                Return
            End If

            Dim dtInicioSuspensao = parametrizacaoLei173_2020.Dt_Inicio_Suspensao
            Dim dtFimSuspensao = parametrizacaoLei173_2020.Dt_Fim_Suspensao

            ' A non-default dtInicioSuspensaoAtualizacao replaces only the window start; the end
            ' still comes from the parameter record.
            If dtInicioSuspensaoAtualizacao <> Nothing Then
                dtInicioSuspensao = dtInicioSuspensaoAtualizacao
            End If

            Dim dt_Inicio_Mes_Competencia As Date = $"{Year(competencia)}-{Month(competencia)}-01"
            Dim dt_Fim_Mes_Competencia As Date = $"{Year(competencia)}-{Month(competencia)}-{Date.DaysInMonth(Year(competencia), Month(competencia))}"

            ' The same window and rescission rules as the select above are applied, with the
            ' rescission check done through EXISTS against FUNCIONARIO. The concession check here
            ' matches on start date only, not on cdFaixa, so a concession for any faixa with that
            ' start date keeps the row.
            Dim sql As String = $"
DELETE FROM HISTORICOFAIXATEMPO	
WHERE HISTORICOFAIXATEMPO.cdFaixa in (SELECT ATS.CD_FAIXA FROM PARAMETRIZACAO_LEI_173_20_ATS ATS
                                      WHERE ATS.FK_PARAMETRIZACAO = {parametrizacaoLei173_2020.Pk_Id})
  AND (HISTORICOFAIXATEMPO.dtInicioPeriodo BETWEEN '{dtInicioSuspensao.ToString("yyyy-MM-dd")}' AND '{dtFimSuspensao.ToString("yyyy-MM-dd")}' OR 
       HISTORICOFAIXATEMPO.dtFimPeriodo BETWEEN '{dtInicioSuspensao.ToString("yyyy-MM-dd")}' AND '{dtFimSuspensao.ToString("yyyy-MM-dd")}' OR
      (HISTORICOFAIXATEMPO.dtInicioPeriodo < '{dtInicioSuspensao.ToString("yyyy-MM-dd")}' AND HISTORICOFAIXATEMPO.dtFimPeriodo > '{dtFimSuspensao.ToString("yyyy-MM-dd")}') OR
       HISTORICOFAIXATEMPO.dtFechamento BETWEEN '{dtInicioSuspensao.ToString("yyyy-MM-dd")}' AND '{dtFimSuspensao.ToString("yyyy-MM-dd")}'
      )
  AND EXISTS (SELECT 1 FROM FUNCIONARIO FUN 
              WHERE FUN.cdMatricula = HISTORICOFAIXATEMPO.cdMatricula 
		 	    AND FUN.SqContrato = HISTORICOFAIXATEMPO.sqContrato
			    AND (FUN.dtRescisao IS NULL OR FUN.dtRescisao BETWEEN '{dt_Inicio_Mes_Competencia.ToString("yyyy-MM-dd")}' AND '{dt_Fim_Mes_Competencia.ToString("yyyy-MM-dd")}'))
  AND not EXISTS(Select 1 from HISTORICOFAIXATEMPOCONCESSAO HFTC
      		     where HFTC.cdMatricula = HISTORICOFAIXATEMPO.cdMatricula
				   and HFTC.sqContrato = HISTORICOFAIXATEMPO.sqContrato
				   and HFTC.dtInicioPeriodo = HISTORICOFAIXATEMPO.dtInicioPeriodo)
"

            If matricula > 0 And contrato > 0 Then
                sql += $" AND HISTORICOFAIXATEMPO.cdMatricula = {matricula} AND HISTORICOFAIXATEMPO.sqContrato = {contrato}"
            End If


            ' A False result from supExecutaSQL becomes an exception carrying glbMensagemErroODBC.
            If Not supExecutaSQL(sql, 512, Me.Conexao) Then
                Throw New Exception(glbMensagemErroODBC)
            End If

        Catch ex As Exception
            Throw
        End Try

    End Sub

End Class
