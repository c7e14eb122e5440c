Option Strict Off
Option Explicit On

Imports Torravo.SUControls
Imports Torravo.SULibrary
Imports Torravo.VBLibrary

Partial Public Class clrRegistroEmpregado
    Inherits SULibrary.SUControlador
	'UPGRADE_NOTE: DefInt A-Z statement was removed. Variables were explicitly declared as type Short. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="92AFD8D1-FD5D-484C-A121-A1F69F580D6A"'

	'** Armazernar Mascara
	
	'** Armazernar Recordset temporário
	
	'** Armazernar Chave do Funcionario
	
	'** Armazernar Chave Provisoria
	
	'** Armazena Codigo Da Unidade
	
	'** Armazena Tipo Da Categoria Do Trabalhador
	
	'** Armazena Tipo Do Inss
	
	'** Armazena o módulo de contagem do digito
	
	'** Contem o Nivel do Quadro de Lotação INI - 04/07/01
	
	'** Gera o campo cdpessoa
	
	'** Armazena se o Empregado É Empregado !?!?!?! Inclusao
	
	' INÍCIO DECLARAÇÕES PROPRIEDADES
	Public WithEvents lblMatriculaEsocialBanco As SUControls.ISULabel
	Public WithEvents lbltpINSS As SUControls.ISULabel
	Public WithEvents lblCCusto As SUControls.ISULabel
