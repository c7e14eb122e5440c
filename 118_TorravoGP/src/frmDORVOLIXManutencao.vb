' Maintains one DORVOLIXCadastro row per employee contract, keyed by matrícula and contract
' sequence, holding death-certificate data, health-report and asset-declaration dates, eligibility
' flags and an invalidity cause. The user picks a person, matrícula and contract through the
' shared Objeto_ helpers or the specific lookup. Leaving the contract field loads the employee's
' admission, filial, local and lotação, then LeCadastro reads the row, sets locExiste and locks
' the key fields. Grava inserts or updates according to locExiste and Exclui deletes, each inside
' a transaction with a log line. Keys and SQL travel through globals such as glbCdMatricula,
' glbSqContrato, glbCdPessoa and glbSQL.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN.MousePointerConstants
Imports VBLibrary.VBRUN.CheckBoxConstants
Imports VBLibrary.VB6BorderStyleConstants

Partial Public Class frmDORVOLIXManutencao
    ''' <summary>
    ''' -1 means LeCadastro found a DORVOLIXCadastro row for the current matrícula and contract; 0 means
    ''' none was found. Grava issues an UPDATE for -1 and an INSERT otherwise. Only -1 enables
    ''' Exclui. LimpaCampo resets it to 0.
    ''' </summary>
    Dim locExiste As Short
    Dim locPessoaIndicada As Short

    Dim locLen As Short
    Dim snpPessoa As VBLibrary.DAORecordset
    ''' <summary>
    ''' Closed in Form_Unload under On Error Resume Next, so a failing close there is ignored.
    ''' </summary>
    Dim snpEmpresa As VBLibrary.DAORecordset
    ''' <summary>
    ''' Opened by LeCadastro for the current key, read field by field in MostraDados and closed by
    ''' LeCadastro right after, so it holds data only between those two steps.
    ''' </summary>
    Dim snpCadastro As VBLibrary.DAORecordset
    Dim snpProximo As VBLibrary.DAORecordset
    Dim snpWork As VBLibrary.DAORecordset
    Dim snpRelatorio As VBLibrary.DAORecordset
    Dim locErroAcesso As Short
    ''' <summary>
    ''' Set to -1 in Form_Load and to 0 by the first Form_Paint, so supLimpaForm runs only on that
    ''' first paint.
    ''' </summary>
    Dim locPrimeiraVez As Short
    Dim LoccdMatricula As Double
    Dim locCdMatriculaAnt As Double
    Dim locSqContratoAnt As Short
    Dim LocMascara As String
    Dim LocTamanhoMascara As Short
    Dim locNivelCabecalho As Short
    Dim locCdPessoaAnt As Short
    Dim locLinha As String
    Dim locConteudo As String
    ''' <summary>
    ''' Scratch code reused in msksqContrato_Leave for the filial, then the local, then the situação
    ''' funcional; each lookup overwrites the previous value.
    ''' </summary>
    Dim loccdAux As String
    Dim locRetorno As Short
    Dim locIndice As Short

    ''' <summary>
    ''' Control arrays built in InitializeComponents from the individually named labels, in the
    ''' order listed there.
    ''' </summary>
    Public Label3 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public Label1 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public LabelMatricula As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public LabelPessoa As VBLibrary.VB6ControlArray(Of SUControls.SULabel)

    ''' <summary>
    ''' Runs the shared field validation when focus leaves the check box; any error is passed to
    ''' supTrataErro.
    ''' </summary>
    Private Sub chkInAptidao_Leave() Handles chkInAptidao.Leave
        On Error GoTo Form_Error
        Call supValidaCampo(chkInAptidao)
        Exit Sub
Form_Error:
        Call supTrataErro(Err, Nothing)
    End Sub

    Private Sub chkInQuitacaoEleitoral_Leave() Handles chkInQuitacaoEleitoral.Leave
        On Error GoTo Form_Error
        Call supValidaCampo(chkInQuitacaoEleitoral)
        Exit Sub
Form_Error:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Fills the global lookup parameters and opens supConsultaTabela over contracts that already
    ''' have a cadastro row. On a selection it writes the matrícula and contract into the key fields
    ''' and sends focus to the contract field, whose Leave handler loads the employee.
    ''' </summary>
    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        On Error GoTo Form_Error
        DoEvents6()
        Screen6.MousePointer = vbHourglass
        CmdBotaoConsultaEspecifica.Enabled = False
        ' Platform 1 gives the lookup a database name and an empty connect string; any other
        ' platform gives an ODBC connect string and an empty database name, so only one of the two
        ' is set.
        If glbPlataforma = 1 Then
            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name
        Else
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
        End If
        glbTituloConsulta = "Manutenção Cadastral"
        glbNomeTabela = "DORVOLIXCadastro "
        ' The field spec, column headers and column widths are given in the same order: name,
        ' matrícula, contract.
        glbCampo = "@[nmFuncionario][cdMatricula][sqContrato]"
        glbNomeColunas = "[Nome] [Matr.] [Contr.]  "
        glbTamanhoColunas = "30 9 5 "
        ' Two return columns are requested; below, the matrícula comes from supRetiraRetorno and
        ' the contract is then read from glbItemSelect and converted with CShort.
        glbRetorno = "cdmatricula sqContrato"
        glbSQL = "Select Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.nmFuncionario from Pessoa, Funcionario"
        glbSQL = glbSQL & " where Pessoa.cdPessoa = Funcionario.cdPessoa"
        ' Unless the global flag allows dismissed employees, only contracts with no rescission
        ' date or one on or after glbDtRef are listed. The date is written as a #mm/dd/yyyy#
        ' literal, month first, whatever the screen format.
        If Not glbHabiltaConsultaDemAtivos Then
            glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
        End If
        ' EXISTS limits the list to contracts that already have a DORVOLIXCadastro row. New records
        ' are reached through the person and matrícula fields instead.
        glbSQL = glbSQL & " and EXISTS(select DORVOLIXCadastro .cdMatricula from DORVOLIXCadastro  "
        glbSQL = glbSQL & "                   where (Funcionario.cdMatricula = DORVOLIXCadastro .cdMatricula"
        glbSQL = glbSQL & "                      and Funcionario.sqContrato = DORVOLIXCadastro .sqContrato))"
        Call supConsultaTabela("", Nothing)
        ' Re-enabled right after the lookup returns and before the result is checked, so both the
        ' empty and the selected paths leave the button usable.
        CmdBotaoConsultaEspecifica.Enabled = True
        ' An empty glbItemSelect means the lookup closed without a choice. The global key is reset
        ' to an empty matrícula and contract 0, and focus goes back to the matrícula field.
        If glbItemSelect <> "" Then
            glbCdMatricula = supRetiraRetorno
            glbSqContrato = CShort(glbItemSelect)
        Else
            glbCdMatricula = ""
            glbSqContrato = 0
            Call supVoltaCampo(txtCdMatricula)
            Exit Sub
        End If
        ' The mask puts a hyphen before the last digit, so a returned matrícula 1234567 displays
        ' as 123456-7.
        txtCdMatricula.Text = Format6(glbCdMatricula, "######-#", 0, 0)
        mskSqContrato.Text = glbSqContrato
        ' Focus goes to the contract field rather than past it, so its Leave handler runs the
        ' employee lookup and LeCadastro for the chosen key.
        Call supVoltaCampo(mskSqContrato)

        Screen6.MousePointer = vbDefault
        Exit Sub

Form_Error:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Turns off Grava as the form is about to unload. Cancel is left untouched, so the unload is
    ''' not blocked here.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        On Error GoTo Form_Error

        sbbButtonBar.ButtonEnabled("Grava") = False

        Exit Sub

