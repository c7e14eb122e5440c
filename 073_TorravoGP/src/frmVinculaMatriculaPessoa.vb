' Windows form that forwards its button, button-bar, text-box and load/unload events to a
' clrVinculaMatriculaPessoa controller. That controller receives the form and references to its
' controls. It is created on first use of Controlador and then reused by every handler, so all
' event logic and state live in that one object.
Imports SULibrary

Partial Public Class frmVinculaMatriculaPessoa
    Implements ISUFormControlado(Of clrVinculaMatriculaPessoa)

    Public ReadOnly Property Controlador As clrVinculaMatriculaPessoa Implements ISUFormControlado(Of clrVinculaMatriculaPessoa).Controlador
        Get
            ' Creates the controller only on first access; later calls return the cached instance,
            ' so state held by the controller persists across events.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Private glfControlador As clrVinculaMatriculaPessoa

    Public Function CriaAssociaControlador() As clrVinculaMatriculaPessoa Implements ISUFormControlado(Of clrVinculaMatriculaPessoa).CriaAssociaControlador
        ' Copies the current control references into the controller, so it must run after
        ' InitializeComponent has created them. Calling this method directly builds a new,
        ' uncached controller each time.
        Return New clrVinculaMatriculaPessoa(Me) With {.CmdBotaoConsultaEspecifica = CmdBotaoConsultaEspecifica, .txtnmPessoaDestino = txtnmPessoaDestino, .sbbButtonBar = sbbButtonBar, .mskSqContrato = mskSqContrato, .txtNmFuncionario = txtNmFuncionario, .txtCdMatricula = txtCdMatricula, .fraOrigem = fraOrigem, .fraDestino = fraDestino, .txtContratoDestino = txtContratoDestino}
    End Function

    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Me.Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub
    ''' <summary>
    ''' The arguments are ByRef and passed straight through, so any value the controller assigns
    ''' reaches the caller; the same holds for KeyAscii and Cancel below.
    ''' </summary>
    Private Sub CmdBotaoConsultaEspecifica_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles CmdBotaoConsultaEspecifica.MouseDown
        Me.Controlador.CmdBotaoConsultaEspecifica_MouseDown(Button, Shift, x, Y)
    End Sub

    Private Sub txtnmPessoaDestino_ButtonClick() Handles txtnmPessoaDestino.ButtonClick
        Me.Controlador.txtnmPessoaDestino_ButtonClick()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Me.Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Me.Controlador.Form_Load()
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        Me.Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub txtContratoDestino_KeyPress(ByRef KeyAscii As Short) Handles txtContratoDestino.KeyPress
        Me.Controlador.txtContratoDestino_KeyPress(KeyAscii)
    End Sub
    Private Sub txtnmPessoaDestino_KeyPress(ByRef KeyAscii As Short) Handles txtnmPessoaDestino.KeyPress
        Me.Controlador.txtnmPessoaDestino_KeyPress(KeyAscii)
    End Sub
    Private Sub txtnmPessoaDestino_Leave() Handles txtnmPessoaDestino.Leave
        Me.Controlador.txtnmPessoaDestino_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
