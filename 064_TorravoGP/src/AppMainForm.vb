' Starts the application from a hidden host form: Load initializes the VB6 support library and
' runs modPrincipal.Main, and Shown hides this form behind mdiPrincipal if that form is visible,
' or closes at once if it is not.
Option Strict Off
Option Explicit On


Imports VBLibrary
Imports VBLibrary.Extensions

Public Class AppMainForm
    
    Private Sub AppMainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        VisualBasic6_Support.EnsureVB6LibraryInitialization()

        Call modPrincipal.Main()
    End Sub

    Private Sub AppMainForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If Not mdiPrincipal Is Nothing AndAlso DirectCast(mdiPrincipal, VB6Form).Visible Then
            SendToBack()
            Hide()
            DirectCast(mdiPrincipal, Control).Focus()
            AddHandler DirectCast(mdiPrincipal, VB6Form).Unload, AddressOf Unloading
        Else
            Close()
        End If
    End Sub

    Private Sub Unloading(ByRef cancel As Short)
        ' A nonzero cancel means the main form's unload was vetoed, so this host form stays open
        ' while mdiPrincipal is still open.
        If cancel = 0 Then
            Close()
        End If
    End Sub
End Class
