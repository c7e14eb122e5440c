' Builds the database queries behind a selection-and-generation screen and connects its controls
' to shared validation and error handling. CarregaEndereco reads the current row of snpWork and
' fills snpEndereco with address data, choosing between a person's own address text and a
' catalogued street segment. GetDadosServidor and GetPensionistas return recordsets for a titular
' employee and for employees who are dependants of another employee. GetPensionistas reads
' dadosSelecaoFuncionario and writes form fields such as locTabelaWork and LocMascara. The leave
' and click handlers pass their control to supValidaCampo, the button bar dispatches named events,
' and locCancela holds the user's cancel request.
#Region "Option"
Option Strict Off
Imports VB = VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB
#End Region

Imports Torravo.GP.modComum
Imports Torravo.GP.modRotinas

Partial Friend Class frmSiprevGeraXML
    Inherits frmBase
	
#Region "Propriedades"
	
	'Pegar da Tela

	'Work Tables
	
	'Caches
	
	'Mascaras
#End Region

''' <summary>
''' Needs snpWork positioned on the row being processed. The query text is built in the shared
''' modSULIB.glbSQL, and the result is placed in the form-level snpEndereco.
''' </summary>
Private Sub CarregaEndereco()
	
	' With a street code of zero, the address comes from the person's own EnderecoPessoa row. Any
	' other code looks up the exact street segment by country, state, municipality, street and
	' segment number.
	If snpWork("cdLogradouro").Value = 0 Then
        
        modSULIB.glbSQL = "Select Pais.*, EnderecoPessoa.cdBairro, EnderecoPessoa.CdCep as CdCep, EnderecoPessoa.dsEndereco as nmLogradouro, EnderecoPessoa.dsEndereco,"
        modSULIB.glbSQL = modSULIB.glbSQL & " UnidadeFederacao.cduf, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF," 
        modSULIB.glbSQL = modSULIB.glbSQL & " Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio, Municipio.cdSiafi,"
        ' Fixed values '0' and a blank fill the columns the catalogue branch takes from Logradouro
        ' and PosicaoLogradouro. Code reading snpEndereco therefore finds cdLogradouro,
        ' nrSegmento, dsSegmento and the nmLogradouro alias whichever branch ran.
        modSULIB.glbSQL = modSULIB.glbSQL & " '0' as cdLogradouro, '0' as nrSegmento, ' ' as dsSegmento, '0' as cdTipoLogradouro, ' ' as NaTipoLogradouro"
        modSULIB.glbSQL = modSULIB.glbSQL & " FROM Pessoa, EnderecoPessoa, Pais, UnidadeFederacao, Municipio "
        ' The person is found by snpWork's Pessoa column. State and municipality come from the
        ' Pessoa row, not from EnderecoPessoa. The value is concatenated unquoted, so it must be
        ' numeric.
        modSULIB.glbSQL = modSULIB.glbSQL & " WHERE Pessoa.cdPessoa = " & snpWork("Pessoa").Value & ""
        modSULIB.glbSQL = modSULIB.glbSQL & " and Pessoa.cdPessoa = EnderecoPessoa.cdPessoa"
        modSULIB.glbSQL = modSULIB.glbSQL & " and Pessoa.cdPais = Pais.cdPais"
        modSULIB.glbSQL = modSULIB.glbSQL & " and (UnidadeFederacao.cdUF = Pessoa.cdUF"
        modSULIB.glbSQL = modSULIB.glbSQL & " and  UnidadeFederacao.cdPais = Pessoa.cdPais)"
        modSULIB.glbSQL = modSULIB.glbSQL & " and (Municipio.cdMunicipio = Pessoa.cdMunicipio"
        modSULIB.glbSQL = modSULIB.glbSQL & " and  Municipio.cdUF = Pessoa.cdUF"
        modSULIB.glbSQL = modSULIB.glbSQL & " and  Municipio.cdPais = Pessoa.cdPais)"
		
	Else
        ' The tables are joined with comma syntax, so every condition below acts as an inner join.
        ' Country, state, municipality, street, street type and neighbourhood must all match on
        ' their composite keys for the segment to appear.
        modSULIB.glbSQL = "Select Pais.*, TipoLogradouro.*,"
        modSULIB.glbSQL = modSULIB.glbSQL & " UnidadeFederacao.cduf, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF," 
        modSULIB.glbSQL = modSULIB.glbSQL & " Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio, Municipio.cdSiafi,"
        modSULIB.glbSQL = modSULIB.glbSQL & " Logradouro.cdLogradouro, Logradouro.nmLogradouro as nmLogradouro, Logradouro.naLogradouro,"
        modSULIB.glbSQL = modSULIB.glbSQL & " PosicaoLogradouro.nrSegmento, PosicaoLogradouro.dsSegmento, PosicaoLogradouro.cdCEP,"
        modSULIB.glbSQL = modSULIB.glbSQL & " Bairro.cdBairro, Bairro.nmBairro "
        modSULIB.glbSQL = modSULIB.glbSQL & " from Pais, UnidadeFederacao, Municipio, Logradouro, PosicaoLogradouro, TipoLogradouro, Bairro"
        ' Each location key comes from the current snpWork row and is concatenated unquoted, so
        ' cdPais, cdUF, cdMunicipio, cdLogradouro and nrSegmento must hold numeric values.
        modSULIB.glbSQL = modSULIB.glbSQL & " Where PosicaoLogradouro.cdPais = " & snpWork("cdPais").Value & ""
        modSULIB.glbSQL = modSULIB.glbSQL & " and   PosicaoLogradouro.cdUF = " & snpWork("cdUF").Value & ""
        modSULIB.glbSQL = modSULIB.glbSQL & " and   PosicaoLogradouro.cdMunicipio = " & snpWork("cdMunicipio").Value & ""
        modSULIB.glbSQL = modSULIB.glbSQL & " and   PosicaoLogradouro.cdLogradouro = " & snpWork("cdLogradouro").Value & ""
        modSULIB.glbSQL = modSULIB.glbSQL & " and   PosicaoLogradouro.nrSegmento = " & snpWork("nrSegmento").Value & ""
        modSULIB.glbSQL = modSULIB.glbSQL & " and   Pais.cdPais = PosicaoLogradouro.cdPais"
        modSULIB.glbSQL = modSULIB.glbSQL & " and  (UnidadeFederacao.cdUF = PosicaoLogradouro.cdUF"
        modSULIB.glbSQL = modSULIB.glbSQL & " and   UnidadeFederacao.cdPais = PosicaoLogradouro.cdPais)"
        modSULIB.glbSQL = modSULIB.glbSQL & " and  (Municipio.cdMunicipio = PosicaoLogradouro.cdMunicipio"
        modSULIB.glbSQL = modSULIB.glbSQL & " and   Municipio.cdUF = PosicaoLogradouro.cdUF"
        modSULIB.glbSQL = modSULIB.glbSQL & " and   Municipio.cdPais = PosicaoLogradouro.cdPais)"
        
        modSULIB.glbSQL = modSULIB.glbSQL & " and  (Logradouro.cdMunicipio = PosicaoLogradouro.cdMunicipio"
        modSULIB.glbSQL = modSULIB.glbSQL & " and   Logradouro.cdUF = PosicaoLogradouro.cdUF"
        modSULIB.glbSQL = modSULIB.glbSQL & " and   Logradouro.cdPais = PosicaoLogradouro.cdPais" 
        ' The street is tied to the snpWork code here as well as to PosicaoLogradouro, so both
        ' must agree.
        modSULIB.glbSQL = modSULIB.glbSQL & " and   Logradouro.cdLogradouro = " & snpWork("cdLogradouro").Value & ")"
        modSULIB.glbSQL = modSULIB.glbSQL & " and   TipoLogradouro.cdTipoLogradouro = PosicaoLogradouro.cdTipoLogradouro"
        modSULIB.glbSQL = modSULIB.glbSQL & " and  (Bairro.cdBairro = PosicaoLogradouro.cdBairro"
        modSULIB.glbSQL = modSULIB.glbSQL & " and   Bairro.cdUF = PosicaoLogradouro.cdUF"
        modSULIB.glbSQL = modSULIB.glbSQL & " and   Bairro.cdMunicipio = PosicaoLogradouro.cdMunicipio"
        modSULIB.glbSQL = modSULIB.glbSQL & " and   Bairro.cdPais = PosicaoLogradouro.cdPais)"
	End If

	' The recordset is opened forward-only, so snpEndereco can be read once from its start and
	' cannot be moved backwards.
	If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpOpenForwardOnly, modSUSQL.glbPlataforma, snpEndereco) Then
		'Nada
    End If

