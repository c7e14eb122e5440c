Imports SULibrary
Imports VBLibrary

Partial Public Module modImpNota

    ''' <summary>
    ''' Reads the current row of snpMovimento, so that recordset must be positioned on the intended
    ''' row before calling.
    ''' </summary>
    Private Function funDataVencimentoLiquidacao(parCdUnidadeGestora As String, parNrSequencia As String) As Date
        Dim clsSnapshotSQL As New clsContainer
        Dim dtVencimento As Date
        Dim sSQL As String

        sSQL = "SELECT dtVencimento"
        sSQL = sSQL & "  FROM MovimentoVencimentoEmpenho"
        sSQL = sSQL & " WHERE nrSequenciaLiquidacao = " & parNrSequencia
        sSQL = sSQL & "   AND cdUnidadeGestora = " & parCdUnidadeGestora

        'Se for RAP, deve sempre buscar o renegociado
        'Se não for RAP, pode buscar o vencimento original ou o renegociado, de acordo com o exercício
        If snpMovimento("idEmpenho").Value = 2 Then
            sSQL = sSQL & " AND inVencimento = 4"
        Else
            If snpMovimento("dtAnoEmissao").Value = glbExercicio Then
                sSQL = sSQL & " AND inVencimento = 1"
            Else
                sSQL = sSQL & " AND inVencimento IN (2,3)"
            End If
        End If

        sSQL = sSQL & " AND idTipoMovimento IN (1,2)"
        sSQL = sSQL & " GROUP BY dtVencimento"
        'Como é somatório, pode acontecer de existirem 2 registro do mesmo vencimento, 1 de nota fiscal a 1 de reversão.
        sSQL = sSQL & " HAVING SUM(CASE WHEN idTipoMovimento = 1"
        ' Type 1 adds the amount and type 2 subtracts it.
        sSQL = sSQL & "          THEN vlMovimento"
        sSQL = sSQL & "          ELSE vlMovimento * -1"
        sSQL = sSQL & "          END) > 0"
        ' Newest date first, so only the first row is read as the latest due date.
        sSQL = sSQL & " ORDER BY dtVencimento DESC"
        CarregaSQL_Mvto(sSQL, clsSnapshotSQL, False)


        ' With no qualifying date, the function returns the Date default, 1 January 0001.
        If (Not clsSnapshotSQL.EOF) Then
            dtVencimento = clsSnapshotSQL.FieldByName("dtvencimento").AsDate
        End If

        funDataVencimentoLiquidacao = dtVencimento

        clsSnapshotSQL = Nothing
    End Function

End Module
