Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Public Module FormatacaoStrings

   ''' <summary>
   ''' Função que formata uma string para ser inserida na linguagem SQL
   ''' </summary>
   ''' <param name="parValor">Valor a ser inserido</param>
   ''' <returns>Valor correto para a utilização no comando SQL</returns>
   ''' <remarks></remarks>
   <System.Runtime.CompilerServices.Extension()>
   Public Function fugAjustaConsultaSQLComString(parValor As String) As String

      ' Nothing or empty produces a quoted single space, never NULL or ''.
      If String.IsNullOrEmpty(parValor) Then
         parValor = "' '"
      Else
         'Duplicar todos aspas simples na sentença SQL 
         parValor = "'" & supDuplicaApostrofo(parValor) & "'"
      End If

      Return parValor

   End Function

   ''' <summary>
   ''' Função que formata uma string para ser inserida na linguagem SQL
   ''' </summary>
   ''' <param name="parValor">Valor a ser inserido</param>
   ''' <returns>Valor correto para a utilização no comando SQL</returns>
   ''' <remarks></remarks>
   <System.Runtime.CompilerServices.Extension()>
   Public Function fugAjustaConsultaSQLComStringApostrofo(parValor As String) As String

      If parValor = "" Then
         parValor = "' '"
      Else
         ' Single quotes are doubled here before supDuplicaAspas runs. The empty check also
         ' matches Nothing.
         parValor = "'" & supDuplicaAspas(parValor.Replace("'", "''")) & "'"
      End If

      Return parValor

   End Function

   ''' <summary>
   ''' Função que formata uma data para ser inserida na linguagem SQL
   ''' </summary>
   ''' <param name="parValor">Data a ser formatada</param>
   ''' <returns>Data correta para a utilização no comando SQL</returns>
   ''' <remarks></remarks>
   <System.Runtime.CompilerServices.Extension()>
   Public Function fugAjustaConsultaSQLComData(parValor As Date) As String
      Dim varValorCorreto As String

      ' Any date on or before 1900-01-01, including the default Date, is written as SQL NULL.
      If parValor <= #1/1/1900# Then
         varValorCorreto = "NULL"
      Else
         ' Month-first order. In Format6 patterns "mm" is the month and "nn" is minutes.
         varValorCorreto = "'" & Format6(parValor, "mm/dd/yyyy") & "'"
      End If

      fugAjustaConsultaSQLComData = varValorCorreto

   End Function

   ''' <summary>
   ''' Função que formata um valor numérico para ser inserido na linguagem SQL
   ''' </summary>
   ''' <param name="parValor">Número a ser formatado</param>
   ''' <returns>Número correto para a utilização no comando SQL</returns>
   ''' <remarks></remarks>
   <System.Runtime.CompilerServices.Extension()>
   Public Function fugAjustaConsultaSQLComNumericoDecimal(parValor) As String
      Dim varValorCorreto As String

      ' Values that supIsNull reports as null become 0.
      varValorCorreto = supConverteNumeroFormatoAmericano(If(supIsNull(parValor), 0, parValor))

      Return varValorCorreto

   End Function

   ''' <summary>
   ''' Função que formata uma data/hora para ser inserida na linguagem SQL
   ''' </summary>
   ''' <param name="parValor">Data/hora a ser formatada</param>
   ''' <returns>Data/hora correta para a utilização no comando SQL</returns>
   ''' <remarks></remarks>
   Public Function fugAjustaConsultaSQLComDataHora(parValor As Date) As String
      Dim varValorCorreto As String

      If parValor <= #1/1/1900# Then
         varValorCorreto = "NULL"
      Else
         varValorCorreto = "'" & Format6(parValor, "mm/dd/yyyy hh:nn:ss") & "'"
      End If

      fugAjustaConsultaSQLComDataHora = varValorCorreto

   End Function


   ''' <summary>
   ''' Função que formata uma data/hora para ser inserida na linguagem SQL
   ''' </summary>
   ''' <param name="parValor">Data/hora a ser formatada</param>
   ''' <returns>Data/hora correta para a utilização no comando SQL</returns>
   ''' <remarks></remarks>
   Public Function fugAjustaConsultaSQLComDataHoraMilisegundos(parValor As Date) As String
      Dim varValorCorreto As String

      If parValor <= #1/1/1900# Then
         varValorCorreto = "NULL"
      Else
         ' This uses .NET tokens (MM month, HH 24-hour, mm minutes, fff milliseconds), unlike the
         ' Format6 patterns above.
         varValorCorreto = "'" & Format(parValor, "MM/dd/yyyy HH:mm:ss.fff") & "'"
      End If

      fugAjustaConsultaSQLComDataHoraMilisegundos = varValorCorreto

   End Function

   ''' <summary>
   ''' Gives exactly parTamanho characters: longer text is cut and shorter text is padded with
   ''' spaces. For example, "AB" with 5 gives "AB   ", or "   AB" when padding on the left.
   ''' </summary>
   Public Function fugFormataString(parValor As String, parTamanho As Int16, Optional parComplementaEsquerda As Boolean = False) As String

      If Len6(parValor) > parTamanho Then
         fugFormataString = Left(parValor, parTamanho)
      Else
         If parComplementaEsquerda Then
            fugFormataString = String6((parTamanho - Len6(parValor)), " ") & parValor
         Else
            fugFormataString = parValor & String6((parTamanho - Len6(parValor)), " ")
         End If
      End If

   End Function

   Public Function fugInStr(parString As String, parBusca As String) As Boolean
      ' Text comparison is case-insensitive. An empty parBusca returns True, because InStr reports
      ' a match at position 1.
      Return InStr(1, parString, parBusca, VB.CompareMethod.Text) > 0
   End Function

End Module
