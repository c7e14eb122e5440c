' Builds the SYSALIA actuarial text file from employee data for one competence month, pay item
' (verba) and calculation type. The user sets the employee selection through frmSeleciona, then
' picks the pay item, calculation type and target path, and the Gera button runs GeraFuncionarios.
' GeraFuncionarios validates the screen and the civil-status mapping, checks the path, opens the
' output through AbreArquivo and calls GeraSYSALIAAtuarial, which writes one line per kept
' employee. Form fields carry state between these steps, including the file number, the record
' being built, the calculation code, the work table name and the cancel flag polled inside the
' loop.
Option Strict Off
Option Explicit On
Imports VBLibrary
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6Operators
Imports VBLibrary.Threed
Imports VBLibrary.VB6Err
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Array
Imports VBLibrary.Debug
Imports VBLibrary.Declare
Imports VBLibrary.VB6Collection
Imports VBLibrary.VB6String
Imports SUControls
Imports SULibrary
#Region " *** Classe de Controle - frmGeraSYSALIAAtuarial *** "
'Sistema 		 : GPIPERGSAtuarial
'Programa 		 : frmGeraSYSALIAAtuarial
'Descrição 		 : Efetua a geração do arquivo SYSALIA Atuarial
'Módulos 		 : Comum, SULIB, GPLIB, SUSQL, SUPRINT
'Tabelas 		 : Lotacao, Pessoa, FichaFinanceira, Funcionario, Dependente, Verba
'Data 			 : 16/06/2017
'
'------------------------------------------------------------------------------

