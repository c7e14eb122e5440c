' Grid, button-bar and query-button events are forwarded to a controller that is created on first
' use and given this form's controls when it is built. Arguments go through unchanged, including
' ByRef outputs such as Cancel and the grid colours and picture. On load the grid is stretched to
' keep its right and bottom margins after the form is maximized, and only then does the
' controller's own load run.
Partial Public Class frmReversaoTempoServico

    Implements SULibrary.ISUFormControlado(Of clrReversaoTempoServico)

    ''' <summary>
    ''' Holds the single controller instance; it stays Nothing until Controlador is first read.
    ''' </summary>
    Dim glfControlador As clrReversaoTempoServico

    Public ReadOnly Property Controlador() As clrReversaoTempoServico Implements SULibrary.ISUFormControlado(Of clrReversaoTempoServico).Controlador
        Get
            ' Lazy creation means whichever handler fires first builds the controller, and every
            ' later call reuses it.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrReversaoTempoServico Implements SULibrary.ISUFormControlado(Of clrReversaoTempoServico).CriaAssociaControlador
        ' The controller gets references to the form's controls, so it can read and change them
        ' directly.
        Return New clrReversaoTempoServico(Me) With {.sbbButtonBar = Me.sbbButtonBar, .trgTempoServico = Me.trgTempoServico, .msknrInscricao = Me.msknrInscricao, .CmdBotaoConsultaEspecifica = Me.CmdBotaoConsultaEspecifica, .mskSqContrato = Me.mskSqContrato, .imlIcons = Me.imlIcons, .txtCdMatricula = Me.txtCdMatricula, .txtNmFuncionario = Me.txtNmFuncionario, .lbldtAdmissao = Me.lbldtAdmissao}
    End Function

    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub trgTempoServico_ClickOnPoint(ByVal Row As Integer, ByVal col As Short, ByVal Botao As Short, ByRef Cancel As Boolean) Handles trgTempoServico.ClickOnPoint
        Controlador.trgTempoServico_ClickOnPoint(Row, col, Botao, Cancel)
    End Sub

    Private Sub trgTempoServico_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgTempoServico.FetchAttributes
        Controlador.trgTempoServico_FetchAttributes(Status, Split, Row, col, FgColor, BgColor, FontStyle)
    End Sub

    Private Sub trgTempoServico_FetchPicture(ByVal Row As Integer, ByVal col As Short, ByRef wPicture As System.Drawing.Image) Handles trgTempoServico.FetchPicture
        Controlador.trgTempoServico_FetchPicture(Row, col, wPicture)
    End Sub

    Private Sub trgTempoServico_Enter() Handles trgTempoServico.Enter
        Controlador.trgTempoServico_Enter()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        'posição inicial do objeto na tela
        Dim wsngdifx As Integer
        Dim wsngdify As Integer

        ' This is the grid's left offset plus its right margin. For example, Left 10, Width 500
        ' and form Width 600 give 10 + 90 = 100. This must be measured before MaximizaForm changes
        ' the form's size.
        wsngdifx = Me.trgTempoServico.Left + (Me.Width - (Me.trgTempoServico.Left + Me.trgTempoServico.Width))
        wsngdify = Me.trgTempoServico.Top + (Me.Height - (Me.trgTempoServico.Top + Me.trgTempoServico.Height))

        Call MaximizaForm(Me)

        ' If the maximized width is 1000, the grid becomes 900 wide, which keeps the 90 right
        ' margin.
        Me.trgTempoServico.Width = Me.Width - wsngdifx
        Me.trgTempoServico.Height = Me.Height - wsngdify

        ' The controller loads after resizing, so it sees the grid at its final size.
        Controlador.Form_Load()
    End Sub

    Private Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As EventArgs)
        Controlador.SelecaoFuncionario_AposSelecaoCompleta(sender, e)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
