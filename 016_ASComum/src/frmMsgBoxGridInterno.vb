' Shows a message-box style window with a description, a data grid and OK, Yes or No buttons, plus
' optional export to text. The form holds no logic of its own: each event handler passes straight
' to a clrMsgBoxGrid controller, which works on the form's controls through references handed to
' it. Callers call ShowForm and then read Resultado, and both of these go through the same
' controller.
Imports System.Windows.Forms
Imports SULibrary
Imports [AS].GridPaginada

Public Class frmMsgBoxGridInterno
    Implements ISUFormControlado(Of clrMsgBoxGrid)

    Private glfControlador As clrMsgBoxGrid

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Public ReadOnly Property Controlador As clrMsgBoxGrid Implements SULibrary.ISUFormControlado(Of clrMsgBoxGrid).Controlador
        Get
            ' The controller is created on first use and then kept, so every handler and property
            ' shares one instance.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public ReadOnly Property Resultado() As Object
        Get
            Return Controlador.Resultado
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrMsgBoxGrid Implements ISUFormControlado(Of clrMsgBoxGrid).CriaAssociaControlador
        ' Hands the controller direct references to the form's controls so it can fill, show and
        ' hide them itself.
        Return New clrMsgBoxGrid(Me) With {.btnExportaTXT = Me.btnExportaTXT, .dlgTexto = Me.dlgTexto, .txtDescricao = Me.txtDescricao, .trgAprovacao = Me.trgAprovacao,
        .cmdNao = Me.cmdNao, .cmdOK = Me.cmdOK, .cmdSim = Me.cmdSim, .frmFundo = Me.frmFundo, .ImageAdvertencia = Me.ImageAdvertencia, .ImageQuestionamento = Me.ImageQuestionamento,
        .ImagemInformacao = Me.ImagemInformacao}
    End Function

    Private Sub btnExportaTXT_Click() Handles btnExportaTXT.Click
        Controlador.btnExportaTXT_Click()
    End Sub

    Private Sub cmdNao_Click() Handles cmdNao.Click
        Controlador.cmdNao_Click()
    End Sub

    Private Sub cmdOK_Click() Handles cmdOK.Click
        Controlador.cmdOK_Click()
    End Sub

    Private Sub cmdSim_Click() Handles cmdSim.Click
        Controlador.cmdSim_Click()
    End Sub

    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles Me.KeyDown
        Controlador.Form_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        ' Stacks the question and information icons on the warning icon's spot before the
        ' controller's load logic runs, so whichever icon is shown sits in the same place.
        ImageQuestionamento.Top = ImageAdvertencia.Top
        ImageQuestionamento.Left = ImageAdvertencia.Left

        ImagemInformacao.Top = ImageAdvertencia.Top
        ImagemInformacao.Left = ImageAdvertencia.Left
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint() Handles Me.Paint
        Controlador.Form_Paint()
    End Sub

    Private Sub Form_Unload() Handles Me.Unload
        Controlador.Form_Unload()
    End Sub

    ''' <summary>
    ''' Value is passed by reference, so the tooltip text the controller writes reaches the grid.
    ''' </summary>
    Private Sub trgAprovacao_FetchToolTip(Row As Integer, col As Short, ColumnText As String, ByRef Value As String) Handles trgAprovacao.FetchToolTip
        Controlador.trgAprovacao_FetchToolTip(Row, col, ColumnText, Value)
    End Sub

    Public Sub ShowForm(parDescricao As String, parTituloGrid As String, parDadosGrid As clsContainer, parQuestionamento As Boolean, Optional parExportaTXT As Boolean = False,
                          Optional parCentralizaForm As Boolean = True, Optional parAjustarTamanhoColunaPeloConteudo As Boolean = False,
                          Optional parAjustarTamanhoFormularioPelasColunas As Boolean = False, Optional parConfiguracoesColuna As clsContainer = Nothing, Optional parInformacao As Boolean = False)

        ' Passes every option on unchanged; left out, export is off, the form is centred and
        ' columns and form keep their designed sizes.
        Controlador.ShowForm(parDescricao, parTituloGrid, parDadosGrid, parQuestionamento, parExportaTXT, parCentralizaForm,
                             parAjustarTamanhoColunaPeloConteudo, parAjustarTamanhoFormularioPelasColunas, parConfiguracoesColuna, parInformacao)
    End Sub
End Class