Form_Error:
        Call supTrataErro(Err, Nothing)

    End Sub


    ''' <summary>
    ''' Opens a lookup over DORVOLIXCausaInvalidez ordered by code. A chosen code fills the field
    ''' and its description label, while an empty choice returns focus to the field on tab 1.
    ''' </summary>
    Private Sub mskcdCausaInvalidez_ButtonClick() Handles mskcdCausaInvalidez.ButtonClick

        On Error GoTo Form_Error

        DoEvents6()

        Screen6.MousePointer = vbHourglass

        glbTituloConsulta = "Causa de Invalidez"
        glbNomeTabela = "DORVOLIXCausaInvalidez"
        glbCampo = "[cdInvalidez][dsInvalidez]"
        glbTamanhoColunas = "7 50"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdInvalidez"
        glbSQL = "SELECT * FROM DORVOLIXCausaInvalidez"
        glbSQL = glbSQL & " ORDER BY cdInvalidez"

        If glbPlataforma = 1 Then
            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name
        Else
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
        End If

        Call supConsultaTabela("", Nothing)

        If glbItemSelect <> "" Then
            mskcdCausaInvalidez.Text = glbItemSelect
            ' The label is refreshed from the table through BuscaDescricao keyed on cdInvalidez,
            ' not from the lookup row.
            lblCauzaInvalidez.Caption = BuscaDescricao("DORVOLIXCausaInvalidez", mskcdCausaInvalidez.Text, "cdInvalidez", "dsInvalidez", "")
        Else
            Call supVoltaCampoComSSTab(picTabs, mskcdCausaInvalidez, 1)
        End If

        Screen6.MousePointer = vbNormal

        Exit Sub

Form_Error:

        Call supTrataErro(Err, Nothing)

    End Sub


    Private Sub mskcdCausaInvalidez_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdCausaInvalidez.KeyDown
        On Error GoTo Form_Error

        Select Case KeyCode
            Case Keys.F5
        End Select

        Exit Sub

Form_Error:

        Call supTrataErro(Err, Nothing)
    End Sub


    ''' <summary>
    ''' Checks the typed invalidity cause on exit. An empty code just clears the description; a code
    ''' whose description comes back empty is treated as unknown, warned about, cleared and
    ''' refocused on tab 1.
    ''' </summary>
    Private Sub mskcdCausaInvalidez_Leave() Handles mskcdCausaInvalidez.Leave

        On Error GoTo Form_Error

        ' When the shared validation fails, the description label keeps whatever it showed before.
        If Not supValidaCampo(mskcdCausaInvalidez) Then
            Exit Sub
        End If
        If mskcdCausaInvalidez.Text = "" Then
            lblCauzaInvalidez.Caption = ""
            Exit Sub
        Else
            lblCauzaInvalidez.Caption = BuscaDescricao("DORVOLIXCausaInvalidez", mskcdCausaInvalidez.Text, "cdInvalidez", "dsInvalidez", "")
            ' An empty description is the only sign of an unknown code, so a code whose stored
            ' description is itself empty is rejected the same way.
            If lblCauzaInvalidez.Caption = "" Then
                supSMsgBox("Código inválido!", vbExclamation)
                mskcdCausaInvalidez.Text = ""
                lblCauzaInvalidez.Caption = ""
                Call supVoltaCampoComSSTab(picTabs, mskcdCausaInvalidez, 1)

            End If
        End If
        Exit Sub

Form_Error:

        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Date check for the asset-declaration field. On failure focus is put back on it with the tab
    ''' strip switched to tab 0.
    ''' </summary>
    Private Sub mskDeclaracaoBens_Leave() Handles mskDeclaracaoBens.Leave
        On Error GoTo Form_Error
        If Not ValidaData(mskDeclaracaoBens) Then
            Call supVoltaCampoComSSTab(picTabs, mskDeclaracaoBens, 0)
            Exit Sub
        End If

        Exit Sub
Form_Error:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Same date check for the health-report date, also returning focus on tab 0.
    ''' </summary>
    Private Sub mskLaudoSaude_Leave() Handles mskLaudoSaude.Leave
        On Error GoTo Form_Error
        If Not ValidaData(mskLaudoSaude) Then
            Call supVoltaCampoComSSTab(picTabs, mskLaudoSaude, 0)
            Exit Sub
        End If

        Exit Sub
