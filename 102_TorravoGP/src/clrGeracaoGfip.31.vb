' Builds one fixed-width type "32" line for the current employee row in snpFuncionario and passes
' it to GravaMovimento, with the movement code and date given by the caller. The line is built in
' locRegistro in field order: inscription data, tomador or blanks, PIS, admission or FGTS-option
' date, category, name, movement code and date, a processing flag, filler and a closing "*".
' Before the 32 line is stored, any pending 00, 10, 12 and 30 lines held in the shared LocRegistro
' fields are written once and cleared, so they come before it. The callers must fill
' snpFuncionario, locEmpresas(locY) and the Layout tables before the call.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrGeracaoGfip
    Inherits SULibrary.SUControlador


    Private Sub GravaRegistro32(ByVal PCdMovimentacao As String, ByVal PDtMovimentacao As String)

        ' With this, a runtime error in any step moves on to the next statement, so the procedure
        ' goes on building and writing the line instead of raising.
        On Error Resume Next
        ' Calculation type 6, a 13th-salary competence, or a SEFIP type 1 run whose last modality
        ' is 9 with an empty movement code all produce no 32 line.
        If locTpCalculo = 6 Then Exit Sub

        If chkCompetencia13.Value Then Exit Sub

        If optTipoSEFIP1.Value And glfCdUltimaModalidade = 9 And Trim(PCdMovimentacao) = "" Then
            Exit Sub
        End If

        ' Only these categories get a 32 line; any other category falls to the empty Case Else and
        ' nothing is written or flushed.
        Select Case snpFuncionario("cdCategoriaTrabalhador").Value
            Case 1, 2, 3, 4, 5, 6, 7, 11, 12, 19, 20, 21

                ' For these collection codes no 32 line is produced for any category in the list.
                Select Case Val(MskCdRecolhimento.Text)
                    Case 145, 307, 317, 327, 337, 345
                        Exit Sub
                End Select

                locRegistro = "32"

                'tipo de inscricao
                locRegistro = locRegistro & Trim(Str6(locTpInscricao))

                'inscricao da empresa
                'inscricao da Matriz ou CEI
                If Not LocTotalizaFilial Then
                    ' The inscription is padded to 14 digits, so 123 becomes "00000000000123";
                    ' with LocTotalizaFilial the branch's number is used instead of the main one.
                    locRegistro = locRegistro & Format6(locInscricao, "00000000000000")
                Else
                    locRegistro = locRegistro & Format6(snpFuncionario("NrInscricaoFilial").Value, "00000000000000")
                End If

                If locGeraTomador Then

                    If snpFuncionario("nrInscricaoTomador").Value > 0 Then
                        ' Tomador types above 2 are written one lower, so a stored 3 goes out as
                        ' "2" before the 14-digit tomador number.
                        If snpFuncionario("TpInscricaoTomador").Value > 2 Then
                            'gerar tomador CEI
                            locRegistro = locRegistro & Trim(Str6(snpFuncionario("TpInscricaoTomador").Value - 1))
                        Else
                            locRegistro = locRegistro & Trim(Str6(snpFuncionario("TpInscricaoTomador").Value))
                        End If

                        locRegistro = locRegistro & Format6(snpFuncionario("nrInscricaoTomador").Value, "00000000000000")
                    Else
                        'se tomador não for CEI
                        locRegistro = locRegistro & Trim(Str6(locTpInscricao))

                        'inscricao da Matriz ou CEI
                        If Not LocTotalizaFilial Then
                            locRegistro = locRegistro & Format6(locInscricao, "00000000000000")
                        Else
                            locRegistro = locRegistro & Format6(snpFuncionario("NrInscricaoFilial").Value, "00000000000000")
                        End If

                    End If

                Else
                    ' With no tomador generation the slot becomes 15 blanks, the width of the
                    ' 1-character type plus the 14-digit number.
                    locRegistro = locRegistro & String6(15, " ") 'inscricao da obra
                End If

                'PIS

                CompletaComBrancos(Mid(snpFuncionario("nrPis").Value, 1, 11), 11)
                ' The first 11 characters of nrPis go to CompletaComBrancos with width 11 and are
                ' also kept in LocPisAtu.
                LocPisAtu = Mid(snpFuncionario("nrPis").Value, 1, 11)
                'fim

                'codigo de movimentacao

                Select Case snpFuncionario("cdCategoriaTrabalhador").Value
                    ' Category 2 is missing here, so it always gets 8 blanks in this date field,
                    ' as do rows without a valid admission date.
                    Case 1, 3, 4, 5, 6, 7, 11, 12, 19, 20, 21
                        If IsDate6(snpFuncionario("dtAdmissao").Value) Then
                            If snpFuncionario("cdCategoriaTrabalhador").Value = 4 Then
                                ' The competence is turned into the first day of its month, and
                                ' category 4 gets a date only from January 1998 on.
                                If CDate6("01/" & mskdtCompetencia.FormattedText) >= CDate6("01/01/1998") Then
                                    ' The FGTS option date is used when admission is on or after
                                    ' 05/10/1988 and an option date exists; otherwise the
                                    ' admission date is used. LocMudoudtAdmissao pushes it one day
                                    ' later, so 31/01/2000 is written as "01022000".
                                    If snpFuncionario("dtAdmissao").Value >= CDate6("05/10/1988") And IsDate6(snpFuncionario("DtOpcaoFgts").Value) Then
                                        If LocMudoudtAdmissao Then
                                            locRegistro = locRegistro & Format6(DateAdd6("d", 1, snpFuncionario("DtOpcaoFgts").Value), "ddmmyyyy")
                                        Else
                                            locRegistro = locRegistro & Format6(snpFuncionario("DtOpcaoFgts").Value, "ddmmyyyy")
                                        End If
                                    Else
                                        If LocMudoudtAdmissao Then
                                            locRegistro = locRegistro & Format6(DateAdd6("d", 1, snpFuncionario("dtAdmissao").Value), "ddmmyyyy")
                                        Else
                                            locRegistro = locRegistro & Format6(snpFuncionario("dtAdmissao").Value, "ddmmyyyy")
                                        End If
                                    End If
                                Else
                                    locRegistro = locRegistro & String6(8, " ")
                                End If

                            ElseIf snpFuncionario("cdCategoriaTrabalhador").Value = 7 Then
                                ' Category 7 follows the same date rule as category 4, but only
                                ' from the December 2000 competence on.
                                If CDate6("01/" & mskdtCompetencia.FormattedText) >= CDate6("01/12/2000") Then
                                    If snpFuncionario("dtAdmissao").Value >= CDate6("05/10/1988") And IsDate6(snpFuncionario("DtOpcaoFgts").Value) Then
                                        If LocMudoudtAdmissao Then
                                            locRegistro = locRegistro & Format6(DateAdd6("d", 1, snpFuncionario("DtOpcaoFgts").Value), "ddmmyyyy")
                                        Else
                                            locRegistro = locRegistro & Format6(snpFuncionario("DtOpcaoFgts").Value, "ddmmyyyy")
                                        End If
                                    Else
                                        If LocMudoudtAdmissao Then
                                            locRegistro = locRegistro & Format6(DateAdd6("d", 1, snpFuncionario("dtAdmissao").Value), "ddmmyyyy")
                                        Else
                                            locRegistro = locRegistro & Format6(snpFuncionario("dtAdmissao").Value, "ddmmyyyy")
                                        End If
                                    End If
                                Else
                                    locRegistro = locRegistro & String6(8, " ")
                                End If

                            Else
                                If snpFuncionario("dtAdmissao").Value >= CDate6("05/10/1988") And IsDate6(snpFuncionario("DtOpcaoFgts").Value) Then
                                    If LocMudoudtAdmissao Then
                                        locRegistro = locRegistro & Format6(DateAdd6("d", 1, snpFuncionario("DtOpcaoFgts").Value), "ddmmyyyy")
                                    Else
                                        locRegistro = locRegistro & Format6(snpFuncionario("DtOpcaoFgts").Value, "ddmmyyyy")
                                    End If
                                Else
                                    If LocMudoudtAdmissao Then
                                        locRegistro = locRegistro & Format6(DateAdd6("d", 1, snpFuncionario("dtAdmissao").Value), "ddmmyyyy")
                                    Else
                                        locRegistro = locRegistro & Format6(snpFuncionario("dtAdmissao").Value, "ddmmyyyy")
                                    End If
                                End If
                            End If
                        Else
                            locRegistro = locRegistro & String6(8, " ")
                        End If

                    Case Else
                        locRegistro = locRegistro & String6(8, " ")

                End Select

                'codigo categoria
                locRegistro = locRegistro & Format6(snpFuncionario("cdCategoriaTrabalhador").Value, "00")
                'nome do trabalhador
                locNome = funTiraAcentuacao(snpFuncionario("nmFuncionario").Value)
                ' The name is cut to 60 characters after accents are stripped and cleaned, then
                ' padded to the 70-character field. A 40-character name gets 30 trailing spaces.
                locNome = Trim(Left(LimpaDados(locNome, 0), 60))
                locRegistro = locRegistro & Mid(locNome, 1, 70) & Space(70 - Len6(Mid(locNome, 1, 70)))

                ' The trimmed, upper-cased movement code goes to CompletaComBrancos with width 2.
                CompletaComBrancos(Trim(UCase(PCdMovimentacao)), 2)

                'data de movimentacao
                If optTipoSEFIP1.Value And snpFuncionario("idMatriculaCalculoComplementar").Value And Not IsDate(PDtMovimentacao) Then
                    ' On SEFIP type 1, a complementary-calculation registration with no valid
                    ' movement date gets 8 blanks.
                    locRegistro = locRegistro & Space(8)
                Else
                    ' A movement date earlier than admission is replaced by the admission date. A
                    ' date of 10/03/2020 with admission on 15/03/2020 becomes "15032020".
                    If CDate6(PDtMovimentacao) < snpFuncionario("dtAdmissao").Value And IsDate6(PDtMovimentacao) Then
                        PDtMovimentacao = snpFuncionario("dtAdmissao").Value
                    End If
                    locRegistro = locRegistro & Format6(PDtMovimentacao, "ddmmyyyy")
                End If

                If optTipoSEFIP0.Value Then
                    locRegistro = locRegistro & String6(1, " ") 'Processar
                ElseIf optTipoSEFIP1.Value Then

                    If glfCdUltimaModalidade = 0 And snpFuncionario("idMatriculaCalculoComplementar").Value Then
                        Dim lcCpFgts As Object
                        lcCpFgts = UCase(snpFuncionario("tpFGTS").Value)

                        ' "C" is set only on SEFIP type 1, last modality 0, a
                        ' complementary-calculation registration, an FGTS type other than "N", and
                        ' no benefit generated. Every other case gets a blank.
                        If lcCpFgts <> "N" And locinGerouBeneficio = 0 Then
                            locRegistro = locRegistro & "C" 'PROCESSAR COMPLEMENTAR
                        Else
                            locRegistro = locRegistro & String6(1, " ") 'PROCESSAR COMPLEMENTAR
                        End If
                    Else
                        locRegistro = locRegistro & String6(1, " ") 'PROCESSAR COMPLEMENTAR
                    End If
                End If

                ' Filler of 225 blanks and the "*" end marker close the fixed-width line.
                locRegistro = locRegistro & String6(225, " ")
                locRegistro = locRegistro & "*"

                If LocRegistro30 <> "" Then

                    ' Movement codes Z1 to Z5 skip the flush, so a pending type 30 line stays in
                    ' LocRegistro30 until a later call with another code writes it.
                    Select Case UCase(PCdMovimentacao)
                        Case "Z1", "Z2", "Z3", "Z4", "Z5"
                            GoTo Processar
                    End Select

                    ' The 00, 10 and 12 headers are written only while a type 10 line is pending,
                    ' and always in that order before the 30 line. Clearing them afterwards keeps
                    ' them from being written again for the next employee.
                    If LocRegistro10 <> "" Then
                        If LocRegistro00 <> "" Then
                            GravaMovimento(0, 0, 0, "", LocRegistro00, 0, 0)
                        End If

                        If LocRegistro10 <> "" Then
                            ' The key passed for the 10 and 12 lines joins layout fields 2 and 3
                            ' cut out of the line itself, using each field's start and width.
                            GravaMovimento(10, 0, 0, Mid$(LocRegistro10, Layout10(2).PosIni, Layout10(2).Tamanho) & Mid$(LocRegistro10, Layout10(3).PosIni, Layout10(3).Tamanho), LocRegistro10, locEmpresas(locY).campo1, 0)
                        End If

                        If locRegistro12 <> "" Then
                            GravaMovimento(12, 0, 0, Mid$(locRegistro12, Layout12(2).PosIni, Layout12(2).Tamanho) & Mid$(locRegistro12, Layout12(3).PosIni, Layout12(3).Tamanho), locRegistro12, locEmpresas(locY).campo1, 0)
                        End If

                        LocRegistro00 = ""
                        LocRegistro10 = ""
                        locRegistro12 = ""

                    End If

                    ' The type 30 line is keyed by its layout fields 2 to 5, stored under this
                    ' employee's registration and contract, and then cleared so it is written only
                    ' once.
                    GravaMovimento(30, snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, Mid$(LocRegistro30, Layout30(2).PosIni, Layout30(2).Tamanho) & Mid$(LocRegistro30, Layout30(3).PosIni, Layout30(3).Tamanho) & Mid$(LocRegistro30, Layout30(4).PosIni, Layout30(4).Tamanho) & Mid$(LocRegistro30, Layout30(5).PosIni, Layout30(5).Tamanho), LocRegistro30, locEmpresas(locY).campo1, glfCdUltimaModalidade)
                    LocRegistro30 = ""
                End If

Processar:

                ' TiraEnter works on the shared glbParametro, so the line is copied in, processed,
                ' and copied back into locRegistro.
                glbParametro = locRegistro
                TiraEnter()
                locRegistro = glbParametro

                ' The 32 line's key joins layout fields 2, 3, 4, 5, 10 and 11, and it is stored
                ' with the same registration, contract, company value and modality as its type 30
                ' line.
                GravaMovimento(32, snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, Mid$(locRegistro, Layout32(2).PosIni, Layout32(2).Tamanho) & Mid$(locRegistro, Layout32(3).PosIni, Layout32(3).Tamanho) & Mid$(locRegistro, Layout32(4).PosIni, Layout32(4).Tamanho) & Mid$(locRegistro, Layout32(5).PosIni, Layout32(5).Tamanho) & Mid$(locRegistro, Layout32(10).PosIni, Layout32(10).Tamanho) & Mid$(locRegistro, Layout32(11).PosIni, Layout32(11).Tamanho), locRegistro, locEmpresas(locY).campo1, glfCdUltimaModalidade)

            Case Else

        End Select
    End Sub

End Class
