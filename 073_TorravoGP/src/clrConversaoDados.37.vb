' Loads payroll data from fixed-width .fpg text files and parameter tables into the company
' database. GravaBaseEncargos reads a reference month from Param2.fpg, then walks the records of
' Cadfp2.fpg and rewrites the BaseEncargos rows for the month before it. GravaFerias builds the
' vacation acquisition periods for one contract, from a base date up to glbDtRef. Both methods
' build SQL text in glbSQL and run it through supCreateRecordset. File number 5 is reused for each
' file, so every file must be closed before the next one is opened.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6VariantMethods
Imports SUControls

Partial Public Class clrConversaoDados
    Inherits SUControlador

    Private Sub GravaBaseEncargos()
        Dim locdtEncargo As String = ""
        ' Both codes are looked up once, before the loop. Verba 353 is written for the employer
        ' (patronal) amount and verba 357 for the employee amount.
        Dim locCdVerba357 As Short = funVerbaPersonalizada("P", 120, "V")
        Dim locCdVerba353 As Short = funVerbaPersonalizada("P", 114, "V")

        ' GERA VERBAS DA BASE DE ENCARGOS - PATRONAL / EMPREGADO
        locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) & "\Param2.fpg"

        ' Param2.fpg must be read first, because the date it gives is the key for both the delete
        ' and every insert below.
        FileOpen6(5, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        If FileLen(locArquivotxt) > 0 Then
            locLinha = FileLineInput6(5)
            ' The first six characters are formatted as month/year, dated the 1st, and moved back
            ' one month. For example, "032020" becomes "03/2020", then "01/03/2020", and the
            ' result is one month earlier.
            locdtEncargo = DateAdd6("m", -1, "01/" & Format6(Mid(locLinha, 1, 6), "00/0000", 0, 0))
        End If
        FileClose6(5)

        locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) & "\Cadfp2.fpg"
        FileOpen6(5, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        If FileLen(locArquivotxt) > 0 Then
            ' Deleting the month's existing rows before the inserts means that running the
            ' conversion again for the same month does not duplicate them.
            glbSQL = "Delete * from BaseEncargos"
            glbSQL = glbSQL & " where dtEncargo =#" & Format6(locdtEncargo, "mm/dd/yyyy", 0, 0) & "#"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAcaoQuery,
                                  glbPlataforma) Then GoTo FIM
            ' The first line of Cadfp2.fpg is read and discarded before the loop, so it is never
            ' parsed as an employee record.
            locLinha = FileLineInput6(5)
            LocX = 0
            Do While Not EOF6(5)
                locLinha = FileLineInput6(5)
                LocX += 1
                ' DoEvents keeps the form responsive while the long loop runs. txtSequencia shows
                ' how many records have been read so far.
                DoEvents6()
                txtSequencia.Text = Format6(LocX, "######", 0, 0)
                ' The two 11-character fields at 879 and 930 hold the employer and employee bases.
                ' Both must be numeric, and at least one must be positive, before the employee is
                ' looked up.
                If IsNumeric6(Mid(locLinha, 879, 11)) And IsNumeric6(Mid(locLinha, 930, 11)) Then
                    If CDbl(Mid(locLinha, 879, 11)) > 0 Or CDbl(Mid(locLinha, 930, 11)) > 0 Then
                        glbSQL = "Select * from Funcionario"
                        ' The employee key comes from columns 1 to 7 (registration number) and
                        ' columns 23 to 24 (contract sequence). A record with no matching
                        ' Funcionario row is skipped silently.
                        glbSQL = glbSQL & " where cdMatricula =" & Val(Mid(locLinha, 1, 7))
                        glbSQL = glbSQL & " and sqContrato =" & Val(Mid(locLinha, 23, 2))
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAcaoOpenRecordSet,
                        glbPlataforma, snpWork) Then GoTo FIM
                        If Not snpWork.EOF Then
                            If CDbl(Mid(locLinha, 879, 11)) > 0 Then
                                ' RECEBE VERBA PATRONAL

                                glbSQL = "INSERT INTO BaseEncargos ("
                                glbSQL = glbSQL & "cdPessoa, "
                                glbSQL = glbSQL & "dtEncargo, "
                                glbSQL = glbSQL & "tpCalculo, "
                                glbSQL = glbSQL & "sqHabilitacao, "
                                glbSQL = glbSQL & "CdMatricula, "
                                glbSQL = glbSQL & "SqContrato, "
                                glbSQL = glbSQL & "CdVerba, "
                                glbSQL = glbSQL & "dtCompetencia, "
                                glbSQL = glbSQL & "vlEncargo) "
                                glbSQL = glbSQL & "VALUES ("
                                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(snpWork!cdPessoa.Value)
                                glbSQL = glbSQL & ", #" & Format6(locdtEncargo, "mm/dd/yyyy", 0, 0) & "#"
                                ' The literal 9 for tpCalculo and 1 for sqHabilitacao are the same
                                ' in both inserts.
                                glbSQL = glbSQL & ", 9"
                                glbSQL = glbSQL & ", 1"
                                glbSQL = glbSQL & ", " & snpWork!cdMatricula.Value
                                glbSQL = glbSQL & ", " & snpWork!Sqcontrato.Value
                                glbSQL = glbSQL & ", " & locCdVerba353
                                glbSQL = glbSQL & ", #" & Format6(locdtEncargo, "mm/dd/yyyy", 0, 0) & "#"
                                ' The first 9 digits are the integer part, padded to 10 digits,
                                ' and the last 2 digits are the cents, joined with a comma. For
                                ' example, "00000012345" becomes "0000000123,45" before it is
                                ' converted for the SQL text.
                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(
                                    Format6(Mid(locLinha, 879, 9), "0000000000", 0, 0) & "," &
                                    Format6(Mid(locLinha, 888, 2), "00", 0, 0))
                                glbSQL = glbSQL & ")"
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                TipoRecordset.snpAcaoQuery,
                                glbPlataforma) Then GoTo FIM
                            End If

                            If CDbl(Mid(locLinha, 930, 11)) > 0 Then
                                ' RECEBE VERBA EMPREGADO

                                glbSQL = "INSERT INTO BaseEncargos ("
                                glbSQL = glbSQL & "cdPessoa, "
                                glbSQL = glbSQL & "dtEncargo, "
                                glbSQL = glbSQL & "tpCalculo, "
                                glbSQL = glbSQL & "sqHabilitacao, "
                                glbSQL = glbSQL & "CdMatricula, "
                                glbSQL = glbSQL & "SqContrato, "
                                glbSQL = glbSQL & "CdVerba, "
                                glbSQL = glbSQL & "dtCompetencia, "
                                glbSQL = glbSQL & "vlEncargo) "
                                glbSQL = glbSQL & "VALUES ("
                                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(snpWork!cdPessoa.Value)
                                glbSQL = glbSQL & ", #" & Format6(locdtEncargo, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ", 9"
                                glbSQL = glbSQL & ", 1"
                                glbSQL = glbSQL & ", " & snpWork!cdMatricula.Value
                                glbSQL = glbSQL & ", " & snpWork!Sqcontrato.Value

                                ' This insert matches the patronal one, except that it uses the
                                ' employee verba and the field at column 930.
                                glbSQL = glbSQL & ", " & locCdVerba357
                                glbSQL = glbSQL & ", #" & Format6(locdtEncargo, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(
                                    Format6(Mid(locLinha, 930, 9), "0000000000", 0, 0) & "," &
                                    Format6(Mid(locLinha, 939, 2), "00", 0, 0))
                                glbSQL = glbSQL & ")"
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                TipoRecordset.snpAcaoQuery,
                                glbPlataforma) Then GoTo FIM
                            End If
                            ' Both dates are formatted as YYYYMM strings, which sort in date
                            ' order, so the text comparison keeps the latest month seen in
                            ' locdtCompetencia_Maior.
                            If Format6(locdtEncargo, "YYYYMM", 0, 0) > Format6(locdtCompetencia_Maior, "YYYYMM", 0, 0) Then _
                            locdtCompetencia_Maior = Format6(locdtEncargo, "dd/mm/yyyy", 0, 0)
                        End If
                        ' The employee recordset is closed inside the positive-amount branch, so
                        ' each lookup is released before the next line is read.
                        snpWork.Close()
                    End If
                End If

            Loop
        End If
        FileClose6(5)
        ' MostraMensagemTempoExecucao runs only when the file is closed normally here. Every GoTo
        ' FIM jump skips it.
        MostraMensagemTempoExecucao()
FIM:
    End Sub

    ''' <summary>
    ''' Creates one PeriodoAquisicao row per acquisition period for a contract, from PdtBaseAqFerias
    ''' up to the month of glbDtRef. The length of each period and the day counts come from the
    ''' settings for the vacation type.
    ''' </summary>
    Private Sub GravaFerias(pcdMatricula, pSqContrato, PdtBaseAqFerias, PtipoFerias)
        Dim snpFermes As DAORecordset
        Dim locAno As Short
        Dim locAnoFerias As Short
        Dim llocAnoFerias As Short
        Dim locdtFimPeriodo As String = ""
        Dim locdtbase As String = ""
        Dim locSqAusencia As Short
        Dim locTipoFerias As Short
        locTipoFerias = PtipoFerias
        ' A vacation type of 0 is treated as type 1.
        If locTipoFerias = 0 Then locTipoFerias = 1

        ' LE TABELA DE AUSENCIA
        glbSQL = "Select QtMesesAquisicao, QtDiasFerias, QtDiasAbono from InstalacaoFerias, InstalacaoAusenciaFerias"
        ' Both tables are filtered by type but not joined to each other. Only the first row,
        ' ordered by SqAusencia, is ever read, because the recordset is never advanced.
        glbSQL = glbSQL & " where InstalacaoFerias.CdTipoFerias = " & locTipoFerias
        glbSQL = glbSQL & " and InstalacaoAusenciaFerias.CdTipoFerias = " & locTipoFerias
        glbSQL = glbSQL & " order by SqAusencia"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAcaoOpenRecordSet,
                              glbPlataforma, snpFermes) Then
            Exit Sub
        End If

        locdtbase = PdtBaseAqFerias

        ' VOLTA VARIAS VEZES PARA CRIAR O PERIODO DE AQUISICAO
        locAno = Year(glbDtRef)
        ' The year range limits how many periods can be created. The test at the bottom of the
        ' loop usually ends it earlier.
        For locAnoFerias = Year(locdtbase) To locAno
            ' nrPeriodo numbers the periods 1, 2, 3 and so on, in the order they are inserted.
            locSqAusencia = locSqAusencia + 1
            glbSQL = "INSERT INTO PeriodoAquisicao ("
            glbSQL = glbSQL & "CdMatricula, "
            glbSQL = glbSQL & "sqContrato, "
            glbSQL = glbSQL & "nrPeriodo, "
            glbSQL = glbSQL & "dtInicioPeriodo, "
            glbSQL = glbSQL & "dtFimPeriodo, "
            glbSQL = glbSQL & "NrDiasAdquiridos, "
            glbSQL = glbSQL & "NrDiasFeriasDireito, "
            glbSQL = glbSQL & "NrDiasAbonoDireito, "
            glbSQL = glbSQL & "NrDiasSaldoFeriasPeriodo, "
            glbSQL = glbSQL & "NrDiasSaldoAbonoPeriodo, "
            glbSQL = glbSQL & "NrDiasSaldoAquisicao,"
            glbSQL = glbSQL & "NrDiasAusencia,"
            glbSQL = glbSQL & "NrDiasPerdeAusencia,"
            glbSQL = glbSQL & "NrDiasAfastamento,"
            glbSQL = glbSQL & "NrDiasPerdeAfastamento,"
            glbSQL = glbSQL & "NrDiasFeriasCalculadas,"
            glbSQL = glbSQL & "NrDiasAbonoCalculadas,"
            glbSQL = glbSQL & "NrDiasFeriasProgramadas,"
            glbSQL = glbSQL & "NrDiasAbonoProgramadas,"
            glbSQL = glbSQL & "NrDiasAbonoAusencia,"
            glbSQL = glbSQL & "NrDiasAbonoAfastamento, "
            glbSQL = glbSQL & "cdTipoFerias) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & pcdMatricula
            glbSQL = glbSQL & ", " & pSqContrato
            glbSQL = glbSQL & ", " & locSqAusencia
            glbSQL = glbSQL & ", #" & Format6(locdtbase, "mm/dd/yyyy", 0, 0) & "#"

            ' The end of a period is its start plus QtMesesAquisicao months, minus one day. For
            ' example, a start of 15/03/2021 with 12 months ends on 14/03/2022.
            locdtFimPeriodo = DateAdd6("m", snpFermes!QtMesesAquisicao.Value, CDate6(locdtbase))
            locdtFimPeriodo = DateAdd6("d", -1, CDate6(locdtFimPeriodo))
            glbSQL = glbSQL & ", #" & Format6(locdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#"
            ' locdtbase moves to the day after the period end, so the next period begins exactly
            ' where this one stops.
            locdtFimPeriodo = DateAdd6("m", snpFermes!QtMesesAquisicao.Value, CDate6(locdtbase))
            locdtbase = locdtFimPeriodo

            ' locdtFimPeriodo now holds the start of the next period. Full days are granted only
            ' if that month is not after the reference month. In the example above, the next start
            ' is 03/2022, so a glbDtRef in March 2022 grants the days and one in February 2022
            ' grants 0.
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(
                If(Format6(locdtFimPeriodo, "yyyy/mm", 0, 0) <= Format6(glbDtRef, "yyyy/mm", 0, 0), snpFermes!QtDiasFerias.Value, 0))
            ' The balance columns start equal to the entitlements. The eleven zero counters that
            ' follow mean no absences, leaves or programmed days have been applied yet.
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpFermes!QtDiasFerias.Value)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpFermes!QtDiasAbono.Value)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpFermes!QtDiasFerias.Value)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpFermes!QtDiasAbono.Value)
            glbSQL = glbSQL & ",0"
            glbSQL = glbSQL & ",0"
            glbSQL = glbSQL & ",0"
            glbSQL = glbSQL & ",0"
            glbSQL = glbSQL & ",0"
            glbSQL = glbSQL & ",0"
            glbSQL = glbSQL & ",0"
            glbSQL = glbSQL & ",0"
            glbSQL = glbSQL & ",0"
            glbSQL = glbSQL & ",0"
            glbSQL = glbSQL & ",0"
            ' The last value written is cdTipoFerias, and it is always the literal 1.
            glbSQL = glbSQL & ",1"
            glbSQL = glbSQL & ")"

            llocAnoFerias = Year(locdtFimPeriodo)
            ' If an insert fails, the recordset is closed and the method stops. Any rows already
            ' inserted stay in the table.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAcaoQuery,
                                  glbPlataforma) Then
                snpFermes.Close()
                Exit Sub
            End If
            ' The loop stops once the next period would start after the reference month, so the
            ' last period created is the one that is still open.
            If Format6(locdtbase, "yyyy/mm", 0, 0) > Format6(glbDtRef, "yyyy/mm", 0, 0) Then Exit For
        Next

        snpFermes.Close()

    End Sub


End Class
