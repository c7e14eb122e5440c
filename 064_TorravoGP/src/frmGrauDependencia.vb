' Wires a dependency-degree screen to a controller of type clrGrauDependencia, which holds its
' logic. Each event handler the form declares only calls the controller method of the same name.
' The controller is created the first time Controlador is read. It receives the form itself and
' references to the code and description fields, the button bar and the four navigation buttons,
' so it can read and change them directly. Whichever handler fires first creates it, and later
' events reuse the same instance.
Partial Friend Class frmGrauDependencia
    Implements SULibrary.ISUFormControlado(Of clrGrauDependencia)

    ''' <summary>
    ''' Cached controller, Nothing until Controlador is first read; a direct call to
    ''' CriaAssociaControlador returns a new controller that is not stored here.
    ''' </summary>
    Private glfControlador As clrGrauDependencia

    'Retorna o controlador da tela e cria caso nao exista
    Public ReadOnly Property Controlador As clrGrauDependencia Implements SULibrary.ISUFormControlado(Of clrGrauDependencia).Controlador
        Get
            ' Building only when empty means every handler talks to the same controller instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    'Funcao para criar e associar a tela (Form) ao controlador
    Public Function CriaAssociaControlador() As clrGrauDependencia Implements SULibrary.ISUFormControlado(Of clrGrauDependencia).CriaAssociaControlador
        ' The With initializers run after the constructor, so the control fields are still unset
        ' while New executes; the controls themselves must already exist when this runs.
        Return New clrGrauDependencia(Me) With {
                                            .mskcdGrauDependencia = mskcdGrauDependencia,
                                            .txtdsGrauDependencia = txtdsGrauDependencia,
                                            .mskGrauDependenciaES = mskGrauDependenciaES,
                                            .mskcdGrauDependenciaES = mskcdGrauDependenciaES,
                                            .sbbButtonBar = sbbButtonBar,
                                            .cmdGrauDependAnterior = cmdGrauDependAnterior,
                                            .cmdPrimeiroGrauDepend = cmdPrimeiroGrauDepend,
                                            .cmdProximoGrauDepend = cmdProximoGrauDepend,
                                            .cmdUltimoGrauDepend = cmdUltimoGrauDepend}
    End Function

#Region ".: Métodos :."
    ''' <summary>
    ''' Handlers take no parameters, so the event's sender and arguments never reach the controller,
    ''' which works through the control references it was given.
    ''' </summary>
    Private Sub mskcdGrauDependencia_ButtonClick() Handles mskcdGrauDependencia.ButtonClick
        Controlador.mskcdGrauDependencia_ButtonClick()
    End Sub

    Private Sub mskGrauDependenciaES_ButtonClick() Handles mskGrauDependenciaES.ButtonClick
        Controlador.mskGrauDependenciaES_ButtonClick()
    End Sub

    Private Sub mskGrauDependenciaES_Leave() Handles mskGrauDependenciaES.Leave
        Controlador.mskGrauDependenciaES_Leave()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub cmdGrauDependAnterior_Click() Handles cmdGrauDependAnterior.Click
        Controlador.cmdGrauDependAnterior_Click()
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

    Private Sub cmdPrimeiroGrauDepend_Click() Handles cmdPrimeiroGrauDepend.Click
        Controlador.cmdPrimeiroGrauDepend_Click()
    End Sub

    Private Sub cmdProximoGrauDepend_Click() Handles cmdProximoGrauDepend.Click
        Controlador.cmdProximoGrauDepend_Click()
    End Sub

    Private Sub cmdUltimoGrauDepend_Click() Handles cmdUltimoGrauDepend.Click
        Controlador.cmdUltimoGrauDepend_Click()
    End Sub

    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Leave fires when focus moves off the field, so the controller acts on the value once editing
    ''' of it ends.
    ''' </summary>
    Private Sub mskcdGrauDependencia_Leave() Handles mskcdGrauDependencia.Leave
        Controlador.mskcdGrauDependencia_Leave()
    End Sub

    Private Sub txtdsGrauDependencia_Leave() Handles txtdsGrauDependencia.Leave
        Controlador.txtdsGrauDependencia_Leave()
    End Sub

#End Region

End Class
