''' <summary>
''' Boots the application, then acts as a hidden launcher. Load initialises the VB6 support library
''' and runs startup. Shown either hides behind a visible mdiPrincipal and closes only when its
''' unload goes through, or closes at once.
''' </summary>
Public Class AppMainForm
    Private Sub AppMainForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        VisualBasic6_Support.EnsureVB6LibraryInitialization()
        AppMainModule.Main()
    End Sub
    Private Sub AppMainForm_Shown(sender As System.Object, e As System.EventArgs) Handles MyBase.Shown
        'IsNot: Gambiarra para emular o "Unload Me"
        'O "VisualBasic6_Support.EnsureVB6LibraryInitialization" abre automaticamente telas do projeto
        If mdiPrincipal IsNot Nothing AndAlso mdiPrincipal.Visible Then
            Me.SendToBack()
            Me.Hide()
            mdiPrincipal.Focus()

            AddHandler DirectCast(mdiPrincipal, VBLibrary.VB6Form).Unload, AddressOf RunMainForm_Unload
        Else
            Me.Close()
        End If
    End Sub

    Private Sub RunMainForm_Unload(ByRef Cancel As Short)
        ' A nonzero Cancel means the unload was refused, so the launcher stays open.
        If Cancel = 0 Then
            Me.Close()
        End If
    End Sub

End Class
