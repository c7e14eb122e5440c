' Prints a salary-progression-by-time-band report for one reference month, grouped by lotação
' levels and optionally by cargo. The user fills dadosSelecaoFuncionario through the selection
' form, then sbbButtonBar_Imprime builds and runs an employee query and opens a second recordset
' of Lotacao rows in code order. It walks both forward-only in step: each employee's lotação
' prefix pulls snpControleQuebra forward, and Analisar_Quebra_De_Nivel and
' Analisar_Quebra_De_Cargo emit totals when a key changes. The helper methods read the open
' snpFuncionario and snpControleQuebra fields and the loc* structure keys directly, so they only
' work while Imprime has both recordsets positioned.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SULibrary.modSUPRINT
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Public Class clrListaProgressaoFaixaTempo
	Inherits SULibrary.SUControlador

	''' <summary>
	''' Selection filters and report options filled by frmSeleciona; Imprime reads them to build the
	''' WHERE and ORDER BY clauses and to pick the totalization level, page-skip level and cargo
	''' break mode.
	''' </summary>
	Dim dadosSelecaoFuncionario As New Seleciona

	''' <summary>
	''' Set after each employee row is counted; Imprimir_Totais_Por_Nivel checks it to emit one
	''' blank line before the first total that follows detail rows, then clears it.
	''' </summary>
	Dim locImprimeTotal As Short
	''' <summary>
	''' 132-character print buffer filled at fixed columns by supMontaLinha; it is reset to spaces
	''' only at report start and after a level total, so each row's columns overwrite the previous
	''' row's values.
	''' </summary>
	Dim locLinha As String = ""
	''' <summary>
	''' Stays "N" unless the first InstalacaoGeral row says otherwise; while it is "N" both
	''' progression checks return True at once.
	''' </summary>
	Dim locInUsoCargosSalarios As String = ""
	''' <summary>
	''' Cargo of the previous employee; Imprime sets it to 0 at start so the first real cargo is
	''' taken as a change.
	''' </summary>
	Dim locCdCargoAnterior As Short
	''' <summary>
	''' Cargo total printed at a cargo break only when above zero, and zeroed on every cargo change.
	''' </summary>
	Dim locVlrTotalCargo As Double
	''' <summary>
	''' Short flags used as booleans: a page skip is pending, and a cargo break happened whose name
	''' must still be printed.
	''' </summary>
	Dim locSaltarDePagina, locQuebrouCargo As Short

	''' <summary>
	''' Lotacao rows of the selected organogram in cdLotacao order; they only move forward as
	''' employee lotação prefixes change, and the current row's nrNivel and cdLotacao drive level
	''' breaks.
	''' </summary>
	Dim snpControleQuebra As VBLibrary.DAORecordset
	''' <summary>
	''' Main report rows: one per employee, contract and time-band history record of the month.
	''' </summary>
	Dim snpFuncionario As VBLibrary.DAORecordset
	''' <summary>
	''' Salary band rows read by the progression checks.
	''' </summary>
	Dim snpSalarioFaixa As VBLibrary.DAORecordset

	'Total de níveis + 1
	Dim locTabNiveis() As GlbTotais
	''' <summary>
	''' Deepest level slot currently open in locTabNiveis.
	''' </summary>
	Dim locIndNivel As Short
	''' <summary>
	''' Set after a level total so the next detail row reprints the lotação header block.
	''' </summary>
	Dim locImprimeCabecalho As Short
	''' <summary>
	''' True after Form_Load so Form_Paint clears the form only on its first paint.
	''' </summary>
	Dim locPrimeiraVez As Short

	''' <summary>
	''' Edit mask for lotação codes of the chosen organogram, passed to supEditaMascara when
	''' building level names.
	''' </summary>
	Dim locMascara As New VB6FixedString(50)
	''' <summary>
	''' Number of leading cdLotacao characters compared between an employee and snpControleQuebra; 0
	''' when no header level is used.
	''' </summary>
	Dim LocTamanhoMascara As Short
	''' <summary>
	''' Larger of the totalization level and the page-skip level; for example totalization 2 and
	''' skip 3 give 3, so Lotacao rows up to level 3 are loaded.
	''' </summary>
	Dim locNivelCabecalho As Short
	Dim locCancelaProcesso As Short

	''' <summary>
	''' Salary structure keys used by LeituraSalarioFaixa; Imprime copies them from the employee row
	''' and LeituraHistorico or the progression checks may replace them before the lookup.
	''' </summary>
	Dim locCdEstruturaSalarial As Short
	Dim locCdGrupoFaixaSalarial As Short
	Dim locNrSequenciaFaixa As Short

	Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
	''' <summary>
	''' Reference month typed as mm/yyyy; the code prefixes "01/" to it to make the first day of the
	''' month.
	''' </summary>
	Public WithEvents mskDtMov As SUControls.ISUMask
	''' <summary>
	''' When set, the report uses history rows with inRetorno 'P' and prints period counts instead
	''' of salary-band lookups.
	''' </summary>
	Public WithEvents optPeriodos As SUControls.ISUOptionButton

	Public Sub New(ByVal parForm As SUControls.ISUForm)
		MyBase.New(parForm)
	End Sub

	''' <summary>
	''' Handles a change of cargo: prints the cargo total block when there is one, flags that the
	''' next detail row must print the new cargo name, and may request a page skip. Passing a code
	''' equal to the last one does nothing; the final call with 0 forces the closing cargo total
	''' unless the last cargo was 0.
	''' </summary>
	Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)
		If locCdCargoAnterior <> CargoLido Then
			If locVlrTotalCargo > 0 Then
				locQuebrouCargo = True
				supImprimeLinha("", "")
				supImprimeLinha("                   Total do Cargo ", "<CR>")
				supImprimeLinha(New String(" ", 61) & "Quantidade ==> " & Format6(locVlrTotalCargo, "@@@@"), "")
			End If
			' A page skip is requested when the current Lotacao row is at or above the skip level,
			' or cargo skipping is on, unless a skip was just made; for example skip level 2 and a
			' row at level 1 give 1 <= 2, so a skip is requested.
			If (snpControleQuebra!nrNivel.Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And (Not glbSaltouPagina) Then
				locSaltarDePagina = True
			End If
			locCdCargoAnterior = CargoLido
			locVlrTotalCargo = 0
		End If
	End Sub

	''' <summary>
	''' Keeps locTabNiveis in line with the level of the current Lotacao row. Going deeper opens the
	''' next slot; the same level with a new code closes the open slot; a shallower level unwinds
	''' every slot from locIndNivel up to NivelLido. When a slot closes, its counts are added to its
	''' parent and printed. With locIndNivel 3 and NivelLido 1, slots 3, 2 and 1 are closed in that
	''' order, slots 3 and 2 are blanked, slot 1 is reloaded, and locIndNivel ends at 1.
	''' </summary>
	Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
        Dim I As Short
        ' Deeper row: one slot down takes the current Lotacao row, with zeroed counts.
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            locIndNivel = locIndNivel + 1
            Inicializar_Array_De_Niveis(locIndNivel, 0)
        ElseIf locTabNiveis(locIndNivel).Nivel = NivelLido Then
            ' Same level: only a different lotação code closes the slot; a repeated code keeps
            ' counting into it.
            If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra!cdLotacao.Value Then
                ' Roll-up must happen before the slot is reinitialized, or its counts would be
                ' lost from the parent totals.
                locTabNiveis(locIndNivel - 1).ValAtu = locTabNiveis(locIndNivel - 1).ValAtu + locTabNiveis(locIndNivel).ValAtu
                locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
                Imprimir_Totais_Por_Nivel(locIndNivel)
                Inicializar_Array_De_Niveis(locIndNivel, 0)
            End If
        Else
            ' Shallower row: walks from the deepest open slot back to the new level, printing each
            ' one on the way.
            For I = locIndNivel To NivelLido Step -1
                ' Slot 0 is the grand total and has no parent to roll into.
                If I > 0 Then
                    locTabNiveis(I - 1).ValAtu = locTabNiveis(I - 1).ValAtu + locTabNiveis(I).ValAtu
                    locTabNiveis(I - 1).reglidos = locTabNiveis(I - 1).reglidos + locTabNiveis(I).reglidos
                End If
                Imprimir_Totais_Por_Nivel(I)
                ' Slots deeper than the new level are blanked; the slot at the new level is
                ' reloaded from the current Lotacao row.
                If I > NivelLido Then
                    Inicializar_Array_De_Niveis(I, True)
                Else
                    Inicializar_Array_De_Niveis(I, 0)
                End If
            Next
            locIndNivel = If(I >= 0, I + 1, 0)
        End If
    End Sub

	''' <summary>
	''' Dispatches custom button-bar events; only "Seleciona" is handled, and any error is shown
	''' translated as a critical message.
	''' </summary>
	Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
		Try
			Select Case parEvento
				Case "Seleciona" : cmdSeleciona_Click()
			End Select
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
		End Try
	End Sub

	Public Sub sbbButtonBar_Imprime()
		Dim locIndice As Short

		' The report runs only for the competence month: "1/" plus the typed month must have the
		' same year and month as glbDtRef.
		If Format6(1 & "/" & mskDtMov.FormattedText, "yyyy/mm") <> Format6(glbDtRef, "yyyy/mm") Then
			supSMsgBox("Data deve ser igual a data de competência !", vbExclamation)
			Exit Sub
		End If

		' Organogram 0 means none was chosen, so the main organogram is used.
		If dadosSelecaoFuncionario.cdOrganograma = 0 Then
			dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
		End If
		locMascara.Value = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
		' Header depth covers both totals and page skips, so whichever level is deeper decides how
		' much of the lotação code is compared.
		locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
		LocTamanhoMascara = 0
		If locNivelCabecalho > 0 Then
			LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
		End If

		'Muda o Ponteiro do mouse
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

		' Stays "Funcionario" unless a work table is built; later steps use this name to rewrite
		' the SQL and to drop the work table.
		Dim locTabWorkFuncionarioNome As Object
		locTabWorkFuncionarioNome = "Funcionario"

		' A work copy of the employee table is built when the month differs or when cedência or
		' função selection is on; its name is "Work" plus the timer as six digits.
		If (CShort(Format6("01/" & mskDtMov.FormattedText, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy"))) Or (dadosSelecaoFuncionario.inCedencia) Or (dadosSelecaoFuncionario.inFuncao) Then
			locTabWorkFuncionarioNome = "Work" & Format6(Timer6(), "000000")
			subTabWorkFuncionarioCriacao(locTabWorkFuncionarioNome, dadosSelecaoFuncionario, False, False, False)
		End If

		' The two correlated subqueries count, per employee, contract and time band, the closed
		' history rows (situation C or F) and the open ones (situation A); both are printed when
		' optPeriodos is set.
		glbSQL = "Select Pessoa.NmFuncionario, " & "Funcionario.cdLocal, " & "Funcionario.cdCargo," & "Funcionario.cdEstruturaSalarial, " & "Funcionario.cdGrupoFaixaSalarial," & "Funcionario.nrSequenciaFaixa, " & "Funcionario.nrSequenciaFaixaLimite, " & "HistoricoFaixaTempo.* , Lotacao.cdLotacao, dsFaixa, "
		glbSQL = glbSQL & " Coalesce((Select count(*) from HISTORICOFAIXATEMPO HFT"
		glbSQL = glbSQL & " Where HFT.cdMatricula = HISTORICOFAIXATEMPO.cdMatricula"
		glbSQL = glbSQL & " and HFT.sqContrato = HISTORICOFAIXATEMPO.SqContrato"
		glbSQL = glbSQL & " and HFT.cdFaixa = HISTORICOFAIXATEMPO.cdFaixa"
		glbSQL = glbSQL & " and HFT.inSituacao in('C','F')),0) as nrPeriodoLibPagto,"

		glbSQL = glbSQL & " coalesce((Select count(*) from HISTORICOFAIXATEMPO HFT"
		glbSQL = glbSQL & " Where HFT.cdMatricula = HISTORICOFAIXATEMPO.cdMatricula"
		glbSQL = glbSQL & " and HFT.sqContrato = HISTORICOFAIXATEMPO.SqContrato"
		glbSQL = glbSQL & " and HFT.cdFaixa = HISTORICOFAIXATEMPO.cdFaixa"
		glbSQL = glbSQL & " and HFT.inSituacao in('A')),0) as nrPeriodoAberto"

		' Organogram codes above 100 use the break path: the lotação comes from
		' TMPSELECAOMATRICULAQUEBRA instead of the employee's cdLocal.
		If dadosSelecaoFuncionario.cdOrganograma > 100 Then
			glbSQL = glbSQL & ", cdLotacaoQuebra "
		End If

		glbSQL = glbSQL & " From Funcionario, Pessoa, HistoricoFaixaTempo, Lotacao, FaixaTempo"

		If dadosSelecaoFuncionario.cdOrganograma > 100 Then
			glbSQL = glbSQL & ", TMPSELECAOMATRICULAQUEBRA"
		End If

		glbSQL = glbSQL & " Where Funcionario.cdpessoa = Pessoa.cdpessoa"
		glbSQL = glbSQL & " and (Funcionario.cdmatricula =HistoricoFaixaTempo.cdMatricula"
		glbSQL = glbSQL & " and  Funcionario.sqcontrato = HistoricoFaixaTempo.sqcontrato)"

		' Period mode takes history rows with inRetorno 'P'; otherwise rows returned as 'F' or
		' 'C'.
		If optPeriodos.Value Then
			glbSQL = glbSQL & " and HistoricoFaixaTempo.inRetorno = 'P'"
		Else
			glbSQL = glbSQL & " and (HistoricoFaixaTempo.inRetorno = 'F'"
			glbSQL = glbSQL & " or HistoricoFaixaTempo.inRetorno = 'C')"
		End If
		glbSQL = glbSQL & " and FaixaTempo.cdFaixa = HistoricoFaixaTempo.cdFaixa"
		' Payment start must fall in the month: from day 1 to the day before day 1 of the next
		' month, so DateAdd6 supplies month length and leap years.
		glbSQL = glbSQL & " and HistoricoFaixaTempo.dtInicioPgto between #" & Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy") & "# and #" & Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, Format6("01/" & mskDtMov.FormattedText, "dd/mm/yyyy"))), "mm/dd/yyyy") & "#"

		If dadosSelecaoFuncionario.cdOrganograma > 100 Then
			glbSQL = glbSQL & " AND Lotacao.cdLotacao = cdLotacaoQuebra"
		Else
			glbSQL = glbSQL & " AND Funcionario.CdLocal = Lotacao.cdLocal"
		End If

		glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

		If dadosSelecaoFuncionario.cdOrganograma > 100 Then
			' The break table is filled for this user and workstation before the WHERE clause that
			' joins on cdUsuario and nrUsuario.
			GERATMPSELECAOMATRICULAQUEBRA((locTabWorkFuncionarioNome), dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
		End If

		'Monta Cláusula Where do SQL
		glbSQL = glbSQL & funSQLSelecao((locTabWorkFuncionarioNome), (dadosSelecaoFuncionario))

		'se a seleção for a partir do organograma de quebra
		If dadosSelecaoFuncionario.cdOrganograma > 100 Then
			glbSQL = glbSQL & " and cdMatriculaTMP = Funcionario.cdMatricula"
			glbSQL = glbSQL & " and sqContratoTMP = Funcionario.sqContrato"
			glbSQL = glbSQL & " and cdUsuario =" & glbCdUsuario
			'usuario e pc
			glbSQL = glbSQL & " and nrUsuario =" & glbNrUsuario
		End If

		'Faz a Ordenação pelo Cargo e pela Ordenacao Escolhida pelo Usuario do Sistema
		glbSQL = glbSQL & " ORDER BY "

		' The sort order must match the break logic: cargo first when cargo comes before lotação,
		' then the lotação code so snpControleQuebra only has to move forward, cargo after lotação
		' in the other sequence, then time band so a band change can be headed, then name or
		' matrícula.
		If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
			glbSQL = glbSQL & " Funcionario.CdCargo,"
		End If

		If locNivelCabecalho > 0 Then
			glbSQL = glbSQL & " Lotacao.cdLotacao, left(Lotacao.cdLotacao, " & LocTamanhoMascara & "), "
		End If

		If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
			glbSQL = glbSQL & " Funcionario.CdCargo,"
		End If

		glbSQL = glbSQL & " FaixaTempo.cdFaixa, "

		If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
			'ordem alfabetica
			glbSQL = glbSQL & " Pessoa.NmFuncionario, Funcionario.cdmatricula, Funcionario.SqContrato"
		Else
			'ordem numerica
			glbSQL = glbSQL & " Funcionario.cdmatricula, Funcionario.sqContrato "
		End If

		'Se a existir uma seleção para o relatório
		If locTabWorkFuncionarioNome <> "Funcionario" Then
			' Rewrites the query to read from the work table when one was built.
			glbSQL = subTabWorkFuncionarioSubstituicao((locTabWorkFuncionarioNome), (glbSQL))
		End If

		'Caso não consiga criar o snapshot
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supForwardOnly, glbPlataforma, snpFuncionario) Then
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

			'Caso o snapshot esteja vazio
		ElseIf snpFuncionario.EOF Then 
			snpFuncionario.Close()
			supSMsgBox("Não foram Selecionados Registros", vbExclamation + vbOKOnly)
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Else
			' Lotacao rows up to the header level in code order, the same order as the employees,
			' so walking forward finds each employee's lotação prefix.
			glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
			If locNivelCabecalho > 0 Then
				glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & locNivelCabecalho
			End If
			glbSQL = glbSQL & " order by Lotacao.CdLotacao"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supForwardOnly, glbPlataforma, snpControleQuebra) Then
				Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Else

				'Caso o snapshot esteja vazio
				If snpControleQuebra.EOF Then
					supSMsgBox("Não existe Lotação para Classificação", vbExclamation + vbOKOnly)
				Else

					'Caso contrário
					Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

					' The report width is 206 and the header tokens hold company, title, month and
					' column captions; if setup fails, control jumps straight to closing the
					' recordsets.
					If Not supInicializaRelatorio(206, "<@" & glbNomeEmpresa & "@>" & _
					   "<@" & Space(50) & "Progressão Salarial Faixa Tempo@>" & _
					   "<@" & Format6(glbDtRef, "mm/yyyy") & "@>" & _
					   "<@ Matrícula  Seq. Nome                                          Dt. Início  Dt.Adicional  Nível Atual          Nível Progressão@>", Nothing) Then
						GoTo SaidaFechamento
					End If


					locLinha = Space(132)
					If locNivelCabecalho > 0 Then
						' Slots 0 through the header level, with at least 0 and 1 so slot 1 exists
						' when no header level is set.
						VB6ArrayMethods.Redim6(locTabNiveis, 0, locNivelCabecalho)
					Else
						VB6ArrayMethods.Redim6(locTabNiveis, 0, 1)
					End If

					'Inicializa Para Piorar a Situacao (Salario)
					locTabNiveis(0).Nivel = 0
					' Slot 0 collects every count rolled up from level 1 and prints as "Total
					' Geral" at the end.
					locTabNiveis(0).cdLotacao = ""
					locTabNiveis(0).nome = "Total Geral"
					locTabNiveis(0).ValAtu = 0
					locTabNiveis(0).reglidos = 0
					' Cargo 0 and a zero total make the first employee's cargo a change with no
					' total printed.
					locCdCargoAnterior = 0
					locVlrTotalCargo = 0
					' Opens the level of the first Lotacao row; its nrNivel is compared with slot
					' 0's level 0.
					Analisar_Quebra_De_Nivel(snpControleQuebra!nrNivel.Value)

					If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
						Analisar_Quebra_De_Cargo(snpFuncionario!cdCargo.Value)
					End If

					On Error GoTo 0

					'Enquanto não chegar ao final do arquivo
					Do While Not snpFuncionario.EOF

						'verifica se mudou o cargo do funcionário
						If locCdCargoAnterior <> snpFuncionario!cdCargo.Value Then
							'se quebra por cargo e seqüência lotação cargo
							If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
								'imprime total de matriculas por nivel
								snpControleQuebra.MoveFirst()
								' In cargo-then-lotação sequence, a new cargo rewinds the Lotacao
								' rows and unwinds to level 1, so lotação totals close under the
								' old cargo and the lotação walk restarts for the new one.
								Analisar_Quebra_De_Nivel(1)
							End If
						End If

						'se quebra por cargo e seqüência cargo lotação
						If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
							' In lotação-then-cargo sequence the cargo break is checked before the
							' lotação walk; in the other sequence it is checked after.
							Analisar_Quebra_De_Cargo(snpFuncionario!cdCargo.Value)
						End If

						'compara chave do cabeçalho da lotação quebra...
						Do Until Left(snpFuncionario!cdLotacao.Value, LocTamanhoMascara) = Left(snpControleQuebra!cdLotacao.Value, LocTamanhoMascara) Or locNivelCabecalho = 0
							snpControleQuebra.MoveNext()  'avança o Snapshot (Arquivo) no próximo registro
							Analisar_Quebra_De_Nivel(snpControleQuebra!nrNivel.Value)
						Loop

						'se quebra por cargo e seqüência cargo lotação
						If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
							Analisar_Quebra_De_Cargo(snpFuncionario!cdCargo.Value)
						End If

						' A pending skip emits a form feed (Chr 12) and forces the header block on
						' the next row.
						If locNivelCabecalho > 0 Then
							'Se mudou a lotação ou já gastei a página
							If locSaltarDePagina Then
								supImprimeLinha(Chr(12), "")
								glbSaltouPagina = True
								locSaltarDePagina = False
								locImprimeCabecalho = True
							End If
						End If
						'cancela o processo de impressão
						If glbRelatorioCancelado Then Exit Do

						'persistência de impressão de cabeçalho
						If glbSaltouPagina Or locImprimeCabecalho Then
							supImprimeLinha(New String("-", 132), "")
							locImprimeCabecalho = 0
							If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
								If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
									ImprimeNomeLotacoes(locNivelCabecalho)
								Else
									'se não imprimiu ainda, imprime o nome do cargo e lotações
									ImprimeNomeCargo(snpFuncionario!cdCargo.Value, BuscaDescricao("Cargo", snpFuncionario!cdCargo.Value, "cdCargo", "dsCargo", ""))
									ImprimeNomeLotacoes(locNivelCabecalho)
								End If
							Else
								ImprimeNomeLotacoes(locNivelCabecalho)
							End If
						ElseIf locQuebrouCargo Then
							ImprimeNomeCargo(snpFuncionario!cdCargo.Value, BuscaDescricao("Cargo", snpFuncionario!cdCargo.Value, "cdCargo", "dsCargo", ""))
						End If

						' locIndice starts at 0 on each run, so the first time band gets no
						' heading here; ImprimeNomeLotacoes prints the band heading inside header
						' blocks, and later band changes are headed here.
						If locIndice <> snpFuncionario!cdFaixa.Value Then
							If locIndice > 0 Then
								supImprimeLinha("", "")
								supMontaLinha(locLinha, snpFuncionario!cdFaixa.Value & "-" & snpFuncionario!dsFaixa.Value, 80, "E", 1)
								supImprimeLinha(locLinha, "")
								supImprimeLinha("", "")
                        End If
                        locIndice = snpFuncionario!cdFaixa.Value
                    End If


                    ' Fixed columns in the 132-character buffer: matrícula at 3, contract at 13,
                    ' name (45 characters) at 18, start date at 64, closing date at 77, then the
                    ' two level columns at 90 and 111.
                    supMontaLinha(locLinha, Format6(snpFuncionario!cdMatricula.Value, "@@@@@@-@"), 8, "D", 3)
                    supMontaLinha(locLinha, " " & Format6(snpFuncionario!Sqcontrato.Value, "@@"), 3, "E", 13)
                    supMontaLinha(locLinha, Mid(snpFuncionario!nmFuncionario.Value, 1, 45), 45, "E", 18)
					' Start date of the earliest history period of this employee and return type,
					' not of the current row.
					supMontaLinha(locLinha, Format6(LerDataInicio(), "dd/mm/yyyy"), 10, "D", 64)
					supMontaLinha(locLinha, Format6(snpFuncionario!DtFechamento.Value, "dd/mm/yyyy"), 10, "D", 77)
					' Default keys for the salary-band lookup come from the employee's current
					' record.
					locCdEstruturaSalarial = snpFuncionario!cdEstruturaSalarial.Value
					locCdGrupoFaixaSalarial = snpFuncionario!cdGrupoFaixaSalarial.Value
					locNrSequenciaFaixa = snpFuncionario!nrSequenciaFaixa.Value

					If optPeriodos.Value Then
						' Column 90 shows closed periods; column 111 shows closed plus open
						' periods.
						supMontaLinha(locLinha, snpFuncionario!nrPeriodoLibPagto.Value, 20, "E", 90)
						supMontaLinha(locLinha, snpFuncionario!nrPeriodoLibPagto.Value + snpFuncionario!nrPeriodoAberto.Value, 20, "E", 111)
					Else
						' Column 90 shows the band from the second most recent history row, column
						' 111 the band from the most recent one.
						supMontaLinha(locLinha, LeituraHistorico(2), 20, "E", 90)
						supMontaLinha(locLinha, LeituraHistorico(1), 20, "E", 111)
					End If

					If glbSaltouPagina Then
						supImprimeLinha(New String("-", 132), "")
					End If
					' Detail lines print only in analytic mode; counting below happens in both
					' modes.
					If dadosSelecaoFuncionario.inAnalitico Then
						supImprimeLinha(locLinha, "")
					End If
					If Not glbSaltouPagina Then
						supImprimeLinha("", "")
					End If
					'Adiciona
					locTabNiveis(snpControleQuebra!nrNivel.Value).reglidos = locTabNiveis(snpControleQuebra!nrNivel.Value).reglidos + 1
					locImprimeTotal = True


					'Cancela o processo de impressão
					If glbRelatorioCancelado Then Exit Do

					snpFuncionario.MoveNext()  'avança o Snapshot (Arquivo) no próximo registro
				Loop

				'cancela o processo de impressão
				If glbRelatorioCancelado Then GoTo SaidaRelatorio


				' Final flush: unwind to level 1, force the closing cargo total with 0, then
				' unwind to level 0 so every slot and the grand total print.
				If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
					Analisar_Quebra_De_Nivel(1)
					Analisar_Quebra_De_Cargo(0)
					Analisar_Quebra_De_Nivel(0)
				Else
					Analisar_Quebra_De_Nivel(0)
				End If


' A cancelled report still reaches the finalize step, skipping the final totals.
SaidaRelatorio: 

				supFinalizaRelatorio(Nothing)
			End If

' Also reached directly when report setup fails, which skips supFinalizaRelatorio.
SaidaFechamento: 
			snpFuncionario.Close()
			snpControleQuebra.Close()


			'Muda o Ponteiro do mouse
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			'APagar se não houver selecao
			On Error Resume Next
			' Drops the work table if one was built; On Error Resume Next makes a failed drop
			' silent.
			If locTabWorkFuncionarioNome <> "Funcionario" Then
				subTabWorkFuncionarioDelecao((locTabWorkFuncionarioNome))
			End If
		End If
		End If

	End Sub

	Public Sub sbbButtonBar_Limpa()
		Try
			Limpa_form()
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Sets which options the selection form shows (dismissed employees, cedência, função and other
	''' screens on, date range off), opens it over the shared selection object, then copies the
	''' chosen start month into the month field.
	''' </summary>
	Private Sub cmdSeleciona_Click()
		Try
			dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
			dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
			dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
			dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
			dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
			dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"

			GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

			mskDtMov.Text = Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy")
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Prepares the same selection options, sets inOrganogramaQuebra to -1, defaults the month to
	''' glbDtRef and reads InUsoCargosSalarios from the first InstalacaoGeral row.
	''' </summary>
	Public Sub Form_Load()
		Try
			dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
			dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
			dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
			dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
			dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
			dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
			dadosSelecaoFuncionario.inOrganogramaQuebra = -1
			mskDtMov.Text = Format6(glbDtRef, "mm/yyyy")

			'Muda a propriedade visual dos componentes do formulário
			Call ajustaPropriedadesPadrao(MyBase.Form)

			'Muda o Ponteiro do mouse
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

			locPrimeiraVez = True
			locInUsoCargosSalarios = "N"
			glbSQL = "Select * FROM InstalacaoGeral "
			If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supForwardOnly, glbPlataforma) Then
				If glbSnapShot.EOF Then
					'Nada
				Else
					locInUsoCargosSalarios = glbSnapShot!InUsoCargosSalarios.Value
				End If
			End If
			glbSnapShot.Close()

			'Muda o Ponteiro do mouse
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

			dadosSelecaoFuncionario.inOrganogramaQuebra = -1
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	''' <summary>
	''' Clears the form only on the first paint after load.
	''' </summary>
	Public Sub Form_Paint()
		Try
			If locPrimeiraVez = True Then
				locPrimeiraVez = False
				supLimpaForm(MyBase.Form)
			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Puts inOrganogramaQuebra back to 0 when the form closes.
	''' </summary>
	Public Sub Form_Unload(ByRef Cancel As Short)
		dadosSelecaoFuncionario.inOrganogramaQuebra = 0
	End Sub

	''' <summary>
	''' Prints "code - description" for the cargo and clears locQuebrouCargo so the name appears
	''' once per break; glbSQL only serves as a scratch string here.
	''' </summary>
	Private Sub ImprimeNomeCargo(ByVal parCdCargo As Short, ByVal parDsCargo As String)
		glbSQL = parCdCargo & " - " & parDsCargo
		supImprimeLinha(glbSQL, "<N>")
		supImprimeLinha("", "")
		locQuebrouCargo = False
	End Sub

	''' <summary>
	''' Prints the open lotação names for levels 1 to parNivel, each indented by its level number in
	''' spaces (level 2 gets two), then the current employee's time-band heading.
	''' </summary>
	Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
		Dim locIndice As Short
		For locIndice = 1 To parNivel
			glbSQL = New String(" ", locTabNiveis(locIndice).Nivel) & locTabNiveis(locIndice).nome
			supImprimeLinha(glbSQL, "<N>")
		Next
		supImprimeLinha("", "")
		supImprimeLinha("", "")
		supMontaLinha(locLinha, snpFuncionario!cdFaixa.Value & "-" & snpFuncionario!dsFaixa.Value, 80, "E", 1)
		supImprimeLinha(locLinha, "")
		supImprimeLinha("", "")
	End Sub

	''' <summary>
	''' Prints a level's employee count only for levels up to the totalization level; deeper levels
	''' are still rolled up by the caller but not shown. Any printed total marks the header block
	''' for reprint and may request a page skip when the current Lotacao row is at or above the skip
	''' level.
	''' </summary>
	Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)
		If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then
			'Se mudou a lotação ou já gastei a página
			If (snpControleQuebra!nrNivel.Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina) And Not glbSaltouPagina Then
				locSaltarDePagina = True
			End If
			locImprimeCabecalho = True

			If locImprimeTotal Then
				supImprimeLinha("", "")
				locImprimeTotal = False
			End If
			' Levels with no counted employees print nothing, so empty lotações stay off the
			' report.
			If locTabNiveis(Nivel).reglidos > 0 Then
				supImprimeLinha(locTabNiveis(Nivel).nome, "")
				locLinha = Space(132)
				supImprimeLinha(New String(" ", 61) & "Quantidade de Funcionários ==> " & Format6(locTabNiveis(Nivel).reglidos, "##0"), "")
			End If


		End If
	End Sub

	''' <summary>
	''' A nonzero ZeraNivel blanks the slot; otherwise the slot takes the current Lotacao row, with
	''' the name built as masked code plus "-" plus nmLotacao.
	''' </summary>
	Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)
		If ZeraNivel Then
			locTabNiveis(Nivel).Nivel = 0
			locTabNiveis(Nivel).cdLotacao = ""
			locTabNiveis(Nivel).nome = ""
		Else
			locTabNiveis(Nivel).Nivel = Nivel
			locTabNiveis(Nivel).cdLotacao = snpControleQuebra!cdLotacao.Value
			locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra!cdLotacao.Value, locMascara.Value) & "-" & snpControleQuebra!nmLotacao.Value

		End If

		' Slot 0 keeps its counts, so the grand total keeps growing while other slots restart at
		' 0.
		If Nivel Then
			locTabNiveis(Nivel).ValAtu = 0
			locTabNiveis(Nivel).reglidos = 0
		End If

	End Sub

	''' <summary>
	''' Looks up the salary band from HistoricoSalarial rows, newest first and not simulated:
	''' parIndice 1 uses the newest row, 2 the second newest. Return type C reads cargo rows
	''' (inMovtoFuncao 0), F reads função rows (-1); any other type uses the keys already set.
	''' Returns "" when the query fails or there are too few rows.
	''' </summary>
	Private Function LeituraHistorico(ByVal parIndice As Object) As String
		LeituraHistorico = ""
		If snpFuncionario!inRetorno.Value = "C" Then

			glbSQL = "Select top " & parIndice & " * From HistoricoSalarial"
			glbSQL = glbSQL & " Where (cdMatricula =" & snpFuncionario!cdMatricula.Value
			glbSQL = glbSQL & " and sqContrato =" & snpFuncionario!Sqcontrato.Value & ")"
			glbSQL = glbSQL & " and inMovtoFuncao = 0"
			glbSQL = glbSQL & " and inSimulado = 0"
			glbSQL = glbSQL & " order by dtHistorico DESC"

			'Caso não consiga criar o snapshot
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supForwardOnly, glbPlataforma, snpWork) Then
				GoTo Saida
			Else
				If snpWork.EOF Then
					snpWork.Close()
					GoTo Saida
				Else
					'Avança o ponteiro do Recordset(Arquivo)  para o próximo registro
					If parIndice > 1 Then
						' With only one row, a second-newest row does not exist, so "" is returned
						' without a band lookup.
						If snpWork.RecordCount > 1 Then
							snpWork.MoveNext()
						Else
							snpWork.Close()
							GoTo Saida
						End If
					End If
					' These keys replace the employee's current keys before LeituraSalarioFaixa
					' runs.
					locCdEstruturaSalarial = snpWork!cdEstruturaSalarial.Value
					locCdGrupoFaixaSalarial = snpWork!cdGrupoFaixaSalarial.Value
					locNrSequenciaFaixa = snpWork!nrSequenciaFaixa.Value
					snpWork.Close()
				End If
			End If

		ElseIf snpFuncionario!inRetorno.Value = "F" Then

			glbSQL = "Select top " & parIndice & " * From HistoricoSalarial"
			glbSQL = glbSQL & " Where (cdMatricula =" & snpFuncionario!cdMatricula.Value
			glbSQL = glbSQL & " and sqContrato =" & snpFuncionario!Sqcontrato.Value & ")"
			glbSQL = glbSQL & " and inMovtoFuncao = -1"
			glbSQL = glbSQL & " and inSimulado = 0"
			glbSQL = glbSQL & " order by dtHistorico DESC"

			'Caso não consiga criar o snapshot
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supForwardOnly, glbPlataforma, snpWork) Then
				GoTo Saida
			Else
				If snpWork.EOF Then
					snpWork.Close()
					GoTo Saida
				Else
					'Avança o ponteiro do Recordset(Arquivo)  para o próximo registro
					If parIndice > 1 Then
						If snpWork.RecordCount > 1 Then
							snpWork.MoveNext()
						Else
							snpWork.Close()
							GoTo Saida
						End If
					End If
					locCdEstruturaSalarial = snpWork!cdEstruturaSalarial.Value
					locCdGrupoFaixaSalarial = snpWork!cdGrupoFaixaSalarial.Value
					locNrSequenciaFaixa = snpWork!nrSequenciaFaixa.Value
					snpWork.Close()
				End If
			End If

		End If
		LeituraHistorico = LeituraSalarioFaixa()
Saida: 
	End Function

	''' <summary>
	''' Returns the first 20 characters of cdFaixaSalarial for the current structure, group and
	''' sequence keys, or "" when the query fails or finds no row.
	''' </summary>
	Private Function LeituraSalarioFaixa() As String
		LeituraSalarioFaixa = ""

		glbSQL = "Select * FROM SalarioFaixa "
		glbSQL = glbSQL & " Where cdEstruturaSalarial = " & locCdEstruturaSalarial
		glbSQL = glbSQL & " and cdGrupoFaixaSalarial = " & locCdGrupoFaixaSalarial
		glbSQL = glbSQL & " and nrSequenciaFaixa = " & locNrSequenciaFaixa

		'Caso consiga criar o snapshot
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supForwardOnly, glbPlataforma) = True Then
			If (Not glbSnapShot.EOF) Then
				'pega a faixa salarial
				LeituraSalarioFaixa = Mid(glbSnapShot!cdFaixaSalarial.Value, 1, 20)
			End If
			glbSnapShot.Close()
		End If
	End Function

	''' <summary>
	''' Starts from the current row's period start, then replaces it with the earliest
	''' dtInicioPeriodo for the same employee, contract and return type when one is found.
	''' </summary>
	Private Function LerDataInicio() As String
		LerDataInicio = snpFuncionario!dtInicioPeriodo.Value

		glbSQL = "select * from HistoricoFaixaTempo"
		glbSQL = glbSQL & " Where (cdMatricula =" & snpFuncionario!cdMatricula.Value
		glbSQL = glbSQL & " and sqContrato =" & snpFuncionario!Sqcontrato.Value & ")"
		' supDuplicaAspas doubles any quote so the value stays inside the double-quoted literal.
		glbSQL = glbSQL & " and inRetorno = """ & supDuplicaAspas(snpFuncionario!inRetorno.Value) & """"
		glbSQL = glbSQL & " order by dtinicioPeriodo asc"

		'Caso consiga criar o snapshot
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supForwardOnly, glbPlataforma) = True Then
			If (Not glbSnapShot.EOF) Then
				LerDataInicio = glbSnapShot!dtInicioPeriodo.Value
			End If
			glbSnapShot.Close()
		End If

	End Function

	Private Sub Limpa_form()
	End Sub

	''' <summary>
	''' Returns True at once when the cargos module is off. Otherwise it takes the newest
	''' non-simulated cargo history row of the month and fails if none exists or the cargo differs
	''' from the employee's. It then reads that row's band sequence, adds PPeriodo, and takes a band
	''' at or above the result, leaving it in locNrSequenciaFaixa for LeituraSalarioFaixa. For
	''' example sequence 4 with PPeriodo 1 looks for a band at 5 or above.
	''' </summary>
	Private Function ProgressaoFaixaCargoREL(ByVal PPeriodo As Object, ByVal PDtInicioPagto As Object) As Short
		'Assume que são iguais
		ProgressaoFaixaCargoREL = True

		If locInUsoCargosSalarios = "N" Then
			Exit Function
		End If

		'Busca no Histórico Salarial o último cargo do Funcionário
		glbSQL = "Select top 1 * From HistoricoSalarial"
		glbSQL = glbSQL & " Where (cdMatricula =" & snpFuncionario!cdMatricula.Value
		glbSQL = glbSQL & " and sqContrato =" & snpFuncionario!Sqcontrato.Value & ")"
		glbSQL = glbSQL & " and inMovtoFuncao = 0"
		glbSQL = glbSQL & " and inSimulado = 0" 'Não Simulado
		glbSQL = glbSQL & " and dtHistorico between #" & Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy") & "# and #" & Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, Format6("01/" & mskDtMov.FormattedText, "dd/mm/yyyy"))), "mm/dd/yyyy") & "#"
		glbSQL = glbSQL & " order by dtHistorico DESC"

		'Caso não consiga criar o snapshot
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supForwardOnly, glbPlataforma, snpWork) Then
			ProgressaoFaixaCargoREL = False
			Exit Function
		End If

		'Caso o shapshot esteja vazio
		If snpWork.EOF Then
			ProgressaoFaixaCargoREL = False
			snpWork.Close()
			Exit Function
		End If

		'Caso o cargo tenha sido transferido ele não será considerado
		If snpWork!cdCargo.Value <> snpFuncionario!cdCargo.Value Then
			ProgressaoFaixaCargoREL = False
			Exit Function
		End If

		locCdEstruturaSalarial = snpWork!cdEstruturaSalarial.Value
		locCdGrupoFaixaSalarial = snpWork!cdGrupoFaixaSalarial.Value
		locNrSequenciaFaixa = snpWork!nrSequenciaFaixa.Value
		snpWork.Close()

		'Busca o Ideal do histórico do Funcionário
		glbSQL = "Select * FROM SalarioFaixa "
		glbSQL = glbSQL & " Where cdEstruturaSalarial = " & locCdEstruturaSalarial
		glbSQL = glbSQL & " and cdGrupoFaixaSalarial = " & locCdGrupoFaixaSalarial
		glbSQL = glbSQL & " and nrSequenciaFaixa = " & locNrSequenciaFaixa

		'Caso não consiga criar o snapshot
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supForwardOnly, glbPlataforma, snpSalarioFaixa) Then
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			ProgressaoFaixaCargoREL = False
			Exit Function
		End If

		'Caso o shapshot esteja vazio
		If snpSalarioFaixa.EOF Then
			ProgressaoFaixaCargoREL = False
			snpSalarioFaixa.Close()
			Exit Function
		End If
		' Target step is the current sequence plus the number of periods earned.
		locNrSequenciaFaixa = snpSalarioFaixa!nrSequenciaFaixa.Value + PPeriodo
		snpSalarioFaixa.Close()


		'Busca o Ideal do histórico do Funcionário
		glbSQL = "Select top 1 * FROM SalarioFaixa "
		glbSQL = glbSQL & " Where cdEstruturaSalarial = " & locCdEstruturaSalarial
		glbSQL = glbSQL & " and cdGrupoFaixaSalarial = " & locCdGrupoFaixaSalarial
		glbSQL = glbSQL & " and nrSequenciaFaixa >= " & locNrSequenciaFaixa

		'Caso não consiga criar o snapshot
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supForwardOnly, glbPlataforma, snpSalarioFaixa) Then
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			ProgressaoFaixaCargoREL = False
			Exit Function
		End If

		'Caso o shapshot esteja vazio
		If snpSalarioFaixa.EOF Then
			ProgressaoFaixaCargoREL = False
			snpSalarioFaixa.Close()
			Exit Function
		End If

		locNrSequenciaFaixa = snpSalarioFaixa!nrSequenciaFaixa.Value
		snpSalarioFaixa.Close()

		' The chosen step is compared with the employee's nrSequenciaFaixaLimite.
		If (locNrSequenciaFaixa > snpFuncionario!nrSequenciaFaixaLimite.Value) Then
			'não progrediu se seq appio > sequencia nivel progressão
			'isto significa que o ultimo nivel já foi atingido
			Exit Function
		End If

	End Function

	''' <summary>
	''' Same steps as the cargo check, but it first requires a MovimentoFuncao row whose dtInicio to
	''' dtFim range covers PDtInicioPagto, reads função history rows (inMovtoFuncao -1), and
	''' compares the final step with that movement's nrSequenciaFaixaLimite; the movement recordset
	''' stays open until that comparison.
	''' </summary>
	Private Function ProgressaoFaixaFuncaoREL(ByVal PPeriodo As Object, ByVal PDtInicioPagto As Object) As Short
		'Assume que são diferentes
		ProgressaoFaixaFuncaoREL = True

		If locInUsoCargosSalarios = "N" Then
			Exit Function
		End If

		'Busca no Histórico Salarial o último cargo do Funcionário

		glbSQL = "Select * From MovimentoFuncao"
		glbSQL = glbSQL & " Where (cdMatricula =" & snpFuncionario!cdMatricula.Value
		glbSQL = glbSQL & "    and sqContrato =" & snpFuncionario!Sqcontrato.Value & ")"
		glbSQL = glbSQL & "   and (#" & Format6(PDtInicioPagto, "mm/dd/yyyy") & "# Between dtInicio and dtFim)"

		Dim snpMovimentoFuncao As VBLibrary.DAORecordset
		'Caso não consiga criar o snapshot
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supForwardOnly, glbPlataforma, snpMovimentoFuncao) Then
			ProgressaoFaixaFuncaoREL = False
			Exit Function
		End If

		'Caso o shapshot esteja vazio
		If snpMovimentoFuncao.EOF Then
			ProgressaoFaixaFuncaoREL = False
			snpMovimentoFuncao.Close()
			Exit Function
		End If


		'Busca no Histórico Salarial o último cargo do Funcionário
		glbSQL = "select top 1 * From HistoricoSalarial"
		glbSQL = glbSQL & " Where (cdMatricula =" & snpFuncionario!cdMatricula.Value
		glbSQL = glbSQL & "    and sqContrato =" & snpFuncionario!Sqcontrato.Value & ")"

		glbSQL = glbSQL & "   and inMovtoFuncao = -1"
		glbSQL = glbSQL & "   and inSimulado = 0" 'Não Simulado
		glbSQL = glbSQL & " and dtHistorico between #" & Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy") & "# and #" & Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, Format6("01/" & mskDtMov.FormattedText, "dd/mm/yyyy"))), "mm/dd/yyyy") & "#"
		glbSQL = glbSQL & " order by dtHistorico DESC"

		'Caso não consiga criar o snapshot
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supForwardOnly, glbPlataforma, snpWork) Then
			ProgressaoFaixaFuncaoREL = False
			snpMovimentoFuncao.Close()
			Exit Function
		End If

		'Caso o shapshot esteja vazio
		If snpWork.EOF Then
			ProgressaoFaixaFuncaoREL = False
			snpWork.Close()
			Exit Function
		End If

		'Caso o cargo tenha sido transferido ele não será considerado
		If snpWork!cdCargo.Value <> snpFuncionario!cdCargo.Value Then
			ProgressaoFaixaFuncaoREL = False
			snpWork.Close()
			Exit Function
		End If

		locCdEstruturaSalarial = snpWork!cdEstruturaSalarial.Value
		locCdGrupoFaixaSalarial = snpWork!cdGrupoFaixaSalarial.Value
		locNrSequenciaFaixa = snpWork!nrSequenciaFaixa.Value
		snpWork.Close()

		'Busca o Ideal do histórico do Funcionário
		glbSQL = "Select * FROM SalarioFaixa "
		glbSQL = glbSQL & " Where cdEstruturaSalarial = " & locCdEstruturaSalarial
		glbSQL = glbSQL & " and cdGrupoFaixaSalarial = " & locCdGrupoFaixaSalarial
		glbSQL = glbSQL & " and nrSequenciaFaixa = " & locNrSequenciaFaixa

		'Caso não consiga criar o snapshot
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supForwardOnly, glbPlataforma, snpSalarioFaixa) Then
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			ProgressaoFaixaFuncaoREL = False
			Exit Function
		End If

		'Caso o shapshot esteja vazio
		If snpSalarioFaixa.EOF Then
			ProgressaoFaixaFuncaoREL = False
			snpSalarioFaixa.Close()
			Exit Function
		End If
		locNrSequenciaFaixa = snpSalarioFaixa!nrSequenciaFaixa.Value + PPeriodo
		snpSalarioFaixa.Close()


		'Busca o Ideal do histórico do Funcionário
		glbSQL = "Select top 1 * FROM SalarioFaixa "
		glbSQL = glbSQL & " Where cdEstruturaSalarial = " & locCdEstruturaSalarial
		glbSQL = glbSQL & " and cdGrupoFaixaSalarial = " & locCdGrupoFaixaSalarial
		glbSQL = glbSQL & " and nrSequenciaFaixa >= " & locNrSequenciaFaixa

		'Caso não consiga criar o snapshot
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supForwardOnly, glbPlataforma, snpSalarioFaixa) Then
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			ProgressaoFaixaFuncaoREL = False
			Exit Function
		End If

		'Caso o shapshot esteja vazio
		If snpSalarioFaixa.EOF Then
			ProgressaoFaixaFuncaoREL = False
			snpSalarioFaixa.Close()
			Exit Function
		End If

		locNrSequenciaFaixa = snpSalarioFaixa!nrSequenciaFaixa.Value
		snpSalarioFaixa.Close()

		' The step limit comes from the função movement, not from the employee record.
		If (locNrSequenciaFaixa > snpMovimentoFuncao!nrSequenciaFaixaLimite.Value) Then
			'não progrediu se seq appio > sequencia nivel progressão
			'isto significa que o ultimo nivel já foi atingido
			snpMovimentoFuncao.Close()
			Exit Function
		End If
		snpMovimentoFuncao.Close()
	End Function

	''' <summary>
	''' Runs the cargo check for return type C or the função check for F, one period ahead of the
	''' closing date; a failed check returns "". On success, or for any other return type, it
	''' returns the band for the keys left in locCdEstruturaSalarial, locCdGrupoFaixaSalarial and
	''' locNrSequenciaFaixa.
	''' </summary>
	Private Function VerificaProgressao() As String
		'Primeira coisa buscar o Cargo do funcionário
		'em primeira instância no histórico salarial após a data da última Migração

		VerificaProgressao = ""
		If snpFuncionario!inRetorno.Value = "C" Then
			If Not ProgressaoFaixaCargoREL(1, snpFuncionario!DtFechamento.Value) Then GoTo Saida
		ElseIf snpFuncionario!inRetorno.Value = "F" Then 
			If Not ProgressaoFaixaFuncaoREL(1, snpFuncionario!DtFechamento.Value) Then GoTo Saida
		End If
		VerificaProgressao = LeituraSalarioFaixa()
Saida: 
	End Function


End Class
