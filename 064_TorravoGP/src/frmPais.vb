' Binds a form's input controls, button bar and four navigation buttons to a clrPais controller
' and forwards every event handler to it. The form holds no logic of its own. The controller is
' built lazily on first access through Controlador and receives the form instance along with
' references to each control. Each handler therefore reaches the same cached controller, whichever
' event fires first.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Windows.Forms
Imports VBLibrary
Imports VBLibrary.VB6
Imports System.ComponentModel

Imports SUControls
Imports SULibrary
Imports SUGlobal

Friend Class frmPais
    Inherits frmBase
    Implements ISUFormControlado(Of clrPais)

    ''' <summary>
    ''' Cached controller. It stays Nothing until Controlador is first read, then holds that single
    ''' instance for the form's lifetime.
    ''' </summary>
    Private glfControlador As clrPais

#Region "Overrides"

    ''' <summary>
    ''' Any handler or caller can trigger creation. After the first read, every read returns the
    ''' same controller, so state the controller keeps is shared across all events.
    ''' </summary>
    Public ReadOnly Property Controlador As clrPais Implements ISUFormControlado(Of clrPais).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Each call builds a fresh controller that is not stored in glfControlador. Only the instance
    ''' obtained through Controlador is the one the handlers use.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrPais Implements ISUFormControlado(Of clrPais).CriaAssociaControlador
        ' Passing Me gives the controller a reference back to this form.
        Dim lclControlador As New clrPais(Me)
        'Faz associação com ocxs do formulário
        With lclControlador
            ' These assignments hand over the form's own control instances, so the controller
            ' reads and changes the same objects the user sees.
            .mskCdPais = mskCdPais
            .TxtNmPais = TxtNmPais
            .ocxFocuseESocial = ocxFocuseESocial
            .sbbButtonBar = sbbButtonBar
            .txtDescricaoNacionalidade = txtDescricaoNacionalidade
            .txtSgPais = txtSgPais
            .cmdPaisAnterior = cmdPaisAnterior
            .cmdPrimeiroPais = cmdPrimeiroPais
            .cmdProximoPais = cmdProximoPais
            .cmdUltimoPais = cmdUltimoPais
        End With

        Return lclControlador
    End Function

#End Region

    ''' <summary>
    ''' Each handler below only forwards to the controller method of the same name.
    ''' </summary>
    Private Sub mskCdPais_ButtonClick() Handles mskCdPais.ButtonClick
        Controlador.mskCdPais_ButtonClick()
    End Sub
    Private Sub ocxFocuseESocial_Click() Handles ocxFocuseESocial.Click
        Controlador.ocxFocuseESocial_Click()
    End Sub
    Private Sub ocxFocuseESocial_Leave() Handles ocxFocuseESocial.Leave
        Controlador.ocxFocuseESocial_Leave()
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
    Private Sub cmdPaisAnterior_Click() Handles cmdPaisAnterior.Click
        Controlador.cmdPaisAnterior_Click()
    End Sub
    Private Sub cmdPrimeiroPais_Click() Handles cmdPrimeiroPais.Click
        Controlador.cmdPrimeiroPais_Click()
    End Sub
    Private Sub cmdProximoPais_Click() Handles cmdProximoPais.Click
        Controlador.cmdProximoPais_Click()
    End Sub
    Private Sub cmdUltimoPais_Click() Handles cmdUltimoPais.Click
        Controlador.cmdUltimoPais_Click()
    End Sub

    ''' <summary>
    ''' keyascii is ByRef, so any change the controller makes to the key code flows back to the
    ''' caller.
    ''' </summary>
    Private Sub Form_KeyPress(ByRef keyascii As Short)
        Controlador.Form_KeyPress(keyascii)
    End Sub
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    Private Sub mskCdPais_Leave() Handles mskCdPais.Leave
        Controlador.mskCdPais_Leave()
    End Sub
    Private Sub txtDescricaoNacionalidade_KeyPress(ByRef keyascii As Short) Handles txtDescricaoNacionalidade.KeyPress
        Controlador.txtDescricaoNacionalidade_KeyPress(keyascii)
    End Sub
    Private Sub txtDescricaoNacionalidade_Leave() Handles txtDescricaoNacionalidade.Leave
        Controlador.txtDescricaoNacionalidade_Leave()
    End Sub
    Private Sub TxtNmPais_KeyPress(ByRef keyascii As Short) Handles TxtNmPais.KeyPress
        Controlador.TxtNmPais_KeyPress(keyascii)
    End Sub
    Private Sub TxtNmPais_Leave() Handles TxtNmPais.Leave
        Controlador.TxtNmPais_Leave()
    End Sub
    Private Sub txtSgPais_KeyPress(ByRef keyascii As Short) Handles txtSgPais.KeyPress
        Controlador.txtSgPais_KeyPress(keyascii)
    End Sub
    Private Sub txtSgPais_Leave() Handles txtSgPais.Leave
        Controlador.txtSgPais_Leave()
    End Sub
End Class
