' Validates and builds typed payment lines from barcode strings, with eDocumento choosing the
' layout. Convenio lines are 48 digits, start with 8 and are split into four 12-digit blocks. DARF
' lines use a 47-digit layout that must not start with 8. Validar and Formatar first strip dots,
' spaces and hyphens, then pass the string to a per-type checker or formatter built on the modulo
' 10 and modulo 11 check-digit routines. Obter takes a 44-digit barcode and inserts the computed
' check digits to get the typed line, which it returns raw, formatted and without block check
' digits. The class has no fields, so calls share no state.
Imports GARMETIX.Financeira.FM.Dominio

Public Class CodigoBarrasServico
    Implements ICodigoBarrasServico

    ''' <summary>
    ''' Computes a modulo 10 check digit. Digits are read right to left and weighted 2, 1, 2, 1 and
    ''' so on, and any product above 9 has 9 subtracted, which equals adding its two digits. The
    ''' digit is 10 minus the sum modulo 10. Example for "79": 9×2=18 becomes 9, 7×1=7, sum 16,
    ''' digit 10−6=4. After Trim the input must be all digits and at most 45 long, the length of the
    ''' weight string.
    ''' </summary>
    Private Function CalcularDigitoMod10(ByVal pNumero As String) As Short
        Dim strMultiplicador As String = "212121212121212121212121212121212121212121212"
        Dim shtPosicaoMultiplicador As Short
        Dim shtPosicao As Short = 0
        Dim shtResultadoMultiplicacao As Short
        Dim keyResultadoMultiplicacao As Short
        Dim dblSoma As Double = 0

        For shtPosicaoMultiplicador = pNumero.Trim().Length To 1 Step -1
            shtPosicao += 1
            ' Mid is 1-based: shtPosicaoMultiplicador walks the number from its last character
            ' while shtPosicao walks the weights from the first, so the rightmost digit always
            ' gets weight 2.
            shtResultadoMultiplicacao = CDbl(Mid(Trim(pNumero), shtPosicaoMultiplicador, 1)) * CDbl(Mid(strMultiplicador, shtPosicao, 1))

            If shtResultadoMultiplicacao > 9 Then
                keyResultadoMultiplicacao = shtResultadoMultiplicacao - 9
            Else
                keyResultadoMultiplicacao = shtResultadoMultiplicacao
            End If

            dblSoma += keyResultadoMultiplicacao
        Next

        ' A sum that is a multiple of 10 would give 10, which is not one digit, so it maps to 0; a
        ' sum of 20 gives 0 and a sum of 23 gives 7.
        If (10 - (CInt(dblSoma) Mod 10)) = 10 Then
            CalcularDigitoMod10 = 0
        Else
            CalcularDigitoMod10 = 10 - (CInt(dblSoma) Mod 10)
        End If
    End Function

    ''' <summary>
    ''' Computes a modulo 11 check digit. Weights 2 through 9 are applied right to left, restarting
    ''' at 2 after 9, and the sum is taken modulo 11. Remainders 0 and 1 give 0, and any other
    ''' remainder r gives 11 − r. Example for "123": 3×2 + 2×3 + 1×4 = 16, and 16 mod 11 = 5, so the
    ''' digit is 6.
    ''' </summary>
    Private Function CalcularDigitoModulo11(ByVal pNumero As String) As Short
        Dim shtPosicaoMultiplicador As Short ' posição do multiplicador
        Dim shtMultiplicador As Short ' valor do multiplicador
        Dim shtSoma As Short = 0 ' produto da soma da multiplicação
        Dim shtPosicao As Short ' posição do caracter que será multiplicado
        Dim shtDigito As Short ' dígito verificador calculado

        shtMultiplicador = 2
        For shtPosicaoMultiplicador = pNumero.Trim().Length To 1 Step -1
            shtPosicao += 1
            shtSoma += CDbl(Mid(Trim(pNumero), shtPosicaoMultiplicador, 1)) * shtMultiplicador

            ' The weight cycles 2 to 9 and back to 2, so an 11-digit block uses weights 2, 3, 4,
            ' 5, 6, 7, 8, 9, 2, 3, 4 from the right.
            If shtMultiplicador < 9 Then
                shtMultiplicador += 1
            Else
                shtMultiplicador = 2
            End If
        Next

        ' cálculo do dígito verificador
        shtDigito = shtSoma Mod 11
        ' Remainders 0 and 1 would give 11 and 10, which are not single digits, so both map to 0.
        If shtDigito = 0 OrElse shtDigito = 1 Then
            CalcularDigitoModulo11 = 0
        Else
            CalcularDigitoModulo11 = 11 - shtDigito
        End If
    End Function

    ''' <summary>
    ''' Checks a 48-digit Convenio typed line with modulo 11. The four 12-character blocks start at
    ''' positions 1, 13, 25 and 37, and each holds 11 data digits followed by its check digit at
    ''' position 12, 24, 36 or 48. The result is True only when all four read digits equal the
    ''' computed ones.
    ''' </summary>
    Private Function ValidarDigitosModulo11(ByVal parNumero As String) As Boolean
        Dim strNumeroLote2 As String = Mid(parNumero, 1, 11)
        Dim strNumeroLote3 As String = Mid(parNumero, 13, 11)
        Dim strNumeroLote4 As String = Mid(parNumero, 25, 11)
        Dim strNumeroLote5 As String = Mid(parNumero, 37, 11)

        Dim shtDigitoCalculadoLote2 As Short = CalcularDigitoModulo11(strNumeroLote2)
        Dim shtDigitoCalculadoLote3 As Short = CalcularDigitoModulo11(strNumeroLote3)
        Dim shtDigitoCalculadoLote4 As Short = CalcularDigitoModulo11(strNumeroLote4)
        Dim shtDigitoCalculadoLote5 As Short = CalcularDigitoModulo11(strNumeroLote5)

        ' Each single character is converted implicitly to Short. The caller has already required
        ' 48 numeric characters, so every position read here is a digit.
        Dim shtLeituraDigitoLote2 As Short = Mid(parNumero, 12, 1)
        Dim shtLeituraDigitoLote3 As Short = Mid(parNumero, 24, 1)
        Dim shtLeituraDigitoLote4 As Short = Mid(parNumero, 36, 1)
        Dim shtLeituraDigitoLote5 As Short = Mid(parNumero, 48, 1)

        If shtLeituraDigitoLote2 <> shtDigitoCalculadoLote2 OrElse shtLeituraDigitoLote3 <> shtDigitoCalculadoLote3 OrElse shtLeituraDigitoLote4 <> shtDigitoCalculadoLote4 OrElse shtLeituraDigitoLote5 <> shtDigitoCalculadoLote5 Then
            ValidarDigitosModulo11 = False
        Else
            ValidarDigitosModulo11 = True
        End If
    End Function

    ''' <summary>
    ''' Accepts a Convenio typed line only if it starts with 8, is exactly 48 numeric characters,
    ''' and either all four block check digits pass modulo 10 or all four pass modulo 11. On
    ''' rejection it writes the reason to parMensagem and returns False; on success parMensagem
    ''' keeps whatever value it had.
    ''' </summary>
    Private Function ValidarCodigoBarrasConvenio(ByVal parCodigoBarras As String, ByRef parMensagem As String) As Boolean
        ' validação do primeiro digito do código de barras
        If Mid(parCodigoBarras, 1, 1) <> "8" Then
            ' The first-digit test comes before the length test, so a code that does not start
            ' with 8 gets this type message whatever its length.
            parMensagem = "Código de barras inválido para o tipo de pagamento selecionado."
            Return False
        End If

        ' validação do tamanho do código de barras
        If parCodigoBarras.Length <> 48 OrElse Not IsNumeric(parCodigoBarras) Then
            parMensagem = "Tamanho do código de barras inválido."
            Return False
        End If

        ' validação dos dígitos verificadores do módulo 10
        If Mid(parCodigoBarras, 12, 1) <> CalcularDigitoMod10(Mid(parCodigoBarras, 1, 11)) OrElse
            Mid(parCodigoBarras, 24, 1) <> CalcularDigitoMod10(Mid(parCodigoBarras, 13, 11)) OrElse
            Mid(parCodigoBarras, 36, 1) <> CalcularDigitoMod10(Mid(parCodigoBarras, 25, 11)) OrElse
            Mid(parCodigoBarras, 48, 1) <> CalcularDigitoMod10(Mid(parCodigoBarras, 37, 11)) Then

            ' validação dos dígitos verificadores do módulo 11
            If Not ValidarDigitosModulo11(parCodigoBarras) Then
                ' Reached only when at least one block fails modulo 10 and at least one block also
                ' fails modulo 11. The digit strings from Mid are compared with the Short results
                ' after implicit numeric conversion.
                parMensagem = "Código de barras inválido."
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Accepts a 47-digit typed line that does not start with 8. It checks the first three fields
    ''' with modulo 10: digits 1-9 against digit 10, 11-20 against 21, and 22-31 against 32. Digit
    ''' 33 and the 14 digits after it are not checked. Each failure writes a message to parMensagem
    ''' and returns False.
    ''' </summary>
    Private Function ValidarCodigoBarrasTituloCobranca(ByVal parCodigoBarras As String, ByRef parMensagem As String) As Boolean
        If Mid(parCodigoBarras, 1, 1) = "8" Then
            parMensagem = "Código de Barras inválido para o tipo de pagamento selecionado."
            Return False
        End If

        ' validação do tamanho do código de barras
        If parCodigoBarras.Length <> 47 OrElse Not IsNumeric(parCodigoBarras) Then
            parMensagem = "Tamanho do código de barras inválido."
            Return False
        End If

        ' validação dos dígitos verificadores do módulo 10
        If Mid(parCodigoBarras, 10, 1) <> CalcularDigitoMod10(Mid(parCodigoBarras, 1, 9)) OrElse
            Mid(parCodigoBarras, 21, 1) <> CalcularDigitoMod10(Mid(parCodigoBarras, 11, 10)) OrElse
            Mid(parCodigoBarras, 32, 1) <> CalcularDigitoMod10(Mid(parCodigoBarras, 22, 10)) Then
            ' A single failing field is enough to reject; unlike Convenio, there is no modulo 11
            ' fallback.
            parMensagem = "Código de barras inválido."
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Prepara o código para exibição da sua linha digitável
    ''' </summary>
    ''' <param name="parCodigoBarras">Linha digitável sem conter os pontos, espaços e hífens.</param>
    ''' <returns></returns>
    Private Function FormatarCodigoBarrasConvenio(ByVal parCodigoBarras As String) As String
        ' Only a 44-character input is regrouped, into four space-separated groups that each end
        ' in a hyphen and a computed modulo 10 digit. Any other length, including a 48-digit typed
        ' line, is returned unchanged.
        If parCodigoBarras.Length = 44 Then
            Return Mid(parCodigoBarras, 1, 11) & "-" & CalcularDigitoMod10(Mid(parCodigoBarras, 1, 11)) & " " & _
                    Mid(parCodigoBarras, 13, 11) & "-" & CalcularDigitoMod10(Mid(parCodigoBarras, 13, 11)) & " " & _
                    Mid(parCodigoBarras, 25, 11) & "-" & CalcularDigitoMod10(Mid(parCodigoBarras, 25, 11)) & " " & _
                    Mid(parCodigoBarras, 37, 11) & "-" & CalcularDigitoMod10(Mid(parCodigoBarras, 37, 11))
        End If

        Return parCodigoBarras
    End Function

    ''' <summary>
    ''' Prepara o código para exibição da sua linha digitável
    ''' </summary>
    ''' <param name="parCodigoBarras">Linha digitável sem conter os pontos, espaços e hífens.</param>
    ''' <returns></returns>
    Private Function FormatarCodigoBarrasTitulosCobranca(ByVal parCodigoBarras As String) As String
        ' A 47-digit line becomes groups of 5.5 5.6 5.6 1 14. Digits 1-10 split after the fifth
        ' digit, and 11-21 and 22-32 split after the fifth with the field check digit kept at the
        ' end. Digit 33 stands alone, followed by the last 14 digits. Other lengths are returned
        ' unchanged.
        If parCodigoBarras.Length = 47 Then
            Return Mid(parCodigoBarras, 1, 5) & "." & Mid(parCodigoBarras, 6, 5) & " " & _
                    Mid(parCodigoBarras, 11, 5) & "." & Mid(parCodigoBarras, 16, 6) & " " & _
                    Mid(parCodigoBarras, 22, 5) & "." & Mid(parCodigoBarras, 27, 6) & " " & _
                    Mid(parCodigoBarras, 33, 1) & " " & _
                    Mid(parCodigoBarras, 34, 14)
        End If

        Return parCodigoBarras
    End Function

    ''' <summary>
    ''' Prepara o código para exibição da sua linha digitável
    ''' </summary>
    ''' <param name="parCodigoBarras">Linha digitável sem conter os pontos, espaços e hífens.</param>
    ''' <param name="parTipoDocumento">Tipo de documento de código de barras.</param>
    ''' <returns></returns>
    Private Function Formatar(ByVal parCodigoBarras As String, ByVal parTipoDocumento As eDocumento) As String
        ' The mask is removed first, so an already formatted string is regrouped from plain digits
        ' instead of carrying its old separators into the slices.
        parCodigoBarras = ObterCodigoBarrasSemMascara(parCodigoBarras)
        Select Case parTipoDocumento
            Case eDocumento.Convenio
                Return FormatarCodigoBarrasConvenio(parCodigoBarras)
            Case eDocumento.DARF
                ' DARF uses the same 47-digit formatter as bank titles.
                Return FormatarCodigoBarrasTitulosCobranca(parCodigoBarras)
        End Select

        ' Any document type other than Convenio and DARF yields an empty string.
        Return ""
    End Function

    ''' <summary>
    ''' Obtém o código de barras sem o dígito verificador
    ''' </summary>
    ''' <param name="parCodigoBarras">Código de barras a ser manipulado.</param>
    ''' <param name="parTipoDocumento">Tipo de documento de código de barras.</param>
    ''' <returns></returns>
    Private Function ObterCodigoBarrasSemDigitoVerificador(ByVal parCodigoBarras As String, ByVal parTipoDocumento As eDocumento) As String
        ' For Convenio this drops the characters at positions 12, 24, 36 and 48, turning a
        ' 48-digit typed line into its 44 data digits. Other types are only unmasked.
        parCodigoBarras = ObterCodigoBarrasSemMascara(parCodigoBarras)
        If parTipoDocumento = eDocumento.Convenio Then
            Return Mid(parCodigoBarras, 1, 11) & Mid(parCodigoBarras, 13, 11) & Mid(parCodigoBarras, 25, 11) & Mid(parCodigoBarras, 37, 11)
        End If

        Return parCodigoBarras
    End Function

    ''' <summary>
    ''' Obtém o código de barras sem máscara de caractere que irá formata-ló
    ''' </summary>
    ''' <param name="parCodigoBarras">Código de barras a ser mascarado</param>
    ''' <returns></returns>
    Private Function ObterCodigoBarrasSemMascara(ByVal parCodigoBarras As String) As String
        ' Only dots, spaces and hyphens are removed, so letters and other symbols remain for
        ' IsNumeric to reject. Passing Nothing raises NullReferenceException at the first Replace.
        Return parCodigoBarras.Replace(".", "").Replace(" ", "").Replace("-", "")
    End Function

    ''' <summary>
    ''' Unmasks the input, then sends Convenio to the 48-digit checks and DARF to the 47-digit
    ''' checks. The inner validators fill parMensagem on failure, and any other document type gets
    ''' the generic message. parMensagem is untouched whenever the result is True.
    ''' </summary>
    Public Function Validar(ByVal parCodigoBarras As String, ByVal parTipoDocumento As eDocumento, ByRef parMensagem As String) As Boolean Implements ICodigoBarrasServico.Validar
        parCodigoBarras = ObterCodigoBarrasSemMascara(parCodigoBarras)
        Select Case parTipoDocumento
            Case eDocumento.Convenio
                If Not ValidarCodigoBarrasConvenio(parCodigoBarras, parMensagem) Then
                    Return False
                End If
            Case eDocumento.DARF
                If Not ValidarCodigoBarrasTituloCobranca(parCodigoBarras, parMensagem) Then
                    Return False
                End If
            Case Else
                parMensagem = "Código de barras inválido."
                Return False
        End Select

        Return True
    End Function

    ''' <summary>
    ''' Builds the view model from a barcode. A 44-digit Convenio code is cut into the 11-digit
    ''' slices 1-11, 12-22, 23-33 and 34-44, and each slice gets its modulo 10 digit appended,
    ''' giving 48 digits. A 44-digit DARF code is rearranged into the 47-digit layout. Any other
    ''' input is used as given, so a line already 48 or 47 digits long passes straight through.
    ''' </summary>
    Public Function Obter(ByVal parCodigoBarras As String, ByVal parTipoDocumento As eDocumento) As CodigoBarrasViewModel Implements ICodigoBarrasServico.Obter
        Dim strLinhaDigitavel = parCodigoBarras
        If parTipoDocumento = eDocumento.Convenio AndAlso parCodigoBarras.Length = 44 Then
            strLinhaDigitavel = Mid(parCodigoBarras, 1, 11) & CalcularDigitoMod10(Mid(parCodigoBarras, 1, 11)) & _
                       Mid(parCodigoBarras, 12, 11) & CalcularDigitoMod10(Mid(parCodigoBarras, 12, 11)) & _
                       Mid(parCodigoBarras, 23, 11) & CalcularDigitoMod10(Mid(parCodigoBarras, 23, 11)) & _
                       Mid(parCodigoBarras, 34, 11) & CalcularDigitoMod10(Mid(parCodigoBarras, 34, 11))
        ElseIf parTipoDocumento = eDocumento.DARF AndAlso parCodigoBarras.Length = 44 Then
            ' Field 1 is digits 1-4, then digit 20, then 21-24, which makes nine digits. Field 2
            ' is 25-34 and field 3 is 35-44, and each field is followed by its modulo 10 digit
            ' computed without the dot. Digit 5 becomes the lone digit and 6-19 the closing 14
            ' digits, giving 10 + 11 + 11 + 1 + 14 = 47 characters.
            Dim strLote1 As String = Mid(parCodigoBarras, 1, 4) & Mid(parCodigoBarras, 20, 1) & "." & Mid(parCodigoBarras, 21, 4)
            Dim strLote2 As String = Mid(parCodigoBarras, 25, 5) & "." & Mid(parCodigoBarras, 30, 5)
            Dim strLote3 As String = Mid(parCodigoBarras, 35, 5) & "." & Mid(parCodigoBarras, 40, 5)
            Dim strAutoDV As String = Mid(parCodigoBarras, 5, 1)
            Dim strLote4 As String = Mid(parCodigoBarras, 6, 14)

            strLinhaDigitavel = strLote1 & CalcularDigitoMod10(strLote1.Replace(".", "")) & " " & strLote2 & CalcularDigitoMod10(strLote2.Replace(".", "")) & " " & strLote3 & CalcularDigitoMod10(strLote3.Replace(".", "")) & " " & strAutoDV & " " & strLote4
            ' The dots and spaces added while assembling are stripped again, leaving a plain
            ' 47-digit string.
            strLinhaDigitavel = ObterCodigoBarrasSemMascara(strLinhaDigitavel)
        End If

        ' All four outputs come from the same typed line: its plain digits, its display form from
        ' Formatar and, for Convenio, its 44 data digits without block check digits.
        Return New CodigoBarrasViewModel With {
            .TipoDocumento = parTipoDocumento,
            .LinhaDigitavel = ObterCodigoBarrasSemMascara(strLinhaDigitavel),
            .LinhaDigitavelFormatada = Formatar(strLinhaDigitavel, parTipoDocumento),
            .LinhaDigitavelSemDigitoVerificador = ObterCodigoBarrasSemDigitoVerificador(strLinhaDigitavel, parTipoDocumento)
        }
    End Function

#Region "IDisposable Support"
    ''' <summary>
    ''' Empty, because the class has no fields to release.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    ''' <summary>
    ''' Libera os recursos utilizados por essa instância
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Não altere este código. Insira o código de limpeza em Dispose(disposing As Boolean).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
    ''' <summary>
    ''' The dataProviderMock flag is ignored here, since this class does no data access.
    ''' </summary>
    Public Sub New(Optional dataProviderMock As Boolean = False)

    End Sub
End Class
