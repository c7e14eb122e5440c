' Shows a caption and message text in a modal window that unloads itself when OK is clicked.
Imports VBLibrary

Public Class frmMensagemForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Public Sub MostraMensagem(ByVal parDescricaoTela As String, ByVal parMensagem As AutoStringBuilder)
        Me.Caption = parDescricaoTela
        Me.txtMensagem.Text = CStr(parMensagem)
        ' Mode 1 shows the form modally, VB6-style, with no owner form.
        Me.Show(1, Nothing)
    End Sub

    Private Sub btnOk_Click() Handles btnOk.Click
        VB6Methods.Unload6(Me)
    End Sub
End Class
