' Maintains the AtSaseCadastroAtivos row for an active employee's matrícula and contract, which
' records whether abono permanência is received and from what date. The user finds a person or
' matrícula with the shared Objeto_* lookup helpers. Leaving the contract field validates it,
' shows admission, termination, filial, local, lotação and situação, and rejects anyone not
' active. LeCadastro then loads any existing row into locExiste and the screen and locks the key
' fields. Grava issues an UPDATE or INSERT depending on locExiste, Exclui issues a DELETE, and
' both run in a transaction, write a log entry and clear the form.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Friend Class frmManutCadAtivos
    Inherits frmBase
    ''' <summary>
    ''' Is -1 when the selected matrícula/contrato already has an AtSaseCadastroAtivos row and 0
    ''' otherwise. It chooses UPDATE or INSERT in Grava, and a non-zero value makes the Enter/Leave
    ''' handlers skip revalidation.
    ''' </summary>
    Dim locExiste As Short
    Dim locPessoaIndicada As Short
    Dim locLen As Short
    Dim snpPessoa As VBLibrary.DAORecordset
    Dim snpEmpresa As VBLibrary.DAORecordset
    Dim snpCadastro As VBLibrary.DAORecordset
    Dim snpProximo As VBLibrary.DAORecordset
    Dim snpWork As VBLibrary.DAORecordset
    Dim snpRelatorio As VBLibrary.DAORecordset
    Dim locErroAcesso As Short
    ''' <summary>
    ''' Set to -1 in Form_Load so that only the first Paint clears the form.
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
    Dim locCdAux As String
    ''' <summary>
    ''' Held as a plain string rather than a label, and used only to build the message shown when
    ''' the employee is not active.
    ''' </summary>
    Dim lblSituacao As String
    ''' <summary>
    ''' Each control array wraps a single designer label and is built in InitializeComponents after
    ''' InitializeComponent has created the controls.
    ''' </summary>
    Public Label3 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public Label1 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public LabelMatricula As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public LabelPessoa As VBLibrary.VB6ControlArray(Of SUControls.SULabel)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True

        InitializeComponent()

        Me.Label3 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label3_000})
        Me.Label1 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label1_003})
        Me.LabelMatricula = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {LabelMatricula_000})
        Me.LabelPessoa = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {LabelPessoa_053})

        Me.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' The start date can only be edited while the checkbox is checked.
    ''' </summary>
    Private Sub chkRecebeAbonoPermancencia_Click() Handles chkRecebeAbonoPermancencia.Click
        Try

            If chkRecebeAbonoPermancencia.Value = VBRUN.CheckBoxConstants.vbChecked Then
                mskDtIniciorecebimentoAbonoPermancencia.Enabled = True
            Else
                ' Clearing the date on uncheck means a later save stores NULL for the start date.
                mskDtIniciorecebimentoAbonoPermancencia.Enabled = False
                mskDtIniciorecebimentoAbonoPermancencia.Text = ""
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Opens the generic table lookup limited to employees who already have an AtSaseCadastroAtivos
    ''' row, then loads the chosen matrícula and contract into the key fields.
    ''' </summary>
    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Try

            '-  Antes não deixava clicar em outro botão de consulta sem sair da matrícula
            CmdBotaoConsultaEspecifica.Enabled = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'verifica se é plataforma SQL ou ACCESS
            If glbPlataforma = 1 Then
                ' Platform 1 is addressed by database name, and any other platform by its ODBC
                ' connect string. The other global is blanked so supConsultaTabela sees only one
                ' source.
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            ' These glb* settings are read by supConsultaTabela, giving the window title, table,
            ' searchable fields, column headers, column widths and the fields returned on
            ' selection.
            glbTituloConsulta = "CALBEFENCadastro"
            glbNomeTabela = "AtSaseCadastroAtivos"

            glbCampo = "@[nmFuncionario][cdMatricula][sqContrato]"

            glbNomeColunas = "[Nome] [Matr.] [Contr.]  "
            glbTamanhoColunas = "30 9 5 "
            glbRetorno = "cdmatricula sqContrato"

            '-  Trouxe para cá (do supConsultaTabela) para mostrar os dados já filtrados pela consistência da rotina. O trocadilho
            ' está apenas na condição do EXISTS e NOT EXISTS
            glbSQL = "Select Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.nmFuncionario from Pessoa, Funcionario"
            ' The EXISTS subquery restricts the list to matrícula/contrato pairs present in
            ' AtSaseCadastroAtivos, so only employees already registered here can be picked.
            glbSQL = glbSQL & " where Pessoa.cdPessoa = Funcionario.cdPessoa"
            glbSQL = glbSQL & " and EXISTS(select AtSaseCadastroAtivos.cdMatricula from AtSaseCadastroAtivos "
            glbSQL = glbSQL & "                   where (Funcionario.cdMatricula = AtSaseCadastroAtivos.cdMatricula"
            glbSQL = glbSQL & "                      and Funcionario.sqContrato = AtSaseCadastroAtivos.sqContrato))"

            ' Shows the lookup grid and leaves the selection in glbItemSelect, which is empty if
            ' the user cancels.
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                ' supRetiraRetorno yields the matrícula, and glbItemSelect is then read as the
                ' contract. Format "######-#" shows the last digit as a check digit, so 1234567
                ' displays as "123456-7".
                glbCdMatricula = supRetiraRetorno()
                glbSqContrato = CShort(glbItemSelect)
            Else
                ' On cancel the globals are reset and focus returns to the matrícula field.
                glbCdMatricula = ""
                glbSqContrato = 0
                supVoltaCampo(txtCdMatricula)
                Exit Sub
            End If

            'carrega os dados da matrícula selecionada
            txtCdMatricula.Text = Format6(glbCdMatricula, "######-#", 0, 0)
            mskSqContrato.Text = CInt(glbSqContrato)

            '-  Antes não deixava clicar em outro botão de consulta sem sair da matrícula
            CmdBotaoConsultaEspecifica.Enabled = True

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' Moving focus to the contract field lets its Leave handler run the usual validation
            ' and loading for the chosen pair.
            supVoltaCampo(mskSqContrato)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' Contract lookup is delegated to the shared helper, which receives this form.
    ''' </summary>
    Private Sub mskSqContrato_ButtonClick() Handles mskSqContrato.ButtonClick
        Try

            Objeto_cmdBotaoConsultaContrato(Me)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Matrícula lookup is delegated to the shared helper with the "Tipo Ativos" filter.
    ''' </summary>
    Private Sub txtCdMatricula_ButtonClick() Handles txtCdMatricula.ButtonClick
        Try

            Objeto_cmdBotaoConsultaMatriculaSituacao(Me, 0, "Tipo Ativos", 1)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub txtNmFuncionario_ButtonClick() Handles txtNmFuncionario.ButtonClick
        Try

            Objeto_cmdBotaoConsultaPessoa(Me, False, -1, "Tipo Ativos")

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' Deletes the row for the current glbCdMatricula/glbSqContrato after the user confirms and the
    ''' menu button's authorization passes. supLimpaForm runs after the If block, so the form is
    ''' cleared even when confirmation is refused.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        'confirma operação de exclusão
        If supConfirmaExclusao() Then

            On Error GoTo ErrorHandler

            ' The cursor is reset here because an authorization failure leaves the method early.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' The delete and its log entry share one transaction. A failed delete is rolled back
            ' and nothing is logged.
            supBeginTrans()

            'exclui os dados da seleção caso não exista falha de integridade
            glbSQL = "DELETE FROM AtSaseCadastroAtivos "
            glbSQL = glbSQL & " WHERE "

            ' The keys are concatenated without quotes, so glbCdMatricula must hold a plain
            ' number.
            glbSQL = glbSQL & "CdMatricula = " & glbCdMatricula
            glbSQL = glbSQL & " AND SqContrato = " & glbSqContrato

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                Call supRollback()
            Else
                ' Log text looks like " EXC AtSaseCadastroAtivos FUNCIONARIO - Matricula:123
                ' ;Contrato:1".
                glbSQL = " EXC AtSaseCadastroAtivos FUNCIONARIO - Matricula:" & glbCdMatricula
                glbSQL = glbSQL & " ;Contrato:" & CStr(glbSqContrato)
                Call supLogAtualizacao(sbbButtonBar.Menu, glbSQL)

                'confirma todas as operações efetuadas
                supCommitTrans()
            End If

        End If

        'limpa dados da matrícula
        Call supLimpaForm(Me)
        Exit Sub

