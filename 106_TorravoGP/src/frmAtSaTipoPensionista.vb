' Maintains the pension type and pension origin stored in AtSaseCadastro for one employee
' contract, keyed by matrícula and contract sequence. The user reaches a contract through shared
' person and matrícula lookup helpers. Leaving the contract field loads the contract's admission
' data, branch, location, allotment and functional status. Only status 3 goes on to LeCadastro,
' which reads any existing row, locks the key fields and enables saving. Grava then inserts or
' updates according to locExiste, Exclui deletes the row, and both log the change and clear the
' form. Much of the state travels through shared glb variables, which are set before each helper
' or query call.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary

Partial Friend Class frmAtSaTipoPensionista
    Inherits Torravo.GP.frmBase

    ''' <summary>
    ''' Non-zero once LeCadastro has found an AtSaseCadastro row for the current matrícula and
    ''' contract. It makes Grava build an UPDATE instead of an INSERT, and it makes the key-field
    ''' Enter and Leave handlers return at once. It is declared Short but assigned True or False, so
    ''' a found row stores -1, which is why the handlers test it with "&lt;&gt; 0". LimpaCampo and
    ''' Inicializacao_de_Campos set it back to False.
    ''' </summary>
    Private locExiste As Short
    Private locPessoaIndicada As Short
    Private locLen As Short

    Private snpPessoa As DAORecordset
    Private snpEmpresa As DAORecordset
    ''' <summary>
    ''' Opened by LeCadastro and read by MostraDados while still open, then closed by LeCadastro
    ''' right after MostraDados returns.
    ''' </summary>
    Private snpCadastro As DAORecordset
    Private snpProximo As DAORecordset
    Private snpWork As DAORecordset
    Private snpRelatorio As DAORecordset

    Private locErroAcesso As Short
    ''' <summary>
    ''' Set in Form_Load so that Form_Paint clears the form only on the first paint and not on later
    ''' repaints.
    ''' </summary>
    Private locPrimeiraVez As Short

    Private LoccdMatricula As Double
    Private locCdMatriculaAnt As Double
    Private locSqContratoAnt As Short
    Private LocMascara As String
    Private LocTamanhoMascara As Short
    Private locNivelCabecalho As Short
    Private locCdPessoaAnt As Short

    Private locLinha As String
    Private locConteudo As String
    Private locCdAux As String

    ''' <summary>
    ''' Validation runs only while Grava is enabled, which happens after LeCadastro has loaded a
    ''' contract. Before that, leaving the combo does nothing.
    ''' </summary>
    Private Sub cboOrigemPensao_Leave() Handles cboOrigemPensao.Leave

        Try

            If sbbButtonBar.ButtonEnabled("Grava") = True Then
                ' A failed supValidaCampo stops here, so supCampoPreenchido is not reached for
                ' that value.
                If supValidaCampo(cboOrigemPensao) = False Then
                    Exit Sub
                End If

                supCampoPreenchido(cboOrigemPensao)

            End If

        Catch ex As System.Exception

            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub cboTipoPensionista_Leave() Handles cboTipoPensionista.Leave

        Try

            If sbbButtonBar.ButtonEnabled("Grava") = True Then
                If supValidaCampo(cboTipoPensionista) = False Then
                    Exit Sub
                End If

                supCampoPreenchido(cboTipoPensionista)

            End If

        Catch ex As System.Exception

            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Opens the generic lookup grid limited to employees that already have an AtSaseCadastro row.
    ''' The chosen matrícula is then shown formatted and focus moves to the contract field.
    ''' </summary>
    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click

        Try

            ' The button stays disabled while the lookup grid is open. It is re-enabled only after
            ' a row has been chosen.
            CmdBotaoConsultaEspecifica.Enabled = False

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Platform 1 gives supConsultaTabela the database name of glbDataBaseEmpresa. Any
            ' other platform gives it the ODBC connect string instead. The other of the two
            ' globals is blanked so it does not carry a stale value.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            glbTituloConsulta = "CALBEFENCadastro"
            glbNomeTabela = "AtSaseCadastro"
            ' glbCampo, glbNomeColunas and glbTamanhoColunas line up position by position: name is
            ' 30 wide, matrícula 9 and contract 5.
            glbCampo = "@[nmFuncionario][cdMatricula][sqContrato]"
            'Nome , Matrícula , Contrato
            glbNomeColunas = "[Nome] [Matr.] [Contr.]  "
            glbTamanhoColunas = "30 9 5 "
            glbRetorno = "cdmatricula sqContrato"
            glbSQL = "Select Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.nmFuncionario from Pessoa, Funcionario"

            glbSQL = glbSQL & " where Pessoa.cdPessoa = Funcionario.cdPessoa"

            ' The EXISTS subquery keeps only Funcionario rows whose matrícula and contract pair
            ' also appears in AtSaseCadastro. Contracts without a pension record therefore never
            ' show in this list.
            glbSQL = glbSQL & " and EXISTS(select AtSaseCadastro.cdMatricula from AtSaseCadastro "
            glbSQL = glbSQL & "                   where (Funcionario.cdMatricula = AtSaseCadastro.cdMatricula"
            glbSQL = glbSQL & "                      and Funcionario.sqContrato = AtSaseCadastro.sqContrato))"

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then

                ' glbRetorno lists cdmatricula first and sqContrato second. The matrícula is taken
                ' through supRetiraRetorno, and what remains in glbItemSelect is read as the
                ' contract.
                glbCdMatricula = supRetiraRetorno()
                glbSqContrato = glbItemSelect

            Else

                glbCdMatricula = ""
                glbSqContrato = 0
                supVoltaCampo(txtCdMatricula)
                Exit Sub

            End If

            ' The mask puts a dash before the last digit. For example, 1234567 is shown as
            ' 123456-7.
            txtCdMatricula.Text = VB6Methods.Format6(glbCdMatricula, "######-#", 0, 0)
            mskSqContrato.Text = CStr(glbSqContrato)
            CmdBotaoConsultaEspecifica.Enabled = True

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' Sending focus to the contract field lets its Leave handler load the contract in the
            ' usual way.
            supVoltaCampo(mskSqContrato)

        Catch ex As System.Exception

            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Private Sub mskSqContrato_ButtonClick() Handles mskSqContrato.ButtonClick
        'SEMPRE TER ESTE TRATA ERRO PARA ROTINAS QUE EXECUTAM PROCEDURES

        Try

            ' Delegates the contract lookup to the shared helper, which works directly on this
            ' form's controls.
            Objeto_cmdBotaoConsultaContrato(Me)

        Catch ex As System.Exception

            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Private Sub txtCdMatricula_ButtonClick() Handles txtCdMatricula.ButtonClick
        'SEMPRE TER ESTE TRATA ERRO PARA ROTINAS QUE EXECUTAM PROCEDURES

        Try

            ' The shared matrícula lookup receives the screen title "Tipo Pensionista" along with
            ' the literal arguments shown.
            Objeto_cmdBotaoConsultaMatriculaSituacao(Me, 0, "Tipo Pensionista", 3)

        Catch ex As System.Exception

            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Private Sub txtNmFuncionario_ButtonClick() Handles txtNmFuncionario.ButtonClick
        'SEMPRE TER ESTE TRATA ERRO PARA ROTINAS QUE EXECUTAM PROCEDURES

        Try

            ' The shared person lookup receives the screen title "Tipo Pensionista" and its own
            ' literal flags.
            Objeto_cmdBotaoConsultaPessoa(Me, False, -1, "Tipo Pensionista")

        Catch ex As System.Exception

            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Deletes the AtSaseCadastro row for glbCdMatricula and glbSqContrato, logs an EXC entry and
    ''' clears the form. The clear at the end also runs when the user does not confirm.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        If supConfirmaExclusao() = True Then

            ' The error trap is armed only after confirmation, so errors raised before this point
            ' are not routed to TrataErro.
            On Error GoTo TrataErro

            If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Platform 1 jumps past supBeginTrans. Every other platform opens a transaction first.
            ' Both labels sit on the same spot, so after this point both paths run the same code.
            If glbPlataforma = 1 Then GoTo PULACONTROLTRANS

            supBeginTrans()
            GoTo CONTINUACONTROLTRANS
