' Generates the dependents text file. Dependents of employees from the current company and from
' every grouped company are first gathered into one timestamped work table. That table is then
' read back in order, and one fixed-width line is written per dependent. The first company's query
' creates the work table and later companies append to it, so the loop must start with the current
' company. Each grouped company's database is opened in turn, and the base company's database is
' reopened afterwards. A second function builds an output path from the chosen directory and the
' competence date.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrGeraTCEPE
    Inherits SULibrary.SUControlador

    Private Function funGeraDependentes() As Short
        pnlAviso.Caption = "Aguarde... Gerando Dependentes"
        ' Starts as failure; every GoTo Fim leaves with this value.
        funGeraDependentes = False

        Dim stra As String

        ' Index 0 is never used. Slot 1 holds the current company, and grouped companies are
        ' appended from slot 2 onward.
        Dim locempresas(1) As Short

        locempresas(1) = glbCdEmpresa

        stra = "SELECT * FROM SOLLERIO_EmpresaAgrupada"

        If Not supCreateRecordset(stra, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
            GoTo Fim
        End If

        While Not glbSnapShot.EOF
            ' Grows by one per grouped row. With no rows the upper bound stays 1, which later
            ' selects the single-company key layout.
            ReDim Preserve locempresas(VB6ArrayMethods.UBound6(locempresas, 1) + 1)
            locempresas(VB6ArrayMethods.UBound6(locempresas, 1)) = glbSnapShot("cdEmpresaAgrupada").Value
            glbSnapShot.MoveNext()
        End While

        ' A six-digit timer suffix gives each run its own table name in the GP work database.
        locTabWorkAgr = "WorkDependentes" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)


        Dim locIndice As Short

        For locIndice = 1 To VB6ArrayMethods.UBound6(locempresas, 1)
            If locCancela Then Exit For

            ' Index 1 is the company whose database is already open.
            If locIndice > 1 Then
                AbreDatabaseEmpresa(locempresas(locIndice))
            End If

            If dadosSelecaoFuncionario.cdOrganograma = 0 Then dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            pnlAviso.Caption = "Aguarde... Selecionando Funcionários (Empresa " & locempresas(locIndice) & ") "
            locTabelaWork = "Funcionario"
            ' Employees come from a filtered work table instead of Funcionario when the period end
            ' falls in a month other than the reference month, or when the cession or function
            ' filters are set.
            If CBool(VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                locTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
            End If

            stra = ""
            ' Only later companies append. Their 15 listed columns must match, in order, the
            ' columns the first SELECT INTO created.
            If locIndice <> 1 Then
                stra = stra & "INSERT INTO " & NomeDatabaseGPWork & ".DBO." & locTabWorkAgr & "([CDEMPRESA],[cdPessoa],[cdMatricula],[sqContrato],[CPF],[cdPessoaDependente],[DtInicioRelacao],[CdDependente],[CdGrauDependencia],[DtRescisao],[DtAdmissao], [cdGrauParentesco],[nmPessoa],[nrCPFDep],[DtNascimento])"
            End If
            stra = stra & " Select " & locempresas(locIndice) & " as cdEmpresa, "
            stra = stra & " PESSOA.cdPessoa , FUNCIONARIO.cdMatricula, FUNCIONARIO.sqContrato, PESSOA.NrCpf as CPF, "
            stra = stra & " DEPENDENTE.cdPessoaDependente, DEPENDENTE.DtInicioRelacao, DEPENDENTE.CdDependente, "
            stra = stra & " DEPENDENTE.CdGrauDependencia, FUNCIONARIO.DtRescisao, FUNCIONARIO.DtAdmissao, "
            stra = stra & " COALESCE ((SELECT  SOLLERIO_GrauParentesco.cdGrauParentesco "
            stra = stra & " FROM  SOLLERIO_GrauParentesco_GP INNER JOIN"
            stra = stra & " SOLLERIO_GrauParentesco ON SOLLERIO_GrauParentesco_GP.cdGrauParentesco = SOLLERIO_GrauParentesco.cdGrauParentesco"
            ' Maps the GP dependency degree to a kinship code through SOLLERIO_GrauParentesco_GP,
            ' giving 0 when no mapping exists.
            stra = stra & "  WHERE SOLLERIO_GrauParentesco_GP.cdGrauParentescoGP = DEPENDENTE.CdGrauDependencia), 0) as cdGrauParentesco, "
            stra = stra & " PESDEP.nmPessoa, PESDEP.NrCpf AS nrCPFDep, PESDEP.DtNascimento"

            ' The first company's select creates the work table itself.
            If locIndice = 1 Then stra = stra & " INTO " & NomeDatabaseGPWork & ".DBO." & locTabWorkAgr

            stra = stra & " FROM Funcionario, Pessoa , DEPENDENTE , PESSOA PESDEP "
            stra = stra & " WHERE PESSOA.CdPessoa = DEPENDENTE.CdPessoa "

            stra = stra & "   AND PESSOA.CdPessoa = FUNCIONARIO.CdPessoa"
            stra = stra & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

            stra = stra & " AND PESDEP.CDPESSOA = DEPENDENTE.CDPESSOADEPENDENTE "

            ' Keeps employees still active or dismissed on or after the period start, and
            ' dependents born by the period end.
            stra = stra & " AND (Funcionario.dtRescisao >= #" & VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "mm/dd/yyyy", 0, 0) & "#"
            stra = stra & " OR Funcionario.dtRescisao IS NULL )"

            stra = stra & " AND PESDEP.DtNascimento <= #" & VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtAte), "MM/DD/YYYY", 0, 0) & "#"

            stra = stra & " ORDER BY CPF, cdMatricula, sqContrato "

            If locTabelaWork <> "Funcionario" Then
                ' Rewrites the query so it reads the filtered work table instead of Funcionario.
                stra = subTabWorkFuncionarioSubstituicao(locTabelaWork, stra)
            End If

            If Not supCreateRecordset(stra, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpProcesso) Then
                ' Restores the base company's database before leaving on failure.
                Call AbreDatabaseEmpresa(glbCdEmpresa)
                GoTo Fim
            End If
        Next


        AbreDatabaseEmpresa(glbCdEmpresa)

        If locCancela = False Then

            locTxtNomeArq = ""
            ' The name is the six-digit UG code, then the competence as MMYYYY, then the fixed
            ' suffix.
            locTxtNomeArq = VB6Methods.Format6(glfcdUG, "000000", 0, 0) & VB6Methods.Format6(mskdtCompetencia.FormattedText, "MMYYYY", 0, 0) & "Dependentes.txt"

            locNroArquivo = AbreArquivo(locTxtNomeArq)
            If locNroArquivo = -1 Then GoTo Fim

            LocTotalReg = False


            stra = "SELECT * FROM " & NomeDatabaseGPWork & ".DBO." & locTabWorkAgr

            ' cdEmpresa is sorted last, so rows for the same person from several companies stay
            ' together.
            stra = stra & " ORDER BY CPF, cdMatricula, sqContrato, cdDependente, cdEmpresa "
            If Not supCreateRecordset(stra, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenForwardOnly, glbPlataforma, snpProcesso) Then GoTo Fim

            Do While Not snpProcesso.EOF
                If locCancela Then Exit Do

                VB6Methods.DoEvents6()

                LocTotalReg = LocTotalReg + 1
                pnlAviso.Caption = "Aguarde... Gerando Cadastro de Dependentes " & LocTotalReg & " de " & snpProcesso.RecordCount

                ' Each line starts with six zeros and ends with six zeros, with the key, CPFs,
                ' name, dates and kinship code between them.
                LocRegistro = "000000"

                If VB6ArrayMethods.UBound6(locempresas, 1) = 1 Then
                    ' Single company: matricula 1234 with contract 1 gives "123401", padded to
                    ' "000000000123401". With grouped companies, company 7 instead gives "0007"
                    ' plus "00000123401", keeping the same 15-character width.
                    LocRegistro = LocRegistro & VB6Methods.Format6(snpProcesso("cdMatricula").Value & VB6Methods.Format6(snpProcesso("Sqcontrato").Value, "00", 0, 0), "000000000000000", 0, 0)
                Else
                    LocRegistro = LocRegistro & VB6Methods.Format6(snpProcesso("cdEmpresa").Value, "0000", 0, 0) & VB6Methods.Format6(snpProcesso("cdMatricula").Value & VB6Methods.Format6(snpProcesso("Sqcontrato").Value, "00", 0, 0), "00000000000", 0, 0)
                End If

                LocRegistro = LocRegistro & VB6Methods.Format6(snpProcesso("Cpf").Value, "00000000000", 0, 0)
                ' A dependent with CPF 0 gets 11 blanks so later fields keep their positions.
                If snpProcesso("NrCpfDEP").Value = 0 Then
                    LocRegistro = LocRegistro & Space(11)
                Else
                    LocRegistro = LocRegistro & VB6Methods.Format6(snpProcesso("NrCpfDEP").Value, "00000000000", 0, 0)
                End If

                LocNome = funTiraAcentuacao(snpProcesso("NmPessoa").Value)
                LocNome = LimpaDados(LocNome, 1)
                LocNome = UCase(Trim(Left(LocNome, 80)))
                ' After accents and unwanted characters are removed, the uppercased name is cut to
                ' 80 characters and padded with spaces to exactly 80.
                LocRegistro = LocRegistro & Mid(LocNome, 1, 80) & Space(80 - VB6Methods.Len6(Mid(LocNome, 1, 80)))

                LocRegistro = LocRegistro & VB6Methods.Format6(snpProcesso("DtNascimento").Value, "ddmmyyyy", 0, 0)

                LocRegistro = LocRegistro & snpProcesso("cdGrauParentesco").Value
                ' When the relation start date is null, the birth date is written in its place.
                If Not IsNull(snpProcesso("dtInicioRelacao").Value) Then LocRegistro = LocRegistro & VB6Methods.Format6(snpProcesso("dtInicioRelacao").Value, "ddmmyyyy", 0, 0) Else LocRegistro = LocRegistro & VB6Methods.Format6(snpProcesso("DtNascimento").Value, "ddmmyyyy", 0, 0)

                LocRegistro = LocRegistro & "000000"

                Call TiraEnter()

                VB6FileMethods.FilePrintLine6(1, LocRegistro)

                snpProcesso.MoveNext()
            Loop

            snpProcesso.Close()

        End If

        VB6FileMethods.FileClose6(locNroArquivo)

        ' Reports success only when the run was not cancelled.
        If Not locCancela Then funGeraDependentes = True

        stra = "Drop Table " & locTabWorkAgr

        ' The drop runs against the work database, where the table was created.
        Call supCreateRecordset(stra, 128, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma)
Fim:
        Exit Function

    End Function

    ''' <summary>
    ''' Builds the directory path, a backslash, the competence year and two-digit month, the same
    ''' month and year again, then the given name. For month 3 of year Y this gives Y &amp; "03"
    ''' &amp; "03" &amp; Y followed by parNmArquivo.
    ''' </summary>
    Private Function funGetNmArquivo(ByVal parNmArquivo As String) As String

        funGetNmArquivo = Me.DirArquivo.Path & _
                                     "\" & Year(CDate(Me.mskdtCompetencia.FormattedText)) & VB6Methods.Format6(Month(CDate(Me.mskdtCompetencia.FormattedText)), "00", 0, 0) & _
                                     VB6Methods.Format6(Month(CDate(Me.mskdtCompetencia.FormattedText)), "00", 0, 0) & Year(CDate(Me.mskdtCompetencia.FormattedText)) & parNmArquivo

    End Function

End Class
