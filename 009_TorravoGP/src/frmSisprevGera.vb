' Builds CSV export files from payroll data for a user-chosen directory and period. Checkboxes
' pick which data sets to export, each validated when focus leaves it, and a select-all box
' toggles them together. The button bar sends "Seleciona" and "Gera" to their handlers.
' FunAbreArquivo opens each output file and records its path in form fields.
' FunCarregaFichaFinanceira nets financial entries per verba over the period, and
' FunBuscaEstadoCivil maps marital-status codes. The cancel handlers share the glfCancela flag,
' setting it to -1 on confirmation and 0 otherwise.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class frmSisprevGera
	Inherits frmBase
	
	
	Private dadosSelecaoFuncionario As Seleciona
	Dim snfSisprevGera As DAORecordset
	Dim glfTabelaWork As String
	Dim glfNroArquivo As Short
	Dim glfRegistro As String
	''' <summary>
	''' Set by FunAbreArquivo to the directory taken from txtNMArquivo and to the full path of the
	''' CSV it last opened.
	''' </summary>
	Dim glfNmDiretorio As String
	Dim glfNmArquivo As String
	Dim glfNome As String
	''' <summary>
	''' -1, which is VB's True, after a confirmed cancel. 0 when the cancel is declined.
	''' </summary>
	Dim glfCancela As Short
	Dim glfString As String
	Dim glfTotalReg As Short
	
	Dim glfTxtNomeArq As String
	Dim glfSelecionou As Short
	Dim glfDrive As String
	Dim glfNomeArquivoDisco As String
	
	Dim glfNomeTabela As String
	
	Private components As System.ComponentModel.IContainer
	Public Frame3D1 As VB6ControlArray(Of SUControls.SUFrame)
	Public Label1 As VB6ControlArray(Of SUControls.SULabel)
	Public lblComum As VB6ControlArray(Of SUControls.SULabel)
	
	''' <summary>
	''' Returns the VB file number opened for output, or -1 when any step fails. Errors do not raise
	''' here because of Resume Next; they are detected only through Err after the open.
	''' </summary>
	Private Function FunAbreArquivo(ByVal PArquivo As Object) As Short
		
		Dim Fnro As Short
		
		FunAbreArquivo = - 1
		
		On Error Resume Next
		
		'Arquivo existe ?
		glfNmDiretorio = Me.txtNMArquivo.Text
		' Adds a separator only when the directory lacks one. For example, "C:\Saida" with
		' PArquivo "Orgao" gives "C:\Saida\Orgao.CSV", and "C:\" gives "C:\Orgao.CSV".
		glfNmArquivo = glfNmDiretorio & If(Strings.Right(glfNmDiretorio, 1) = "\", "", "\") & PArquivo & ".CSV"
		
		' An existing file with the same name is deleted first, so each run writes a fresh file.
		If Dir6(glfNmArquivo) <> "" Then
			Kill(glfNmArquivo)
		End If
		
		Fnro = FreeFile6
		
		FileOpen6(Fnro, glfNmArquivo, OpenMode.Output)
		
		' A nonzero Err here leaves the -1 set at the top as the result, so callers must test for
		' -1 before writing.
		If Err.Number Then
			Exit Function
		End If
		
		FunAbreArquivo = Fnro
		
	End Function
	''' <summary>
	''' Walks every verba in the parameter table PNomTabela and looks up this employee and
	''' contract's type-9 FichaFinanceira entry in the chosen period. Each entry found is added or
	''' subtracted into one running total. Only the first matching row per verba is read.
	''' </summary>
	Private Function FunCarregaFichaFinanceira(ByVal PNomTabela As Object, ByVal PMatricula As Object, ByVal PContrato As Object) As Double
		
		Dim SQL As String
		Dim Ft As DAORecordset
		Dim Fpam As DAORecordset
		Dim Fcategoria As String
		Dim Fvalor As Double
		Dim Foperacao As String
		Dim Fintegral As String
		
		' False converts to 0, so a parameter table that fails to open yields 0, the same as a
		' total that sums to nothing.
		FunCarregaFichaFinanceira = False
		
		' Foperacao is set once here and not reset per verba, so each flip below acts on the sign
		' the previous verba left.
		Foperacao = ""
		Fvalor = 0
		SQL = "SELECT * FROM " & PNomTabela & "" & " ORDER BY cdVerba"
		'Montando o RecordSet da tabela de parametro
		If supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpForwardOnly, glbPlataforma, Fpam) Then Exit Function
		
		Do While Not Fpam.EOF
			
			SQL = "SELECT * FROM FichaFinanceira F WHERE cdMatricula = " & PMatricula
			SQL = SQL & " AND sqcontrato = " & PContrato
			SQL = SQL & " AND TpCalculo = 9"
			SQL = SQL & " AND Cdverba = " & Fpam.Fields("cdverba").Value
			' The masks hold month/year. "01/" is prefixed to make the first day of the month, and
			' the result is reformatted month-first inside # delimiters as a date literal for the
			' query.
			SQL = SQL & " AND dtCompetencia Between #" & Format6("01/" & mskdtDe.FormattedText, "mm/dd/yyyy") & "# AND #" & Format6("01/" & MskDtAte.FormattedText, "mm/dd/yyyy") & "#"
			'Open DataBase
			If supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpForwardOnly, glbPlataforma, Ft) Then GoTo Proxima
			
			If Not Ft.EOF Then
				
				' Rows marked "B" take the parameter's inOperacao directly. Otherwise the category
				' decides: P and V flip the sign on a "D" rectification, and D flips it on a "C".
				' For example, starting from "", a P/"D" row gives "-", and a following D/"C" row
				' turns "-" into "+".
				If Ft.Fields("inRetificacao").Value <> "B" Then
					Fcategoria = Ft.Fields("TpCategoria").Value
					If Fcategoria = "P" Then
						If Ft.Fields("inRetificacao").Value = "D" Then
							If Foperacao = "-" Then
								Foperacao = "+"
							Else
								Foperacao = "-"
							End If
						End If
					ElseIf Fcategoria = "D" Then 
						If Ft.Fields("inRetificacao").Value = "C" Then
							If Foperacao = "+" Then
								Foperacao = "-"
							Else
								Foperacao = "+"
							End If
						End If
					ElseIf Fcategoria = "V" Then 
						If Ft.Fields("inRetificacao").Value = "D" Then
							If Foperacao = "-" Then
								Foperacao = "+"
							Else
								Foperacao = "-"
							End If
						End If
					End If
				Else
					Foperacao = Fpam.Fields("inOperacao").Value
				End If
				
				' Falls back to the parameter's sign when no rule above set one, e.g. the first
				' verba is a P row not marked "D".
				If Foperacao = "" Then
					Foperacao = Fpam.Fields("inOperacao").Value
				End If
				
				' InValor "I" picks VlIntegral; any other value picks VlMensal. Example: "-" with
				' VlMensal 100 gives 0 - 100 = -100, then "+" with 50 gives -50.
				If Foperacao = "-" Then
					If Fpam("InValor").Value = "I" Then
						Fvalor = CDbl(Fvalor) - Ft.Fields("VlIntegral").Value
					Else
						Fvalor = CDbl(Fvalor) - Ft.Fields("VlMensal").Value
					End If
				Else
					If Fpam("InValor").Value = "I" Then
						Fvalor = CDbl(Fvalor) + Ft.Fields("VlIntegral").Value
					Else
						Fvalor = CDbl(Fvalor) + Ft.Fields("VlMensal").Value
					End If
				End If
				
			End If
