Imports System.Windows.Forms
Imports VBLibrary

Public Interface ISUForm
    Property Text As String
    Sub Close()
End Interface

Public Interface ISULabel
    Property Caption As String
End Interface

''' <summary>The framework's form (a VB6 form).</summary>
Partial Public Class SUForm
    Inherits VB6Form
    Implements ISUForm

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
