' Modal text-entry form that reports its outcome through a clsInputBox set before display. Saving
' a filled field stores the text with an OK result, while a confirmed close stores empty text with
' Cancel.
#Region " Option Explicit "
Option Explicit On
#End Region

Imports SULibrary
Imports VBLibrary

Friend Class frmInputBox

    Dim glfInputBox As clsInputBox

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

    ''' <summary>
    ''' Must be assigned before the form loads or closes, since both handlers dereference it.
    ''' </summary>
    Public WriteOnly Property InputBox() As clsInputBox
        Set(ByVal Value As clsInputBox)
            glfInputBox = Value
        End Set
    End Property

    Private Sub Form_Load() Handles MyBase.Load

        Call supCentralizaForm(Me)
        Call supAtribuiPermissaoBotoes(Me)

    End Sub

    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short) Handles MyBase.QueryUnload

        Dim iRet As Short

        ' The prompt appears only for a nonzero InputResult; at zero the close proceeds untouched.
        If glfInputBox.InputResult <> 0 Then
            iRet = supFMsgBox("Informações podem não ter sido gravadas. Deseja realmente abandonar o formulário?", 292, 0)
            If iRet = MsgBoxResult.Yes Then
                glfInputBox.SetInputText = ""
                glfInputBox.SetInputResult = enumModalResult.irCancel
                VB6Methods.Unload6(Me)
            Else
                ' Setting Cancel to -1 keeps the form open.
                Cancel = -1
            End If
        End If

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        ' An empty field returns focus and saves nothing.
        If Not supCampoPreenchido(txtInputBox) Then
            Call supVoltaCampo(txtInputBox)
            Exit Sub
        End If

        ' AndAlso asks only when ConfirmSave is set, and a No answer aborts the save.
        If glfInputBox.ConfirmSave AndAlso supFMsgBox("Confirma?", 292, 0) = MsgBoxResult.No Then
            Call supVoltaCampo(txtInputBox)
            Exit Sub
        End If

        glfInputBox.SetInputText = txtInputBox.Text
        glfInputBox.SetInputResult = enumModalResult.irOk
        VB6Methods.Unload6(Me)

    End Sub

End Class
