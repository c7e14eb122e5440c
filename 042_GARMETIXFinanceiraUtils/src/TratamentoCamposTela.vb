Imports VB = Microsoft.VisualBasic
Public Module TratamentoCamposTela

   Public Sub sugDesconsideraCaracteresInvalidos(ByRef keyAscii As Short)
      'Descrição: Rotina que desconsidera caracteres que não
      '           deveram ser impressos em um Campo de Texto.

      If keyAscii = Asc("'") Then
         ' Zero cancels the keystroke, so an apostrophe never reaches the text box.
         keyAscii = 0
      End If

   End Sub

   Public Function FugRemoveCaracteresInvalidosCampoTexto(parTexto As String) As String
      ' CR is removed first, so a CR LF pair becomes one space and a lone CR disappears.
      Return parTexto.Replace(vbCr, "").Replace(vbCrLf, "").Replace(vbLf, " ").Replace(Chr(173), " ")
   End Function

End Module
