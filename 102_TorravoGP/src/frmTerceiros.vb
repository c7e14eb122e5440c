' Puts no logic in the form itself: each event handler, plus Form_Load and Form_Unload, forwards
' to the same-named method on a clrTerceiros controller. The controller is built on first access
' to Controlador and is then reused. At creation it receives the form and references to the code
' mask box, description text box, button bar, four navigation buttons and contribution label, so
' all the handlers act through that one object and its state.
Partial Public Class frmTerceiros
    Implements SULibrary.ISUFormControlado(Of clrTerceiros)
    ''' <summary>
    ''' Holds the cached controller; stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrTerceiros
    Public ReadOnly Property Controlador() As clrTerceiros Implements SULibrary.ISUFormControlado(Of clrTerceiros).Controlador
        Get
            ' Building once and caching means every later handler call reaches the same controller
            ' instead of a fresh one.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrTerceiros Implements SULibrary.ISUFormControlado(Of clrTerceiros).CriaAssociaControlador
        ' The initializer copies the control references as they are at this moment, so a control
        ' field reassigned later would not be seen by the controller.
        Return New clrTerceiros(Me) With {.mskcdterceiros = mskcdterceiros,
                                          .txtdsterceiros = txtdsterceiros,
                                          .sbbButtonBar = sbbButtonBar,
                                          .cmdPrimeiroterceiros = cmdPrimeiroterceiros,
                                          .cmdProximoterceiros = cmdProximoterceiros,
                                          .cmdTerceirosAnterior = cmdTerceirosAnterior,
                                          .cmdUltimoTerceiros = cmdUltimoTerceiros,
                                          .LblTTPcContribuicao = LblTTPcContribuicao}
    End Function
    ''' <summary>
    ''' Event arguments are dropped here, so the controller method works only from the control state
    ''' it already holds.
    ''' </summary>
    Private Sub mskcdterceiros_ButtonClick() Handles mskcdterceiros.ButtonClick
        Controlador.mskcdterceiros_ButtonClick()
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

    Private Sub cmdPrimeiroterceiros_Click() Handles cmdPrimeiroterceiros.Click
        Controlador.cmdPrimeiroterceiros_Click()
    End Sub
    Private Sub cmdProximoTerceiros_Click() Handles cmdProximoterceiros.Click
        Controlador.cmdProximoTerceiros_Click()
    End Sub
    Private Sub cmdTerceirosAnterior_Click() Handles cmdTerceirosAnterior.Click
        Controlador.cmdTerceirosAnterior_Click()
    End Sub
    Private Sub cmdUltimoterceiros_Click() Handles cmdUltimoTerceiros.Click
        Controlador.cmdUltimoterceiros_Click()
    End Sub
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    ''' <summary>
    ''' Cancel is passed ByRef, so a value the controller sets is returned to whoever called
    ''' Form_Unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskcdterceiros_Leave() Handles mskcdterceiros.Leave
        Controlador.mskcdterceiros_Leave()
    End Sub
    Private Sub txtdsterceiros_Leave() Handles txtdsterceiros.Leave
        Controlador.txtdsterceiros_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
