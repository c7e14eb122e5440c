' Turns one fixed-width employee record held in locLinha into a single UPDATE of the Pessoa row
' identified by Loccdpessoa, and may then add a HistoricoTempoServico row for a prior job. Each
' field is cut out with Mid$ at a fixed 1-based offset and appended to glbSQL in order. Place
' names are turned into codes by linear scans of ArrayUF, ArrayMunicipioWork and ArrayMunicipio.
' Each lookup overwrites the shared glbParametro, locContador and locMunicipio, so every match
' must be read before the next scan starts. Unmatched places and bad data are logged as "Aviso" or
' "Erro" lines to file number 2.
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrConversaoDados
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Returns False without running the UPDATE when the blood type or Rh factor is invalid, and
    ''' sets locErro in that case. Returns False with locErro unset when one of the statements
    ''' fails. Returns True once the update, and any history insert, have gone through.
    ''' </summary>
    Private Function AlteraPessoa() As Boolean
        ' A Boolean starts False, so the history row is written only when the date checks further
        ' down set this to True.
        Dim UpdateHistorico As Boolean
        Dim DtAdm, DtDem As String
        DtAdm = ""
        DtDem = ""

        ' loccdPais, loccdUf and locCdMunic keep the residence codes after the method returns.
        ' They stay 0 when the residence lookup fails or the method exits early.
        locErro = False
        loccdPais = 0
        loccdUf = 0
        locCdMunic = 0

        glbSQL = "UPDATE Pessoa SET "

        ' Offsets are 1-based: (2117, 15) reads characters 2117 through 2131. Text columns are
        ' wrapped in double quotes after passing through supDuplicaAspas.
        glbSQL = glbSQL & " dsApelido =""" & supDuplicaAspas(TrataNulo(Mid$(locLinha, 2117, 15), "S")) & """"

        glbSQL = glbSQL & ", TpSexo =""" & supDuplicaAspas(Mid$(locLinha, 110, 1)) & """"

        glbSQL = glbSQL & ", CdRacaCor =""" & supDuplicaAspas(TrataNulo(Mid$(locLinha, 1440, 1), "S")) & """"

        glbSQL = glbSQL & ", DsComplLogradouro =""" & supDuplicaAspas(TrataCampoNulo(Mid$(locLinha, 2006, 50), "S")) & """"

        ' The 8 characters at 119 are laid into the mask 00/00/0000, parsed with DateValue and
        ' written back as mm/dd/yyyy between # delimiters. For example 15031980 gives 15/03/1980,
        ' which is written as #03/15/1980#.
        glbSQL = glbSQL & ", DtNascimento =#" & Format6(DateValue(Format6(Mid$(locLinha, 119, 8), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"

        ' When the 10-character work card number at 3067 is filled, it is used padded to 7 digits,
        ' together with the series at 1477. Otherwise the 6-character number at 161 and the
        ' 4-character series at 167 are used.
        If Trim(Mid$(locLinha, 3067, 10)) <> "" Then

            glbSQL = glbSQL & ", NrCarteiraProf =""" & supDuplicaAspas(Format6(Mid$(locLinha, 3067, 10), "0000000", 0, 0)) & """"

            glbSQL = glbSQL & ", NrSerieCarteiraProf =""" & supDuplicaAspas(Mid$(locLinha, 1477, 5)) & """"
        Else
            glbSQL = glbSQL & ", NrCarteiraProf =""" & supDuplicaAspas(Format6(Mid$(locLinha, 161, 6), "000000", 0, 0)) & """"

            glbSQL = glbSQL & ", NrSerieCarteiraProf =""" & supDuplicaAspas(Mid$(locLinha, 167, 4)) & """"
        End If

        ' Date columns built with TrataCampoNulo and "D" are appended with no quotes added here.
        glbSQL = glbSQL & ", DtExpedicaoCartProf =" & TrataCampoNulo(Mid$(locLinha, 2140, 8), "D")

        'Procura o municio

        If Trim(Mid$(locLinha, 2329, 30)) <> "" Then

            ' The country text is lowercased and trimmed so that it compares directly with the
            ' lowercased campo1 of each ArrayUF row.
            glbParametro = LCase(Trim(Mid(locLinha, 2329, 30)))

            If Trim(glbParametro) = "" Then
                glbParametro = "brasil"
            End If

            locMunicipio = False

            ' The scan stops at the first row whose campo1 matches the country and whose campo2
            ' matches the two-letter state at 2409. locContador is left on that row so the lines
            ' below can read its campo3.
            For locContador = 1 To UBound6(ArrayUF, 1)
                If LCase(Trim(ArrayUF(locContador).campo1.Value)) = glbParametro And LCase(Trim(ArrayUF(locContador).campo2.Value)) = LCase(Trim(Mid(locLinha, 2409, 2))) Then
                    locMunicipio = True
                    Exit For
                End If
            Next

            If locMunicipio = True Then
                glbSQL = glbSQL & ", SgEstadoCarteira =""" & supDuplicaAspas(Mid$(locLinha, 2409, 2)) & """"
                glbSQL = glbSQL & ", cdPaisCarteira =" & supConverteNumeroFormatoAmericano(ArrayUF(locContador).campo3)
            Else
                ' The warning identifies the record by characters 1-7 and 23-24 of the line. The
                ' update still goes ahead, with a blank state and country 0 for the work card.
                FilePrintLine6(2, "Aviso - Matr. = " & Mid$(locLinha, 1, 7) & "/" & Mid$(locLinha, 23, 2) & " Sigla Estado Cart. Prof. não encontrado   UF = " & Mid$(locLinha, 2409, 2) & " País = " & glbParametro)
                glbSQL = glbSQL & ", SgEstadoCarteira =' '"
                glbSQL = glbSQL & ", cdPaisCarteira = 0"
            End If
        Else
            glbSQL = glbSQL & ", SgEstadoCarteira =' '"
            glbSQL = glbSQL & ", cdPaisCarteira = 0  "
        End If

        ' The PIS number is padded to 11 digits before being written as an unquoted number.
        glbSQL = glbSQL & ", NrPis =" & supConverteNumeroFormatoAmericano(Format6(TrataNulo(Trim(Mid$(locLinha, 173, 11)), "V"), "00000000000", 0, 0))

        glbSQL = glbSQL & ", DtCadastroPisPasep =" & TrataCampoNulo(Mid$(locLinha, 2132, 8), "D")

        glbSQL = glbSQL & ", NrCpf =" & supConverteNumeroFormatoAmericano(Format6(Mid$(locLinha, 184, 11), "00000000000", 0, 0))

        glbSQL = glbSQL & ", CdEstadoCivil =" & Format6(Mid$(locLinha, 200, 2), "00", 0, 0)
        glbSQL = glbSQL & ", CdNacionalidade =" & Format6(Mid$(locLinha, 221, 2), "00", 0, 0)
        glbSQL = glbSQL & ", CdDeficiente =" & TrataNulo(Trim(Mid$(locLinha, 1272, 1)), "V")

        ' A year of arrival of "0000" means no arrival year, so the column is set to null.
        If Mid$(locLinha, 223, 4) <> "0000" Then
            glbSQL = glbSQL & ", DtAnoChegada =" & Format6(Mid$(locLinha, 223, 4), "0000", 0, 0)
        Else
            glbSQL = glbSQL & ", DtAnoChegada = null "
        End If

        If Mid$(locLinha, 1139, 14).Trim <> "" Then
            glbSQL = glbSQL & ", NrIdentidade =""" & supDuplicaAspas(Mid$(locLinha, 1139, 14)) & """"
        Else
            ' An all-blank identity number is stored as a single space instead of the blank
            ' characters from the line.
            glbSQL = glbSQL & ", NrIdentidade =""" & supDuplicaAspas(" ") & """"
        End If

        glbSQL = glbSQL & ", DtExpedicaoIdentidade =" & TrataCampoNulo(Mid$(locLinha, 1998, 8), "D")

        glbSQL = glbSQL & ", NrTituloEleitoral =" & supConverteNumeroFormatoAmericano(TrataCampoNulo(Mid$(locLinha, 3077, 14), "V"))

        glbSQL = glbSQL & ", NrZonaEleitoral =" & supConverteNumeroFormatoAmericano(TrataCampoNulo(Mid$(locLinha, 1722, 3), "V"))

        glbSQL = glbSQL & ", NrSecaoEleitoral =" & supConverteNumeroFormatoAmericano(TrataCampoNulo(Mid$(locLinha, 1725, 4), "V"))

        glbSQL = glbSQL & ", NrCarteiraReservista =""" & supDuplicaAspas(TrataCampoNulo(Mid$(locLinha, 3052, 15), "S")) & """"

        glbSQL = glbSQL & ", CategoriaReservista =""" & supDuplicaAspas(TrataCampoNulo(Mid$(locLinha, 1961, 20), "S")) & """"


        glbSQL = glbSQL & ", NrCarteiraHabilitacao =" & supConverteNumeroFormatoAmericano(TrataCampoNulo(Mid$(locLinha, 1742, 15), "V"))

        glbSQL = glbSQL & ", DtValidadeHabilitacao =" & TrataCampoNulo(Mid$(locLinha, 1762, 8), "D")

        glbSQL = glbSQL & ", NmPai =""" & supDuplicaAspas(TrataCampoNulo(Mid$(locLinha, 1610, 50), "S")) & """"

        glbSQL = glbSQL & ", NmMae =""" & supDuplicaAspas(TrataCampoNulo(Mid$(locLinha, 1660, 50), "S")) & """"

        ' Birth place is only looked up when the city name at 1865 is filled. The country at 1917
        ' falls back to "brasil" when blank, and both sides are lowercased before comparing
        ' against campo6.
        If Trim(Mid$(locLinha, 1865, 50)) <> "" Then

            locMunicipio = False

            glbParametro = Mid(locLinha, 1917, 30)

            If Trim(glbParametro) = "" Then
                glbParametro = "brasil"
            End If

            For locContador = 1 To UBound6(ArrayMunicipioWork, 1)
                ' A row of ArrayMunicipioWork matches only when city name (campo1), state (campo2)
                ' and country (campo6) all agree.
                If LCase(Trim(ArrayMunicipioWork(locContador).campo1.Value)) = LCase(Trim(Mid(locLinha, 1865, 50))) And LCase(Trim(ArrayMunicipioWork(locContador).campo2.Value)) = LCase(Trim(Mid(locLinha, 1915, 2))) And LCase(Trim(ArrayMunicipioWork(locContador).campo6)) = LCase(Trim(glbParametro)) Then
                    locMunicipio = True
                    Exit For
                End If
            Next

            If locMunicipio Then
                ' From the matched row, campo5 is written as the city code, campo2 as the state
                ' and campo3 as the country code.
                glbSQL = glbSQL & ", CdCidadeNascimento =" & ArrayMunicipioWork(locContador).campo5
                glbSQL = glbSQL & ", SgEstadoNascimento =""" & supDuplicaAspas(ArrayMunicipioWork(locContador).campo2.Value) & """"
                glbSQL = glbSQL & ", cdPaisNascimento =" & supConverteNumeroFormatoAmericano(ArrayMunicipioWork(locContador).campo3)

            Else
                ' On a miss, a warning naming city, state and country is logged, and the three
                ' birth columns are zeroed or blanked.
                FilePrintLine6(2, "Aviso - Matr. = " & Mid$(locLinha, 1, 7) & "/" & Mid$(locLinha, 23, 2) & " Cidade Nascimento não encontrada   UF = " & Mid$(locLinha, 1915, 2) & " País = " & glbParametro & " Cidade = " & Mid$(locLinha, 1865, 50))
                glbSQL = glbSQL & ", CdCidadeNascimento =0"
                glbSQL = glbSQL & ", SgEstadoNascimento = ' '"
                glbSQL = glbSQL & ", cdPaisNascimento = 0"
            End If
        Else
            glbSQL = glbSQL & ", CdCidadeNascimento =0"
            glbSQL = glbSQL & ", SgEstadoNascimento =' '"
            glbSQL = glbSQL & ", cdPaisNascimento =0"
        End If

        glbSQL = glbSQL & ", NmOrgaoIdentidade =""" & supDuplicaAspas(TrataCampoNulo(Mid$(locLinha, 1981, 15), "S")) & """"

        ' The identity issuing state is resolved the same way as the work card state. It uses the
        ' country at 2299 and the state at 1996.
        If Trim(Mid$(locLinha, 2299, 30)) <> "" Then


            locMunicipio = False
            glbParametro = LCase(Trim(Mid(locLinha, 2299, 30)))

            If Trim(glbParametro) = "" Then
                glbParametro = "brasil"
            End If

            locMunicipio = False

            For locContador = 1 To UBound6(ArrayUF, 1)
                If LCase(Trim(ArrayUF(locContador).campo1.Value)) = glbParametro And LCase(Trim(ArrayUF(locContador).campo2.Value)) = LCase(Trim(Mid(locLinha, 1996, 2))) Then
                    locMunicipio = True
                    Exit For
                End If
            Next

            If locMunicipio = True Then
                glbSQL = glbSQL & ", SgEstadoIdentidade =""" & supDuplicaAspas(Mid$(locLinha, 1996, 2)) & """"
                glbSQL = glbSQL & ", cdPaisIdentidade =" & supConverteNumeroFormatoAmericano(ArrayUF(locContador).campo3)
            Else
                FilePrintLine6(2, "Aviso - Matr. = " & Mid$(locLinha, 1, 7) & "/" & Mid$(locLinha, 23, 2) & " Sigla Estado Identidade não encontrado   UF = " & Mid$(locLinha, 1996, 2) & " País = " & glbParametro)
                glbSQL = glbSQL & ", SgEstadoIdentidade =' '"
                glbSQL = glbSQL & ", cdPaisIdentidade =0"
            End If
        Else
            glbSQL = glbSQL & ", SgEstadoIdentidade =' '"
            glbSQL = glbSQL & ", cdPaisIdentidade = 0 "
        End If

        glbSQL = glbSQL & ", NrIdentidadeEstrangeiro =""" & supDuplicaAspas(TrataCampoNulo(Mid$(locLinha, 1771, 12), "S")) & """"
        glbSQL = glbSQL & ", DtValidadeIdentEstrang =" & TrataCampoNulo(Mid$(locLinha, 1783, 8), "D")

        glbSQL = glbSQL & ", TpVistoEstrangeiro =""" & supDuplicaAspas(TrataCampoNulo(Mid$(locLinha, 1770, 1), "S")) & """"
        glbSQL = glbSQL & ", NrCartProfEstrangeiro =""" & supDuplicaAspas(TrataCampoNulo(Mid$(locLinha, 1791, 12), "S")) & """"
        glbSQL = glbSQL & ", NrSerieCartProfEstrang =""" & supDuplicaAspas(TrataCampoNulo(Mid$(locLinha, 1803, 4), "S")) & """"

        glbSQL = glbSQL & ", DtExpedCartProfEstrang =" & TrataCampoNulo(Mid$(locLinha, 1807, 8), "D")
        glbSQL = glbSQL & ", DtValidadeCartProfEstrang =" & TrataCampoNulo(Mid$(locLinha, 2261, 8), "D")

        glbSQL = glbSQL & ", NrFone =""" & supDuplicaAspas(TrataCampoNulo(Mid$(locLinha, 1733, 9), "S")) & """"

        glbSQL = glbSQL & ", NrDDD =""" & supDuplicaAspas(TrataCampoNulo(Mid$(locLinha, 1729, 4), "S")) & """"

        glbSQL = glbSQL & ", Email =""" & supDuplicaAspas(TrataCampoNulo(Mid$(locLinha, 1815, 50), "S")) & """"

        ' Residence is always looked up, even when its fields are blank. The country at 2269
        ' defaults to "brasil" when blank, so records without a country match rows whose campo6 is
        ' "brasil".
        locMunicipio = False

        glbParametro = Mid(locLinha, 2269, 30)

        If Trim(glbParametro) = "" Then
            glbParametro = "brasil"
        End If

        For locContador = 1 To UBound6(ArrayMunicipio, 1)

            ' The 15-character city at 93 is used when filled; otherwise the 50-character
            ' residence city at 2613 is used. The state always comes from 108. The choice is the
            ' same on every pass of the loop.
            If Trim(Mid$(locLinha, 93, 15)) <> "" Then
                If LCase(Trim(ArrayMunicipio(locContador).campo1.Value)) = LCase(Trim(Mid(locLinha, 93, 15))) And LCase(Trim(ArrayMunicipio(locContador).campo2.Value)) = LCase(Trim(Mid(locLinha, 108, 2))) And LCase(Trim(ArrayMunicipio(locContador).campo6)) = LCase(Trim(glbParametro)) Then
                    locMunicipio = True
                    Exit For
                End If
            Else
                '' RESIDENCIA
                If LCase(Trim(ArrayMunicipio(locContador).campo1.Value)) = LCase(Trim(Mid(locLinha, 2613, 50))) And LCase(Trim(ArrayMunicipio(locContador).campo2.Value)) = LCase(Trim(Mid(locLinha, 108, 2))) And LCase(Trim(ArrayMunicipio(locContador).campo6)) = LCase(Trim(glbParametro)) Then
                    locMunicipio = True
                    Exit For
                End If
            End If
        Next

        ' A matched row whose campo3 is 0 or less is handled like a miss, and all three residence
        ' codes become 0.
        If locMunicipio And ArrayMunicipio(locContador).campo3 > 0 Then
            glbSQL = glbSQL & ", CdPais =" & supConverteNumeroFormatoAmericano(ArrayMunicipio(locContador).campo3)
            glbSQL = glbSQL & ", cdUf =" & ArrayMunicipio(locContador).campo4
            glbSQL = glbSQL & ", cdMunicipio =" & ArrayMunicipio(locContador).campo5

            ' These copies are what the class keeps after the method returns.
            loccdPais = ArrayMunicipio(locContador).campo3
            loccdUf = ArrayMunicipio(locContador).campo4
            locCdMunic = ArrayMunicipio(locContador).campo5
        Else
            If Trim(Mid$(locLinha, 93, 15)) <> "" Then
                ' The warning names whichever of the two city fields was used for the search.
                FilePrintLine6(2, "Aviso - Matr. = " & Mid$(locLinha, 1, 7) & "/" & Mid$(locLinha, 23, 2) & " Município não encontrado  " & Mid$(locLinha, 93, 15) & " UF = " & Mid$(locLinha, 108, 2))

            Else
                FilePrintLine6(2, "Aviso - Matr. = " & Mid$(locLinha, 1, 7) & "/" & Mid$(locLinha, 23, 2) & " Município não encontrado  " & Mid$(locLinha, 2613, 50) & " UF = " & Mid$(locLinha, 108, 2))

            End If
            glbSQL = glbSQL & ", CdPais =0"
            glbSQL = glbSQL & ", cdUf =0"
            glbSQL = glbSQL & ", cdMunicipio =0"

            loccdPais = 0
            loccdUf = 0
            locCdMunic = 0

        End If

        glbSQL = glbSQL & ", NrEndereco =" & supConverteNumeroFormatoAmericano(TrataCampoNulo(Mid$(locLinha, 2056, 8), "V"))
        glbSQL = glbSQL & ", dsCategoriaHabilitacao =""" & supDuplicaAspas(TrataCampoNulo(Mid$(locLinha, 1757, 5), "S")) & """"

        glbSQL = glbSQL & ", nrCelular =""" & supDuplicaAspas(TrataNulo(Mid$(locLinha, 2148, 15), "S")) & """"

        ' The blood type at 2114 may be blank or exactly A, B, O or AB once trimmed. Anything else
        ' is logged as an error and stops the method before any SQL runs.
        If Trim(Mid$(locLinha, 2114, 2)) <> "" Then
            If Trim(Mid$(locLinha, 2114, 2)) <> "A" And
                Trim(Mid$(locLinha, 2114, 2)) <> "B" And
                Trim(Mid$(locLinha, 2114, 2)) <> "O" And
                Trim(Mid$(locLinha, 2114, 2)) <> "AB" Then
                FilePrintLine6(2, "Erro - Matr. = " & Mid$(locLinha, 1, 7) & "/" & Mid$(locLinha, 23, 2) & " Tipo Sanguíneo Inválido = " & Mid$(locLinha, 2114, 2))
                ' glbSQL is left holding the partial UPDATE text when the method exits here.
                AlteraPessoa = False
                locErro = True
                Exit Function
            End If
        End If
        glbSQL = glbSQL & ", TipoSanguineo =""" & supDuplicaAspas(TrataNulo(Mid$(locLinha, 2114, 2), "S")) & """"
        ' The Rh factor at 2116 may only be blank, P or N. Any other value is rejected the same
        ' way as the blood type.
        If Trim(Mid$(locLinha, 2116, 1)) <> "" Then
            If Trim(Mid$(locLinha, 2116, 1)) <> "P" And
                Trim(Mid$(locLinha, 2116, 1)) <> "N" Then
                FilePrintLine6(2, "Erro - Matr. = " & Mid$(locLinha, 1, 7) & "/" & Mid$(locLinha, 23, 2) & " Fator RH Inválido = " & Mid$(locLinha, 2116, 1))
                AlteraPessoa = False
                locErro = True
                Exit Function
            End If

        End If
        glbSQL = glbSQL & ", FatorRh= """ & supDuplicaAspas(TrataNulo(Mid$(locLinha, 2116, 1), "S")) & """"


        glbSQL = glbSQL & ", EmailPessoal =""" & supDuplicaAspas(TrataCampoNulo(Mid$(locLinha, 2411, 50), "S")) & """"

        '' muncpio onde votou
        If Trim(Mid$(locLinha, 2549, 30)) <> "" Then


            locMunicipio = False

            ' The voting city is resolved only when the country at 2549 is filled. It matches the
            ' 40-character city at 2461 and the state at 2579 against ArrayMunicipio, and a miss
            ' writes 0 without logging a warning.
            glbParametro = LCase(Trim(Mid(locLinha, 2549, 30)))

            If Trim(glbParametro) = "" Then
                glbParametro = "brasil"
            End If

            For locContador = 1 To UBound6(ArrayMunicipio, 1)
                If LCase(Trim(ArrayMunicipio(locContador).campo1.Value)) = LCase(Trim(Mid(locLinha, 2461, 40))) And LCase(Trim(ArrayMunicipio(locContador).campo2.Value)) = LCase(Trim(Mid(locLinha, 2579, 2))) And LCase(Trim(ArrayMunicipio(locContador).campo6)) = LCase(Trim(glbParametro)) Then
                    locMunicipio = True
                    Exit For
                End If
            Next

            If locMunicipio Then
                glbSQL = glbSQL & ", CdCidadeEleitoral =" & ArrayMunicipio(locContador).campo5
            Else
                glbSQL = glbSQL & ", CdCidadeEleitoral = 0  "
            End If
        Else
            glbSQL = glbSQL & ", CdCidadeEleitoral = 0  "
        End If


        glbSQL = glbSQL & ", NrSerieCartReservista= """ & supDuplicaAspas(TrataNulo(Mid$(locLinha, 2501, 7), "S")) & """"
        glbSQL = glbSQL & ", inCertidao = "

        ' The certificate flag at 2548 becomes -1 for "S" and 0 for any other character, including
        ' blank.
        If Mid$(locLinha, 2548, 1) = "S" Then
            glbItemSelect = "-1"
        Else
            glbItemSelect = "0"
        End If

        glbSQL = glbSQL & glbItemSelect

        ' The voter card country and state codes come from ArrayUF. This uses the same country
        ' (2549) and state (2579) as the voting city, with campo3 as the country code and campo4
        ' as the state code.
        If Trim(Mid$(locLinha, 2549, 30)) <> "" Then
            locMunicipio = False

            glbParametro = LCase(Trim(Mid(locLinha, 2549, 30)))

            If Trim(glbParametro) = "" Then
                glbParametro = "brasil"
            End If

            locMunicipio = False

            For locContador = 1 To UBound6(ArrayUF, 1)
                If LCase(Trim(ArrayUF(locContador).campo1.Value)) = glbParametro And LCase(Trim(ArrayUF(locContador).campo2.Value)) = LCase(Trim(Mid(locLinha, 2579, 2))) Then
                    locMunicipio = True
                    Exit For
                End If
            Next

            If locMunicipio = True Then

                glbSQL = glbSQL & ", cdPaisCartEleitor =" & supConverteNumeroFormatoAmericano(ArrayUF(locContador).campo3)
                glbSQL = glbSQL & ", cdUFCartEleitor =" & ArrayUF(locContador).campo4

            Else
                glbSQL = glbSQL & ", cdPaisCartEleitor = 0"
                glbSQL = glbSQL & ", cdUFCartEleitor = 0"

            End If
        Else
            glbSQL = glbSQL & ", cdPaisCartEleitor = 0"
            glbSQL = glbSQL & ", cdUFCartEleitor = 0"

        End If


        ' The reservist card country and state use the country at 2581 and the state at 2611. A
        ' miss writes zeros without a warning.
        If Trim(Mid$(locLinha, 2581, 30)) <> "" Then
            locMunicipio = False

            glbParametro = LCase(Trim(Mid(locLinha, 2581, 30)))

            If Trim(glbParametro) = "" Then
                glbParametro = "brasil"
            End If

            locMunicipio = False

            For locContador = 1 To UBound6(ArrayUF, 1)
                If LCase(Trim(ArrayUF(locContador).campo1.Value)) = glbParametro And LCase(Trim(ArrayUF(locContador).campo2.Value)) = LCase(Trim(Mid(locLinha, 2611, 2))) Then
                    locMunicipio = True
                    Exit For
                End If
            Next

            If locMunicipio = True Then
                glbSQL = glbSQL & ", cdPaisCartReservista =" & supConverteNumeroFormatoAmericano(ArrayUF(locContador).campo3)
                glbSQL = glbSQL & ", cdUFCartReservista =" & ArrayUF(locContador).campo4

            Else
                glbSQL = glbSQL & ", cdPaisCartReservista = 0"
                glbSQL = glbSQL & ", cdUFCartReservista = 0"
            End If
        Else
            glbSQL = glbSQL & ", cdPaisCartReservista = 0"
            glbSQL = glbSQL & ", cdUFCartReservista = 0"
        End If


        ' The reservist card city is gated on the same country field at 2581. It matches the
        ' 40-character city at 2508 against ArrayMunicipio.
        If Trim(Mid$(locLinha, 2581, 30)) <> "" Then
            locMunicipio = False

            glbParametro = LCase(Trim(Mid(locLinha, 2581, 30)))

            If Trim(glbParametro) = "" Then
                glbParametro = "brasil"
            End If

            locMunicipio = False

            For locContador = 1 To UBound6(ArrayMunicipio, 1)
                If LCase(Trim(ArrayMunicipio(locContador).campo1.Value)) = LCase(Trim(Mid(locLinha, 2508, 40))) And LCase(Trim(ArrayMunicipio(locContador).campo2.Value)) = LCase(Trim(Mid(locLinha, 2611, 2))) And LCase(Trim(ArrayMunicipio(locContador).campo6)) = LCase(Trim(glbParametro)) Then
                    locMunicipio = True
                    Exit For
                End If
            Next

            If locMunicipio = True Then
                glbSQL = glbSQL & ", cdCidadeCartReservista =" & ArrayMunicipio(locContador).campo5
            Else
                glbSQL = glbSQL & ", cdCidadeCartReservista = 0  "
            End If
        Else
            glbSQL = glbSQL & ", cdCidadeCartReservista = 0  "
        End If


        glbSQL = glbSQL & " WHERE "
        ' Loccdpessoa is concatenated into the WHERE clause as it stands, so it must be set to the
        ' target person before this method is called.
        glbSQL = glbSQL & "CdPessoa = " & Loccdpessoa

        If locErro Then
            Exit Function
        End If

        ' The assembled UPDATE is run with SNExecute. A failure returns False before any history
        ' is touched.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SNExecute, glbPlataforma) Then
            AlteraPessoa = False
            Exit Function
        End If

        ' "null" marks a prior date that was absent or invalid. The checks below rely on comparing
        ' against this text.
        DtAdm = "null"
        DtDem = "null"

        ' The 6 characters at 376 get the prefix "01" to form the first day of the month. For
        ' example 031995 becomes 01031995, which is read through the mask as 01/03/1995. Both
        ' "000000" and blanks are skipped.
        If Mid$(locLinha, 376, 6) <> "000000" And Trim(Mid$(locLinha, 376, 6)) <> "" Then
            If IsDate6(Format6("01" & Mid$(locLinha, 376, 6), "00/00/0000", 0, 0)) = False Then
                FilePrintLine6(2, "Aviso - Matr. = " & Mid$(locLinha, 1, 7) & "/" & Mid$(locLinha, 23, 2) & " Data de Admissão Anterior Inválida " & Mid$(locLinha, 376, 6))
            Else
                DtAdm = Format6("01" & Mid$(locLinha, 376, 6), "00/00/0000", 0, 0)
            End If
        End If

        ' The prior dismissal date at 382 follows the same rule, and an invalid value only
        ' produces a warning.
        If Mid$(locLinha, 382, 6) <> "000000" And Trim(Mid$(locLinha, 382, 6)) <> "" Then
            If IsDate6(Format6("01" & Mid$(locLinha, 382, 6), "00/00/0000", 0, 0)) = False Then
                FilePrintLine6(2, "Aviso - Matr. = " & Mid$(locLinha, 1, 7) & "/" & Mid$(locLinha, 23, 2) & " Data de Demissão Anterior Inválida " & Mid$(locLinha, 382, 6))
            Else
                DtDem = Format6("01" & Mid$(locLinha, 382, 6), "00/00/0000", 0, 0)
            End If
        End If

        ' When only one of the two dates was usable, the missing one is reported and no history
        ' row is written. When neither was usable, UpdateHistorico keeps its False default.
        If DtAdm <> "null" Or DtDem <> "null" Then

            UpdateHistorico = True

            If IsDate6(DtAdm) = False Then
                FilePrintLine6(2, "Aviso - Matr. = " & Mid$(locLinha, 1, 7) & "/" & Mid$(locLinha, 23, 2) & " Data de Admissão Anterior não Informada " & Mid$(locLinha, 376, 6))
                UpdateHistorico = False

            End If

            If IsDate6(DtDem) = False Then
                FilePrintLine6(2, "Aviso - Matr. = " & Mid$(locLinha, 1, 7) & "/" & Mid$(locLinha, 23, 2) & " Data de Demissão Anterior não Informada " & Mid$(locLinha, 382, 6))
                UpdateHistorico = False
            End If

        End If

        If UpdateHistorico = True Then

            ' This looks for an existing history row with the same person and the same start date.
            ' Running the import twice therefore does not add a second row for the same period.
            glbSQL = " Select * from HistoricoTempoServico "
            glbSQL = glbSQL & " where cdPessoa = " & Loccdpessoa
            glbSQL = glbSQL & " AND dtDe = #" & Format6(DateValue(Format6("01" & Mid$(locLinha, 376, 6), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SNForwardOnly, glbPlataforma, snpWk) Then
                AlteraPessoa = False
                Exit Function
            End If

            ' The row is inserted only when the query returned nothing. An existing row is left
            ' unchanged.
            If snpWk.EOF Then
                glbSQL = "INSERT INTO HistoricoTempoServico ("
                glbSQL = glbSQL & "cdPessoa, "
                glbSQL = glbSQL & "dtDe, "
                glbSQL = glbSQL & "nrSequencia, "
                glbSQL = glbSQL & "dtAte, "
                glbSQL = glbSQL & "CdMatricula, "
                glbSQL = glbSQL & "sqContrato, "
                glbSQL = glbSQL & "CdVinculoEmpregaticio, "
                glbSQL = glbSQL & "nmCargo, "
                glbSQL = glbSQL & "nmEmpresa, "
                glbSQL = glbSQL & "cdTipoEmpresa, "
                glbSQL = glbSQL & "tpMovimento) "
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(Loccdpessoa)
                glbSQL = glbSQL & ", #" & Format6(DateValue(Format6("01" & Mid$(locLinha, 376, 6), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
                ' The sequence number is 0, as are CdMatricula and sqContrato after the end date.
                ' The empregatício code comes from locCdVinculoEmpregaticio.
                glbSQL = glbSQL & ", " & 0
                glbSQL = glbSQL & ", #" & Format6(DateValue(Format6("01" & Mid$(locLinha, 382, 6), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ", " & 0
                glbSQL = glbSQL & ", " & 0
                glbSQL = glbSQL & ", " & locCdVinculoEmpregaticio
                glbSQL = glbSQL & ", ' '"
                glbSQL = glbSQL & ", ' '"
                glbSQL = glbSQL & ", 0"
                glbSQL = glbSQL & ", 2"    ' Importação
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SNExecute, glbPlataforma) Then
                    AlteraPessoa = False
                    Exit Function
                End If

            End If

            ' The recordset opened for the duplicate check is closed whether or not a row was
            ' inserted.
            snpWk.Close()

        End If

        ' Success is reported only once the update and the optional history step have both
        ' completed.
        AlteraPessoa = True

    End Function


End Class
