' Builds and writes the fixed-width record type 14 for the worker row currently in snpFuncionario,
' within the partial clrGeracaoGfip controller. The line is assembled in the shared locRegistro
' field from the employer inscription, worker data, a work-card block and an address block read
' from either EnderecoPessoa or PosicaoLogradouro, with each field padded to a fixed width. Before
' a type-14 line is stored, any pending 00, 10 and 12 lines held in LocRegistro00, LocRegistro10
' and locRegistro12 are written and cleared, so they come out once, ahead of the worker lines. The
' finished line passes through TiraEnter by way of glbParametro and is stored with GravaMovimento,
' keyed by fields 2 and 3 of Layout14.
Imports VBLibrary.VB6Methods
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Class clrGeracaoGfip
    Inherits SULibrary.SUControlador




    'Registro 14 (Trabalhador - Doméstico)
    Private Sub GravaRegistro14()
        Dim snpLogradouroPais As VBLibrary.DAORecordset
        Dim snpPesquisaLogradouro As VBLibrary.DAORecordset

        ' With errors resumed, a failing statement is skipped, so a bad field leaves its part of
        ' the line missing or short instead of stopping the run.
        On Error Resume Next

        ' Only categories 1 to 7 produce a line; any other category leaves the procedure without
        ' writing anything.
        Select Case snpFuncionario("cdCategoriaTrabalhador").Value
            Case 1, 2, 3, 4, 5, 6, 7

                ' No type-14 line is written when the 13th-salary competence box is checked.
                If chkCompetencia13.Value Then
                    Exit Sub
                End If

                ' Each collection code in this list suppresses the type-14 line.
                If MskCdRecolhimento.Text = "130" Or MskCdRecolhimento.Text = "150" Or MskCdRecolhimento.Text = "155" Or MskCdRecolhimento.Text = "317" Or MskCdRecolhimento.Text = "337" Or MskCdRecolhimento.Text = "608" Or MskCdRecolhimento.Text = "907" Or MskCdRecolhimento.Text = "908" Or MskCdRecolhimento.Text = "909" Or MskCdRecolhimento.Text = "910" Then
                    Exit Sub
                End If


                locRegistro = "14"
                ' The inscription type is appended after the record code, then a 14-digit
                ' zero-padded inscription number.
                locRegistro = locRegistro & Trim(Str6(locTpInscricao))
                ' With branch totalling on, the worker's own NrInscricaoFilial replaces the shared
                ' locInscricao.
                If Not LocTotalizaFilial Then
                    locRegistro = locRegistro & Format6(locInscricao, "00000000000000")
                Else
                    locRegistro = locRegistro & Format6(snpFuncionario("NrInscricaoFilial").Value, "00000000000000")
                End If

                ' A block of 36 zeros follows the inscription.
                locRegistro = locRegistro & String6(36, "0")

                'Pis
                CompletaComBrancos(snpFuncionario("nrPis").Value, 11)
                ' The PIS number is kept in LocPisAtu as well as being passed to
                ' CompletaComBrancos with a width of 11.
                LocPisAtu = snpFuncionario("nrPis").Value

                'Adaptacao a Genericidade
                Select Case snpFuncionario("cdCategoriaTrabalhador").Value
                    ' Category 2 gets 8 blanks in place of the ddmmyyyy admission date.
                    Case 1, 3, 4, 5, 6, 7
                        locRegistro = locRegistro & Format6(snpFuncionario("dtAdmissao").Value, "ddmmyyyy")
                    Case Else
                        locRegistro = locRegistro & String6(8, " ")
                End Select

                locRegistro = locRegistro & Format6(snpFuncionario("cdCategoriaTrabalhador").Value, "00")

                ' The name has its accents removed, is cleaned, trimmed and cut to 60 characters,
                ' then padded to 70; for example, a 13-character name is followed by 57 spaces.
                locNome = funTiraAcentuacao(snpFuncionario("nmFuncionario").Value)
                locNome = Trim(Left(LimpaDados(locNome, 0), 60))
                locRegistro = locRegistro & Mid(locNome, 1, 70) & Space(70 - Len6(Mid(locNome, 1, 70)))

                ' From here an error jumps straight to the address part, skipping the work-card
                ' block.
                On Error GoTo SegueTrilha1
                Select Case snpFuncionario("cdCategoriaTrabalhador").Value
                    ' Category 5 falls to Case Else and gets 12 blanks instead of the card number
                    ' and series.
                    Case 1, 2, 3, 4, 6, 7
                        'Carteira de trabalho
                        On Error GoTo ErrSerieCartProf
                        ' If reading the card number fails, the handler writes 12 zeros in place
                        ' of number and series.
                        locString = snpFuncionario("NrCarteiraProf").Value
                        locString = LimpaDados(locString, 2)
                        ' The cleaned card number goes to CompletaComZero with a width of 7, and
                        ' the series with a width of 5.
                        CompletaComZero(locString, 7)

                        ' If handling the series fails, the handler writes the cleaned series
                        ' through the @@@@@ format mask instead.
                        On Error GoTo ErrSerieSemNumero
                        locString = snpFuncionario("nrseriecarteiraprof").Value
                        locString = LimpaDados(locString, 2)
                        CompletaComZero(locString, 5)

                        GoTo SegueTrilha1
