Partial Public Module modSUCRYPTO

    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    'Descriptografa a senha.
    'A string criptografada traz cada caractere como um número de 3 dígitos, resultado do XOR do
    'código do caractere com o XOR de todos os caracteres da chave (em geral o usuário).
    'Chave ou string vazias, ou string de tamanho que não é múltiplo de 3, dão "".
    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    Public Function supDescriptografaXOR(ByVal parStringCrypto As String, ByVal parChaveCrypto As String) As String

        Dim lngSomaChaveCrypto As Long
        Dim i As Integer, strStringNaoCrypto As String

        If Len(parChaveCrypto) = 0 Or Len(parStringCrypto) = 0 Then
            Return ""
        End If

        If Len(parStringCrypto) Mod 3 <> 0 Then
            Return ""
        End If

        lngSomaChaveCrypto = Asc(Left(parChaveCrypto, 1))
        For i = 2 To Len(parChaveCrypto)
            lngSomaChaveCrypto = lngSomaChaveCrypto Xor Asc(Mid(parChaveCrypto, i, 1))
        Next

        strStringNaoCrypto = ""
        For i = 1 To Len(parStringCrypto) Step 3
            strStringNaoCrypto = strStringNaoCrypto & Chr(lngSomaChaveCrypto Xor CInt(Val(Mid(parStringCrypto, i, 3))))
        Next

        Return strStringNaoCrypto

    End Function

    ''' <summary>A file's bytes ciphered as the framework's XOR ciphers a text (supCriptografaXOR):
    ''' each byte XOR the XOR of the password's characters. False (and nothing given back) for an
    ''' empty password.</summary>
    Public Function supCriptografaXORArray(ByVal parOriginal() As Byte, ByRef parCriptografado() As Byte, ByVal parSenha As String) As Boolean
        If String.IsNullOrEmpty(parSenha) Then Return False
        Dim chave = 0
        For Each c In parSenha
            chave = chave Xor Asc(c)
        Next
        parCriptografado = If(parOriginal, New Byte() {}).Select(Function(b) CByte(b Xor (chave And &HFF))).ToArray()
        Return True
    End Function

    ''' <summary>The bytes that supCriptografaXORArray ciphered with the same password (the same XOR).</summary>
    Public Function supDescriptografaXORArray(ByVal parCriptografado() As Byte, ByRef parOriginal() As Byte, ByVal parSenha As String) As Boolean
        Return supCriptografaXORArray(parCriptografado, parOriginal, parSenha)
    End Function

    ''' <summary>The SHA-1 of the text's bytes in code page 1252 (as SQL Server hashes a VARCHAR), as
    ''' 40 upper-case hexadecimal digits (CONVERT(VARCHAR(40), HASHBYTES('SHA1', ...), 2)).</summary>
    Public Function supComputaSHA1Hex(ByVal parTexto As String) As String
        Using sha = System.Security.Cryptography.SHA1.Create()
            Return String.Concat(sha.ComputeHash(System.Text.Encoding.GetEncoding(1252).GetBytes(If(parTexto, ""))).Select(Function(b) b.ToString("X2")))
        End Using
    End Function

    ''' <summary>The same hash under the name GP's callers give it.</summary>
    Public Function supComputaSHA1(ByVal parTexto As String) As String
        Return supComputaSHA1Hex(parTexto)
    End Function

End Module
