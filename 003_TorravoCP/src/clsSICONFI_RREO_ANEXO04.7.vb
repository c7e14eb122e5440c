' Builds one annex of the RREO report for a unit and a month range, choosing the calculation by
' the fiscal year in glbExercicio. Every parameter is first copied into shared glf fields, the
' layout settings are read from ConfiguracaoRelatorio, and then control goes to one of four paths.
' For 2020 onward, 2018 to 2019, and 2017, the work is handed to a separate printing routine; on
' the two newer paths the containers it fills are copied back to the caller through the ByRef
' parameters. For earlier years this method runs the queries itself. It accumulates receipts,
' deductions, expenses, pension-fund slots and balance-sheet groups into numbered arrays, then
' prints with the 2015 or the 2009 layout. The printing routines take no arguments, so the glf
' fields and arrays are the only channel between this method and them.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class clsSICONFI_RREO_ANEXO04


	''' <summary>
	''' The container parameters work in two directions. Before 2018 the receipt, expense,
	''' contribution, reserve, asset and intra containers are stored into shared fields, and only
	''' when the receipts container is not Nothing. From 2018 on, the ByRef parameters are
	''' overwritten with the containers the printing routine produced. parChkMilharesValues = 1
	''' switches output to thousands. On the pre-2017 path, parIDRPPS = False skips every query.
	''' parUGRPPS is a comma-separated unit list that is inserted directly into IN clauses.
	''' </summary>
	Sub GerarRelatorio(parCdRelatorio As Short, parCdUG As Short, pardtMesInicial As Short, pardtMesFinal As Short, parIDRPPS As Boolean, parUGRPPS As String, parChkMilharesValues As Short, parDsMeCaption As String, parGeracaoRelatorio As String, Optional ByRef parClsReceitasOrcamentarias As SULibrary.clsContainer = Nothing, Optional ByRef parClsDespesasOrcamentarias As SULibrary.clsContainer = Nothing, Optional ByRef parClsAportes As SULibrary.clsContainer = Nothing, Optional ByRef parClsReservas As SULibrary.clsContainer = Nothing, Optional ByRef parClsBens As SULibrary.clsContainer = Nothing, Optional ByRef parClsReceitasIntra As SULibrary.clsContainer = Nothing, Optional ByRef parClsDespesasIntra As SULibrary.clsContainer = Nothing, Optional ByRef parClsResultadoPrevidenciarioPP As SULibrary.clsContainer = Nothing, Optional ByRef parClsArrecadadoExAnt As SULibrary.clsContainer = Nothing, Optional ByRef parClsResultadoPrevidenciarioPF As SULibrary.clsContainer = Nothing, Optional ByRef parClsAportesPF As SULibrary.clsContainer = Nothing, Optional ByRef parClsReceitasAdm As SULibrary.clsContainer = Nothing, Optional ByRef parClsDespesasAdm As SULibrary.clsContainer = Nothing, Optional ByRef parClsResultadoPrevidenciarioAdm As SULibrary.clsContainer = Nothing, Optional ByRef parClsReceitasPrev As SULibrary.clsContainer = Nothing, Optional ByRef parClsDespesasPrev As SULibrary.clsContainer = Nothing, Optional ByRef parClsResultadoPrevidenciarioPrev As SULibrary.clsContainer = Nothing, Optional ByRef parClsBensDireitosFundoReparticao As SULibrary.clsContainer = Nothing, Optional ByRef parClsBensDireitosAdministracao As SULibrary.clsContainer = Nothing, Optional parCaminhoSistema As String = "")

		Dim rsPlano As VBLibrary.DAORecordset
		Dim rsMovimento As VBLibrary.DAORecordset
		Dim rsMovimentoAnt As VBLibrary.DAORecordset
		Dim rsSaldos As VBLibrary.DAORecordset
		Dim rsAcordo As VBLibrary.DAORecordset
		Dim rsCorrecao As VBLibrary.DAORecordset

		Dim vCodigos() As Object
		Dim Ln As Short
		Dim SomaMovimento As Decimal
		Dim vlEmpenhadoLiquido_AteMesAtual As Decimal
		' Its SqlPrevisao, SqlPrevisaoReceitaComDeducaoEstorno and
		' SqlDeducaoComPrevisaoReceitaEstorno properties supply SQL condition text that is spliced
		' into the per-row receipt and deduction sums below.
		Dim objPrevisao As New objPrevisaoOrcamento

		' The printing routines are called without arguments, so these fields are how the report
		' code, period, unit, thousands flag, output mode and system path reach them; they must be
		' set before any routine below runs.
		glfCdRelatorio = parCdRelatorio
		glfDtMesInicial = pardtMesInicial
		glfDtMesFinal = pardtMesFinal
		glfChkMilharesValues = parChkMilharesValues
		glfCdUG = parCdUG
		glfGeracaoRelatorio = parGeracaoRelatorio
		glfCaminhosistema = parCaminhoSistema

		' Only the receipts container is tested for Nothing; the other six are copied as they are,
		' so a caller that passes receipts should pass the rest too. From 2018 on, nothing is read
		' from these parameters.
		If glbExercicio < 2018 Then
			If parClsReceitasOrcamentarias IsNot Nothing Then
				glfReceitas = parClsReceitasOrcamentarias
				glfDespesas = parClsDespesasOrcamentarias
				glfAportes = parClsAportes
				glfReservas = parClsReservas
				glfBens = parClsBens

				glfReceitasIntra = parClsReceitasIntra
				glfDespesasIntra = parClsDespesasIntra
			End If
		End If

		' Defaults are whole currency units with two decimals, and the footer is on. glfValor is
		' the scale factor, 1 here and 1000 in thousands mode, and glfMascaraXLS tracks the
		' spreadsheet format that matches the text mask.
		glfValor = 1
		glfMascara = "####,###,###,##0.00"
		glfMascaraXLS = 3
		glfNrSaltoLinhas = 0
		glfDsComentario1 = "" : glfDsComentario2 = "" : glfDsComentario3 = ""
		glfIdImprimeRodape = "S"
		' In thousands mode the mask loses its decimal places because scaled values are shown as
		' whole thousands.
		If glfChkMilharesValues = 1 Then
			glfValor = 1000
			glfMascara = "####,###,###,##0"
			glfMascaraXLS = 1
		End If
		' Stays 0 unless the final month is 12; only then is fugExercicioEncerradoUG asked, and
		' its result later decides whether the year-end intra-budget query runs.
		Dim ExercicioEncerradoUG As Short = 0
		If glfDtMesFinal = 12 Then
			ExercicioEncerradoUG = fugExercicioEncerradoUG(glfCdUG, "")
		End If

		' glbServico records the starting month, so a run for months 3 to 4 is labelled
		' "Relatório: mes 3".
		glbFuncao = parDsMeCaption
		glbServico = "Relatório: mes " & glfDtMesInicial
		glbSQL = "SELECT * FROM ConfiguracaoRelatorio "
		glbSQL = glbSQL & "WHERE cdRelatorio = " & glfCdRelatorio
		' Every year path sits inside this success branch, so if the configuration query cannot be
		' opened nothing is generated and the ByRef containers are left untouched. If it opens but
		' finds no row, the defaults set above are kept.
		If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.CP_SnapShot, glbPlataforma, rsPlano) Then
			If Not rsPlano.EOF Then
				glfNrSaltoLinhas = rsPlano("nrLinhasSalto").Value
				glfDsComentario1 = rsPlano("dsComentario1").Value
				glfDsComentario2 = rsPlano("dsComentario2").Value
				glfDsComentario3 = rsPlano("dsComentario3").Value
				' The stored flag is compared with enuSimNao.Sim; any other value, including a
				' differently coded yes, prints no footer.
				If rsPlano("idRodape").Value = enuSimNao.Sim Then
					glfIdImprimeRodape = "S"
				Else
					glfIdImprimeRodape = "N"
				End If
			End If
			rsPlano.Close()

			' For 2020 and later the whole annex is produced by sub_ImprimeRelatorio_Anexo4, and
			' the method then only copies out the containers it filled before returning.
			If glbExercicio >= 2020 Then
				sub_ImprimeRelatorio_Anexo4()
				parClsReceitasOrcamentarias = glfReceitas
				parClsDespesasOrcamentarias = glfDespesas
				parClsAportes = glfAportes
				parClsReservas = glfReservas
				parClsBens = glfBens

				parClsResultadoPrevidenciarioPP = glfResultadoPrevidenciarioPP
				parClsArrecadadoExAnt = glfArrecadadoExAnt

				' The intra parameters receive the PF containers on this path, not
				' glfReceitasIntra and glfDespesasIntra, so callers read PF data through
				' parClsReceitasIntra and parClsDespesasIntra.
				parClsReceitasIntra = glfReceitasPF
				parClsDespesasIntra = glfDespesasPF

				parClsResultadoPrevidenciarioPF = glfResultadoPrevidenciarioPF

				parClsAportesPF = glfAportesPF

				parClsReceitasAdm = glfReceitasADM
				parClsDespesasAdm = glfDespesasADM

				parClsResultadoPrevidenciarioAdm = glfResultadoPrevidenciarioADM

				' The separate Prev containers are handed back only for 2021 and later; for 2020
				' those parameters keep whatever the caller passed in.
				If glbExercicio >= 2021 Then
					parClsReceitasPrev = glfReceitasPrev
					parClsDespesasPrev = glfDespesasPrev

					parClsResultadoPrevidenciarioPrev = glfResultadoPrevidenciarioPrev

				End If

				' Likewise, the two asset-and-rights containers are returned only from 2022 on.
				If glbExercicio >= 2022 Then
					parClsBensDireitosFundoReparticao = glfBensDireitosFundoReparticao
					parClsBensDireitosAdministracao = glfBensDireitosAdm

				End If

				Exit Sub

			End If

			' 2018 and 2019 use sub2018_ImprimeRelatorio and return the same containers as above
			' except the Adm, Prev and asset-and-rights ones, which keep the caller's values.
			If glbExercicio >= 2018 Then
				sub2018_ImprimeRelatorio()

				parClsReceitasOrcamentarias = glfReceitas
				parClsDespesasOrcamentarias = glfDespesas
				parClsAportes = glfAportes
				parClsReservas = glfReservas
				parClsBens = glfBens

				parClsResultadoPrevidenciarioPP = glfResultadoPrevidenciarioPP
				parClsArrecadadoExAnt = glfArrecadadoExAnt

				parClsReceitasIntra = glfReceitasPF
				parClsDespesasIntra = glfDespesasPF

				parClsResultadoPrevidenciarioPF = glfResultadoPrevidenciarioPF

				parClsAportesPF = glfAportesPF

				Exit Sub

			Else
				' 2017 prints through sub2017_ImprimeRelatorio and returns no containers.
				If glbExercicio >= 2017 Then
					sub2017_ImprimeRelatorio()

					Exit Sub

				Else

					' Everything below serves years before 2017. Arrays are used from index 1;
					' index 0 is allocated but never filled by the code here.
					ReDim glfTotalGeral(9)
					For glfContador = 1 To 9
						glfTotalGeral(glfContador) = 0
					Next

					' Receipt columns are sized 22 because the receipt mapping below assigns
					' report lines up to 22. The Intra twins receive rows whose first level is 7
					' or 8, and the plain arrays receive levels 1 and 2.
					ReDim vCodigos(22)
					ReDim glfValor1(22)
					ReDim glfValor2(22)
					ReDim glfValor3(22)
					ReDim glfValor4(22)
					ReDim glfValor5(22)
					' These three flags are cleared to False before any receipt row reaches
					' subCarregarDadosDeducao2014.
					ReDim glfValor5jaBuscadoDeducoes(3)
					For glfContador = 1 To 3
						glfValor5jaBuscadoDeducoes(glfContador) = False
					Next
					ReDim glfValor1Intra(22)
					ReDim glfValor2Intra(22)
					ReDim glfValor3Intra(22)
					ReDim glfValor4Intra(22)
					ReDim glfValor5Intra(22)

					For glfContador = 1 To 22
						vCodigos(glfContador) = glfContador
						glfValor1(glfContador) = 0
						glfValor2(glfContador) = 0
						glfValor3(glfContador) = 0
						glfValor4(glfContador) = 0
						glfValor5(glfContador) = 0

						glfValor1Intra(glfContador) = 0
						glfValor2Intra(glfContador) = 0
						glfValor3Intra(glfContador) = 0
						glfValor4Intra(glfContador) = 0
						glfValor5Intra(glfContador) = 0
					Next

					ReDim glfTotalParcial(5)
					' In December glfTotalIntra gets two more slots (9 instead of 7); only slots 1
					' to 5 are zeroed explicitly, the rest start at zero because ReDim without
					' Preserve clears the array.
					If glfDtMesFinal = 12 Then
						ReDim glfTotalIntra(9)
					Else
						ReDim glfTotalIntra(7)
					End If

					For glfContador = 1 To 5
						glfTotalParcial(glfContador) = 0
						glfTotalIntra(glfContador) = 0
					Next

					' RPPS slots 1 to 6 are filled from the budget-expense query and, at year end,
					' from the intra-budget query: slots 1 to 3 for one group of idTipo values, 4
					' to 6 for the rest, each picked by cdConta.
					ReDim glfValor1RPPS(9)
					ReDim glfValor2RPPS(9)

					ReDim glfValorRPPSAnt(9)
					ReDim glfValorIntraAnt(9)
					For glfContador = 1 To 9
						glfValor1RPPS(glfContador) = 0
						glfValor2RPPS(glfContador) = 0
						glfValorRPPSAnt(glfContador) = 0
						glfValorIntraAnt(glfContador) = 0
					Next
					ReDim glfValor1DIntra(9)
					ReDim glfValor2DIntra(9)
					ReDim glfValor3DIntra(9)
					ReDim glfValor4DIntra(9)
					ReDim glfValor5DIntra(9)
					ReDim glfValor8DIntra(9)
					ReDim glfValor9DIntra(9)
					ReDim glfValor1D(9)
					ReDim glfValor2D(9)
					ReDim glfValor3D(9)
					ReDim glfValor4D(9)
					ReDim glfValor5D(9)
					ReDim glfValor8D(9)
					ReDim glfValor9D(9)
					' The columns for unprocessed amounts, 6 and 7, exist only when the final
					' month is 12. Every read and write of them below is guarded by the same test,
					' and any new use must be guarded too or it will index a Nothing array.
					If glfDtMesFinal = 12 Then
						ReDim glfValor6D(9)
						ReDim glfValor7D(9)
						ReDim glfValor6DIntra(9)
						ReDim glfValor7DIntra(9)
						ReDim glfValor8D(9)
						ReDim glfValor9D(9)
					End If
					ReDim glfTotalParcial(9)

					For glfContador = 1 To 9
						glfValor1D(glfContador) = 0
						glfValor2D(glfContador) = 0
						glfValor3D(glfContador) = 0
						glfValor4D(glfContador) = 0
						glfValor5D(glfContador) = 0
						glfValor8D(glfContador) = 0
						glfValor9D(glfContador) = 0

						glfValor1DIntra(glfContador) = 0
						glfValor2DIntra(glfContador) = 0
						glfValor3DIntra(glfContador) = 0
						glfValor4DIntra(glfContador) = 0
						glfValor5DIntra(glfContador) = 0
						glfValor8DIntra(glfContador) = 0
						glfValor9DIntra(glfContador) = 0

						If glfDtMesFinal = 12 Then
							'Os totais de não processados foram para a coluna de 7, 8, 9 e 10 devido a mudanças no modelo
							glfValor6D(glfContador) = 0
							glfValor7D(glfContador) = 0
							glfValor6DIntra(glfContador) = 0
							glfValor7DIntra(glfContador) = 0
						End If
					Next
					glfTotalParcial(1) = 0
					glfTotalParcial(2) = 0
					glfTotalParcial(3) = 0
					glfTotalParcial(4) = 0
					glfTotalParcial(5) = 0
					glfTotalParcial(6) = 0
					glfTotalParcial(7) = 0
					glfTotalParcial(8) = 0
					glfTotalParcial(9) = 0
					Dim vCk(100) As Integer
					For glfContador = 1 To 100
						vCk(glfContador) = 0
					Next

					' glfDescricao and the three F columns hold the balance-sheet groups filled
					' near the end: cash, bank accounts, investments and other assets in slots 1
					' to 4.
					VBLibrary.VB6ArrayMethods.Redim6(glfDescricao, 0, 5)
					ReDim glfValor1F(5)
					ReDim glfValor2F(5)
					ReDim glfValor3F(5)

					For glfContador = 1 To 5
						glfValor1F(glfContador) = 0
						glfValor2F(glfContador) = 0
						glfValor3F(glfContador) = 0
						glfDescricao(glfContador).Value = ""
					Next
					' Slots 1 to 4 get keys 10, 20, 30 and 40; slot 5 stays 0.
					ReDim glfDescricaoChaves(5)
					glfDescricaoChaves(1) = 10
					glfDescricaoChaves(2) = 20
					glfDescricaoChaves(3) = 30
					glfDescricaoChaves(4) = 40

					' When the run is not for the pension fund, the 2009 layout prints straight
					' from the freshly zeroed arrays and none of the queries below run.
					If Not parIDRPPS Then
						subImprimeRelatorio2009()
					Else
						'Pega o total das receitas

						glbSQL = FunMontaSQLAnexo5RREO(enuTipoRREO.Receitas, CInt(glfCdUG), parUGRPPS, glfDtMesInicial, glfDtMesFinal)

						' From 2015 the deduction columns are removed from the generated receipt
						' SQL by plain text replacement. This works only while
						' FunMontaSQLAnexo5RREO emits exactly these strings, spaces included;
						' otherwise Replace changes nothing and deductions stay netted into the
						' sums.
						If glbExercicio >= 2015 Then
							glbSQL = Replace(glbSQL, "+ vlDedRenuncia + vlDedRestituicao + vlDedDescontoConcedido + vlDedCompensacao + vlDedOutrasDeducoes + vlDedFUNDEB + vlDedRetificacao", "")
							glbSQL = Replace(glbSQL, "+ vlPrevDedRenuncia + vlPrevDedRestituicao + vlPrevDedDescontoConcedido + vlPrevDedCompensacao + vlPrevDedOutrasDeducoes + vlPrevDedFUNDEB + vlPrevDedRetificacao", "")
						End If

						' A query that cannot be opened ends the whole method here without
						' printing.
						If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CP_SnapShot, glbPlataforma, rsMovimento) Then Exit Sub
						While Not rsMovimento.EOF
							' Cancelling only leaves this loop; the deduction, expense and balance
							' queries and the printing still run with partial totals.
							If glbRelatorioCancelado Then Exit While

							If rsMovimento("Nivel1").Value = 1 Or rsMovimento("Nivel1").Value = 2 Then
								If rsMovimento("Nivel1").Value = 1 And rsMovimento("Nivel2").Value = 2 And rsMovimento("Nivel3").Value = 1 And rsMovimento("Nivel4").Value = 0 And rsMovimento("Nivel5").Value = 29 Then
									If rsMovimento("Nivel6").Value = 1 Or rsMovimento("Nivel6").Value = 2 Or rsMovimento("Nivel6").Value = 3 Or rsMovimento("Nivel6").Value = 4 Or rsMovimento("Nivel6").Value = 5 Or rsMovimento("Nivel6").Value = 6 Then
										'OUTROS ADICIONAIS - Juros, Multas, Outros
										If rsMovimento("Nivel6").Value = 1 Then
											Ln = 5
										ElseIf rsMovimento("Nivel6").Value = 3 Then
											Ln = 5
										ElseIf rsMovimento("Nivel6").Value = 5 Then
											Ln = 5
										End If
									ElseIf rsMovimento("Nivel6").Value = 7 Then
										Ln = 2
									ElseIf rsMovimento("Nivel6").Value = 9 Then
										Ln = 3
									ElseIf rsMovimento("Nivel6").Value = 11 Then
										Ln = 4
									Else
										Ln = 5
									End If
								ElseIf rsMovimento("Nivel1").Value = 1 And rsMovimento("Nivel2").Value = 3 Then
									If rsMovimento("Nivel3").Value = 1 Then
										Ln = 6
									ElseIf rsMovimento("Nivel3").Value = 2 Then
										Ln = 7
									Else
										Ln = 8
									End If
								ElseIf rsMovimento("Nivel1").Value = 1 And rsMovimento("Nivel2").Value = 6 Then
									Ln = 9
								ElseIf rsMovimento("Nivel1").Value = 1 And rsMovimento("Nivel2").Value = 9 Then
									If rsMovimento("Nivel3").Value = 2 And rsMovimento("Nivel4").Value = 2 And rsMovimento("Nivel5").Value = 10 Then
										Ln = 10
									Else
										Ln = 11
									End If
								ElseIf rsMovimento("Nivel1").Value = 1 Then
									'RECEITA CORRENTE A DEDUZIR
									Ln = 5
								ElseIf rsMovimento("Nivel1").Value = 2 And rsMovimento("Nivel2").Value = 1 Then
									Ln = 16
								ElseIf rsMovimento("Nivel1").Value = 2 And rsMovimento("Nivel2").Value = 2 Then
									Ln = 13
								ElseIf rsMovimento("Nivel1").Value = 2 And rsMovimento("Nivel2").Value = 3 Then
									Ln = 14
								ElseIf rsMovimento("Nivel1").Value = 2 And rsMovimento("Nivel2").Value = 4 Then
									Ln = 16
								ElseIf rsMovimento("Nivel1").Value = 2 And rsMovimento("Nivel2").Value = 5 Then
									Ln = 16
								End If
							ElseIf rsMovimento("Nivel1").Value = 7 Or rsMovimento("Nivel1").Value = 8 Then
								If rsMovimento("Nivel1").Value = 7 And rsMovimento("Nivel2").Value = 2 And rsMovimento("Nivel3").Value = 1 And rsMovimento("Nivel4").Value = 0 And rsMovimento("Nivel5").Value = 29 Then
									'OUTROS ADICIONAIS - Juros, Multas, Outros
									If rsMovimento("Nivel6").Value = 1 Then
										Ln = 2
									ElseIf rsMovimento("Nivel6").Value = 3 Then
										Ln = 3
									ElseIf rsMovimento("Nivel6").Value = 5 Then
										Ln = 4
									ElseIf rsMovimento("Nivel6").Value = 13 Then '(Se Conta - 3.4.7.2.1.29.23 - Juros SUAS - Lei 13.378/16)
										Ln = 21
									ElseIf rsMovimento("Nivel6").Value = 15 Then  '(Se Conta - 3.4.7.2.1.29.24 - Multas da Receita Mobiliária)
										Ln = 22
									Else
										Ln = 5
									End If
								ElseIf rsMovimento("Nivel1").Value = 7 And rsMovimento("Nivel2").Value = 3 Then
									If rsMovimento("Nivel3").Value = 1 Then
										Ln = 6
									ElseIf rsMovimento("Nivel3").Value = 2 Then
										Ln = 7
									Else
										Ln = 8
									End If
								ElseIf rsMovimento("Nivel1").Value = 7 And rsMovimento("Nivel2").Value = 6 Then
									Ln = 9
								ElseIf rsMovimento("Nivel1").Value = 7 And rsMovimento("Nivel2").Value = 9 Then
									If rsMovimento("Nivel3").Value = 2 And rsMovimento("Nivel4").Value = 2 And rsMovimento("Nivel5").Value = 10 Then
										Ln = 10
									Else
										Ln = 11
									End If
								ElseIf rsMovimento("Nivel1").Value = 8 And rsMovimento("Nivel2").Value = 1 Then
									Ln = 16
								ElseIf rsMovimento("Nivel1").Value = 8 And rsMovimento("Nivel2").Value = 2 Then
									Ln = 13
								ElseIf rsMovimento("Nivel1").Value = 8 And rsMovimento("Nivel2").Value = 3 Then
									Ln = 14
								ElseIf rsMovimento("Nivel1").Value = 8 And rsMovimento("Nivel2").Value = 4 Then
									Ln = 16
								ElseIf rsMovimento("Nivel1").Value = 8 And rsMovimento("Nivel2").Value = 5 Then
									Ln = 16
								End If
							End If

							' Reset per row so that rows from a year other than the movement
							' date's year add nothing to column 1.
							SomaMovimento = 0

							' Column 1 is computed by a separate cumulative query, and only for
							' rows of the current year as given by glbDtMovimento.
							If rsMovimento("dtAno").Value = VB.Year(glbDtMovimento) Then
								'Pega o total das deduções...
								glbSQL = "SELECT SUM(IIF(" & objPrevisao.SqlPrevisaoReceitaComDeducaoEstorno & ", vlMovimento, vlMovimento *-1 )) as SomaMovimento"

								' The SUM adds vlMovimento when the objPrevisao condition holds
								' and subtracts it otherwise. For example, 1,000 of matching
								' movements plus 200 of non-matching ones gives 800.
								glbSQL = glbSQL & " FROM Movimento, Receita "
								glbSQL = glbSQL & " WHERE Movimento.cdUnidadeGestora = Receita.cdUnidadeGestora "
								glbSQL = glbSQL & " AND Movimento.cdReceita = Receita.cdReceita"

								' Unit filter used by every query in this method: a non-empty
								' parUGRPPS list is used as an IN list unless InInt finds the
								' administrator fund type in it. Otherwise a unit code below 9998
								' filters to that single unit, and 9998 or above applies no unit
								' filter, so all units are summed.
								If Len(parUGRPPS) > 0 And Not InInt(enuTipoFundoUsuario.Administrador, parUGRPPS) Then
									glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora IN (" & parUGRPPS & ") "
								ElseIf glfCdUG < 9998 Then
									glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = " & glfCdUG
								End If

								' The month test has no lower bound, so this total runs from
								' January through the final month regardless of the starting
								' month.
								glbSQL = glbSQL & " AND Month(dtMovimento) <= " & glfDtMesFinal
								glbSQL = glbSQL & " AND " & objPrevisao.SqlPrevisao
								glbSQL = glbSQL & " AND cdCategoriaNivel1 = " & rsMovimento("Nivel1").Value
								glbSQL = glbSQL & " AND cdCategoriaNivel2 = " & rsMovimento("Nivel2").Value
								glbSQL = glbSQL & " AND cdCategoriaNivel3 = " & rsMovimento("Nivel3").Value
								' Levels 1 to 3 always filter; beyond that the deepest non-zero
								' level among 8 down to 4 decides how many more levels are
								' matched. A row with Nivel6 = 5 and Nivel7 = Nivel8 = 0 is
								' matched on levels 1 to 6.
								If rsMovimento("Nivel8").Value <> 0 Then
									glbSQL = glbSQL & " AND cdCategoriaNivel4 = " & rsMovimento("Nivel4").Value
									glbSQL = glbSQL & " AND cdCategoriaNivel5 = " & rsMovimento("Nivel5").Value
									glbSQL = glbSQL & " AND cdCategoriaNivel6 = " & rsMovimento("Nivel6").Value
									glbSQL = glbSQL & " AND cdCategoriaNivel7 = " & rsMovimento("Nivel7").Value
									glbSQL = glbSQL & " AND cdCategoriaNivel8 = " & rsMovimento("Nivel8").Value
								ElseIf rsMovimento("Nivel7").Value <> 0 Then
									glbSQL = glbSQL & " AND cdCategoriaNivel4 = " & rsMovimento("Nivel4").Value
									glbSQL = glbSQL & " AND cdCategoriaNivel5 = " & rsMovimento("Nivel5").Value
									glbSQL = glbSQL & " AND cdCategoriaNivel6 = " & rsMovimento("Nivel6").Value
									glbSQL = glbSQL & " AND cdCategoriaNivel7 = " & rsMovimento("Nivel7").Value
								ElseIf rsMovimento("Nivel6").Value <> 0 Then
									glbSQL = glbSQL & " AND cdCategoriaNivel4 = " & rsMovimento("Nivel4").Value
									glbSQL = glbSQL & " AND cdCategoriaNivel5 = " & rsMovimento("Nivel5").Value
									glbSQL = glbSQL & " AND cdCategoriaNivel6 = " & rsMovimento("Nivel6").Value
								ElseIf rsMovimento("Nivel5").Value <> 0 Then
									glbSQL = glbSQL & " AND cdCategoriaNivel4 = " & rsMovimento("Nivel4").Value
									glbSQL = glbSQL & " AND cdCategoriaNivel5 = " & rsMovimento("Nivel5").Value
								ElseIf rsMovimento("Nivel4").Value <> 0 Then
									glbSQL = glbSQL & " AND cdCategoriaNivel4 = " & rsMovimento("Nivel4").Value
								End If
								If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CP_SnapShot, glbPlataforma, rsMovimentoAnt) Then Exit Sub
								While Not rsMovimentoAnt.EOF
									' A Null sum (no matching movements) counts as 0; the
									' aggregate normally yields one row, but the loop tolerates
									' more.
									SomaMovimento = SomaMovimento + IIf(IsNull(rsMovimentoAnt("SomaMovimento").Value), 0, rsMovimentoAnt("SomaMovimento").Value)
									rsMovimentoAnt.MoveNext()
								End While
								rsMovimentoAnt.Close()
							End If

							' Rows whose first level is not 1, 2, 7 or 8 are ignored here,
							' although their column-1 query has already run.
							If rsMovimento("Nivel1").Value = 1 Or rsMovimento("Nivel1").Value = 2 Then
								glfValor1(Ln) = glfValor1(Ln) + SomaMovimento
								glfValor2(Ln) = glfValor2(Ln) + IIf(IsNull(rsMovimento("vlPrevista").Value), 0, rsMovimento("vlPrevista").Value)
								glfValor3(Ln) = glfValor3(Ln) + IIf(IsNull(rsMovimento("vlRealizadoBimestre").Value), 0, rsMovimento("vlRealizadoBimestre").Value)
								glfValor4(Ln) = glfValor4(Ln) + IIf(IsNull(rsMovimento("vlRealizadoTotal").Value), 0, rsMovimento("vlRealizadoTotal").Value)
								glfValor5(Ln) = glfValor5(Ln) + IIf(IsNull(rsMovimento("vlRealizadoAnterior").Value), 0, rsMovimento("vlRealizadoAnterior").Value)

								' Only non-intra rows go through subCarregarDadosDeducao2014, with
								' the line just chosen and the still-open row.
								subCarregarDadosDeducao2014(Ln, rsMovimento)

							ElseIf rsMovimento("Nivel1").Value = 7 Or rsMovimento("Nivel1").Value = 8 Then
								glfValor1Intra(Ln) = glfValor1Intra(Ln) + SomaMovimento
								glfValor2Intra(Ln) = glfValor2Intra(Ln) + IIf(IsNull(rsMovimento("vlPrevista").Value), 0, rsMovimento("vlPrevista").Value)
								glfValor3Intra(Ln) = glfValor3Intra(Ln) + IIf(IsNull(rsMovimento("vlRealizadoBimestre").Value), 0, rsMovimento("vlRealizadoBimestre").Value)
								glfValor4Intra(Ln) = glfValor4Intra(Ln) + IIf(IsNull(rsMovimento("vlRealizadoTotal").Value), 0, rsMovimento("vlRealizadoTotal").Value)
								glfValor5Intra(Ln) = glfValor5Intra(Ln) + IIf(IsNull(rsMovimento("vlRealizadoAnterior").Value), 0, rsMovimento("vlRealizadoAnterior").Value)

							End If
							rsMovimento.MoveNext()

						End While
						rsMovimento.Close()

						If glbExercicio < 2015 Then
							'Pega o total de Deduções
							glbSQL = FunMontaSQLAnexo5RREO(enuTipoRREO.Deducoes, CInt(glfCdUG), parUGRPPS, glfDtMesInicial, glfDtMesFinal)

							If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CP_SnapShot, glbPlataforma, rsMovimento) Then Exit Sub
							Ln = 17
							While Not rsMovimento.EOF
								SomaMovimento = 0

								If rsMovimento("dtAno").Value = VB.Year(glbDtMovimento) Then
									'Pega os dados da previsão e da mensalidade
									glbSQL = "SELECT Sum(vlMovimento) as SomaMovimento "
									glbSQL = glbSQL & " FROM Movimento, Receita "
									glbSQL = glbSQL & " WHERE Movimento.cdUnidadeGestora = Receita.cdUnidadeGestora "
									glbSQL = glbSQL & " AND Movimento.cdReceita = Receita.cdReceita"

									If Len(parUGRPPS) > 0 And Not InInt(enuTipoFundoUsuario.Administrador, parUGRPPS) Then
										glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora IN (" & parUGRPPS & ") "
									ElseIf glfCdUG < 9998 Then
										glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = " & glfCdUG
									End If

									glbSQL = glbSQL & " AND Month(dtMovimento) <= " & glfDtMesFinal
									' Unlike the receipt sum, this one filters by level 1 only, so
									' each row's column 1 is the year-to-date deduction total for
									' its whole first-level category.
									glbSQL = glbSQL & " AND " & objPrevisao.SqlDeducaoComPrevisaoReceitaEstorno
									glbSQL = glbSQL & " AND cdCategoriaNivel1 = " & rsMovimento("Nivel1").Value
									If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CP_SnapShot, glbPlataforma, rsMovimentoAnt) Then Exit Sub
									While Not rsMovimentoAnt.EOF
										SomaMovimento = SomaMovimento + IIf(IsNull(rsMovimentoAnt("SomaMovimento").Value), 0, rsMovimentoAnt("SomaMovimento").Value)
										rsMovimentoAnt.MoveNext()
									End While
									rsMovimentoAnt.Close()
								End If

								If rsMovimento("Nivel1").Value = 1 Or rsMovimento("Nivel1").Value = 2 Then
									glfValor1(Ln) = glfValor1(Ln) + SomaMovimento
									glfValor2(Ln) = glfValor2(Ln) + IIf(IsNull(rsMovimento("vlPrevista").Value), 0, rsMovimento("vlPrevista").Value)
									glfValor3(Ln) = glfValor3(Ln) + IIf(IsNull(rsMovimento("vlRealizadoBimestre").Value), 0, rsMovimento("vlRealizadoBimestre").Value)
									glfValor4(Ln) = glfValor4(Ln) + IIf(IsNull(rsMovimento("vlRealizadoTotal").Value), 0, rsMovimento("vlRealizadoTotal").Value)
									glfValor5(Ln) = glfValor5(Ln) + IIf(IsNull(rsMovimento("vlRealizadoAnterior").Value), 0, rsMovimento("vlRealizadoAnterior").Value)

									subCarregarDadosDeducao2014(Ln, rsMovimento)

								ElseIf rsMovimento("Nivel1").Value = 7 Or rsMovimento("Nivel1").Value = 8 Then
									glfValor1Intra(Ln) = glfValor1Intra(Ln) + SomaMovimento
									glfValor2Intra(Ln) = glfValor2Intra(Ln) + IIf(IsNull(rsMovimento("vlPrevista").Value), 0, rsMovimento("vlPrevista").Value)
									glfValor3Intra(Ln) = glfValor3Intra(Ln) + IIf(IsNull(rsMovimento("vlRealizadoBimestre").Value), 0, rsMovimento("vlRealizadoBimestre").Value)
									glfValor4Intra(Ln) = glfValor4Intra(Ln) + IIf(IsNull(rsMovimento("vlRealizadoTotal").Value), 0, rsMovimento("vlRealizadoTotal").Value)
									glfValor5Intra(Ln) = glfValor5Intra(Ln) + IIf(IsNull(rsMovimento("vlRealizadoAnterior").Value), 0, rsMovimento("vlRealizadoAnterior").Value)


								End If
								rsMovimento.MoveNext()

							End While
							rsMovimento.Close()
						End If

						'Entra no for, para fazer a montagem das Despesas. 
						glbSQL = FunMontaSQLAnexo5RREO(enuTipoRREO.DespesasOrcamentarias, CInt(glfCdUG), parUGRPPS, glfDtMesInicial, glfDtMesFinal)

						' Budget-expense rows feed the six RPPS slots with the bimester, period
						' and previous-year sums; a cdConta outside 1 to 3 adds nothing.
						If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CP_SnapShot, glbPlataforma, rsSaldos) Then Exit Sub
						While Not rsSaldos.EOF
							If glbRelatorioCancelado Then Exit While

							' idTipo 6 and 7 fill slots 1 to 3; every other idTipo fills slots 4
							' to 6 with the same cdConta offset, so idTipo 5 with cdConta 2 lands
							' in slot 5.
							If rsSaldos("idTipo").Value = 6 Or rsSaldos("idTipo").Value = 7 Then
								If rsSaldos("cdConta").Value = 1 Then

									glfValor1RPPS(1) = glfValor1RPPS(1) + IIf(IsNull(rsSaldos("SomaBimestre").Value), 0, rsSaldos("SomaBimestre").Value)
									glfValor2RPPS(1) = glfValor2RPPS(1) + IIf(IsNull(rsSaldos("SomaPeriodo").Value), 0, rsSaldos("SomaPeriodo").Value)
									glfValorRPPSAnt(1) = glfValorRPPSAnt(1) + IIf(IsNull(rsSaldos("SomaAnterior").Value), 0, rsSaldos("SomaAnterior").Value)

								ElseIf rsSaldos("cdConta").Value = 2 Then

									glfValor1RPPS(2) = glfValor1RPPS(2) + IIf(IsNull(rsSaldos("SomaBimestre").Value), 0, rsSaldos("SomaBimestre").Value)
									glfValor2RPPS(2) = glfValor2RPPS(2) + IIf(IsNull(rsSaldos("SomaPeriodo").Value), 0, rsSaldos("SomaPeriodo").Value)
									glfValorRPPSAnt(2) = glfValorRPPSAnt(2) + IIf(IsNull(rsSaldos("SomaAnterior").Value), 0, rsSaldos("SomaAnterior").Value)

								ElseIf rsSaldos("cdConta").Value = 3 Then
									glfValor1RPPS(3) = glfValor1RPPS(3) + IIf(IsNull(rsSaldos("SomaBimestre").Value), 0, rsSaldos("SomaBimestre").Value)
									glfValor2RPPS(3) = glfValor2RPPS(3) + IIf(IsNull(rsSaldos("SomaPeriodo").Value), 0, rsSaldos("SomaPeriodo").Value)
									glfValorRPPSAnt(3) = glfValorRPPSAnt(3) + IIf(IsNull(rsSaldos("SomaAnterior").Value), 0, rsSaldos("SomaAnterior").Value)

								End If
							Else
								If rsSaldos("cdConta").Value = 1 Then
									glfValor1RPPS(4) = glfValor1RPPS(4) + IIf(IsNull(rsSaldos("SomaBimestre").Value), 0, rsSaldos("SomaBimestre").Value)
									glfValor2RPPS(4) = glfValor2RPPS(4) + IIf(IsNull(rsSaldos("SomaPeriodo").Value), 0, rsSaldos("SomaPeriodo").Value)
									glfValorRPPSAnt(4) = glfValorRPPSAnt(4) + IIf(IsNull(rsSaldos("SomaAnterior").Value), 0, rsSaldos("SomaAnterior").Value)

								ElseIf rsSaldos("cdConta").Value = 2 Then

									glfValor1RPPS(5) = glfValor1RPPS(5) + IIf(IsNull(rsSaldos("SomaBimestre").Value), 0, rsSaldos("SomaBimestre").Value)
									glfValor2RPPS(5) = glfValor2RPPS(5) + IIf(IsNull(rsSaldos("SomaPeriodo").Value), 0, rsSaldos("SomaPeriodo").Value)
									glfValorRPPSAnt(5) = glfValorRPPSAnt(5) + IIf(IsNull(rsSaldos("SomaAnterior").Value), 0, rsSaldos("SomaAnterior").Value)

								ElseIf rsSaldos("cdConta").Value = 3 Then

									glfValor1RPPS(6) = glfValor1RPPS(6) + IIf(IsNull(rsSaldos("SomaBimestre").Value), 0, rsSaldos("SomaBimestre").Value)
									glfValor2RPPS(6) = glfValor2RPPS(6) + IIf(IsNull(rsSaldos("SomaPeriodo").Value), 0, rsSaldos("SomaPeriodo").Value)
									glfValorRPPSAnt(6) = glfValorRPPSAnt(6) + IIf(IsNull(rsSaldos("SomaAnterior").Value), 0, rsSaldos("SomaAnterior").Value)

								End If
							End If

							rsSaldos.MoveNext()

						End While

						rsSaldos.Close()

						' ExercicioEncerradoUG is a Short, so under Option Strict Off this test
						' holds when the final month is 12 and the function returned any non-zero
						' value.
						If glfDtMesFinal = 12 And ExercicioEncerradoUG Then
							'Pega o total do RPPS
							glbSQL = FunMontaSQLAnexo5RREO(enuTipoRREO.IntraOrcamentaria, CInt(glfCdUG), parUGRPPS, glfDtMesInicial, glfDtMesFinal)

							' Called without a recordset argument, so the rows are read through
							' the shared glbSnapShot, which must be closed before the next call
							' that uses it.
							If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CP_SnapShot, glbPlataforma) Then Exit Sub
							While Not glbSnapShot.EOF
								If glbRelatorioCancelado Then Exit While

								' Here only idTipo 6 goes to slots 1 to 3; idTipo 7 falls to slots
								' 4 to 6, unlike the budget-expense loop above.
								If glbSnapShot("idTipo").Value = 6 Then
									If glbSnapShot("cdConta").Value = 1 Then
										' A row adds its debit when that is non-zero and its
										' credit otherwise, and the same amount goes to both the
										' bimester and period columns; the previous-year column is
										' not touched.
										If glbSnapShot("Debito").Value <> 0 Then
											glfValor1RPPS(1) = glfValor1RPPS(1) + IIf(IsNull(glbSnapShot("Debito").Value), 0, glbSnapShot("Debito").Value)
											glfValor2RPPS(1) = glfValor2RPPS(1) + IIf(IsNull(glbSnapShot("Debito").Value), 0, glbSnapShot("Debito").Value)
										Else
											glfValor1RPPS(1) = glfValor1RPPS(1) + IIf(IsNull(glbSnapShot("Credito").Value), 0, glbSnapShot("Credito").Value)
											glfValor2RPPS(1) = glfValor2RPPS(1) + IIf(IsNull(glbSnapShot("Credito").Value), 0, glbSnapShot("Credito").Value)
										End If
									ElseIf glbSnapShot("cdConta").Value = 2 Then
										If glbSnapShot("Debito").Value <> 0 Then
											glfValor1RPPS(2) = glfValor1RPPS(2) + IIf(IsNull(glbSnapShot("Debito").Value), 0, glbSnapShot("Debito").Value)
											glfValor2RPPS(2) = glfValor2RPPS(2) + IIf(IsNull(glbSnapShot("Debito").Value), 0, glbSnapShot("Debito").Value)
										Else
											glfValor1RPPS(2) = glfValor1RPPS(2) + IIf(IsNull(glbSnapShot("Credito").Value), 0, glbSnapShot("Credito").Value)
											glfValor2RPPS(2) = glfValor2RPPS(2) + IIf(IsNull(glbSnapShot("Credito").Value), 0, glbSnapShot("Credito").Value)
										End If
									ElseIf glbSnapShot("cdConta").Value = 3 Then
										If glbSnapShot("Debito").Value <> 0 Then
											glfValor1RPPS(3) = glfValor1RPPS(3) + IIf(IsNull(glbSnapShot("Debito").Value), 0, glbSnapShot("Debito").Value)
											glfValor2RPPS(3) = glfValor2RPPS(3) + IIf(IsNull(glbSnapShot("Debito").Value), 0, glbSnapShot("Debito").Value)
										Else
											glfValor1RPPS(3) = glfValor1RPPS(3) + IIf(IsNull(glbSnapShot("Credito").Value), 0, glbSnapShot("Credito").Value)
											glfValor2RPPS(3) = glfValor2RPPS(3) + IIf(IsNull(glbSnapShot("Credito").Value), 0, glbSnapShot("Credito").Value)
										End If
									End If
								Else
									If glbSnapShot("cdConta").Value = 1 Then
										If glbSnapShot("Debito").Value <> 0 Then
											glfValor1RPPS(4) = glfValor1RPPS(4) + IIf(IsNull(glbSnapShot("Debito").Value), 0, glbSnapShot("Debito").Value)
											glfValor2RPPS(4) = glfValor2RPPS(4) + IIf(IsNull(glbSnapShot("Debito").Value), 0, glbSnapShot("Debito").Value)
										Else
											glfValor1RPPS(4) = glfValor1RPPS(4) + IIf(IsNull(glbSnapShot("Credito").Value), 0, glbSnapShot("Credito").Value)
											glfValor2RPPS(4) = glfValor2RPPS(4) + IIf(IsNull(glbSnapShot("Credito").Value), 0, glbSnapShot("Credito").Value)
										End If

									ElseIf glbSnapShot("cdConta").Value = 2 Then
										If glbSnapShot("Debito").Value <> 0 Then
											glfValor1RPPS(5) = glfValor1RPPS(5) + IIf(IsNull(glbSnapShot("Debito").Value), 0, glbSnapShot("Debito").Value)
											glfValor2RPPS(5) = glfValor2RPPS(5) + IIf(IsNull(glbSnapShot("Debito").Value), 0, glbSnapShot("Debito").Value)
										Else
											glfValor1RPPS(5) = glfValor1RPPS(5) + IIf(IsNull(glbSnapShot("Credito").Value), 0, glbSnapShot("Credito").Value)
											glfValor2RPPS(5) = glfValor2RPPS(5) + IIf(IsNull(glbSnapShot("Credito").Value), 0, glbSnapShot("Credito").Value)
										End If

									ElseIf glbSnapShot("cdConta").Value = 3 Then
										If glbSnapShot("Debito").Value <> 0 Then
											glfValor1RPPS(6) = glfValor1RPPS(6) + IIf(IsNull(glbSnapShot("Debito").Value), 0, glbSnapShot("Debito").Value)
											glfValor2RPPS(6) = glfValor2RPPS(6) + IIf(IsNull(glbSnapShot("Debito").Value), 0, glbSnapShot("Debito").Value)
										Else
											glfValor1RPPS(6) = glfValor1RPPS(6) + IIf(IsNull(glbSnapShot("Credito").Value), 0, glbSnapShot("Credito").Value)
											glfValor2RPPS(6) = glfValor2RPPS(6) + IIf(IsNull(glbSnapShot("Credito").Value), 0, glbSnapShot("Credito").Value)
										End If
									End If
								End If

								glbSnapShot.MoveNext()
							End While
							glbSnapShot.Close()
						End If

						' Expense detail rows set the expense columns 1 to 9 per report line; rows
						' with Nivel3 = 91 go to the Intra arrays, all others to the plain ones.
						glbSQL = FunMontaSQLAnexo5RREO(enuTipoRREO.Despesas, CInt(glfCdUG), parUGRPPS, glfDtMesInicial, glfDtMesFinal)

						If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CP_SnapShot, glbPlataforma, rsSaldos) Then Exit Sub
						While Not rsSaldos.EOF
							If glbRelatorioCancelado Then Exit While

							'Dedução de Transferências
							If rsSaldos("Nivel3").Value <> 91 Then
								If rsSaldos("Nivel1").Value = 4 Then
									Ln = 2

									'No Caso de Despesas Funciona da seguinte Forma:
									'Índice 4 entra: Despesas Empenhadas menos Desp. Empenhadas para Pagamento de Restos.			
									'Índice 3 e 6 entra: Todas Despesas Intraorçamentarias e Despesas Empenhadas para Pagamento de Restos.

								ElseIf rsSaldos("cdFuncao").Value <> 9 Then
									If rsSaldos("Nivel1").Value = 3 Then
										Ln = 1
									End If
								ElseIf rsSaldos("cdFuncao").Value = 9 Then
									If rsSaldos("Nivel1").Value = 3 And rsSaldos("Nivel2").Value = 3 And rsSaldos("Nivel3").Value = 20 And (rsSaldos("Nivel4").Value = 1 Or rsSaldos("Nivel4").Value = 3) Then
										Ln = 6
									ElseIf rsSaldos("Nivel1").Value = 3 And (rsSaldos("Nivel2").Value = 1 Or rsSaldos("Nivel2").Value = 3) And rsSaldos("Nivel4").Value = 1 Then
										Ln = 3
									ElseIf rsSaldos("Nivel1").Value = 3 And (rsSaldos("Nivel2").Value = 1 Or rsSaldos("Nivel2").Value = 3) And rsSaldos("Nivel4").Value = 3 Then
										Ln = 4
									ElseIf rsSaldos("Nivel1").Value = 3 And (rsSaldos("Nivel2").Value = 1 Or rsSaldos("Nivel2").Value = 3) And rsSaldos("Nivel4").Value = 5 Then
										Ln = 5
									ElseIf rsSaldos("Nivel1").Value = 3 Then
										Ln = 7
									Else
										' Function-9 rows outside first level 3 skip the
										' correction query, the accumulation and the mirroring,
										' and jump straight to the next row.
										GoTo Et_Proximo18
									End If
								End If
							Else
								If rsSaldos("Nivel1").Value = 3 Then
									Ln = 1
								Else
									Ln = 2
								End If
							End If

							'SUBTRAI VALOR DE CORRECAO
							vlEmpenhadoLiquido_AteMesAtual = 0
							' The correction is looked up only for rows of the current year; other
							' years subtract nothing.
							If rsSaldos("dtAno").Value = VB.Year(glbDtMovimento) Then

								glbSQL = "SELECT SUM(vlMovimento) AS vlCorrecao "
								glbSQL = glbSQL & " FROM Movimento "
								glbSQL = glbSQL & " INNER JOIN dataview_despesa_despesasecundaria DS ON "
								' A movement that carries a secondary expense is matched through
								' that secondary expense's classification rather than the primary
								' one.
								glbSQL = glbSQL & "  DS.cdDespesa = IIf(Movimento.cdDespesaSecundaria > 0, Movimento.cdDespesaSecundaria, Movimento.cdDespesa)"
								glbSQL = glbSQL & " WHERE MONTH(dtMovimento) <= " & glfDtMesFinal
								' Only movements with system history codes 551 and 552 count
								' toward this correction.
								glbSQL = glbSQL & " AND cdHistoricoSistema IN (551,552)"
								If Len(parUGRPPS) > 0 And Not InInt(enuTipoFundoUsuario.Administrador, parUGRPPS) Then
									glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora IN (" & parUGRPPS & ") "
								ElseIf glfCdUG < 9998 Then
									glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = " & glfCdUG
								End If
								glbSQL = glbSQL & " AND " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(DS.cdNaturezaDespesa,1) = " & rsSaldos("Nivel1").Value
								glbSQL = glbSQL & " AND " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(DS.cdNaturezaDespesa,2) = " & rsSaldos("Nivel2").Value
								glbSQL = glbSQL & " AND " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(DS.cdNaturezaDespesa,3) = " & rsSaldos("Nivel3").Value
								' When the row has no level 4, the correction covers every level-4
								' code under its first three levels.
								If rsSaldos("Nivel4").Value <> 0 Then
									glbSQL = glbSQL & " AND " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(DS.cdNaturezaDespesa,4) = " & rsSaldos("Nivel4").Value
								End If

								If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CP_SnapShot, glbPlataforma, rsCorrecao) Then Exit Sub
								' An empty result or a Null sum leaves the correction at 0.
								If Not rsCorrecao.EOF Then
									If Not IsNull(rsCorrecao("vlCorrecao").Value) Then
										vlEmpenhadoLiquido_AteMesAtual = rsCorrecao("vlCorrecao").Value
									End If
								End If
								rsCorrecao.Close()

							End If

							' Column 1 is the planned amount net of the correction. For example,
							' SomaPrevisto 10,000 with a correction of 500 adds 9,500 to line Ln,
							' while column 2 takes SomaAtualizado unchanged.
							If rsSaldos("Nivel3").Value = 91 Then
								glfValor1DIntra(Ln) = glfValor1DIntra(Ln) + (IIf(IsNull(rsSaldos("SomaPrevisto").Value), 0, rsSaldos("SomaPrevisto").Value) - vlEmpenhadoLiquido_AteMesAtual)
								glfValor2DIntra(Ln) = glfValor2DIntra(Ln) + IIf(IsNull(rsSaldos("SomaAtualizado").Value), 0, rsSaldos("SomaAtualizado").Value)
							Else
								glfValor1D(Ln) = glfValor1D(Ln) + (IIf(IsNull(rsSaldos("SomaPrevisto").Value), 0, rsSaldos("SomaPrevisto").Value) - vlEmpenhadoLiquido_AteMesAtual)
								glfValor2D(Ln) = glfValor2D(Ln) + IIf(IsNull(rsSaldos("SomaAtualizado").Value), 0, rsSaldos("SomaAtualizado").Value)
							End If

							If rsSaldos("Nivel3").Value = 91 Then
								glfValor3DIntra(Ln) = glfValor3DIntra(Ln) + IIf(IsNull(rsSaldos("SomaRealizadoPeriodo").Value), 0, rsSaldos("SomaRealizadoPeriodo").Value)
								glfValor4DIntra(Ln) = glfValor4DIntra(Ln) + IIf(IsNull(rsSaldos("SomaRealizadoAtual").Value), 0, rsSaldos("SomaRealizadoAtual").Value)
								glfValor5DIntra(Ln) = glfValor5DIntra(Ln) + IIf(IsNull(rsSaldos("SomaRealizadoAnt").Value), 0, rsSaldos("SomaRealizadoAnt").Value)

								' Columns 8 and 9, net committed amounts for the previous and
								' current year, are filled only from 2015.
								If glbExercicio >= 2015 Then
									glfValor8DIntra(Ln) = glfValor8DIntra(Ln) + IIf(IsNull(rsSaldos("vlEmpenhadoLiquidoAnt").Value), 0, rsSaldos("vlEmpenhadoLiquidoAnt").Value)
									glfValor9DIntra(Ln) = glfValor9DIntra(Ln) + IIf(IsNull(rsSaldos("vlEmpenhadoLiquidoAtual").Value), 0, rsSaldos("vlEmpenhadoLiquidoAtual").Value)
								End If

								' Unprocessed amounts, columns 6 and 7, are gathered only for a
								' December run, matching their allocation above.
								If glfDtMesFinal = 12 Then
									glfValor6DIntra(Ln) = glfValor6DIntra(Ln) + IIf(IsNull(rsSaldos("SomaNaoProcAtual").Value), 0, rsSaldos("SomaNaoProcAtual").Value)
									glfValor7DIntra(Ln) = glfValor7DIntra(Ln) + IIf(IsNull(rsSaldos("SomaNaoProcAnt").Value), 0, rsSaldos("SomaNaoProcAnt").Value)
								End If

							Else
								glfValor3D(Ln) = glfValor3D(Ln) + IIf(IsNull(rsSaldos("SomaRealizadoPeriodo").Value), 0, rsSaldos("SomaRealizadoPeriodo").Value)
								glfValor4D(Ln) = glfValor4D(Ln) + IIf(IsNull(rsSaldos("SomaRealizadoAtual").Value), 0, rsSaldos("SomaRealizadoAtual").Value)
								glfValor5D(Ln) = glfValor5D(Ln) + IIf(IsNull(rsSaldos("SomaRealizadoAnt").Value), 0, rsSaldos("SomaRealizadoAnt").Value)

								If glbExercicio >= 2015 Then
									glfValor8D(Ln) = glfValor8D(Ln) + IIf(IsNull(rsSaldos("vlEmpenhadoLiquidoAnt").Value), 0, rsSaldos("vlEmpenhadoLiquidoAnt").Value)
									glfValor9D(Ln) = glfValor9D(Ln) + IIf(IsNull(rsSaldos("vlEmpenhadoLiquidoAtual").Value), 0, rsSaldos("vlEmpenhadoLiquidoAtual").Value)
								End If

								If glfDtMesFinal = 12 Then
									glfValor6D(Ln) = glfValor6D(Ln) + IIf(IsNull(rsSaldos("SomaNaoProcAtual").Value), 0, rsSaldos("SomaNaoProcAtual").Value)
									glfValor7D(Ln) = glfValor7D(Ln) + IIf(IsNull(rsSaldos("SomaNaoProcAnt").Value), 0, rsSaldos("SomaNaoProcAnt").Value)
								End If
							End If

							'Espelhamentos de Acordos: Buscar de Despesas Secundarias do tipo Espelhamento
							If glbidUtilizaSecundaria = enuidUtilizaSecundaria.CadastroParaUaf And rsSaldos("dtAno").Value = VB.Year(glbDtMovimento) Then
								'buscar despesas secundarias
								glbSQL = "SELECT cdDespesa FROM dataview_despesa_despesasecundaria DS "
								glbSQL = glbSQL & " WHERE DS.cdFuncao = " & rsSaldos("cdFuncao").Value
								glbSQL = glbSQL & " AND DS.cdDespesaPrincipal <> -1 "
								glbSQL = glbSQL & " AND " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(DS.cdNaturezaDespesa,1) = " & rsSaldos("Nivel1").Value
								glbSQL = glbSQL & " AND " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(DS.cdNaturezaDespesa,2) = " & rsSaldos("Nivel2").Value
								glbSQL = glbSQL & " AND " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(DS.cdNaturezaDespesa,3) = " & rsSaldos("Nivel3").Value
								glbSQL = glbSQL & " AND " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(DS.cdNaturezaDespesa,4) = " & rsSaldos("Nivel4").Value
								' With secondary expenses in use and a current-year row, the
								' secondary expenses that point to a principal (cdDespesaPrincipal
								' <> -1) under the same function and levels 1 to 4 are found, and
								' their execution is subtracted from this row's line so it is not
								' counted twice.
								If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CP_SnapShot, glbPlataforma, rsAcordo) Then Exit Sub
								While Not rsAcordo.EOF
									glbSQL = "SELECT "
									' Per secondary expense: liquidated amounts within the month
									' range, liquidated through the final month, net committed,
									' and in December the unprocessed amount, all read from
									' SaldoDespesa up to the final month.
									glbSQL = glbSQL & "Sum(iif(dtMesMovimento Between " & glfDtMesInicial & " AND " & glfDtMesFinal & ",vlLiquidado,0)) as SomaRealizadoPeriodo, "
									'Realizado do Mes Atual
									glbSQL = glbSQL & " Sum(vlLiquidado) as SomaRealizadoAtual"
									' Previous-year liquidation is the constant 0 here, and so is
									' SomaNaoProcAnt below, so their subtractions leave columns 5
									' and 7 unchanged.
									glbSQL = glbSQL & " , 0 as SomaRealizadoAnt "
									'Total Liquido + movimento do MES
									glbSQL = glbSQL & " ,Sum(SaldoDespesa.vlEmpenhado - SaldoDespesa.vlAnulado) as vlEmpenhadoLiquidoAtual "
									' These columns exist only in December, and the reads below
									' are guarded by the same test; the two conditions must stay
									' in step.
									If glfDtMesFinal = 12 Then
										'Não Processado do Mes Atual
										glbSQL = glbSQL & ", Sum(SaldoDespesa.vlEmpenhado - (vlAnulado + vlLiquidado)) as SomaNaoProcAtual, 0 AS SomaNaoProcAnt "
									End If
									glbSQL = glbSQL & " FROM dataview_despesa_despesasecundaria DS "
									glbSQL = glbSQL & " INNER JOIN SaldoDespesa ON "
									glbSQL = glbSQL & "  DS.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora "
									glbSQL = glbSQL & "  AND DS.cdDespesa = SaldoDespesa.cdDespesa "
									glbSQL = glbSQL & " WHERE dtMesMovimento <= " & glfDtMesFinal
									If Len(parUGRPPS) > 0 And Not InInt(enuTipoFundoUsuario.Administrador, parUGRPPS) Then
										glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora IN (" & parUGRPPS & ") "
									ElseIf glfCdUG < 9998 Then
										glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora = " & glfCdUG
									End If
									glbSQL = glbSQL & " AND DS.cdDespesa = " & rsAcordo("cdDespesa").Value
									' This uses the shared glbSnapShot while rsSaldos and rsAcordo
									' stay open, and closes it before the next secondary expense.
									If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CP_SnapShot, glbPlataforma) Then Exit Sub
									While Not glbSnapShot.EOF
										If rsSaldos("Nivel3").Value = 91 Then
											glfValor3DIntra(Ln) = glfValor3DIntra(Ln) - IIf(IsNull(glbSnapShot("SomaRealizadoPeriodo").Value), 0, glbSnapShot("SomaRealizadoPeriodo").Value)
											glfValor4DIntra(Ln) = glfValor4DIntra(Ln) - IIf(IsNull(glbSnapShot("SomaRealizadoAtual").Value), 0, glbSnapShot("SomaRealizadoAtual").Value)
											glfValor5DIntra(Ln) = glfValor5DIntra(Ln) - IIf(IsNull(glbSnapShot("SomaRealizadoAnt").Value), 0, glbSnapShot("SomaRealizadoAnt").Value)

											' Only the current-year net committed (column 9) is
											' reduced; column 8 keeps the full previous-year
											' figure.
											glfValor9DIntra(Ln) = glfValor9DIntra(Ln) - IIf(IsNull(glbSnapShot("vlEmpenhadoLiquidoAtual").Value), 0, glbSnapShot("vlEmpenhadoLiquidoAtual").Value)

											If glfDtMesFinal = 12 Then
												glfValor6DIntra(Ln) = glfValor6DIntra(Ln) - IIf(IsNull(glbSnapShot("SomaNaoProcAtual").Value), 0, glbSnapShot("SomaNaoProcAtual").Value)
												glfValor7DIntra(Ln) = glfValor7DIntra(Ln) - IIf(IsNull(glbSnapShot("SomaNaoProcAnt").Value), 0, glbSnapShot("SomaNaoProcAnt").Value)
											End If

										Else
											glfValor3D(Ln) = glfValor3D(Ln) - IIf(IsNull(glbSnapShot("SomaRealizadoPeriodo").Value), 0, glbSnapShot("SomaRealizadoPeriodo").Value)
											glfValor4D(Ln) = glfValor4D(Ln) - IIf(IsNull(glbSnapShot("SomaRealizadoAtual").Value), 0, glbSnapShot("SomaRealizadoAtual").Value)
											glfValor5D(Ln) = glfValor5D(Ln) - IIf(IsNull(glbSnapShot("SomaRealizadoAnt").Value), 0, glbSnapShot("SomaRealizadoAnt").Value)

											glfValor9D(Ln) = glfValor9D(Ln) - IIf(IsNull(glbSnapShot("vlEmpenhadoLiquidoAtual").Value), 0, glbSnapShot("vlEmpenhadoLiquidoAtual").Value)

											If glfDtMesFinal = 12 Then
												glfValor6D(Ln) = glfValor6D(Ln) - IIf(IsNull(glbSnapShot("SomaNaoProcAtual").Value), 0, glbSnapShot("SomaNaoProcAtual").Value)
												glfValor7D(Ln) = glfValor7D(Ln) - IIf(IsNull(glbSnapShot("SomaNaoProcAnt").Value), 0, glbSnapShot("SomaNaoProcAnt").Value)
											End If
										End If
										glbSnapShot.MoveNext()
									End While
									glbSnapShot.Close()
									rsAcordo.MoveNext()
								End While
								rsAcordo.Close()
							End If

