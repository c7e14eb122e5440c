' Prints an extract of the stored averages (HistoricoMedia) for one reference date. It covers each
' selected employee, grouped under lotação and, optionally, cargo break headers. It first checks
' that averages exist for that date, then builds the employee query and fills the temporary table
' through CriaTabelaTemp and Gerar_Arquivo_Temporario. It reads that table back in report order
' and, for each average row of each employee, copies the matching FichaFinanceira rows into a
' per-row work table. From that table it prints one line per month, with adjusted values, and adds
' them into module-level loc* accumulators that the break and total routines then use. Parameters
' are copied into module fields first, because the helper routines in this module read those
' fields rather than taking arguments.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic
Imports VBRUN
Imports VBLibrary

Imports GP.Dominio
Imports GP.DAO
Imports System.Data.SqlClient
Imports GP.Calculo.Modelos
Imports GARMETIX.GP.AcessoDados

Imports GP.Extensoes
Imports SULibrary

Partial Public Module modImprimeMedia

	''' <summary>
	''' Prints the averages extract for the competence in PDtDe. PcdTipoMedia of zero means all
	''' average types. PSomenteProgramacao of -1 limits the run to employees with a programação, but
	''' only for calculation types 3, 5, 6 and 7. PConsultaVerba of zero turns on the "Total do Tipo
	''' de Média" subtotal lines. dadosSelecaoFuncionario is changed in place: a zero cdOrganograma
	''' is replaced by the main organograma, and inOpcaoFiltragem is set to "T" at the end when
	''' PSomenteProgramacao is nonzero.
	''' </summary>
	Public Sub ImprimeExtratoMedias(ByVal PtpCalculo As Short, ByVal PsqCalculo As Short, ByVal PcdTipoMedia As Short, ByVal PSomenteProgramacao As Short, ByVal PDtDe As String, ByVal PDtAte As String, ByVal PConsultaVerba As Short, ByVal dadosSelecaoFuncionario As Seleciona)
		Dim cdverba, sqHabilitacao As Short
		Dim vlVerba As Double
		' Average type of the previous HistoricoMedia row. When the type changes, the subtotal of
		' the type just finished is printed before the next one starts.
		Dim xTipoMediaAnt As Short
		Dim vlAtu, vlIntegral As Double
		Dim cdVerbaSalarioBase As Short
		Dim qtHoras As Double
		Dim RST As DAORecordset
		Dim intIndex As Short
		Dim xdtverba As String = ""
		Dim xIndex, inValorFicha As Short
		Dim xTotalMedia, MediaDSR, qtIntegral, qtMensal, vlMensal As Double
		Dim cdVinculo, cdVerbaSalario As Short
		Dim twork As String = ""
		' Holds the vacation periods loaded by subVerificaFeriasPeriodo. Each FichaFinanceira row
		' is checked against it by month and year when months with vacation are to be left out.
		Dim cjmatriz As New SULibrary.clsContainer
		' Declared as Object because it holds either the literal "Funcionario" or the name of a
		' generated work table, and is then passed on with CStr.
		Dim tabelaFuncionario As Object
		Dim tbl As String
		' Comma-separated sqHabilitacao values of type 10 calculations. They are rebuilt for each
		' average row and put into the IN list of the detail query.
		Dim sqHabilitacoes As String
		Dim desprezarMes As Boolean
		Dim incluiFichaWork As Boolean

		' These module fields are the channel to Gerar_Arquivo_Temporario, BuscainCorrecao and the
		' Imprimir_* routines, so they must be set before any of those routines is called.
		locTpCalculo = PtpCalculo
		LocSqCalculo = PsqCalculo
		LocDtDe = PDtDe
		locDtAte = PDtAte
		locDtReferencia = PDtDe
		' The temporary table name is "TMP" plus VB Timer (seconds since midnight) formatted to
		' six digits. For example, 45296 seconds gives TMP045296. Another run started in the same
		' second would get the same name.
		locNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
		locPConsultaVerba = PConsultaVerba
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

		' A probe query: one row is enough to find out whether any average was stored for the
		' reference date. The date goes in as a #mm/dd/yyyy# literal, and the average type is
		' added only when a positive type was requested.
		glbSQL = "SELECT TOP 1 * FROM HistoricoMedia"
		glbSQL = glbSQL & " WHERE dtCompetencia = #" & VB6Methods.Format6(locDtReferencia, "mm/dd/yyyy", 0, 0) & "#"
		If Val(PcdTipoMedia) > 0 Then
			glbSQL = glbSQL & " AND cdTipoMedia = " & Val(PcdTipoMedia)
		End If
		' Every query in this routine goes through supCreateRecordset and returns immediately when
		' it reports failure. The later exits of this kind happen after the hourglass pointer is
		' set, and they skip the cleanup at the end.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, modCALCULO.snpHistoricoMedia) Then
			Exit Sub
		End If

		' When nothing is found, the routine only shows a warning and falls through to
		' DestroiTabelaTemp and the pointer reset at the bottom.
		If modCALCULO.snpHistoricoMedia.EOF Then
			supSMsgBox("Não existem médias calculadas para a data de referência.", 48)
			modCALCULO.snpHistoricoMedia.Close()
		Else
			modCALCULO.snpHistoricoMedia.Close()

			If dadosSelecaoFuncionario.cdOrganograma = 0 Then
				dadosSelecaoFuncionario.cdOrganograma = CShort(modComum.BuscaOrganogramaPrincipal())
			End If
			locMascara = modComum.ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))
			' The header level is the larger of the totalization level and the page-break level.
			' For example, totalization 2 and page break 3 give level 3, and breaks are then
			' tracked down to level 3.
			locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
			LocTamanhoMascara = 0
			' LocTamanhoMascara is the length of the lotação code cut at the header level. Every
			' lotação prefix comparison below uses it. It stays zero when no header level is set,
			' and the matching loop is then skipped.
			If locNivelCabecalho > 0 Then
				LocTamanhoMascara = CShort(VB6Methods.Len6(modGPLIB.Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), locNivelCabecalho)))
			End If

			' Narrowing to employees with a programação is done only for calculation types 3, 5, 6
			' and 7. When the selection returns zero employees, the temporary table is dropped and
			' the pointer restored before returning.
			If PSomenteProgramacao = -1 Then
				If locTpCalculo = 3 Or locTpCalculo = 5 Or locTpCalculo = 6 Or locTpCalculo = 7 Then
					If Selecionar_Funcionarios_com_Programacao(dadosSelecaoFuncionario) = 0 Then
						supSMsgBox("Não existem programações para a data de referência.", 48)
						DestroiTabelaTemp()
						VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
						Exit Sub
					End If
				End If
			End If

			' Name of the per-average-row copy of FichaFinanceira, again taken from the clock. It
			' is created by SELECT INTO and dropped after each average row, so the same name can
			' be reused for every row.
			twork = "WorkF" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

			tabelaFuncionario = "Funcionario"
			' The live Funcionario table is used only when the selection's final month is the
			' current reference month and neither the cessão nor the função option is set.
			' Otherwise a work table is built for the selection, and its name is substituted into
			' the SQL below.
			If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
				tabelaFuncionario = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
				modGPLIB.subTabWorkFuncionarioCriacao(tabelaFuncionario, dadosSelecaoFuncionario, False, False, False)
			End If

			' Employee query. It joins Funcionario, Pessoa and Lotacao and is narrowed by
			' funSQLSelecao. The extra column x is the lotação code cut to the header-level
			' prefix.
			glbSQL = "SELECT Funcionario.cdMatricula, Funcionario.sqContrato,"
			glbSQL &= " Pessoa.nmFuncionario , Funcionario.CdCargo,"
			glbSQL &= " Funcionario.cdLocal, Funcionario.dtAdmissao, cdFilial,"
			glbSQL &= " Lotacao.cdLotacao , dtRescisao, funcionario.cdEscalaTrabalho,cdVinculoEmpregaticio,"
			If locNivelCabecalho > 0 Then
				glbSQL = glbSQL & " left(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as x, "
			End If
			glbSQL &= " Lotacao.NrNivel , Lotacao.CdOrganograma"
			' Organograma codes above 100 link lotação through TMPSELECAOMATRICULAQUEBRA, matched
			' by matrícula, contract and the current user's numbers. Lower codes join Lotacao
			' directly on cdLocal.
			If dadosSelecaoFuncionario.cdOrganograma > 100 Then
				glbSQL &= ", cdLotacaoQuebra "
			End If
			glbSQL &= " FROM Funcionario, Pessoa, Lotacao"
			If dadosSelecaoFuncionario.cdOrganograma > 100 Then
				glbSQL &= " , TMPSELECAOMATRICULAQUEBRA "
			End If
			glbSQL &= " WHERE Pessoa.cdPessoa = Funcionario.cdPessoa"
			If dadosSelecaoFuncionario.cdOrganograma > 100 Then
				glbSQL &= " AND   lotacao.CdLotacao = cdLotacaoQuebra "
			Else
				glbSQL &= " AND   Lotacao.cdLocal = Funcionario.cdLocal"
			End If
			glbSQL = glbSQL & " AND   cdOrganograma =" & dadosSelecaoFuncionario.cdOrganograma
			' GERATMPSELECAOMATRICULAQUEBRA fills the break table for this user before the query
			' that joins it is run.
			If dadosSelecaoFuncionario.cdOrganograma > 100 Then
				modSELECAO.GERATMPSELECAOMATRICULAQUEBRA(CStr(tabelaFuncionario), dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
			End If
			If dadosSelecaoFuncionario.cdOrganograma > 100 Then
				glbSQL &= " and cdMatriculaTMP = cdMatricula"
				glbSQL &= " and sqContratoTMP = sqContrato"
				glbSQL = glbSQL & " and cdUsuario =" & glbCdUsuario
				glbSQL = glbSQL & " and nrUsuario =" & glbNrUsuario
			End If
			glbSQL &= modSELECAO.funSQLSelecao(CStr(tabelaFuncionario), dadosSelecaoFuncionario)
			' Calculation type 1 keeps only employees who have a termination date.
			If locTpCalculo = 1 Then
				glbSQL &= " AND not Funcionario.dtRescisao is null"
			End If
			' When a work employee table is in use, subTabWorkFuncionarioSubstituicao rewrites the
			' finished SQL to read from it.
			If tabelaFuncionario <> "Funcionario" Then
				glbSQL = modGPLIB.subTabWorkFuncionarioSubstituicao(CStr(tabelaFuncionario), glbSQL)
			End If
			' snpFuncionario is opened here and closed right after Gerar_Arquivo_Temporario. That
			' routine therefore runs while this recordset is open, and it is the only call made in
			' between.
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpFuncionario) Then
				Exit Sub
			End If

			If snpFuncionario.EOF Then
				supSMsgBox("Não existem dados para impressão.", 48)
				snpFuncionario.Close()
			Else
				' The temporary table must exist before Gerar_Arquivo_Temporario fills it. If
				' creating it fails, the routine returns.
				If Not CriaTabelaTemp() Then
					Exit Sub
				End If
				Gerar_Arquivo_Temporario()
				snpFuncionario.Close()
				' The work employee table is needed only to build the temporary file, so it is
				' dropped as soon as that step is done.
				If tabelaFuncionario <> "Funcionario" Then
					modGPLIB.subTabWorkFuncionarioDelecao(CStr(tabelaFuncionario))
				End If

				' Lotação cursor for control breaks. It is ordered by cdLotacao, the same order as
				' the report's lotação sort, so it can be moved forward in step with the
				' employees. When a header level is set, it is limited to levels up to that level.
				glbSQL = "SELECT * FROM Lotacao"
				glbSQL = glbSQL & " WHERE Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
				If locNivelCabecalho > 0 Then
					glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & locNivelCabecalho
				End If
				glbSQL &= " ORDER BY Lotacao.CdLotacao"
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpControleQuebra) Then
					Exit Sub
				End If

				If snpControleQuebra.EOF Then
					supSMsgBox("Não existem Lotações para o organograma informado.", 48)
				Else
					' The report is opened with the company name and the month/year of locDtAte as
					' header tokens. Nothing is printed when it does not open.
					If supInicializaRelatorio(124, "<@" & glbNomeEmpresa & "@> <@" & VB6Methods.Format6(locDtAte, "mm/yyyy", 0, 0) & "@>", Nothing) Then

						' Report order from the temporary table. Cargo comes first when breaking
						' by cargo then lotação, and after lotação when breaking by lotação then
						' cargo. Name or matrícula/contract comes last. For example, cargo-lotação
						' order with a header level gives ORDER BY CdCargo, cdLotacao, prefix of
						' cdLotacao, then nmFuncionario or cdMatricula, sqContrato.
						glbSQL = "SELECT * FROM " & locNomeTabela & " ORDER BY "
						If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
							glbSQL = glbSQL & locNomeTabela & ".CdCargo,"
						End If
						If locNivelCabecalho > 0 Then
							glbSQL = glbSQL & locNomeTabela & ".cdLotacao, left(" & locNomeTabela & ".cdLotacao, " & LocTamanhoMascara & "), "
						End If
						If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
							glbSQL = glbSQL & locNomeTabela & ".CdCargo,"
						End If
						If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
							glbSQL &= " nmFuncionario "
						Else
							glbSQL &= " cdMatricula, sqContrato "
						End If
						If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Snapshot, glbPlataforma, SnpRelatorio) Then
							Exit Sub
						End If

						' One entry per break level from 0 up to the header level, or 0 and 1 when
						' no level is set. Entry 0 holds the grand total.
						If locNivelCabecalho > 0 Then
							VB6ArrayMethods.Redim6(locTabNiveis, 0, locNivelCabecalho)
						Else
							VB6ArrayMethods.Redim6(locTabNiveis, 0, 1)
						End If
						locTabNiveis(0).Nivel = 0
						locTabNiveis(0).cdLotacao = ""
						locTabNiveis(0).nome = "Total Geral"
						locTabNiveis(0).ValAtu = 0
						locTabNiveis(0).reglidos = 0
						locCdCargoAnterior = 0
						locVlrTotalCargo = 0
						' Starts with header printing on, so the first employee gets the
						' organograma header.
						locImprimeCabecalho = -1

						' Sets up the break state from the first lotação and, when cargo breaks
						' are on, from the first report row's cargo before the loop reads any
						' rows.
						Analisar_Quebra_De_Nivel(CShort(snpControleQuebra("nrNivel").Value), dadosSelecaoFuncionario)
						If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
							Analisar_Quebra_De_Cargo(CShort(SnpRelatorio("cdCargo").Value), dadosSelecaoFuncionario)
						End If

						tbl = ""
						sqHabilitacoes = ""

						' One pass per employee row of the temporary table. The tipo subtotals are
						' reset for each employee.
						Do While Not SnpRelatorio.EOF
							xTotalMedia = 0
							MediaDSR = 0

							' In cargo-then-lotação order, a new cargo rewinds the lotação cursor
							' and forces a level 1 break, so the lotação sequence starts again
							' under each cargo.
							If locCdCargoAnterior <> SnpRelatorio("cdCargo").Value Then
								If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
									snpControleQuebra.MoveFirst()
									Analisar_Quebra_De_Nivel(1, dadosSelecaoFuncionario)
								End If
							End If
							' In lotação-then-cargo order, the cargo break is checked before the
							' lotação cursor is moved.
							If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
								Analisar_Quebra_De_Cargo(CShort(SnpRelatorio("cdCargo").Value), dadosSelecaoFuncionario)
							End If
							' Moves the lotação cursor forward until its prefix matches the
							' employee's prefix, and runs the level break for each lotação passed.
							' This depends on both recordsets being sorted by cdLotacao. With no
							' header level set, the loop does not run.
							Do Until Left(CStr(snpControleQuebra("cdLotacao").Value), LocTamanhoMascara) = Left(CStr(SnpRelatorio("cdLotacao").Value), LocTamanhoMascara) Or locNivelCabecalho = 0
								snpControleQuebra.MoveNext()
								Analisar_Quebra_De_Nivel(CShort(snpControleQuebra("nrNivel").Value), dadosSelecaoFuncionario)
							Loop
							' In cargo-then-lotação order, the cargo break is checked again after
							' the lotação is aligned.
							If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
								Analisar_Quebra_De_Cargo(CShort(SnpRelatorio("cdCargo").Value), dadosSelecaoFuncionario)
							End If

							' The employee's averages for the competence, joined to their
							' incidence settings. When the reference date is before glbDtRef
							' (YYYYMMDD strings compare like dates, for example 20230115 <
							' 20230301), the historical incidence table is used under the same
							' alias and limited to the reference year and month.
							glbSQL = "SELECT HistoricoMedia.*,inConsiderarDiasLancados, inConsideraHorasMesFerias, inDesprezaMesFerias FROM HistoricoMedia,"
							If VB6Methods.Format6(locDtReferencia, "YYYYMMDD", 0, 0) < VB6Methods.Format6(glbDtRef, "YYYYMMDD", 0, 0) Then
								glbSQL &= "  TipoMediaIncidencia_Historico as TipoMediaIncidencia"
							Else
								glbSQL &= "  TipoMediaIncidencia"
							End If
							glbSQL = glbSQL & " WHERE (cdMatricula = " & SnpRelatorio("cdMatricula").Value
							glbSQL = glbSQL & " AND   sqContrato = " & SnpRelatorio("Sqcontrato").Value & ")"
							glbSQL &= " AND   TipoMediaIncidencia.cdVerba = HistoricoMedia.cdVerbaIncidencia"
							glbSQL &= " AND   TipoMediaIncidencia.cdTipoMedia = HistoricoMedia.cdTipoMedia"
							glbSQL = glbSQL & " AND   dtCompetencia = #" & VB6Methods.Format6(locDtReferencia, "mm/dd/yyyy", 0, 0) & "# "
							If Val(PcdTipoMedia) > 0 Then
								glbSQL = glbSQL & " AND TipoMediaIncidencia.cdTipoMedia = " & Val(PcdTipoMedia)
							End If
							' When the first entry of locVerbasMedia is filled, only the listed
							' verbas are kept. Blank entries are skipped, and the last comma is
							' cut before the closing parenthesis, so entries "10", "", "25" give
							' in(10,25).
							If locVerbasMedia(1).campo1 <> "" Then
								glbSQL &= " and cdVerbaIncidencia in("
								For xIndex = 1 To VB6ArrayMethods.UBound6(locVerbasMedia, 1)
									If Trim(locVerbasMedia(xIndex).campo1) <> "" Then
										glbSQL = glbSQL & Val(locVerbasMedia(xIndex).campo1) & ","
									End If
								Next
								glbSQL = Mid(glbSQL, 1, VB6Methods.Len6(glbSQL) - 1) & ")"
							End If
							If VB6Methods.Format6(locDtReferencia, "YYYYMMDD", 0, 0) < VB6Methods.Format6(glbDtRef, "YYYYMMDD", 0, 0) Then
								glbSQL = glbSQL & "  AND TipoMediaIncidencia.nrAno = " & VB6Methods.Format6(locDtReferencia, "YYYY", 0, 0)
								glbSQL = glbSQL & "  AND TipoMediaIncidencia.nrMes = " & VB6Methods.Format6(locDtReferencia, "MM", 0, 0)
							End If
							' Sorting by type and then verba is what makes the type-change
							' subtotal and the verba header breaks work.
							glbSQL &= " ORDER BY HistoricoMedia.cdTipoMedia, HistoricoMedia.cdVerbaIncidencia"
							If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, modCALCULO.snpHistoricoMedia) Then
								Exit Sub
							End If

							If Not modCALCULO.snpHistoricoMedia.EOF Then
								' Calculation type 9 is resolved to a concrete type by checking
								' whether the ficha has a verba 1017 value under each candidate
								' type. The date checked is the first of locDtAte's month when
								' that month is after glbDtRef, otherwise glbDtRef. Types 1 and 2
								' give 3 or else 1. Type 3 tries 6, 7 and then 5, or else 1. Type
								' 4 gives 1. The result is stored in locTpCalculo, which the later
								' queries and salary lookups read.
								If locTpCalculo = 9 Then
									If VB6Methods.Format6(locDtAte, "yyyy/mm", 0, 0) > VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
										glbParametro = "01/" & VB6Methods.Format6(locDtAte, "mm/yyyy", 0, 0)
									Else
										glbParametro = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
									End If
									If modCALCULO.snpHistoricoMedia("CdTipoMedia").Value = 1 Or modCALCULO.snpHistoricoMedia("CdTipoMedia").Value = 2 Then
										If modFOLHA.BuscaValorFicha("B", "VI", SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, glbParametro, 3, 1, 1017, "") > 0 Then
											locTpCalculo = 3
										Else
											locTpCalculo = 1
										End If
									ElseIf modCALCULO.snpHistoricoMedia("CdTipoMedia").Value = 3 Then
										If modFOLHA.BuscaValorFicha("B", "VI", SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, glbParametro, 6, 1, 1017, "") > 0 Then
											locTpCalculo = 6
										ElseIf modFOLHA.BuscaValorFicha("B", "VI", SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, glbParametro, 7, 1, 1017, "") > 0 Then
											locTpCalculo = 7
										ElseIf modFOLHA.BuscaValorFicha("B", "VI", SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, glbParametro, 5, 1, 1017, "") > 0 Then
											locTpCalculo = 5
										Else
											locTpCalculo = 1
										End If
									ElseIf modCALCULO.snpHistoricoMedia("CdTipoMedia").Value = 4 Then
										locTpCalculo = 1
									End If
								End If

								' Per-employee print state: one page break and one header are
								' pending, no average type has been printed yet, and the index
								' correction is off.
								locSaltarDePagina = -1
								locImprimeCabecalho = -1
								locTipoMediaAnt = 0
								locIndIGPM = 0
								' Current-month quotation for the employee's filial, taken for the
								' first day of locDtAte's month. The adjustment formulas below
								' divide or multiply by it.
								locPercIEAtu = BuscaCotacao(SnpRelatorio("cdFilial").Value, "01/" & VB6Methods.Format6(locDtAte, "mm/yyyy", 0, 0), -1)

								Do While Not modCALCULO.snpHistoricoMedia.EOF
									' When the average type changes and there is something to
									' show, the previous type's subtotal is printed, for the
									' average and for DSR. Both lines use the same label.
									If xTipoMediaAnt <> modCALCULO.snpHistoricoMedia("CdTipoMedia").Value Then
										If (xTotalMedia > 0 Or MediaDSR > 0) And locPConsultaVerba = 0 Then
											If xTotalMedia > 0 Then
												supImprimeLinha("Total do Tipo de Média: " & VB6Methods.Format6(modGPLIB.funFormataValor(xTotalMedia, 2), "#####,##0.00", 0, 0), "")
											End If
											If MediaDSR > 0 Then
												supImprimeLinha("Total do Tipo de Média: " & VB6Methods.Format6(modGPLIB.funFormataValor(MediaDSR, 2), "#####,##0.00", 0, 0), "")
											End If
											supImprimeLinha("", "")
											xTotalMedia = 0
											MediaDSR = 0
										End If
										xTipoMediaAnt = CShort(modCALCULO.snpHistoricoMedia("CdTipoMedia").Value)
									End If

									' A positive informed average takes the place of the computed
									' vlMedia in the type subtotal.
									If modCALCULO.snpHistoricoMedia("VlMediaInformado").Value > 0 Then
										xTotalMedia = xTotalMedia + modCALCULO.snpHistoricoMedia("VlMediaInformado").Value
									Else
										xTotalMedia = xTotalMedia + modCALCULO.snpHistoricoMedia("vlMedia").Value
									End If
									If Not modRotinas.IsNull(modCALCULO.snpHistoricoMedia("vlMediaDSR").Value) Then
										MediaDSR = MediaDSR + modCALCULO.snpHistoricoMedia("vlMediaDSR").Value
									End If

									' InsertFichaWork runs when any of the three
									' month-of-calculation values is positive. It is skipped when
									' the C and D values are both exactly 0.99.
									If modCALCULO.snpHistoricoMedia("vlVerbaMesCalculo").Value > 0 Or modCALCULO.snpHistoricoMedia("vlVerbaMesCalculoC").Value > 0 Or modCALCULO.snpHistoricoMedia("vlVerbaMesCalculoD").Value > 0 Then
										If Not (modCALCULO.snpHistoricoMedia("vlVerbaMesCalculoC").Value = 0.99 And modCALCULO.snpHistoricoMedia("vlVerbaMesCalculoD").Value = 0.99) Then
											InsertFichaWork()
										End If
									End If
									' InsertFichaWork1 runs when any of the three
									' closed-competence descriptions is non-blank.
									If Trim(CStr(modCALCULO.snpHistoricoMedia("dsVerbaMesComptFech").Value)) <> "" Or Trim(CStr(modCALCULO.snpHistoricoMedia("dsVerbaMesComptFechC").Value)) <> "" Or Trim(CStr(modCALCULO.snpHistoricoMedia("dsVerbaMesComptFechD").Value)) <> "" Then
										InsertFichaWork1()
									End If

									' BuscainCorrecao is called here because locinCorrecao and
									' LocinRefBaseMedia are read right after it, and every branch
									' of the detail loop is chosen by them.
									inValorFicha = 0
									BuscainCorrecao()
									' Base 6 uses the InsertFichaWork2 rows: the detail query
									' below then reads verba 2200 from locFichaWork instead of the
									' twork copy.
									If LocinRefBaseMedia = 6 Then
										InsertFichaWork2()
									End If

									' For corrections U, V and H, the current values are unpacked
									' into an array indexed by month offset from the period start.
									' A period of twelve months gives DateDiff 11, plus 1, so
									' indexes 1 to 12 are used. Each chunk returned by
									' supRetiraRetorno holds a three-digit index, a ten-character
									' date and a ten-character value, and index 0 is skipped. The
									' loop ends only when glbItemSelect is blank, and nothing else
									' in the loop changes it.
									If locinCorrecao = "U" Or locinCorrecao = "V" Or locinCorrecao = "H" Then
										ReDim modCALCULO.MatrizExtratoMediaAtual(VB6VariantMethods.DateDiff6("m", modCALCULO.snpHistoricoMedia("dtInicioPeriodo").Value, modCALCULO.snpHistoricoMedia("dtFimPeriodo").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)
										glbItemSelect = CStr(modCALCULO.snpHistoricoMedia("dsValorAtual").Value)
										Do While Trim(CStr(glbItemSelect)) <> ""
											glbSQL = supRetiraRetorno()
											intIndex = CShort(Mid(glbSQL, 1, 3))
											If intIndex > 0 Then
												modCALCULO.MatrizExtratoMediaAtual(intIndex).dtExtratoMediaAtual = Mid(glbSQL, 4, 10)
												modCALCULO.MatrizExtratoMediaAtual(intIndex).vlExtratoMediaAtual = CDbl(Mid(glbSQL, 14, 10))
											End If
										Loop
									End If

									' Copies every FichaFinanceira row of this employee and
									' incidence verba for calculation types 1, 9 and 10 into the
									' twork table. The later steps adjust this copy without
									' touching FichaFinanceira.
									glbSQL = "Select * into " & twork & " from FichaFinanceira"
									glbSQL = glbSQL & " WHERE (cdMatricula =" & SnpRelatorio("cdMatricula").Value
									glbSQL = glbSQL & " AND   sqContrato =" & SnpRelatorio("Sqcontrato").Value & ")"
									glbSQL = glbSQL & " AND   cdVerba = " & modCALCULO.snpHistoricoMedia("cdVerbaIncidencia").Value
									glbSQL = glbSQL & " AND   tpCalculo in (" & 1 & "," & 9 & "," & 10 & ")"
									If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma, snpFicha) Then
										Exit Sub
									End If

									' Rows that carry a stored average are read as that average:
									' vlIntegral and vlMensal are both replaced by vlMedia when it
									' is positive.
									glbSQL = "Update " & twork
									glbSQL &= " set vlIntegral = vlMedia, vlMensal = vlMedia"
									glbSQL &= " where vlMedia > 0"
									If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma, snpFicha) Then
										Exit Sub
									End If

									' When vacation-month hours count, verba 1447 rows are copied
									' into twork under the incidence verba number, with hours set
									' to zero. This is done only for keys that have no row with
									' the incidence verba, and only when that verba has
									' inConsideraHorasMesFerias = -1 in TipoMediaIncidencia.
									If CBool(modCALCULO.snpHistoricoMedia("inConsideraHorasMesFerias").Value) Then
										glbSQL = "Insert into " & twork
										glbSQL &= " Select "
										glbSQL &= "           cdMatricula"
										glbSQL &= "           ,sqContrato"
										glbSQL &= "           ,dtCompetencia"
										glbSQL &= "           ,tpCalculo"
										glbSQL &= "           ,sqHabilitacao"
										glbSQL = glbSQL & "           , " & modCALCULO.snpHistoricoMedia("cdVerbaIncidencia").Value & " as cdVerba"
										glbSQL &= "           ,inRetificacao"
										glbSQL &= "           ,dtPagamento"
										glbSQL &= "           ,vlComplemento"
										glbSQL &= "           ,vlBaseCalculo"
										glbSQL &= "           ,vlIntegral"
										glbSQL &= "           ,vlMensal"
										glbSQL &= "           ,qtIntegral"
										glbSQL &= "           ,qtMensal"
										glbSQL &= "           ,inGerado"
										glbSQL &= "           ,vlAuxiliar"
										glbSQL &= "           ,0 as qtHorasIntegral"
										glbSQL &= "           ,0 as qtHorasMensal"
										glbSQL &= "           ,InHabilitadoMovto"
										glbSQL &= "           ,vlMedia"
										glbSQL &= "           ,MemoriaCalculo"
										glbSQL &= "     from dbo.FICHAFINANCEIRA F1"
										glbSQL = glbSQL & " where cdMatricula =" & SnpRelatorio("cdMatricula").Value
										glbSQL = glbSQL & "   and sqContrato =" & SnpRelatorio("Sqcontrato").Value
										glbSQL &= "   and cdVerba = 1447"
										glbSQL &= "   and not exists(Select cdVerba from FichaFinanceira F2"
										glbSQL &= "   where F2.cdMatricula = F1.cdMatricula"
										glbSQL &= "   and F2.sqContrato = F1.sqContrato"
										glbSQL &= "   and F2.dtCompetencia = F1.dtCompetencia"
										glbSQL &= "   and F2.tpCalculo = F1.tpCalculo"
										glbSQL &= "   and F2.sqHabilitacao = F1.sqHabilitacao"
										glbSQL = glbSQL & "   and F2.cdVerba = " & modCALCULO.snpHistoricoMedia("cdVerbaIncidencia").Value
										glbSQL &= "   and F2.cdVerba in(Select TipoMediaIncidencia.cdVerba from TipoMediaIncidencia where inConsideraHorasMesFerias = -1) )"
										If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
											Exit Sub
										End If

										' Adds verba 1447's integral hours to matching twork rows
										' whose verba is the vínculo's destination for origin
										' 2200, or 0 when there is none. Every twork row carries
										' the incidence verba, so this changes rows only when the
										' incidence verba is that destination.
										glbSQL = "Update " & twork & " set qtHorasIntegral =qtHorasIntegral + "
										glbSQL &= " Coalesce((Select qtHorasIntegral from FichaFinanceira FF "
										glbSQL = glbSQL & " where FF.cdMatricula = " & twork & ".cdMatricula"
										glbSQL = glbSQL & " and FF.sqContrato = " & twork & ".sqContrato"
										glbSQL = glbSQL & " and FF.dtCompetencia = " & twork & ".dtCompetencia"
										glbSQL = glbSQL & " and FF.tpCalculo = " & twork & ".tpCalculo"
										glbSQL = glbSQL & " and FF.sqHabilitacao = " & twork & ".sqHabilitacao"
										glbSQL &= " and FF.cdVerba = 1447),0)"
										glbSQL &= " where cdVerba in (Coalesce(("
										glbSQL &= " SELECT cdVerbaDestino FROM VinculoEmpregaticioVerba"
										glbSQL = glbSQL & " WHERE cdVinculoEmpregaticio=" & SnpRelatorio("cdVinculoEmpregaticio").Value
										glbSQL &= "   and cdVerbaOrigem = 2200),0))"
										If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
											Exit Sub
										End If

										' The same addition as above, for monthly hours.
										glbSQL = "Update " & twork & " set qtHorasMensal =qtHorasMensal + "
										glbSQL &= " Coalesce((Select qtHorasMensal from FichaFinanceira FF "
										glbSQL = glbSQL & " where FF.cdMatricula = " & twork & ".cdMatricula"
										glbSQL = glbSQL & " and FF.sqContrato = " & twork & ".sqContrato"
										glbSQL = glbSQL & " and FF.dtCompetencia = " & twork & ".dtCompetencia"
										glbSQL = glbSQL & " and FF.tpCalculo = " & twork & ".tpCalculo"
										glbSQL = glbSQL & " and FF.sqHabilitacao = " & twork & ".sqHabilitacao"
										glbSQL &= " and FF.cdVerba = 1447),0)"
										glbSQL &= " where cdVerba in (Coalesce(("
										glbSQL &= " SELECT cdVerbaDestino FROM VinculoEmpregaticioVerba"
										glbSQL = glbSQL & " WHERE cdVinculoEmpregaticio=" & SnpRelatorio("cdVinculoEmpregaticio").Value
										glbSQL &= "   and cdVerbaOrigem = 2200),0))"
										If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
											Exit Sub
										End If
									End If

									' Collects the habilitações of type 10 calculations in the
									' average period that have a positive mensal or average value
									' for this verba and whose HabilitacaoCalculo has
									' INTRANSITAFOLHACOMP = 0. The historical incidence table is
									' used when the period starts before glbDtRef. With
									' habilitações 3 and 5 the list is "3,5".
									sqHabilitacoes = ""
									tbl = "SELECT FF.sqHabilitacao "
									tbl &= " FROM   FichaFinanceira FF"
									tbl &= " inner join HABILITACAOCALCULO HC ON (HC.TPCALCULO = FF.TPCALCULO AND HC.DTCOMPETENCIA = FF.DTCOMPETENCIA AND HC.SQHABILITACAO = FF.SQHABILITACAO)"
									tbl = tbl & " Where FF.cdMatricula = " & SnpRelatorio("cdMatricula").Value
									tbl = tbl & " AND FF.sqContrato = " & SnpRelatorio("Sqcontrato").Value
									tbl &= " AND ( FF.cdVerba IN (SELECT cdVerba"
									tbl &= " FROM  "
									If VB6Methods.Format6(modCALCULO.snpHistoricoMedia("dtInicioPeriodo").Value, "YYYYMMDD", 0, 0) < VB6Methods.Format6(glbDtRef, "YYYYMMDD", 0, 0) Then
										tbl &= "  TipoMediaIncidencia_Historico "
									Else
										tbl &= "  TipoMediaIncidencia"
									End If
									tbl &= " ) "
									tbl &= " OR FF.cdVerba = 1017 )"
									tbl = tbl & " and FF.cdVerba = " & modCALCULO.snpHistoricoMedia("cdVerbaIncidencia").Value & " and (FF.vlMensal > 0 or FF.vlMedia > 0)"
									tbl &= " and FF.tpcalculo = 10 "
									tbl &= " and HC.INTRANSITAFOLHACOMP = 0 "
									tbl = tbl & " and ff.dtCompetencia Between #" & VB6Methods.Format6(modCALCULO.snpHistoricoMedia("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"
									tbl = tbl & "     and #" & VB6Methods.Format6(modCALCULO.snpHistoricoMedia("dtFimPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"
									tbl &= " ORDER  BY FF.dtCompetencia DESC,"
									tbl &= " FF.inRetificacao Desc"
									If Not supCreateRecordset(tbl, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, RST) Then
										Exit Sub
									End If
									Do While Not RST.EOF
										If Trim(sqHabilitacoes) <> "" Then
											sqHabilitacoes &= ","
										End If
										sqHabilitacoes = sqHabilitacoes & RST("sqHabilitacao").Value
										RST.MoveNext()
									Loop
									RST.Close()

									' Detail query. For bases other than 6 it reads twork for the
									' period, from the first day of the start month to the end
									' date. It takes type 9 rows, type 10 rows of the collected
									' habilitações, and type 1 rows when locTpCalculo is 1, and it
									' excludes habilitação 0. When incluiFichaWork stays true, a
									' UNION with the locFichaWork rows is added. For base 6 only
									' the locFichaWork part is built, on verba 2200.
									glbSQL = "SELECT dtCompetencia, tpCalculo, sqHabilitacao, Verba.cdVerba, SqContrato, CdMatricula, vlMensal, vlComplemento, vlIntegral, "
									glbSQL &= " qtHorasIntegral, qtHorasMensal, qtIntegral, qtMensal, inRetificacao, TpReferencia, vlAuxiliar, vlMedia "
									incluiFichaWork = True
									If LocinRefBaseMedia <> 6 Then
										glbSQL = glbSQL & " FROM " & twork & ", Verba"
										glbSQL = glbSQL & " WHERE (cdMatricula =" & SnpRelatorio("cdMatricula").Value
										glbSQL = glbSQL & " AND   sqContrato =" & SnpRelatorio("Sqcontrato").Value & ")"
										glbSQL &= " AND   (dtCompetencia BETWEEN #"
										glbSQL = glbSQL & VB6Methods.Format6("01/" & VB6Methods.Format6(modCALCULO.snpHistoricoMedia("dtInicioPeriodo").Value, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "# AND #"
										glbSQL = glbSQL & VB6Methods.Format6(modCALCULO.snpHistoricoMedia("dtFimPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#)"
										glbSQL &= " AND  ( (tpCalculo = 9)"
										If Trim(sqHabilitacoes) <> "" Then
											glbSQL = glbSQL & " OR   (tpCalculo = 10 and sqhabilitacao in (" & sqHabilitacoes & "))"
										End If
										If locTpCalculo = 1 Then
											glbSQL &= " OR   (tpCalculo = 1) "
										End If
										glbSQL &= " )"
										glbSQL &= " AND   sqHabilitacao > 0 "
										glbSQL = glbSQL & " AND   " & twork & ".cdverba = " & modCALCULO.snpHistoricoMedia("cdVerbaIncidencia").Value
										glbSQL = glbSQL & " AND   Verba.cdverba = " & modCALCULO.snpHistoricoMedia("cdVerbaIncidencia").Value
										' Corrections U and V need both an integral and a monthly
										' value, because the monthly branch divides vlAtu by
										' qtIntegral and multiplies by qtMensal.
										If locinCorrecao = "U" Or locinCorrecao = "V" Then
											glbSQL = glbSQL & " AND " & twork & ".vlIntegral > 0 AND " & twork & ".vlmensal > 0"
										End If
										' Unless retification verbas are enabled, only base rows
										' ('B') are read, so the C and D branches below get no
										' input.
										If Not locInRetificacaoVerba Then
											glbSQL = glbSQL & " AND " & twork & ".inRetificacao = 'B'"
										End If
										' With "S", months worked less than half are dropped. For
										' example, qtIntegral 30 keeps rows with qtMensal of 15 or
										' more and drops 14.
										If modCALCULO.snpHistoricoMedia("inConsiderarDiasLancados").Value = "S" Then
											glbSQL &= " AND QtMensal >= QtIntegral / 2"
										End If
										If modCALCULO.snpHistoricoMedia("vlVerbaMesCalculo").Value > 0 Or modCALCULO.snpHistoricoMedia("vlVerbaMesCalculoC").Value > 0 Or modCALCULO.snpHistoricoMedia("vlVerbaMesCalculoD").Value > 0 Or LocinRefBaseMedia = 6 Then
											glbSQL &= " UNION SELECT dtCompetencia, tpCalculo, sqHabilitacao, Verba.cdVerba, SqContrato, CdMatricula, vlMensal, vlComplemento, vlIntegral, "
											glbSQL &= " qtHorasIntegral, qtHorasMensal, qtIntegral, qtMensal, inRetificacao, TpReferencia, vlAuxiliar, vlMedia "
										Else
											incluiFichaWork = False
										End If
									End If
									If incluiFichaWork Then
										glbSQL = glbSQL & " from " & locFichaWork & ",Verba"
										glbSQL = glbSQL & " WHERE (cdMatricula =" & SnpRelatorio("cdMatricula").Value
										glbSQL = glbSQL & " AND   sqContrato =" & SnpRelatorio("Sqcontrato").Value & ")"
										glbSQL &= " AND   (dtCompetencia BETWEEN #"
										glbSQL = glbSQL & VB6Methods.Format6("01/" & VB6Methods.Format6(modCALCULO.snpHistoricoMedia("dtInicioPeriodo").Value, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "# AND #"
										glbSQL = glbSQL & VB6Methods.Format6(modCALCULO.snpHistoricoMedia("dtFimPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#)"
										glbSQL &= " AND   ( (tpCalculo = 9)"
										If locTpCalculo = 1 Then
											glbSQL &= " OR   (tpCalculo = 1) "
										End If
										' locFichaWork rows are limited to the habilitação given
										' by PsqCalculo.
										glbSQL = glbSQL & " ) AND   sqHabilitacao = " & LocSqCalculo
										If LocinRefBaseMedia = 6 Then
											glbSQL = glbSQL & " AND   " & locFichaWork & ".cdverba = 2200"
											glbSQL &= " AND   Verba.cdverba = 2200"
										Else
											glbSQL = glbSQL & " AND   " & locFichaWork & ".cdverba = " & modCALCULO.snpHistoricoMedia("cdVerbaIncidencia").Value
											glbSQL = glbSQL & " AND   Verba.cdverba = " & modCALCULO.snpHistoricoMedia("cdVerbaIncidencia").Value
										End If
										If Not locInRetificacaoVerba Then
											glbSQL = glbSQL & " AND " & locFichaWork & ".inRetificacao = 'B'"
										End If
										If modCALCULO.snpHistoricoMedia("inConsiderarDiasLancados").Value = "S" Then
											glbSQL &= " AND QtMensal >= QtIntegral / 2"
										End If
									End If
									' The inner grouping loop needs rows of the same verba and
									' competence to be next to each other, which this sort
									' provides.
									glbSQL &= " ORDER BY Verba.cdVerba, dtCompetencia"
									If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpFicha) Then
										Exit Sub
									End If

									' Per-average-row accumulators. The monthly loop adds into
									' them, and Imprimir_Total_Das_Verbas is called once the rows
									' are done.
									locQtReg = 0
									valorMensal = 0
									LocTotalCompl = 0
									locPercIE = 0
									locVlMesReaj = 0
									locVlReajRetC = 0
									locVlReajRetD = 0
									locValorC = 0
									locValorD = 0
									locVerbaIncidAnt = 0

									' With no detail rows the type subtotals are cleared, so an
									' earlier amount for this employee is not printed.
									' locImprimeTotal = 0 also keeps the employee from being
									' counted at the lotação level when this is the last average
									' row.
									If snpFicha.EOF Then
										xTotalMedia = 0
										MediaDSR = 0
										locImprimeTotal = 0
									Else
										' When vacation months are to be left out, the vacation
										' periods inside the average period are loaded once into
										' cjmatriz. Each row is then matched against them by month
										' and year.
										If CBool(modCALCULO.snpHistoricoMedia("inDesprezaMesFerias").Value) Then
											modCALCULO.subVerificaFeriasPeriodo(cjmatriz, CInt(SnpRelatorio("cdMatricula").Value), CShort(SnpRelatorio("Sqcontrato").Value), CStr(modCALCULO.snpHistoricoMedia("dtInicioPeriodo").Value), CStr(modCALCULO.snpHistoricoMedia("dtFimPeriodo").Value))
										End If

										Do While Not snpFicha.EOF
											desprezarMes = False
											If CBool(modCALCULO.snpHistoricoMedia("inDesprezaMesFerias").Value) Then
												If cjmatriz.LocateWhere(" MesInicio = " & Month(CDate(snpFicha("DtCompetencia").Value)) & " and AnoInicio = " & Year(CDate(snpFicha("DtCompetencia").Value)), True) Then
													desprezarMes = True
												End If
											End If

											If Not desprezarMes Then
												' With a header level set, each employee's first
												' printed row starts a new page with a form-feed
												' character, and the organograma header is printed
												' again.
												If locNivelCabecalho > 0 Then
													If locSaltarDePagina <> 0 Then
														supImprimeLinha(CStr(VB6VariantMethods.Chr6(12S)), "")
														glbSaltouPagina = -1
														locSaltarDePagina = 0
														locImprimeCabecalho = -1
													End If
												End If
												If glbSaltouPagina Or locImprimeCabecalho Then
													Imprimir_Quebra_Organograma(dadosSelecaoFuncionario)
												End If

												' A new average type reserves three lines and prints
												' the type and verba headers. A new verba within the
												' same type reserves two lines and prints only the
												' verba header.
												If locTipoMediaAnt <> modCALCULO.snpHistoricoMedia("CdTipoMedia").Value Then
													Verificar_Linhas_Restantes(3, dadosSelecaoFuncionario)
													Imprimir_Cabec_Tipo_Media()
													Imprimir_Cabec_Verba()
												ElseIf locVerbaIncidAnt <> modCALCULO.snpHistoricoMedia("cdVerbaIncidencia").Value Then
													Verificar_Linhas_Restantes(2, dadosSelecaoFuncionario)
													Imprimir_Cabec_Verba()
												End If

												' Key of the current group: verba, competence and
												' habilitação. vlAtu is taken from the
												' current-values array at the competence's month
												' offset plus 1. For example, a period starting in
												' March and a competence in May give index 3.
												cdverba = CShort(snpFicha("cdVerba").Value)
												xdtverba = CStr(snpFicha("DtCompetencia").Value)
												sqHabilitacao = CShort(snpFicha("sqHabilitacao").Value)
												vlAtu = 0
												If locinCorrecao = "U" Or locinCorrecao = "V" Or locinCorrecao = "H" Then
													intIndex = CShort(VB6VariantMethods.DateDiff6("m", modCALCULO.snpHistoricoMedia("dtInicioPeriodo").Value, snpFicha("DtCompetencia").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)
													If intIndex > 0 Then
														vlAtu = modCALCULO.MatrizExtratoMediaAtual(intIndex).vlExtratoMediaAtual
													End If
												End If
											End If

											' Reads every following row that has the same verba,
											' competence and habilitação, which are the B, C and D
											' retification rows of one month, into one line. A
											' left-out vacation row passes through once and is
											' only moved past.
											Do While desprezarMes OrElse (cdverba = snpFicha("cdVerba").Value AndAlso (String.IsNullOrEmpty(xdtverba) OrElse xdtverba = snpFicha("DtCompetencia").Value) AndAlso sqHabilitacao = snpFicha("sqHabilitacao").Value)
												If Not desprezarMes Then
													If dadosSelecaoFuncionario.inAnalitico <> 0 Then
														supMontaLinha(locLinha, VB6Methods.Format6(snpFicha("DtCompetencia").Value, "mm/yyyy", 0, 0), 7, "D", 1)

														' Hourly-reference rows turn money into hours with
														' the hourly salary. Base 3 uses vlIntegral, so 1500
														' at 25.00 gives 60.00 hours. Base 4 uses vlMensal
														' and, outside type 9, tries the salary under
														' locTpCalculo again. A "0" result falls back to
														' BuscaSalarioHoraWork, and the stored hours are
														' used when no rate or value is found.
														If snpFicha("TpReferencia").Value = "H" Then
															Select Case LocinRefBaseMedia
																Case 3
																	glbParametro1 = CStr(modCALCULO.BuscaSalarioHora(CInt(snpFicha("cdMatricula").Value), CShort(snpFicha("Sqcontrato").Value), CStr(snpFicha("DtCompetencia").Value), 9, 1, loccdVerbaBase, ""))
																	If glbParametro1 = "0" Then
																		glbParametro1 = CStr(BuscaSalarioHoraWork(loccdVerbaBase))
																	End If
																	If CDbl(glbParametro1) > 0 And snpFicha("vlIntegral").Value > 0 Then
																		qtHoras = CDbl(modGPLIB.funFormataValor(snpFicha("vlIntegral").Value / glbParametro1, 2))
																	Else
																		qtHoras = CDbl(snpFicha("qtHorasIntegral").Value)
																	End If
																	supMontaLinha(locLinha, VB6Methods.Format6(qtHoras, "#,##0.00", 0, 0), 8, "D", 9)
																	LocTotalCompl += qtHoras
																Case 4
																	glbParametro1 = CStr(modCALCULO.BuscaSalarioHora(CInt(snpFicha("cdMatricula").Value), CShort(snpFicha("Sqcontrato").Value), CStr(snpFicha("DtCompetencia").Value), 9, 1, loccdVerbaBase, ""))
																	If glbParametro1 = "0" Then
																		glbParametro1 = CStr(BuscaSalarioHoraWork(loccdVerbaBase))
																	End If
																	If CDbl(glbParametro1) > 0 And snpFicha("vlMensal").Value > 0 Then
																		qtHoras = CDbl(snpFicha("vlMensal").Value / glbParametro1)
																	ElseIf locTpCalculo <> 9 Then
																		glbParametro1 = CStr(modCALCULO.BuscaSalarioHora(CInt(snpFicha("cdMatricula").Value), CShort(snpFicha("Sqcontrato").Value), CStr(snpFicha("DtCompetencia").Value), locTpCalculo, 1, loccdVerbaBase, ""))
																		If CDbl(glbParametro1) > 0 And snpFicha("vlMensal").Value > 0 Then
																			qtHoras = CDbl(snpFicha("vlMensal").Value / glbParametro1)
																		Else
																			qtHoras = CDbl(snpFicha("qtHorasMensal").Value)
																		End If
																	Else
																		qtHoras = CDbl(snpFicha("qtHorasMensal").Value)
																	End If
																	supMontaLinha(locLinha, VB6Methods.Format6(qtHoras, "#,##0.00", 0, 0), 8, "D", 9)
																	LocTotalCompl += qtHoras
															End Select
														Else
															' Non-hourly rows print vlAuxiliar in the complement
															' column when it is positive, otherwise
															' vlComplemento when it is numeric. Either one is
															' added into LocTotalCompl.
															qtHoras = CDbl(snpFicha("qtHorasIntegral").Value)
															If snpFicha("vlAuxiliar").Value > 0 Then
																supMontaLinha(locLinha, Trim(CStr(snpFicha("vlAuxiliar").Value)), 8, "D", 9)
																LocTotalCompl += snpFicha("vlAuxiliar").Value
															ElseIf VB6Methods.IsNumeric6(snpFicha("vlComplemento").Value) Then
																supMontaLinha(locLinha, Trim(CStr(snpFicha("vlComplemento").Value)), 8, "D", 9)
																LocTotalCompl += snpFicha("vlComplemento").Value
															End If
														End If

														' Base 5 takes the rate from the indicator in
														' LocCdIndicador, other bases from the filial's
														' quotation for the competence. Under correction S
														' the rate is shown only for months before
														' glbDtRef's month, and as zero otherwise. Under U
														' and V it is replaced by the current quotation.
														If LocinRefBaseMedia = 5 Then
															locPercIE = BuscaCotacaoMedia(LocCdIndicador, snpFicha("DtCompetencia").Value)
														Else
															locPercIE = BuscaCotacao(SnpRelatorio("cdFilial").Value, snpFicha("DtCompetencia").Value, 0)
														End If
														If locPercIE > 0 And locinCorrecao = "S" Then
															If VB6Methods.Format6(snpFicha("DtCompetencia").Value, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
																supMontaLinha(locLinha, modGPLIB.funFormataValor(locPercIE, 4), 12, "D", 34)
															Else
																supMontaLinha(locLinha, modGPLIB.funFormataValor(0, 4), 12, "D", 34)
															End If
														ElseIf locinCorrecao = "U" Or locinCorrecao = "V" Then
															locPercIE = locPercIEAtu
														End If

														' Base rows. The value column uses vlIntegral for
														' base 1 and vlMensal for base 2. Under correction S
														' the adjusted column is value / locPercIE *
														' locPercIEAtu when locIndIGPM is set, so 1000 / 200
														' * 210 = 1050. Otherwise, for months before
														' glbDtRef, it is value * (1 + rate/100), so 1000 at
														' 5 gives 1050. Later months keep the value
														' unchanged.
														If snpFicha("inRetificacao").Value = "B" Then
															Select Case LocinRefBaseMedia
																Case 1
																	supMontaLinha(locLinha, modGPLIB.funFormataValor(snpFicha("vlIntegral").Value, 2), 12, "D", 19)
																	valorMensal = valorMensal + snpFicha("vlIntegral").Value
																	If locinCorrecao = "S" And xdtverba <= snpFicha("DtCompetencia").Value Then
																		If locIndIGPM <> 0 Then
																			supMontaLinha(locLinha, modGPLIB.funFormataValor(snpFicha("vlIntegral").Value / locPercIE * locPercIEAtu, 2), 12, "D", 49)
																			locVlMesReaj = locVlMesReaj + snpFicha("vlIntegral").Value / locPercIE * locPercIEAtu
																		ElseIf VB6Methods.Format6(snpFicha("DtCompetencia").Value, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
																			supMontaLinha(locLinha, modGPLIB.funFormataValor(snpFicha("vlIntegral").Value * (locPercIE / 100 + 1), 2), 12, "D", 49)
																			locVlMesReaj = locVlMesReaj + snpFicha("vlIntegral").Value * (locPercIE / 100 + 1)
																		Else
																			supMontaLinha(locLinha, modGPLIB.funFormataValor(snpFicha("vlIntegral").Value, 2), 12, "D", 49)
																			locVlMesReaj = locVlMesReaj + snpFicha("vlIntegral").Value
																		End If
																	ElseIf locinCorrecao = "U" Or locinCorrecao = "V" Then
																		supMontaLinha(locLinha, modGPLIB.funFormataValor(vlAtu, 2), 12, "D", 49)
																		locVlMesReaj += vlAtu
																	End If
																Case 2
																	supMontaLinha(locLinha, modGPLIB.funFormataValor(snpFicha("vlMensal").Value, 2), 12, "D", 19)
																	valorMensal = valorMensal + snpFicha("vlMensal").Value
																	If locinCorrecao = "S" And VB6Methods.Format6(locDtAte, "yyyy/mm", 0, 0) > VB6Methods.Format6(snpFicha("DtCompetencia").Value, "yyyy/mm", 0, 0) Then
																		If locIndIGPM <> 0 Then
																			supMontaLinha(locLinha, modGPLIB.funFormataValor(snpFicha("vlMensal").Value / locPercIE * locPercIEAtu, 2), 12, "D", 49)
																			locVlMesReaj = locVlMesReaj + snpFicha("vlMensal").Value / locPercIE * locPercIEAtu
																		ElseIf VB6Methods.Format6(snpFicha("DtCompetencia").Value, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
																			supMontaLinha(locLinha, modGPLIB.funFormataValor(snpFicha("vlMensal").Value * (locPercIE / 100 + 1), 2), 12, "D", 49)
																			locVlMesReaj = locVlMesReaj + snpFicha("vlMensal").Value * (locPercIE / 100 + 1)
																		Else
																			supMontaLinha(locLinha, modGPLIB.funFormataValor(snpFicha("vlMensal").Value, 2), 12, "D", 49)
																			locVlMesReaj = locVlMesReaj + snpFicha("vlMensal").Value
																		End If
																	ElseIf locinCorrecao = "U" Or locinCorrecao = "V" Then
																		If VB6Methods.Format6(snpFicha("DtCompetencia").Value, "yyyy/mm", 0, 0) = VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
																			qtIntegral = CDbl(snpFicha("qtIntegral").Value)
																		Else
																			qtIntegral = modFOLHA.BuscaValorFicha("B", "QI", snpFicha("cdMatricula").Value, snpFicha("Sqcontrato").Value, snpFicha("DtCompetencia").Value, 9, 1, 1017, " ")
																			If qtIntegral = 0 Then
																				qtIntegral = modFOLHA.BuscaValorFicha("B", "QI", snpFicha("cdMatricula").Value, snpFicha("Sqcontrato").Value, snpFicha("DtCompetencia").Value, 9, 1, 1198, " ")
																				If snpFicha("qtMensal").Value = 0 Then
																					vlIntegral = modFOLHA.BuscaValorFicha("B", "VI", snpFicha("cdMatricula").Value, snpFicha("Sqcontrato").Value, snpFicha("DtCompetencia").Value, 9, 1, 1198, " ")
																				End If
																			ElseIf snpFicha("qtMensal").Value = 0 Then
																				vlIntegral = modFOLHA.BuscaValorFicha("B", "VI", snpFicha("cdMatricula").Value, snpFicha("Sqcontrato").Value, snpFicha("DtCompetencia").Value, 9, 1, 1017, " ")
																			End If
																		End If
																		qtIntegral = modComum.TruncaDecimal(qtIntegral, 2)
																		qtMensal = modComum.TruncaDecimal(snpFicha("qtMensal").Value, 2)
																		' When no monthly quantity is stored, it is derived
																		' from pay. For example, vlIntegral 3000, vlMensal
																		' 1500 and qtIntegral 30 give qtMensal 15. When
																		' vlIntegral is not above vlMensal, including when
																		' it is zero, the full quantity is used and no
																		' division takes place.
																		If qtIntegral > 0 And qtMensal = 0 Then
																			cdVinculo = CShort(modComum.BuscaInformacaoFuncionario(CStr(snpFicha("cdMatricula").Value), CStr(snpFicha("Sqcontrato").Value), "cdVinculoEmpregaticio"))
																			cdVerbaSalario = CShort(modComum.BuscaInformacaoFuncionario(CStr(snpFicha("cdMatricula").Value), CStr(snpFicha("Sqcontrato").Value), "cdVerbaSalario"))
																			' Salary verba used for vlMensal. The mapping for
																			' origin 2200 prefers the employee's own vínculo
																			' over vínculo 0 because of the descending sort. The
																			' employee's cdVerbaSalario replaces it when
																			' positive, and the previous value is kept when no
																			' mapping exists.
																			glbSQL = "SELECT Top 1 * FROM VinculoEmpregaticioVerba"
																			glbSQL = glbSQL & " WHERE (cdVinculoEmpregaticio= 0 or cdVinculoEmpregaticio=" & cdVinculo & ")"
																			glbSQL &= "   and (cdVerbaOrigem = 2200)"
																			glbSQL &= " order by cdVinculoEmpregaticio Desc"
																			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
																				Exit Sub
																			End If
																			If Not glbSnapShot.EOF Then
																				cdVerbaSalarioBase = CShort(glbSnapShot("cdverbaDestino").Value)
																				If glbSnapShot("cdverbaOrigem").Value = 2200 And cdVerbaSalario > 0 Then
																					cdVerbaSalarioBase = cdVerbaSalario
																				End If
																			End If
																			glbSnapShot.Close()
																			vlMensal = modFOLHA.BuscaValorFicha("B", "VM", snpFicha("cdMatricula").Value, snpFicha("Sqcontrato").Value, snpFicha("DtCompetencia").Value, 9, 1, cdVerbaSalarioBase, modCALCULO.locTipoFicha)
																			If vlIntegral > vlMensal Then
																				qtMensal = vlMensal * qtIntegral / vlIntegral
																				qtMensal = modComum.TruncaDecimal(qtMensal, 2)
																			Else
																				qtMensal = qtIntegral
																			End If
																		End If
																		If qtIntegral > 0 And qtMensal > 0 Then
																			supMontaLinha(locLinha, modGPLIB.funFormataValor(vlAtu / qtIntegral * qtMensal, 2), 12, "D", 49)
																			locVlMesReaj += modComum.TruncaDecimal(vlAtu / qtIntegral * qtMensal, 2)
																		Else
																			supMontaLinha(locLinha, modGPLIB.funFormataValor(vlAtu, 2), 12, "D", 49)
																			locVlMesReaj += modComum.TruncaDecimal(vlAtu, 2)
																		End If
																	End If
																' Base 3 prices the hours at the reference month's
																' hourly rate, for example 60 hours at 25.00 =
																' 1500.00. When verba 1017 exists in the competence
																' month, the rate is tried from BuscaSalarioHora,
																' then from 1017 under locTpCalculo, then from 1017
																' under type 9 when there is no base verba.
																' Otherwise verba 1198 is used, with a warning when
																' the result is zero. Correction H uses vlAtu as the
																' rate for the adjusted column and prints vlIntegral
																' as the value.
																Case 3
																	If inValorFicha = 1 Then
																		vlVerba = CDbl(snpFicha("vlIntegral").Value)
																	ElseIf locinCorrecao = "H" Then
																		locValorSlrHora = vlAtu
																		vlVerba = qtHoras * locValorSlrHora
																		supMontaLinha(locLinha, modGPLIB.funFormataValor(vlVerba, 2), 12, "D", 49)
																		locVlMesReaj += CDbl(modGPLIB.funFormataValor(vlVerba, 2))
																		vlVerba = CDbl(snpFicha("vlIntegral").Value)
																	Else
																		locValorSlrHora = modFOLHA.BuscaValorFicha("B", "VM", snpFicha("cdMatricula").Value, snpFicha("Sqcontrato").Value, snpFicha("DtCompetencia").Value, 9, 1, 1017, "")
																		If locValorSlrHora = 0 Then
																			If loccdVerbaBase > 0 Then
																				locValorSlrHora = BuscaSalarioHoraWork(loccdVerbaBase)
																			Else
																				locValorSlrHora = BuscaSalarioHoraWork(1017)
																			End If
																		End If
																		If locValorSlrHora > 0 Then
																			' Habilitação 0 is passed for calculation type 3 and
																			' 1 for every other type, here and in the lookups
																			' that follow.
																			locValorSlrHora = modCALCULO.BuscaSalarioHora(CInt(snpFicha("cdMatricula").Value), CShort(snpFicha("Sqcontrato").Value), "01/" & VB6Methods.Format6(locDtAte, "mm/yyyy", 0, 0), locTpCalculo, If(locTpCalculo = 3, 0, 1), loccdVerbaBase, "")
																			If locValorSlrHora = 0 Then
																				locValorSlrHora = modFOLHA.BuscaValorFicha("B", "VM", snpFicha("cdMatricula").Value, snpFicha("Sqcontrato").Value, "01/" & VB6Methods.Format6(locDtAte, "mm/yyyy", 0, 0), locTpCalculo, If(locTpCalculo = 3, 0, 1), 1017, "")
																			End If
																			If locValorSlrHora = 0 And loccdVerbaBase = 0 Then
																				locValorSlrHora = modFOLHA.BuscaValorFicha("B", "VM", snpFicha("cdMatricula").Value, snpFicha("Sqcontrato").Value, "01/" & VB6Methods.Format6(locDtAte, "mm/yyyy", 0, 0), 9, If(locTpCalculo = 3, 0, 1), 1017, "")
																			End If
																			vlVerba = qtHoras * locValorSlrHora
																		Else
																			locValorSlrHora = modCALCULO.BuscaSalarioHora(CInt(snpFicha("cdMatricula").Value), CShort(snpFicha("Sqcontrato").Value), "01/" & VB6Methods.Format6(locDtAte, "mm/yyyy", 0, 0), locTpCalculo, If(locTpCalculo = 3, 0, 1), loccdVerbaBase, "")
																			If locValorSlrHora = 0 Then
																				locValorSlrHora = modFOLHA.BuscaValorFicha("B", "VM", snpFicha("cdMatricula").Value, snpFicha("Sqcontrato").Value, "01/" & VB6Methods.Format6(locDtAte, "mm/yyyy", 0, 0), locTpCalculo, If(locTpCalculo = 3, 0, 1), 1198, "")
																			End If
																			vlVerba = qtHoras * locValorSlrHora
																			If vlVerba = 0 Then
																				supImprimeLinha("*******Verba 1017 não encontrada no mês de Referência", "")
																			End If
																		End If
																	End If
																	' valorMensal adds the value after rounding to two
																	' decimals, so the total matches the printed
																	' figures.
																	supMontaLinha(locLinha, modGPLIB.funFormataValor(vlVerba, 2), 12, "D", 19)
																	valorMensal += CDbl(modGPLIB.funFormataValor(vlVerba, 2))
																	If locinCorrecao = "S" And VB6Methods.Format6(locDtAte, "yyyy/mm", 0, 0) > VB6Methods.Format6(snpFicha("DtCompetencia").Value, "yyyy/mm", 0, 0) Then
																		If locIndIGPM <> 0 Then
																			supMontaLinha(locLinha, modGPLIB.funFormataValor(vlVerba / locPercIE * locPercIEAtu, 2), 12, "D", 49)
																			locVlMesReaj += vlVerba / locPercIE * locPercIEAtu
																		ElseIf VB6Methods.Format6(snpFicha("DtCompetencia").Value, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
																			supMontaLinha(locLinha, modGPLIB.funFormataValor(vlVerba * (locPercIE / 100 + 1), 2), 12, "D", 49)
																			locVlMesReaj += vlVerba * (locPercIE / 100 + 1)
																		Else
																			supMontaLinha(locLinha, modGPLIB.funFormataValor(vlVerba, 2), 12, "D", 49)
																			locVlMesReaj += vlVerba
																		End If
																	ElseIf locinCorrecao = "U" Or locinCorrecao = "V" Then
																		supMontaLinha(locLinha, modGPLIB.funFormataValor(vlAtu, 2), 12, "D", 49)
																		locVlMesReaj += vlAtu
																	End If
																' Base 4 works like base 3 but on monthly values.
																' The reference-month rate is tried first under type
																' 9 and then under locTpCalculo before falling back
																' to verba 1017, and the second path uses verba
																' 1198.
																Case 4
																	If inValorFicha = 1 Then
																		vlVerba = CDbl(snpFicha("vlMensal").Value)
																	ElseIf locinCorrecao = "H" Then
																		locValorSlrHora = vlAtu
																		vlVerba = qtHoras * locValorSlrHora
																		supMontaLinha(locLinha, modGPLIB.funFormataValor(vlVerba, 2), 12, "D", 49)
																		locVlMesReaj += CDbl(modGPLIB.funFormataValor(vlVerba, 2))
																		vlVerba = CDbl(snpFicha("vlMensal").Value)
																	Else
																		locValorSlrHora = modFOLHA.BuscaValorFicha("B", "VM", snpFicha("cdMatricula").Value, snpFicha("Sqcontrato").Value, snpFicha("DtCompetencia").Value, 9, 1, 1017, "")
																		If locValorSlrHora = 0 Then
																			If loccdVerbaBase > 0 Then
																				locValorSlrHora = BuscaSalarioHoraWork(loccdVerbaBase)
																			Else
																				locValorSlrHora = BuscaSalarioHoraWork(1017)
																			End If
																		End If
																		If locValorSlrHora > 0 Then
																			locValorSlrHora = modCALCULO.BuscaSalarioHora(CInt(snpFicha("cdMatricula").Value), CShort(snpFicha("Sqcontrato").Value), "01/" & VB6Methods.Format6(locDtAte, "mm/yyyy", 0, 0), 9, If(locTpCalculo = 3, 0, 1), loccdVerbaBase, "")
																			If locValorSlrHora = 0 Then
																				locValorSlrHora = modCALCULO.BuscaSalarioHora(CInt(snpFicha("cdMatricula").Value), CShort(snpFicha("Sqcontrato").Value), "01/" & VB6Methods.Format6(locDtAte, "mm/yyyy", 0, 0), locTpCalculo, If(locTpCalculo = 3, 0, 1), loccdVerbaBase, "")
																			End If
																			If locValorSlrHora = 0 Then
																				locValorSlrHora = modFOLHA.BuscaValorFicha("B", "VM", snpFicha("cdMatricula").Value, snpFicha("Sqcontrato").Value, "01/" & VB6Methods.Format6(locDtAte, "mm/yyyy", 0, 0), locTpCalculo, If(locTpCalculo = 3, 0, 1), 1017, "")
																			End If
																			If locValorSlrHora = 0 And loccdVerbaBase = 0 Then
																				locValorSlrHora = modFOLHA.BuscaValorFicha("B", "VM", snpFicha("cdMatricula").Value, snpFicha("Sqcontrato").Value, "01/" & VB6Methods.Format6(locDtAte, "mm/yyyy", 0, 0), 9, If(locTpCalculo = 3, 0, 1), 1017, "")
																			End If
																			vlVerba = qtHoras * locValorSlrHora
																		Else
																			locValorSlrHora = modCALCULO.BuscaSalarioHora(CInt(snpFicha("cdMatricula").Value), CShort(snpFicha("Sqcontrato").Value), "01/" & VB6Methods.Format6(locDtAte, "mm/yyyy", 0, 0), locTpCalculo, If(locTpCalculo = 3, 0, 1), loccdVerbaBase, "")
																			If locValorSlrHora = 0 Then
																				locValorSlrHora = modFOLHA.BuscaValorFicha("B", "VM", snpFicha("cdMatricula").Value, snpFicha("Sqcontrato").Value, "01/" & VB6Methods.Format6(locDtAte, "mm/yyyy", 0, 0), locTpCalculo, If(locTpCalculo = 3, 0, 1), 1198, "")
																			End If
																			vlVerba = qtHoras * locValorSlrHora
																			If vlVerba = 0 Then
																				supImprimeLinha("*******Verba 1198 não econtrada no mês de Referência", "")
																			End If
																		End If
																	End If
																	supMontaLinha(locLinha, modGPLIB.funFormataValor(vlVerba, 2), 12, "D", 19)
																	valorMensal += CDbl(modGPLIB.funFormataValor(vlVerba, 2))
																	If locinCorrecao = "S" And VB6Methods.Format6(locDtAte, "yyyy/mm", 0, 0) > VB6Methods.Format6(snpFicha("DtCompetencia").Value, "yyyy/mm", 0, 0) Then
																		If locIndIGPM <> 0 Then
																			supMontaLinha(locLinha, modGPLIB.funFormataValor(vlVerba / locPercIE * locPercIEAtu, 2), 12, "D", 49)
																			locVlMesReaj += vlVerba / locPercIE * locPercIEAtu
																		ElseIf VB6Methods.Format6(snpFicha("DtCompetencia").Value, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
																			supMontaLinha(locLinha, modGPLIB.funFormataValor(vlVerba * (locPercIE / 100 + 1), 2), 12, "D", 49)
																			locVlMesReaj += vlVerba * (locPercIE / 100 + 1)
																		Else
																			supMontaLinha(locLinha, modGPLIB.funFormataValor(vlVerba, 2), 12, "D", 49)
																			locVlMesReaj += vlVerba
																		End If
																	ElseIf locinCorrecao = "U" Or locinCorrecao = "V" Then
																		supMontaLinha(locLinha, modGPLIB.funFormataValor(vlAtu, 2), 12, "D", 49)
																		locVlMesReaj += vlAtu
																	End If
																' Base 5 multiplies vlAuxiliar by the rate as a
																' factor, not as a percentage: 100 at 1.05 gives
																' 105.00.
																Case 5
																	supMontaLinha(locLinha, modGPLIB.funFormataValor(snpFicha("vlAuxiliar").Value, 2), 12, "D", 19)
																	valorMensal = valorMensal + snpFicha("vlAuxiliar").Value
																	supMontaLinha(locLinha, modGPLIB.funFormataValor(snpFicha("vlAuxiliar").Value * locPercIE, 2), 12, "D", 49)
																	locVlMesReaj = locVlMesReaj + snpFicha("vlAuxiliar").Value * locPercIE
																' Base 6 prints only the monthly value, with no
																' adjusted column.
																Case 6
																	supMontaLinha(locLinha, modGPLIB.funFormataValor(snpFicha("vlMensal").Value, 2), 12, "D", 19)
																	valorMensal += CDbl(modGPLIB.funFormataValor(snpFicha("vlMensal").Value, 2))
															End Select
														ElseIf snpFicha("inRetificacao").Value = "C" Then
															If locinCorrecao <> "U" Then
																Select Case LocinRefBaseMedia
																	Case 1
																		supMontaLinha(locLinha, modGPLIB.funFormataValor(snpFicha("vlIntegral").Value, 2), 12, "D", 64)
																		locValorC = locValorC + snpFicha("vlIntegral").Value
																		If locinCorrecao = "S" And VB6Methods.Format6(locDtAte, "yyyy/mm", 0, 0) > VB6Methods.Format6(snpFicha("DtCompetencia").Value, "yyyy/mm", 0, 0) Then
																			If locIndIGPM <> 0 Then
																				supMontaLinha(locLinha, modGPLIB.funFormataValor(snpFicha("vlIntegral").Value / locPercIE * locPercIEAtu, 2), 12, "D", 81)
																				locVlReajRetC = locVlReajRetC + snpFicha("vlIntegral").Value / locPercIE * locPercIEAtu
																			ElseIf VB6Methods.Format6(snpFicha("DtCompetencia").Value, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
																				supMontaLinha(locLinha, modGPLIB.funFormataValor(snpFicha("vlIntegral").Value * (locPercIE / 100 + 1), 2), 12, "D", 81)
																				locVlReajRetC = locVlReajRetC + snpFicha("vlIntegral").Value * (locPercIE / 100 + 1)
																			Else
																				supMontaLinha(locLinha, modGPLIB.funFormataValor(snpFicha("vlIntegral").Value, 2), 12, "D", 81)
																				locVlReajRetC = locVlReajRetC + snpFicha("vlIntegral").Value
																			End If
																		ElseIf locinCorrecao = "U" Or locinCorrecao = "V" Then
																			supMontaLinha(locLinha, modGPLIB.funFormataValor(vlAtu, 2), 12, "D", 81)
																			locVlReajRetC += vlAtu
																		End If
																	Case 2
																		supMontaLinha(locLinha, modGPLIB.funFormataValor(snpFicha("vlMensal").Value, 2), 12, "D", 64)
																		locValorC = locValorC + snpFicha("vlMensal").Value
																		If locinCorrecao = "S" And VB6Methods.Format6(locDtAte, "yyyy/mm", 0, 0) > VB6Methods.Format6(snpFicha("DtCompetencia").Value, "yyyy/mm", 0, 0) Then
																			If locIndIGPM <> 0 Then
																				supMontaLinha(locLinha, modGPLIB.funFormataValor(snpFicha("vlMensal").Value / locPercIE * locPercIEAtu, 2), 12, "D", 81)
																				locVlReajRetC = locVlReajRetC + snpFicha("vlMensal").Value / locPercIE * locPercIEAtu
																			ElseIf VB6Methods.Format6(snpFicha("DtCompetencia").Value, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
																				supMontaLinha(locLinha, modGPLIB.funFormataValor(snpFicha("vlMensal").Value * (locPercIE / 100 + 1), 2), 12, "D", 81)
																				locVlReajRetC = locVlReajRetC + snpFicha("vlMensal").Value * (locPercIE / 100 + 1)
																			Else
																				supMontaLinha(locLinha, modGPLIB.funFormataValor(snpFicha("vlMensal").Value, 2), 12, "D", 81)
																				locVlReajRetC = locVlReajRetC + snpFicha("vlMensal").Value
																			End If
																		ElseIf locinCorrecao = "U" Or locinCorrecao = "V" Then
																			supMontaLinha(locLinha, modGPLIB.funFormataValor(vlAtu, 2), 12, "D", 81)
																			locVlReajRetC += vlAtu
																		End If
																	' For hour bases on complement rows, when no hours
																	' were set the hours are taken as vlIntegral divided
																	' by the competence month's verba 1017 value (or
																	' verba 1198 on the second path), and then priced at
																	' the reference month's rate.
																	Case 3, 4
																		If inValorFicha = 1 Then
																			If LocinRefBaseMedia = 3 Then
																				vlVerba = CDbl(snpFicha("vlIntegral").Value)
																			Else
																				vlVerba = CDbl(snpFicha("vlMensal").Value)
																			End If
																		ElseIf locinCorrecao = "H" Then
																			locValorSlrHora = vlAtu
																			vlVerba = qtHoras * locValorSlrHora
																			supMontaLinha(locLinha, modGPLIB.funFormataValor(vlVerba, 2), 12, "D", 81)
																			locVlReajRetC += CDbl(modGPLIB.funFormataValor(vlVerba, 2))
																			If LocinRefBaseMedia = 3 Then
																				vlVerba = CDbl(snpFicha("vlIntegral").Value)
																			Else
																				vlVerba = CDbl(snpFicha("vlMensal").Value)
																			End If
																		Else
																			locValorSlrHora = modCALCULO.BuscaSalarioHora(CInt(snpFicha("cdMatricula").Value), CShort(snpFicha("Sqcontrato").Value), "01/" & VB6Methods.Format6(locDtAte, "mm/yyyy", 0, 0), locTpCalculo, 1, loccdVerbaBase, "")
																			If locValorSlrHora = 0 Then
																				locValorSlrHora = modFOLHA.BuscaValorFicha("B", "VM", snpFicha("cdMatricula").Value, snpFicha("Sqcontrato").Value, "01/" & VB6Methods.Format6(locDtAte, "mm/yyyy", 0, 0), locTpCalculo, 1, 1017, "")
																			End If
																			glbItemSelect = modFOLHA.BuscaValorFicha("B", "VM", snpFicha("cdMatricula").Value, snpFicha("Sqcontrato").Value, snpFicha("DtCompetencia").Value, 9, 1, 1017, "")
																			If locValorSlrHora > 0 Then
																				If Val(CStr(glbItemSelect)) > 0 Then
																					If qtHoras = 0 Then
																						qtHoras = CDbl(snpFicha("vlIntegral").Value / glbItemSelect)
																					End If
																					vlVerba = qtHoras * locValorSlrHora
																				Else
																					supImprimeLinha("*******Verba 1017 não econtrada no mês da Média", "")
																				End If
																			Else
																				locValorSlrHora = modCALCULO.BuscaSalarioHora(CInt(snpFicha("cdMatricula").Value), CShort(snpFicha("Sqcontrato").Value), "01/" & VB6Methods.Format6(locDtAte, "mm/yyyy", 0, 0), locTpCalculo, 1, loccdVerbaBase, "")
																				If locValorSlrHora = 0 Then
																					locValorSlrHora = modFOLHA.BuscaValorFicha("B", "VM", snpFicha("cdMatricula").Value, snpFicha("Sqcontrato").Value, "01/" & VB6Methods.Format6(locDtAte, "mm/yyyy", 0, 0), locTpCalculo, 1, 1198, "")
																				End If
																				glbItemSelect = modFOLHA.BuscaValorFicha("B", "VM", snpFicha("cdMatricula").Value, snpFicha("Sqcontrato").Value, snpFicha("DtCompetencia").Value, 9, 1, 1198, "")
																				If Val(CStr(glbItemSelect)) > 0 And locValorSlrHora Then
																					If qtHoras = 0 Then
																						qtHoras = CDbl(snpFicha("vlIntegral").Value / glbItemSelect)
																					End If
																					vlVerba = qtHoras * locValorSlrHora
																				ElseIf locValorSlrHora = 0 Then
																					supImprimeLinha("*******Verba 1198 não econtrada no mês de Referência", "")
																					vlVerba = 0
																				Else
																					supImprimeLinha("*******Verba 1198 não econtrada no mês da Média", "")
																					vlVerba = 0
																				End If
																			End If
																		End If
																		supMontaLinha(locLinha, modGPLIB.funFormataValor(vlVerba, 2), 12, "D", 64)
																		locValorC += CDbl(modGPLIB.funFormataValor(vlVerba, 2))
																		' Under correction S the adjusted column for these
																		' rows is printed from qtHoras, while locVlReajRetC
																		' adds vlVerba in the index case and qtHoras in the
																		' other cases.
																		If locinCorrecao = "S" And VB6Methods.Format6(locDtAte, "yyyy/mm", 0, 0) > VB6Methods.Format6(snpFicha("DtCompetencia").Value, "yyyy/mm", 0, 0) Then
																			If locIndIGPM <> 0 Then
																				supMontaLinha(locLinha, modGPLIB.funFormataValor(qtHoras / locPercIE * locPercIEAtu, 2), 12, "D", 81)
																				locVlReajRetC += vlVerba / locPercIE * locPercIEAtu
																			ElseIf VB6Methods.Format6(snpFicha("DtCompetencia").Value, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
																				supMontaLinha(locLinha, modGPLIB.funFormataValor(qtHoras * (locPercIE / 100 + 1), 2), 12, "D", 81)
																				locVlReajRetC += qtHoras * (locPercIE / 100 + 1)
																			Else
																				supMontaLinha(locLinha, modGPLIB.funFormataValor(qtHoras, 2), 12, "D", 81)
																				locVlReajRetC += qtHoras
																			End If
																		ElseIf locinCorrecao = "U" Or locinCorrecao = "V" Then
																			supMontaLinha(locLinha, modGPLIB.funFormataValor(vlAtu, 2), 12, "D", 81)
																			locVlReajRetC += vlAtu
																		End If
																	Case 5
																		supMontaLinha(locLinha, modGPLIB.funFormataValor(snpFicha("vlAuxiliar").Value, 2), 12, "D", 19)
																		locValorC = locValorC + snpFicha("vlAuxiliar").Value
																		supMontaLinha(locLinha, modGPLIB.funFormataValor(snpFicha("vlAuxiliar").Value * locPercIE, 2), 12, "D", 49)
																		locVlReajRetC = locVlReajRetC + snpFicha("vlAuxiliar").Value * locPercIE
																End Select
															End If
														ElseIf locinCorrecao <> "U" Then
															Select Case LocinRefBaseMedia
																Case 1
																	supMontaLinha(locLinha, modGPLIB.funFormataValor(snpFicha("vlIntegral").Value, 2), 12, "D", 99)
																	locValorD = locValorD + snpFicha("vlIntegral").Value
																	If locPercIEAtu > 0 Then
																		If locinCorrecao = "S" And VB6Methods.Format6(locDtAte, "yyyy/mm", 0, 0) > VB6Methods.Format6(snpFicha("DtCompetencia").Value, "yyyy/mm", 0, 0) Then
																			If locIndIGPM <> 0 Then
																				supMontaLinha(locLinha, modGPLIB.funFormataValor(snpFicha("vlIntegral").Value / locPercIE * locPercIEAtu, 2), 12, "D", 118)
																				locVlReajRetD = locVlReajRetD + snpFicha("vlIntegral").Value / locPercIE * locPercIEAtu
																			ElseIf VB6Methods.Format6(snpFicha("DtCompetencia").Value, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
																				supMontaLinha(locLinha, modGPLIB.funFormataValor(snpFicha("vlIntegral").Value * (locPercIE / 100 + 1), 2), 12, "D", 118)
																				locVlReajRetD = locVlReajRetD + snpFicha("vlIntegral").Value * (locPercIE / 100 + 1)
																			Else
																				supMontaLinha(locLinha, modGPLIB.funFormataValor(snpFicha("vlIntegral").Value, 2), 12, "D", 118)
																				locVlReajRetD = locVlReajRetD + snpFicha("vlIntegral").Value
																			End If
																		ElseIf locinCorrecao = "U" Or locinCorrecao = "V" Then
																			supMontaLinha(locLinha, modGPLIB.funFormataValor(vlAtu, 2), 12, "D", 118)
																			locVlReajRetD += vlAtu
																		End If
																	End If
																Case 2
																	supMontaLinha(locLinha, modGPLIB.funFormataValor(snpFicha("vlMensal").Value, 2), 12, "D", 99)
																	locValorD = locValorD + snpFicha("vlMensal").Value
																	If locPercIEAtu > 0 Then
																		If locinCorrecao = "S" And VB6Methods.Format6(locDtAte, "yyyy/mm", 0, 0) > VB6Methods.Format6(snpFicha("DtCompetencia").Value, "yyyy/mm", 0, 0) Then
																			If locIndIGPM <> 0 Then
																				supMontaLinha(locLinha, modGPLIB.funFormataValor(snpFicha("vlMensal").Value / locPercIE * locPercIEAtu, 2), 12, "D", 118)
																				locVlReajRetD = locVlReajRetD + snpFicha("vlMensal").Value / locPercIE * locPercIEAtu
																			ElseIf VB6Methods.Format6(snpFicha("DtCompetencia").Value, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
																				supMontaLinha(locLinha, modGPLIB.funFormataValor(snpFicha("vlMensal").Value * (locPercIE / 100 + 1), 2), 12, "D", 118)
																				locVlReajRetD = locVlReajRetD + snpFicha("vlMensal").Value * (locPercIE / 100 + 1)
																			Else
																				supMontaLinha(locLinha, modGPLIB.funFormataValor(snpFicha("vlMensal").Value, 2), 12, "D", 118)
																				locVlReajRetD = locVlReajRetD + snpFicha("vlMensal").Value
																			End If
																		ElseIf locinCorrecao = "U" Or locinCorrecao = "V" Then
																			supMontaLinha(locLinha, modGPLIB.funFormataValor(vlAtu, 2), 12, "D", 118)
																			locVlReajRetD += vlAtu
																		End If
																	End If
																' Same hour pricing as for complement rows, but the
																' totals go into the D accumulators.
																Case 3, 4
																	If inValorFicha = 1 Then
																		If LocinRefBaseMedia = 3 Then
																			vlVerba = CDbl(snpFicha("vlIntegral").Value)
																		Else
																			vlVerba = CDbl(snpFicha("vlMensal").Value)
																		End If
																	ElseIf locinCorrecao = "H" Then
																		locValorSlrHora = vlAtu
																		vlVerba = qtHoras * locValorSlrHora
																		supMontaLinha(locLinha, modGPLIB.funFormataValor(vlVerba, 2), 12, "D", 118)
																		locVlReajRetD += CDbl(modGPLIB.funFormataValor(vlVerba, 2))
																		If LocinRefBaseMedia = 3 Then
																			vlVerba = CDbl(snpFicha("vlIntegral").Value)
																		Else
																			vlVerba = CDbl(snpFicha("vlMensal").Value)
																		End If
																	Else
																		locValorSlrHora = modCALCULO.BuscaSalarioHora(CInt(snpFicha("cdMatricula").Value), CShort(snpFicha("Sqcontrato").Value), "01/" & VB6Methods.Format6(locDtAte, "mm/yyyy", 0, 0), locTpCalculo, 1, loccdVerbaBase, "")
																		If locValorSlrHora = 0 Then
																			locValorSlrHora = modFOLHA.BuscaValorFicha("B", "VM", snpFicha("cdMatricula").Value, snpFicha("Sqcontrato").Value, "01/" & VB6Methods.Format6(locDtAte, "mm/yyyy", 0, 0), locTpCalculo, 1, 1017, "")
																		End If
																		glbItemSelect = modFOLHA.BuscaValorFicha("B", "VM", snpFicha("cdMatricula").Value, snpFicha("Sqcontrato").Value, snpFicha("DtCompetencia").Value, 9, 1, 1017, "")
																		If locValorSlrHora > 0 Then
																			If Val(CStr(glbItemSelect)) > 0 Then
																				If qtHoras = 0 Then
																					qtHoras = CDbl(snpFicha("vlIntegral").Value / glbItemSelect)
																				End If
																				vlVerba = qtHoras * locValorSlrHora
																			Else
																				supImprimeLinha("*******Verba 1017 não econtrada no mês da Média", "")
																			End If
																		Else
																			locValorSlrHora = modCALCULO.BuscaSalarioHora(CInt(snpFicha("cdMatricula").Value), CShort(snpFicha("Sqcontrato").Value), "01/" & VB6Methods.Format6(locDtAte, "mm/yyyy", 0, 0), locTpCalculo, 1, loccdVerbaBase, "")
																			If locValorSlrHora = 0 Then
																				locValorSlrHora = modFOLHA.BuscaValorFicha("B", "VM", snpFicha("cdMatricula").Value, snpFicha("Sqcontrato").Value, "01/" & VB6Methods.Format6(locDtAte, "mm/yyyy", 0, 0), locTpCalculo, 1, 1198, "")
																			End If
																			glbItemSelect = modFOLHA.BuscaValorFicha("B", "VM", snpFicha("cdMatricula").Value, snpFicha("Sqcontrato").Value, snpFicha("DtCompetencia").Value, 9, 1, 1198, "")
																			If Val(CStr(glbItemSelect)) > 0 And locValorSlrHora > 0 Then
																				If qtHoras = 0 Then
																					qtHoras = CDbl(snpFicha("vlIntegral").Value / glbItemSelect)
																				End If
																				vlVerba = qtHoras * locValorSlrHora
																			ElseIf locValorSlrHora = 0 Then
																				supImprimeLinha("*******Verba 1198 não econtrada no mês de Referência", "")
																				vlVerba = 0
																			Else
																				supImprimeLinha("*******Verba 1198 não econtrada no mês da Média", "")
																				vlVerba = 0
																			End If
																		End If
																	End If
																	supMontaLinha(locLinha, modGPLIB.funFormataValor(vlVerba, 2), 12, "D", 99)
																	locValorD += CDbl(modGPLIB.funFormataValor(vlVerba, 2))
																	If locPercIEAtu > 0 Then
																		If locinCorrecao = "S" And VB6Methods.Format6(locDtAte, "yyyy/mm", 0, 0) > VB6Methods.Format6(snpFicha("DtCompetencia").Value, "yyyy/mm", 0, 0) Then
																			If locIndIGPM <> 0 Then
																				supMontaLinha(locLinha, modGPLIB.funFormataValor(qtHoras / locPercIE * locPercIEAtu, 2), 12, "D", 118)
																				locVlReajRetD += vlVerba / locPercIE * locPercIEAtu
																			ElseIf VB6Methods.Format6(snpFicha("DtCompetencia").Value, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
																				supMontaLinha(locLinha, modGPLIB.funFormataValor(qtHoras * (locPercIE / 100 + 1), 2), 12, "D", 118)
																				locVlReajRetD += vlVerba * (locPercIE / 100 + 1)
																			Else
																				supMontaLinha(locLinha, modGPLIB.funFormataValor(qtHoras, 2), 12, "D", 118)
																				locVlReajRetD += vlVerba
																			End If
																		ElseIf locinCorrecao = "U" Or locinCorrecao = "V" Then
																			supMontaLinha(locLinha, modGPLIB.funFormataValor(vlAtu, 2), 12, "D", 118)
																			locVlReajRetD += vlAtu
																		End If
																	End If
																Case 5
																	supMontaLinha(locLinha, modGPLIB.funFormataValor(snpFicha("vlAuxiliar").Value, 2), 12, "D", 19)
																	locValorD = locValorD + snpFicha("vlAuxiliar").Value
																	supMontaLinha(locLinha, modGPLIB.funFormataValor(snpFicha("vlAuxiliar").Value * locPercIE, 2), 12, "D", 49)
																	locVlReajRetD = locVlReajRetD + snpFicha("vlAuxiliar").Value * locPercIE
															End Select
														End If

														' The line is printed once for each row read, and
														' locLinha is cleared only after the whole group, so
														' a month's B, C and D values build up on the same
														' line.
														supImprimeLinha(locLinha, "")
													End If
												End If

												' The skip flag is cleared before moving on, so the
												' loop condition then compares the next row with the
												' current group key.
												desprezarMes = False
												snpFicha.MoveNext()
												If snpFicha.EOF Then
													Exit Do
												End If
											Loop

											' One register is counted per month group, and the
											' line buffer is reset to 132 blanks for the next
											' group.
											locQtReg = locQtReg + 1
											locImprimeTotal = -1
											locLinha = Space(132)
											If snpFicha.EOF Then
												Exit Do
											End If
										Loop
									End If

									' twork is dropped after each average row so that the next
									' row's SELECT INTO can create it again under the same name.
									snpFicha.Close()
									glbSQL = "Drop table " & twork
									If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma, snpFicha) Then
										Exit Sub
									End If
									' Verba totals are printed after each average row, from the
									' accumulators filled above.
									Imprimir_Total_Das_Verbas(dadosSelecaoFuncionario)
									modCALCULO.snpHistoricoMedia.MoveNext()
								Loop

								modCALCULO.snpHistoricoMedia.Close()
								' The last average type's subtotal is printed here, because the
								' type-change check inside the loop only runs when a new type
								' appears.
								If (xTotalMedia > 0 Or MediaDSR > 0) And locPConsultaVerba = 0 Then
									If xTotalMedia > 0 Then
										supImprimeLinha("Total do Tipo de Média: " & VB6Methods.Format6(modGPLIB.funFormataValor(xTotalMedia, 2), "#####,##0.00", 0, 0), "")
									End If
									If MediaDSR > 0 Then
										supImprimeLinha("Total do Tipo de Média: " & VB6Methods.Format6(modGPLIB.funFormataValor(MediaDSR, 2), "#####,##0.00", 0, 0), "")
									End If
									supImprimeLinha("", "")
									xTotalMedia = 0
									MediaDSR = 0
								End If
								' The employee is counted at the current lotação's level when its
								' last average row printed something.
								If locImprimeTotal = -1 Then
									locTabNiveis(CInt(snpControleQuebra("nrNivel").Value)).reglidos += 1
								End If
							End If

							SnpRelatorio.MoveNext()
							' A cancelled report stops after the current employee. The closing
							' breaks and the end of the report still run.
							If glbRelatorioCancelado Then
								Exit Do
							End If
						Loop

						' Final breaks. With cargo breaks on, a level 1 break, a cargo 0 break and
						' a level 0 break are forced so that every open group total is printed.
						' Without cargo breaks, a level 0 break is enough.
						If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
							Analisar_Quebra_De_Nivel(1, dadosSelecaoFuncionario)
							Analisar_Quebra_De_Cargo(0, dadosSelecaoFuncionario)
							Analisar_Quebra_De_Nivel(0, dadosSelecaoFuncionario)
						Else
							Analisar_Quebra_De_Nivel(0, dadosSelecaoFuncionario)
						End If
						supFinalizaRelatorio(Nothing)
						If PSomenteProgramacao <> 0 Then
							dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T"
						End If
						' Errors from closing the report recordset are ignored, and normal error
						' handling is restored right after.
						On Error Resume Next
						SnpRelatorio.Close()
						On Error GoTo 0
					End If
				End If
				snpControleQuebra.Close()
			End If
		End If

		' The temporary table is dropped and the pointer reset on every path that reaches this
		' point, including the paths that found no data.
		DestroiTabelaTemp()
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
	End Sub
End Module
