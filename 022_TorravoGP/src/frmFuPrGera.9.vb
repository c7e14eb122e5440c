' Helper routines for a form that builds a text output file from employee data. They look up the
' earliest history start date for a registration and contract, walk up the Lotacao hierarchy, and
' run the employee query into snpFuncionario. Other routines show a file dialog, resolve the
' calculation type code, strip control characters from locRegistro, and check the form's fields.
' Much state is shared through form-level variables rather than return values, such as
' locTpCalculo, locDtCompetencia, LocMascara, loccdOrgao and locTabelaWork. The file name default
' depends on locTpCalculo and locDtCompetencia, so TesteTpCalculo and ValidaTela must have run
' first.
Imports SUControls
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods

Partial Class frmFuPrGera
	Inherits Torravo.GP.frmBase

	''' <summary>
	''' Sorting by dtInicio ascending with top 1 picks the earliest start date. The result is ""
	''' when the query fails, no row exists or the value is not a date; otherwise it is formatted
	''' dd/mm/yyyy.
	''' </summary>
	Private Function LeHistoricoFundo(ByVal PMat As Object, ByVal pcon As Object) As String
		Dim glbAux As String
		Dim ltrimdata As String
		glbAux = ""
		glbSQL = "Select top 1 dtInicio from HistoricoFundoPrevidencia "
		glbSQL = glbSQL & " where cdMatricula =" & PMat
		glbSQL = glbSQL & " and sqContrato =" & pcon
		glbSQL = glbSQL & " order by dtInicio "
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then

			If Not glbSnapShot.EOF Then
				If IsDate6(glbSnapShot("dtInicio").Value) Then
					ltrimdata = Format6(glbSnapShot("dtInicio").Value, "dd/mm/yyyy")
					glbAux = ltrimdata
				End If
			End If
			glbSnapShot.Close()
		End If
		LeHistoricoFundo = glbAux
	End Function

	''' <summary>
	''' An empty prefix is stored as "0", but only after supValidaCampo has accepted the field.
	''' </summary>
	Private Sub mskcdPrefixoMatricula_Leave() Handles mskcdPrefixoMatricula.Leave

		Try

			If Not supValidaCampo(mskcdPrefixoMatricula) Then Exit Sub

			If mskcdPrefixoMatricula.Text = "" Then
				mskcdPrefixoMatricula.Text = "0"
			End If

			Exit Sub

		Catch ex As Exception

			supTrataErro(Err(), Nothing)

		End Try

	End Sub

	''' <summary>
	''' Repeatedly replaces loccdOrgao with the result of supDesceNivelMascara and reads that
	''' Lotacao row. It stops when no row exists or the row's nrNivel is at or below locInquebra,
	''' leaving loccdOrgao and LocNivel at the last row read.
	''' </summary>
	Private Sub ProcuraOrgaoPai()

		Do
			loccdOrgao = supDesceNivelMascara(loccdOrgao, LocMascara)

			glbSQL = "Select * from Lotacao where cdLotacao ='" & Replace(loccdOrgao, "'", "''") & "'"
			If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWk) Then
			Else
				' A failed query leaves through the label without closing snpWk.
				GoTo SaiDaLimpeza
			End If

			If snpWk.EOF Then
				Exit Do
			End If

			loccdOrgao = snpWk("cdLotacao").Value
			LocNivel = snpWk("nrNivel").Value
			If LocNivel <= locInquebra Then
				Exit Do
			End If

			snpWk.Close()
		Loop
		snpWk.Close()
SaiDaLimpeza:
	End Sub

	''' <summary>
	''' Returns -1 when a file was accepted and 0 on cancel, dialog error or empty name. A name
	''' lacking pDefaultExt shows a warning and reopens the dialog.
	''' </summary>
	Private Function Seleciona_Arquivo(ByVal pFlags As Object, ByVal pDefaultExt As Object, ByVal pFilename As Object, ByVal pDialogTitle As Object, ByVal pFilterIndex As Object, ByVal pFilter As Object, ByVal pAction As Object) As Short
		Seleciona_Arquivo = -1
		Do
			On Error Resume Next
			cmd.CancelError = True
			cmd.Flags = pFlags
			cmd.DefaultExt = pDefaultExt
			cmd.FileName = pFilename
			cmd.DialogTitle = pDialogTitle
			cmd.FilterIndex = pFilterIndex
			cmd.Filter = pFilter
			cmd.InitDir = glbPathDatabase & "\" & Format6(glbCdEmpresa, "0000")
			cmd.Action = pAction

			If Err.Number <> 0 Then
				Seleciona_Arquivo = 0
				Exit Function
			End If

			If cmd.FileName = "" Then
				Seleciona_Arquivo = 0
				Exit Function
			End If

			If InStr(1, cmd.FileName, pDefaultExt, CompareMethod.Text) <= 0 Then
				supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt, vbExclamation)
			Else
				Exit Do
			End If
		Loop


		On Error Resume Next
		' For actions above 1, a file that does not exist on disk also yields 0.
		If pAction > 1 Then
			If Dir6(cmd.FileName, FileAttribute.Normal) = "" Then Seleciona_Arquivo = 0
		End If
	End Function

	''' <summary>
	''' Returns -1 only when the employee recordset opens; snpFuncionario then holds the rows
	''' ordered by name.
	''' </summary>
	Private Function SelecionaFuncionario() As Short

		Dim SQLAux As String

		SelecionaFuncionario = 0

		If dadosSelecaoFuncionario.cdOrganograma = 0 Then
			dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
		End If

		'======================================================
		'Achando a Máscara, calculando o Nr de Níveis (de trás
		'pra frente) e calculando o tamanho com base até o
		'Nível locNivel
		LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

		' The header level is the larger of the two levels; for example, totalizacao 3 and salto
		' de pagina 2 give 3.
		If dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina Then
			locNivelCabecalho = dadosSelecaoFuncionario.nrNivelTotalizacao
		Else
			locNivelCabecalho = dadosSelecaoFuncionario.nrNivelSaltoPagina
		End If

		LocTamanhoMascara = 0
		If locNivelCabecalho > 0 Then
			LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
		End If

		pnlAviso.Caption = "Aguarde... Selecionando Funcionários."

		'===========================================================
		'Definindo se vai ser feito a seleção direta da tabela
		'Funcionario ou se vai ser utilizada uma Work do Funcionario
		locTabelaWork = "Funcionario"


		' A timer-named work table replaces Funcionario when the start month/year differs from
		' glbDtRef's, or when either flag is set. The query text is rewritten to point at it
		' afterwards.
		If (Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy")) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
			locTabelaWork = "Work" & Format6(Timer6(), "000000")
			subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False) 'Criando Work de Funcionario
		End If

		'Generico
		glbSQL = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa,"
		glbSQL = glbSQL & "Funcionario.*, Funcionario.cdCargo as cargo, "
		glbSQL = glbSQL & " Lotacao.cdOrganograma, "
		glbSQL = glbSQL & " Lotacao.CdLotacao, "
		glbSQL = glbSQL & " Lotacao.NrNivel "
		glbSQL = glbSQL & " FROM Funcionario, Pessoa , Lotacao "
		glbSQL = glbSQL & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
		glbSQL = glbSQL & " AND (Funcionario.CdLocal = Lotacao.cdLocal) "
		' Only functional situations 1, 2 and 3 are selected.
		glbSQL = glbSQL & " AND (Funcionario.inSituacaoFuncional = 1 OR Funcionario.inSituacaoFuncional = 2 OR Funcionario.inSituacaoFuncional = 3)"
		glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
		glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
		glbSQL = glbSQL & " order by NmFuncionario"


		If locTabelaWork <> "Funcionario" Then
			glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
		End If

		'Executando a Query (glbSQL) que contém toda a expressão para
		'selecionar os dados de todos os Funcionarios.
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpFuncionario) Then
			SelecionaFuncionario = -1
			Exit Function
		End If
	End Function

	''' <summary>
	''' A description with no matching row sets locTpCalculo to 9. If the query itself fails, the
	''' previous value is kept.
	''' </summary>
	Private Sub TesteTpCalculo()
		glbSQL = "select * from TipoCalculo where DsTipoCalculo = '" & Replace(cboTipoCalculo.Text, "'", "''") & "'"
		Dim snpTpCalculo As VBLibrary.DAORecordset
		If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, snpTpCalculo) Then
			If snpTpCalculo.EOF = False Then
				locTpCalculo = snpTpCalculo("cdTipoCalculo").Value
			Else
				locTpCalculo = 9
			End If
			snpTpCalculo.Close()
		End If
	End Sub


	''' <summary>
	''' Removes CR, LF, backspace and tab characters from locRegistro, keeping all other characters
	''' in order.
	''' </summary>
	Private Sub TiraEnter()

		Dim pos As Short
		Dim caracter As String
		Dim delEnter As String
		delEnter = ""

		For pos = 1 To Len6(locRegistro)
			caracter = Mid(locRegistro, pos, 1)
			If Not ((caracter = vbCr) Or (caracter = vbLf) Or (caracter = vbBack) Or (caracter = vbTab)) Then
				delEnter = delEnter & caracter
			End If
		Next

		locRegistro = delEnter
	End Sub

	Private Sub txtNMArquivo_Enter() Handles txtNMArquivo.Enter
		Try

			LocNmDiretorio = VBLibrary.VB6VariantMethods.CurDir6("")

			' Type 9 gives "Fupr" plus two-digit month and year; any other type gives "Fupr13_"
			' plus the same suffix.
			If locTpCalculo = 9 Then
				locTxtNomeArq = "Fupr" & Format6(locDtCompetencia, "mmyy")
			Else
				locTxtNomeArq = "Fupr13_" & Format6(locDtCompetencia, "mmyy")
			End If

			If Trim(txtNMArquivo.Text) = "" Then
				' Avoids a doubled separator when glbPathDatabase already ends in a backslash. The
				' company code is zero-padded, so 7 becomes "0007".
				If Strings.Right(glbPathDatabase, 1) = "\" Then
					txtNMArquivo.Text = glbPathDatabase & Format6(glbCdEmpresa, "0000") & "\" & Trim(locTxtNomeArq) & ".TXT"
				Else
					txtNMArquivo.Text = glbPathDatabase & "\" & Format6(glbCdEmpresa, "0000") & "\" & Trim(locTxtNomeArq) & ".TXT"
				End If
			End If

			Exit Sub

		Catch ex As Exception

			supTrataErro(Err(), Nothing)

		End Try

	End Sub

	Private Sub txtNMArquivo_KeyPress(ByRef KeyAscii As Short) Handles txtNMArquivo.KeyPress
		Try

			' These Keys values equal the character codes, so allowed input is digits, letters,
			' ':' (58), '\' (92), '.' (Keys.Delete is 46), backspace and tab. Everything else is
			' discarded.
			Select Case KeyAscii

				Case System.Windows.Forms.Keys.Back, System.Windows.Forms.Keys.Tab, System.Windows.Forms.Keys.Delete
					'Os valores digitados estão na lista? não, então ignora
				Case System.Windows.Forms.Keys.D0 To System.Windows.Forms.Keys.D9
				Case 58
				Case System.Windows.Forms.Keys.A To System.Windows.Forms.Keys.Z

				Case 92
				Case 97 To 122

				Case Else
					KeyAscii = 0 'cancela entrada dos outros valores
			End Select

			Exit Sub

		Catch ex As Exception

			supTrataErro(Err(), Nothing)

		End Try
	End Sub

	Private Sub txtNMArquivo_Leave() Handles txtNMArquivo.Leave

		Try

			If Not supValidaCampo(txtNMArquivo) Then Exit Sub

			If Not supCampoPreenchido(txtNMArquivo) Then Exit Sub

			' The generate button is enabled only after the name passes validation and is
			' non-empty.
			sbbButtonBar.ButtonEnabled("Gera") = True

			Exit Sub

		Catch ex As Exception

			supTrataErro(Err(), Nothing)

		End Try

	End Sub

	Private Function ValidaTela() As Short
		ValidaTela = False

		' When ConsisteData returns the value held in LocTemErro, the method returns False without
		' setting the competence date.
		If LocTemErro = ConsisteData("MskDtCompetencia") Then Exit Function

		' Prefixing "01/" turns the month/year text into the first day of that month.
		locDtCompetencia = CDate6("01/" & mskdtCompetencia.FormattedText)
		Call BuscaInstalacao13()

		ValidaTela = True
	End Function

	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		Frame3D1 = New VBLibrary.VB6ControlArray(Of SUControls.SUFrame)(New SUControls.SUFrame() {Frame3D1_001})
		Label1 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label1_001, Label1_000})
		lblComum = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblComum_001})
		MyBase.ObjectIsInitializing = False
	End Sub

	''' <summary>
	''' The Finally block makes the base class dispose run even if disposing the component container
	''' throws.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub
End Class
