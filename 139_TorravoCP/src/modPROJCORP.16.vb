' Keeps monthly balances and movement records for financial transfers between granting and
' receiving bodies, and maintains an account-group array bound to a grid. Each database routine
' builds a SELECT in the shared glbSQL string and runs it through supCreateRecordset. It then
' reuses the same variable for an INSERT or UPDATE, chosen by whether the read found a row, so
' glbSQL is overwritten at every step and the steps must run in order. The two balance functions
' return True only when every write they attempted reported success, and False as soon as one call
' fails. The grid routines keep the array's upper bound equal to the grid's Rows count, with
' entries counted from index 1.
Imports VBLibrary
Imports SULibrary

Partial Module modPROJCORP

    'MVTO
    Private Function funAtualizacaoSaldoTransferenciaFinanceira(parCdUG As Integer, _
                                                               parNrSequenciaSistemaTransferencia As Integer, _
                                                               parNrSequencia As Integer, _
                                                               parCdFonteRecurso As Integer, _
                                                               parcdAplicacao As Integer, _
                                                               pardtMovimento As Date, _
                                                               parCdTipoMovimento As Short, _
                                                               parDtMesTransferencia As Short, _
                                                               parcdOrgaoConcessor As Integer, _
                                                               parcdOrgaoRecebedor As Integer, _
                                                               parnrComplHistorico As Integer, _
                                                               parvlMovimento As Decimal, _
                                                               parNovoLancamento As Boolean, _
                                                               parAlteracaoProgInicial As Boolean, _
                                                               parcdContaContabil As Integer, _
                                                               parIdContaCorrente33 As Short, _
                                                               parOrcamentoAprovado As Boolean, _
                                                               ByRef parnrMovTransferencia As Integer, _
                                                               parcdContaDebito As Integer, _
                                                               parcdContaCredito As Integer, _
                                                               parSequenciaSistema As Integer) As Boolean

        Dim rsSaldoTransferencia As DAORecordset
        Dim rs As DAORecordset
        Dim lgRetorno As Boolean = False

        ' The balance row is keyed by unit, account, month of the movement date, fund source,
        ' application, granting body, receiving body and transfer month. The application code is
        ' translated on the server by the PPA database function for the current exercise year. The
        ' UPDATE's WHERE clause repeats this key, so the two must be kept identical.
        glbSQL = "SELECT * FROM SaldoTransferencia"
        glbSQL &= " WHERE cdUnidadeGestora = " & parCdUG
        glbSQL &= " AND cdContaContabil = " & parcdContaContabil
        glbSQL &= " AND dtMesMovimento = " & Month(pardtMovimento)
        glbSQL &= " AND cdFonteRecurso = " & Val(parCdFonteRecurso)
        glbSQL &= " AND cdAplicacao = " & glbPrefixoPPA & "PPA.dbo.funRetornaIdcdAplicacao( " & Val(parcdAplicacao) & ", " & glbExercicio & ") "
        glbSQL &= " AND cdOrgaoConcessor = " & Val(parcdOrgaoConcessor)
        glbSQL &= " AND cdOrgaoRecebedor = " & Val(parcdOrgaoRecebedor)
        glbSQL &= " AND dtMesTransferencia = " & parDtMesTransferencia

        ' A failed read leaves the function through Exit Function, which returns the default
        ' False.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, glbTipoRecordsetRead, glbPlataforma, rsSaldoTransferencia) Then Exit Function
        With rsSaldoTransferencia
            ' No row for this key means the first movement of the month for that combination, so
            ' the balance is created with the amount in one column and zero in the other.
            If .EOF Then
                'Cadastra Saldo
                glbSQL = "INSERT INTO SaldoTransferencia ("
                glbSQL &= "cdUnidadeGestora, "
                glbSQL &= "cdContaContabil, "
                glbSQL &= "dtMesMovimento, "
                glbSQL &= "cdFonteRecurso, "
                glbSQL &= "cdAplicacao, "
                glbSQL &= "cdOrgaoConcessor, "
                glbSQL &= "cdOrgaoRecebedor, "
                glbSQL &= "dtMesTransferencia, "
                glbSQL &= "vlDebito, "
                glbSQL &= "vlCredito"
                glbSQL &= ") VALUES ("
                glbSQL &= parCdUG
                glbSQL &= ", " & parcdContaContabil
                glbSQL &= ", " & Month(pardtMovimento)
                glbSQL &= ", " & parCdFonteRecurso
                glbSQL &= ", " & glbPrefixoPPA & "PPA.dbo.funRetornaIdcdAplicacao(" & Val(parcdAplicacao) & ", " & glbExercicio & ") "
                glbSQL &= ", " & Val(parcdOrgaoConcessor)
                glbSQL &= ", " & Val(parcdOrgaoRecebedor)
                glbSQL &= ", " & parDtMesTransferencia

                'Verifica se o lançamento esta sendo feito na conta contábil primária ou secundária
                If parIdContaCorrente33 = 1 Then
                    'ContaCorrente .33
                    glbSQL &= ", " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    glbSQL &= ", " & supConverteNumeroFormatoAmericano(0)
                Else
                    'ContaCorrente .36
                    glbSQL &= ", " & supConverteNumeroFormatoAmericano(0)
                    glbSQL &= ", " & supConverteNumeroFormatoAmericano(parvlMovimento)
                End If
                glbSQL &= ")"
            Else
                'Altera Saldo
                glbSQL = "UPDATE SaldoTransferencia SET "

                'Verifica se o lançamento esta sendo feito na conta contábil primária ou secundária
                If parIdContaCorrente33 = 1 Then
                    'Verifica se o lançamento esta sendo realizado através da Alteração do Orçamento Anual
                    If parCdTipoMovimento = 650 Or parCdTipoMovimento = 660 Then
                        'Verifica se  o orçamento já foi aprovado
                        If Not parOrcamentoAprovado Then
                            'Contabiliz Inicialmente o Orçamento Anual
                            glbSQL &= "Vldebito = " & supConverteNumeroFormatoAmericano(parvlMovimento)
                        Else
                            'Contabiliz a Maior
                            glbSQL &= "Vldebito = Vldebito + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                        End If
                    Else
                        ' For movement types 650 and 660 before the budget is approved, the column
                        ' is overwritten with the amount, so reposting the initial budget replaces
                        ' the earlier figure instead of doubling it. After approval, and for every
                        ' other type, the amount is added, e.g. a debit of 1000 plus 200 becomes
                        ' 1200.
                        glbSQL &= "Vldebito = Vldebito + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    End If
                Else
                    'Verifica se o lançamento esta sendo realizado através da Alteração do Orçamento Anual
                    If parCdTipoMovimento = 650 Or parCdTipoMovimento = 660 Then
                        'Verifica se  o orçamento já foi aprovado
                        If Not parOrcamentoAprovado Then
                            'Contabiliza Inicialmente o Orçamento Anual
                            glbSQL &= "Vlcredito = " & supConverteNumeroFormatoAmericano(parvlMovimento)
                        Else
                            'Contabiliza a Maior
                            glbSQL &= "Vlcredito = Vlcredito + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                        End If
                    Else
                        ' Same rule on the credit side: only types 650 or 660 with an unapproved
                        ' budget overwrite; everything else accumulates.
                        glbSQL &= "Vlcredito = Vlcredito + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    End If

                End If
                ' The WHERE clause must match the SELECT key above; otherwise the update would
                ' miss the row that the read found.
                glbSQL &= " WHERE cdUnidadeGestora = " & parCdUG
                glbSQL &= " AND cdContaContabil = " & parcdContaContabil
                glbSQL &= " AND dtMesmovimento = " & Month(pardtMovimento)
                glbSQL &= " AND cdFonteRecurso = " & Val(parCdFonteRecurso)
                glbSQL &= " AND cdAplicacao = " & glbPrefixoPPA & "PPA.dbo.funRetornaIdcdAplicacao(" & Val(parcdAplicacao) & ", " & glbExercicio & ") "
                glbSQL &= " AND cdOrgaoConcessor = " & Val(parcdOrgaoConcessor)
                glbSQL &= " AND cdOrgaoRecebedor = " & Val(parcdOrgaoRecebedor)
                glbSQL &= " AND dtMesTransferencia = " & parDtMesTransferencia
            End If
            ' The read recordset is closed before glbSQL is executed as a write.
            .Close()

            ' If the balance write fails, the function returns False and no movement record is
            ' attempted.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, glbTipoRecordsetUpdate, glbPlataforma) Then Exit Function

            'Inicio - Trecho alterado para gravar os dados correto no banco sem ocorrer duplicidade
            If parNovoLancamento Then
                ' When this is not an initial-programming change, a new movement number is
                ' generated and handed back through the ByRef parameter. Otherwise the number
                ' supplied by the caller is used as it stands.
                If parAlteracaoProgInicial = False Then
                    'Atribui Novo Número para Movimentação
                    glbSQL = "Select Max(nrSequenciaTransferencia) as nroSequencia From MovimentoTransferencia"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, glbTipoRecordsetRead, glbPlataforma, rs) Then Exit Function
                    If rs.EOF = False Then
                        ' The next number is the table-wide maximum plus one, not counted per
                        ' unit. For example, a maximum of 41 gives 42, and an empty table, where
                        ' Max returns null, gives 1.
                        parnrMovTransferencia = CInt(If(IsNull(rs("nroSequencia").Value), 1, rs("nroSequencia").Value + 1))
                    End If
                    rs.Close()
                End If

                'Grava Movimentação Siafi
                glbSQL = "SELECT * FROM MovimentoTransferencia WHERE nrSequenciaTransferencia = " & parnrMovTransferencia
                glbSQL &= " AND cdUnidadeGestora = " & parCdUG
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, glbTipoRecordsetRead, glbPlataforma, rs) Then Exit Function
                If rs.EOF Then
                    ' Columns and values are appended in the same order; adding a column means
                    ' changing both lists together.
                    glbSQL = "INSERT INTO MovimentoTransferencia ("
                    glbSQL &= "cdUnidadeGestora, "
                    glbSQL &= "nrSequenciaTransferencia, "
                    glbSQL &= "nrSequenciaSistemaTransferencia, "
                    glbSQL &= "nrSequencia, "
                    glbSQL &= "nrSequenciaSistema, "
                    glbSQL &= "cdFonteRecurso, "
                    glbSQL &= "cdAplicacao, "
                    glbSQL &= "cdOrgaoConcessor, "
                    glbSQL &= "cdOrgaoRecebedor, "
                    glbSQL &= "dtMovimento, "
                    glbSQL &= "dtMesTransferencia, "
                    glbSQL &= "cdTipoMovimentoTransferencia, "
                    glbSQL &= "cdContaDebito, "
                    glbSQL &= "cdContaCredito, "
                    glbSQL &= "nrComplHistorico, "
                    glbSQL &= "vlMovimentoTransferencia"
                    glbSQL &= ") VALUES ("
                    glbSQL &= parCdUG
                    glbSQL &= ", " & parnrMovTransferencia
                    glbSQL &= ", " & parNrSequenciaSistemaTransferencia
                    glbSQL &= ", " & parNrSequencia
                    glbSQL &= ", " & parSequenciaSistema
                    glbSQL &= ", " & parCdFonteRecurso
                    glbSQL &= ", " & glbPrefixoPPA & "PPA.dbo.funRetornaIdcdAplicacao(" & parcdAplicacao & ", " & glbExercicio & ") "
                    glbSQL &= ", " & parcdOrgaoConcessor
                    glbSQL &= ", " & parcdOrgaoRecebedor
                    ' The movement date is written as a #mm/dd/yyyy# literal, month first.
                    glbSQL &= ", #" & VB6Methods.Format6(pardtMovimento, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL &= ", " & parDtMesTransferencia
                    glbSQL &= ", " & parCdTipoMovimento
                    glbSQL &= ", " & parcdContaDebito
                    glbSQL &= ", " & parcdContaCredito
                    glbSQL &= ", " & parnrComplHistorico
                    glbSQL &= ", " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    glbSQL &= ")"
                    ' On a failed insert the lookup recordset is closed before returning False.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, glbTipoRecordsetUpdate, glbPlataforma) Then
                        rs.Close()
                        Exit Function
                    End If
                Else
                    ' An existing movement is changed only for types 650 and 660, whose value is
                    ' replaced outright. Any other type leaves the stored record as it is and
                    ' still reports success.
                    If parCdTipoMovimento = 650 Or parCdTipoMovimento = 660 Then
                        glbSQL = "UPDATE MovimentoTransferencia SET vlMovimentoTransferencia = " & supConverteNumeroFormatoAmericano(parvlMovimento)
                        glbSQL &= " WHERE nrSequenciaTransferencia = " & parnrMovTransferencia
                        glbSQL &= " AND cdUnidadeGestora = " & parCdUG
                        ' On a failed update the lookup recordset is closed before returning
                        ' False.
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, glbTipoRecordsetUpdate, glbPlataforma) Then
                            rs.Close()
                            Exit Function
                        End If
                    End If
                End If
                rs.Close()
            End If

            ' Reached only after the balance write, and any movement write attempted, have all
            ' succeeded.
            lgRetorno = True
        End With

        Return (lgRetorno)

    End Function

    'INTERF
    Public Function funGravaSaldoOrgaoRecebedorConcessor(parIdOrgao As Short,
                                                                parCdUG As Integer,
                                                                parcdContaContabil As Integer,
                                                                parCdOrgao As Integer,
                                                                parDtMesMovimento As Short,
                                                                parvlDebito As Decimal,
                                                                parvlCredito As Decimal) As Boolean

        ' Adds debit and credit amounts to one monthly balance, keyed by unit, account, month and
        ' body code. A parIdOrgao of 1 selects SaldoOrgaoConcessor, and any other value selects
        ' SaldoOrgaoRecebedor. A missing row is inserted with the amounts as its starting totals;
        ' an existing row has them added.
        Dim rsSaldo As DAORecordset
        Dim lgRetorno As Boolean = False

        ' The body column name changes with the table, so the same parIdOrgao test is repeated for
        ' the SELECT, the INSERT and the UPDATE.
        If parIdOrgao = 1 Then
            glbSQL = "SELECT * FROM SaldoOrgaoConcessor WHERE cdUnidadeGestora = " & parCdUG
            glbSQL &= " AND cdContaContabil = " & parcdContaContabil & " AND dtMesMovimento = " & parDtMesMovimento
            glbSQL &= " AND cdOrgaoConcessor = " & parCdOrgao
        Else
            glbSQL = "SELECT * FROM SaldoOrgaoRecebedor WHERE cdUnidadeGestora = " & parCdUG
            glbSQL &= " AND cdContaContabil = " & parcdContaContabil & " AND dtMesMovimento = " & parDtMesMovimento
            glbSQL &= " AND cdOrgaoRecebedor = " & parCdOrgao
        End If
        ' A failed read returns the default False without writing anything.
        If Not supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, glbTipoRecordsetRead, glbPlataforma, rsSaldo) Then Exit Function

        With rsSaldo
            If .EOF = True Then
                'Inclui Saldo
                If parIdOrgao = 1 Then
                    glbSQL = "INSERT INTO SaldoOrgaoConcessor ("
                Else
                    glbSQL = "INSERT INTO SaldoOrgaoRecebedor ("
                End If
                glbSQL &= "cdUnidadeGestora, "
                glbSQL &= "cdContaContabil, "
                ' The body column is third in both tables' column lists, so the single values list
                ' that follows fits either branch.
                If parIdOrgao = 1 Then
                    glbSQL &= "cdOrgaoConcessor, "
                Else
                    glbSQL &= "cdOrgaoRecebedor, "
                End If
                glbSQL &= "dtMesMovimento, "
                glbSQL &= "VlDebito, "
                glbSQL &= "VlCredito) VALUES ("
                glbSQL &= parCdUG
                glbSQL &= ", " & Val(parcdContaContabil)
                glbSQL &= ", " & Val(parCdOrgao)
                glbSQL &= ", " & parDtMesMovimento
                glbSQL &= ", " & supConverteNumeroFormatoAmericano(parvlDebito)
                glbSQL &= ", " & supConverteNumeroFormatoAmericano(parvlCredito)
                glbSQL &= ")"
            Else
                'Altera Saldo
                If parIdOrgao = 1 Then
                    glbSQL = "UPDATE SaldoOrgaoConcessor SET "
                Else
                    glbSQL = "UPDATE SaldoOrgaoRecebedor SET "
                End If

                ' Both columns are incremented in one statement. For example, an existing 300
                ' debit and 100 credit plus 50 debit and 0 credit gives 350 and 100.
                glbSQL &= "VlDebito = VlDebito + " & supConverteNumeroFormatoAmericano(parvlDebito)
                glbSQL &= ", VlCredito = VlCredito + " & supConverteNumeroFormatoAmericano(parvlCredito)
                ' The WHERE clause repeats the SELECT key for the chosen table so the update hits
                ' the row that was found.
                If parIdOrgao = 1 Then
                    glbSQL &= " WHERE cdUnidadeGestora = " & parCdUG
                    glbSQL &= " AND cdContaContabil = " & parcdContaContabil & " AND dtMesMovimento = " & parDtMesMovimento
                    glbSQL &= " AND cdOrgaoConcessor = " & parCdOrgao
                Else
                    glbSQL &= " WHERE cdUnidadeGestora = " & parCdUG
                    glbSQL &= " AND cdContaContabil = " & parcdContaContabil & " AND dtMesMovimento = " & parDtMesMovimento
                    glbSQL &= " AND cdOrgaoRecebedor = " & parCdOrgao
                End If
            End If
            .Close()

            ' Returns False if the write fails; True is set only after it succeeds.
            If Not supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, glbTipoRecordsetUpdate, glbPlataforma) Then Exit Function

            lgRetorno = True
        End With

        Return (lgRetorno)

    End Function

    'DEMEE
    Public Sub subExcluiLinhaGridGrupoContas(ByRef parGrupoContas() As typGrupoContas, parGridGrupoContas As SUControls.SUGrid)

        ' Compacts the array by moving every entry from 1 to Rows with Codigo above 0 down to the
        ' next free slot, keeping their order.
        Dim lgLinha As Short
        Dim lgIncrementaLinhaArray As Short

        lgIncrementaLinhaArray = 1

        For lgLinha = 1 To parGridGrupoContas.Rows

            ' Entries with Codigo of 0 or less are skipped and so dropped from the compacted list.
            If parGrupoContas(lgLinha).Codigo > 0 Then
                parGrupoContas(lgIncrementaLinhaArray).Codigo = parGrupoContas(lgLinha).Codigo
                parGrupoContas(lgIncrementaLinhaArray).Nivel = parGrupoContas(lgLinha).Nivel
                parGrupoContas(lgIncrementaLinhaArray).Descricao = parGrupoContas(lgLinha).Descricao
                lgIncrementaLinhaArray = lgIncrementaLinhaArray + 1
            End If
        Next

        ' The array is shrunk by exactly one element, however many entries were skipped, so one
        ' cleared row is expected per call. For example, codes 10, 0, 30 with Rows 3 compact to
        ' 10, 30, 30, and the shrink leaves 10, 30.
        ReDim Preserve parGrupoContas(0 To VB6ArrayMethods.UBound6(parGrupoContas, 1) - 1)

        ' When no entries remain, a blank one is added so the grid still shows an editable line.
        ' The include routine also resets Rows.
        If VB6ArrayMethods.UBound6(parGrupoContas, 1) = 0 Then
            subIncluiNovaLinhaGridGrupoContas(parGrupoContas, parGridGrupoContas)
        Else
            ' Rows is set to the new upper bound so grid row n keeps matching array index n.
            parGridGrupoContas.Rows = VB6ArrayMethods.UBound6(parGrupoContas, 1)
            parGridGrupoContas.Refresh(0)
        End If

    End Sub

    Public Sub subIncluiNovaLinhaGridGrupoContas(ByRef parGrupoContas() As typGrupoContas, parGridGrupoContas As SUControls.SUGrid)

        ' A new blank entry is appended only when the last entry already holds a code above 0, so
        ' repeated calls do not stack empty rows.
        If VB6ArrayMethods.UBound6(parGrupoContas, 1) > 0 Then
            If parGrupoContas(VB6ArrayMethods.UBound6(parGrupoContas, 1)).Codigo > 0 Then
                ReDim Preserve parGrupoContas(0 To VB6ArrayMethods.UBound6(parGrupoContas, 1) + 1)
            End If
        Else
            ' With only element 0 present, the array always grows to index 1, giving the grid its
            ' first row.
            ReDim Preserve parGrupoContas(0 To VB6ArrayMethods.UBound6(parGrupoContas, 1) + 1)
        End If
        ' The grid row count follows the array's upper bound, whether or not an element was added.
        parGridGrupoContas.Rows = VB6ArrayMethods.UBound6(parGrupoContas, 1)

    End Sub

End Module
