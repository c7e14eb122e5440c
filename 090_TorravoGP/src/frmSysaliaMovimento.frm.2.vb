Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6Data
Imports VBLibrary.VB6Interaction
Imports VBLibrary.VB6Information
Imports VBLibrary.Constants_MsgBox
Imports VBLibrary.Constants_Flood
Imports VBLibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports SUControls.modSUControls
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6FileSystem
Imports VBLibrary.Constants_LockType
Imports VBLibrary.VBRUN
Imports VBLibrary.Constants_LinkMode
Imports System.Windows.Forms
Partial Friend Class frmSysaliaMovimento
	Inherits frmBase

	'''-----------------------------------------------------------------------------
	'''     Esse procedimento realiza a leitura de cada registro de Funcionario

	'''-----------------------------------------------------------------------------
	Private Sub FuncionarioGeralTabela()
		Dim SomaEmpresa As Double
		Dim SomaMovimento As Double
		Dim snpFuncionario As DAORecordset
		Dim qtAutonomos As Short
		Dim qtRegistros As Double
		Dim TotalMovimento As Double
		Dim percent As Double
		Dim diferenca As String

		qtAutonomos = 0
		TotalMovimento = 0
		diferenca = ""

		locCancelaProcesso = False

		'O primeiro passo é excluir todos os registros da tabela SysaliaTemp
		glbSQL = "DELETE from " & locNomeTabela

		' The work table is emptied first so rows from an earlier run cannot mix into this run's
		' grid and totals.
		Call supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma)

		glbSQL = "SELECT Funcionario.*, Pessoa.*, Pessoa.cdpessoa as Pessoa FROM Funcionario, Pessoa"
		glbSQL = glbSQL & " WHERE funcionario.cdPessoa = Pessoa.cdPessoa "

		glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)

		glbSQL = glbSQL & " ORDER BY funcionario.cdMatricula, funcionario.sqContrato"

		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpFuncionario) Then Exit Sub

		cmdCancelaProcesso.Visible = True
		' Without records the step stays 0 and the loop never runs. With 40 records each one adds
		' 2.5 percent.
		If snpFuncionario.RecordCount > 0 Then percent = 100 / snpFuncionario.RecordCount
		pnlAviso.FloodPercent = 0
		qtRegistros = 0
		pnlAviso.FloodShowPct = True
		pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.ssLeftToRight
		pnlAviso.Visible = True
		cmdCancelaProcesso.Visible = True
		pnlAviso.FloodColor = System.Drawing.Color.Blue
		pnlAviso.ForeColor = System.Drawing.Color.Blue
		pnlAviso.BackColor = FromOleColor6(&H80FFFF)
		qtRegistros = 0
		pnlAviso.FloodPercent = CShort(qtRegistros * percent)

		Do While Not snpFuncionario.EOF
			DoEvents6()
			diferenca = "Não"

			' DoEvents6 above lets a cancel click be handled between employees. On cancel, the
			' form is cleared and the Gera button stays disabled, but rows already inserted remain
			' in the work table.
			If locCancelaProcesso Then GoTo verify_leuito
			qtRegistros = qtRegistros + 1
			pnlAviso.Caption = qtRegistros & " de " & snpFuncionario.RecordCount
			pnlAviso.FloodPercent = CShort(qtRegistros * percent)

			If qtRegistros > snpFuncionario.RecordCount / 2 Then
				pnlAviso.ForeColor = FromOleColor6(&H80FFFF)
			End If

			glbSQL = "Select * from HistoricoFundoPrevidencia where (cdMatricula = " & snpFuncionario("cdMatricula").Value
			glbSQL = glbSQL & " and sqContrato = " & snpFuncionario("sqContrato").Value & ")"
			glbSQL = glbSQL & " and cdFundoPrevidencia = " & LocFundoPrevidencia
			glbSQL = glbSQL & " and cdFundoPrevidencia <> 0 "
			' Newest start first, so only the most recent history row is checked for dtFim and
			' supplies the inscription and start date.
			glbSQL = glbSQL & " order by dtInicio DESC"

			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpHistorico) Then GoTo nexti

			'Começar apenas se existir historico.
			If Not snpHistorico.EOF Then
				'verificacao do campo dtFim diferente de nula para fazer a passagem de parametros no subprocedimento BuscaValores
				If Not IsNull(snpHistorico("dtFim").Value) Then
					' The dates are compared as yyyy/mm/dd strings, so text order matches date
					' order. A history that ended before the first day of the chosen month skips
					' the contract, even when the end falls inside the previous month.
					If Format6(snpHistorico("dtFim").Value, "yyyy/mm/dd", 0, 0) < Format6("01/" & mskDtMov.FormattedText, "yyyy/mm/dd", 0, 0) Then 'preciso do primeiro dia do mes anterior 
						GoTo nexti
					End If
				End If

				'Se existir historico, efetua a busca de valores de contribuicao para cada contrato com fundo de previdencia 
				'enviado.
				Call BuscaValores(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, snpFuncionario("CdMatriculaSupl").Value, snpFuncionario("sqContratoSupl").Value, "01/" & mskDtMov.FormattedText, snpFuncionario("dtRescisao").Value, snpFuncionario("dtfimMovtoSupl").Value, -1)

				' The contract is dropped only when both values are zero or negative; one positive
				' value is enough to write a row.
				If (locvlBaseEmpresa <= 0) And (locvlContribuicao <= 0) Then GoTo nexti

				'Iniciando montagem inserindo os contratos que possuem historico e contribuem para fundo ao arquivo.
				glbSQL = "INSERT INTO " & locNomeTabela & "("

				glbSQL = glbSQL & "cdMatricula, "
				glbSQL = glbSQL & "sqContrato, "
				glbSQL = glbSQL & "nmFuncionario, "
				glbSQL = glbSQL & "cdSysalia, "
				glbSQL = glbSQL & "cdSituacao, "
				glbSQL = glbSQL & "dtSituacao, "
				glbSQL = glbSQL & "dtIngresso, "
				glbSQL = glbSQL & "cdEstadoCivil, "
				glbSQL = glbSQL & "vlEmpresa, "
				glbSQL = glbSQL & "vlMovimento, "
				glbSQL = glbSQL & "dsCor) "

				glbSQL = glbSQL & "VALUES ("

				'cdMatricula
				glbSQL = glbSQL & snpFuncionario("cdMatricula").Value

				'sqContrato
				glbSQL = glbSQL & ", " & snpFuncionario("sqContrato").Value

				'nmFuncionario
				glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(snpFuncionario("nmFuncionario").Value) & Chr(34)

				'cdSysalia
				If snpHistorico("nrInscricaoFundoPrev").Value = 0 Then
					glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("0") & Chr(34)
				Else
					glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Format6(snpHistorico("nrInscricaoFundoPrev").Value, "@@@.@@@.@@@.@@@/@", 0, 0)) & Chr(34)
				End If


				'importante para saber se sera somado ou nao para totalizador salgado
				If snpHistorico("nrInscricaoFundoPrev").Value = 0 Then diferenca = "Sim"

				'Tratando situação e data de rescisao
				If IsNull(snpFuncionario("dtRescisao").Value) Then
					' Without a dismissal date, the situation code comes from inSituacaoFuncional
					' and the situation date is the history start. With a dismissal date, both
					' come from the dismissal.
					If snpFuncionario("inSituacaoFuncional").Value = 2 Then
						glbSQL = glbSQL & ", 11 "
					ElseIf snpFuncionario("inSituacaoFuncional").Value = 3 Then
						glbSQL = glbSQL & ", 39 "
					Else
						glbSQL = glbSQL & ", 10 "
					End If
					' Access date literals need #mm/dd/yyyy# whatever the machine locale is.
					glbSQL = glbSQL & ", " & "#" & Format6(snpHistorico("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "#"
				Else
					' Val gives 0 for an empty or non-numeric result, so the column never receives
					' empty text.
					glbSQL = glbSQL & ", " & Val(ProcuraSituacao(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, "N"))
					glbSQL = glbSQL & ", " & "#" & Format6(snpFuncionario("dtRescisao").Value, "mm/dd/yyyy", 0, 0) & "#"
				End If

				'dtIngresso
				glbSQL = glbSQL & ", " & "#" & Format6(snpHistorico("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "#"

				'cdEstadoCivil
				glbSQL = glbSQL & ", " & ProcuraEstadoCivil(snpFuncionario("cdEstadoCivil").Value)

				'vlEmpresa
				glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlBaseEmpresa)
				' Numbers are written with a point as the decimal separator. A comma would be read
				' as a second value in the VALUES list.
				SomaEmpresa = SomaEmpresa + locvlBaseEmpresa

				'vlMovimento
				glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlContribuicao)

				'dsCor
				If SomaMovimento = 0 Then
					diferenca = "Sim"
				End If

				' Both totals grow only for rows actually inserted, so the labels match the grid.
				TotalMovimento = TotalMovimento + locvlContribuicao

				glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(diferenca) & Chr(34)

				glbSQL = glbSQL & ")"

				Call supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma)


				' This counter is a Short, so more than 32,767 inserted rows overflows.
				qtAutonomos = qtAutonomos + 1

			End If

			' Each employee reopens snpHistorico, so it is closed on every pass that reaches here.
			snpHistorico.Close()

nexti:
			snpFuncionario.MoveNext()
		Loop
		snpFuncionario.Close()

		MousePointer = MousePointerConstants.vbHourglass

		lblTotalFuncionarios.Caption = Format6(qtAutonomos, "###,##0", 0, 0)
		lblValorTotal.Caption = Format6(TotalMovimento, "###,###,##0.00", 0, 0)
		lblValorTotalEmpresa.Caption = Format6(SomaEmpresa, "###,###,##0.00", 0, 0)

		'Ao final, após fazer as inserções, monto a tabela completa novamente!!!
		glbSQL = "Select * from " & locNomeTabela

		' This query stays in glbSQL, and funMostraDataControl takes its record source from
		' glbSQL.
		glbSQL = glbSQL & " ORDER BY cdMatricula,sqContrato"
		MousePointer = MousePointerConstants.vbHourglass

		MousePointer = MousePointerConstants.vbDefault

		Call trgDataControl.Refresh(0)

		'Habilita o botão de confirmação
		sbbButtonBar.set_ButtonEnabled("Gera", True)

		Exit Sub


verify_leuito:
		snpFuncionario.Close()
		supLimpaForm(Me)
		Exit Sub

	End Sub
	Private Function fundtcRefresh(ByVal PData As VB6Data) As Short
		On Error GoTo fundtcRefresh_Error

		Dim contador As Short

		fundtcRefresh = 0
		contador = 0

		Do
			' Running On Error Resume Next again on every pass clears Err, so Err.Number reflects
			' only this Refresh.
			On Error Resume Next

			PData.Refresh()

			If Err.Number <> 0 Then
				contador = contador + 1
			Else
				fundtcRefresh = -1
				Exit Function
			End If

			' The prompt comes on the eleventh failure in a row, after about ten 200 ms pauses.
			' Answering Yes starts a fresh round of eleven attempts; No returns 0.
			If contador > 10 Then
				If MsgBox6("M0077 - A tabela está em uso - " & PData.RecordSource & "! Retentar?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, Nothing) = MsgBoxResult.Yes Then
					contador = 0
					Continue Do
				End If
				Screen6.MousePointer = MousePointerConstants.vbDefault
				DBEngine6.Idle(Nothing)
				Exit Function
			End If

			DBEngine6.Idle(Nothing)
			supDelay(200)
		Loop

fundtcRefresh_Error: 

		Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
	End Function
	Private Function funMostraDataControl(ByVal PData As VB6Data, ByVal pTrueGrid As SUControls.SUGrid) As Short
		Dim SQLGrid As String

		SQLGrid = ""
		funMostraDataControl = -1

		'prd prsup00101: algumas strings SQL possuem mais de 126 caracteres e
		'                precisa da chamada à função supConverteSQL().
		'prd prsup00103: SQLs com mais de 64 caracteres precisam do ODBC

		'parâmetros que serão usados pela consulta
		funParametrosConsulta()

		'prd prsup00104: várias telas não independem uma das outras. O supDataControl
		'                foi criado para eliminar este problema, mas nem todas as
		'                telas foram portadas para tal.
		'                A próxima rotina resolve o problema na manutenção do
		'                cadastro da empresa.

		'à procura do banco de dados
		If (IsNull(glbNomeDatabase)) Or (Trim(glbNomeDatabase) = "") Then
			If glbConnect <> "" Then
				PData.Connect = glbConnect
			Else
				PData.DatabaseName = glbDatabaseWork.Name
			End If
		Else
			'prd prsup00102: não é recomendado o uso do parâmetro Database do
			'                DataControl. O recomendável é usar as funções de
			'                acesso a banco de dados do MS Access.
			PData.DatabaseName = glbNomeDatabase
			' Clearing the name makes it apply to this data control only. Later calls fall back to
			' glbConnect or the work database.
			glbNomeDatabase = ""
		End If

		If glbConnect <> "" Then
			SQLGrid = glbSQL
			SQLGrid = supConverteSQL(SQLGrid, 2, glbPlataforma)

			' Pass-through sends the text straight to the ODBC source, which is why it goes
			' through supConverteSQL first.
			PData.Options = 64 'dbSQLPassThrough

			PData.RecordSource = SQLGrid
			PData.Refresh()
			If Not PData.Recordset.EOF Then
				' In DAO, RecordCount is complete only after MoveLast. MoveFirst then returns to
				' the first row for the grid.
				PData.Recordset_MoveLast()
				PData.Recordset_MoveFirst()

				'prd prsup00001: não havia um Refresh no TrueDBGrid
				pTrueGrid.Refresh(0)
			End If
		Else
			PData.RecordSource = glbSQL
			' Not works on the Short here because fundtcRefresh returns only -1 or 0.
			If Not fundtcRefresh(PData) Then funMostraDataControl = 0
		End If
	End Function
	Private Sub funParametrosConsulta()
		'parâmetros que serão usados pela consulta

		glbConnect = glbDataBaseWorkODBC.Connect

	End Sub
	Private Sub ImprimeCabecalho()
		' Columns are placed by position into a 140-space line. Text not placed stays blank.
		locLinha = Space(140)

		'Se saltou página imprime o cabecalho
		If glbSaltouPagina Then

			' With ordering "A" the name starts at column 1 and the registration at 32. Otherwise
			' the registration comes first and the name starts at 12.
			If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
				supMontaLinha(locLinha, "Nome", 30, "E", 1)
				supMontaLinha(locLinha, "Matricula", 10, "D", 32)
			Else
				supMontaLinha(locLinha, "Nome", 30, "E", 12)
				supMontaLinha(locLinha, "Matricula", 10, "D", 1)
			End If

			supMontaLinha(locLinha, "C.P.F.", 17, "C", 44)
			supMontaLinha(locLinha, "Situação", 9, "C", 62)
			supMontaLinha(locLinha, "Matrícula SYSALIA", 18, "E", 73)
			supMontaLinha(locLinha, "Valor Empresa", 19, "D", 92)
			supMontaLinha(locLinha, "Valor Movimento", 19, "D", 112)

			supImprimeLinha(locLinha, "")

			supImprimeLinha(String6(131, "-"), "")

		End If


	End Sub
	Private Sub ImprimeNomeCargo(ByVal parCdCargo As Short, ByVal parDsCargo As String)
		glbSQL = parCdCargo & " - " & parDsCargo
		supImprimeLinha(glbSQL, "<N>")

		supImprimeLinha("", "")

		' Resetting this flag stops the same job heading from printing again until the next break.
		locQuebrouCargo = 0

	End Sub
	Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
		Dim indice As Short
		Dim contador As Short

		contador = parNivel
		For indice = 1 To contador
			' Each lotação is indented by its level; for example, level 3 gets three leading
			' spaces.
			SULibrary.modSULIB.glbSQL = String6(locTabNiveis(indice).Nivel, " ") & locTabNiveis(indice).nome

			supImprimeLinha(glbSQL, "<N>")

		Next indice

		supImprimeLinha("", "")
	End Sub
	Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)
		'   Se a opção de totalização estiver setada, imprime os totais.
		If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then
			' A level prints only if it was reached by the selected total depth and had records
			' read.
			If locTabNiveis(Nivel).reglidos Then
				'  Testa o nível para o salto de página e não tendo saltado ainda!
				If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina) And Not glbSaltouPagina Then
					' A page jump is requested only for break levels within the chosen jump level,
					' and only once until a page is actually jumped.
					locSaltarDePagina = True
				End If

				locImprimeCabecalho = True
				If locImprimeTotal Then
					'TRATA O FATO DA IMPRESSAO ANTERIOR POSSUIR UMA LINHA EM BRANCO
					supImprimeLinha("", "")
					locImprimeTotal = 0
				End If

				supImprimeLinha(locTabNiveis(Nivel).nome, "<CR>")
				supMontaLinha(locLinha, Format6(locTabNiveis(Nivel).valor1, "######,###,##0.00", 0, 0), 20, "D", 91)
				supMontaLinha(locLinha, Format6(locTabNiveis(Nivel).valor2, "######,###,##0.00", 0, 0), 20, "D", 111)

				supImprimeLinha(locLinha, "")

			End If
		End If
	End Sub
	''' <summary>
	''' In both branches the accumulators and the read flag are reset. ZeraNivel only decides
	''' whether the lotação identity is kept or cleared.
	''' </summary>
	Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)
		'  Inicializa o array proporcionando a geração dos totais por nível!
		If ZeraNivel Then
			locTabNiveis(Nivel).Nivel = 0
			locTabNiveis(Nivel).cdLotacao = ""
			locTabNiveis(Nivel).nome = ""
		Else
			locTabNiveis(Nivel).Nivel = Nivel
			locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
			locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, LocMascara.Value) & "-" & snpControleQuebra("nmLotacao").Value
		End If
		locTabNiveis(Nivel).valor1 = 0
		locTabNiveis(Nivel).valor2 = 0
		locTabNiveis(Nivel).reglidos = 0
	End Sub
	Private Sub Limpa_Form()
		On Error Resume Next 'prd prsup00202: erro gerado quando não há diretório com o código da empresa

		'retorna ao diretório padrão
		ChDir(glbPathDatabase & If(Strings.Right(glbPathDatabase, 1) = "\", "", "\") & Format6(glbCdEmpresa, "0000", 0, 0))

		'próximos passos

		locnmDiretorio = CurDir6("")

		' When ChDir fails, CurDir6 still returns the previous directory, and the file name is
		' built from that.
		txtnmArquivoIntegracao.Text = CurDir6("") & "Ipe.txt"

		If trgDataControl.Rows > 0 Then
			trgDataControl.RowIndex = 0
		End If
		trgDataControl.Refresh(0)

		lblTotalFuncionarios.Caption = ""
		lblValorTotal.Caption = ""
		lblValorTotalEmpresa.Caption = ""
		cboTipo.Enabled = True
		chk13.Enabled = True
		sbbButtonBar.set_ButtonEnabled("Seleciona", True)
		sbbButtonBar.set_ButtonEnabled("Visualiza", True)

		On Error GoTo 0

		'prd prsup00026: como não deve Ter registro, os objetos não devem ter valor associado
		mskContrato.Text = "_______________"

		Call supVoltaCampo(mskContrato)

		subVerificaEmpresaAgrupada()

	End Sub
End Class
