' Screen whose event handlers do no work themselves: each forwards to a controller of type
' clrDescricaoCargo. The controller is built on first use and kept for the life of the form. It
' gets the form itself and six of its controls, then handles loading, painting, field exits,
' lookups and the button-bar actions.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Public Class frmDescricaoCargo
    Inherits frmBase
    Implements ISUFormControlado(Of clrDescricaoCargo)

    ''' <summary>
    ''' Cached controller; stays Nothing until the Controlador property is first read.
    ''' </summary>
    Private glfControlador As clrDescricaoCargo

    Public ReadOnly Property Controlador As clrDescricaoCargo Implements ISUFormControlado(Of clrDescricaoCargo).Controlador
        Get
            ' Lazy creation: whichever handler runs first builds the controller, and every later
            ' call reuses the same instance.
            If (Me.glfControlador Is Nothing) Then
                Me.glfControlador = CriaAssociaControlador()
            End If
            Return Me.glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrDescricaoCargo Implements ISUFormControlado(Of clrDescricaoCargo).CriaAssociaControlador
        ' The controller works directly on these control references, so adding a control it needs
        ' means adding it here as well.
        Return New clrDescricaoCargo(Me) With
                {
                .mskCdCargo = Me.mskCdCargo,
                .txtcdFuncao = Me.txtcdFuncao,
                .sbbButtonBar = Me.sbbButtonBar,
                .cmdCargoCadastrado = Me.cmdCargoCadastrado,
                .cmdFuncaoCadastrada = Me.cmdFuncaoCadastrada,
                .txtDsCargo = Me.txtDsCargo
                }
    End Function

    ''' <summary>
    ''' Every handler passes no event arguments, so the controller methods run without sender or
    ''' event data.
    ''' </summary>
    Private Sub cmdCargoCadastrado_Click() Handles cmdCargoCadastrado.Click
        Me.Controlador.cmdCargoCadastrado_Click()
    End Sub

    Private Sub mskCdCargo_ButtonClick() Handles mskCdCargo.ButtonClick
        Me.Controlador.mskCdCargo_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Me.Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub txtcdFuncao_ButtonClick() Handles txtcdFuncao.ButtonClick
        Me.Controlador.txtcdFuncao_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Me.Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub cmdFuncaoCadastrada_Click() Handles cmdFuncaoCadastrada.Click
        Me.Controlador.cmdFuncaoCadastrada_Click()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Me.Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Me.Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Paint fires on every repaint, so the controller's Form_Paint runs many times, not once.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint
        Me.Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' The Leave handlers forward focus loss from each of the three fields.
    ''' </summary>
    Private Sub mskCdCargo_Leave() Handles mskCdCargo.Leave
        Me.Controlador.mskCdCargo_Leave()
    End Sub

    Private Sub txtcdFuncao_Leave() Handles txtcdFuncao.Leave
        Me.Controlador.txtcdFuncao_Leave()
    End Sub

    Private Sub txtDsCargo_Leave() Handles txtDsCargo.Leave
        Me.Controlador.txtDsCargo_Leave()
    End Sub


End Class
