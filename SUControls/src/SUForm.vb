Imports System.Windows.Forms
Imports VBLibrary

Public Interface ISUForm
    Property Text As String
    Sub Close()
End Interface

Public Interface ISULabel
    Property Caption As String
End Interface

''' <summary>The framework's form (a VB6 form), with VB6's QueryUnload (raised before the form
''' closes: Cancel keeps it open; UnloadMode says why it closes), Activate and MouseMove.</summary>
Partial Public Class SUForm
    Inherits VB6Form
    Implements ISUForm

    Public Event QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
    Public Event Activate()
    Public Shadows Event MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)

    ''' <summary>VB6 QueryUnloadConstants for a close: 0 the user (control menu), 1 code,
    ''' 2 Windows ending, 3 the task manager, 4 the MDI window closing.</summary>
    Friend Shared Function ModoUnload(ByVal motivo As CloseReason) As Short
        Select Case motivo
            Case CloseReason.UserClosing : Return 0
            Case CloseReason.WindowsShutDown : Return 2
            Case CloseReason.TaskManagerClosing : Return 3
            Case CloseReason.MdiFormClosing : Return 4
            Case Else : Return 1
        End Select
    End Function

    ''' <summary>QueryUnload first: when it cancels, the form stays open and Unload is not raised.</summary>
    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        Dim cancela As Short = If(e.Cancel, -1S, 0S), modo = ModoUnload(e.CloseReason)
        RaiseEvent QueryUnload(cancela, modo)
        If cancela <> 0 Then
            e.Cancel = True
            Exit Sub
        End If
        MyBase.OnFormClosing(e)
    End Sub

    Protected Overrides Sub OnActivated(e As EventArgs)
        MyBase.OnActivated(e)
        RaiseEvent Activate()
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim b = SUCommandButton.Botao6(e.Button), s = SUCommandButton.Shift6(), x = VB6Support.PixelsToTwipsX(e.X), y = VB6Support.PixelsToTwipsY(e.Y)
        RaiseEvent MouseMove(b, s, x, y)
    End Sub

    Private Property ISUForm_Text As String Implements ISUForm.Text
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property

    Private Sub ISUForm_Close() Implements ISUForm.Close
        Close()
    End Sub
End Class

Partial Public Class SULabel
    Implements ISULabel

    Private Property ISULabel_Caption As String Implements ISULabel.Caption
        Get
            Return Caption
        End Get
        Set(value As String)
            Caption = value
        End Set
    End Property
End Class
