' Routes every event of this log-settings form to a clrLogCadastro controller, so the form holds
' almost no logic of its own. The Controlador property builds the controller on first use and
' caches it, so all handlers share one instance. Each handler forwards its arguments to the
' controller method of the same name, passing ByRef parameters straight through so values the
' controller writes reach the caller. The form's only local work is to place the cancel button
' beside the notice panel at load, before the controller's own load step runs.
Partial Public Class frmLogCadastro
    Implements SULibrary.ISUFormControlado(Of clrLogCadastro)

    ''' <summary>
    ''' Holds the cached controller; it stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrLogCadastro

    Public ReadOnly Property Controlador() As clrLogCadastro Implements SULibrary.ISUFormControlado(Of clrLogCadastro).Controlador
        Get
            ' Lazy creation means whichever handler fires first builds the controller, and every
            ' later call reuses the same instance.
            If (glfControlador Is Nothing) Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrLogCadastro Implements SULibrary.ISUFormControlado(Of clrLogCadastro).CriaAssociaControlador
        ' The object initializer assigns the controls only after the constructor returns, so
        ' inside New the controller has the form reference but none of these control fields yet.
        Return New clrLogCadastro(Me) With {
            .pnlAviso = Me.pnlAviso,
            .cmdCancelaProcesso = Me.cmdCancelaProcesso,
            .mskcdUsuario = Me.mskcdUsuario,
            .mskDtInicialPesquisa = Me.mskDtInicialPesquisa,
            .mskDtFinalPesquisa = Me.mskDtFinalPesquisa,
            .chkInLimpezaAutomatica = Me.chkInLimpezaAutomatica,
            .mskNrDias = Me.mskNrDias,
            .chkInUtilizacaoLog = Me.chkInUtilizacaoLog,
            .sbbButtonBar = Me.sbbButtonBar,
            .lstFuncionalidades = Me.lstFuncionalidades,
            .lblNmUsuario = Me.lblNmUsuario,
            .trgBrowse = Me.trgBrowse,
            .panDetalhes = Me.panDetalhes,
            .panAtualizacao = Me.panAtualizacao,
            .txtdsAtualizacao = Me.txtdsAtualizacao
        }
    End Function

    Private Sub chkInLimpezaAutomatica_Click() Handles chkInLimpezaAutomatica.Click
        Controlador.chkInLimpezaAutomatica_Click()
    End Sub

    Private Sub chkInLimpezaAutomatica_Leave() Handles chkInLimpezaAutomatica.Leave
        Controlador.chkInLimpezaAutomatica_Leave()
    End Sub

    Private Sub chkInUtilizacaoLog_Click() Handles chkInUtilizacaoLog.Click
        Controlador.chkInUtilizacaoLog_Click()
    End Sub

    Private Sub chkInUtilizacaoLog_Leave() Handles chkInUtilizacaoLog.Leave
        Controlador.chkInUtilizacaoLog_Leave()
    End Sub

    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Controlador.cmdCancelaProcesso_Click()
    End Sub

    ''' <summary>
    ''' Arguments are ByRef and passed on unchanged, so anything the controller writes to them flows
    ''' back to the event source.
    ''' </summary>
    Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove
        Controlador.cmdCancelaProcesso_MouseMove(Button, Shift, x, Y)
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' parEvento names which other button-bar action fired; the controller decides how to act on
    ''' it.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub mskcdUsuario_ButtonClick() Handles mskcdUsuario.ButtonClick
        Controlador.mskcdUsuario_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub Form_Load()
        'Ajusta posição do botão para mostrar mensagem de cancelamento de processo de pesquisa
        cmdCancelaProcesso.Top = pnlAviso.Top
        ' Puts the button flush against the panel's right edge, e.g. a panel at Left 100 with
        ' Width 300 gives Left 400.
        cmdCancelaProcesso.Left = pnlAviso.Left + pnlAviso.Width
        ' Runs after the button is placed, so the controller sees the final position.
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so a value set by the controller decides whether the unload proceeds.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub

    Private Sub mskcdUsuario_Leave() Handles mskcdUsuario.Leave
        Controlador.mskcdUsuario_Leave()
    End Sub

    Private Sub mskDtFinalPesquisa_Leave() Handles mskDtFinalPesquisa.Leave
        Controlador.mskDtFinalPesquisa_Leave()
    End Sub

    Private Sub mskDtInicialPesquisa_Leave() Handles mskDtInicialPesquisa.Leave
        Controlador.mskDtInicialPesquisa_Leave()
    End Sub

    Private Sub mskNrDias_Leave() Handles mskNrDias.Leave
        Controlador.mskNrDias_Leave()
    End Sub

    ''' <summary>
    ''' The controller fills Value with the text for the cell at Row and Col; ByRef carries it back
    ''' to the grid.
    ''' </summary>
    Private Sub trgBrowse_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgBrowse.Fetch
        Controlador.trgBrowse_Fetch(Row, Col, Value)
    End Sub

    Private Sub trgBrowse_Leave() Handles trgBrowse.Leave
        Controlador.trgBrowse_Leave()
    End Sub

    Private Sub txtdsAtualizacao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtdsAtualizacao.KeyDown
        Controlador.txtdsAtualizacao_KeyDown(KeyCode, Shift)
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, so any value the controller writes to it replaces the key the text box
    ''' receives.
    ''' </summary>
    Private Sub txtdsAtualizacao_KeyPress(ByRef KeyAscii As Short) Handles txtdsAtualizacao.KeyPress
        Controlador.txtdsAtualizacao_KeyPress(KeyAscii)
    End Sub

    Private Sub txtdsAtualizacao_Leave() Handles txtdsAtualizacao.Leave
        Controlador.txtdsAtualizacao_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
