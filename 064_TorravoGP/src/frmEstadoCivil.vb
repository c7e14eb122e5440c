' Hands every user action on this marital-status form to a clrEstadoCivil controller, which the
' form builds the first time Controlador is read. When it is built, the controller receives
' references to the form and to its combo box, masked code field, description text box, button bar
' and four navigation buttons. Each event handler here only forwards the event to the controller
' method of the same name, so all behaviour lives in the controller.
Partial Friend Class frmEstadoCivil
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrEstadoCivil)

    ''' <summary>
    ''' Cached controller: it stays Nothing until the Controlador getter first runs, and is only
    ''' assigned there.
    ''' </summary>
    Private glfControlador As clrEstadoCivil

    Public ReadOnly Property Controlador() As clrEstadoCivil Implements SULibrary.ISUFormControlado(Of clrEstadoCivil).Controlador
        Get
            ' Lazy creation means whichever event fires first builds and wires the controller, and
            ' later events reuse that same instance.
            If (glfControlador Is Nothing) Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrEstadoCivil Implements SULibrary.ISUFormControlado(Of clrEstadoCivil).CriaAssociaControlador
        ' The controller copies the control fields as they are at this moment, so it must run
        ' after the controls exist; a control that is still Nothing would stay Nothing in the
        ' controller.
        Dim tmpControlador As New clrEstadoCivil(Me)
        tmpControlador.cboEstadoCivilES = cboEstadoCivilES
        tmpControlador.mskcdEstadoCivil = mskcdEstadoCivil
        tmpControlador.txtdsEstadoCivil = txtdsEstadoCivil
        tmpControlador.cmdEstCivilAnterior = cmdEstCivilAnterior
        tmpControlador.sbbButtonBar = sbbButtonBar
        tmpControlador.cmdPrimeiroEstCivil = cmdPrimeiroEstCivil
        tmpControlador.cmdProximoEstCivil = cmdProximoEstCivil
        tmpControlador.cmdUltimoEstCivil = cmdUltimoEstCivil
        ' Calling this directly, outside the Controlador getter, returns a new controller that is
        ' not cached.
        Return tmpControlador
    End Function


    ''' <summary>
    ''' Handlers take no event arguments, so the controller must read any state it needs straight
    ''' from the controls it holds.
    ''' </summary>
    Private Sub cboEstadoCivilES_Leave() Handles cboEstadoCivilES.Leave
        Controlador.cboEstadoCivilES_Leave()
    End Sub

    Private Sub mskcdEstadoCivil_ButtonClick() Handles mskcdEstadoCivil.ButtonClick
        Controlador.mskcdEstadoCivil_ButtonClick()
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

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub mskcdEstadoCivil_Leave() Handles mskcdEstadoCivil.Leave
        Controlador.mskcdEstadoCivil_Leave()
    End Sub

    Private Sub txtDsEstadoCivil_Leave() Handles txtdsEstadoCivil.Leave
        Controlador.txtDsEstadoCivil_Leave()
    End Sub
End Class
