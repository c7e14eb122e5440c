' Wraps frmInputBox as a modal text prompt. Show configures the form, gives it a reference to this
' object and blocks until the form closes. Callers then read InputText and InputResult, which the
' write-only SetInputText and SetInputResult can change. InputResult is reset to irCancel on each
' Show, so it stays irCancel unless something sets it while the form is open.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Public Class clsInputBox

    Dim glfFrmInputBox As New frmInputBox
    Dim glfInputText As String = ""
    Dim glfInputResult As enumModalResult
    Dim glfConfirmSave As Boolean

    ReadOnly Property InputText() As String
        Get
            Return glfInputText
        End Get
    End Property

    WriteOnly Property SetInputText() As String
        Set(ByVal pValue As String)
            glfInputText = pValue
        End Set
    End Property

    ReadOnly Property InputResult() As enumModalResult
        Get
            Return glfInputResult
        End Get
    End Property

    WriteOnly Property SetInputResult() As enumModalResult
        Set(ByVal pValue As enumModalResult)
            glfInputResult = pValue
        End Set
    End Property

    ReadOnly Property ConfirmSave() As Boolean
        Get
            Return glfConfirmSave
        End Get
    End Property

    Public Sub Show(parTitulo As String, parMaxLength As Short, Optional parConfirmSave As Boolean = True, Optional parInitialText As String = "")

        glfConfirmSave = parConfirmSave
        glfInputResult = enumModalResult.irCancel

        glfFrmInputBox.InputBox = Me
        glfFrmInputBox.Caption = parTitulo

        glfFrmInputBox.txtInputBox.MaxLength = parMaxLength
        If parInitialText <> "" Then
            glfFrmInputBox.txtInputBox.Text = parInitialText
        End If

        ' Passing 1 shows the form modally, so the next line runs only after the form closes.
        Call glfFrmInputBox.Show(1, Nothing)

        ' From here on glfFrmInputBox is Nothing, so each clsInputBox instance supports a single
        ' Show call.
        glfFrmInputBox = Nothing

    End Sub

End Class
