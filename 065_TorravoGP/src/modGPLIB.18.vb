' Helpers that turn text into other text and read two settings from the database. base64_encode
' turns a string into Base64 characters, and base64_mimeencode maps each 6-bit value to one
' character. SenhaCalcula derives a six-character code from a data string. montaLogonIntranet
' builds a lowercase "first.last" logon from a name, and LimpaString strips punctuation.
' geraSqlCriterio and RetornaTipoLogon both write to the shared glbSQL before querying, so any
' earlier text in it is lost.
Imports SULibrary.modSUSQL
Imports GP.BibliotecaDAO
Imports SULibrary
Imports VBLibrary.VB6Methods

Partial Public Module modGPLIB

    ''' <summary>
    ''' Each group of three characters becomes four 6-bit values. A position past the end of the
    ''' input gets -1, which base64_mimeencode turns into "", so no "=" padding is written. For
    ''' example, "A" (65) gives w1 = 16 and w2 = 16, which is two output characters.
    ''' </summary>
    Private Function base64_encode(ByVal strIn) As Object
        '-----------------------------------------------------
        ' base64_encode( string )
        '
        ' * A Pure VB Base64 encode function
        '-----------------------------------------------------
        Dim c1
        Dim c2
        Dim c3
        Dim w1
        Dim w2
        Dim w3
        Dim w4
        Dim n
        Dim retEncode

        For n = 1 To Len6(strIn) Step 3

            c1 = Asc(Mid(strIn, n, 1))
            ' vbNullChar is appended so that a read past the end gives Asc 0 instead of failing on
            ' an empty string.
            c2 = Asc(Mid(strIn, n + 1, 1) & vbNullChar)
            c3 = Asc(Mid(strIn, n + 2, 1) & vbNullChar)

            w1 = Int(c1 / 4)
            w2 = (c1 And 3) * 16 + Int(c2 / 16)

            If Len6(strIn) >= (n + 1) Then
                w3 = (c2 And 15) * 4 + Int(c3 / 64)
            Else
                w3 = -1
            End If

            If Len6(strIn) >= (n + 2) Then
                w4 = c3 And 63
            Else
                w4 = -1
            End If

            retEncode = retEncode & base64_mimeencode(w1) & base64_mimeencode(w2) & base64_mimeencode(w3) & base64_mimeencode(w4)

        Next

        base64_encode = retEncode

    End Function
    Private Function base64_mimeencode(ByVal intIn) As Object
        '----------------------------------------------
        ' base64_mimeencode( integer ) -> char
        '
        ' * Used by base64_encode
        '----------------------------------------------
        If intIn >= 0 Then
            ' Values 0 to 63 map to 1-based positions in Base64Chars.
            base64_mimeencode = Mid(Base64Chars, intIn + 1, 1)
        Else
            base64_mimeencode = ""
        End If
    End Function
    ''' <summary>
    ''' Sums a weighted value for each of the first 62 characters. The result is two letters chosen
    ''' from the sum's digits, followed by the sum's last four characters.
    ''' </summary>
    Public Function SenhaCalcula(ByVal parConcatDados As String) As Object
        Dim resto, dadosaux, dado
        Dim i
        Dim dadosDiversos

        resto = 0
        i = 0

        ' Always reads 62 positions. Past the end, Mid returns "" and InStr returns 1, so the
        ' character counts as the first one in the alphabet.
        Do While i < 62

            i = i + 1
            dadosaux = 0
            dado = Mid(parConcatDados, i, 1)
            dadosaux = InStr("ABCDEFGHIJKLMNOPQRSTUVXYWZ.,$*+-0123456789", dado)
            If dadosaux = 0 Then
                resto = resto + (1753 + i)
            Else
                ' The character's alphabet position p selects the 4-digit group starting at offset
                ' p*4-3 in the table. That group is multiplied by the character's position i.
                resto = resto + CDbl(Mid("981054761032325500017698001455301100540250068202063098785400720779683234349278067608320434827816769532052772452389676587284345038067358729033429785034125634785612909078", dadosaux * 4 - 3, 4) * i)
            End If
        Loop
        ' For example, resto 123456 pads to "  123456". Reversing its characters 8 to 3 gives
        ' "654321". Then 321 mod 26 = 9 gives "J", 654 mod 26 = 4 gives "E", and the result is
        ' "JE3456".
        dadosDiversos = Space(8 - Len6(Trim(resto))) & Trim(resto)
        dadosDiversos = Mid(dadosDiversos, 8, 1) & Mid(dadosDiversos, 7, 1) & Mid(dadosDiversos, 6, 1) & Mid(dadosDiversos, 5, 1) & Mid(dadosDiversos, 4, 1) & Mid(dadosDiversos, 3, 1)
        SenhaCalcula = Mid("ABCDEFGHIJKLMNOPQRSTUVXYWZ.,$*+-0123456789", CDbl(Mid(dadosDiversos, 4, 3)) - (CDbl(Mid(dadosDiversos, 4, 3)) \ 26 * 26) + 1, 1) & _
                       Mid("ABCDEFGHIJKLMNOPQRSTUVXYWZ.,$*+-0123456789", CDbl(Mid(dadosDiversos, 1, 3)) - (CLng(Mid(dadosDiversos, 1, 3)) \ 26 * 26) + 1, 1) & _
                       Mid(Space(8 - Len6(Trim(resto))) & Trim(resto), 5, 4)
    End Function
    ''' <summary>
    ''' The first name is the text before the first space. The surname is the text after the last
    ''' space. "Ana Maria Souza" gives "ana.souza". With no space, the result is "." followed by the
    ''' whole name in lowercase.
    ''' </summary>
    Public Function montaLogonIntranet(ByVal parFuncionario As String) As String
        Dim retLogonIntranet As String
        Dim i As Int16
        Dim nome As String = ""
        Dim sobrenome As String = ""
        Dim posiPrimeiroNome As Int16 = 0
        Dim posiFimPrimeiroNome As Int16 = 0

        For i = 1 To Len6(parFuncionario)
            If Mid(parFuncionario, i, 1) = " " Then
                nome = retLogonIntranet
                Exit For
            Else
                retLogonIntranet = retLogonIntranet + Mid(parFuncionario, i, 1)
            End If

        Next i
        For i = 1 To Len6(parFuncionario)
            posiPrimeiroNome = posiPrimeiroNome + 1
            If Mid(parFuncionario, i, 1) = " " Then
                ' Updated at every space, so it ends up holding the last space's position.
                posiFimPrimeiroNome = posiPrimeiroNome
            Else
                retLogonIntranet = retLogonIntranet + Mid(parFuncionario, i, 1)
            End If
        Next i
        sobrenome = Mid(parFuncionario, posiFimPrimeiroNome + 1, Len6(parFuncionario))
        retLogonIntranet = LCase(nome & "." & sobrenome)

        montaLogonIntranet = retLogonIntranet

    End Function
    ''' <summary>
    ''' Removes ".", " " and "/" in three separate passes. For example, "12.345 /6" returns
    ''' "123456".
    ''' </summary>
    Public Function LimpaString(ByRef parCampo) As String
        Dim i As Int16
        Dim strAux As String
        ' @!@! Retira os " . "
        For i = 1 To Len6(parCampo)
            If Mid(parCampo, i, 1) <> "." Then
                strAux = strAux + Mid(parCampo, i, 1)
            End If
        Next i
        ' parCampo is ByRef, so the caller's variable loses its dots and spaces but keeps its
        ' slashes. Only the return value also lacks them.
        parCampo = strAux
        strAux = ""
        ' @!@! Retira os " "
        For i = 1 To Len6(parCampo)
            If Mid(parCampo, i, 1) <> " " Then
                strAux = strAux + Mid(parCampo, i, 1)
            End If
        Next i
        parCampo = strAux
        strAux = ""
        ' @!@! Retira os " / "
        For i = 1 To Len6(parCampo)
            If Mid(parCampo, i, 1) <> "/" Then
                strAux = strAux + Mid(parCampo, i, 1)
            End If
        Next i
        LimpaString = strAux
    End Function
    Public Function geraSqlCriterio() As String
        Dim strSQL As String

        strSQL = ""
        glbSQL = "SELECT SenhaContraChequeCriterio.cdCampo, campoBaseDadosGerador.nmCampo "
        glbSQL = glbSQL & " FROM SenhaContraChequeCriterio, campoBaseDadosGerador"
        glbSQL = glbSQL & " Where SenhaContraChequeCriterio.cdCampo = campoBaseDadosGerador.cdCampo"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma, snpWork) Then
            Screen6.MousePointer = 0
        Else
            Do While Not snpWork.EOF
                ' Every name is followed by a comma, so a non-empty result ends with ",". The
                ' result is "" when the query fails or returns no rows.
                strSQL = strSQL & snpWork("nmCampo").Value & ","
                snpWork.MoveNext()
            Loop
            snpWork.Close()
        End If
        geraSqlCriterio = strSQL
    End Function
    Public Function RetornaTipoLogon() As Int16

        glbSQL = "Select inLogonIntranetCriterio from ContraChequeIntranetParametro"
        ' Returns the inLogonIntranetCriterio value from ContraChequeIntranetParametro through
        ' supValorSQL.
        RetornaTipoLogon = supValorSQL(glbSQL, 0, glbDataBaseODBC, "inLogonIntranetCriterio", 0)

    End Function

End Module
