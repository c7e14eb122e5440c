' Maintains free-text annotation records for an employee, keyed by registration number, contract
' and sequence number, and prints a report of them grouped by organisational unit and optionally
' by job. An employee is chosen through the lookup button or the selection helper's
' AposSelecaoCompleta event, and this sets LoccdMatricula. The sequence lookup, the four
' navigation buttons, save and delete then use that value with the contract field in their WHERE
' clauses. Single-row reads go through supCreateRecordset, then take their row from the shared
' glbSnapShot and close it. For printing, sbbButtonBar_Imprime walks a sorted employee recordset
' alongside a sorted recordset of units, and the private break routines share locTabNiveis,
' locIndNivel and several print flags, so they only work in the order Imprime sets up.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN

Imports Torravo.Dominio
Imports Torravo.Comum
Imports Torravo.DAO
Imports SULibrary
Imports SUControls
Imports SULibrary.Dominio

Imports GPForms

''' <summary>
''' Controller attached to a form through the base class. The public WithEvents fields are that
''' form's controls, and the handlers below read and write them directly.
''' </summary>
Public Class clrAnotacoes
	Inherits SULibrary.SUControlador

	''' <summary>
	''' Report selection criteria. frmSeleciona fills them in cmdSeleciona_Click, and the report
	''' reads the unit tree, totalling and page-break levels, ordering and job-break options from
	''' them. If cdOrganograma is 0 at print time, it is replaced by the main unit tree.
	''' </summary>
	Private dadosSelecaoFuncionario As New Seleciona
	Dim Loccdpessoa As Double
	Dim locAlterou As Short

	Dim LocInclui As Short
	Dim locContador As Short
	Dim locRow As Short
	Dim locDescricaoLog As String = ""
	Dim locLen As Short
	Dim locSql As String = ""
	Dim SnpRelatorio As VBLibrary.DAORecordset
	Dim snpControleQuebra As VBLibrary.DAORecordset
	Dim snpInstalacaoGeral As VBLibrary.DAORecordset
	Dim locVersaoProg As Short
	Dim locNrNiveisMascara As Short
	Dim LocMascara As String = "" 'Mascara
	Dim locTeste As String = ""
	Dim locRetorno As String = ""
	''' <summary>
	''' Numeric registration used in every HistoricoFuncionario query, save and delete. The report
	''' also uses it as its "previous employee" marker, so printing overwrites it. It is then set
	''' again by the selection event or the sequence lookup.
	''' </summary>
	Dim LoccdMatricula As Integer
	Dim locSqcontrato As String = ""
	Dim locValor As Double
	Dim locDtRef As String = ""
	Dim locInQuebraVale As Short
	Dim LoccdOrganograma As Short
	Dim LocTamanhoMascara As Short
	''' <summary>
	''' Set to -1 after an employee block is started, so the next level total is preceded by one
	''' blank line.
	''' </summary>
	Dim locImprimeTotal As Short
	''' <summary>
	''' Nonzero forces the column header and group names to be reprinted before the next report
	''' line. Every printed level total sets it.
	''' </summary>
	Dim locImprimeCabecalho As Short
	Dim locNivelCabecalho As Short
	''' <summary>
	''' One slot per unit level, sized on each print. Slot 0 is the grand total, and each slot holds
	''' the level number, unit code, printed name and count of employees read under it.
	''' </summary>
	Dim locTabNiveis() As GlbTotais
	''' <summary>
	''' Deepest level currently open in locTabNiveis. Analisar_Quebra_De_Nivel moves it down one
	''' level at a time or back up several.
	''' </summary>
	Dim locIndNivel As Short
	Dim locIndAux As Short
	Dim LocControle As Object
	Dim locqtdlinhasindividual As Short
	Dim locqtdporpagina As Short
	Dim locTotalLinhas As Object
	Dim locPrimeiraVez As Object
	''' <summary>
	''' Job code of the current job group. It is 0 before the first report row.
	''' </summary>
	Dim locCdCargoAnterior As Short
	''' <summary>
	''' Number of employees counted in the current job group. Analisar_Quebra_De_Cargo prints it and
	''' resets it on each job change.
	''' </summary>
	Dim locVlrTotalCargo As Double
	''' <summary>
	''' Set by the break routines to ask the main print loop to emit a form feed before the next
	''' row.
	''' </summary>
	Dim locSaltarDePagina As Short
	''' <summary>
	''' True after a job total has been printed, so the next row reprints the job heading.
	''' ImprimeNomeCargo clears it.
	''' </summary>
	Dim locQuebrouCargo As Short
	Dim locLinha As String = ""

	''' <summary>
	''' Selection helper created in Form_Load around the name, registration and contract fields. Its
	''' completion event supplies LoccdMatricula.
	''' </summary>
	Public WithEvents SelecaoFuncionario As clsSelecionarFuncionario

	Public WithEvents CmdBotaoConsultaEspecifica As SUControls.ISUCommandButton
	Public WithEvents txtNmFuncionario As SUControls.ISUMask
	Public WithEvents mskCdSequencia As SUControls.ISUMask
	Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
	Public WithEvents txtCdMatricula As SUControls.ISUMask
	Public WithEvents mskSqContrato As SUControls.ISUMask
	Public WithEvents txtAnotacoes As SUControls.ISUMask
	Public WithEvents ChkImprimiFormatador As SUControls.ISUCheckBox
	Public WithEvents cmdHistoricoAnterior As SUControls.ISUCommandButton
	Public WithEvents cmdPrimeiroHistorico As SUControls.ISUCommandButton
	Public WithEvents cmdProximoHistorico As SUControls.ISUCommandButton
	Public WithEvents cmdUltimoHistorico As SUControls.ISUCommandButton

	''' <summary>
	''' The base class keeps the form, and the handlers reach it as MyBase.Form.
	''' </summary>
	Public Sub New(ByVal parForm As SUControls.ISUForm)
		MyBase.New(parForm)
	End Sub

	''' <summary>
	''' Opens the generic lookup over employees that have at least one annotation row, through the
	''' EXISTS subquery. It loads the chosen employee into the selection helper and then sends focus
	''' to the sequence field.
	''' </summary>
	Public Sub CmdBotaoConsultaEspecifica_Click()
		Dim RsConsulta As VBLibrary.DAORecordset
		Try


			Screen6.MousePointer = MousePointerConstants.vbHourglass
			CmdBotaoConsultaEspecifica.Enabled = False

			' Platform 1 addresses the company database by name. Other platforms pass its ODBC
			' connect string, and only one of the two globals is filled for the lookup.
			If glbPlataforma = 1 Then
				glbConnect = ""
				glbNomeDatabase = glbDataBaseEmpresa.Name
			Else
				glbNomeDatabase = ""
				glbConnect = glbDatabaseEmpresaODBC.Connect
			End If

			glbTituloConsulta = "Anotações da Ficha"
			glbNomeTabela = "HistoricoFuncionario"
			' Column lists are space-separated, and an @ marks the name column. The three
			' supRetiraRetorno calls below consume registration, contract and name in the order
			' glbRetorno lists them; after that, glbItemSelect itself is taken as cdPessoa.
			glbCampo = "CdMatricula sqContrato @nmPessoa dtadmissao dtRescisao"
			glbNomeColunas = "[Matrícula] [Contrato] [Nome] [Admissão] [Rescisão]"
			glbTamanhoColunas = "10 7 " & 60 & " 12 12"
			glbRetorno = "cdMatricula sqContrato nmPessoa cdPessoa"

			'' SQL a ser executada para obter os registros de consulta
			glbSQL = "SELECT Funcionario.cdPessoa, Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.nmPessoa, Funcionario.dtAdmissao, Funcionario.dtRescisao"
			glbSQL = glbSQL & " FROM Funcionario, Pessoa"
			glbSQL = glbSQL & " WHERE Pessoa.cdPessoa = Funcionario.cdPessoa"
			glbSQL = glbSQL & " AND   EXISTS( select HistoricoFuncionario.cdMatricula from HistoricoFuncionario WHERE "
			glbSQL = glbSQL & "                      funcionario.cdMatricula = HistoricoFuncionario.cdMatricula"
			glbSQL = glbSQL & "                AND   funcionario.sqContrato = HistoricoFuncionario.sqContrato)"
			glbParametro = "0"
			glbParametro1 = "0"
			supConsultaTabela("", (Nothing))
			' An empty glbItemSelect means nothing was picked, and the current fields are left as
			' they are.
			If glbItemSelect <> "" Then
				glbCdMatricula = supRetiraRetorno()
				glbSqContrato = supRetiraRetorno()
				txtNmFuncionario.Text = supRetiraRetorno()
				glbCdPessoa = glbItemSelect

				SelecaoFuncionario.CarregarFuncionario(CInt(glbCdPessoa), glbCdMatricula, glbSqContrato)

				' The sequence field is cleared and enabled so the user must type or look up an
				' annotation number for the newly loaded employee.
				mskCdSequencia.Enabled = True
				mskCdSequencia.Clear()
				supVoltaCampo(mskCdSequencia)
			End If

			CmdBotaoConsultaEspecifica.Enabled = True
			Screen6.MousePointer = MousePointerConstants.vbDefault

		Catch ex As Exception
			supTrataErro(Err(), Nothing)

		End Try


	End Sub
	''' <summary>
	''' Prints the three-line column header: a 145-dash rule, the titles, then another rule. The
	''' main loop calls it whenever a new page is started or a level total has been printed.
	''' </summary>
	Private Sub Cabecalho()
		Dim locq As String

		locq = String6(145, "-")
		Call supImprimeLinha(locq, "")
		locq = " Matr/Contr Nome              Sq Anotações                                                                                                       "
		Call supImprimeLinha(locq, "")
		locq = String6(145, "-")
		Call supImprimeLinha(locq, "")
	End Sub
	''''

	Sub sbbButtonBar_Imprime()
		' Builds and prints the annotation report. It reads one row per annotation, ordered by
		' job, unit code and employee. In step with those rows, it advances a second cursor over
		' the unit tree so that unit totals, job totals, headings and page jumps are emitted as
		' the unit or job changes. Each employee gets one heading line, and each annotation's text
		' is wrapped into lines of at most 105 characters.
		Dim loci, locj, locPosicao As Short
		Dim locRelatEvento As Object
		Dim locPosicaoQuebra As Short
		Dim locTexto As String = ""
		Dim locSql As String = ""

		Try


			DoEvents6()

			glbRelatorioCancelado = False

			Screen6.MousePointer = MousePointerConstants.vbHourglass

			' With no unit tree chosen in the selection, the main one is used for the mask, the
			' unit filter and the break cursor.
			If dadosSelecaoFuncionario.cdOrganograma = 0 Then
				dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
			End If

			LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
			' The heading depth is the larger of the totalling level and the page-break level. For
			' example, totalling at 2 and page break at 1 gives 2, so units are tracked down to
			' level 2.
			locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

			LocTamanhoMascara = 0
			' LocTamanhoMascara is the length of the unit code built down to that level. Row codes
			' are cut to this length, so employees in deeper units compare equal to their level-N
			' ancestor. At depth 0 it stays 0 and no cutting is done.
			If locNivelCabecalho > 0 Then
				LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
			End If

			locRelatEvento = "Funcionario"

			' Compares the formatted month/year strings of the end date and the reference date.
			' When the end date comes before the reference, or the cession or function filters are
			' on, a work table named "Work" plus timer digits is built. Later it is swapped into
			' the SQL, and it is dropped at the end.
			If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") < Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
				locRelatEvento = "Work" & Format6(Timer6(), "000000")
				subTabWorkFuncionarioCriacao(locRelatEvento, dadosSelecaoFuncionario, False, False, False)
			End If

			locSql = "Select HF.*, Pessoa.CdPessoa, Pessoa.nmPessoa NmFuncionario,"
			locSql = locSql & "  "
			locSql = locSql & " Funcionario.CdLocal, Funcionario.CdCargo, Lotacao.cdOrganograma,  "
			If locNivelCabecalho > 0 Then
				' The same prefix cut is written per platform: left$ for 1, substring for 2,
				' substr for 3. No case is written for any other platform value.
				Select Case glbPlataforma
					Case 1
						locSql = locSql & " left$(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as cdLotacao "
					Case 2
						locSql = locSql & " substring(Lotacao.cdLotacao, 1, " & LocTamanhoMascara & ") as cdLotacao "
					Case 3
						locSql = locSql & " substr(Lotacao.cdLotacao, 1, " & LocTamanhoMascara & ") as cdLotacao "
				End Select
			Else
				locSql = locSql & " Lotacao.cdLotacao "
			End If

			locSql = locSql & " FROM HistoricoFuncionario as HF, Funcionario, Pessoa, Lotacao"

			locSql = locSql & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
			locSql = locSql & " AND   Funcionario.CdLocal = Lotacao.cdLocal"
			locSql = locSql & " AND   HF.CdMatricula = Funcionario.CdMatricula"
			locSql = locSql & " AND   HF.SqContrato = Funcionario.SqContrato"


			locSql = locSql & " AND   Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

			' funSQLSelecao appends the filter conditions taken from the selection criteria.
			locSql = locSql & funSQLSelecao(locRelatEvento, dadosSelecaoFuncionario)
			' The sort order must match the break logic. Job comes first when grouping by job then
			' unit, and the unit code comes before the employee keys. The unit cursor below only
			' moves forward, so rows must reach each unit in code order.
			locSql = locSql & " ORDER BY "
			If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
				locSql = locSql & "funcionario.CdCargo,"
			End If
			If locNivelCabecalho > 0 Then
				locSql = locSql & "Lotacao.cdLotacao,"
			End If
			If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
				locSql = locSql & "Funcionario.CdCargo,"
			End If

			If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
				'' SE FOI SELECIONADA A  ORDEM ALFABETICA
				locSql = locSql & " Pessoa.nmPessoa, Funcionario.cdmatricula, Funcionario.SqContrato "
			Else
				'' SE FOI SELECIONADA A ORDEM DE MATRICULA
				locSql = locSql & " Funcionario.cdmatricula, Funcionario.SqContrato "
			End If

			' Rewrites the finished SQL so that it reads from the work table built above.
			If locRelatEvento <> "Funcionario" Then
				locSql = subTabWorkFuncionarioSubstituicao(locRelatEvento, locSql)
			End If

			If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenStatic, glbPlataforma, SnpRelatorio) Then
				Exit Sub
			End If

			' With no rows, control jumps past Abortar_Impressao, because the unit cursor has not
			' been opened yet.
			If SnpRelatorio.EOF Then
				supSMsgBox("Não existe nenhum registro para impressão.", 64)
				GoTo Fechar_Relatorio
			End If

			If glbRelatorioCancelado Then
				GoTo Fechar_Relatorio
			End If

			' Break cursor: every unit of the tree down to the heading depth, in code order, the
			' same order the report rows use for cdLotacao.
			glbSQL = "Select * from Lotacao" &
				" where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
			If locNivelCabecalho > 0 Then
				glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & locNivelCabecalho
			End If

			glbSQL = glbSQL & " order by Lotacao.CdLotacao"

			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenStatic, glbPlataforma, snpControleQuebra) Then
				Exit Sub
			End If

			If snpControleQuebra.EOF Then
				snpControleQuebra.Close()
				supSMsgBox("Não existe Lotação para classificação.", 64)
				GoTo Abortar_Impressao
			End If

			' Slots 0..depth are allocated, or 0..1 when there is no heading depth, so slot 1
			' exists for the first level opened.
			If locNivelCabecalho > 0 Then
				VBLibrary.VB6ArrayMethods.Redim6(locTabNiveis, 0, locNivelCabecalho)
			Else
				VBLibrary.VB6ArrayMethods.Redim6(locTabNiveis, 0, 1)
			End If

			' Slot 0 accumulates the counts that are rolled up from every level and is printed as
			' the grand total.
			locTabNiveis(0).Nivel = 0
			locTabNiveis(0).cdLotacao = ""
			locTabNiveis(0).nome = "Total Geral"
			locTabNiveis(0).reglidos = 0
			locCdCargoAnterior = 0
			locVlrTotalCargo = 0
			LoccdMatricula = 0

			locPosicao = 0
			' 226 is the report code whose parameters CriaRelatorio creates. The title parts are
			' delimited by <@ and @>.
			If Not supInicializaRelatorio(226, "<@" & glbNomeEmpresa & "@><@" &
																		"Relação das Anotações" & "@><@" &
																		Format6(glbDtRef, "mm/yyyy") & "@><@ @>", Nothing) Then
				GoTo Abortar_Impressao
			End If
			' Opens the first unit from the break cursor's first row. With locIndNivel at 0 and
			' that unit's level 1, slot 1 is filled and becomes the open level.
			Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)

			If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
				' The first call records the first job. Its counter is still 0, so no total is
				' printed.
				Call Analisar_Quebra_De_Cargo(SnpRelatorio("cdCargo").Value)
			End If
			If glbRelatorioCancelado Then
				GoTo Abortar_Impressao
			End If

			Do While Not SnpRelatorio.EOF
				' When grouping by job then unit, a new job restarts the unit sequence. The break
				' cursor is rewound, and levels below 1 are closed and totalled.
				If (locCdCargoAnterior <> SnpRelatorio("cdCargo").Value) AndAlso
					(dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
					snpControleQuebra.MoveFirst()
					Call Analisar_Quebra_De_Nivel(1)
				End If

				If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
					Call Analisar_Quebra_De_Cargo(SnpRelatorio("cdCargo").Value)
				End If

				' Advances the unit cursor until its code, cut to LocTamanhoMascara, equals the
				' row's code. Each step runs the level break for the unit reached. For example,
				' with a cut length of 4 and a row unit of 0102, the cursor passes 01 and 0101
				' before stopping on 0102. At depth 0 the loop does not run.
				Do While Not (Microsoft.VisualBasic.Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara) = Microsoft.VisualBasic.Left(SnpRelatorio("cdLotacao").Value, LocTamanhoMascara) Or locNivelCabecalho = 0)
					snpControleQuebra.MoveNext()
					Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
				Loop

				If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
					Call Analisar_Quebra_De_Cargo(SnpRelatorio("cdCargo").Value)
				End If


				' When the page has no lines left, the flag is set so the header and group names
				' are reprinted before the next output.
				If glbLinhasRestantes < 1 Then
					glbSaltouPagina = -1
				End If

				If locNivelCabecalho > 0 Then
					If locSaltarDePagina Then
						' Chr(12) is a form feed. It is sent only when a break routine asked for a
						' page jump and unit headings are in use.
						Call supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
						glbSaltouPagina = -1
						locSaltarDePagina = False
						locImprimeCabecalho = -1
					End If
				End If

				If glbRelatorioCancelado Then
					Exit Do
				End If

				' Header block. When grouping by unit then job, only unit names are reprinted.
				' When grouping by job then unit, the job name comes first. The same block is
				' repeated after each print call, so the header follows wherever glbSaltouPagina
				' or locImprimeCabecalho has been set.
				If (glbSaltouPagina Or locImprimeCabecalho) Then
					locImprimeCabecalho = 0

					Call Cabecalho()
					If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
						If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
							Call ImprimeNomeLotacoes(locNivelCabecalho)
						Else
							Call ImprimeNomeCargo(SnpRelatorio("cdCargo").Value, BuscaDescricao("Cargo", SnpRelatorio("cdCargo").Value, "cdCargo", "dsCargo", ""))
							Call ImprimeNomeLotacoes(locNivelCabecalho)
						End If
					Else
						Call ImprimeNomeLotacoes(locNivelCabecalho)
					End If
				Else
					If locQuebrouCargo Then
						Call ImprimeNomeCargo(SnpRelatorio("cdCargo").Value, BuscaDescricao("Cargo", SnpRelatorio("cdCargo").Value, "cdCargo", "dsCargo", ""))
					End If
				End If

				locLinha = ""
				' Runs on the first row (LoccdMatricula 0) or when the registration changes. Each
				' employee is counted once, in the slot for the cursor unit's level and in the job
				' counter, whatever the number of annotations.
				If LoccdMatricula <> SnpRelatorio("cdMatricula").Value Or LoccdMatricula = 0 Then
					locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos += 1
					locVlrTotalCargo += 1
					locImprimeTotal = -1

					' Adds a blank separator line between employees but not before the first
					' employee on the report.
					If LoccdMatricula > 0 Then
						If glbLinhasRestantes < 1 Then
							glbSaltouPagina = -1
						End If

						Call supImprimeLinha("", "")

						If glbSaltouPagina Or locImprimeCabecalho Then
							locImprimeCabecalho = 0
							Call Cabecalho()
							If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
								If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
									Call ImprimeNomeLotacoes(locNivelCabecalho)
								Else
									Call ImprimeNomeCargo(SnpRelatorio("cdCargo").Value, BuscaDescricao("Cargo", SnpRelatorio("cdCargo").Value, "cdCargo", "dsCargo", ""))
									Call ImprimeNomeLotacoes(locNivelCabecalho)
								End If
							Else
								Call ImprimeNomeLotacoes(locNivelCabecalho)
							End If
						Else
							If locQuebrouCargo Then
								Call ImprimeNomeCargo(SnpRelatorio("cdCargo").Value, BuscaDescricao("Cargo", SnpRelatorio("cdCargo").Value, "cdCargo", "dsCargo", ""))
							End If

						End If
					End If

					LoccdMatricula = SnpRelatorio("cdMatricula").Value
					locSqcontrato = SnpRelatorio("Sqcontrato").Value
					locPosicao = 0
					' Left-pads the registration/contract text to 10 characters so that names line
					' up in one column.
					locLinha = locLinha & " " & Space(10 - Len6(Format6(SnpRelatorio("cdMatricula").Value, "######-#/" & SnpRelatorio("Sqcontrato").Value)))

					locLinha = locLinha & Format6(SnpRelatorio("cdMatricula").Value, "######-#", 0, 0) & "/" & SnpRelatorio("Sqcontrato").Value & " "
					' Names are uppercased, cut to 60 characters and padded to 60, which keeps the
					' total row width fixed.
					locLinha = locLinha & UCase(Mid(SnpRelatorio("nmFuncionario").Value, 1, 60))
					locLinha = locLinha & Space(60 - Len6(Mid(SnpRelatorio("nmFuncionario").Value, 1, 60))) & " "

					Call supImprimeLinha(locLinha, "")

					If glbSaltouPagina Or locImprimeCabecalho Then
						locImprimeCabecalho = 0
						Call Cabecalho()
						If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
							If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
								Call ImprimeNomeLotacoes(locNivelCabecalho)
							Else
								Call ImprimeNomeCargo(SnpRelatorio("cdCargo").Value, BuscaDescricao("Cargo", SnpRelatorio("cdCargo").Value, "cdCargo", "dsCargo", ""))
								Call ImprimeNomeLotacoes(locNivelCabecalho)
							End If
						Else
							Call ImprimeNomeLotacoes(locNivelCabecalho)
						End If
					Else
						If locQuebrouCargo Then
							Call ImprimeNomeCargo(SnpRelatorio("cdCargo").Value, BuscaDescricao("Cargo", SnpRelatorio("cdCargo").Value, "cdCargo", "dsCargo", ""))
						End If
					End If
				End If


				' Annotation lines start after 30 spaces, which places them under the sequence
				' column of the header.
				locLinha = Space(30)

				' The sequence number is shown only when it differs from the previous row's.
				' locPosicao is reset to 0 for each employee, so the first annotation of an
				' employee shows its number unless its sequence is 0.
				If locPosicao = 0 Or locPosicao <> SnpRelatorio("cdSequencia").Value Then
					locPosicao = SnpRelatorio("cdSequencia").Value
					locLinha = locLinha & Format6(SnpRelatorio("cdSequencia").Value, "@@") & " "
				Else
					locLinha = locLinha & "   "
				End If

				locTexto = SnpRelatorio("texto").Value
				locj = 0
				' The text is copied into glbItemSelect, which the wrapping loop reads from.
				glbItemSelect = CStr(SnpRelatorio("texto").Value)

				locj = 0
				loci = 1
				' Wraps the text in pieces of at most 105 characters. A piece ends at the first
				' CR, LF, tab or backspace found within it. For example, 250 characters with no
				' such character print as characters 1–105, 106–210 and 211–250. Lines after the
				' first are indented by 34 spaces.
				Do While loci < Len6(RTrim(glbItemSelect))
					locj = locj + 1
					If locj > 1 Then
						locLinha = Space(34)
					End If
					locTexto = Mid(Trim(glbItemSelect), loci, 105)
					locPosicaoQuebra = InStr(locTexto, vbCr)
					If locPosicaoQuebra = 0 Then
						locPosicaoQuebra = InStr(locTexto, vbLf)
					End If
					If locPosicaoQuebra = 0 Then
						locPosicaoQuebra = InStr(locTexto, vbTab)
					End If
					If locPosicaoQuebra = 0 Then
						locPosicaoQuebra = InStr(locTexto, vbBack)
					End If
					'' Buscando barra 'n'
					If locPosicaoQuebra = 0 Then
						locPosicaoQuebra = InStr(locTexto, VB6VariantMethods.Chr6(13 & vbLf))
					End If

					If locPosicaoQuebra > 105 Or locPosicaoQuebra = 0 Then
						locPosicaoQuebra = 105
					End If

					' The cut includes the break character itself. TiraEnter then processes the
					' line in place through glbParametro, and lines that are blank after that are
					' not printed.
					locLinha = locLinha & Mid(Trim(glbItemSelect), loci, locPosicaoQuebra)
					glbParametro = locLinha
					Call TiraEnter()
					locLinha = glbParametro
					If Trim(locLinha) <> "" Then
						Call supImprimeLinha(locLinha, "")
					End If

					If glbSaltouPagina Or locImprimeCabecalho Then
						locImprimeCabecalho = 0
						Call Cabecalho()
						If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
							If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
								Call ImprimeNomeLotacoes(locNivelCabecalho)
							Else
								Call ImprimeNomeCargo(SnpRelatorio("cdCargo").Value, BuscaDescricao("Cargo", SnpRelatorio("cdCargo").Value, "cdCargo", "dsCargo", ""))
								Call ImprimeNomeLotacoes(locNivelCabecalho)
							End If
						Else
							Call ImprimeNomeLotacoes(locNivelCabecalho)
						End If
					Else
						If locQuebrouCargo Then
							Call ImprimeNomeCargo(SnpRelatorio("cdCargo").Value, BuscaDescricao("Cargo", SnpRelatorio("cdCargo").Value, "cdCargo", "dsCargo", ""))
						End If

					End If

					' The next piece starts just after the break position, so the break character
					' is never repeated.
					loci = loci + locPosicaoQuebra

				Loop

				If glbLinhasRestantes < 1 Then
					glbSaltouPagina = -1
				End If

				SnpRelatorio.MoveNext()
				If SnpRelatorio.EOF Then
					Exit Do
				End If
			Loop

			' Closes everything still open. With job grouping, the unit levels below 1 are closed
			' first, then the final job total is printed, then the run goes up to level 0. Without
			' job grouping, it goes straight to the grand total.
			If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
				Call Analisar_Quebra_De_Nivel(1)
				Call Analisar_Quebra_De_Cargo(0)
				Call Analisar_Quebra_De_Nivel(0)
			Else
				Call Analisar_Quebra_De_Nivel(0)
			End If

			Call supFinalizaRelatorio(Nothing)
