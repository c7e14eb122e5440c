Imports GP.Dominio
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports VBLibrary
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Partial Public Class clsHistoricoTSApuracao


    ''' <summary>
    ''' Counts the current employee's history rows for one bracket: rows starting payment in the
    ''' calculation month become new periods, and earlier partial returns become accumulated ones.
    ''' </summary>
    Private Sub zzzContaPeriodos(ByVal PcdFaixaTempo)

        glbSQL = "SELECT FaixaTempo.inCriterioConcessao, FaixaTempo.dtInicioFaixa, FaixaTempo.dtFimFaixa, HistoricoFaixaTempo.* "
        glbSQL = glbSQL & " FROM HistoricoFaixaTempo"
        glbSQL = glbSQL & " INNER JOIN FaixaTempo ON (FaixaTempo.cdFaixa = HistoricoFaixaTempo.cdFaixa)"
        glbSQL = glbSQL & " WHERE (HistoricoFaixaTempo.cdMatricula =" & sncFuncionario("cdMatricula").Value
        glbSQL = glbSQL & " AND HistoricoFaixaTempo.sqContrato =" & sncFuncionario("Sqcontrato").Value & ")"
        glbSQL = glbSQL & " AND HistoricoFaixaTempo.cdFaixa =" & PcdFaixaTempo
        ' If the query fails, the counters and date are left as they were.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.nfOpenForwardOnlyServer, glbPlataforma, snfHistoricoFaixaTempo) Then Exit Sub
        While Not snfHistoricoFaixaTempo.EOF
            ' Each row starts as not counted, and only its status can qualify it.
            glbParametro = "N"
            Select Case snfHistoricoFaixaTempo("INSITUACAO").Value
            Case "C"
                glbParametro = "S"
            Case "S"
                'escolheu esse na hora da apuração, consideraremos como suspenso apenas se este foi definido para o mês da apuração
                'nesta situação, o sistema deve começar a contar os períodos assim que completar o 12o. acumulo
                'onde para o 12o. acumulo+ serão os Novos Períodos 
                If VB6Methods.IsDate6(snfHistoricoFaixaTempo("dtFimExtencao").Value) And VB6Methods.IsDate6(snfHistoricoFaixaTempo("DtFechamento").Value) _
                    AndAlso (VB6Methods.Format6(snfHistoricoFaixaTempo("dtFimExtencao").Value, "yyyy/mm") <= VB6Methods.Format6(glcDataCalculo, "yyyy/mm") And VB6Methods.Format6(snfHistoricoFaixaTempo("DtFechamento").Value, "yyyy/mm") = VB6Methods.Format6(glcDataCalculo, "yyyy/mm") And snfHistoricoFaixaTempo("inCriterioConcessao").Value = "F") Then
                    ' A suspended row counts only if its extension ended by the calculation month,
                    ' it closed in that month, and the bracket's criterion is "F".
                    glbParametro = "S"
                End If

            Case Else
                'se a data de inicio do pagamento não for nula e não for maior ou igual ao periodo da apuração, 
                'cria um periodo novo ou acumulado caso o retorno da situação/fruição seja apenas parcial/
                'Como os Novos Períodos são contados a partir das situações reais, Ex: último período date 31/05/14 , 
                'o dia 01/06/14 já teria que constar um Novo Período e não estaria mais acumulado.
                If VB6Methods.IsDate6(snfHistoricoFaixaTempo("dtInicioPgto").Value) _
                    AndAlso (snfHistoricoFaixaTempo("INSITUACAO").Value = "F" Or VB6Methods.Format6(snfHistoricoFaixaTempo("dtInicioPgto").Value, "yyyy/mm/dd") <= VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glcDataCalculo)), "yyyy/mm/dd")) Then
                    ' The bound is the day before the same day next month; for a calculation date
                    ' of 01/06/14 that is 30/06/14.
                    glbParametro = "S"
                End If
            End Select
            'Se data de retorno for no mesmo mês da apuração, os dias não forem apurados em hipótese alguma,
            'mesmo que a fruição tenha sido apenas parcial e que o servidor queira.
            If glbParametro = "S" AndAlso VB6Methods.Format6(snfHistoricoFaixaTempo("dtInicioPgto").Value, "yyyy/mm") <= VB6Methods.Format6(glcDataCalculo, "yyyy/mm") Then

                ' The "yyyy/mm" strings compare in date order, so rows paying after the
                ' calculation month are skipped even when flagged.
                If VB6Methods.Format6(snfHistoricoFaixaTempo("dtInicioPgto").Value, "yyyy/mm") = VB6Methods.Format6(glcDataCalculo, "yyyy/mm") Then
                    'no mês da apuração, só considerar como Novo Período caso a situação/fruição9
                    'esteja marcada para retorno total.
                    If snfHistoricoFaixaTempo("inRetorno").Value = "P" Or snfHistoricoFaixaTempo("inRetorno").Value = "C" Then glfNrPeriodoNovo += 1
                    ' This is set for any return type, and the last matching row read wins.
                    glfDtInicioPgtoFxTpo = snfHistoricoFaixaTempo("dtInicioPgto").Value
                ElseIf snfHistoricoFaixaTempo("inRetorno").Value = "P" Then
                    'Se começou a pagar antes do periodo da apuração e voltou apenas parcial considerar como periodo acumulado.
                    glfNrPeriodoAcumulado += 1
                End If

            End If

            snfHistoricoFaixaTempo.MoveNext()
        End While
        snfHistoricoFaixaTempo.Close()
    End Sub

End Class
