' Text helpers for fixed-width output and SQL building: padding and justifying strings to a width,
' breaking text into width-limited lines (as container rows or a single newline-separated string),
' and turning values into SQL literals, where an empty value becomes NULL and dates are written
' month-first. The functions share no state and can be called in any order.
Imports SULibrary.modSULIB
Imports SULibrary
Imports GARMETIX.Financeira
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

Public Module modFuncoesString

	''' <summary>
	''' .NET date pattern in which uppercase MM means month, unlike the VB6-style "mm" patterns used
	''' by the SQL date functions below.
	''' </summary>
	Public Const cFormatoDataSQL As String = "MM/dd/yyyy"

	''' <summary>
	''' Justifies text by widening existing gaps until it is exactly parTamanho long; text with no
	''' inner space or already long enough comes back only right-trimmed. Example: "a b" at width 5
	''' gives "a  b" on the first pass and "a   b" on the second.
	''' </summary>
	Public Function fugWordWrapCompletaBrancos(ByVal locStringImprimir As String, ByVal parTamanho As Short) As String

		locStringImprimir = RTrim(locStringImprimir)

		If InStr(locStringImprimir, " ") > 0 And VB6Methods.Len6(locStringImprimir) < parTamanho Then
			Do While VB6Methods.Len6(locStringImprimir) < parTamanho
				Dim i As Short, j As Short
				For i = 1 To VB6Methods.Len6(locStringImprimir)
					If VB6Methods.Len6(locStringImprimir) = parTamanho Then Exit For
					If Mid(locStringImprimir, i, 1) = " " Then
						' Adds a space right after the space found at position i.
						locStringImprimir = Left(locStringImprimir, i) & " " & Right(locStringImprimir, VB6Methods.Len6(locStringImprimir) - i)
						' Moves past the gap that was just widened so the next insertion lands in
						' a later gap. When the end is reached, the outer Do starts again from the
						' left.
						For j = i To VB6Methods.Len6(locStringImprimir)
							If Not Mid(locStringImprimir, j, 1) = " " Then Exit For
							j = j + 1
						Next
						i = j
					End If
				Next
			Loop
		End If
		Return locStringImprimir
	End Function

	''' <summary>
	''' Maps 1 to "Ordinário" and 2 to "Vinculado". Any other code returns an empty string.
	''' </summary>
	Public Function fugMontaTpRecurso(ByVal parRecurso As Short) As String
		Dim result As String = ""
		Select Case parRecurso
			Case 1
				result = "Ordinário"
			Case 2
				result = "Vinculado"
		End Select
		Return result

	End Function

	''' <summary>
	''' Always replaces parLinhas with a new container of "Linha" rows. Returns False only when
	''' nothing was added, such as for empty input.
	''' </summary>
	Public Function fugQuebraTextoLinhas(ByVal parString As String, ByVal parTamanho As Short, ByRef parLinhas As clsContainer) As Boolean

		Dim locLinha As String = ""
		Dim locLinhaNova As String = ""
		parLinhas = New clsContainer
		parLinhas.AddField("Linha", enuContainerDataType.cgString)

		Do Until parString = ""

			If InStr(parString, Chr(13)) > 0 Then
				If InStr(parString, Chr(13)) = 1 Then
					' An empty paragraph becomes a single space so that the inner loop still emits
					' a blank row for it.
					locLinha = " "
				Else
					locLinha = Left(parString, InStr(parString, Chr(13)) - 1)
				End If

				' Removes the CR and one more character, so each break is taken to be a CR/LF
				' pair.
				parString = Right(parString, Len(parString) - InStr(parString, Chr(13)) - 1)
			Else
				locLinha = parString
				parString = ""
			End If

			Do Until locLinha = ""

				If Len(locLinha) > parTamanho Then

					Dim locPosicaoUltimoEspaco As Short = 0

					If InStr(locLinha, " ") > 0 Then

						Dim locPosicao As Short

						' Scans from the right and keeps the last space seen, stopping at the
						' first one that fits within parTamanho. For "abc def ghi" at width 8 it
						' stops at 8, giving the row "abc def " and the remainder "ghi".
						For locPosicao = Len(locLinha) To 1 Step -1
							If Mid(locLinha, locPosicao, 1) = " " Then
								locPosicaoUltimoEspaco = locPosicao
								If locPosicao <= parTamanho Then Exit For
							End If
						Next

						' If the only spaces lie past the width, the line is cut at exactly
						' parTamanho characters instead.
						If locPosicaoUltimoEspaco > parTamanho Then
							locPosicaoUltimoEspaco = 0
						End If

					End If

					If locPosicaoUltimoEspaco > 0 Then
						locLinhaNova = Left(locLinha, locPosicaoUltimoEspaco)
						locLinha = Right(locLinha, Len(locLinha) - locPosicaoUltimoEspaco)
					Else

						locLinhaNova = Left(locLinha, parTamanho)
						locLinha = Right(locLinha, Len(locLinha) - parTamanho)

					End If
				Else
					locLinhaNova = locLinha
					locLinha = ""
				End If

				' Trailing blanks of the remainder are dropped so they do not produce a row of
				' spaces. Leading blanks are kept.
				locLinha = RTrim(locLinha)

				parLinhas.Insert()
				parLinhas.FieldByName("Linha").AsString = locLinhaNova

			Loop

		Loop

		Return parLinhas.Count > 0

	End Function

	Public Function funSQLAjustaData_SQLSemConversao(ByVal parValor As Object) As String

		Dim retorno As String
		' Concatenating with "" turns Nothing into an empty string, which becomes the bare keyword
		' NULL.
		retorno = parValor & ""

		If retorno = "" Then
			retorno = "NULL"
		Else
			retorno = "'" & VB6Methods.Format6(retorno, "mm/dd/yyyy", 0, 0) & "'"
		End If

		Return retorno

	End Function

	Public Function funSQLAjustaDataHora_SQLSemConversao(ByVal parValor As Object) As String

		Dim retorno As String
		retorno = parValor & ""

		If retorno = "" Then
			retorno = "NULL"
		Else
			' In VB6 format codes, "nn" means minutes and "mm" means month.
			retorno = "'" & VB6Methods.Format6(retorno, "mm/dd/yyyy hh:nn:ss", 0, 0) & "'"
		End If

		Return retorno

	End Function

	Public Function funSQLAjustaString_SQLSemConversao(ByVal parValor As Object) As String

		Dim retorno As String = FormatacaoStrings.fugAjustaConsultaSQLComString(CStr(parValor))

		Return retorno

	End Function

	Public Function funSQLAjustaNumerico(ByVal parValor As Object) As String

		Return CStr(If(IsNull(parValor), "0", parValor))

	End Function

	Public Function funSQLAjustaNumericoDecimal(ByVal parValor As Object) As String

		Return supConverteNumeroFormatoAmericano(If(IsNull(parValor), 0, parValor))

	End Function

	Public Function funSQLAjustaData(ByVal parValor As Object) As String

		Dim retorno As String
		retorno = parValor & ""

		If retorno = "" Then
			retorno = "NULL"
		Else
			' Same as the quoted version, but the date is wrapped in # delimiters.
			retorno = "#" & VB6Methods.Format6(retorno, "mm/dd/yyyy", 0, 0) & "#"
		End If

		Return retorno

	End Function

	Public Function funSQLAjustaDataHora(ByVal parValor As Object) As String

		Dim retorno As String
		retorno = parValor & ""

		If retorno = "" Then
			retorno = "NULL"
		Else
			retorno = "#" & VB6Methods.Format6(retorno, "mm/dd/yyyy hh:nn:ss", 0, 0) & "#"
		End If

		Return retorno

	End Function

	Public Function funSQLAjustaString(ByVal parValor As Object) As String

		Dim retorno As String
		retorno = parValor & ""

		If retorno = "" Then
			' An empty value becomes a quoted single space rather than an empty string or NULL.
			retorno = Chr(34) & " " & Chr(34)
		Else
			retorno = Chr(34) & supDuplicaAspas(retorno) & Chr(34)
		End If

		Return retorno

	End Function


	Public Function fugWrapStringNewLine(ByVal parTexto As String, parTamanhoLinha As Integer) As String

		Dim sb As New System.Text.StringBuilder
		Dim counter As Integer = 0

		Try

			For i As Integer = 0 To parTexto.Length - 1
				' On a CR, the next character (taken to be LF) is skipped, a new line starts, and
				' the column counter resets.
				If parTexto.Chars(i) = Chr(13) Then
					i += 1
					sb.AppendLine()
					counter = 0
				End If
				counter += 1
				' Inserts a line break each time the counter reaches parTamanhoLinha.
				If counter = parTamanhoLinha Then
					sb.AppendLine()
					counter = 0
				End If
				If Not (parTexto(i) = Chr(13) Or parTexto(i) = Chr(10)) Then
					sb.Append(parTexto(i))
				End If

			Next

			Return sb.ToString

		Catch ex As Exception
			Throw ex
		End Try

	End Function

	Public Function fugTiraAcentoLinha(ByVal parLinha As String) As String

		Return Utils.FuncoesGerais.fugRetiraAcentoTexto(parLinha)

	End Function

	Public Function fugTiraAcentoLinha(ByVal parLinha As String, parManterCaracter As String) As String

		Return Utils.FuncoesGerais.fugRetiraAcentoTexto(parLinha, parManterCaracter)

	End Function


	''' <summary>
	''' Cuts the text to parTamanho and then pads it to that length. Example: "abc", 5, "0", False
	''' gives "00abc", and "abcdef" at 4 gives "abcd".
	''' </summary>
	Public Function FugPreencheString(ByVal parValor As String, ByVal parTamanho As Short, Optional ByVal parCaracterParaPreencher As String = " ", Optional parAlinhadoEsquerda As Boolean = True) As String
		Dim o_String, retorno As String

		o_String = Left(parValor, parTamanho)


		If parAlinhadoEsquerda Then
			retorno = o_String & VB6Methods.String6(parTamanho - VB6Methods.Len6(o_String), parCaracterParaPreencher)
		Else
			retorno = VB6Methods.String6(parTamanho - VB6Methods.Len6(o_String), parCaracterParaPreencher) & o_String
		End If


		Return retorno
	End Function


End Module