ErrorHandler:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' A result of 1 resumes at the statement that failed, 2 clears the form, and any other
        ' result leaves the form as it is.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me)
        End Select

    End Sub
    ''' <summary>
    ''' The contract field is re-enabled before navigating so the next employee's contract can be
    ''' validated.
    ''' </summary>
    Private Sub cmdFuncionarioAnterior_Click() Handles cmdFuncionarioAnterior.Click
        Try

            mskSqContrato.Enabled = True
            Objeto_cmdFuncionarioAnterior(Me, 0)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub cmdFuncionarioPrimeiro_Click() Handles cmdFuncionarioPrimeiro.Click
        Try

            mskSqContrato.Enabled = True
            Objeto_cmdFuncionarioPrimeiro(Me, 0)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub cmdFuncionarioProximo_Click() Handles cmdFuncionarioProximo.Click
        Try

            mskSqContrato.Enabled = True
            Objeto_cmdFuncionarioProximo(Me, 0)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub cmdFuncionarioUltimo_Click() Handles cmdFuncionarioUltimo.Click
        Try

            mskSqContrato.Enabled = True
            Objeto_cmdFuncionarioUltimo(Me, 0)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Saves the abono data for the loaded matrícula/contrato. Name, matrícula and contract must be
    ''' filled, and a checked box needs a valid start date, before any database work starts.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        If supCampoPreenchido(txtNmFuncionario) = False Then
            Exit Sub
        End If

        If supCampoPreenchido(txtCdMatricula) = False Then
            Exit Sub
        End If

        If supCampoPreenchido(mskSqContrato) = False Then
            Exit Sub
        End If

        ' Without a date the row would record abono as received with no start date, so saving is
        ' blocked.
        If chkRecebeAbonoPermancencia.Value = VBRUN.CheckBoxConstants.vbChecked Then
            If Not IsDate6(mskDtIniciorecebimentoAbonoPermancencia.Text) Then
                Call supSMsgBox("Informe a Data de Início do Recebimento do Abono Permanência.", vbExclamation)
                supVoltaCampo(mskDtIniciorecebimentoAbonoPermancencia)
                Exit Sub
            End If
        End If

        ' Error handling starts only after validation, so validation failures simply return.
        On Error GoTo ErrorHandler

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The write and its log entry are committed together. If supCreateRecordset fails, both
        ' are rolled back.
        supBeginTrans()


        ' locExiste was set by LeCadastro, where -1 means the row exists and is updated. Otherwise
        ' a new row is inserted with glbCdPessoa.
        If locExiste = -1 Then
            glbSQL = "UPDATE AtSaseCadastroAtivos SET "
            glbSQL = glbSQL & "    InAbonoPermancencia = " & chkRecebeAbonoPermancencia.Value & ", "
            If IsDate6(mskDtIniciorecebimentoAbonoPermancencia.Text) Then
                ' Access-style #...# literals are read month first, so the dd/mm mask text is
                ' reformatted to mm/dd/yyyy. A value that is not a date is written as NULL.
                glbSQL = glbSQL & "    dtInicioAbonoPermancencia = #" & Format6(mskDtIniciorecebimentoAbonoPermancencia.Text, "mm/dd/yyyy", 0, 0) & "#"
            Else
                glbSQL = glbSQL & "    dtInicioAbonoPermancencia = " & "NULL "
            End If

            glbSQL = glbSQL & " WHERE "

            glbSQL = glbSQL & "    CdMatricula = " & glbCdMatricula
            glbSQL = glbSQL & "    AND SqContrato = " & glbSqContrato

        Else
            ' The checkbox value (0 or 1) goes straight into InAbonoPermancencia.
            glbSQL = "INSERT INTO AtSaseCadastroAtivos (CdMatricula, SqContrato, CdPessoa, InAbonoPermancencia, dtInicioAbonoPermancencia ) "
            glbSQL = glbSQL & " VALUES ( "
            glbSQL = glbSQL & glbCdMatricula & ", " 'CdMatricula
            glbSQL = glbSQL & glbSqContrato & ", " 'SqContrato
            glbSQL = glbSQL & glbCdPessoa & ", " 'CdPessoa
            glbSQL = glbSQL & chkRecebeAbonoPermancencia.Value & ", " 'InAbonoPermancencia
            If IsDate6(mskDtIniciorecebimentoAbonoPermancencia.Text) Then
                glbSQL = glbSQL & "#" & Format6(mskDtIniciorecebimentoAbonoPermancencia.Text, "mm/dd/yyyy", 0, 0) & "#" 'dtInicioAbonoPermancencia
            Else
                glbSQL = glbSQL & "null" 'dtInicioAbonoPermancencia
            End If

            glbSQL = glbSQL & ")"
        End If

        ' The log prefix is "INC" for an insert and "ALT" for an update, followed by the table,
        ' matrícula and contract.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            Call supRollback()
        Else
            If locExiste <> -1 Then
                glbSQL = "INC "
            Else
                glbSQL = "ALT "
            End If

            glbSQL = glbSQL & " AtSaseCadastroAtivos FUNCIONARIO - Matricula:" & glbCdMatricula
            glbSQL = glbSQL & " ;Contrato:" & CStr(glbSqContrato)
            Call supLogAtualizacao(sbbButtonBar.Menu, glbSQL)

            'confirma todas as operações efetuadas
            supCommitTrans()
        End If


        'limpa dados da matrícula
        Call supLimpaForm(Me)
        Exit Sub

ErrorHandler:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' Same error policy as exclusion: 1 retries the statement, and 2 clears the form.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                'limpa dados da matrícula
                Call supLimpaForm(Me)
        End Select

    End Sub

    ''' <summary>
    ''' Resets fields and enabled states and clears glbCdAtivo.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try

            Inicializacao_de_Campos()
            glbCdAtivo = 0
        Catch ex As Exception


            supTrataErro(Err, Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' Person navigation is delegated to the shared helper, which receives this form.
    ''' </summary>
    Private Sub cmdPessoaAnterior_Click() Handles cmdPessoaAnterior.Click
        Try

            Objeto_cmdPessoaAnterior(Me, 0)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub cmdPessoaPrimeira_Click() Handles cmdPessoaPrimeira.Click
        Try

            Objeto_cmdPessoaPrimeira(Me, 0)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub cmdPessoaProxima_Click() Handles cmdPessoaProxima.Click
        Try

            Objeto_cmdPessoaProxima(Me, 0)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub cmdPessoaUltima_Click() Handles cmdPessoaUltima.Click
        Try

            Objeto_cmdPessoaUltima(Me, 0)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Finds people whose name starts with glbnmFuncionario. A single match fills glbCdPessoa and
    ''' glbnmFuncionario directly, and several matches open the lookup grid. GlbDarExitSub = "S"
    ''' tells the caller that no person was chosen.
    ''' </summary>
    Private Sub Consultar_Pelo_txtNmFuncionario(ByVal parTela As VBLibrary.VB6Form)

        'verifica se nome existe

        glbSQL = "SELECT * FROM Pessoa "
        glbSQL = glbSQL & "WHERE Nmfuncionario LIKE '"

        ' Platform 1 uses the Access wildcard "*" and others use "%". Quotes are doubled, so a
        ' search for JO becomes LIKE 'JO*' or LIKE 'JO%'.
        If glbPlataforma = 1 Then
            glbSQL = glbSQL & Replace(glbnmFuncionario, "'", "''") & "*" & "'"
        Else
            glbSQL = glbSQL & Replace(glbnmFuncionario, "'", "''") & "%" & "'"
        End If

        glbSQL = glbSQL & " ORDER BY Nmfuncionario"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, GlbSnpPessoa) Then
            GlbDarExitSub = "S"
            Exit Sub
        End If

        'se funcionário não existir
        If GlbSnpPessoa.EOF Then
            ' No match closes the recordset and flags the caller to stop.
            GlbDarExitSub = "S"
            GlbSnpPessoa.Close()
        Else
            ' Moving to the end populates RecordCount in DAO. Moving back to the first row keeps
            ' the current row at the first match.
            GlbSnpPessoa.MoveLast(0)
            GlbSnpPessoa.MoveFirst()

            ' With exactly one match, GlbSnpPessoa stays open on that row.
            If GlbSnpPessoa.RecordCount = 1 Then
                glbCdPessoa = GlbSnpPessoa("cdPessoa").Value
                glbnmFuncionario = GlbSnpPessoa("nmFuncionario").Value
                Exit Sub
            Else

                ' Closed before the grid reuses the glb* lookup settings.
                GlbSnpPessoa.Close()

                'executa consulta via tabela
                glbTituloConsulta = "Pessoa"
                glbNomeTabela = "Pessoa"

                glbCampo = "[Nmfuncionario][DtNascimento][NrIdentidade][NrCpf]"
                glbNomeColunas = "[Nome] [Dt Nascimento] [Identidade] [CPF]"
                glbTamanhoColunas = "20 12 15 13"
                glbRetorno = "CdPessoa NmFuncionario"
                glbMensagemConsulta = " "

                glbSQL = "SELECT CdPessoa, Nmfuncionario, DtNascimento, NrIdentidade, "
                glbSQL = glbSQL & "NrCpf FROM Pessoa "
                glbSQL = glbSQL & "WHERE Nmfuncionario LIKE '"
                ' The grid query always uses "%" as its wildcard.
                glbSQL = glbSQL & Replace(glbnmFuncionario, "'", "''") & "%" & "'"
                glbSQL = glbSQL & " ORDER BY Nmfuncionario"

                supConsultaTabela("", Nothing)

                If glbItemSelect <> "" Then

                    ' The returned code is converted to Short, and glbItemSelect then holds the
                    ' name. Ler_Pessoa rereads the record by code.
                    glbCdPessoa = CShort(supRetiraRetorno())
                    glbnmFuncionario = glbItemSelect
                    Call Ler_Pessoa(parTela)

                Else
                    ' A cancelled pick clears the person and flags the caller to stop.
                    glbCdPessoa = 0
                    glbnmFuncionario = ""
                    GlbDarExitSub = "S"
                End If
            End If
        End If


    End Sub
    ''' <summary>
    ''' Sets up the form, clears it, and keeps the admission date read-only because it is only
    ''' displayed.
    ''' </summary>
    Private Sub Form_Load()
        Try

            locPrimeiraVez = -1

            Call ajustaPropriedadesPadrao(Me)
            Call LimpaFormNovo(Me)
            glbCdAtivo = 0
            mskDtAdmissao.Enabled = False

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' The first Paint after Load runs supLimpaForm once. Later repaints do nothing.
    ''' </summary>
    Private Sub Form_Paint()
        Try

            If locPrimeiraVez = -1 Then
                locPrimeiraVez = 0
                supLimpaForm(Me)
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        Try

            ' Any error while closing is ignored so unloading always proceeds.
            snpEmpresa.Close()

        Catch
            'nao executa rotina de erro
        End Try

    End Sub
    ''' <summary>
    ''' Resets the screen to its starting state. Which fields are cleared depends on how far the
    ''' user got, judged by which key fields are still enabled, and focus moves to the name or the
    ''' matrícula.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()

        ' Lets pending UI events run before the fields are reset.
        DoEvents6()

        'Inicializa os campos de texto com valor Vazio

        mskDtAdmissao.Text = ""
        mskDtRescisao.Text = ""

        lblFilial.Caption = ""
        lblLocal.Caption = ""
        lblSituacao = ""
        lblLota.Caption = ""

        ' The termination date is hidden until an employee with a rescisão date is loaded.
        mskDtRescisao.Visible = False

        chkRecebeAbonoPermancencia.Value = VBRUN.CheckBoxConstants.vbUnchecked
        mskDtIniciorecebimentoAbonoPermancencia.Text = ""

        'verifica qual campo e colocado o cursor
        If Not txtCdMatricula.Enabled Then

            ' This branch runs when the matrícula field is disabled, meaning a record was loaded
            ' by LeCadastro. All key fields and navigation are unlocked, and the typed keys are
            ' kept.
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

            locExiste = 0

            If txtCdMatricula.Text = "" Then
                supVoltaCampo(txtNmFuncionario)
            Else
                supVoltaCampo(txtCdMatricula)
            End If


        ElseIf txtCdMatricula.Text <> "" Or Val(txtCdMatricula.Text) > 0 Then

            ' A matrícula was typed but not loaded, so the keys and the shared globals are cleared
            ' and the search starts again from the name.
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
            locExiste = 0
            supVoltaCampo(txtNmFuncionario)

        ElseIf Not txtNmFuncionario.Enabled Then
            ' Only the name field was locked, so only the name is cleared.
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
            ' Nothing was selected yet, so the key fields are emptied and focus goes to the name.
            txtNmFuncionario.Text = ""
            txtCdMatricula.Text = ""
            mskSqContrato.Text = ""
            locExiste = 0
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

        ' Always ends with Grava and Exclui disabled and locExiste = 0.
        LimpaCampo()
    End Sub
    ''' <summary>
    ''' Reads the AtSaseCadastroAtivos row for the validated keys and sets locExiste, fills the
    ''' screen and locks the keys. If the query fails, the form is left unlocked.
    ''' </summary>
    Private Sub LeCadastro()

        DoEvents6()
        ' Val strips the formatting from the matrícula, so "123456-7" is read as 123456.
        glbSQL = "Select * from AtSaseCadastroAtivos where CdMatricula = " & Val(glbCdMatricula) & " And SqContrato = " & glbSqContrato

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpCadastro) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Any row at all means the keys already exist, and Grava will UPDATE.
        If Not snpCadastro.EOF Then
            locExiste = -1 'está alterando um registro
        Else
            locExiste = 0 'está incluindo um registro
        End If

        ' MostraDados reads snpCadastro, so it must run before the recordset is closed.
        MostraDados()
        snpCadastro.Close()

        ' Locking the key fields and navigation prevents the keys from changing while Grava and
        ' Exclui use the loaded glbCdMatricula and glbSqContrato.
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
        ' Exclui can be enabled only for an existing row. Grava follows supPermiteGravacao in both
        ' cases.
        If locExiste = -1 Then
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        Else
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
        End If
        supVoltaCampo(chkRecebeAbonoPermancencia)

    End Sub

    ''' <summary>
    ''' Returns the lotação for a local within the principal organogram as the masked code, " - "
    ''' and the name, or "" when none is found or the query fails.
    ''' </summary>
    Private Function LeituraLotacao(ByVal PLocal As Object) As String
        DoEvents6()

        LeituraLotacao = ""

        glbSQL = "Select * from Lotacao, Organograma "
        glbSQL = glbSQL & " where Lotacao.CdOrganograma = " & glbcdOrganogramaPrincipal
        glbSQL = glbSQL & " and cdLocal = " & PLocal
        glbSQL = glbSQL & " and Organograma.cdOrganograma = Lotacao.cdOrganograma"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            ' supEditaMascara applies the organogram's dsMascara to cdLotacao. Only the first
            ' matching row is used.
            LeituraLotacao = supEditaMascara(glbSnapShot("cdLotacao").Value, glbSnapShot("dsMascara").Value) & " - " & glbSnapShot("nmLotacao").Value
        End If
        glbSnapShot.Close()

    End Function
    ''' <summary>
    ''' Loads the person by glbCdPessoa into GlbSnpPessoa and refreshes glbnmFuncionario. When the
    ''' person is found, the recordset stays open.
    ''' </summary>
    Private Sub Ler_Pessoa(ByVal parTela As VBLibrary.VB6Form)

        Try

            glbSQL = "SELECT * FROM Pessoa WHERE cdPessoa = " & glbCdPessoa

            'cria snapshot Pessoa
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, GlbSnpPessoa) Then
                Exit Sub
            End If

            'se PESSOA não existir
            If GlbSnpPessoa.EOF Then
                ' An unknown code clears both person globals.
                glbCdPessoa = 0
                glbnmFuncionario = ""
                GlbSnpPessoa.Close()
                Exit Sub
            Else
                glbnmFuncionario = GlbSnpPessoa("nmFuncionario").Value
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Disables both actions until LeCadastro enables them again.
    ''' </summary>
    Private Sub LimpaCampo()

        locExiste = 0
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False
    End Sub
    ''' <summary>
    ''' Fills the abono controls from snpCadastro, but only when the row exists. For a new row the
    ''' cleared values from Inicializacao_de_Campos remain.
    ''' </summary>
    Private Sub MostraDados()

        'exibe os demais dados dos funcionários

        DoEvents6()

        If locExiste = -1 Then ' funcionario já cadastrado
            chkRecebeAbonoPermancencia.Value = snpCadastro("inAbonoPermancencia").Value
            ' A NULL or invalid stored date leaves the field empty.
            If IsDate6(snpCadastro("dtInicioAbonoPermancencia").Value) Then
                mskDtIniciorecebimentoAbonoPermancencia.Text = snpCadastro("dtInicioAbonoPermancencia").Value
            End If
        End If

    End Sub
    'UPGRADE_WARNING: Evento mskSqContrato.Enter foi atualizado. Clique aqui para obter mais informações:
    Private Sub mskSqContrato_Enter() Handles mskSqContrato.Enter
        Try

            ' Once a row has been loaded, the shared Enter logic is skipped.
            If locExiste <> 0 Then
                Exit Sub
            End If


            Call Objeto_mskSqContrato_Enter(Me)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub msksqContrato_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskSqContrato.KeyDown
        Try

            ' KeyCode is ByRef, so the shared helper can change or cancel the key.
            Call Objeto_msksqContrato_KeyDown(Me, KeyCode)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub msksqContrato_Leave() Handles mskSqContrato.Leave
        Try

            ' A loaded existing row skips revalidation when focus leaves.
            If locExiste <> 0 Then
                Exit Sub
            End If

            ' Leaving toward the lookup button must not trigger validation, which would interrupt
            ' the lookup. The shared helper then validates the contract and returns False to stop.
            If Me.ActiveControl6 Is CmdBotaoConsultaEspecifica Then
                Exit Sub
            End If

            '-  Consiste o contrato do funcionário

            If Not Objeto_msksqContrato_Leave(Me, "Tipo Pensionista") Then
                Exit Sub
            End If

            '-  Exibe dados não vinculados ao código (DtAdmissao)

            glbSQL = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "DtAdmissao")
            ' The global glbSQL is reused here only as a temporary holder for the returned value.
            mskDtAdmissao.Text = Format6(glbSQL, "dd/mm/yyyy", 0, 0)

            glbSQL = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "DtRescisao")
            ' An empty rescisão means the contract is still open, so the field stays hidden.
            If glbSQL <> "" Then
                mskDtRescisao.Visible = True
                mskDtRescisao.Text = Format6(glbSQL, "dd/mm/yyyy", 0, 0)
            Else
                mskDtRescisao.Visible = False
            End If

            '-  Exibe dados identificados pelo CdFilial
            locCdAux = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "CdFilial")
            ' The filial code is padded to three digits, so 7 shows as "007 - " followed by its
            ' name.
            lblFilial.Caption = Format6(locCdAux, "000", 0, 0) & " - " & BuscaDescricao("Filial", locCdAux, "cdFilial", "nmFilial", "")

            '-  Exibe dados identificados pelo CdLocal
            locCdAux = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "CdLocal")
            ' The same local code feeds both the local description and the lotação lookup.
            lblLocal.Caption = Format6(locCdAux, "000", 0, 0) & " - " & ProcuraLocal(CStr(locCdAux))
            lblLota.Caption = LeituraLotacao(CStr(locCdAux))

            locCdAux = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "InSituacaoFuncional")
            ' Situação 1 is Ativo and 2 is Aposentado. Any other value is shown as Pensionista.
            If Val(locCdAux) = 1 Then
                lblSituacao = "Ativo"
            ElseIf Val(locCdAux) = 2 Then
                lblSituacao = "Aposentado"
            Else
                lblSituacao = "Pensionista"
            End If

            ' Only situação 1 may continue. For example, 2 shows "Matrícula é de Funcionário
            ' Aposentado..." and returns focus to the matrícula without loading.
            If Val(locCdAux) <> 1 Then 'ATIVO
                supSMsgBox("Matrícula é de Funcionário " & lblSituacao & ". Selecione um Funcionário Ativo", vbExclamation)
                txtCdMatricula.Enabled = True
                supVoltaCampo(txtCdMatricula)
                Exit Sub
            End If
            ' Reached only for a validated, active contract.
            LeCadastro()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Private Function ProcuraFilial(ByVal PIndex As Object, ByVal PMatricula As Object, ByVal PContrato As Object) As Short

        ProcuraFilial = 0

        glbSQL = glbSQL & " AND TpTransferencia = " & Chr(34) & supDuplicaAspas("F") & Chr(34)
        glbSQL = glbSQL & " ORDER BY DtTransferencia DESC"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            ProcuraFilial = glbSnapShot("CdFilialTransf").Value
        End If
    End Function

    ''' <summary>
    ''' Returns dsLocal for the code, or "" when none is found or the query fails. PLocal is
    ''' concatenated unquoted, so it must be numeric.
    ''' </summary>
    Private Function ProcuraLocal(ByVal PLocal As Object) As String

        ProcuraLocal = ""

        glbSQL = "SELECT dsLocal FROM Local where cdLocal =" & PLocal

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            ProcuraLocal = glbSnapShot("dsLocal").Value
        End If

    End Function

    'UPGRADE_WARNING: Evento txtCdMatricula.Enter foi atualizado. Clique aqui para obter mais informações:
    Private Sub txtCdMatricula_Enter() Handles txtCdMatricula.Enter
        ' Enter handling is delegated to the shared helper.
        Try

            Call Objeto_txtCdMatricula_Enter(Me)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub txtCdMatricula_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtCdMatricula.KeyDown
        Try

            Call Objeto_txtCdMatricula_KeyDown(Me, KeyCode)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Only digits (48–57) and backspace (8) reach the field. Any other key is dropped by setting
    ''' KeyAscii to 0.
    ''' </summary>
    Private Sub txtCdMatricula_KeyPress(ByRef KeyAscii As Short) Handles txtCdMatricula.KeyPress
        Try

            'não exibe caracteres
            If KeyAscii = 8 Then Exit Sub 'permite backspace

            'verifica se caracter é número
            If KeyAscii < 48 Or KeyAscii > 57 Then
                KeyAscii = 0
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub


    Private Sub txtCdMatricula_Leave() Handles txtCdMatricula.Leave
        Try

            ' Once a row has been loaded, the matrícula is not revalidated.
            If locExiste <> 0 Then
                Exit Sub
            End If

            Call Objeto_Consistir_Campo_TxtCdMatricula(Me)

            ' After the shared matrícula check, the contract field is enabled for entry.
            mskSqContrato.Enabled = True

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Key handling is delegated to the shared helper, which receives this form.
    ''' </summary>
    Private Sub txtNmFuncionario_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtNmFuncionario.KeyDown
        Try

            Call Objeto_txtNmFuncionario_KeyDown(Me, KeyCode)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub txtNmFuncionario_Leave() Handles txtNmFuncionario.Leave
        'recebe parâmetro vazio para procurar CADASTRO por nome de funcionário .

        Try

            ' The name search runs only while no row is loaded.
            If locExiste <> 0 Then
                Exit Sub
            End If

            Call Objeto_TxtNmFuncionario(Me, 0, "Tipo Ativo")

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

End Class