PULACONTROLTRANS:
CONTINUACONTROLTRANS:

            glbSQL = "DELETE FROM AtSaseCadastro "
            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & "CdMatricula = " & glbCdMatricula
            glbSQL = glbSQL & " AND SqContrato = " & glbSqContrato

            ' The DELETE runs through supCreateRecordset as a forward-only statement. If it
            ' reports failure, the transaction is rolled back and the form is left as it is.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RecordSetTypeOpenForwardOnly, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If

            ' The log text records the operation code EXC, the table and the key pair. For
            ' example, it reads " EXC AtSaseCadastro FUNCIONARIO - Matricula:1234567 ;Contrato:1".
            glbSQL = " EXC AtSaseCadastro FUNCIONARIO - Matricula:" & glbCdMatricula
            glbSQL = glbSQL & " ;Contrato:" & glbSqContrato
            supLogAtualizacao(sbbButtonBar.Menu, glbSQL)
            supCommitTrans()

        End If

        supLimpaForm(Me)
        Exit Sub

TrataErro:

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' supVerificaErro decides recovery. A result of 1 retries the statement that failed
        ' through Resume. A result of 2 clears the form. Any other value just leaves the sub with
        ' the cursor restored.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
        End Select

    End Sub


    Private Sub cmdFuncionarioAnterior_Click() Handles cmdFuncionarioAnterior.Click
        'SEMPRE TER ESTE TRATA ERRO PARA ROTINAS QUE EXECUTAM PROCEDURES

        Try

            ' The contract field is re-enabled before navigating so the shared helper can fill it
            ' for the employee it moves to.
            mskSqContrato.Enabled = True
            ' The same pattern is used by the three handlers that follow; only the helper called
            ' (first, next or last) differs.
            Objeto_cmdFuncionarioAnterior(Me, 0)

        Catch ex As System.Exception

            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Private Sub cmdFuncionarioPrimeiro_Click() Handles cmdFuncionarioPrimeiro.Click
        'SEMPRE TER ESTE TRATA ERRO PARA ROTINAS QUE EXECUTAM PROCEDURES

        Try

            mskSqContrato.Enabled = True
            Objeto_cmdFuncionarioPrimeiro(Me, 0)

        Catch ex As System.Exception

            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub cmdFuncionarioProximo_Click() Handles cmdFuncionarioProximo.Click
        'SEMPRE TER ESTE TRATA ERRO PARA ROTINAS QUE EXECUTAM PROCEDURES

        Try

            mskSqContrato.Enabled = True
            Objeto_cmdFuncionarioProximo(Me, 0)

        Catch ex As System.Exception

            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Private Sub cmdFuncionarioUltimo_Click() Handles cmdFuncionarioUltimo.Click
        'SEMPRE TER ESTE TRATA ERRO PARA ROTINAS QUE EXECUTAM PROCEDURES

        Try

            mskSqContrato.Enabled = True
            Objeto_cmdFuncionarioUltimo(Me, 0)

        Catch ex As System.Exception

            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Saves the pension data for the loaded contract. It runs an INSERT when LeCadastro found no
    ''' row and an UPDATE when it did, then logs the change, commits and clears the form.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava 'SUB IMPORTANTE

        ' These four checks run in screen order. The first one that returns False ends the save
        ' before authorization is checked or any SQL is built.
        If supCampoPreenchido(txtNmFuncionario) = False Then
            Exit Sub
        End If

        If supCampoPreenchido(txtCdMatricula) = False Then
            Exit Sub
        End If

        If supCampoPreenchido(mskSqContrato) = False Then
            Exit Sub
        End If

        If supCampoPreenchido(cboOrigemPensao) = False Then
            Exit Sub
        End If


        On Error GoTo TrataErro

        If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If


        ' As in Exclui, only platforms other than 1 open an explicit transaction before the
        ' statement runs.
        If glbPlataforma = 1 Then GoTo PULACONTROLTRANS1

        supBeginTrans() 'Inicializa transação

        GoTo CONTINUACONTROLTRANS1

PULACONTROLTRANS1:
CONTINUACONTROLTRANS1:

        'Montagem Instruções INSERT ou UPDATE

        If locExiste = False Then
            'Inclusao
            glbSQL = "INSERT INTO AtSaseCadastro ("
            glbSQL = glbSQL & "CdMatricula, "
            glbSQL = glbSQL & "SqContrato, "
            glbSQL = glbSQL & "CdPessoa, "
            glbSQL = glbSQL & "CdTipoPensionista, "
            glbSQL = glbSQL & "ORIGEM_PENSAO"
            glbSQL = glbSQL & ") VALUES ("


            glbSQL = glbSQL & glbCdMatricula & ", "
            glbSQL = glbSQL & glbSqContrato & ", "
            glbSQL = glbSQL & glbCdPessoa & ", "


            ' The pension type code written is the combo's ListIndex as filled in Form_Load: blank
            ' is 0, Vitalícia is 1 and Temporária is 2. That lets MostraDados restore the
            ' selection directly from the stored value.
            If Me.cboTipoPensionista.Text = "Temporária" Then
                glbSQL = glbSQL & 2 & ", "
            End If


            If Me.cboTipoPensionista.Text = "Vitalícia" Then
                glbSQL = glbSQL & 1 & ", "
            End If

            If Me.cboTipoPensionista.Text = "" Then
                glbSQL = glbSQL & 0 & ", "
            End If

            ' ORIGEM_PENSAO is the leading digit of the chosen text. For example, "2 - Por morte
            ' do servidor aposentado por invalidez" writes 2, which is also that item's ListIndex.
            If Me.cboOrigemPensao.Text = "1 - Por morte do servidor em atividade" Then
                glbSQL = glbSQL & 1
            ElseIf Me.cboOrigemPensao.Text = "2 - Por morte do servidor aposentado por invalidez" Then
                glbSQL = glbSQL & 2
            ElseIf Me.cboOrigemPensao.Text = "3 - Por morte do servidor aposentado Voluntário ou Compulsório" Then
                glbSQL = glbSQL & 3
            End If

            glbSQL = glbSQL & ")"

        Else

            ' The UPDATE changes only the type and origin columns. The key pair and CdPessoa stay
            ' as LeCadastro found them.
            glbSQL = "UPDATE AtSaseCadastro SET "
            If Me.cboTipoPensionista.Text = "Temporária" Then
                glbSQL = glbSQL & "CdTipoPensionista = " & 2
            End If

            If Me.cboTipoPensionista.Text = "Vitalícia" Then
                glbSQL = glbSQL & "CdTipoPensionista = " & 1
            End If

            If Me.cboTipoPensionista.Text = "" Then
                glbSQL = glbSQL & "CdTipoPensionista = " & 0
            End If

            If Me.cboOrigemPensao.Text = "1 - Por morte do servidor em atividade" Then
                ' The leading comma joins this assignment to the CdTipoPensionista assignment
                ' written just before it in the SET list.
                glbSQL = glbSQL & " ,ORIGEM_PENSAO = " & 1
            ElseIf Me.cboOrigemPensao.Text = "2 - Por morte do servidor aposentado por invalidez" Then
                glbSQL = glbSQL & " ,ORIGEM_PENSAO = " & 2
            ElseIf Me.cboOrigemPensao.Text = "3 - Por morte do servidor aposentado Voluntário ou Compulsório" Then
                glbSQL = glbSQL & " ,ORIGEM_PENSAO = " & 3
            End If

            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & "CdMatricula = " & glbCdMatricula
            glbSQL = glbSQL & " AND SqContrato = " & glbSqContrato

        End If

        ' Insert and update share this single execution path. A failure rolls back and leaves the
        ' form filled so the user can retry.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RecordSetTypeOpenForwardOnly, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If

        ' locExiste is read again here so the log entry uses INC for an insert and ALT for an
        ' update.
        If locExiste = False Then
            glbSQL = "INC "
        Else
            glbSQL = "ALT "
        End If

        glbSQL = glbSQL & " AtSaseCadastro FUNCIONARIO - Matricula:" & glbCdMatricula
        glbSQL = glbSQL & " ;Contrato:" & glbSqContrato

        supLogAtualizacao(sbbButtonBar.Menu, glbSQL)

        supCommitTrans() 'Commit

        supLimpaForm(Me)

        Exit Sub
TrataErro:

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Select Case supVerificaErro(Err)
            Case 1
                ' Resume re-executes the statement that raised the error, so recovery returns into
                ' the middle of the save.
                Resume
            Case 2
                supLimpaForm(Me)
        End Select


    End Sub


    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try

            ' Index 0 in both combos is the blank entry added first in Form_Load.
            Me.cboTipoPensionista.ListIndex = 0
            Me.cboOrigemPensao.ListIndex = 0

            Inicializacao_de_Campos()
            ' glbCdAtivo is shared state that both Limpa and Form_Load reset to 0.
            glbCdAtivo = 0

        Catch ex As System.Exception

            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Person navigation is handed to the shared helper, just as the employee navigation buttons
    ''' do. The three handlers that follow call the other directions.
    ''' </summary>
    Private Sub cmdPessoaAnterior_Click() Handles cmdPessoaAnterior.Click
        'SEMPRE TER ESTE TRATA ERRO PARA ROTINAS QUE EXECUTAM PROCEDURES

        Try

            Objeto_cmdPessoaAnterior(Me, 0)

        Catch ex As System.Exception

            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Private Sub cmdPessoaPrimeira_Click() Handles cmdPessoaPrimeira.Click
        'SEMPRE TER ESTE TRATA ERRO PARA ROTINAS QUE EXECUTAM PROCEDURES

        Try

            Objeto_cmdPessoaPrimeira(Me, 0)

        Catch ex As System.Exception

            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Private Sub cmdPessoaProxima_Click() Handles cmdPessoaProxima.Click
        'SEMPRE TER ESTE TRATA ERRO PARA ROTINAS QUE EXECUTAM PROCEDURES

        Try

            Objeto_cmdPessoaProxima(Me, 0)

        Catch ex As System.Exception

            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Private Sub cmdPessoaUltima_Click() Handles cmdPessoaUltima.Click
        'SEMPRE TER ESTE TRATA ERRO PARA ROTINAS QUE EXECUTAM PROCEDURES

        Try

            Objeto_cmdPessoaUltima(Me, 0)

        Catch ex As System.Exception

            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Finds people whose name starts with glbnmFuncionario. A single match is taken directly and
    ''' GlbSnpPessoa is left open on it. Several matches open the lookup grid and then go through
    ''' Ler_Pessoa. No match, or cancelling the grid, sets GlbDarExitSub to "S".
    ''' </summary>
    Private Sub Consultar_Pelo_txtNmFuncionario(ByVal parTela As VB6Form)

        glbSQL = "SELECT * FROM Pessoa "
        glbSQL = glbSQL & "WHERE Nmfuncionario LIKE '"
        ' The wildcard is "*" on platform 1 and "%" otherwise. Apostrophes are doubled so a name
        ' such as O'Neil stays inside the literal as 'O''Neil%'.
        If glbPlataforma = 1 Then
            glbSQL = glbSQL & Replace(glbnmFuncionario, "'", "''") & "*'"
        Else
            glbSQL = glbSQL & Replace(glbnmFuncionario, "'", "''") & "%'"
        End If

        glbSQL = glbSQL & " ORDER BY Nmfuncionario"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RecordSetTypeDynaset, glbPlataforma, GlbSnpPessoa) Then
            GlbDarExitSub = "S"
            Exit Sub
        End If

        If GlbSnpPessoa.EOF = True Then
            GlbDarExitSub = "S"
            GlbSnpPessoa.Close()
            Exit Sub
        End If

        ' RecordCount on a dynaset is only complete after the recordset has been moved to the last
        ' record. Moving back to the first record then leaves the cursor on the first match.
        GlbSnpPessoa.MoveLast(0)
        GlbSnpPessoa.MoveFirst()

        If GlbSnpPessoa.RecordCount = 1 Then

            ' Returns with GlbSnpPessoa still open and positioned on the single match.
            glbCdPessoa = GlbSnpPessoa("cdPessoa").Value
            glbnmFuncionario = GlbSnpPessoa("nmFuncionario").Value
            Exit Sub

        End If

        ' The count query is closed before the grid query replaces glbSQL and the lookup settings.
        GlbSnpPessoa.Close()
        glbTituloConsulta = "Pessoa"
        glbNomeTabela = "Pessoa"
        glbCampo = "[Nmfuncionario][DtNascimento][NrIdentidade][NrCpf]"
        'Nome , Dt Nascimento , Identidade , CPF
        glbNomeColunas = "[Nome] [Dt Nascimento] [Identidade] [CPF]"
        glbTamanhoColunas = "20 12 15 13"
        glbRetorno = "CdPessoa NmFuncionario"

        glbMensagemConsulta = " "

        glbSQL = "SELECT CdPessoa, Nmfuncionario, DtNascimento, NrIdentidade, "
        glbSQL = glbSQL & "NrCpf FROM Pessoa "
        glbSQL = glbSQL & "WHERE Nmfuncionario LIKE '"
        If glbPlataforma = 1 Then

            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name

            glbSQL = glbSQL & Replace(glbnmFuncionario, "'", "''") & "*'"
        Else

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbSQL = glbSQL & Replace(glbnmFuncionario, "'", "''") & "%'"
        End If

        glbSQL = glbSQL & " ORDER BY Nmfuncionario"

        supConsultaTabela("", Nothing)

        If glbItemSelect <> "" Then

            ' The first return field, CdPessoa, comes through supRetiraRetorno. The name is left
            ' in glbItemSelect.
            glbCdPessoa = CShort(supRetiraRetorno())
            glbnmFuncionario = glbItemSelect

            Call Ler_Pessoa(parTela)
            Exit Sub

        End If

        ' Reaching this point means the grid was cancelled, so the person globals are cleared.
        glbCdPessoa = 0
        glbnmFuncionario = ""
        GlbDarExitSub = "S"

    End Sub


    ''' <summary>
    ''' Fills both combos before the first clear. The order of the AddItem calls fixes the ListIndex
    ''' values that Grava writes and MostraDados reads back.
    ''' </summary>
    Private Sub Form_Load()
        Try

            locPrimeiraVez = True
            ajustaPropriedadesPadrao(Me)


            Me.cboTipoPensionista.AddItem("", -1)
            Me.cboTipoPensionista.AddItem("Vitalícia", -1)
            Me.cboTipoPensionista.AddItem("Temporária", -1)

            Me.cboOrigemPensao.AddItem("", -1)
            Me.cboOrigemPensao.AddItem("1 - Por morte do servidor em atividade", -1)
            Me.cboOrigemPensao.AddItem("2 - Por morte do servidor aposentado por invalidez", -1)
            Me.cboOrigemPensao.AddItem("3 - Por morte do servidor aposentado Voluntário ou Compulsório", -1)
            LimpaFormNovo(Me)


            glbCdAtivo = 0


            ' Admission date is display-only. msksqContrato_Leave fills it from the contract.
            mskDtAdmissao.Enabled = False

        Catch ex As System.Exception

            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Private Sub Form_Paint()
        Try

            ' The first paint runs supLimpaForm once, after Form_Load has finished. locPrimeiraVez
            ' stops later repaints from clearing the user's work.
            If locPrimeiraVez = True Then
                locPrimeiraVez = False

                supLimpaForm(Me)

            End If

        Catch ex As System.Exception

            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Private Sub Form_Unload(ByRef Cancel As Short)

        Try

            ' Any error from closing the recordset is discarded, so the form can always finish
            ' unloading.
            snpEmpresa.Close()

        Catch ex As System.Exception

        End Try
    End Sub


    ''' <summary>
    ''' Resets the screen according to its current state, then always ends in LimpaCampo. The
    ''' branches are checked in this order: key fields locked after a load, a matrícula typed but
    ''' not loaded, only the name locked, or anything else.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()

        ' DoEvents lets pending UI messages run before the controls are reset.
        VB6Methods.DoEvents6()

        mskDtAdmissao.Text = ""
        mskDtRescisao.Text = ""

        lblFilial.Caption = ""
        lblLocal.Caption = ""
        lblSituacao.Caption = ""
        lblLota.Caption = ""

        mskDtRescisao.Visible = False

        ' A disabled matrícula field means LeCadastro has locked the keys. Unlocking them keeps
        ' the typed values, so the user can go back to the same contract.
        If txtCdMatricula.Enabled = False Then
            txtNmFuncionario.Enabled = True
            txtCdMatricula.Enabled = True
            mskSqContrato.Enabled = True
            cmdFuncionarioPrimeiro.Enabled = True
            cmdFuncionarioAnterior.Enabled = True
            cmdFuncionarioProximo.Enabled = True
            cmdFuncionarioUltimo.Enabled = True
            cmdPessoaPrimeira.Enabled = True
            cmdPessoaAnterior.Enabled = True
            cmdPessoaProxima.Enabled = True
            cmdPessoaUltima.Enabled = True
            CmdBotaoConsultaEspecifica.Enabled = True
            locExiste = False
            ' Focus goes back to the name field when no matrícula is shown, and to the matrícula
            ' field otherwise.
            If txtCdMatricula.Text = "" Then
                supVoltaCampo(txtNmFuncionario)
            Else
                supVoltaCampo(txtCdMatricula)
            End If

        ElseIf txtCdMatricula.Text <> "" Or Val(txtCdMatricula.Text) > 0 Then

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
            cmdPessoaPrimeira.Enabled = True
            cmdPessoaAnterior.Enabled = True
            cmdPessoaProxima.Enabled = True
            cmdPessoaUltima.Enabled = True
            CmdBotaoConsultaEspecifica.Enabled = True

            locExiste = False
            supVoltaCampo(txtNmFuncionario)

        ElseIf txtNmFuncionario.Enabled = False Then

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
            cmdPessoaPrimeira.Enabled = True
            cmdPessoaAnterior.Enabled = True
            cmdPessoaProxima.Enabled = True
            cmdPessoaUltima.Enabled = True
            CmdBotaoConsultaEspecifica.Enabled = True
            supVoltaCampo(txtNmFuncionario)
        Else

            txtNmFuncionario.Text = ""
            txtCdMatricula.Text = ""
            mskSqContrato.Text = ""
            locExiste = False


            cmdFuncionarioPrimeiro.Enabled = True
            cmdFuncionarioAnterior.Enabled = True
            cmdFuncionarioProximo.Enabled = True
            cmdFuncionarioUltimo.Enabled = True
            cmdPessoaPrimeira.Enabled = True
            cmdPessoaAnterior.Enabled = True
            cmdPessoaProxima.Enabled = True
            cmdPessoaUltima.Enabled = True
            CmdBotaoConsultaEspecifica.Enabled = True
            supVoltaCampo(txtNmFuncionario)

        End If

        ' Disables Grava and Exclui and resets locExiste, whichever branch ran above.
        LimpaCampo()

    End Sub


    ''' <summary>
    ''' Reads the AtSaseCadastro row for the current key. It sets locExiste, shows the stored
    ''' values, locks every key field and navigation button, and enables Grava. Exclui is enabled
    ''' only when a row exists. If the query fails, the screen stays unlocked.
    ''' </summary>
    Private Sub LeCadastro() 'CUIDADO COM ESTA ROTINA

        VB6Methods.DoEvents6()

        ' COALESCE turns a NULL ORIGEM_PENSAO into 0, so MostraDados selects the blank origin
        ' entry and does not fail on a null ListIndex.
        glbSQL = "Select CdPessoa , CdTipoPensionista, COALESCE(ORIGEM_PENSAO, 0) AS ORIGEM_PENSAO  , oldTipoPensionista from AtSaseCadastro where CdMatricula = " & Val(glbCdMatricula) & " And SqContrato = " & glbSqContrato

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RecordSetTypeDynaset, glbPlataforma, snpCadastro) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If snpCadastro.EOF = False Then

            locExiste = True

        Else

            locExiste = False

        End If

        ' Must run before snpCadastro is closed on the next line, because MostraDados reads from
        ' it.
        MostraDados()

        snpCadastro.Close()

        ' Locking the keys stops the contract from changing while its pension data is being
        ' edited. Inicializacao_de_Campos unlocks them.
        txtNmFuncionario.Enabled = False
        txtCdMatricula.Enabled = False
        mskSqContrato.Enabled = False
        cmdFuncionarioPrimeiro.Enabled = False
        cmdFuncionarioAnterior.Enabled = False
        cmdFuncionarioProximo.Enabled = False
        cmdFuncionarioUltimo.Enabled = False
        cmdPessoaPrimeira.Enabled = False
        cmdPessoaAnterior.Enabled = False
        cmdPessoaProxima.Enabled = False
        cmdPessoaUltima.Enabled = False
        CmdBotaoConsultaEspecifica.Enabled = False

        If locExiste = True Then

            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)

        Else

            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

        End If

        ' Focus moves to the first editable field. Because Grava is now enabled, its Leave
        ' validation becomes active.
        supVoltaCampo(cboTipoPensionista)

    End Sub


    ''' <summary>
    ''' Returns the allotment of a location within the principal organogram as the masked code, " -
    ''' " and the name. It returns "" when the query fails or finds no row. With no recordset
    ''' argument, supCreateRecordset leaves the result in glbSnapShot.
    ''' </summary>
    Private Function LeituraLotacao(ByVal PLocal As Object) As String

        VB6Methods.DoEvents6()

        LeituraLotacao = ""

        glbSQL = "Select * from Lotacao, Organograma "
        glbSQL = glbSQL & " where Lotacao.CdOrganograma = " & glbcdOrganogramaPrincipal
        glbSQL = glbSQL & " and cdLocal = " & PLocal
        glbSQL = glbSQL & " and Organograma.cdOrganograma = Lotacao.cdOrganograma"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RecordSetTypeDynaset, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        If glbSnapShot.EOF = False Then
            ' supEditaMascara applies the organogram's dsMascara to cdLotacao before the name is
            ' appended.
            LeituraLotacao = supEditaMascara(glbSnapShot("cdLotacao").Value, glbSnapShot("dsMascara").Value) & " - " & glbSnapShot("nmLotacao").Value
        End If

        glbSnapShot.Close()

    End Function


    ''' <summary>
    ''' Reads the person named by glbCdPessoa into glbnmFuncionario. If the person is not found,
    ''' both globals are cleared.
    ''' </summary>
    Private Sub Ler_Pessoa(ByVal parTela As VB6Form)

        Try

            glbSQL = "SELECT * FROM Pessoa WHERE cdPessoa = " & glbCdPessoa
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RecordSetTypeDynaset, glbPlataforma, GlbSnpPessoa) Then
                Exit Sub
            End If

            If GlbSnpPessoa.EOF = True Then
                glbCdPessoa = 0
                glbnmFuncionario = ""
                GlbSnpPessoa.Close()
                Exit Sub
            End If

            glbnmFuncionario = GlbSnpPessoa("nmFuncionario").Value

        Catch ex As System.Exception

            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Leaves the screen with nothing loaded: neither save nor delete is available until LeCadastro
    ''' runs again.
    ''' </summary>
    Private Sub LimpaCampo()

        locExiste = False

        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False

    End Sub


    ''' <summary>
    ''' The stored codes equal the combo indexes. For example, CdTipoPensionista 2 selects
    ''' "Temporária" and ORIGEM_PENSAO 3 selects the third origin text.
    ''' </summary>
    Private Sub MostraDados()

        VB6Methods.DoEvents6()

        If locExiste = True Then

            Me.cboTipoPensionista.ListIndex = snpCadastro("CdTipoPensionista").Value
            Me.cboOrigemPensao.ListIndex = snpCadastro("ORIGEM_PENSAO").Value
        End If

    End Sub


    Private Sub mskSqContrato_Enter() Handles mskSqContrato.Enter

        Try
            ' Once a contract is loaded, the key-field handlers do nothing, so moving through the
            ' locked fields cannot start a new lookup.
            If locExiste <> 0 Then Exit Sub

            Objeto_mskSqContrato_Enter(Me)

        Catch ex As System.Exception

            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Key handling for the contract field belongs to the shared helper, which receives KeyCode and
    ''' can act on it.
    ''' </summary>
    Private Sub msksqContrato_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskSqContrato.KeyDown

        'SEMPRE TER ESTE TRATA ERRO PARA ROTINAS QUE EXECUTAM PROCEDURES
        Try

            Objeto_msksqContrato_KeyDown(Me, KeyCode)

        Catch ex As System.Exception

            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' The main load path. After the shared helper accepts the matrícula and contract, it fills the
    ''' contract details and continues to LeCadastro only when the functional status is 3.
    ''' </summary>
    Private Sub msksqContrato_Leave() Handles mskSqContrato.Leave

        'SEMPRE TER ESTE TRATA ERRO PARA ROTINAS QUE EXECUTAM PROCEDURES

        Try

            If locExiste <> 0 Then Exit Sub
            ' Moving focus to the lookup button skips validation so the lookup grid can open
            ' without a load being attempted first.
            If Me.ActiveControl6 Is CmdBotaoConsultaEspecifica Then Exit Sub

            ' A False result from the shared validation stops the load and leaves the detail
            ' labels as they were.
            If Not Objeto_msksqContrato_Leave(Me, "Tipo Pensionista") Then
                Exit Sub
            End If
            ' glbSQL is used here only as a temporary holder for the looked-up value, not as SQL
            ' text.
            glbSQL = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "DtAdmissao")
            mskDtAdmissao.Text = VB6Methods.Format6(glbSQL, "dd/mm/yyyy", 0, 0)

            glbSQL = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "DtRescisao")
            ' The rescission date field is shown only when the contract has a rescission date.
            If glbSQL <> "" Then
                mskDtRescisao.Visible = True
                mskDtRescisao.Text = VB6Methods.Format6(glbSQL, "dd/mm/yyyy", 0, 0)
            Else
                mskDtRescisao.Visible = False
            End If

            locCdAux = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "CdFilial")
            ' Codes are padded to three digits. For example, filial 7 is shown as "007 - "
            ' followed by its name.
            lblFilial.Caption = VB6Methods.Format6(locCdAux, "000", 0, 0) & " - " & BuscaDescricao("Filial", locCdAux, "cdFilial", "nmFilial", "")
            locCdAux = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "CdLocal")
            lblLocal.Caption = VB6Methods.Format6(locCdAux, "000", 0, 0) & " - " & ProcuraLocal(locCdAux)
            ' LeituraLotacao is given the contract's CdLocal, the same value just used for the
            ' location caption.
            lblLota.Caption = LeituraLotacao(locCdAux)

            locCdAux = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "InSituacaoFuncional")

            ' The caption maps 1 to Ativo, 2 to Aposentado and every other value to Pensionista.
            ' The check below still requires exactly 3.
            If Val(locCdAux) = 1 Then
                lblSituacao.Caption = "Ativo"
            ElseIf Val(locCdAux) = 2 Then
                lblSituacao.Caption = "Aposentado"
            Else
                lblSituacao.Caption = "Pensionista"
            End If

            ' Any status other than 3 is refused with a message. The matrícula field is unlocked
            ' again so another matrícula can be entered.
            If Val(locCdAux) <> 3 Then
                supSMsgBox("Matrícula não é pensionista", vbExclamation + vbOKOnly)
                txtCdMatricula.Enabled = True
                supVoltaCampo(txtCdMatricula)

            Else
                'TRAZ A PESSOA PARA A MATRICULA
                LeCadastro()

            End If

        Catch ex As System.Exception

            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Appends to whatever query is already in glbSQL: a filter on transfer type "F", in double
    ''' quotes, and newest-first ordering. It returns CdFilialTransf from the first row, or 0 when
    ''' there is no row or the query fails.
    ''' </summary>
    Private Function ProcuraFilial(ByVal PIndex As Object, ByVal PMatricula As Object, ByVal PContrato As Object) As Short

        'VALIDA FILIAL
        ProcuraFilial = 0
        glbSQL = glbSQL & " AND TpTransferencia = " & Chr(34) & supDuplicaAspas("F") & Chr(34)
        glbSQL = glbSQL & " ORDER BY DtTransferencia DESC"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RecordSetTypeDynaset, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Else
            If glbSnapShot.EOF = False Then
                ProcuraFilial = glbSnapShot("CdFilialTransf").Value
            End If
        End If

    End Function


    ''' <summary>
    ''' Returns the location's dsLocal, or "" when the query fails or finds no row. Like
    ''' LeituraLotacao, it reads the result from glbSnapShot.
    ''' </summary>
    Private Function ProcuraLocal(ByVal PLocal As Object) As String

        ProcuraLocal = ""

        glbSQL = "SELECT dsLocal FROM Local where cdLocal =" & PLocal

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RecordSetTypeDynaset, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Else
            If glbSnapShot.EOF = False Then
                ProcuraLocal = glbSnapShot("dsLocal").Value
            End If
        End If

    End Function


    Private Sub txtCdMatricula_Enter() Handles txtCdMatricula.Enter
        'SEMPRE TER ESTE TRATA ERRO PARA ROTINAS QUE EXECUTAM PROCEDURES

        Try

            Objeto_txtCdMatricula_Enter(Me)

        Catch ex As System.Exception

            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Private Sub txtCdMatricula_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtCdMatricula.KeyDown

        'SEMPRE TER ESTE TRATA ERRO PARA ROTINAS QUE EXECUTAM PROCEDURES

        Try

            Objeto_txtCdMatricula_KeyDown(Me, KeyCode)

        Catch ex As System.Exception

            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Only digits and backspace reach the matrícula field. Backspace (8) passes through unchanged.
    ''' Any key outside ASCII 48–57 is zeroed, which discards it.
    ''' </summary>
    Private Sub txtCdMatricula_KeyPress(ByRef KeyAscii As Short) Handles txtCdMatricula.KeyPress
        'SEMPRE TER ESTE TRATA ERRO PARA ROTINAS QUE EXECUTAM PROCEDURES

        Try
            'Verifica se o campo txtcampo é numerico
            If KeyAscii = 8 Then
                Exit Sub
            End If
            If KeyAscii < 48 Or KeyAscii > 57 Then
                KeyAscii = 0
            End If

        Catch ex As System.Exception

            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Private Sub txtCdMatricula_Leave() Handles txtCdMatricula.Leave
        'SEMPRE TER ESTE TRATA ERRO PARA ROTINAS QUE EXECUTAM PROCEDURES

        Try

            ' Skipped while a contract is loaded. Otherwise the shared helper checks the typed
            ' matrícula before the contract field is enabled for the next entry.
            If locExiste <> 0 Then Exit Sub

            Objeto_Consistir_Campo_TxtCdMatricula(Me)
            mskSqContrato.Enabled = True

        Catch ex As System.Exception

            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Private Sub txtNmFuncionario_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtNmFuncionario.KeyDown
        'SEMPRE TER ESTE TRATA ERRO PARA ROTINAS QUE EXECUTAM PROCEDURES

        Try

            Objeto_txtNmFuncionario_KeyDown(Me, KeyCode)

        Catch ex As System.Exception

            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Private Sub txtNmFuncionario_Leave() Handles txtNmFuncionario.Leave
        'SEMPRE TER ESTE TRATA ERRO PARA ROTINAS QUE EXECUTAM PROCEDURES

        Try

            ' Skipped while a contract is loaded. Otherwise the shared helper resolves the typed
            ' name under the "Tipo Pensionista" title.
            If locExiste <> 0 Then Exit Sub

            Objeto_TxtNmFuncionario(Me, 0, "Tipo Pensionista")

        Catch ex As System.Exception

            supTrataErro(Err, Nothing)
        End Try

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        Label3 = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label3_000})
        Label1 = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label1_003})
        LabelMatricula = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {LabelMatricula_000})
        LabelPessoa = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {LabelPessoa_053})
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
