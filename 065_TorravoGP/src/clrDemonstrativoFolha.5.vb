' Holds helpers of the clrDemonstrativoFolha controller that read the company, general and work
' databases through supCreateRecordset: a branch-name lookup, filling the process-type combo,
' creating a work table, a check on whether the 13th-salary calculation is complete for the
' reference month, and zeroing of accumulator fields. Most methods build their SQL in the shared
' glbSQL string, which the next method overwrites, so each statement is run before another is
' built. CarregaTipoProcesso reads its rows through the shared glbSnapShot because it passes no
' recordset to supCreateRecordset.
Imports GP
Imports SULibrary.clsDados
Imports VBLibrary
Imports SULibrary
Imports System.Windows.Forms
Imports System.Drawing
Imports SUControls

Partial Public Class clrDemonstrativoFolha
    Inherits SULibrary.SUControlador

#Region "Campos Privados"


#End Region

    ''' <summary>
    ''' Returns the branch name for a bank and branch pair, or an empty string when either code is
    ''' zero or non-numeric, the query fails or no row matches.
    ''' </summary>
    Private Function BuscaAgencia(ByVal parBanco As Object, ByVal parAgencia As Object) As String

        Dim rstAgencia As DAORecordset

        BuscaAgencia = ""

        ' Val turns any non-numeric input into 0, so a bad code ends the lookup here, and only
        ' numbers are ever placed in the SQL text below.
        If Val(parBanco) = 0 Or Val(parAgencia) = 0 Then Exit Function

        glbSQL = "SELECT nmAgencia FROM Agencia WHERE nrBanco = " & Val(parBanco) & " AND nrAgencia = " & Val(parAgencia)

        ' A failed query returns the empty default set above without touching rstAgencia.
        If supCreateRecordset(glbSQL, adOpenForwardOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rstAgencia) = False Then
            Exit Function
        End If

        If rstAgencia.EOF = False Then
            BuscaAgencia = rstAgencia("NmAgencia").Value
        End If

        ' Closing happens whether or not a row was found, so the recordset is released on both
        ' paths.
        rstAgencia.Close()

    End Function

    ''' <summary>
    ''' Fills cboTipoProcesso from TipoProcesso in description order; items are added to whatever
    ''' the combo already holds.
    ''' </summary>
    Private Sub CarregaTipoProcesso()

        glbSQL = "Select * from TipoProcesso order by dsTipoProcesso"

        ' No recordset argument is passed, so the rows are read from the shared glbSnapShot in the
        ' loop below.
        If Not supCreateRecordset(glbSQL, adOpenForwardOnly, glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma) Then
            Exit Sub
        End If

        Do While Not glbSnapShot.EOF
            ' Each item is the description, 70 spaces, then the code, so the code sits on the same
            ' text past the visible description.
            cboTipoProcesso.AddItem(glbSnapShot("dsTipoProcesso").Value & Space(70) & glbSnapShot("cdTipoProcesso").Value, -1)
            glbSnapShot.MoveNext()
        Loop

        glbSnapShot.Close()

    End Sub

    ''' <summary>
    ''' Creates the work table named by locNomeTabela2 in the work database and returns True unless
    ''' either statement throws; the Boolean results of supCreateRecordset are not checked.
    ''' </summary>
    Private Function CriaTabelaTemp2()

        Dim spsql As String

        CriaTabelaTemp2 = True

        Try

            spsql = "CREATE TABLE " & locNomeTabela2 & " ("
            spsql = spsql + "cdMatricula INT NOT NULL,"
            spsql = spsql + "sqContrato SMALLINT NOT NULL,"
            spsql = spsql + "cdVerba SMALLINT NOT NULL,"
            spsql = spsql + "dsVerba VARCHAR (50) NOT NULL,"
            spsql = spsql + "cdLotacao VARCHAR (50) NOT NULL,"
            spsql = spsql + "inPrint VARCHAR (50) NOT NULL,"
            spsql = spsql + "tpVerba VARCHAR (10) NOT NULL"
            spsql = spsql + ")"

            supCreateRecordset(spsql, 128, glbDatabaseWork, glbDataBaseWorkODBC, dbOpenDynamic, glbPlataforma)

            ' Runs against the table just created, so it needs the CREATE above to have run first.
            glbSQL = "UPDATE " & locNomeTabela2 & " SET "
            glbSQL = glbSQL & " inPrint = NULL"

            supCreateRecordset(glbSQL, adOpenForwardOnly, glbDatabaseWork, glbDataBaseWorkODBC, dbOpenDynamic, glbPlataforma)

        Catch ex As Exception
            ' Any exception from either statement, such as the table already existing, makes the
            ' result False.
            CriaTabelaTemp2 = False
        End Try

    End Function

    ''' <summary>
    ''' Returns True only when at least one employee has a complete 13th-salary setup for the
    ''' reference month and no active employee lacks one; it runs two queries on the company
    ''' database and, on the first day of the month, warns with the employees that are missing it.
    ''' </summary>
    Public Function funVerificaCalculo13SalarioFechado() As Boolean

        Dim rstFunc As DAORecordset
        Dim rstFuncAux As DAORecordset

        funVerificaCalculo13SalarioFechado = False


        glbSQL = "Select * FROM Funcionario"
        ' Employees terminated on or after glbDtRef still count, unlike the second query, which
        ' keeps only those with no termination date.
        glbSQL = glbSQL & " WHERE (dtRescisao >= #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# OR dtRescisao IS NULL)"
        glbSQL = glbSQL & " AND in13sal = 'S'"
        glbSQL = glbSQL & " AND EXISTS(SELECT TOP 1 cdMatricula FROM FichaFinanceira FF"
        glbSQL = glbSQL & "            WHERE FF.cdMatricula = Funcionario.cdMatricula "
        glbSQL = glbSQL & "            AND FF.sqContrato = Funcionario.sqContrato"
        ' The mask holds month and year, so prefixing "01/" gives the first day of that month,
        ' e.g. MM/yyyy becomes 01/MM/yyyy, which is then rewritten month-first for the # date
        ' literal.
        glbSQL = glbSQL & "            AND dtCompetencia = #" & VB6Methods.Format6("01/" & mskdtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "            AND tpcalculo = 6 and sqHabilitacao = 1 and cdVerba = 2100"
        ' When changed data is not considered, the subquery becomes a UNION: FichaFinanceira rows
        ' with no matching FichaFinanceiraSistema row, plus FichaFinanceiraSistema rows for the
        ' same month, tpcalculo, sqHabilitacao and cdVerba, so either source satisfies EXISTS.
        If Not dadosSelecaoFuncionario.inConsideraDadosAlterados Then
            glbSQL = glbSQL & "          AND NOT EXISTS (SELECT TOP 1 cdMatricula FROM FichaFinanceiraSistema FFS"
            glbSQL = glbSQL & "                          WHERE FFS.cdMatricula = FF.cdmatricula"
            glbSQL = glbSQL & "                          AND FFS.sqContrato = FF.sqContrato"
            glbSQL = glbSQL & "                          AND FFS.dtCompetencia = FF.dtCompetencia"
            glbSQL = glbSQL & "                          AND FFS.tpCalculo = FF.tpCalculo"
            glbSQL = glbSQL & "                          AND FFS.sqHabilitacao = FF.sqHabilitacao"
            glbSQL = glbSQL & "                          )"
            glbSQL = glbSQL & "          UNION"
            glbSQL = glbSQL & "          SELECT TOP 1 cdMatricula FROM FichaFinanceiraSistema Ficha"
            glbSQL = glbSQL & "          WHERE Ficha.cdMatricula = Funcionario.cdMatricula "
            glbSQL = glbSQL & "          AND Ficha.sqContrato = Funcionario.sqContrato"
            glbSQL = glbSQL & "          AND dtCompetencia = #" & VB6Methods.Format6("01/" & mskdtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "          AND tpcalculo = 6 and sqHabilitacao = 1 and cdVerba = 2100"
        End If
        ' Closes the EXISTS opened above, after the optional UNION branch.
        glbSQL = glbSQL & "            )"
        glbSQL = glbSQL & " AND EXISTS(SELECT Periodo13Sparcelas.cdMatricula FROM Periodo13Sparcelas"
        glbSQL = glbSQL & "            WHERE dtParcela =#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "            AND InParcela = 'D' AND Periodo13sParcelas.cdMatricula = Funcionario.cdMatricula "
        glbSQL = glbSQL & "            AND Periodo13sParcelas.sqContrato = Funcionario.sqContrato)"

        If supCreateRecordset(glbSQL, adOpenForwardOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rstFunc) = False Then
            Exit Function
        End If

        ' The inverse check: active 13th-salary employees missing either the calculation entry or
        ' the 'D' installment on glbDtRef.
        glbSQL = "SELECT * FROM Funcionario "
        glbSQL = glbSQL & " WHERE Funcionario.dtRescisao is Null"
        glbSQL = glbSQL & " AND Funcionario.in13sal = 'S'"
        glbSQL = glbSQL & " AND (NOT EXISTS(SELECT TOP 1 cdMatricula FROM FichaFinanceira FF"
        glbSQL = glbSQL & "                 WHERE FF.cdMatricula = Funcionario.cdMatricula "
        glbSQL = glbSQL & "                 AND FF.sqContrato = Funcionario.sqContrato"
        ' In December the calculation may be found in any month from January 1 up to the reference
        ' month; other months check only the reference month itself.
        If VB6Methods.Format6(mskdtRef.FormattedText, "MM", 0, 0) = 12 Then
            glbSQL = glbSQL & "                 AND  dtCompetencia BETWEEN #01/01/" & VB6Methods.Format6(mskdtRef.FormattedText, "yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "                 AND #" & VB6Methods.Format6("01/" & mskdtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        Else
            glbSQL = glbSQL & "                 AND dtCompetencia = #" & VB6Methods.Format6("01/" & mskdtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        End If
        glbSQL = glbSQL & "                 AND tpcalculo = 6 and sqHabilitacao = 1 and cdVerba = 2100"
        If Not dadosSelecaoFuncionario.inConsideraDadosAlterados Then
            glbSQL = glbSQL & "               AND NOT EXISTS (SELECT TOP 1 cdMatricula FROM FichaFinanceiraSistema FFS"
            glbSQL = glbSQL & "                               WHERE FFS.cdMatricula = FF.cdmatricula"
            glbSQL = glbSQL & "                               AND FFS.sqContrato = FF.sqContrato"
            glbSQL = glbSQL & "                               AND FFS.dtCompetencia = FF.dtCompetencia"
            glbSQL = glbSQL & "                               AND FFS.tpCalculo = FF.tpCalculo"
            glbSQL = glbSQL & "                               AND FFS.sqHabilitacao = FF.sqHabilitacao"
            glbSQL = glbSQL & "                               )"
            glbSQL = glbSQL & "               UNION"
            glbSQL = glbSQL & "               SELECT TOP 1 cdMatricula FROM FichaFinanceiraSistema Ficha"
            glbSQL = glbSQL & "               WHERE Ficha.cdMatricula = Funcionario.cdMatricula "
            glbSQL = glbSQL & "               AND Ficha.sqContrato = Funcionario.sqContrato"
            glbSQL = glbSQL & "               AND dtCompetencia = #" & VB6Methods.Format6("01/" & mskdtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "               AND tpcalculo = 6 and sqHabilitacao = 1 and cdVerba = 2100"
        End If
        glbSQL = glbSQL & "                 )"
        ' OR makes an employee count as missing when either condition fails, not only when both
        ' do.
        glbSQL = glbSQL & "      OR NOT EXISTS(SELECT Periodo13Sparcelas.cdMatricula FROM Periodo13Sparcelas"
        glbSQL = glbSQL & "                    WHERE dtParcela =#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "                    AND InParcela = 'D' AND Periodo13sParcelas.cdMatricula = Funcionario.cdMatricula "
        glbSQL = glbSQL & "                    AND Periodo13sParcelas.sqContrato = Funcionario.sqContrato))"

        If supCreateRecordset(glbSQL, adOpenForwardOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rstFuncAux) = False Then
            Exit Function
        End If

        Dim spMatriculas As String = ""
        ' The warning appears only when glbDtRef is the first day of the mask's month and at least
        ' one employee is missing, listing them as "matricula/contrato" pairs separated by commas.
        If glbDtRef = "01/" & VB6Methods.Format6(mskdtRef.FormattedText, "MM/YYYY", 0, 0) AndAlso rstFuncAux.RecordCount > 0 Then
            Do While Not rstFuncAux.EOF
                If Not spMatriculas = "" Then spMatriculas = spMatriculas + ", "
                spMatriculas = spMatriculas & (rstFuncAux("cdMatricula").Value & "/" & rstFuncAux("sqContrato").Value)
                rstFuncAux.MoveNext()
            Loop
            supSMsgBox("Foram encontrados funcionários sem programação de 13º Salário. Matrículas: " & spMatriculas & ".", vbExclamation)
        End If

        ' Both counts are tested, so a single missing employee makes the result False even if
        ' others are complete.
        If rstFunc.RecordCount > 0 And rstFuncAux.RecordCount = 0 Then
            funVerificaCalculo13SalarioFechado = True
        End If

        rstFunc.Close()
        rstFuncAux.Close()

    End Function

    ''' <summary>
    ''' Zeroes every per-item and total accumulator for INSS, FGTS and IRRF, including the
    ''' 13th-salary and vacation variants, so a new accumulation starts from zero instead of adding
    ''' to earlier values.
    ''' </summary>
    Private Sub inicializaVariaveisAcumulacaoFormadoras()

        locFBaseINSS = 0
        locFEmpresaINSS = 0
        locFSATINSS = 0
        locFTerceirosINSS = 0
        locFSeguradoINSS = 0

        locFBaseINSS13 = 0
        locFEmpresaINSS13 = 0
        locFSATINSS13 = 0
        locFTerceirosINSS13 = 0
        locFSeguradoINSS13 = 0

        locFBaseFGTS = 0
        locFDepositoFGTS = 0
        locFDepositoFGTSTmp = 0
        locFDepositoFGTSTmp13 = 0
        locFBaseFGTS13 = 0
        locFDepositoFGTS13 = 0

        locFBASEIRRF = 0
        locFValorIRRF = 0
        locFBASEIRRFFerias = 0
        locFValorIRRFFerias = 0
        locFBaseIRRF13 = 0
        locFValorIRRF13 = 0

        ' The totals are cleared along with the per-item values, so calling this also discards any
        ' running totals.
        locFTotalBaseINSS = 0
        locFTotalEmpresaINSS = 0
        locFTotalSATINSS = 0
        locFTotalTerceirosINSS = 0
        locFTotalSeguradoINSS = 0


        locFTotalBaseINSS13 = 0
        locFTotalEmpresaINSS13 = 0
        locFTotalSATINSS13 = 0
        locFTotalTerceirosINSS13 = 0
        locFTotalSeguradoINSS13 = 0

        locFTotalBaseFGTS = 0
        locFTotalDepositoFGTS = 0
        locFTotalDepositoFGTSTmp = 0
        locFTotalDepositoFGTSTmp13 = 0
        locFTotalBaseFGTS13 = 0
        locFTotalDepositoFGTS13 = 0

        locFTotalBASEIRRF = 0
        locFTotalValorIRRF = 0
        locFTotalBASEIRRFFerias = 0
        locFTotalValorIRRFFerias = 0
        locFTotalBaseIRRF13 = 0
        locFTotalValorIRRF13 = 0

    End Sub

End Class