End Sub

    ''' <summary>
    ''' The handlers below share one pattern. The control is handed to supValidaCampo, and any
    ''' runtime error is sent to supTrataErro instead of escaping the event.
    ''' </summary>
    Private Sub chkCargo_Leave() Handles chkCargo.Leave

        On Error GoTo TrataErro

        supValidaCampo(chkCargo)

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub chkCarreiras_Leave() Handles chkCarreiras.Leave

        On Error GoTo TrataErro

        supValidaCampo(chkCarreiras)

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub chkdependente_Leave() Handles chkDependente.Leave

        On Error GoTo TrataErro

        supValidaCampo(chkDependente)

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' These checkboxes validate on Click rather than on Leave, so the check runs as the value
    ''' changes instead of when focus moves away.
    ''' </summary>
    Private Sub chkHistoricoFinanceiro_Click() Handles chkHistoricoFinanceiro.Click

        On Error GoTo TrataErro

        supValidaCampo(chkHistoricoFinanceiro)

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub chkHistoricoFuncionalRGPS_Click() Handles chkHistoricoFuncionalRGPS.Click

        On Error GoTo TrataErro

        supValidaCampo(chkHistoricoFuncionalRGPS)

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub chkHistoricoFuncionalRPPS_Click() Handles chkHistoricoFuncionalRPPS.Click

        On Error GoTo TrataErro

        supValidaCampo(chkHistoricoFuncionalRPPS)

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub chkOrgao_Leave() Handles chkOrgao.Leave

        On Error GoTo TrataErro

        supValidaCampo(chkOrgao)

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub chkPensionista_Click() Handles chkPensionista.Click

        On Error GoTo TrataErro

        supValidaCampo(chkPensionista)

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub chkServidor_Leave() Handles chkServidor.Leave

        On Error GoTo TrataErro

        supValidaCampo(chkServidor)

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Only a left-button press (Button = 1) acts. It sets Value to True on the form's
    ''' ActiveControl6 through late binding, since the control is cast to Object.
    ''' </summary>
    Private Sub cmdAchaArquivo_MouseDown(ByVal Button As Short, ByVal Shift As Short, ByVal x As Single, _
		ByVal Y As Single)


        On Error GoTo TrataErro

        If Button = 1 Then
            CType(Me.ActiveControl6, Object).Value = True
        End If


        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Refreshes the drive list and copies the chosen drive into txtNMArquivo, replacing whatever
    ''' text was there.
    ''' </summary>
    Private Sub Drive1_Change() Handles Drive1.Change


        On Error GoTo TrataErro

        Drive1.Refresh()
        Me.txtNMArquivo.Text = Me.Drive1.Drive

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub Drive1_Leave() Handles Drive1.Leave


        On Error GoTo TrataErro

        supValidaCampo(Me.Drive1)

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub mskdtCompetencia_Leave() Handles mskdtCompetencia.Leave


        On Error GoTo TrataErro

        supValidaCampo(mskdtCompetencia)

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' The button bar raises named events: "Seleciona" runs the select-button code and "Gera" runs
    ''' sbbButtonBar_Grava. Any other name is ignored. Errors here appear as a translated critical
    ''' message box instead of going through supTrataErro.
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
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

        Exit Sub

    End Sub

