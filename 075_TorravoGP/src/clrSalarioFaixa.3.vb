' Saves, prints and clears the salary band maintenance screen of a form controller. On save, the
' rows held in glfArrayFaixa are validated first. The SalarioFaixa rows already stored for the
' structure are then deleted, either all of them, those matching a code prefix, or those of one
' level, and every grid row is reinserted inside a single transaction. When band values, the
' indicator or the reference hours changed, the salary history is updated in that same
' transaction. glfcdIndicador and glfnrHorasReferencia hold the earlier values for that comparison
' and are zeroed whenever a save reaches Final.
Option Strict Off
Option Explicit On

Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports GP.Estruturas
Imports GP.Menus
Imports GP.Processa
Imports GP.Reports
Partial Public Class clrSalarioFaixa
	Inherits SULibrary.SUControlador

	'*********************************************************************
	'MANUTENCAO NO CADASTRO DAS FAIXAS 

	'*********************************************************************************
	'Variaveis Padroes
	'*********************************************************************************

	Public WithEvents txtnrHorasReferencia As SUControls.ISUMask
	''' <summary>
	''' Month/year of the start of validity; the save prefixes "01/" to it, so every inserted band
	''' starts on the first day of that month, or gets NULL when the result is not a valid date.
	''' </summary>
	Public WithEvents mskDataValidade As SUControls.ISUMask
	''' <summary>
	''' Only used here as the field that receives focus after the selection form is opened for
	''' printing.
	''' </summary>
	Public WithEvents chkIndicador As SUControls.ISUCheckBox

	'---------------------------------------------------------------------------------------
	' Grava Informações - Inclusão, Alteração do Registro
	'---------------------------------------------------------------------------------------
	Public Sub sbbButtonBar_Grava()
		' Unstructured handler: after a retry from gravar_err, execution resumes at the statement
		' that failed, including statements inside the open transaction.
		On Error GoTo gravar_err
		' Saving is refused, with no message from this routine, when the eSocial check reports
		' existing financial records; the mouse pointer is only reset because it may be left from
		' an earlier operation.
		If eSocial_TemFichaFinanceira_FolhaPagamento() = True Then
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
		' Reset on every attempt so a stale copy from a previous save is never passed to the
		' history update.
		ReDim glfArrayFaixaAtualizar(0)

		If chkVerifica.Checked = 0 Then
			supSMsgBox("Para gravar deve ser selecionada a opção 'Identifica Faixas em Uso'.", vbExclamation)
			Exit Sub
		End If

		Dim bln_retorno As Boolean
		Dim int_contador As Short
		Dim int_contador2 As Short
		Dim int_contador3 As Short
		Dim int_teste As Short
		Const int_existe As Short = -1
		Dim str_comando As String
		Dim intInclusao As Short
		' A trailing grid row with no description, acronym or numeric values counts as the blank
		' input row and is dropped before validation, so it is neither checked nor inserted.
		If glfArrayFaixa(UBound6(glfArrayFaixa, 1)).campo2 = "" And glfArrayFaixa(UBound6(glfArrayFaixa, 1)).campo3 = "" And glfArrayFaixa(UBound6(glfArrayFaixa, 1)).campo4 = 0 And glfArrayFaixa(UBound6(glfArrayFaixa, 1)).campo5 = 0 And glfArrayFaixa(UBound6(glfArrayFaixa, 1)).campo6 = 0 Then
			ReDim Preserve glfArrayFaixa(UBound6(glfArrayFaixa, 1) - 1)
		End If

		For int_contador = 1 To UBound6(glfArrayFaixa, 1) Step 1
			' For rows flagged "S" in campo12 whose campo6 differs from their own code, campo6
			' must match the campo1 of a row with a lower index. The order matters: a match in a
			' later row still fails.
			If glfArrayFaixa(int_contador).campo6 <> glfArrayFaixa(int_contador).campo1 Then
				If glfArrayFaixa(int_contador).campo12 = "S" Then
					int_teste = -1
					For int_contador2 = 1 To UBound6(glfArrayFaixa, 1) Step 1
						If int_contador2 < int_contador Then
							If glfArrayFaixa(int_contador2).campo1 = glfArrayFaixa(int_contador).campo6 Then
								int_teste = 0
							End If
						End If
					Next
					If int_teste <> 0 Then
						supSMsgBox("A faixa " & glfArrayFaixa(int_contador).campo6 & " deve ser informada.", vbExclamation)
						Exit Sub
					End If
				End If
			End If
		Next

		'Consiste Tela
		For glfContador = 1 To UBound6(glfArrayFaixa, 1)
			' Rows with an empty code are skipped here and also end the insert loop further down.
			If glfArrayFaixa(glfContador).campo1 <> "" Then

				If VerificaMascaraZerada(glfArrayFaixa(glfContador).campo1) Then
					supSMsgBox("Faixa inválida.", vbExclamation)
					trgLotacao.RowIndex() = glfContador
					trgLotacao.ColumnIndex() = 1
					supVoltaCampo(trgLotacao)
					Exit Sub
				End If

				' Quadratic duplicate check: each code is compared against every other non-empty
				' code, and the first duplicate puts focus on the row being checked.
				For int_contador3 = 1 To UBound6(glfArrayFaixa, 1) Step 1
					If glfArrayFaixa(int_contador3).campo1 <> "" Then
						If int_contador3 <> glfContador Then
							If glfArrayFaixa(int_contador3).campo1 = glfArrayFaixa(glfContador).campo1 Then
								supSMsgBox("Faixa já informada 1.", vbExclamation)
								trgLotacao.RowIndex() = glfContador
								trgLotacao.ColumnIndex() = 1
								supVoltaCampo(trgLotacao)
								Exit Sub
							End If
						End If
					End If
				Next int_contador3

				' Only rows whose campo7 level equals glfUltimoNivel must have non-zero campo9 and
				' campo10. Focus goes to column 5 when campo9 is missing, otherwise to column 6.
				If glfUltimoNivel = Val(glfArrayFaixa(glfContador).campo7) AndAlso ((Val(glfArrayFaixa(glfContador).campo9) = 0) Or (Val(glfArrayFaixa(glfContador).campo10) = 0)) Then
					If Val(glfArrayFaixa(glfContador).campo9) = 0 Then
						supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
						trgLotacao.ColumnIndex() = 5
					Else
						supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
						trgLotacao.ColumnIndex() = 6
					End If

					trgLotacao.RowIndex() = glfContador
					supVoltaCampo(trgLotacao)
					Exit Sub
				End If

				If glfArrayFaixa(glfContador).campo2 = "" Then
					supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
					trgLotacao.RowIndex() = glfContador
					trgLotacao.ColumnIndex() = 2
					supVoltaCampo(trgLotacao)
					Exit Sub
				End If

				' A blank acronym is stored as a single space, so the insert always writes a
				' non-empty string.
				If Trim(glfArrayFaixa(glfContador).campo3) = "" Then
					glfArrayFaixa(glfContador).campo3 = " "
				End If

			End If
		Next

		' When the level being saved is the last level, a reason for the adjustment is also
		' required.
		If glfUltimoNivel = CDbl(mskcdnivel.Text) Then
			If Val(mskCdMotivoReajuste.Text) = 0.0 Then
				supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
				supVoltaCampo(mskCdMotivoReajuste)
				Exit Sub
			End If
		End If

		Dim lngTratarHistorico As Boolean = False

		If funVerificaMudancaValorFaixa() Then lngTratarHistorico = True
		' If either the indicator or the reference hours differ from the loaded values, history
		' must be rewritten and the whole grid is copied into glfArrayFaixaAtualizar for that
		' update.
		If (Not ((glfcdIndicador = CDbl(mskcdIndicador.Text) And Val(txtnrHorasReferencia.Text) = Val(glfnrHorasReferencia)))) Then
			lngTratarHistorico = True

			'21/03/2019
			glfArrayFaixaAtualizar = CloneArray6(glfArrayFaixa, False)
		End If

		Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

		'SE O CODIGO DA ESTRUTURA SALARIAL E UMA BRANCOL SE FOR
		'TODAS AS ESTRUTURAS SALARIAIS ELE PEGA TODAS AS TABELAS 
		If txtcdLotacao.Text <> "" Then
			glfTeste = supTiraMascara(txtcdLotacao.Text, glfRetorno)
			' The code typed in txtcdLotacao, stripped of its mask, acts as a LIKE prefix, so only
			' bands whose codes start with it are loaded; quotes are doubled to keep the literal
			' intact.
			str_comando = "Select * from SalarioFaixa where cdEstruturaSalarial = " & Val(mskcdEstrutura.Text) & " and cdFaixaSalarial LIKE '" & Replace(glfTeste, "'", "''") & "%'"

			' supCreateRecordset is negated, so bln_retorno True means the query failed, and the
			' routine stops before any transaction is opened.
			bln_retorno = Not supCreateRecordset(str_comando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Tipo2, glbPlataforma, snpSalarioFaixa)
			If bln_retorno = True Then
				Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If

		Else
			str_comando = "Select * from SalarioFaixa where cdEstruturaSalarial = " & Val(mskcdEstrutura.Text) & " order by cdFaixaSalarial"

			bln_retorno = Not supCreateRecordset(str_comando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Tipo2, glbPlataforma, snpSalarioFaixa)
			If bln_retorno = True Then
				Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If
		End If

		If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then Exit Sub

		supBeginTrans()

		intInclusao = 0

		'----------------------------------------------------------------------------
		' Limpa SalarioFaixa
		'----------------------------------------------------------------------------
		If snpSalarioFaixa.EOF = False Then
			' Any existing row marks the save as an alteration; the final log writes "ALT" instead
			' of "INC".
			intInclusao = int_existe
			' With level 0, the rows are removed in one statement, either structure-wide or
			' limited to the same code prefix used for loading.
			If Val(mskcdnivel.Text) = 0.0 Then
				If txtcdLotacao.Text <> "" Then
					glfTeste = supTiraMascara(txtcdLotacao.Text, glfRetorno)
					str_comando = "DELETE * from SalarioFaixa where cdEstruturaSalarial = " & Val(mskcdEstrutura.Text) & " and cdFaixaSalarial LIKE '" & Replace(glfTeste, "'", "''") & "%'"
				Else
					str_comando = "DELETE * from SalarioFaixa where cdEstruturaSalarial = " & Val(mskcdEstrutura.Text)
				End If
				bln_retorno = Not supCreateRecordset(str_comando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Tipo4, glbPlataforma)
				If bln_retorno = True Then
					supRollback()
					GoTo Final
				End If

				eSocial_LogParametrosCalculo_Grava("Faixa Salarial", "EXC SalarioFaixa-cdEstruturaSalarial:" & mskcdEstrutura.Text)

			Else
				' With a level given, each stored code is masked and then unmasked, which fills
				' glfRetorno. Only rows whose glfRetorno equals the typed level are deleted, one
				' statement per row.
				Do While snpSalarioFaixa.EOF = False
					glfTeste = supEditaMascara(CStr(snpSalarioFaixa("cdFaixaSalarial").Value), glfMascara)
					glfTeste = supTiraMascara(glfTeste, glfRetorno)
					If glfRetorno = Val(mskcdnivel.Text) Then
						str_comando = "DELETE * FROM SalarioFaixa WHERE cdFaixaSalarial = '" & Replace(CStr(snpSalarioFaixa("cdFaixaSalarial").Value), "'", "''") & "'" & " AND cdEstruturaSalarial = " & Val(CStr(snpSalarioFaixa("cdEstruturaSalarial").Value))
						bln_retorno = Not supCreateRecordset(str_comando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Tipo4, glbPlataforma)
						If bln_retorno = True Then
							supRollback()
							GoTo Final
						End If

						eSocial_LogParametrosCalculo_Grava("Faixa Salarial", "EXC SalarioFaixa-cdEstruturaSalarial:" & mskcdEstrutura.Text)

					End If

					snpSalarioFaixa.MoveNext()
				Loop

			End If

		End If

		'----------------------------------------------------------------------------
		' Grava SalarioFaixa
		'----------------------------------------------------------------------------
		For glfContador = 1 To UBound6(glfArrayFaixa, 1) Step 1
			' Insertion stops at the first row without a code, so rows after a gap are never
			' written.
			If glfArrayFaixa(glfContador).campo1 = "" Then Exit For
			'Aqui coloca na minha variavel a minha mascara
			glfTeste = supEditaMascara(glfArrayFaixa(glfContador).campo1, glfMascara)
			'Aqui faz o contrario, tira a mascara e formata o codigo em numerico puro para
			'ser mais facil a gravacao no banco de dados
			glfTeste = supTiraMascara(glfTeste, glfRetorno)
			str_comando = "INSERT INTO SalarioFaixa ("
			str_comando = str_comando & "cdEstruturaSalarial, "
			str_comando = str_comando & "cdFaixaSalarial, "
			str_comando = str_comando & "nrNivelSalarial, "
			str_comando = str_comando & "cdGrupoFaixaSalarial, "
			str_comando = str_comando & "nrSequenciaFaixa,"
			str_comando = str_comando & "dsFaixaSalarial, "
			str_comando = str_comando & "sgFaixaSalarial, "
			str_comando = str_comando & "vlFaixaSalarial, "
			str_comando = str_comando & "dtInicioValidade, "
			str_comando = str_comando & "vlSimulado, "
			str_comando = str_comando & "dtInicioSimulado, "
			str_comando = str_comando & "nrHorasReferencia, "
			str_comando = str_comando & "cdIndicadorEconomico,"
			str_comando = str_comando & "cdMotivoReajuste,"
			str_comando = str_comando & "nrMesesProgressao,"
			str_comando = str_comando & "cdSalario"
			str_comando = str_comando & " ) VALUES ("

			str_comando = str_comando & Val(mskcdEstrutura.Text) & ", "
			' The unmasked code is uppercased and wrapped in double quotes. The same
			' supTiraMascara call sets glfRetorno, which the next line writes as nrNivelSalarial.
			str_comando = str_comando & "" & Chr(34) & UCase(supDuplicaAspas(supTiraMascara(glfArrayFaixa(glfContador).campo1, glfRetorno))) & Chr(34) & ", "
			str_comando = str_comando & glfRetorno & ", "
			str_comando = str_comando & Val(glfArrayFaixa(glfContador).campo9) & ","
			str_comando = str_comando & Val(glfArrayFaixa(glfContador).campo10) & ","
			str_comando = str_comando & Chr(34) & supDuplicaAspas(CStr(glfArrayFaixa(glfContador).campo2)) & Chr(34) & ", " 'descriçao
			str_comando = str_comando & Chr(34) & supDuplicaAspas(CStr(glfArrayFaixa(glfContador).campo3)) & Chr(34) & ", " 'sigla
			' An empty salary is written back into the array as "0" before formatting, so the
			' four-decimal conversion never receives an empty string.
			If glfArrayFaixa(glfContador).campo4 = "" Then glfArrayFaixa(glfContador).campo4 = "0"
			str_comando = str_comando & supConverteNumeroFormatoAmericano(CDbl(Format6(glfArrayFaixa(glfContador).campo4, "0.0000", 0, 0))) & ", " 'salario

			If IsDate6("01/" & mskDataValidade.FormattedText) = False Then
				str_comando = str_comando & "NULL,"
			Else
				' Dates use the #mm/dd/yyyy# literal form, independent of the display format.
				str_comando = str_comando & "#" & Format6("01/" & mskDataValidade.FormattedText, "mm/dd/yyyy", 0, 0) & "#,"
			End If

			str_comando = str_comando & "0, " 'vlSimulado
			str_comando = str_comando & "NULL," 'dtInicioSimulado

			' Reference hours are rounded to two decimals and converted to a period decimal
			' separator; an empty field is written as 0.
			str_comando = str_comando & supConverteNumeroFormatoAmericano(CDbl(Format6(If(txtnrHorasReferencia.Text <> "", txtnrHorasReferencia.Text, 0), "0.00", 0, 0))) & ", "
			str_comando = str_comando & If(mskcdIndicador.Text <> "", Val(mskcdIndicador.Text), 0) & ","
			str_comando = str_comando & If(mskCdMotivoReajuste.Text <> "", Val(mskCdMotivoReajuste.Text), 0) & ","
			str_comando = str_comando & Val(glfArrayFaixa(glfContador).campo11) & ","
			' A blank campo13 stores NULL in cdSalario instead of 0.
			If Trim(glfArrayFaixa(glfContador).campo13) = "" Then
				str_comando = str_comando & " NULL"
			Else
				str_comando = str_comando & Val(Trim(glfArrayFaixa(glfContador).campo13))
			End If

			str_comando = str_comando & ")"

			' Any failed insert rolls back the deletions as well, leaving the stored bands as they
			' were.
			bln_retorno = Not supCreateRecordset(str_comando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Tipo4, glbPlataforma)
			If bln_retorno = True Then
				supRollback()
				GoTo Final
			End If

		Next glfContador

		eSocial_LogParametrosCalculo_Grava("Faixa Salarial", "INC SalarioFaixa-cdEstruturaSalarial:" & mskcdEstrutura.Text)

		If lngTratarHistorico Then

			'GRAVA HISTORICO SALARIAL
			If Not AtualizaHistoricoSalarial() Then
				supRollback()
				GoTo Final
			End If

		End If

		supCommitTrans()

		MontaContainerDepoisSalvar()
		' The eSocial processing receives the container captured before saving and the one built
		' after commit, so it works on the difference between both states.
		glfFxSalProcessadorDadosEsocial.PorcessarDadosFaixaSalarial(glfContainerAntesSalvar, glfContainerDepoisSalvar)

		snpSalarioFaixa.Close()


		'****************************************************************************
		'* fim de transações....
		'****************************************************************************
		supLogAtualizacao(sbbButtonBar.Menu, If(intInclusao <> 0, "ALT", "INC") & " SalarioFaixa-cdEstruturaSalarial:" & mskcdEstrutura.Text)
		' The arguments 0, 0, 11 are passed as they stand.
		DeletaFiltroResultadoCod(0, 0, 11)
