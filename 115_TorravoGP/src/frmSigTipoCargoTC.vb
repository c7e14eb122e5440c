' Form whose button-bar actions (delete, save, clear) and trgVinculo click and leave events are
' each handed to the same-named method on a clrSigTipoCargoTC controller. The controller is built
' on first use through the Controlador property and kept for the form's lifetime.
Partial Public Class frmSigTipoCargoTC
    Implements SULibrary.ISUFormControlado(Of clrSigTipoCargoTC)

    Private glfControlador As clrSigTipoCargoTC
    Public ReadOnly Property Controlador As clrSigTipoCargoTC _
    Implements SULibrary.ISUFormControlado(Of clrSigTipoCargoTC).Controlador
        Get
            ' Created on first access only, so every handler below reaches the same controller
            ' instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrSigTipoCargoTC _
    Implements SULibrary.ISUFormControlado(Of clrSigTipoCargoTC).CriaAssociaControlador
        ' The controller receives the form itself plus its sbbButtonBar and trgVinculo controls.
        Return New clrSigTipoCargoTC(Me) With {.sbbButtonBar = Me.sbbButtonBar,        .trgVinculo = Me.trgVinculo}
    End Function

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub trgVinculo_Click() Handles trgVinculo.Click
        Controlador.trgVinculo_Click()
    End Sub

    Private Sub trgVinculo_Leave() Handles trgVinculo.Leave
        Controlador.trgVinculo_Leave()
    End Sub

End Class
