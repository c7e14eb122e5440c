' Prints a report of prior service-time history for the selected employees, grouped by
' organizational unit (Lotacao) levels and, when chosen, by job (cargo). Form_Load fills the
' nature combo, sets selection defaults and makes sure the report's parameter row exists. Leaving
' the combo enables printing, and sbbButtonBar_Imprime builds and runs the main query. It then
' walks that result in step with a second, code-ordered Lotacao recordset, calling the break
' analysers that keep per-level counts in locTabNiveis and print headings and totals. Because
' breaks are found by comparing consecutive rows, the ORDER BY and the final flushing calls after
' the loop must stay in step with that walk.
Option Strict Off
Option Explicit On
Imports SULibrary
Imports VBLibrary
Public Class clrDemostrativoTempoAnterior
	Inherits SULibrary.SUControlador
	''' <summary>
	''' Selection criteria, filled by the selection form and read both when building the SQL and
	''' when deciding where cargo and page breaks happen.
	''' </summary>
	Dim dadosSelecaoFuncionario As New Seleciona
	Dim locContador As Short
	Dim LocContador1 As Short
	Dim locLen As Short
	Dim locPrimeiraVez As Short
	Dim LocHistoricoTempoServico() As typQualquer
	Dim ArrayHistoricoAnterior() As typQualquer
	Dim locIpreville As Boolean
	Dim Loccdpessoa As Double
	''' <summary>
	''' 132-column line buffer; supMontaLinha places each field at a fixed width and start column
	''' before the whole line is printed.
	''' </summary>
	Dim locLinha As New VB6FixedString(132)
	Dim locRetorno As Short
	''' <summary>
	''' Cargo of the group being printed; set to 0 before the loop so the first record always counts
	''' as a cargo change.
	''' </summary>
	Dim locCdCargoAnterior As Short
	''' <summary>
	''' Raised by the break analysers and consumed in the main loop, which prints a form feed and
	''' the page header before the next record.
	''' </summary>
	Dim locSaltarDePagina As Short
	''' <summary>
	''' Set when a cargo total has been printed, so the next record prints the new cargo heading;
	''' ImprimeNomeCargo clears it.
	''' </summary>
	Dim locQuebrouCargo As Short
	''' <summary>
	''' Lotacao rows of the organogram ordered by cdLotacao; its cursor is advanced alongside
	''' snpRelatorio to detect level breaks.
	''' </summary>
	Dim snpControleQuebra As DAORecordset
	Dim locNomeTabela As String
	Dim locMascara As String
	''' <summary>
	''' Deepest Lotacao level shown in headings: the larger of the totalization level and the
	''' page-skip level; 0 means no grouping by Lotacao.
	''' </summary>
	Dim locNivelCabecalho As Short
	''' <summary>
	''' Length of the Lotacao code prefix at locNivelCabecalho; rows are grouped by comparing this
	''' many leading characters.
	''' </summary>
	Dim LocTamanhoMascara As Short
	Dim locImprimeCabecalho As Short
	''' <summary>
	''' Index in locTabNiveis of the deepest level currently open.
	''' </summary>
	Dim locIndNivel As Short
	''' <summary>
	''' Slot 0 holds the grand total; slot n holds the Lotacao open at level n with its counters,
	''' filled by Inicializar_Array_De_Niveis.
	''' </summary>
	Dim locTabNiveis() As GlbTotais
	''' <summary>
	''' Number of distinct people counted in the current cargo group, printed as the cargo total.
	''' </summary>
	Dim locVlrTotalCargo As Double
	''' <summary>
	''' When nonzero, Imprimir_Totais_Por_Nivel prints a blank line before the next level total;
	''' cleared after a cargo total is printed.
	''' </summary>
	Dim locImprimeTotal As Short
	Dim locCabec As New VB6FixedString(132)
	Dim snpRelatorio As DAORecordset
	Dim locnmFuncionario As String
	Dim locsaltapagina As Short
	Dim locSQL As String
	Dim locConta As Short
	Public WithEvents cboNatureza As SUControls.ISUComboBox
	Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
	Public WithEvents lblNatureza As SUControls.ISULabel
	Public WithEvents msknrInscricao As SUControls.ISUMask

#Region "SUControley"
	Public Sub New(ByVal parForm As SUControls.ISUForm)
		MyBase.New(parForm)
	End Sub
