' Reads and updates HistoricoFaixaTempo rows for one registration, contract and time band through
' SQL built by string concatenation. The read takes the row with the latest dtFimPeriodo and hands
' its dates, sequence and situation back by reference. Its start date can then be passed to the
' update, which sets that row's situation to 'C'.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Public Class clsHistoricoTSApuracao


    Private Sub zzzAtualizaUltimoPeriodoLicenca(ByVal PcdMatricula As Integer, ByVal PsqContrato As Short, ByVal pcdFaixaTempo As Short, ByVal locdtInicioPeriodoFechado As String)

        '' ATUALIZA SITUACAO DO ULTIMO PERIODO LICENCA PREMIO COMO
        '' CONCEDIDO PARA PERMITIR APURACAO SEGUINTE
        locSQL = "update HistoricoFaixaTempo"
        locSQL = locSQL & " set inSituacao = 'C'"
        locSQL = locSQL & " Where (cdMatricula =" & PcdMatricula
        locSQL = locSQL & " and sqContrato =" & PsqContrato & ")"
        locSQL = locSQL & " and cdFaixa =" & pcdFaixaTempo
        ' The row is found by its period start, written as a quoted month/day/year literal; the
        ' read returns this value in PdtInicioPeriodoFechado.
        locSQL = locSQL & " and dtInicioPeriodo = " & "'" & VB6Methods.Format6(locdtInicioPeriodoFechado, "mm/dd/yyyy") & "'"
        modSUSQL.supExecutaSQL(locSQL, 512, glbDatabaseEmpresaODBC)

    End Sub
    Private Sub zzzRetornaUltimoPeriodoLicenca(ByVal PcdMatricula As Integer, ByVal PsqContratoe As Short,
                                            ByVal pcdFaixaTempo As Short, ByRef glfdtInicioPeriodo As String, ByRef glfSeqFxaTempo As Short, ByRef pInSituacao As String, ByRef PdtInicioPeriodoFechado As String)
        Dim locSQL As String

        locSQL = "Select dtInicioPeriodo, dtFimPeriodo, nrSequencia, inSituacao From HistoricoFaixaTempo"
        locSQL = locSQL & " Where (cdMatricula =" & PcdMatricula
        locSQL = locSQL & " and sqContrato =" & PsqContratoe & ")"
        locSQL = locSQL & " and cdFaixa =" & pcdFaixaTempo
        ' Sorting by end date descending puts the latest period first, and only that row is read.
        locSQL = locSQL & " order by dtFimPeriodo Desc"
        If modSUSQL.supConsultaSQL(locSQL, 512, glbDatabaseEmpresaODBC, snpWork) Then
            ' With no rows, every ByRef argument keeps the value the caller passed in.
            If Not snpWork.EOF Then
                ' glfdtInicioPeriodo receives the end date of the latest period, while its start
                ' date goes to PdtInicioPeriodoFechado.
                glfdtInicioPeriodo = snpWork("dtFimPeriodo").Value
                PdtInicioPeriodoFechado = snpWork("dtInicioPeriodo").Value
                glfSeqFxaTempo = snpWork("nrSequencia").Value
                pInSituacao = snpWork("inSituacao").Value
            End If
            snpWork.Close()
        End If

    End Sub

End Class
