' Totals third-party payment values for one employee in the base year and works out how many blank
' lines to pad into the printed receipt and statement. BuscaTotalTerceiros reads the current row
' of snpFuncionario and locAnoBase, queries the external payment table and accumulates one amount
' column into locValor. The caller must position snpFuncionario and set locAnoBase and
' locUtilizaTerceirosCP before calling it. calculoLinhasBranco counts topics for the year typed in
' mskAnoBase and stores the padding in LinhasBrancoComprov and LinhasBrancoExtrato.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports SU = SULibrary.Utils.Windows.Forms
Imports GP.Comum


Partial Public Class clrComprovante
    Inherits SUControlador

    ''' <summary>
    ''' Base-year input. Its text goes through Val, so non-numeric text counts as year 0.
    ''' </summary>
    Public WithEvents mskAnoBase As ISUMask

    Private Sub BuscaTotalTerceiros(pTopico As Short, pSubTopico As Short)

        Dim sSQL As String = ""
        ' Reset first, so any topic other than 3 with subtopic 1, 2 or 5 returns zero.
        locValor = 0

        '* Valores do Empregador
        If pTopico = 3 And pSubTopico = 1 Or pTopico = 3 And pSubTopico = 2 Or pTopico = 3 And pSubTopico = 5 Then
            ' And binds tighter than Or in VB, so only the pairs 3/1, 3/2 and 3/5 reach this
            ' query.
            sSQL = "Select EEP.* "

            sSQL &= " from "
            '
            If Not locUtilizaTerceirosCP Then
                ' locUtilizaTerceirosCP switches the source to the alternate payment table under
                ' the same alias.
                sSQL &= " EntidadeExternaPagamento EEP "
            Else
                sSQL &= " EntidadeExternaPagamentoOutros EEP "
            End If
            sSQL &= " LEFT JOIN  EntidadeExternaFormaPagamento EEFP on (EEP.cdFormaPagamento =  EEFP.cdFormaPagamento and EEFP.cdDIRF > 0 )"
            ' The employee join and the date filters are added only when the row has a person code
            ' above zero.
            If snpFuncionario!cdPessoa.Value > 0 Then
                sSQL &= " INNER JOIN FUNCIONARIO F"
                sSQL &= "         ON ( F.CdPessoa = EEP.cdPessoa )"
            End If
            sSQL &= " where EEP.cdEntidade = " & snpFuncionario!cdMatricula.Value
            sSQL &= " and year(EEP.dtPagamento) = " & locAnoBase
            '
            If snpFuncionario!cdPessoa.Value > 0 Then
                ' Keeps employees admitted by 31/12 and either not terminated or terminated on or
                ' after 01/01. Dates are written MM/DD/YYYY inside # literals.
                sSQL &= "      AND ( F.Dtadmissao <= #" & Format6("31/12/" & locAnoBase, "MM/DD/YYYY") & "#"
                sSQL &= "      AND ( F.dtrescisao >= #" & Format6("01/01/" & locAnoBase, "MM/DD/YYYY") & "#"
                sSQL &= "             OR F.dtrescisao IS NULL ) )"
                sSQL &= " and          eep.dtPagamento > "
                ' If a termination date exists, only payments after it count; otherwise only
                ' payments after 01/01.
                sSQL &= "                 CASE WHEN NOT f.dtRescisao IS NULL THEN f.dtRescisao ELSE " & " #" & Format6("01/01/" & locAnoBase, "MM/DD/YYYY") & "# END "
            End If
            ' If the query fails, the method exits with locValor still 0.
            If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpwkDirfVerba) Then Exit Sub
            Do While Not snpwkDirfVerba.EOF
                ' Reset per payment and overwritten by that payment's form, so after the loop it
                ' holds the last row's flag, or 0.
                locinDescontaIR = 0
                sSQL = "Select * from EntidadeExternaFormaPagamento "
                sSQL &= " where cdFormaPagamento = " & snpwkDirfVerba!cdFormaPagamento.Value
                supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)
                If Not glbSnapShot.EOF Then
                    locinDescontaIR = glbSnapShot!inDescontaIRRF.Value
                End If
                glbSnapShot.Close()

                ' Subtopic 1 adds the gross amount, 2 adds the contribution discount, and 5 falls
                ' through to the withheld tax.
                If pTopico = 3 And pSubTopico = 1 Then
                    locValor += snpwkDirfVerba!vlBrutoIRRF.Value
                ElseIf pTopico = 3 And pSubTopico = 2 Then
                    locValor += snpwkDirfVerba!vlDescontoContribuicao.Value
                Else
                    locValor += snpwkDirfVerba!vlIRRF.Value
                End If
                snpwkDirfVerba.MoveNext()
            Loop
            snpwkDirfVerba.Close()
        End If


    End Sub

    'Chamado 8080 - Calcular a quantidade de linhas em branco por funcionários
    '               Ver chamados até a data de 05/06/2002
    Private Sub calculoLinhasBranco()

        Dim nrTotalTopicoI As Short
        Dim nrTotalTopicoII As Short

        Dim sqlTopico As String

        ' Counts top-level topics, which are those with subtopic 0.
        sqlTopico = "SELECT Count(cdTopico) AS nrTopico FROM DirfTopico" &
                    " WHERE dtAnoBase=" & Val(mskAnoBase.Text) & " AND   cdsubTopico=0"
        nrTotalTopicoI = 0
        If Not supCreateRecordset(sqlTopico, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpTopico) Then
            ' Restores the normal pointer before leaving, so the screen is not left busy.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        If Not IsNull(snpTopico!nrTopico.Value) Then
            nrTotalTopicoI = snpTopico!nrTopico.Value
        End If
        snpTopico.Close()


        ' Counts only the subtopics marked "S" for printing.
        sqlTopico = "SELECT Count(cdTopico) AS nrTopico FROM DirfTopico" &
                    " WHERE dtAnoBase=" & Val(mskAnoBase.Text) &
                    " AND   cdsubTopico > 0" &
                    " AND   inImpressao = """ & "S" & """"
        nrTotalTopicoII = 0
        If Not supCreateRecordset(sqlTopico, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpTopico) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        If Not IsNull(snpTopico!nrTopico.Value) Then
            nrTotalTopicoII = snpTopico!nrTopico.Value
        End If
        snpTopico.Close()

        ' Example: 3 topics and 5 subtopics give (38 - 6 - 5) / 3 = 9 blank lines per topic.
        LinhasBrancoComprov = (38 - nrTotalTopicoI * 2 - nrTotalTopicoII) / nrTotalTopicoI
        ' Example: 5 subtopics give (42 - 18) / 3 = 8.
        LinhasBrancoExtrato = (42 - ((nrTotalTopicoII + 1) * 3)) / 3

    End Sub

End Class