' Jump target for rows skipped by the function-9 mapping; it only advances the recordset.
Et_Proximo18:
							rsSaldos.MoveNext()

						End While

						'Pega o total do RPPS
						glbSQL = "SELECT Sum(vlOrcado) as SomaPrevisto, Sum(vlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao) as SomaAtualizado, "
						If glfDtMesFinal < 12 Then
							glbSQL = glbSQL & "Sum(iif(dtMesMovimento Between " & glfDtMesInicial & " AND " & glfDtMesFinal & ",vlLiquidado,0)) as SomaRealizadoPeriodo, "
							glbSQL = glbSQL & "Sum(vlLiquidado) as SomaRealizadoAtual, 0 as SomaRealizadoAnt "
						Else
							glbSQL = glbSQL & "Sum(iif(dtMesMovimento Between " & glfDtMesInicial & " AND " & glfDtMesFinal & ",(vlEmpenhado - vlAnulado),0)) as SomaRealizadoPeriodo, "
							glbSQL = glbSQL & "Sum(vlEmpenhado - vlAnulado) as SomaRealizadoAtual, 0 as SomaRealizadoAnt "
						End If
						glbSQL = glbSQL & " FROM dataview_despesa Despesa "
						glbSQL = glbSQL & " INNER JOIN SaldoDespesa ON "
						glbSQL = glbSQL & "  Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora "
						glbSQL = glbSQL & "  AND Despesa.cdDespesa = SaldoDespesa.cdDespesa "
						glbSQL = glbSQL & " WHERE ( "
						glbSQL = glbSQL & "  (" & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,1) = 7 "
						glbSQL = glbSQL & "        AND " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,2) = 7 "
						glbSQL = glbSQL & "        AND " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,3) = 99) "
						glbSQL = glbSQL & "      OR (" & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,1) = 9 "
						glbSQL = glbSQL & "       AND cdPrograma = 997))"
						' Month filter is cumulative from January to the final month; only the
						' period column is limited by the starting month.
						glbSQL = glbSQL & " AND dtMesMovimento <= " & glfDtMesFinal
						If Len(parUGRPPS) > 0 And Not InInt(enuTipoFundoUsuario.Administrador, parUGRPPS) Then
							glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora IN (" & parUGRPPS & ") "
						ElseIf glfCdUG < 9998 Then
							glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora = " & glfCdUG
						End If
						If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CP_SnapShot, glbPlataforma) Then Exit Sub
						While Not glbSnapShot.EOF
							glfValor1D(9) = glfValor1D(9) + IIf(IsNull(glbSnapShot("SomaPrevisto").Value), 0, glbSnapShot("SomaPrevisto").Value)
							glfValor2D(9) = glfValor2D(9) + IIf(IsNull(glbSnapShot("SomaAtualizado").Value), 0, glbSnapShot("SomaAtualizado").Value)

							glfValor3D(9) = glfValor3D(9) + IIf(IsNull(glbSnapShot("SomaRealizadoPeriodo").Value), 0, glbSnapShot("SomaRealizadoPeriodo").Value)
							glfValor4D(9) = glfValor4D(9) + IIf(IsNull(glbSnapShot("SomaRealizadoAtual").Value), 0, glbSnapShot("SomaRealizadoAtual").Value)
							glfValor5D(9) = glfValor5D(9) + IIf(IsNull(glbSnapShot("SomaRealizadoAnt").Value), 0, glbSnapShot("SomaRealizadoAnt").Value)

