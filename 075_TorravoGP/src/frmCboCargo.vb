''' <summary>
''' A code-and-description editing form that holds no logic of its own: each control event it
''' handles is forwarded to the method of the same name on a clrCboCargo controller. The controller
''' is created lazily through the Controlador property, and it gets the form itself plus references
''' to the two masked code fields, two description boxes, eight navigation buttons and the button
''' bar. Control therefore always runs event, then form handler, then Controlador, then controller
''' method. The controller is the only shared state, so changes in behaviour belong in clrCboCargo
''' rather than here.
''' </summary>
Public Class frmCboCargo
    Implements SULibrary.ISUFormControlado(Of clrCboCargo)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read; after that it is the single controller
    ''' instance the form uses.
    ''' </summary>
    Private glfControlador As clrCboCargo
    Public ReadOnly Property Controlador As clrCboCargo Implements SULibrary.ISUFormControlado(Of clrCboCargo).Controlador
        Get
            ' Lazy creation means whichever handler fires first builds the controller, so the
            ' handlers do not depend on any startup order.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrCboCargo Implements SULibrary.ISUFormControlado(Of clrCboCargo).CriaAssociaControlador
        ' The With initializer assigns the control references only after the clrCboCargo
        ' constructor has returned, so that constructor cannot use them yet, only Me.
        Return New clrCboCargo(Me) With {
                                           .cmdCboAnterior = Me.cmdCboAnterior,
                                           .mskCdGrupoCboCargo = Me.mskCdGrupoCboCargo,
                                           .mskcdCboCargo = Me.mskcdCboCargo,
                                           .txtdsCboCargo = Me.txtdsCboCargo,
                                           .txtDsGrupoCboCargo = Me.txtDsGrupoCboCargo,
                                           .sbbButtonBar = Me.sbbButtonBar, .cmdGrupoCboAnterior = Me.cmdGrupoCboAnterior, .cmdPrimeiroCbo = Me.cmdPrimeiroCbo, .cmdPrimeiroGrupoCbo = Me.cmdPrimeiroGrupoCbo, .cmdProximoCbo = Me.cmdProximoCbo, .cmdProximoGrupoCbo = Me.cmdProximoGrupoCbo, .cmdUltimoCbo = Me.cmdUltimoCbo, .cmdUltimoGrupoCbo = Me.cmdUltimoGrupoCbo}
    End Function

    Private Sub cmdCboAnterior_Click() Handles cmdCboAnterior.Click
        Controlador.cmdCboAnterior_Click()
    End Sub
    Private Sub mskCdCboCargo_ButtonClick() Handles mskcdCboCargo.ButtonClick
        Controlador.mskCdCboCargo_ButtonClick()
    End Sub
    Private Sub mskcdCboCargo_Enter() Handles mskcdCboCargo.Enter
        Controlador.mskcdCboCargo_Enter()
    End Sub
    Private Sub mskCdGrupoCboCargo_ButtonClick() Handles mskCdGrupoCboCargo.ButtonClick
        Controlador.mskCdGrupoCboCargo_ButtonClick()
    End Sub
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub cmdGrupoCboAnterior_Click() Handles cmdGrupoCboAnterior.Click
        Controlador.cmdGrupoCboAnterior_Click()
    End Sub
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub cmdPrimeiroCbo_Click() Handles cmdPrimeiroCbo.Click
        Controlador.cmdPrimeiroCbo_Click()
    End Sub
    Private Sub cmdPrimeiroGrupoCbo_Click() Handles cmdPrimeiroGrupoCbo.Click
        Controlador.cmdPrimeiroGrupoCbo_Click()
    End Sub
    Private Sub cmdProximoCbo_Click() Handles cmdProximoCbo.Click
        Controlador.cmdProximoCbo_Click()
    End Sub
    Private Sub cmdProximoGrupoCbo_Click() Handles cmdProximoGrupoCbo.Click
        Controlador.cmdProximoGrupoCbo_Click()
    End Sub
    Private Sub cmdUltimoCbo_Click() Handles cmdUltimoCbo.Click
        Controlador.cmdUltimoCbo_Click()
    End Sub
    Private Sub cmdUltimoGrupoCbo_Click() Handles cmdUltimoGrupoCbo.Click
        Controlador.cmdUltimoGrupoCbo_Click()
    End Sub
    ''' <summary>
    ''' There is no Handles clause here, so this runs only when other code calls it.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    ''' <summary>
    ''' Cancel is passed straight through, so any value the controller sets decides whether
    ''' unloading goes ahead.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub
    ''' <summary>
    ''' The Leave handlers for the code and description fields are where the controller gets the
    ''' chance to act on what was typed.
    ''' </summary>
    Private Sub mskcdCboCargo_Leave() Handles mskcdCboCargo.Leave
        Controlador.mskcdCboCargo_Leave()
    End Sub
    Private Sub mskCdGrupoCboCargo_Leave() Handles mskCdGrupoCboCargo.Leave
        Controlador.mskCdGrupoCboCargo_Leave()
    End Sub
    Private Sub txtdsCboCargo_Leave() Handles txtdsCboCargo.Leave
        Controlador.txtdsCboCargo_Leave()
    End Sub
    Private Sub txtDsGrupoCboCargo_Leave() Handles txtDsGrupoCboCargo.Leave
        Controlador.txtDsGrupoCboCargo_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        Me.InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
