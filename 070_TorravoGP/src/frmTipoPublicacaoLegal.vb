' Runs a form for the legal publication type, which holds no logic of its own and passes each
' control event to a controller class. The form creates that controller on first use, hands it the
' form itself and its code mask, description box, button bar and four record navigation buttons,
' then keeps it for the form's lifetime. Every handler below reaches the controller through the
' same property, so all events share one controller and its state.
Option Strict Off
Option Explicit On

Imports SUControls
Imports VBLibrary
Partial Public Class frmTipoPublicacaoLegal
    Inherits Torravo.GP.frmBase
    Implements SULibrary.ISUFormControlado(Of clrTipoPublicacaoLegal)
    ''' <summary>
    ''' Backing field for the controller; stays Nothing until the property is first read.
    ''' </summary>
    Private glfControlador As clrTipoPublicacaoLegal
    Public ReadOnly Property Controlador() As clrTipoPublicacaoLegal Implements SULibrary.ISUFormControlado(Of clrTipoPublicacaoLegal).Controlador
        Get
            ' Lazy creation: whichever handler runs first builds the controller, and later reads
            ' reuse that same instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Controlador = glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrTipoPublicacaoLegal Implements ISUFormControlado(Of clrTipoPublicacaoLegal).CriaAssociaControlador
        ' The With block copies the current control references, so the controls must already exist
        ' when the controller is first requested, or it would receive Nothing.
        Return New clrTipoPublicacaoLegal(Me) With {
            .mskcdTipoPublicacao = mskcdTipoPublicacao,
            .txtDsTipoPublicacao = txtDsTipoPublicacao,
            .sbbButtonBar = sbbButtonBar,
            .cmdFormaAnterior = cmdFormaAnterior,
            .cmdPrimeiroForma = cmdPrimeiroForma,
            .cmdProximoForma = cmdProximoForma,
            .cmdUltimoForma = cmdUltimoForma
        }
    End Function
    ''' <summary>
    ''' Each handler forwards its event unchanged to the controller method of the same name.
    ''' </summary>
    Private Sub mskcdTipoPublicacao_ButtonClick() Handles mskcdTipoPublicacao.ButtonClick
        Controlador.mskcdTipoPublicacao_ButtonClick()
    End Sub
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
    Private Sub mskcdTipoPublicacao_Leave() Handles mskcdTipoPublicacao.Leave
        Controlador.mskcdTipoPublicacao_Leave()
    End Sub
    Private Sub txtDsTipoPublicacao_Enter() Handles txtDsTipoPublicacao.Enter
        Controlador.txtDsTipoPublicacao_Enter()
    End Sub
    Private Sub txtDsTipoPublicacao_Leave() Handles txtDsTipoPublicacao.Leave
        Controlador.txtDsTipoPublicacao_Leave()
    End Sub
End Class
