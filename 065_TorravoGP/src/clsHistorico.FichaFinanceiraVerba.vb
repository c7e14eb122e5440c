Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Class clsHistorico

    ''' <summary>The monthly payroll's calculation type, where the salary items are.</summary>
    Private Const TP_CALCULO_FOLHA_MENSAL As Short = 9

    ''' <summary>
    ''' True when the monthly payroll of the history's contract (glfcdMatricula, glfSqcontrato)
    ''' and competence (glfDtInicioHistorico) holds the pay item. A failed query answers False, as
    ''' the class's other existence checks do.
    ''' </summary>
    Private Function zzzTemFichaFinanceira_Verba(ByVal parCdVerba As Object) As Boolean
        Dim lrsVerba As VBLibrary.DAORecordset = Nothing

        Try
            If Not supConsultaSQLParametros("SELECT cdVerba FROM FichaFinanceira" &
                                            " WHERE cdMatricula = ? AND sqContrato = ? AND dtCompetencia = ?" &
                                            " AND tpCalculo = ? AND cdVerba = ?",
                                            glbDatabaseEmpresaODBC, lrsVerba,
                                            glfcdMatricula, glfSqcontrato, CDate(glfDtInicioHistorico),
                                            TP_CALCULO_FOLHA_MENSAL, Val(parCdVerba)) Then Return False
            zzzTemFichaFinanceira_Verba = Not lrsVerba.EOF
            lrsVerba.Close()
        Catch
            zzzTemFichaFinanceira_Verba = False
        End Try
    End Function

    ''' <summary>
    ''' The monthly value (vlMensal) of the pay item in the monthly payroll of the history's
    ''' contract and competence; 0 when it is not there or the query fails.
    ''' </summary>
    Private Function zzzBuscaValorFichaFinanceira_Verba(ByVal parCdVerba As Object) As Double
        Dim lrsVerba As VBLibrary.DAORecordset = Nothing

        Try
            If Not supConsultaSQLParametros("SELECT SUM(vlMensal) AS vlMensal FROM FichaFinanceira" &
                                            " WHERE cdMatricula = ? AND sqContrato = ? AND dtCompetencia = ?" &
                                            " AND tpCalculo = ? AND cdVerba = ?",
                                            glbDatabaseEmpresaODBC, lrsVerba,
                                            glfcdMatricula, glfSqcontrato, CDate(glfDtInicioHistorico),
                                            TP_CALCULO_FOLHA_MENSAL, Val(parCdVerba)) Then Return 0
            If Not lrsVerba.EOF AndAlso Not IsNull(lrsVerba("vlMensal").Value) Then
                zzzBuscaValorFichaFinanceira_Verba = CDbl(lrsVerba("vlMensal").Value)
            End If
            lrsVerba.Close()
        Catch
            zzzBuscaValorFichaFinanceira_Verba = 0
        End Try
    End Function

End Class
