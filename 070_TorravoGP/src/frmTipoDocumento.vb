' Forwards each control event of this document-type form to a clrTipoDocumento controller. The
' controller is created on first use and bound to the form and its code mask, description box,
' button bar, edital check box and four navigation buttons. Every handler shown is a one-line
' delegation, so changes in behaviour belong in the controller.
Option Strict Off
Option Explicit On
Imports GP.Comum.clrComunicacao
Imports SULibrary

Partial Public Class frmTipoDocumento
    Inherits frmBase
    Implements ISUFormControlado(Of clrTipoDocumento)
#Region "ISUFormControlado"
    ''' <summary>
    ''' Cached controller. It stays Nothing until Controlador is first read, and then it is reused
    ''' for the life of the form.
    ''' </summary>
    Private glfControlador As clrTipoDocumento
    Public ReadOnly Property Controlador() As clrTipoDocumento Implements ISUFormControlado(Of clrTipoDocumento).Controlador
        Get
            ' Lazy creation happens on whichever event reads Controlador first. The controls
            ' copied into the controller must already be built by then.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Builds a new controller on every call. Calling it directly, rather than through Controlador,
    ''' gives a second instance that glfControlador does not hold.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrTipoDocumento Implements ISUFormControlado(Of clrTipoDocumento).CriaAssociaControlador

        ' The controller gets the form and references to its controls, so it acts on the same
        ' control instances the user sees.
        Return New clrTipoDocumento(Me) With {
            .mskcdTipoDocumentoLegal = mskcdTipoDocumentoLegal,
            .txtDsTipoDocumentoLegal = txtDsTipoDocumentoLegal,
            .sbbButtonBar = sbbButtonBar,
            .cmdFormaAnterior = cmdFormaAnterior,
            .chkEditais = chkEditais,
            .cmdPrimeiroForma = cmdPrimeiroForma,
            .cmdProximoForma = cmdProximoForma,
            .cmdUltimoForma = cmdUltimoForma
        }

    End Function

#End Region

    Private Sub mskcdTipoDocumentoLegal_ButtonClick() Handles mskcdTipoDocumentoLegal.ButtonClick
        Controlador.mskcdTipoDocumentoLegal_ButtonClick()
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
    ''' <summary>
    ''' Load is normally the first handler to run, so the controller is usually created here.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub
    Private Sub mskcdTipoDocumentoLegal_Leave() Handles mskcdTipoDocumentoLegal.Leave
        Controlador.mskcdTipoDocumentoLegal_Leave()
    End Sub

    Private Sub txtDsTipoDocumentoLegal_Enter() Handles txtDsTipoDocumentoLegal.Enter
        Controlador.txtDsTipoDocumentoLegal_Enter()
    End Sub
    Private Sub txtDsTipoDocumentoLegal_Leave() Handles txtDsTipoDocumentoLegal.Leave
        Controlador.txtDsTipoDocumentoLegal_Leave()
    End Sub
End Class
