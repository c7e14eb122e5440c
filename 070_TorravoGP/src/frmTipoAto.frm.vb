''' <summary>
''' Routes the events of a screen for personnel act types (code fields, description, button bar,
''' record navigation) to a clrTipoAto controller. Every handler shown calls the controller method
''' of the same name with no arguments, so the behaviour lives in the controller. The controller is
''' created on first use of Controlador and is given references to this form's controls, which it
''' then reads and changes directly.
''' </summary>
Public Class frmTipoAto
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrTipoAto)
    ''' <summary>
    ''' Stays Nothing until Controlador is first read, then keeps the single controller for the
    ''' form's lifetime.
    ''' </summary>
    Dim glfControlador As clrTipoAto

    Public Shadows ReadOnly Property Controlador As clrTipoAto Implements SULibrary.ISUFormControlado(Of clrTipoAto).Controlador
        Get
            ' Creating lazily means the first event to fire builds the controller, and later
            ' events reuse it, so any state it keeps carries over between events.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Controlador = glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrTipoAto Implements SULibrary.ISUFormControlado(Of clrTipoAto).CriaAssociaControlador
        ' The With initializers run after the clrTipoAto constructor returns, so the constructor
        ' receives the form but not yet these control references.
        Return New clrTipoAto(Me) With {
                .mskcdTipoMovimentoAto = Me.mskcdTipoMovimentoAto,
                .mskcdAtoPessoal = Me.mskcdAtoPessoal,
                .txtDsAtoPessoal = Me.txtDsAtoPessoal,
                .sbbButtonBar = Me.sbbButtonBar,
                .cmdFormaAnterior = Me.cmdFormaAnterior,
                .cmdPrimeiroForma = Me.cmdPrimeiroForma,
                .cmdProximoForma = Me.cmdProximoForma,
                .cmdUltimoForma = Me.cmdUltimoForma
                    }
    End Function

    Private Sub mskcdTipoMovimentoAto_ButtonClick() Handles mskcdTipoMovimentoAto.ButtonClick
        Controlador.mskcdTipoMovimentoAto_ButtonClick()
    End Sub

    Private Sub mskcdAtoPessoal_ButtonClick() Handles mskcdAtoPessoal.ButtonClick
        Controlador.mskcdAtoPessoal_ButtonClick()
    End Sub

    ''' <summary>
    ''' The button bar raises separate events for delete, save, print and clear, and each one is
    ''' forwarded on its own.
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

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub mskcdAtoPessoal_Leave() Handles mskcdAtoPessoal.Leave
        Controlador.mskcdAtoPessoal_Leave()

    End Sub

    Private Sub mskcdTipoMovimentoAto_Leave() Handles mskcdTipoMovimentoAto.Leave
        Controlador.mskcdTipoMovimentoAto_Leave()

    End Sub

    ''' <summary>
    ''' Enter and Leave on the description box are forwarded separately, so the controller can act
    ''' both when focus arrives and when it departs.
    ''' </summary>
    Private Sub txtDsAtoPessoal_Enter() Handles txtDsAtoPessoal.Enter

        Controlador.txtDsAtoPessoal_Enter()

    End Sub

    Private Sub txtDsAtoPessoal_Leave() Handles txtDsAtoPessoal.Leave

        Controlador.txtDsAtoPessoal_Leave()

    End Sub
End Class