' Reached only through the error handler set just before the series is read; the card number has
' already been passed on by then.
ErrSerieSemNumero:
                        locString = snpFuncionario("nrseriecarteiraprof").Value
                        locString = LimpaDados(locString, 2)
                        locRegistro = locRegistro & Format6(locString, "@@@@@")

                        GoTo SegueTrilha1
' Reached when the card number could not be read; 12 zeros stand for both number and series.
ErrSerieCartProf:
                        locRegistro = locRegistro & String6(12, "0")

                    Case Else
                        'codigo ficou assim para sizemarmodificar
                        locRegistro = locRegistro & String6(12, " ")
                End Select
SegueTrilha1:
                ' Errors go back to being skipped for the rest of the record.
                On Error Resume Next
                ' A zero street code means the address is taken from the person's first
                ' EnderecoPessoa row; otherwise the street is looked up in PosicaoLogradouro by
                ' country, state, municipality, street and segment.
                If snpFuncionario("cdLogradouro").Value = 0 Then
                    'Logradouro Pais
                    glbSQL = "SELECT TOP 1 * From EnderecoPessoa where cdPessoa = " & snpFuncionario("cdPessoa").Value
                    ' If the query cannot be opened, the procedure ends without writing this
                    ' worker's line.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Somentepassagempesquisaratualizacao, glbPlataforma, snpLogradouroPais) Then Exit Sub
                    If Not snpLogradouroPais.EOF Then
                        locNome = funTiraAcentuacao(snpLogradouroPais("DsEndereco").Value)
                        locNome = Trim(Left(LimpaDados(locNome, 0), 50))
                        ' The house number is appended only when it is numeric and greater than
                        ' zero, and a complement only when it is not blank after cleaning.
                        If Val(TrataNulo(snpFuncionario("NrEndereco").Value, "V")) > 0 Then
                            locNome = locNome & " " & snpFuncionario("NrEndereco").Value
                        End If
                        glbItemSelect = funTiraAcentuacao(snpFuncionario("DsComplLogradouro").Value)
                        glbItemSelect = LimpaDados(glbItemSelect, 0)
                        If Trim(glbItemSelect & "") <> "" Then
                            locNome = locNome & " " & glbItemSelect
                        End If
                        ' Street, number and complement share one 50-character field, cut and
                        ' padded; for example, "RUA A 10 AP 2" is followed by 37 spaces.
                        locRegistro = locRegistro & Mid(locNome, 1, 50) & Space(50 - Len6(Mid(locNome, 1, 50)))

                        ' The district comes from the address row's cdBairro, while country, state
                        ' and municipality come from the worker row; it is cut and padded to 20.
                        glbItemSelect = ProcuraBairro( _
                                    snpFuncionario("cdPais").Value, _
                                    snpFuncionario("cdUF").Value, _
                                    snpFuncionario("cdMunicipio").Value, _
                                    snpLogradouroPais("cdBairro").Value _
                        )
                        locNome = funTiraAcentuacao(glbItemSelect)
                        locNome = Trim(Left(LimpaDados(locNome, 1), 20))
                        locRegistro = locRegistro & Mid(locNome, 1, 20) & Space(20 - Len6(Mid(locNome, 1, 20)))

                        ' The postal code is written as 8 zero-padded digits, followed by the
                        ' municipality name in 20 characters.
                        locRegistro = locRegistro & Format6(snpLogradouroPais("cdCep").Value, "00000000")

                        glbItemSelect = ProcuraMunicipio( _
                                    snpFuncionario("cdPais").Value, _
                                    snpFuncionario("cdUF").Value, _
                                    snpFuncionario("cdMunicipio").Value _
                        )
                        locNome = funTiraAcentuacao(glbItemSelect)
                        locNome = Trim(Left(LimpaDados(locNome, 1), 20))
                        locRegistro = locRegistro & Mid(locNome, 1, 20) & Space(20 - Len6(Mid(locNome, 1, 20)))
                    Else
                        ' With no address row, the whole 98-character block (50 street, 20
                        ' district, 8 postal code, 20 municipality) is filled with blanks.
                        locRegistro = locRegistro & String6(98, " ")
                    End If
                    snpLogradouroPais.Close()
                Else

                    'Logradouro Brasil
                    'codigo ficou assim para sizemarmodificar
                    glbSQL = "SELECT * FROM PosicaoLogradouro where cdPais = " & snpFuncionario("cdPais").Value
                    glbSQL = glbSQL & " AND cdUF = " & snpFuncionario("cdUF").Value
                    glbSQL = glbSQL & " AND cdMunicipio = " & snpFuncionario("cdMunicipio").Value
                    'codigo ficou assim para sizemarmodificar
                    glbSQL = glbSQL & " AND CdLogradouro = " & snpFuncionario("cdLogradouro").Value
                    glbSQL = glbSQL & " AND NrSegmento = " & snpFuncionario("nrSegmento").Value
                    ' As on the other path, if the query cannot be opened the worker's line is not
                    ' written.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Somentepassagempesquisaratualizacao, glbPlataforma, snpPesquisaLogradouro) Then Exit Sub
                    If Not snpPesquisaLogradouro.EOF Then

                        ' The street text is the street type name followed by the street name,
                        ' each right-trimmed.
                        glbItemSelect = RTrim(ProcuraTpLogradouro(snpPesquisaLogradouro("cdTipoLogradouro").Value)) & " " & RTrim(ProcuraLogradouro( _
                                    snpFuncionario("cdPais").Value, _
                                    snpFuncionario("cdUF").Value, _
                                    snpFuncionario("cdMunicipio").Value, _
                                    snpFuncionario("cdLogradouro").Value _
                        ))

                        locNome = funTiraAcentuacao(glbItemSelect)
                        locNome = Trim(Left(LimpaDados(locNome, 0), 50))
                        If Val(TrataNulo(snpFuncionario("NrEndereco").Value, "V")) > 0 Then
                            locNome = locNome & " " & snpFuncionario("NrEndereco").Value
                        End If
                        glbItemSelect = funTiraAcentuacao(snpFuncionario("DsComplLogradouro").Value)
                        glbItemSelect = LimpaDados(glbItemSelect, 0)
                        If Trim(glbItemSelect & "") <> "" Then
                            locNome = locNome & " " & glbItemSelect
                        End If
                        locRegistro = locRegistro & Mid(locNome, 1, 50) & Space(50 - Len6(Mid(locNome, 1, 50)))

                        glbItemSelect = ProcuraBairro( _
                                snpFuncionario("cdPais").Value, _
                                snpFuncionario("cdUF").Value, _
                                snpFuncionario("cdMunicipio").Value, _
                                snpPesquisaLogradouro("cdBairro").Value _
                        )
                        locNome = funTiraAcentuacao(glbItemSelect)
                        locNome = Trim(Left(LimpaDados(locNome, 1), 20))
                        locRegistro = locRegistro & Mid(locNome, 1, 20) & Space(20 - Len6(Mid(locNome, 1, 20)))

                        ' The postal code here comes from the street segment row, not from the
                        ' worker.
                        locRegistro = locRegistro & Format6(snpPesquisaLogradouro("cdCep").Value, "00000000")

                        glbItemSelect = ProcuraMunicipio( _
                                    snpFuncionario("cdPais").Value, _
                                    snpFuncionario("cdUF").Value, _
                                    snpFuncionario("cdMunicipio").Value _
                        )
                        locNome = funTiraAcentuacao(glbItemSelect)
                        locNome = Trim(Left(LimpaDados(locNome, 1), 20))
                        locRegistro = locRegistro & Mid(locNome, 1, 20) & Space(20 - Len6(Mid(locNome, 1, 20)))
                    Else
                        ' No matching segment row leaves the same 98 blanks as the other path.
                        locRegistro = locRegistro & String6(98, " ")
                    End If
                    snpPesquisaLogradouro.Close()
                End If

                ' ProcuraUF runs first, and the value appended is what supRetiraRetorno returns
                ' afterwards.
                glbItemSelect = ProcuraUF(snpFuncionario("cdPais").Value, snpFuncionario("cdUF").Value)
                locRegistro = locRegistro & supRetiraRetorno()

                ' 103 blanks fill the rest of the layout before the closing asterisk.
                locRegistro = locRegistro & String6(103, " ")

                'Seguranca reestruturar o Layout 14
                locRegistro = locRegistro & "*"

                ' Pending 00, 10 and 12 lines are written ahead of this worker's line and then
                ' cleared, so they come out only once, before the first type-14 line written after
                ' they were set.
                If LocRegistro10 <> "" Then
                    If LocRegistro00 <> "" Then
                        GravaMovimento(0, 0, 0, "", LocRegistro00, 0, 0)
                    End If
                    If LocRegistro10 <> "" Then
                        ' The key for each pending line is fields 2 and 3 of its own layout, cut
                        ' from the line by start position and width; the company code comes from
                        ' locEmpresas(locY).campo1 as a Short.
                        GravaMovimento(10, 0, 0, Mid(LocRegistro10, Layout10(2).PosIni, Layout10(2).Tamanho) & Mid(LocRegistro10, Layout10(3).PosIni, Layout10(3).Tamanho), LocRegistro10, CShort(locEmpresas(locY).campo1), 0)
                    End If
                    If locRegistro12 <> "" Then
                        GravaMovimento(12, 0, 0, Mid(locRegistro12, Layout12(2).PosIni, Layout12(2).Tamanho) & Mid(locRegistro12, Layout12(3).PosIni, Layout12(3).Tamanho), locRegistro12, CShort(locEmpresas(locY).campo1), 0)
                    End If
                    LocRegistro00 = "" : LocRegistro10 = "" : locRegistro12 = ""
                End If

                'Layout Padrao
                glbParametro = locRegistro
                ' TiraEnter works on glbParametro, so the line is copied there and back around the
                ' call.
                TiraEnter()
                locRegistro = glbParametro
                ' The type-14 line is stored with the worker's registration and contract numbers
                ' and with a key made from fields 2 and 3 of Layout14.
                GravaMovimento(14, snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, Mid(locRegistro, Layout14(2).PosIni, Layout14(2).Tamanho) & Mid(locRegistro, Layout14(3).PosIni, Layout14(3).Tamanho), locRegistro, CShort(locEmpresas(locY).campo1), 0)

        End Select

    End Sub


End Class