Partial Friend Class frmSysaliaAtuarialGera
	Inherits frmBase
	''' <summary>
	''' Selection criteria filled by frmSeleciona (organogram, dates, situation flags, totalling
	''' levels); GeraSYSALIAAtuarial reads it and passes it to funSQLSelecao and the work-table
	''' routines.
	''' </summary>
	Private dadosSelecaoFuncionario As Seleciona
	''' <summary>
	''' HabilitacaoCalculo rows loaded by TesteTpCalculo to fill cboSeqHabilitacao; closed there and
	''' again, ignoring errors, in Form_Unload.
	''' </summary>
	Private snpParametro As VBLibrary.DAORecordset
	'objects

	Private snpProcesso As VBLibrary.DAORecordset

	'variables

	Dim locNivelCabecalho As Short

	''' <summary>
	''' Either "Funcionario" or the name of a temporary work table built for the run; any value
	''' other than "Funcionario" means the table must be dropped through
	''' subTabWorkFuncionarioDelecao when generation ends.
	''' </summary>
	Dim locTabelaWork As String

	''' <summary>
	''' File number returned by AbreArquivo; -1 means the file could not be created, and
	''' GeraSYSALIAAtuarial then returns 0 without writing.
	''' </summary>
	Dim locNroArquivo As Short
	''' <summary>
	''' Output line under construction for the current employee; TiraEnter cleans it in place just
	''' before it is written.
	''' </summary>
	Dim locRegistro As String
	''' <summary>
	''' Holds the competence as a "01/mm/yyyy" value, rebuilt by cmdSeleciona_Click and ValidaTela
	''' from mskdtCompetencia.
	''' </summary>
	Dim locDtCompetencia As Object
	''' <summary>
	''' Directory and file-name parts of txtNMArquivo, split at the last backslash by
	''' GeraFuncionarios, txtNMArquivo_Leave and the file dialog; locNmArquivo is also the file
	''' AbreArquivo creates and the one deleted on failure.
	''' </summary>
	Dim locnmDiretorio As String
	Dim locNmArquivo As String
	Dim LocTemErro As Short
	Dim LocMascara As String
	Dim LocTamanhoMascara As Short
	''' <summary>
	''' Cancel flag set by the Cancel button or Esc and read once per employee in the generation
	''' loop; it is reset to False at the start of each run.
	''' </summary>
	Dim locCancela As Boolean
	Dim LocNomeTabela As String
	Dim LocTotalReg As Short
	Dim LocDtFim As Object
	Dim LocDtInicio As Object
	Dim locTxtNomeArq As String
	Dim locSelecionou As Boolean
	Dim x As Short
	''' <summary>
	''' Numeric code of the calculation type chosen in cboTipoCalculo, set by TesteTpCalculo and
	''' used to filter FichaFinanceira and HabilitacaoCalculo.
	''' </summary>
	Dim locTpcalculo As Short
	'--------------------------------------------------------------------------------
	Private Function AbreArquivo(ByVal PArquivo As Object) As Short
		'-----------------------------------------------------------------------------------------------
		'Abre arquivo para geração - Modos possíveis: Append, Binary, Input, Output, Random
		'-----------------------------------------------------------------------------------------------
		
		AbreArquivo = -1
		' Returns the new file number on success and -1 on any error, after showing the error
		' number and text.
		On Error GoTo LabelErro
		
		Dim locNumArquivo As Short
		
		' The path comes from txtNMArquivo.Text, not from the argument, and is copied into
		' locNmArquivo so the cleanup path in GeraFuncionarios can delete the same file.
		locNumArquivo = FreeFile6()
		locNmArquivo = txtNMArquivo.Text
		
		'Verifica se o arquivo já existe
		If Dir6(locNmArquivo, FileAttribute.Normal) <> "" Then
			' An existing file is removed first so Output mode always starts from an empty file.
			Kill(locNmArquivo)
		End If
		
		FileOpen6(locNumArquivo, locNmArquivo, OpenMode.Output)
		
		AbreArquivo = locNumArquivo
		Exit Function
		
LabelErro: 
		
		AbreArquivo = -1
		supSMsgBox("Ocorreu um erro ao criar o arquivo " & locNmArquivo & "." & vbNewLine & vbNewLine & Error6() & "." & "Erro Número: " & Err.Number, 16)
		
	End Function
	''' <summary>
	''' Passes only when EstadoCivil and SysaliaEstadoCivilAtuarial hold the same number of rows;
	''' individual codes are not compared. Two empty tables pass; a failed query returns False.
	''' </summary>
	Public Function funVerificaDePara() As Boolean
		Dim SnpEstadoCivil As DAORecordset
		Dim SnpSysaliaEstadoCivilAtuarial As DAORecordset
		Dim locContaEntidade, locContaRelac As Short
		funVerificaDePara = False
		locContaEntidade = 0
		locContaRelac = 0
		'Conta o número de estados
		glbSQL = "Select * from EstadoCivil"
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, SnpEstadoCivil) Then
			If Not SnpEstadoCivil.EOF Then
				locContaEntidade = SnpEstadoCivil.RecordCount
			End If
			SnpEstadoCivil.Close()
			
			'Conta o número de de Para
			glbSQL = "Select * from SysaliaEstadoCivilAtuarial"
			If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, SnpSysaliaEstadoCivilAtuarial) Then
				If Not SnpSysaliaEstadoCivilAtuarial.EOF Then
					locContaRelac = SnpSysaliaEstadoCivilAtuarial.RecordCount
				End If
				SnpSysaliaEstadoCivilAtuarial.Close()
				
				'Verifica se existe todas as Estado x Sysalia Atuarial
				If locContaEntidade = locContaRelac Then
					funVerificaDePara = True
				End If
			End If
		End If
		
	End Function
	Private Sub cboTipoCalculo_Enter() Handles cboTipoCalculo.Enter
		'---------------------------------------------------------------------------------------------------------------------------------
		'  Evento de Enter que retorna o cursor para inicio do combo para funcionar a pesquisa com as letras (palavra inicial)
		'---------------------------------------------------------------------------------------------------------------------------------
		On Error GoTo LbErro
		
		' With no item selected the first entry is chosen, so typing letters searches from the top
		' of the list.
		If cboTipoCalculo.ListIndex = -1 Then
			cboTipoCalculo.ListIndex = 0
		End If
		
		Exit Sub
		
LbErro: 
		Call supTrataErro(Err, vbNullString)
		
	End Sub
	
	
	'---------------------------------------------------------------------------------------------------------------------------------
	'Evento de KeyDown
	'---------------------------------------------------------------------------------------------------------------------------------
	Private Sub cboTipoCalculo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboTipoCalculo.KeyDown
		On Error GoTo LbErro
		
		'Lista os combos
		If KeyCode = 113 Then 'F2
			' F2 (key code 113) is turned into F4, which drops down the combo list.
			SendKeys("{F4}", False)
		End If
		
		Exit Sub
LbErro: 
		Call supTrataErro(Err, vbNullString)
		
	End Sub
	
	Private Sub cboTipoCalculo_Leave() Handles cboTipoCalculo.Leave
		'----------------------------------------------------------------------------------------------------------
		'Evento de Leave do Combo Box TipodeCalculo
		'----------------------------------------------------------------------------------------------------------
		On Error GoTo LbErro
		
		If Not supValidaCampo(cboTipoCalculo) Then Exit Sub
		
		' Leaving the combo reloads locTpcalculo and the habilitation list for the chosen type.
		Call TesteTpCalculo()
		
		Exit Sub
		
LbErro: 
		Call supTrataErro(Err, vbNullString)
		
	End Sub
	''' <summary>
	''' Returns -1 when the loop finished without cancel and 0 otherwise; GeraFuncionarios compares
	''' the result with False, so 0 counts as failure unless locCancela is set.
	''' </summary>
	Private Function GeraSYSALIAAtuarial() As Short
		'-----------------------------------------------------------------------------------------------
		' Sub Principal da Geração do SYSALIA Atuarial
		'--------------------ESTRUTURA---------------------------------------------------
		'--------------------------------------------------------------------------------
		Dim SnpDependente As DAORecordset
		Dim locContador As Short
		pnlAviso.Caption = "Aguarde... Gerando Servidores."
		GeraSYSALIAAtuarial = 0
		
		' Stops at once when AbreArquivo failed and left -1 as the file number.
		If locNroArquivo = -1 Then Exit Function
		
		LocTotalReg = 0
		' An organogram code of 0 means none was selected, so the main organogram is used for both
		' the lotação mask and the SQL filter.
		If dadosSelecaoFuncionario.cdOrganograma = 0 Then
			dadosSelecaoFuncionario.cdOrganograma = CShort(BuscaOrganogramaPrincipal())
		End If
		
		LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
		'Pega o nível do cabeçalho
		If dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina Then
			locNivelCabecalho = dadosSelecaoFuncionario.nrNivelTotalizacao
		Else
			locNivelCabecalho = dadosSelecaoFuncionario.nrNivelSaltoPagina
		End If
		
		LocTamanhoMascara = 0
		If locNivelCabecalho > 0 Then
			LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
		End If
		
		locTabelaWork = "Funcionario"
		' A work table is needed when the competence month differs from the reference month
		' glbDtRef, or when cedência or função is selected. Its name is "Work" plus the seconds
		' since midnight padded to six digits, so two runs started in the same second would get
		' the same name.
		If CBool((Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy"))) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
			locTabelaWork = "Work" & Format6(Timer6(), "000000")
			Call subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario)
		End If
		
		'Variável que armazena o SQL principal
		glbSQL = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa, Fichafinanceira.VlMensal, "
		glbSQL = glbSQL & "Funcionario.*,"
		glbSQL = glbSQL & " Lotacao.cdOrganograma, "
		glbSQL = glbSQL & " Lotacao.CdLotacao, "
		glbSQL = glbSQL & " Lotacao.NrNivel "
		glbSQL = glbSQL & " FROM Funcionario, Pessoa , Lotacao, FichaFinanceira "
		glbSQL = glbSQL & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
		glbSQL = glbSQL & " AND (Funcionario.CdLocal = Lotacao.cdLocal) "
		glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
		glbSQL = glbSQL & " AND Fichafinanceira.cdMatricula = Funcionario.cdMatricula"
		glbSQL = glbSQL & " AND Fichafinanceira.sqContrato = Funcionario.sqContrato"
		
		' The competence "03/2020" becomes "01/03/2020" and then the date literal #03/01/2020#,
		' month first as the SQL dialect here expects.
		glbSQL = glbSQL & " AND FichaFinanceira.dtCompetencia = #" & Format6(("01/" & mskdtCompetencia.FormattedText), "mm/dd/yyyy") & "#"
		glbSQL = glbSQL & " AND Fichafinanceira.cdVerba = " & Val(mskVerba.Text)
		glbSQL = glbSQL & " AND Fichafinanceira.tpCalculo = " & locTpcalculo
		
		glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
		
		' Rows come ordered by CPF, registration and contract sequence, so the file lists a
		' person's contracts together.
		glbSQL = glbSQL & " order by Pessoa.NrCPF, Funcionario.cdMatricula, Funcionario.sqcontrato "
		
		If locTabelaWork <> "Funcionario" Then
			' With a work table in use, the finished SQL is rewritten so it reads from that table
			' instead of Funcionario.
			glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
		End If
		
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpProcesso) Then
			' An empty result sets locCancela so GeraFuncionarios takes the cleanup path without
			' showing its own error message.
			If snpProcesso.EOF Then
				Call supSMsgBox("Não existem dados para geração!", 48)
				locCancela = True
				Exit Function
			End If
		Else
			'Erro Fatal
			Exit Function
		End If
		
		'processa para todos nao demitidos
		Do While Not snpProcesso.EOF
			If locCancela Then Exit Do
			' Yielding here lets clicks on cmdCancelaProcesso and the Esc key set locCancela while
			' the loop runs.
			DoEvents6()
			LocTotalReg = LocTotalReg + 1
			pnlAviso.Caption = "Aguarde... Gerando Servidores " & LocTotalReg & " de " & snpProcesso.RecordCount
			'Situação Funcional
			If Not dadosSelecaoFuncionario.inSituacaoFuncional(1) AndAlso snpProcesso("inSituacaoFuncional").Value = 1 Then ' Ativo
				GoTo Pula
			End If
			If Not dadosSelecaoFuncionario.inSituacaoFuncional(2) AndAlso snpProcesso("inSituacaoFuncional").Value = 2 Then ' Inativo
				GoTo Pula
			End If
			If Not dadosSelecaoFuncionario.inSituacaoFuncional(3) AndAlso snpProcesso("inSituacaoFuncional").Value = 3 Then ' Pensionista
				GoTo Pula
			End If
			If Not dadosSelecaoFuncionario.inSituacaoFuncional(4) AndAlso snpProcesso("inSituacaoFuncional").Value = 4 Then ' Estagiário
				GoTo Pula
			End If
			' Dates are compared as "yyyy/mm/dd" strings, which sort the same way as the dates:
			' anyone admitted after the start date dtDe is skipped.
			If Format6(CDate6(snpProcesso("dtAdmissao").Value), "yyyy/mm/dd") > Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm/dd") Then
				
				GoTo Pula
			End If
			'Datas funcional
			If IsDate6(snpProcesso("dtRescisao").Value) Then
				' Compares at month level only: a termination on 10/02/2020 is skipped for a start
				' of 01/03/2020, but a termination on 05/03/2020 keeps the employee.
				If Format6(CDate6(snpProcesso("dtRescisao").Value), "yyyy/mm") < Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm") Then
					
					GoTo Pula
				End If
			End If
			
			LocDtInicio = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy")
			LocDtFim = Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy")
			
			'Verifica Lancamento obrigatório
			glbSQL = "SELECT  DtTransferencia, inTransferencia "
			glbSQL = glbSQL & " FROM HistoricoLotacao "
			glbSQL = glbSQL & " WHERE HistoricoLotacao.cdmatricula = " & snpProcesso("cdMatricula").Value
			glbSQL = glbSQL & " AND HistoricoLotacao.sqContrato = " & snpProcesso("sqContrato").Value
			
			' Only transfers to another company with type "E" and inServico "L", in the same
			' calendar year as the start date, are read. Any one of them can send the employee to
			' Pula.
			glbSQL = glbSQL & " AND Year(HistoricoLotacao.dtTransferencia) = " & Year(CDate6(LocDtInicio))
			glbSQL = glbSQL & " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
			glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = " & Chr(34) & "E" & Chr(34)
			glbSQL = glbSQL & " AND HistoricoLotacao.inServico = " & Chr(34) & "L" & Chr(34)
			
			If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC) = False Then
				
				Exit Function
				
			End If
			
			Do While Not glbSnapShot.EOF
				
				
				If glbSnapShot("inTransferencia").Value = "D" Then
					' For an inTransferencia of "D", the employee is skipped when the transfer
					' month is before the start month or the transfer year is after the end year.
					' With a start of 01/03/2020, a transfer on 15/02/2020 is skipped because
					' month 2 < 3.
					If (Year(CDate6(glbSnapShot("DtTransferencia").Value)) <= Year(CDate6(LocDtInicio)) And (Year(CDate6(glbSnapShot("DtTransferencia").Value)) < Year(CDate6(LocDtInicio)) Or Month(CDate6(glbSnapShot("DtTransferencia").Value)) < Month(CDate6(LocDtInicio)))) Or Year(CDate6(glbSnapShot("DtTransferencia").Value)) > Year(CDate6(LocDtFim)) Then
						
						GoTo Pula
					Else
						' Otherwise the employee is kept only if the transfer year is before the
						' end year or the transfer month is after the end month. With an end of
						' 31/03/2020, a transfer on 15/03/2020 is skipped and one on 15/05/2020 is
						' kept (5 > 3).
						If (Year(CDate6(glbSnapShot("DtTransferencia").Value)) < Year(CDate6(LocDtFim)) Or Month(CDate6(glbSnapShot("DtTransferencia").Value)) > Month(CDate6(LocDtFim))) = False Then
							GoTo Pula
						End If
					End If
				ElseIf (glbSnapShot("inTransferencia").Value = "O") Then 
					' For an inTransferencia of "O", the employee is skipped when the transfer
					' falls in a later month than the start month or than the end month. A
					' transfer in or before the start month keeps the row.
					If (Year(CDate6(LocDtInicio)) <= Year(CDate6(glbSnapShot("DtTransferencia").Value)) And (Year(CDate6(LocDtInicio)) < Year(CDate6(glbSnapShot("DtTransferencia").Value)) Or Month(CDate6(LocDtInicio)) < Month(CDate6(glbSnapShot("DtTransferencia").Value)))) Or (Year(CDate6(LocDtFim)) <= Year(CDate6(glbSnapShot("DtTransferencia").Value)) And (Year(CDate6(LocDtFim)) < Year(CDate6(glbSnapShot("DtTransferencia").Value)) Or Month(CDate6(LocDtFim)) < Month(CDate6(glbSnapShot("DtTransferencia").Value)))) Then
						
						GoTo Pula
					End If
				End If
ProximoRegHistLotacao: 
				glbSnapShot.MoveNext()
				
			Loop 
			glbSnapShot.Close()
			
			'Monta os registros a ser gerado
			
			locRegistro = Format6(snpProcesso("cdMatricula").Value, "0000000000000") & Format6(snpProcesso("sqContrato").Value, "00")
			locRegistro = locRegistro & Format6(snpProcesso("DtNascimento").Value, "YYYYMMDD")
			' The monthly value becomes cents in 9 digits: 1234.56 becomes 123456, which is
			' written as "000123456".
			locRegistro = locRegistro & Format6(snpProcesso("VlMensal").Value * 100, "000000000") '2 casas decimais sem a vírgula
			locRegistro = locRegistro & Trim(snpProcesso("tpSexo").Value)
			
			'Seleciona o De Para do Estado Civil
			glbSQL = "select * from SysaliaEstadoCivilAtuarial "
			glbSQL = glbSQL & " where cdEstadoCivil =  " & snpProcesso("cdEstadoCivil").Value
			' The civil-status code is mapped through SysaliaEstadoCivilAtuarial, which
			' GeraFuncionarios checked beforehand only by row count.
			If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpWork) = False Then
				GeraSYSALIAAtuarial = 0
			End If
			' When the civil status has no row in SysaliaEstadoCivilAtuarial nothing is appended,
			' and the dependent fields move left by the width of the code.
			If Not snpWork.EOF Then
				locRegistro = locRegistro & snpWork("cdEstadoCivilSysaliaAtuarial").Value
			End If
			snpWork.Close()
			
			' Dependents come youngest first (birth date descending), and each adds its sex
			' followed by an 8-digit birth date.
			locContador = 0
			'Selecionando Dependentes
			glbSQL = "SELECT Dependente.CdPessoa, CdDependente, nmPessoa, cdPessoaDependente, dtNascimento, tpSexo"
			glbSQL = glbSQL & " FROM Dependente, Pessoa"
			glbSQL = glbSQL & " WHERE Dependente.CdPessoa = " & snpProcesso("Pessoa").Value
			glbSQL = glbSQL & " and Dependente.cdPessoaDependente = Pessoa.cdPessoa"
			glbSQL = glbSQL & " ORDER BY Pessoa.dtNascimento DESC"
			
			If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, SnpDependente) = False Then
				'Já tratou o erro dentro da função supCreateDynaset
				Exit Function
			End If
			' With no dependents, 8 spaces are written in place of the dependent fields.
			If SnpDependente.EOF Then
				locRegistro = locRegistro & ""
				locRegistro = locRegistro & Space(8)
			End If
			Do While Not SnpDependente.EOF
				locContador = locContador + 1
				' The counter is raised before this test, so at most 10 dependents are written and
				' any older ones are left out.
				If locContador > 10 Then
					Exit Do
				End If
				locRegistro = locRegistro & Trim(SnpDependente("tpSexo").Value)
				locRegistro = locRegistro & Format6(SnpDependente("DtNascimento").Value, "YYYYMMDD")
				SnpDependente.MoveNext()
			Loop 
			SnpDependente.Close()
			
			' Removes CR, LF, backspace and tab characters so the record cannot break across lines
			' in the text file.
			TiraEnter()
			
			'***************************************************************************************
			' GERA O REGISTRO NO ARQUIVO TXT
			'***************************************************************************************
			FilePrintLine6(1, locRegistro)
			
Pula: 
			snpProcesso.MoveNext()
		Loop 
		
		' The chosen pay item is saved to the ini file after the loop, even when the run was
		' cancelled.
		Call GravaOpcoes()
		
		' Success is reported only when the loop was not cancelled.
		If locCancela = False Then
			GeraSYSALIAAtuarial = -1
		End If
		
	End Function
	''' <summary>
	''' Runs the whole generation for the Gera button. The checks run in order (screen fields, pay
	''' item, file name, civil-status mapping, path), and the first failure stops the run with a
	''' message.
	''' </summary>
	Private Sub GeraFuncionarios()
		'-------------------------------------------------------------------------------
		' Rotina de Geração do arquivo no formato TXT do SYSALIA Atuarial
		'-------------------------------------------------------------------------------
		If Not ValidaTela() Then Exit Sub
		If Not supCampoPreenchido(mskVerba) Then Exit Sub
		If Not supCampoPreenchido(txtNMArquivo) Then Exit Sub
		
		If funVerificaDePara() = False Then
			Call supSMsgBox("Processo cancelado. Existe funcionário com estado civil sem correspondente na tabela do Estado Civil Atuarial.", 48)
			Exit Sub
		End If
		
		'Verifica se a extensão do arquivo foi passada
		If InStr(1, txtNMArquivo.Text, ".txt", CompareMethod.Text) <= 0 Then
			txtNMArquivo.Text = txtNMArquivo.Text & ".txt"
		End If
		
		' Verifica se foi alterado o path e o nome do programa
		locnmDiretorio = " "
		locNmArquivo = " "
		' Scans backwards and, at each position x, looks for a backslash at or after x; the first
		' hit is the last backslash. Example: "C:\Dados\saida.txt" splits into "C:\Dados\" and
		' "saida.txt".
		For x = Len6(txtNMArquivo.Text) To 1 Step -1
			If InStr(x, txtNMArquivo.Text, "\") > 0 Then
				locnmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(x, txtNMArquivo.Text, "\"))
				locNmArquivo = Mid(txtNMArquivo.Text, Len6(locnmDiretorio) + 1, Len6(txtNMArquivo.Text))
				Exit For
			End If
		Next x
		If InStr(1, locNmArquivo, ".txt", CompareMethod.Text) <= 0 Then
			locNmArquivo = locNmArquivo & ".txt"
		End If
		
		' A name shorter than 5 characters holds nothing beyond ".txt": ".txt" alone has length 4
		' and is rejected.
		If Len6(locNmArquivo) < 5 Then
			Call supSMsgBox(("Nome do arquivo não informado!"), 48)
			Call supVoltaCampo(txtNMArquivo)
			Exit Sub
		End If
		
		' The directory part must exist as a folder before anything is written.
		If Dir6(locnmDiretorio, FileAttribute.Directory) = vbNullString Then
			Call supSMsgBox(("O caminho informado é inválido!"), 48)
			supVoltaCampo(txtNMArquivo)
			Exit Sub
		End If
		pnlAviso.Caption = "Aguarde... Gerando Arquivo "
		pnlAviso.Visible = True
		cmdCancelaProcesso.Visible = True
		' The button bar is disabled so no second run or clear can start while the loop runs;
		' every exit path below turns it back on.
		sbbButtonBar.Enabled = False
		Call supVoltaCampo(cmdCancelaProcesso)
		locCancela = False
		locNroArquivo = AbreArquivo(locTxtNomeArq)
		pnlAviso.Caption = "Aguarde... Gerando Ativos."
		' A 0 result without cancel shows the error and jumps to cleanup; a cancelled run skips
		' the message here and reaches cleanup through the check below.
		If GeraSYSALIAAtuarial() = False Then
			If locCancela = False Then
				Call supSMsgBox(("Ocorreu erro na geração do SYSALIA Atuarial!" & vbCr & "Processo cancelado!"), 48)
				GoTo SaidaLimpar
			End If
		End If
		'Fecha arquivo
		FileClose6(locNroArquivo)
		
		'Se o processo foi cancelado acusa o erro
		If locCancela Then
			GoTo SaidaLimpar
		Else
			pnlAviso.Visible = False
			cmdCancelaProcesso.Visible = False
			
			If locSelecionou Then
				Call snpProcesso.Close()
			End If
			sbbButtonBar.ButtonEnabled("Gera") = True
			
			' Answering Yes opens the generated file in the report viewer before the form is
			' cleared.
			If supFMsgBox(("Processo concluído. Deseja visualizar o arquivo?"), 36, 0) = MsgBoxResult.Yes Then
				'Arquivo de Destino (Disco)
				glbNomeArquivoDisco = Trim(txtNMArquivo.Text)
				Call supVisualizacaoRelatorio(True, glbNomeArquivoDisco)
				Call SetFocus()
				Call DoEvents6()
			End If
			
			Call supLimpaForm(Me)
			sbbButtonBar.Enabled = True
			
			' The temporary work table exists only when its name differs from "Funcionario".
			If locTabelaWork <> "Funcionario" Then
				' Deleta a Work criada
				Call subTabWorkFuncionarioDelecao(locTabelaWork)
			End If
			
			Exit Sub
		End If
		
' Shared exit for failure and cancel: it closes the file, restores the controls, deletes the
' partial output file and drops any work table.
SaidaLimpar: 
		
		'Fecha arquivo
		FileClose6(locNroArquivo)
		If locSelecionou Then
			Call snpProcesso.Close()
		End If
		pnlAviso.Visible = False
		cmdCancelaProcesso.Visible = False
		sbbButtonBar.Enabled = True
		'Apaga arquivo de trabalho
		locTxtNomeArq = ""
		' Errors are ignored from here on, so a file that was never created does not stop the rest
		' of the cleanup.
		On Error Resume Next
		Kill(locNmArquivo)
		
		If locTabelaWork <> "Funcionario" Then
			' Deleta a Work criada
			Call subTabWorkFuncionarioDelecao(locTabelaWork)
		End If
		
		Call supLimpaForm(Me)
	End Sub
	
	Private Sub mskVerba_ButtonClick() Handles mskVerba.ButtonClick
		'-----------------------------------------------------------------------------------
		' Consulta a verba com base na descrição
		'-----------------------------------------------------------------------------------
		On Error GoTo Erro_mskVerba_ButtonClick
		
		' configuração de plataforma
		If glbPlataforma = 1 Then
			glbConnect = ""
			glbNomeDatabase = glbDatabaseEmpresa.Name
		Else
			glbNomeDatabase = ""
			glbConnect = glbDatabaseEmpresaODBC.Connect
		End If
		
		' dados da consulta
		glbTituloConsulta = "Verba Base Contribuição SYSALIA"
		glbNomeTabela = "Verba"
		glbCampo = "[cdVerba]" & "[dsVerba]"
		glbNomeColunas = "[Código] [Descrição]"
		glbRetorno = "cdVerba"
		
		' SQL
		glbSQL = "Select * from Verba "
		glbSQL = glbSQL & " ORDER BY cdVerba"
		
		Call supConsultaTabela("", Nothing)
		Call supVoltaCampo(mskVerba)
		
		' glbItemSelect holds the chosen code after the lookup; when it is empty the current value
		' is kept.
		If glbItemSelect <> "" Then
			mskVerba.Text = CStr(glbItemSelect)
			lbldsVerba.Caption = BuscaDescricao("Verba", mskVerba.Text, "cdVerba", "dsVerba", "")
			SendKeys("TAB", False)
		End If
		Screen6.MousePointer = vbDefault
		
		Exit Sub
		
Erro_mskVerba_ButtonClick: 
		
		Call supTrataErro(Err, vbNullString)
		
	End Sub
	
	
	Private Sub mskVerba_Leave() Handles mskVerba.Leave
		'Fluxo principal
		'Verifica se o campo está preenchido
		On Error GoTo Erro_mskVerba_Leave
		
		If Not supValidaCampo(mskVerba) Then Exit Sub
		
		If Not supCampoPreenchido(mskVerba) Then Exit Sub
		
		' An empty description means the code does not exist in Verba, so the field is cleared and
		' focus returns to it.
		lbldsVerba.Caption = BuscaDescricao("Verba", mskVerba.Text, "cdVerba", "dsVerba", "")
		If lbldsVerba.Caption = "" Then
			Call supSMsgBox(("Código da verba inválido!"), 48)
			mskVerba.Text = ""
			supVoltaCampo(mskVerba)
		End If
		
		Exit Sub
		
Erro_mskVerba_Leave: 
		
		Call supTrataErro(Err, vbNullString)
		
	End Sub
	
	Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
		'Rotina de controle da ButtonBar
		Try
			' Maps button-bar events to handlers: "Seleciona" opens the employee selection and
			' "Gera" runs the generation.
			Select Case parEvento
				Case "Seleciona"
					cmdSeleciona_Click()
				Case "Gera"
					GeraFuncionarios()
			End Select
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
		End Try
	End Sub
	
	Private Sub cmdCancela_Click()
		On Error GoTo Erro_cmdCancela_Click
		
		' Sets the same cancel flag that the generation loop polls.
		locCancela = True
		
		Exit Sub
		
Erro_cmdCancela_Click: 
		
		Call supTrataErro(Err, vbNullString)
		
	End Sub
	
	Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
		'---------------------------------------------------------------------------------------------------------------------------------
		' Evento de Click do botão CancelaProcesso
		'---------------------------------------------------------------------------------------------------------------------------------
		On Error GoTo LbErro
		
		' Asks for confirmation first; answering No resets the flag, even if Esc had set it
		' earlier.
		If supFMsgBox(("M0001 - Confirma o cancelamento?"), 36, 0) = MsgBoxResult.Yes Then
			locCancela = True
		Else
			locCancela = False
		End If
		
		Exit Sub
		
LbErro: 
		Call supTrataErro(Err, vbNullString)
		
	End Sub
	
	
	Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove
		'---------------------------------------------------------------------------------------------------------------------------------
		' Evento de Mouse Move do cmdCancelaProcesso
		'---------------------------------------------------------------------------------------------------------------------------------
		On Error GoTo LbErro
		
		Screen6.MousePointer = vbDefault
		
		Exit Sub
		
LbErro: 
		Call supTrataErro(Err, vbNullString)
		
	End Sub
	
	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		'-----------------------------------------------------------------------------------------------
		' Limpa campos da tela
		'_______________________________________________________________________________________________
		Try
			
			Call LimpaFormNovo(Me)
			' After clearing, the competence is shown again from the last selection and kept
			' read-only, since it can only change through the selection screen.
			mskdtCompetencia.Text = Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
			mskdtCompetencia.Enabled = False
			cboTipoCalculo.ListIndex = 0
			Call TesteTpCalculo()
			
			LocTotalReg = 0
			sbbButtonBar.Enabled = True
			
			cboSeqHabilitacao.Clear()
			
			'Arquivo Destino
			locTxtNomeArq = ""
			txtNMArquivo.Text = ""
			
			Call supVoltaCampo(cboTipoCalculo)
			
		Catch ex As Exception
			supTrataErro(Err, vbNullString)
		End Try
		
	End Sub
	
	''' <summary>
	''' Saves the pay-item code under section "Parametros", key "Verba", in GPIPERGSAtuarial.ini in
	''' the application folder; LerOpcoes reads the same key back.
	''' </summary>
	Private Sub GravaOpcoes()
		
		Dim locArq As String
		Dim locChave As String
		Dim locArqsetup As String
		Dim locRetorno As Short
		
		'GRAVA O VALOR DE OPÇÕES DO USUÁRIO
		'Chaveia arquivo setup
		locArq = VB6Methods.App6.Path & If(Microsoft.VisualBasic.Strings.Right(VBLibrary.VB6Methods.App6.Path, 1) = "\", "", "\") & "GPIPERGSAtuarial.ini"
		locArqsetup = glbPathDatabase & If(Microsoft.VisualBasic.Strings.Right(glbPathDatabase, 1) = "\", "", "\") & "GPIPERGSAtuarial.ini"
		
		'Seção
		locChave = "Parametros"
		'Verba
		locRetorno = WritePrivateProfileString(locChave, "Verba", mskVerba.Text, locArq)
		
	End Sub
	
	''' <summary>
	''' Configures which options frmSeleciona shows, opens it, then copies the chosen start date
	''' into the competence field as mm/yyyy.
	''' </summary>
	Private Sub cmdSeleciona_Click()
		'-------------------------------------------------------------------------------
		'Função que define qual argumento será utilizado, de acordo com a seleção que
		' o usuário realizou.
		'-------------------------------------------------------------------------------
		On Error GoTo LabelErro
		
		' visibilidade dos componentes nesta tela de seleção
		dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N" ' mostra ou não o 'funcionários que' 'pendentes' 'demitidos, ...'
		dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S" ' mostra ou não a INCLUSÃO do funcionários Demitidos
		
		dadosSelecaoFuncionario.inMostraCedencia.Value = "N" ' mostra ou não a opção 'com cedência'
		dadosSelecaoFuncionario.inMostraFuncao.Value = "N" ' mostra ou não a opção 'para função'
		dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N" ' mostra ou não o 'ás outras telas'
		
		' selecionando data referência na seleção
		dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N" ' desabilita 'data ate'
		
		GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
		mskdtCompetencia.Text = Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy")
		locDtCompetencia = "01/" & mskdtCompetencia.FormattedText
		
		Exit Sub
		
LabelErro: 
		
		Call supTrataErro(Err, vbNullString)
		
	End Sub
	
	''' <summary>
	''' Returns -1 when the competence is valid and 0 otherwise. "13/2020" fails the month check,
	''' and a year after the current year fails the last check.
	''' </summary>
	Private Function ConsisteData(ByVal ParNomeCampo As String) As Short
		'----------------------------------------------------------------------------------------------------------
		'    Consistir o preenchimento de campos de data.
		'----------------------------------------------------------------------------------------------------------
		ConsisteData = -1
		' The field holds only mm/yyyy, so day 01 is added before the date test.
		If Not IsDate6("01/" & mskdtCompetencia.FormattedText) Then
			Call supSMsgBox("Data de referência inválida!", 48)
			ConsisteData = 0
			supVoltaCampo(sbbButtonBar)
			Exit Function
		End If
		
		If Val(Mid(mskdtCompetencia.FormattedText, 1, 2)) > 12 Then
			Call supSMsgBox("Data de referência fora do limite!", 48)
			ConsisteData = 0
			supVoltaCampo(sbbButtonBar)
			Exit Function
		End If
		
		If Val(Mid(mskdtCompetencia.FormattedText, 4, 4)) > Year(Now) Then
			Call supSMsgBox("Ano de referência maior que ano corrente!", 48)
			ConsisteData = 0
			supVoltaCampo(sbbButtonBar)
			Exit Function
		End If
	End Function
	
	
	'---------------------------------------------------------------------------------------------------------------------------------
	'Evento de KeyDown do formulário
	'---------------------------------------------------------------------------------------------------------------------------------
	Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
		On Error GoTo LbErro
		
		' Esc cancels only while a progress caption is showing and no cancel is already pending.
		If KeyCode = System.Windows.Forms.Keys.Escape Then
			If pnlAviso.Caption <> "" And Not locCancela Then
				locCancela = True
			End If
		End If
		
		Exit Sub
LbErro: 
		Call supTrataErro(Err, vbNullString)
		
	End Sub
	
	
	Private Sub Form_Load()
		On Error GoTo LabelErro
		
		Screen6.MousePointer = vbHourglass
		
		Call ajustaPropriedadesPadrao(Me)
		
		locDtCompetencia = glbDtRef
		' The competence starts at the global reference date, and the selection's start date is
		' set to the same value below.
		mskdtCompetencia.Text = Format6(CDate6(glbDtRef), "mm/yyyy", 0, 0)
		
		' Carrega variáveis
		Call CarregaVariaveis()
		
		'Cria nome de tabela temporária
		LocNomeTabela = "TMP" & Format6(Timer6(), "000000", 0, 0)
		
		' DADOS INICIAIS DA SELEÇÃO
		dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N" ' mostra 'funcionários que' 'pendentes' 'demitidos, ...'
		dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S" ' mostra 'incluindo demitidos'
		dadosSelecaoFuncionario.inMostraCedencia.Value = "N" ' mostra a opção 'com cedência'
		dadosSelecaoFuncionario.inMostraFuncao.Value = "N" ' mostra a opção 'para função'
		dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N" ' mostra 'ás outras telas'
		dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N" ' desabilita 'data ate'
		dadosSelecaoFuncionario.dtDe = glbDtRef
		Screen6.MousePointer = vbDefault
		
		Exit Sub
LabelErro: 
		Call supTrataErro(Err, vbNullString)
		
	End Sub
	Private Sub LerOpcoes()
		Dim locRetorno As Short
		Dim locChave As String
		Dim locArq As String
		Dim locArqsetup As String
		Dim locValor As String
		
		' The buffer is filled with 128 spaces because the API writes into it. The return value is
		' the number of characters copied, so only that prefix is read.
		locValor = Space(128)
		locArq = VB6Methods.App6.Path & If(Microsoft.VisualBasic.Strings.Right(VBLibrary.VB6Methods.App6.Path, 1) = "\", "", "\") & "GPIPERGSAtuarial.ini"
		locArqsetup = glbPathDatabase & If(Microsoft.VisualBasic.Strings.Right(glbPathDatabase, 1) = "\", "", "\") & "GPIPERGSAtuarial.ini"
		
		locChave = "Parametros"
		
		locRetorno = GetPrivateProfileString(locChave, "Verba", "", locValor, 128, locArq)
		If locRetorno > 0 Then
			' Val keeps only the leading number; a saved code with no description in Procuraverba
			' leaves the field empty.
			mskVerba.Text = Val(Microsoft.VisualBasic.Strings.Left(locValor, locRetorno))
			lbldsVerba.Caption = Procuraverba(mskVerba.Text, "A")
			If lbldsVerba.Caption = "" Then
				mskVerba.Text = ""
				Exit Sub
			End If
		Else
			mskVerba.Text = ""
		End If
		
	End Sub
	Private Sub CarregaVariaveis()
		Dim Snp As DAORecordset
		' TIPO DE CALCULO
		glbSQL = "select * from TipoCalculo "
		glbSQL = glbSQL & " order by cdtipoCalculo DESC"
		If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpSnapShot, glbPlataforma, Snp) Then
			cboTipoCalculo.Clear()
			Do While Not Snp.EOF
				cboTipoCalculo.AddItem(Snp("dsTipoCalculo").Value)
				Snp.MoveNext()
			Loop 
			Snp.Close()
			
			If cboTipoCalculo.ListIndex = -1 Then
				cboTipoCalculo.ListIndex = 0
			End If
			Call TesteTpCalculo()
		End If
		
	End Sub
	
	''' <summary>
	''' Resolves the description in cboTipoCalculo to a code, using 9 when no row matches. It then
	''' lists the habilitation sequences for that type and competence, highest first, falling back
	''' to "1" when none exist, and selects the first entry.
	''' </summary>
	Private Sub TesteTpCalculo()
		Dim SnpTpCalculo As DAORecordset
		cboSeqHabilitacao.Clear()
		
		'Seleciona tp de cálculo
		glbSQL = "select * from TipoCalculo where DsTipoCalculo = '" & Replace(cboTipoCalculo.Text, "'", "''") & "'"
		If supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.snpSnapShot, glbPlataforma, SnpTpCalculo) Then
			If Not SnpTpCalculo.EOF Then
				locTpcalculo = SnpTpCalculo("cdTipoCalculo").Value
			Else
				locTpcalculo = 9
			End If
			SnpTpCalculo.Close()
			
			' seleção de dados - habilitação calculo
			glbSQL = "select distinct * from HabilitacaoCalculo "
			glbSQL = glbSQL & " where TpCalculo = " & locTpcalculo
			glbSQL = glbSQL & " AND dtCompetencia = #" & Format6(("01/" & mskdtCompetencia.FormattedText), "mm/dd/yyyy") & "#"
			glbSQL = glbSQL & " order by sqHabilitacao DESC"
			If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpParametro) Then
				If snpParametro.EOF Then
					cboSeqHabilitacao.AddItem("1")
				End If
				Do While Not snpParametro.EOF
					cboSeqHabilitacao.AddItem(snpParametro("sqHabilitacao").Value)
					snpParametro.MoveNext()
				Loop 
				
				snpParametro.Close()
				cboSeqHabilitacao.Enabled = True
				cboSeqHabilitacao.ListIndex = 0
			End If
			
		End If
		
	End Sub
	
	
	Private Sub Form_Unload(ByRef Cancel As Short)
		On Error Resume Next
		
		' Errors are ignored because TesteTpCalculo usually has already closed this recordset.
		Call snpParametro.Close()
		
	End Sub
	
	''' <summary>
	''' Maps accented Latin letters, ç, ñ, º and ª to plain letters and any other character outside
	''' printable ASCII 32 to 126 to a space, then uppercases the result: "São João" becomes "SAO
	''' JOAO".
	''' </summary>
	Private Function funTiraAcentuacao(ByVal pLinha As Object) As Object
		
		Dim Contador As Short
		Dim locChar As String
		Dim locString As String
		
		'Para cada caracter
		locString = ""
		locChar = ""
		For Contador = 1 To Len6(pLinha)
			On Error GoTo TratarErro
			On Error Resume Next
			locChar = Mid(pLinha, Contador, 1)
			Select Case locChar
				Case "á", "à", "â", "ä", "ã"
					locChar = "A"
				Case "Á", "À", "Â", "Ä", "Ã"
					locChar = "A"
				Case "é", "è", "ê", "ë"
					locChar = "E"
				Case "É", "È", "Ê", "Ë"
					locChar = "E"
				Case "í", "ì", "î", "ï"
					locChar = "I"
				Case "Í", "Ì", "Î", "Ï"
					locChar = "I"
				Case "ó", "ò", "ô", "ö", "õ"
					locChar = "O"
				Case "Ó", "Ò", "Ô", "Ö", "Õ"
					locChar = "O"
				Case "ú", "ù", "û", "ü"
					locChar = "U"
				Case "Ú", "Ù", "Û", "Ü"
					locChar = "U"
				Case "ý", "ÿ"
					locChar = "Y"
				Case "Ý"
					locChar = "Y"
				Case "ç"
					locChar = "C"
				Case "Ç"
					locChar = "C"
				Case "ñ"
					locChar = "N"
				Case "Ñ"
					locChar = "N"
				Case "º"
					locChar = "O"
				Case "ª"
					locChar = "A"
				Case Else
					
					If Asc(locChar) > 31 And Asc(locChar) < 127 Then
						locChar = locChar
					Else
						locChar = " "
					End If
			End Select
			locString = locString & locChar
		Next Contador
		funTiraAcentuacao = UCase(locString)
		
Final: 
		' Final normal da rotina
		Exit Function
TratarErro: 
		supSMsgBox("Ocorreu um erro na conversão da acentuação!", 16)
		
		
	End Function
	
	''' <summary>
	''' Returns -1 when a file was chosen, 0 when the dialog was cancelled or raised an error, or
	''' when a Save dialog (Action greater than 1) names a file that does not exist yet.
	''' </summary>
	Private Function Seleciona_Arquivo(ByVal pFlags As Object, ByVal pDefaultExt As Object, ByVal pFilename As Object, ByVal pDialogTitle As Object, ByVal pFilterIndex As Object, ByVal pFilter As Object, ByVal pAction As Object) As Short
		'
		'Função que chama o programa para seleção dos arquivos
		'
		' pFlags..........: Flags do Controle
		' pDefaultExt.....: Extensão Padrão
		' pFilename.......: Nome do Arquivo Inicial
		' pDialogTitle....: Titulo para a Janela
		' pFilterIndex....: Valor Inicial do Filtro
		' pFilter.........: String contendo os possíveis filtros
		' pAction.........: Tipo de Ação (vide helpcontext - controle CommonDialog)
		'
		' Retorno - Seleção do Arquivo
		'
		Seleciona_Arquivo = -1
		
GetArquivo: 
		
		'Passando parâmetro para controle
		On Error Resume Next
		' With CancelError on, pressing Cancel raises an error, and On Error Resume Next turns it
		' into a non-zero Err.Number checked below.
		cmd.CancelError = True
		cmd.Flags = pFlags
		cmd.DefaultExt = pDefaultExt
		cmd.Filename = pFilename
		cmd.DialogTitle = pDialogTitle
		cmd.FilterIndex = pFilterIndex
		cmd.Filter = pFilter
		cmd.InitDir = glbPathDatabase & "\" & Format6(glbCdEmpresa, "0000")
		cmd.Action = pAction
		
		If Err.Number <> 0 Then
			Seleciona_Arquivo = 0
			Exit Function
		End If
		
		If cmd.Filename = "" Then
			Seleciona_Arquivo = False
			Exit Function
		End If
		
		' A name without the default extension shows a warning and reopens the dialog, repeating
		' until a matching name or a cancel.
		If InStr(1, cmd.Filename, pDefaultExt, CompareMethod.Text) <= 0 Then
			Call supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt & "!", 48)
			'Chamando rotina com arquivo novo
			GoTo GetArquivo
		End If
		
		'Testando se arquivo já existe
		On Error Resume Next
		If pAction > 1 Then
			If Dir6(cmd.Filename, FileAttribute.Normal) = "" Then
				Seleciona_Arquivo = 0
			End If
		End If
		
	End Function
	''' <summary>
	''' Rebuilds locRegistro character by character, leaving out CR, LF, backspace and tab
	''' characters.
	''' </summary>
	Private Sub TiraEnter()
		Dim I As Short
		Dim locCaracter As String = ""
		For I = 1 To Len6(locRegistro)
			If Not (Mid(locRegistro, I, 1) = vbCr Or Mid(locRegistro, I, 1) = vbLf Or Mid(locRegistro, I, 1) = vbBack Or Mid(locRegistro, I, 1) = vbTab) Then
				locCaracter = locCaracter & Mid(locRegistro, I, 1)
			End If
		Next I
		locRegistro = locCaracter
	End Sub
	
	''' <summary>
	''' Returns -1 only when the competence passes ConsisteData and both the calculation type and
	''' the habilitation sequence are filled in; otherwise it returns 0.
	''' </summary>
	Private Function ValidaTela() As Short
		'VERIFICA SE A TELA FOI PREENCHIDA CORRETAMENTE
		
		ValidaTela = 0
		
		' With LocTemErro at its default 0, this branch runs when ConsisteData returns -1.
		If LocTemErro <> ConsisteData("MskDtCompetencia") Then
			locDtCompetencia = CDate6("01/" & mskdtCompetencia.FormattedText)
			If supCampoPreenchido(cboTipoCalculo) Then
				If supCampoPreenchido(cboSeqHabilitacao) Then
					ValidaTela = -1
				End If
			End If
		End If
		
	End Function
	
	Private Sub txtNMArquivo_ButtonClick() Handles txtNMArquivo.ButtonClick
		On Error GoTo LbErro
		Dim I As Short
		Dim Flags As Integer
		Dim DefaultExt As String
		Dim fileName As String
		Dim DialogTitle As String
		Dim FilterIndex As Short
		Dim Filter As String
		Dim Action As Short
		Dim locDiretorio As String
		locDiretorio = ""
		locnmDiretorio = ""
		locNmArquivo = ""
		
		'Liberando o desktop
		DoEvents6()
		'Arquivo de Destino (Disco)
		'   Configurações
		Flags = 2048 'OFN_NOCHANGEDIR - Não muda o diretório
		DefaultExt = "TXT"
		fileName = locTxtNomeArq & "txt"
		DialogTitle = "Nome do Arquivo Sysalia Atuarial  "
		FilterIndex = 1
		Filter = "SYSALIA Atuarial (*.TXT)"
		Action = 1
		
		' After a file is chosen, the full name is split at the last backslash, ".txt" is added to
		' the name part if missing, and the path is rebuilt with exactly one separator.
		If Seleciona_Arquivo(Flags, DefaultExt, fileName, DialogTitle, FilterIndex, Filter, Action) Then
			txtNMArquivo.Text = cmd.Filename
			locnmDiretorio = " "
			locNmArquivo = " "
			For I = Len6(txtNMArquivo.Text) To 1 Step -1
				If InStr(I, txtNMArquivo.Text, "\") > 0 Then
					locnmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(I, txtNMArquivo.Text, "\"))
					locNmArquivo = Mid(txtNMArquivo.Text, Len6(locnmDiretorio) + 1, Len6(txtNMArquivo.Text))
					Exit For
				End If
			Next I
			locTxtNomeArq = locNmArquivo
			' A name without a backslash takes the current directory as its folder.
			If Trim(locnmDiretorio) = "" Then locnmDiretorio = CurDir6()
			If InStr(1, locTxtNomeArq, ".txt", CompareMethod.Text) <= 0 Then
				locTxtNomeArq = locTxtNomeArq & ".txt"
			End If
			' Montar o nome completo com caminho mais o nome do arquivo
			If Microsoft.VisualBasic.Strings.Right(locnmDiretorio, 1) = "\" Then
				txtNMArquivo.Text = locnmDiretorio & Trim(locTxtNomeArq)
			Else
				txtNMArquivo.Text = locnmDiretorio & "\" & Trim(locTxtNomeArq)
			End If
		End If
		
		Call supVoltaCampo(sbbButtonBar)
		' The Gera button is enabled after the dialog whether or not a file was picked.
		sbbButtonBar.ButtonEnabled("Gera") = True
		
		Exit Sub
		
LbErro: 
		Call supTrataErro(Err, vbNullString)
	End Sub
	
	Private Sub txtnmArquivo_Enter() Handles txtNMArquivo.Enter
		'---------------------------------------------------------------------------------------------------------------------------------
		' Evento de Enter do txtMask do Arquivo de Destino
		'---------------------------------------------------------------------------------------------------------------------------------
		On Error GoTo LbErro
		' Every time the field gets focus the text is reset to SYSALIA_Atuarial.txt inside the last
		' chosen directory, or the current directory when none is set.
		locTxtNomeArq = "SYSALIA_Atuarial"
		' Every time the field gets focus the text is reset to SYSALIA_Atuarial.txt inside the
		' last chosen directory, or the current directory when none is set.
		If Trim(locTxtNomeArq) = "" Then Exit Sub
		If InStr(1, locTxtNomeArq, ".txt", CompareMethod.Text) <= 0 Then
			locTxtNomeArq = locTxtNomeArq & ".txt"
		End If
		' Caso o nome do diretório não seja passado capturar o default
		If locnmDiretorio = "" Then locnmDiretorio = CurDir6("")
		
		If Microsoft.VisualBasic.Strings.Right(locnmDiretorio, 1) = "\" Then
			txtNMArquivo.Text = locnmDiretorio & Trim(locTxtNomeArq)
		Else
			txtNMArquivo.Text = locnmDiretorio & "\" & Trim(locTxtNomeArq)
		End If
		Exit Sub
LbErro: 
		Call supTrataErro(Err, vbNullString)
		
	End Sub
	
	
	'---------------------------------------------------------------------------------------------------------------------------------
	' Evento de Leave do txtMask do Arquivo de Destino
	'---------------------------------------------------------------------------------------------------------------------------------
	Private Sub txtNMArquivo_Leave() Handles txtNMArquivo.Leave
		On Error GoTo LbErro
		If Not supValidaCampo(txtNMArquivo) Then Exit Sub
		
		If Not supCampoPreenchido(txtNMArquivo) Then Exit Sub
		
		If InStr(1, txtNMArquivo.Text, ".txt", CompareMethod.Text) <= 0 Then
			txtNMArquivo.Text = txtNMArquivo.Text & ".txt"
		End If
		
		locnmDiretorio = " "
		locNmArquivo = " "
		' Splits at the last backslash using the same backward scan as GeraFuncionarios; without
		' any backslash both parts stay as a single space.
		For x = Len6(txtNMArquivo.Text) To 1 Step -1
			If InStr(x, txtNMArquivo.Text, "\") > 0 Then
				locnmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(x, txtNMArquivo.Text, "\"))
				locNmArquivo = Mid(txtNMArquivo.Text, Len6(locnmDiretorio) + 1, Len6(txtNMArquivo.Text))
				Exit For
			End If
		Next x
		
		'Caso tenha passado um nome completo com arquivo como subdiretório
		If Trim(locNmArquivo) = "" Then
			For x = Len6(txtNMArquivo.Text) To 1 Step -1
				If InStr(x, txtNMArquivo.Text, ".") > 0 Then
					locnmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(x, txtNMArquivo.Text, "\"))
					locNmArquivo = Mid(txtNMArquivo.Text, Len6(locnmDiretorio) + 1, Len6(txtNMArquivo.Text))
					Exit For
				End If
			Next x
		End If
		
		If InStr(1, locNmArquivo, ".txt", CompareMethod.Text) <= 0 Then
			locNmArquivo = locNmArquivo & ".txt"
		End If
		
		If Len6(locNmArquivo) < 5 Then
			Call supSMsgBox(("Nome do arquivo não informado."), 16)
			supVoltaCampo(txtNMArquivo)
			Exit Sub
		End If
		
		locTxtNomeArq = locNmArquivo
		
		If Trim(locnmDiretorio) = "" Then
			Call supSMsgBox(("O caminho informado é inválido."), 16)
			supVoltaCampo(txtNMArquivo)
			Exit Sub
		End If
		' The folder must exist on disk; otherwise focus returns to the field with an error.
		If Dir6(locnmDiretorio, FileAttribute.Directory) = vbNullString Then
			Call supSMsgBox(("O caminho informado é inválido."), 16)
			supVoltaCampo(txtNMArquivo)
			Exit Sub
		End If
		
		Call supVoltaCampo(sbbButtonBar)
		
		Exit Sub
LbErro: 
		Call supTrataErro(Err, vbNullString)
		
	End Sub
	
	
End Class
#End Region
