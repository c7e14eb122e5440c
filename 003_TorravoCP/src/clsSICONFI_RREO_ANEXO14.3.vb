' Computes a running total of unprocessed commitments by summing one query's vlNaoProcessado
' column and then subtracting a second query's. Both queries are built as text in glbSQL, run
' through supCreateRecordset and read row by row from glbSnapShot. glfDtMesInicial and
' glfDtMesFinal set the month window, and glbDtMovimento supplies the year. The result is kept in
' locTotalNaoProcessado, which is neither declared nor reset here, so its value on entry carries
' into the result.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports CP.Geral
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports CP.VB6

Partial Public Class clsSICONFI_RREO_ANEXO14


    ''' <summary>
    ''' Works only for exercises before 2017. It changes the total only when the movement year is
    ''' 2007 or later and the final month is 12; in every other case the queries still run, but
    ''' nothing is accumulated.
    ''' </summary>
    Private Sub subCalculaTotalNaoProcessado()

        If glbExercicio < 2017 Then

            ' First half of a UNION over the Despesa/SaldoDespesa join. Amounts up to the final
            ' month are cumulative, and amounts between the initial and final month form the
            ' period slice. Example: with months 11 and 12, a row moved in month 11 counts in both
            ' vlEmpenhadoBim and vlEmpenhadoAno, while one moved in month 9 counts only in
            ' vlEmpenhadoAno.
            glbSQL = "SELECT SUM(IIF(dtMesMovimento <= " & Val(glfDtMesFinal) & ",vlOrcado,0)) AS vlOrcadoInicial, "
            glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfDtMesFinal) & ",(vlSuplementado - vlReducao + vlCreditoEspecial + vlCreditoExtraord),0)) As vlCredAdic, "
            glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfDtMesFinal) & ",(vlOrcado + vlSuplementado - vlReducao + vlCreditoEspecial + vlCreditoExtraord),0)) As vlOrcadoAno, "
            glbSQL = glbSQL & " SUM(IIF(dtMesMovimento BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",(vlEmpenhado - vlAnulado),0)) AS vlEmpenhadoBim, "
            glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfDtMesFinal) & ",(vlEmpenhado - vlAnulado),0)) AS vlEmpenhadoAno, "

            ' Chooses the liquidated columns. Before month 12 they sum vlLiquidado. For month 12
            ' in a year before 2007 they reuse committed minus annulled. Otherwise they sum
            ' vlLiquidado and also add vlNaoProcessado.
            If Val(glfDtMesFinal) < 12 Then
                glbSQL = glbSQL & " SUM(IIF(dtMesMovimento BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlLiquidado,0)) AS vlLiquidadoBim, "
                glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfDtMesFinal) & ",vlLiquidado,0)) AS vlLiquidadoAno "
            ElseIf Year(glbDtMovimento) < 2007 Then
                glbSQL = glbSQL & " SUM(IIF(dtMesMovimento BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",(vlEmpenhado - vlAnulado),0)) AS vlLiquidadoBim, "
                glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfDtMesFinal) & ",(vlEmpenhado - vlAnulado),0)) AS vlLiquidadoAno "
            Else
                glbSQL = glbSQL & " SUM(IIF(dtMesMovimento BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlLiquidado,0)) AS vlLiquidadoBim, "
                glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfDtMesFinal) & ",vlLiquidado,0)) AS vlLiquidadoAno "
                ' Unprocessed is committed minus annulled and liquidated over all rows, with no
                ' month filter; for example, 1000 committed, 100 annulled and 700 liquidated gives
                ' 200.
                glbSQL = glbSQL & ", SUM(vlEmpenhado - (vlAnulado + vlLiquidado)) AS vlNaoProcessado "
            End If

            glbSQL = glbSQL & " , SUM(IIF(dtMesMovimento <= " & Val(glfDtMesFinal) & ",vlPago,0)) AS vlPagoAno "
            glbSQL = glbSQL & " FROM Despesa, SaldoDespesa WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa "

            ' Second half of the UNION reads RelLRFBalancoOrcamentario for the movement year. The
            ' initial budget comes from month 1 and the updated budget from the final month, so
            ' additional credits are updated minus initial.
            glbSQL = glbSQL & " UNION SELECT SUM(IIF(dtAno = " & Year(glbDtMovimento) & " AND dtMes = 1, vlInicial,0)) As vlOrcadoInicial, "
            glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes = " & Val(glfDtMesFinal) & ", vlAtualizado,0) - vlInicial,0)) AS vlCredAdic, "
            glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes = " & Val(glfDtMesFinal) & ", vlAtualizado,0),0)) AS vlOrcadoAno, "
            glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlEmpenhado,0),0)) As vlEmpenhadoBim, "
            glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & Val(glfDtMesFinal) & ", vlEmpenhado,0),0)) AS vlEmpenhadoAno, "
            glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ", IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlRealizado,0),0)) As vlLiquidadoBim, "
            glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & Val(glfDtMesFinal) & ", vlRealizado,0),0)) AS vlLiquidadoAno "

            ' This test must stay equivalent to the branch that adds vlNaoProcessado to the first
            ' SELECT (month 12, year 2007 or later), so both sides of the UNION keep the same
            ' column count.
            If Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12 Then
                glbSQL = glbSQL & ", SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",(vlEmpenhado - vlRealizado),0)) AS vlNaoProcessado "
            End If

            ' The constant fills the vlPagoAno position so the columns of both SELECTs line up.
            glbSQL = glbSQL & ", 0 as vlPagoAno"

            glbSQL = glbSQL & " FROM RelLRFBalancoOrcamentario "
            glbSQL = glbSQL & " WHERE cdFuncao = 0 AND cdPrograma = 0 AND cdSubprograma = 0 "
            ' The first-digit test on cdCategoriaEconomica is written per database: platform 1
            ' gets val/mid, platform 2 gets SUBSTRING/CONVERT, and any other value adds no
            ' category filter.
            If glbPlataforma = 1 Then
                glbSQL = glbSQL & " AND val(mid(cdCategoriaEconomica, 1,1)) > 2"
            ElseIf glbPlataforma = 2 Then
                glbSQL = glbSQL & " AND SUBSTRING(CONVERT(VARCHAR, cdCategoriaEconomica),1,1) > 2"
            End If
            glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade < 100"

            ' The code continues only when supCreateRecordset returns False and then reads
            ' glbSnapShot; a True result skips both the summing and the second query.
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma) = False Then
                If Not glbSnapShot.EOF Then
                    Do While Not glbSnapShot.EOF
                        ' Setting glbRelatorioCancelado ends the loop early and leaves whatever
                        ' was summed so far in the total.
                        If glbRelatorioCancelado = True Then
                            Exit Do
                        End If
                        'TOTAL
                        If Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12 Then
                            ' A null sum counts as 0, so a source with no matching rows leaves the
                            ' total unchanged. Example: rows of 500 and 300 raise a total of 0 to
                            ' 800.
                            locTotalNaoProcessado = locTotalNaoProcessado + If(IsNull(glbSnapShot("vlNaoProcessado").Value) = True, 0, glbSnapShot("vlNaoProcessado").Value)
                        End If

                        glbSnapShot.MoveNext()
                    Loop
                End If
                glbSnapShot.Close()   'fecha recordset

                ' Chooses the source of the amount to subtract. A locInstituicao of 1 reads the
                ' Despesa/SaldoDespesa join limited to category 4, subcategory 6 and level-4 codes
                ' 76 or 77; any other value reads RelLRFRefinanciamentoDivida.
                If locInstituicao = 1 Then

                    glbSQL = "SELECT SUM(IIF(dtMesMovimento <= " & Val(glfDtMesFinal) & ",vlOrcado,0)) AS vlOrcadoInicial, "
                    glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfDtMesFinal) & ",(vlSuplementado - vlReducao + vlCreditoEspecial + vlCreditoExtraord),0)) As vlCredAdic, "
                    glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfDtMesFinal) & ",(vlOrcado + vlSuplementado - vlReducao + vlCreditoEspecial + vlCreditoExtraord),0)) As vlOrcadoAno, "
                    glbSQL = glbSQL & " SUM(IIF(dtMesMovimento BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",(vlEmpenhado - vlAnulado),0)) AS vlEmpenhadoBim, "
                    glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfDtMesFinal) & ",(vlEmpenhado - vlAnulado),0)) AS vlEmpenhadoAno, "

                    If Val(glfDtMesFinal) < 12 Then
                        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlLiquidado,0)) AS vlLiquidadoBim, "
                        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfDtMesFinal) & ",vlLiquidado,0)) AS vlLiquidadoAno "
                    ElseIf Year(glbDtMovimento) < 2007 Then
                        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",(vlEmpenhado - vlAnulado),0)) AS vlLiquidadoBim, "
                        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfDtMesFinal) & ",(vlEmpenhado - vlAnulado),0)) AS vlLiquidadoAno "
                    Else
                        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlLiquidado,0)) AS vlLiquidadoBim, "
                        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfDtMesFinal) & ",vlLiquidado,0)) AS vlLiquidadoAno "
                        glbSQL = glbSQL & ", SUM(vlEmpenhado - (vlAnulado + vlLiquidado)) AS vlNaoProcessado "
                    End If

                    glbSQL = glbSQL & " , SUM(IIF(dtMesMovimento <= " & Val(glfDtMesFinal) & ",vlPago,0)) AS vlPagoAno "

                    glbSQL = glbSQL & " FROM Despesa, SaldoDespesa "

                    glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa "
                    glbSQL = glbSQL & " AND (cdCategoriaNivel1 = 4 AND cdCategoriaNivel2 = 6 "
                    glbSQL = glbSQL & " AND (cdCategoriaNivel4 = 76 OR cdCategoriaNivel4 = 77)) "

                Else

                    ' Keeps the same column names as the other branch, so the reading loop below
                    ' serves both. Here vlNaoProcessado is committed minus realized and is added
                    ' only under the same month-12/2007 test used when reading it.
                    glbSQL = "SELECT SUM(IIF(dtMes = 1,vlInicial,0)) As vlOrcadoInicial, "
                    glbSQL = glbSQL & " SUM(IIF(dtMes = " & glfDtMesFinal & ", vlAtualizado,0)) - SUM(vlInicial) AS vlCredAdic, "
                    glbSQL = glbSQL & " SUM(IIF(dtMes = " & glfDtMesFinal & ", vlAtualizado,0)) AS vlOrcadoAno, "
                    glbSQL = glbSQL & " SUM(IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlEmpenhado,0)) As vlEmpenhadoBim, "
                    glbSQL = glbSQL & " SUM(IIF(dtMes <= " & glfDtMesFinal & ", vlEmpenhado,0)) AS vlEmpenhadoAno, "
                    glbSQL = glbSQL & " SUM(IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlRealizado,0)) As vlLiquidadoBim, "
                    glbSQL = glbSQL & " SUM(IIF(dtMes <= " & glfDtMesFinal & ", vlRealizado,0)) AS vlLiquidadoAno "

                    If Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12 Then
                        glbSQL = glbSQL & ", SUM(vlEmpenhado - vlRealizado) as vlNaoProcessado"
                    End If

                    glbSQL = glbSQL & " , 0 AS vlPagoAno "

                    glbSQL = glbSQL & " FROM RelLRFRefinanciamentoDivida "
                    glbSQL = glbSQL & " WHERE val(mid(cdCategoriaEconomica, 1,1)) > 2"

                End If

                ' Runs whichever query was built and reads it only on the same False result.
                If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma) = False Then

                    If Not glbSnapShot.EOF Then
                        Do While Not glbSnapShot.EOF
                            If glbRelatorioCancelado = True Then
                                Exit Do
                            End If

                            If Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12 Then
                                ' Subtracts the second query's unprocessed amount, with null again
                                ' counting as 0. Continuing the earlier example, 120 here brings
                                ' 800 down to 680.
                                locTotalNaoProcessado = locTotalNaoProcessado - If(IsNull(glbSnapShot("vlNaoProcessado").Value) = True, 0, glbSnapShot("vlNaoProcessado").Value)
                            End If

                            glbSnapShot.MoveNext()
                        Loop
                    End If
                    glbSnapShot.Close()   'fecha recordset
                End If

            End If
        End If
    End Sub

End Class
