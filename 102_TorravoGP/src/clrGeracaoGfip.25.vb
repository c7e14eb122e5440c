' Builds one fixed-width employee alteration record of type "13" from the current row of
' snpFuncionario and writes it with GravaMovimento. The text is built up in locRegistro:
' inscription, worker identifier, a category-dependent date, category, registration, work-card
' data, name, account numbers, the alteration code and a 70-character block chosen by that code.
' Pending 00, 10 and 12 records are written and cleared before the first 13 record that follows
' them. TiraEnter cleans the text through glbParametro before it is stored under a key cut from
' the record using Layout13.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SUControls


Partial Public Class clrGeracaoGfip
    Inherits SULibrary.SUControlador


    Private Sub GravaRegistro13()
        ' With Resume Next, a failing field read is skipped and building goes on with the text
        ' assembled so far.
        On Error Resume Next
        ' Categories above 10, or a checked chkCompetencia13, produce no record and no flush of
        ' pending 00/10/12 records.
        If snpFuncionario("cdCategoriaTrabalhador").Value > 10 Then
            Exit Sub
        End If
        If chkCompetencia13.Value Then
            Exit Sub
        End If

        locRegistro = "13"
        locRegistro = locRegistro & Trim(Str6(locTpInscricao))
        ' The 14-digit zero-padded inscription comes from the employee's branch when
        ' LocTotalizaFilial is set, otherwise from locInscricao.
        If Not LocTotalizaFilial Then
            locRegistro = locRegistro & Format6(locInscricao, "00000000000000")
        Else
            locRegistro = locRegistro & Format6(snpFuncionario("NrInscricaoFilial").Value, "00000000000000")
        End If
        locRegistro = locRegistro & String6(36, "0")

        ' For alteration 405, dsConteudo is passed to CompletaComBrancos in place of nrPis; in
        ' every other case LocPisAtu keeps the employee's nrPis.
        If snpFuncionario("CdAlteracao").Value = 405 Then
            CompletaComBrancos(snpFuncionario("dsConteudo").Value, 11)
        Else
            CompletaComBrancos(snpFuncionario("nrPis").Value, 11)
            LocPisAtu = snpFuncionario("nrPis").Value
        End If

        ' Categories 1, 3, 5 and 6 always get an 8-character ddmmyyyy date. Category 4 gets one
        ' only from competence 01/1998, and category 7 from 12/2000. For example, competence
        ' "11/2000" with category 7 gives 01/11/2000, which is before 01/12/2000, so 8 blanks are
        ' written. Other categories always get blanks.
        Select Case snpFuncionario("cdCategoriaTrabalhador").Value
            Case 1, 3, 4, 5, 6, 7
                If snpFuncionario("cdCategoriaTrabalhador").Value = 4 Then
                    If CDate6("01/" & mskdtCompetencia.FormattedText) >= CDate6("01/01/1998") Then
                        ' For alteration 408, dsConteudo replaces the admission date. For
                        ' categories 4 and 7 it is appended trimmed but without formatting.
                        If snpFuncionario("CdAlteracao").Value = 408 Then
                            locRegistro = locRegistro & Trim(snpFuncionario("dsConteudo").Value)
                        Else
                            locRegistro = locRegistro & Format6(snpFuncionario("dtAdmissao").Value, "ddmmyyyy")
                        End If
                    Else
                        locRegistro = locRegistro & String6(8, " ")
                    End If
                ElseIf snpFuncionario("cdCategoriaTrabalhador").Value = 7 Then
                    If CDate6("01/" & mskdtCompetencia.FormattedText) >= CDate6("01/12/2000") Then
                        If snpFuncionario("CdAlteracao").Value = 408 Then
                            locRegistro = locRegistro & Trim(snpFuncionario("dsConteudo").Value)
                        Else
                            locRegistro = locRegistro & Format6(snpFuncionario("dtAdmissao").Value, "ddmmyyyy")
                        End If
                    Else
                        locRegistro = locRegistro & String6(8, " ")
                    End If

                ElseIf snpFuncionario("CdAlteracao").Value = 408 Then
                    locRegistro = locRegistro & Format6(Trim(snpFuncionario("dsConteudo").Value), "ddmmyyyy")
                Else
                    locRegistro = locRegistro & Format6(snpFuncionario("dtAdmissao").Value, "ddmmyyyy")
                End If
            Case Else
                locRegistro = locRegistro & String6(8, " ")
        End Select

        locRegistro = locRegistro & Format6(snpFuncionario("cdCategoriaTrabalhador").Value, "00")

        ' Category 6 gets 11 blanks where other categories get cdMatricula.
        If snpFuncionario("cdCategoriaTrabalhador").Value = 6 Then
            locRegistro = locRegistro & String6(11, " ")
        Else
            CompletaComBrancos(snpFuncionario("cdMatricula").Value, 11)
        End If

        ' From here, errors jump to labels instead of being skipped, so a bad work-card field
        ' falls back to a fixed filler.
        On Error GoTo fimCarteiraProf
        Select Case snpFuncionario("cdCategoriaTrabalhador").Value
            Case 1, 2, 3, 4, 6, 7
                ' If reading the card number fails, control goes to erroNrcarteiraProf, which
                ' appends 12 zeros.
                On Error GoTo erroNrcarteiraProf
                If snpFuncionario("CdAlteracao").Value = 403 Then
                    locRegistro = locRegistro & Mid(Trim(snpFuncionario("dsConteudo").Value), 1, 12)
                Else
                    locString = snpFuncionario("NrCarteiraProf").Value
                    locString = modComum.LimpaDados(locString, 2)
                    Call CompletaComZero(locString, 7)

                    ' If the series fails, its handler re-reads it and appends it through the
                    ' "@@@@@" pattern.
                    On Error GoTo erroSerieCarteiraProf
                    locString = snpFuncionario("nrseriecarteiraprof").Value
                    locString = modComum.LimpaDados(locString, 2)
                    Call CompletaComZero(locString, 5)
                    GoTo fimCarteiraProf