Form_Error:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' After a tab change, moves focus to the first field of that page, but only when a person name
    ''' is shown and the page's panel is enabled. Tab 0 starts at the certificate number and tab 1
    ''' at the invalidity cause.
    ''' </summary>
    Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click
        On Error GoTo Form_Error

        Select Case picTabs.Tab
            Case 0
                If Trim(txtNmFuncionario.Text) <> "" And picAdmissao.Enabled Then
                    Call supVoltaCampoComSSTab(picTabs, txtnrCertidao, 0)
                End If
            Case 1
                If Trim(txtNmFuncionario.Text) <> "" And picAposentadoria.Enabled Then
                    Call supVoltaCampoComSSTab(picTabs, mskcdCausaInvalidez, 1)
                End If
        End Select

        Exit Sub
Form_Error:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Deletes the row for the global matrícula and contract after the user confirms. Authorization
    ''' and platform are checked first, and the DELETE and its log line run inside one transaction.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        ' The error handler is installed only after confirmation. supLimpaForm below sits outside
        ' this If, so declining the confirmation still clears the form.
        If supConfirmaExclusao() Then
            On Error GoTo ErrorHandler

            ' Without authorization for this menu button nothing is deleted and the form stays as
            ' it is, since the early exit skips supLimpaForm.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                Me.MousePointer = vbDefault
                Exit Sub
            End If
            ' Deletion only runs on platform 1; other platforms leave here without a message.
            If glbPlataforma <> 1 Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If


            Call supBeginTrans

            'DELETAR Cadastro
            glbSQL = "DELETE FROM DORVOLIXCadastro "
            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & "CdMatricula = " & glbCdMatricula
            glbSQL = glbSQL & " AND SqContrato = " & glbSqContrato
            ' A False result from supCreateRecordset rolls the transaction back and exits without
            ' clearing the form, so the record stays on screen.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Call supRollback
                Exit Sub
            End If

            'INCLUSAO DO LOG
            glbSQL = " EXC DORVOLIXCadastro FUNCIONARIO - Matricula:" & glbCdMatricula
            glbSQL = glbSQL & " ;Contrato:" & glbSqContrato
            Call supLogAtualizacao(sbbButtonBar.Menu, glbSQL)

            Call supCommitTrans
        End If

        Call supLimpaForm(Me)

        Exit Sub

        ErrorHandler:
        Screen6.MousePointer = vbDefault
        ' supVerificaErro picks the recovery: 1 resumes at the statement that raised the error, 2
        ' clears the form, and any other result just leaves the handler.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me)
        End Select
        Exit Sub

    End Sub

    ''' <summary>
    ''' Hands the contract lookup button to the shared Objeto_cmdBotaoConsultaContrato helper,
    ''' passing this form.
    ''' </summary>
    Private Sub mskSqContrato_ButtonClick() Handles mskSqContrato.ButtonClick
        On Error GoTo Form_Error

        DoEvents6()

        Call Objeto_cmdBotaoConsultaContrato(Me)

        Exit Sub

Form_Error:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Matrícula lookup through the shared helper, with mode 0 and this screen's title.
    ''' </summary>
    Private Sub txtCdMatricula_ButtonClick() Handles txtCdMatricula.ButtonClick
        On Error GoTo Form_Error

        Call Objeto_cmdBotaoConsultaMatricula(Me, 0, "Manutenção Cadastral")
        Exit Sub

Form_Error:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Person lookup through the shared helper, with this screen's title.
    ''' </summary>
    Private Sub txtNmFuncionario_ButtonClick() Handles txtNmFuncionario.ButtonClick
        On Error GoTo Form_Error

        Call Objeto_cmdBotaoConsultaPessoa(Me, False, -1, "Manutenção Cadastral")

        Exit Sub

Form_Error:

        Call supTrataErro(Err, Nothing)

    End Sub


    ''' <summary>
    ''' The four employee navigation buttons delegate to shared helpers with this form and mode 0;
    ''' their MouseDown handlers are empty.
    ''' </summary>
    Private Sub cmdFuncionarioAnterior_Click() Handles cmdFuncionarioAnterior.Click
        On Error GoTo Form_Error

        Call Objeto_cmdFuncionarioAnterior(Me, 0)
        Exit Sub

Form_Error:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub cmdFuncionarioAnterior_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdFuncionarioAnterior.MouseDown

    End Sub


    Private Sub cmdFuncionarioPrimeiro_Click() Handles cmdFuncionarioPrimeiro.Click

        On Error GoTo Form_Error

        Call Objeto_cmdFuncionarioPrimeiro(Me, 0)
        Exit Sub

Form_Error:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub cmdFuncionarioPrimeiro_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdFuncionarioPrimeiro.MouseDown

    End Sub

    Private Sub cmdFuncionarioProximo_Click() Handles cmdFuncionarioProximo.Click
        On Error GoTo Form_Error

        Call Objeto_cmdFuncionarioProximo(Me, 0)
        Exit Sub

Form_Error:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub cmdFuncionarioProximo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdFuncionarioProximo.MouseDown

    End Sub

    Private Sub cmdFuncionarioUltimo_Click() Handles cmdFuncionarioUltimo.Click
        On Error GoTo Form_Error

        Call Objeto_cmdFuncionarioUltimo(Me, 0)
        Exit Sub
