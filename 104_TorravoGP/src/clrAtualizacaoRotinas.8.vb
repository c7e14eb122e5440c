' Holds three helpers of this controller. One checks whether the employee in snpFunc has a
' FichaFinanceira row with tpCalculo 2 in the year of dtCalcRescisao. One checks whether a form
' named frmGeracaoDirf is open. One fills the shared GlbSituacao array with the employee's leave,
' vacation or working status for a date range. VerificaSituacao reads each query's rows from
' glbSnapShot after calling supCreateRecordset. It runs the leave query before the vacation query,
' so a leave entry always comes before a vacation entry.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary

Partial Public Class clrAtualizacaoRotinas
	Inherits SUControlador


    ''' <summary>
    ''' Returns True only when the query succeeds and returns a row with sqHabilitacao above 0 for
    ''' the current matricula and contract. A failed query or an empty result leaves False.
    ''' </summary>
    Private Function funEhFolhaDeRescisaoComplementar() As Boolean
        Dim strSelect As String
        Dim rstFolhaCompl As DAORecordset

        funEhFolhaDeRescisaoComplementar = False

        ' Top 1 is enough because only the existence of a row is tested.
        strSelect = "SELECT Top 1 * "

        'Verificar se o funcionário tem folha complementar de rescisão no ano

        If (Not supCreateRecordset(strSelect & " FROM FichaFinanceira " & " Where" & "  FichaFinanceira.tpCalculo = 2" & _
                              " AND FichaFinanceira.sqHabilitacao > 0" & _
                              " AND FichaFinanceira.cdmatricula = " & snpFunc!cdMatricula.Value & _
                              " And FichaFinanceira.SqContrato = " & snpFunc!sqContrato.Value & _
                              " AND Year(FichaFinanceira.dtCompetencia) =  " & Year(snpFunc!dtCalcRescisao.Value), _
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbSnapshot, glbPlataforma, rstFolhaCompl)) = 0 Then

            If Not rstFolhaCompl.EOF Then
                funEhFolhaDeRescisaoComplementar = True
            End If
            ' The recordset is opened and closed only inside the success branch.
            rstFolhaCompl.Close()
        End If

    End Function

    ''' <summary>
    ''' Scans Forms6 by name and returns at the first match. It returns False when no open form
    ''' matches.
    ''' </summary>
    Private Function funGeracaoDirfAberta() As Boolean
        Dim frmTmp As VB6Form

        funGeracaoDirfAberta = False

        For Each frmTmp In Forms6
            If frmTmp.Name = "frmGeracaoDirf" Then
                funGeracaoDirfAberta = True
                Exit Function
            End If
        Next
    End Function


    ''' <summary>
    ''' Afterwards GlbSituacao slot 0 is always empty. Each entry from slot 1 on is
    ''' "start@end@label", or the single text "Trabalhando".
    ''' </summary>
    Public Sub VerificaSituacao(ByVal PMatricula As Integer, ByVal PContrato As Short, ByVal PDtDe As String, ByVal PDtAte As String)

        ' Resets the array to one empty slot so entries from an earlier call do not carry over.
        ReDim GlbSituacao(0)
        glbSQL = "SELECT dtInicioAfastamento, dtFimAfastamento FROM HistoricoAfastamento, MotivoAfastamento"
        glbSQL = glbSQL & " WHERE (cdMatricula = " & PMatricula & " And sqContrato = " & Val(PContrato) & ")"
        ' A leave matches if it starts inside the range, ends inside it, or starts before and ends
        ' after it. For example, with range 03/01–03/31, a leave from 02/15 to 04/10 matches only
        ' the third test.
        glbSQL = glbSQL & " and ((dtinicioafastamento between #" & Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "#  and #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & " or (dtfimafastamento between #" & Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "#  and #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " ) "
        glbSQL = glbSQL & " or (dtInicioAfastamento < #" & Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and dtFimAfastamento > #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#))"
        glbSQL = glbSQL & " and cdAfastamento = cdMotivoAfastamento"
        glbSQL = glbSQL & " order by dtInicioAfastamento DESC"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbSnapshot, glbPlataforma)) = 0 Then
            ' Only the first row, which is the latest start date under DESC order, is stored.
            If Not glbSnapShot.EOF Then
                ReDim Preserve GlbSituacao(UBound6(GlbSituacao, 1) + 1)
                GlbSituacao(UBound6(GlbSituacao, 1)) = glbSnapShot("dtInicioAfastamento").Value & "@" & glbSnapShot("dtFimAfastamento").Value & "@Afast.:"
            End If
            glbSnapShot.Close()
            glbSQL = "SELECT dtInicioConcessao, DtFimConcessao FROM PeriodoConcessao "
            glbSQL = glbSQL & " WHERE (PeriodoConcessao.CdMatricula =" & PMatricula
            glbSQL = glbSQL & " AND PeriodoConcessao.SqContrato =" & PContrato & ")"
            glbSQL = glbSQL & " AND ((PeriodoConcessao.DtInicioConcessao "
            glbSQL = glbSQL & " Between #" & Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "# And #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#) "
            glbSQL = glbSQL & " OR (PeriodoConcessao.DtFimConcessao "
            glbSQL = glbSQL & " Between #" & Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "# And #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#) "
            glbSQL = glbSQL & " AND PeriodoConcessao.DtInicioConcessao <= #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " OR (PeriodoConcessao.DtFimConcessao >  #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND PeriodoConcessao.DtInicioConcessao <= #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#))"
            ' Concession periods of type 'R' are left out.
            glbSQL = glbSQL & " AND InTipoConcessao <> 'R'"
            glbSQL = glbSQL & " order by DtInicioConcessao DESC"
            ' This query runs only if the leave query succeeded.
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbSnapshot, glbPlataforma)) = 0 Then
                If Not glbSnapShot.EOF Then
                    ReDim Preserve GlbSituacao(UBound6(GlbSituacao, 1) + 1)
                    GlbSituacao(UBound6(GlbSituacao, 1)) = glbSnapShot("dtInicioConcessao").Value & "@" & glbSnapShot("dtFimConcessao").Value & "@Férias:"
                End If
                glbSnapShot.Close()
                ' An upper bound of 0 means neither query added an entry. "Trabalhando" is not
                ' added if the vacation query fails.
                If UBound6(GlbSituacao, 1) = 0 Then
                    ReDim Preserve GlbSituacao(UBound6(GlbSituacao, 1) + 1)
                    GlbSituacao(UBound6(GlbSituacao, 1)) = "Trabalhando"
                End If
            End If
        End If

    End Sub

End Class
