''' <summary>
''' Initializes the VB6 support library on load, then runs the application's Main. Once shown, if
''' mdiPrincipal exists and is visible, this form hides behind it and focuses it. It closes itself
''' when mdiPrincipal's Unload fires with Cancel left at 0. If mdiPrincipal is missing or hidden, it
''' closes at once.
''' </summary>
Public Class AppMainForm

    Private Sub AppMainForm_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Call VisualBasic6_Support.EnsureVB6LibraryInitialization()
        Call AppMainModule.Main()
    End Sub
    Private Sub AppMainForm_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown
        
        If mdiPrincipal IsNot Nothing AndAlso mdiPrincipal.Visible Then
            Me.SendToBack()
            Me.Hide()
            mdiPrincipal.Focus()
            AddHandler mdiPrincipal.Unload, Sub(ByRef Cancel As Short)
                                                If Cancel = 0 Then
                                                    Me.Close()
                                                End If
                                            End Sub
        Else
            Me.Close()
        End If
        
    End Sub

End Class
