' Mimics a modal dialog: the form is shown non-modally, then the caller waits, pumping events,
' until the form's Unload handler clears the shared running flag.
Imports VBLibrary

Public Class clsUtilitariosUI
    Private WithEvents mvarForm As VB6Form
    Private mvarEmExecucao As Boolean

    Public Function ShowModal(ByVal parForm As VB6Form) As Boolean

        mvarForm = parForm
        mvarEmExecucao = True

        mvarForm.Show(0)

        Do While mvarEmExecucao
            VB6Methods.DoEvents6()
        Loop


        ' True is returned however the form closed.
        ShowModal = True

    End Function

    Private Sub mvarForm_Load() Handles mvarForm.Load
        mvarEmExecucao = True
    End Sub

    Private Sub mvarForm_Unload(ByRef Cancel As Short) Handles mvarForm.Unload
        mvarEmExecucao = False
    End Sub

End Class
