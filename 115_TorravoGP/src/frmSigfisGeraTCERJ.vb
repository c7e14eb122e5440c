' Binds a Windows form to a controller object of type clrSigfisGeraTCERJ, which holds the form's
' behaviour. The form keeps no logic of its own. Each event handler forwards straight to the
' controller method of the same name, and sbbButtonBar_OutrosEventos and txtNMArquivo_KeyPress
' also pass on their arguments. The controller is built lazily through the Controlador property.
' At that point it receives the form and direct references to its controls, so it can read and
' change them.
Imports SULibrary

Partial Public Class frmSigfisGeraTCERJ
    Implements ISUFormControlado(Of clrSigfisGeraTCERJ)

    Private glfControlador As clrSigfisGeraTCERJ

    Public ReadOnly Property Controlador() As clrSigfisGeraTCERJ Implements ISUFormControlado(Of clrSigfisGeraTCERJ).Controlador
        Get
            ' Created on first access only, so every handler below reaches the same controller
            ' instance, and the wiring in CriaAssociaControlador runs at most once through this
            ' property.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Each control the controller works with must be handed over here. This runs as part of the
    ''' first Controlador access, before that first forwarded event reaches the controller.
    ''' </summary>
    Function CriaAssociaControlador() As clrSigfisGeraTCERJ Implements ISUFormControlado(Of clrSigfisGeraTCERJ).CriaAssociaControlador
        'Cria a classe controladora do form e passa o formulário como parâmetro 
        CriaAssociaControlador = New clrSigfisGeraTCERJ(Me)

        'Associa os objetos do form na classe controladora
        CriaAssociaControlador.cboPlanilha = Me.cboPlanilha
        CriaAssociaControlador.txtnmArquivo = Me.txtnmArquivo
        CriaAssociaControlador.mskDtAte = Me.mskDtAte
        CriaAssociaControlador.mskcdOrganograma = Me.mskcdOrganograma
        CriaAssociaControlador.pnlAviso = Me.pnlAviso
        CriaAssociaControlador.mskdtDe = Me.mskdtDe
        CriaAssociaControlador.mskNivel = Me.mskNivel
        CriaAssociaControlador.cmdCancelaProcesso = Me.cmdCancelaProcesso
        CriaAssociaControlador.sbbButtonBar = Me.sbbButtonBar


        CriaAssociaControlador.cmdAchaArquivo = Me.cmdAchaArquivo
    End Function

    Private Sub cboPlanilha_Enter() Handles cboPlanilha.Enter
        Controlador.cboPlanilha_Enter()
    End Sub

    Private Sub cboPlanilha_Leave() Handles cboPlanilha.Leave
        Controlador.cboPlanilha_Leave()
    End Sub

    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Controlador.cmdCancelaProcesso_Click()
    End Sub

    Private Sub mskNivel_Change() Handles mskNivel.Change
        Controlador.mskNivel_Change()
    End Sub

    Private Sub mskNivel_ButtonClick() Handles mskNivel.ButtonClick
        Controlador.mskNivel_ButtonClick()
    End Sub

    Private Sub mskNivel_Enter() Handles mskNivel.Enter
        Controlador.mskNivel_Enter()
    End Sub

    Private Sub mskNivel_Leave() Handles mskNivel.Leave
        Controlador.mskNivel_Leave()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub txtnmArquivo_ButtonClick() Handles txtnmArquivo.ButtonClick
        Controlador.txtnmArquivo_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub


    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    Private Sub txtnmArquivo_Enter() Handles txtnmArquivo.Enter
        Controlador.txtnmArquivo_Enter()
    End Sub

    Private Sub txtNMArquivo_KeyPress(ByRef KeyAscii As Short) Handles txtnmArquivo.KeyPress
        ' KeyAscii is ByRef in this handler. If the controller's method also takes it ByRef, a
        ' change it makes to the key code flows back to the control's KeyPress event.
        Controlador.txtNMArquivo_KeyPress(KeyAscii)
    End Sub

    Private Sub txtNMArquivo_Leave() Handles txtnmArquivo.Leave
        Controlador.txtNMArquivo_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
