' Report generator screen: it checks the calculation type and reference month, lets the user pick
' a saved report format limited to their permissions, and on "Gera" locks the button bar, sizes
' the snapshots, prints the report and records the user's format and filter before unlocking the
' bar. Report rows live in a work table named by locTabelaTemp. AcumulaValores rewrites that table
' into a new one with one row per person and then points locTabelaTemp at it.
' ClassificaArrayDetalhe reorders ArrayDetalhe by nrLinha in place. Settings pass between methods
' through shared glb and loc fields, and most handlers send failures to supTrataErro.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBRUN = VBLibrary.VBRUN
Imports SULibrary
Imports SULibrary.modSUErro
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUTema
Imports SULibrary.modSUACESSO
Imports GPLayoutArquivoSaida = GP.Comum.Dados.GPLayoutArquivoSaida
Imports GPGeracaoArquivoSaidaFolha = GP.Comum.Dados.GPGeracaoArquivoSaidaFolha
Imports ArquivosSaidaFormato = GP.Comum.Utilitarios.ArquivosSaidaFormato
Imports GPGeracaoArquivoSaida = GP.Comum.Dados.GPGeracaoArquivoSaida

Partial Public Class clrGeradorRelatorio
	Inherits SULibrary.SUControlador

	Public WithEvents cboTipoCalculo As SUControls.ISUComboBox
	Public WithEvents mskDtRef As SUControls.ISUMask
	Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
	Public WithEvents chkAcumularValoresPorPessoa As SUControls.ISUCheckBox
	Public WithEvents chkAgrupaTipoCalculo13NaoTransita As SUControls.ISUCheckBox
	Public WithEvents chkAgrupaTipoCalculoRescisaoNaoTransita As SUControls.ISUCheckBox
	Public WithEvents chkSemEnter As SUControls.ISUCheckBox
	Public WithEvents chkUmOitavo As SUControls.ISUCheckBox
	Public WithEvents cmdCancelaProcesso As SUControls.ISUCommandButton
	Public WithEvents cbFormatoSaida As SUControls.ISUComboBox

	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	' Rotina para acumular valores por pessoa
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Private Function AcumulaValores() As Boolean
		Dim rclRecordset As DAORecordset
		Dim SQLInsert As String = ""

		Try
			Dim WorkGerador As String
			Dim SQL As String
			Dim Campos() As typCampos
			Dim vlrCampo() As Object
			Dim x As Short

			AcumulaValores = False

			' The new table's name ends with Timer6() formatted to six digits. The SELECT INTO
			' copies locTabelaTemp's columns but takes only rows whose cdMatricula is -1.
			WorkGerador = "WorkGeradorAcumula" & Format6(Timer6(), "000000", 0, 0)
			glbSQL = "SELECT * INTO " & WorkGerador & " FROM " & locTabelaTemp & " WHERE cdMatricula = - 1"
			If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpGeraCursor, glbPlataforma) Then Exit Function
			' Ordering by cdPessoa makes the grouping below work, because a group closes as soon
			' as cdPessoa changes, so each person's rows must be adjacent. Within one person,
			' dtAdmissaoSort order decides which row supplies the columns that are not summed.
			glbSQL = "SELECT * FROM " & locTabelaTemp & " ORDER BY cdPessoa, dtAdmissaoSort"
			If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpSnapshot, glbPlataforma, rclRecordset) Then Exit Function

			' With no rows the function reports success and leaves locTabelaTemp and the new empty
			' table as they are.
			If rclRecordset.EOF Then
				AcumulaValores = True
				Exit Function
			End If

			If Not rclRecordset.EOF Then
				' Campos gets Count+1 slots, so UBound6(Campos) equals Count and the later loops
				' to UBound-1 visit each column once. The INSERT prefix lists the columns in
				' recordset order so that values can be appended by position.
				ReDim Campos(rclRecordset.Fields.Count)
				SQLInsert = "INSERT INTO " & WorkGerador
				For x = 0 To rclRecordset.Fields.Count - 1
					Campos(x).name = rclRecordset.Fields(x).name
					Campos(x).type = rclRecordset.Fields(x).type
					If x = 0 Then
						SQLInsert = SQLInsert & "(" & rclRecordset.Fields(x).name
					Else
						SQLInsert = SQLInsert & "," & rclRecordset.Fields(x).name
					End If
				Next
				SQLInsert = SQLInsert & ") VALUES ("
			Else
				ReDim Campos(0 To 0)
			End If

			Dim vlCodPessoaAtual As Integer
			If rclRecordset.EOF Then

				GoTo ProximoRegistro
			End If

			' The first row seeds the accumulator vlrCampo for the first person, and MoveNext
			' skips it so it is not added twice.
			vlCodPessoaAtual = rclRecordset("CdPessoa").Value
			ReDim vlrCampo(rclRecordset.Fields.Count)
			For x = 0 To rclRecordset.Fields.Count - 1
				vlrCampo(x) = rclRecordset.Fields(x).Value
			Next
			rclRecordset.MoveNext()

