' A record screen, keyed by the code field mskcdRegimeCasamento with a description beside it,
' whose event handlers only forward to a clrRegimeCasamento controller. The controller is created
' the first time Controlador is read. It receives the form itself and its code, description,
' navigation and button-bar controls, and is then reused. Load, the button-bar actions (delete,
' save, print, clear), the first/previous/next/last buttons, key presses and field exits all reach
' that one instance, so any state it keeps is shared across them.
Imports Torravo.GP.Controladores.Administração.Cadastros_Gerais
Imports SULibrary

Partial Class frmRegimeCasamento
    Implements ISUFormControlado(Of clrRegimeCasamento)

    ''' <summary>
    ''' Cached controller; it stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrRegimeCasamento
    Public ReadOnly Property Controlador As clrRegimeCasamento Implements ISUFormControlado(Of clrRegimeCasamento).Controlador
        Get
            ' Lazy creation: whichever event fires first builds the controller, so its control
            ' references are set before that event's controller method runs.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Each call builds a new controller. Only the Controlador property stores one, so a direct
    ''' call gives an instance that no handler here uses.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrRegimeCasamento Implements ISUFormControlado(Of clrRegimeCasamento).CriaAssociaControlador
        Return New clrRegimeCasamento(Me) With _
        {
            .mskcdRegimeCasamento = mskcdRegimeCasamento,
            .txtdsRegimeCasamento = txtdsRegimeCasamento,
            .cmdEstCivilAnterior = cmdEstCivilAnterior,
            .sbbButtonBar = sbbButtonBar,
            .cmdPrimeiroEstCivil = cmdPrimeiroEstCivil,
            .cmdProximoEstCivil = cmdProximoEstCivil,
            .cmdUltimoEstCivil = cmdUltimoEstCivil
        }
    End Function

    Private Sub mskcdRegimeCasamento_ButtonClick() Handles mskcdRegimeCasamento.ButtonClick
        Controlador.mskcdRegimeCasamento_ButtonClick()
    End Sub

    Private Sub cmdEstCivilAnterior_Click() Handles cmdEstCivilAnterior.Click
        Controlador.cmdEstCivilAnterior_Click()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdPrimeiroEstCivil_Click() Handles cmdPrimeiroEstCivil.Click
        Controlador.cmdPrimeiroEstCivil_Click()
    End Sub

    Private Sub cmdProximoEstCivil_Click() Handles cmdProximoEstCivil.Click
        Controlador.cmdProximoEstCivil_Click()
    End Sub

    Private Sub cmdUltimoEstCivil_Click() Handles cmdUltimoEstCivil.Click
        Controlador.cmdUltimoEstCivil_Click()
    End Sub

    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are ByRef, so values the controller assigns to them pass back to the
    ''' caller of this handler.
    ''' </summary>
    Private Sub mskcdRegimeCasamento_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdRegimeCasamento.KeyDown
        Controlador.mskcdRegimeCasamento_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub mskcdRegimeCasamento_Leave() Handles mskcdRegimeCasamento.Leave
        Controlador.mskcdRegimeCasamento_Leave()
    End Sub

    Private Sub txtDsRegimeCasamento_Leave() Handles txtdsRegimeCasamento.Leave
        Controlador.txtDsRegimeCasamento_Leave()
    End Sub

End Class
