' Writes validation critiques to the status report log for cancelled commitments and for
' liquidation reversals that lack a history complement. ValidaEstornoLiquidacao queries movements
' of types 441 and 444 in the selected months of the exercise and calls
' ImprimeCriticaEstornoLiquidacao for each row whose nrComplHistorico is zero. Both printing
' routines share the array locCampo and the flags locPrimeiraCritica and locImprimiuCabecalho. The
' first critique of a run prints a section header and clears locPrimeiraCritica, and the caller
' prints the closing footer only when a header was printed. Each log line is built from
' left-justified, space-padded fixed-width columns.
Imports VBLibrary
Imports SULibrary
Imports Torravo.CP

Partial Module modValidacaoFENRETEC

    ''' <summary>
    ''' Column buffer shared by both printing routines; indexes 1 to 6 hold the padded text of one
    ''' log line, and index 0 is not used.
    ''' </summary>
    Private locCampo As Object()


    ''' <summary>
    ''' Prints one critique line for a cancelled commitment, including how many cancellations it has
    ''' from the first day of the movement's month up to the movement date.
    ''' </summary>
    Private Sub ImprimeCriticaEmpenhosAnulados(ByVal parUG As Int32, _
                                               ByVal parAnoEmpenho As Short, _
                                               ByVal parnrEmpenho As String, _
                                               ByVal parnrSubEmpenho As Short, _
                                               ByVal pardtMovimento As Date)

        ' ReDim discards the previous line's values, so an optional column skipped below stays
        ' Nothing and adds nothing to the concatenated line.
        ReDim locCampo(6)

        ' Se for a primeira crítica a ser emitida, deve imprimir
        ' antes o título do campo a ser criticado, juntamente
        ' com um cabeçalho.
        If locPrimeiraCritica <> 0 Then
            ' Records that a header was written, so the caller knows a matching footer is needed;
            ' -1 is the VB True value.
            locImprimiuCabecalho = -1

            sugGravaLogStatusRel("", False)
            sugGravaLogStatusRel("====================================================================================================================================", False)
            sugGravaLogStatusRel("Início: Criticando Empenhos Anulados ...", False)
            sugGravaLogStatusRel("Exercício: " & glbExercicio & " - Período: " & glbNmMesInicial & " a " & glbNmMesFinal, False)

            locLinha = "UG  Ano/Empenho  Sub.   Estorno"

            sugGravaLogStatusRel("", False)
            sugGravaLogStatusRel(locLinha, False)

        End If

        ' Campos a Serem impressos no Log de Criticas
        locCampo(1) = If(VB6Methods.Len6(CStr(parUG)) < 4, CStr(parUG) & VB6Methods.String6(4 - VB6Methods.Len6(CStr(parUG)), " "), parUG)
        ' Each column is right-padded with spaces to a fixed width and left as is when already
        ' that wide or wider; e.g. year 2023 gives "2023/", already 5 characters, while empenho
        ' "123" on the next line gets four spaces to reach 7.
        locCampo(2) = If(VB6Methods.Len6(parAnoEmpenho & "/") < 5, parAnoEmpenho & "/" & VB6Methods.String6(5 - VB6Methods.Len6(parAnoEmpenho & "/"), " "), parAnoEmpenho & "/")
        locCampo(3) = If(VB6Methods.Len6(parnrEmpenho) < 7, parnrEmpenho & VB6Methods.String6(7 - VB6Methods.Len6(parnrEmpenho), " "), parnrEmpenho)
        ' The sub-commitment column is filled only for positive numbers; for zero it stays
        ' Nothing, so the following columns shift left.
        If parnrSubEmpenho > 0 Then
            locCampo(4) = If(VB6Methods.Len6(CStr(parnrSubEmpenho)) < 6, CStr(parnrSubEmpenho) & VB6Methods.String6(6 - VB6Methods.Len6(CStr(parnrSubEmpenho)), " "), parnrSubEmpenho)
        End If


        ' Counts cancellations of this commitment within the movement's month up to the movement
        ' date; e.g. a movement on 15 March 2023 gives the month/day/year range #03/01/2023# to
        ' #03/15/2023#.
        glbSQL = "SELECT Count(*) as NrAnulacao FROM EmpenhosAnulados "
        glbSQL = glbSQL & "WHERE dtAnoEmissao = " & parAnoEmpenho & " "
        ' Single quotes are doubled so a commitment number containing one stays inside the SQL
        ' string literal.
        glbSQL = glbSQL & "AND nrEmpenho = '" & Replace(parnrEmpenho, "'", "''") & "' "
        glbSQL = glbSQL & "AND dtMovimento BETWEEN #" & VB6Methods.Format6(Month(pardtMovimento), "00", 0, 0) & "/01/" & Year(pardtMovimento) & "# AND #" & VB6Methods.Format6(pardtMovimento, "mm/dd/yyyy", 0, 0) & "# "
        Dim snpAnulacoes As VBLibrary.DAORecordset = Nothing
        ' The block runs only when supCreateRecordset returns True (or -1), since Not of that is
        ' zero; otherwise no line is printed for this commitment.
        If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, snpSQLOpenForwOnlyReadOnly, glbPlataforma, snpAnulacoes)) = 0 Then
            With snpAnulacoes
                If Not .EOF Then
                    ' An aggregate without GROUP BY yields a single row; its count is padded to
                    ' width 4.
                    locCampo(5) = If(VB6Methods.Len6(!NrAnulacao.Value) < 4, !NrAnulacao.Value & VB6Methods.String6(4 - VB6Methods.Len6(!NrAnulacao.Value), " "), !NrAnulacao.Value)
                End If
                .Close()
                locCampo(6) = "HISTÓRICO DA ANULAÇÃO DO EMPENHO É OBRIGAT."
                locLinha = locCampo(1) & locCampo(2) & locCampo(3) & locCampo(4) & locCampo(5) & locCampo(6)
                sugGravaLogStatusRel(locLinha, False)

                ' Clearing the flag keeps later critiques in the same run from repeating the
                ' header.
                locPrimeiraCritica = 0
            End With
        End If


    End Sub

    ''' <summary>
    ''' Scans reversal movements of types 441 and 444 in the selected months of the exercise and
    ''' logs a critique for each one with no history complement, closing the section with a footer
    ''' if any critique was printed.
    ''' </summary>
    Private Sub ValidaEstornoLiquidacao()

        ' On success execution falls through into TrataErro, where Err.Number is zero and nothing
        ' is logged.
        On Error GoTo TrataErro
        On Error GoTo TrataErro

        ' Mov 441 passar a incorporar o sistema de estorno de liquidacao misturando
        ' lancamentos do sistema orcametario com do patrimonial.

        ' Essa query busca as informações necessárias na tabela movimento
        glbSQL = "SELECT Movimento.dtAnoEmissao, Movimento.nrEmpenho, Movimento.NrSequenciaSubempenho, "
        glbSQL = glbSQL & " Movimento.cdUnidadeGestora, Empenho.cdDespesa, cdOrgao, cdUnidade, dtMovimento, "
        glbSQL = glbSQL & " Movimento.nrSequenciaSistema, Movimento.nrComplHistorico, Movimento.nrSequencia, "
        glbSQL = glbSQL & " Sum(iif(cdTipoMovimento = 441 OR cdTipoMovimento = 444,vlMovimento,0)) as Valor, "
        ' dtLiquidacao takes the date of a movement of the same commitment and year whose
        ' nrSequencia equals this row's nrSequenciaSistema.
        glbSQL = glbSQL & " (SELECT TOP 1 dtMovimento FROM Movimento AS Mov"
        glbSQL = glbSQL & " WHERE Movimento.nrSequenciaSistema = Mov.nrSequencia"
        glbSQL = glbSQL & " AND Movimento.dtAnoEmissao = Mov.dtAnoEmissao "
        glbSQL = glbSQL & " AND Movimento.nrEmpenho = Mov.nrEmpenho) AS dtLiquidacao"
        glbSQL = glbSQL & " FROM Movimento, Empenho, Despesa "

        ' The month range is inclusive and applied to dtMovimento; the year is fixed to
        ' glbExercicio by conditions on both Empenho and Movimento.
        glbSQL = glbSQL & " WHERE Month(dtMovimento) BETWEEN " & glbMesInicial & " AND " & glbMesFinal
        glbSQL = glbSQL & " AND empenho.dtAnoEmissao = " & glbExercicio

        glbSQL = glbSQL & " AND cdTipoMovimento IN(441, 444)"

        glbSQL = glbSQL & " AND Empenho.DtAnoEmissao = Movimento.dtAnoEmissao "
        glbSQL = glbSQL & " AND Empenho.NrEmpenho = Movimento.nrEmpenho "
        glbSQL = glbSQL & " AND Movimento.idEmpenho = 1 "

        ' Joins tie each movement to its commitment and that commitment's expense within the same
        ' cdUnidadeGestora.
        glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = Empenho.cdUnidadeGestora "
        glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = Despesa.cdUnidadeGestora "
        glbSQL = glbSQL & " AND Empenho.cdDespesa = Despesa.cdDespesa "

        glbSQL = glbSQL & " AND Movimento.dtAnoEmissao = " & glbExercicio


        ' Every non-aggregate column in the select list must appear here for the grouped query to
        ' be valid.
        glbSQL = glbSQL & " GROUP BY Movimento.dtAnoEmissao, Movimento.nrEmpenho, Movimento.nrSequenciaSubempenho, "
        glbSQL = glbSQL & " Empenho.cdDespesa, cdOrgao, cdUnidade, dtMovimento, Movimento.cdUnidadeGestora, "
        glbSQL = glbSQL & " Movimento.nrSequenciaSistema, Movimento.nrComplHistorico, Movimento.nrSequencia "

        ' Ordering by unit, year, commitment, sub-commitment and date keeps each commitment's
        ' critiques together in the log.
        glbSQL = glbSQL & " ORDER BY Movimento.cdUnidadeGestora, Movimento.dtAnoEmissao, Movimento.nrEmpenho, Movimento.nrSequenciaSubempenho, dtMovimento"


        If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, snpSQLOpenForwOnlyReadOnly, glbPlataforma, snpTabela)) = 0 Then
            ' Arming locPrimeiraCritica and clearing locImprimiuCabecalho before the loop makes
            ' the first critique print the header and lets the footer below depend on whether any
            ' critique appeared.
            locPrimeiraCritica = -1
            locImprimiuCabecalho = 0
            With snpTabela


                Do While Not .EOF


                    ' A zero nrComplHistorico means the reversal has no history complement, which
                    ' is what this check reports.
                    If !nrComplHistorico.Value = 0 Then
                        ImprimeCriticaEstornoLiquidacao(!cdUnidadeGestora.Value, _
                                              !dtAnoEmissao.Value, _
                                              !nrEmpenho.Value, _
                                              !nrSequenciaSubEmpenho.Value, _
                                              !nrSequencia.Value, _
                                              !dtMovimento.Value)
                    End If


                    .MoveNext()
                Loop
                .Close()

                ' Reset even when the loop printed nothing, so no later check inherits an armed
                ' flag.
                locPrimeiraCritica = 0
                If locImprimiuCabecalho <> 0 Then
                    sugGravaLogStatusRel("", False)
                    sugGravaLogStatusRel("Fim: Criticando Estorno Liquidacação ...", False)
                    sugGravaLogStatusRel("====================================================================================================================================", False)
                End If

            End With
        End If


' The error is recorded under this routine's name and cleared so the caller continues.
TrataErro:
        If Err.Number Then
            glbObjLogErros.registraLogErros(Err.Number, Err.Description, "ValidaEstornoLiquidacao")
            glbObjLogErros = Nothing
            Err.Clear()
        End If

    End Sub

    ''' <summary>
    ''' Prints one critique line for a liquidation reversal with no history complement, adding the
    ''' movement's sequence number as an 8-wide column.
    ''' </summary>
    Private Sub ImprimeCriticaEstornoLiquidacao(ByVal parUG As Int32, _
                                          ByVal parAnoEmpenho As Short, _
                                          ByVal parnrEmpenho As String, _
                                          ByVal parnrSubEmpenho As Short, _
                                          ByVal parSequencia As Int32, _
                                          ByVal pardtMovimento As Date)

        ' Clears the previous line's columns so skipped optional columns contribute nothing.
        ReDim locCampo(6)

        ' Se for a primeira crítica a ser emitida, deve imprimir
        ' antes o título do campo a ser criticado, juntamente
        ' com um cabeçalho.
        If locPrimeiraCritica <> 0 Then
            locImprimiuCabecalho = -1

            sugGravaLogStatusRel("", False)
            sugGravaLogStatusRel("====================================================================================================================================", False)
            sugGravaLogStatusRel("Início: Criticando Estorno Liquidacação ...", False)
            sugGravaLogStatusRel("Exercício: " & glbExercicio & " - Período: " & glbNmMesInicial & " a " & glbNmMesFinal, False)

            locLinha = "UG  Ano/Empenho  Sub.  Seqüência"

            sugGravaLogStatusRel("", False)
            sugGravaLogStatusRel(locLinha, False)

        End If

        '' Campos a Serem impressos no Log de Criticas
        locCampo(1) = If(VB6Methods.Len6(CStr(parUG)) < 4, CStr(parUG) & VB6Methods.String6(4 - VB6Methods.Len6(CStr(parUG)), " "), parUG)
        locCampo(2) = If(VB6Methods.Len6(parAnoEmpenho & "/") < 5, parAnoEmpenho & "/" & VB6Methods.String6(5 - VB6Methods.Len6(parAnoEmpenho & "/"), " "), parAnoEmpenho & "/")
        locCampo(3) = If(VB6Methods.Len6(parnrEmpenho) < 7, parnrEmpenho & VB6Methods.String6(7 - VB6Methods.Len6(parnrEmpenho), " "), parnrEmpenho)
        If parnrSubEmpenho > 0 Then
            locCampo(4) = If(VB6Methods.Len6(CStr(parnrSubEmpenho)) < 6, CStr(parnrSubEmpenho) & VB6Methods.String6(6 - VB6Methods.Len6(CStr(parnrSubEmpenho)), " "), parnrSubEmpenho)
        End If
        ' The sequence fills an 8-wide column only when positive, e.g. 57 becomes "57" plus six
        ' spaces; zero leaves the column empty.
        If parSequencia > 0 Then
            locCampo(5) = If(VB6Methods.Len6(CStr(parSequencia)) < 8, CStr(parSequencia) & VB6Methods.String6(8 - VB6Methods.Len6(CStr(parSequencia)), " "), parSequencia)
        End If
        locCampo(6) = "HISTÓRICO DO ESTORNO DE LIQUIDAÇÃO É OBRIGAT."
        locLinha = locCampo(1) & locCampo(2) & locCampo(3) & locCampo(4) & locCampo(5) & locCampo(6)
        sugGravaLogStatusRel(locLinha, False)

        ' Clearing the flag prevents the header from being written again for the next movement in
        ' the same scan.
        locPrimeiraCritica = 0

    End Sub

End Module
