' Hosts the functional-group screen but keeps no logic of its own: every event handler forwards to
' a same-named method on a clrGrupoFuncional controller. The controller is built lazily on first
' access and receives this form plus references to its code mask, description box, button bar and
' four navigation buttons. From then on, the controller works directly on those control instances.
Partial Public Class frmGrupoFuncional
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrGrupoFuncional)

    ''' <summary>
    ''' Cached controller instance; it stays Nothing until the Controlador property is first read,
    ''' and is then reused for the form's lifetime.
    ''' </summary>
    Private glfControlador As clrGrupoFuncional

#Region "Controlador"

    Public ReadOnly Property Controlador As clrGrupoFuncional Implements SULibrary.ISUFormControlado(Of clrGrupoFuncional).Controlador
        Get
            ' Lazy creation means whichever handler fires first triggers the build, so all later
            ' handlers share one controller and its state.
            If IsNothing(glfControlador) Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrGrupoFuncional Implements ISUFormControlado(Of clrGrupoFuncional).CriaAssociaControlador
        ' The form passes itself to the constructor and hands over the actual control objects, so
        ' changes the controller makes to them show on this form.
        Return New clrGrupoFuncional(Me) With {.mskcdGrupoFuncional = mskcdGrupoFuncional, _
        .txtdsGrupoFuncional = txtdsGrupoFuncional, _
        .sbbButtonBar = sbbButtonBar, _
        .cmdGrupoFuncionalAnterior = cmdGrupoFuncionalAnterior, _
        .cmdPrimeiroGrupoFuncional = cmdPrimeiroGrupoFuncional, _
        .cmdProximoGrupoFuncional = cmdProximoGrupoFuncional, _
        .cmdUltimoGrupoFuncional = cmdUltimoGrupoFuncional}
    End Function

#End Region

#Region "Wrappers de Eventos"

    Private Sub Form_Paint()

        Controlador.Form_Paint()

    End Sub
    Private Sub mskcdGrupoFuncional_ButtonClick() Handles mskcdGrupoFuncional.ButtonClick

        Controlador.mskcdGrupoFuncional_ButtonClick()

    End Sub
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        Controlador.sbbButtonBar_Exclui()

    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Controlador.sbbButtonBar_Grava()

    End Sub
    Private Sub cmdGrupoFuncionalAnterior_Click() Handles cmdGrupoFuncionalAnterior.Click

        Controlador.cmdGrupoFuncionalAnterior_Click()

    End Sub
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        Controlador.sbbButtonBar_Imprime()

    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Controlador.sbbButtonBar_Limpa()

    End Sub
    Private Sub cmdPrimeiroGrupoFuncional_Click() Handles cmdPrimeiroGrupoFuncional.Click

        Controlador.cmdPrimeiroGrupoFuncional_Click()

    End Sub
    Private Sub cmdProximoGrupoFuncional_Click() Handles cmdProximoGrupoFuncional.Click

        Controlador.cmdProximoGrupoFuncional_Click()

    End Sub
    Private Sub cmdUltimoGrupoFuncional_Click() Handles cmdUltimoGrupoFuncional.Click

        Controlador.cmdUltimoGrupoFuncional_Click()

    End Sub
    Private Sub Form_KeyPress(ByRef KeyAscii As Short)

        ' KeyAscii arrives ByRef, so any change the controller makes can reach the key-press
        ' caller only if the controller's own parameter is also ByRef.
        Controlador.Form_KeyPress(KeyAscii)

    End Sub
    Private Sub Form_Load()

        Controlador.Form_Load()

    End Sub
    Private Sub mskCdGrupoFuncional_Leave() Handles mskcdGrupoFuncional.Leave

        Controlador.mskCdGrupoFuncional_Leave()

    End Sub
    Private Sub txtdsGrupoFuncional_Leave() Handles txtdsGrupoFuncional.Leave

        Controlador.txtdsGrupoFuncional_Leave()

    End Sub

#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
