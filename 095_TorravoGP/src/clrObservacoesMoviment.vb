' Shows one employee contract and a single observation record received through
' ParametrosObservacoes, and lets the user edit the observation text. The container's
' tipoObservacao field picks the label layout: afastamento, verba or Falta. The container must be
' set before Form_Load when glbDocumentoLegal.ChamaMovimento is 1, and it must be set before Grava
' or Limpa runs, because these read and write its fields directly. Any edit enables the Grava
' button, which copies the texts back into the same container and closes the form. Navigation and
' lookup events go to shared Objeto_ routines, which communicate through glb globals such as
' glbSQL, glbSnapShot and glbItemSelect.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SUControls
Imports GP.Comum
Imports VBLibrary

Public Class clrObservacoesMoviment
    Inherits SUControlador

    ''' <summary>
    ''' Form_Load sets this to True and the first Form_Paint clears it, so supLimpaForm runs only on
    ''' the first paint after loading.
    ''' </summary>
    Private glfIdPrimeiraVez As Boolean

    ''' <summary>
    ''' Write-only, so the container can be set but never read back through this property; Grava
    ''' writes its results into the same container object.
    ''' </summary>
    Public WriteOnly Property ParametrosObservacoes() As clsContainer
        Set(ByVal Value As clsContainer)
            glfParametrosObservacoes = Value
        End Set
    End Property

    Public WithEvents cmdConsultaTipoMovEspec2 As ISUCommandButton
    ''' <summary>
    ''' Fills the glb lookup settings that supConsultaTabela reads, then runs it. The button is
    ''' disabled during the lookup, and DoEvents lets the disabled state appear before the query
    ''' starts.
    ''' </summary>
    Public Sub cmdConsultaTipoMovEspec2_Click()
        Try
            cmdConsultaTipoMovEspec2.Enabled = False
            VB6Methods.DoEvents6()
            glbNomeDatabase = "" 'retirando o database da lista
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Movimento Ato Legal"
            glbNomeTabela = "MovimentoAtoLegal"
            ' glbCampo, glbNomeColunas and glbTamanhoColunas each hold nine entries in the same
            ' order, so field, header and width match by position.
            glbCampo = "@[nmFuncionario][cdMatricula][sqContrato][cdTipoMovimentoAto][cdAtoPessoal] [cdTipoDocumentoLegal] [DtInicioValidade][DtAnoDocumentoLegal][NrDocumentoLegal]"
            glbNomeColunas = "[Nome] [Matr.] [Contr.] [Tipo] [Tipo do Ato] [Tipo] [Data Movto] [Ano] [Número]  "
            glbTamanhoColunas = "30 9 5 5 10 5 12 5 15"
            ' Two return columns are named. The code below takes the matrícula through
            ' supRetiraRetorno and then uses what remains in glbItemSelect as the contract.
            glbRetorno = "cdmatricula sqContrato"

            ' The join matches both cdMatricula and sqContrato, so each movement row is paired
            ' only with its own contract, and the rows are sorted by employee name.
            glbSQL = "Select MovimentoAtoLegal.*, Pessoa.nmFuncionario from MovimentoAtoLegal, Pessoa, Funcionario"
            glbSQL = glbSQL & " where Pessoa.cdPessoa = Funcionario.cdPessoa"
            glbSQL = glbSQL & " and (Funcionario.cdMatricula = MovimentoAtoLegal.cdMatricula"
            glbSQL = glbSQL & " and Funcionario.sqContrato = MovimentoAtoLegal.sqContrato)"
            glbSQL = glbSQL & " order by nmFuncionario"

            Call supConsultaTabela("", Nothing)
            cmdConsultaTipoMovEspec2.Enabled = True
            ' An empty glbItemSelect means nothing was chosen. The globals are reset and the
            ' screen fields stay as they were, but the button has already been re-enabled.
            If glbItemSelect <> "" Then
                glbCdMatricula = supRetiraRetorno()
                glbSqContrato = glbItemSelect
            Else
                glbCdMatricula = ""
                glbSqContrato = 0
                Exit Sub
            End If
            ' The mask inserts a dash before the last digit, so 1234567 is shown as 123456-7.
            txtCdMatricula.Text = VB6Methods.Format6(glbCdMatricula, "######-#", 0, 0)
            mskSqContrato.Text = glbSqContrato
            Call supVoltaCampo(mskSqContrato)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Each of the eight navigation handlers below passes the form and 0 to its shared Objeto_
    ''' routine and sends any error to supTrataErro.
    ''' </summary>
    Public WithEvents cmdFuncionarioAnterior As ISUCommandButton
    Public Sub cmdFuncionarioAnterior_Click()
        Try
            Call Objeto_cmdFuncionarioAnterior(Form, 0)
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public WithEvents cmdFuncionarioPrimeiro As ISUCommandButton
    Public Sub cmdFuncionarioPrimeiro_Click()
        Try
            Call Objeto_cmdFuncionarioPrimeiro(Form, 0)
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public WithEvents cmdFuncionarioProximo As ISUCommandButton
    Public Sub cmdFuncionarioProximo_Click()
        Try
            Call Objeto_cmdFuncionarioProximo(Form, 0)
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public WithEvents cmdFuncionarioUltimo As ISUCommandButton
    Public Sub cmdFuncionarioUltimo_Click()
        Try
            Call Objeto_cmdFuncionarioUltimo(Form, 0)
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public WithEvents cmdPessoaAnterior As ISUCommandButton
    Public Sub cmdPessoaAnterior_Click()
        Try
            Call Objeto_cmdPessoaAnterior(Form, 0)
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public WithEvents cmdPessoaPrimeira As ISUCommandButton
    Public Sub cmdPessoaPrimeira_Click()
        Try
            Call Objeto_cmdPessoaPrimeira(Form, 0)
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public WithEvents cmdPessoaProxima As ISUCommandButton
    Public Sub cmdPessoaProxima_Click()
        Try
            Call Objeto_cmdPessoaProxima(Form, 0)
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public WithEvents cmdPessoaUltima As ISUCommandButton
    Public Sub cmdPessoaUltima_Click()
        Try
            Call Objeto_cmdPessoaUltima(Form, 0)
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub Form_Load()
        Try
            ' Arms the one-time supLimpaForm call in Form_Paint.
            glfIdPrimeiraVez = True

            If supAmbienteDesktop() Then
                Form.Top = 1075
            End If

            Call ajustaPropriedadesPadrao(Form)
            ' Form_Unload sets this back to False.
            glbDocumentoLegal.inModal = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' The complement field starts hidden. Only habilitarCampoDsComplemento shows it, for a
            ' verba whose category is not F.
            txtComplemento.Visible = False
            ' Employee and observation data are loaded only when ChamaMovimento is 1. Otherwise
            ' the fields stay empty and the only other step is disabling Grava.
            If glbDocumentoLegal.ChamaMovimento = 1 Then
                glbSQL = "Select * from Funcionario,Pessoa"
                glbSQL = glbSQL & " where cdMatricula =" & GlbCdMatriculaAtoL
                glbSQL = glbSQL & " and   sqContrato =" & GlbSqContratoAtoL
                glbSQL = glbSQL & " and   Pessoa.cdPessoa = Funcionario.cdPessoa"
                ' If the query cannot be opened, the sub returns before the observation text is
                ' filled.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma) Then
                    Exit Sub
                End If

                ' With no matching employee the name and contract fields stay empty, but the
                ' snapshot is still closed.
                If glbSnapShot.EOF = False And glbDocumentoLegal.ChamaMovimento = 1 Then
                    txtNmFuncionario.Text = glbSnapShot.Item("nmFuncionario").Value
                    txtCdMatricula.Text = VB6Methods.Format6(GlbCdMatriculaAtoL, "######-#", 0, 0)
                    mskSqContrato.Text = GlbSqContratoAtoL
                End If
                glbSnapShot.Close()

                ' The comparisons use the text exactly as written: lower-case afastamento and
                ' verba, capitalised Falta. Any other value leaves the labels unchanged but still
                ' loads the observation text.
                If glfParametrosObservacoes.FieldByName("tipoObservacao").AsString = "afastamento" Then
                    '--obs de afastamento
                    labelTipo.Caption = "Afastamento:"
                    labelDescricao.Caption = glfParametrosObservacoes.FieldByName("cdAfastamento").AsString & " - " & glfParametrosObservacoes.FieldByName("dsAfastamento").AsString
                    labelData.Caption = "Data início:"
                    ' The date is assigned unformatted. Falta formats it as dd/mm/yyyy and verba
                    ' shows only mm/yyyy.
                    labelDtDescricao.Caption = glfParametrosObservacoes.FieldByName("dtInicioAfastamento").AsDate
                ElseIf glfParametrosObservacoes.FieldByName("tipoObservacao").AsString = "verba" Then
                    '--obs de verbas
                    labelTipo.Caption = "Verba:"
                    labelData.Caption = "Início do Mov.:"
                    ' habilitarCampoDsComplemento runs its own query through glbSnapShot before
                    ' the Verba query below reopens it.
                    Call habilitarCampoDsComplemento()
                    labelDtDescricao.Caption = VB6Methods.Format6(glfParametrosObservacoes.FieldByName("dtInicioMovto").AsDate, "mm/yyyy", 0, 0)
                    ' Val reads the leading number from the text, so "12abc" gives 12 and text
                    ' with no leading digits gives 0.
                    glbSQL = "Select * from Verba where cdVerba = " & Val(glfParametrosObservacoes.FieldByName("cdVerba").AsString)
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma) Then
                        Exit Sub
                    End If
                    If glbSnapShot.EOF = False Then
                        ' If no Verba row exists, labelDescricao keeps whatever caption it had.
                        labelDescricao.Caption = VB6Methods.Format6(glbSnapShot.Item("cdVerba").Value, Nothing, 0, 0) & " - " & VB6Methods.Format6(glbSnapShot.Item("dsVerba").Value, Nothing, 0, 0)
                    End If
                    glbSnapShot.Close()
                ElseIf glfParametrosObservacoes.FieldByName("tipoObservacao").AsString = "Falta" Then
                    '--obs de falta
                    labelTipo.Caption = "Falta:"
                    labelDescricao.Caption = glfParametrosObservacoes.FieldByName("cdAfastamento").AsString & " - " & glfParametrosObservacoes.FieldByName("dsAfastamento").AsString
                    labelData.Caption = "Data início:"
                    labelDtDescricao.Caption = VB6Methods.Format6(glfParametrosObservacoes.FieldByName("dtInicioAfastamento").AsDate, "dd/mm/yyyy", 0, 0)
                End If
                ocxObservacoes.Text = glfParametrosObservacoes.FieldByName("dsObservacoes").AsString
            End If

            ' Grava starts disabled, and the two Change handlers enable it once the observation or
            ' complement text changes.
            sbbButtonBar.Buttons.Item("Grava").Enabled = False

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The complement is shown, enabled and filled from the container only when
    ''' TipoVerbaEhFormadora returns False.
    ''' </summary>
    Private Sub habilitarCampoDsComplemento()
        If Not TipoVerbaEhFormadora() Then
            txtComplemento.Visible = True
            txtComplemento.Enabled = True
            txtComplemento.Text = glfParametrosObservacoes.FieldByName("dsComplemento").AsString
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the verba row exists and tpCategoria equals "F". A failed query and a
    ''' missing row both return False, so in those cases the complement field is shown.
    ''' </summary>
    Private Function TipoVerbaEhFormadora() As Boolean
        glbSQL = "Select tpCategoria from verba"
        glbSQL = glbSQL & " where cdVerba =" & Val(glfParametrosObservacoes.FieldByName("cdVerba").AsString)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma) Then
            Return False
        End If
        If (glbSnapShot.EOF = False) Then
            If glbSnapShot.Item("tpCategoria").Value = "F" Then
                Return True
            Else
                Return False
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Only the first paint after Form_Load clears the form; every later repaint does nothing.
    ''' </summary>
    Public Sub Form_Paint()
        Try
            If glfIdPrimeiraVez Then
                glfIdPrimeiraVez = False
                Call supLimpaForm(Form)
            End If
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)
        ' Resume Next lets every reset below run even if an earlier one raises an error.
        On Error Resume Next
        glbDocumentoLegal.inModal = False
        glbFrmMovimentoLegalIndividual = False
        glbFrmDocumentotoLegal = False
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        VB6Methods.DoEvents6()
    End Sub

    Public WithEvents mskSqContrato As ISUMask
    ''' <summary>
    ''' Both clicking the contract field's button and entering the field open the same contract
    ''' lookup.
    ''' </summary>
    Public Sub mskSqContrato_ButtonClick()
        Try
            Call Objeto_cmdBotaoConsultaContrato(Form)
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub mskSqContrato_Enter()
        Try
            Call Objeto_cmdBotaoConsultaContrato(Form)
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub msksqContrato_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            Call Objeto_msksqContrato_KeyDown(Form, KeyCode)
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub msksqContrato_Leave()
        Try
            ' Leaving the field by moving to the lookup button skips validation, so the click can
            ' proceed.
            If Form.ActiveControl6 Is cmdConsultaTipoMovEspec2 Then Exit Sub

            ' The shared validator decides whether the contract is accepted. The globals are
            ' copied and the lookup button disabled only when it returns True.
            If Not Objeto_msksqContrato_Leave(Form, "Observacoes") Then Exit Sub

            ' CDbl then CInt turns the matrícula text into a whole number, so "1234567" becomes
            ' 1234567.
            GlbCdMatriculaAtoL = CInt(CDbl(glbCdMatricula))
            GlbSqContratoAtoL = glbSqContrato

            cmdConsultaTipoMovEspec2.Enabled = False
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public WithEvents ocxObservacoes As ISUMask
    Public WithEvents txtComplemento As ISUMask
    ''' <summary>
    ''' Any change to the complement enables Grava.
    ''' </summary>
    Public Sub txtComplemento_Change()
        Try
            sbbButtonBar.Buttons.Item("Grava").Enabled = True
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Any change to the observation text enables Grava.
    ''' </summary>
    Public Sub ocxObservacoes_Change()
        Try
            sbbButtonBar.Buttons.Item("Grava").Enabled = True
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public WithEvents sbbButtonBar As ISUButtonBar
    Public Sub sbbButtonBar_Grava()
        Try
            ' The observation is always written back. The trimmed complement is written back only
            ' for verba, the only type that can show the complement field.
            glfParametrosObservacoes.FieldByName("dsObservacoes").AsString = ocxObservacoes.Text
            If glfParametrosObservacoes.FieldByName("tipoObservacao").AsString = "verba" Then
                glfParametrosObservacoes.FieldByName("dsComplemento").AsString = Trim(txtComplemento.Text)
            End If
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            Call supFechaForm()
        Catch ex As Exception
            ' Errors here are shown in a message box built by supRetornaErroTraduzido instead of
            ' going through supTrataErro.
            Call supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try
            ' Restores the texts from the container, which discards unsaved edits. The complement
            ' is restored only for verba.
            ocxObservacoes.Text = glfParametrosObservacoes.FieldByName("dsObservacoes").AsString
            If glfParametrosObservacoes.FieldByName("tipoObservacao").AsString = "verba" Then
                txtComplemento.Text = glfParametrosObservacoes.FieldByName("dsComplemento").AsString
            End If
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public WithEvents txtCdMatricula As ISUMask
    Public Sub txtCdMatricula_ButtonClick()
        Try
            Call Objeto_cmdBotaoConsultaMatricula(Form, 0, "Observacoes")
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub txtCdMatricula_Enter()
        Try
            Call Objeto_txtCdMatricula_Enter(Form)
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub txtCdMatricula_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            Call Objeto_txtCdMatricula_KeyDown(Form, KeyCode)
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub txtCdMatricula_KeyPress(ByRef KeyAscii As Short)
        Try
            ' Backspace (8) is always allowed. Any other key outside the ASCII digit codes 48 to
            ' 57 is set to 0 and dropped, so typing "a" (97) has no effect.
            If KeyAscii = 8 Then Exit Sub
            If KeyAscii < 48 Or KeyAscii > 57 Then
                KeyAscii = 0
            End If
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub txtCdMatricula_Leave()
        Try
            ' Same exception as for the contract field: moving to the lookup button skips
            ' validation.
            If Form.ActiveControl6 Is cmdConsultaTipoMovEspec2 Then Exit Sub

            Call Objeto_Consistir_Campo_TxtCdMatricula(Form)
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public WithEvents txtNmFuncionario As ISUMask
    Public Sub txtNmFuncionario_ButtonClick()
        Try
            Call Objeto_cmdBotaoConsultaPessoa(Form, False, -1, "Observacoes")
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub txtNmFuncionario_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            Call Objeto_txtNmFuncionario_KeyDown(Form, KeyCode)
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub txtNmFuncionario_Leave()
        Try
            If Form.ActiveControl6 Is cmdConsultaTipoMovEspec2 Then Exit Sub

            Call Objeto_TxtNmFuncionario(Form, 0, "Observacoes")
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub New(ByVal parForm As ISUForm)
        ' Chama o construtor base
        MyBase.New(parForm)
        ' Construtor da classe
    End Sub

    ''' <summary>
    ''' Holds the container set through ParametrosObservacoes. Form_Load, Grava, Limpa and the
    ''' complement helpers all read it.
    ''' </summary>
    Private glfParametrosObservacoes As clsContainer
    ''' <summary>
    ''' Form_Load sets these four labels' captions according to tipoObservacao.
    ''' </summary>
    Public WithEvents labelTipo As ISULabel
    Public WithEvents labelDescricao As ISULabel
    Public WithEvents labelData As ISULabel
    Public WithEvents labelDtDescricao As ISULabel
End Class
