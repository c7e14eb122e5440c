' Builds two space-separated text exports, one record per line: dependents of the employees
' selected in snpWork, and organ or workplace rows from SiprevOrgaoLotacao. Both routines follow
' the same sequence: AbreArquivo, GravaHeader, a loop that fills locRegistro and writes it with
' FilePrintLine6, then GravaTrailler and FileClose6. They share form-level state: the file number
' locNroArquivo, the buffers locRegistro and locNome, the counter LocTotalReg, the cancel flag
' locCancela and the recordset snpWork. GeraDependente reads an snpWork that is already open,
' while GeraOrgao replaces snpWork with its own query and closes it.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.ToolsForProject
Imports SUControls
Imports SULibrary

Partial Friend Class frmSiprevGera
    Inherits frmBase

    'Especifico ES e outros

    Private Function GeraDependente() As Short
        'gerar os dados sobre dependentes
        Dim snpDependente As DAORecordset
        pnlAviso.Caption = "Aguarde... Gerando Dependente "
        ' The return type is Short, so False is returned as 0 and the later True as -1. The early
        ' Exit Function paths leave the result at 0.
        GeraDependente = False
        LocpessoaAnt = 0
        ' AbreArquivo signals failure with -1, and in that case no header or records are written.
        locNroArquivo = AbreArquivo("DPN")
        If locNroArquivo = -1 Then Exit Function
        GravaHeader("DPN")

        ' Rewinds snpWork because it was opened and walked earlier, and it is not closed here.
        If locSelecionou Then snpWork.MoveFirst()

        Do While Not snpWork.EOF
            If locCancela Then Exit Do

            DoEvents6()
            ' Keeps employees with no termination date, or whose termination month is on or after
            ' the competence month. Both sides are compared as yyyymm strings, so a termination in
            ' 202403 against a competence of 03/2024 gives "202403" >= "202403" and is kept.
            If Not IsDate6(snpWork("dtRescisao").Value) OrElse Format6(snpWork("dtRescisao").Value, "yyyymm", 0, 0) >= Format6(Format6(mskdtCompetencia.Text, "00/0000", 0, 0), "yyyymm", 0, 0) Then
                ' Skips a person's repeated rows, such as several contracts. Only consecutive
                ' repeats are caught, so this relies on snpWork being ordered by Pessoa.
                If LocpessoaAnt = 0 Then
                    LocpessoaAnt = snpWork("Pessoa").Value
                Else
                    If LocpessoaAnt = snpWork("Pessoa").Value Then GoTo Proximo
                    LocpessoaAnt = snpWork("Pessoa").Value
                End If

                glbSQL = "Select distinct Dependente.*, Pessoa.NrCpf, Pessoa.DtNascimento, Pessoa.TpSexo, Pessoa.NmPessoa, "
                glbSQL = glbSQL + " Pessoa.DtObito, Pessoa.nmMae, Pessoa.CdEstadoCivil, Pessoa.nrDDD, Pessoa.nrFone, "
                glbSQL = glbSQL + " Pessoa.EMail, Pessoa.NrIdentidade, Pessoa.nmOrgaoIdentidade, Pessoa.DtExpedicaoIdentidade, Pessoa.sgEstadoIdentidade, Pessoa.cdDeficiente"
                glbSQL = glbSQL + " from Dependente, Pessoa"
                ' Dependents are fetched for the last person accepted above, which is always the
                ' current row's person.
                glbSQL = glbSQL & " where Dependente.cdPessoa =" & LocpessoaAnt
                glbSQL = glbSQL + " and dependente.cdpessoadependente = pessoa.cdPessoa"
                ' If this query fails, the function returns 0 without writing the trailer or
                ' closing the file.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, demAbertoSomenteLeitura, glbPlataforma, snpDependente) Then Exit Function

                Do While Not snpDependente.EOF
                    locRegistro = " I"
                    ' Every dependent line starts with the holder's CPF, birth date and sex, all
                    ' taken from the employee row in snpWork.
                    locRegistro += " " & Format6(snpWork("nrCPF").Value, "00000000000", 0, 0)
                    locRegistro += " " & Format6(snpWork("DtNascimento").Value, "yyyymmdd", 0, 0)
                    locRegistro += " " & Trim(CStr(snpWork("tpSexo").Value))

                    ' BuscaBeneficiario sets locCPFBeneficiario. When that value is zero or less,
                    ' the employee's own CPF is written in this field instead.
                    BuscaBeneficiario(snpWork("dtAdmissao").Value, snpDependente("DtNascimento").Value, snpDependente("NmPessoa").Value)
                    locRegistro += " "
                    If locCPFBeneficiario > 0 Then
                        locRegistro += Format6(locCPFBeneficiario, "00000000000", 0, 0)
                    Else
                        locRegistro += Format6(snpWork("nrCPF").Value, "00000000000", 0, 0)
                    End If
                    locRegistro += " " & Format6(snpDependente("DtNascimento").Value, "yyyymmdd", 0, 0)
                    locRegistro += " " & UCase(Trim(CStr(snpDependente("tpSexo").Value)))
                    locNome = funTiraAcentuacao(snpDependente("NmPessoa").Value)
                    locNome = UCase(LimpaDados(locNome, 0))
                    locRegistro += " " & Trim(locNome)
                    locRegistro += " " & Format6(snpDependente("dtObito").Value, "yyyymmdd", 0, 0)
                    locNome = funTiraAcentuacao(snpDependente("nmMae").Value)
                    locNome = UCase(LimpaDados(locNome, 0))
                    locRegistro += " " & Trim(locNome)
                    locRegistro += " " & Trim(BuscaEstadoCivil(snpDependente("cdEstadoCivil").Value))

                    locRegistro += " "
                    ' The phone field is filled only when the number is numeric and non-zero. The
                    ' DDD is placed directly in front of the number with no separator, and an
                    ' empty phone leaves only the field's leading space.
                    If Val(Trim$(snpDependente("nrFone").Value)) > 0 Then
                        If Val(Trim(snpDependente("nrDDD").Value)) > 0 Then
                            locNome = LimpaDados(snpDependente("nrDDD").Value, 2)
                            locRegistro += Trim$(locNome)
                        End If
                        locNome = LimpaDados(snpDependente("nrFone").Value, 2)
                        locRegistro += Trim$(locNome)
                    End If
                    locRegistro += " " & Trim(snpDependente("email").Value)

                    locNome = LimpaDados(snpDependente("nrIdentidade").Value, 2)
                    locRegistro += " " & Trim(locNome)
                    ' The issuing agency is written as agency/UF when a state is present and as
                    ' the agency alone otherwise. When no agency is set, the field is left blank.
                    If Trim(snpDependente("NmOrgaoIdentidade").Value) <> "" Then
                        If Trim(snpDependente("sgEstadoIdentidade").Value) <> "" Then
                            locRegistro += " " & Trim(snpDependente("NmOrgaoIdentidade").Value) & "/" & Trim(snpDependente("sgEstadoIdentidade").Value)
                        Else
                            locRegistro += " " & Trim(snpDependente("NmOrgaoIdentidade").Value)
                        End If
                    Else
                        locRegistro += " "
                    End If

                    locRegistro += " " & Format6(snpDependente("dtExpedicaoIdentidade").Value, "yyyymmdd", 0, 0)

                    ' CarregaEndereco fills snpEndereco. The street number, logradouro code and
                    ' municipality codes come from the employee row, so a dependent's address is
                    ' the holder's address.
                    CarregaEndereco()
                    If Not snpEndereco.EOF Then
                        ' A cdLogradouro of zero means only the street name is written. Otherwise
                        ' the street type is placed before the name.
                        If snpWork("cdLogradouro").Value = 0 Then
                            locNome = funTiraAcentuacao(snpEndereco("nmLogradouro").Value)
                        Else
                            locNome = funTiraAcentuacao(snpEndereco("NaTipoLogradouro").Value & " " & snpEndereco("nmLogradouro").Value)
                        End If
                    Else
                        locNome = " "
                    End If

                    If Val(snpWork("nrEndereco").Value) > 0 Then
                        locNome &= " " & snpWork("nrEndereco").Value
                    End If
                    locRegistro += " " & Trim(locNome)

                    ' The neighbourhood follows the same split. With cdLogradouro zero, the name
                    ' is looked up through ProcuraBairro by country, UF, municipality and
                    ' neighbourhood code; otherwise NmBairro is read from snpEndereco.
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
                    locNome = UCase(LimpaDados(locNome, 0))
                    locRegistro += " " & Trim(locNome)

                    If Not snpEndereco.EOF Then
                        If snpEndereco("cdSIAFI").Value > 0 Then
                            ' Only the last six characters of cdSIAFI are written.
                            locRegistro += " " & Strings.Right(snpEndereco("cdSIAFI").Value, 6)
                        Else
                            locRegistro += " "
                        End If
                    Else
                        locRegistro += " "
                    End If

                    If Not snpEndereco.EOF Then
                        locRegistro += " " & Format6(snpEndereco("cdCep").Value, "00000000", 0, 0)
                    Else
                        locRegistro += " "
                    End If

                    loccdMotivoInicio = snpDependente("cdMotivoInicioRelacao").Value
                    loccdMotivoFinal = snpDependente("cdMotivoFimRelacao").Value
                    locdtInicioMotivo = snpDependente("dtInicioRelacao").Value
                    locdtFinalMotivo = snpDependente("dtFimRelacao").Value

                    locRegistro += " "
                    locGrau = 0
                    glbSQL = "Select CdGrauDependenciaSiprev from SiprevGrauDependencia where CdGrauDependencia = " & Val(snpDependente("cdGrauDependencia").Value & "")
                    ' Not applied to a True result gives 0 whether the call returns Boolean or -1,
                    ' so this block runs when the query succeeds. If no mapping row exists,
                    ' locGrau stays 0 and the field stays blank.
                    If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, demAbertoSomenteLeitura, glbPlataforma)) = 0 Then
                        If Not glbSnapShot.EOF Then
                            locGrau = glbSnapShot("cdGrauDependenciaSiprev").Value
                            locRegistro += Format6(Format6(locGrau, "00", 0, 0), "@@", 0, 0)
                        End If
                        glbSnapShot.Close()
                    End If
                    ' A missing relationship start date defaults by mapped degree. Degrees 0, 1,
                    ' 2, 5, 6 and 7 take the admission date, and every other degree takes the
                    ' dependent's birth date.
                    If Not IsDate6(locdtInicioMotivo) Then
                        Select Case locGrau
                            Case 0, 1, 2, 5, 6, 7
                                locdtInicioMotivo = snpWork("dtAdmissao").Value
                            Case Else
                                locdtInicioMotivo = snpDependente("DtNascimento").Value
                        End Select
                    End If
                    ' Start reason 99 is recoded by degree: degree 1 becomes 7, degrees 3, 4 and 8
                    ' become 1, and any other degree becomes 0.
                    If loccdMotivoInicio = 99 Then
                        loccdMotivoInicio = 0
                        If locGrau = 1 Then loccdMotivoInicio = 7
                        If locGrau = 3 Or locGrau = 4 Or locGrau = 8 Then loccdMotivoInicio = 1
                    End If
                    locRegistro += " "
                    If IsDate6(locdtInicioMotivo) Then locRegistro += Format6(locdtInicioMotivo, "yyyymmdd", 0, 0)
                    locRegistro += " " & CStr(loccdMotivoInicio)
                    locRegistro += " "
                    ' The end date is written only if it falls on or before locDtCompetencia. For
                    ' example, an end of 10/05/2024 against a competence of 30/04/2024 leaves the
                    ' date blank, but the end reason code is still written.
                    If IsDate6(locdtFinalMotivo) Then
                        If CDate6(locdtFinalMotivo) <= CDate6(locDtCompetencia) Then
                            locRegistro += Format6(locdtFinalMotivo, "yyyymmdd", 0, 0)
                        End If
                    End If
                    locRegistro += " " & CStr(loccdMotivoFinal)

                    ' When locdtInicioRegistro is not a date, three blank fields are written in
                    ' place of matricula/contract, start date and code 99. This keeps the later
                    ' fields in their positions.
                    If IsDate6(locdtInicioRegistro) Then
                        locRegistro &= " "c & snpWork("cdMatricula").Value & "/" & Trim$(snpWork("Sqcontrato").Value)
                        locRegistro += " " & Format6(locdtInicioRegistro, "yyyymmdd", 0, 0)
                        locRegistro += " 99"
                    Else
                        locRegistro += " "
                        locRegistro += " "
                        locRegistro += " "
                    End If
                    ' The disability code is inverted here, so stored 2 is written as 1 and stored
                    ' 1 as 2. Any other value appends no field at all.
                    If snpDependente("cdDeficiente").Value = 2 Then
                        locRegistro += " 1"
                    ElseIf snpDependente("cdDeficiente").Value = 1 Then
                        locRegistro += " 2"
                    End If

                    TiraEnter()
                    FilePrintLine6(locNroArquivo, locRegistro)
                    ' LocTotalReg is not reset in this function. The progress caption shows
                    ' whatever count it reaches.
                    LocTotalReg += 1
                    pnlAviso.Caption = "Aguarde... Gerando Dependente " & Format6(LocTotalReg, "00000", 0, 0)
                    snpDependente.MoveNext()

                Loop
                snpDependente.Close()
            End If