Form_Error:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub cmdFuncionarioUltimo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdFuncionarioUltimo.MouseDown

    End Sub

    ''' <summary>
    ''' Saves the screen into DORVOLIXCadastro: an INSERT when locExiste is not -1, otherwise an
    ''' UPDATE of the current key. The statement runs inside a transaction with a log line, and the
    ''' form is cleared afterwards.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        ' The three key fields are checked before On Error is set; a False result stops the save
        ' before any transaction opens.
        If Not supCampoPreenchido(txtNmFuncionario) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(txtCdMatricula) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskSqContrato) Then
            Exit Sub
        End If

        On Error GoTo ErrorHandler

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Me.MousePointer = vbDefault
            Exit Sub
        End If

        ' As in Exclui, saving only runs on platform 1.
        If glbPlataforma <> 1 Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        Call supBeginTrans

        ' The INSERT names sixteen columns, and the VALUES list below follows the same order, so a
        ' new column has to go into both lists at the same position.
        If locExiste <> -1 Then
            glbSQL = "INSERT INTO DORVOLIXCadastro ("
            glbSQL = glbSQL & "CdMatricula, "
            glbSQL = glbSQL & "SqContrato, "
            glbSQL = glbSQL & "CdPessoa, "
            glbSQL = glbSQL & "nrCertidaoObito, "
            glbSQL = glbSQL & "dtFalecimento, "
            glbSQL = glbSQL & "dsCausaMortis,"
            glbSQL = glbSQL & "dtLaudoSaude,"
            glbSQL = glbSQL & "dtDeclaracaoBens,"
            glbSQL = glbSQL & "inAptidao,"
            glbSQL = glbSQL & "inEleitoral,"
            glbSQL = glbSQL & "cdInvalidez,"
            glbSQL = glbSQL & "dsDispositivoLegal,"
            glbSQL = glbSQL & "dsNexoCausal,"
            glbSQL = glbSQL & "dsNrProcesso,"
            glbSQL = glbSQL & "inIncapacidade, "
            glbSQL = glbSQL & "inParecerInternoFavoravel"
            glbSQL = glbSQL & ") VALUES ("
            glbSQL = glbSQL & glbCdMatricula & ", "
            glbSQL = glbSQL & glbSqContrato & ", "
            ' CdPessoa comes from the global glbCdPessoa, not from a screen field; the UPDATE
            ' branch never changes it.
            glbSQL = glbSQL & glbCdPessoa & ", "
            ' Text columns are trimmed, passed through supDuplicaAspas and wrapped in double
            ' quotes, so an empty field is stored as an empty string, not as NULL.
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(Trim(txtnrCertidao.Text)) & Chr(34) & ","
            ' Each date column gets NULL when its field is empty; otherwise the screen date is
            ' rewritten month first inside # delimiters.
            If mskdtFalecimento.Text <> "" Then
                glbSQL = glbSQL & "#" & Format6(mskdtFalecimento.Text, "mm/dd/yyyy", 0, 0) & "#,"
            Else
                glbSQL = glbSQL & "NULL,"
            End If
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(Trim(txtCausaMortis.Text)) & Chr(34) & ","
            If mskLaudoSaude.Text <> "" Then
                glbSQL = glbSQL & "#" & Format6(mskLaudoSaude.Text, "mm/dd/yyyy", 0, 0) & "#,"
            Else
                glbSQL = glbSQL & "NULL,"
            End If
            If mskDeclaracaoBens.Text <> "" Then
                glbSQL = glbSQL & "#" & Format6(mskDeclaracaoBens.Text, "mm/dd/yyyy", 0, 0) & "#,"
            Else
                glbSQL = glbSQL & "NULL,"
            End If
            ' Comparing with vbChecked yields a Boolean, and CInt turns True into -1 and False
            ' into 0. MostraDados checks these columns for -1 when it reloads them.
            glbSQL = glbSQL & CInt(chkInAptidao.Value = vbChecked) & ","
            glbSQL = glbSQL & CInt(chkInQuitacaoEleitoral.Value = vbChecked) & ","
            ' Val turns an empty invalidity code into 0, which MostraDados treats as no cause, so
            ' it skips the description lookup.
            glbSQL = glbSQL & Val(mskcdCausaInvalidez.Text) & ","
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(Trim(mskEnquadramentoDoenca.Text)) & Chr(34) & ","
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(Trim(mskNexoCausal.Text)) & Chr(34) & ","
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(Trim(mskNrProcessoAdm.Text)) & Chr(34) & ","
            ' Incapacity is stored as the text S or N rather than as a number; MostraDados checks
            ' for S.
            If chkInIncapacidade.Value = vbChecked Then
                glbSQL = glbSQL & Chr(34) & supDuplicaAspas("S") & Chr(34) & ", "
            Else
                glbSQL = glbSQL & Chr(34) & supDuplicaAspas("N") & Chr(34) & ", "
            End If
            ' CBool of the check box value is True for any nonzero state, so checked stores -1 and
            ' unchecked stores 0, matching the -1 test in MostraDados.
            glbSQL = glbSQL & CInt(CBool(chkinNaoFavoravel.Value))
            glbSQL = glbSQL & ")"
        Else
            ' The UPDATE writes the same data columns as the INSERT but leaves CdMatricula,
            ' SqContrato and CdPessoa unchanged, and selects the row by the global key.
            glbSQL = "UPDATE DORVOLIXCadastro SET "
            glbSQL = glbSQL & "nrCertidaoObito = " & Chr(34) & supDuplicaAspas(Trim(txtnrCertidao.Text)) & Chr(34) & ","
            If mskdtFalecimento.Text <> "" Then
                glbSQL = glbSQL & "dtFalecimento = #" & Format6(mskdtFalecimento.Text, "mm/dd/yyyy", 0, 0) & "#,"
            Else
                glbSQL = glbSQL & "dtFalecimento = NULL,"
            End If
            glbSQL = glbSQL & "dsCausaMortis = " & Chr(34) & supDuplicaAspas(Trim(txtCausaMortis.Text)) & Chr(34) & ","
            If mskLaudoSaude.Text <> "" Then
                glbSQL = glbSQL & "dtLaudoSaude = #" & Format6(mskLaudoSaude.Text, "mm/dd/yyyy", 0, 0) & "#,"
            Else
                glbSQL = glbSQL & "dtLaudoSaude = NULL,"
            End If
            If mskDeclaracaoBens.Text <> "" Then
                glbSQL = glbSQL & "dtDeclaracaoBens = #" & Format6(mskDeclaracaoBens.Text, "mm/dd/yyyy", 0, 0) & "#,"
            Else
                glbSQL = glbSQL & "dtDeclaracaoBens = NULL,"
            End If
            glbSQL = glbSQL & "inAptidao = " & CInt(chkInAptidao.Value = vbChecked) & ","
            glbSQL = glbSQL & "inEleitoral = " & CInt(chkInQuitacaoEleitoral.Value = vbChecked) & ","
            glbSQL = glbSQL & "cdInvalidez = " & Val(mskcdCausaInvalidez.Text) & ","
            glbSQL = glbSQL & "dsDispositivoLegal = " & Chr(34) & supDuplicaAspas(Trim(mskEnquadramentoDoenca.Text)) & Chr(34) & ","
            glbSQL = glbSQL & "dsNexoCausal = " & Chr(34) & supDuplicaAspas(Trim(mskNexoCausal.Text)) & Chr(34) & ","
            glbSQL = glbSQL & "dsNrProcesso = " & Chr(34) & supDuplicaAspas(Trim(mskNrProcessoAdm.Text)) & Chr(34) & ","
            If chkInIncapacidade.Value = vbChecked Then
                glbSQL = glbSQL & "inIncapacidade = " & Chr(34) & supDuplicaAspas("S") & Chr(34) & ", "
            Else
                glbSQL = glbSQL & "inIncapacidade = " & Chr(34) & supDuplicaAspas("N") & Chr(34) & ", "
            End If
            glbSQL = glbSQL & "inParecerInternoFavoravel = " & CInt(CBool(chkinNaoFavoravel.Value))
            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & "CdMatricula = " & glbCdMatricula
            glbSQL = glbSQL & " AND SqContrato = " & glbSqContrato
        End If
        ' One execution serves both statements. A False result rolls back and exits with the form
        ' still filled, so the save can be tried again.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            Call supRollback
            Exit Sub
        End If

        ' locExiste is not changed between building the statement and here, so the log prefix
        ' matches the statement that ran.
        If locExiste <> -1 Then
            glbSQL = "INC "
        Else
            glbSQL = "ALT "
        End If
        glbSQL = glbSQL & " DORVOLIXCadastro FUNCIONARIO - Matricula:" & glbCdMatricula
        glbSQL = glbSQL & " ;Contrato:" & glbSqContrato
        ' The log line is written before the commit. For example, it reads "INC  DORVOLIXCadastro
        ' FUNCIONARIO - Matricula:123456 ;Contrato:1", with two spaces after INC because both
        ' pieces carry one. An update logs ALT instead of INC.
        Call supLogAtualizacao(sbbButtonBar.Menu, glbSQL)

        Call supCommitTrans

        Call supLimpaForm(Me)

        Exit Sub

