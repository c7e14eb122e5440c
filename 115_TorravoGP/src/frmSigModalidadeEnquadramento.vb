' Wires a Windows form's control events to a controller of type clrSigModalidadeEnquadramento,
' which holds the behaviour. Every handler here only forwards its event to the method of the same
' name on Controlador. The controller is built once, on first access, and gets references to the
' form's four navigation buttons, the two modality fields and the button bar, so it can act on
' them directly.
Imports VBLibrary
Imports GP.Comum
Imports SULibrary

Public Class frmSigModalidadeEnquadramento
    Implements ISUFormControlado(Of clrSigModalidadeEnquadramento)

    Private glfControlador As clrSigModalidadeEnquadramento
    Public Shadows ReadOnly Property Controlador() As clrSigModalidadeEnquadramento Implements ISUFormControlado(Of clrSigModalidadeEnquadramento).Controlador
        Get
            ' Whichever handler runs first creates the controller here, and later events reuse the
            ' cached instance, so any state the controller keeps lasts across events.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Each call builds a fresh controller bound to this form and copies in the control references.
    ''' Only the call made through Controlador is cached, so a direct call returns an instance
    ''' separate from the one the handlers use.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrSigModalidadeEnquadramento Implements ISUFormControlado(Of clrSigModalidadeEnquadramento).CriaAssociaControlador
        Dim objControlador As clrSigModalidadeEnquadramento

        objControlador = New clrSigModalidadeEnquadramento(Me)
        objControlador.cmdPessoaAnterior = cmdPessoaAnterior
        objControlador.mskcdModalidade = mskcdModalidade
        objControlador.mskdsModalidade = mskdsModalidade
        objControlador.cmdPessoaPrimeira = cmdPessoaPrimeira
        objControlador.cmdPessoaProxima = cmdPessoaProxima
        objControlador.cmdPessoaUltima = cmdPessoaUltima
        objControlador.sbbButtonBar = sbbButtonBar

        Return (objControlador)

    End Function

    ''' <summary>
    ''' Handlers take no parameters, so the sender and event data are not passed on to the
    ''' controller.
    ''' </summary>
    Private Sub cmdPessoaAnterior_Click() Handles cmdPessoaAnterior.Click
        Me.Controlador.cmdPessoaAnterior_Click()
    End Sub

    Private Sub cmdPessoaPrimeira_Click() Handles cmdPessoaPrimeira.Click
        Me.Controlador.cmdPessoaPrimeira_Click()
    End Sub

    Private Sub cmdPessoaProxima_Click() Handles cmdPessoaProxima.Click
        Me.Controlador.cmdPessoaProxima_Click()
    End Sub

    Private Sub cmdPessoaUltima_Click() Handles cmdPessoaUltima.Click
        Me.Controlador.cmdPessoaUltima_Click()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Me.Controlador.Form_Load()
    End Sub

    Private Sub mskcdModalidade_ButtonClick() Handles mskcdModalidade.ButtonClick
        Me.Controlador.mskcdModalidade_ButtonClick()
    End Sub

    Private Sub mskcdModalidade_Leave() Handles mskcdModalidade.Leave
        Me.Controlador.mskcdModalidade_Leave()
    End Sub

    Private Sub mskdsModalidade_Leave() Handles mskdsModalidade.Leave
        Me.Controlador.mskdsModalidade_Leave()
    End Sub

    ''' <summary>
    ''' Exclui, Grava and Limpa are events raised by the button bar itself, forwarded like the
    ''' others.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Me.Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Me.Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub

End Class
