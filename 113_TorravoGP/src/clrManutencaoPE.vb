' Maintains one row of table CadastroTCEPE per employee contract, keyed by registration number
' (CdMatricula) and contract sequence (SqContrato). The user picks the employee through the name,
' registration and contract fields or the navigation buttons, which hand off to shared Objeto_*
' routines. Leaving the contract field fills the header labels and then calls LeCadastro, which
' loads any existing row, sets locExiste and locks the key fields. Grava and Exclui then use the
' keys held in glbCdMatricula, glbSqContrato and glbCdPessoa. Each write runs inside a transaction
' with a log entry, and the form is cleared afterwards.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports GP.Comum
Imports Torravo.GP.PrestacaoContas.Controller
Imports Torravo.GP.PrestacaoContas.Utils

''' <summary>
''' Each event handler is named after its control and event, and routes any exception through
''' supTrataErro, so errors never leave a handler.
''' </summary>
Public Class clrManutencaoPE
    Inherits SUControlador
    ''' <summary>
    ''' True only after LeCadastro finds an existing row for the current key. Grava uses it to
    ''' choose between UPDATE/"ALT" and INSERT/"INC". LimpaCampo and Inicializacao_de_Campos reset
    ''' it to False.
    ''' </summary>
    Private locExiste As Short
    Private locPessoaIndicada As Short
    Private locLen As Short
    Private snpPessoa As DAORecordset
    ''' <summary>
    ''' Closed in Form_Unload when it has been set.
    ''' </summary>
    Private snpEmpresa As DAORecordset
    ''' <summary>
    ''' Opened by LeCadastro, read by MostraDados, and closed by LeCadastro right after MostraDados
    ''' returns.
    ''' </summary>
    Private snpCadastro As DAORecordset
    Private snpProximo As DAORecordset
    Private snpWork As DAORecordset
    Private snpRelatorio As DAORecordset
    Private locErroAcesso As Short
    ''' <summary>
    ''' Set in Form_Load and consumed by the first Form_Paint, so that paint clears the form once
    ''' and later repaints do not.
    ''' </summary>
    Private LocPrimeiraVez As Short
    ''' <summary>
    ''' Copy of glbCdMatricula, taken once the contract field has been accepted.
    ''' </summary>
    Private locCdMatricula As String
    Private locCdMatriculaAnt As Double
    Private locSqContratoAnt As Short
    Private LocMascara As String
    Private LocTamanhoMascara As Short
    Private locNivelCabecalho As Short
    Private locCdPessoaAnt As Short

    Private locLinha As String
    Private locConteudo As String
    ''' <summary>
    ''' Scratch value in msksqContrato_Leave: it holds the branch code (CdFilial) first, then the
    ''' local code (CdLocal).
    ''' </summary>
    Private locCdAux As String

    ''' <summary>
    ''' Controls bound to the form; the handlers below take their names from these fields.
    ''' </summary>
    Public WithEvents mskSqContrato As SUControls.ISUMask
    Public WithEvents txtCdMatricula As SUControls.ISUMask
    Public WithEvents txtNmFuncionario As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cmdFuncionarioAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdFuncionarioPrimeiro As SUControls.ISUCommandButton
    Public WithEvents cmdFuncionarioProximo As SUControls.ISUCommandButton
    Public WithEvents cmdFuncionarioUltimo As SUControls.ISUCommandButton
    Public WithEvents mskCdGrauInstrucao As SUControls.ISUMask
    Public WithEvents txtCdCargo As SUControls.ISUMask
    Public WithEvents txtCdNivelFuncional As SUControls.ISUMask
    Public WithEvents txtCdLotacao As SUControls.ISUMask
    Public WithEvents mskCdFormaIngresso As SUControls.ISUMask
    Public WithEvents txtNrDecisao As SUControls.ISUMask
    Public WithEvents txtNrAcordao As SUControls.ISUMask
    Public WithEvents mskDtAfastamento As SUControls.ISUMask
    Public WithEvents mskCdFormaAfastamento As SUControls.ISUMask
    Public WithEvents cmdPessoaAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdPessoaPrimeira As SUControls.ISUCommandButton
    Public WithEvents cmdPessoaProxima As SUControls.ISUCommandButton
    Public WithEvents cmdPessoaUltima As SUControls.ISUCommandButton
    Public WithEvents lblDtAdmissao As SUControls.ISULabel
    Public WithEvents lblDtRescisao As SUControls.ISULabel
    Public WithEvents lblFilial As SUControls.ISULabel
    Public WithEvents lblLocal As SUControls.ISULabel
    Public WithEvents lblLota As SUControls.ISULabel
    Public WithEvents lblRescisao As SUControls.ISULabel

    ''' <summary>
    ''' The contract lookup button passes the whole form to the shared routine, which works on the
    ''' form's controls directly.
    ''' </summary>
    Public Sub mskSqContrato_ButtonClick()
        Try
            Call Objeto_cmdBotaoConsultaContrato(Form)
        Catch excption As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtCdMatricula_ButtonClick()
        Try
            Call Objeto_cmdBotaoConsultaMatricula(Form, 0, "")
        Catch excption As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtNmFuncionario_ButtonClick()
        Try
            Call Objeto_cmdBotaoConsultaPessoa(Form, False, -1, "")
        Catch excption As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The user's confirmation comes first, then the permission check, and only then does the
    ''' transaction start. If either check fails, nothing is opened and nothing needs rolling back.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Try
            If Not supConfirmaExclusao() Then Exit Sub
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                ' The pointer is put back here because the handler exits before any work that
                ' would normally restore it.
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            supBeginTrans()
            Dim locSQL As String
            ' Deletes by the same key that LeCadastro read and Grava writes: glbCdMatricula plus
            ' glbSqContrato as an integer.
            locSQL = "DELETE FROM CadastroTCEPE "
            locSQL = locSQL & " WHERE "
            locSQL = locSQL & "CdMatricula = " & CStr(glbCdMatricula)
            locSQL = locSQL & " AND SqContrato = " & CStr(CInt(glbSqContrato))
            ' With TipoRecordset.Execute the statement runs without returning rows. A False result
            ' means it failed, so the transaction is rolled back before exiting.
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If
            ' The log line is written before the commit, so the delete and its log entry succeed
            ' or fail together.
            locSQL = " EXC CadastroTCEPE FUNCIONARIO - Matricula:" & glbCdMatricula
            locSQL = locSQL & " ;Contrato:" & CStr(CInt(glbSqContrato))
            supLogAtualizacao(sbbButtonBar.Menu, locSQL)
            supCommitTrans()
        Catch excption As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            ' Runs on success, failure or early exit alike, so the user must choose the employee
            ' again after every delete attempt.
            Call supLimpaForm(Form)
        End Try
    End Sub
    Public Sub cmdFuncionarioAnterior_Click()
        Try
            Call Objeto_cmdFuncionarioAnterior(Form, 0)
        Catch excption As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub cmdFuncionarioPrimeiro_Click()
        Try
            Call Objeto_cmdFuncionarioPrimeiro(Form, 0)
        Catch excption As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub cmdFuncionarioProximo_Click()
        Try
            Call Objeto_cmdFuncionarioProximo(Form, 0)
        Catch excption As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub cmdFuncionarioUltimo_Click()
        Try
            Call Objeto_cmdFuncionarioUltimo(Form, 0)
        Catch excption As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Name, registration and contract must all be filled; the first empty one stops the save
    ''' before the permission check.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Try
            If Not supCampoPreenchido(txtNmFuncionario) Then Exit Sub
            If Not supCampoPreenchido(txtCdMatricula) Then Exit Sub
            If Not supCampoPreenchido(mskSqContrato) Then Exit Sub
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            Call supBeginTrans()
            Dim locSQL As String
            ' locExiste comes from LeCadastro: False means no row was found for this key, so one
            ' is inserted.
            If Not locExiste Then
                locSQL = "INSERT INTO CadastroTCEPE ("
                locSQL = locSQL & "CdMatricula, "
                locSQL = locSQL & "SqContrato, "
                locSQL = locSQL & "CdPessoa, "
                locSQL = locSQL & "CdGrauInstrucao, "
                locSQL = locSQL & "CdCargo, "
                locSQL = locSQL & "CdNivelFuncional, "
                locSQL = locSQL & "CdLotacao, "
                locSQL = locSQL & "CdFormaIngresso, "
                locSQL = locSQL & "CdDecisaoAdmissao, "
                locSQL = locSQL & "CdAcordaoAposentadoria, "
                locSQL = locSQL & "dtInicioAfastamento, "
                locSQL = locSQL & "CdFormaAfastamento) VALUES ("
                ' The key columns and CdPessoa come from globals, not from the screen fields; only
                ' the data columns are read from controls.
                locSQL = locSQL & CStr(glbCdMatricula) & ", "
                locSQL = locSQL & CStr(CInt(glbSqContrato)) & ", "
                locSQL = locSQL & CStr(glbCdPessoa) & ", "
                ' Numeric codes pass through Val, so an empty mask is written as 0 and text like
                ' "12x" is written as 12.
                locSQL = locSQL & CStr(Val(mskCdGrauInstrucao.Text)) & ", "
                ' Text codes go through supDuplicaAspas and are then wrapped in double quotes, the
                ' string delimiter this SQL uses.
                locSQL = locSQL & """" & supDuplicaAspas(txtCdCargo.Text) & """" & ", "
                locSQL = locSQL & """" & supDuplicaAspas(txtCdNivelFuncional.Text) & """" & ", "
                locSQL = locSQL & """" & supDuplicaAspas(txtCdLotacao.Text) & """" & ", "
                locSQL = locSQL & CStr(Val(mskCdFormaIngresso.Text)) & ", "
                locSQL = locSQL & """" & supDuplicaAspas(txtNrDecisao.Text) & """" & ", "
                locSQL = locSQL & """" & supDuplicaAspas(txtNrAcordao.Text) & """" & ", "
                ' An empty date is stored as null; otherwise it is reformatted month/day/year and
                ' wrapped in # delimiters.
                If mskDtAfastamento.Text = "" Then
                    locSQL = locSQL & " null, "
                Else
                    locSQL = locSQL & "#" & VB6Methods.Format6(mskDtAfastamento.Text, "mm/dd/yyyy", 0, 0) & "#,"
                End If
                locSQL = locSQL & CStr(Val(mskCdFormaAfastamento.Text)) & ")"
            Else
                ' The update rewrites only the data columns; the key columns and CdPessoa keep the
                ' values written when the row was inserted.
                locSQL = "UPDATE CadastroTCEPE SET "
                locSQL = locSQL & "CdGrauInstrucao = " & CStr(Val(mskCdGrauInstrucao.Text)) & ", "
                locSQL = locSQL & "CdCargo = " & """" & supDuplicaAspas(txtCdCargo.Text) & """" & ", "
                locSQL = locSQL & "CdNivelFuncional = " & """" & supDuplicaAspas(txtCdNivelFuncional.Text) & """" & ", "
                locSQL = locSQL & "CdLotacao = " & """" & supDuplicaAspas(txtCdLotacao.Text) & """" & ", "
                locSQL = locSQL & "CdFormaIngresso = " & CStr(Val(mskCdFormaIngresso.Text)) & ", "
                locSQL = locSQL & "CdDecisaoAdmissao = " & """" & supDuplicaAspas(txtNrDecisao.Text) & """" & ", "
                locSQL = locSQL & "CdAcordaoAposentadoria = " & """" & supDuplicaAspas(txtNrAcordao.Text) & """" & ", "
                locSQL = locSQL & "dtInicioAfastamento = "
                If mskDtAfastamento.Text = "" Then
                    locSQL = locSQL & " null, "
                Else
                    locSQL = locSQL & "#" & VB6Methods.Format6(mskDtAfastamento.Text, "mm/dd/yyyy", 0, 0) & "#,"
                End If
                locSQL = locSQL & "CdFormaAfastamento = " & CStr(Val(mskCdFormaAfastamento.Text))
                locSQL = locSQL & " WHERE "
                locSQL = locSQL & "CdMatricula = " & CStr(glbCdMatricula)
                locSQL = locSQL & " AND SqContrato = " & CStr(CInt(glbSqContrato))
            End If

            ' A failed write rolls the transaction back; the Finally block below clears the form
            ' as well.
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                supRollback()
                Call supLimpaForm(Form)
                Exit Sub
            End If
            ' The log prefix follows the same locExiste test as the SQL choice, so "INC" always
            ' pairs with INSERT and "ALT" with UPDATE.
            If Not locExiste Then
                locSQL = "INC "
            Else
                locSQL = "ALT "
            End If
            locSQL = locSQL & " CadastroTCEPE FUNCIONARIO - Matricula:" & glbCdMatricula
            locSQL = locSQL & " ;Contrato:" & CStr(CInt(glbSqContrato))
            locSQL = locSQL & " ;tipo:"
            ' Logged inside the open transaction, so the commit that follows makes the row change
            ' and its log entry permanent together.
            supLogAtualizacao(sbbButtonBar.Menu, locSQL)
            supCommitTrans()
        Catch excption As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            ' Runs after every save attempt, whether it succeeded or not, so the locked key fields
            ' are released for the next employee.
            Call supLimpaForm(Form)
        End Try
    End Sub
    ''' <summary>
    ''' Resets the screen through Inicializacao_de_Campos and zeroes glbCdAtivo, the same value
    ''' Form_Load sets.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Call Inicializacao_de_Campos()
            glbCdAtivo = 0
        Catch excption As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub cmdPessoaAnterior_Click()
        Try
            Call Objeto_cmdPessoaAnterior(Form, 0)
        Catch excption As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub cmdPessoaPrimeira_Click()
        Try
            Call Objeto_cmdPessoaPrimeira(Form, 0)
        Catch excption As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub cmdPessoaProxima_Click()
        Try
            Call Objeto_cmdPessoaProxima(Form, 0)
        Catch excption As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub cmdPessoaUltima_Click()
        Try
            Call Objeto_cmdPessoaUltima(Form, 0)
        Catch excption As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Clearing the form on first paint relies on the flag set here.
    ''' </summary>
    Public Sub Form_Load()
        Try
            LocPrimeiraVez = True
            Call ajustaPropriedadesPadrao(Form)
            Call LimpaFormNovo(Form)
            glbCdAtivo = 0
        Catch excption As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub Form_Paint()
        Try
            ' The flag guarantees supLimpaForm runs only on the first paint after loading.
            If LocPrimeiraVez = True Then
                LocPrimeiraVez = False
                Call supLimpaForm(Form)
            End If
        Catch excption As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub Form_Unload(ByRef Cancel As Short)
        Try
            If snpEmpresa IsNot Nothing Then snpEmpresa.Close()
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The path taken depends on whether the registration field is enabled. It is disabled only
    ''' while LeCadastro has locked a loaded record. DoEvents6 first lets pending UI events finish,
    ''' and the header labels are blanked and the rescission labels hidden on every path.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()
        Call VB6Methods.DoEvents6()
        lblDtAdmissao.Caption = ""
        lblDtRescisao.Caption = ""
        lblFilial.Caption = ""
        lblLocal.Caption = ""
        lblLota.Caption = ""
        lblRescisao.Visible = False
        lblDtRescisao.Visible = False
        ' Enabled means no record is loaded yet, so the entered key values decide what gets
        ' cleared.
        If txtCdMatricula.Enabled = True Then
            ' A registration is typed, so all three key fields are cleared and every navigation
            ' button is enabled again.
            If txtCdMatricula.Text <> "" Or Val(txtCdMatricula.Text) > 0 Then
                txtNmFuncionario.Clear()
                txtCdMatricula.Clear()
                mskSqContrato.Clear()
                txtNmFuncionario.Enabled = True
                cmdFuncionarioPrimeiro.Enabled = True
                cmdFuncionarioAnterior.Enabled = True
                cmdFuncionarioProximo.Enabled = True
                cmdFuncionarioUltimo.Enabled = True
                cmdPessoaPrimeira.Enabled = True
                cmdPessoaAnterior.Enabled = True
                cmdPessoaProxima.Enabled = True
                cmdPessoaUltima.Enabled = True
                locExiste = False
                Call supVoltaCampo(txtNmFuncionario)
            Else
                ' No registration, but the name field is locked: only the name is cleared and
                ' unlocked, and the navigation buttons are enabled.
                If txtNmFuncionario.Enabled = False Then
                    txtNmFuncionario.Clear()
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
                    Call supVoltaCampo(txtNmFuncionario)
                Else
                    ' No registration and the name field is editable: all three key fields are
                    ' cleared.
                    txtNmFuncionario.Clear()
                    txtCdMatricula.Clear()
                    mskSqContrato.Clear()
                    locExiste = False
                    cmdFuncionarioPrimeiro.Enabled = True
                    cmdFuncionarioAnterior.Enabled = True
                    cmdFuncionarioProximo.Enabled = True
                    cmdFuncionarioUltimo.Enabled = True
                    cmdPessoaPrimeira.Enabled = True
                    cmdPessoaAnterior.Enabled = True
                    cmdPessoaProxima.Enabled = True
                    cmdPessoaUltima.Enabled = True
                    Call supVoltaCampo(txtNmFuncionario)
                End If
            End If
        Else
            ' A record was loaded: the key fields are unlocked but keep their text, so the user
            ' can change the key. Focus goes to the registration field when it has a value,
            ' otherwise to the name.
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
            locExiste = False
            If txtCdMatricula.Text = "" Then
                Call supVoltaCampo(txtNmFuncionario)
            Else
                Call supVoltaCampo(txtCdMatricula)
            End If
        End If
        ' Runs on every path, last, so the data fields are cleared and both Grava and Exclui are
        ' disabled after any reset.
        Call LimpaCampo()
    End Sub
    ''' <summary>
    ''' Called from msksqContrato_Leave once the header is filled. It loads the row for the current
    ''' key into snpCadastro and sets locExiste from EOF. MostraDados must run before Close because
    ''' it reads the open recordset. It then locks the key fields and navigation so the key cannot
    ''' change while the data fields are edited.
    ''' </summary>
    Private Sub LeCadastro()

        Call VB6Methods.DoEvents6()
        If Not supCreateRecordset("Select * from CadastroTCEPE where CdMatricula = " & CStr(Val(glbCdMatricula)) & " And SqContrato = " & CStr(CInt(glbSqContrato)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpCadastro) Then
            ' If the query fails, the key fields stay unlocked and locExiste keeps its earlier
            ' value.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        If snpCadastro.EOF = False Then
            locExiste = True
        Else
            locExiste = False
        End If
        Call MostraDados()
        snpCadastro.Close()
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
        ' Grava is enabled by permission in both cases. Exclui is enabled only when the row
        ' exists; otherwise its state is left as it was.
        If locExiste = True Then
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me, False, False)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me, False, False)
        Else
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me, False, False)
        End If
        ' Focus moves to the first data field once the key is locked.
        Call supVoltaCampo(mskCdGrauInstrucao)
    End Sub
    ''' <summary>
    ''' Looks up the work unit (lotação) for the main organizational chart
    ''' (glbcdOrganogramaPrincipal) and the given local code, reading the result from glbSnapShot.
    ''' It returns "masked code - name", with cdLotacao formatted by the chart's dsMascara. It
    ''' returns an empty string when the query fails or no row matches.
    ''' </summary>
    Private Function LeituraLotacao(ByVal PLocal As Object) As String
        Call VB6Methods.DoEvents6()
        LeituraLotacao = ""
        If Not supCreateRecordset("Select * from Lotacao, Organograma " & " where Lotacao.CdOrganograma = " & CStr(CInt(glbcdOrganogramaPrincipal)) & " and cdLocal = " & PLocal & " and Organograma.cdOrganograma = Lotacao.cdOrganograma", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If
        If glbSnapShot.EOF = False Then
            LeituraLotacao = supEditaMascara(CStr(glbSnapShot("cdLotacao").Value), CStr(glbSnapShot("dsMascara").Value)) & " - " & glbSnapShot("nmLotacao").Value
        End If
        glbSnapShot.Close()
    End Function
    ''' <summary>
    ''' Reads Pessoa for glbCdPessoa. When no row matches, it resets glbCdPessoa to 0 and clears
    ''' glbnmFuncionario; otherwise it copies nmFuncionario into glbnmFuncionario.
    ''' </summary>
    Private Sub Ler_Pessoa(ByVal parTela As VB6Form)

        Try
            If Not supCreateRecordset("SELECT * FROM Pessoa WHERE cdPessoa = " & CStr(glbCdPessoa), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, GlbSnpPessoa) Then Exit Sub
            If GlbSnpPessoa.EOF Then
                glbCdPessoa = 0
                glbnmFuncionario = ""
                GlbSnpPessoa.Close()
            Else
                glbnmFuncionario = GlbSnpPessoa("nmFuncionario").Value
            End If
        Catch excption As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Clears the nine data fields and disables both write buttons, so no save or delete is
    ''' possible until LeCadastro enables them again.
    ''' </summary>
    Private Sub LimpaCampo()
        locExiste = False
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False
        txtCdNivelFuncional.Clear()
        txtCdLotacao.Clear()
        mskCdGrauInstrucao.Clear()
        mskCdFormaIngresso.Clear()
        mskCdFormaAfastamento.Clear()
        mskDtAfastamento.Clear()
        txtCdCargo.Clear()
        txtNrDecisao.Clear()
        txtNrAcordao.Clear()
    End Sub
    ''' <summary>
    ''' Copies each column into its control only when locExiste is True. A null column clears its
    ''' control instead of assigning Nothing to Text.
    ''' </summary>
    Private Sub MostraDados()
        Call VB6Methods.DoEvents6()
        If locExiste = True Then
            If IsNull(snpCadastro("CdGrauInstrucao").Value) Then
                mskCdGrauInstrucao.Clear()
            Else
                mskCdGrauInstrucao.Text = snpCadastro("CdGrauInstrucao").Value
            End If
            If IsNull(snpCadastro("cdCargo").Value) Then
                txtCdCargo.Clear()
            Else
                txtCdCargo.Text = snpCadastro("cdCargo").Value
            End If
            If IsNull(snpCadastro("cdLotacao").Value) Then
                txtCdLotacao.Clear()
            Else
                txtCdLotacao.Text = snpCadastro("cdLotacao").Value
            End If
            If IsNull(snpCadastro("CdNivelFuncional").Value) Then
                txtCdNivelFuncional.Clear()
            Else
                txtCdNivelFuncional.Text = snpCadastro("CdNivelFuncional").Value
            End If
            If IsNull(snpCadastro("CdFormaIngresso").Value) Then
                mskCdFormaIngresso.Clear()
            Else
                mskCdFormaIngresso.Text = snpCadastro("CdFormaIngresso").Value
            End If
            If IsNull(snpCadastro("cdDecisaoAdmissao").Value) Then
                txtNrDecisao.Clear()
            Else
                txtNrDecisao.Text = snpCadastro("cdDecisaoAdmissao").Value
            End If
            If IsNull(snpCadastro("CdAcordaoAposentadoria").Value) Then
                txtNrAcordao.Clear()
            Else
                txtNrAcordao.Text = snpCadastro("CdAcordaoAposentadoria").Value
            End If
            If IsNull(snpCadastro("CdFormaAfastamento").Value) Then
                mskCdFormaAfastamento.Clear()
            Else
                mskCdFormaAfastamento.Text = snpCadastro("CdFormaAfastamento").Value
            End If
            ' The date is assigned only when the value is a valid date; otherwise the field is
            ' left untouched.
            If VB6Methods.IsDate6(snpCadastro("dtInicioAfastamento").Value) Then
                mskDtAfastamento.Text = snpCadastro("dtInicioAfastamento").Value
            End If
        End If
    End Sub
    ''' <summary>
    ''' Leave handlers for data fields just run supValidaCampo on their own control.
    ''' </summary>
    Public Sub mskCdFormaAfastamento_Leave()
        Try
            Call supValidaCampo(mskCdFormaAfastamento)
        Catch excption As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub mskCdFormaIngresso_Leave()
        Try
            Call supValidaCampo(mskCdFormaIngresso)
        Catch excption As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub mskCdGrauInstrucao_Leave()
        Try
            Call supValidaCampo(mskCdGrauInstrucao)
        Catch excption As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Two-stage check: supValidaCampo first, and only if it passes, IsDate6. A bad date shows
    ''' "Data inválida" and returns focus to the field.
    ''' </summary>
    Public Sub mskDtAfastamento_Leave()
        Try
            If Not supValidaCampo(mskDtAfastamento) Then Exit Sub
            If Not VB6Methods.IsDate6(mskDtAfastamento.Text) Then
                supSMsgBox("Data inválida", vbExclamation)
                supVoltaCampo(mskDtAfastamento)
            End If
        Catch excption As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub mskSqContrato_Enter()
        Try
            Call Objeto_mskSqContrato_Enter(Form)
        Catch excption As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Only KeyCode is passed on to the shared routine; Shift is not used.
    ''' </summary>
    Public Sub msksqContrato_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            Call Objeto_msksqContrato_KeyDown(Form, KeyCode)
        Catch excption As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Continues only when the shared contract validation returns True. It then fills admission
    ''' date, rescission, branch, local and work-unit labels from the employee's contract, and
    ''' finally loads the CadastroTCEPE row.
    ''' </summary>
    Public Sub msksqContrato_Leave()
        Try
            If Not Objeto_msksqContrato_Leave(Form, "") Then Exit Sub

            locCdMatricula = glbCdMatricula
            ' glbSQL is reused here as a scratch string holding each value
            ' BuscaInformacaoFuncionario returns.
            glbSQL = BuscaInformacaoFuncionario(glbCdMatricula, CStr(CInt(glbSqContrato)), "DtAdmissao")
            lblDtAdmissao.Caption = VB6Methods.Format6(glbSQL, "dd/mm/yyyy", 0, 0)
            glbSQL = BuscaInformacaoFuncionario(glbCdMatricula, CStr(CInt(glbSqContrato)), "DtRescisao")
            ' The rescission labels appear only when a DtRescisao value comes back; an empty
            ' result hides them again.
            If glbSQL <> "" Then
                lblRescisao.Visible = True
                lblDtRescisao.Visible = True
                lblDtRescisao.Caption = VB6Methods.Format6(glbSQL, "dd/mm/yyyy", 0, 0)
            Else
                lblRescisao.Visible = False
                lblDtRescisao.Visible = False
            End If

            locCdAux = BuscaInformacaoFuncionario(glbCdMatricula, CStr(CInt(glbSqContrato)), "CdFilial")
            ' The branch code is padded to three digits, so code 7 is shown as "007 - " followed
            ' by the branch name.
            lblFilial.Caption = VB6Methods.Format6(locCdAux, "000", 0, 0) & " - " & BuscaDescricao("Filial", locCdAux, "cdFilial", "nmFilial", "")
            ' The same local code feeds both ProcuraLocal and LeituraLotacao, so the local and
            ' work-unit labels always refer to one local.
            locCdAux = BuscaInformacaoFuncionario(glbCdMatricula, CStr(CInt(glbSqContrato)), "CdLocal")
            lblLocal.Caption = VB6Methods.Format6(locCdAux, "000", 0, 0) & " - " & ProcuraLocal(locCdAux)
            lblLota.Caption = LeituraLotacao(locCdAux)

            ' Runs last so the header labels are complete before the key fields are locked.
            Call LeCadastro()
        Catch excption As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Extends whatever query is already in glbSQL, so glbSQL must hold a SELECT ending in a WHERE
    ''' clause before the call. It keeps only transfers of type "F", newest DtTransferencia first,
    ''' and returns CdFilialTransf from the first row, or 0 when the query fails or returns nothing.
    ''' </summary>
    Private Function ProcuraFilial(ByVal PIndex As Object, ByVal PMatricula As Object, ByVal PContrato As Object) As Short
        ProcuraFilial = 0
        glbSQL = glbSQL & " AND TpTransferencia = " & """" & supDuplicaAspas("F") & """"
        glbSQL = glbSQL & " ORDER BY DtTransferencia DESC"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If
        If glbSnapShot.EOF = False Then
            ProcuraFilial = CShort(glbSnapShot("CdFilialTransf").Value)
        End If
    End Function
    ''' <summary>
    ''' Returns dsLocal for the given local code, or an empty string when the query fails or finds
    ''' no row; the result is read from glbSnapShot.
    ''' </summary>
    Private Function ProcuraLocal(ByVal PLocal As Object) As String
        ProcuraLocal = ""
        If Not supCreateRecordset("SELECT dsLocal FROM Local where cdLocal =" & PLocal, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If
        If glbSnapShot.EOF = False Then
            ProcuraLocal = glbSnapShot("dsLocal").Value
        End If
    End Function
    Public Sub txtCdCargo_Leave()
        Try
            Call supValidaCampo(txtCdCargo)
        Catch excption As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtCdLotacao_Leave()
        Try
            Call supValidaCampo(txtCdLotacao)
        Catch excption As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtCdMatricula_Enter()
        Try
            Call Objeto_txtCdMatricula_Enter(Form)
        Catch excption As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtCdMatricula_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            Call Objeto_txtCdMatricula_KeyDown(Form, KeyCode)
        Catch excption As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The consistency check for the registration number is done by the shared routine, which
    ''' receives the whole form.
    ''' </summary>
    Public Sub txtCdMatricula_Leave()
        Try
            Call Objeto_Consistir_Campo_TxtCdMatricula(Form)
        Catch excption As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtCdNivelFuncional_Leave()
        Try
            Call supValidaCampo(txtCdNivelFuncional)
        Catch excption As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtNmFuncionario_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            Call Objeto_txtNmFuncionario_KeyDown(Form, KeyCode)
        Catch excption As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Leaving the name field hands the lookup to the shared routine with 0 and an empty string as
    ''' its extra arguments.
    ''' </summary>
    Public Sub txtNmFuncionario_Leave()
        Try
            Call Objeto_TxtNmFuncionario(Form, 0, "")
        Catch excption As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtNrAcordao_Leave()
        Try
            Call supValidaCampo(txtNrAcordao)
        Catch excption As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtNrDecisao_Leave()
        Try
            Call supValidaCampo(txtNrDecisao)
        Catch excption As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Passes the form to the SUControlador base constructor.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
