' Reapplies the time-of-service benefit suspension for employees whose service bands fall inside
' the configured suspension window. It reads the single parameterization row, derives the
' reference month from glbDtRef, and queries the eligible employee and contract pairs. It then
' calls ProrrogacaoTempoServico for each pair at glbDtRef. Nothing runs when no parameterization
' row exists.
Imports GP.Dominio.DataModels
Imports SULibrary
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.modDatabase
Imports VBLibrary.modString
Public Class V5200116006
	Inherits clsVersaoBase

	Public Sub New()
		MyBase.New()

	End Sub

	Public Overrides Sub AtualizarGPG()
	End Sub

	Public Overrides Sub AtualizarBaseEmpresa()

		CorrigirSuspensaoATSLei173_2020()

	End Sub

	''' <summary>
	''' Returns the first row of PARAMETRIZACAO_LEI_173_20, or Nothing when the table is empty.
	''' </summary>
	Private Function RecuperarPametrizacao() As ParametrizacaoLeiComp17320Model

		Return SULibrary.modSUSQL.supEnumeraSQL(Of ParametrizacaoLeiComp17320Model)("
                            SELECT 
                                PK_ID,
                                DT_INICIO_SUSPENSAO,
                                DT_FIM_SUSPENSAO, 
                                DT_EXEC_DESFAZER_HISTORICO_SALARIAL, 
                                DT_EXEC_SUSPENSAO_BENEF_TEMPO_SERVICO, 
                                SUSPENDER_PROGRESSAO_SALARIAL 
                            FROM PARAMETRIZACAO_LEI_173_20",
                                                                                 0, glbDatabaseEmpresaODBC).FirstOrDefault()

	End Function

	Public Sub CorrigirSuspensaoATSLei173_2020()
		Dim parametrizacao = RecuperarPametrizacao()

		If parametrizacao Is Nothing Then
			Return
		End If

		Dim sncQuery As DAORecordset = Nothing
		Dim dt_Ref = CDate(glbDtRef)
		' The reference month runs from its first to its last day; for a reference day in a
		' leap-year February, DaysInMonth gives 29, so the range is day 1 to day 29.
		Dim inicioMesRef = CDate($"{Year(dt_Ref)}-{Month(dt_Ref)}-01")
		Dim fimMesRef = CDate($"{Year(dt_Ref)}-{Month(dt_Ref)}-{Date.DaysInMonth(Year(dt_Ref), Month(dt_Ref))}")
		Dim dtInicio = parametrizacao.Dt_Inicio_Suspensao
		Dim dtFim = parametrizacao.Dt_Fim_Suspensao

		Try

			' Selects employees with a band from the configured ATS list whose period starts, ends
			' or closes inside the suspension window, or spans it entirely. The employee must
			' still be employed or have been terminated within the reference month. The band must
			' have no concession record for that period start and no reversal entry.
			funConsultaSQLEx($"
                    SELECT DISTINCT
                        HFT.cdMatricula, 
                        HFT.sqContrato
                    FROM HISTORICOFAIXATEMPO HFT
	                    INNER JOIN FUNCIONARIO FUN ON FUN.cdMatricula = HFT.cdMatricula AND FUN.SqContrato = HFT.sqContrato
                    WHERE HFT.cdFaixa in (SELECT ATS.CD_FAIXA FROM PARAMETRIZACAO_LEI_173_20_ATS ATS
                                          WHERE ATS.FK_PARAMETRIZACAO = (SELECT PK_ID FROM PARAMETRIZACAO_LEI_173_20))
                      AND (HFT.dtInicioPeriodo BETWEEN '{dtInicio.ToString("yyyy-MM-dd")}' AND '{dtFim.ToString("yyyy-MM-dd")}' OR 
                           HFT.dtFimPeriodo BETWEEN '{dtInicio.ToString("yyyy-MM-dd")}' AND '{dtFim.ToString("yyyy-MM-dd")}' OR
                          (HFT.dtInicioPeriodo < '{dtInicio.ToString("yyyy-MM-dd")}' AND HFT.dtFimPeriodo > '{dtFim.ToString("yyyy-MM-dd")}') OR
                           HFT.dtFechamento BETWEEN '{dtInicio.ToString("yyyy-MM-dd")}' AND '{dtFim.ToString("yyyy-MM-dd")}'
                          )
                      AND (FUN.dtRescisao IS NULL OR FUN.dtRescisao BETWEEN '{inicioMesRef.ToString("yyyy-MM-dd")}' AND '{fimMesRef.ToString("yyyy-MM-dd")}')
                      AND not exists(Select 1 from HISTORICOFAIXATEMPOCONCESSAO HFTC
      		                         where HFTC.cdMatricula = HFT.cdMatricula
				                       and HFTC.sqContrato = HFT.sqContrato
				                       and HFTC.dtInicioPeriodo = HFT.dtInicioPeriodo
				                       and HFTC.cdFaixa = HFT.cdFaixa) 
                      AND NOT EXISTS(SELECT RF.* FROM HISTORICO_TEMPO_SERVICO_REVERSAO R
					                    INNER JOIN HISTORICO_TEMPO_SERVICO_REV_FAIXA RF ON RF.FK_HISTORICO_TEMPO_SERVICO_REVERSAO = R.PKID
				                     WHERE R.cd_Matricula = hft.cdMatricula
				                       AND R.SQ_CONTRATO = hft.sqContrato
				                       AND RF.CD_FAIXA = HFT.cdFaixa)
                    ", TipoExecucao.PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC, sncQuery)

			Dim count As Integer = 0

			While Not sncQuery.EOF

				count += 1

				' The progress message shows the current position against RecordCount, for example
				' 3/40.
				Me.MensagemProcessamento = $" ({count}/{sncQuery.RecordCount}) -> Atualizando Suspensão de Benefício por Tempo de Serviço conforme Lei Complementar 173/20)"

				Dim prorrogacao As New ProrrogacaoTempoServico(False)
				prorrogacao.SuspenderBeneficioTempoServicoLei173_20(glbDtRef, sncQuery("cdMatricula").Value, sncQuery("sqContrato").Value, False)

				sncQuery.MoveNext()
			End While

		Catch ex As Exception
			' Any failure in the query or in a suspension call is rethrown wrapped in this
			' message, with the original kept as the inner exception.
			Throw New Exception("Não foi possível obter a parametrização lei 173/20", ex)
		Finally
			If sncQuery IsNot Nothing Then
				sncQuery.Close()
			End If
		End Try

	End Sub

End Class