ErrorHandler:
        Screen6.MousePointer = vbDefault
        ' Same recovery choices as in Exclui. Resume retries whichever statement raised the error,
        ' such as the SQL execution or the log call.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me)
        End Select
        Exit Sub

    End Sub

    ''' <summary>
    ''' Button-bar clear: resets the fields and key state through Inicializacao_de_Campos, then
    ''' zeroes glbCdAtivo, as Form_Load also does.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        '  Inicializar o indicativo de pessoa informado
        On Error GoTo Form_Error


        Call Inicializacao_de_Campos()

        glbCdAtivo = 0

        Exit Sub

Form_Error:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' The four person navigation buttons delegate to shared helpers with this form and mode 0;
    ''' their MouseDown handlers are empty.
    ''' </summary>
    Private Sub cmdPessoaAnterior_Click() Handles cmdPessoaAnterior.Click
        On Error GoTo Form_Error

        Call Objeto_cmdPessoaAnterior(Me, 0)
        Exit Sub

Form_Error:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub cmdPessoaAnterior_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdPessoaAnterior.MouseDown

    End Sub

    Private Sub cmdPessoaPrimeira_Click() Handles cmdPessoaPrimeira.Click

        On Error GoTo Form_Error

        Call Objeto_cmdPessoaPrimeira(Me, 0)

        Exit Sub
Form_Error:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub cmdPessoaPrimeira_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdPessoaPrimeira.MouseDown

    End Sub


    Private Sub cmdPessoaProxima_Click() Handles cmdPessoaProxima.Click
        On Error GoTo Form_Error

        Call Objeto_cmdPessoaProxima(Me, 0)
        Exit Sub

Form_Error:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub cmdPessoaProxima_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdPessoaProxima.MouseDown

    End Sub

    Private Sub cmdPessoaUltima_Click() Handles cmdPessoaUltima.Click

        On Error GoTo Form_Error

        Call Objeto_cmdPessoaUltima(Me, 0)
        Exit Sub

Form_Error:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub cmdPessoaUltima_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdPessoaUltima.MouseDown

    End Sub

    ''' <summary>
    ''' Prepares the layout: both panels lose their borders, the tab strip is placed, both pages get
    ''' the same size, tab 0 is selected and the specific lookup button is hidden. Clearing is left
    ''' to the first Form_Paint through locPrimeiraVez.
    ''' </summary>
    Private Sub Form_Load()
        On Error GoTo Form_Error

        locPrimeiraVez = -1

        Call LimpaFormNovo(Me)

        Call ajustaPropriedadesPadrao(Me)

        picAdmissao.BorderStyle = vbBSNone
        picAposentadoria.BorderStyle = vbBSNone

        picTabs.Top = 2340
        picTabs.Left = 60

        picAdmissao.Height = 3420
        picAposentadoria.Height = 3420

        picAdmissao.Width = 10530
        picAposentadoria.Width = 10530

        picTabs.Tab = 0
        CmdBotaoConsultaEspecifica.Visible = False
        Screen6.MousePointer = vbDefault
        glbCdAtivo = 0
        Exit Sub

Form_Error:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub Form_Paint()

        On Error GoTo Form_Error

        ' Only the first paint clears the form; later repaints find locPrimeiraVez at 0 and do
        ' nothing.
        If locPrimeiraVez = -1 Then
            locPrimeiraVez = 0
            Call supLimpaForm(Me)

        End If
        Exit Sub

