' Acts as a hidden launcher: loading calls EnsureVB6LibraryInitialization then Main, and showing
' hands focus to mdiPrincipal, or closes at once if it is missing or not visible.
Imports VB6 = Microsoft.VisualBasic
Imports VBLibrary.Events
Public Class AppMainForm

    Private Sub AppMainForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        EnsureVB6LibraryInitialization()
        AppMainModule.Main()
    End Sub

    Private Sub AppMainForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If Not mdiPrincipal Is Nothing AndAlso mdiPrincipal.Visible Then
            SendToBack()
            Hide()
            mdiPrincipal.Focus()

            ' Closes this form only when the Unload argument is zero; other values leave it open.
            AddHandler mdiPrincipal.Unload, Sub(ByRef c As Short)
                                                If c = 0 Then Close()
                                            End Sub
        Else
            Close()
        End If
    End Sub

End Class