' Reached on success and on every rollback, so the form is cleared in both cases.
Final:
		'ATENCAO:PASSO - Entre com as instrucoes para limpar os campos da tela    
		'       que fazem parte de uma transacao.
		supLimpaForm(MyBase.Form)

		'*********************************************************************************
		' Incluido em 02/07/2013
		'*********************************************************************************
		glfcdIndicador = 0
		' Zeroing both loaded values means that, unless they are filled again, the next save sees
		' any non-zero indicator as a change.
		glfnrHorasReferencia = 0

		Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		Exit Sub

gravar_err:
		'ATENCAO: PASSO - Nao apague esta rotina, pois pode-se perder o controle
		'do sistema em caso de erro.
		Select Case supVerificaErro(Err)
			' supVerificaErro decides: 1 retries the failing statement, 2 clears the form and
			' restores the pointer, and any other value simply leaves the routine.
			Case 1 : Resume
			Case 2
				'ATENCAO:PASSO - Entre com as instrucoes para limpar os campos da tela    
				'       que fazem parte de uma transacao.
				supLimpaForm(MyBase.Form)

				Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End Select
	End Sub

	Public Sub sbbButtonBar_Imprime()
		Try
			fraImprime.Visible = True
			' The selection form is configured for active employees only, with transfer, position
			' and date range options shown.
			dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
			dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
			dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
			dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
			dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
			dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S" 'SOMENTE PARA NAO DAR ERRO NA FRMSELECIONA
			'VERIFICA SE O DTDE E DATA
			If Not IsDate6(dadosSelecaoFuncionario.dtDe) Then
				' Without a valid start date, the reference date glbDtRef is used.
				dadosSelecaoFuncionario.dtDe = glbDtRef
			End If

			' The end date is the start minus one day plus one month; a start on day 15 gives an
			' end on day 14 of the following month.
			If IsDate6(dadosSelecaoFuncionario.dtDe) Then dadosSelecaoFuncionario.dtAte = Format6(DateAdd6("m", 1, DateAdd6("d", -1, dadosSelecaoFuncionario.dtDe)), "dd/mm/yyyy", 0, 0)

			GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
			' Set after Show, so it is a value on the shared selection data that the selection
			' form does not see when it opens.
			dadosSelecaoFuncionario.inOpcaoQuebraCargo = True
			supVoltaCampo(chkIndicador)
		Catch objException As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub sbbButtonBar_Limpa()
		Try

			' Saving, deleting and printing stay disabled until the screen is filled again.
			sbbButtonBar.Buttons.Item("Grava").Enabled = False
			sbbButtonBar.Buttons.Item("Exclui").Enabled = False
			sbbButtonBar.Buttons.Item("Imprime").Enabled = False


			Limpa_form()

			' Focus returns to the structure when none is typed, otherwise to the level, so the
			' user keeps the structure and moves to the next key.
			If Val(mskcdEstrutura.Text) = 0 Then
				supVoltaCampo(mskcdEstrutura)
			Else
				supVoltaCampo(mskcdnivel)
			End If

		Catch objException As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

End Class