ProximoRegistro:
			Do While Not rclRecordset.EOF
				' Further rows of the same person only add into columns whose name contains
				' FichaFinanceira1. Every other column keeps the value from the person's first
				' row. Example: values 100 and 50 in such a column for one cdPessoa become one
				' inserted row with 150.
				If rclRecordset("CdPessoa").Value = vlCodPessoaAtual Then
					For x = 0 To rclRecordset.Fields.Count - 1
						If InStr(rclRecordset.Fields(x).name, "FichaFinanceira1") > 0 Then
							vlrCampo(x) = vlrCampo(x) + rclRecordset.Fields(x).Value
						End If
					Next
				Else

					' A new cdPessoa closes the previous group, which is written as an INSERT
					' literal list. Text is wrapped in doubled-quote-escaped quotes, floats use
					' the American number format, timestamps become 'mm/dd/yyyy', and other types
					' go in as they are. The closing parenthesis follows the last column.
					SQL = ""
					For x = 0 To UBound6(Campos, 1) - 1
						Select Case Campos(x).type
							Case CStr(dbText)
								SQL = SQL & """" & supDuplicaAspas(vlrCampo(x)) & """"
							Case CStr(dbFloat)
								SQL = SQL & supConverteNumeroFormatoAmericano(vlrCampo(x))
							Case CStr(dbLong)
								SQL = SQL & vlrCampo(x)
							Case CStr(dbTimeStamp)
								SQL = SQL & "'" & Format6(vlrCampo(x), "mm/dd/yyyy", 0, 0) & "'"
							Case CStr(dbByte)
								SQL = SQL & vlrCampo(x)
							Case Else
								SQL = SQL & vlrCampo(x)
						End Select
						If UBound6(Campos, 1) - 1 = x Then
							SQL = SQL & ")"
						Else
							SQL = SQL & ","
						End If
					Next
					If Not supCreateRecordset(SQLInsert & SQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpGeraCursor, glbPlataforma) Then Exit Function

					' The current row becomes the accumulator for the next person.
					vlCodPessoaAtual = rclRecordset("CdPessoa").Value
					ReDim vlrCampo(rclRecordset.Fields.Count)
					For x = 0 To rclRecordset.Fields.Count - 1
						vlrCampo(x) = rclRecordset.Fields(x).Value
					Next
				End If
				rclRecordset.MoveNext()
			Loop

			' The loop only writes a group when the person changes, so the last group is written
			' here. This formatting mirrors the block inside the loop, and both must change
			' together.
			SQL = ""
			For x = 0 To UBound6(Campos, 1) - 1
				Select Case Campos(x).type
					Case CStr(dbText)
						SQL = SQL & """" & supDuplicaAspas(vlrCampo(x)) & """"
					Case CStr(dbFloat)
						SQL = SQL & supConverteNumeroFormatoAmericano(vlrCampo(x))
					Case CStr(dbLong)
						SQL = SQL & vlrCampo(x)
					Case CStr(dbByte)
						SQL = SQL & vlrCampo(x)
					Case CStr(dbTimeStamp)
						SQL = SQL & "'" & Format6(vlrCampo(x), "mm/dd/yyyy", 0, 0) & "'"
					Case Else
						SQL = SQL & vlrCampo(x)
				End Select
				If UBound6(Campos, 1) - 1 = x Then
					SQL = SQL & ")"
				Else
					SQL = SQL & ","
				End If
			Next


			If Not supCreateRecordset(SQLInsert & SQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpGeraCursor, glbPlataforma) Then Exit Function

			' The source table is dropped only after every insert has succeeded. Any earlier
			' failure returns False with locTabelaTemp still naming the old table.
			glbSQL = "Drop Table " & locTabelaTemp
			If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpGeraCursor, glbPlataforma) Then Exit Function
			locTabelaTemp = WorkGerador

			AcumulaValores = True
		Catch exErro As Exception
			' Exceptions are not reported to the user here; the caller only sees False.
			AcumulaValores = False
		End Try
	End Function

	Public Sub cboSqHabilitacao_Leave()
		Try

			If Not supValidaCampo(cboSqHabilitacao) Then Exit Sub
			supCampoPreenchido(cboSqHabilitacao)

		Catch exErro As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub cboTipoCalculo_Leave()
		Try

			If Not supValidaCampo(cboTipoCalculo) Then Exit Sub
			' cboTpCalculoApurarCodigo turns the combo text into the numeric code in
			' locTipoCalculo. That code, with the reference month, selects what
			' cboSqCalculoCarregarTabela loads into cboSqHabilitacao.
			cboTpCalculoApurarCodigo(cboTipoCalculo.Text, locTipoCalculo)

			cboSqCalculoCarregarTabela(cboSqHabilitacao, locTipoCalculo, mskDtRef.FormattedText)

			' mskDtRef holds only month and year, so day 01 is prefixed before the date test. An
			' empty date moves focus to the button bar instead of back to the combo.
			If mskDtRef.Text <> "" Then
				If Not IsDate6("01/" & mskDtRef.FormattedText) Then
					supSMsgBox("Data inválida " & mskDtRef.Text & ".", vbExclamation)
					supVoltaCampo(cboTipoCalculo)
					Exit Sub
				End If
			Else
				supSMsgBox("Informe a Data de Referência do movimento!", vbExclamation)
				supVoltaCampo(sbbButtonBar)
				Exit Sub
			End If

			' Calculation type 9 is the only code that enables the checkboxes handled by
			' HabilitaCheckboxInstalacaoFerias13.
			If locTipoCalculo = 9 Then
				HabilitaCheckboxInstalacaoFerias13(True)
			Else
				HabilitaCheckboxInstalacaoFerias13(False)
			End If

		Catch exErro As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Sorts ArrayDetalhe in place by ascending nrLinha over indexes 1 to UBound. Index 0 is never
	''' compared, and an array whose upper bound is 0 is left as is.
	''' </summary>
	Private Sub ClassificaArrayDetalhe()

		'Classificação utilizando o método Shell

		If UBound6(ArrayDetalhe, 1) <> 0 Then

			Dim x As Short
			Dim Y As Short
			Dim Limite As Short
			Dim Gap As Short
			Dim First As Short
			Dim Pos As Short

			Limite = UBound6(ArrayDetalhe, 1)

			' The gap starts at half the size and shrinks by one per pass, so the final pass uses
			' gap 1 and compares neighbours.
			Gap = Int((Limite + 1) / 2)

			ReDim ArrayWork(1)

			Do While Gap > 0

				Dim IntervSize As Short
				' Each pass walks the array in blocks of Gap positions, and Y is clamped so
				' Pos+Gap never exceeds Limite. Example with Limite 5: gap 3 compares (1,4),(2,5);
				' gap 2 compares (1,3),(2,4),(3,5); gap 1 compares (1,2),(2,3),(3,4),(4,5).
				IntervSize = (Limite + 1) / Gap

				First = 1
				For x = 1 To IntervSize - 1

					Y = First + Gap - 1

					If Y > (Limite - Gap) Then
						Y = Limite - Gap
					End If

					For Pos = First To Y

						Dim Troca As Boolean
						Troca = False

						' An entry whose nrLinha is blank is not compared with the entry Gap
						' positions ahead of it.
						If Trim(ArrayDetalhe(Pos).nrLinha) <> "" Then
							If ArrayDetalhe(Pos).nrLinha > ArrayDetalhe(Pos + Gap).nrLinha Then
								Troca = True
							End If
							If Troca Then
								Troca = False

								' ArrayWork(1) is only the swap buffer, sized once before the
								' passes start.
								ArrayWork(1) = ArrayDetalhe(Pos)
								ArrayDetalhe(Pos) = ArrayDetalhe(Pos + Gap)
								ArrayDetalhe(Pos + Gap) = ArrayWork(1)
							End If
						End If
					Next Pos

					First = First + Gap
				Next x

				Gap = Gap - 1
			Loop
		End If

	End Sub

	Public Sub chkAcumularValoresPorPessoa_Leave()
		Try

			If Not supValidaCampo(chkAcumularValoresPorPessoa) Then Exit Sub

		Catch exErro As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub chkAgrupaTipoCalculo13NaoTransita_Click()
		Try
			Dim o As Object
			o = MyBase.Form.ActiveControl6
			With sbbButtonBar

			End With
		Catch exErro As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub chkAgrupaTipoCalculo13NaoTransita_Leave()
		Try

			If Not supValidaCampo(chkAgrupaTipoCalculo13NaoTransita) Then Exit Sub
			Dim o As Object
			o = MyBase.Form.ActiveControl6
			With sbbButtonBar

			End With
		Catch exErro As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub chkAgrupaTipoCalculoRescisaoNaoTransita_Leave()
		Try

			If Not supValidaCampo(chkAgrupaTipoCalculoRescisaoNaoTransita) Then Exit Sub
			Dim o As Object
			o = MyBase.Form.ActiveControl6
			With sbbButtonBar

			End With
		Catch exErro As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub chkSemEnter_Leave()
		Try

			If Not supValidaCampo(chkSemEnter) Then Exit Sub

		Catch exErro As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub chkUmOitavo_Leave()
		Try

			If Not supValidaCampo(chkUmOitavo) Then Exit Sub

		Catch exErro As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
		' Procedimento: sbbButtonBar_OutrosEventos
		' Descrição...: Rotinas executadas quando o usuário clicar nos botões relacionados
		' Data........: 27/8/1996 11:37 
		' Módulo......: WINDOWS
		On Error GoTo TrataErro
		On Error GoTo 0

		' Button keys other than Gera and Seleciona are ignored here.
		Select Case parEvento
			Case "Gera"

				sbbButtonBar_Grava()

			Case "Seleciona"
				cmdSeleciona_Click()

			Case Else
				Exit Sub

		End Select
		Exit Sub