Proximo:
            snpWork.MoveNext()
        Loop
        GravaTrailler()
        FileClose6(locNroArquivo)
        ' Even a cancelled run closes the file with a trailer, but it returns 0.
        If Not locCancela Then GeraDependente = True

    End Function

    Private Function GeraOrgao() As Short
        pnlAviso.Caption = "Aguarde... Gerando Órgão "
        GeraOrgao = False
        locNroArquivo = AbreArquivo("ORG")
        If locNroArquivo = -1 Then Exit Function
        GravaHeader("ORG")

        ' When no organogram is selected, the main one is used and written back into
        ' dadosSelecaoFuncionario, so later steps see it as well.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
        ' The header level is the larger of the totalisation level and the page-break level.
        If dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina Then
            locNivelCabecalho = dadosSelecaoFuncionario.nrNivelTotalizacao
        Else
            locNivelCabecalho = dadosSelecaoFuncionario.nrNivelSaltoPagina
        End If

        LocTamanhoMascara = 0
        ' The mask length is the length of the code that Monta_Lotacao builds for that level, and
        ' it drives the left(cdLotacao, n) column below. For example, a built code "01.02" gives
        ' length 5, so x holds the first five characters of each cdLotacao. Level 0 leaves the
        ' length at 0 and omits the column.
        If locNivelCabecalho > 0 Then LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        If LocInQuebra = 0 Then
            ' Without a break, the query has no join condition, so every SiprevOrgaoLotacao row is
            ' paired with every Empresa row and DISTINCT removes exact repeats.
            glbSQL = "SELECT DISTINCT SiprevOrgaoLotacao.*, Empresa.nmEmpresa FROM SiprevOrgaoLotacao, Empresa"
        Else
            glbSQL = "SELECT DISTINCT SiprevOrgaoLotacao.*, Lotacao.nmLotacao, Lotacao.sgLotacao "
            If locNivelCabecalho > 0 Then glbSQL = glbSQL & ", left(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as x "
            glbSQL = glbSQL & " FROM SiprevOrgaoLotacao, Lotacao "
            ' With a break, only workplaces of the chosen organogram that have a
            ' SiprevOrgaoLotacao mapping are returned.
            glbSQL = glbSQL & " WHERE (Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & ")"
            glbSQL = glbSQL & " and SiprevOrgaoLotacao.cdLotacao = Lotacao.cdLotacao "
        End If
        ' On failure the function returns 0 with the file still open and no trailer written.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, demAbertoSomenteLeitura, glbPlataforma, snpWork) Then Exit Function
        Do While Not snpWork.EOF
            If locCancela Then Exit Do
            DoEvents6()
            ' Each line is " I", then the power code locCdPoder, the cdOrgao2 code and the name.
            locRegistro = " I "
            locRegistro += CStr(locCdPoder) & " "
            locRegistro &= snpWork("cdOrgao2").Value & " "c
            If LocInQuebra = 0 Then
                locNome = funTiraAcentuacao(snpWork("nmEmpresa").Value)
                locNome = UCase(LimpaDados(locNome, 0))
                ' The company branch adds two trailing spaces so the line ends with an empty
                ' acronym field. The workplace branch writes the acronym, cut to its first 10
                ' characters.
                locRegistro += locNome & "  "
            Else
                locNome = funTiraAcentuacao(snpWork("nmLotacao").Value)
                locNome = UCase(LimpaDados(locNome, 0))
                locRegistro += locNome & " "
                locRegistro += UCase(Mid$(snpWork("SgLotacao").Value, 1, 10))
            End If
            TiraEnter()

            FilePrintLine6(locNroArquivo, locRegistro)
            LocTotalReg += 1
            pnlAviso.Caption = "Aguarde... Gerando Órgão " & Format6(LocTotalReg, "00000", 0, 0)
            snpWork.MoveNext()
        Loop
        ' snpWork is closed here, so anything that runs afterwards must reopen it before reading.
        snpWork.Close()
        GravaTrailler()
        FileClose6(locNroArquivo)
        If Not locCancela Then GeraOrgao = True
    End Function

End Class