Form_Error:
        Call supTrataErro(Err, Nothing)


    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        ' Errors are ignored here, so closing snpEmpresa cannot stop the form from unloading.
        On Error Resume Next

        snpEmpresa.Close()

    End Sub
    ''' <summary>
    ''' Resets the screen for a new selection. It clears the employment details, and the data fields
    ''' through LimpaCampo, disables both pages and returns to tab 0. Then it decides from the state
    ''' of the key fields how much of the key to keep.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()


        DoEvents6()
        DoEvents6()
        DoEvents6()

        mskDtAdmissao.Enabled = False

        mskDtRescisao.Visible = False
        mskDtRescisao.Enabled = False

        mskDtAdmissao.Text = ""
        mskDtRescisao.Text = ""
        lblFilial.Caption = ""
        lblLocal.Caption = ""
        lblLota.Caption = ""

        mskDtRescisao.Visible = False

        'Verificar para a pessoa e para o contrato
        picAdmissao.Enabled = False
        picAposentadoria.Enabled = False

        ' LimpaCampo also sets locExiste to 0 and disables Grava and Exclui.
        Call LimpaCampo()

        picTabs.Tab = 0

        'VERIFICA SE O USUARIO JA ESTAVA UTILIZANDO ESTE FORMULARIO, MAS E UMA NOVA CARGA

        If txtCdMatricula.Enabled = False Then
            'SIGINIFICA QUE O USUARIO ESTA NO MEIO DE UMA FICHA CADASTRAL
            'NAO PERMITE A LEITURA DO TIPO
            txtNmFuncionario.Enabled = True
            ' Reached when the key fields are locked, as LeCadastro leaves them. The keys are
            ' unlocked but their text is kept, and focus goes to the matrícula when one is shown,
            ' otherwise to the name.
            txtCdMatricula.Enabled = True
            mskSqContrato.Enabled = True
            cmdFuncionarioPrimeiro.Enabled = True
            cmdFuncionarioAnterior.Enabled = True
            cmdFuncionarioProximo.Enabled = True
            cmdFuncionarioUltimo.Enabled = True
            CmdBotaoConsultaEspecifica.Enabled = True
            cmdPessoaPrimeira.Enabled = True
            cmdPessoaAnterior.Enabled = True
            cmdPessoaProxima.Enabled = True
            cmdPessoaUltima.Enabled = True
            locExiste = 0

            If txtCdMatricula.Text = "" Then
                Call supVoltaCampo(txtNmFuncionario)
            Else
                Call supVoltaCampo(txtCdMatricula)
            End If
        Else
            ' With the keys editable and matrícula text present, everything is discarded, both on
            ' screen and in the global key, and focus returns to the name.
            If txtCdMatricula.Text <> "" Or Val(txtCdMatricula.Text) > 0 Then
                'SIGINIFICA QUE O USUARIO ESTA NO MEIO DE UMA ACAO DIFERENTE

                txtNmFuncionario.Text = ""
                txtCdMatricula.Text = ""
                mskSqContrato.Text = ""
                glbCdMatricula = ""
                glbSqContrato = 0
                GlbDarExitSub = ""
                glbCdPessoa = 0

                txtNmFuncionario.Enabled = True
                cmdFuncionarioPrimeiro.Enabled = True
                cmdFuncionarioAnterior.Enabled = True
                cmdFuncionarioProximo.Enabled = True
                cmdFuncionarioUltimo.Enabled = True
                CmdBotaoConsultaEspecifica.Enabled = True
                cmdPessoaPrimeira.Enabled = True
                cmdPessoaAnterior.Enabled = True
                cmdPessoaProxima.Enabled = True
                cmdPessoaUltima.Enabled = True
                locExiste = 0
                Call supVoltaCampo(txtNmFuncionario)
            Else
                ' With no matrícula text and the name field locked, only the name is cleared and
                ' the name and navigation controls are unlocked; the global key is left alone in
                ' this branch.
                If Not txtNmFuncionario.Enabled Then

                    'SIGINIFICA QUE O USUARIO ESTA NO MEIO DE UMA ACAO DIFERENTE
                    txtNmFuncionario.Text = ""
                    txtNmFuncionario.Enabled = True
                    cmdPessoaAnterior.Enabled = True
                    cmdPessoaPrimeira.Enabled = True
                    cmdPessoaProxima.Enabled = True
                    cmdPessoaUltima.Enabled = True
                    cmdFuncionarioPrimeiro.Enabled = True
                    cmdFuncionarioAnterior.Enabled = True
                    cmdFuncionarioProximo.Enabled = True
                    cmdFuncionarioUltimo.Enabled = True
                    CmdBotaoConsultaEspecifica.Enabled = True
                    cmdPessoaPrimeira.Enabled = True
                    cmdPessoaAnterior.Enabled = True
                    cmdPessoaProxima.Enabled = True
                    cmdPessoaUltima.Enabled = True

                    Call supVoltaCampo(txtNmFuncionario)
                Else
                    ' Otherwise the name, key fields and global key are all reset, as in the
                    ' matrícula branch, and the navigation buttons are enabled.
                    txtNmFuncionario.Text = ""
                    txtCdMatricula.Text = ""
                    mskSqContrato.Text = ""
                    glbCdMatricula = ""
                    glbSqContrato = 0
                    GlbDarExitSub = ""
                    glbCdPessoa = 0
                    locExiste = 0
                    cmdFuncionarioPrimeiro.Enabled = True
                    cmdFuncionarioAnterior.Enabled = True
                    cmdFuncionarioProximo.Enabled = True
                    cmdFuncionarioUltimo.Enabled = True
                    CmdBotaoConsultaEspecifica.Enabled = True
                    cmdPessoaPrimeira.Enabled = True
                    cmdPessoaAnterior.Enabled = True
                    cmdPessoaProxima.Enabled = True
                    cmdPessoaUltima.Enabled = True
                    Call supVoltaCampo(txtNmFuncionario)
                End If

            End If
        End If

        DoEvents6()


    End Sub

    ''' <summary>
    ''' Reads the DORVOLIXCadastro row for the global key, records in locExiste whether it exists
    ''' and shows it through MostraDados. It then locks the key and navigation controls, so the key
    ''' cannot change until the form is reset.
    ''' </summary>
    Private Sub LeCadastro()

        DoEvents6()


        glbSQL = "Select * from DORVOLIXCadastro "
        ' Val turns the matrícula string into a number for the WHERE clause; an empty matrícula
        ' becomes 0.
        glbSQL = glbSQL & " where CdMatricula = " & Val(glbCdMatricula)
        glbSQL = glbSQL & " And SqContrato = " & glbSqContrato
        ' If the query fails the procedure exits early, leaving locExiste, the fields and the key
        ' controls as they were.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpCadastro) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If
        ' EOF equal to 0 means the recordset is positioned on a row, so the key already has a
        ' cadastro record.
        If snpCadastro.EOF = 0 Then
            locExiste = -1
        Else
            locExiste = 0
        End If
        'Mostrar campos para nova leitura

        Call MostraDados()

        ' The recordset is closed only after MostraDados has copied its values, since MostraDados
        ' reads snpCadastro directly.
        snpCadastro.Close()

        ' Locking the key fields keeps the key handlers from loading another employee while this
        ' record is edited; Inicializacao_de_Campos unlocks them.
        txtNmFuncionario.Enabled = False
        txtCdMatricula.Enabled = False
        mskSqContrato.Enabled = False
        cmdFuncionarioPrimeiro.Enabled = False
        cmdFuncionarioAnterior.Enabled = False
        cmdFuncionarioProximo.Enabled = False
        cmdFuncionarioUltimo.Enabled = False
        CmdBotaoConsultaEspecifica.Enabled = False
        cmdPessoaPrimeira.Enabled = False
        cmdPessoaAnterior.Enabled = False
        cmdPessoaProxima.Enabled = False
        cmdPessoaUltima.Enabled = False

        ' Grava is offered for both new and existing records, subject to supPermiteGravacao.
        ' Exclui is set only when a row was found; otherwise it keeps the disabled state
        ' LimpaCampo gave it.
        If locExiste = -1 Then
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        Else
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
        End If

        ' Only the first page's panel is enabled here; picAposentadoria is not touched.
        picAdmissao.Enabled = True

        picTabs.Tab = 0

    End Sub


    ''' <summary>
    ''' Builds the lotação text for a local within the main organogram: the lotação code formatted
    ''' by the organogram's mask, a hyphen and the lotação name. Returns an empty string when the
    ''' query fails or finds no row; only the first row is used.
    ''' </summary>
    Private Function LeituraLotacao(PLocal) As String

        DoEvents6()
        LeituraLotacao = ""
        glbSQL = "Select * from Lotacao, Organograma "
        glbSQL = glbSQL & " where Lotacao.CdOrganograma = " & glbcdOrganogramaPrincipal
        glbSQL = glbSQL & " and cdLocal = " & PLocal
        glbSQL = glbSQL & " and Organograma.cdOrganograma = Lotacao.cdOrganograma"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            Screen6.MousePointer = vbDefault
            Exit Function
        End If

        ' The row is read from the shared glbSnapShot after the query call, which receives no
        ' recordset of its own here.
        If Not glbSnapShot.EOF Then
            LeituraLotacao = supEditaMascara(glbSnapShot("cdLotacao").Value, glbSnapShot("dsMascara").Value) & " - " & glbSnapShot("nmLotacao").Value
        End If

        glbSnapShot.Close()

    End Function

    ''' <summary>
    ''' Looks up the name for glbCdPessoa into glbnmFuncionario. When no row exists, both globals
    ''' are reset, so glbCdPessoa 0 marks an unknown person.
    ''' </summary>
    Private Sub Ler_Pessoa(parTela As VBLibrary.VB6Form)

        On Error GoTo Form_Error

        glbSQL = "SELECT * FROM Pessoa WHERE cdPessoa = " & glbCdPessoa
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, GlbSnpPessoa) Then
            Exit Sub
        End If

        If GlbSnpPessoa.EOF Then
            glbCdPessoa = 0
            glbnmFuncionario = ""
            GlbSnpPessoa.Close()
            Exit Sub

        End If
        glbnmFuncionario = GlbSnpPessoa("nmFuncionario").Value

        GlbSnpPessoa.Close()

        Exit Sub

