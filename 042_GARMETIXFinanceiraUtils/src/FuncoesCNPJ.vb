''' <summary>
''' Check digits come from weighted sums taken modulo 11.
''' </summary>
Public Class FuncoesCNPJ
   ''' <summary>
   ''' Calcula e devolve os 2 últimos digitos verificadores de um CNPJ, tendo os 12 primeiros.
   ''' </summary>
   ''' <param name="parCNPJ">Parte inicial de um CNPJ para cálculo dos dígitos verificadores</param>
   ''' <returns>2 digitos verificadores do CNPJ</returns>
   Public Function CalcularDV(parCNPJ As String) As String
      ' Weights for the first and second check digit; the second list is one longer because it
      ' also covers the first check digit.
      Dim vcPeso1 As Integer() = {5, 4, 3, 2, 9, 8, 7, 6, 5, 4, 3, 2}
      Dim vcPeso2 As Integer() = {6, 5, 4, 3, 2, 9, 8, 7, 6, 5, 4, 3, 2}
      Dim vcQTSoma As Integer = 0
      parCNPJ = parCNPJ.Trim
      parCNPJ = parCNPJ.Replace(".", "")
      parCNPJ = parCNPJ.Replace("/", "")
      parCNPJ = parCNPJ.Replace("-", "")
      Dim vcCNPJ As String = parCNPJ
      ' After removing dots, slashes and hyphens, exactly 12 characters are required, otherwise an
      ' empty string is returned; a non-digit character makes the conversion throw.
      If parCNPJ.Length <> 12 Then
         Return ""
      End If
      vcCNPJ = vcCNPJ.Substring(0, 12)
      Dim vcCaracter As Char
      For vcIndex As Integer = 0 To 11
         vcCaracter = vcCNPJ(vcIndex)
         vcQTSoma += Integer.Parse(CStr(CDbl(vcCaracter.ToString) * vcPeso1(vcIndex)))
      Next
      Dim vcDV As Integer = vcQTSoma Mod 11
      ' A remainder of 0 or 1 gives digit 0, otherwise 11 minus the remainder, e.g. sum 105 has
      ' remainder 6 and gives 5.
      If vcDV < 2 Then
         vcDV = 0
      Else
         vcDV = 11 - vcDV
      End If
      Dim vcDVString As String = vcDV.ToString
      vcCNPJ += vcDVString
      vcQTSoma = 0
      For vcIndex As Integer = 0 To 12
         vcCaracter = vcCNPJ(vcIndex)
         vcQTSoma += Integer.Parse(CStr(CDbl(vcCaracter.ToString) * vcPeso2(vcIndex)))
      Next
      vcDV = vcQTSoma Mod 11
      If vcDV < 2 Then
         vcDV = 0
      Else
         vcDV = 11 - vcDV
      End If
      vcDVString &= vcDV.ToString
      Return vcDVString
   End Function

   Public Function ValidarCNPJ(parCNPJ As String) As Boolean
      ' Expects the 14 digits without mask; a formatted value fails this length check.
      If parCNPJ.Length <> 14 Then
         Return False
      End If
      Dim vcCNPJ As String = parCNPJ.Substring(0, 12)
      Return parCNPJ.EndsWith(CalcularDV(vcCNPJ))
   End Function

   ''' <summary>
   ''' Formata um número para exibição em formato de CNPJ (00.000.000/0000-00)
   ''' </summary>
   ''' <param name="parCNPJ">String com os 14 números</param>
   ''' <returns>String no formato de CNPJ</returns>
   Public Function FormatarCNPJ(parCNPJ As String) As String
      Dim resultado As String = String.Empty
      If String.IsNullOrWhiteSpace(parCNPJ) Then
         Return resultado
      End If
      Try
         ' The numeric mask restores leading zeros, e.g. "191" becomes 00.000.000/0001-91;
         ' non-numeric input raises FormatException.
         resultado = Convert.ToUInt64(parCNPJ).ToString("00\.000\.000\/0000\-00")
      Catch ex As FormatException
         sugRepassaMensagemExcecao("CNPJ passado não está no formato correto")
         Return String.Empty
      End Try
      Return resultado
   End Function

   ''' <summary>
   ''' Formata campos no formato CNPJ para SQL
   ''' </summary>
   ''' <param name="parCampoTabela">Nome do campo na tabela com números</param>
   ''' <param name="parAliasCampo">Nome do ALIAS final para o campo</param>
   ''' <returns>Comando SQL 100% formatado para o CNPJ</returns>
   Public Function FormatarCampoSQL(parTipo As Short, parCampoTabela As String, parAliasCampo As String) As String
      ' parTipo 1 formats an 11-digit CPF, 2 a 14-digit CNPJ, any other value gives an empty
      ' string; str pads with spaces, which are replaced by zeros.
      Dim resultado As String = ""
      If parTipo = 1 Then ' CPF
         resultado = String.Format(" (SUBSTRING(REPLACE(str({0},11,0),' ', '0'), 1,3) + '.' + ", parCampoTabela)
         resultado &= String.Format(" SUBSTRING(REPLACE(str({0},11,0),' ', '0'), 4,3) + '.' + ", parCampoTabela)
         resultado &= String.Format(" SUBSTRING(REPLACE(str({0},11,0),' ', '0'), 7,3) + '-' + ", parCampoTabela)
         resultado &= String.Format(" SUBSTRING(REPLACE(str({0},11,0),' ', '0'), 10,2)) AS {1} ", parCampoTabela, parAliasCampo)
      ElseIf parTipo = 2 Then ' CNPJ
         resultado = String.Format(" (SUBSTRING(Replace(Str({0}, 14, 0),' ', '0'), 1,2) + '.' + ", parCampoTabela)
         resultado &= String.Format(" SUBSTRing(Replace(Str({0}, 14, 0),' ', '0'), 3,3) + '.' + ", parCampoTabela)
         resultado &= String.Format(" SUBSTRing(Replace(Str({0}, 14, 0),' ', '0'), 6,3) + '/' + ", parCampoTabela)
         resultado &= String.Format(" SUBSTRing(Replace(Str({0}, 14, 0),' ', '0'), 9,4) + '-' + ", parCampoTabela)
         resultado &= String.Format(" SUBSTRing(Replace(Str({0}, 14, 0),' ', '0'), 13,2)) AS {1} ", parCampoTabela, parAliasCampo)
      End If
      Return resultado
   End Function
End Class
