' A form that passes its save, load and start-date field events to a controller object, created on
' first use and then reused, with the form's own button bar and date mask control handed to it.
Imports System.Windows.Forms
Imports SULibrary

Partial Public Class frmAtualizaDataFolha
    Inherits Torravo.GP.frmBase
    Implements ISUFormControlado(Of clrAtualizaDataFolha)

    Private glfControlador As clrAtualizaDataFolha
    Public ReadOnly Property Controlador As clrAtualizaDataFolha Implements ISUFormControlado(Of clrAtualizaDataFolha).Controlador
        Get
            ' Created only on first access, so every handler below reaches the same controller
            ' instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrAtualizaDataFolha Implements ISUFormControlado(Of clrAtualizaDataFolha).CriaAssociaControlador
        ' The controller gets the form itself and these control references, so it works directly
        ' on the form's own controls.
        Return New clrAtualizaDataFolha(Me) With {.sbbButtonBar = sbbButtonBar,
                                                .mskDtInicio = mskDtInicio}
    End Function

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()

    End Sub

    Private Sub mskDtInicio_ButtonClick() Handles mskDtInicio.ButtonClick
        Controlador.mskDtInicio_ButtonClick()

    End Sub

    ''' <summary>
    ''' Going through the property means the controller exists by load time even if no earlier event
    ''' created it.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()

    End Sub

    Private Sub mskDtInicio_Enter() Handles mskDtInicio.Enter
        Controlador.mskDtInicio_Enter()

    End Sub

    Private Sub mskDtInicio_Leave() Handles mskDtInicio.Leave
        Controlador.mskDtInicio_Leave()

    End Sub


End Class