' Cleanup labels fall through in order: the unit cursor is closed, then the report rows, then the
' work table is dropped.
Abortar_Impressao:

			snpControleQuebra.Close()
Fechar_Relatorio:

			SnpRelatorio.Close()

			If locRelatEvento <> "Funcionario" Then
				Call subTabWorkFuncionarioDelecao(locRelatEvento)
			End If


		Catch ex As Exception
			supTrataErro(Err(), Nothing)

		Finally
			Screen6.MousePointer = MousePointerConstants.vbDefault
		End Try

	End Sub

	''' <summary>
	''' Level break, driven by the level of the unit under the break cursor. A deeper level opens
	''' one slot filled from that unit. At the same level, a different unit rolls its count into the
	''' parent, prints its total and refills the slot. A shallower level closes every slot from
	''' locIndNivel down to NivelLido, rolling counts upward and printing totals.
	''' </summary>
	Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)

		Dim loci As Short

		If locTabNiveis(locIndNivel).Nivel < NivelLido Then

			locIndNivel += 1
			Call Inicializar_Array_De_Niveis(locIndNivel, False)
			Exit Sub

		End If

		' Same level but a different unit means a sibling unit has started. The count is added to
		' the parent before the slot is reset, so no employee is lost from higher totals.
		If locTabNiveis(locIndNivel).Nivel = NivelLido Then

			If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
				locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
				Call Imprimir_Totais_Por_Nivel(locIndNivel)
				Call Inicializar_Array_De_Niveis(locIndNivel, False)
			End If

			Exit Sub

		End If

		' Example: levels 0..3 are open and NivelLido is 1. Slot 3 is printed, added into 2 and
		' blanked. Slot 2 is then printed, added into 1 and blanked. Slot 1 is printed, added into
		' 0 and refilled with the current unit.
		For loci = locIndNivel To NivelLido Step -1

			If loci > 0 Then
				locTabNiveis(loci - 1).reglidos = locTabNiveis(loci - 1).reglidos + locTabNiveis(loci).reglidos
			End If

			Call Imprimir_Totais_Por_Nivel(loci)

			If loci > NivelLido Then
				Call Inicializar_Array_De_Niveis(loci, True)
			Else
				Call Inicializar_Array_De_Niveis(loci, False)

			End If

		Next

		' After the loop, loci is NivelLido − 1, so both branches leave locIndNivel equal to
		' NivelLido. The else branch covers the final call with 0, where loci ends at −1.
		If loci >= 0 Then

			locIndNivel = loci + 1

		Else

			locIndNivel = 0

		End If

	End Sub

	''' <summary>
	''' Job break. When the job code changes, the previous job's total is printed only if it counted
	''' employees. A page jump is then requested if the current unit is within the page-break level
	''' or jobs force page jumps, and a jump has not just happened. The new job becomes current with
	''' its counter at 0.
	''' </summary>
	Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)

		If locCdCargoAnterior <> CargoLido Then
			If locVlrTotalCargo > 0 Then
				locQuebrouCargo = True
				Call supImprimeLinha("", "")

				locImprimeTotal = 0
				Call supImprimeLinha("                   Total do Cargo ", "<CR>")
				Call supImprimeLinha(String6(61, " ") & "Quantidade ==> " & Format6(locVlrTotalCargo, "@@@@"), "")

			End If

			If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not glbSaltouPagina Then
				locSaltarDePagina = True
			End If

			locCdCargoAnterior = CargoLido
			locVlrTotalCargo = 0
		End If

	End Sub

	''' <summary>
	''' Prints "code - description" followed by a blank line. Clearing locQuebrouCargo stops the
	''' heading from repeating on the following rows.
	''' </summary>
	Private Sub ImprimeNomeCargo(ByVal parcdCargo As Short, ByVal parDsCargo As String)

		glbSQL = parcdCargo & " - " & parDsCargo
		Call supImprimeLinha(glbSQL, "<N>")
		Call supImprimeLinha("", "")
		locQuebrouCargo = False

	End Sub

	''' <summary>
	''' Prints the names of open levels 1..parNivel, each indented by as many spaces as its level
	''' number, then a blank line.
	''' </summary>
	Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)

		locImprimeCabecalho = 0

		For LocControle = 1 To parNivel
			Call supImprimeLinha(String6(locTabNiveis(LocControle).Nivel, " ") & locTabNiveis(LocControle).nome, "<N>")
		Next

		Call supImprimeLinha("", "")

	End Sub

	''' <summary>
	''' Prints a unit total only for levels up to the totalling level and only when the unit counted
	''' someone. Forcing locImprimeCabecalho makes the main loop reprint the header and group names
	''' after any total.
	''' </summary>
	Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)

		If Nivel > dadosSelecaoFuncionario.nrNivelTotalizacao Then Exit Sub
		If locTabNiveis(Nivel).reglidos = 0 Then Exit Sub

		If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina) And Not glbSaltouPagina Then
			locSaltarDePagina = True
		End If

		locImprimeCabecalho = True

		If locImprimeTotal Then
			Call supImprimeLinha("", "")
			locImprimeTotal = 0
		End If

		Call supImprimeLinha(locTabNiveis(Nivel).nome, "<CR>")
		Call supImprimeLinha(String6(61, " ") & "Quantidade de Funcionarios: " & Format6(locTabNiveis(Nivel).reglidos, "@@@@"), "")

		' With a page-break level of 0, every printed total requests a page jump.
		If dadosSelecaoFuncionario.nrNivelSaltoPagina = 0 Then
			locSaltarDePagina = True
		End If

	End Sub

	''' <summary>
	''' ZeraNivel true blanks a slot that is being closed. False fills the slot from the break
	''' cursor's current unit, with the name made from the masked code, "-" and the unit name. The
	''' count is reset in both cases.
	''' </summary>
	Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)

		If ZeraNivel Then
			locTabNiveis(Nivel).Nivel = 0
			locTabNiveis(Nivel).cdLotacao = ""
			locTabNiveis(Nivel).nome = ""
		Else
			locTabNiveis(Nivel).Nivel = Nivel
			locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
			locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, LocMascara) & "-" & snpControleQuebra("nmLotacao").Value
		End If
		locTabNiveis(Nivel).reglidos = 0

	End Sub


	''' <summary>
	''' "Seleciona" is the only named extra button handled here. Errors are shown as a translated
	''' message box instead of going through supTrataErro.
	''' </summary>
	Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
		Try

			Select Case parEvento
				Case "Seleciona"
					cmdSeleciona_Click()
			End Select

		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
		End Try
	End Sub

	''' <summary>
	''' Shows the selection form, which fills dadosSelecaoFuncionario for the next print. Sequence
	''' entry is disabled and focus returns to the button bar.
	''' </summary>
	Private Sub cmdSeleciona_Click()

		Try

			DoEvents6()

			frmSeleciona.Show(dadosSelecaoFuncionario)

			mskCdSequencia.Enabled = False

			supVoltaCampo(sbbButtonBar)

		Catch ex As Exception
			supTrataErro(Err(), Nothing)

		End Try

	End Sub

	''' <summary>
	''' Lists the annotation sequences of the current registration and contract. Choosing one fills
	''' the sequence field and loads it.
	''' </summary>
	Public Sub mskCdSequencia_ButtonClick()
		Dim locWhere As String

		Try
			glbParametro = ""

			If Trim(txtCdMatricula.Text) = "" Then Exit Sub

			' Rebuilds the numeric registration from the masked text by dropping the
			' second-to-last character. For example, "1234-5" gives "1234" & "5", which is 12345.
			LoccdMatricula = Mid(txtCdMatricula.Text, 1, Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, Len6(txtCdMatricula.Text), 1)

			If glbPlataforma = 1 Then
				glbConnect = ""
				glbNomeDatabase = glbDataBaseEmpresa.Name
			Else
				glbNomeDatabase = ""
				glbConnect = glbDatabaseEmpresaODBC.Connect
			End If

			glbTituloConsulta = "Sequência"
			glbNomeTabela = "HistoricoFuncionario"
			glbCampo = "[cdSequencia][Texto]"
			glbNomeColunas = "[Sequência] [Texto]"
			glbRetorno = "cdSequencia"

			glbSQL = "Select * from HistoricoFuncionario"
			glbSQL = glbSQL & " where cdMatricula =" & LoccdMatricula
			glbSQL = glbSQL & " and   sqContrato =" & Val(mskSqContrato.Text)
			supConsultaTabela("", Nothing)

			If glbItemSelect <> "" Then
				mskCdSequencia.Text = glbItemSelect
				supVoltaCampo(mskCdSequencia)
				' The TAB moves focus out of the sequence field, so its Leave handler runs and
				' loads the chosen annotation.
				modRotinas.SendKeys("{TAB}", False)
			Else
				supVoltaCampo(mskCdSequencia)
			End If

		Catch ex As Exception
			supTrataErro(Err(), Nothing)
		End Try

	End Sub

	''' <summary>
	''' Deletes the annotation identified by registration, contract and sequence inside a
	''' transaction, logs it and clears the form. Authorisation and confirmation are checked first.
	''' </summary>
	Sub sbbButtonBar_Exclui()

		Dim vLocSql As String = ""

		On Error GoTo errofunction_Exclui_Click

		Screen6.MousePointer = MousePointerConstants.vbHourglass

		If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
			Exit Sub
		End If

		If Not supConfirmaExclusao() Then
			GoTo Fim_Exclui
		End If

		supBeginTrans()

		vLocSql = "Delete * from HistoricoFuncionario "
		vLocSql = vLocSql & " where CdMatricula = " & LoccdMatricula
		vLocSql = vLocSql & " and SqContrato = " & Val(mskSqContrato.Text)
		vLocSql = vLocSql & " and CdSequencia =" & Val(mskCdSequencia.Text)

		' If the delete fails, the transaction is rolled back and nothing is logged.
		If Not supCreateRecordset(vLocSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenDynaset, glbPlataforma) Then
			supRollback()
			GoTo Fim_Exclui
		End If

		Call supLogAtualizacao(sbbButtonBar.Menu, "EXC Anotações: Matrícula =" & SelecaoFuncionario.Matricula & "/" & mskSqContrato.Text & " Seq. Msg =" & mskCdSequencia.Text)
		supCommitTrans()

		Call supLimpaForm(MyBase.Form)