Proxima: 
			Fpam.MoveNext()
			
		Loop 
		
		FunCarregaFichaFinanceira = Fvalor
		
	End Function
	''' <summary>
	''' Translates a GP marital-status code into its Sisprev code through the mapping table. Returns
	''' "" when the query fails or no row matches. pEstado is concatenated unquoted, so it must be
	''' numeric.
	''' </summary>
	Private Function FunBuscaEstadoCivil(ByVal pEstado As Object) As String
		
		Dim sSql As String
		Dim snpSisprevOrgao As DAORecordset
		
		FunBuscaEstadoCivil = ""
		
		sSql = "SELECT InEstadoCivil FROM SisprevEstadoCivilxEstadoCivilGP WHERE cdEstadoCivilGP = " & pEstado
		
		'Abre o RecordSet
		If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpForwardOnly, glbPlataforma, snpSisprevOrgao) Then
			If Not snpSisprevOrgao.EOF Then
				FunBuscaEstadoCivil = snpSisprevOrgao.Fields("inEstadoCivil").Value
			End If
			snpSisprevOrgao.Close()
		End If
		
	End Function
	''' <summary>
	''' Each checkbox Leave handler below follows this pattern: supValidaCampo checks the box as
	''' focus leaves it, and any error goes to supTrataErro.
	''' </summary>
	Private Sub ChkBancos_Leave() Handles ChkBancos.Leave
		
		On Error GoTo TrataErro
		
		supValidaCampo(ChkBancos)
		
		Exit Sub
		
TrataErro: 
		Call supTrataErro(Err, Nothing)
		Exit Sub
		
	End Sub
	
	
	Private Sub chkCargo_Leave() Handles chkCargo.Leave
		
		On Error GoTo TrataErro
		
		supValidaCampo(chkCargo)
		
		Exit Sub
		
TrataErro: 
		Call supTrataErro(Err, Nothing)
		Exit Sub
		
	End Sub
	
	
	Private Sub ChkDependentes_Leave() Handles ChkDependentes.Leave
		
		On Error GoTo TrataErro
		
		supValidaCampo(ChkDependentes)
		
		Exit Sub
		
TrataErro: 
		Call supTrataErro(Err, Nothing)
		Exit Sub
		
	End Sub
	
	
	Private Sub ChKFontePagadora_Leave() Handles ChKFontePagadora.Leave
		
		On Error GoTo TrataErro
		
		supValidaCampo(ChKFontePagadora)
		
		Exit Sub
		
TrataErro: 
		Call supTrataErro(Err, Nothing)
		Exit Sub
		
	End Sub
	
	
	Private Sub ChkGratificacoes_Leave() Handles ChkGratificacoes.Leave
		
		On Error GoTo TrataErro
		
		supValidaCampo(ChkGratificacoes)
		
		Exit Sub
		
TrataErro: 
		Call supTrataErro(Err, Nothing)
		Exit Sub
		
	End Sub
	
	
	Private Sub ChkGratificacoesSegurados_Leave() Handles ChkGratificacoesSegurados.Leave
		
		On Error GoTo TrataErro
		
		supValidaCampo(ChkGratificacoesSegurados)
		
		Exit Sub
		
TrataErro: 
		Call supTrataErro(Err, Nothing)
		Exit Sub
		
	End Sub
	
	
	Private Sub chkOrgao_Leave() Handles chkOrgao.Leave
		
		On Error GoTo TrataErro
		
		supValidaCampo(chkOrgao)
		
		Exit Sub
		
TrataErro: 
		Call supTrataErro(Err, Nothing)
		Exit Sub
		
	End Sub
	
	
	Private Sub chkPessoadependente_Leave() Handles chkPessoadependente.Leave
		
		On Error GoTo TrataErro
		
		supValidaCampo(chkPessoadependente)
		
		Exit Sub
		
TrataErro: 
		Call supTrataErro(Err, Nothing)
		Exit Sub
		
	End Sub
	
	
	Private Sub ChkPessoas_Leave() Handles ChkPessoas.Leave
		
		On Error GoTo TrataErro
		
		supValidaCampo(ChkPessoas)
		
		Exit Sub
		
TrataErro: 
		Call supTrataErro(Err, Nothing)
		Exit Sub
		
	End Sub
	
	
	Private Sub chkPrivado_Leave() Handles chkPrivado.Leave
		
		On Error GoTo TrataErro
		
		supValidaCampo(chkPrivado)
		
		Exit Sub
		
TrataErro: 
		Call supTrataErro(Err, Nothing)
		Exit Sub
		
	End Sub
	
	
	Private Sub ChkPublico_Leave() Handles ChkPublico.Leave
		
		On Error GoTo TrataErro
		
		supValidaCampo(ChkPublico)
		
		Exit Sub
		
TrataErro: 
		Call supTrataErro(Err, Nothing)
		Exit Sub
		
	End Sub
	
	
	Private Sub ChkRemuneracoes_Leave() Handles ChkRemuneracoes.Leave
		
		On Error GoTo TrataErro
		
		supValidaCampo(ChkRemuneracoes)
		
		Exit Sub
		
TrataErro: 
		Call supTrataErro(Err, Nothing)
		Exit Sub
		
	End Sub
	
	
	Private Sub ChkSegurados_Leave() Handles ChkSegurados.Leave
		
		On Error GoTo TrataErro
		
		supValidaCampo(ChkSegurados)
		
		Exit Sub
		
TrataErro: 
		Call supTrataErro(Err, Nothing)
		Exit Sub
		
	End Sub
	
	
	''' <summary>
	''' Copies the select-all state onto all fourteen export checkboxes, either every one checked or
	''' every one unchecked.
	''' </summary>
	Private Sub ChkSelecionaTodos_Click() Handles ChkSelecionaTodos.Click
		
		On Error GoTo TrataErro
		
		If ChkSelecionaTodos.Value = VBRUN.CheckBoxConstants.vbChecked Then
			chkOrgao.Value = VBRUN.CheckBoxConstants.vbChecked
			chkCargo.Value = VBRUN.CheckBoxConstants.vbChecked
			ChKFontePagadora.Value = VBRUN.CheckBoxConstants.vbChecked
			ChkUnidade.Value = VBRUN.CheckBoxConstants.vbChecked
			ChkPessoas.Value = VBRUN.CheckBoxConstants.vbChecked
			chkPessoadependente.Value = VBRUN.CheckBoxConstants.vbChecked
			ChkSegurados.Value = VBRUN.CheckBoxConstants.vbChecked
			ChkDependentes.Value = VBRUN.CheckBoxConstants.vbChecked
			chkPrivado.Value = VBRUN.CheckBoxConstants.vbChecked
			ChkPublico.Value = VBRUN.CheckBoxConstants.vbChecked
			ChkGratificacoes.Value = VBRUN.CheckBoxConstants.vbChecked
			ChkGratificacoesSegurados.Value = VBRUN.CheckBoxConstants.vbChecked
			ChkRemuneracoes.Value = VBRUN.CheckBoxConstants.vbChecked
			ChkBancos.Value = VBRUN.CheckBoxConstants.vbChecked
		Else
			chkOrgao.Value = VBRUN.CheckBoxConstants.vbUnchecked
			chkCargo.Value = VBRUN.CheckBoxConstants.vbUnchecked
			ChKFontePagadora.Value = VBRUN.CheckBoxConstants.vbUnchecked
			ChkUnidade.Value = VBRUN.CheckBoxConstants.vbUnchecked
			ChkPessoas.Value = VBRUN.CheckBoxConstants.vbUnchecked
			chkPessoadependente.Value = VBRUN.CheckBoxConstants.vbUnchecked
			ChkSegurados.Value = VBRUN.CheckBoxConstants.vbUnchecked
			ChkDependentes.Value = VBRUN.CheckBoxConstants.vbUnchecked
			chkPrivado.Value = VBRUN.CheckBoxConstants.vbUnchecked
			ChkPublico.Value = VBRUN.CheckBoxConstants.vbUnchecked
			ChkGratificacoes.Value = VBRUN.CheckBoxConstants.vbUnchecked
			ChkGratificacoesSegurados.Value = VBRUN.CheckBoxConstants.vbUnchecked
			ChkRemuneracoes.Value = VBRUN.CheckBoxConstants.vbUnchecked
			ChkBancos.Value = VBRUN.CheckBoxConstants.vbUnchecked
		End If
		
		Exit Sub
		
TrataErro: 
		Call supTrataErro(Err, Nothing)
		Exit Sub
		
	End Sub
	
	
	''' <summary>
	''' Has no Handles clause here. When called, a left-button press sets the active control's Value
	''' to True.
	''' </summary>
	Private Sub cmdAchaArquivo_MouseDown(ByVal Button As Short, ByVal Shift As Short, ByVal x As Single, ByVal Y As Single)
		
		On Error GoTo TrataErro
		
		If Button = VBRUN.MouseButtonConstants.vbLeftButton Then
			Me.ActiveControl6.Value = True
		End If
		
		Exit Sub
		
TrataErro: 
		Call supTrataErro(Err, Nothing)
		
	End Sub
	
	
	Private Sub ChkUnidade_Leave() Handles ChkUnidade.Leave
		
		On Error GoTo TrataErro
		
		supValidaCampo(ChkUnidade)
		
		Exit Sub
		
TrataErro: 
		Call supTrataErro(Err, Nothing)
		Exit Sub
		
	End Sub
	
	
	''' <summary>
	''' Puts the chosen drive into txtNMArquivo, which FunAbreArquivo uses as the output directory.
	''' </summary>
	Private Sub Drive1_Change() Handles Drive1.Change
		
		On Error GoTo TrataErro
		
		Me.txtNMArquivo.Text = Me.Drive1.Drive
		
		Exit Sub
		