'   FIM DECLARAÇÕES PROPRIEDADES
	
	
	'??????????????????????????????????????????????????????????????????????????????
	'?  Leitura do Funcionario
	'??????????????????????????????????????????????????????????????????????????????
	Private Sub LeituraFuncionarioPelaPessoa()
		
		' Loads the contracts of glfcdpessoa and, when the selection names one, fills the
		' matrícula, digit and contract fields from it.
		Dim strSQL As String
		
		strSQL = "SELECT distinct Funcionario.*, C.cdCargo cdCargoOrigem, C.dsCargo dsCargoOrigem " & vbNewLine & _
				 "                    FROM Funcionario LEFT JOIN CARGO C " & vbNewLine & _
				 "                                            ON C.ID = Funcionario.ID_CARGO_ORIGEM" & vbNewLine & _
				 "                   WHERE cdPessoa = " & CStr(glfcdpessoa)
		
		If glbHabiltaConsultaDemAtivos = False Then
			' Without the setting to show terminated contracts, only contracts with no termination
			' date, or one on or after the reference date, are read. The # date literal uses
			' month/day/year order.
			strSQL = strSQL & " AND (dtRescisao IS NULL OR dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy") & "#)"
		End If
		
		strSQL = strSQL & " ORDER BY CdMatricula, SqContrato"
		' A True return from supCreateRecordset ends the method, and the matrícula and contract
		' keys keep their earlier values.
		If supCreateRecordset(strSQL, RecordsetTypeConstants.dbOpenForwardOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.GP, glbPlataforma, snpFuncionario) Then Exit Sub
		
		'** Não existe Funcionario
		If snpFuncionario.EOF Then
			glfcdMatricula = 0
			glfSqcontrato = 0
		Else
			
			' The selected matrícula carries its check digit as the last character. For "12345"
			' the mask shows "1234" and the digit field shows "5". The controls are only writable
			' between the Habilitar and Desabilitar calls.
			If (Val(SelecaoFuncionario.Matricula) > 0) And (SelecaoFuncionario.Contrato > 0) Then
				glfX = SelecaoFuncionario.Matricula
				glfcdMatricula = Val(glfX)
				'UPGRADE_WARNING: Couldn't resolve default property of object SelecaoFuncionario. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				SelecaoFuncionario.HabilitarAlterarDadosNosObjetos()
				'UPGRADE_WARNING: Couldn't resolve default property of object mskCdMatricula. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mskCdMatricula.Text = Left(glfX, Len6(glfX) - 1)
				'UPGRADE_WARNING: Couldn't resolve default property of object mskCdDigito. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mskCdDigito.Text = Right(glfX, 1)
				'UPGRADE_WARNING: Couldn't resolve default property of object mskSqContrato. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mskSqContrato.Text = CStr(SelecaoFuncionario.Contrato)
				'UPGRADE_WARNING: Couldn't resolve default property of object SelecaoFuncionario. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				SelecaoFuncionario.DesabilitarAlterarDadosNosObjetos()
			Else
				glfcdMatricula = 0
				glfSqcontrato = 0
			End If
			
			' Reopens snpFuncionario on the single contract chosen in the selection. This runs
			' even when the selection had no matrícula or contract.
			strSQL = String.Format("SELECT Funcionario.*, C.cdCargo cdCargoOrigem, C.dsCargo dsCargoOrigem 
                         FROM Funcionario LEFT JOIN CARGO C 
                                                 ON C.ID = Funcionario.ID_CARGO_ORIGEM
                        WHERE cdMatricula = {0} 
                          AND Sqcontrato  = {1}", Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato)
			If supCreateRecordset(strSQL, RecordsetTypeConstants.dbOpenForwardOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.GP, glbPlataforma, snpFuncionario) Then Exit Sub
			glfPossuiAcesso = Not SelecaoFuncionario.UsuarioAcessoRestritoLotacao
			' Without lotação access, focus goes back to the name field and the employee data is
			' not shown.
			If glfPossuiAcesso = False Then
				'UPGRADE_WARNING: Couldn't resolve default property of object TxtNmFuncionario. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				TxtNmFuncionario.Enabled = True
				supVoltaCampo(TxtNmFuncionario)
				glfPossuiAcesso = False
			End If
			
		End If
	End Sub
	
	''' <summary>
	''' Returns True only when the contract was loaded or a new one was accepted for inclusion.
	''' Every refusal or cancellation returns False.
	''' </summary>
	Private Function LeituraFuncionarioPeloContrato() As Boolean
		Dim snpTemp As DAORecordset
		
		LeituraFuncionarioPeloContrato = False
		
		'** Leitura do Funcionario
		If supCreateRecordset(String.Format("SELECT Funcionario.*, C.cdCargo cdCargoOrigem, C.dsCargo dsCargoOrigem 
                         FROM Funcionario LEFT JOIN CARGO C 
                                                 ON C.ID = Funcionario.ID_CARGO_ORIGEM 
                        WHERE cdMatricula = {0} 
                          AND Sqcontrato  = {1}", glfcdMatricula, Val(mskSqContrato.Text)), RecordsetTypeConstants.dbOpenForwardOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.GP, glbPlataforma, snpFuncionario) Then Exit Function
		
		
		' Stays False unless the new-contract path below is fully accepted.
		glfEhInclusao = False
		If snpFuncionario.EOF = False Then
			glfcdpessoa = snpFuncionario.Fields("cdPessoa").Value
			
			SelecaoFuncionario.InformarSelecao(CType(glfcdpessoa, Integer), CStr(glfcdMatricula), CType(Val(mskSqContrato.Text), Integer))
			
			'** Lê Informações da Pessoa
			LeituraPessoa()
			
			If snpPessoa.EOF = False Then
				'** Mostra Informações Pessoa
				MostraDadosPessoa()
			End If
			
			glfPossuiAcesso = True
			' A True result here means the user is restricted by lotação. The employee recordset
			' is closed before exiting, so nothing after this point may read snpFuncionario on
			' that path.
			If LIB_PermiteLotacao(snpFuncionario.Fields("cdPessoa").Value, False, snpFuncionario.Fields("cdMatricula").Value, snpFuncionario.Fields("sqContrato").Value) Then
				snpFuncionario.Close()
				supSMsgBox("Usuário com acesso restrito por lotação.", vbExclamation + vbOKOnly)
				glfPossuiAcesso = False
				Exit Function
			End If
			
			
			'** Mostra Informações Funcionario
			MostraDadosFuncionario(True)
			
		Else
			' Looks for any contract under this matrícula, so it can tell a free matrícula from
			' one already taken.
			If supCreateRecordset("SELECT Funcionario.*, C.cdCargo cdCargoOrigem, C.dsCargo dsCargoOrigem        " & vbNewLine & _
								  "                        FROM Funcionario LEFT JOIN CARGO C " & vbNewLine & _
								  "                                                ON C.ID = Funcionario.ID_CARGO_ORIGEM" & vbNewLine & _
								  "                       WHERE cdMatricula = " & glfcdMatricula, RecordsetTypeConstants.dbOpenForwardOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.GP, glbPlataforma, snpTemp) Then Exit Function
			
			' glbParametro is used as a text flag, "True" or "False", that says whether the
			' matrícula already has any contract. It is read back with CBool further down.
			glbParametro = CStr(False)
			If snpTemp.EOF = False Then
				glbParametro = CStr(True)
				'UPGRADE_WARNING: Couldn't resolve default property of object snpTemp.Fields. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				If glfcdpessoa <> snpTemp.Fields("cdPessoa").Value Then
					supSMsgBox("Matrícula já utilizada por outra Pessoa. Cadastro não permitido.", vbInformation + vbOKOnly)
					Call Limpa_form()
					supVoltaCampo(mskCdMatricula)
					Exit Function
				End If
			End If
			snpTemp.Close()
			
			If CBool(glbParametro) Then
				' The range runs from glbDtRef to one month later less one day. When glbDtRef is
				' the first of a month, that is the last day of the same month. A closed
				' calculation for that period blocks a new contract for an existing matrícula.
				If VerificaDataMovimentoFolha(glbDtRef, CStr(DateAdd6("d", - 1, DateAdd6("m", 1, glbDtRef)))) Then
					If VerificaCalculoFechado() <> 0 Then
						Exit Function
					End If
				End If
			End If
			
			Dim sDsNumeroCpf As String
			sDsNumeroCpf = BuscaInformacaoPessoa(CStr(glfcdpessoa), "nrCpf")
			' A CPF of "0" or blank blocks linking the person to a new contract.
			If sDsNumeroCpf = "0" Or Trim(sDsNumeroCpf) = "" Then
				supSMsgBox("Para vincular a pessoa ao Registro de Contrato, o número Do CPF deve ser válido no Registro de Pessoa.", vbInformation + vbOKOnly)
				Call Limpa_form()
				supVoltaCampo(mskCdMatricula)
				Exit Function
			End If
			
			'** Matrícula Fora Do Range
			If supFMsgBox("Matrícula não cadastrada. Deseja cadastrá-la?", vbQuestion + vbYesNo, 0) = MsgBoxResult.No Then
				Call Limpa_form()
				supVoltaCampo(mskCdMatricula)
				Exit Function
			End If
			
			'** Está Adicincando Um Funcionario
			'UPGRADE_WARNING: Couldn't resolve default property of object TxtNmFuncionario.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			'UPGRADE_WARNING: Couldn't resolve default property of object TxtNmFuncionario. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			If (TxtNmFuncionario.Text <> "") And (glfcdpessoa > 0) Then
				' The contest and functional-indicator grids are rebuilt from a single new row
				' each. The row count comes from the upper bound of each array after the row is
				' added.
				glfEhInclusao = True
				ReDim locArrayConcurso(0)
				trgConcurso.Clear()
				Call IncluiNovaLinhaConcurso()
				trgConcurso.Rows = UBound6(locArrayConcurso)
				trgConcurso.Refresh()
				Call IncluiNovaLinhaIndicadorFuncional()
				trgIndicadorFuncional.Rows = UBound6(locArrayIndicadorFuncional)
				trgIndicadorFuncional.Refresh()
				
				'** Utiliza as informações do Empregado Padrão.
				If supFMsgBox("Deseja utilizar As informações Do Empregado Padrão?", vbQuestion + vbYesNo, 0) = vbYes Then
					Call LeituraFuncionarioPadrao()
				End If
			Else
				supSMsgBox("Para cadastrar um novo empregado, deve ser informado o nome da pessoa.", vbExclamation + vbOKOnly)
				supVoltaCampo(TxtNmFuncionario)
				Exit Function
			End If
		End If
		
		'** Negrito
		If supAmbienteDesktop Then
			cboSituacaoFuncional.FontBold = True
			lblMatriculaEsocialBanco.FontBold = True
			lbltpRegimeContrato.FontBold = True
			lbltpINSS.FontBold = True
			cboTipoReabilitacao.FontBold = True
			lblCdGrupoCBO.FontBold = True
			lblDsCBOCargo.FontBold = True
			lbldsFuncao.FontBold = True
			cboTpPagamento.FontBold = True
			lblCdCBO.FontBold = True
			lbldsCedencia.FontBold = True
			lbldsLocalContabil.FontBold = True
			lblCCusto.FontBold = True
			lblHorasMensalTrabalho.FontBold = True
			lblnrHorasNoturnasMesTrab.FontBold = True
			lblnrHorasExcedeMesTrab.FontBold = True
			lblnrHorasExcNoturnasMesTrab.FontBold = True
			lblHorasMensalRepouso.FontBold = True
			lblnrHorasNoturnasMesRep.FontBold = True
			lblnrHorasExcedeMesRep.FontBold = True
			lblnrHorasExcNoturnasMesRep.FontBold = True
			cboContrSindical.FontBold = True
		End If
		
		'UPGRADE_WARNING: Couldn't resolve default property of object TxtNmFuncionario. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		TxtNmFuncionario.Enabled = False
		'UPGRADE_WARNING: Couldn't resolve default property of object mskCdMatricula. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		mskCdMatricula.Enabled = False
		'UPGRADE_WARNING: Couldn't resolve default property of object mskCdDigito. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		mskCdDigito.Enabled = False
		'UPGRADE_WARNING: Couldn't resolve default property of object mskSqContrato. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		mskSqContrato.Enabled = False
		' Save and Copy follow the form's write permission, not the lookup result.
		sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(MyBase.Form, False)
		sbbButtonBar.Buttons.Item("Copia").Enabled = supPermiteGravacao(MyBase.Form, False)
		
		' On the inclusion path snpFuncionario is at EOF, so the supplementary options are left as
		' they were. An existing supplementary matrícula enables its end date. Otherwise the
		' Suplementar button follows the save permission.
		If snpFuncionario.EOF = False Then
			If snpFuncionario.Fields("cdMatriculaSupl").Value > 0 Then
				'UPGRADE_WARNING: Couldn't resolve default property of object mskdtFimSuplementar.Enabled. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mskdtFimSuplementar.Enabled = True
			Else
				sbbButtonBar.Buttons.Item("Suplementar").Enabled = supPermiteGravacao(MyBase.Form, False)
			End If
		End If
		
		LeituraFuncionarioPeloContrato = True
		
	End Function
	
	''' <summary>
	''' Trims glfMascara to the number of levels used by the lotação chart.
	''' </summary>
	Private Sub LeituraInstalacao()
		Dim snpTemp As DAORecordset
		Dim intI As Short
		Dim intCont As Short
		Dim intTamanho As Short
		Dim intNivel As Short
		
		'** Nivel
		If supCreateRecordset("SELECT MAX(cdNivel) AS nivel " & vbNewLine & _
							  "                        FROM Nivel " & vbNewLine & _
							  "                       WHERE CdOrganograma =" & CStr(glbcdOrganogramaPrincipal), RecordsetTypeConstants.dbOpenForwardOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.GP, glbPlataforma, snpTemp) Then Exit Sub
		' A null MAX, meaning no levels for the organogram, counts as level 0.
		If snpTemp.EOF = False Then
			'UPGRADE_WARNING: Couldn't resolve default property of object snpTemp. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			intNivel = IIf(IsNull(snpTemp.Fields("Nivel").Value), 0, snpTemp.Fields("Nivel").Value)
		End If
		snpTemp.Close()
		
		'** Mascara
		glfMascara = BuscaDescricao("Organograma", CStr(glbcdOrganogramaPrincipal), "cdOrganograma", "dsMascara")
		' When the installation row exists, its lotação-chart level replaces the organogram's
		' maximum level as the cut point for the mask.
		If supCreateRecordset("SELECT * FROM InstalacaoGeral", RecordsetTypeConstants.dbOpenForwardOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.GP, glbPlataforma, snpTemp) Then Exit Sub
		
		'** Se não cadastrada a Instalação
		If snpTemp.EOF = False Then
			'UPGRADE_WARNING: Couldn't resolve default property of object snpTemp.Fields. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			intNivel = snpTemp.Fields("nrNivelQuadroLotacao").Value
		End If
		
		snpTemp.Close()
		
		intTamanho = Len6(glfMascara)
		intCont = 1
		
		' Counts the dots in the mask and stops on the dot that closes level intNivel, so the mask
		' is cut just before it. Example: mask "9.99.999" with intNivel 2 stops at position 5 and
		' keeps "9.99". If the mask has fewer dots than intNivel, the loop runs past the end and
		' the whole mask is kept.
		Do While intCont <= intTamanho
			If Mid(glfMascara, intCont, 1) = "." Then
				intI = intI + 1
			End If
			If intI = intNivel Then Exit Do
			intCont = intCont + 1
		Loop 
		intCont = intCont - 1
		glfMascara = Mid(glfMascara, 1, intCont)
		
	End Sub
	
	Private Sub LeituraInstalacaoGeral()
		Dim snpTemp As DAORecordset
		
		'** Le parametros Gerais
		If supCreateRecordset("InstalacaoGeral", RecordsetTypeConstants.dbOpenForwardOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.GP, glbPlataforma, snpTemp) Then Exit Sub
		
		' The level of the lotação chart is set only when the installation row exists.
		glfInUsoCargosSalarios.Value = ""
		If snpTemp.EOF = False Then
			glfInUsoCargosSalarios.Value = snpTemp.Fields("InUsoCargosSalarios").Value
			
			'** Modulo calculo digito
			If snpTemp.Fields("InModuloCalculoDigito").Value = 10 Then
				'UPGRADE_WARNING: Couldn't resolve default property of object snpTemp.Fields. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				glfInModuloCalculoDigito = snpTemp.Fields("InModuloCalculoDigito").Value
			Else
				' Only modulus 10 is accepted from the installation. Any other stored value, or a
				' missing installation row, falls back to 11.
				glfInModuloCalculoDigito = 11
			End If
			
			' INI - Verificação do Quadro de Lotação
			'UPGRADE_WARNING: Couldn't resolve default property of object snpTemp.Fields. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			glfnrNivelQuadroLotacao = snpTemp.Fields("nrNivelQuadroLotacao").Value
			' FIM - Verificação do Quadro de Lotação
		Else
			glfInModuloCalculoDigito = 11
		End If
		
		snpTemp.Close()
	End Sub
	
	Private Sub LeituraLotacaoLocal(ByVal PLocal As Object)
		Dim i As Short
		Dim strTemp As String
		
		lstLotacao.Clear()
		'UPGRADE_WARNING: Couldn't resolve default property of object PLocal. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		ProcuraOrgaoPai(PLocal, glbcdOrganogramaPrincipal)
		
		If UBound6(glbNiveis) > 0 Then
			i = UBound6(glbNiveis)
			strTemp = Space(1)
			
			' Walks glbNiveis from the highest index down to 1, and index 0 is never listed. Each
			' line gets one more leading space than the one before, so the first item is indented
			' by one space.
			Do While i
				'UPGRADE_WARNING: Couldn't resolve default property of object strTemp. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				lstLotacao.AddItem(strTemp & glbNiveis(i).dsNivel)
				If UBound6(glbNiveis) = i Then
					' Only the entry at the top index gives glfCdLotacao, taking the text before
					' its first hyphen. That entry's dsNivel must contain a "-", or the length
					' passed to Mid is negative.
					glfCdLotacao = Mid(glbNiveis(i).dsNivel, 1, InStr(1, glbNiveis(i).dsNivel, "-") - 1)
				End If
				i = i - 1
				strTemp = strTemp & Space(1)
			Loop 
		End If
		
	End Sub
	
	Private Function LeituraNacionalidade(ByVal PNacionalidade As Object) As String
		Dim snpTemp As DAORecordset
		
		LeituraNacionalidade = ""
		' Nationalities are read from the system database, not the company one. An unknown code
		' returns an empty description.
		If supCreateRecordset("SELECT * " & vbNewLine & _
							  "                        FROM Nacionalidade" & vbNewLine & _
							  "                       WHERE cdNacionalidade = " & PNacionalidade, RecordsetTypeConstants.dbOpenForwardOnly, glbDatabase, glbDataBaseODBC, TipoRecordset.SU, glbPlataforma, snpTemp) Then Exit Function
		If snpTemp.EOF = False Then
			LeituraNacionalidade = snpTemp.Fields("dsNacionalidade").Value
		End If
		snpTemp.Close()
		
	End Function
	
	''' <summary>
	''' Leaves snpPessoa open for the caller, which tests its EOF right after this call.
	''' </summary>
	Private Sub LeituraPessoa()
		
		'** Leitura do Funcionario
		If supCreateRecordset("SELECT * " & vbNewLine & _
							  "                        FROM Pessoa " & vbNewLine & _
							  "                       WHERE cdPessoa =" & CStr(glfcdpessoa), RecordsetTypeConstants.dbOpenForwardOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.GP, glbPlataforma, snpPessoa) Then Exit Sub
		If snpPessoa.EOF = False Then
			'UPGRADE_WARNING: Couldn't resolve default property of object SelecaoFuncionario. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			SelecaoFuncionario.HabilitarAlterarDadosNosObjetos()
			'UPGRADE_WARNING: Couldn't resolve default property of object snpPessoa.Fields. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			'UPGRADE_WARNING: Couldn't resolve default property of object TxtNmFuncionario.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			'UPGRADE_WARNING: Couldn't resolve default property of object TxtNmFuncionario. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			TxtNmFuncionario.Text = snpPessoa.Fields("NmPessoa").Value
			'UPGRADE_WARNING: Couldn't resolve default property of object SelecaoFuncionario. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			SelecaoFuncionario.DesabilitarAlterarDadosNosObjetos()
		End If
		
	End Sub
	
	Private Sub LeituraSindicato()
		' The description is cleared first, so an unknown union code leaves it blank.
		Dim snpTemp As Object
		
		'UPGRADE_WARNING: Couldn't resolve default property of object mskCdSindicato.Description. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		mskCdSindicato.Description = ""
		
		'UPGRADE_WARNING: Couldn't resolve Change of snpTemp to DAORecordset. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
		If supCreateRecordset("SELECT DsSindicato " & vbNewLine & _
							  "                        FROM Sindicato " & vbNewLine & _
							  "                       WHERE cdSindicato = " & Val(mskCdSindicato.FormattedText), RecordsetTypeConstants.dbOpenForwardOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.GP, glbPlataforma, snpTemp) Then Exit Sub
		
		'UPGRADE_WARNING: Couldn't resolve default property of object snpTemp.EOF. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If snpTemp.EOF = False Then
			'UPGRADE_WARNING: Couldn't resolve default property of object mskCdSindicato.Description. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mskCdSindicato.Description = snpTemp.Fields("DsSindicato").Value
		End If
		
		'UPGRADE_WARNING: Couldn't resolve default property of object snpTemp.Close. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		snpTemp.Close()
	End Sub
	
	''' <summary>
	''' Expects the numeric code as text, since it is joined into the SQL unquoted.
	''' </summary>
	Private Function LeituraVinculoEmpregaticio(ByVal ParCdVinculo As String) As Short
		Dim snpTemp As DAORecordset
		
		LeituraVinculoEmpregaticio = 0
		
		If ParCdVinculo = "" Then Exit Function
		
		'** Tipo FGTS
		If supCreateRecordset("SELECT TpFgts, cdCategoriaTrabalhador, TpINSS " & vbNewLine & _
							  "                        FROM VinculoEmpregaticio " & vbNewLine & _
							  "                       WHERE cdVinculoEmpregaticio = " & ParCdVinculo, RecordsetTypeConstants.dbOpenForwardOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.GP, glbPlataforma, snpTemp) Then Exit Function
		If snpTemp.EOF = True Then
			snpTemp.Close()
			Exit Function
		End If
		
		' Returns -1, which is True in VB, when the link's FGTS type is anything other than "N".
		' An empty code or a code with no row returns 0.
		If snpTemp.Fields("tpFGTS").Value <> "N" Then LeituraVinculoEmpregaticio = -1
		
		' The INSS type and worker category change only when a row is found. Otherwise they keep
		' whatever value they held before.
		glfTpInss.Value = snpTemp.Fields("TpInss").Value
		glfcdCategoriaTrabalhador = snpTemp.Fields("cdCategoriaTrabalhador").Value
		
		snpTemp.Close()
		
	End Function
	
	''' <summary>
	''' Shows the person first, then either loads that person's contract or opens the key fields so
	''' a matrícula can be typed.
	''' </summary>
	Private Sub LerFuncionario()
		
		' ACT 001-00       Mostra Informações Pessoa
		MostraDadosPessoa()
		
		'** Leitura Do Funcionario Pela Pessoa
		'UPGRADE_WARNING: Couldn't resolve default property of object TxtNmFuncionario.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		'UPGRADE_WARNING: Couldn't resolve default property of object TxtNmFuncionario. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If (TxtNmFuncionario.Text <> "") And (glfcdpessoa > 0) Then
			Call LeituraFuncionarioPelaPessoa()
			
			' A zero matrícula means no contract was found or none was picked in the selection, so
			' the user must enter one.
			If (glfcdMatricula = 0) Then
				'UPGRADE_WARNING: Couldn't resolve default property of object mskCdMatricula. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mskCdMatricula.Enabled = True
				'UPGRADE_WARNING: Couldn't resolve default property of object mskCdDigito. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mskCdDigito.Enabled = True
				'UPGRADE_WARNING: Couldn't resolve default property of object mskSqContrato. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mskSqContrato.Enabled = True
				supVoltaCampo(mskCdMatricula)
				Exit Sub
			Else
				
				'** Lê Informações do Funcionario e da Pessoa
				Call MostraDadosFuncionario(True)
				
				'** Não Permite Alteração Da Matricula Do Funcionario
				'UPGRADE_WARNING: Couldn't resolve default property of object TxtNmFuncionario. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				TxtNmFuncionario.Enabled = False
				'UPGRADE_WARNING: Couldn't resolve default property of object mskCdMatricula. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mskCdMatricula.Enabled = False
				'UPGRADE_WARNING: Couldn't resolve default property of object mskCdDigito. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mskCdDigito.Enabled = False
				'UPGRADE_WARNING: Couldn't resolve default property of object mskSqContrato. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mskSqContrato.Enabled = False
				sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(MyBase.Form, False)
				sbbButtonBar.Buttons.Item("Copia").Enabled = supPermiteGravacao(MyBase.Form, False)
				
				' cdMatriculaSupl is read without an EOF test, so this branch relies on
				' snpFuncionario being positioned on a row.
				If snpFuncionario.Fields("cdMatriculaSupl").Value > 0 Then
					'UPGRADE_WARNING: Couldn't resolve default property of object mskdtFimSuplementar.Enabled. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					mskdtFimSuplementar.Enabled = True
				Else
					sbbButtonBar.Buttons.Item("Suplementar").Enabled = supPermiteGravacao(MyBase.Form, False)
				End If
				
				'** Força a selação do Tab de Funcionário
				Call TrocaTab(SSTab1, 0)
				
			End If
		Else
			'** Permite Alteração Da Matricula Do Funcionario
			'UPGRADE_WARNING: Couldn't resolve default property of object mskCdMatricula.Enabled. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mskCdMatricula.Enabled = True
			'UPGRADE_WARNING: Couldn't resolve default property of object mskCdDigito.Enabled. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mskCdDigito.Enabled = True
			'UPGRADE_WARNING: Couldn't resolve default property of object mskSqContrato.Enabled. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mskSqContrato.Enabled = True
			supVoltaCampo(mskCdMatricula)
			Exit Sub
		End If
		
	End Sub
End Class
