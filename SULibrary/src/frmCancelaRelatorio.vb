Imports System.Drawing
Imports System.Windows.Forms
Imports VBLibrary

Namespace Formularios

''' <summary>The window that lets the user stop a report being printed: Cancelar sets
''' glbRelatorioCancelado (the program stops at its next line).</summary>
Public Class frmCancelaRelatorio
    Inherits VB6Form

    Public ReadOnly cmdCancelar As New Button With {.Text = "Cancelar", .Location = New Point(90, 40), .Size = New Size(100, 28)}

    Public Sub New()
        MyBase.New()
        Text = "Imprimindo"
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(280, 80)
        Controls.Add(New Label With {.Text = "Gerando o relatório...", .Location = New Point(12, 12), .AutoSize = True})
        Controls.Add(cmdCancelar)
        AddHandler cmdCancelar.Click, Sub() modSUPRINT.glbRelatorioCancelado = True
    End Sub
End Class

End Namespace

Partial Public Module modSUFORMS
    Private _frmCancelaRelatorio As Formularios.frmCancelaRelatorio

    ''' <summary>The report's cancel window (VB6's default instance).</summary>
    Public ReadOnly Property frmCancelaRelatorio As Formularios.frmCancelaRelatorio
        Get
            If _frmCancelaRelatorio Is Nothing OrElse _frmCancelaRelatorio.IsDisposed Then _frmCancelaRelatorio = New Formularios.frmCancelaRelatorio()
            Return _frmCancelaRelatorio
        End Get
    End Property
End Module
