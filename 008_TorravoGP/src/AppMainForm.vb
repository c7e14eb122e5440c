''' <summary>
''' Start-up form: on load it initializes the VB6 support library and runs Main, and on first
''' showing it hides behind a visible MDI main window or closes.
''' </summary>
Public Class AppMainForm

    Private Sub AppMainForm_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        VisualBasic6_Support.EnsureVB6LibraryInitialization()
        AppMainModule.Main()

    End Sub

    Private Sub AppMainForm_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        If My.Forms.m_mdiPrincipal IsNot Nothing AndAlso mdiPrincipal.Visible Then
            Me.SendToBack()
            Me.Hide()
            mdiPrincipal.Focus()
            ' The hidden form closes only after the main window unloads with Cancel left at 0.
            AddHandler mdiPrincipal.Unload, Sub(ByRef Cancel As Short)
                                                If Cancel = 0 Then
                                                    Close()
                                                End If
                                            End Sub
        Else
            Me.Close()
        End If

    End Sub

End Class
