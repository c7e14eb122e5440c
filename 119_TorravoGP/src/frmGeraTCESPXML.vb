''' <summary>
''' The screen of clrGeraTCESPXML (in no file until now): the yearly files of the political agents for the court
''' (fixação, concessão de reajuste, remuneração), the entity, year, calculation, the fixação's selection
''' and form, the destination file, the notice panel and its cancel button, and the bar (Gera, Cancela,
''' Seleciona, Limpa). Each handler only forwards to the controller, which holds the logic.
''' </summary>
Partial Public Class frmGeraTCESPXML
    Implements SULibrary.ISUFormControlado(Of clrGeraTCESPXML)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrGeraTCESPXML
    ''' <summary>
    ''' Built on first read and then reused, so every handler below talks to the same controller.
    ''' </summary>
    Public ReadOnly Property Controlador As clrGeraTCESPXML Implements SULibrary.ISUFormControlado(Of clrGeraTCESPXML).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Returns a new controller on each call; only the cached one gets the events.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrGeraTCESPXML Implements SULibrary.ISUFormControlado(Of clrGeraTCESPXML).CriaAssociaControlador
        ' The members are assigned after the controller's constructor has run. The three option
        ' buttons, the year, month and calculation fields, the selection frame with its two
        ' options, the form combo and its label, the first-time box, the file name box, the notice
        ' panel and its cancel button all go to the controller.
        Return New clrGeraTCESPXML(Me) With {.sbbButtonBar = Me.sbbButtonBar,
                                          .cmd = Me.cmd,
                                          .optFixacao = Me.optFixacao,
                                          .optConcessao = Me.optConcessao,
                                          .optRemuneracao = Me.optRemuneracao,
                                          .cboEntidade = Me.cboEntidade,
                                          .mskExercicio = Me.mskExercicio,
                                          .mskdtCompetencia = Me.mskdtCompetencia,
                                          .cboTipoCalculo = Me.cboTipoCalculo,
                                          .fraSelecao = Me.fraSelecao,
                                          .optTodos = Me.optTodos,
                                          .optNovas = Me.optNovas,
                                          .lblFormaFixacao = Me.lblFormaFixacao,
                                          .cboFormaFixacao = Me.cboFormaFixacao,
                                          .ChkPrimeiraVez = Me.ChkPrimeiraVez,
                                          .txtNMArquivoIntegracao = Me.txtNMArquivoIntegracao,
                                          .lblNaturezaDocto = Me.lblNaturezaDocto,
                                          .pnlAviso = Me.pnlAviso,
                                          .cmdCancelaProcesso = Me.cmdCancelaProcesso}
    End Function

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub cboEntidade_Enter() Handles cboEntidade.Enter
        Controlador.cboEntidade_Enter()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are passed by reference, so changes made by the controller flow back to
    ''' the combo's event.
    ''' </summary>
    Private Sub cboTipoCalculo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboTipoCalculo.KeyDown
        Controlador.cboTipoCalculo_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub cboTipoCalculo_Leave() Handles cboTipoCalculo.Leave
        Controlador.cboTipoCalculo_Leave()
    End Sub

    ''' <summary>
    ''' The cancel button inside the notice panel has its own Click, separate from the bar's actions
    ''' handled further down.
    ''' </summary>
    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Controlador.cmdCancelaProcesso_Click()
    End Sub

    ''' <summary>
    ''' All four MouseMove arguments are passed by reference; the controller receives the button,
    ''' the shift state and the pointer position.
    ''' </summary>
    Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles cmdCancelaProcesso.MouseMove
        Controlador.cmdCancelaProcesso_MouseMove(Button, Shift, x, y)
    End Sub

    ''' <summary>
    ''' The month and the year each forward Leave, so the controller sees each value when focus
    ''' moves on.
    ''' </summary>
    Private Sub mskdtCompetencia_Leave() Handles mskdtCompetencia.Leave
        Controlador.mskdtCompetencia_Leave()
    End Sub

    Private Sub mskExercicio_Leave() Handles mskExercicio.Leave
        Controlador.mskExercicio_Leave()
    End Sub

    ''' <summary>
    ''' Each of the three option buttons forwards Click, so the controller learns which yearly file
    ''' was chosen as soon as it is picked.
    ''' </summary>
    Private Sub optConcessao_Click() Handles optConcessao.Click
        Controlador.optConcessao_Click()
    End Sub

    Private Sub optFixacao_Click() Handles optFixacao.Click
        Controlador.optFixacao_Click()
    End Sub

    Private Sub optRemuneracao_Click() Handles optRemuneracao.Click
        Controlador.optRemuneracao_Click()
    End Sub

    Private Sub txtNMArquivoIntegracao_ButtonClick() Handles txtNMArquivoIntegracao.ButtonClick
        Controlador.txtNMArquivoIntegracao_ButtonClick()
    End Sub

    Private Sub txtNMArquivoIntegracao_Enter() Handles txtNMArquivoIntegracao.Enter
        Controlador.txtNMArquivoIntegracao_Enter()
    End Sub

    ''' <summary>
    ''' KeyAscii is passed by reference, so a value the controller writes back replaces the key the
    ''' file name box receives.
    ''' </summary>
    Private Sub txtNMArquivoIntegracao_KeyPress(ByRef KeyAscii As Short) Handles txtNMArquivoIntegracao.KeyPress
        Controlador.txtNMArquivoIntegracao_KeyPress(KeyAscii)
    End Sub

    Private Sub txtNMArquivoIntegracao_Leave() Handles txtNMArquivoIntegracao.Leave
        Controlador.txtNMArquivoIntegracao_Leave()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' Bar actions without a named event arrive here with their name in parEvento.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