#End Region

	''' <summary>
	''' Runs only when the cargo differs from the previous group. It prints the previous cargo's
	''' total if anyone was counted, may request a page skip, then starts the new group. For
	''' example, previous cargo 5 with 3 people and next cargo 7 prints "Total do Cargo" with
	''' quantity 3, then sets the previous cargo to 7 and the count to 0. Calling it with 0 at the
	''' end flushes the last group.
	''' </summary>
	Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)

		If locCdCargoAnterior <> CargoLido Then

			If locVlrTotalCargo > 0 Then
				locQuebrouCargo = True
				supImprimeLinha("", "")
				locImprimeTotal = 0
				supImprimeLinha("                   Total do Cargo ", "<CR>")
				' The 61 spaces indent the quantity, and the "@@@@" format places the count in a
				' four-character field.
				supImprimeLinha(VB6Methods.String6(61, " ") & "Quantidade ==> " & VB6Methods.Format6(locVlrTotalCargo, "@@@@", 0, 0), "")
			End If

			' A page skip is requested when the current Lotacao row is at or above the page-skip
			' level, or when the per-cargo skip option is set, unless a page was just skipped.
			If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not glbSaltouPagina Then locSaltarDePagina = True

			locCdCargoAnterior = CargoLido
			locVlrTotalCargo = 0

		End If
	End Sub
	''' <summary>
	''' Compares the level of the current snpControleQuebra row with the deepest open level. A
	''' deeper row opens one new slot. A row at the same level but with another Lotacao rolls the
	''' slot's counts into its parent, prints them and reloads the slot. A shallower row closes
	''' every level from the deepest back to NivelLido. The final call with 0 closes all levels, the
	''' grand total included.
	''' </summary>
	Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)

		Dim i As Short

		' The deeper branch moves only one slot per call, so it relies on snpControleQuebra being
		' ordered by cdLotacao, as the query in sbbButtonBar_Imprime requests.
		If locTabNiveis(locIndNivel).Nivel < NivelLido Then

			locIndNivel = locIndNivel + 1
			Inicializar_Array_De_Niveis(locIndNivel, 0)

		ElseIf locTabNiveis(locIndNivel).Nivel = NivelLido Then
			If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then

				locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
				locTabNiveis(locIndNivel - 1).ValAtu = locTabNiveis(locIndNivel - 1).ValAtu + locTabNiveis(locIndNivel).ValAtu
				locTabNiveis(locIndNivel - 1).ValAnt = locTabNiveis(locIndNivel - 1).ValAnt + locTabNiveis(locIndNivel).ValAnt

				Imprimir_Totais_Por_Nivel(locIndNivel)
				Inicializar_Array_De_Niveis(locIndNivel, 0)
			End If

		Else

			' With levels 0..3 open and NivelLido 1, i=3 adds into 2, prints and blanks slot 3;
			' i=2 adds into 1, prints and blanks; i=1 adds into 0, prints and reloads slot 1 from
			' the current row.
			For i = locIndNivel To NivelLido Step -1
				If i > 0 Then
					locTabNiveis(i - 1).ValAtu = locTabNiveis(i - 1).ValAtu + locTabNiveis(i).ValAtu
					locTabNiveis(i - 1).reglidos = locTabNiveis(i - 1).reglidos + locTabNiveis(i).reglidos
					locTabNiveis(i - 1).ValAnt = locTabNiveis(i - 1).ValAnt + locTabNiveis(i).ValAnt
				End If
				Imprimir_Totais_Por_Nivel(i)

				If i > NivelLido Then
					' Levels below the one just read are blanked (Nivel 0, empty name) because no
					' Lotacao is open there yet.
					Inicializar_Array_De_Niveis(i, True)
				Else
					Inicializar_Array_De_Niveis(i, 0)
				End If
			Next i

			' After the loop i equals NivelLido - 1, so locIndNivel becomes NivelLido; with
			' NivelLido 0, i ends at -1 and the index resets to 0.
			locIndNivel = IIf(i >= 0, i + 1, 0)

		End If

	End Sub
	''' <summary>
	''' Prints the two-line column header between dashed rules, then the Lotacao and cargo headings
	''' in the order the selected sequencing implies.
	''' </summary>
	Private Sub Cabecalho()

		supImprimeLinha(New String("-", 132), "")
		' The column titles line up with the start columns used for each field in the detail lines
		' of sbbButtonBar_Imprime.
		supMontaLinha(locCabec, "Data De    Data Ate   Nr.Dias  Vinculo              Cargo                          Ag. Nocivo              Faixa Tempo Tempo Serviço", 132, "E", 1)
		supImprimeLinha(locCabec.Value, "")

		supMontaLinha(locCabec, "Empresa                         Tp. Empresa             Tp. Inscrição    Inscrição", 132, "E", 1)
		supImprimeLinha(locCabec.Value, "")
		supImprimeLinha(New String("-", 132), "")

		locImprimeCabecalho = 0

		If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
			If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
				Call ImprimeNomeLotacoes(locNivelCabecalho)
			Else
				Call ImprimeNomeCargo(snpRelatorio("cdCargo").Value, BuscaDescricao("Cargo", snpRelatorio("cdCargo").Value, "cdCargo", "dsCargo", ""))
				Call ImprimeNomeLotacoes(locNivelCabecalho)
			End If
		Else
			Call ImprimeNomeLotacoes(locNivelCabecalho)
		End If

	End Sub
	''' <summary>
	''' Defaults to the second item, "Tempo Anterior ao Contrato", when nothing is selected; index 1
	''' switches the report to per-contract ordering and headings.
	''' </summary>
	Sub cboNatureza_Enter()

		Try

			If cboNatureza.ListIndex = -1 Then
				cboNatureza.ListIndex = 1
			End If

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	''' <summary>
	''' After validation passes and a nature is chosen, the combo is locked, printing is enabled and
	''' focus moves to the button bar.
	''' </summary>
	Sub cboNatureza_Leave()

		Try
			If Not supValidaCampo(cboNatureza) Then
				Exit Sub
			End If

			If Not (cboNatureza.ListIndex = -1) Then
				sbbButtonBar.Buttons("Imprime").Enabled = True
				cboNatureza.Enabled = False
				lblNatureza.Enabled = cboNatureza.Enabled
				VB6Methods.DoEvents6()
				Call supVoltaCampo(sbbButtonBar)
			End If

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub


	''' <summary>
	''' Builds and runs the report query, opens the Lotacao control recordset, then prints each
	''' history record with person headers, level and cargo breaks and page control. At the end it
	''' releases both recordsets and any work table it created. It leaves early with a message when
	''' no nature is chosen, when the query returns no rows, or when the organogram has no Lotacao.
	''' </summary>
	Sub sbbButtonBar_Imprime()

		Dim LocNomeTabelaInstanciaProgresso As Object

		Try

			VB6Methods.DoEvents6()

			If Not (cboNatureza.ListIndex <> -1) Then
				supSMsgBox("Falta Informar Natureza!", vbExclamation)
				supVoltaCampo(cboNatureza)
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


			' Organogram 0 means none was selected, so the main organogram is used.
			If dadosSelecaoFuncionario.cdOrganograma = 0 Then
				dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
			End If

			locMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))

			If dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina Then
				locNivelCabecalho = dadosSelecaoFuncionario.nrNivelTotalizacao
			Else
				locNivelCabecalho = dadosSelecaoFuncionario.nrNivelSaltoPagina
			End If

			LocTamanhoMascara = 0

			' With no heading level the mask length stays 0, and the Lotacao-matching loop exits
			' at once because it also tests locNivelCabecalho = 0.
			If locNivelCabecalho > 0 Then
				LocTamanhoMascara = Len(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), locNivelCabecalho))
			End If

			LocNomeTabelaInstanciaProgresso = "Funcionario"
			' A work copy of the employee table is built when the period ends before the reference
			' month or cedência/função is selected. Its Timer-based name is substituted into the
			' SQL and the table is deleted after printing.
			If (VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) < VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
				LocNomeTabelaInstanciaProgresso = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
				subTabWorkFuncionarioCriacao(LocNomeTabelaInstanciaProgresso, dadosSelecaoFuncionario, False, False, False)
			End If

			locSQL = "Select distinct HistoricoTempoServico.*, Pessoa.NmFuncionario, "
			locSQL = locSQL & " Funcionario.CdCargo, Lotacao.cdOrganograma, Lotacao.CdLotacao "


			If locNivelCabecalho > 0 Then
				' Platform 1 uses the left$ function syntax; any other platform uses left.
				Select Case glbPlataforma
					Case 1
						locSQL = locSQL & ", left$(Lotacao.cdLotacao, " & CStr(LocTamanhoMascara) & ")  as x  "
					Case Else
						locSQL = locSQL & ", left(Lotacao.cdLotacao, " & CStr(LocTamanhoMascara) & ")  as x  "
				End Select
			End If

			locSQL = locSQL & " FROM HistoricoTempoServico, Funcionario, Pessoa, Lotacao "

			' Organograms above 100 group through TMPSELECAOMATRICULAQUEBRA, which
			' GERATMPSELECAOMATRICULAQUEBRA fills before the query runs and which is filtered by
			' the current user numbers.
			If dadosSelecaoFuncionario.cdOrganograma > 100 Then
				locSQL = locSQL & ", TMPSELECAOMATRICULAQUEBRA"
			End If

			locSQL = locSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"

			If dadosSelecaoFuncionario.cdOrganograma > 100 Then
				locSQL = locSQL & " and Lotacao.cdLotacao = cdLotacaoQuebra"
			Else
				locSQL = locSQL & " and Funcionario.cdLocal = Lotacao.cdLocal"
			End If

			' A history row belongs to the employee either by matching matricula and contract, or
			' by matching the person.
			locSQL = locSQL & " AND  (HistoricoTempoServico.CdMatricula = Funcionario.CdMatricula"
			locSQL = locSQL & " AND   HistoricoTempoServico.SqContrato = Funcionario.SqContrato"
			locSQL = locSQL & "  OR   HistoricoTempoServico.cdPessoa = Funcionario.cdPessoa)"

			locSQL = locSQL & " AND   Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)


			' The cutoff is one day before the same day of the next month, e.g. a dtAte of 01/03
			' gives 31/03. Excluding dismissed keeps employees without rescission or rescinded
			' after that day; including them requires admission on or before it.
			If dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N" Then
				If Not dadosSelecaoFuncionario.inDemitidosMes Then
					locSQL = locSQL & " AND (Funcionario.dtRescisao is null OR Funcionario.dtRescisao > #" & VB6Methods.Format6(VB6Support.DateToDouble6(VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)) - 1, "mm/dd/yyyy", 0, 0) & "#) "
				End If
			Else
				locSQL = locSQL & " and (Funcionario.dtAdmissao <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy", 0, 0) & "# )"
			End If


			If dadosSelecaoFuncionario.cdOrganograma > 100 Then
				GERATMPSELECAOMATRICULAQUEBRA(LocNomeTabelaInstanciaProgresso, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
			End If

			locSQL = locSQL & funSQLSelecao(LocNomeTabelaInstanciaProgresso, dadosSelecaoFuncionario)

			If dadosSelecaoFuncionario.cdOrganograma > 100 Then
				locSQL = locSQL & " and cdMatriculaTMP = cdMatricula"
				locSQL = locSQL & " and sqContratoTMP = sqContrato"
				locSQL = locSQL & " and cdUsuario =" & CStr(glbCdUsuario)
				locSQL = locSQL & " and nrUsuario =" & CStr(glbNrUsuario)
			End If


			' Breaks are detected by comparing consecutive rows, so the sort order must match the
			' sequencing options. Cargo comes first or after the Lotacao prefix, followed by
			' person or contract, dtDe and nrSequencia.
			locSQL = locSQL & " ORDER BY "
			If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
				locSQL = locSQL & "funcionario.CdCargo,"
			End If

			If locNivelCabecalho > 0 Then
				Select Case glbPlataforma
					Case 1
						locSQL = locSQL & " left$(Lotacao.cdLotacao, " & CStr(LocTamanhoMascara) & "),  "
					Case Else
						locSQL = locSQL & " left(Lotacao.cdLotacao, " & CStr(LocTamanhoMascara) & "),  "
				End Select
			End If

			If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
				locSQL = locSQL & "Funcionario.CdCargo,"
			End If


			If cboNatureza.ListIndex = 1 Then
				If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
					locSQL = locSQL & " Pessoa.NmFuncionario, HistoricoTempoServico.cdmatricula, HistoricoTempoServico.SqContrato, dtDe, nrSequencia "
				Else
					locSQL = locSQL & " HistoricoTempoServico.cdmatricula, HistoricoTempoServico.SqContrato, dtDe, nrSequencia "
				End If
			Else
				If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
					locSQL = locSQL & " Pessoa.NmFuncionario, dtDe, nrSequencia "
				Else
					locSQL = locSQL & " HistoricoTempoServico.cdPessoa, dtDe, nrSequencia "
				End If
			End If

			If LocNomeTabelaInstanciaProgresso <> "Funcionario" Then
				locSQL = subTabWorkFuncionarioSubstituicao(LocNomeTabelaInstanciaProgresso, locSQL)
			End If

			' The progress dialog is shown only while the main recordset is being fetched.
			Using iProgresso As New clsInstanciaProgresso("Aguarde...", 1, False, "Obtendo registros para o relatório", "", "", "", False)
				If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpRelatorio) Then Exit Sub
			End Using

			If snpRelatorio.EOF Then
				supSMsgBox("Não existe dados para impressão", vbExclamation)
			Else

				' Control cursor: the organogram's Lotacao rows down to the heading level, in code
				' order, walked forward alongside the report rows.
				glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)

				If locNivelCabecalho > 0 Then
					glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & CStr(locNivelCabecalho)
				End If

				glbSQL = glbSQL & " order by Lotacao.CdLotacao"
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpControleQuebra) Then Exit Sub

				If snpControleQuebra.EOF Then
					snpControleQuebra.Close()
					supSMsgBox("Não existe Lotação para Classificação", vbExclamation)
				Else

					' Slots run from 0 (grand total) to the heading level; one extra slot is kept
					' when there is no grouping.
					If locNivelCabecalho > 0 Then
						VB6ArrayMethods.Redim6(locTabNiveis, 0, locNivelCabecalho)
					Else
						VB6ArrayMethods.Redim6(locTabNiveis, 0, 1)
					End If

					locTabNiveis(0).Nivel = 0
					locTabNiveis(0).cdLotacao = ""
					locTabNiveis(0).nome = "Total Geral"
					locTabNiveis(0).ValAtu = 0
					locTabNiveis(0).valor1 = 0
					locTabNiveis(0).valor2 = 0
					locTabNiveis(0).valor3 = 0
					locTabNiveis(0).reglidos = 0

					locCdCargoAnterior = 0
					locVlrTotalCargo = 0
					locConta = 0

					' Report code 239 is the parameter row that criaRelatorio makes sure exists.
					If Not supInicializaRelatorio(CShort(239), "<@" & glbNomeEmpresa & "@><@Demonstrativo de Tempo Anterior@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@" & "@>", Nothing) Then Exit Sub

					locLinha.Value = Space(132)
					Loccdpessoa = 0
					locnmFuncionario = ""

					Call Cabecalho()

					' Loads the first Lotacao row into the level table before any record is read.
					Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)

					If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then Call Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)

					While Not snpRelatorio.EOF

						' In cargo-then-Lotacao order, a new cargo restarts the Lotacao walk. The
						' cursor is rewound and levels below 1 are closed and printed.
						If locCdCargoAnterior <> snpRelatorio("cdCargo").Value Then
							If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
								snpControleQuebra.MoveFirst()
								Analisar_Quebra_De_Nivel(1)
							End If
						End If

						If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
							Call Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)
						End If

						' Advances the control cursor until its code prefix equals the record's,
						' treating each row passed as a possible level break. For example, with a
						' prefix length of 4, rows are skipped until both codes share the same
						' first four characters.
						Do Until (Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara) = Left(snpRelatorio("cdLotacao").Value, LocTamanhoMascara)) Or locNivelCabecalho = 0
							snpControleQuebra.MoveNext()
							Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
						Loop

						If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
							Call Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)
						End If

						If locNivelCabecalho > 0 Then
							If locSaltarDePagina Then

								supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
								glbSaltouPagina = True
								locSaltarDePagina = 0
								locImprimeCabecalho = True
								Call Cabecalho()
							End If
						End If

						If glbRelatorioCancelado Then Exit While


						' After a page skip or a level total, the Lotacao and cargo headings are
						' printed again before the next record.
						If (glbSaltouPagina Or locImprimeCabecalho) Then

							locImprimeCabecalho = 0
							If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then

								If dadosSelecaoFuncionario.inSeqLotacaoCargo Then

									Call ImprimeNomeLotacoes(locNivelCabecalho)
								Else

									Call ImprimeNomeCargo(snpRelatorio("cdCargo").Value, BuscaDescricao("Cargo", snpRelatorio("cdCargo").Value, "cdCargo", "dsCargo", ""))
									Call ImprimeNomeLotacoes(locNivelCabecalho)
								End If
							Else

								Call ImprimeNomeLotacoes(locNivelCabecalho)
							End If

						ElseIf locQuebrouCargo Then
							Call ImprimeNomeCargo(snpRelatorio("cdCargo").Value, BuscaDescricao("Cargo", snpRelatorio("cdCargo").Value, "cdCargo", "dsCargo", ""))
						End If
						If glbRelatorioCancelado Then Exit While

						' Fetches the flags for this history entry, keyed by person, dtDe and
						' nrSequencia, into glbSnapShot; when there is no row, both flags print as
						' "Não". The snapshot stays open until the flags and matricula have been
						' used.
						Dim inFaixaTempo As Boolean = False
						Dim inTempoServico As Boolean = False
						glbSQL = "SELECT * FROM HistoricoTempoServicoContr"
						glbSQL = glbSQL & " WHERE cdPessoa = " & snpRelatorio("cdPessoa").Value
						glbSQL = glbSQL & " AND dtDe = #" & VB6Methods.Format6(snpRelatorio("dtDe").Value, "mm/dd/yyyy", 0, 0) & "#"
						glbSQL = glbSQL & " AND nrSequencia = " & snpRelatorio("nrSequencia").Value
						glbSQL = glbSQL & " ORDER BY dtDe, nrSequencia"
						If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
							Exit Sub
						End If
						If Not glbSnapShot.EOF Then
							inFaixaTempo = glbSnapShot("inFaixaTempo").Value
							inTempoServico = glbSnapShot("inTempoServico").Value
						End If


						' A new person header is printed when either the person code or the name
						' changes. The person is counted once in the open level and in the cargo
						' total, not once per history row.
						If Not (snpRelatorio("cdPessoa").Value = Loccdpessoa And locnmFuncionario = snpRelatorio("nmFuncionario").Value) Then


							locConta = locConta + 1

							Loccdpessoa = snpRelatorio("cdPessoa").Value
							locnmFuncionario = snpRelatorio("nmFuncionario").Value
							' In per-contract mode the matricula and contract come from the
							' control row when it exists, otherwise from the report row.
							If cboNatureza.ListIndex = 1 Then
								If Not glbSnapShot.EOF Then
									supMontaLinha(locLinha, "Matric./Cont.:" & VB6Methods.Format6(glbSnapShot("cdMatricula").Value, "#####0-0", 0, 0) & "/" & VB6Methods.Format6(glbSnapShot("sqContrato").Value, "00", 0, 0) & " Nome: " & snpRelatorio("nmFuncionario").Value, 132, "E", 1)
								Else
									supMontaLinha(locLinha, "Matric./Cont.:" & VB6Methods.Format6(snpRelatorio("cdMatricula").Value, "#####0-0", 0, 0) & "/" & VB6Methods.Format6(snpRelatorio("sqContrato").Value, "00", 0, 0) & " Nome: " & snpRelatorio("nmFuncionario").Value, 132, "E", 1)
								End If
							Else
								supMontaLinha(locLinha, "Nome: " & snpRelatorio("nmFuncionario").Value, 132, "E", 1)
							End If


							' At least two lines are needed for the name and its rule; otherwise a
							' form feed and a fresh header come first.
							If glbLinhasRestantes < 2 Then

								supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
								glbSaltouPagina = True
								Call Cabecalho()
							End If
							supImprimeLinha(locLinha.Value, "")
							supImprimeLinha(New String("-", 132), "")
							If glbLinhasRestantes < 1 Then

								supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
								glbSaltouPagina = True
								Call Cabecalho()
							End If

							locTabNiveis(locIndNivel).reglidos = locTabNiveis(locIndNivel).reglidos + 1
							locVlrTotalCargo = locVlrTotalCargo + 1
						End If

						' Start columns 1, 12, 24, 32, 53, 84, 112 and 123 match the column titles
						' printed by Cabecalho.
						supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("dtDe").Value, "dd/mm/yyyy", 0, 0), 10, "E", 1)
						supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("DtAte").Value, "dd/mm/yyyy", 0, 0), 10, "E", 12)
						supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("NrDias").Value, "#####0", 0, 0), 6, "D", 24)

						supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdVinculoEmpregaticio").Value, "00", 0, 0) & "-" & Mid(BuscaDescricao("VinculoEmpregaticio", snpRelatorio("cdVinculoEmpregaticio").Value, "cdVinculoEmpregaticio", "dsVinculoEmpregaticio", ""), 1, 17), 20, "E", 32)
						supMontaLinha(locLinha, snpRelatorio("nmCargo").Value, 30, "E", 53)

						supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdAgenteNocivo").Value, "00", 0, 0) & "-" & Mid(BuscaDescricao("AgenteNocivo", snpRelatorio("cdAgenteNocivo").Value, "cdAgenteNocivo", "dsAgenteNocivo", ""), 1, 20), 23, "E", 84)

						supMontaLinha(locLinha, IIf(inFaixaTempo, "Sim", "Não"), 3, "E", 112)
						supMontaLinha(locLinha, IIf(inTempoServico, "Sim", "Não"), 3, "E", 123)
						glbSnapShot.Close()

						' Each entry takes three lines (detail, company and blank), so a page
						' break is forced when fewer remain.
						If glbLinhasRestantes < 3 Then
							supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
							glbSaltouPagina = True
							Call Cabecalho()
						End If
						supImprimeLinha(locLinha.Value, "")
						' The second line always holds the company name; type and inscription are
						' added only when the inscription is non-null and positive.
						supMontaLinha(locLinha, snpRelatorio("nmEmpresa").Value, 30, "E", 1)
						If Not IsNull(snpRelatorio("nrInscricao").Value) Then
							If snpRelatorio("nrInscricao").Value > 0 Then
								supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdTipoEmpresa").Value, "00", 0, 0) & "-" & BuscaDescricao("TipoEmpresa", snpRelatorio("cdTipoEmpresa").Value, "cdTipoEmpresa", "dstipoempresa", ""), 20, "E", 33)
								Select Case snpRelatorio("tpInscricao").Value
									Case 1
										supMontaLinha(locLinha, "CNPJ", 4, "E", 61)
									Case 2
										supMontaLinha(locLinha, "CPF", 4, "E", 61)
									Case 3
										supMontaLinha(locLinha, "CEI", 4, "E", 61)
								End Select

								' The mask control is used only as a formatter for types 1 and 2;
								' type 3 is printed as 14 zero-padded digits.
								Select Case snpRelatorio("tpInscricao").Value
									Case 1
										msknrInscricao.Mask = "00.000.000/0000-00"
										msknrInscricao.Text = snpRelatorio("nrInscricao").Value
										supMontaLinha(locLinha, msknrInscricao.FormattedText, 18, "E", 71)
									Case 2
										msknrInscricao.Mask = "000.000.000-00"
										msknrInscricao.Text = snpRelatorio("nrInscricao").Value
										supMontaLinha(locLinha, msknrInscricao.FormattedText, 18, "E", 71)
									Case 3
										supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("nrInscricao").Value, "00000000000000", 0, 0), 18, "E", 71)
								End Select
							End If
						End If

						supImprimeLinha(locLinha.Value, "")

						supImprimeLinha("", "")
						If glbLinhasRestantes < 1 Then
							supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
							glbSaltouPagina = True
							Call Cabecalho()
						End If
						snpRelatorio.MoveNext()
					End While

					' After the last record, levels are closed down to 1 and the last cargo total
					' is flushed. Level 0 is closed last so every subtotal, the grand total
					' included, is printed.
					If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then Analisar_Quebra_De_Nivel(1)

					If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then Analisar_Quebra_De_Cargo(0)

					Analisar_Quebra_De_Nivel(0)

					Call supFinalizaRelatorio(Nothing)

				End If

				snpControleQuebra.Close()

			End If

			snpRelatorio.Close()

			' The work table exists only when its name was changed from "Funcionario", so only
			' then is it deleted.
			If LocNomeTabelaInstanciaProgresso <> "Funcionario" Then
				subTabWorkFuncionarioDelecao(LocNomeTabelaInstanciaProgresso)
			End If
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	''' <summary>
	''' Restores the form to its initial state: the combo is unlocked and set to the second item,
	''' focus returns to it and printing is enabled.
	''' </summary>
	Sub sbbButtonBar_Limpa()

		Try

			glbCdAtivo = 0

			cboNatureza.Enabled = True
			lblNatureza.Enabled = cboNatureza.Enabled
			cboNatureza.ListIndex = 1
			Call supVoltaCampo(cboNatureza)
			sbbButtonBar.Buttons("Imprime").Enabled = True

			VB6Methods.DoEvents6()

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	Private Sub cmdSeleciona_Click()

		Try

			VB6Methods.DoEvents6()
			' The selection form edits dadosSelecaoFuncionario, which the next print reads.
			GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	''' <summary>
	''' Makes sure ParametrosRelatorio has a row for report 239. When it is missing, it copies
	''' layout values from the row for report 179 under this report's name and file name, with one
	''' copy. Text values are quoted with doubled quotes and nulls become a space or 0. A failed
	''' insert sets glbRelatorioCancelado.
	''' </summary>
	Private Sub criaRelatorio()

		Dim codRelatorio As Short
		Dim nomeRelatorio As String
		Dim nomeArquivo As String
		codRelatorio = 239
		nomeRelatorio = "Demosntrativo de Tempo Anterior"
		nomeArquivo = "EECDO@@@.rel"
		glbSQL = "Select * from ParametrosRelatorio where cdRelatorio = " & CStr(codRelatorio)

		If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then Exit Sub

		If (Not glbSnapShot.EOF) Then
			glbSnapShot.Close()
		Else
			glbSnapShot.Close()

			glbSQL = "Select * from ParametrosRelatorio where cdRelatorio = 179"

			If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then Exit Sub

			If (Not glbSnapShot.EOF) Then

				glbSQL = "INSERT INTO ParametrosRelatorio ( "
				glbSQL = glbSQL & "cdRelatorio,"
				glbSQL = glbSQL & "nmRelatorio,"
				glbSQL = glbSQL & "dsTituloPrincipal,"
				glbSQL = glbSQL & "dsCabecalho1, "
				glbSQL = glbSQL & "dsCabecalho2, "
				glbSQL = glbSQL & "nmFonteTitulo,"
				glbSQL = glbSQL & "nmFonteCabecalho1,"
				glbSQL = glbSQL & "nmFonteCabecalho2,"
				glbSQL = glbSQL & "tmFonteTitulo,"
				glbSQL = glbSQL & "tmFonteCabecalho1,"
				glbSQL = glbSQL & "tmFonteCabecalho2,"
				glbSQL = glbSQL & "inAlinhamentoTitulo,"
				glbSQL = glbSQL & "inAlinhamentoCabecalho1,"
				glbSQL = glbSQL & "inAlinhamentoCabecalho2,"
				glbSQL = glbSQL & "nrLinhasAposTitulo,"
				glbSQL = glbSQL & "nrLinhasAposCabecalho1,"
				glbSQL = glbSQL & "nrLinhasAposCabecalho2,"
				glbSQL = glbSQL & "nmFonteDados, "
				glbSQL = glbSQL & "tmFonteDados, "
				glbSQL = glbSQL & "tmLinha,"
				glbSQL = glbSQL & "nrLinhasPagina,"
				glbSQL = glbSQL & "inImpressaoGrade,"
				glbSQL = glbSQL & "nrColunas, "
				glbSQL = glbSQL & "inUsaTrueGrid, "
				glbSQL = glbSQL & "inSaidaPadrao,"
				glbSQL = glbSQL & "dsNomeArquivo,"
				glbSQL = glbSQL & "inSaidaCriptografada,"
				glbSQL = glbSQL & "inImprimeRodape,"
				glbSQL = glbSQL & "dsTextoFinal,"
				glbSQL = glbSQL & "dsCaminhoFigura,"
				glbSQL = glbSQL & "vlCoordenadaXFigura,"
				glbSQL = glbSQL & "vlCoordenadaYFigura,"
				glbSQL = glbSQL & "vlComprimentoFigura,"
				glbSQL = glbSQL & "vlAlturaFigura, "
				glbSQL = glbSQL & "NrCopias "
				glbSQL = glbSQL & ") VALUES ("
				glbSQL = glbSQL & CStr(codRelatorio)
				glbSQL = glbSQL & ",""" & supDuplicaAspas(Mid(nomeRelatorio, 1, 40)) & """"
				glbSQL = glbSQL & ",""" & supDuplicaAspas(IIf(IsNull(glbSnapShot("dsTituloPrincipal").Value), " ", glbSnapShot("dsTituloPrincipal").Value)) & """"
				glbSQL = glbSQL & ",""" & supDuplicaAspas(IIf(IsNull(glbSnapShot("dsCabecalho1").Value), " ", glbSnapShot("dsCabecalho1").Value)) & """"
				glbSQL = glbSQL & ",""" & supDuplicaAspas(IIf(IsNull(glbSnapShot("dsCabecalho2").Value), " ", glbSnapShot("dsCabecalho2").Value)) & """"
				glbSQL = glbSQL & ",""" & supDuplicaAspas(IIf(IsNull(glbSnapShot("nmFonteTitulo").Value), " ", glbSnapShot("nmFonteTitulo").Value)) & """"
				glbSQL = glbSQL & ",""" & supDuplicaAspas(IIf(IsNull(glbSnapShot("nmFonteCabecalho1").Value), " ", glbSnapShot("nmFonteCabecalho1").Value)) & """"
				glbSQL = glbSQL & ",""" & supDuplicaAspas(IIf(IsNull(glbSnapShot("nmFonteCabecalho2").Value), " ", glbSnapShot("nmFonteCabecalho2").Value)) & """"
				glbSQL = glbSQL & "," & glbSnapShot("tmFonteTitulo").Value
				glbSQL = glbSQL & "," & glbSnapShot("tmFonteCabecalho1").Value
				glbSQL = glbSQL & "," & glbSnapShot("tmFonteCabecalho2").Value
				glbSQL = glbSQL & "," & glbSnapShot("inAlinhamentoTitulo").Value
				glbSQL = glbSQL & "," & glbSnapShot("inAlinhamentoCabecalho1").Value
				glbSQL = glbSQL & "," & glbSnapShot("inAlinhamentoCabecalho2").Value
				glbSQL = glbSQL & "," & glbSnapShot("nrLinhasAposTitulo").Value
				glbSQL = glbSQL & "," & glbSnapShot("nrLinhasAposCabecalho1").Value
				glbSQL = glbSQL & "," & glbSnapShot("nrLinhasAposCabecalho2").Value
				glbSQL = glbSQL & ",""" & supDuplicaAspas(IIf(IsNull(glbSnapShot("nmFonteDados").Value), " ", glbSnapShot("nmFonteDados").Value)) & """"
				glbSQL = glbSQL & "," & glbSnapShot("tmFonteDados").Value
				glbSQL = glbSQL & "," & glbSnapShot("tmLinha").Value
				glbSQL = glbSQL & "," & glbSnapShot("nrLinhasPagina").Value
				glbSQL = glbSQL & ",""" & supDuplicaAspas(IIf(IsNull(glbSnapShot("inImpressaoGrade").Value), " ", glbSnapShot("inImpressaoGrade").Value)) & """"
				glbSQL = glbSQL & "," & glbSnapShot("nrColunas").Value
				glbSQL = glbSQL & ",""" & supDuplicaAspas(IIf(IsNull(glbSnapShot("inUsaTrueGrid").Value), " ", glbSnapShot("inUsaTrueGrid").Value)) & """"
				glbSQL = glbSQL & "," & glbSnapShot("inSaidaPadrao").Value
				glbSQL = glbSQL & ",""" & supDuplicaAspas(nomeArquivo) & """"
				glbSQL = glbSQL & "," & glbSnapShot("insaidacriptografada").Value
				glbSQL = glbSQL & "," & glbSnapShot("inImprimeRodape").Value
				glbSQL = glbSQL & ",""" & supDuplicaAspas(IIf(IsNull(glbSnapShot("dsTextoFinal").Value), " ", glbSnapShot("dsTextoFinal").Value)) & """"
				glbSQL = glbSQL & ",""" & supDuplicaAspas(IIf(IsNull(glbSnapShot("dsCaminhoFigura").Value), " ", glbSnapShot("dsCaminhoFigura").Value)) & """"
				glbSQL = glbSQL & "," & IIf(IsNull(glbSnapShot("vlCoordenadaXFigura").Value), "0", glbSnapShot("vlCoordenadaXFigura").Value)
				glbSQL = glbSQL & "," & IIf(IsNull(glbSnapShot("vlCoordenadaYFigura").Value), "0", glbSnapShot("vlCoordenadaYFigura").Value)
				glbSQL = glbSQL & "," & IIf(IsNull(glbSnapShot("vlComprimentoFigura").Value), "0", glbSnapShot("vlComprimentoFigura").Value)
				glbSQL = glbSQL & "," & IIf(IsNull(glbSnapShot("vlAlturaFigura").Value), "0", glbSnapShot("vlAlturaFigura").Value)
				glbSQL = glbSQL & ",1"
				glbSQL = glbSQL & ")"

				If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpDynaset, glbPlataforma) Then
					glbRelatorioCancelado = True
				End If

			End If

			glbSnapShot.Close()

			' On platform 1 the company database's table definitions are refreshed after the
			' insert.
			If glbPlataforma = 1 Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If

		End If

	End Sub
	''' <summary>
	''' Disables the nature combo and its label together.
	''' </summary>
	Private Sub DesprotejeObjetos()

		cboNatureza.Enabled = False
		lblNatureza.Enabled = cboNatureza.Enabled

	End Sub
	''' <summary>
	''' Runs before any printing: it fills the two nature options, keeps Imprime disabled until a
	''' nature is chosen, sets the selection screen's options and a one-day period at the reference
	''' date, and prepares the report parameters.
	''' </summary>
	Sub Form_Load()

		Try

			Call ajustaPropriedadesPadrao(Form)
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

			locPrimeiraVez = True

			cboNatureza.AddItem("Tempo Anterior da Pessoa", -1)
			cboNatureza.AddItem("Tempo Anterior ao Contrato", -1)

			sbbButtonBar.Buttons("Imprime").Enabled = False

			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			glbCdAtivo = 0

			dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
			dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
			dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
			dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
			dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"

			dadosSelecaoFuncionario.inOrganogramaQuebra = -1
			dadosSelecaoFuncionario.dtDe = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
			dadosSelecaoFuncionario.dtAte = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)

			criaRelatorio()

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	''' <summary>
	''' The form is cleared only on the first paint after load, guarded by locPrimeiraVez.
	''' </summary>
	Sub Form_Paint()

		Try

			If locPrimeiraVez = True Then
				locPrimeiraVez = False
				Call supLimpaForm(Form)

			End If

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	''' <summary>
	''' Closes the shared snapshot if one is still held when the form unloads.
	''' </summary>
	Sub Form_Unload(ByRef Cancel As Short)

		Try

			If Not glbSnapShot Is Nothing Then
				glbSnapShot.Close()
			End If

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	''' <summary>
	''' Drops the table named in locNomeTabela from the work database, passing option 128 to
	''' supCreateRecordset.
	''' </summary>
	Private Sub DestroiTabelaTemp()

		Try

			glbSQL = "Drop Table " & locNomeTabela

			Call supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpDynaset, glbPlataforma)

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	''' <summary>
	''' Prints "code - description" for the cargo when the cargo option is on, with a page break
	''' first if fewer than two lines remain. The flag is cleared in every case, so the heading is
	''' not printed again.
	''' </summary>
	Private Sub ImprimeNomeCargo(ByVal parCdCargo As Short, ByVal parDsCargo As String)

		If dadosSelecaoFuncionario.inOpcaoQuebraCargo > 0 Then
			glbSQL = CStr(parCdCargo) & " - " & parDsCargo
			If glbLinhasRestantes < 2 Then
				supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
				glbSaltouPagina = True
				Call Cabecalho()
			End If
			supImprimeLinha(glbSQL, "<N>")
			supImprimeLinha("", "")
		End If
		locQuebrouCargo = 0
	End Sub
	''' <summary>
	''' Prints the names of levels 1 to parNivel, each indented by its level number in spaces.
	''' Blanked slots have Nivel 0 and an empty name, so they print as empty lines.
	''' </summary>
	Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)

		Dim i As Short

		If locNivelCabecalho > 0 Then
			For i = 1 To parNivel
				glbSQL = New String(" ", locTabNiveis(i).Nivel) & locTabNiveis(i).nome
				If glbLinhasRestantes < 2 Then
					supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
					glbSaltouPagina = True
					Call Cabecalho()
				End If
				supImprimeLinha(glbSQL, "<N>")
			Next i
			supImprimeLinha("", "")
		End If

	End Sub
	''' <summary>
	''' A level total is printed only for levels within the totalization level that counted at least
	''' one person. The name is padded to 70 characters and followed by the count, e.g. a
	''' 20-character name gets 50 spaces and then " (12)".
	''' </summary>
	Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)

		If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then
			If locTabNiveis(Nivel).reglidos Then
				If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not glbSaltouPagina Then locSaltarDePagina = True
				locImprimeCabecalho = True

				If glbLinhasRestantes < 2 Then
					supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
					glbSaltouPagina = True
					Call Cabecalho()
				End If

				If locImprimeTotal Then
					supImprimeLinha("", "")
					locImprimeTotal = 0
				End If

				supImprimeLinha(locTabNiveis(Nivel).nome & Space(70 - Len(locTabNiveis(Nivel).nome)) & " (" & CStr(locTabNiveis(Nivel).reglidos) & ")", "")
				supImprimeLinha("", "")

			End If
		End If

	End Sub
	''' <summary>
	''' A nonzero ZeraNivel blanks the slot. Otherwise the slot takes its identity from the current
	''' snpControleQuebra row: the masked code, "-" and the Lotacao name. In both cases the slot's
	''' ValAtu and reglidos counters restart at 0.
	''' </summary>
	Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)

		If ZeraNivel Then
			locTabNiveis(Nivel).Nivel = 0
			locTabNiveis(Nivel).cdLotacao = ""
			locTabNiveis(Nivel).nome = ""
		Else
			locTabNiveis(Nivel).Nivel = Nivel
			locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
			locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, locMascara) & "-" & snpControleQuebra("nmLotacao").Value

		End If

		locTabNiveis(Nivel).ValAtu = 0
		locTabNiveis(Nivel).reglidos = 0

	End Sub
	''' <summary>
	''' Enables the nature combo and its label together.
	''' </summary>
	Private Sub ProtejeObjetos()

		cboNatureza.Enabled = True
		lblNatureza.Enabled = cboNatureza.Enabled

	End Sub

	''' <summary>
	''' Only the "Seleciona" event is handled; it opens the selection form.
	''' </summary>
	Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

		Try

			Select Case parEvento

				Case "Seleciona"
					Call cmdSeleciona_Click()

			End Select

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
End Class
