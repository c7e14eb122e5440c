' Writes two SIPREV text export files from the current snpWork recordset: GeraServidor writes one
' SR1 line per person and GeraServidor2 one SR2 line per non-skipped row. Both follow the same
' sequence: open the file with AbreArquivo, write the header, optionally rewind snpWork, build
' locRegistro field by field for each row, print it, then call GravaTrailler and FileClose6. They
' share form-level state: the file number locNroArquivo, the locRegistro and locNome buffers, the
' running counter LocTotalReg and the locCancela flag. That flag is checked on each row, and
' DoEvents6 lets the form respond between rows.
Imports VBLibrary
Imports SULibrary

Partial Friend Class frmSiprevGera
    Inherits Torravo.GP.frmBase

    ''' <summary>
    ''' Returns 0 when the file cannot be opened or the run is cancelled, and -1 (True stored in a
    ''' Short) after a full pass. Only the first of consecutive rows sharing a CPF produces a line,
    ''' so rows for one person must be adjacent in snpWork for that person to appear once.
    ''' </summary>
    Private Function GeraServidor() As Short
        Dim locCpfAtual
        pnlAviso.Caption = "Aguarde... Gerando Servidor "
        GeraServidor = False
        locNroArquivo = AbreArquivo("SR1")
        ' AbreArquivo signals failure with -1. Leaving here keeps the 0 result and writes nothing,
        ' so no header, trailer or close is attempted.
        If locNroArquivo = -1 Then
            Exit Function
        End If
        GravaHeader("SR1")

        ' Rewinds only when locSelecionou is nonzero; otherwise the pass starts wherever snpWork
        ' currently points.
        If locSelecionou <> 0 Then
            snpWork.MoveFirst()
        End If

        ' Starting at 0 makes the first row's CPF differ, so that row is always written.
        locCpfAtual = 0
        While Not snpWork.EOF
            ' Tested before every row. DoEvents6 below lets the form process events between rows,
            ' which is how locCancela can change while the loop runs.
            If locCancela Then
                Exit While
            End If

            VB6Methods.DoEvents6()
            ' Both sides are compared as mm/yyyy text, not as dates. A skipped row jumps to the
            ' label so MoveNext still runs; a plain skip would revisit the same row forever.
            If VB6Methods.IsDate6(snpWork("dtRescisao").Value) Then
                If VB6Methods.Format6(snpWork("dtRescisao").Value, "mm/yyyy") < VB6Methods.Format6(VB6Methods.Format6(mskdtCompetencia.Text, "00/0000"), "mm/yyyy") Then
                    GoTo GeraServidorProximo
                End If
            End If

            ' Only the CPF of the last written row is remembered. A repeated CPF separated by
            ' another person's row yields a second line, and skipped rows never update
            ' locCpfAtual.
            If locCpfAtual <> snpWork("nrCPF").Value Then
                locCpfAtual = snpWork("nrCPF").Value

                'Iniciando Loop      01  - 002 - Brancos (Tipo de Registro)
                locRegistro = " I"
                '                    02  - 010 - Inteiro  (CPF)
                locRegistro = locRegistro & " " & VB6Methods.Format6(snpWork("nrCPF").Value, "00000000000")
                '                    03  - 016 - Data / Nascimento         aaaammdd
                locRegistro = locRegistro & " " & VB6Methods.Format6(snpWork("DtNascimento").Value, "yyyymmdd")
                '                    04  - 018 - Caracter  (sexo)    F/M
                locRegistro = locRegistro & " " & Trim(snpWork("tpSexo").Value)
                '                    05  - 085 - Caracter (Nome do Funcionario)
                locNome = funTiraAcentuacao(snpWork("NmPessoa").Value)
                ' Accents are stripped first, then LimpaDados and UCase run, so the name is
                ' written in upper case.
                locNome = UCase(LimpaDados(locNome, False))
                locRegistro = locRegistro & " " & Trim(locNome)
                '                    06  - 0155 - Caracter (Nome da Mãe)
                locRegistro = locRegistro & " "
                locNome = funTiraAcentuacao(snpWork("nmMae").Value)
                locNome = UCase(LimpaDados(locNome, False))
                ' A separator was already appended on the line above, so the mother's name follows
                ' two blanks.
                locRegistro = locRegistro & " " & Trim(locNome)
                '                    07  - 156 - Estado Civil
                locRegistro = locRegistro & " " & Trim(BuscaEstadoCivil(snpWork("cdEstadoCivil").Value))
                '                    08  - 157 - Brancos (Tipo de Telefone:R/C/F)
                locRegistro = locRegistro & " "
                '                    09  - 167 - Inteiro (DDD e Fone)
                If Val(Trim(snpWork("nrFone").Value)) > 0 Then
                    ' DDD and phone are appended with no blank between them. When the phone's
                    ' numeric value is 0, neither is written, even if a DDD exists.
                    If Val(Trim(snpWork("nrDDD").Value)) > 0 Then
                        locNome = LimpaDados(snpWork("nrDDD").Value, 2)
                        locRegistro = locRegistro & Trim(locNome)
                    End If
                    locNome = LimpaDados(snpWork("nrFone").Value, 2)
                    locRegistro = locRegistro & Trim(locNome)
                End If
                '                    10 - 200 - Caracter (email)
                locRegistro = locRegistro & " " & Trim(snpWork("email").Value)
                '                    11 - 213 - Identidade
                locNome = LimpaDados(snpWork("nrIdentidade").Value, 2)
                locRegistro = locRegistro & " " & Trim(locNome)
                '                    12 - 225 - Organismo Identidade
                If Trim(snpWork("NmOrgaoIdentidade").Value) <> "" Then
                    ' The output is "body/state" when both are filled and the body alone when the
                    ' state is blank. It is a single blank when the body is empty.
                    If Trim(snpWork("sgEstadoIdentidade").Value) <> "" Then
                        locRegistro = locRegistro & " " & Trim(snpWork("NmOrgaoIdentidade").Value) & "/" & _
                                    Trim(snpWork("sgEstadoIdentidade").Value)
                    Else
                        locRegistro = locRegistro & " " & Trim(snpWork("NmOrgaoIdentidade").Value)
                    End If
                Else
                    locRegistro = locRegistro & " "
                End If
                '                    13 - 237 - menos importante
                locRegistro = locRegistro & " " & VB6Methods.Format6(snpWork("dtExpedicaoIdentidade").Value, "yyyymmdd")
                '                    14 - 260 - Caracter (Residencia - Logradouro + Numero)
                Call CarregaEndereco()
                ' CarregaEndereco positions snpEndereco for this row. With no address row, the
                ' street, neighbourhood, SIAFI code and CEP each fall back to a blank.
                If Not snpEndereco.EOF Then
                    ' A cdLogradouro of 0 uses the street name alone. Any other value prefixes the
                    ' street-type column.
                    If snpWork("cdLogradouro").Value = 0 Then
                        locNome = funTiraAcentuacao(snpEndereco("nmLogradouro").Value)
                    Else
                        locNome = funTiraAcentuacao(snpEndereco("NaTipoLogradouro").Value & " " & snpEndereco("nmLogradouro").Value)
                    End If
                Else
                    locNome = " "
                End If
                ' The house number is added only when it is present and Val reads it as greater
                ' than 0. Text that Val reads as 0 is left out.
                If Not IsNullOrEmpty(snpWork("nrEndereco").Value) Then
                    If Val(snpWork("nrEndereco").Value) > 0 Then
                        locNome = locNome & Space(1) & snpWork("nrEndereco").Value
                    End If
                End If
                locRegistro = locRegistro & " " & Trim(locNome)
                '                    15 - 300 - Caracter (Endereço - Bairro)
                If snpWork("cdLogradouro").Value = 0 Then
                    If Not snpEndereco.EOF Then
                        locNome = ProcuraBairro(snpWork("cdPais").Value, snpWork("cdUF").Value, snpWork("cdMunicipio").Value, snpEndereco("cdBairro").Value)
                        locNome = funTiraAcentuacao(locNome)
                    Else
                        locNome = " "
                    End If
                Else
                    If Not snpEndereco.EOF Then
                        locNome = funTiraAcentuacao(snpEndereco("NmBairro").Value)
                    Else
                        locNome = " "
                    End If
                End If
                locNome = UCase(LimpaDados(locNome, False))
                locRegistro = locRegistro & " " & Trim(locNome)
                '                    16 - 303 - Inteiro    (DEPREV-DF)
                If Not snpEndereco.EOF Then
                    If snpEndereco("cdSIAFI").Value > 0 Then
                        ' Only the last six characters of a positive cdSIAFI are kept; zero or
                        ' below leaves a blank.
                        locRegistro = locRegistro & " " & Strings.Right(snpEndereco("cdSIAFI").Value, 6)
                    Else
                        locRegistro = locRegistro & " "
                    End If
                Else
                    locRegistro = locRegistro & " "
                End If
                '                    17 - 307 - Inteiro    (CEP)
                If Not snpEndereco.EOF Then
                    locRegistro = locRegistro & " " & VB6Methods.Format6(snpEndereco("cdCep").Value, "00000000")
                Else
                    locRegistro = locRegistro & " "
                End If
                '                    18 - 314 - Tipo de Admissão
                locRegistro = locRegistro & " " & VB6Methods.Format6(snpWork("dtAdmissao").Value, "yyyymmdd")
                '                    20 - 319 - Inteiro (RRA)
                locRegistro = locRegistro & " " & VB6Methods.Format6(snpWork("cdCI").Value, "00000000000")
                '                    21 - 331 - Inteiro (PIS)
                locNome = VB6Methods.Str6(snpWork("nrPis").Value)
                ' The PIS text is compared with ten nines. On a match only the separator is
                ' written; otherwise the value is zero-padded to eleven digits.
                If locNome = "9999999999" Then
                    locRegistro = locRegistro & " "
                Else
                    locRegistro = locRegistro & " " & VB6Methods.Format6(snpWork("nrPis").Value, "00000000000")
                End If

                '                    22 - 399 - Brancos Final de Barra
                Call TiraEnter()
                VB6FileMethods.FilePrintLine6(locNroArquivo, locRegistro)
                ' Only written lines are counted, so skipped and repeated-CPF rows leave
                ' LocTotalReg and the progress caption unchanged.
                LocTotalReg = LocTotalReg + 1
                pnlAviso.Caption = "Aguarde... Gerando Servidor " & _
                                    VB6Methods.Format6(LocTotalReg, "0000000")
            End If
' Every row, written or skipped, reaches this point, so the cursor always advances.
GeraServidorProximo:
            snpWork.MoveNext()
        End While

        ' The trailer is written and the file closed even after a cancel, but the result then
        ' stays 0.
        Call GravaTrailler()

        VB6FileMethods.FileClose6(locNroArquivo)

        If Not locCancela Then GeraServidor = True
    End Function

    ''' <summary>
    ''' Returns 0 on open failure or cancel and -1 otherwise. Unlike GeraServidor, there is no CPF
    ''' check, so someone with several contract rows gets several lines.
    ''' </summary>
    Private Function GeraServidor2() As Short
        Dim locCpfAtual
        pnlAviso.Caption = "Aguarde... Gerando Servidor/Órgão "
        GeraServidor2 = False
        locNroArquivo = AbreArquivo("SR2")
        If locNroArquivo = -1 Then
            Exit Function
        End If
        ' Here locCpfAtual holds the value returned by TabelaWorkIndicadorFuncional. It is built
        ' for indicators 1001 and 1002 (the concatenation yields "1001,1002,") with the
        ' competência text prefixed by "01/". Every BuscaIndicadorFuncional call receives it, and
        ' subTabWorkFuncionarioDelecao gets it at the end.
        locCpfAtual = TabelaWorkIndicadorFuncional("Funcionario", 1001 & ",1002,", "01/" & mskdtCompetencia.FormattedText)
        GravaHeader("SR2")

        If locSelecionou <> 0 Then
            snpWork.MoveFirst()
        End If

        While Not snpWork.EOF
            If locCancela Then
                Exit While
            End If
            VB6Methods.DoEvents6()
            If VB6Methods.IsDate6(snpWork("dtRescisao").Value) Then
                If VB6Methods.Format6(snpWork("dtRescisao").Value, "mm/yyyy") < VB6Methods.Format6(VB6Methods.Format6(mskdtCompetencia.Text, "00/0000"), "mm/yyyy") Then
                    GoTo GeraServidor2Proximo
                End If
            End If

            'Iniciando Loop      01  - 003 - Código do Órgão de Lotação 004 a 007
            locRegistro = " I "
            ' In this record each field carries its own trailing separator. The line starts with "
            ' I " and then the organ code that BuscaOrgao derives from lotação and level.
            locRegistro = locRegistro & BuscaOrgao(snpWork("cdLotacao").Value, snpWork("nrNivel").Value) & " "
            '                    02  - 014 - Inteiro  (CPF)
            locRegistro = locRegistro & VB6Methods.Format6(snpWork("nrCPF").Value, "00000000000") & " "
            '                    03  - 023 - Data / Nascimento
            locRegistro = locRegistro & VB6Methods.Format6(snpWork("DtNascimento").Value, "yyyymmdd") & " "
            '                    04  - 025 - Caracter  (sexo)
            locRegistro = locRegistro & Trim(snpWork("tpSexo").Value) & " "
            '                    05  - 026 - Caracter  (Matrícula)
            '                    06  - 041 - Caracter  (Matrícula Coordinador)
            '                    07  - 061 - Caracter (Código do Plano de Admissão)
            locRegistro = locRegistro & snpWork("cdMatricula").Value & "/" & _
                                        Trim(snpWork("Sqcontrato").Value) & Space(1)
            '                    08  - 085 - Data  / Admissão
            locRegistro = locRegistro & VB6Methods.Format6(snpWork("dtAdmissao").Value, "yyyymmdd") & " "
            '                    09  - 093 - Inteiro  (Tipo de Vinculo)
            locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(BuscaVinculo(snpWork("cdVinculoEmpregaticio").Value), "00"), "@@") & " "
            '                    10  - 095 - Código do Emprego Exercido
            '                    11  - 107 - Data / Investidura
            '                    12  - 113 - Tipo de Contribuição
            '                    13  - 175 - Tipo de Jornada
            glbItemSelect = BuscaIndicadorFuncional(snpWork("cdMatricula").Value, snpWork("Sqcontrato").Value, snpWork("Pessoa").Value, 1001, locCpfAtual)   'Buscar o Cod Jornada do IP Semanal
            ' BuscaIndicadorFuncional returns -1 when indicator 1001 has no value, and then only a
            ' blank is written. Any other value is zero-padded to two digits.
            If glbItemSelect <> -1 Then
                locRegistro = locRegistro & VB6Methods.Format6(glbItemSelect, "00") & " "
            Else
                locRegistro = locRegistro & " "
            End If

            '                    14  - 176 - Horas Semanais
            glbItemSelect = BuscaIndicadorFuncional(snpWork("cdMatricula").Value, snpWork("Sqcontrato").Value, snpWork("Pessoa").Value, 1002, locCpfAtual)   'Buscar as horas mensais do IP Mensal
            ' Indicator 1002 follows the same rule: -1 gives a single blank, and any other value
            ' gives two digits.
            If glbItemSelect <> -1 Then
                locRegistro = locRegistro & VB6Methods.Format6(glbItemSelect, "00") & " "
            Else
                locRegistro = locRegistro & " "
            End If

            '                    15  - 179 - Código do Plano de Admissão
            locRegistro = locRegistro & Trim(locCdPlano) & " "
            '                    16  - 186 - Data de Início do Plano
            locRegistro = locRegistro & VB6Methods.Format6(locDataInicioPlano, "yyyymmdd")
            '                    17  - 194 - Tipo do Emprego Exercido
            locRegistro = locRegistro & Space(1) & snpWork("cdCargo").Value & Space(1)
            '                    18  - 213 - Data de Posse no Cargo
            locRegistro = locRegistro & VB6Methods.Format6(snpWork("DtPosseCargo").Value, "yyyymmdd") & " "
            '                    19  - 221 - Código do Cargo Efetivo
            locRegistro = locRegistro & snpWork("cdCargo").Value & Space(1)
            ' The second posse date writes a single blank when null, so the cargo field is still
            ' followed by a separator.
            If IsNull(snpWork("DtPosseCargo").Value) Then
                locRegistro = locRegistro & Space(1)
            Else
                locRegistro = locRegistro & VB6Methods.Format6(snpWork("DtPosseCargo").Value, "yyyymmdd") & " "
            End If
            '                    20  - 230 - Data de Desligamento do Cargo
            '                    21  - 231 - Branco
            '                    22 - 301 - Caracter (Residencia - Logradouro + Numero)
            '                    23 - 359 - Brancos Final de Barra
            If Not IsNull(snpWork("dtRescisao").Value) Then
                ' A termination date is written only when present, and the closing blank is
                ' appended either way.
                locRegistro = locRegistro & VB6Methods.Format6(snpWork("dtRescisao").Value, "yyyymmdd") & " " '  - 224 - Data de Desligamento
            End If
            locRegistro = locRegistro & " "

            Call TiraEnter()
            VB6FileMethods.FilePrintLine6(locNroArquivo, locRegistro)
            ' The same counter is advanced here, but every row that passes the cutoff is counted.
            LocTotalReg = LocTotalReg + 1
            pnlAviso.Caption = "Aguarde... Gerando Servidor/Órgão " & _
                                VB6Methods.Format6(LocTotalReg, "0000000")
GeraServidor2Proximo:
            snpWork.MoveNext()
        End While

        Call GravaTrailler()

        VB6FileMethods.FileClose6(locNroArquivo)

        ' This runs after the file is closed, on cancel as well. The early exit on open failure
        ' returns before the handle is obtained, so nothing is left to delete then.
        Call subTabWorkFuncionarioDelecao(locCpfAtual)

        If Not locCancela Then GeraServidor2 = True
    End Function

End Class
