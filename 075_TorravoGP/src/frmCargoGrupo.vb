' Forwards every control event on this form to a controller object that holds the screen's logic,
' so the form itself keeps no state beyond that controller. The controller is created lazily the
' first time the Controlador property is read, and it is given references to the form's controls
' when it is built. Each handler below just calls the controller method with the matching name.
Imports SULibrary

Partial Public Class frmCargoGrupo
    Implements ISUFormControlado(Of clrCargoGrupo)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read, then keeps that one controller for the form's
    ''' lifetime.
    ''' </summary>
    Private glfControlador As clrCargoGrupo
    ''' <summary>
    ''' Whichever handler runs first builds the controller, and every later call reuses the same
    ''' instance.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrCargoGrupo Implements ISUFormControlado(Of clrCargoGrupo).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador() 'Cria um controlador associado a este formulário
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrCargoGrupo Implements ISUFormControlado(Of clrCargoGrupo).CriaAssociaControlador
        ' The object initializer assigns the control references only after the constructor has
        ' run, so the controller's constructor cannot use them yet. A control the controller needs
        ' must be added to this list.
        Return New clrCargoGrupo(Me) With _
            {
                .cmdAtoLegal = Me.cmdAtoLegal, _
                .txtdsCargoGrupo = Me.txtdsCargoGrupo, _
                .mskcdCargoGrupo = Me.mskcdCargoGrupo, _
                .sbbButtonBar = Me.sbbButtonBar, _
                .cmdCargoGrupoAnterior = Me.cmdCargoGrupoAnterior, _
                .cmdPrimeiroCargoGrupo = Me.cmdPrimeiroCargoGrupo, _
                .cmdProximoCargoGrupo = Me.cmdProximoCargoGrupo, _
                .cmdUltimoCargoGrupo = Me.cmdUltimoCargoGrupo _
            }
    End Function

    Private Sub cmdAtoLegal_Click() Handles cmdAtoLegal.Click
        Controlador.cmdAtoLegal_Click()
    End Sub

    Private Sub cmdCargoGrupoAnterior_Click() Handles cmdCargoGrupoAnterior.Click
        Controlador.cmdCargoGrupoAnterior_Click()
    End Sub

    Private Sub mskcdCargoGrupo_ButtonClick() Handles mskcdCargoGrupo.ButtonClick
        Controlador.mskcdCargoGrupo_ButtonClick()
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

    Private Sub cmdPrimeiroCargoGrupo_Click() Handles cmdPrimeiroCargoGrupo.Click
        Controlador.cmdPrimeiroCargoGrupo_Click()
    End Sub

    Private Sub cmdProximoCargoGrupo_Click() Handles cmdProximoCargoGrupo.Click
        Controlador.cmdProximoCargoGrupo_Click()
    End Sub

    Private Sub cmdUltimoCargoGrupo_Click() Handles cmdUltimoCargoGrupo.Click
        Controlador.cmdUltimoCargoGrupo_Click()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is passed ByRef, so a value the controller sets is seen by this method's caller.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskcdCargoGrupo_Leave() Handles mskcdCargoGrupo.Leave
        Controlador.mskcdCargoGrupo_Leave()
    End Sub

    Private Sub txtDsCargoGrupo_Leave() Handles txtdsCargoGrupo.Leave
        Controlador.txtDsCargoGrupo_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
