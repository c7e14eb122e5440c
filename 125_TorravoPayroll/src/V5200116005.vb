' Reapplies the time-of-service benefit suspension at glbDtRef for each employee and contract that
' has more than one HISTORICO_TEMPO_SERVICO_REVERSAO row with CD_TIPO_MOVIMENTO 4. The distinct
' pairs are read once, and the suspension then runs for each pair while progress goes to
' MensagemProcessamento.
Imports VBLibrary
Imports VBLibrary.modDatabase

Public Class V5200116005
	Inherits clsVersaoBase

	Public Sub New()
		MyBase.New()

	End Sub

	Public Overrides Sub AtualizarGPG()
	End Sub

	Public Overrides Sub AtualizarBaseEmpresa()
		Call CorrigirSuspensaoATSLei173_2020()
	End Sub

	Public Sub CorrigirSuspensaoATSLei173_2020()

		Dim sncQuery As DAORecordset = Nothing

		funConsultaSQLEx("
SELECT DISTINCT
	A.cd_Matricula,
	A.sq_Contrato
FROM HISTORICO_TEMPO_SERVICO_REVERSAO A
WHERE A.CD_TIPO_MOVIMENTO = 4
  AND (SELECT COUNT(CD_MATRICULA) 
       FROM HISTORICO_TEMPO_SERVICO_REVERSAO X
	   WHERE X.CD_TIPO_MOVIMENTO = 4
	     AND X.CD_MATRICULA = A.CD_MATRICULA
		 AND X.SQ_CONTRATO = A.SQ_CONTRATO) > 1
", TipoExecucao.PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC, sncQuery)

		While Not sncQuery.EOF
			Me.MensagemProcessamento = String.Format("Atualizando Suspensão de Benefício por Tempo de Serviço conforme Lei Complementar 173/20 ({0}-{1})", sncQuery("cd_Matricula").Value, sncQuery("sq_Contrato").Value)

			' A new ProrrogacaoTempoServico is built for every employee, so each call starts from
			' a fresh instance.
			Dim prorrogacao As New ProrrogacaoTempoServico(False)
			prorrogacao.SuspenderBeneficioTempoServicoLei173_20(glbDtRef, sncQuery("cd_Matricula").Value, sncQuery("sq_Contrato").Value, False)

			sncQuery.MoveNext()
		End While

		If sncQuery IsNot Nothing Then
			sncQuery.Close()
		End If

	End Sub

End Class