Fim_Exclui:
		Screen6.MousePointer = MousePointerConstants.vbDefault
		Exit Sub
errofunction_Exclui_Click:
		' supVerificaErro decides the recovery. Result 1 retries the failing statement with
		' Resume, and result 2 clears the form.
		Select Case supVerificaErro(Err())
			Case 1
				Resume
			Case 2
				Call supLimpaForm(MyBase.Form)
		End Select
		'End On - Fim da Rotina de Tratamento de Erros
	End Sub


	''' <summary>
	''' Saves the current annotation. It looks up the key first, inserts when no row exists and
	''' otherwise updates the text and print flag. The save is logged as INC or ALT, and the form is
	''' cleared whether the save succeeds or fails.
	''' </summary>
	Sub sbbButtonBar_Grava()
		Dim vcont As Short
		Dim Ftmprow As Short
		Dim FLogVersao As Short
		Dim locTexto As String = ""
		Dim loci As Short
		Dim locTamanho As Short
		Dim locFlagOpcao As Short

		If Not supPermiteGravacao(MyBase.Form, False, True) Then
			Exit Sub
		End If

		On Error GoTo errofunction_Grava_Click

		Screen6.MousePointer = MousePointerConstants.vbHourglass

		If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
			Exit Sub
		End If

		supBeginTrans()

		locSql = "Select * from HistoricoFuncionario"
		locSql = locSql & " where cdMatricula =" & LoccdMatricula
		locSql = locSql & " and sqContrato =" & Val(mskSqContrato.Text)
		locSql = locSql & " and CdSequencia = " & Val(mskCdSequencia.Text)

		If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenStatic, glbPlataforma) Then
			supRollback()
			GoTo Limpa_Tela
		End If

		locTamanho = Len6(txtAnotacoes.Text)

		' Rebuilds the text character by character and leaves out every double and single quote.
		' For example, it's "ok" becomes its ok.
		For loci = 1 To locTamanho

			If Mid(txtAnotacoes.Text, loci, 1) = ControlChars.Quote Or Mid(txtAnotacoes.Text, loci, 1) = "'" Then
				' Não permite grava aspas no campo no BD
				' pois as aspas são usadas para definir
				' o string a ser gravado no campo
				Continue For
			End If

			locTexto = locTexto & Mid(txtAnotacoes.Text, loci, 1)

		Next

		' glbSnapShot still holds the result of the key lookup above, so it decides between insert
		' and update.
		If glbSnapShot.EOF Then
			locSql = "INSERT INTO HistoricoFuncionario ("
			locSql = locSql & "CdMatricula, "
			locSql = locSql & "sqContrato, "
			locSql = locSql & "CdSequencia, "
			locSql = locSql & "inImprimiFormatador, "
			locSql = locSql & "Texto) "
			locSql = locSql & " VALUES ("
			locSql = locSql & LoccdMatricula
			locSql = locSql & ", " & Val(mskSqContrato.Text)
			locSql = locSql & ", " & Val(mskCdSequencia.Text)
			' The checkbox value 1 is stored as −1, and any other value is stored as 0.
			locSql = locSql & ", " & If(ChkImprimiFormatador.Value = 1, -1, 0)
			locSql = locSql & ", '" & locTexto & "'"
			locSql = locSql & ")"
			locFlagOpcao = 0
		Else

			' atualiza o texto do historico do funcionario
			locSql = "update HistoricoFuncionario "
			locSql = locSql & " set texto = '" & locTexto & "',"
			locSql = locSql & " inImprimiFormatador = " & If(ChkImprimiFormatador.Value = 1, -1, 0)
			locSql = locSql & " where cdMatricula =" & LoccdMatricula
			locSql = locSql & " and sqContrato =" & Val(mskSqContrato.Text)
			locSql = locSql & " and cdSequencia =" & Val(mskCdSequencia.Text)

			locFlagOpcao = 1

		End If

		If Not supCreateRecordset(locSql, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenDynaset, glbPlataforma) Then
			supRollback()
			GoTo Limpa_Tela
		End If

		' A failed log write rolls back the insert or update as well.
		If Not supLogAtualizacao(sbbButtonBar.Menu, (If(locFlagOpcao = 0, "INC", "ALT")) & " Anotações: Matr.=" & SelecaoFuncionario.Matricula & "/" & mskSqContrato.Text & " Seq.Msg=" & mskCdSequencia.Text) Then
			supRollback()
			GoTo Limpa_Tela
		End If

		supCommitTrans()
		locTexto = ""

Limpa_Tela:
		Call supLimpaForm(MyBase.Form)
		Screen6.MousePointer = MousePointerConstants.vbDefault
		Exit Sub

errofunction_Grava_Click:

		Select Case supVerificaErro(Err())
			Case 1
				Resume
			Case 2
				Call supLimpaForm(MyBase.Form)
				Screen6.MousePointer = MousePointerConstants.vbDefault

		End Select
	End Sub

	''' <summary>
	''' Loads the annotation with the highest sequence below the current one, taken as the first row
	''' of a descending query. With an empty sequence field, Val gives 0 and no row qualifies unless
	''' negative sequences exist.
	''' </summary>
	Public Sub cmdHistoricoAnterior_Click()
		Try
			If mskCdSequencia.Text = "" And txtNmFuncionario.Text = "" Then
				supSMsgBox("Selecione o Funcionário.", 64)
				mskCdSequencia.Enabled = False
				supVoltaCampo(txtNmFuncionario)
				Exit Sub
			End If

			cmdHistoricoAnterior.Enabled = False
			Screen6.MousePointer = MousePointerConstants.vbHourglass

			If Not supCreateRecordset("Select * from HistoricoFuncionario " &
									 " where cdMatricula = " & LoccdMatricula &
									 " and   sqContrato = " & Val(mskSqContrato.Text) &
									 " AND cdSequencia < " & Val(mskCdSequencia.Text) &
									 " ORDER BY cdSequencia desc", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenStatic, glbPlataforma) Then Exit Sub

			' With no earlier row, the user is told the end has been reached and the current
			' content stays on screen.
			If glbSnapShot.EOF Then
				glbSnapShot.Close()
				supSMsgBox("Fim da Tabela.", 64)
				cmdHistoricoAnterior.Enabled = True
				supVoltaCampo(txtAnotacoes)

				Exit Sub
			End If

			mskCdSequencia.Text = glbSnapShot("cdSequencia").Value
			txtAnotacoes.Text = glbSnapShot("texto").Value

			' Any nonzero stored flag checks the box, so the −1 written by save shows as checked.
			If glbSnapShot("inImprimiFormatador").Value = 0 Then
				ChkImprimiFormatador.Value = 0
			Else
				ChkImprimiFormatador.Value = 1
			End If

			glbSnapShot.Close()
			cmdHistoricoAnterior.Enabled = True
			' Save and delete are enabled only as far as supPermiteGravacao allows for this form.
			sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteGravacao(MyBase.Form, False, False)
			sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(MyBase.Form, False, False)
			supVoltaCampo(txtAnotacoes)

		Catch ex As Exception
			supTrataErro(Err(), Nothing)

		Finally
			Screen6.MousePointer = MousePointerConstants.vbDefault
		End Try
	End Sub

	''' <summary>
	''' Clearing is delegated to Limpa_form, which decides between clearing only the annotation and
	''' clearing the employee too.
	''' </summary>
	Sub sbbButtonBar_Limpa()
		Try
			Call Limpa_form()

		Catch ex As Exception
			supTrataErro(Err(), Nothing)

		Finally
			Screen6.MousePointer = MousePointerConstants.vbDefault
		End Try

	End Sub

	''' <summary>
	''' Loads the lowest sequence for the employee and contract using TOP 1 with ascending order.
	''' Unlike the other three buttons, it only requires the employee name.
	''' </summary>
	Public Sub cmdPrimeiroHistorico_Click()
		Try
			If txtNmFuncionario.Text = "" Then
				supSMsgBox("Selecione o Funcionário.", 64)
				mskCdSequencia.Enabled = False
				supVoltaCampo(txtNmFuncionario)

				Exit Sub
			End If

			cmdPrimeiroHistorico.Enabled = False
			Screen6.MousePointer = MousePointerConstants.vbHourglass

			If Not supCreateRecordset("Select top 1 * from HistoricoFuncionario " &
									 " where cdMatricula = " & LoccdMatricula &
									 " and   sqContrato = " & Val(mskSqContrato.Text) &
									 " ORDER BY cdSequencia ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenStatic, glbPlataforma) Then Exit Sub

			If glbSnapShot.EOF Then

				glbSnapShot.Close()
				supSMsgBox("Fim da Tabela.", 64)
				cmdPrimeiroHistorico.Enabled = True
				supVoltaCampo(txtAnotacoes)

				Exit Sub
			End If

			mskCdSequencia.Text = glbSnapShot("cdSequencia").Value
			txtAnotacoes.Text = glbSnapShot("texto").Value
			If glbSnapShot("inImprimiFormatador").Value = 0 Then
				ChkImprimiFormatador.Value = 0
			Else
				ChkImprimiFormatador.Value = 1
			End If

			glbSnapShot.Close()
			cmdPrimeiroHistorico.Enabled = True
			sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteGravacao(MyBase.Form, False, False)
			sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(MyBase.Form, False, False)
			supVoltaCampo(txtAnotacoes)

		Catch ex As Exception
			supTrataErro(Err(), Nothing)

		Finally
			Screen6.MousePointer = MousePointerConstants.vbDefault
		End Try

	End Sub

	''' <summary>
	''' Loads the lowest sequence above the current one, taken as the first row of an ascending
	''' query filtered by the greater-than condition.
	''' </summary>
	Public Sub cmdProximoHistorico_Click()
		Try
			If mskCdSequencia.Text = "" And txtNmFuncionario.Text = "" Then
				supSMsgBox("Selecione o Funcionário.", 64)
				mskCdSequencia.Enabled = False
				supVoltaCampo(txtNmFuncionario)

				Exit Sub
			End If

			cmdProximoHistorico.Enabled = False
			Screen6.MousePointer = MousePointerConstants.vbHourglass

			If Not supCreateRecordset("Select * from HistoricoFuncionario " &
									 " where cdMatricula = " & LoccdMatricula &
									 " and   sqContrato = " & Val(mskSqContrato.Text) &
									 " and cdSequencia > " & Val(mskCdSequencia.Text) &
									 " ORDER BY cdSequencia ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenStatic, glbPlataforma) Then Exit Sub

			If glbSnapShot.EOF Then
				glbSnapShot.Close()
				supSMsgBox("Fim da Tabela.", 64)
				cmdProximoHistorico.Enabled = True
				supVoltaCampo(txtAnotacoes)

				Exit Sub
			End If

			mskCdSequencia.Text = glbSnapShot("cdSequencia").Value
			txtAnotacoes.Text = glbSnapShot("texto").Value
			If glbSnapShot("inImprimiFormatador").Value = 0 Then
				ChkImprimiFormatador.Value = 0
			Else
				ChkImprimiFormatador.Value = 1
			End If

			glbSnapShot.Close()
			cmdProximoHistorico.Enabled = True
			sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteGravacao(MyBase.Form, False, False)
			sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(MyBase.Form, False, False)
			supVoltaCampo(txtAnotacoes)

		Catch ex As Exception
			supTrataErro(Err(), Nothing)

		Finally
			Screen6.MousePointer = MousePointerConstants.vbDefault
		End Try

	End Sub

	''' <summary>
	''' Loads the highest sequence, taken as the first row of a descending query. An empty result
	''' means the employee has no annotations.
	''' </summary>
	Public Sub cmdUltimoHistorico_Click()
		Try
			If mskCdSequencia.Text = "" And txtNmFuncionario.Text = "" Then
				supSMsgBox("Selecione o Funcionário.", 64)
				mskCdSequencia.Enabled = False
				supVoltaCampo(txtNmFuncionario)

				Exit Sub
			End If

			cmdUltimoHistorico.Enabled = False
			Screen6.MousePointer = MousePointerConstants.vbHourglass

			If Not supCreateRecordset("Select * from HistoricoFuncionario " &
									 " where cdMatricula = " & LoccdMatricula &
									 " and   sqContrato = " & Val(mskSqContrato.Text) &
									 " Order by cdSequencia Desc", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenStatic, glbPlataforma) Then Exit Sub

			If glbSnapShot.EOF Then
				glbSnapShot.Close()
				cmdUltimoHistorico.Enabled = True
				supSMsgBox("Tabela vazia.", 64)
				supVoltaCampo(txtAnotacoes)

				Exit Sub
			End If

			mskCdSequencia.Text = glbSnapShot("cdSequencia").Value
			txtAnotacoes.Text = glbSnapShot("texto").Value
			If glbSnapShot("inImprimiFormatador").Value = 0 Then
				ChkImprimiFormatador.Value = 0
			Else
				ChkImprimiFormatador.Value = 1
			End If

			glbSnapShot.Close()
			cmdUltimoHistorico.Enabled = True
			sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteGravacao(MyBase.Form, False, False)
			sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(MyBase.Form, False, False)
			supVoltaCampo(txtAnotacoes)

		Catch ex As Exception
			supTrataErro(Err(), Nothing)

		Finally
			Screen6.MousePointer = MousePointerConstants.vbDefault
		End Try
	End Sub


	''' <summary>
	''' Builds the selection helper around the name, registration and contract fields and makes sure
	''' report parameters exist. Sequence entry stays disabled until an employee is chosen.
	''' </summary>
	Sub Form_Load()
		Try
			SelecaoFuncionario = New clsSelecionarFuncionario(MyBase.Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)

			' altera as propriedades padrão do form
			Call ajustaPropriedadesPadrao(MyBase.Form)

			Screen6.MousePointer = MousePointerConstants.vbHourglass

			Call CriaRelatorio()
			glbCdAtivo = 0

			mskCdSequencia.Enabled = False

		Catch ex As Exception
			supTrataErro(Err(), Nothing)

		Finally
			Screen6.MousePointer = MousePointerConstants.vbDefault
		End Try

	End Sub

	''' <summary>
	''' Ensures ParametrosRelatorio has a row for report 226. If it is missing, the row is created
	''' by copying layout settings from report 179, replacing the name and output file pattern. If
	''' report 179 has no row either, nothing is created.
	''' </summary>
	Private Sub CriaRelatorio()

		Dim MaxReslidos As Short
		Dim locNome, locPath As String
		Dim locCdRelatorio As Short

		locNome = ""
		locPath = ""
		locCdRelatorio = 226
		locNome = "Anotações da Ficha"
		locPath = "Anota@@@.rel"

		' This table is read from glbDatabase rather than the company database that the annotation
		' queries use.
		If Not supCreateRecordset("Select * from ParametrosRelatorio where cdRelatorio = " & locCdRelatorio, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rdOpenStatic, glbPlataforma) Then Exit Sub

		If Not glbSnapShot.EOF Then
			glbSnapShot.Close()
			Exit Sub
		End If

		glbSnapShot.Close()
		If Not supCreateRecordset("Select * from ParametrosRelatorio where cdRelatorio = 179", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rdOpenStatic, glbPlataforma) Then Exit Sub

		If Not glbSnapShot.EOF Then

			' Null text settings become a single space and null figure coordinates become 0. The
			' name is cut to 40 characters. Text values are wrapped in double quotes after
			' supDuplicaAspas, and the copy count is fixed at 1.
			If Not supCreateRecordset("INSERT INTO ParametrosRelatorio ( " &
										 "cdRelatorio," &
										 "nmRelatorio," &
										 "dsTituloPrincipal," &
										 "dsCabecalho1, " &
										 "dsCabecalho2, " &
										 "nmFonteTitulo," &
										 "nmFonteCabecalho1," &
										 "nmFonteCabecalho2," &
										 "tmFonteTitulo," &
										 "tmFonteCabecalho1," &
										 "tmFonteCabecalho2," &
										 "inAlinhamentoTitulo," &
										 "inAlinhamentoCabecalho1," &
										 "inAlinhamentoCabecalho2," &
										 "nrLinhasAposTitulo," &
										 "nrLinhasAposCabecalho1," &
										 "nrLinhasAposCabecalho2," &
										 "nmFonteDados, " &
										 "tmFonteDados, " &
										 "tmLinha," &
										 "nrLinhasPagina," &
										 "inImpressaoGrade," &
										 "nrColunas, " &
										 "inUsaTrueGrid, " &
										 "inSaidaPadrao," &
										 "dsNomeArquivo," &
										 "inSaidaCriptografada," &
										 "inImprimeRodape," &
										 "dsTextoFinal," &
										 "dsCaminhoFigura," &
										 "vlCoordenadaXFigura," &
										 "vlCoordenadaYFigura," &
										 "vlComprimentoFigura," &
										 "vlAlturaFigura, " &
										 "NrCopias " &
										 ") VALUES (" &
										 locCdRelatorio &
										 ",""" & supDuplicaAspas(Mid$(locNome, 1, 40)) & """" &
										 ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsTituloPrincipal").Value), " ", glbSnapShot("dsTituloPrincipal").Value)) & """" &
										 ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsCabecalho1").Value), " ", glbSnapShot("dsCabecalho1").Value)) & """" &
										 ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsCabecalho2").Value), " ", glbSnapShot("dsCabecalho2").Value)) & """" &
										 ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("nmFonteTitulo").Value), " ", glbSnapShot("nmFonteTitulo").Value)) & """" &
										 ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("nmFonteCabecalho1").Value), " ", glbSnapShot("nmFonteCabecalho1").Value)) & """" &
										 ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("nmFonteCabecalho2").Value), " ", glbSnapShot("nmFonteCabecalho2").Value)) & """" &
										 "," & glbSnapShot("tmFonteTitulo").Value &
										 "," & glbSnapShot("tmFonteCabecalho1").Value &
										 "," & glbSnapShot("tmFonteCabecalho2").Value &
										 "," & glbSnapShot("inAlinhamentoTitulo").Value &
										 "," & glbSnapShot("inAlinhamentoCabecalho1").Value &
										 "," & glbSnapShot("inAlinhamentoCabecalho2").Value &
										 "," & glbSnapShot("nrLinhasAposTitulo").Value &
										 "," & glbSnapShot("nrLinhasAposCabecalho1").Value &
										 "," & glbSnapShot("nrLinhasAposCabecalho2").Value &
										 ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("nmFonteDados").Value), " ", glbSnapShot("nmFonteDados").Value)) & """" &
										 "," & glbSnapShot("tmFonteDados").Value &
										 "," & glbSnapShot("tmLinha").Value &
										 "," & glbSnapShot("nrLinhasPagina").Value &
										 ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("inImpressaoGrade").Value), " ", glbSnapShot("inImpressaoGrade").Value)) & """" &
										 "," & glbSnapShot("nrColunas").Value &
										 ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("inUsaTrueGrid").Value), " ", glbSnapShot("inUsaTrueGrid").Value)) & """" &
										 "," & glbSnapShot("inSaidaPadrao").Value &
										 ",""" & supDuplicaAspas(locPath) & """" &
										 "," & glbSnapShot("inSaidaCriptografada").Value &
										 "," & glbSnapShot("inImprimeRodape").Value &
										 ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsTextoFinal").Value), " ", glbSnapShot("dsTextoFinal").Value)) & """" &
										 ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsCaminhoFigura").Value), " ", glbSnapShot("dsCaminhoFigura").Value)) & """" &
										 "," & (If(IsNull(glbSnapShot("vlCoordenadaXFigura").Value), 0, glbSnapShot("vlCoordenadaXFigura").Value)) &
										 "," & (If(IsNull(glbSnapShot("vlCoordenadaYFigura").Value), 0, glbSnapShot("vlCoordenadaYFigura").Value)) &
										 "," & (If(IsNull(glbSnapShot("vlComprimentoFigura").Value), 0, glbSnapShot("vlComprimentoFigura").Value)) &
										 "," & (If(IsNull(glbSnapShot("vlAlturaFigura").Value), 0, glbSnapShot("vlAlturaFigura").Value)) &
										 ",1" &
										 ")", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rdOpenDynaset, glbPlataforma) Then
				glbSnapShot.Close()
				Exit Sub
			End If

		End If

		glbSnapShot.Close()
		' On platform 1, the company database's table definitions are refreshed after the work.
		If glbPlataforma = 1 Then
			glbDataBaseEmpresa.TableDefs.Refresh()
		End If

	End Sub

	Sub Form_Unload(ByRef Cancel As Short)
		' o comando try-catch serve para tratar o erro originado
		' quando o usuario da o comando Logoff do windows NT
		' enquanto esta tela esta aberto

		Try
			' Releases the selection helper when the form closes.
			SelecaoFuncionario.Finalize()

		Catch ex As Exception
			supTrataErro(Err(), Nothing)

		End Try

	End Sub


	''' <summary>
	''' Works in two stages. If a sequence is filled, only the annotation is cleared and the
	''' employee is kept. If the sequence is already empty, the employee fields are cleared too and
	''' focus returns to the name, so pressing clear twice resets the whole screen.
	''' </summary>
	Private Sub Limpa_form()
		Try
			If mskCdSequencia.Text = "" Then
				mskCdSequencia.Enabled = True
				txtNmFuncionario.Clear()
				txtCdMatricula.Clear()
				mskSqContrato.Clear()
				ChkImprimiFormatador.Value = 0
				txtNmFuncionario.Enabled = True
				txtCdMatricula.Enabled = True
				CmdBotaoConsultaEspecifica.Enabled = True
				mskCdSequencia.Enabled = False
				supVoltaCampo(txtNmFuncionario)
			Else
				mskCdSequencia.Enabled = True
				supVoltaCampo(mskCdSequencia)
			End If

			locAlterou = 0
			txtAnotacoes.Clear()
			mskCdSequencia.Clear()
			ChkImprimiFormatador.Value = 0
			' After either stage, save and delete stay disabled until a sequence is loaded again.
			sbbButtonBar.Buttons.Item("Grava").Enabled = False
			sbbButtonBar.Buttons.Item("Exclui").Enabled = False
			glbCdAtivo = 0

		Catch ex As Exception
			supTrataErro(Err(), Nothing)

		End Try

	End Sub


	''' <summary>
	''' Loads the annotation for the typed sequence when focus leaves the field. Nothing happens if
	''' focus stays on the field or moves to a navigation button, because those buttons load a
	''' record themselves.
	''' </summary>
	Public Sub mskCdSequencia_Leave()
		Dim labwhere As String
		Dim rstTemp As VBLibrary.DAORecordset

		Try

			If Not supValidaCampo(mskCdSequencia) Then
				Exit Sub
			End If

			If MyBase.Form.ActiveControl6 Is mskCdSequencia Then
				Exit Sub
			End If

			If MyBase.Form.ActiveControl6 Is cmdPrimeiroHistorico Then
				Exit Sub
			End If

			If MyBase.Form.ActiveControl6 Is cmdUltimoHistorico Then
				Exit Sub
			End If

			If MyBase.Form.ActiveControl6 Is cmdProximoHistorico Then
				Exit Sub
			End If

			If MyBase.Form.ActiveControl6 Is cmdHistoricoAnterior Then
				Exit Sub
			End If

			' Once a sequence is entered, the field is locked until the form is cleared or another
			' employee is selected.
			If mskCdSequencia.Text <> "" Then
				mskCdSequencia.Enabled = False
			End If

			If txtNmFuncionario.Text = "" Then
				supVoltaCampo(txtNmFuncionario)

				Exit Sub
			End If

			If mskCdSequencia.Text = "" Then
				supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
				supVoltaCampo(mskCdSequencia)
				Exit Sub
			End If

			txtAnotacoes.Clear()
			' When no row exists, delete stays as it was but save is enabled, so saving creates a
			' new annotation with that sequence. The employee search is disabled once a sequence
			' has been looked up.
			If LoccdMatricula <> 0 And mskSqContrato.Text <> "" Then
				If Not supCreateRecordset("Select * from HistoricoFuncionario " &
										 " where CdMatricula = " & LoccdMatricula &
										 " and SqContrato = " & Val(mskSqContrato.Text) &
										 " and CdSequencia =" & Val(mskCdSequencia.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenStatic, glbPlataforma) Then Exit Sub

				If Not glbSnapShot.EOF Then
					txtAnotacoes.Text = glbSnapShot("texto").Value
					ChkImprimiFormatador.Value = If(glbSnapShot("inImprimiFormatador").Value = 0, 0, 1)
					sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteGravacao(MyBase.Form, False, False)
				End If

				glbSnapShot.Close()
				sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(MyBase.Form, False, False)
				CmdBotaoConsultaEspecifica.Enabled = False

			End If

		Catch ex As Exception
			supTrataErro(Err(), Nothing)

		End Try

	End Sub

	''' <summary>
	''' Only runs the generic field validation on the annotation text.
	''' </summary>
	Public Sub txtAnotacoes_Leave()
		Try
			supValidaCampo(txtAnotacoes)

		Catch ex As Exception
			supTrataErro(Err(), Nothing)

		End Try
	End Sub

  ''' <summary>
  ''' Takes the registration number and person code from the selection helper when a selection
  ''' completes. The sequence field is then reset and opened for entry.
  ''' </summary>
  Public Sub SelecaoFuncionario_AposSelecao(sender As Object, e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
    LoccdMatricula = Val(SelecaoFuncionario.Matricula)
    Loccdpessoa = SelecaoFuncionario.Codigo
    mskCdSequencia.Clear()
    mskCdSequencia.Enabled = True
    supVoltaCampo(mskCdSequencia)
  End Sub

End Class
