' Turns the rows held in the "Consulta" field of glfContainer into accounting postings and records
' in the MovimentoCC_TCE table, using three adjustment routines. Each routine sets up a
' clsContainerDB to insert with generated nrSequenciaCC_TCE keys and walks the source rows inside
' one transaction opened by sugBeginTrans. It writes either through clsMovimento.Executar plus
' funAtualizaSaldoContaContabil, or through funGravaMovimentoContabilAjuste plus
' funGravaMovimentoCC, and commits only after every row succeeds. Errors jump to Erro, which rolls
' back and records the message with subAddErroAjuste. Every path ends at Sair, which rolls back
' any transaction still open and releases the objects. Shared values glfDtMovimento, glbCdUsuario
' and glfContasNivel63 supply the date, user and target accounts.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class clsAjusteMovtoCC

    ''' <summary>
    ''' Control-break over the query: consecutive rows with the same cdUnidadeGestora and
    ''' cdContaContabil form one group. A group is flushed when either key changes, so the rows must
    ''' arrive sorted by both keys, or a group would be split into several postings.
    ''' </summary>
    Public Sub AjustaSaldoContaContabilContaCorrente()

        Dim nrSequencia As Integer
        Dim nrSequenciaMovto As Integer

        Dim objContainer As New SULibrary.clsContainer

        Dim objMovimento As New clsMovimento

        Dim objContainerDB As New clsContainerDB

        Dim intUG As Integer
        Dim intCC As Integer

        Dim glfTipoValor As String = ""

        On Error GoTo Erro

        objContainerDB.Inicializar("MovimentoCC_TCE", enuBancoFinanceira.BancoExercicio)
        objContainerDB.CamposChave = "nrSequenciaCC_TCE"
        objContainerDB.GeraId = True
        objContainerDB.Servico = enumContainerDBServico.enuInsert

        ' Empties the staging rows so that only records staged in this run are buffered until
        ' funGravaMovimentoCC writes them.
        objContainerDB.Data.DeleteAll()

        objContainer = glfContainer.FieldByName("Consulta").AsObject

        objContainer.MoveFirst()

        intUG = -1
        intCC = -1

        Dim dblVlSaldo As Decimal

        dblVlSaldo = 0

        sugBeginTrans()

        ' Priming with the first row's keys keeps the first pass of the loop from flushing an
        ' empty group.
        If Not objContainer.EOF Then
            intUG = objContainer.FieldByName("cdUnidadeGestora").AsInteger
            intCC = objContainer.FieldByName("cdContaContabil").AsInteger
        End If

        While Not objContainer.EOF

            ' Example: rows (UG 1, CC 10), (1, 10), (1, 20). The third row flushes group (1, 10)
            ' before its own balance is added, and the running total restarts at 0 for group (1,
            ' 20).
            If intUG <> objContainer.FieldByName("cdUnidadeGestora").AsInteger Or intCC <> objContainer.FieldByName("cdContaContabil").AsInteger Then

                ' OrElse makes funGravaMovimentoCC run only when the accounting posting succeeded.
                ' Both calls receive the same nrSequencia and nrSequenciaMovto variables. Either
                ' failure sends control to Erro.
                If Not funGravaMovimentoContabilAjuste(objMovimento, intUG, intCC, dblVlSaldo, nrSequencia, nrSequenciaMovto) OrElse Not funGravaMovimentoCC(objContainerDB, nrSequencia, nrSequenciaMovto) Then
                    GoTo Erro
                End If

                dblVlSaldo = 0

            End If

            ' Only positive balances accumulate. Example: vlSaldoGeral values 100, -30 and 50 in
            ' one group give dblVlSaldo = 150. The negative row is still staged below as a credit
            ' record.
            If objContainer.FieldByName("vlSaldoGeral").AsCurrency > 0 Then
                dblVlSaldo = dblVlSaldo + objContainer.FieldByName("vlSaldoGeral").AsCurrency
            End If

            ' Insert must come before LoadRecordFromContainer so the copy of the current query row
            ' lands in a new staging record. The field assignments that follow must come after the
            ' load, or the copied values would overwrite them.
            objContainerDB.Data.Insert()
            objContainerDB.Data.LoadRecordFromContainer(objContainer)

            ' Zero falls into "C", so only a strictly positive balance is treated as a debit.
            glfTipoValor = If(objContainer.FieldByName("vlSaldoGeral").AsCurrency > 0, "D", "C")

            objContainerDB("dtMovimento").AsDate = glfDtMovimento
            ' Stored as absolute values because the direction is carried by idTipoValor and
            ' cdTipoMovimento instead of the sign.
            objContainerDB("vlMovimento").AsCurrency = VB6Methods.Abs6(objContainer.FieldByName("vlSaldo").AsCurrency)
            objContainerDB("vlVencimento").AsCurrency = VB6Methods.Abs6(objContainer.FieldByName("vlSaldoVencimento").AsCurrency)
            objContainerDB("idTipoValor").AsString = glfTipoValor
            ' Code 464 goes with "D" and 465 with "C", the same pairing the other two routines
            ' use.
            objContainerDB("cdTipoMovimento").AsInteger = If(glfTipoValor = "D", 464, 465)
            objContainerDB("idStatus").AsInteger = 0
            objContainerDB("dsStatus").AsString = ""
            objContainerDB("cdUsuario").AsInteger = glbCdUsuario
            objContainerDB("dtAtual").AsDate = fugRetornaDataCorrente()
            objContainerDB("idBcteFinanceiro").AsString = "M"
            objContainerDB("nrSequencia").AsInteger = 0

            intUG = objContainer.FieldByName("cdUnidadeGestora").AsInteger
            intCC = objContainer.FieldByName("cdContaContabil").AsInteger

            objContainer.MoveNext()

        End While

        ' The last group never meets a following row that changes the keys, so it is flushed here
        ' after the loop.
        If intCC <> 0 Then
            If Not funGravaMovimentoContabilAjuste(objMovimento, intUG, intCC, dblVlSaldo, nrSequencia, nrSequenciaMovto) OrElse Not funGravaMovimentoCC(objContainerDB, nrSequencia, nrSequenciaMovto) Then
                GoTo Erro
            End If
        End If

        ' Reached only when every group was written without an error or a failed write.
        sugCommitTrans()

        GoTo Sair

' Reached through On Error or through the explicit GoTo Erro after a failed write. Control falls
' through into Sair after logging.
Erro:

        If glbInTransacao Then
            sugRollback()
        End If

        subAddErroAjuste(Err.Description)

Sair:

        ' Checks glbInTransacao again because this point is reached both after a commit and after
        ' the error path.
        If glbInTransacao Then
            sugRollback()
        End If

        objContainer = Nothing
        objMovimento = Nothing
        objContainerDB = Nothing

    End Sub

    ''' <summary>
    ''' First pass: copies the query into a local container with four computed fields, deciding
    ''' direction and accounts per row. Second pass: for each row posts a header movement (816), a
    ''' debit leg (464) and a credit leg (465), updates both account balances, and inserts one
    ''' MovimentoCC_TCE record.
    ''' </summary>
    Public Sub AjustaEmpenhoRestosPagoConcelado()

        Dim objContainer As New SULibrary.clsContainer

        Dim objMovimento As New clsMovimento
        Dim objContainerDB As New clsContainerDB

        Dim nrSequencia As Integer
        Dim nrSequenciaMovto As Integer

        On Error GoTo Erro

        objContainerDB.Inicializar("MovimentoCC_TCE", enuBancoFinanceira.BancoExercicio)
        objContainerDB.CamposChave = "nrSequenciaCC_TCE"
        objContainerDB.GeraId = True
        objContainerDB.Servico = enumContainerDBServico.enuInsert

        objContainer.LoadFieldsFromContainer(glfContainer.FieldByName("Consulta").AsObject)

        objContainer.AddField("vlMovimento", enuContainerDataType.NumericType)
        objContainer.AddField("DC", enuContainerDataType.CharType)
        objContainer.AddField("cdContaDebito", enuContainerDataType.IntType)
        objContainer.AddField("cdContaCredito", enuContainerDataType.IntType)

        objContainer.LoadFromContainer(glfContainer.FieldByName("Consulta").AsObject, "", False)

        Do While Not objContainer.EOF
            objContainer.FieldByName("vlMovimento").AsCurrency = VB6Methods.Abs6(objContainer.FieldByName("vlSaldoGeral").AsCurrency)

            ' Example: vlSaldoGeral = -200 gives vlMovimento = 200 and DC = "C". cdContaDestino
            ' becomes the debit account and cdContaContabil the credit account. For +200 the two
            ' accounts swap.
            If objContainer.FieldByName("vlSaldoGeral").AsCurrency > 0 Then
                objContainer.FieldByName("DC").AsString = "D"
                objContainer.FieldByName("cdContaDebito").AsInteger = objContainer.FieldByName("cdContaContabil").AsInteger
                objContainer.FieldByName("cdContaCredito").AsInteger = objContainer.FieldByName("cdContaDestino").AsInteger
            Else
                objContainer.FieldByName("DC").AsString = "C"
                objContainer.FieldByName("cdContaDebito").AsInteger = objContainer.FieldByName("cdContaDestino").AsInteger
                objContainer.FieldByName("cdContaCredito").AsInteger = objContainer.FieldByName("cdContaContabil").AsInteger
            End If

            objContainer.MoveNext()
        Loop

        ' Rewinds after the computing pass. The transaction opens only afterwards, so the first
        ' pass touches no database state.
        objContainer.MoveFirst()

        sugBeginTrans()

        While Not objContainer.EOF

            objMovimento.DescricaoLog = DESCRICAO_ROTINA
            ' Reinitialised per row so no field from the previous row's movements carries over.
            objMovimento.InicializaContainer()
            objMovimento.Data("cdUnidadeGestora").AsInteger = objContainer.FieldByName("cdUnidadeGestora").AsInteger
            objMovimento.Data("nrSequenciaSistema").AsInteger = 0
            objMovimento.Data("vlMovimento").AsCurrency = objContainer.FieldByName("vlMovimento").AsCurrency
            objMovimento.Data("dtMovimento").AsDate = glfDtMovimento
            objMovimento.Data("idBcteFinanceiro").AsString = "M"
            objMovimento.Data("cdUsuario").AsInteger = glbCdUsuario
            objMovimento.Data("cdTipoMovimento").AsInteger = 816
            objMovimento.Data("cdHistoricoSistema").AsInteger = 816
            objMovimento.Data("cdHistoricoPadrao").AsInteger = 816
            objMovimento.Data("idFatoContabil").AsInteger = 137
            objMovimento.Data("nrComplHistorico").AsInteger = funRetornaComplementoHistorico(objContainer.FieldByName("cdUnidadeGestora").AsInteger)

            ' A failed Executar goes to Sair, not Erro, so nothing is logged through
            ' subAddErroAjuste. Sair rolls back the open transaction.
            If Not objMovimento.Executar() Then GoTo Sair

            ' The header movement's number becomes nrSequenciaSistema of both legs, which ties the
            ' debit and credit movements to it.
            nrSequenciaMovto = objMovimento.Data("nrSequencia").AsInteger

            objMovimento.Data("nrSequenciaSistema").AsInteger = nrSequenciaMovto
            ' nrSequencia is reset to 0 before each Executar, as on the header call, and the value
            ' read back afterwards is the number of the movement just written.
            objMovimento.Data("nrSequencia").AsInteger = 0
            objMovimento.Data("cdContaContabil").AsInteger = objContainer.FieldByName("cdContaDebito").AsInteger
            objMovimento.Data("cdContraPartida").AsInteger = objContainer.FieldByName("cdContaCredito").AsInteger
            objMovimento.Data("cdTipoMovimento").AsInteger = 464
            objMovimento.Data("cdHistoricoSistema").AsInteger = 464
            objMovimento.Data("cdHistoricoPadrao").AsInteger = 816

            If Not objMovimento.Executar() Then GoTo Sair

            nrSequencia = objMovimento.Data("nrSequencia").AsInteger

            If Not funAtualizaSaldoContaContabil(True, objMovimento.Data("cdUnidadeGestora").AsInteger, objMovimento.Data("cdContaContabil").AsInteger, objMovimento.Data("vlMovimento").AsCurrency) Then GoTo Sair

            objMovimento.Data("nrSequenciaSistema").AsInteger = nrSequenciaMovto
            objMovimento.Data("nrSequencia").AsInteger = 0
            objMovimento.Data("cdContaContabil").AsInteger = objContainer.FieldByName("cdContaCredito").AsInteger
            objMovimento.Data("cdContraPartida").AsInteger = objContainer.FieldByName("cdContaDebito").AsInteger
            objMovimento.Data("cdTipoMovimento").AsInteger = 465
            objMovimento.Data("cdHistoricoSistema").AsInteger = 465
            objMovimento.Data("cdHistoricoPadrao").AsInteger = 816

            If Not objMovimento.Executar() Then GoTo Sair

            Dim nrSequenciaC As Integer = objMovimento.Data("nrSequencia").AsInteger

            If Not funAtualizaSaldoContaContabil(False, objMovimento.Data("cdUnidadeGestora").AsInteger, objMovimento.Data("cdContaContabil").AsInteger, objMovimento.Data("vlMovimento").AsCurrency) Then GoTo Sair

            ' Clears the movement data so the next row starts from InicializaContainer with an
            ' empty record.
            objMovimento.Data.Data.DeleteAll()

            ' The record starts from the current row's fields; the lines below then override date,
            ' amounts, sequence and status.
            objContainerDB.Data.LoadRecordFromContainer(objContainer)

            objContainerDB("dtMovimento").AsDate = glfDtMovimento
            objContainerDB("vlMovimento").AsCurrency = VB6Methods.Abs6(objContainer.FieldByName("vlSaldo").AsCurrency)
            objContainerDB("vlVencimento").AsCurrency = VB6Methods.Abs6(objContainer.FieldByName("vlSaldoVencimento").AsCurrency)
            objContainerDB("nrSequencia").AsInteger = If(objContainer.FieldByName("DC").AsString = "D", nrSequencia, nrSequenciaC)
            objContainerDB("idTipoValor").AsString = objContainer.FieldByName("DC").AsString
            objContainerDB("cdTipoMovimento").AsInteger = If(objContainer.FieldByName("DC").AsString = "D", 464, 465)
            objContainerDB("idStatus").AsInteger = 0
            objContainerDB("dsStatus").AsString = ""
            objContainerDB("cdUsuario").AsInteger = glbCdUsuario
            objContainerDB("dtAtual").AsDate = fugRetornaDataCorrente()
            objContainerDB("idBcteFinanceiro").AsString = "M"

            If Not objContainerDB.Executar() Then GoTo Sair

            ' Clear empties the staging data after each insert, so every row produces exactly one
            ' new record.
            objContainerDB.Clear()

            objContainer.MoveNext()

        End While

        sugCommitTrans()

        GoTo Sair

Erro:

        If glbInTransacao Then
            sugRollback()
        End If

        subAddErroAjuste(Err.Description)

Sair:

        If glbInTransacao Then
            sugRollback()
        End If

        objContainer = Nothing

        objMovimento = Nothing
        objContainerDB = Nothing
    End Sub

    ''' <summary>
    ''' For each query row, compares four balance fields with their target fields and classifies
    ''' each difference as a surplus (Sobra) or shortage (Falta). It pairs each surplus with a
    ''' shortage of exactly the same amount, staging one transfer per pair in objContainerContas. A
    ''' second pass posts each transfer as header, debit and credit movements plus two
    ''' MovimentoCC_TCE records.
    ''' </summary>
    Public Sub AjustaEmpenhoRestosSaldoAberto()

        Dim objContainer As New SULibrary.clsContainer
        Dim objContainerContas As New SULibrary.clsContainer

        Dim objMovimento As New clsMovimento

        Dim objContainerDB As New clsContainerDB

        Dim intNrSequencia As Integer

        Dim nrSequencia As Integer
        Dim nrSequenciaMovto As Integer

        On Error GoTo Erro

        objContainerDB.Inicializar("MovimentoCC_TCE", enuBancoFinanceira.BancoExercicio)
        objContainerDB.CamposChave = "nrSequenciaCC_TCE"
        objContainerDB.GeraId = True
        objContainerDB.Servico = enumContainerDBServico.enuInsert

        objContainer = glfContainer.FieldByName("Consulta").AsObject

        objContainer.MoveFirst()

        objContainerContas.LoadFieldsFromContainer(objContainer)

        objContainerContas.AddField("vlMovimento", enuContainerDataType.NumericType)
        objContainerContas.AddField("cdContaDebito", enuContainerDataType.IntType)
        objContainerContas.AddField("cdContaCredito", enuContainerDataType.IntType)

        Dim objContainerCalculo As New SULibrary.clsContainer

        objContainerCalculo.AddField("Conta", enuContainerDataType.CharType)
        objContainerCalculo.AddField("Sobra", enuContainerDataType.NumericType)
        objContainerCalculo.AddField("Falta", enuContainerDataType.NumericType)

        Dim pg, p1
        ' Each ";"-separated entry is "account code, balance field, target field". For example,
        ' 6311 compares vlSaldo6311 with vlNaoProcessadoALiquidar.
        pg = VB6Methods.Split6("6311,vlSaldo6311,vlNaoProcessadoALiquidar;6312,vlSaldo6312,vlNaoProcessadoEmLiquidacao;6313,vlSaldo6313,vlNaoProcessadoLiquidadoAPagar;6321,vlSaldo6321,vlProcessadoAPagar", ";", -1, CompareMethod.Binary)

        While Not objContainer.EOF

            ' Cleared per query row, so surpluses and shortages are matched only within the same
            ' row.
            objContainerCalculo.DeleteAll()

            Dim vlResult As Decimal

            For Each pgg In pg
                p1 = VB6Methods.Split6(pgg, ",", -1, CompareMethod.Binary)

                ' Example: vlSaldo6311 = 500 and vlNaoProcessadoALiquidar = 300 give vlResult =
                ' 200, so account 6311 gets Sobra 200 and Falta 0. A result of -200 would give
                ' Sobra 0 and Falta 200.
                vlResult = objContainer.FieldByName(p1(1)).AsCurrency - objContainer.FieldByName(p1(2)).AsCurrency

                objContainerCalculo.Insert()

                objContainerCalculo.FieldByName("Conta").AsString = p1(0)
                objContainerCalculo.FieldByName("Sobra").AsCurrency = If(vlResult > 0, VB6Methods.Abs6(vlResult), 0)
                objContainerCalculo.FieldByName("Falta").AsString = If(vlResult < 0, VB6Methods.Abs6(vlResult), 0)

            Next

            objContainerCalculo.MoveFirst()

            While Not objContainerCalculo.EOF

                ' Example: 6311 has Sobra 200 and 6312 has Falta 200. The transfer debits
                ' glfContasNivel63("6311") and credits glfContasNivel63("6312") for 200. Locate
                ' requires an exact amount match, so a surplus is never split across several
                ' shortages.
                If objContainerCalculo.FieldByName("Sobra").AsCurrency <> 0 Then

                    objContainerContas.Insert()
                    objContainerContas.LoadRecordFromContainer(objContainer)

                    objContainerCalculo.SaveIndex()

                    If objContainerCalculo.Locate("Falta", objContainerCalculo.FieldByName("Sobra").AsCurrency) Then

                        'Achou quem está devendo recebe
                        objContainerContas.FieldByName("cdContaCredito").AsInteger = glfContasNivel63.FieldByName(objContainerCalculo.FieldByName("Conta").AsString).AsInteger
                        objContainerCalculo.FieldByName("Falta").AsCurrency = 0
                    Else
                        ' Without an exact match, the user is warned and the loop moves to the
                        ' next calculation row.
                        supSMsgBox("Não encontrou a falta.", vbExclamation)
                        GoTo Prox
                    End If

                    objContainerCalculo.LoadIndex()

                    'Achou quem está devendo recebe
                    objContainerContas.FieldByName("cdContaDebito").AsInteger = glfContasNivel63.FieldByName(objContainerCalculo.FieldByName("Conta").AsString).AsInteger
                    objContainerContas.FieldByName("vlMovimento").AsCurrency = objContainerCalculo.FieldByName("Sobra").AsCurrency
                    objContainerCalculo.FieldByName("Sobra").AsCurrency = 0

                ElseIf objContainerCalculo.FieldByName("Falta").AsCurrency <> 0 Then

                    ' Mirror of the surplus case: the located surplus account becomes the debit
                    ' account and the current shortage account the credit account. Both branches
                    ' therefore always debit the surplus side.
                    objContainerContas.Insert()
                    objContainerContas.LoadRecordFromContainer(objContainer)

                    objContainerCalculo.SaveIndex()

                    If objContainerCalculo.Locate("Sobra", objContainerCalculo.FieldByName("Falta").AsCurrency) Then
                        'Achou quem está devendo recebe
                        objContainerContas.FieldByName("cdContaDebito").AsInteger = glfContasNivel63.FieldByName(objContainerCalculo.FieldByName("Conta").AsString).AsInteger
                        objContainerCalculo.FieldByName("Sobra").AsCurrency = 0
                    Else
                        supSMsgBox("Não encontrou a sobra.", vbExclamation)
                        GoTo Prox
                    End If

                    objContainerCalculo.LoadIndex()

                    'Achou quem está devendo recebe
                    objContainerContas.FieldByName("cdContaCredito").AsInteger = glfContasNivel63.FieldByName(objContainerCalculo.FieldByName("Conta").AsString).AsInteger
                    objContainerContas.FieldByName("vlMovimento").AsCurrency = objContainerCalculo.FieldByName("Falta").AsCurrency
                    objContainerCalculo.FieldByName("Falta").AsCurrency = 0

                End If

