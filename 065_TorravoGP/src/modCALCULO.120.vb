' Fills the per-employee vacation sequence column of a named work table from the matching
' grant-period rows in PeriodoConcessao for the given calculation window. The query text is built
' in the shared glbSQL variable and run against glbDatabaseEmpresaODBC.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports GP.Toast.Toast
Imports SuCore
Imports SULibrary
Imports SulibraryVB
Imports System.Drawing.Printing
Imports System.Math

Partial Public Module modCALCULO
    ''' <summary>
    ''' pNomeTabelaValida must name a table with cdMatricula and sqContrato columns. Both date
    ''' strings must be convertible by CDate.
    ''' </summary>
    Private Sub TabelaValidadaAtualizaSeqCalculoFerias(pNomeTabelaValida As String,
                                                       pDtInicioCalculo As String,
                                                       pDtFimCalculo As String,
                                                       pinPermiteFeriasRetroativa As Integer,
                                                       pTipoCalculo As Integer)

        ' Only calculation types 9, 1, 10 and 2 run the update. Any other type returns without
        ' touching the table.
        If pTipoCalculo = 9 _
        Or pTipoCalculo = 1 _
        Or pTipoCalculo = 10 _
        Or pTipoCalculo = 2 Then

            ' Each row receives inTemDoisPeriodos from the first matching grant row for the same
            ' employee and contract. Coalesce stores 0 when nothing matches.
            glbSQL = "UPDATE " & pNomeTabelaValida & " set nrSeqCalculoFolhaFerias = Coalesce((Select top 1 inTemDoisPeriodos from PeriodoConcessao"
            glbSQL = glbSQL & " Where (PeriodoConcessao.cdMatricula = " & pNomeTabelaValida & ".cdMatricula"
            glbSQL = glbSQL & " and PeriodoConcessao.sqContrato = " & pNomeTabelaValida & ".sqContrato)"

            ' mesmo fora do período que está sendo calculado pode permitir a ficha quando próprio período de favor em caso de férias retroativa
            glbSQL = glbSQL & " and (((PeriodoConcessao.InSituacaoConcessao <> 'F')"
            ' A non-'F' grant qualifies when its start equals dtRescisao, or when its start,
            ' payment or payroll-payment date falls inside the window.
            glbSQL = glbSQL & "   and ("
            glbSQL = glbSQL & "       (PeriodoConcessao.dtInicioConcessao =  dtRescisao)"
            ' Dates are written month-first inside # delimiters, so the day and month are never
            ' swapped in the SQL text.
            glbSQL = glbSQL & "     or (PeriodoConcessao.dtInicioConcessao Between  #" & CDate(pDtInicioCalculo).ToString("MM/dd/yyyy") & "# and #" & CDate(pDtFimCalculo).ToString("MM/dd/yyyy") & "#)"
            glbSQL = glbSQL & "     or (PeriodoConcessao.dtPagamento Between  #" & CDate(pDtInicioCalculo).ToString("MM/dd/yyyy") & "# and #" & CDate(pDtFimCalculo).ToString("MM/dd/yyyy") & "#)"
            glbSQL = glbSQL & "     or (PeriodoConcessao.dtPgtoFolha Between  #" & CDate(pDtInicioCalculo).ToString("MM/dd/yyyy") & "# and #" & CDate(pDtFimCalculo).ToString("MM/dd/yyyy") & "#)))"
            ' Any nonzero value counts as true here. It adds an OR branch that accepts type 'A'
            ' grants paid in the window, whatever their situation.
            If pinPermiteFeriasRetroativa Then
                glbSQL = glbSQL & " or ((PeriodoConcessao.DtPagamento Between #" & CDate(pDtInicioCalculo).ToString("MM/dd/yyyy") & "# and #" & CDate(pDtFimCalculo).ToString("MM/dd/yyyy") & "#"
                glbSQL = glbSQL & " or PeriodoConcessao.DtPgtoFolha Between #" & CDate(pDtInicioCalculo).ToString("MM/dd/yyyy") & "# and #" & CDate(pDtFimCalculo).ToString("MM/dd/yyyy") & "#)"
                glbSQL = glbSQL & " and inTipoConcessao = 'A')"
            End If
            glbSQL = glbSQL & ")),0)"
            Try
                supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)
            Catch ex As Exception
                ' Failures are only shown as a message box with style 16. The caller carries on as
                ' if the update had run.
                supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            End Try

        End If

    End Sub

End Module
