' A form whose event handlers each pass their event straight to a controller of type
' clrFundamentacaoLegal, which holds all the behaviour. The controller is created lazily through
' the Controlador property, so whichever handler runs first causes it to be built. It receives
' references to the form's code mask field, description text box, button bar and four navigation
' buttons. Every handler then calls the controller method of the same name, with no logic of its
' own.
Partial Public Class frmFundamentacaoLegal
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrFundamentacaoLegal)

    Public ReadOnly Property Controlador As clrFundamentacaoLegal Implements SULibrary.ISUFormControlado(Of clrFundamentacaoLegal).Controlador
        Get
            ' The controller is built on the first read and then cached, so every handler below
            ' works with one controller instance and its state.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property
    Private glfControlador As clrFundamentacaoLegal

    ''' <summary>
    ''' The controller is bound to this form and given the form's own control instances. Calling
    ''' this method directly builds a second, separate controller rather than returning the cached
    ''' one.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrFundamentacaoLegal Implements SULibrary.ISUFormControlado(Of clrFundamentacaoLegal).CriaAssociaControlador
        Dim lobjCLR As New clrFundamentacaoLegal(Me) With {
            .mskcdFundamentacaoLegal = mskcdFundamentacaoLegal,
            .txtDsFundamentacaoLegal = txtDsFundamentacaoLegal,
            .sbbButtonBar = sbbButtonBar,
            .cmdFormaAnterior = cmdFormaAnterior,
            .cmdPrimeiroForma = cmdPrimeiroForma,
            .cmdProximoForma = cmdProximoForma,
            .cmdUltimoForma = cmdUltimoForma
            }

        Return (lobjCLR)

    End Function

    Private Sub mskcdFundamentacaoLegal_ButtonClick() Handles mskcdFundamentacaoLegal.ButtonClick
        Controlador.mskcdFundamentacaoLegal_ButtonClick()
    End Sub

    ''' <summary>
    ''' The button bar events Exclui, Grava, Imprime and Limpa each forward to the controller method
    ''' with the matching name.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub cmdformaAnterior_Click() Handles cmdFormaAnterior.Click
        Controlador.cmdformaAnterior_Click()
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

    Private Sub cmdPrimeiroforma_Click() Handles cmdPrimeiroForma.Click
        Controlador.cmdPrimeiroforma_Click()
    End Sub

    Private Sub cmdProximoforma_Click() Handles cmdProximoForma.Click
        Controlador.cmdProximoforma_Click()
    End Sub

    Private Sub cmdUltimoforma_Click() Handles cmdUltimoForma.Click
        Controlador.cmdUltimoforma_Click()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub mskcdFundamentacaoLegal_Leave() Handles mskcdFundamentacaoLegal.Leave
        Controlador.mskcdFundamentacaoLegal_Leave()
    End Sub

    Private Sub txtDsFundamentacaoLegal_Enter() Handles txtDsFundamentacaoLegal.Enter
        Controlador.txtDsFundamentacaoLegal_Enter()
    End Sub

    Private Sub txtDsFundamentacaoLegal_Leave() Handles txtDsFundamentacaoLegal.Leave
        Controlador.txtDsFundamentacaoLegal_Leave()
    End Sub

End Class
