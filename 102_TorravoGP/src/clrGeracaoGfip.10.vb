Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Enums
Imports VBLibrary.VB6Functions.VB6ConstantDeclarations
Imports VBLibrary.VB6Functions.VB6Files
Imports SULibrary

Partial Public Class clrGeracaoGfip
	Inherits SULibrary.SUControlador

	Public WithEvents fraRecolhimentoFGTS As SUControls.ISUFrame
	Public WithEvents fraRecolhimentoPrevidencia As SUControls.ISUFrame
	Public WithEvents fraEspecifico As SUControls.ISUFrame

	'Rotina para obter o valor bruto dos pagamentos efetuados
	'a produtores rurais no mês informado.
	Public Function funRetornaValorProdutorRural(cdProdutor As Object, PmesProducao As Object, PanoProducao As Object) As Decimal

		funRetornaValorProdutorRural = 0

		' Sums the gross payments of every entity flagged inProdutorRural = -1 in the given month
		' and year.
		glbSQL = "Select vlBruto ,ENTIDADEEXTERNA.inProdutorRural "
		glbSQL = glbSQL & " From ENTIDADEEXTERNA, ENTIDADEEXTERNAPAGAMENTO"
		' Val(x & "") turns Null or empty into 0. Month 0 never matches, so such input returns 0.
		glbSQL = glbSQL & " WHERE ENTIDADEEXTERNA.cdEntidade = ENTIDADEEXTERNAPAGAMENTO.cdEntidade" & " And ENTIDADEEXTERNA.inProdutorRural = - 1 And month(EntidadeExternaPagamento.dtPagamento)= " & Val(PmesProducao & "")
		glbSQL = glbSQL & " And year(EntidadeExternaPagamento.dtPagamento)= " & Val(PanoProducao & "")
		' A failure to open the recordset and an empty result both return 0, so callers cannot
		' tell them apart.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.CSOpenForwardOnly, glbPlataforma, snpWork) Then
			' Erro ao criar/abrir recordset
			funRetornaValorProdutorRural = 0
			Exit Function
		ElseIf snpWork.EOF Then
			funRetornaValorProdutorRural = 0
			Exit Function
		End If

		Dim auxVlBruto As Decimal

		auxVlBruto = 0

		snpWork.MoveFirst()

		Do Until snpWork.EOF
			auxVlBruto = auxVlBruto + snpWork("vlBruto").Value

			snpWork.MoveNext()

		Loop

		funRetornaValorProdutorRural = auxVlBruto

		snpWork.Close()

	End Function

	Private Function funEfetuaManutencaoCompetencia() As Boolean

		Dim LocCmd As String = ""
		Dim clsGeracaoAnterior As SULibrary.clsContainer
		Dim LocMsg As String = ""

		funEfetuaManutencaoCompetencia = False

		' The mask text is MM/YYYY, so the "01/" prefix gives the first day of the competence
		' month.
		If chkCompetencia13.Value <> 1 Then
			If Not VerificaCalculoFechadoData(0, "01/" & mskdtCompetencia.FormattedText, -1, 9) Then
				supSMsgBox("O Cálculo deve estar Fechado.", 48)
				Exit Function
			End If
		End If

		' Only rows with FL_SITUACAO = 0 are considered as the earlier generation.
		LocCmd = "Select TOP 1 * FROM (Select * FROM SEFIP_HISTORICO_COMPETENCIA WHERE FL_SITUACAO = " & 0 & ") As SEFIP_HISTORICO_COMPETENCIA "

		' Ano/Mês/13 Salário/Retificadora da competência da Geração
		LocCmd = LocCmd & " WHERE NR_ANO_COMPETENCIA = " & Right(mskdtCompetencia.FormattedText, 4)
		LocCmd = LocCmd & " And NR_MES_COMPETENCIA = " & Left(mskdtCompetencia.FormattedText, 2)
		LocCmd = LocCmd & " And FL_COMPETENCIA_13 = "
		If optTipoSEFIP0.Value Then
			' Se for normal a flag de 13. deve ser a que foi informada
			If chkCompetencia13.Value = 1 Then
				LocCmd = LocCmd & "-1"
			Else
				LocCmd = LocCmd & "0"
			End If
		ElseIf optTipoSEFIP1.Value Then
			' Se for retificadora, tem que ficar 0 apenas para verificar a ultima retificadora
			LocCmd = LocCmd & "0 "
		End If

		' Val of an empty mask gives 0, so a normal return matches NR_RETIFICADORA = 0.
		LocCmd = LocCmd & " And NR_RETIFICADORA = " & Val(mskNrRetificadora.Text)

		clsGeracaoAnterior = New SULibrary.clsContainer

		CarregaSQL_GPEmpresa(LocCmd, clsGeracaoAnterior)
		If Not clsGeracaoAnterior.EOF Then

			'Armazena as datas da geração anterior
			glfDtGeracao = clsGeracaoAnterior.FieldByName("dt_geracao").AsDate
			' A missing update date is stored as Null6 so the IsNull test below tells "generated
			' only" from "generated and updated".
			If IsNullOrEmpty(clsGeracaoAnterior.FieldByName("dt_atualizacao").Value) Then
				glfDtAtualizacao = VBLibrary.VB6VariantMethods.Null6
			Else
				glfDtAtualizacao = clsGeracaoAnterior.FieldByName("dt_atualizacao").AsDate
			End If

			clsGeracaoAnterior = Nothing

			'Se foi gerado e não foi atualizado.
			If IsNull(glfDtAtualizacao) Then

				' A 13th-salary competence skipped the closed-calculation check on entry. Here
				' Generate still depends on it.
				sbbButtonBar.Buttons.Item("Gera").Enabled = VerificaCalculoFechadoData(0, "01/" & mskdtCompetencia.FormattedText, -1, 9)  'Libera o Botão de Gera
				sbbButtonBar.Buttons.Item("Atualiza").Enabled = True  'Libera o Botão de Atualiza
				sbbButtonBar.Buttons.Item("Exclui").Enabled = funIdHabilitaExcluiCompetenciaSEFIP()

				'Se esta no regime de agrupadora
				If LocEstaAgrupada = True Then

					' This must follow the lines above, because grouped mode overrides any
					' enabling already done.
					sbbButtonBar.Buttons.Item("Gera").Enabled = False
					sbbButtonBar.Buttons.Item("Atualiza").Enabled = False

				End If

			Else

				' Already updated: a new generation is allowed, but a second update is not.
				sbbButtonBar.Buttons.Item("Gera").Enabled = True  'Libera o Botão de Gera
				sbbButtonBar.Buttons.Item("Atualiza").Enabled = False  'Desabilita o Botão de Atualiza
				sbbButtonBar.Buttons.Item("Exclui").Enabled = funIdHabilitaExcluiCompetenciaSEFIP()

			End If

			'Não foi geração
		Else

			clsGeracaoAnterior = Nothing
			' Verifica se existe Competencia em Aberto para atualizar, para não confundir não pode ter duas competências para atualizar de uma
			' mesma competência de cálculo.
			If funExisteCompetenciaParaAtualizar(LocMsg) Then
				supSMsgBox(LocMsg, 48)
				Exit Function
			End If

			' Verifica se existe algum cálculo sem retificação
			If funExisteCalculoCompSemRetificacao(LocMsg) Then
				supSMsgBox(LocMsg, 48)
				Exit Function
			End If

			If optTipoSEFIP1.Value = True Then
				' Para cada competencia, valida com as competencias anteriores
				If funValidaNovaRetificacao(LocMsg) = False Then

					supSMsgBox(LocMsg, 48)
					Exit Function

				End If
			End If

			' For a 13th-salary competence Generate stays enabled. Otherwise it needs the
			' calculation closed.
			sbbButtonBar.Buttons.Item("Gera").Enabled = True  'Libera o Botão de Gera
			If chkCompetencia13.Value = 0 Then
				sbbButtonBar.Buttons.Item("Gera").Enabled = VerificaCalculoFechadoData(0, "01/" & mskdtCompetencia.FormattedText, -1, 9)
			End If
			sbbButtonBar.Buttons.Item("Atualiza").Enabled = False  'Desabilita o Botão de Atualiza
			sbbButtonBar.Buttons.Item("Exclui").Enabled = False  'Desabilita o Botão de Exclui

		End If

		' Reached only after the checks pass. Type and correction number are locked so they cannot
		' drift from the values the query used.
		optTipoSEFIP0.Enabled = False
		optTipoSEFIP1.Enabled = False

		mskNrRetificadora.Enabled = False

		fraRecolhimentoFGTS.Enabled = True
		fraRecolhimentoPrevidencia.Enabled = True

		fraEspecifico.Enabled = True

		' True only when every check passed and the buttons were set.
		funEfetuaManutencaoCompetencia = True

	End Function

	Private Function funRetornaSQLVerificacaoRetificadora() As String
		'^Description: Subrotina que encapsula a condicao de verificação se o funcionário evoluiu antes na fichafinanceira e depois fez adiantamento e solicitou apenas um cálculo complementar
		'^End Description

		funRetornaSQLVerificacaoRetificadora = ""

		Try

			' Yields -1 when the employee has a type 10 calculation with the current complementary
			' habilitation, or a type 2 calculation tied to a termination in this competence, that
			' no other open competence has already generated. The caller must supply the
			' SelecaoFuncionarios alias. glfnmBancoEmpresaAgrupadora,
			' glffk_SEFIP_Historico_Competencia and glfcdEmpresa must be loaded before this text
			' is built.
			funRetornaSQLVerificacaoRetificadora = " Case When EXISTS (" & ' cria SQL que verifica se tem cálculo
				" Select " & ' Cria uma tabela virtual com as movimentações
				"   *" &
				" FROM" &
				"   (Select" &
				"      Fichafinanceiramatricula.Cdmatricula," &
				"      Fichafinanceiramatricula.Sqcontrato," &
				"      Fichafinanceiramatricula.Tpcalculo," &
				"      Fichafinanceiramatricula.Dtcompetencia," &
				"      Fichafinanceiramatricula.Sqhabilitacao" &
				"    FROM" &
				"      (Select" &
				"         Cdmatricula," &
				"         Sqcontrato," &
				"         Dtcompetencia," &
				"         Tpcalculo," &
				"         Sqhabilitacao" &
				"       FROM" &
				"         Fichafinanceira" &
				"      WHERE  Cdmatricula = SelecaoFuncionarios.cdMatricula " &
				"          And Sqcontrato = SelecaoFuncionarios.sqContrato " &
				"          And  Dtcompetencia = " & funSQLAjustaData("01/" & mskdtCompetencia.FormattedText) & ' Movimentações que estão nesta competência para este funcionário
				"          And Sqhabilitacao > 0" & ' Que já estão definitivamente gravadas no controle de versão
				"          And (Tpcalculo = " & 10 & ' Ou então Olha a 13. Salário ...
				"               And Sqhabilitacao = " & glfsqHabilitacaoCalcComplementar &
				"              ) " &
				"       UNION" & ' Uni com outra tabela virtual com as movimentações da rescisão complementar
				"                        Select" &
				"                          Fichafinanceira.Cdmatricula," &
				"                          Fichafinanceira.Sqcontrato," &
				"                          Cast (Cast (Month (Historicorescisao.Dtrescisao) As VARCHAR (2)) + " &
				"                                '/01/' + " &
				"                                Cast (Year (Historicorescisao.Dtrescisao) AS VARCHAR (4)) AS DATETIME) " &
				"                                AS Dtcompetencia," &
				"                          Fichafinanceira.Tpcalculo," &
				"                          1                                                                                                                                                  AS Sqhabilitacao" &
				"                        FROM" &
				"                          Fichafinanceira" &
				"                          INNER JOIN (SELECT" &
				"                                        Historicorescisaotemp.Cdmatricula," &
				"                                        Historicorescisaotemp.Sqcontrato," &
				"                                        Historicorescisaotemp.Dtrescisao" &
				"                                      FROM" &
				"                                        Historicorescisao AS Historicorescisaotemp" &
				"                                      WHERE  Cast (Cast (Month (Historicorescisaotemp.Dtrescisao) AS VARCHAR (2)) + " &
				"                                                        '/01/' + " &
				"                                                        Cast (Year (Historicorescisaotemp.Dtrescisao) AS VARCHAR (4)" &
				"                                             ) AS DATETIME) = " & funSQLAjustaData("01/" & mskdtCompetencia.FormattedText) &
				"                                      ) AS Historicorescisao" &
				"                            ON Historicorescisao.Cdmatricula = Fichafinanceira.Cdmatricula" &
				"                               AND Historicorescisao.Sqcontrato = Fichafinanceira.Sqcontrato" &
				"                          INNER JOIN (SELECT" &
				"                                        *" &
				"                                      FROM" &
				"                                        Historico_rescisao_comp" &
				"                                      WHERE  Fl_pagto_movimentacao_v3 = 0 and IN_OPCAO_CALCULO <> 4 " &
				"                                      ) AS Historico_rescisao_comp " & ' Obrigatoriamente deve existir um complementar
				"                            ON Historico_rescisao_comp.Cd_matricula = Fichafinanceira.Cdmatricula" &
				"                               AND Historico_rescisao_comp.Sq_contrato = Fichafinanceira.Sqcontrato" &
				"                               AND Historico_rescisao_comp.Nr_ano_competencia = Year (Fichafinanceira.Dtcompetencia)" &
				"                               AND Historico_rescisao_comp.Nr_mes_competencia = Month (Fichafinanceira.Dtcompetencia)" &
				"                        WHERE  Fichafinanceira.Sqhabilitacao > 0" &
				"                           AND Fichafinanceira.Dtcompetencia >= " & funSQLAjustaData("01/" & mskdtCompetencia.FormattedText) &
				"                           AND Fichafinanceira.Tpcalculo = " & 2 &
				"                           AND Fichafinanceira.Cdmatricula = Selecaofuncionarios.Cdmatricula" &
				"                           AND Fichafinanceira.Sqcontrato = Selecaofuncionarios.Sqcontrato" &
				") AS Fichafinanceiramatricula" &
				"    GROUP BY" &
				"     Fichafinanceiramatricula.Cdmatricula," &
				"     Fichafinanceiramatricula.Sqcontrato," &
				"     Fichafinanceiramatricula.Dtcompetencia," &
				"     Fichafinanceiramatricula.Tpcalculo," &
				"     Fichafinanceiramatricula.Sqhabilitacao" &
				" ) AS Matriculacalculocomplementar " &
				" WHERE  NOT EXISTS (SELECT" & ' Verifica se existe cálculo por competência para ser efetuado na Retificadora
				"                      Sefipmovimento.Cdmatricula," &
				"                      Sefipmovimento.Sqcontrato," &
				"                      Sefip_historico_competencia_ficha_comp.Tp_calculo," &
				"                      Sefip_historico_competencia_ficha_comp.Sq_habilitacao" &
				"                    FROM" &
				"                      " & glfnmBancoEmpresaAgrupadora & ".dbo.Sefip_historico_competencia_ficha_comp AS Sefip_historico_competencia_ficha_comp" &
				"                      " &
				"                      INNER JOIN " & glfnmBancoEmpresaAgrupadora & ".Dbo.Sefipmovimento AS SEFIPMovimento " &
				"                        ON SEFIPMovimento.Pkid = Sefip_historico_competencia_ficha_comp.Fk_Sefipmovimento" &
				"                      " &
				"                      INNER JOIN (SELECT * FROM " & glfnmBancoEmpresaAgrupadora & ".Dbo.Sefip_historico_competencia " &
				"                                  WHERE PKID <> " & glffk_SEFIP_Historico_Competencia &
				"                                    AND FL_SITUACAO = " & 0 &
				"                                 ) AS Sefip_historico_competencia" &
				"                        ON Sefip_historico_competencia.Pkid = SEFIPMovimento.Fk_sefip_historico_competencia" &
				"                      " &
				"                      INNER JOIN (select * from " & glfnmBancoEmpresaAgrupadora &
				"                                 .Dbo.Sefip_historico_competencia_empresa where CD_EMPRESA = " & glfcdEmpresa &
				"                                 )  AS Sefip_historico_competencia_empresa" &
				"                        ON Sefip_historico_competencia_empresa.Fk_sefip_historico_competencia = Sefip_historico_competencia.Pkid" &
				"                           AND Sefip_historico_competencia_empresa.Pkid = Sefipmovimento.Fk_sefip_historico_competencia_empresa" &
				"                           " &
				"                    WHERE  Sefipmovimento.Cdmatricula = Matriculacalculocomplementar.Cdmatricula" &
				"                       AND Sefipmovimento.Sqcontrato = Matriculacalculocomplementar.Sqcontrato" &
				"                       AND Sefip_historico_competencia.Nr_ano_competencia = Year(Matriculacalculocomplementar.Dtcompetencia)" &
				"                       AND Sefip_historico_competencia.Nr_mes_competencia = Month(Matriculacalculocomplementar.Dtcompetencia)" &
				"                       AND Sefip_historico_competencia_ficha_comp.Tp_calculo = Matriculacalculocomplementar.Tpcalculo" &
				"                       AND CASE WHEN Sefip_historico_competencia_ficha_comp.Tp_calculo = " & 10 &
				"                           THEN Sefip_historico_competencia_empresa.SQ_HABILITACAO_FOLHA_COMPLEMENTAR " &
				"                           ELSE Sefip_historico_competencia_ficha_comp.SQ_HABILITACAO " &
				"                           END = " &
				"                           CASE WHEN Matriculacalculocomplementar.Tpcalculo = " & 10 &
				"                           THEN Matriculacalculocomplementar.sqHabilitacao " &
				"                           ELSE 1 " &
				"                           END " &
				"                   )" &
				") THEN -1 " &
				"  ELSE 0 " &
				"  END "

		Catch ex As Exception

			' On error the message is shown and an empty string is returned, so callers get no
			' CASE fragment.
			supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

		End Try

	End Function

	Private Sub subBuscaCdMovimentacao32()
		'^Description: Carrega o código de movimentação de afastamento para colocar no Layout, se o funcionário estiver em rescisão, nessa competência.
		'^End Description

		Dim Lt__Recordset As VBLibrary.DAORecordset
		Dim LocRS As VBLibrary.DAORecordset

		'Busca o código de desligamento para pegar o código da movimentação.
		If IsDate(snpFuncionario("dtRescisao").Value) Then
			' And binds tighter than Or, so this reads as: termination on or before the first day
			' of the competence, or, for a correction, termination in the same or an earlier
			' year-month.
			If VBLibrary.VB6Methods.CDate6(snpFuncionario("dtRescisao").Value) <= VBLibrary.VB6Methods.CDate6("01/" & mskdtCompetencia.FormattedText) Or optTipoSEFIP1.Value And VBLibrary.VB6Methods.Format6(snpFuncionario("dtRescisao").Value, "YYYYMM", 0, 0) <= VBLibrary.VB6Methods.Format6(mskdtCompetencia.FormattedText, "YYYYMM", 0, 0) Then

				' Busca o código de desligamento do funcionário.
				glbSQL = "SELECT TOP 1 * FROM HistoricoRescisao "
				glbSQL = glbSQL & "WHERE  HistoricoRescisao.cdMatricula = " & snpFuncionario("cdMatricula").Value
				glbSQL = glbSQL & " AND  HistoricoRescisao.sqContrato = " & snpFuncionario("Sqcontrato").Value

				' Not of a successful result is False, which compares equal to 0, so this branch
				' runs only when the recordset was opened.
				If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.CSOpenForwardOnly, glbPlataforma, Lt__Recordset)) = 0 Then

					'Verifica se retornou o histórico de rescisão.
					If Not Lt__Recordset.EOF Then

						glbSQL = "SELECT TOP 1 * FROM IntervaloDesligamento "
						glbSQL = glbSQL & "WHERE  cdDesligamento = " & Lt__Recordset("cdDesligamento").Value
						' The two negated tests keep the interval where vlmesesminimo <=
						' NrMesesServico <= vlmesesmaximo, both ends inclusive: with bounds 12 and
						' 24, both 12 and 24 months match. A NULL bound makes the test unknown, so
						' that row is skipped.
						glbSQL = glbSQL & " and not vlmesesminimo > " & Lt__Recordset("NrMesesServico").Value
						glbSQL = glbSQL & " and not vlmesesmaximo < " & Lt__Recordset("NrMesesServico").Value

						If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.CSOpenForwardOnly, glbPlataforma, LocRS) Then
							Return
						End If

						' The movement fields are set only when a matching interval exists.
						' Otherwise they keep whatever they held before.
						If Not LocRS.EOF Then
							LocCdMovimentacao = UCase(Trim(LocRS("CdMovimentacaoFgts").Value))
							' The date comes from the termination history, not from
							' snpFuncionario.
							LocDtMovimentacao = Lt__Recordset("dtRescisao").Value
							LocInRecolheGRFP = Lt__Recordset("InRecolheGRFP").Value
						End If

						LocRS.Close()
					End If

					Lt__Recordset.Close()

				End If

			End If
		End If

	End Sub

	Private Sub subCarregaLayout()
		'^Description: Esta subrotina carrega os layouts do arquivo.
		'^End Description

		AtualizaSEFIPLayout()

		' Every record type is loaded for layout 1, matching the glfcdLayout value set afterwards.
		CarregaLayout(1, 0)
		CarregaLayout(1, 10)
		CarregaLayout(1, 12)
		CarregaLayout(1, 13)
		CarregaLayout(1, 14)
		CarregaLayout(1, 20)
		CarregaLayout(1, 21)
		CarregaLayout(1, 30)
		CarregaLayout(1, 32)

		' Set only after all the record types above have been loaded.
		glfcdLayout = 1

	End Sub

	' Carrega na variável Global os PKIds da criação do registro das
	' Competências conjunta e individualizada para a empresa de cálculo.
	Private Sub subCarregaPKIDsCompetencias()

		' Carrega o PKID Criador da geração conjunta/individualizada
		glffk_SEFIP_Historico_Competencia = funCriaRetornafkCompetencia()
		' Carrega o PKID da empresa
		funRetornafkCompetenciaEmpresa(0)
		' Carrega o PKID da GERAÇÃO
		glfpkGeracaoAnterior = funRetornapkGeracaoAnterior()

	End Sub
End Class
