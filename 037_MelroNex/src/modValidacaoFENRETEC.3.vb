' Validates the annulled commitments ("empenhos") for the months glbMesInicial to glbMesFinal of
' glbExercicio, and writes fixed-width critique lines to the status report log.
' ValidaEmpenhosAnulados copies the movement types 433 and 434 into a work table,
' EmpenhosAnulados. It then nets each negative total against the earliest positive rows of the
' same empenho. Each remaining row is checked for ItensEmpenho entries, and rows with none are
' reported. The printing routines share module-level flags: locPrimeiraCritica makes the first
' line bring a header, and locImprimiuCabecalho tells the caller a footer is due. Every statement
' is built in glbSQL and run through supCreateRecordset, and a False result from it ends the
' validation.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports Torravo.CP.modConstantesGerais

Partial Module modValidacaoFENRETEC
    ''' <summary>
    ''' Builds one fixed-width report line by padding each value with trailing spaces to its column
    ''' width and joining the fields in order. When locPrimeiraCritica is set, a title block and
    ''' column header are written first. parCriticaInformativa is passed unchanged to every
    ''' sugGravaLogStatusRel call.
    ''' </summary>
    Private Sub ImprimeCriticaEmpenhosEmitidos(parUG As Integer, parAnoEmpenho As Short, parnrEmpenho As String, parnrSubEmpenho As Short, parCredor As Integer, parNmCredor As String, parMensagem As String, parConta As String,
                                               parConta2 As String,
                                               parCriticaInformativa As Boolean)
        ' Redimensioning without Preserve clears the fields from the previous call, so a zero
        ' sub-number leaves field 4 empty. Field 9 is never assigned, so it adds nothing to the
        ' line.
        ReDim locCampo(9)

        ' Callers set locPrimeiraCritica before a batch so that only the first critique line
        ' brings the header. locImprimiuCabecalho records that a footer is needed later.
        If locPrimeiraCritica Then
            locImprimiuCabecalho = True

            sugGravaLogStatusRel("", parCriticaInformativa)
            sugGravaLogStatusRel("====================================================================================================================================", parCriticaInformativa)
            sugGravaLogStatusRel("Início: Criticando Empenhos Emitidos ...", parCriticaInformativa)
            sugGravaLogStatusRel("Exercício: " & Torravo.CP.modConstantesGerais.glbExercicio & " - Período: " & Torravo.CP.modConstantesGerais.glbNmMesInicial & " a " & Torravo.CP.modConstantesGerais.glbNmMesFinal, parCriticaInformativa)

            locLinha = "UG  Ano/Empenho  Sub.        Credor                                Descrição"
            sugGravaLogStatusRel("", parCriticaInformativa)
            sugGravaLogStatusRel(locLinha, parCriticaInformativa)
        End If

        ' Values shorter than the width get trailing spaces, e.g. UG 12 becomes "12" plus two
        ' spaces. Longer values are kept whole, which pushes the later columns to the right.
        locCampo(1) = If(Len6(parUG) < 4, parUG & String6(4 - Len6(parUG), " "), parUG)
        ' The slash is appended before measuring, so a four-digit year plus "/" already fills the
        ' 5 columns.
        locCampo(2) = If(Len6(parAnoEmpenho & "/") < 5, parAnoEmpenho & "/" & String6(5 - Len6(parAnoEmpenho & "/"), " "), parAnoEmpenho & "/")
        locCampo(3) = If(Len6(parnrEmpenho) < 7, parnrEmpenho & String6(7 - Len6(parnrEmpenho), " "), parnrEmpenho)
        ' A sub-number of zero or less is left out, so the Sub. column is empty for the main
        ' empenho.
        If parnrSubEmpenho > 0 Then
            locCampo(4) = If(Len6(parnrSubEmpenho) < 6, parnrSubEmpenho & String6(6 - Len6(parnrSubEmpenho), " "), parnrSubEmpenho)
        End If
        locCampo(5) = If(Len6(parCredor) < 6, parCredor & String6(6 - Len6(parCredor), " "), parCredor)
        ' Truncating to 37 and padding to 38 leaves at least one space between the creditor name
        ' and the description.
        parNmCredor = Left(parNmCredor, 37)
        locCampo(6) = If(Len6(parNmCredor) < 38, parNmCredor & String6(38 - Len6(parNmCredor), " "), parNmCredor)
        'PROJETO 4278 - OBRAS - Objeto - Início
        If parMensagem = "META: 4 OBRA Nº " Then
            ' This marker text is exactly 16 characters, so the padding changes nothing and
            ' parConta follows it directly. Other messages get a 55-column field before parConta.
            locCampo(7) = If(Len6(parMensagem) < 16, parMensagem & String6(16 - Len6(parMensagem), " "), parMensagem)
            locCampo(8) = If(Len6(parConta) < 17, parConta & String6(17 - Len6(parConta), " "), parConta)
        Else
            locCampo(7) = If(Len6(parMensagem) < 55, parMensagem & String6(55 - Len6(parMensagem), " "), parMensagem)
            locCampo(8) = If(Len6(parConta) < 17, parConta & String6(17 - Len6(parConta), " "), parConta)
        End If
        'PROJETO 4278 - OBRAS - Objeto - Fim
        locLinha = locCampo(1) & locCampo(2) & locCampo(3) & locCampo(4) & locCampo(5) & locCampo(6) & locCampo(7) & locCampo(8) & locCampo(9)
        sugGravaLogStatusRel(locLinha, parCriticaInformativa)
        ' Clearing the flag here means later calls in the same batch skip the header.
        locPrimeiraCritica = False
    End Sub
    ''' <summary>
    ''' Lists annulled empenhos whose remaining movement has no matching item rows. The
    ''' EmpenhosAnulados work table is filled, indexed, netted and then read back in that order.
    ''' </summary>
    Private Sub ValidaEmpenhosAnulados()
        Dim snpSaldoEmpenho As DAORecordset
        Dim lSaldo As Decimal

        On Error GoTo TrataErro

        ' Resetting the error number lets the TrataErro check see only errors raised during this
        ' run.
        Err.Number = 0

        ' The three platform values need different SQL for the same result. Platform 2 replaces
        ' First() with a correlated TOP 1 subquery, and platform 3 creates the table with CREATE
        ' TABLE ... AS instead of SELECT ... INTO.
        If glbPlataforma = 1 Then
            glbSQL = "SELECT DISTINCT First(nrSequencia) as Sequencia, Movimento.dtAnoEmissao, "
            glbSQL = glbSQL & " Movimento.nrEmpenho, Movimento.idEmpenho, "
        ElseIf glbPlataforma = 2 Then
            glbSQL = "SELECT DISTINCT (SELECT TOP 1 nrSequencia FROM Movimento AS D"
            glbSQL = glbSQL & " WHERE month(dtMovimento) BETWEEN " & Torravo.CP.modConstantesGerais.glbMesInicial & " AND " & Torravo.CP.modConstantesGerais.glbMesFinal
            glbSQL = glbSQL & " AND D.cdTipoMovimento = Movimento.cdTipoMovimento"
            glbSQL = glbSQL & " AND D.dtAnoEmissao = Movimento.dtAnoEmissao AND D.nrEmpenho = Movimento.nrEmpenho"
            glbSQL = glbSQL & " AND idEmpenho = 1"
            glbSQL = glbSQL & " AND D.cdUnidadeGestora = Movimento.cdUnidadeGestora"
            glbSQL = glbSQL & " AND D.dtMovimento = Movimento.dtMovimento"
            glbSQL = glbSQL & " Order by nrSequencia) as Sequencia, dtAnoEmissao, nrEmpenho, idEmpenho, "
        ElseIf glbPlataforma = 3 Then
            glbSQL = "CREATE TABLE EmpenhosAnulados "
            glbSQL = glbSQL & " AS SELECT DISTINCT First(nrSequencia) as Sequencia, Movimento.dtAnoEmissao, "
            glbSQL = glbSQL & " Movimento.nrEmpenho, Movimento.idEmpenho, "
        End If
        glbSQL = glbSQL & " Movimento.cdUnidadeGestora, "
        ' Type 433 amounts count as positive and all others (434 here) as negative, so a group
        ' made of annulments ends with a negative Valor.
        glbSQL = glbSQL & " dtMovimento, cdTipoMovimento, Sum(iif((cdTipoMovimento = 433),vlMovimento,vlMovimento * -1)) AS Valor "

        If glbPlataforma <> 3 Then
            glbSQL = glbSQL & " INTO EmpenhosAnulados "
        End If
        glbSQL = glbSQL & " FROM Movimento "
        glbSQL = glbSQL & " WHERE month(dtMovimento) BETWEEN " & Torravo.CP.modConstantesGerais.glbMesInicial & " AND " & Torravo.CP.modConstantesGerais.glbMesFinal
        glbSQL = glbSQL & " AND (cdTipoMovimento = 433 or cdTipoMovimento = 434)"
        glbSQL = glbSQL & " AND dtAnoEmissao = " & Torravo.CP.modConstantesGerais.glbExercicio
        glbSQL = glbSQL & " AND idEmpenho = 1"
        ' One row is produced per UG, empenho, movement date and movement type, for empenhos with
        ' idEmpenho = 1 of the current exercise.
        glbSQL = glbSQL & " GROUP BY dtAnoEmissao, nrEmpenho, idEmpenho, dtMovimento, cdTipoMovimento, Movimento.cdUnidadeGestora "
        glbSQL = glbSQL & " ORDER BY dtMovimento, Movimento.cdUnidadeGestora, dtAnoEmissao, nrEmpenho "

        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.SOMENTE_LEITURA, glbPlataforma) Then Exit Sub

        ' The row count decides whether an index is built. If the count query returns no row,
        ' validation stops.
        glbSQL = "Select count(*) AS nrRegistros From EmpenhosAnulados"

        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.ABERTURA_SIMPLES, glbPlataforma, snpMovimento) Then Exit Sub

        If snpMovimento.EOF Then Exit Sub

        ' The index is created only when the table holds more than one row.
        If snpMovimento("NrRegistros").Value > 1 Then
            snpMovimento.Close()
            glbSQL = "CREATE INDEX chEmpenho ON EmpenhosAnulados"
            glbSQL = glbSQL & " ( dtMovimento, cdUnidadeGestora, dtAnoEmissao, nrEmpenho)"
            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.SOMENTE_LEITURA, glbPlataforma) Then Exit Sub
        Else
            snpMovimento.Close()
        End If

        ' Netting pass: each negative row's amount becomes lSaldo and is consumed from the same
        ' empenho's rows in date order.
        lSaldo = 0
        glbSQL = "Select * From EmpenhosAnulados"
        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.ABERTURA_SIMPLES, glbPlataforma, snpMovimento) Then Exit Sub
        Do While Not snpMovimento.EOF
            If snpMovimento("Valor").Value < 0 Then
                lSaldo = snpMovimento("Valor").Value * -1
                ' The negative row is deleted first so the following lookup cannot pick it up
                ' again.
                glbSQL = "DELETE FROM EmpenhosAnulados"
                glbSQL = glbSQL & " WHERE Sequencia = " & snpMovimento("Sequencia").Value
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value
                If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.SOMENTE_LEITURA, glbPlataforma) Then Exit Sub
                ' Example: with lSaldo 300 and earlier rows of 200 and 150, the 200 row is deleted
                ' (lSaldo 100), then 150 is reduced to 50 and lSaldo becomes 0, which ends the
                ' loop.
                Do
                    glbSQL = "Select * From EmpenhosAnulados"
                    glbSQL = glbSQL & " Where dtAnoEmissao = " & snpMovimento("dtAnoEmissao").Value
                    ' Single quotes in nrEmpenho are doubled so the value stays inside its SQL
                    ' string literal.
                    glbSQL = glbSQL & " And nrEmpenho = '" & Replace(snpMovimento("nrEmpenho").Value & "", "'", "''") & "'"
                    glbSQL = glbSQL & " And nrSequenciaSubempenho = 0"
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value
                    glbSQL = glbSQL & " Order by dtMovimento "
                    If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.ABERTURA_SIMPLES, glbPlataforma, snpSaldoEmpenho) Then Exit Sub
                    If Not snpSaldoEmpenho.EOF Then
                        ' A row fully covered by the remaining balance is deleted and its value is
                        ' subtracted from lSaldo.
                        If lSaldo >= snpSaldoEmpenho("Valor").Value Then
                            lSaldo = lSaldo - (snpSaldoEmpenho("Valor").Value)
                            glbSQL = "DELETE FROM EmpenhosAnulados"
                            glbSQL = glbSQL & " WHERE Sequencia = " & snpSaldoEmpenho("Sequencia").Value
                            glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpSaldoEmpenho("cdUnidadeGestora").Value
                            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.SOMENTE_LEITURA, glbPlataforma) Then Exit Sub
                        Else
                            ' A partly covered balance is subtracted with an UPDATE filtered by
                            ' year, empenho number and UG. lSaldo is written through
                            ' supConverteNumeroFormatoAmericano before being placed in the SQL
                            ' text.
                            glbSQL = "UPDATE EmpenhosAnulados SET "
                            glbSQL = glbSQL & " Valor = Valor - " & supConverteNumeroFormatoAmericano(lSaldo)
                            glbSQL = glbSQL & " WHERE dtAnoEmissao = " & snpMovimento("dtAnoEmissao").Value
                            glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(snpMovimento("nrEmpenho").Value & "", "'", "''") & "'"
                            glbSQL = glbSQL & " AND nrSequenciaSubempenho = 0"
                            glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value
                            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.SOMENTE_LEITURA, glbPlataforma) Then Exit Sub
                            lSaldo = 0
                        End If
                    End If
                    snpSaldoEmpenho.Close()
                Loop Until lSaldo <= 0
            End If
            snpMovimento.MoveNext()
        Loop

        snpMovimento.Close()

        ' Rows still in the table after netting are checked in UG, year and empenho order.
        glbSQL = "Select * From EmpenhosAnulados"
        glbSQL = glbSQL & " ORDER BY cdUnidadeGestora, dtAnoEmissao, nrEmpenho "
        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.ABERTURA_SIMPLES, glbPlataforma, snpTabela) Then Exit Sub
        If Not snpTabela.EOF Then
            ' The flags are reset so the first reported row brings the header and a footer can be
            ' detected afterwards.
            locPrimeiraCritica = True
            locImprimiuCabecalho = False
            Do While Not snpTabela.EOF
                glbSQL = "Select * From ItensEmpenho Where dtAnoEmissao = " & snpTabela("dtAnoEmissao").Value
                glbSQL = glbSQL & " And nrEmpenho = '" & Replace(snpTabela("nrEmpenho").Value & "", "'", "''") & "'"
                glbSQL = glbSQL & " And nrSequenciaSubempenho = 0"
                glbSQL = glbSQL & " And idEmpenho = " & snpTabela("idEmpenho").Value
                ' Only items with idItem 2 or 3 count, and nrItem 100000 is excluded.
                glbSQL = glbSQL & " And idItem IN (2,3)"
                glbSQL = glbSQL & " And nrItem <> " & 100000
                glbSQL = glbSQL & " And nrSequenciaMovimento = " & snpTabela("Sequencia").Value
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpTabela("cdUnidadeGestora").Value
                If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.ABERTURA_SIMPLES, glbPlataforma, snpItemEmpenho) Then Exit Sub
                ' When no item is linked to this movement's sequence, items with
                ' nrSequenciaMovimento = 0 are tried next. Only when both lookups are empty is the
                ' row reported.
                If snpItemEmpenho.EOF Then
                    snpItemEmpenho.Close()
                    glbSQL = "Select * From ItensEmpenho Where dtAnoEmissao = " & snpTabela("dtAnoEmissao").Value
                    glbSQL = glbSQL & " And nrEmpenho = '" & Replace(snpTabela("nrEmpenho").Value & "", "'", "''") & "'"
                    glbSQL = glbSQL & " And nrSequenciaSubempenho = 0"
                    glbSQL = glbSQL & " And idEmpenho = " & snpTabela("idEmpenho").Value
                    glbSQL = glbSQL & " And idItem IN (2,3)"
                    glbSQL = glbSQL & " And nrItem <> " & 100000
                    glbSQL = glbSQL & " And nrSequenciaMovimento = 0"
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpTabela("cdUnidadeGestora").Value
                    If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.ABERTURA_SIMPLES, glbPlataforma, snpItemEmpenho) Then Exit Sub
                    If snpItemEmpenho.EOF Then
                        ' Reports the row with sub-number 0, passing the movement date as the last
                        ' argument.
                        ImprimeCriticaEmpenhosAnulados(snpTabela("cdUnidadeGestora").Value, snpTabela("dtAnoEmissao").Value, snpTabela("nrEmpenho").Value, 0, snpTabela("dtMovimento").Value)
                    End If
                End If
                snpItemEmpenho.Close()
                snpTabela.MoveNext()
            Loop

            locPrimeiraCritica = False
            ' The footer is written only when a critique line set locImprimiuCabecalho, so a run
            ' with nothing to report leaves the log unchanged.
            If locImprimiuCabecalho Then
                sugGravaLogStatusRel("", False)
                sugGravaLogStatusRel("Fim: Criticando Empenhos Anulados ...", False)
                sugGravaLogStatusRel("====================================================================================================================================", False)
            End If
        End If
        snpTabela.Close()
' Normal completion also reaches this label, but nothing is logged because Err.Number is still 0.
' On an error, the number and description are logged under this method's name, glbObjLogErros is
' set to Nothing, and the error is cleared.
TrataErro:
        If Err.Number <> 0 Then
            glbObjLogErros.registraLogErros(Err.Number, Err.Description, "ValidaEmpenhosAnulados")
            glbObjLogErros = Nothing
            Err.Clear()
        End If
    End Sub
End Module