#Region "Eventos dos Botões de Comando"

    ''' <summary>
    ''' Sets the cancel flag without asking, unlike cmdCancelaProcesso_Click.
    ''' </summary>
    Private Sub cmdCancela_Click()

        On Error GoTo TrataErro

        locCancela = True

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click

        On Error GoTo TrataErro

        ' Yes sets locCancela. Any other answer clears it, which also undoes a cancel requested
        ' earlier.
        If supFMsgBox("M0001 - Confirma o cancelamento?", vbYesNo + vbQuestion, Nothing) = vbYes Then
            locCancela = True
        Else
            locCancela = False
        End If

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

	''' <summary>
	''' Puts the screen pointer back to the default arrow while the mouse is over the cancel button,
	''' even when another pointer was set for the whole screen.
	''' </summary>
	Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove
		
		On Error GoTo TrataErro
		
		VB.VB6Methods.Screen6.MousePointer = VB.VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
		
TrataErro: 
		Call supTrataErro(Err, Nothing)
		
		Exit Sub
		
	End Sub
#End Region

    ''' <summary>
    ''' Returns name, mother's name, birth date, CPF and PIS (aliased numeroNIT) of the employee
    ''' with the given registration and contract sequence. Both arguments are concatenated unquoted
    ''' into the WHERE clause, so they must be numeric text. An error shows a translated message,
    ''' and the function then returns Nothing.
    ''' </summary>
    Private Function GetDadosServidor(ByVal PcdMatricula As String, ByVal pSqContrato As String) As VB.DAORecordset

On Error GoTo TrataErro

'SELECT PessoaTitular.nmPessoa nome, 
'       PessoaTitular.nmMae nomeMae,
'       PessoaTitular.DtNascimento dataNascimento,
'       PessoaTitular.NrCpf numeroCPF,
'       PessoaTitular.NrPis numeroNIT
'FROM FUNCIONARIO FUNCTITULAR
'INNER JOIN PESSOA PessoaTitular ON PessoaTitular.CdPessoa = FUNCTITULAR.CdPessoa
'WHERE FUNCTITULAR.cdMatricula =
'AND FUNCTITULAR.SqContrato = 

Dim snpTMP As VB.DAORecordset

    ' The aliases nome, nomeMae, dataNascimento, numeroCPF and numeroNIT are the same names
    ' GetPensionistas uses, so both recordsets expose these fields identically.
    glbSQL = "            SELECT PessoaTitular.nmPessoa nome, "
    glbSQL = glbSQL & "          PessoaTitular.nmMae nomeMae, "
    glbSQL = glbSQL & "          PessoaTitular.DtNascimento dataNascimento, "
    glbSQL = glbSQL & "          PessoaTitular.NrCpf numeroCPF, "
    glbSQL = glbSQL & "          PessoaTitular.NrPis numeroNIT "
    glbSQL = glbSQL & "    FROM  FUNCIONARIO FUNCTITULAR "
    glbSQL = glbSQL & "   INNER  JOIN PESSOA PessoaTitular ON PessoaTitular.CdPessoa = FUNCTITULAR.CdPessoa "
    glbSQL = glbSQL & "   WHERE  FUNCTITULAR.cdMatricula =  " & PcdMatricula
    glbSQL = glbSQL & "     AND  FUNCTITULAR.SqContrato =  " & pSqContrato

    If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpOpenForwardOnly, modSUSQL.glbPlataforma, snpTMP) Then
        GetDadosServidor = snpTMP
    End If

Exit Function

TrataErro:
    Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
    Exit Function

    End Function

	''' <summary>
	''' Returns employees registered as dependants of another employee, the titular, reached through
	''' cdMatriculaTitular and sqContratoTitular. Dependency dates, reasons and SIPREV code mappings
	''' come with each row. Side effects may set dadosSelecaoFuncionario.cdOrganograma, and they set
	''' LocMascara, locNivelCabecalho, LocTamanhoMascara, locTabelaWork and the pnlAviso caption.
	''' </summary>
	Private Function GetPensionistas() As VB.DAORecordset
		
		Dim snpTMP As VB.DAORecordset
	
		On Error GoTo TrataErro
		
		' A zero organogram is replaced by the main one and written back into
		' dadosSelecaoFuncionario, so later readers of that structure see the filled-in value.
		If dadosSelecaoFuncionario.cdOrganograma = 0 Then dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal
		
		LocMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))
		
		' The header level is the larger of the totalling and page-break levels; for example, 2
		' and 3 give 3. The mask length is the length of the lotação text built for that level,
		' and it stays 0 when the level is 0 or below.
		locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
		LocTamanhoMascara = 0
		
		If locNivelCabecalho > 0 Then LocTamanhoMascara = Len(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), locNivelCabecalho))
		
		pnlAviso.Caption = "Aguarde... Selecionando Funcionários."
		
		If dadosSelecaoFuncionario.inFuncao Then
			
			' Timer gives seconds since midnight, and "000000" pads it to six digits; for example,
			' 3723.4 seconds gives Work003723.
			locTabelaWork = "Work" & VB.VB6Methods.Format6(VB.VB6Methods.Timer6(), "000000", 0, 0)
			
			' When inFuncao is set, the selection runs against a work table built here from
			' dadosSelecaoFuncionario. Otherwise the Funcionario table itself is the source given
			' to funSQLSelecao.
			subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
			
		Else
			
			locTabelaWork = "Funcionario"
			
		End If
		
		'Definindo a sql pricipal
        glbSQL = " SELECT Pessoa.*, Pessoa.cdPessoa as Pessoa,"
        ' Pessoa.cdPessoa gets the extra alias Pessoa, the same column name CarregaEndereco reads
        ' from snpWork, and cdCargo is also exposed as cargo.
        glbSQL = glbSQL & "   Funcionario.*, Funcionario.cdCargo as cargo,"
        glbSQL = glbSQL & "   Funcionario.CdMatricula as CdMatricula,"
        glbSQL = glbSQL & "  Funcionario.sqContrato as sqContrato,"
		'Tipo dependência
        glbSQL = glbSQL & "  SiprevGrauDependencia.CdGrauDependenciaSiprev tipoDependencia,"
		'Início da depência
        glbSQL = glbSQL & "  DEPENDENTE.DtInicioRelacao dataInicioDependencia,"
		'Fim da dependência
        glbSQL = glbSQL & " DEPENDENTE.DtFimRelacao dataFimDependencia,"
        ' The employee's admission date is reported as the start of the pension.
        glbSQL = glbSQL & "  funcionario.DtAdmissao dataInicioPensao,"
		'Motivo início dependência
        glbSQL = glbSQL & "  SiprevMotivoInicioRelDep.cdMotivoInicioRelDepSIPREV motivoInicioDependencia,"
		'Motivo fim dependência
        glbSQL = glbSQL & "  SiprevMotivoFimRelDep.cdMotivoFimRelDepSIPREV motivoFimDependencia,"
		'Matricula titular
        glbSQL = glbSQL & "  funcionario.cdMatriculaTitular,"
		'Sequencia contrato titular
        glbSQL = glbSQL & "  funcionario.sqContratoTitular ,"
        'Nome pensionista
        glbSQL = glbSQL & "  PESSOA.nmPessoa nome,"
		'Estado civil
        glbSQL = glbSQL & "  SiprevEstadoCivil.cdEstadoCivilSiprev estadoCivil,"
        'Data de nascimento
        glbSQL = glbSQL & "  PESSOA.DtNascimento dataNascimento,"
        'Nacionalidade
        glbSQL = glbSQL & "  PESSOA.CdMunicipio naturalidade,"
        'Sexo
        glbSQL = glbSQL & "  PESSOA.TpSexo sexo,"
        'Nome da mãe
        glbSQL = glbSQL & "  PESSOA.nmMae nomeMae,"
        'Nome do pai
        glbSQL = glbSQL & "  PESSOA.nmPai nomePai,"
        'Número do CPF
        glbSQL = glbSQL & "  PESSOA.NrCpf numeroCPF,"
        'Número do PIS/PASEP
        glbSQL = glbSQL & "  PESSOA.NrPis numeroNIT,"
        'Telefone
        glbSQL = glbSQL & "  PESSOA.NrDDD dddTelefone,"
        glbSQL = glbSQL & "  PESSOA.NrFone telefone,"
        glbSQL = glbSQL & "  PESSOA.EMail email,"
        'Número do termo da certidão
        glbSQL = glbSQL & "  PESSOA.nrRegistro numeroTermoCertidao,"
        'Número da folha da certidão
        glbSQL = glbSQL & "  PESSOA.nrFolha numeroFolhaCertidao,"
        'Número do livro da certidão
        glbSQL = glbSQL & "  PESSOA.nrLivro numeroLivroCertidao"
        ' FUNCIONARIO is the dependant's own employee row, and its CdPessoa joins to PESSOA. All
        ' person columns above therefore describe the dependant, not the titular.
        glbSQL = glbSQL & "  FROM FUNCIONARIO "
        glbSQL = glbSQL & "  INNER JOIN PESSOA ON PESSOA.CdPessoa = FUNCIONARIO.CdPessoa "

        ' With inFuncao, the titular join names the XXXXXXXXXXX token instead of Funcionario. When
        ' subTabWorkFuncionarioSubstituicao processes the text, that join holds no Funcionario
        ' reference; the token becomes Funcionario only afterwards.
        If dadosSelecaoFuncionario.inFuncao Then
            glbSQL = glbSQL & "  INNER JOIN XXXXXXXXXXX TITULAR ON TITULAR.cdMatricula = FUNCIONARIO.cdMatriculaTitular "
            glbSQL = glbSQL & "                     AND TITULAR.SqContrato = FUNCIONARIO.sqContratoTitular "
        Else
            glbSQL = glbSQL & "  INNER JOIN FUNCIONARIO TITULAR ON TITULAR.cdMatricula = FUNCIONARIO.cdMatriculaTitular "
            glbSQL = glbSQL & "                     AND TITULAR.SqContrato = FUNCIONARIO.sqContratoTitular "
        End If

        ' The inner join needs a DEPENDENTE row linking the titular's person as CdPessoa to this
        ' employee's person as cdPessoaDependente. Employees with a titular but no such record are
        ' left out, and an employee appears once per matching row.
        glbSQL = glbSQL & "  INNER JOIN DEPENDENTE ON DEPENDENTE.cdPessoaDependente = FUNCIONARIO.CdPessoa "
        glbSQL = glbSQL & "                         AND  DEPENDENTE.CdPessoa =  TITULAR.CdPessoa "

        ' Left joins translate local codes into SIPREV codes. Where no mapping row exists, the
        ' employee is still returned, with a null tipoDependencia, reason or estadoCivil.
        glbSQL = glbSQL & " LEFT JOIN siprevgraudependencia ON siprevgraudependencia.cdgraudependencia = dependente.cdgraudependencia "
        glbSQL = glbSQL & " LEFT JOIN siprevmotivoinicioreldep ON siprevmotivoinicioreldep.cdmotivoinicioreldep = dependente.cdmotivoiniciorelacao "
        glbSQL = glbSQL & " LEFT JOIN siprevmotivofimreldep ON siprevmotivofimreldep.cdmotivofimreldep = dependente.cdmotivofimrelacao "
        glbSQL = glbSQL & " LEFT JOIN siprevestadocivil ON siprevestadocivil.cdestadocivil = pessoa.cdestadocivil "

		' Only employment bonds whose tpinss is 'E', 'T' or '2' are taken.
		glbSQL = glbSQL & "  WHERE FUNCIONARIO.CdVinculoEmpregaticio  IN (SELECT cdvinculoempregaticio "
        glbSQL = glbSQL & "                                                From vinculoempregaticio "
        glbSQL = glbSQL & "                                             WHERE ( tpinss IN ( 'E', 'T', '2' ) )) "

		' The period runs from dtDe to one month after it minus one day; when dtDe is the first of
		' a month, that end is the month's last day. An employee is kept with no termination, a
		' termination after the period or one inside it, so only those terminated before dtDe drop
		' out. Dates use # delimiters in mm/dd/yyyy form.
		glbSQL = glbSQL & " AND (Funcionario.dtRescisao is null"
        glbSQL = glbSQL & " OR (Funcionario.DtRescisao " & vbCrLf
        glbSQL = glbSQL & "         > #" & VB.VB6Methods.Format6(VB.VB6VariantMethods.DateAdd6("D", -1, VB.VB6VariantMethods.DateAdd6("M", 1, dadosSelecaoFuncionario.dtDe)), "mm/dd/yyyy", 0, 0) & "# )"
        glbSQL = glbSQL & " OR ((Funcionario.DtRescisao " & vbCrLf
        glbSQL = glbSQL & "         Between #" & VB.VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# " & vbCrLf
        glbSQL = glbSQL & "             and #" & VB.VB6Methods.Format6(VB.VB6VariantMethods.DateAdd6("D", -1, VB.VB6VariantMethods.DateAdd6("M", 1, dadosSelecaoFuncionario.dtDe)), "mm/dd/yyyy", 0, 0) & "# )))"
		
		' funSQLSelecao appends the criteria from dadosSelecaoFuncionario, given the source table
		' name (Funcionario or the work table).
		glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
		
        If dadosSelecaoFuncionario.inFuncao Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
            glbSQL = Replace(glbSQL, "XXXXXXXXXXX", "Funcionario")
        End If

        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpOpenForwardOnly, modSUSQL.glbPlataforma, snpTMP) Then
            GetPensionistas = snpTMP
        End If

        Exit Function

TrataErro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

        Exit Function


    End Function

End Class