erroSerieCarteiraProf:
                    locString = snpFuncionario("nrseriecarteiraprof").Value
                    locString = modComum.LimpaDados(locString, 2)
                    locRegistro = locRegistro & Format6(locString, "@@@@@")
                End If
            Case Else
                locRegistro = locRegistro & String6(12, " ")
        End Select
        ' Jumps over the zero-fill handler, which must only run after an error.
        GoTo fimCarteiraProf
erroNrcarteiraProf:
        locRegistro = locRegistro & String6(12, "0")
fimCarteiraProf:
        ' Resume Next applies again for the rest of the record.
        On Error Resume Next
        If snpFuncionario("CdAlteracao").Value = 404 Then
            locNome = funTiraAcentuacao(snpFuncionario("dsConteudo").Value)
        Else
            locNome = funTiraAcentuacao(snpFuncionario("nmFuncionario").Value)
        End If
        ' The name is unaccented and cleaned, then cut to 70 characters and padded with spaces. A
        ' 20-character name becomes 20 characters plus 50 spaces.
        locNome = Trim(Left(LimpaDados(locNome, 0), 70))
        locRegistro = locRegistro & Mid(locNome, 1, 70) & Space(70 - Len6(Mid(locNome, 1, 70)))

        locRegistro = locRegistro & Format6(Val(LocNrContaFgts), "00000000000000")
        locRegistro = locRegistro & Format6(snpFuncionario("NrContaFgts").Value, "00000000000")

        locRegistro = locRegistro & Format6(snpFuncionario("CdAlteracao").Value, "000")

        ' Each case fills exactly 70 characters: 403 gives 7 + 5 + 58, 405 gives 11 + 59, and 408
        ' or 428 give 8 + 62. Case 427 trims the cargo to 6 characters, then pads it to 70.
        Select Case snpFuncionario("CdAlteracao").Value
            Case 403 'N§ C/T
                locRegistro = locRegistro & Format6(snpFuncionario("NrCarteiraProf").Value, "0000000")
                locRegistro = locRegistro & Format6(snpFuncionario("nrseriecarteiraprof").Value, "00000")
                locRegistro = locRegistro & Space(58)

            Case 404 'Nome
                locNome = funTiraAcentuacao(snpFuncionario("nmFuncionario").Value)
                locNome = Trim(Left(LimpaDados(locNome, 0), 70))
                locRegistro = locRegistro & Mid(locNome, 1, 70) & Space(70 - Len6(Mid(locNome, 1, 70)))
            Case 405 'Pis
                locRegistro = locRegistro & Format6(snpFuncionario("nrPis").Value, "00000000000")
                locRegistro = locRegistro & Space(59)
            Case 408
                locRegistro = locRegistro & Format6(snpFuncionario("dtAdmissao").Value, "ddmmyyyy")
                locRegistro = locRegistro & Space(62)

            Case 427  'Cod. Cargo
                locNome = LeituraCargo(snpFuncionario("dsConteudo").Value)
                locNome = Trim(Left(locNome, 6))
                locRegistro = locRegistro & Mid(locNome, 1, 70) & Space(70 - Len6(Mid(locNome, 1, 70)))
            Case 428  'Dt. Nascimento
                locRegistro = locRegistro & Format6(snpFuncionario("DtNascimento").Value, "ddmmyyyy")
                locRegistro = locRegistro & Space(62)
            Case Else
                locRegistro = locRegistro & Space(70)
        End Select

        ' 94 blanks and the closing "*" finish the line.
        locRegistro = locRegistro & String6(94, " ")
        locRegistro = locRegistro & "*"

        ' Header records built earlier are written only before the first 13 record that follows
        ' them. They are then emptied, so later employees do not write them again. Their keys join
        ' layout fields 2 and 3.
        If LocRegistro10 <> "" Then
            If LocRegistro00 <> "" Then
                Call GravaMovimento(0, 0, 0, "", LocRegistro00, 0, 0)
            End If
            If LocRegistro10 <> "" Then
                Call GravaMovimento(10, 0, 0, Mid(LocRegistro10, Layout10(2).PosIni, Layout10(2).Tamanho) & Mid(LocRegistro10, Layout10(3).PosIni, Layout10(3).Tamanho), LocRegistro10, CShort(locEmpresas(locY).campo1), 0)
            End If
            If locRegistro12 <> "" Then
                Call GravaMovimento(12, 0, 0, Mid(locRegistro12, Layout12(2).PosIni, Layout12(2).Tamanho) & Mid(locRegistro12, Layout12(3).PosIni, Layout12(3).Tamanho), locRegistro12, CShort(locEmpresas(locY).campo1), 0)
            End If
            LocRegistro00 = ""
            LocRegistro10 = ""
            locRegistro12 = ""
        End If

        ' TiraEnter reads and writes glbParametro, so the record is passed in through it and read
        ' back afterwards.
        glbParametro = locRegistro

        Call TiraEnter()
        locRegistro = glbParametro

        ' The stored key joins layout fields 2, 3 and 14 of the final record. The company number
        ' comes from locEmpresas(locY).campo1, converted to Short.
        Call GravaMovimento(13, snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value,
                            Mid(locRegistro, Layout13(2).PosIni, Layout13(2).Tamanho) & Mid(locRegistro, Layout13(3).PosIni, Layout13(3).Tamanho) & Mid(locRegistro, Layout13(14).PosIni, Layout13(14).Tamanho),
                            locRegistro, CShort(locEmpresas(locY).campo1), 0)
    End Sub

End Class
