' Shows text meant as JSON in a maximized form where the user can only look at it. Show stores the
' caption and text before opening the base form, and Form_Load then copies the text into the
' viewer control. Both key handlers pass only navigation keys through, but Ctrl+C copies the
' selection and Ctrl+A selects all first.
Imports SULibrary

Partial Public Class frmArquivoJson
    Inherits Torravo.GP.frmBase

    Private _jsonText As String

    Public Overloads Sub Show(caption As String, jsonText As String)
        Me.Text = caption
        _jsonText = jsonText
        ' The text is stored before the base form opens, so Form_Load can read it.
        MyBase.Show(1, Nothing)
    End Sub

    Private Sub Form_Load()
        Try
            ' tela dos dados da sessão
            MaximizaForm(Me)

            ' controla comportamento das teclas
            ajustaPropriedadesPadrao(Me)
            Me.ocxArquivoJson.Text = _jsonText

            ' Queued with BeginInvoke so the Ctrl+Home keystroke runs after loading ends, leaving
            ' the caret at the start of the text.
            BeginInvoke(Sub() supSendKeys("^{HOME}", False)) ' controle ^HOME não funciona no load
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Function AceitarTecla(keyAscii As Short) As Boolean
        Return (keyAscii = System.Windows.Forms.Keys.Home Or
                keyAscii = System.Windows.Forms.Keys.[End] Or
                keyAscii = System.Windows.Forms.Keys.Down Or
                keyAscii = System.Windows.Forms.Keys.Left Or
                keyAscii = System.Windows.Forms.Keys.Right Or
                keyAscii = System.Windows.Forms.Keys.Up Or
                keyAscii = System.Windows.Forms.Keys.PageUp Or
                keyAscii = System.Windows.Forms.Keys.PageDown)
    End Function

    Private Sub ocxArquivoJson_KeyPress(ByRef keyAscii As Short) Handles ocxArquivoJson.KeyPress
        If My.Computer.Keyboard.CtrlKeyDown Then ControlarPressionamentoControl(keyAscii)
        ' Setting the key to zero cancels it, so typing cannot change the text. Ctrl+C and Ctrl+A
        ' are handled above and then still cancelled.
        If Not AceitarTecla(keyAscii) Then keyAscii = 0
    End Sub

    Private Sub ocxArquivoJson_KeyDown(ByRef keyCode As Short, ByRef shift As Short) Handles ocxArquivoJson.KeyDown
        If My.Computer.Keyboard.CtrlKeyDown Then ControlarPressionamentoControl(keyCode)
        If Not AceitarTecla(keyCode) Then keyCode = 0
    End Sub

    Private Sub ControlarPressionamentoControl(ByVal key As Short)
        If key = Keys.C Then
            CopiarParaAreaDeTransferencia()
        ElseIf key = Keys.A Then
            SelecionarTudo()
        End If
    End Sub

    Private Sub CopiarParaAreaDeTransferencia()
        Dim textoSelecionado As String = ocxArquivoJson.TextBox.SelectedText
        ' An empty selection leaves the clipboard as it was, because Clipboard.SetText rejects
        ' empty text.
        If textoSelecionado <> "" Then
            Clipboard.SetText(textoSelecionado)
        End If
    End Sub

    Private Sub SelecionarTudo()
        ocxArquivoJson.TextBox.SelectAll()
    End Sub

End Class
