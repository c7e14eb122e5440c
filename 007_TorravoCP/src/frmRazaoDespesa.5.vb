' Prints the disbursement schedule for the current movement as a block of report lines. It selects
' the schedule rows for the sequence in snpMovimento and the unit typed in mskcdUG, then prints a
' title, a column header and one month/value line per row in month order. It shares the page state
' (glbLinhasRestantes, glbSaltouPagina, locLinha) used by the printing helpers.
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls

Imports SULibrary.modSUPRINT


Partial Public Class frmRazaoDespesa
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Returns True only when rows were found and printed. If the query fails or finds no rows, it
    ''' returns False and prints nothing.
    ''' </summary>
    Public Function funListaCronogramaDesembolso() As Boolean
        Dim rsCronograma As DAORecordset
        funListaCronogramaDesembolso = False
        glbSQL = "Select cdTipoMovimento, dsHistoricoRelato, dtMesCronograma , vlMovimentoCronograma "
        glbSQL = glbSQL & " from Movimento, QueryHistoricopadrao, MovimentoCronograma"
        glbSQL = glbSQL & " Where Movimento.cdTipoMovimento = QueryHistoricopadrao.cdHistoricoPadrao"
        glbSQL = glbSQL & " And Movimento.cdUnidadegestora = MovimentoCronograma.cdUnidadegestora"
        glbSQL = glbSQL & " And Movimento.nrSequencia = MovimentoCronograma.nrSequencia"
        glbSQL = glbSQL & " And Movimento.nrSequencia = " & snpMovimento!nrSequencia.Value
        glbSQL = glbSQL & " And Movimento.cdUnidadeGestora = " & Val(mskcdUG.Text)
        glbSQL = glbSQL & " ORDER BY dtMesCronograma"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snapshot, glbPlataforma, rsCronograma) Then Exit Function

        If rsCronograma.EOF Then
            Exit Function
        End If

        ' The title and header take two lines and need at least one row after them. With less
        ' room, it starts a new page and calls CabecalhoMovimento first.
        If glbLinhasRestantes < 3 Then
            supNovaPagina()
            ImprimeNomeConta = 0
            CabecalhoMovimento()
        End If

        supMontaLinha(locLinha, "Cronograma de Desembolso", 24, "D", 20)
        supImprimeLinha(locLinha, "")

        supMontaLinha(locLinha, "Mês              Valor", 22, "D", 22)
        supImprimeLinha(locLinha, "")


        Do While Not rsCronograma.EOF
            ' After a page break inside the loop, the schedule header is repeated before the next
            ' row.
            If glbSaltouPagina Then
                ImprimeCabecalhoCronogramaDesembolso()
            End If

            supMontaLinha(locLinha, rsCronograma!dtMesCronograma.Value, 2, "D", 22)
            ' The value gets digit grouping and two decimals, so 1234.5 prints as 1,234.50.
            supMontaLinha(locLinha, VB6Methods.Format6(rsCronograma!vlMovimentoCronograma.Value, "####,###,###,##0.00", 0, 0), 19, "D", 25)
            supImprimeLinha(locLinha, "")

            rsCronograma.MoveNext()
        Loop
        rsCronograma.Close()

        funListaCronogramaDesembolso = True
    End Function

End Class
