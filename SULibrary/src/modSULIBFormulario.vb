Imports System.Globalization
Imports System.Windows.Forms
Imports SUControls

''' <summary>The framework's helpers for a form's fields: a number field's keys and format, the
''' next field, the fields emptied; a text with its values; whether a program is running.</summary>
Partial Public Module modSULIB

    ''' <summary>idSituacao of an active row.</summary>
    Public Const supAtivo As Integer = 1

    Private Function CaixaDe(ByVal parCampo As Object) As TextBox
        Return If(TypeOf parCampo Is SUMask, CType(parCampo, SUMask).TextBox, TryCast(parCampo, TextBox))
    End Function

    ''' <summary>Shows a number field's value with two decimals and the thousands points ("1.234,50");
    ''' a text that is no number is left as it is.</summary>
    Public Sub supFormataConteudo(ByVal parCampo As Object)
        Dim caixa = CaixaDe(parCampo)
        If caixa Is Nothing Then Exit Sub
        Dim valor As Decimal
        If Decimal.TryParse(caixa.Text, NumberStyles.Number, CultureInfo.GetCultureInfo("pt-BR"), valor) Then caixa.Text = valor.ToString("#,##0.00", CultureInfo.GetCultureInfo("pt-BR"))
    End Sub

    ''' <summary>A key typed in a number field: digits, one decimal comma (a point becomes it), a
    ''' leading minus and the editing keys pass; any other is dropped (KeyAscii 0).</summary>
    Public Sub supInputNumerico(ByVal parCampo As Object, ByRef KeyAscii As Short)
        Dim caixa = CaixaDe(parCampo)
        Dim texto = If(caixa Is Nothing, "", caixa.Text)
        If KeyAscii = 46 Then KeyAscii = 44
        Select Case KeyAscii
            Case 8, 48 To 57
            Case 44 : If texto.Contains(",") Then KeyAscii = 0
            Case 45 : If caixa Is Nothing OrElse caixa.SelectionStart <> 0 OrElse texto.Contains("-") Then KeyAscii = 0
            Case Else : KeyAscii = 0
        End Select
    End Sub

    ''' <summary>Moves the focus to the form's next field (in tab order).</summary>
    Public Sub supProximoCampo(ByVal parForm As Object)
        Dim f = TryCast(parForm, Form)
        If f IsNot Nothing Then f.SelectNextControl(f.ActiveControl, True, True, True, True)
    End Sub

    ''' <summary>Empties the form's fields: texts and masks, combos (no item), check boxes.</summary>
    Public Sub supLimpaObjetosForm(ByVal parForm As Object)
        Dim f = TryCast(parForm, Control)
        If f IsNot Nothing Then Limpa(f)
    End Sub

    Private Sub Limpa(ByVal parPai As Control)
        For Each c As Control In parPai.Controls
            If TypeOf c Is SUMask Then
                CType(c, SUMask).TextBox.Text = ""
            ElseIf TypeOf c Is TextBoxBase Then
                c.Text = ""
            ElseIf TypeOf c Is ComboBox Then
                CType(c, ComboBox).SelectedIndex = -1
            ElseIf TypeOf c Is CheckBox Then
                CType(c, CheckBox).Checked = False
            Else
                Limpa(c)
            End If
        Next
    End Sub

    ''' <summary>The text with {0}, {1}... replaced by the values.</summary>
    Public Function supFormataString(ByVal parTexto As String, ParamArray parValores As Object()) As String
        Return String.Format(If(parTexto, ""), parValores)
    End Function

    ''' <summary>Whether a program whose window title (or process name) is parTitulo is running; the
    ''' user told when it is and parMensagem.</summary>
    Public Function supAplicacaoAtiva(ByVal parTitulo As String, Optional ByVal parMensagem As Boolean = True) As Boolean
        Dim ativa = Process.GetProcesses().Any(Function(p)
                                                   Try
                                                       Return String.Equals(p.ProcessName, parTitulo, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(p.MainWindowTitle, parTitulo, StringComparison.OrdinalIgnoreCase)
                                                   Catch ex As Exception
                                                       Return False
                                                   End Try
                                               End Function)
        If ativa AndAlso parMensagem Then supSMsgBox(parTitulo & " já está em execução.", MsgBoxStyle.Exclamation)
        Return ativa
    End Function
End Module
