Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSUSQL

Partial Public Class clrReciboFer
	Inherits SULibrary.SUControlador

	'---------------------------------------------------------------------
	'Dados do Local
	'---------------------------------------------------------------------

	Public WithEvents mskCdVias As SUControls.ISUMask
	Public WithEvents chkEmiteContaCorrente As SUControls.ISUCheckBox
	Public WithEvents optDataInicioProgramacao As SUControls.ISUOptionButton
	Public WithEvents chkVerbasProcesso20 As SUControls.ISUCheckBox


	Public Sub sbbButtonBar_Limpa()
		Try
			Call LimpaFormNovo(Form)
			Call Limpa_Campos(Form)
			Call LimpaForm()
			mskCdVias.Text = "1"
			ChkEmiteAbono.Value = 0
			ChkEmitido.Value = 0
			chkinFormadoras.Value = 0
			chkEmiteContaCorrente.Value = 0
			' The lotação checkbox is shown and checked only when a totalization level is chosen.
			' The same rule appears in LimpaForm and cmdSeleciona_Click, so keep all three in
			' step.
			If dadosSelecaoFuncionario.nrNivelTotalizacao > 0 Then
				chkImprimeLotacao.Visible = True
				chkImprimeLotacao.Value = 1
			Else
				chkImprimeLotacao.Visible = False
				chkImprimeLotacao.Value = 0
			End If
			' Regra colocada pois o frame é invisivel, porém caso o mesmo tenha sido selecionado antes,
			' ele fica sem foco, motivo pelo qual não é possível selecionar a rotina, gerando a necessidade
			' de existir o clique do mouse. 
			supVoltaCampo(optDataInicioProgramacao)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	Private Sub LimpaForm()
		dadosSelecaoFuncionario.dtDe = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
		' End date is one month after glbDtRef minus one day, so 15/03/yyyy gives 14/04/yyyy.
		dadosSelecaoFuncionario.dtAte = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
		mskDtDe.Text = glbDtRef
		MskDtAte.Text = dadosSelecaoFuncionario.dtAte

		glbSQL = "Select * from VerbaTipoProcesso"
		glbSQL = glbSQL + " where cdTipoProcesso = 20"
		' With Option Strict Off, Not True is 0, so this branch runs only when the query succeeds.
		' If it fails, the vias, lotação, cursor and option resets below are all skipped.
		If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)) = 0 Then
			If glbSnapShot.EOF Then
				chkVerbasProcesso20.Value = 0
			Else
				chkVerbasProcesso20.Value = 1
			End If
			glbSnapShot.Close()

			mskCdVias.Text = "1"

			If dadosSelecaoFuncionario.nrNivelTotalizacao > 0 Then
				chkImprimeLotacao.Visible = True
				chkImprimeLotacao.Value = 1
			Else
				chkImprimeLotacao.Visible = False
				chkImprimeLotacao.Value = 0
			End If

			'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

			' Regra colocada pois o frame é invisivel, porém caso o mesmo tenha sido selecionado antes,
			' ele fica sem foco, motivo pelo qual não é possível selecionar a rotina, gerando a necessidade
			' de existir o clique do mouse. 
			optDataInicioProgramacao.Value = True ' Não será utilizado nesta rotina
			' Set to -1 while this screen is open; Form_Unload puts it back to 0.
			dadosSelecaoFuncionario.inOrganogramaQuebra = -1
		End If
	End Sub

	Private Sub cmdSeleciona_Click()
		Try
			dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
			dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
			dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
			'rotina tem que mostrar, independente do outro tela
			dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
			GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
			' The masks are refreshed from the selection object after Show returns, so they show
			' the dates chosen there.
			mskDtDe.Text = dadosSelecaoFuncionario.dtDe
			MskDtAte.Text = dadosSelecaoFuncionario.dtAte
			'habilita/desabilita a lotação de acordo com selta
			If dadosSelecaoFuncionario.nrNivelTotalizacao > 0 Then
				chkImprimeLotacao.Visible = True
				chkImprimeLotacao.Value = 1
			Else
				chkImprimeLotacao.Visible = False
				chkImprimeLotacao.Value = 0
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Splits locVlExtenso into two lines of exactly locTamanho characters, padded with "*". The
	''' caller sets locVlExtenso and locTamanho first.
	''' </summary>
	Private Sub CompletaExtenso()

		locCalculo = VB6Methods.Len6(locVlExtenso)
		If locCalculo > locTamanho Then
			locExtenso = Mid(locVlExtenso, 1, locTamanho)
			' Inicializa o contador
			locCalculo = 0
			' Determina o tamnho do valor total por extenso
			locI = VB6Methods.Len6(locExtenso)
			' Verifica qual a primeira ocorrência do espaço em branco com mais de uma
			' palavra no primeiro texto de valor por extenso
			Do While locI >= 1
				If Mid(locExtenso, locI, 1) = " " Then Exit Do
				' Se não encontrou soma mais um no contador
				locCalculo = locCalculo + 1
				locI = locI - 1
			Loop
			' The break falls just after the last space in the first locTamanho characters. With
			' locTamanho 10 and "mil e duzentos reais", the last space is at 6, locCalculo is 4
			' and line one is "mil e ****". With no space at all, locI becomes 0, so line one is
			' all asterisks and the whole text goes to line two.
			locI = locTamanho - locCalculo
			locPrimeiroExtenso = Mid(locVlExtenso, 1, locI)
			locPrimeiroExtenso = locPrimeiroExtenso + VB6Methods.String6(locTamanho - VB6Methods.Len6(locPrimeiroExtenso), "*")
			locI = locI + 1
			locCalculo = VB6Methods.Len6(locVlExtenso)
			' This appends rather than assigns, so anything already in locSegundoExtenso stays in
			' front.
			locSegundoExtenso = locSegundoExtenso + Mid(locVlExtenso, locI, locCalculo)
			locSegundoExtenso = locSegundoExtenso + VB6Methods.String6(locTamanho - VB6Methods.Len6(locSegundoExtenso), "*")
		Else
			' When the text fits, it all goes on line one and line two is only asterisks.
			locPrimeiroExtenso = locVlExtenso
			locPrimeiroExtenso = locPrimeiroExtenso + VB6Methods.String6(locTamanho - VB6Methods.Len6(locPrimeiroExtenso), "*")
			locSegundoExtenso = VB6Methods.String6(locTamanho, "*")
		End If
	End Sub

	Public Sub Form_Load()
		Try
			ajustaPropriedadesPadrao(Form)
			'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			' Execution goes on after the keystroke, so LimpaForm still runs with this glbDtRef.
			If Not VB6Methods.IsDate6(glbDtRef) Then
				modRotinas.SendKeys("^{F4}", False)
			End If
			Call LimpaForm()
			Call supLimpaForm(Form)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub Form_Unload(ByRef Cancel As Short)
		' Each Close is still attempted when a recordset was never opened or is already closed.
		On Error Resume Next
		snpWk.Close()
		snpControleQuebra.Close()
		snpPeriodo.Close()
		snpPeriodoConcessao.Close()

		dadosSelecaoFuncionario.inOrganogramaQuebra = 0

	End Sub

	Private Sub GravaIndicadorRecibo()
		'---------------------------------------------------------------------
		'Grava indicador de recibo emitido
		'---------------------------------------------------------------------

		glbSQL = "UPDATE PeriodoConcessao SET "
		glbSQL = glbSQL + "InReciboFeriasEmitido = """ & supDuplicaAspas("S") & """"
		glbSQL = glbSQL + " where CdMatricula = " & SnpRelatorio("cdMatricula").Value
		glbSQL = glbSQL + " and SqContrato = " & SnpRelatorio("Sqcontrato").Value
		glbSQL = glbSQL + " and NrPeriodo = " & SnpRelatorio("NrPeriodo").Value
		' The date literal is written as #mm/dd/yyyy# whatever the screen format is.
		glbSQL = glbSQL + " and dtInicioConcessao = #" & VB6Methods.Format6(SnpRelatorio("dtInicioConcessao").Value, "mm/dd/yyyy", 0, 0) & "#"
		If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = 0 Then
			' The filter result code 36 is removed only when the update succeeds.
			modFILTRO.DeletaFiltroResultadoCod(SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, 36)
		End If

	End Sub


	Private Sub GravarTabelaTemporaria(ByVal parTodos As Short)
		Dim snp As DAORecordset

		' Obtem funcionarios selecionados
		glbSQL = "SELECT Funcionario.CdMatricula, Funcionario.SqContrato"
		glbSQL = glbSQL + " FROM Funcionario"
		glbSQL = glbSQL + funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

		If locTabelaWork <> "Funcionario" Then
			glbSQL = modGPLIB.subTabWorkFuncionarioSubstituicao(CStr(locTabelaWork), glbSQL)
		End If

		If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snp)) = 0 Then
			' Limpa tabela temporária
			glbSQL = "Delete from TMPSELECAOMATRICULA"
			glbSQL = glbSQL & " where nrUsuario =" & glbNrUsuario & ""

			If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = 0 Then
				While Not snp.EOF
					' Insere os funcionarios selecionados da tabela temporária
					glbSQL = "INSERT INTO TMPSELECAOMATRICULA ("
					glbSQL = glbSQL & "nrUsuario, "
					glbSQL = glbSQL & "CdMatricula, "
					glbSQL = glbSQL & "sqContrato) "
					glbSQL = glbSQL & "VALUES ("
					glbSQL = glbSQL & glbNrUsuario & ""
					glbSQL = glbSQL & ", " & snp("cdMatricula").Value
					glbSQL = glbSQL & ", " & snp("Sqcontrato").Value
					glbSQL = glbSQL & ")"

					' Stops at the first failed insert; rows already inserted stay in the table.
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
						Exit Sub
					End If
					snp.MoveNext()
				End While
				snp.Close()
			End If
		End If
	End Sub


End Class