Form_Error:
        Call supTrataErro(Err, Nothing)


    End Sub

    ''' <summary>
    ''' Clears every data field on both pages, resets locExiste to 0 and disables Grava and Exclui,
    ''' leaving the key fields and employment details untouched.
    ''' </summary>
    Private Sub LimpaCampo()

        locExiste = 0


        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False

        txtnrCertidao.Text = ""
        mskdtFalecimento.Text = ""
        txtCausaMortis.Text = ""
        mskLaudoSaude.Text = ""
        mskDeclaracaoBens.Text = ""
        chkInAptidao.Value = vbUnchecked
        chkInQuitacaoEleitoral.Value = vbUnchecked
        mskcdCausaInvalidez.Text = ""
        mskEnquadramentoDoenca.Text = ""
        mskNexoCausal.Text = ""
        mskNrProcessoAdm.Text = ""
        chkInIncapacidade.Value = vbUnchecked
        chkinNaoFavoravel.Value = vbUnchecked

        DoEvents6()


    End Sub

    ''' <summary>
    ''' Copies the snpCadastro row into the fields, but only when locExiste is -1; for a new record
    ''' the fields keep the values LimpaCampo gave them. Runs only while snpCadastro is open.
    ''' </summary>
    Private Sub MostraDados()

        DoEvents6()

        If locExiste = -1 Then
            If IsNull(snpCadastro("nrCertidaoObito").Value) Then
                txtnrCertidao.Text = ""
            Else
                txtnrCertidao.Text = snpCadastro("nrCertidaoObito").Value
            End If
            ' The death date is checked with IsDate6 and reformatted day first; the two dates
            ' below are checked only for Null and assigned as stored.
            If IsDate6(snpCadastro("dtFalecimento").Value) Then
                mskdtFalecimento.Text = Format6(snpCadastro("dtFalecimento").Value, "dd/mm/yyyy", 0, 0)
            Else
                mskdtFalecimento.Text = ""
            End If
            If IsNull(snpCadastro("dsCausaMortis").Value) Then
                txtCausaMortis.Text = ""
            Else
                txtCausaMortis.Text = snpCadastro("dsCausaMortis").Value
            End If
            If IsNull(snpCadastro("dtLaudoSaude").Value) Then
                mskLaudoSaude.Text = ""
            Else
                mskLaudoSaude.Text = snpCadastro("dtLaudoSaude").Value
            End If
            If IsNull(snpCadastro("dtDeclaracaoBens").Value) Then
                mskDeclaracaoBens.Text = ""
            Else
                mskDeclaracaoBens.Text = snpCadastro("dtDeclaracaoBens").Value
            End If

            ' -1 in the flag columns maps to checked, matching the value Grava writes for a
            ' checked box; any other value gives unchecked.
            chkInAptidao.Value = If(snpCadastro("inAptidao").Value = -1, vbChecked, vbUnchecked)
            chkInQuitacaoEleitoral.Value = If(snpCadastro("inEleitoral").Value = -1, vbChecked, vbUnchecked)
            mskcdCausaInvalidez.Text = snpCadastro("cdInvalidez").Value
            ' A code of 0, which Grava stores for an empty field, means no cause, so the
            ' description lookup is skipped.
            If mskcdCausaInvalidez.Text <> "0" Then
                lblCauzaInvalidez.Caption = BuscaDescricao("DORVOLIXCausaInvalidez", mskcdCausaInvalidez.Text, "cdInvalidez", "dsInvalidez", "")
            End If
            mskEnquadramentoDoenca.Text = snpCadastro("dsDispositivoLegal").Value
            mskNexoCausal.Text = snpCadastro("dsNexoCausal").Value
            mskNrProcessoAdm.Text = snpCadastro("dsNrProcesso").Value
            chkInIncapacidade.Value = If(snpCadastro("inIncapacidade").Value = "S", vbChecked, vbUnchecked)
            chkinNaoFavoravel.Value = If(snpCadastro("inParecerInternoFavoravel").Value = -1, vbChecked, vbUnchecked)
        End If

    End Sub

    ''' <summary>
    ''' Runs the shared validation, then the date check; only a failed date check returns focus to
    ''' the field on tab 0.
    ''' </summary>
    Private Sub mskdtFalecimento_Leave() Handles mskdtFalecimento.Leave
        On Error GoTo Form_Error
        If Not supValidaCampo(mskdtFalecimento) Then
            Exit Sub
        End If
        If Not ValidaData(mskdtFalecimento) Then
            Call supVoltaCampoComSSTab(picTabs, mskdtFalecimento, 0)
            Exit Sub
        End If

        Exit Sub
Form_Error:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Enter and KeyDown on the contract field are handled by shared helpers that receive this
    ''' form.
    ''' </summary>
    Private Sub mskSqContrato_Enter() Handles mskSqContrato.Enter
        On Error GoTo Form_Error

        Call Objeto_mskSqContrato_Enter(Me)

        Exit Sub

Form_Error:
        Call supTrataErro(Err, Nothing)
    End Sub

    Private Sub msksqContrato_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskSqContrato.KeyDown
        On Error GoTo Form_Error

        Call Objeto_msksqContrato_KeyDown(Me, KeyCode)

        Exit Sub