Et_Proximo20: glbSnapShot.MoveNext()
						End While
						glbSnapShot.Close()

						'Necessario subtrair o valor do orçamento suplementado que veio de Correcao Monetaria/Reserva.
						'CU 5330
						glbSQL = "SELECT SUM(vlMovimento) as vlCorrecao, "
						' Both columns are the same sum, so one amount is taken off the planned
						' column and added to the updated column.
						glbSQL = glbSQL & " SUM(vlMovimento) AS vlAdicional "
						glbSQL = glbSQL & " FROM dataview_despesa Despesa "
						glbSQL = glbSQL & " INNER JOIN Movimento ON "
						glbSQL = glbSQL & "  Despesa.cdUnidadeGestora = Movimento.cdUnidadeGestora "
						glbSQL = glbSQL & "  AND Despesa.cdDespesa = Movimento.cdDespesa"
						glbSQL = glbSQL & " WHERE ( "
						glbSQL = glbSQL & "  (" & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,1) = 7 AND " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,2) = 7 AND " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,3) = 99) "
						glbSQL = glbSQL & "      OR (" & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,1) = 9 AND cdPrograma = 997))"
						glbSQL = glbSQL & " AND MONTH(dtMovimento) <= " & glfDtMesFinal
						' This correction also counts code 553, which the per-row correction above
						' leaves out.
						glbSQL = glbSQL & " AND cdHistoricoSistema IN (551,552,553)"
						If Len(parUGRPPS) > 0 And Not InInt(enuTipoFundoUsuario.Administrador, parUGRPPS) Then
							glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora IN (" & parUGRPPS & ") "
						ElseIf glfCdUG < 9998 Then
							glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = " & glfCdUG
						End If

						If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CP_SnapShot, glbPlataforma) Then Exit Sub
						While Not glbSnapShot.EOF
							glfValor1D(9) = glfValor1D(9) - IIf(IsNull(glbSnapShot("vlCorrecao").Value), 0, glbSnapShot("vlCorrecao").Value)
							glfValor2D(9) = glfValor2D(9) + IIf(IsNull(glbSnapShot("vlAdicional").Value), 0, glbSnapShot("vlAdicional").Value)
							glbSnapShot.MoveNext()
						End While
						glbSnapShot.Close()

						' Closes the expense-detail recordset, which was kept open while its rows
						' were read above.
						rsSaldos.Close()

						'PEGA TOTAL DO BALANCETE
						glbSQL = FunMontaSQLAnexo5RREO(enuTipoRREO.Balancete, CInt(glfCdUG), parUGRPPS, glfDtMesInicial, glfDtMesFinal)

						'CRIA RECORDSET DE DESDOBRAMENTO
						If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CP_SnapShot, glbPlataforma, rsSaldos) Then
							' Labels for the four balance-sheet groups; slot 5 keeps its empty
							' description.
							glfDescricao(1).Value = "CAIXA"
							glfDescricao(2).Value = "BANCOS CONTA MOVIMENTO"
							glfDescricao(3).Value = "INVESTIMENTOS"
							glfDescricao(4).Value = "OUTROS BENS E DIREITOS"

							While Not rsSaldos.EOF
								If glbRelatorioCancelado Then Exit While

								' Each balance row is routed by its subject-group code to slots 1
								' to 4; rows of any other group are ignored. The three F columns
								' take the previous-month, current-year and previous-year
								' balances.
								If rsSaldos("cdGrupoAssunto").Value = enuCodigoGruposAssuntoPlano.CodigoCaixa Then
									glfValor1F(1) = glfValor1F(1) + IIf(IsNull(rsSaldos("SomaMesAnterior").Value), 0, rsSaldos("SomaMesAnterior").Value)
									glfValor2F(1) = glfValor2F(1) + IIf(IsNull(rsSaldos("SomaAnoAtual").Value), 0, rsSaldos("SomaAnoAtual").Value)
									glfValor3F(1) = glfValor3F(1) + IIf(IsNull(rsSaldos("SomaAnoAnterior").Value), 0, rsSaldos("SomaAnoAnterior").Value)
								ElseIf rsSaldos("cdGrupoAssunto").Value = enuCodigoGruposAssuntoPlano.CodigoBancos Then
									glfValor1F(2) = glfValor1F(2) + IIf(IsNull(rsSaldos("SomaMesAnterior").Value), 0, rsSaldos("SomaMesAnterior").Value)
									glfValor2F(2) = glfValor2F(2) + IIf(IsNull(rsSaldos("SomaAnoAtual").Value), 0, rsSaldos("SomaAnoAtual").Value)
									glfValor3F(2) = glfValor3F(2) + IIf(IsNull(rsSaldos("SomaAnoAnterior").Value), 0, rsSaldos("SomaAnoAnterior").Value)
								ElseIf rsSaldos("cdGrupoAssunto").Value = enuCodigoGruposAssuntoPlano.CodigoInvestimento Then
									glfValor1F(3) = glfValor1F(3) + IIf(IsNull(rsSaldos("SomaMesAnterior").Value), 0, rsSaldos("SomaMesAnterior").Value)
									glfValor2F(3) = glfValor2F(3) + IIf(IsNull(rsSaldos("SomaAnoAtual").Value), 0, rsSaldos("SomaAnoAtual").Value)
									glfValor3F(3) = glfValor3F(3) + IIf(IsNull(rsSaldos("SomaAnoAnterior").Value), 0, rsSaldos("SomaAnoAnterior").Value)
								ElseIf rsSaldos("cdGrupoAssunto").Value = enuCodigoGruposAssuntoPlano.CodigoOutrosBens Then
									glfValor1F(4) = glfValor1F(4) + IIf(IsNull(rsSaldos("SomaMesAnterior").Value), 0, rsSaldos("SomaMesAnterior").Value)
									glfValor2F(4) = glfValor2F(4) + IIf(IsNull(rsSaldos("SomaAnoAtual").Value), 0, rsSaldos("SomaAnoAtual").Value)
									glfValor3F(4) = glfValor3F(4) + IIf(IsNull(rsSaldos("SomaAnoAnterior").Value), 0, rsSaldos("SomaAnoAnterior").Value)
								End If

								rsSaldos.MoveNext()
							End While
							rsSaldos.Close()

							'Se Exercicio >= 2015, Montar Relatório Novo
							If glbExercicio >= 2015 Then
								' From 2015 the new layout prints everything gathered above, and
								' the method returns.
								subImprimeRelatorio2015()
								Exit Sub
							Else
								' Years before 2015 print with the 2009 layout. If the balance
								' query could not be opened, neither layout runs and no report is
								' produced.
								subImprimeRelatorio2009()
							End If


						End If

					End If
				End If
			End If
		End If

	End Sub

End Class
