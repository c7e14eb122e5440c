' Two routines on the partial controller class export payroll data to fixed-width text files: one
' writes job classes with salary bands, the other writes earnings and deductions. Each builds a
' list of company codes from glbCdEmpresa plus the rows of SOLLERIO_EmpresaAgrupada, then runs one
' query per company. The first query creates a work table named from Timer6, and each later query
' appends rows to it. AbreDatabaseEmpresa is then called with glbCdEmpresa. Unless locCancela is
' set, the routine reads the work table back in order, writes one padded line per row to a file
' named from glfcdUG and the competence month, and finally drops the work table. Both return 0 on
' any early exit and -1 when the run finishes without cancellation, and they share locTabWorkAgr,
' snpProcesso, LocRegistro, LocTotalReg and the file number.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrGeraTCEPE : Inherits SULibrary.SUControlador

#Region " Rotina para geracao da Classe Nivel Faixa "
    ''' <summary>
    ''' Exports one line per distinct job class and salary band held by an employee with a
    ''' FichaFinanceira row in the dtDe..dtAte range, across the current company and its grouped
    ''' companies.
    ''' </summary>
    Private Function funGeraClasseNivelFaixa() As Short
        pnlAviso.Caption = "Aguarde... Gerando Classes Níveis e Faixas"

        funGeraClasseNivelFaixa = 0

        Dim locCodEmpresas() As Short

        ' Index 0 is never used. Slot 1 holds the current company, and grouped companies are
        ' appended after it, so the loop below runs from 1. For example, two grouped rows give
        ' UBound 3 and three passes.
        ReDim locCodEmpresas(1)
        locCodEmpresas(1) = glbCdEmpresa

        Dim locSQL As String = "SELECT * FROM SOLLERIO_EmpresaAgrupada"
        If Not supCreateRecordset(locSQL, 0, _
                               glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.TipoRecordOnly, _
                               glbPlataforma) Then Exit Function

        ' Reads glbSnapShot, where the supCreateRecordset call above placed its rows. If that call
        ' fails, the function returns 0 before any work table exists.
        Do While Not glbSnapShot.EOF
            ReDim Preserve locCodEmpresas(VB6ArrayMethods.UBound6(locCodEmpresas, 1) + 1)
            locCodEmpresas(VB6ArrayMethods.UBound6(locCodEmpresas, 1)) = glbSnapShot("cdEmpresaAgrupada").Value
            glbSnapShot.MoveNext()
        Loop

        ' The six-digit Timer6 suffix gives each run its own table name in the GP work database,
        ' and the final SELECT and DROP reuse that name.
        locTabWorkAgr = "WorkClasseNivelFaixa" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

        Dim locCount As Short

        For locCount = 1 To VB6ArrayMethods.UBound6(locCodEmpresas, 1)
            ' Cancelling stops before the next company, but AbreDatabaseEmpresa(glbCdEmpresa)
            ' after the loop still runs.
            If locCancela Then Exit For
            If locCount > 1 Then
                ' Pass 1 queries the database that is already open, and every later pass first
                ' calls AbreDatabaseEmpresa with that grouped company's code.
                Call AbreDatabaseEmpresa(locCodEmpresas(locCount))
            End If
            locSQL = ""
            ' Later passes prepend INSERT INTO with an explicit column list, which must match the
            ' order of the SELECT list below. Pass 1 instead adds SELECT ... INTO, which creates
            ' the table.
            If locCount <> 1 Then
                locSQL = locSQL & "INSERT INTO " & NomeDatabaseGPWork & ".DBO." & _
                    locTabWorkAgr & "([cdEmpresa],[cdCargo],[cdFaixa],[dsFaixaSalarial],[vlVencimentoBase])"
            End If
            locSQL = locSQL & " SELECT DISTINCT " & CStr(locCodEmpresas(locCount)) & " as cdEmpresa, "
            locSQL = locSQL & "        RIGHT('00000000' + CONVERT(VARCHAR, CargoSalarioFaixa.cdCargo), 8) AS CdCargo, "
            ' cdFaixa joins three zero-padded parts of 2, 4 and 2 digits. For example, estrutura
            ' 1, grupo 15 and sequencia 3 give "01" + "0015" + "03" = "01001503".
            locSQL = locSQL & "        RIGHT('00' + CONVERT(VARCHAR, CargoSalarioFaixa.cdEstruturaSalarial), 2) + "
            locSQL = locSQL & "        RIGHT('0000' + CONVERT(VARCHAR, CargoSalarioFaixa.cdGrupoFaixaSalarial), 4) + "
            locSQL = locSQL & "        RIGHT('00' + CONVERT(VARCHAR, CargoSalarioFaixa.nrSequenciaFaixa), 2) as CdFaixa, "
            locSQL = locSQL & "        SalarioFaixa.dsFaixaSalarial, "
            locSQL = locSQL & "        CAST(SalarioFaixa.vlFaixaSalarial AS MONEY) AS vlVencimentoBase"
            If locCount = 1 Then
                locSQL = locSQL & " INTO " & NomeDatabaseGPWork & ".DBO." & locTabWorkAgr
            End If
            locSQL = locSQL & "       FROM CARGO "
            locSQL = locSQL & " INNER JOIN CargoSalarioFaixa on CargoSalarioFaixa.cdCargo = CARGO.CdCargo "
            locSQL = locSQL & " INNER JOIN SalarioFaixa ON SalarioFaixa.cdEstruturaSalarial = CargoSalarioFaixa.cdEstruturaSalarial "
            locSQL = locSQL & "        AND SalarioFaixa.cdGrupoFaixaSalarial = CargoSalarioFaixa.cdGrupoFaixaSalarial "
            locSQL = locSQL & "        AND SalarioFaixa.nrSequenciaFaixa = CargoSalarioFaixa.nrSequenciaFaixa "
            ' EXISTS keeps a job only if some employee holding it has a FichaFinanceira row in the
            ' competence range. The range bounds are formatted as mm/dd/yyyy inside # delimiters.
            locSQL = locSQL & " WHERE EXISTS ( "
            locSQL = locSQL & "       SELECT * FROM FichaFinanceira "
            locSQL = locSQL & "   INNER JOIN FUNCIONARIO ON FUNCIONARIO.cdMatricula = FichaFinanceira.cdMatricula "
            locSQL = locSQL & "          AND FUNCIONARIO.CdCargo = CARGO.CdCargo "
            locSQL = locSQL & "        WHERE FICHAFINANCEIRA.dtCompetencia >= #" & VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "mm/dd/yyyy", 0, 0) & "#"
            locSQL = locSQL & "          AND FICHAFINANCEIRA.dtCompetencia <= #" & VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtAte), "mm/dd/yyyy", 0, 0) & "# )"
            If Not supCreateRecordset(locSQL, 0, _
                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.TipoRecordset, _
                                   glbPlataforma, snpProcesso) Then
                ' If any company's query fails, the current company's database is reopened before
                ' the function returns 0.
                Call AbreDatabaseEmpresa(glbCdEmpresa)
                Exit Function
            End If
        Next
        Call AbreDatabaseEmpresa(glbCdEmpresa)

        If locCancela = 0 Then
            locTxtNomeArq = ""
            ' The file name is the six-digit UG code, then the competence as MMYYYY, then a fixed
            ' suffix.
            locTxtNomeArq = VB6Methods.Format6(glfcdUG, "000000", 0, 0) & VB6Methods.Format6(mskdtCompetencia.FormattedText(), "MMYYYY", 0, 0) & "ClasseNivelFaixa.txt"
            locNroArquivo = AbreArquivo(locTxtNomeArq)
            If locNroArquivo = -1 Then
                Exit Function
            End If
            LocTotalReg = 0
            locSQL = "Select * "
            locSQL = locSQL & " From " & NomeDatabaseGPWork & ".DBO." & locTabWorkAgr
            locSQL = locSQL & " ORDER By cdEmpresa,cdCargo,cdFaixa,dsFaixaSalarial"

            If Not supCreateRecordset(locSQL, 0, _
                                  glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.TipoRecordOnly, _
                                  glbPlataforma, snpProcesso) Then
                Exit Function
            End If

            Do While Not snpProcesso.EOF
                If locCancela Then Exit Do

                VB6Methods.DoEvents6()
                LocTotalReg += 1
                pnlAviso.Caption = "Aguarde... Gerando Classe Nivel Faixa " & LocTotalReg & " de " & snpProcesso.RecordCount

                ' Layout per line: six zeros, 8-character job key, 20-digit band, 200-character
                ' description, 16-character value and six zeros.
                LocRegistro = "000000"

                ' Company and job are each formatted "0000" and then right-aligned to 8
                ' characters. For example, company 1 with cdCargo "00000123" gives "00010123". "@"
                ' padding does not truncate longer results.
                LocRegistro = LocRegistro & VB6Methods.Format6(VB6Methods.Format6(snpProcesso("cdEmpresa").Value, "0000", 0, 0) & VB6Methods.Format6(snpProcesso("cdCargo").Value, "0000", 0, 0), "@@@@@@@@", 0, 0)
                ' The band code is left-padded with zeros to 20 characters, so "01001503" becomes
                ' twelve zeros followed by "01001503".
                LocRegistro = LocRegistro & VB6Methods.Format6(Microsoft.VisualBasic.Right("00000000000000000000" & snpProcesso("cdFaixa").Value, 20), "@@@@@@@@@@@@@@@@@@@@", 0, 0)
                ' The description is padded with spaces to 200 characters. A description longer
                ' than 200 characters gives Space a negative count, which raises an error.
                LocRegistro = LocRegistro & snpProcesso("dsFaixaSalarial").Value & Space(200 - VB6Methods.Len6(snpProcesso("dsFaixaSalarial").Value))
                ' The value is formatted as 13 integer digits, a separator and 2 decimals, which
                ' is exactly 16 characters. For example, 1234.5 becomes "0000000001234.50".
                LocRegistro = LocRegistro & VB6Methods.Format6(VB6Methods.Format6(snpProcesso("vlVencimentoBase").Value, "0000000000000.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0)
                LocRegistro = LocRegistro & "000000" 'cdcategoria

                TiraEnter()
                VB6FileMethods.FilePrintLine6(1, LocRegistro)
                snpProcesso.MoveNext()
            Loop
            snpProcesso.Close()
        End If
        VB6FileMethods.FileClose6(locNroArquivo)

        If Not locCancela Then
            ' The -1 result depends only on locCancela, so a cancelled run returns 0 even though
            ' the file was closed normally.
            funGeraClasseNivelFaixa = -1
        End If

        'Deleta work table
        locSQL = "Drop Table " & locTabWorkAgr
        supCreateRecordset(locSQL, 128, _
                           glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.TipoRecordset, _
                           glbPlataforma)

    End Function
#End Region

#Region " Rotina para geracao da VantagemDesconto "
    ''' <summary>
    ''' Exports one line per FichaFinanceira entry in the competence range for calculation types 5,
    ''' 6, 7, 9 and 10, across the current company and its grouped companies. Each line carries the
    ''' employee, job, CPF, payroll type, item code and value.
    ''' </summary>
    Private Function funGeraVantagemDesconto() As Short
        pnlAviso.Caption = "Aguarde... Gerando Vantagens e Descontos"

        funGeraVantagemDesconto = 0

        Dim locCodEmpresas() As Short

        ReDim locCodEmpresas(1)
        locCodEmpresas(1) = glbCdEmpresa

        Dim locSQL As String = "SELECT * FROM SOLLERIO_EmpresaAgrupada"
        If Not supCreateRecordset(locSQL, 0, _
                               glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.TipoRecordOnly, _
                               glbPlataforma) Then Exit Function

        Do While Not glbSnapShot.EOF
            ReDim Preserve locCodEmpresas(VB6ArrayMethods.UBound6(locCodEmpresas, 1) + 1)
            locCodEmpresas(VB6ArrayMethods.UBound6(locCodEmpresas, 1)) = glbSnapShot("cdEmpresaAgrupada").Value
            glbSnapShot.MoveNext()
        Loop

        locTabWorkAgr = "WorkVantagemDesconto" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

        Dim locCount As Short

        For locCount = 1 To VB6ArrayMethods.UBound6(locCodEmpresas, 1)
            If locCancela Then Exit For
            If locCount > 1 Then
                Call AbreDatabaseEmpresa(locCodEmpresas(locCount))
            End If
            locSQL = ""
            ' As in the class routine, pass 1 creates the work table through SELECT ... INTO and
            ' later passes append with INSERT INTO. The column list must follow the order of the
            ' outer SELECT.
            If locCount <> 1 Then
                locSQL = locSQL & "INSERT INTO " & NomeDatabaseGPWork & ".DBO." & _
                    locTabWorkAgr & "([cdEmpresa]" & _
                                   ",[cdMatricula]" & _
                                   ",[sqContrato]" & _
                                   ",[CdCargo]" & _
                                   ",[NrCpf]" & _
                                   ",[CdTipoFolha]" & _
                                   ",[CdVerbaSagres]" & _
                                   ",[CdVerba]" & _
                                   ",[InValor]" & _
                                   ",[VlVantagem])"
            End If
            locSQL = locSQL & " SELECT " & CStr(locCodEmpresas(locCount)) & " as cdEmpresa,cdMatricula,sqContrato,CdCargo,NrCpf,CdTipoFolha,CdVerbaSagres,CdVerba,InValor, "
            ' InValor 'I' takes the full value vlIntegral. Any other InValor, including NULL when
            ' no mapping table matched, takes vlMensal.
            locSQL = locSQL & "           CASE WHEN T.InValor = 'I' THEN "
            locSQL = locSQL & "                CAST(T.vlIntegral AS MONEY) "
            locSQL = locSQL & "           ELSE CAST(T.vlMensal AS MONEY) END AS VlVantagem"
            If locCount = 1 Then
                locSQL = locSQL & " INTO " & NomeDatabaseGPWork & ".DBO." & locTabWorkAgr
            End If
            locSQL = locSQL & "   FROM ( "
            locSQL = locSQL & "    SELECT FICHAFINANCEIRA.cdMatricula, FICHAFINANCEIRA.sqContrato, "
            locSQL = locSQL & "           FUNCIONARIO.CdCargo, "
            locSQL = locSQL & "           PESSOA.NrCpf, "
            ' Payroll type mapping: tpCalculo 9 gives 0, tpCalculo 5, 6 or 7 gives 1, and
            ' tpCalculo 10 gives 2. The tpCalculo IN filter below keeps only these values, so
            ' CdTipoFolha is never NULL.
            locSQL = locSQL & "           CASE WHEN (FichaFinanceira.tpCalculo = 9 ) THEN 0 "
            locSQL = locSQL & "                WHEN (FichaFinanceira.tpCalculo = 5 OR FichaFinanceira.tpCalculo = 6 OR FichaFinanceira.tpCalculo = 7) THEN 1 "
            locSQL = locSQL & "                WHEN (FichaFinanceira.tpCalculo = 10) THEN 2 END CdTipoFolha, "
            ' The first matching LEFT JOIN wins. A verba present in both SOLLERIO_Verba_GP and
            ' SOLLERIO_VerbaRemun13_GP yields 900001. A verba in none of the three tables yields
            ' NULL, and the writer then falls back to CdVerba.
            locSQL = locSQL & "           CASE WHEN SOLLERIO_Verba_GP.cdVerbaGP IS NOT NULL THEN 900001 "
            locSQL = locSQL & "                WHEN SOLLERIO_VerbaRemunFolhaRescisao_GP.cdVerbaGP IS NOT NULL THEN 900002 "
            locSQL = locSQL & "                WHEN SOLLERIO_VerbaRemun13_GP.cdVerbaGP IS NOT NULL THEN 900004 "
            locSQL = locSQL & "           END as CdVerbaSagres, "
            locSQL = locSQL & "           CASE WHEN SOLLERIO_Verba_GP.cdVerbaGP IS NOT NULL THEN SOLLERIO_Verba_GP.inValor "
            locSQL = locSQL & "                WHEN SOLLERIO_VerbaRemunFolhaRescisao_GP.cdVerbaGP IS NOT NULL THEN SOLLERIO_VerbaRemunFolhaRescisao_GP.inValor "
            locSQL = locSQL & "                WHEN SOLLERIO_VerbaRemun13_GP.cdVerbaGP IS NOT NULL THEN SOLLERIO_VerbaRemun13_GP.inValor "
            locSQL = locSQL & "           END as InValor, "
            locSQL = locSQL & "           FICHAFINANCEIRA.vlIntegral, "
            locSQL = locSQL & "           FICHAFINANCEIRA.VlMensal, "
            locSQL = locSQL & "           VERBA.CdVerba "
            locSQL = locSQL & "      FROM FICHAFINANCEIRA "
            locSQL = locSQL & "INNER JOIN FUNCIONARIO ON FUNCIONARIO.cdMatricula = FICHAFINANCEIRA.cdMatricula "
            locSQL = locSQL & "       AND FUNCIONARIO.SqContrato = FICHAFINANCEIRA.sqContrato "
            locSQL = locSQL & "INNER JOIN PESSOA ON PESSOA.CdPessoa = FUNCIONARIO.CdPessoa "
            ' Verbas whose TpCategoria is 'F' are excluded entirely. The three LEFT JOINs only
            ' label the rows that remain.
            locSQL = locSQL & "INNER JOIN VERBA ON FichaFinanceira.cdVerba = VERBA.CdVerba AND VERBA.TpCategoria <> 'F'"
            locSQL = locSQL & " LEFT JOIN SOLLERIO_Verba_GP ON SOLLERIO_Verba_GP.cdVerbaGP = VERBA.CdVerba "
            locSQL = locSQL & " LEFT JOIN SOLLERIO_VerbaRemunFolhaRescisao_GP ON SOLLERIO_VerbaRemunFolhaRescisao_GP.cdVerbaGP = VERBA.CdVerba "
            locSQL = locSQL & " LEFT JOIN SOLLERIO_VerbaRemun13_GP ON SOLLERIO_VerbaRemun13_GP.cdVerbaGP = VERBA.CdVerba "
            locSQL = locSQL & "     WHERE 1 = 1 "
            ' Only entries with sqHabilitacao above zero are exported.
            locSQL = locSQL & "       AND FICHAFINANCEIRA.sqHabilitacao > 0 "
            locSQL = locSQL & "       AND FICHAFINANCEIRA.dtCompetencia >= #" & VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "mm/dd/yyyy", 0, 0) & "#"
            locSQL = locSQL & "       AND FICHAFINANCEIRA.dtCompetencia <= #" & VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtAte), "mm/dd/yyyy", 0, 0) & "#"
            locSQL = locSQL & "       AND ( FICHAFINANCEIRA.tpCalculo IN (5,6,7,9,10) ) ) T "
            If Not supCreateRecordset(locSQL, 0, _
                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.TipoRecordset, _
                                   glbPlataforma, snpProcesso) Then
                Call AbreDatabaseEmpresa(glbCdEmpresa)
                Exit Function
            End If
        Next
        Call AbreDatabaseEmpresa(glbCdEmpresa)

        If locCancela = 0 Then
            locTxtNomeArq = ""
            locTxtNomeArq = VB6Methods.Format6(glfcdUG, "000000", 0, 0) & VB6Methods.Format6(Me.mskdtCompetencia.FormattedText(), "MMYYYY", 0, 0) & "VantagemDesconto.txt"
            locNroArquivo = AbreArquivo(locTxtNomeArq)
            If locNroArquivo = -1 Then
                Exit Function
            End If

            LocTotalReg = 0
            locSQL = "Select * "
            locSQL = locSQL & " From " & NomeDatabaseGPWork & ".DBO." & locTabWorkAgr
            locSQL = locSQL & " Order By CdMatricula, CdCargo, NrCpf"

            If Not supCreateRecordset(locSQL, 0, _
                                  glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.TipoRecordOnly, _
                                  glbPlataforma, snpProcesso) Then
                Exit Function
            End If

            Do While Not snpProcesso.EOF
                If locCancela Then Exit Do

                VB6Methods.DoEvents6()
                LocTotalReg += 1
                pnlAviso.Caption = "Aguarde... Gerando Vantagem e Desconto " & LocTotalReg & " de " & snpProcesso.RecordCount

                LocRegistro = "000000"


                ' With no grouped companies, matricula plus a 2-digit contract is zero-padded to
                ' 15 digits, so 1234 and contract 1 give "000000000123401". With grouped
                ' companies, a 4-digit company code comes first and 11 digits follow, so company 2
                ' gives "0002" + "00000123401".
                If VB6ArrayMethods.UBound6(locCodEmpresas, 1) = 1 Then
                    LocRegistro = LocRegistro & VB6Methods.Format6(snpProcesso("cdMatricula").Value & VB6Methods.Format6(snpProcesso("Sqcontrato").Value, "00", 0, 0), "000000000000000", 0, 0)
                Else
                    LocRegistro = LocRegistro & VB6Methods.Format6(snpProcesso("cdEmpresa").Value, "0000", 0, 0) & VB6Methods.Format6(snpProcesso("cdMatricula").Value & VB6Methods.Format6(snpProcesso("Sqcontrato").Value, "00", 0, 0), "00000000000", 0, 0)
                End If
                ' The job key is built as in the class export, so the job keys on the two files
                ' line up.
                LocRegistro = LocRegistro & VB6Methods.Format6(VB6Methods.Format6(snpProcesso("cdEmpresa").Value, "0000", 0, 0) & VB6Methods.Format6(snpProcesso("cdCargo").Value, "0000", 0, 0), "@@@@@@@@", 0, 0)
                LocRegistro = LocRegistro & VB6Methods.Format6(snpProcesso("nrCPF").Value, "00000000000", 0, 0)
                ' Characters 1-2 and 4-7 of the masked competence are taken as month and year,
                ' which assumes a two-digit month, one separator and a four-digit year.
                LocRegistro = LocRegistro & Mid(mskdtCompetencia.FormattedText(), 1, 2)
                LocRegistro = LocRegistro & Mid(mskdtCompetencia.FormattedText(), 4, 4)
                ' CdTipoFolha is appended as a single digit: 0, 1 or 2.
                LocRegistro = LocRegistro & snpProcesso("CdTipoFolha").Value
                If Not IsNull(snpProcesso("CdVerbaSagres").Value) Then
                    LocRegistro = LocRegistro & VB6Methods.Format6(snpProcesso("CdVerbaSagres").Value, "000000", 0, 0)
                Else
                    ' The fallback item code is six digits. With grouped companies it is a 2-digit
                    ' company followed by a 4-digit verba, so company 3 and verba 45 give
                    ' "030045".
                    If VB6ArrayMethods.UBound6(locCodEmpresas, 1) = 1 Then
                        LocRegistro = LocRegistro & VB6Methods.Format6(snpProcesso("cdverba").Value, "000000", 0, 0)
                    Else
                        LocRegistro = LocRegistro & VB6Methods.Format6(snpProcesso("cdEmpresa").Value, "00", 0, 0) & VB6Methods.Format6(snpProcesso("cdverba").Value, "0000", 0, 0)
                    End If
                End If
                LocRegistro = LocRegistro & VB6Methods.Format6(VB6Methods.Format6(snpProcesso("VlVantagem").Value, "0000000000000.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0)
                ' After the 16-character value come 100 blank characters and six zeros to complete
                ' the line.
                LocRegistro = LocRegistro & Space(100) 'cdorgao
                LocRegistro = LocRegistro & "000000" 'cdcategoria

                TiraEnter()
                VB6FileMethods.FilePrintLine6(1, LocRegistro)
                snpProcesso.MoveNext()
            Loop
            snpProcesso.Close()
        End If
        VB6FileMethods.FileClose6(locNroArquivo)

        If Not locCancela Then
            funGeraVantagemDesconto = -1
        End If

        'Deleta work table
        locSQL = "Drop Table " & locTabWorkAgr
        ' The work table is dropped here even after a cancelled run, so every normal exit removes
        ' it.
        supCreateRecordset(locSQL, 128, _
                           glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.TipoRecordset, _
                           glbPlataforma)

    End Function
#End Region

End Class