Form_Error:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Main load path. When focus leaves the contract field for anything other than the specific
    ''' lookup or the button bar, and no record is loaded yet, it runs the shared employee lookup.
    ''' It then shows admission, rescission, filial, local and lotação, and calls LeCadastro.
    ''' </summary>
    Private Sub msksqContrato_Leave() Handles mskSqContrato.Leave

        On Error GoTo Form_Error

        DoEvents6()

        ' Leaving toward the specific lookup or the button bar skips the load, so clicking one of
        ' them does not first reread the employee.
        If ActiveControl6 Is CmdBotaoConsultaEspecifica Then
            Exit Sub
        End If
        If ActiveControl6 Is sbbButtonBar Then
            Exit Sub
        End If

        '-----verifica se o funcionario ja existe tabela: Cadastro
        If locExiste Then
            ' A loaded record, where locExiste is -1, ends here, so the employee is not looked up
            ' again.
            Exit Sub
        End If

        ' The admission panel is enabled while Objeto_msksqContrato_Leave runs and disabled again
        ' once it returns True.
        mskDtAdmissao.Enabled = True

        picAdmissao.Enabled = True

        'Trecho da BuscaFuncionario
        If Not Objeto_msksqContrato_Leave(Me, "Manutenção Cadastral") Then
            ' A False result from the shared lookup stops the load before any detail is read or
            ' LeCadastro runs.
            Exit Sub
        End If

        'PERMITIR VISUALIZAR AS DATAS DE ADMISSAO E RESCISAO
        mskDtAdmissao.Enabled = False
        picAdmissao.Enabled = False

        'DATA ADMISSAO
        '--------------
        glbSQL = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "DtAdmissao")
        ' glbSQL serves as a scratch string for the looked-up values here, so its previous SQL
        ' text is overwritten.
        mskDtAdmissao.Text = Format6(glbSQL, "dd/mm/yyyy", 0, 0)

        'Data rescisao
        '--------------
        glbSQL = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "DtRescisao")
        ' The rescission date is shown only when the employee has one; an empty result hides the
        ' field.
        If glbSQL <> "" Then
            mskDtRescisao.Visible = True
            mskDtRescisao.Text = Format6(glbSQL, "dd/mm/yyyy", 0, 0)
        Else
            mskDtRescisao.Visible = False
        End If
        'Trecho da BuscaSetorFilial
        '-----------------------------------------------------------------------------------
        loccdAux = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "CdFilial")

        ' The code is padded to three digits before its name, so filial 7 shows as 007 followed by
        ' a hyphen and the filial name.
        lblFilial.Caption = Format6(loccdAux, "000", 0, 0) & " - " & BuscaDescricao("Filial", loccdAux, "cdFilial", "nmFilial", "")

        ' The same local code feeds both the local label and the lotação lookup in the main
        ' organogram.
        loccdAux = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "CdLocal")
        lblLocal.Caption = Format6(loccdAux, "000", 0, 0) & " - " & ProcuraLocal(loccdAux)
        lblLota.Caption = LeituraLotacao(loccdAux)
        'SITUACAO FUNCIONAL
        loccdAux = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "inSituacaoFuncional")

        'ACERTO 05/11/2004
        'POSSIBILITAR A LEITURA DA PESSOA BASEADO NA ENTRADA DA MATRICULA CONTRATO

        Call LeCadastro()

        mskDtAdmissao.Enabled = False
        mskDtRescisao.Enabled = False

        Exit Sub

Form_Error:
        Call supTrataErro(Err, Nothing)

    End Sub


    ''' <summary>
    ''' Returns the dsLocal of the given local code, or an empty string when the query fails or no
    ''' row matches.
    ''' </summary>
    Private Function ProcuraLocal(PLocal) As String

        ProcuraLocal = ""
        ' Mostra o Local a partir do Codigo
        glbSQL = "SELECT dsLocal FROM Local where cdLocal =" & PLocal

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            Screen6.MousePointer = vbDefault
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            ProcuraLocal = glbSnapShot("dsLocal").Value
        End If

        glbSnapShot.Close()

    End Function

    ''' <summary>
    ''' Keeps the admission date read-only while the matrícula is edited, then hands the event to
    ''' the shared helper.
    ''' </summary>
    Private Sub txtCdMatricula_Enter() Handles txtCdMatricula.Enter

        On Error GoTo Form_Error

        mskDtAdmissao.Enabled = False

        Call Objeto_txtCdMatricula_Enter(Me)

        Exit Sub

Form_Error:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub txtCdMatricula_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtCdMatricula.KeyDown
        On Error GoTo Form_Error

        Call Objeto_txtCdMatricula_KeyDown(Me, KeyCode)
        Exit Sub

Form_Error:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Only backspace (8) and the digits 0 to 9 (48 to 57) are accepted. Any other key is cancelled
    ''' by setting KeyAscii to 0, so typing a hyphen, code 45, has no effect.
    ''' </summary>
    Private Sub txtCdMatricula_KeyPress(ByRef KeyAscii As Short) Handles txtCdMatricula.KeyPress

        On Error GoTo Form_Error

        Select Case KeyAscii
            Case 8 'BACKSPACE
            Case 48 To 57 'NUMEROS
            Case Else
                KeyAscii = 0
        End Select

        Exit Sub

Form_Error:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Leaving toward the specific lookup skips the matrícula check, so the lookup can fill the
    ''' field first; any other exit runs the shared consistency check.
    ''' </summary>
    Private Sub txtCdMatricula_Leave() Handles txtCdMatricula.Leave

        On Error GoTo Form_Error


        If ActiveControl6 Is CmdBotaoConsultaEspecifica Then
            Exit Sub
        End If

        Call Objeto_Consistir_Campo_TxtCdMatricula(Me)
        Exit Sub

Form_Error:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub txtNmFuncionario_Enter() Handles txtNmFuncionario.Enter
        On Error GoTo Form_Error

        mskDtAdmissao.Enabled = False

        Exit Sub

Form_Error:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub txtNmFuncionario_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtNmFuncionario.KeyDown

        On Error GoTo Form_Error

        Call Objeto_txtNmFuncionario_KeyDown(Me, KeyCode)
        Exit Sub


Form_Error:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Leaving the name field toward the specific lookup skips the shared name search; otherwise
    ''' Objeto_TxtNmFuncionario runs with mode 0 and this screen's title.
    ''' </summary>
    Private Sub txtNmFuncionario_Leave() Handles txtNmFuncionario.Leave

        On Error GoTo Form_Error


        If ActiveControl6 Is CmdBotaoConsultaEspecifica Then
            Exit Sub
        End If

        Call Objeto_TxtNmFuncionario(Me, 0, "Manutenção Cadastral")

        Exit Sub

Form_Error:
        Call supTrataErro(Err, Nothing)

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Label3 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label3_004, Label3_001, Label3_002, Label3_003, Label3_005, Label3_000})
        Label1 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label1_000, Label1_003})
        LabelMatricula = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {LabelMatricula_000})
        LabelPessoa = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {LabelPessoa_053})
        Me.ObjectIsInitializing = False
    End Sub

End Class
