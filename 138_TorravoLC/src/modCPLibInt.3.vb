' Records schedule (cronograma) movements and their balances in the movement database. Both
' functions read module-level state set by callers: loccdug, locidmovimento, locdtMovimento, the
' organisational and resource codes, and the two account codes loccdCCdisponivel and
' loccdCCreserva. funAtualizaMovimentoCronograma takes the next number from ParametrosNumeracao
' and inserts one MovimentoCronograma row, while funAtualizaSaldoCronograma posts the same amount
' to SaldoCronograma for both accounts. Each statement is built in the shared glbSQL string and
' run through supCreateRecordset. locidmovimento = 1 picks one debit/credit direction and any
' other value the opposite; each function returns -1 on success and 0 otherwise.
Imports SULibrary

Partial Public Module modCPLIBINT


    ''' <summary>
    ''' Reserves a sequence number and inserts one MovimentoCronograma row for the month
    ''' parDtMesCronograma with amount parVlMes; the result stays 0 unless the insert runs.
    ''' </summary>
    Private Function funAtualizaMovimentoCronograma(pardtMovimento As Date, parDtMesCronograma As Object, parVlMes As Object) As Short
        Dim locNrSequenciaCronograma As Integer
        Dim loctabela As VBLibrary.DAORecordset

        ' Incrementar NumeroSecundario do Cronograma no Parametro
        glbSQL = "Select nrmovimentoCronograma From ParametrosNumeracao"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuTabelaRecordset, locPlataformaCP, loctabela) Then Exit Function
        If Not loctabela.EOF Then
            ' When ParametrosNumeracao has no row, the sequence stays 0 and the update below
            ' writes 1.
            locNrSequenciaCronograma = loctabela("nrmovimentoCronograma").Value
        End If
        loctabela.Close()

        ' The counter is advanced past the value just read, so the read value becomes this
        ' movement's number; if this update fails, the function returns 0 before anything is
        ' inserted.
        glbSQL = "UPDATE ParametrosNumeracao SET nrmovimentoCronograma = " & locNrSequenciaCronograma + 1

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuConexaoDAO, locPlataformaCP) Then Exit Function

        'incluindo informações do movimento cronograma
        glbSQL = "SELECT * FROM MovimentoCronograma WHERE nrSequenciaCronograma = " & locNrSequenciaCronograma
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & loccdug

        ' Nothing is inserted when a row with this number already exists for the unit; the
        ' function then returns 0, and the counter stays advanced.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuTabelaRecordset, locPlataformaCP, loctabela) Then Exit Function

        If loctabela.EOF Then
            glbSQL = "INSERT INTO MovimentoCronograma ("
            glbSQL = glbSQL & "cdUnidadeGestora, "
            glbSQL = glbSQL & "dtMovimento, "
            glbSQL = glbSQL & "nrSequenciaCronograma, "
            glbSQL = glbSQL & "nrSequenciaSistemaCronograma, "
            glbSQL = glbSQL & "nrSequencia, "
            glbSQL = glbSQL & "nrSequenciaSistema, "
            glbSQL = glbSQL & "cdOrgao, "
            glbSQL = glbSQL & "cdUnidade, "
            glbSQL = glbSQL & "cdDepartamento, "
            glbSQL = glbSQL & "cdFonteRecurso, "
            glbSQL = glbSQL & "cdAplicacao, "
            glbSQL = glbSQL & "cdgrupodespesa, "
            glbSQL = glbSQL & "dtMesCronograma, "
            glbSQL = glbSQL & "cdTipoMovimentoCronograma, "
            glbSQL = glbSQL & "cdContaDebito, "
            glbSQL = glbSQL & "cdContaCredito, "
            glbSQL = glbSQL & "nrEmpenho, "
            glbSQL = glbSQL & "nrReserva, "
            glbSQL = glbSQL & "nrComplHistorico, "
            glbSQL = glbSQL & "vlMovimentoCronograma) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & loccdug
            ' The date comes from the module-level locdtMovimento, written as a #mm/dd/yyyy#
            ' literal so that Jet reads it month-first.
            glbSQL = glbSQL & ", #" & VBLibrary.VB6Methods.Format6(locdtMovimento, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & ", " & locNrSequenciaCronograma
            ' For locidmovimento = 1 both system sequence columns get 0; otherwise they take
            ' locArraySSCronograma indexed by the schedule month and locnrsequenciaSistema.
            If locidmovimento = 1 Then
                glbSQL = glbSQL & ", 0"
            Else
                glbSQL = glbSQL & ", " & locArraySSCronograma(parDtMesCronograma)
            End If
            glbSQL = glbSQL & ", " & locnrSequencia
            If locidmovimento = 1 Then
                glbSQL = glbSQL & ", 0"
            Else
                glbSQL = glbSQL & ", " & locnrsequenciaSistema
            End If
            glbSQL = glbSQL & ", " & loccdOrgaoCronograma
            glbSQL = glbSQL & ", " & loccdUnidadeCronograma
            glbSQL = glbSQL & ", " & loccdDepartamentoCronograma
            glbSQL = glbSQL & ", " & loccdFonteRecurso
            glbSQL = glbSQL & ", " & loccdAplicacao
            glbSQL = glbSQL & ", " & locCdGrupoDespesa
            glbSQL = glbSQL & ", " & parDtMesCronograma
            ' Movement type 411 pairs with locidmovimento = 1 and 412 with any other value.
            glbSQL = glbSQL & ", " & If(locidmovimento = 1, 411, 412)
            ' Debit and credit swap with the movement kind: for 1 the debit is loccdCCreserva and
            ' the credit loccdCCdisponivel, for other values the reverse, matching the postings
            ' made in SaldoCronograma.
            glbSQL = glbSQL & ", " & If(locidmovimento = 1, loccdCCreserva, loccdCCdisponivel)
            glbSQL = glbSQL & ", " & If(locidmovimento = 1, loccdCCdisponivel, loccdCCreserva)
            ' nrEmpenho is always the fixed text "000000", quoted with double quotes.
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("000000") & Chr(34)
            glbSQL = glbSQL & ", " & locNrnotaReserva
            glbSQL = glbSQL & ", " & locnrComplHistorico
            ' CDec raises a conversion error if parVlMes is not numeric, before any SQL runs.
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CDec(parVlMes))
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuConexaoDAO, locPlataformaCP) Then
                loctabela.Close()
                Exit Function
            End If
            loctabela.Close()
            ' -1 is returned only after a successful insert.
            funAtualizaMovimentoCronograma = -1
            Exit Function

        End If
        loctabela.Close()

        Exit Function
    End Function
    ' funçao para atualizar o saldo da dotaçao p/o cronograma - Antigo Segundo meta programa

    Private Function funAtualizaSaldoCronograma(pardtMovimento As Date, parMes As Object, parValor As Object) As Short
        ' Posts parValor for the schedule month parMes to two SaldoCronograma rows, creating each
        ' row if missing, and returns -1 only when both passes succeed.
        Dim loctabela As VBLibrary.DAORecordset
        Dim i As Short

        ' Pass 1 posts to loccdCCdisponivel with loccdAplicacaoDespesa and pass 2 to
        ' loccdCCreserva with loccdAplicacao; the same pairing is repeated in the SELECT, INSERT
        ' and UPDATE.
        For i = 1 To 2

            glbSQL = "SELECT * FROM SaldoCronograma "
            glbSQL = glbSQL & " WHERE Cdcontacontabil = " & If(i = 1, loccdCCdisponivel, loccdCCreserva)
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & loccdug
            glbSQL = glbSQL & " AND dtMescronograma = " & parMes
            ' Balances are keyed by the month number of locdtMovimento as well as by the schedule
            ' month parMes, so one schedule month can have a row per movement month.
            glbSQL = glbSQL & " AND dtMesMovimento = " & Month(locdtMovimento)
            glbSQL = glbSQL & " AND cdOrgao = " & loccdOrgaoCronograma
            glbSQL = glbSQL & " AND cdUnidade = " & loccdUnidadeCronograma
            glbSQL = glbSQL & " AND cdDepartamento = " & loccdDepartamentoCronograma
            glbSQL = glbSQL & " AND cdFonteRecurso = " & loccdFonteRecurso

            If i = 1 Then
                glbSQL = glbSQL & " AND cdAplicacao = " & loccdAplicacaoDespesa
            Else
                glbSQL = glbSQL & " AND cdAplicacao = " & loccdAplicacao
            End If
            glbSQL = glbSQL & " AND cdGrupoDespesa = " & locCdGrupoDespesa

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuTabelaRecordset, locPlataformaCP, loctabela) Then Exit Function

            ' A missing row is inserted with the amount already in place, so a separate update is
            ' not needed.
            If loctabela.EOF Then

                glbSQL = "INSERT INTO SaldoCronograma ("
                glbSQL = glbSQL & "cdUnidadeGestora, "
                glbSQL = glbSQL & "cdContaContabil, "
                glbSQL = glbSQL & "dtMesMovimento, "
                glbSQL = glbSQL & "cdOrgao, "
                glbSQL = glbSQL & "cdUnidade, "
                glbSQL = glbSQL & "cdDepartamento, "
                glbSQL = glbSQL & "cdFonteRecurso, "
                glbSQL = glbSQL & "cdAplicacao, "
                glbSQL = glbSQL & "cdGrupoDespesa, "
                glbSQL = glbSQL & "dtMesCronograma, "
                glbSQL = glbSQL & "vlDebito, "
                glbSQL = glbSQL & "vlCredito) "
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & loccdug
                glbSQL = glbSQL & ", " & If(i = 1, loccdCCdisponivel, loccdCCreserva)
                glbSQL = glbSQL & ", " & Month(locdtMovimento)
                glbSQL = glbSQL & ", " & loccdOrgaoCronograma
                glbSQL = glbSQL & ", " & loccdUnidadeCronograma
                glbSQL = glbSQL & ", " & loccdDepartamentoCronograma
                glbSQL = glbSQL & ", " & loccdFonteRecurso
                If i = 1 Then
                    glbSQL = glbSQL & " , " & loccdAplicacaoDespesa
                Else
                    glbSQL = glbSQL & " , " & loccdAplicacao
                End If
                glbSQL = glbSQL & ", " & locCdGrupoDespesa
                glbSQL = glbSQL & ", " & parMes
                ' Example: with locidmovimento = 1 and parValor 100, the disponivel row gets debit
                ' 0 and credit 100, and the reserva row gets debit 100 and credit 0; any other
                ' locidmovimento swaps these.
                If i = 1 Then
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(If(locidmovimento <> 1, CDec(parValor), 0))
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(If(locidmovimento = 1, CDec(parValor), 0))
                Else
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(If(locidmovimento = 1, CDec(parValor), 0))
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(If(locidmovimento <> 1, CDec(parValor), 0))
                End If

                glbSQL = glbSQL & ")"

            Else
                'se existir atualiza o regsitro
                glbSQL = "UPDATE SaldoCronograma SET "
                ' An existing row accumulates the amount into the same column the insert would
                ' have filled, so the first posting and later ones give the same totals.
                If locidmovimento = 1 Then
                    If i = 1 Then
                        glbSQL = glbSQL & "Vlcredito = Vlcredito + " & supConverteNumeroFormatoAmericano(CDec(parValor))
                    Else
                        glbSQL = glbSQL & "Vldebito = Vldebito + " & supConverteNumeroFormatoAmericano(CDec(parValor))
                    End If
                Else
                    If i = 1 Then
                        glbSQL = glbSQL & "Vldebito = Vldebito + " & supConverteNumeroFormatoAmericano(CDec(parValor))
                    Else
                        glbSQL = glbSQL & "Vlcredito = Vlcredito + " & supConverteNumeroFormatoAmericano(CDec(parValor))
                    End If
                End If

                ' The WHERE clause repeats the lookup keys, so only the row found by the SELECT is
                ' changed.
                glbSQL = glbSQL & " WHERE "
                glbSQL = glbSQL & "cdcontacontabil = " & If(i = 1, loccdCCdisponivel, loccdCCreserva)
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & loccdug
                glbSQL = glbSQL & " AND dtMesCronograma = " & parMes
                glbSQL = glbSQL & " AND dtMesmovimento = " & Month(locdtMovimento)
                glbSQL = glbSQL & " AND cdOrgao = " & loccdOrgaoCronograma
                glbSQL = glbSQL & " AND cdUnidade = " & loccdUnidadeCronograma
                glbSQL = glbSQL & " AND cdDepartamento = " & loccdDepartamentoCronograma
                glbSQL = glbSQL & " AND cdFonteRecurso = " & loccdFonteRecurso
                If i = 1 Then
                    glbSQL = glbSQL & " AND cdAplicacao = " & loccdAplicacaoDespesa
                Else
                    glbSQL = glbSQL & " AND cdAplicacao = " & loccdAplicacao
                End If
                glbSQL = glbSQL & " AND cdGrupoDespesa = " & locCdGrupoDespesa
            End If

            ' If pass 2 fails, the postings from pass 1 stay written and the function returns 0.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuConexaoDAO, locPlataformaCP) Then
                loctabela.Close()
                Exit Function
            End If
            loctabela.Close()
        Next i

        ' Reached only after both accounts have been posted.
        funAtualizaSaldoCronograma = -1

    End Function

End Module