TrataErro:     Call supTrataErro(Err, Nothing)
		
	End Sub
	
	
	''' <summary>
	''' Routes the button bar's custom events by name; names other than "Seleciona" and "Gera" are
	''' ignored. Errors are shown as a translated critical message box instead of going to
	''' supTrataErro.
	''' </summary>
	Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
		
		On Error GoTo TrataErro
		
		Select Case parEvento
			
			Case "Seleciona"
				Call cmdSeleciona_Click()
			Case "Gera"
				Call sbbButtonBar_Grava()
		End Select
		
		Exit Sub
		
TrataErro: 
		Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
		
	End Sub
	
	
	''' <summary>
	''' Has no Handles clause here. When called, it sets the cancel flag without asking for
	''' confirmation.
	''' </summary>
	Private Sub cmdCancela_Click()
		
		On Error GoTo TrataErro
		
		glfCancela = - 1
		
		Exit Sub
		
TrataErro: 
		Call supTrataErro(Err, Nothing)
		
	End Sub
	
	
	''' <summary>
	''' Asks for confirmation. "Yes" sets the cancel flag and re-enables the "Gera" button so
	''' generation can be started again. "No" clears the flag to 0.
	''' </summary>
	Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
		
		On Error GoTo TrataErro
		
		If supFMsgBox("M0001 - Confirma o Cancelamento?", vbYesNo + vbQuestion) = vbYes Then
			glfCancela = - 1
			sbbButtonBar.ButtonEnabled("Gera") = True
		Else
			glfCancela = 0
		End If
		
		Exit Sub
		
TrataErro: 
		Call supTrataErro(Err, Nothing)
		Exit Sub
		
	End Sub
	
	
	Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove
		
		On Error GoTo TrataErro
		
		' 0 is the default mouse pointer, so the pointer is reset whenever it moves over the
		' cancel button.
		Screen6.MousePointer = 0
		
		Exit Sub
		
TrataErro:     Call supTrataErro(Err, Nothing)
		
	End Sub
End Class
