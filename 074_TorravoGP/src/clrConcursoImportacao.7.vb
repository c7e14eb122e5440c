' Part of the contest-import screen controller. It writes a fixed-width classification text file
' built from the first contest/cargo row and from people who have a rescission date. It also
' handles the import form's events: validating the combos when they lose focus, enabling the field
' separator and the header-line checkbox according to the format type, toggling checkboxes with
' Enter, focusing a field per tab, picking the integration file and dispatching button-bar events.
' The handlers share the controls declared at the end of the class.
Option Strict Off
Option Explicit On

Imports System
Imports System.Windows.Forms
Imports System.Data.Odbc
Imports GP.DAO
Imports VBLibrary
Imports SUControls
Imports SULibrary
Imports GP.Dominio
Imports GP.Comum

Partial Public Class clrConcursoImportacao
	Inherits SULibrary.SUControlador

	
	''' <summary>
	''' Writes one line per candidate into Classificacao.txt in the company directory. Contest,
	''' cargo and function come from a single contest row, so every line repeats them. Only the
	''' sequence number, points, name, CPF and identity vary, plus a random registration number.
	''' </summary>
	Private Sub zzzGeraArquivoClassificacao()
		Dim pArquivoClassificacao As Short
		Dim lnBase As String
		Dim qryConcurso As VBLibrary.DAORecordset
		Dim qryCandidato As VBLibrary.DAORecordset
		Dim lnNR As Short
		
		lnBase = ""
		
		' TOP 1 with ORDER BY G.CDCARGO takes the cargo with the lowest code. The LEFT JOIN keeps
		' a cargo without a linked function, leaving cdFuncao null.
		If Not supConsultaSQL("SELECT TOP 1 * 
                                  FROM CONC_Concurso C INNER JOIN CONC_Cargo G   ON (G.cdTipoConcurso = C.cdTipoConcurso AND G.cdNroAno = C.cdNroAno)
                                                        LEFT JOIN CargoFuncao CF ON (CF.ID = G.ID_CARGOFUNCAO)
                              ORDER BY G.CDCARGO", 0, glbDatabaseEmpresaODBC, qryConcurso) Then
			Exit Sub
		End If
		
		' Stops before the output file is opened, so no empty file is created. Style 48 shows a
		' warning icon.
		If qryConcurso.EOF Then
			Call supSMsgBox("Cadastre um Concurso.", 48)
			Exit Sub
		End If
		
		' Obtem candidatos da base GP
		If Not supConsultaSQL("SELECT TOP 100 nrCpf , nrIdentidade , F.cdMatricula , nmPessoa, P.NrIdentidade
                    FROM Pessoa P LEFT JOIN Funcionario F 
                                         ON (F.CdPessoa = P.CdPessoa)
                   WHERE F.dtRescisao IS NOT NULL
                ORDER BY nmPessoa", 0, glbDatabaseEmpresaODBC, qryCandidato) Then
			Exit Sub
		End If
		
		' FileOpen6 in Output mode overwrites any existing Classificacao.txt.
		pArquivoClassificacao = VB6FileMethods.FreeFile6()
		
		VB6FileMethods.FileOpen6(pArquivoClassificacao, RetornaDiretorioEmpresa() & "\Classificacao.txt", OpenMode.Output)
		
		lnNR = 0
		Do While Not qryCandidato.EOF
			lnBase = ""
			
			lnBase = lnBase & "0" ' Reservado
			
			' The "#" mask drops leading zeros and the second format pads to 8 digits, so a value
			' of 12 becomes "00000012". Cargo and CPF use the same two-step pattern at their own
			' widths.
			lnBase = lnBase & VB6Methods.Format6(VB6Methods.Format6(qryConcurso("cdNroAno").Value, "########"), "00000000") ' Concurso
			
			lnBase = lnBase & VB6Methods.Format6(VB6Methods.Format6(qryConcurso("cdCargo").Value, "####"), "0000") ' Cargo
			
			Dim numRnd As Double
			' Rnd() is below 1, so the value lies between 1 and 9999999999. It is then zero-padded
			' to 15 digits.
			numRnd = Fix(9999999999.0 * Rnd() + 1)
			lnBase = lnBase & VB6Methods.Format6(VB6Methods.Format6(numRnd, "###############"), "000000000000000") ' Inscrição
			
			lnNR = lnNR + 1
			
			lnBase = lnBase & VB6Methods.Format6(VB6Methods.Format6(lnNR, "########"), "00000000") ' Número de Pontuação
			
			Dim vTotalPontos As Double
			vTotalPontos = 99.9999 - (lnNR * 0.2)
			' The "@" placeholders right-align the text in 8 characters, so "99.7999" is written
			' as " 99.7999".
			lnBase = lnBase & VB6Methods.Format6(VB6Methods.Format6(vTotalPontos, "00.0000"), "@@@@@@@@") ' Totoal de Pontos
			
			' Pads the name to 100 characters so the fields after it keep fixed offsets.
			lnBase &= qryCandidato("nmPessoa").Value & Space(100 - VB6Methods.Len6(CStr(qryCandidato("nmPessoa").Value)))
			
			lnBase = lnBase & "0" ' ID Pessoa
			
			lnBase = lnBase & VB6Methods.Format6(VB6Methods.Format6(qryCandidato("nrCPF").Value, "###########"), "00000000000") ' CPF
			
			lnBase = lnBase & Space(200) ' Espaço Reservado
			
			lnBase = lnBase & "0" ' Tipo Candidato
			lnBase = lnBase & "0" ' Candidato Portador de Necessidade Especial
			lnBase = lnBase & "0" ' Estado Impressão Etiqueta de Pontuação
			
			' A null function code, from a cargo with no linked function, is written as "00000".
			lnBase = lnBase & VB6Methods.Format6(If(IsNull(qryConcurso("cdFuncao").Value), 0, qryConcurso("cdFuncao").Value), "00000") ' ID de Função
			
			' All six date fields are today's date in dd/mm/yyyy.
			lnBase = lnBase & VB6Methods.Format6(Today, "dd/mm/yyyy") ' Data de Opção
			lnBase = lnBase & VB6Methods.Format6(Today, "dd/mm/yyyy") ' Data de Opção 2
			lnBase = lnBase & VB6Methods.Format6(Today, "dd/mm/yyyy") ' Data da Solicitação de Nomeaçao
			lnBase = lnBase & VB6Methods.Format6(Today, "dd/mm/yyyy") ' Data da Posse
			lnBase = lnBase & VB6Methods.Format6(Today, "dd/mm/yyyy") ' Data da Nomeação
			lnBase = lnBase & VB6Methods.Format6(Today, "dd/mm/yyyy") ' Data de Admissão
			
			' The identity is appended unpadded at the end, so line lengths can differ.
			lnBase = lnBase & qryCandidato("NrIdentidade").Value
			
			VB6FileMethods.FilePrintLine6(pArquivoClassificacao, lnBase)
			
			qryCandidato.MoveNext()
		Loop 
		
		VB6FileMethods.FileClose6(pArquivoClassificacao)
		
		qryCandidato.Close()
		qryConcurso.Close()
	End Sub
	
	
	''' <summary>
	''' Leaving the combo runs the field validation first and then the required-field check. Any
	''' exception goes to supTrataErro.
	''' </summary>
	Public Sub cboFormatoDataO_Leave()
		
		Try
			
			If Not supValidaCampo(cboFormatoDataO) Then
				
				Exit Sub
			End If
			
			If Not supCampoPreenchido(cboFormatoDataO) Then
				
				Exit Sub
			End If
			
		Catch ex As Exception
			
			Call supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	
	Public Sub cboTabela_Leave()
		
		Try
			
			If Not supValidaCampo(cboTabela) Then
				
				Exit Sub
			End If
			
			If Not supCampoPreenchido(cboTabela) Then
				
				Exit Sub
			End If
			
		Catch ex As Exception
			
			Call supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	
	''' <summary>
	''' Change and Click clear the separator and enable it only for the first format option, list
	''' index 0.
	''' </summary>
	Public Sub cboTipoFormatacao_Change()
		
		Try
			
			txtSeparadorCampo.Clear()
			txtSeparadorCampo.Enabled = False
			
			If cboTipoFormatacao.ListIndex = 0 Then
				
				txtSeparadorCampo.Enabled = True
			End If
			
		Catch ex As Exception
			
			Call supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	
	Public Sub cboTipoFormatacao_Click()
		
		Try
			
			txtSeparadorCampo.Clear()
			txtSeparadorCampo.Enabled = False
			
			If cboTipoFormatacao.ListIndex = 0 Then
				
				txtSeparadorCampo.Enabled = True
			End If
			
		Catch ex As Exception
			
			Call supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	
	Public Sub cboTipoFormatacao_Leave()
		
		Try
			
			If Not supValidaCampo(cboTipoFormatacao) Then
				
				Exit Sub
			End If
			
			If Not supCampoPreenchido(cboTipoFormatacao) Then
				
				Exit Sub
			End If
			
			chkNmCamposPrimeiraLinha.Enabled = True
			
			' Se Fixo  não temos Nomes de Campos na Priemira Linha
			If cboTipoFormatacao.ListIndex = 1 Then
				chkNmCamposPrimeiraLinha.Enabled = False
				chkNmCamposPrimeiraLinha.Value = 0
				txtSeparadorCampo.Enabled = False
				lblComumi2.Enabled = False
			Else
				txtSeparadorCampo.Enabled = True
				lblComumi2.Enabled = True
			End If
			
		Catch ex As Exception
			
			Call supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	
	Public Sub chkAno4Digitos_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
		
		Try
			
			' Enter flips the checkbox between 1 and 0, so it can be toggled from the keyboard.
			If KeyCode = Keys.Return Then chkAno4Digitos.Value = If(chkAno4Digitos.Value = 1, 0, 1)
			
		Catch ex As Exception
			
			Call supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	
	Public Sub chkNmCamposPrimeiraLinha_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
		
		Try
			
			If KeyCode = Keys.Return Then chkNmCamposPrimeiraLinha.Value = If(chkNmCamposPrimeiraLinha.Value = 1, 0, 1)
			
		Catch ex As Exception
			
			Call supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	
	Public Sub picPrincipal_Click(ByRef PreviousTab As Short)
		
		Try
			
			' Focuses the main control of the selected tab, but only if it is enabled.
			Select Case picPrincipal.Tab
				Case 0
					
					If txtNMArquivoIntegracao.Enabled Then Call supVoltaCampo(txtNMArquivoIntegracao)
					
				Case 1
					
					If tgrTabelaDB.Enabled Then Call supVoltaCampo(tgrTabelaDB)
					
			End Select
			
		Catch ex As Exception
			
			Call supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	
	Public Sub txtNMArquivoIntegracao_ButtonClick()
		
		Dim pExtensao As String
		Dim pTipoArquivo As String
		Dim pTitulo As String
		Dim pNrFiltro As Short
		Dim pFiltro As String
		
		Try
			
			pExtensao = "TXT"
			pTipoArquivo = "*.TXT"
			pTitulo = "Nome do Arquivo de Integração"
			pNrFiltro = 1
			pFiltro = "Arquivo de Integração (*.TXT)"
			
			If supAmbienteDesktop() Then
				' Outside a desktop environment no dialog is shown and the text stays as it was.
				' When selection fails the field is cleared. On success the name is read from cmd
				' through a late-bound FileName call.
				If Not Seleciona_Arquivo(2048, pExtensao, pTipoArquivo, pTitulo, pNrFiltro, pFiltro, 1) Then
					
					txtNMArquivoIntegracao.Clear()
				Else
					txtNMArquivoIntegracao.Text = CObj(cmd).FileName
				End If
			End If
			
			Call supVoltaCampo(txtNMArquivoIntegracao)
			
		Catch ex As Exception
			
			Call supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	
	Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
		
		Try
			
			' Only "Campos" and "Importa" are handled. Any other event name does nothing.
			Select Case parEvento
				
				Case "Campos"
					GradeCampos()
				Case "Importa"
					Call Executa()
					
			End Select
			
		Catch ex As Exception
			
			Call supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	
	Public WithEvents cboTipoFormatacao As SUControls.ISUComboBox
	Public WithEvents tgrTabelaDB As SUControls.ISUGrid
	Public WithEvents chkNmCamposPrimeiraLinha As SUControls.ISUCheckBox
	Public WithEvents lblComumi2 As SUControls.ISULabel
	Public WithEvents picPrincipal As SUControls.ISUSSTab
	Public WithEvents txtNMArquivoIntegracao As SUControls.ISUMask
	Public WithEvents cmd As SUControls.SUCommonDialog
End Class
