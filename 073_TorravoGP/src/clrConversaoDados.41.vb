' Turns one fixed-width input record, held in locLinha, into database rows. IncluiPessoa cuts
' fields out by character position with Mid, cleans them with TrataNulo, TrataCampoNulo,
' supDuplicaAspas and Format6, and builds an INSERT INTO Pessoa statement in glbSQL. Country,
' state and city texts become codes through linear searches of the shared ArrayUF, ArrayMunicipio
' and ArrayMunicipioWork tables; a miss is logged as a warning to file number 2 and neutral values
' go into the statement. An invalid visa type, blood type or Rh factor is logged as an error and
' stops the record before anything runs. After the Pessoa insert succeeds, a HistoricoTempoServico
' row is added when the record has both a valid previous admission month and a valid previous
' dismissal month.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrConversaoDados
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Returns True only when the Pessoa insert succeeds and, where it applies, the history insert
    ''' succeeds too. Every other path leaves the result False. Loccdpessoa, locClone and
    ''' locCdVinculoEmpregaticio are read here but not set. The values must be appended in exactly
    ''' the order of the column list, so every branch below adds the same number of values as its
    ''' alternative. If one branch adds a value and its sibling does not, every later column shifts
    ''' or the statement fails.
    ''' </summary>
    Private Function IncluiPessoa() As Boolean


        ' These hold either the literal text "null" or a "dd/mm/yyyy" string built from the
        ' record. The history insert later checks them with IsDate6, and "null" is never a date.
        Dim locDtAdmissaoAnterior As String = ""
        Dim locDtDemissaoAnterior As String = ""
        ' This becomes True only when at least one previous-employment date is present and both
        ' previous-employment dates turn out valid.
        Dim locTemDataAdmTransf As Boolean = False

        ' These class-level fields are reset for every record. A record rejected before the
        ' address lookup therefore leaves zeros, and never the codes resolved for the previous
        ' record.
        locErro = False
        loccdPais = 0
        loccdUf = 0
        locCdMunic = 0


        ' The column list is fixed. The VALUES section must supply one value per column, in this
        ' same order.
        glbSQL = "INSERT INTO Pessoa ("
        glbSQL = glbSQL & "cdPessoa, "
        glbSQL = glbSQL & "nmFuncionario, "
        glbSQL = glbSQL & "nmPessoa, "
        glbSQL = glbSQL & "dsApelido, "
        glbSQL = glbSQL & "cdClone,"
        glbSQL = glbSQL & "TpSexo, "
        glbSQL = glbSQL & "CdRacaCor, "
        glbSQL = glbSQL & "CdLogradouro, "
        glbSQL = glbSQL & "NrSegmento, "
        glbSQL = glbSQL & "DsComplLogradouro, "
        glbSQL = glbSQL & "DtNascimento, "
        glbSQL = glbSQL & "NrCarteiraProf, "
        glbSQL = glbSQL & "NrSerieCarteiraProf, "
        glbSQL = glbSQL & "DtExpedicaoCartProf,"
        glbSQL = glbSQL & "SgEstadoCarteira, "
        glbSQL = glbSQL & "cdPaisCarteira, "
        glbSQL = glbSQL & "NrPis, "
        glbSQL = glbSQL & "DtCadastroPisPasep, "
        glbSQL = glbSQL & "NrCpf, "
        glbSQL = glbSQL & "CdEstadoCivil, "
        glbSQL = glbSQL & "CdNacionalidade, "
        glbSQL = glbSQL & "CdDeficiente, "
        glbSQL = glbSQL & "DtAnoChegada, "
        glbSQL = glbSQL & "NrIdentidade, "
        glbSQL = glbSQL & "DtExpedicaoIdentidade,"
        glbSQL = glbSQL & "NrTituloEleitoral, "
        glbSQL = glbSQL & "NrZonaEleitoral, "
        glbSQL = glbSQL & "NrSecaoEleitoral, "
        glbSQL = glbSQL & "NrCarteiraReservista, "
        glbSQL = glbSQL & "CategoriaReservista, "
        glbSQL = glbSQL & "NrCarteiraHabilitacao, "
        glbSQL = glbSQL & "DtValidadeHabilitacao, "
        glbSQL = glbSQL & "NmPai, "
        glbSQL = glbSQL & "NmMae, "
        glbSQL = glbSQL & "CdCidadeNascimento, "
        glbSQL = glbSQL & "SgEstadoNascimento, "
        glbSQL = glbSQL & "cdPaisNascimento, "
        glbSQL = glbSQL & "NmOrgaoIdentidade, "
        glbSQL = glbSQL & "SgEstadoIdentidade, "
        glbSQL = glbSQL & "cdPaisIdentidade, "
        glbSQL = glbSQL & "NrIdentidadeEstrangeiro, "
        glbSQL = glbSQL & "DtValidadeIdentEstrang,"
        glbSQL = glbSQL & "TpVistoEstrangeiro, "
        glbSQL = glbSQL & "NrCartProfEstrangeiro, "
        glbSQL = glbSQL & "NrSerieCartProfEstrang, "
        glbSQL = glbSQL & "DtExpedCartProfEstrang,"
        glbSQL = glbSQL & "DtValidadeCartProfEstrang,"
        glbSQL = glbSQL & "NrFone, "
        glbSQL = glbSQL & "NrDDD, "
        glbSQL = glbSQL & "Email, "
        glbSQL = glbSQL & "CdPais, "
        glbSQL = glbSQL & "cdUf, "
        glbSQL = glbSQL & "cdMunicipio, "
        glbSQL = glbSQL & "NrEndereco, "
        glbSQL = glbSQL & "dsCategoriaHabilitacao,"
        glbSQL = glbSQL & "nrCelular,"
        glbSQL = glbSQL & "TipoSanguineo,"
        glbSQL = glbSQL & "FatorRh,"
        glbSQL = glbSQL & "InDependente,"
        glbSQL = glbSQL & "cdTipoDeficiencia,"
        glbSQL = glbSQL & "nrCI,"
        glbSQL = glbSQL & "DtObito,"
        glbSQL = glbSQL & "nmCartorio,"
        glbSQL = glbSQL & "nrRegistro,"
        glbSQL = glbSQL & "nrLivro,"
        glbSQL = glbSQL & "nrFolha,"
        glbSQL = glbSQL & "dtRegistro,"
        glbSQL = glbSQL & "EmailPessoal,"
        glbSQL = glbSQL & "cdCidadeEleitoral,"
        glbSQL = glbSQL & "nrSerieCartReservista,"
        glbSQL = glbSQL & "cdPaisCartEleitor,"
        glbSQL = glbSQL & "cdUFCartEleitor,"
        glbSQL = glbSQL & "inCertidao,"
        glbSQL = glbSQL & "cdPaisCartReservista,"
        glbSQL = glbSQL & "cdUFCartReservista,"
        glbSQL = glbSQL & "cdCidadeCartReservista,"
        glbSQL = glbSQL & "dsOrgaoEmissoCartReserv"
        glbSQL = glbSQL & ")"
        glbSQL = glbSQL & "VALUES ("
        ' The person code is written as a number in invariant format, not quoted.
        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(Loccdpessoa)
        ' nmFuncionario and nmPessoa both come from the same 70-character name field at position
        ' 2932. The first is shortened by AbreviaNomes to fit 30 characters; the second keeps the
        ' full text.
        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Converte_TextoC(AbreviaNomes(Mid(locLinha, 2932, 70), 30))) & Chr(34)
        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Converte_TextoC(Mid(locLinha, 2932, 70))) & Chr(34)
        ' Text values are wrapped in double quotes (Chr(34)), and supDuplicaAspas doubles any
        ' quote inside them so the literal cannot end early.
        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(TrataNulo((Mid(locLinha, 2117, 15)), "S")) & Chr(34)
        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(locClone) & Chr(34)
        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Mid(locLinha, 110, 1)) & Chr(34)
        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(TrataNulo((Mid(locLinha, 1440, 1)), "S")) & Chr(34)
        ' CdLogradouro and NrSegmento have no source in the record, so both are always 0.
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(TrataCampoNulo(Mid(locLinha, 2006, 50), "S")) & Chr(34)
        ' The birth date is not passed through TrataCampoNulo, so this expects eight digits in
        ' day-month-year order. For example, "25121980" is formatted as "25/12/1980", parsed by
        ' DateValue, and written as #12/25/1980#, the month-first form the # literal uses.
        glbSQL = glbSQL & ", " & "#" & VB6Methods.Format6(DateValue(VB6Methods.Format6(Mid(locLinha, 119, 8), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"

        ' The 10-character field at 3067 takes priority for the work-card number and is padded to
        ' 7 digits, with its series at 1477. If it is blank, the 6-digit number at 161 and the
        ' 4-character series at 167 are used. Both branches add exactly two values.
        If Trim(Mid(locLinha, 3067, 10)) <> "" Then
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(VB6Methods.Format6(Mid(locLinha, 3067, 10), "0000000", 0, 0)) & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Mid(locLinha, 1477, 5)) & Chr(34)
        Else
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(VB6Methods.Format6(Mid(locLinha, 161, 6), "000000", 0, 0)) & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Mid(locLinha, 167, 4)) & Chr(34)
        End If
        ' No # delimiters are added around this date, so TrataCampoNulo with "D" is relied on to
        ' return the whole SQL date value.
        glbSQL = glbSQL & ", " & TrataCampoNulo(Mid(locLinha, 2140, 8), "D")
        ' This resolves the work card's state abbreviation (SgEstadoCarteira) and country code
        ' (cdPaisCarteira). A match needs the lowercased country text at 2329 to equal campo1 and
        ' the UF at 2409 to equal campo2. Because of Exit For, locContador still points at the
        ' matching row after the loop.
        If Trim(Mid(locLinha, 2329, 30)) <> "" Then
            glbParametro = LCase(Trim(Mid(locLinha, 2329, 30)))
            If Trim(glbParametro) = "" Then
                glbParametro = "brasil"
            End If
            locMunicipio = False
            For locContador = 1 To VB6ArrayMethods.UBound6(ArrayUF, 1)
                ' glbParametro was lowercased and trimmed above, so it is compared directly, while
                ' the table side is normalised inline.
                If LCase(Trim(ArrayUF(locContador).campo1.Value)) = glbParametro And
                    LCase(Trim(ArrayUF(locContador).campo2.Value)) = LCase(Trim(Mid(locLinha, 2409, 2))) Then
                    locMunicipio = True
                    Exit For
                End If
            Next

            If locMunicipio Then
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Mid(locLinha, 2409, 2)) & Chr(34)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(ArrayUF(locContador).campo3)
            Else
                ' A missing state is only a warning. The row is still inserted with a blank state
                ' and country 0.
                VB6FileMethods.FilePrintLine6(2, "Aviso - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Sigla Estado Cart. Prof. não encontrado" & " " & "  UF = " & Mid(locLinha, 2409, 2) & " País = " & glbParametro)
                glbSQL = glbSQL & ", " & "' '"
                glbSQL = glbSQL & ", " & 0
            End If
        Else
            ' If no country is given, the same blank state and 0 are written without a lookup or a
            ' warning.
            glbSQL = glbSQL & ", " & "' '"
            glbSQL = glbSQL & ", " & 0
        End If
        ' The PIS number is padded to 11 digits with leading zeros and written unquoted as a
        ' number.
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(VB6Methods.Format6(TrataNulo(Trim(Mid(locLinha, 173, 11)), "V"), "00000000000", 0, 0))
        glbSQL = glbSQL & ", " & TrataCampoNulo(Mid(locLinha, 2132, 8), "D")
        ' The CPF field at 184 is padded to 11 digits and written unquoted. It goes through no
        ' null handling, unlike the PIS value above.
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(VB6Methods.Format6(Mid(locLinha, 184, 11), "00000000000", 0, 0))
        ' Marital status and nationality are written as two-digit unquoted numbers.
        glbSQL = glbSQL & ", " & VB6Methods.Format6(Mid(locLinha, 200, 2), "00", 0, 0)
        glbSQL = glbSQL & ", " & VB6Methods.Format6(Mid(locLinha, 221, 2), "00", 0, 0)
        glbSQL = glbSQL & ", " & TrataNulo(Trim(Mid(locLinha, 1272, 1)), "V")
        ' A year of arrival of "0000" is stored as NULL. Any other four characters, including
        ' spaces, are formatted as a four-digit number.
        If Mid(locLinha, 223, 4) <> "0000" Then
            glbSQL = glbSQL & ", " & VB6Methods.Format6(Mid(locLinha, 223, 4), "0000", 0, 0)
        Else
            glbSQL = glbSQL & ", " & "NULL "
        End If
        ' A blank identity number is stored as a single space rather than an empty string.
        If Mid(locLinha, 1139, 14).Trim() <> "" Then
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Mid(locLinha, 1139, 14)) & Chr(34)
        Else
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(" ") & Chr(34)
        End If
        glbSQL = glbSQL & ", " & TrataCampoNulo(Mid(locLinha, 1998, 8), "D")
        ' Voter title, zone and section are numeric columns, so they are passed through
        ' supConverteNumeroFormatoAmericano and left unquoted.
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(TrataCampoNulo(Mid(locLinha, 3077, 14), "V"))
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(TrataCampoNulo(Mid(locLinha, 1722, 3), "V"))
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(TrataCampoNulo(Mid(locLinha, 1725, 4), "V"))
        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(TrataCampoNulo(Mid(locLinha, 3052, 15), "S")) & Chr(34)
        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(TrataCampoNulo(Mid(locLinha, 1961, 20), "S")) & Chr(34)
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(TrataCampoNulo(Mid(locLinha, 1742, 15), "V"))
        glbSQL = glbSQL & ", " & TrataCampoNulo(Mid(locLinha, 1762, 8), "D")
        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(TrataCampoNulo(Mid(locLinha, 1610, 50), "S")) & Chr(34)
        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(TrataCampoNulo(Mid(locLinha, 1660, 50), "S")) & Chr(34)
        ' This fills CdCidadeNascimento, SgEstadoNascimento and cdPaisNascimento, in that order,
        ' from the matched ArrayMunicipioWork row's campo5, campo2 and campo3. The row must match
        ' the city at 1865, the UF at 1915 and the country at 1917, all compared
        ' case-insensitively.
        If Trim(Mid(locLinha, 1865, 50)) <> "" Then
            locMunicipio = False
            ' The country here comes from a separate field that may be blank, so the "brasil"
            ' default does apply. The value is lowercased only inside the comparison.
            glbParametro = Mid(locLinha, 1917, 30)
            If Trim(glbParametro) = "" Then
                glbParametro = "brasil"
            End If
            For locContador = 1 To VB6ArrayMethods.UBound6(ArrayMunicipioWork, 1)
                If LCase(Trim(ArrayMunicipioWork(locContador).campo1.Value)) = LCase(Trim(Mid(locLinha, 1865, 50))) And
                   LCase(Trim(ArrayMunicipioWork(locContador).campo2.Value)) = LCase(Trim(Mid(locLinha, 1915, 2))) And
                   LCase(Trim(ArrayMunicipioWork(locContador).campo6)) = LCase(Trim(glbParametro)) Then
                    locMunicipio = True
                    Exit For
                End If
            Next
            If locMunicipio Then
                glbSQL = glbSQL & ", " & ArrayMunicipioWork(locContador).campo5
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(ArrayMunicipioWork(locContador).campo2.Value) & Chr(34)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(ArrayMunicipioWork(locContador).campo3)
            Else
                ' When the city is not found, 0, a blank state and 0 are written. This keeps the
                ' three columns aligned with the found case.
                VB6FileMethods.FilePrintLine6(2, "Aviso - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Cidade Nascimento não encontrada" & " " & "  UF = " & Mid(locLinha, 1915, 2) & " País = " & glbParametro & " Cidade = " & Mid(locLinha, 1865, 50))
                glbSQL = glbSQL & ", " & 0
                glbSQL = glbSQL & ", " & "' '"
                glbSQL = glbSQL & ", " & 0
            End If
        Else
            ' With no city name, the same three neutral values are written and nothing is logged.
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & "' '"
            glbSQL = glbSQL & ", " & 0
        End If
        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(TrataCampoNulo(Mid(locLinha, 1981, 15), "S")) & Chr(34)

        ' This fills SgEstadoIdentidade and cdPaisIdentidade. It uses the country at 2299 and the
        ' UF at 1996, with the same ArrayUF matching rule as the work-card state.
        If Trim(Mid(locLinha, 2299, 30)) <> "" Then
            locMunicipio = False
            glbParametro = LCase(Trim(Mid(locLinha, 2299, 30)))
            If Trim(glbParametro) = "" Then
                glbParametro = "brasil"
            End If
            locMunicipio = False
            For locContador = 1 To VB6ArrayMethods.UBound6(ArrayUF, 1)
                If LCase(Trim(ArrayUF(locContador).campo1.Value)) = glbParametro And
                    LCase(Trim(ArrayUF(locContador).campo2.Value)) = LCase(Trim(Mid(locLinha, 1996, 2))) Then
                    locMunicipio = True
                    Exit For
                End If
            Next

            If locMunicipio Then
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Mid(locLinha, 1996, 2)) & Chr(34)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(ArrayUF(locContador).campo3)
            Else
                ' As with the work card, a missing identity state is only a warning and the insert
                ' goes on.
                VB6FileMethods.FilePrintLine6(2, "Aviso - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Sigla Estado Identidade não encontrado" & " " & "  UF = " & Mid(locLinha, 1996, 2) & " País = " & glbParametro)
                glbSQL = glbSQL & ", " & "' '"
                glbSQL = glbSQL & ", " & 0
            End If
        Else
            glbSQL = glbSQL & ", " & "' '"
            glbSQL = glbSQL & ", " & 0
        End If

        ' This is the foreigner's identity number, kept as quoted text.
        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(TrataCampoNulo(Mid(locLinha, 1771, 12), "S")) & Chr(34)
        'Data de validade do R.N.E
        glbSQL = glbSQL & ", " & TrataCampoNulo(Mid(locLinha, 1783, 8), "D")
        ' A visa type must be blank, "P" or "T". Any other value logs an error, marks the record
        ' as failed, and skips building and running the rest of the statement.
        If Trim(Mid(locLinha, 1770, 1)) <> "" AndAlso
           (Trim(Mid(locLinha, 1770, 1)) <> "P" And Trim(Mid(locLinha, 1770, 1)) <> "T") Then
            VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Tipo de Visto Estrangeiro Inválido = " & Mid(locLinha, 1770, 1))
            Incluipessoa = False
            locErro = True
        Else
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(TrataCampoNulo(Mid(locLinha, 1770, 1), "S")) & Chr(34)
            ' Foreign work card number and series are kept as quoted text.
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(TrataCampoNulo(Mid(locLinha, 1791, 12), "S")) & Chr(34)
            'Série da Carteira de Trabalho Estrangeiro
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(TrataCampoNulo(Mid(locLinha, 1803, 4), "S")) & Chr(34)
            'Data de expedição da Carteira de Trabalho Estrangeiro
            glbSQL = glbSQL & ", " & TrataCampoNulo(Mid(locLinha, 1807, 8), "D")
            ' This is the expiry date of the foreign work card, followed by phone number, area
            ' code and e-mail.
            glbSQL = glbSQL & ", " & TrataCampoNulo(Mid(locLinha, 2261, 8), "D")
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(TrataCampoNulo(Mid(locLinha, 1733, 9), "S")) & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(TrataCampoNulo(Mid(locLinha, 1729, 4), "S")) & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(TrataCampoNulo(Mid(locLinha, 1815, 50), "S")) & Chr(34)

            ' This resolves the address country, state and city codes from ArrayMunicipio. The
            ' country comes from 2269 and defaults to "brasil" when that field is blank. The UF
            ' always comes from 108.
            locMunicipio = False
            glbParametro = Mid(locLinha, 2269, 30)
            If Trim(glbParametro) = "" Then
                glbParametro = "brasil"
            End If
            For locContador = 1 To VB6ArrayMethods.UBound6(ArrayMunicipio, 1)
                ' The city name is taken from the 15-character field at 93. If that field is
                ' blank, the 50-character field at 2613 is used instead. The choice is re-checked
                ' on each pass of the loop, but its result is the same on every pass.
                If Trim(Mid(locLinha, 93, 15)) <> "" Then
                    If LCase(Trim(ArrayMunicipio(locContador).campo1.Value)) = LCase(Trim(Mid(locLinha, 93, 15))) And
                       LCase(Trim(ArrayMunicipio(locContador).campo2.Value)) = LCase(Trim(Mid(locLinha, 108, 2))) And
                       LCase(Trim(ArrayMunicipio(locContador).campo6)) = LCase(Trim(glbParametro)) Then
                        locMunicipio = True
                        Exit For
                    End If
                Else
                    If LCase(Trim(ArrayMunicipio(locContador).campo1.Value)) = LCase(Trim(Mid(locLinha, 2613, 50))) And
                           LCase(Trim(ArrayMunicipio(locContador).campo2.Value)) = LCase(Trim(Mid(locLinha, 108, 2))) And
                           LCase(Trim(ArrayMunicipio(locContador).campo6)) = LCase(Trim(glbParametro)) Then
                        locMunicipio = True
                        Exit For
                    End If
                End If
            Next
            ' A match whose campo3 is not above zero is treated as not found. This way an address
            ' never gets a city without a positive country code.
            If locMunicipio AndAlso ArrayMunicipio(locContador).campo3 > 0 Then
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(ArrayMunicipio(locContador).campo3)
                glbSQL = glbSQL & ", " & ArrayMunicipio(locContador).campo4
                glbSQL = glbSQL & ", " & ArrayMunicipio(locContador).campo5
                ' The resolved codes are also kept in class fields, so they stay available after
                ' this method returns.
                loccdPais = ArrayMunicipio(locContador).campo3
                loccdUf = ArrayMunicipio(locContador).campo4
                locCdMunic = ArrayMunicipio(locContador).campo5
            Else
                If Trim(Mid(locLinha, 93, 15)) <> "" Then
                    ' The warning names whichever city field was actually used for the search.
                    VB6FileMethods.FilePrintLine6(2, "Aviso - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Município não encontrado  " & Mid(locLinha, 93, 15) & " UF = " & Mid(locLinha, 108, 2))
                Else
                    VB6FileMethods.FilePrintLine6(2, "Aviso - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Município não encontrado  " & Mid(locLinha, 2613, 50) & " UF = " & Mid(locLinha, 108, 2))
                End If
                ' With no match, all three address codes are 0, both in the statement and in the
                ' class fields.
                glbSQL = glbSQL & ", " & 0
                glbSQL = glbSQL & ", " & 0
                glbSQL = glbSQL & ", " & 0
                loccdPais = 0
                loccdUf = 0
                locCdMunic = 0
            End If
            ' The house number is numeric, so it is written unquoted in invariant format.
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(TrataCampoNulo(Mid(locLinha, 2056, 8), "V"))
            glbSQL = glbSQL & "," & Chr(34) & supDuplicaAspas(TrataCampoNulo(Mid(locLinha, 1757, 5), "S")) & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(TrataNulo(Mid(locLinha, 2148, 15), "S")) & Chr(34)
            ' The blood type is accepted only when it is blank or exactly "A", "B", "O" or "AB"
            ' after trimming. Anything else stops the record with an error, like an invalid visa
            ' type.
            If Trim(Mid(locLinha, 2114, 2)) <> "" AndAlso
               (Trim(Mid(locLinha, 2114, 2)) <> "A" And
                Trim(Mid(locLinha, 2114, 2)) <> "B" And
                Trim(Mid(locLinha, 2114, 2)) <> "O" And
                Trim(Mid(locLinha, 2114, 2)) <> "AB") Then
                VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Tipo Sanguíneo Inválido = " & Mid(locLinha, 2114, 2))
                Incluipessoa = False
                locErro = True
            Else
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(TrataNulo(Mid(locLinha, 2114, 2), "S")) & Chr(34)
                ' The Rh factor must be blank, "P" or "N". Otherwise the record stops here with an
                ' error.
                If Trim(Mid(locLinha, 2116, 1)) <> "" AndAlso
                   (Trim(Mid(locLinha, 2116, 1)) <> "P" And
                    Trim(Mid(locLinha, 2116, 1)) <> "N") Then
                    VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Fator RH Inválido = " & Mid(locLinha, 2116, 1))
                    Incluipessoa = False
                    locErro = True
                Else
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(TrataNulo(Mid(locLinha, 2116, 1), "S")) & Chr(34)
                    ' The record has no data for these columns, so fixed values are written. They
                    ' cover InDependente, cdTipoDeficiencia, nrCI, DtObito, nmCartorio,
                    ' nrRegistro, nrLivro, nrFolha and dtRegistro, in that order.
                    glbSQL = glbSQL & ",0"
                    glbSQL = glbSQL & ",0"
                    glbSQL = glbSQL & ",0"
                    glbSQL = glbSQL & ",null"
                    glbSQL = glbSQL & ",' '"
                    glbSQL = glbSQL & ",0"
                    glbSQL = glbSQL & ",' '"
                    glbSQL = glbSQL & ",0"
                    glbSQL = glbSQL & ",null"
                    ' The doubled quotes in this VB literal produce one double-quote character
                    ' each, the same as Chr(34) elsewhere. This is the personal e-mail.
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(TrataCampoNulo(Mid(locLinha, 2411, 50), "S")) & """"
                    ' This is the voter-card city (cdCidadeEleitoral). It is looked up in
                    ' ArrayMunicipio by the city at 2461, the UF at 2579 and the country at 2549.
                    ' Only campo5 is written, and a miss or a blank country gives 0 without a
                    ' warning.
                    If Trim(Mid(locLinha, 2549, 30)) <> "" Then
                        locMunicipio = False
                        glbParametro = LCase(Trim(Mid(locLinha, 2549, 30)))
                        If Trim(glbParametro) = "" Then
                            glbParametro = "brasil"
                        End If
                        For locContador = 1 To VB6ArrayMethods.UBound6(ArrayMunicipio, 1)
                            If LCase(Trim(ArrayMunicipio(locContador).campo1.Value)) = LCase(Trim(Mid(locLinha, 2461, 40))) And
                               LCase(Trim(ArrayMunicipio(locContador).campo2.Value)) = LCase(Trim(Mid(locLinha, 2579, 2))) And
                               LCase(Trim(ArrayMunicipio(locContador).campo6)) = LCase(Trim(glbParametro)) Then
                                locMunicipio = True
                                Exit For
                            End If
                        Next
                        If locMunicipio Then
                            glbSQL = glbSQL & ", " & ArrayMunicipio(locContador).campo5
                        Else
                            glbSQL = glbSQL & ", " & 0
                        End If
                    Else
                        glbSQL = glbSQL & ", " & 0
                    End If
                    ' This is the reservist card series, taken as text from 2501.
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(TrataNulo(Mid(locLinha, 2501, 7), "S")) & Chr(34)

                    ' This is the voter-card country and state codes. It matches the same country
                    ' at 2549 and UF at 2579 against ArrayUF and writes campo3 and campo4. Two
                    ' zeros are written when nothing matches or when the country is blank.
                    If Trim(Mid(locLinha, 2549, 30)) <> "" Then
                        locMunicipio = False
                        glbParametro = LCase(Trim(Mid(locLinha, 2549, 30)))
                        If Trim(glbParametro) = "" Then
                            glbParametro = "brasil"
                        End If
                        locMunicipio = False
                        For locContador = 1 To VB6ArrayMethods.UBound6(ArrayUF, 1)
                            If LCase(Trim(ArrayUF(locContador).campo1.Value)) = glbParametro And
                                LCase(Trim(ArrayUF(locContador).campo2.Value)) = LCase(Trim(Mid(locLinha, 2579, 2))) Then
                                locMunicipio = True
                                Exit For
                            End If
                        Next

                        If locMunicipio Then
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(ArrayUF(locContador).campo3)
                            glbSQL = glbSQL & ", " & ArrayUF(locContador).campo4
                        Else
                            glbSQL = glbSQL & ", " & 0
                            glbSQL = glbSQL & ", " & 0
                        End If
                    Else
                        glbSQL = glbSQL & ", " & 0
                        glbSQL = glbSQL & ", " & 0
                    End If

                    ' inCertidao is written as -1 for "S" and 0 otherwise, using the numeric value
                    ' of True in Visual Basic.
                    If Trim(Mid(locLinha, 2548, 1)) = "S" Then
                        glbSQL = glbSQL & ", " & -1
                    Else
                        glbSQL = glbSQL & ", " & 0
                    End If

                    ' This is the reservist card country and state codes. It uses the country at
                    ' 2581 and the UF at 2611 against ArrayUF, falling back to two zeros.
                    If Trim(Mid(locLinha, 2581, 30)) <> "" Then
                        locMunicipio = False
                        glbParametro = LCase(Trim(Mid(locLinha, 2581, 30)))
                        If Trim(glbParametro) = "" Then
                            glbParametro = "brasil"
                        End If
                        locMunicipio = False
                        For locContador = 1 To VB6ArrayMethods.UBound6(ArrayUF, 1)
                            If LCase(Trim(ArrayUF(locContador).campo1.Value)) = glbParametro And
                                LCase(Trim(ArrayUF(locContador).campo2.Value)) = LCase(Trim(Mid(locLinha, 2611, 2))) Then
                                locMunicipio = True
                                Exit For
                            End If
                        Next
                        If locMunicipio Then
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(ArrayUF(locContador).campo3)
                            glbSQL = glbSQL & ", " & ArrayUF(locContador).campo4
                        Else
                            glbSQL = glbSQL & ", " & 0
                            glbSQL = glbSQL & ", " & 0
                        End If
                    Else
                        glbSQL = glbSQL & ", " & 0
                        glbSQL = glbSQL & ", " & 0
                    End If

                    ' This is the reservist card city. It looks up the city at 2508 in
                    ' ArrayMunicipio with the same country and UF as above, and writes campo5 or
                    ' 0.
                    If Trim(Mid(locLinha, 2581, 30)) <> "" Then
                        locMunicipio = False
                        glbParametro = LCase(Trim(Mid(locLinha, 2581, 30)))
                        If Trim(glbParametro) = "" Then
                            glbParametro = "brasil"
                        End If
                        For locContador = 1 To VB6ArrayMethods.UBound6(ArrayMunicipio, 1)
                            If LCase(Trim(ArrayMunicipio(locContador).campo1.Value)) = LCase(Trim(Mid(locLinha, 2508, 40))) And
                                LCase(Trim(ArrayMunicipio(locContador).campo2.Value)) = LCase(Trim(Mid(locLinha, 2611, 2))) And
                                LCase(Trim(ArrayMunicipio(locContador).campo6)) = LCase(Trim(glbParametro)) Then
                                locMunicipio = True
                                Exit For
                            End If
                        Next
                        If locMunicipio Then
                            glbSQL = glbSQL & ", " & ArrayMunicipio(locContador).campo5
                        Else
                            glbSQL = glbSQL & ", " & 0
                        End If
                    Else
                        glbSQL = glbSQL & ", " & 0
                    End If

                    ' The reservist card issuing body is the last column, and then the VALUES list
                    ' is closed.
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(TrataNulo(Mid(locLinha, 2669, 30), "S")) & Chr(34)
                    glbSQL = glbSQL & ")"
                    ' locErro is set only on the error paths above, which never reach this line,
                    ' so the Pessoa insert runs whenever the statement was fully built.
                    If Not locErro Then
                        ' supCreateRecordset runs the statement against the company database. If
                        ' it fails, the method returns False at once and no history row is
                        ' attempted.
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clngSUOpenDynamic, glbPlataforma) Then
                            Incluipessoa = False
                            Exit Function
                        End If

                        locDtAdmissaoAnterior = "null"
                        locDtDemissaoAnterior = "null"
                        ' Previous admission and dismissal are stored as month and year ("MMYYYY")
                        ' at 376 and 382. "01" is prefixed to make the first day of that month.
                        ' For example, "032005" becomes "01032005", which is formatted as
                        ' "01/03/2005". All-zero or blank fields are skipped.
                        If Mid(locLinha, 376, 6) <> "000000" And Trim(Mid(locLinha, 376, 6)) <> "" Then
                            If VB6Methods.IsDate6(VB6Methods.Format6("01" & Mid(locLinha, 376, 6), "00/00/0000", 0, 0)) = False Then
                                ' An invalid month is only a warning, and the variable keeps
                                ' "null".
                                VB6FileMethods.FilePrintLine6(2, "Aviso - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Data de Admissão Anterior Inválida " & Mid(locLinha, 376, 6))
                            Else
                                locDtAdmissaoAnterior = VB6Methods.Format6("01" & Mid(locLinha, 376, 6), "00/00/0000", 0, 0)
                            End If
                        End If

                        If Mid(locLinha, 382, 6) <> "000000" And Trim(Mid(locLinha, 382, 6)) <> "" Then
                            If VB6Methods.IsDate6(VB6Methods.Format6("01" & Mid(locLinha, 382, 6), "00/00/0000", 0, 0)) = False Then
                                VB6FileMethods.FilePrintLine6(2, "Aviso - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Data de Demissão Anterior Inválida " & Mid(locLinha, 382, 6))
                            Else
                                locDtDemissaoAnterior = VB6Methods.Format6("01" & Mid(locLinha, 382, 6), "00/00/0000", 0, 0)
                            End If
                        End If

                        ' A history row needs both dates. If only one is present or valid, the
                        ' other is still "null" and fails IsDate6. A warning is logged and the row
                        ' is skipped. For example, admission "032005" with dismissal "000000"
                        ' gives this outcome.
                        If locDtAdmissaoAnterior <> "null" Or
                           locDtDemissaoAnterior <> "null" Then
                            locTemDataAdmTransf = True
                            If VB6Methods.IsDate6(locDtAdmissaoAnterior) = False Then
                                VB6FileMethods.FilePrintLine6(2, "Aviso - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Data de Admissão Anterior não Informada " & Mid(locLinha, 376, 6))
                                locTemDataAdmTransf = False
                            End If
                            If VB6Methods.IsDate6(locDtDemissaoAnterior) = False Then
                                VB6FileMethods.FilePrintLine6(2, "Aviso - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Data de Demissão Anterior não Informada " & Mid(locLinha, 382, 6))
                                locTemDataAdmTransf = False
                            End If
                        End If

                        ' The history row reuses the person code and the class-level
                        ' locCdVinculoEmpregaticio. Sequence, registration number, contract,
                        ' company type and the text columns get fixed neutral values, and
                        ' tpMovimento is always 2.
                        If locTemDataAdmTransf Then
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
                            ' The "dd/mm/yyyy" text built above is reformatted to the month-first
                            ' order of the # date literal.
                            glbSQL = glbSQL & ", " & "#" & VB6Methods.Format6(locDtAdmissaoAnterior, "mm/dd/yyyy", 0, 0) & "#"
                            glbSQL = glbSQL & ", " & 0
                            glbSQL = glbSQL & ", " & "#" & VB6Methods.Format6(locDtDemissaoAnterior, "mm/dd/yyyy", 0, 0) & "#"
                            glbSQL = glbSQL & ", " & 0
                            glbSQL = glbSQL & ", " & 0
                            glbSQL = glbSQL & ", " & locCdVinculoEmpregaticio
                            glbSQL = glbSQL & ", " & "' '"
                            glbSQL = glbSQL & ", " & "' '"
                            'Compatibilizar com os tipos de empresas da primeira carga
                            glbSQL = glbSQL & ", " & 0
                            glbSQL = glbSQL & ", " & 2
                            glbSQL = glbSQL & ")"
                            ' A failure here also returns False, even though the Pessoa row was
                            ' already inserted.
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clngSUOpenDynamic, glbPlataforma) Then
                                Incluipessoa = False
                                Exit Function
                            End If
                        End If
                        ' The method reaches True only after every insert it attempted has
                        ' succeeded.
                        Incluipessoa = True
                    End If
                End If
            End If
        End If
    End Function

End Class
