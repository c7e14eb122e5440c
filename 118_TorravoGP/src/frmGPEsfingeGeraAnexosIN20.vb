''' <summary>
''' The window of the main menu's "Gera Anexos IN 20/2015" (TCE/SC, 064 mdiPrincipal.23.vb), which
''' FenreTecForms holds. Neither the form nor its generation is in any file: the window stands only
''' as far as its callers reach it (FenreTecForms' instance, Show); the annexes' generation is not here.
''' </summary>
Public Class frmGPEsfingeGeraAnexosIN20
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.ClientSize = New System.Drawing.Size(511, 143)
        Me.KeyPreview = True
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmGPEsfingeGeraAnexosIN20"
        Me.Text = "Gera Anexos IN 20/2015"
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