TrataErro:
		supSMsgBox(supRetornaErroTraduzido(Err, True), MB_ICONSTOP)


		Exit Sub
	End Sub

	Public Sub cmdCancelaProcesso_Click()
		Try
			' This handler only raises the shared glbRelatorioCancelado flag and stops nothing by
			' itself.
			glbRelatorioCancelado = True
		Catch exErro As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
		Try

			' The screen-wide pointer is reset to the default arrow whenever the mouse moves over
			' the cancel button.
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Catch exErro As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub mskCdFormatacao_ButtonClick()
		Try

			DoEvents6()
			' These glb fields are the parameters for supConsultaTabela: connection, title, table,
			' display columns, and the column whose value comes back in glbItemSelect.
			glbNomeDatabase = ""
			glbConnect = glbDatabaseEmpresaODBC.Connect
			glbTituloConsulta = "Formatos"
			glbNomeTabela = "Gerador"
			glbCampo = "cdFormatacao @DsFormatacao"
			glbNomeColunas = "[Código] [Descrição]"
			glbRetorno = "cdFormatacao"

			' Permitir formatações somente do usuário corrente
			glbSQL = "select Gerador.cdFormatacao as cdFormatacao, Gerador.DsFormatacao from Gerador, GeradorPermissaoUsuario"
			' The join with GeradorPermissaoUsuario on cdFormatacao and the filter on glbCdUsuario
			' limit the list to the current format type and user. Both values are concatenated
			' into the SQL without quotes.
			glbSQL = glbSQL & " where Gerador.cdTipoFormatacao = " & glbTipoFormatacao
			glbSQL = glbSQL & " and   Gerador.cdFormatacao = GeradorPermissaoUsuario.cdFormatacao"
			glbSQL = glbSQL & " and   GeradorPermissaoUsuario.cdUsuario = " & glbCdUsuario
			glbSQL = glbSQL & " order by Gerador.DsFormatacao"

			supConsultaTabela("", Nothing)
			supVoltaCampo(mskCdFormatacao)

			' glbItemSelect is empty when nothing was chosen. A choice is copied into the field,
			' the global is reset to Null6, and a TAB is sent to move focus on from the field.
			If glbItemSelect <> "" Then

				mskCdFormatacao.Text = glbItemSelect
				glbItemSelect = VB6VariantMethods.Null6
				modRotinas.SendKeys("{TAB}", False)

			End If

		Catch exErro As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Imprime relatório
	''' </summary>
	''' <remarks>
	''' </remarks>
	Public Sub sbbButtonBar_Grava()

		On Error GoTo TrataErro

		Dim xByte As New VB6FixedString(14)

		If cboTipoCalculo.Text = "" Then
			supSMsgBox("Não foi informado o tipo de cálculo para o relatório.", vbInformation + vbOKOnly)
			supVoltaCampo(cboTipoCalculo)
			Exit Sub
		End If

		' Incluído em 20.11.2013
		glfTemVerba611_Totalizador = False
		' Both totalizer globals are reset before each run, so values from a previous report do
		' not carry over.
		glfDataPagamento_Totalizador = ""

		' The three buttons stay disabled while the report is produced, so it cannot be started
		' again. They are enabled again only after AtualizaGeradorUsuario has run.
		sbbButtonBar.Buttons("Gera").Enabled = False
		sbbButtonBar.Buttons("Seleciona").Enabled = False
		sbbButtonBar.Buttons("Limpa").Enabled = False

		DimensionaSnapshots()

		ImprimeRelatorio()

		' AtualizaGeradorUsuario is called first with 1 and then with 2 for the same format code
		' and employee filter. Val gives 0 when the code field is not numeric.
		AtualizaGeradorUsuario(1, Val(mskCdFormatacao.Text), dadosSelecaoFuncionario.cdFiltro)
		AtualizaGeradorUsuario(2, Val(mskCdFormatacao.Text), dadosSelecaoFuncionario.cdFiltro)

		' The progress panel and cancel button are hidden only on the desktop, where
		' sbbButtonBar_Limpa positions them.
		If supAmbienteDesktop() Then
			pnlAviso.Visible = False
			cmdCancelaProcesso.Visible = False
		End If

		mdiPrincipal.Enabled = True

		sbbButtonBar.Buttons("Seleciona").Enabled = True
		sbbButtonBar.Buttons("Gera").Enabled = True
		sbbButtonBar.Buttons("Limpa").Enabled = True

		Exit Sub
		Select Case supVerificaErro(Err)
			Case 1
				Resume
			Case 2
				supLimpaForm(MyBase.Form)
				Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			Case Else
				Exit Sub
		End Select
' Any runtime error jumps here and goes to supTrataErro, and the steps after the failing one are
' not run.
TrataErro:
		supTrataErro(Err, Nothing)
	End Sub

	Public Sub sbbButtonBar_Limpa()
		Try

			mskCdFormatacao.Enabled = True
			mskCdFormatacao.Clear()
			mskCdFormatacao.Text = "0"
			txtdsArquivo.Clear()

			chkUmOitavo.Value = 0
			chkSemEnter.Value = 0
			chkAcumularValoresPorPessoa.Value = 0
			chkAcumularValoresPorPessoa.Enabled = False

			' The calculation-type list is reloaded and the monthly payroll entry is reselected.
			' The type 9 test below reads locTipoCalculo as it stands after this call.
			cboTpCalculoCarregarTabela(cboTipoCalculo, locTipoCalculo, LocIndexFolhaMensal, False)
			cboTipoCalculo.ListIndex = LocIndexFolhaMensal

			' ArrayFiltroRel is rebuilt with an empty second dimension, and the condition grid is
			' emptied and hidden, dropping filters from the previous selection.
			ReDim ArrayFiltroRel(10, 0)
			trgCondicao.Rows = 0
			trgCondicao.Refresh(0)
			trgCondicao.Visible = False

			' The form shrinks to height 4660. On the desktop, the cancel button is placed at
			' pnlAviso's top, just to its right.
			supFormHeight(MyBase.Form, 4660)

			If supAmbienteDesktop() Then
				pnlAviso.Top = 3600
				pnlAviso.Left = 90

				CObj(cmdCancelaProcesso).Top = pnlAviso.Top
				CObj(cmdCancelaProcesso).Left = pnlAviso.Left + pnlAviso.Width
			End If

			HabilitaCheckboxInstalacaoFerias13(False)

			If locTipoCalculo = 9 Then
				HabilitaCheckboxInstalacaoFerias13(True)
			Else
				HabilitaCheckboxInstalacaoFerias13(False)
			End If

			' The output-format combo starts disabled with no selection, and ArquivoDeSaidaSemNome
			' returns to False before focus goes back to the format code.
			cbFormatoSaida.Enabled = False
			cbFormatoSaida.ListIndex = -1

			ArquivoDeSaidaSemNome = False

			supVoltaCampo(mskCdFormatacao)

		Catch exErro As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

End Class
