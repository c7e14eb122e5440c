Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.Events
Imports System
Imports System.Windows.Forms
Imports SUControls
Imports SULibrary

Partial Public Class frmObservacoesFerias
    Inherits frmBase
    '-----------------------------------------------------------------------------'
    'Variaveis'
    Private glfIdPrimeiraVez As Boolean
    Private glfParametrosObservacoes As SULibrary.clsContainer
    '--------------------------------------------------------------------------------'
    'Variaveis'
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario
    '-----------------------------------------------------------------------------'

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()

        'Instanciar matriz de controle LabelPessoa
        LabelPessoa = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {LabelPessoa_053})

        'Instanciar matriz de controle LabelMatricula
        LabelMatricula = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {LabelMatricula_000})
        MyBase.ObjectIsInitializing = False
    End Sub
    '-----------------------------------------------------------------------------'

    Public WriteOnly Property ParametrosObservacoes() As SULibrary.clsContainer
        Set(ByVal lvfValue As SULibrary.clsContainer)
            glfParametrosObservacoes = lvfValue
        End Set
    End Property
    '-----------------------------------------------------------------------------'

    '-----------------------------------------------------------------------------
    'Funcao que abre o formulario para consulta de
    'tipo de movimento
    'E.A: Nenhum
    'r.v: Nenhum
    '-----------------------------------------------------------------------------
    Private Sub cmdConsultaTipoMovEspec2_Click() Handles cmdConsultaTipoMovEspec2.Click
        Try

            Me.cmdConsultaTipoMovEspec2.Enabled = False

            Call VB6Methods.DoEvents6()

            'carrega as variaveis globais que vao ser utilizadas pela core
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Movimento Ato Legal"
            glbNomeTabela = "MovimentoAtoLegal"
            glbCampo = "@[nmFuncionario][cdMatricula][sqContrato][cdTipoMovimentoAto][cdAtoPessoal] [cdTipoDocumentoLegal] [DtInicioValidade][DtAnoDocumentoLegal][NrDocumentoLegal]"
            glbNomeColunas = "[Nome] [Matr.] [Contr.] [Tipo] [Tipo do Ato] [Tipo] [Data Movto] [Ano] [Número]  "
            glbTamanhoColunas = "30 9 5 5 10 5 12 5 15"
            glbRetorno = "cdmatricula sqContrato cdPessoa"

            'cria o comando to sql que vai ser utilizado pela consulta
            glbSQL = "Select MovimentoAtoLegal.*, Pessoa.nmFuncionario, Pessoa.cdPessoa from MovimentoAtoLegal, Pessoa, Funcionario"
            glbSQL = glbSQL + " where Pessoa.cdPessoa = Funcionario.cdPessoa"
            glbSQL = glbSQL + " and (Funcionario.cdMatricula = MovimentoAtoLegal.cdMatricula"
            glbSQL = glbSQL + " and Funcionario.sqContrato = MovimentoAtoLegal.sqContrato)"
            glbSQL = glbSQL + " order by nmFuncionario"

            Call supConsultaTabela("", Nothing)

            Me.cmdConsultaTipoMovEspec2.Enabled = True

            If glbItemSelect <> "" Then
                glbCdMatricula = supRetiraRetorno()
                glbSqContrato = CShort(supRetiraRetorno())

                glbCdPessoa = CDbl(glbItemSelect)
                Me.SelecaoFuncionario.CarregarFuncionario(glbCdPessoa, glbCdMatricula, glbSqContrato)
            Else
                glbCdMatricula = ""
                glbSqContrato = 0
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '-----------------------------------------------------------------------------
    'Funcao de verificação de eventos de entrada de formulario
    'E.A: Nenhum
    'r.v: Nenhum
    '-----------------------------------------------------------------------------
    Private Sub Form_Load()
        Try
            Call VB6Methods.DoEvents6()

            ' Seleciona pessoa
            Me.SelecaoFuncionario = New clsSelecionarFuncionario(Me, Me.txtNmFuncionario, Me.txtCdMatricula, Me.mskSqContrato, "", False)

            glfIdPrimeiraVez = True
            Me.Top = 1075

            Call ajustaPropriedadesPadrao(Me)

            glbDocumentoLegal.inModal = True

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            If glbDocumentoLegal.ChamaMovimento = 1 Then
                glbSQL = "Select Pessoa.cdPessoa from Funcionario,Pessoa"
                glbSQL += " where cdMatricula =" & GlbCdMatriculaAtoL
                glbSQL += " and   sqContrato =" & GlbSqContratoAtoL
                glbSQL += " and   Pessoa.cdPessoa = Funcionario.cdPessoa"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub
                If Not (glbSnapShot.EOF) And (glbDocumentoLegal.ChamaMovimento = 1) Then
                    Me.SelecaoFuncionario.CarregarFuncionario(CInt(glbSnapShot("cdPessoa").Value), GlbCdMatriculaAtoL, GlbSqContratoAtoL)
                End If
                glbSnapShot.Close()

                Me.txtDtConcessao.Text = CStr(glfParametrosObservacoes.FieldByName("dtConcessao").AsDate)
                Me.txtDtPeriodo.Text = CStr(glfParametrosObservacoes.FieldByName("dtPeriodo").AsDate)
                Me.txtNrPeriodo.Text = CStr(glfParametrosObservacoes.FieldByName("nrPeriodo").AsInteger)
                Me.ocxObservacoes.Text = glfParametrosObservacoes.FieldByName("dsObservacoes").AsString
            End If

            Me.sbbButtonBar.Buttons.Item("Grava").Enabled = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '-----------------------------------------------------------------------------

    '-----------------------------------------------------------------------------
    'Funcao responsavel por limpar o formulario
    'E.A: Nenhum
    'r.v: Nenhum
    '-----------------------------------------------------------------------------
    Private Sub Form_Paint()
        Try
            If glfIdPrimeiraVez Then
                glfIdPrimeiraVez = False
                supLimpaForm(Me)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '-----------------------------------------------------------------------------

    '-----------------------------------------------------------------------------
    'Funcao responsavel por limpar as variaveis
    'globais
    'E.A: Nenhum
    'r.v: Nenhum
    '-----------------------------------------------------------------------------
    Private Sub Form_Unload(ByRef Cancel As Short)
        On Error Resume Next

        glbDocumentoLegal.inModal = False
        glbFrmMovimentoLegalIndividual = False
        glbFrmDocumentotoLegal = False

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Call SelecaoFuncionario.Finalize()

        Call VB6Methods.DoEvents6()

    End Sub
    '-----------------------------------------------------------------------------

    Private Sub ocxObservacoes_Change() Handles ocxObservacoes.Change
        Try
            Me.sbbButtonBar.Buttons.Item("Grava").Enabled = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '-----------------------------------------------------------------------------

    ' *  BOTAO DEFAULT GRAVA CASO O ESTADO NAO ESTEJA EM CONSULTA
    ' */-----------------------------------------------------------------------------

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Try

            Me.glfParametrosObservacoes.FieldByName("dsObservacoes").AsString = Me.ocxObservacoes.Text

            Me.sbbButtonBar.Buttons.Item("Grava").Enabled = False

            supFechaForm()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
    '-----------------------------------------------------------------------------

    'Rotina Volta v/lores originais

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            Me.ocxObservacoes.Text = Me.glfParametrosObservacoes.FieldByName("dsObservacoes").AsString

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '-----------------------------------------------------------------------------

    Private Sub SelecaoFuncionario_AposSelecao(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        GlbCdMatriculaAtoL = Val(Me.SelecaoFuncionario.Matricula)
        GlbSqContratoAtoL = Me.SelecaoFuncionario.Contrato

        Me.cmdConsultaTipoMovEspec2.Enabled = False
    End Sub
End Class
