' Rebuilds two balance tables for commitment due dates and payments from the movement table
' MovimentoVencimentoEmpenho. It returns True when every step succeeds, or when the due-date
' feature does not apply. SaldoPagamentoEmpenho is rebuilt row by row: a forward-only scan of the
' movements picks debit or credit from idTipoMovimento and inVencimento, resolves a date for each
' row, and then inserts a keyed balance row or adds to it. SaldoVencimentoEmpenho is rebuilt
' set-wise afterwards, with one INSERT of zeroed keys, two UPDATE...FROM aggregations and a
' cleanup DELETE. Every statement is built in the shared glbSQL string and run through
' supCreateRecordset, and any failure jumps to SAIDA with False.
Imports SULibrary
Imports VBLibrary

Partial Public Module modRecuperacaoSaldos

    ''' <summary>
    ''' Returns False as soon as a statement fails or a referenced movement cannot be found.
    ''' Statements already run are not undone, so the tables can be left cleared or only partly
    ''' rebuilt. The order matters: both tables are emptied before they are rebuilt, and the
    ''' zero-balance cleanup runs only after both SaldoVencimentoEmpenho updates.
    ''' </summary>
    Public Function RecuperaSaldoVencimentoEmpenho() As Boolean
        ' Starts False and is set True only on the two success paths, so every error branch that
        ' jumps to SAIDA returns False.
        Dim blnOK                   As Boolean
        ' Index into locTabelaUGCentalizada, which this function reads from position 1 up to its
        ' upper bound; position 0 is never used here.
        Dim ctlIndice               As Short

        ' Holds the referenced movement that gives the date for type 4 and 6 rows.
        Dim rs                      As DAORecordset
        ' Used only to test whether a SaldoPagamentoEmpenho row already exists for the current
        ' key.
        Dim rs2                     As DAORecordset

        ' Declared as Object so it can take the dtMovimento or dtVencimento field value as is. It
        ' is the date written to, and matched against, SaldoPagamentoEmpenho.dtPagamento.
        Dim datVencimento           As Object

        'inicializa rotina
        blnOK = False

        'verificando utilização vencimento
        If Val(modConstantesGerais.glbExercicio) <= 2005 Or Not modConstantesGerais.glbUsaVencimento Then
            ' Val turns the exercise text into a number. A year of 2005 or earlier, text with no
            ' leading digits (Val gives 0), or the due-date feature being off all count as
            ' success, and nothing is touched.
            blnOK = True
            GoTo SAIDA
        End If

        'atualiza label
        '**************
        glfLabel.Caption = "Saldo Vencimento/Pagamento Empenho"
        ' Yields to pending UI events so the caption change shows before the long work below
        ' starts.
        VB6Methods.DoEvents6()

        'apaga tabela de saldo de vencimento
        'apaga tabela de saldo de pagamento 
        'select tabela Movimento  que conta mvto pagamento
        'O preenchimento da tabelAs de saldo se dá na movimentação
        'dos tipos de movimento pagamento e anulação (REVALIDADOS JÁ)
        'ou seja start com execução e segue para liquidação  (pgto e anulações) e paga 
        'ou seja start com execução e segue para vencimento (pgto e anulações) 
        'OBS:
        'Quando NÃO utiliza movimento de vencimento, em nada é utilizada a tabela
        'SaldoVencimentoEmpenho e SaldoPagamentoEmpenho. Ai pergunto porque a siafem
        'utilizaria a tabela de saldo de vencimento e saldo de pagamento ?????????
        'SALDO NÃO TEM QUE TRABALHAR COM DATA E SIM COM TIPOS DE MOVIMENTOS ( SUA CONTA POR ORGÃO)
        'POR UNIDADE GESTORA ...MES, CONTA E TIPO de sinal
        'AS DATAS E VENCIMENTOS É PARA SAIR NOS RELATÓRIOS APENAS
        'Ai digo que para recuperaçao de saldo ( O MAIS IMPORTANTE ) 
        'devemos trazer o USA VENCIMENTO COM FALSE SEMPRE....

        glbSQL = "DELETE FROM SaldoVencimentoEmpenho"

        ' When locTipoInstituicao is 1, the delete is limited to the unit codes in
        ' locTabelaUGCentalizada, joined as WHERE a OR b. Otherwise, or when the array's upper
        ' bound is 0, no WHERE is added and the whole table is emptied. Example: codes 10 and 20
        ' give "DELETE FROM SaldoVencimentoEmpenho WHERE cdUnidadeGestora = 10 OR cdUnidadeGestora
        ' = 20".
        If locTipoInstituicao = 1 Then
            For ctlIndice = 1 To VB6ArrayMethods.UBound6(locTabelaUGCentalizada, 1)
                If ctlIndice = 1 Then
                    glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & locTabelaUGCentalizada(ctlIndice)
                Else
                    glbSQL = glbSQL & " OR cdUnidadeGestora = " & locTabelaUGCentalizada(ctlIndice)
                End If
            Next
        End If

        ' Action statements go through the same helper as queries, only without a recordset
        ' argument. A False result aborts the whole rebuild.
        If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            GoTo SAIDA
        End If

        'apaga tabela de saldo de pagamento
        glbSQL = "DELETE FROM SaldoPagamentoEmpenho"

        ' Uses the same unit scoping as the previous delete. SaldoPagamentoEmpenho has to be empty
        ' before the scan, because the scan chooses INSERT or UPDATE by whether a matching row
        ' exists, and leftover rows would have new amounts added on top of old values.
        If locTipoInstituicao = 1 Then
            For ctlIndice = 1 To VB6ArrayMethods.UBound6(locTabelaUGCentalizada, 1)
                If ctlIndice = 1 Then
                    glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & locTabelaUGCentalizada(ctlIndice)
                Else
                    glbSQL = glbSQL & " OR cdUnidadeGestora = " & locTabelaUGCentalizada(ctlIndice)
                End If
            Next
        End If

        If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            GoTo SAIDA
        End If

        'select tabela MovimentoVencimentoEmpenho
        '****************************************
        glbSQL = "SELECT * FROM MovimentoVencimentoEmpenho"

        ' The driving read uses the same unit filter, so only movements of the units whose
        ' balances were just deleted are replayed.
        If locTipoInstituicao = 1 Then
            For ctlIndice = 1 To VB6ArrayMethods.UBound6(locTabelaUGCentalizada, 1)
                If ctlIndice = 1 Then
                    glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & locTabelaUGCentalizada(ctlIndice)
                Else
                    glbSQL = glbSQL & " OR cdUnidadeGestora = " & locTabelaUGCentalizada(ctlIndice)
                End If
            Next
        End If

        ' Opened forward-only into snpMovimentacao, which is not declared in this function. The
        ' loop below reads it once from start to end.
        If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, snpMovimentacao) Then
            GoTo SAIDA
        End If

        ' Only types 3 to 8 are processed. Within them, inVencimento decides whether the amount
        ' goes to vlDebito or to vlCredito of SaldoPagamentoEmpenho. The debit and credit
        ' conditions below never both hold for one row, so each row is added at most once.
        While snpMovimentacao.EOF = False

            'TRATANDO MOVIMENTACAO GERADA PELA LIQUIDACAO
            '********************************************

            If snpMovimentacao.Item("idTipoMovimento").Value = 3 Or _
               snpMovimentacao.Item("idTipoMovimento").Value = 4 Or _
               snpMovimentacao.Item("idTipoMovimento").Value = 5 Or _
               snpMovimentacao.Item("idTipoMovimento").Value = 6 Or _
               snpMovimentacao.Item("idTipoMovimento").Value = 7 Or _
               snpMovimentacao.Item("idTipoMovimento").Value = 8 Then


                'recuperando vencimento
                '**********************
                datVencimento = snpMovimentacao.Item("dtMovimento").Value

                ' The date defaults to the row's own dtMovimento, and types 8, 4 and 6 override
                ' it. This resolution runs for every such row, even one whose inVencimento then
                ' matches neither the debit nor the credit branch.
                If snpMovimentacao.Item("idTipoMovimento").Value = 4 Or _
                   snpMovimentacao.Item("idTipoMovimento").Value = 6 Or _
                   snpMovimentacao.Item("idTipoMovimento").Value = 8 Then

                    If snpMovimentacao.Item("idTipoMovimento").Value = 8 Then

                        ' A type 8 row carries its date in its own dtVencimento column.
                        datVencimento = snpMovimentacao.Item("dtVencimento").Value

                    Else


                        ' Types 4 and 6 refer to another movement with the same unit, year,
                        ' commitment, sub-commitment and inVencimento, whose nrSequencia equals
                        ' this row's nrSequenciaSistema. That row's dtMovimento becomes the date.
                        ' Example: a type 4 row dated 03/15 with nrSequenciaSistema 7 finds the
                        ' row with nrSequencia 7 dated 02/10, so 02/10 is used.
                        glbSQL = "SELECT dtMovimento FROM MovimentoVencimentoEmpenho"
                        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpMovimentacao.Item("cdUnidadeGestora").Value
                        glbSQL = glbSQL & " AND dtAnoEmissao = " & snpMovimentacao.Item("dtAnoEmissao").Value
                        glbSQL = glbSQL & " AND nrEmpenho = '" & snpMovimentacao.Item("nrEmpenho").Value & "'"
                        glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpMovimentacao.Item("nrSequenciaSubEmpenho").Value
                        glbSQL = glbSQL & " AND nrSequencia = " & snpMovimentacao.Item("nrSequenciaSistema").Value
                        glbSQL = glbSQL & " AND inVencimento = " & snpMovimentacao.Item("inVencimento").Value

                        ' The lookup opens its own recordset rs while snpMovimentacao stays open
                        ' and positioned. Reusing glbSQL is fine because the outer query has
                        ' already been executed.
                        If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, rs) Then
                            snpMovimentacao.Close()
                            GoTo SAIDA
                        End If

                        ' A missing referenced row counts as a failure: the scan is closed and the
                        ' routine returns False, leaving SaldoPagamentoEmpenho partly rebuilt.
                        If rs.EOF Then
                            rs.Close()
                            snpMovimentacao.Close()
                            GoTo SAIDA
                        End If

                        datVencimento = rs.Item("dtMovimento").Value
                        rs.Close()

                    End If

                End If


                ' Debit branch: type 3 or 5 with inVencimento 2 or 3, type 4 with inVencimento 1
                ' or 4, and type 7 with inVencimento 5.
                If (snpMovimentacao.Item("idTipoMovimento").Value = 3 And (snpMovimentacao.Item("inVencimento").Value = 2 Or snpMovimentacao.Item("inVencimento").Value = 3)) Or _
                   (snpMovimentacao.Item("idTipoMovimento").Value = 4 And (snpMovimentacao.Item("inVencimento").Value = 1 Or snpMovimentacao.Item("inVencimento").Value = 4)) Or _
                   (snpMovimentacao.Item("idTipoMovimento").Value = 5 And (snpMovimentacao.Item("inVencimento").Value = 2 Or snpMovimentacao.Item("inVencimento").Value = 3)) Or _
                   (snpMovimentacao.Item("idTipoMovimento").Value = 7 And snpMovimentacao.Item("inVencimento").Value = 5) Then

                    'select tabela SaldoPagamentoEmpenho exercicio financeiro
                    '********************************************************

                    glbSQL = "SELECT 1 FROM SaldoPagamentoEmpenho"
                    ' The balance key is unit, calendar month of dtMovimento, emission year,
                    ' commitment, sub-commitment, inVencimento, payment sequence and the resolved
                    ' date. The month is 1 to 12 here, with no special case for earlier years,
                    ' unlike SaldoVencimentoEmpenho below.
                    glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpMovimentacao.Item("cdUnidadeGestora").Value
                    glbSQL = glbSQL & " AND dtMesMovimento = " & Month(snpMovimentacao.Item("dtMovimento").Value)
                    glbSQL = glbSQL & " AND dtAnoEmissao = " & snpMovimentacao.Item("dtAnoEmissao").Value
                    glbSQL = glbSQL & " AND nrEmpenho = '" & snpMovimentacao.Item("nrEmpenho").Value & "'"
                    glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpMovimentacao.Item("nrSequenciaSubEmpenho").Value
                    glbSQL = glbSQL & " AND inVencimento = " & snpMovimentacao.Item("inVencimento").Value


                    ' Types 3, 5 and 7 use their own nrSequencia as the payment sequence. Type 4,
                    ' the only other type that reaches this branch, uses nrSequenciaSistema, the
                    ' same number used to find its referenced row.
                    If snpMovimentacao.Item("idTipoMovimento").Value = 3 Or _
                       snpMovimentacao.Item("idTipoMovimento").Value = 5 Or _
                       snpMovimentacao.Item("idTipoMovimento").Value = 7 Then

                        glbSQL = glbSQL & " AND nrSequenciaPagamento = " & snpMovimentacao.Item("nrSequencia").Value
                    Else
                        glbSQL = glbSQL & " AND nrSequenciaPagamento = " & snpMovimentacao.Item("nrSequenciaSistema").Value
                    End If

                    ' The resolved date is sent as a quoted month/day/year literal, for example
                    ' '02/10/2010'.
                    glbSQL = glbSQL & " AND dtPagamento = '" & VB6Methods.Format6(datVencimento, "mm/dd/yyyy", 0, 0) & "'"

                    ' SELECT 1 only tests for existence. rs2 is closed in both branches below
                    ' before the write is built.
                    If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, rs2) Then
                        snpMovimentacao.Close()
                        GoTo SAIDA
                    End If

                    ' The first amount for a key creates the row, with the movement value as
                    ' vlDebito and zero as vlCredito. Later amounts for the same key are added
                    ' onto vlDebito, so several movements sharing date and sequence sum into one
                    ' row.
                    If rs2.EOF Then

                        'insert tabela SaldoPagamentoEmpenho exercicio financeiro
                        '********************************************************

                        rs2.Close()

                        glbSQL = "INSERT INTO SaldoPagamentoEmpenho ("
                        glbSQL = glbSQL + " cdUnidadeGestora , "
                        glbSQL = glbSQL + " inVencimento, "
                        glbSQL = glbSQL + " dtAnoEmissao, "
                        glbSQL = glbSQL + " nrEmpenho, "
                        glbSQL = glbSQL + " nrSequenciaSubempenho, "
                        glbSQL = glbSQL + " dtMesMovimento, "
                        glbSQL = glbSQL + " dtPagamento, "
                        glbSQL = glbSQL + " nrSequenciaPagamento, "
                        glbSQL = glbSQL + " vlDebito , "
                        glbSQL = glbSQL + " vlCredito "
                        glbSQL = glbSQL + ") VALUES ("
                        ' Values follow the column list order above. nrEmpenho is the only quoted
                        ' key value; the other keys are written as bare numbers.
                        glbSQL = glbSQL & snpMovimentacao.Item("cdUnidadeGestora").Value & " , "
                        glbSQL = glbSQL & snpMovimentacao.Item("inVencimento").Value & " , "
                        glbSQL = glbSQL & snpMovimentacao.Item("dtAnoEmissao").Value & " , "
                        glbSQL = glbSQL & "'" & snpMovimentacao.Item("nrEmpenho").Value & "'" & " , "
                        glbSQL = glbSQL & snpMovimentacao.Item("nrSequenciaSubEmpenho").Value & " , "
                        ' The month is derived exactly as in the existence check, so a second
                        ' movement for the same key finds this row instead of inserting another.
                        glbSQL = glbSQL & Month(snpMovimentacao.Item("dtMovimento").Value) & " , "
                        glbSQL = glbSQL & "'" & VB6Methods.Format6(datVencimento, "MM/DD/YYYY", 0, 0) & "'" & " , "

                        If snpMovimentacao.Item("idTipoMovimento").Value = 3 Or _
                           snpMovimentacao.Item("idTipoMovimento").Value = 5 Or _
                           snpMovimentacao.Item("idTipoMovimento").Value = 7 Then

                            glbSQL = glbSQL & snpMovimentacao.Item("nrSequencia").Value & " , "
                        Else
                            glbSQL = glbSQL & snpMovimentacao.Item("nrSequenciaSistema").Value & " , "
                        End If

                        ' supConverteNumeroFormatoAmericano renders each amount for the SQL text.
                        ' The credit side is written as a converted zero, so it starts at zero for
                        ' this key.
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(snpMovimentacao.Item("vlMovimento").Value) & " , "
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(0) & ")"

                    Else

                        rs2.Close()

                        glbSQL = "UPDATE SaldoPagamentoEmpenho SET "
                        ' Adds to the stored value instead of overwriting it. The WHERE below
                        ' repeats the existence-check key so the same row is updated.
                        glbSQL = glbSQL & "vlDebito = vlDebito + " & supConverteNumeroFormatoAmericano(snpMovimentacao.Item("vlMovimento").Value)
                        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpMovimentacao.Item("cdUnidadeGestora").Value
                        glbSQL = glbSQL & " AND dtMesMovimento = " & Month(snpMovimentacao.Item("dtMovimento").Value)
                        glbSQL = glbSQL & " AND dtAnoEmissao = " & snpMovimentacao.Item("dtAnoEmissao").Value
                        glbSQL = glbSQL & " AND nrEmpenho = '" & snpMovimentacao.Item("nrEmpenho").Value & "'"
                        glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpMovimentacao.Item("nrSequenciaSubEmpenho").Value
                        glbSQL = glbSQL & " AND inVencimento = " & snpMovimentacao.Item("inVencimento").Value

                        If snpMovimentacao.Item("idTipoMovimento").Value = 3 Or _
                           snpMovimentacao.Item("idTipoMovimento").Value = 5 Or _
                           snpMovimentacao.Item("idTipoMovimento").Value = 7 Then

                            glbSQL = glbSQL & " AND nrSequenciaPagamento = " & snpMovimentacao.Item("nrSequencia").Value
                        Else
                            glbSQL = glbSQL & " AND nrSequenciaPagamento = " & snpMovimentacao.Item("nrSequenciaSistema").Value
                        End If

                        glbSQL = glbSQL & " AND dtPagamento = '" & VB6Methods.Format6(datVencimento, "mm/dd/yyyy", 0, 0) & "'"

                    End If

                    ' Runs whichever INSERT or UPDATE was built above.
                    If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                        snpMovimentacao.Close()
                        GoTo SAIDA
                    End If


                End If


                'select tabela SaldoPagamentoEmpenho exercicio financeiro (Pagamento)
                '**********************************************************
                If (snpMovimentacao.Item("idTipoMovimento").Value = 3 And (snpMovimentacao.Item("inVencimento").Value = 1 Or snpMovimentacao.Item("inVencimento").Value = 4)) Or _
                   (snpMovimentacao.Item("idTipoMovimento").Value = 4 And (snpMovimentacao.Item("inVencimento").Value = 2 Or snpMovimentacao.Item("inVencimento").Value = 3)) Or _
                   (snpMovimentacao.Item("idTipoMovimento").Value = 6 And (snpMovimentacao.Item("inVencimento").Value = 2 Or snpMovimentacao.Item("inVencimento").Value = 3)) Or _
                   (snpMovimentacao.Item("idTipoMovimento").Value = 8 And snpMovimentacao.Item("inVencimento").Value = 5) Then


                    'recuperando vencimento
                    '**********************
                    datVencimento = snpMovimentacao.Item("dtMovimento").Value

                    ' Credit branch: type 3 with inVencimento 1 or 4, type 4 or 6 with 2 or 3, and
                    ' type 8 with 5. The date is resolved again in the same way as above, so for
                    ' type 4 and 6 credit rows the referenced row is read twice with the same
                    ' result, and a missing one still aborts.
                    If snpMovimentacao.Item("idTipoMovimento").Value = 4 Or _
                       snpMovimentacao.Item("idTipoMovimento").Value = 6 Or _
                       snpMovimentacao.Item("idTipoMovimento").Value = 8 Then

                        If snpMovimentacao.Item("idTipoMovimento").Value = 8 Then

                            datVencimento = snpMovimentacao.Item("dtVencimento").Value

                        Else


                            glbSQL = "SELECT dtMovimento FROM MovimentoVencimentoEmpenho"
                            glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpMovimentacao.Item("cdUnidadeGestora").Value
                            glbSQL = glbSQL & " AND dtAnoEmissao = " & snpMovimentacao.Item("dtAnoEmissao").Value
                            glbSQL = glbSQL & " AND nrEmpenho = '" & snpMovimentacao.Item("nrEmpenho").Value & "'"
                            glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpMovimentacao.Item("nrSequenciaSubEmpenho").Value
                            glbSQL = glbSQL & " AND nrSequencia = " & snpMovimentacao.Item("nrSequenciaSistema").Value
                            glbSQL = glbSQL & " AND inVencimento = " & snpMovimentacao.Item("inVencimento").Value

                            If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, rs) Then
                                snpMovimentacao.Close()
                                GoTo SAIDA
                            End If

                            If rs.EOF Then
                                rs.Close()
                                snpMovimentacao.Close()
                                GoTo SAIDA
                            End If

                            datVencimento = rs.Item("dtMovimento").Value
                            rs.Close()

                        End If

                    End If

                    'select tabela SaldoPagamentoEmpenho exercicio financeiro
                    '********************************************************

                    glbSQL = "SELECT 1 FROM SaldoPagamentoEmpenho"
                    ' Uses the same key layout as the debit branch, so debit and credit amounts
                    ' land in one row when unit, month, sequence and date coincide.
                    glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpMovimentacao.Item("cdUnidadeGestora").Value
                    glbSQL = glbSQL & " AND dtMesMovimento = " & Month(snpMovimentacao.Item("dtMovimento").Value)
                    glbSQL = glbSQL & " AND dtAnoEmissao = " & snpMovimentacao.Item("dtAnoEmissao").Value
                    glbSQL = glbSQL & " AND nrEmpenho = '" & snpMovimentacao.Item("nrEmpenho").Value & "'"
                    glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpMovimentacao.Item("nrSequenciaSubEmpenho").Value
                    glbSQL = glbSQL & " AND inVencimento = " & snpMovimentacao.Item("inVencimento").Value

                    ' Only type 3 uses nrSequencia here; types 4, 6 and 8 use nrSequenciaSistema.
                    If snpMovimentacao.Item("idTipoMovimento").Value = 3 Then
                        glbSQL = glbSQL & " AND nrSequenciaPagamento = " & snpMovimentacao.Item("nrSequencia").Value
                    Else
                        glbSQL = glbSQL & " AND nrSequenciaPagamento = " & snpMovimentacao.Item("nrSequenciaSistema").Value
                    End If

                    glbSQL = glbSQL & " AND dtPagamento = '" & VB6Methods.Format6(datVencimento, "mm/dd/yyyy", 0, 0) & "'"

                    If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, rs2) Then
                        snpMovimentacao.Close()
                        GoTo SAIDA
                    End If

                    ' Mirrors the debit case: a new key starts with zero vlDebito and the amount
                    ' in vlCredito, and an existing key has the amount added to vlCredito.
                    If rs2.EOF Then

                        'insert tabela SaldoPagamentoEmpenho exercicio financeiro
                        '********************************************************

                        rs2.Close()

                        glbSQL = "INSERT INTO SaldoPagamentoEmpenho ("
                        glbSQL = glbSQL + " cdUnidadeGestora , "
                        glbSQL = glbSQL + " inVencimento, "
                        glbSQL = glbSQL + " dtAnoEmissao, "
                        glbSQL = glbSQL + " nrEmpenho, "
                        glbSQL = glbSQL + " nrSequenciaSubempenho, "
                        glbSQL = glbSQL + " dtMesMovimento, "
                        glbSQL = glbSQL + " dtPagamento, "
                        glbSQL = glbSQL + " nrSequenciaPagamento, "
                        glbSQL = glbSQL + " vlDebito , "
                        glbSQL = glbSQL + " vlCredito "
                        glbSQL = glbSQL + ") VALUES ("
                        glbSQL = glbSQL & snpMovimentacao.Item("cdUnidadeGestora").Value & " , "
                        glbSQL = glbSQL & snpMovimentacao.Item("inVencimento").Value & " , "
                        glbSQL = glbSQL & snpMovimentacao.Item("dtAnoEmissao").Value & " , "
                        glbSQL = glbSQL & "'" & snpMovimentacao.Item("nrEmpenho").Value & "'" & " , "
                        glbSQL = glbSQL & snpMovimentacao.Item("nrSequenciaSubEmpenho").Value & " , "
                        glbSQL = glbSQL & Month(snpMovimentacao.Item("dtMovimento").Value) & " , "
                        glbSQL = glbSQL & "'" & VB6Methods.Format6(datVencimento, "MM/DD/YYYY", 0, 0) & "'" & " , "

                        If snpMovimentacao.Item("idTipoMovimento").Value = 3 Then
                            glbSQL = glbSQL & snpMovimentacao.Item("nrSequencia").Value & " , "
                        Else
                            glbSQL = glbSQL & snpMovimentacao.Item("nrSequenciaSistema").Value & " , "
                        End If

                        ' The column order is vlDebito then vlCredito, so here the zero comes
                        ' first and the amount second.
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(0) & " , "
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(snpMovimentacao.Item("vlMovimento").Value) & ")"

                    Else
                        rs2.Close()

                        glbSQL = "UPDATE SaldoPagamentoEmpenho SET "
                        glbSQL = glbSQL & "vlCredito = vlCredito + " & supConverteNumeroFormatoAmericano(snpMovimentacao.Item("vlMovimento").Value)
                        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpMovimentacao.Item("cdUnidadeGestora").Value
                        glbSQL = glbSQL & " AND dtMesMovimento = " & Month(snpMovimentacao.Item("dtMovimento").Value)
                        glbSQL = glbSQL & " AND dtAnoEmissao = " & snpMovimentacao.Item("dtAnoEmissao").Value
                        glbSQL = glbSQL & " AND nrEmpenho = '" & snpMovimentacao.Item("nrEmpenho").Value & "'"
                        glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpMovimentacao.Item("nrSequenciaSubEmpenho").Value
                        glbSQL = glbSQL & " AND inVencimento = " & snpMovimentacao.Item("inVencimento").Value

                        If snpMovimentacao.Item("idTipoMovimento").Value = 3 Then
                            glbSQL = glbSQL & " AND nrSequenciaPagamento = " & snpMovimentacao.Item("nrSequencia").Value
                        Else
                            glbSQL = glbSQL & " AND nrSequenciaPagamento = " & snpMovimentacao.Item("nrSequenciaSistema").Value
                        End If

                        glbSQL = glbSQL & " AND dtPagamento = '" & VB6Methods.Format6(datVencimento, "mm/dd/yyyy", 0, 0) & "'"

                    End If

                    ' A failed write closes the scan and returns False.
                    If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                        snpMovimentacao.Close()
                        GoTo SAIDA
                    End If

                End If

            End If

            ' Also reached for rows outside types 3 to 8, which are skipped without effect.
            snpMovimentacao.MoveNext()

        End While

        ' Everything below works set-wise on SaldoVencimentoEmpenho and no longer needs the scan.
        snpMovimentacao.Close()

        'insert tabela SaldoVencimentoEmpenho exercicio financeiro (notas de lançamento)
        '********************************************************

        glbSQL = "INSERT INTO SaldoVencimentoEmpenho ("
        glbSQL = glbSQL + " cdUnidadeGestora , "
        glbSQL = glbSQL + " inVencimento, "
        glbSQL = glbSQL + " dtAnoEmissao, "
        glbSQL = glbSQL + " nrEmpenho, "
        glbSQL = glbSQL + " nrSequenciaSubempenho, "
        glbSQL = glbSQL + " dtMesMovimento, "
        glbSQL = glbSQL + " dtVencimento, "
        glbSQL = glbSQL + " nrSequenciaLiquidacao, "
        glbSQL = glbSQL + " vlDebito , "
        glbSQL = glbSQL + " vlCredito) "
        ' SELECT DISTINCT gives one zero-valued row per distinct key. The two UPDATEs below fill
        ' vlDebito and vlCredito by matching on this same key, so a key absent here would have its
        ' sums dropped.
        glbSQL = glbSQL + " SELECT DISTINCT cdUnidadeGestora, inVencimento, dtAnoEmissao, nrEmpenho, nrSequenciaSubEmpenho, "

        ' Movements dated before the exercise year collapse into month 0. With exercise 2010, a
        ' movement on 12/20/2009 goes to month 0 and one on 04/05/2010 goes to month 4. Both
        ' UPDATEs repeat this expression so that their keys line up with the inserted rows.
        glbSQL = glbSQL & " CASE WHEN YEAR(dtMovimento) < " & Val(glbExercicio) & " THEN 0 ELSE MONTH(dtMovimento) END,"

        glbSQL = glbSQL + " dtVencimento, nrSequenciaLiquidacao, 0 , 0 "
        glbSQL = glbSQL + " FROM MovimentoVencimentoEmpenho"

        ' The unit list is wrapped in parentheses and followed by AND, so the OR chain of units
        ' stays separate from the type filter. Without unit scoping, the type filter follows WHERE
        ' directly.
        If locTipoInstituicao = 1 Then
            For ctlIndice = 1 To VB6ArrayMethods.UBound6(locTabelaUGCentalizada, 1)
                If ctlIndice = 1 Then
                    glbSQL = glbSQL & " WHERE (cdUnidadeGestora = " & locTabelaUGCentalizada(ctlIndice)
                Else
                    glbSQL = glbSQL & " OR cdUnidadeGestora = " & locTabelaUGCentalizada(ctlIndice)
                End If
            Next
            glbSQL = glbSQL & " ) AND "
        Else
            glbSQL = glbSQL & " WHERE "
        End If

        ' These type and inVencimento pairs are exactly the union of the debit pairs and the
        ' credit pairs of the two UPDATEs below: types 1 to 4 with any inVencimento from 1 to 4,
        ' and types 5 and 6 only with 2 or 3. Each aggregated group therefore has a row to land
        ' on.
        glbSQL = glbSQL & " ((idTipoMovimento = 2 AND (inVencimento = 1 OR inVencimento = 4)) "
        glbSQL = glbSQL & " OR (idTipoMovimento = 1 AND (inVencimento = 2 OR inVencimento = 3)) "
        glbSQL = glbSQL & " OR (idTipoMovimento = 3 AND (inVencimento = 1 OR inVencimento = 4)) "
        glbSQL = glbSQL & " OR (idTipoMovimento = 4 AND (inVencimento = 2 Or inVencimento = 3)) "
        glbSQL = glbSQL & " OR (idTipoMovimento = 6 AND (inVencimento = 2 Or inVencimento = 3)) "
        glbSQL = glbSQL & " OR (idTipoMovimento = 1 AND (inVencimento = 1 Or inVencimento = 4)) "
        glbSQL = glbSQL & " OR (idTipoMovimento = 2 AND (inVencimento = 2 Or inVencimento = 3)) "
        glbSQL = glbSQL & " OR (idTipoMovimento = 3 AND (inVencimento = 2 Or inVencimento = 3)) "
        glbSQL = glbSQL & " OR (idTipoMovimento = 4 AND (inVencimento = 1 Or inVencimento = 4)) "
        glbSQL = glbSQL & " OR (idTipoMovimento = 5 AND (inVencimento = 2 Or inVencimento = 3))) "

        ' This and the next two statements go to the same database as the scan, so the new rows
        ' are visible to the updates.
        If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            GoTo SAIDA
        End If

        'update tabela SaldoVencimentoEmpenho (DEBITO) NOTAS
        '*********************************************
        glbSQL = "UPDATE SaldoVencimentoEmpenho SET "
        ' UPDATE ... FROM a derived table T sets vlDebito to the group sum instead of adding to
        ' it. The result does not depend on the zero the row was inserted with, and one run gives
        ' the same values as repeated runs.
        glbSQL = glbSQL & " vlDebito = T.vlDebito"
        glbSQL = glbSQL & " FROM  (SELECT "
        glbSQL = glbSQL & "  MovimentoVencimentoEmpenho.cdUnidadeGestora,"

        ' Uses the same month expression as the insert; the keys only match if the two expressions
        ' agree.
        glbSQL = glbSQL & "  CASE WHEN YEAR(dtMovimento) < " & Val(glbExercicio) & " THEN 0 ELSE MONTH(MovimentoVencimentoEmpenho.dtMovimento) END AS dtMesMovimento, "

        glbSQL = glbSQL & "  MovimentoVencimentoEmpenho.dtAnoEmissao, "
        glbSQL = glbSQL & "  MovimentoVencimentoEmpenho.nrEmpenho, "
        glbSQL = glbSQL & "  MovimentoVencimentoEmpenho.nrSequenciaSubempenho, "
        glbSQL = glbSQL & "  MovimentoVencimentoEmpenho.inVencimento, "
        glbSQL = glbSQL & "  MovimentoVencimentoEmpenho.nrSequenciaLiquidacao, "
        glbSQL = glbSQL & "  MovimentoVencimentoEmpenho.dtVencimento, "
        glbSQL = glbSQL & " SUM(vlMovimento) AS vlDebito FROM MovimentoVencimentoEmpenho "

        ' For locTipoInstituicao 1, rows are restricted by joining UnidadeGestora and keeping
        ' idFormaContabilizacao = 1, not by the locTabelaUGCentalizada list used for the insert.
        ' For other values no unit restriction applies.
        If locTipoInstituicao = 1 Then
            glbSQL = glbSQL & "    INNER JOIN UnidadeGestora "
            glbSQL = glbSQL & "    ON MovimentoVencimentoEmpenho.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
            glbSQL = glbSQL & "    WHERE UnidadeGestora.idFormaContabilizacao = 1 "
            glbSQL = glbSQL & "    AND "
        Else
            glbSQL = glbSQL & "    WHERE "
        End If

        ' Debit pairs: types 2 and 3 with inVencimento 1 or 4, and types 1, 4 and 6 with
        ' inVencimento 2 or 3.
        glbSQL = glbSQL & " ((idTipoMovimento = 2 AND (inVencimento = 1 OR inVencimento = 4)) "
        glbSQL = glbSQL & " OR (idTipoMovimento = 1 AND (inVencimento = 2 OR inVencimento = 3)) "
        glbSQL = glbSQL & " OR (idTipoMovimento = 3 AND (inVencimento = 1 OR inVencimento = 4)) "
        glbSQL = glbSQL & " OR (idTipoMovimento = 4 AND (inVencimento = 2 Or inVencimento = 3)) "
        glbSQL = glbSQL & " OR (idTipoMovimento = 6 AND (inVencimento = 2 Or inVencimento = 3))) "

        ' The grouping lists every key column of T, matching the join below one to one, so each
        ' SaldoVencimentoEmpenho row receives a single sum.
        glbSQL = glbSQL & " GROUP BY MovimentoVencimentoEmpenho.cdUnidadeGestora,"

        glbSQL = glbSQL & " CASE WHEN YEAR(dtMovimento) < " & Val(glbExercicio) & " THEN 0 ELSE MONTH(MovimentoVencimentoEmpenho.dtMovimento) END, "


        glbSQL = glbSQL & " MovimentoVencimentoEmpenho.dtAnoEmissao, "
        glbSQL = glbSQL & " MovimentoVencimentoEmpenho.nrEmpenho, "
        glbSQL = glbSQL & " MovimentoVencimentoEmpenho.nrSequenciaSubempenho, "
        glbSQL = glbSQL & " MovimentoVencimentoEmpenho.inVencimento, "
        glbSQL = glbSQL & " MovimentoVencimentoEmpenho.nrSequenciaLiquidacao, "
        glbSQL = glbSQL & " MovimentoVencimentoEmpenho.dtVencimento) T "
        ' Joins on all eight key columns. Plain SQL equality never matches NULL, so a key with a
        ' NULL column, such as dtVencimento, keeps its zero values and is removed by the final
        ' delete.
        glbSQL = glbSQL & " WHERE SaldoVencimentoEmpenho.cdUnidadeGestora = T.cdUnidadeGestora"
        glbSQL = glbSQL & " AND SaldoVencimentoEmpenho.dtMesMovimento = T.dtMesMovimento "
        glbSQL = glbSQL & " AND SaldoVencimentoEmpenho.dtAnoEmissao = T.dtAnoEmissao"
        glbSQL = glbSQL & " AND SaldoVencimentoEmpenho.nrEmpenho = T.nrEmpenho "
        glbSQL = glbSQL & " AND SaldoVencimentoEmpenho.nrSequenciaSubempenho = T.nrSequenciaSubempenho"
        glbSQL = glbSQL & " AND SaldoVencimentoEmpenho.inVencimento = T.inVencimento"
        glbSQL = glbSQL & " AND SaldoVencimentoEmpenho.nrSequenciaLiquidacao = T.nrSequenciaLiquidacao"
        glbSQL = glbSQL & " AND SaldoVencimentoEmpenho.dtVencimento = T.dtVencimento "


        ' A failure here leaves the inserted keys with zero debits and returns False.
        If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            GoTo SAIDA
        End If


        'update tabela SaldoVencimentoEmpenho exercicio financeiro (CREDITOS NOTAS)
        '**************************************************
        glbSQL = "UPDATE SaldoVencimentoEmpenho SET "
        ' Has the same shape as the debit update, but writes vlCredito from the credit pairs.
        glbSQL = glbSQL & " vlCredito = T.vlCredito"
        glbSQL = glbSQL & " FROM  (SELECT "
        glbSQL = glbSQL & "  MovimentoVencimentoEmpenho.cdUnidadeGestora,"
        glbSQL = glbSQL & "  CASE WHEN YEAR(dtMovimento) < " & Val(glbExercicio) & " THEN 0 ELSE MONTH(MovimentoVencimentoEmpenho.dtMovimento) END AS dtMesMovimento, "
        glbSQL = glbSQL & "  MovimentoVencimentoEmpenho.dtAnoEmissao, "
        glbSQL = glbSQL & "  MovimentoVencimentoEmpenho.nrEmpenho, "
        glbSQL = glbSQL & "  MovimentoVencimentoEmpenho.nrSequenciaSubempenho, "
        glbSQL = glbSQL & "  MovimentoVencimentoEmpenho.inVencimento, "
        glbSQL = glbSQL & "  MovimentoVencimentoEmpenho.nrSequenciaLiquidacao, "
        glbSQL = glbSQL & "  MovimentoVencimentoEmpenho.dtVencimento, "
        glbSQL = glbSQL & " SUM(vlMovimento) AS vlCredito FROM MovimentoVencimentoEmpenho "

        If locTipoInstituicao = 1 Then
            glbSQL = glbSQL & "    INNER JOIN UnidadeGestora "
            glbSQL = glbSQL & "    ON MovimentoVencimentoEmpenho.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
            glbSQL = glbSQL & "    WHERE UnidadeGestora.idFormaContabilizacao = 1 "
            glbSQL = glbSQL & "    AND "
        Else
            glbSQL = glbSQL & "    WHERE "
        End If

        ' Credit pairs: types 1 and 4 with inVencimento 1 or 4, and types 2, 3 and 5 with
        ' inVencimento 2 or 3. For any type and inVencimento, at most one of the debit and credit
        ' lists matches, so no movement counts on both sides.
        glbSQL = glbSQL & " ((idTipoMovimento = 1 AND (inVencimento = 1 Or inVencimento = 4)) "
        glbSQL = glbSQL & " OR (idTipoMovimento = 2 AND (inVencimento = 2 Or inVencimento = 3)) "
        glbSQL = glbSQL & " OR (idTipoMovimento = 3 AND (inVencimento = 2 Or inVencimento = 3)) "
        glbSQL = glbSQL & " OR (idTipoMovimento = 4 AND (inVencimento = 1 Or inVencimento = 4)) "
        glbSQL = glbSQL & " OR (idTipoMovimento = 5 AND (inVencimento = 2 Or inVencimento = 3))) "

        glbSQL = glbSQL & " GROUP BY MovimentoVencimentoEmpenho.cdUnidadeGestora,"

        glbSQL = glbSQL & " CASE WHEN YEAR(dtMovimento) < " & Val(glbExercicio) & " THEN 0 ELSE MONTH(MovimentoVencimentoEmpenho.dtMovimento) END, "

        glbSQL = glbSQL & " MovimentoVencimentoEmpenho.dtAnoEmissao, "
        glbSQL = glbSQL & " MovimentoVencimentoEmpenho.nrEmpenho, "
        glbSQL = glbSQL & " MovimentoVencimentoEmpenho.nrSequenciaSubempenho, "
        glbSQL = glbSQL & " MovimentoVencimentoEmpenho.inVencimento, "
        glbSQL = glbSQL & " MovimentoVencimentoEmpenho.nrSequenciaLiquidacao, "
        glbSQL = glbSQL & " MovimentoVencimentoEmpenho.dtVencimento) T "
        glbSQL = glbSQL & " WHERE SaldoVencimentoEmpenho.cdUnidadeGestora = T.cdUnidadeGestora"
        glbSQL = glbSQL & " AND SaldoVencimentoEmpenho.dtMesMovimento = T.dtMesMovimento "
        glbSQL = glbSQL & " AND SaldoVencimentoEmpenho.dtAnoEmissao = T.dtAnoEmissao"
        glbSQL = glbSQL & " AND SaldoVencimentoEmpenho.nrEmpenho = T.nrEmpenho "
        glbSQL = glbSQL & " AND SaldoVencimentoEmpenho.nrSequenciaSubempenho = T.nrSequenciaSubempenho"
        glbSQL = glbSQL & " AND SaldoVencimentoEmpenho.inVencimento = T.inVencimento"
        glbSQL = glbSQL & " AND SaldoVencimentoEmpenho.nrSequenciaLiquidacao = T.nrSequenciaLiquidacao"
        glbSQL = glbSQL & " AND SaldoVencimentoEmpenho.dtVencimento = T.dtVencimento "

        ' After this update every surviving key carries its debit and credit totals for the month
        ' bucket.
        If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            GoTo SAIDA
        End If

        'delete tabela SaldoVencimentoEmpenho
        glbSQL = "DELETE FROM SaldoVencimentoEmpenho"
        ' Drops keys where both sums are zero: keys that no aggregate matched, or whose movements
        ' summed to zero on both sides. It has to run after both updates, because before them
        ' every freshly inserted row is still zero and would be deleted.
        glbSQL = glbSQL & " WHERE vlDebito = 0 AND vlCredito = 0 "

        If locTipoInstituicao = 1 Then
            ' Here the unit list is guarded by its upper bound. With an empty list no AND clause
            ' is added and zero rows of every unit are deleted. With codes 10 and 20 the tail is "
            ' AND ( cdUnidadeGestora = 10 OR cdUnidadeGestora = 20)".
            If VB6ArrayMethods.UBound6(locTabelaUGCentalizada, 1) > 0 Then glbSQL = glbSQL & " AND ("
            For ctlIndice = 1 To VB6ArrayMethods.UBound6(locTabelaUGCentalizada, 1)
                If ctlIndice = 1 Then
                    glbSQL = glbSQL & " cdUnidadeGestora = " & locTabelaUGCentalizada(ctlIndice)
                Else
                    glbSQL = glbSQL & " OR cdUnidadeGestora = " & locTabelaUGCentalizada(ctlIndice)
                End If
            Next
            If VB6ArrayMethods.UBound6(locTabelaUGCentalizada, 1) > 0 Then glbSQL = glbSQL & ")"
        End If

        ' The last statement of the rebuild; only if it succeeds is blnOK set True.
        If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            GoTo SAIDA
        End If

        'saindo da rotina
        '****************
        blnOK = True

' Single exit point. Both success paths set blnOK True before reaching it, and every error branch
' arrives with it still False.
SAIDA:

        'saindo
        '******
        Return blnOK

    End Function


End Module