Prox:
                objContainerCalculo.MoveNext()
            End While

            objContainer.MoveNext()
        End While

        ' Rewinds the staged transfers. The transaction opens only after all pairing is done, so
        ' the pairing pass writes nothing.
        objContainerContas.MoveFirst()

        sugBeginTrans()

        While Not objContainerContas.EOF

            objMovimento.DescricaoLog = DESCRICAO_ROTINA
            objMovimento.InicializaContainer()
            objMovimento.Data("cdUnidadeGestora").AsInteger = objContainerContas.FieldByName("cdUnidadeGestora").AsInteger
            objMovimento.Data("nrSequenciaSistema").AsInteger = 0
            objMovimento.Data("vlMovimento").AsCurrency = objContainerContas.FieldByName("vlMovimento").AsCurrency
            objMovimento.Data("dtMovimento").AsDate = glfDtMovimento
            objMovimento.Data("idBcteFinanceiro").AsString = "M"
            objMovimento.Data("cdUsuario").AsInteger = glbCdUsuario
            objMovimento.Data("cdTipoMovimento").AsInteger = 816
            objMovimento.Data("cdHistoricoSistema").AsInteger = 816
            objMovimento.Data("cdHistoricoPadrao").AsInteger = 816
            objMovimento.Data("idFatoContabil").AsInteger = 137
            objMovimento.Data("nrComplHistorico").AsInteger = funRetornaComplementoHistorico(objContainerContas.FieldByName("cdUnidadeGestora").AsInteger)

            If Not objMovimento.Executar() Then GoTo Sair

            ' Here intNrSequencia holds the header number, nrSequencia the debit leg and
            ' nrSequenciaMovto the credit leg.
            intNrSequencia = objMovimento.Data("nrSequencia").AsInteger

            objMovimento.Data("nrSequenciaSistema").AsInteger = intNrSequencia
            objMovimento.Data("nrSequencia").AsInteger = 0
            objMovimento.Data("cdContaContabil").AsInteger = objContainerContas.FieldByName("cdContaDebito").AsInteger
            objMovimento.Data("cdContraPartida").AsInteger = objContainerContas.FieldByName("cdContaCredito").AsInteger
            objMovimento.Data("cdTipoMovimento").AsInteger = 464
            objMovimento.Data("cdHistoricoSistema").AsInteger = 464
            objMovimento.Data("cdHistoricoPadrao").AsInteger = 816

            If Not objMovimento.Executar() Then GoTo Sair

            nrSequencia = objMovimento.Data("nrSequencia").AsInteger

            If Not funAtualizaSaldoContaContabil(True, objMovimento.Data("cdUnidadeGestora").AsInteger, objMovimento.Data("cdContaContabil").AsInteger, objMovimento.Data("vlMovimento").AsCurrency) Then GoTo Sair

            objMovimento.Data("nrSequenciaSistema").AsInteger = intNrSequencia
            objMovimento.Data("nrSequencia").AsInteger = 0
            objMovimento.Data("cdContaContabil").AsInteger = objContainerContas.FieldByName("cdContaCredito").AsInteger
            objMovimento.Data("cdContraPartida").AsInteger = objContainerContas.FieldByName("cdContaDebito").AsInteger
            objMovimento.Data("cdTipoMovimento").AsInteger = 465
            objMovimento.Data("cdHistoricoSistema").AsInteger = 465
            objMovimento.Data("cdHistoricoPadrao").AsInteger = 816

            If Not objMovimento.Executar() Then GoTo Sair

            nrSequenciaMovto = objMovimento.Data("nrSequencia").AsInteger

            If Not funAtualizaSaldoContaContabil(False, objMovimento.Data("cdUnidadeGestora").AsInteger, objMovimento.Data("cdContaContabil").AsInteger, objMovimento.Data("vlMovimento").AsCurrency) Then GoTo Sair

            objMovimento.Data.Data.DeleteAll()

            glbSQL = ""
            glbSQL = glbSQL & "SELECT TOP 1 * "
            glbSQL = glbSQL & "  FROM MovimentoCC_TCE "
            glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & objContainerContas.FieldByName("cdUnidadeGestora").AsInteger
            glbSQL = glbSQL & "   AND dtAnoEmissao = " & objContainerContas.FieldByName("dtAnoEmissao").AsInteger
            glbSQL = glbSQL & "   AND nrEmpenho = " & objContainerContas.FieldByName("nrEmpenho").SQLString
            glbSQL = glbSQL & "   AND cdContaContabil = :Conta"
            glbSQL = glbSQL & "   AND cdTipoMovimento IN (460,461,462,463,464,465) "

            objContainerDB.Data.LoadFromSQL(Replace(glbSQL, ":Conta", objContainerContas.FieldByName("cdContaDebito").AsInteger), glbDatabaseMvtoODBC, 0, False)

            objContainerDB("dtMovimento").AsDate = glfDtMovimento
            objContainerDB("vlMovimento").AsCurrency = objContainerContas.FieldByName("vlMovimento").AsCurrency
            ' vlVencimento is filled only when the template record's cdContaCorrenteTCE is 14;
            ' otherwise it is 0.
            objContainerDB("vlVencimento").AsCurrency = If(objContainerDB("cdContaCorrenteTCE").AsInteger = 14, objContainerContas.FieldByName("vlMovimento").AsCurrency, 0)
            objContainerDB("nrSequencia").AsInteger = nrSequencia
            objContainerDB("idTipoValor").AsString = "D"
            objContainerDB("cdTipoMovimento").AsInteger = 464
            objContainerDB("idStatus").AsInteger = 0
            objContainerDB("dsStatus").AsString = ""
            objContainerDB("cdUsuario").AsInteger = glbCdUsuario
            objContainerDB("dtAtual").AsDate = fugRetornaDataCorrente()
            objContainerDB("idBcteFinanceiro").AsString = "M"

            If Not objContainerDB.Executar() Then GoTo Sair

            ' Reads the credit account's cdContaCorrenteTCE into objContainer, which the first
            ' loop no longer uses.
            objContainer.LoadFromSQL("SELECT cdContaCorrenteTCE FROM QueryContaContabilCCR WHERE cdContaContabil = " & objContainerContas.FieldByName("cdContaCredito").AsInteger, glbDatabaseMvtoODBC, 0, False)

            If objContainerDB("cdContaCorrenteTCE").AsInteger <> objContainer.FieldByName("cdContaCorrenteTCE").AsInteger Then
                objContainerDB.Data.LoadFromSQL(Replace(glbSQL, ":Conta", objContainerContas.FieldByName("cdContaCredito").AsInteger), glbDatabaseMvtoODBC, 0, False)
            End If

            objContainerDB("cdContaContabil").AsInteger = objContainerContas.FieldByName("cdContaCredito").AsInteger
            objContainerDB("dtMovimento").AsDate = glfDtMovimento
            objContainerDB("vlMovimento").AsCurrency = objContainerContas.FieldByName("vlMovimento").AsCurrency
            objContainerDB("vlVencimento").AsCurrency = If(objContainer.FieldByName("cdContaCorrenteTCE").AsInteger = 14, objContainerContas.FieldByName("vlMovimento").AsCurrency, 0)
            objContainerDB("nrSequencia").AsInteger = nrSequenciaMovto
            objContainerDB("idTipoValor").AsString = "C"
            objContainerDB("cdTipoMovimento").AsInteger = 465
            objContainerDB("idStatus").AsInteger = 0
            objContainerDB("dsStatus").AsString = ""
            objContainerDB("cdUsuario").AsInteger = glbCdUsuario
            objContainerDB("dtAtual").AsDate = fugRetornaDataCorrente()
            objContainerDB("idBcteFinanceiro").AsString = "M"

            If Not objContainerDB.Executar() Then GoTo Sair

            ' Clears the staging data before the next transfer's template is loaded.
            objContainerDB.Clear()

            objContainerContas.MoveNext()

        End While

        sugCommitTrans()

        GoTo Sair

Erro:

        If glbInTransacao Then
            sugRollback()
        End If

        subAddErroAjuste(Err.Description)

Sair:

        If glbInTransacao Then
            sugRollback()
        End If

        objContainerContas = Nothing

        objMovimento = Nothing
        objContainerDB = Nothing
    End Sub

End Class
