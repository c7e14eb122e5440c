' Builds report SQL over the Proposta, PropostaPregao, PEDIDO_EMPENHO and InstrumentoContratual
' tables and passes each finished statement to supCreateRecordsetMatrizSnapshot. Every public
' Imprime* method first checks supUtilizaQuery with a fixed number and returns quietly when it
' gives False. It then reads flags from the database or from its own parameters to choose one of
' several private MontaSQL* or CriaMatriz* builders, which append a complete SELECT to a
' StringBuilder the caller created. Builders for the same report largely share column aliases,
' filling with literal placeholders the columns a branch has no source for. The supplier-total
' queries share funRetornaCamposFornecedor and funRetornaCamposFornecedorGroupBy, whose column
' lists must stay in step.
Imports [AS].Comum
Imports SULibrary.modSUFDLIB
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL


''' <summary>
''' Declares no fields, so no state carries over between calls: every method works only from its
''' arguments and the rows it reads, and several print calls on one instance do not affect one
''' another.
''' </summary>
Public Class clsProposta


    ''' <summary>
    ''' Prints the winning proposal items of one process, for every supplier when parCdFornecedor is
    ''' 0 or for that supplier only otherwise. funVerificaProcessoUtilizaDescontoSobreTabela picks
    ''' between the percentage-over-table builder and the ordinary builder. The concession lookup is
    ''' made only on the ordinary path, because only that builder changes its joins for concessions.
    ''' </summary>
    Public Sub ImprimeProposta(pardtAnoProcesso As Short, parNrProcesso As Integer, _
                               parcdTipoProcesso As Short, parCdFornecedor As Integer)

        ' Starts empty. The chosen builder only appends to it, so the builder receives it already
        ' empty and the text that reaches supCreateRecordsetMatrizSnapshot is exactly what that
        ' builder wrote.
        Dim locSql As New Text.StringBuilder
        Dim locObjProcessoLicitatorio As New clsProcessoLicitatorioReduzido(pardtAnoProcesso, parNrProcesso)
        Dim locEhConcessao As Boolean

        ' When supUtilizaQuery(44) returns False, the method ends here, before any database read
        ' or SQL building.
        If Not supUtilizaQuery(44) Then Exit Sub

        ' The check takes year, number and type. A True result skips the concession lookup and
        ' goes straight to the table builder in the Else branch.
        If Not funVerificaProcessoUtilizaDescontoSobreTabela(pardtAnoProcesso, parNrProcesso, parcdTipoProcesso) Then

            ' Any exception while reading the concession flag ends the method silently. No message
            ' is shown and no snapshot is created, so the caller cannot tell a failed read from a
            ' gated-off query.
            Try
                locEhConcessao = VerificaEhConcessao(pardtAnoProcesso, parNrProcesso)
            Catch ex As Exception
                Exit Sub
            End Try

            ' The six-argument overload is the process-level builder. The four-argument overload
            ' of the same name is the empenho builder, and the compiler chooses between them by
            ' argument count alone.
            MontaSQLProcessoNAOUtilizaDescontoSobreTabela(pardtAnoProcesso, parNrProcesso, parcdTipoProcesso, parCdFornecedor, locSql, locEhConcessao)
        Else

            ' The table builder takes no concession flag. Its joins go through
            ' TABELA_PRECO_PROCESSO whatever the process kind.
            MontaSQLProcessoUtilizaDescontoSobreTabela(pardtAnoProcesso, parNrProcesso, parcdTipoProcesso, parCdFornecedor, locSql)

        End If

        ' The success value goes into a local and is not checked here, so a failed snapshot
        ' creation does not change the method's flow.
        Dim locSucesso = supCreateRecordsetMatrizSnapshot(locSql.ToString)

    End Sub

    ''' <summary>
    ''' Returns True only when the process row holds a non-zero idConcessao. The row is matched by
    ''' year and number without cdTipoProcesso, and only the first returned row is read. An
    ''' exception from the query is not caught here and reaches ImprimeProposta, which then stops.
    ''' </summary>
    Private Shared Function VerificaEhConcessao(pardtAnoProcesso As Short,
                                                parNrProcesso As Integer) As Boolean

        ' Sets the default result first, so a process with no matching row counts as not a
        ' concession.
        VerificaEhConcessao = False

        Dim Rst As VBLibrary.DAORecordset

        ' COALESCE turns a NULL idConcessao into 0, so the comparison below never sees NULL. For
        ' example, NULL gives 0, which gives False, and 7 gives True.
        Global.AS.Comum.clsSQL.Consulta("select coalesce(idConcessao, 0) as idConcessao" & _
                       " from ProcessoLicitatorio" & _
                       " where dtAnoProcesso = " & pardtAnoProcesso & _
                       "   and nrProcesso = " & parNrProcesso, Rst)

        ' EOF is True when the query returned no rows. In that case the default False stays.
        If Not Rst.EOF Then
            VerificaEhConcessao = Rst("idConcessao").Value <> 0
        End If

        ' The recordset is closed after the single read. Close is reached only when Consulta and
        ' the read did not throw.
        Rst.Close()

    End Function

    ''' <summary>
    ''' Prints the winning items of a pregão-style process. inLancePorLote and inMaiorDescontoTabela
    ''' are read from the process row; the second picks the builder, and the first is passed on to
    ''' switch the price source from PropostaPregao to ClassificacaoProposta.
    ''' </summary>
    Public Sub ImprimePropostaPregao(pardtAnoProcesso As Short,
                                     parNrProcesso As Integer,
                                     parcdTipoProcesso As Short,
                                     parCdFornecedor As Integer)

        Dim Rst As VBLibrary.DAORecordset
        Dim locSql As New Text.StringBuilder
        Dim locObjProcessoLicitatorio As New clsProcessoLicitatorioReduzido(pardtAnoProcesso, parNrProcesso)
        Dim locLancePorLote As Boolean
        Dim locUtilizaMaiorDescontoTabela As Boolean

        If Not supUtilizaQuery(44) Then Exit Sub

        ' Both flags default to False, so a missing process row leads to the ordinary builder with
        ' per-item prices.
        locLancePorLote = False
        locUtilizaMaiorDescontoTabela = False

        ' A failed process read ends the method silently, as in ImprimeProposta. Rst stays unread
        ' and unclosed on that path.
        Try
            CarregaSnpProcesso(pardtAnoProcesso, parNrProcesso, parcdTipoProcesso, Rst)
        Catch ex As Exception
            Exit Sub
        End Try

        If Not Rst.EOF Then
            ' Only the exact stored value -1, which VB's True converts to, counts as lot bidding.
            ' For example, -1 gives True, while 0 and 1 both give False.
            locLancePorLote = Rst("inLancePorLote").Value = -1
            ' The field value is converted implicitly to Boolean, so any non-zero stored value
            ' selects the table builder. This is a looser test than the exact -1 comparison one
            ' line above.
            locUtilizaMaiorDescontoTabela = Rst("inMaiordescontoTabela").Value
        End If

        ' Closed before SQL building starts, so the recordset is not held open while the snapshot
        ' query runs.
        Rst.Close()

        ' Both builders receive the same lot flag. Each uses it to add the ClassificacaoProposta
        ' join and to take its price columns from that table.
        If Not locUtilizaMaiorDescontoTabela Then
            MontaSQLPregaoNAOUtilizaoMaiorDescontoTabela(pardtAnoProcesso,
                                                         parNrProcesso,
                                                         parcdTipoProcesso,
                                                         parCdFornecedor,
                                                         locLancePorLote,
                                                         locSql)
        Else
            MontaSQLPregaoUtilizaoMaiorDescontoTabela(pardtAnoProcesso,
                                                               parNrProcesso,
                                                               parcdTipoProcesso,
                                                               parCdFornecedor,
                                                               locLancePorLote,
                                                               locSql)
        End If
        ' The built SQL goes to supCreateRecordsetMatrizSnapshot with no second argument. The
        ' Boolean result is discarded.
        Call supCreateRecordsetMatrizSnapshot(locSql.ToString)

    End Sub

    ''' <summary>
    ''' Fills the caller's ByRef recordset with the two flag columns for one process, filtered by
    ''' year, type and number. Closing it is the caller's job. Any exception from Consulta passes up
    ''' unchanged.
    ''' </summary>
    Private Shared Sub CarregaSnpProcesso(pardtAnoProcesso As Short,
                                          parNrProcesso As Integer,
                                       parcdTipoProcesso As Short,
                                       ByRef snpProcesso As VBLibrary.DAORecordset)

        ' Unlike VerificaEhConcessao, this query also filters on cdTipoProcesso, so two processes
        ' that share year and number but differ in type are told apart.
        Global.AS.Comum.clsSQL.Consulta("SELECT inLancePorLote, inMaiorDescontoTabela" & _
                       "  FROM PROCESSOLICITATORIO" & _
                       " WHERE dtAnoProcesso = " & pardtAnoProcesso & _
                       "   AND cdTipoProcesso = " & parcdTipoProcesso & _
                       "   AND nrProcesso = " & parNrProcesso, snpProcesso)

    End Sub

    ''' <summary>
    ''' Prints the items of a registro-de-preço empenho request. The process keys decide only which
    ''' builder runs; the empenho year, number and despesa code filter the rows. The whole body sits
    ''' in Try, so errors reach the user as a message instead of passing to the caller.
    ''' </summary>
    Public Sub ImprimePropostaEmpenhoRP(pardtAnoProcesso As Short,
                                        parNrProcesso As Integer,
                                        parcdTipoProcesso As Short,
                                        parDtAnoEmpenho As Short,
                                        parnrEmpenho As Integer,
                                        parcdDespesa As Integer)

        Dim locSql As New Text.StringBuilder
        Dim locObjProcessoLicitatorio As New clsProcessoLicitatorioReduzido(pardtAnoProcesso, parNrProcesso)


        ' Any exception from the gate, the builders or the snapshot lands in the Catch below. The
        ' method therefore always returns normally.
        Try

            ' The gate check sits inside the Try here, so an exception thrown by supUtilizaQuery
            ' is also reported to the user.
            If Not supUtilizaQuery(44) Then
                Exit Sub
            End If

            ' Process keys and empenho keys go together into one helper, which runs the table
            ' check on the process and then builds on the empenho.
            MontaSQLPropostaEmpenhoRP(pardtAnoProcesso,
                                      parNrProcesso,
                                      parcdTipoProcesso,
                                      parDtAnoEmpenho,
                                      parnrEmpenho,
                                      parcdDespesa,
                                      locSql)

            ' The Boolean result of the snapshot helper is not checked.
            CriaMatrizSnapshotPropostaEmpenhoRP(locSql)

        Catch ex As Exception

            ' Inside a VB Catch block, Err holds the caught exception. Its translated text goes to
            ' supSMsgBox with the vbCritical style.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Uses the process keys only to ask whether the process prices by table discount. It then
    ''' calls the four-argument overloads, whose SQL filters on the empenho year, number and despesa
    ''' code and never on the process keys.
    ''' </summary>
    Private Shared Sub MontaSQLPropostaEmpenhoRP(pardtAnoProcesso As Short,
                                                 parNrProcesso As Integer,
                                                 parcdTipoProcesso As Short,
                                                 parDtAnoEmpenho As Short,
                                                 parnrEmpenho As Integer,
                                                 parcdDespesa As Integer,
                                                 ByVal locSql As Text.StringBuilder)

        ' Year, number and type are passed here, the same trio ImprimeProposta uses for the same
        ' decision.
        If Not funVerificaProcessoUtilizaDescontoSobreTabela(pardtAnoProcesso,
                                                                 parNrProcesso,
                                                                 parcdTipoProcesso) Then

            ' Resolves to the four-argument overload at
            ' MontaSQLProcessoNAOUtilizaDescontoSobreTabela(parDtAnoEmpenho, …), which reads
            ' PEDIDO_EMPENHO_ITEM and INSCON_ITEM. The process-level overload is not used here.
            MontaSQLProcessoNAOUtilizaDescontoSobreTabela(parDtAnoEmpenho,
                                                                  parnrEmpenho,
                                                                  parcdDespesa,
                                                                  locSql)
        Else

            ' Resolves to the four-argument overload that reads PEDIDO_EMPENHO_TABELA and the
            ' TABELA_PRECO tables.
            MontaSQLProcessoUtilizaDescontoSobreTabela(parDtAnoEmpenho,
                                                               parnrEmpenho,
                                                               parcdDespesa,
                                                               locSql)

        End If

    End Sub

    ''' <summary>
    ''' Thin wrapper that turns the builder text into a string and returns the snapshot call's
    ''' result.
    ''' </summary>
    Private Shared Function CriaMatrizSnapshotPropostaEmpenhoRP(locSql As Text.StringBuilder) As Boolean
        CriaMatrizSnapshotPropostaEmpenhoRP = supCreateRecordsetMatrizSnapshot(locSql.ToString)
    End Function

    ''' <summary>
    ''' Prints the items of a non-registro empenho request. parExtraOrcamentario alone picks the
    ''' builder. Fonte and aplicação are used only on the regular path, and UG and conta only on the
    ''' extra-budget path. There is no Try, so query errors pass to the caller.
    ''' </summary>
    Public Sub ImprimePropostaEmpenho(parExtraOrcamentario As Boolean,
                                      parDtAnoEmpenho As Short,
                                      parnrEmpenho As Integer,
                                      parcdDespesa As Integer,
                                      parcdFonteRecurso As Integer,
                                      parcdAplicacao As Integer,
                                      parcdUnidadeGestora As Integer,
                                      parcdConta As Integer,
                                      parDtAnoProcesso As Short,
                                      parNrProcesso As Integer)

        Dim locSql As New Text.StringBuilder
        Dim locObjProcessoLicitatorio As New clsProcessoLicitatorioReduzido(parDtAnoProcesso, parNrProcesso)

        ' When the gate is off, nothing is built and the snapshot is not created.
        If Not supUtilizaQuery(44) Then
            Exit Sub
        End If

        ' All eight filter values are forwarded. MontaSQLEmpenho passes on only the ones the
        ' chosen branch filters on.
        MontaSQLEmpenho(parExtraOrcamentario,
                        parDtAnoEmpenho,
                        parnrEmpenho,
                        parcdDespesa,
                        parcdFonteRecurso,
                        parcdAplicacao,
                        parcdUnidadeGestora,
                        parcdConta,
                        locSql)

        ' This is the only snapshot call in the class that passes a second argument.
        CriaMatrizSnapShotEmpenho(locSql)

    End Sub

    ''' <summary>
    ''' Passes 512 as the second argument to supCreateRecordsetMatrizSnapshot. Every other call here
    ''' passes only the SQL text.
    ''' </summary>
    Private Shared Function CriaMatrizSnapShotEmpenho(locSql As Text.StringBuilder) As Boolean
        CriaMatrizSnapShotEmpenho = supCreateRecordsetMatrizSnapshot(locSql.ToString, 512)
    End Function

    ''' <summary>
    ''' Dispatches on parExtraOrcamentario. The regular branch filters by despesa, fonte and
    ''' aplicação; the extra-budget branch filters by UG and conta. Both append into the same
    ''' caller-owned StringBuilder.
    ''' </summary>
    Private Shared Sub MontaSQLEmpenho(parExtraOrcamentario As Boolean,
                                       parDtAnoEmpenho As Short,
                                       parnrEmpenho As Integer,
                                       parcdDespesa As Integer,
                                       parcdFonteRecurso As Integer,
                                       parcdAplicacao As Integer,
                                       parcdUnidadeGestora As Integer,
                                       parcdConta As Integer,
                                       ByVal locSql As Text.StringBuilder)

        ' False leads to the DESPESA/FONTERECURSO/CODIGOAPLICACAO query, and True leads to the
        ' ItemContaExtra query.
        If Not parExtraOrcamentario Then

            MontaSQLEmpenhoNaoEhExtraOrcamentario(parDtAnoEmpenho,
                                                  parnrEmpenho,
                                                  parcdDespesa,
                                                  parcdFonteRecurso,
                                                  parcdAplicacao,
                                                  locSql)

        Else

            MontaSQLEmpenhoExtraOrcamentario(parDtAnoEmpenho,
                                             parnrEmpenho,
                                             parcdUnidadeGestora,
                                             parcdConta,
                                             locSql)

        End If

    End Sub

    ''' <summary>
    ''' Prints the items of one contractual instrument. The caller supplies the table-discount flag;
    ''' unlike ImprimePropostaPregao, nothing is read from the database to decide.
    ''' parcdUnidadeGestora is a string: empty means no UG filter, and any other value must convert
    ''' with CLng.
    ''' </summary>
    Public Sub ImprimePropostaInstrumentoContratual(parinMaiorDescontoTabela As Boolean,
                                                    partpInstrumentoContratual As Short,
                                                    pardtAnoContrato As Short,
                                                    parnrContrato As Integer,
                                                    parcdUnidadeGestora As String,
                                                    parDtAnoProcesso As Short,
                                                    parNrProcesso As Integer)

        Dim locSql As New Text.StringBuilder
        Dim locObjProcessoLicitatorio As New clsProcessoLicitatorioReduzido(parDtAnoProcesso, parNrProcesso)


        ' When the gate is off, the method returns before building anything.
        If Not supUtilizaQuery(44) Then
            Exit Sub
        End If

        ' The process year and number do not reach the SQL. Only the instrument type, year, number
        ' and UG filter the rows.
        MontaSQLPropostaInstrumentoContratual(parinMaiorDescontoTabela,
                                              partpInstrumentoContratual,
                                              pardtAnoContrato,
                                              parnrContrato,
                                              parcdUnidadeGestora,
                                              locSql)

        ' No Try surrounds this call or the builders. A non-numeric UG string therefore throws out
        ' of this method when CLng runs inside the builder.
        CriaMatrisSnapshotPropostaInstrumentoContratual(locSql)


    End Sub

    ''' <summary>
    ''' Returns whatever supCreateRecordsetMatrizSnapshot returns for the built text.
    ''' </summary>
    Private Shared Function CriaMatrisSnapshotPropostaInstrumentoContratual(locSql As Text.StringBuilder) As Boolean

        CriaMatrisSnapshotPropostaInstrumentoContratual = supCreateRecordsetMatrizSnapshot(locSql.ToString)

    End Function

    ''' <summary>
    ''' Dispatches on the caller's flag. The table branch joins TABELA_PRECO and
    ''' PEDIDO_EMPENHO_TABELA; the other joins INSCON_Item.
    ''' </summary>
    Private Shared Sub MontaSQLPropostaInstrumentoContratual(parinMaiorDescontoTabela As Boolean,
                                                             partpInstrumentoContratual As Short,
                                                             pardtAnoContrato As Short,
                                                             parnrContrato As Integer,
                                                             parcdUnidadeGestora As String,
                                                             ByVal locSql As Text.StringBuilder)

        If Not parinMaiorDescontoTabela Then

            MontaSQLPropostaInstContratualNAOMaiorDescontoTabela(partpInstrumentoContratual,
                                                                 pardtAnoContrato,
                                                                 parnrContrato,
                                                                 parcdUnidadeGestora,
                                                                 locSql)

        Else

            MontaSQLPropostaInstContratualMaiorDescontoTabela(partpInstrumentoContratual,
                                                              pardtAnoContrato,
                                                              parnrContrato,
                                                              parcdUnidadeGestora,
                                                              locSql)

        End If

    End Sub

    ''' <summary>
    ''' Prints per-supplier totals for one process, for all winning suppliers when parCdFornecedor
    ''' keeps its default 0. The process object's type and modality codes decide whether the
    ''' credenciamento query runs instead of the Proposta-based one.
    ''' </summary>
    Public Sub ImprimeValoresTotaisFornecedor(pardtAnoProcesso As Short,
                                              parcdTipoProcesso As Short,
                                              parNrProcesso As Integer,
                                              Optional parCdFornecedor As Integer = 0)

        Dim locSql As New Text.StringBuilder
        ' This object is read below. Its CodigoTipoProcesso and CodigoTipoModalidade come from the
        ' process found by year and number.
        Dim objProcesso = New clsProcessoLicitatorioReduzido(pardtAnoProcesso, parNrProcesso)

        If Not supUtilizaQuery(71) Then
            Exit Sub
        End If

        ' The decision uses the loaded object's type code, not the caller's parcdTipoProcesso. If
        ' the two differ, the object's value wins.
        If clsTipoProcessoService.IsChamamentoPublicoCredenciamento(objProcesso.CodigoTipoProcesso, objProcesso.CodigoTipoModalidade) Then
            ' parcdTipoProcesso is not passed. The credenciamento builder writes its own fixed
            ' type literal into the WHERE clause.
            MontaSQLValoresTotaisFornecedorChamamentoPublicoCredenciamento(pardtAnoProcesso, parNrProcesso, parCdFornecedor, locSql)
        Else
            MontaSQLValoresTotaisFornecedor(pardtAnoProcesso, parcdTipoProcesso, parNrProcesso, parCdFornecedor, locSql)
        End If

        ' The snapshot is created from whichever builder ran, and its result is discarded.
        CriaMatrizSnapshotValoresTotaisFornecedor(locSql)

    End Sub

    ''' <summary>
    ''' Thin wrapper: converts the builder text to a string and returns the snapshot call's result.
    ''' </summary>
    Private Shared Function CriaMatrizSnapshotValoresTotaisFornecedor(ByVal locSQL As Text.StringBuilder) As Boolean
        CriaMatrizSnapshotValoresTotaisFornecedor = supCreateRecordsetMatrizSnapshot(locSQL.ToString)
    End Function

    ''' <summary>
    ''' Sums item quantity times unit price for one instrument and groups the sums by supplier
    ''' columns. The optional UG uses -1 to mean no filter, which differs from the empty-string rule
    ''' of the proposal-by-instrument builders and the 0 rule for suppliers.
    ''' </summary>
    Public Sub ImprimeValoresTotaisFornecedorInstrumentoContratual(partpInstrumentoContratual As Short,
                                                                   pardtAnoInstrumentoContratual As Short, _
                                                                   parnrInstrumentoContratual As Integer, _
                                                                   parDtAnoProcesso As Short, _
                                                                   parNrProcesso As Integer, _
                                                                   Optional parcdUnidadeGestora As Integer = -1)


        Dim locObjProcessoLicitatorio As New clsProcessoLicitatorioReduzido(parDtAnoProcesso, parNrProcesso)

        If Not supUtilizaQuery(71) Then
            Exit Sub
        End If

        ' Starts as Nothing. VB string concatenation treats Nothing as an empty string, so the
        ' first += yields just the SELECT text.
        Dim sql As String = Nothing

        ' The trailing comma continues the select list into the next aggregate. The line after it
        ' has no trailing comma because funRetornaCamposFornecedor begins its own text with a
        ' comma.
        sql += String.Format("SELECT SUM({0}) AS valorestotaisfornecedor, ", clsSQL.CastAsDecMultiplyRound("IIC.qtitem", "IIC.VALOR_UNITARIO", 2))
        sql += String.Format("       SUM({0}) AS valorestotaisfornecedor4 ", clsSQL.CastAsDecMultiplyRound("IIC.qtitem", "IIC.VALOR_UNITARIO", 4))
        ' Must come right after the last aggregate and before FROM, since its leading ",
        ' F.nmFornecedor" relies on that position.
        sql &= funRetornaCamposFornecedor()
        sql += "  FROM InstrumentoContratual IC"
        ' The join matches all four keys including cdUnidadeGestora, so items are never summed
        ' across UGs even when no UG filter is added.
        sql += " INNER JOIN ItemInstrumentoContratual IIC"
        sql += "    ON IIC.tpInstrumentoContratual = IC.tpInstrumentoContratual"
        sql += "   AND IIC.dtAnoInstrumentoContratual = IC.dtAnoInstrumentoContratual"
        sql += "   AND IIC.nrInstrumentoContratual = IC.nrInstrumentoContratual"
        sql += "   AND IIC.cdUnidadeGestora = IC.cdUnidadeGestora"
        sql += " INNER JOIN Fornecedor F"
        sql += "    ON F.cdFornecedor = IC.cdFornecedor"
        ' Values are concatenated as numbers. They are typed Short and Integer, so only digits and
        ' a sign can reach the SQL.
        sql += " WHERE IC.tpInstrumentoContratual = " & partpInstrumentoContratual
        sql += "   AND IC.dtAnoInstrumentoContratual = " & pardtAnoInstrumentoContratual
        sql += "   AND IC.nrInstrumentoContratual = " & parnrInstrumentoContratual

        ' -1 is the only value that skips the UG condition; 0 or any other number becomes an
        ' equality filter.
        If parcdUnidadeGestora <> -1 Then
            sql += " AND IC.cdUnidadeGestora = " & parcdUnidadeGestora
        End If

        ' Every supplier column the select list uses outside SUM must appear here. The two helper
        ' functions keep those lists aligned.
        sql &= " GROUP BY " & funRetornaCamposFornecedorGroupBy()

        ' The result is stored but not acted on.
        Dim locSucesso = supCreateRecordsetMatrizSnapshot(sql)

    End Sub

    ''' <summary>
    ''' Prints supplier totals for one empenho request. The choice is three-way: a registro-de-preço
    ''' request goes to the PEDIDO_EMPENHO_TABELA/ITEM query filtered only by empenho year and
    ''' number; otherwise parExtraOrcamentario picks the extra-budget or regular query. Errors are
    ''' reported through supSMsgBox instead of thrown.
    ''' </summary>
    Public Sub ImprimeValoresTotaisFornecedorPedidoEmpenho(parEhRegistroPreco As Boolean,
                                                                    parExtraOrcamentario As Boolean,
                                                                    parinMaiorDescontoTabela As Boolean,
                                                                    parDtAnoEmpenho As Short,
                                                                    parnrEmpenho As Integer,
                                                                    parcdDespesa As Integer,
                                                                    parcdFonteRecurso As Integer,
                                                                    parcdAplicacao As Integer,
                                                                    parCdFornecedor As Integer,
                                                                    parcdUG As Integer,
                                                                    parcdConta As Integer,
                                                                    pardtAnoProcesso As Short,
                                                                    parcdTipoProcesso As Short,
                                                                    parNrProcesso As Integer)

        ' Starts empty. The chosen helper both appends the SQL and runs the snapshot, so nothing
        ' further is done with it here.
        Dim locSql As New Text.StringBuilder(String.Empty)
        Dim locObjProcessoLicitatorio As New clsProcessoLicitatorioReduzido(pardtAnoProcesso, parNrProcesso)


        Try

            ' This report's gate uses 71, the same number as the other supplier-total methods.
            If Not supUtilizaQuery(71) Then
                Exit Sub
            End If

            ' The registro-de-preço test comes first, so parExtraOrcamentario is ignored when
            ' parEhRegistroPreco is True.
            If Not parEhRegistroPreco Then

                If Not parExtraOrcamentario Then

                    ' The helper builds and runs the query. A False result returns at once, and
                    ' with no later statements this gives the same outcome as continuing.
                    If Not CriaMatrisSnapshotTotaisFornecedorPENaoRPNaoExtraOrcamentario(parDtAnoEmpenho,
                                                           parnrEmpenho,
                                                           parCdFornecedor,
                                                           locSql) Then
                        Exit Sub
                    End If

                Else

                    ' parcdUG and parcdConta reach only this branch. They restrict the sums to
                    ' items registered in ItemContaExtra for that UG and conta.
                    If Not CriaMatrizSnapshotTotaisFornecedorPENaoRPEhExtraOrcamentario(parDtAnoEmpenho,
                                                                 parnrEmpenho,
                                                                 parCdFornecedor,
                                                                 parcdUG,
                                                                 parcdConta,
                                                                 locSql) Then
                        Exit Sub
                    End If

                End If

            Else

                ' The registro-de-preço branch does not pass the supplier, UG or conta. Its sums
                ' therefore cover every supplier of the empenho, one row per supplier.
                CriaMatrizSnapshotTotaisFornecedorPERegistroPreco(parinMaiorDescontoTabela,
                                                                  parDtAnoEmpenho,
                                                                  parnrEmpenho,
                                                                  locSql)

            End If

        Catch ex As Exception

            ' The message holds the translated Err text and uses the vbCritical style. The method
            ' then returns normally.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Shared, so it cannot call the instance helpers funRetornaCamposFornecedor and
    ''' funRetornaCamposFornecedorGroupBy. It writes the same supplier columns inline instead, and
    ''' any change to those helpers has to be copied here by hand.
    ''' </summary>
    Private Shared Function CriaMatrizSnapshotTotaisFornecedorPERegistroPreco(parinMaiorDescontoTabela As Boolean,
                                                                    parDtAnoEmpenho As Short,
                                                                    parnrEmpenho As Integer,
                                                                    ByVal locSQL As Text.StringBuilder) As Boolean

        ' The first aggregate ends with a comma because the inline supplier list below starts with
        ' F.nmFornecedor, with no leading comma.
        locSQL.AppendLine(String.Format("SELECT SUM({0}) as VALORESTOTAISFORNECEDOR,", clsSQL.CastAsDecMultiplyRound("PEI.QUANTIDADE", "PEI.VALOR_UNITARIO", 2)))
        locSQL.AppendLine(String.Format("       SUM({0}) AS VALORESTOTAISFORNECEDOR4,", clsSQL.CastAsDecMultiplyRound("PEI.QUANTIDADE", "PEI.VALOR_UNITARIO", 4)))
        locSQL.AppendLine("       F.nmFornecedor,")
        locSQL.AppendLine("       F.nmFantasia,")
        locSQL.AppendLine("       F.cdFornecedor,")
        locSQL.AppendLine("       CASE F.inPessoaFisicaJuridica")
        ' Code '1' pads the number with zeros to 11 digits and splits it 3-3-3-2. For example,
        ' 12345678901 gives 123.456.789-01, and 1234567890 is padded to 01234567890, giving
        ' 012.345.678-90.
        locSQL.AppendLine("          WHEN '1' THEN SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 1, 3) + '.' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST (ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 4, 3) + '.' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 7, 3) + '-' + SUBSTRING(REPLICATE ('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 10, 2)")
        ' Code '2' pads to 14 digits and splits it 2-3-3-4-2. For example, 1234567000195 is padded
        ' to 01234567000195, giving 01.234.567/0001-95.
        locSQL.AppendLine("          WHEN '2' THEN SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 1, 2) + '.' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 3, 3) + '.' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 6, 3) + '/' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 9, 4) + '-' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 13, 2)")
        ' Any other inPessoaFisicaJuridica value, including NULL, shows nrDocumentoEstrangeiro
        ' unformatted.
        locSQL.AppendLine("          ELSE F.nrDocumentoEstrangeiro")
        locSQL.AppendLine("       END AS numCGCCPF")
        locSQL.AppendLine("FROM PEDIDO_EMPENHO E")
        ' An inner join, so empenho requests without a matching PROCESSOLICITATORIO row add
        ' nothing to the sums.
        locSQL.AppendLine("INNER JOIN PROCESSOLICITATORIO ON PROCESSOLICITATORIO.PKID = E.ID_PROCESSOLICITATORIO")
        locSQL.AppendLine("INNER JOIN PEDIDO_EMPENHO_DESPESA ON PEDIDO_EMPENHO_DESPESA.ID_PEDIDO_EMPENHO = E.ID")

        ' Both item tables get the alias PEI. The rest of the query does not change, but both
        ' tables must expose QUANTIDADE, VALOR_UNITARIO and ID_PEDIDO_EMPENHO_DESPESA.
        If parinMaiorDescontoTabela Then
            locSQL.AppendLine("INNER JOIN PEDIDO_EMPENHO_TABELA PEI ON PEI.ID_PEDIDO_EMPENHO_DESPESA = PEDIDO_EMPENHO_DESPESA.ID")
        Else
            locSQL.AppendLine("INNER JOIN PEDIDO_EMPENHO_ITEM PEI ON PEI.ID_PEDIDO_EMPENHO_DESPESA = PEDIDO_EMPENHO_DESPESA.ID")
        End If

        locSQL.AppendLine("INNER JOIN FORNECEDOR F ON F.CDFORNECEDOR = E.CD_FORNECEDOR")
        ' Items with zero or negative quantity are left out of both sums.
        locSQL.AppendLine("WHERE PEI.QUANTIDADE > 0")
        locSQL.AppendLine(String.Format("  AND E.ANO = {0}", parDtAnoEmpenho))
        locSQL.AppendLine(String.Format("  AND E.NUMERO = {0}", parnrEmpenho))
        ' Lists all six supplier columns used in the select, including the two read only inside
        ' the CASE.
        locSQL.AppendLine("GROUP BY F.nmFornecedor,")
        locSQL.AppendLine("         F.nmFantasia,")
        locSQL.AppendLine("         F.cdFornecedor,")
        locSQL.AppendLine("         F.inPessoaFisicaJuridica,")
        locSQL.AppendLine("         F.nrCGCCPF,")
        locSQL.AppendLine("         F.nrDocumentoEstrangeiro")

        ' Returns the snapshot result. The caller ignores it on this branch.
        Return supCreateRecordsetMatrizSnapshot(locSQL.ToString)

    End Function

    ''' <summary>
    ''' An instance method, which lets it call funRetornaCamposFornecedor and
    ''' funRetornaCamposFornecedorGroupBy. Besides the empenho and supplier, it requires each item
    ''' to match a winning Proposta row and an ItemContaExtra row for the given UG and conta.
    ''' </summary>
    Private Function CriaMatrizSnapshotTotaisFornecedorPENaoRPEhExtraOrcamentario(parDtAnoEmpenho As Short,
                                                                      parnrEmpenho As Integer,
                                                                      parCdFornecedor As Integer,
                                                                      parcdUG As Integer,
                                                                      parcdConta As Integer,
                                                                      ByVal locSQL As Text.StringBuilder) As Boolean

        ' The second SUM line has no trailing comma because the helper text appended next begins
        ' with a comma.
        locSQL.AppendLine(String.Format(" SELECT SUM({0}) AS VALORESTOTAISFORNECEDOR,", clsSQL.CastAsDecMultiplyRound("PEDIDO_EMPENHO_ITEM.QUANTIDADE", "PEDIDO_EMPENHO_ITEM.VALOR_UNITARIO", 2)))
        locSQL.AppendLine(String.Format("     SUM({0}) AS VALORESTOTAISFORNECEDOR4", clsSQL.CastAsDecMultiplyRound("PEDIDO_EMPENHO_ITEM.QUANTIDADE", "PEDIDO_EMPENHO_ITEM.VALOR_UNITARIO", 4)))
        ' Wrapped in spaces so the helper's first token does not run into the previous line's
        ' text.
        locSQL.AppendLine(String.Format(" {0} ", funRetornaCamposFornecedor()))
        locSQL.AppendLine(" FROM PEDIDO_EMPENHO E ")
        locSQL.AppendLine(" INNER JOIN PROCESSOLICITATORIO ON PROCESSOLICITATORIO.PKID = E.ID_PROCESSOLICITATORIO ")
        locSQL.AppendLine(" INNER JOIN PEDIDO_EMPENHO_DESPESA ON PEDIDO_EMPENHO_DESPESA.ID_PEDIDO_EMPENHO = E.ID ")
        locSQL.AppendLine(" INNER JOIN PEDIDO_EMPENHO_ITEM ON PEDIDO_EMPENHO_ITEM.ID_PEDIDO_EMPENHO_DESPESA = PEDIDO_EMPENHO_DESPESA.ID ")
        ' INSCON_Item supplies the lot and item numbers that the Proposta and ItemContaExtra joins
        ' match on.
        locSQL.AppendLine(" INNER JOIN INSCON_Item ON INSCON_Item.ID = PEDIDO_EMPENHO_ITEM.ID_INSCON_ITEM ")
        locSQL.AppendLine(" INNER JOIN Fornecedor F ON F.cdFornecedor = E.CD_FORNECEDOR ")
        ' Joins on six keys, so each item should match at most one Proposta row. Any extra match
        ' would add that item's product to the sum once per matching row.
        locSQL.AppendLine(" INNER JOIN Proposta P ON P.dtAnoProcesso = PROCESSOLICITATORIO.dtAnoProcesso ")
        locSQL.AppendLine(" 	AND P.cdTipoProcesso = PROCESSOLICITATORIO.cdTipoProcesso ")
        locSQL.AppendLine(" 	AND P.nrProcesso = PROCESSOLICITATORIO.nrProcesso ")
        locSQL.AppendLine(" 	AND P.cdFornecedor = E.CD_FORNECEDOR ")
        locSQL.AppendLine(" 	AND P.Lote = INSCON_Item.Numero_Lote ")
        locSQL.AppendLine(" 	AND P.nrItemProposta = INSCON_Item.Numero_Item ")
        ' The item must be registered under the same UG and conta as the despesa row and under the
        ' same process, lot and item; otherwise it adds nothing.
        locSQL.AppendLine(" INNER JOIN ItemContaExtra I ON I.cdUG = PEDIDO_EMPENHO_DESPESA.CODIGO_UG ")
        locSQL.AppendLine(" 	AND I.cdConta = PEDIDO_EMPENHO_DESPESA.CODIGO_CONTA ")
        locSQL.AppendLine(" 	AND I.dtAnoProcesso = PROCESSOLICITATORIO.dtAnoProcesso ")
        locSQL.AppendLine(" 	AND I.cdTipoProcesso = PROCESSOLICITATORIO.cdTipoProcesso ")
        locSQL.AppendLine(" 	AND I.nrProcesso = PROCESSOLICITATORIO.nrProcesso ")
        locSQL.AppendLine(" 	AND I.Lote = INSCON_Item.Numero_Lote ")
        locSQL.AppendLine(" 	AND I.nrItem = INSCON_Item.Numero_Item ")
        ' Empenho number and year pin one request. The UG, conta and supplier filters below narrow
        ' it to one result group.
        locSQL.AppendLine(String.Format(" WHERE E.NUMERO = {0} ", parnrEmpenho))
        locSQL.AppendLine(String.Format(" 	AND E.ANO = {0} ", parDtAnoEmpenho))
        locSQL.AppendLine(String.Format(" 	AND PEDIDO_EMPENHO_DESPESA.CODIGO_UG = {0} ", parcdUG))
        locSQL.AppendLine(String.Format(" 	AND PEDIDO_EMPENHO_DESPESA.CODIGO_CONTA = {0} ", parcdConta))
        locSQL.AppendLine(String.Format(" 	AND E.CD_FORNECEDOR = {0} ", parCdFornecedor))
        ' Only Proposta rows marked 'S' count, so items whose proposal did not win drop out of the
        ' totals.
        locSQL.AppendLine(" 	AND P.inVencedor = 'S' ")
        locSQL.AppendLine(" 	AND PEDIDO_EMPENHO_ITEM.QUANTIDADE > 0 ")
        ' The group-by helper has no leading comma, so it can follow "GROUP BY " directly.
        locSQL.AppendLine(String.Format(" GROUP BY {0} ", funRetornaCamposFornecedorGroupBy()))

        ' The snapshot result becomes this function's Boolean result. The caller returns on False.
        CriaMatrizSnapshotTotaisFornecedorPENaoRPEhExtraOrcamentario = supCreateRecordsetMatrizSnapshot(locSQL.ToString)

    End Function

    ''' <summary>
    ''' The simplest totals query: it joins only empenho, despesa rows, items and supplier, with no
    ''' Proposta or process join. It does not filter by despesa, fonte or aplicação, so the sums
    ''' cover every despesa row of the request for that supplier.
    ''' </summary>
    Private Function CriaMatrisSnapshotTotaisFornecedorPENaoRPNaoExtraOrcamentario(parDtAnoEmpenho As Short,
                                                                       parnrEmpenho As Integer,
                                                                       parCdFornecedor As Integer,
                                                                       ByVal locSQL As Text.StringBuilder) As Boolean

        locSQL.AppendLine(String.Format("SELECT SUM({0}) AS VALORESTOTAISFORNECEDOR,", clsSQL.CastAsDecMultiplyRound("PEDIDO_EMPENHO_ITEM.QUANTIDADE", "PEDIDO_EMPENHO_ITEM.VALOR_UNITARIO", 2)))
        locSQL.AppendLine(String.Format("        SUM({0}) AS VALORESTOTAISFORNECEDOR4", clsSQL.CastAsDecMultiplyRound("PEDIDO_EMPENHO_ITEM.QUANTIDADE", "PEDIDO_EMPENHO_ITEM.VALOR_UNITARIO", 4)))
        ' The supplier columns follow the second SUM and supply the comma that separates them from
        ' it.
        locSQL.AppendLine(String.Format(" {0} ", funRetornaCamposFornecedor()))
        ' No PROCESSOLICITATORIO join is made, so requests without a linked process still produce
        ' totals here.
        locSQL.AppendLine(" FROM PEDIDO_EMPENHO E ")
        locSQL.AppendLine(" INNER JOIN PEDIDO_EMPENHO_DESPESA ON PEDIDO_EMPENHO_DESPESA.ID_PEDIDO_EMPENHO = E.ID ")
        locSQL.AppendLine(" INNER JOIN PEDIDO_EMPENHO_ITEM ON PEDIDO_EMPENHO_ITEM.ID_PEDIDO_EMPENHO_DESPESA = PEDIDO_EMPENHO_DESPESA.ID ")
        locSQL.AppendLine(" INNER JOIN Fornecedor F ON F.cdFornecedor = E.CD_FORNECEDOR")
        ' Empenho number, year and supplier are the only filters besides the positive-quantity
        ' rule.
        locSQL.AppendLine(String.Format(" WHERE E.NUMERO = {0} ", parnrEmpenho))
        locSQL.AppendLine(String.Format(" 	AND E.ANO = {0} ", parDtAnoEmpenho))
        locSQL.AppendLine(String.Format(" 	AND E.CD_FORNECEDOR = {0} ", parCdFornecedor))
        locSQL.AppendLine(" 	AND PEDIDO_EMPENHO_ITEM.QUANTIDADE > 0 ")
        locSQL.AppendLine(String.Format(" GROUP BY {0} ", funRetornaCamposFornecedorGroupBy()))

        CriaMatrisSnapshotTotaisFornecedorPENaoRPNaoExtraOrcamentario = supCreateRecordsetMatrizSnapshot(locSQL.ToString)

    End Function

    ''' <summary>
    ''' Process-level builder for percentage-over-table pricing. Each winning proposal row yields
    ''' one line: quantity is fixed at 1, and VL_PERCENTUAL_PROPOSTA fills the unit value and both
    ''' totals. For example, a 12.5 percentage shows qtItemProposta 1 and vlCotacaoProposta,
    ''' vlCotacaoTotalItem and vlCotacaoTotalItem4 all equal to 12.5.
    ''' </summary>
    Private Shared Sub MontaSQLProcessoUtilizaDescontoSobreTabela(pardtAnoProcesso As Short,
                                                                  parNrProcesso As Integer,
                                                                  parcdTipoProcesso As Short,
                                                                  parCdFornecedor As Integer,
                                                                  ByVal locSql As Text.StringBuilder)

        locSql.AppendLine("SELECT Proposta.cdFornecedor,")
        locSql.AppendLine("       Proposta.nrItemProposta,")
        ' A literal 1, not a stored quantity. Table pricing carries a percentage per table, not a
        ' count.
        locSql.AppendLine("       1 AS qtItemProposta,")
        ' The same percentage is aliased three times, with no multiplication, so the 2- and
        ' 4-suffixed totals cannot differ here.
        locSql.AppendLine("       Proposta.VL_PERCENTUAL_PROPOSTA AS vlCotacaoProposta,")
        locSql.AppendLine("       Proposta.dsPrazoExecucaoProposta,")
        locSql.AppendLine("       Proposta.nrClassificacao,")
        ' TP.DS_TABELA also fills daMaterial, dsMaterial and daItemObjeto, so every description
        ' column shows the table name.
        locSql.AppendLine("       TP.DS_TABELA AS dsItemObjeto,")
        locSql.AppendLine("       TP.DS_TABELA AS daMaterial,")
        locSql.AppendLine("       Proposta.VL_PERCENTUAL_PROPOSTA AS vlCotacaoTotalItem,")
        locSql.AppendLine("       Proposta.VL_PERCENTUAL_PROPOSTA AS vlCotacaoTotalItem4,")
        ' Empty and zero placeholders keep the column names of the ordinary builder, so the result
        ' carries the same column set whichever branch ran.
        locSql.AppendLine("       '' AS sgUnidadeMedida,")
        locSql.AppendLine("       Proposta.Lote,")
        locSql.AppendLine("       TPP.NM_LOTE AS nmLote,")
        locSql.AppendLine("       Proposta.MarcaItemProposta,")
        locSql.AppendLine("       '' AS daMaterialXMarca, ")
        locSql.AppendLine("       '' AS dsMaterialXMarca, ")
        locSql.AppendLine("       TP.DS_TABELA AS dsMaterial,")
        locSql.AppendLine("       0 AS cdMaterial,")
        locSql.AppendLine("       Fornecedor.nmFornecedor,")
        locSql.AppendLine("       Proposta.qtItemAdjudicado,")
        locSql.AppendLine("       '' AS dsCaracteristica,")
        locSql.AppendLine("       TP.CD_TABELA,")
        locSql.AppendLine("       TP.DS_TABELA,")
        locSql.AppendLine("       TP.DS_ORGAO,")
        locSql.AppendLine("       TPP.VL_ESTIMADO,")
        locSql.AppendLine("       TP.DT_INICIO_VIGENCIA,")
        locSql.AppendLine("       TP.DT_FINAL_VIGENCIA,")
        locSql.AppendLine("       '' AS TP_QUANTIDADE,")
        locSql.AppendLine("       0 AS QT_MINIMAITEM,")
        locSql.AppendLine("       0 AS QT_MAXIMAITEM,")
        locSql.AppendLine("       TP.DS_TABELA AS daItemObjeto,")
        locSql.AppendLine("       PROPOSTA.PC_BDI, ")
        locSql.AppendLine("       PROPOSTA.PC_ENCARGO_SOCIAL, ")
        locSql.AppendLine("       PROPOSTA.VL_NOTA_TECNICA, ")
        locSql.AppendLine("       COALESCE(TIPO_ORCAMENTO_TCE.DS_TIPO_ORCAMENTO,'') AS DS_TIPO_ORCAMENTO ")
        locSql.AppendLine("  FROM Proposta")
        locSql.AppendLine(" INNER JOIN Fornecedor")
        locSql.AppendLine("    ON Fornecedor.cdFornecedor = Proposta.cdFornecedor")
        ' Both price-table joins are inner joins, so a proposal row whose FK_TABELA_PRECO_PROCESSO
        ' finds no row is dropped.
        locSql.AppendLine(" INNER JOIN TABELA_PRECO_PROCESSO TPP")
        locSql.AppendLine("    ON TPP.PKID = Proposta.FK_TABELA_PRECO_PROCESSO ")
        locSql.AppendLine(" INNER JOIN TABELA_PRECO TP")
        locSql.AppendLine("    ON TP.PKID = TPP.FK_TABELA_PRECO")
        ' LEFT JOIN with the COALESCE above: proposals without a budget type still appear, and
        ' DS_TIPO_ORCAMENTO shows ''.
        locSql.AppendLine(" LEFT JOIN TIPO_ORCAMENTO_TCE")
        locSql.AppendLine("    ON TIPO_ORCAMENTO_TCE.PKID = Proposta.FK_TIPO_ORCAMENTO")
        locSql.AppendLine(" WHERE Proposta.dtAnoProcesso = " & pardtAnoProcesso)
        locSql.AppendLine("   AND Proposta.cdTipoProcesso = " & parcdTipoProcesso)
        locSql.AppendLine("   AND Proposta.nrProcesso = " & parNrProcesso)

        ' 0 means every supplier. Any other value adds an equality filter.
        If parCdFornecedor <> 0 Then
            locSql.AppendLine(" AND Proposta.cdFornecedor = " & parCdFornecedor)
        End If

        ' Only rows with inVencedor = 'S' are listed.
        locSql.AppendLine("   AND Proposta.inVencedor = 'S'")
        ' Sorted by supplier, then lot, then item, so one supplier's rows come together in lot
        ' order.
        locSql.AppendLine(" ORDER BY Proposta.cdFornecedor,")
        locSql.AppendLine("          Proposta.Lote,")
        locSql.AppendLine("          Proposta.nrItemProposta")

    End Sub

    ''' <summary>
    ''' Process-level builder for ordinary per-item pricing. locEhConcessao swaps ItemObjeto for
    ''' ItemConcessao in the select list and in the joins. Every ItemObjeto reference in the select
    ''' sits under the same If as its join; a reference outside that If would name a table absent
    ''' from FROM when the other branch runs.
    ''' </summary>
    Private Shared Sub MontaSQLProcessoNAOUtilizaDescontoSobreTabela(pardtAnoProcesso As Short,
                                                                     parNrProcesso As Integer,
                                                                     parcdTipoProcesso As Short,
                                                                     parCdFornecedor As Integer,
                                                                     ByVal locSql As Text.StringBuilder,
                                                                     locEhConcessao As Boolean)


        ' The real quantity and unit value come from Proposta, unlike the table builder's fixed 1
        ' and percentage.
        locSql.AppendLine("SELECT Proposta.cdFornecedor,")
        locSql.AppendLine("       Proposta.nrItemProposta,")
        locSql.AppendLine("       Proposta.qtItemProposta,")
        locSql.AppendLine("       Proposta.vlCotacaoProposta,")
        locSql.AppendLine("       Proposta.dsPrazoExecucaoProposta,")
        locSql.AppendLine("       Proposta.nrClassificacao,")

        ' Concession rows have no item description column, so an empty string stands in.
        If locEhConcessao Then
            locSql.AppendLine("       '' as dsItemObjeto,")
        Else
            locSql.AppendLine("       ItemObjeto.dsItemObjeto,")
        End If

        locSql.AppendLine("       Produto.daMaterial,")
        ' Passes the unqualified names qtItemAdjudicado and vlCotacaoProposta to
        ' clsSQL.CastAsDecMultiplyRound with precision 2 here and 4 on the next line. If a joined
        ' table gained a column with either name, the reference would become ambiguous.
        locSql.AppendLine(String.Format("       {0} AS vlCotacaoTotalItem,", clsSQL.CastAsDecMultiplyRound("qtItemAdjudicado", "vlCotacaoProposta", 2)))
        locSql.AppendLine(String.Format("       {0} AS vlCotacaoTotalItem4,", clsSQL.CastAsDecMultiplyRound("qtItemAdjudicado", "vlCotacaoProposta", 4)))
        locSql.AppendLine("       UnidadeMedida.sgUnidadeMedida,")
        locSql.AppendLine("       Proposta.Lote,")

        ' The lot name comes from whichever item table the concession flag put into FROM.
        If locEhConcessao Then
            locSql.AppendLine("       ItemConcessao.nmLote,")
        Else
            locSql.AppendLine("       ItemObjeto.nmLote,")
        End If


        locSql.AppendLine("       Proposta.MarcaItemProposta,")
        locSql.AppendLine("       Produto.dsMaterial,")
        ' Trims the abbreviated name and appends ' - ' and the brand. For example, ' Papel A4 '
        ' with brand 'X' gives 'Papel A4 - X'. With a NULL brand, SQL Server's default NULL
        ' concatenation makes the whole value NULL.
        locSql.AppendLine("       RTRIM(LTRIM(Produto.daMaterial)) + ' - ' + Proposta.MarcaItemProposta as daMaterialXMarca, ")
        ' dsMaterial is cast to varchar(1000) before trimming, so any text past 1000 characters is
        ' left out of dsMaterialXMarca.
        locSql.AppendLine("       RTRIM(LTRIM(cast(Produto.dsMaterial as varchar (1000)))) + ' - ' + Proposta.MarcaItemProposta as dsMaterialXMarca, ")

        ' cdMaterial comes from the same item table that the Produto join uses below.
        If locEhConcessao Then
            locSql.AppendLine("       ItemConcessao.cdMaterial,")
        Else
            locSql.AppendLine("       ItemObjeto.cdMaterial,")
        End If

        locSql.AppendLine("       Fornecedor.nmFornecedor,")
        locSql.AppendLine("       Proposta.qtItemAdjudicado,")
        locSql.AppendLine("       Produto.dsCaracteristica,")
        ' Table columns get zero or empty placeholders so the column set matches the table
        ' builder.
        locSql.AppendLine("       0 AS CD_TABELA,")
        locSql.AppendLine("       '' AS DS_TABELA,")
        locSql.AppendLine("       '' AS DS_ORGAO,")
        locSql.AppendLine("       0 AS VL_ESTIMADO,")
        locSql.AppendLine("       '' AS DT_INICIO_VIGENCIA,")
        locSql.AppendLine("       '' AS DT_FINAL_VIGENCIA,")

        ' Concession rows always show 'Mensal' with minimum and maximum quantity 0, since
        ' ItemConcessao supplies none of these.
        If locEhConcessao Then
            locSql.AppendLine("       'Mensal'as TP_QUANTIDADE,")
            locSql.AppendLine("       0 as QT_MINIMAITEM,")
            locSql.AppendLine("       0 as QT_MAXIMAITEM,")
            locSql.AppendLine("       '' as daItemObjeto,")
        Else
            ' TP_QUANTIDADE 0 shows 'Mensal'. Any other value, including NULL (which fails = 0),
            ' falls to the ELSE text.
            locSql.AppendLine("       case when ItemObjeto.TP_QUANTIDADE = 0 then ")
            locSql.AppendLine("            'Mensal'")
            locSql.AppendLine("       else")
            locSql.AppendLine("           'Vigência do Credenciamento'")
            locSql.AppendLine("       end as TP_QUANTIDADE,")
            locSql.AppendLine("       ItemObjeto.QT_MINIMAITEM,")
            locSql.AppendLine("       ItemObjeto.QT_MAXIMAITEM,")
            locSql.AppendLine("       ItemObjeto.daItemObjeto,")
        End If

        locSql.AppendLine("       PROPOSTA.PC_BDI, ")
        locSql.AppendLine("       PROPOSTA.PC_ENCARGO_SOCIAL, ")
        locSql.AppendLine("       PROPOSTA.VL_NOTA_TECNICA, ")
        locSql.AppendLine("       COALESCE(TIPO_ORCAMENTO_TCE.DS_TIPO_ORCAMENTO,'') AS DS_TIPO_ORCAMENTO ")
        locSql.AppendLine("  FROM Proposta")

        ' The five-key join ties each proposal line to exactly one concession item by process, lot
        ' and item number.
        If locEhConcessao Then


            locSql.AppendLine(" inner join ItemConcessao on ItemConcessao.dtAnoProcesso = Proposta.dtAnoProcesso")
            locSql.AppendLine("                         and ItemConcessao.nrProcesso = Proposta.nrProcesso")
            locSql.AppendLine("                         and ItemConcessao.cdTipoProcesso = Proposta.cdTipoProcesso")
            locSql.AppendLine("                         and ItemConcessao.Lote = Proposta.Lote")
            locSql.AppendLine("                         and ItemConcessao.nrItem = Proposta.nrItemProposta")

            ' Produto is reached through the item table's cdMaterial. A proposal whose material
            ' has no Produto row is dropped.
            locSql.AppendLine(" inner join Produto on Produto.cdMaterial = ItemConcessao.cdMaterial")

        Else

            locSql.AppendLine(" inner join ItemObjeto on ItemObjeto.dtAnoProcesso = Proposta.dtAnoProcesso")
            locSql.AppendLine("                      and ItemObjeto.nrProcesso = Proposta.nrProcesso")
            locSql.AppendLine("                      and ItemObjeto.cdTipoProcesso = Proposta.cdTipoProcesso")
            locSql.AppendLine("                      and ItemObjeto.Lote = Proposta.Lote")
            locSql.AppendLine("                      and ItemObjeto.nrItem = Proposta.nrItemProposta")
            locSql.AppendLine(" inner join Produto on Produto.cdMaterial = ItemObjeto.cdMaterial")
        End If


        ' An inner join, so products without a matching unit drop out here. The instrument
        ' builders use LEFT JOIN instead.
        locSql.AppendLine(" INNER JOIN UnidadeMedida")
        locSql.AppendLine("    ON Produto.cdUnidadeMedida = UnidadeMedida.cdUnidadeMedida")

        locSql.AppendLine(" INNER JOIN Fornecedor")
        locSql.AppendLine("    ON Fornecedor.cdFornecedor = Proposta.cdFornecedor")

        locSql.AppendLine(" LEFT JOIN TIPO_ORCAMENTO_TCE")
        locSql.AppendLine("    ON TIPO_ORCAMENTO_TCE.PKID = Proposta.FK_TIPO_ORCAMENTO")

        ' Year, type and number are concatenated as numbers from their Short and Integer
        ' parameters.
        locSql.AppendLine(" WHERE Proposta.dtAnoProcesso = " & pardtAnoProcesso)
        locSql.AppendLine("   AND Proposta.cdTipoProcesso = " & parcdTipoProcesso)
        locSql.AppendLine("   AND Proposta.nrProcesso = " & parNrProcesso)

        ' As in the table builder, 0 leaves the supplier unrestricted.
        If parCdFornecedor <> 0 Then
            locSql.AppendLine(" AND Proposta.cdFornecedor = " & parCdFornecedor)
        End If

        locSql.AppendLine("   AND Proposta.inVencedor = 'S'")
        locSql.AppendLine(" ORDER BY Proposta.cdFornecedor,")
        locSql.AppendLine("          Proposta.Lote,")
        locSql.AppendLine("          Proposta.nrItemProposta")

    End Sub

    ''' <summary>
    ''' Pregão builder for percentage-over-table pricing. The percentage comes from
    ''' ClassificacaoProposta when bidding is by lot, otherwise from PropostaPregao. Quantity is
    ''' fixed at 1 and the percentage fills both totals, so the line reads like the process-level
    ''' table builder.
    ''' </summary>
    Private Shared Sub MontaSQLPregaoUtilizaoMaiorDescontoTabela(pardtAnoProcesso As Short,
                                                                 parNrProcesso As Integer,
                                                                 parcdTipoProcesso As Short,
                                                                 parCdFornecedor As Integer,
                                                                 locLancePorLote As Boolean,
                                                                 ByVal locSql As Text.StringBuilder)

        locSql.AppendLine("SELECT Proposta.cdFornecedor,")
        locSql.AppendLine("       Proposta.nrItemProposta,")
        locSql.AppendLine("       1 AS qtItemProposta,")
        ' This If and the one for the totals must stay in step with the If that adds the
        ' ClassificacaoProposta join; otherwise the select names a table absent from FROM.
        If locLancePorLote Then
            locSql.AppendLine("    ClassificacaoProposta.VL_PERCENTUAL_PROPOSTA AS vlCotacaoProposta,")
        Else
            locSql.AppendLine("    PropostaPregao.VL_PERCENTUAL_PROPOSTA AS vlCotacaoProposta,")
        End If

        locSql.AppendLine("       Proposta.dsPrazoExecucaoProposta,")
        locSql.AppendLine("       Proposta.nrClassificacao,")
        locSql.AppendLine("       TP.DS_TABELA AS dsItemObjeto,")
        locSql.AppendLine("       TP.DS_TABELA AS daMaterial,")
        ' Both totals repeat the chosen percentage unchanged, with no multiplication.
        If locLancePorLote Then
            locSql.AppendLine("    ClassificacaoProposta.VL_PERCENTUAL_PROPOSTA AS vlCotacaoTotalItem,")
            locSql.AppendLine("    ClassificacaoProposta.VL_PERCENTUAL_PROPOSTA AS vlCotacaoTotalItem4,")
        Else
            locSql.AppendLine("    PropostaPregao.VL_PERCENTUAL_PROPOSTA AS vlCotacaoTotalItem,")
            locSql.AppendLine("    PropostaPregao.VL_PERCENTUAL_PROPOSTA AS vlCotacaoTotalItem4,")
        End If
        locSql.AppendLine("       '' AS sgUnidadeMedida,")
        locSql.AppendLine("       Proposta.Lote,")
        locSql.AppendLine("       TPP.NM_LOTE AS nmLote,")
        locSql.AppendLine("       Proposta.MarcaItemProposta,")
        locSql.AppendLine("       '' AS daMaterialXMarca, ")
        locSql.AppendLine("       '' AS dsMaterialXMarca, ")
        locSql.AppendLine("       TP.DS_TABELA AS dsMaterial,")
        locSql.AppendLine("       0 AS cdMaterial,")
        locSql.AppendLine("       Fornecedor.nmFornecedor,")
        locSql.AppendLine("       Proposta.qtItemAdjudicado,")
        locSql.AppendLine("       '' AS dsCaracteristica,")
        locSql.AppendLine("       TP.CD_TABELA,")
        locSql.AppendLine("       TP.DS_TABELA,")
        locSql.AppendLine("       TP.DS_ORGAO,")
        locSql.AppendLine("       TPP.VL_ESTIMADO,")
        locSql.AppendLine("       TP.DT_INICIO_VIGENCIA,")
        locSql.AppendLine("       TP.DT_FINAL_VIGENCIA,")
        locSql.AppendLine("       '' AS TP_QUANTIDADE,")
        locSql.AppendLine("       0 AS QT_MINIMAITEM,")
        locSql.AppendLine("       0 AS QT_MAXIMAITEM,")
        locSql.AppendLine("       TP.DS_TABELA AS daItemObjeto")
        ' PropostaPregao drives the rows, and the six-key join finds the matching Proposta row for
        ' inVencedor and the table foreign key.
        locSql.AppendLine("  FROM PropostaPregao")
        locSql.AppendLine(" INNER JOIN Proposta")
        locSql.AppendLine("    ON Proposta.nrProcesso = PropostaPregao.nrProcesso")
        locSql.AppendLine("   AND Proposta.cdTipoProcesso = PropostaPregao.cdTipoProcesso")
        locSql.AppendLine("   AND Proposta.dtAnoProcesso = PropostaPregao.dtAnoProcesso")
        locSql.AppendLine("   AND Proposta.cdFornecedor = PropostaPregao.cdFornecedor")
        locSql.AppendLine("   AND Proposta.Lote = PropostaPregao.Lote")
        locSql.AppendLine("   AND Proposta.nrItemProposta = PropostaPregao.nrItemProposta")
        locSql.AppendLine(" INNER JOIN TABELA_PRECO_PROCESSO TPP")
        locSql.AppendLine("    ON TPP.PKID = Proposta.FK_TABELA_PRECO_PROCESSO ")

        locSql.AppendLine(" INNER JOIN TABELA_PRECO TP")
        locSql.AppendLine("    ON TP.PKID = TPP.FK_TABELA_PRECO")

        ' The supplier is joined through PropostaPregao's cdFornecedor, which equals Proposta's
        ' through the join above.
        locSql.AppendLine(" INNER JOIN Fornecedor")
        locSql.AppendLine("    ON Fornecedor.cdFornecedor = PropostaPregao.cdFornecedor")

        ' Added only for lot bidding. The nrItem key ties each classification row to one item of
        ' that supplier's lot.
        If locLancePorLote Then
            locSql.AppendLine(" INNER JOIN ClassificacaoProposta")
            locSql.AppendLine("    ON ClassificacaoProposta.dtAnoProcesso = PropostaPregao.dtAnoProcesso")
            locSql.AppendLine("   AND ClassificacaoProposta.cdTipoProcesso = PropostaPregao.cdTipoProcesso")
            locSql.AppendLine("   AND ClassificacaoProposta.nrProcesso = PropostaPregao.nrProcesso")
            locSql.AppendLine("   AND ClassificacaoProposta.cdFornecedor = PropostaPregao.cdFornecedor")
            locSql.AppendLine("   AND ClassificacaoProposta.Lote = PropostaPregao.Lote")
            locSql.AppendLine("   AND ClassificacaoProposta.nrItem = PropostaPregao.nrItemProposta")
        End If

        ' The filters apply to PropostaPregao's columns, which the join keeps equal to Proposta's.
        locSql.AppendLine(" WHERE PropostaPregao.dtAnoProcesso= " & pardtAnoProcesso)
        locSql.AppendLine("   AND PropostaPregao.cdTipoProcesso= " & parcdTipoProcesso)
        locSql.AppendLine("   AND PropostaPregao.nrProcesso= " & parNrProcesso)

        If parCdFornecedor <> 0 Then
            locSql.AppendLine(" AND PropostaPregao.cdFornecedor = " & parCdFornecedor)
        End If

        ' Only winning proposal rows appear.
        locSql.AppendLine("   AND Proposta.inVencedor = 'S'")
        locSql.AppendLine(" ORDER BY Proposta.cdFornecedor, Proposta.Lote, Proposta.nrItemProposta")

    End Sub

    ''' <summary>
    ''' Pregão builder for ordinary pricing. The unit value comes from ClassificacaoProposta under
    ''' lot bidding, otherwise from PropostaPregao, and both totals give
    ''' clsSQL.CastAsDecMultiplyRound Proposta.qtItemProposta and that same unit value, with
    ''' precision 2 and 4.
    ''' </summary>
    Private Shared Sub MontaSQLPregaoNAOUtilizaoMaiorDescontoTabela(pardtAnoProcesso As Short,
                                                                    parNrProcesso As Integer,
                                                                    parcdTipoProcesso As Short,
                                                                    parCdFornecedor As Integer,
                                                                    locLancePorLote As Boolean,
                                                                    ByVal locSql As Text.StringBuilder)

        locSql.AppendLine("SELECT Proposta.cdFornecedor,")
        locSql.AppendLine("       Proposta.nrItemProposta,")
        locSql.AppendLine("       Proposta.qtItemProposta,")
        ' No alias is written; the column keeps the name vlCotacaoProposta from whichever table
        ' supplies it.
        If locLancePorLote Then
            locSql.AppendLine("    ClassificacaoProposta.vlCotacaoProposta,")
        Else
            locSql.AppendLine("    PropostaPregao.vlCotacaoProposta,")
        End If
        locSql.AppendLine("       Proposta.dsPrazoExecucaoProposta,")
        locSql.AppendLine("       Proposta.nrClassificacao,")
        locSql.AppendLine("       ItemObjeto.dsItemObjeto,")
        locSql.AppendLine("       Produto.daMaterial,")
        ' The multiplier table must match the branch at the top of the select and the conditional
        ' join below.
        If locLancePorLote Then
            locSql.AppendLine(String.Format("    {0} AS vlCotacaoTotalItem,", clsSQL.CastAsDecMultiplyRound("Proposta.qtItemProposta", "ClassificacaoProposta.vlCotacaoProposta", 2)))
            locSql.AppendLine(String.Format("    {0} AS vlCotacaoTotalItem4,", clsSQL.CastAsDecMultiplyRound("Proposta.qtItemProposta", "ClassificacaoProposta.vlCotacaoProposta", 4)))
        Else
            locSql.AppendLine(String.Format("    {0} AS vlCotacaoTotalItem,", clsSQL.CastAsDecMultiplyRound("Proposta.qtItemProposta", "PropostaPregao.vlCotacaoProposta", 2)))
            locSql.AppendLine(String.Format("    {0} AS vlCotacaoTotalItem4,", clsSQL.CastAsDecMultiplyRound("Proposta.qtItemProposta", "PropostaPregao.vlCotacaoProposta", 4)))
        End If
        locSql.AppendLine("       UnidadeMedida.sgUnidadeMedida,")
        locSql.AppendLine("       Proposta.Lote,")
        locSql.AppendLine("       ItemObjeto.nmLote,")
        locSql.AppendLine("       Proposta.MarcaItemProposta,")
        locSql.AppendLine("       RTRIM(LTRIM(Produto.daMaterial)) + ' - ' + Proposta.MarcaItemProposta as daMaterialXMarca, ")
        locSql.AppendLine("       RTRIM(LTRIM(cast(Produto.dsMaterial as varchar (1000)))) + ' - ' + Proposta.MarcaItemProposta as dsMaterialXMarca, ")
        locSql.AppendLine("       Produto.dsMaterial,")
        locSql.AppendLine("       ItemObjeto.cdMaterial,")
        locSql.AppendLine("       Fornecedor.nmFornecedor,")
        locSql.AppendLine("       Proposta.qtItemAdjudicado,")
        locSql.AppendLine("       Produto.dsCaracteristica,")
        locSql.AppendLine("       0 AS CD_TABELA,")
        locSql.AppendLine("       '' AS DS_TABELA,")
        locSql.AppendLine("       '' AS DS_ORGAO,")
        locSql.AppendLine("       0 AS VL_ESTIMADO,")
        locSql.AppendLine("       '' AS DT_INICIO_VIGENCIA,")
        locSql.AppendLine("       '' AS DT_FINAL_VIGENCIA,")
        ' ItemObjeto.TP_QUANTIDADE 0 gives 'Mensal'. Any other value, including NULL, gives the
        ' ELSE text.
        locSql.AppendLine("       CASE WHEN ItemObjeto.TP_QUANTIDADE = 0 THEN")
        locSql.AppendLine("            'Mensal'")
        locSql.AppendLine("       ELSE 'Vigência do Credenciamento'")
        locSql.AppendLine("       END AS TP_QUANTIDADE,")
        locSql.AppendLine("       ItemObjeto.QT_MINIMAITEM,")
        locSql.AppendLine("       ItemObjeto.QT_MAXIMAITEM,")
        locSql.AppendLine("       ItemObjeto.daItemObjeto")
        ' The leading comma continues the select after daItemObjeto, which has no trailing comma.
        locSql.AppendLine("       ,PropostaPregao.PC_BDI, PropostaPregao.PC_ENCARGO_SOCIAL, ")
        locSql.AppendLine("       COALESCE(TIPO_ORCAMENTO_TCE.DS_TIPO_ORCAMENTO,'') AS DS_TIPO_ORCAMENTO ")
        locSql.AppendLine("     ,PROPOSTA.VL_NOTA_TECNICA ")
        ' Joins go from PropostaPregao to ItemObjeto on process, item and lot, then on to Produto
        ' and UnidadeMedida, all as inner joins.
        locSql.AppendLine("  FROM PropostaPregao")
        locSql.AppendLine(" INNER JOIN ItemObjeto")
        locSql.AppendLine("    ON PropostaPregao.nrProcesso = ItemObjeto.nrProcesso")
        locSql.AppendLine("   AND PropostaPregao.cdTipoProcesso = ItemObjeto.cdTipoProcesso")
        locSql.AppendLine("   AND PropostaPregao.dtAnoProcesso = ItemObjeto.dtAnoProcesso")
        locSql.AppendLine("   AND PropostaPregao.nrItemProposta = ItemObjeto.nrItem")
        locSql.AppendLine("   AND PropostaPregao.Lote = ItemObjeto.Lote")
        locSql.AppendLine(" INNER JOIN Produto")
        locSql.AppendLine("    ON ItemObjeto.cdMaterial = Produto.cdMaterial")
        locSql.AppendLine(" INNER JOIN UnidadeMedida")
        locSql.AppendLine("    ON Produto.cdUnidadeMedida = UnidadeMedida.cdUnidadeMedida")
        locSql.AppendLine(" INNER JOIN Fornecedor")
        locSql.AppendLine("    ON Fornecedor.cdFornecedor = PropostaPregao.cdFornecedor")
        ' This Proposta join matches all six keys of PropostaPregao, so each pregão row pairs with
        ' its own proposal row.
        locSql.AppendLine(" INNER JOIN Proposta ON Proposta.nrProcesso = PropostaPregao.nrProcesso")
        locSql.AppendLine("   AND Proposta.cdTipoProcesso = PropostaPregao.cdTipoProcesso")
        locSql.AppendLine("   AND Proposta.dtAnoProcesso = PropostaPregao.dtAnoProcesso")
        locSql.AppendLine("   AND Proposta.cdFornecedor = PropostaPregao.cdFornecedor")
        locSql.AppendLine("   AND Proposta.Lote = PropostaPregao.Lote")
        locSql.AppendLine("   AND Proposta.nrItemProposta = PropostaPregao.nrItemProposta")

        ' Must match the two If blocks in the select list that name ClassificacaoProposta.
        If locLancePorLote Then
            locSql.AppendLine(" INNER JOIN ClassificacaoProposta")
            locSql.AppendLine("    ON ClassificacaoProposta.dtAnoProcesso = PropostaPregao.dtAnoProcesso")
            locSql.AppendLine("   AND ClassificacaoProposta.cdTipoProcesso = PropostaPregao.cdTipoProcesso")
            locSql.AppendLine("   AND ClassificacaoProposta.nrProcesso = PropostaPregao.nrProcesso")
            locSql.AppendLine("   AND ClassificacaoProposta.cdFornecedor = PropostaPregao.cdFornecedor")
            locSql.AppendLine("   AND ClassificacaoProposta.Lote = PropostaPregao.Lote")
            locSql.AppendLine("   AND ClassificacaoProposta.nrItem = PropostaPregao.nrItemProposta")
        End If
        ' LEFT JOIN keeps proposals without a budget type, and COALESCE shows them as ''.
        locSql.AppendLine(" LEFT JOIN TIPO_ORCAMENTO_TCE")
        locSql.AppendLine("    ON TIPO_ORCAMENTO_TCE.PKID = Proposta.FK_TIPO_ORCAMENTO")
        locSql.AppendLine(" WHERE PropostaPregao.dtAnoProcesso= " & pardtAnoProcesso)
        locSql.AppendLine("   AND PropostaPregao.cdTipoProcesso= " & parcdTipoProcesso)
        locSql.AppendLine("   AND PropostaPregao.nrProcesso= " & parNrProcesso)

        If parCdFornecedor <> 0 Then
            locSql.AppendLine(" AND PropostaPregao.cdFornecedor = " & parCdFornecedor)
        End If

        locSql.AppendLine("   AND Proposta.inVencedor = 'S'")
        locSql.AppendLine(" ORDER BY Proposta.cdFornecedor, Proposta.Lote, Proposta.nrItemProposta")

    End Sub

    ''' <summary>
    ''' Empenho builder for table pricing under registro de preço. Items come from
    ''' PEDIDO_EMPENHO_TABELA, with product, table and lot name reached through TABELA_PRECO_ITEM,
    ''' TABELA_PRECO and TABELA_PRECO_PROCESSO. Rows are filtered by empenho year, number and
    ''' despesa code. Process keys are not used.
    ''' </summary>
    Private Shared Sub MontaSQLProcessoUtilizaDescontoSobreTabela(parDtAnoEmpenho As Short,
                                                                  parnrEmpenho As Integer,
                                                                  parcdDespesa As Integer,
                                                                  ByVal locSQL As Text.StringBuilder)


        ' Column aliases are upper-case here. Callers reading columns by name depend on a
        ' case-insensitive match to find the same columns as in the Proposta-based queries.
        locSQL.AppendLine(" SELECT EMPENHORP.CD_FORNECEDOR AS CDFORNECEDOR ")
        locSQL.AppendLine(" 	,EMPENHORPITEM.NUMERO_ITEM AS NRITEMPROPOSTA ")
        locSQL.AppendLine(" 	,EMPENHORPITEM.QUANTIDADE AS QTITEMPROPOSTA ")
        locSQL.AppendLine(" 	,EMPENHORPITEM.VALOR_UNITARIO AS VLCOTACAOPROPOSTA ")
        locSQL.AppendLine(" 	,PROPOSTA.DSPRAZOEXECUCAOPROPOSTA ")
        locSQL.AppendLine(" 	,PROPOSTA.NRCLASSIFICACAO ")
        locSQL.AppendLine(" 	,'' AS DSITEMOBJETO ")
        locSQL.AppendLine(" 	,PRODUTO.DAMATERIAL ")
        ' The literal 1 is concatenated into the SQL text. Rows whose TIPO_EXECUCAO code equals 1
        ' get the helper's quantity-times-price expression; every other code keeps the unit price
        ' alone. For example, QUANTIDADE 4 and VALOR_UNITARIO 25 give the product expression with
        ' code 1 and 25 otherwise.
        locSQL.AppendLine(" 	,CASE WHEN TE.CODIGO = " & 1 & String.Format(" THEN {0}", clsSQL.CastAsDecMultiplyRound("EMPENHORPITEM.QUANTIDADE", "EMPENHORPITEM.VALOR_UNITARIO", 2)))
        locSQL.AppendLine(" 	      ELSE EMPENHORPITEM.VALOR_UNITARIO END AS vlCotacaoTotalItem")
        locSQL.AppendLine(" 	,CASE WHEN TE.CODIGO = " & 1 & String.Format(" THEN {0}", clsSQL.CastAsDecMultiplyRound("EMPENHORPITEM.QUANTIDADE", "EMPENHORPITEM.VALOR_UNITARIO", 2)))
        locSQL.AppendLine(" 	      ELSE EMPENHORPITEM.VALOR_UNITARIO END AS vlCotacaoTotalItem4")
        locSQL.AppendLine(" 	,UNIDADEMEDIDA.SGUNIDADEMEDIDA ")
        locSQL.AppendLine(" 	,EMPENHORPITEM.LOTE ")
        ' The lot name comes from the price-table link matched on process, lot and sequence.
        locSQL.AppendLine(" 	,TABELA_PRECO_PROCESSO.NM_LOTE AS NMLOTE ")
        locSQL.AppendLine(" 	,'' AS DAMATERIALXMARCA ")
        locSQL.AppendLine(" 	,'' AS DSMATERIALXMARCA ")
        locSQL.AppendLine(" 	,PROPOSTA.MARCAITEMPROPOSTA ")
        locSQL.AppendLine(" 	,PRODUTO.DSMATERIAL ")
        locSQL.AppendLine(" 	,TABELA_PRECO_ITEM.CD_PRODUTO AS CDMATERIAL ")
        locSQL.AppendLine(" 	,FORNECEDOR.NMFORNECEDOR ")
        locSQL.AppendLine(" 	,PROPOSTA.QTITEMADJUDICADO ")
        locSQL.AppendLine(" 	,PRODUTO.DSCARACTERISTICA ")
        locSQL.AppendLine(" 	,TABELA_PRECO.CD_TABELA ")
        locSQL.AppendLine(" 	,TABELA_PRECO.DS_TABELA ")
        locSQL.AppendLine(" 	,TABELA_PRECO.DS_ORGAO ")
        locSQL.AppendLine(" 	,TABELA_PRECO_PROCESSO.VL_ESTIMADO ")
        locSQL.AppendLine(" 	,TABELA_PRECO.DT_INICIO_VIGENCIA ")
        locSQL.AppendLine(" 	,TABELA_PRECO.DT_FINAL_VIGENCIA ")
        locSQL.AppendLine(" 	,'' AS TP_QUANTIDADE ")
        locSQL.AppendLine(" 	,0 AS QT_MINIMAITEM ")
        locSQL.AppendLine(" 	,0 AS QT_MAXIMAITEM ")
        locSQL.AppendLine(" 	,'' AS DAITEMOBJETO ")
        locSQL.AppendLine(" 	,PROPOSTA.PC_BDI ")
        locSQL.AppendLine(" 	,PROPOSTA.PC_ENCARGO_SOCIAL ")
        locSQL.AppendLine(" 	,COALESCE(TIPO_ORCAMENTO_TCE.DS_TIPO_ORCAMENTO, '') AS DS_TIPO_ORCAMENTO ")
        locSQL.AppendLine("     ,PROPOSTA.VL_NOTA_TECNICA ")
        ' EMPENHORP aliases PEDIDO_EMPENHO for the whole statement.
        locSQL.AppendLine(" FROM PEDIDO_EMPENHO EMPENHORP ")
        ' No column of PEDIDO_EMPENHO_TIPO is selected, so this inner join only drops requests
        ' that have no matching type row.
        locSQL.AppendLine(" INNER JOIN PEDIDO_EMPENHO_TIPO ON PEDIDO_EMPENHO_TIPO.ID = EMPENHORP.ID_PEDIDO_EMPENHO_TIPO ")
        locSQL.AppendLine(" INNER JOIN PROCESSOLICITATORIO ON PROCESSOLICITATORIO.PKID = EMPENHORP.ID_PROCESSOLICITATORIO ")
        locSQL.AppendLine(" INNER JOIN PEDIDO_EMPENHO_DESPESA ON PEDIDO_EMPENHO_DESPESA.ID_PEDIDO_EMPENHO = EMPENHORP.ID ")
        ' Table-priced items live in PEDIDO_EMPENHO_TABELA, aliased EMPENHORPITEM so the shared
        ' select text reads the same as in the item-based overload.
        locSQL.AppendLine(" INNER JOIN PEDIDO_EMPENHO_TABELA EMPENHORPITEM ON EMPENHORPITEM.ID_PEDIDO_EMPENHO_DESPESA = PEDIDO_EMPENHO_DESPESA.ID ")
        locSQL.AppendLine(" INNER JOIN TIPO_EXECUCAO TE ON TE.ID = EMPENHORPITEM.ID_TIPO_EXECUCAO")
        locSQL.AppendLine(" INNER JOIN DESPESA ON DESPESA.ID = PEDIDO_EMPENHO_DESPESA.ID_DESPESA ")
        locSQL.AppendLine(" INNER JOIN TABELA_PRECO_ITEM ON TABELA_PRECO_ITEM.PKID = EMPENHORPITEM.ID_TABELA_PRECO_ITEM ")
        locSQL.AppendLine(" INNER JOIN TABELA_PRECO ON TABELA_PRECO.PKID = TABELA_PRECO_ITEM.FK_TABELA_PRECO ")
        ' Matches on process foreign key, lot and item, with NR_SEQUENCIA compared to NUMERO_ITEM.
        locSQL.AppendLine(" INNER JOIN TABELA_PRECO_PROCESSO ON TABELA_PRECO_PROCESSO.FK_PROCESSO_LICITATORIO = EMPENHORP.ID_PROCESSOLICITATORIO ")
        locSQL.AppendLine(" 	AND TABELA_PRECO_PROCESSO.NR_LOTE = EMPENHORPITEM.LOTE ")
        locSQL.AppendLine(" 	AND TABELA_PRECO_PROCESSO.NR_SEQUENCIA = EMPENHORPITEM.NUMERO_ITEM ")
        locSQL.AppendLine(" INNER JOIN PRODUTO ON TABELA_PRECO_ITEM.CD_PRODUTO = PRODUTO.CDMATERIAL ")
        locSQL.AppendLine(" INNER JOIN UNIDADEMEDIDA ON PRODUTO.CDUNIDADEMEDIDA = UNIDADEMEDIDA.CDUNIDADEMEDIDA ")
        locSQL.AppendLine(" INNER JOIN FORNECEDOR ON EMPENHORP.CD_FORNECEDOR = FORNECEDOR.CDFORNECEDOR ")
        ' No ClassificacaoProposta column is selected, so this join only filters: an item appears
        ' only when a classification row with the same ORDEM, lot and item exists for the
        ' supplier.
        locSQL.AppendLine(" INNER JOIN CLASSIFICACAOPROPOSTA ON PROCESSOLICITATORIO.DTANOPROCESSO = CLASSIFICACAOPROPOSTA.DTANOPROCESSO ")
        locSQL.AppendLine(" 	AND PROCESSOLICITATORIO.CDTIPOPROCESSO = CLASSIFICACAOPROPOSTA.CDTIPOPROCESSO ")
        locSQL.AppendLine(" 	AND PROCESSOLICITATORIO.NRPROCESSO = CLASSIFICACAOPROPOSTA.NRPROCESSO ")
        locSQL.AppendLine(" 	AND EMPENHORP.CD_FORNECEDOR = CLASSIFICACAOPROPOSTA.CDFORNECEDOR ")
        locSQL.AppendLine(" 	AND EMPENHORP.ORDEM = CLASSIFICACAOPROPOSTA.ORDEM ")
        locSQL.AppendLine(" 	AND EMPENHORPITEM.LOTE = CLASSIFICACAOPROPOSTA.LOTE ")
        locSQL.AppendLine(" 	AND EMPENHORPITEM.NUMERO_ITEM = CLASSIFICACAOPROPOSTA.NRITEM ")
        ' Proposta is matched on item, lot, supplier and the three process keys, and supplies the
        ' deadline, classification, brand and budget-type columns.
        locSQL.AppendLine(" INNER JOIN PROPOSTA ON EMPENHORPITEM.NUMERO_ITEM = PROPOSTA.NRITEMPROPOSTA ")
        locSQL.AppendLine(" 	AND EMPENHORPITEM.LOTE = PROPOSTA.LOTE ")
        locSQL.AppendLine(" 	AND EMPENHORP.CD_FORNECEDOR = PROPOSTA.CDFORNECEDOR ")
        locSQL.AppendLine(" 	AND PROCESSOLICITATORIO.NRPROCESSO = PROPOSTA.NRPROCESSO ")
        locSQL.AppendLine(" 	AND PROCESSOLICITATORIO.CDTIPOPROCESSO = PROPOSTA.CDTIPOPROCESSO ")
        locSQL.AppendLine(" 	AND PROCESSOLICITATORIO.DTANOPROCESSO = PROPOSTA.DTANOPROCESSO ")
        locSQL.AppendLine(" LEFT JOIN TIPO_ORCAMENTO_TCE ON TIPO_ORCAMENTO_TCE.PKID = PROPOSTA.FK_TIPO_ORCAMENTO ")
        ' Items with zero or negative quantity are excluded.
        locSQL.AppendLine(" WHERE EMPENHORPITEM.QUANTIDADE > 0 ")
        locSQL.AppendLine(String.Format(" 	AND EMPENHORP.ANO = {0} ", parDtAnoEmpenho))
        locSQL.AppendLine(String.Format(" 	AND EMPENHORP.NUMERO = {0} ", parnrEmpenho))
        locSQL.AppendLine(String.Format(" 	AND DESPESA.cdDespesa = {0} ", parcdDespesa))

    End Sub

    ''' <summary>
    ''' Empenho builder for ordinary items under registro de preço. Items come from
    ''' PEDIDO_EMPENHO_ITEM and their item and lot numbers from INSCON_ITEM. Proposta is matched
    ''' through its FK_PROCESSO_LICITATORIO instead of the three process key columns.
    ''' </summary>
    Private Shared Sub MontaSQLProcessoNAOUtilizaDescontoSobreTabela(parDtAnoEmpenho As Short,
                                                                     parnrEmpenho As Integer,
                                                                     parcdDespesa As Integer,
                                                                     ByVal locSQL As Text.StringBuilder)


        ' The supplier comes from the request, not from Proposta; the two are equal through the
        ' join condition on CDFORNECEDOR.
        locSQL.AppendLine(" SELECT EMPENHORP.CD_FORNECEDOR CDFORNECEDOR ")
        locSQL.AppendLine(" 	,INSCON_ITEM.NUMERO_ITEM AS NRITEMPROPOSTA ")
        locSQL.AppendLine(" 	,EMPENHORPITEM.QUANTIDADE AS QTITEMPROPOSTA ")
        locSQL.AppendLine(" 	,EMPENHORPITEM.VALOR_UNITARIO as VLCOTACAOPROPOSTA ")
        locSQL.AppendLine(" 	,PROPOSTA.DSPRAZOEXECUCAOPROPOSTA ")
        locSQL.AppendLine(" 	,PROPOSTA.NRCLASSIFICACAO ")
        ' The item description is emitted under two aliases, DSINSCON_ITEM and dsItemObjeto, so
        ' consumers reading either name find it.
        locSQL.AppendLine(" 	,INSCON_ITEM.DESCRICAO_ITEM AS DSINSCON_ITEM ")
        locSQL.AppendLine(" 	,INSCON_ITEM.Descricao_Item AS dsItemObjeto ")
        locSQL.AppendLine(" 	,PRODUTO.DAMATERIAL ")
        ' The same code-1 rule as the table overload: code 1 gives the quantity-times-price
        ' expression and other codes give the unit price.
        locSQL.AppendLine(" 	,CASE WHEN TE.CODIGO = " & 1 & String.Format(" THEN {0}", clsSQL.CastAsDecMultiplyRound("EMPENHORPITEM.QUANTIDADE", "EMPENHORPITEM.VALOR_UNITARIO", 2)))
        locSQL.AppendLine(" 	      ELSE EMPENHORPITEM.VALOR_UNITARIO END AS vlCotacaoTotalItem")
        locSQL.AppendLine(" 	,CASE WHEN TE.CODIGO = " & 1 & String.Format(" THEN {0}", clsSQL.CastAsDecMultiplyRound("EMPENHORPITEM.QUANTIDADE", "EMPENHORPITEM.VALOR_UNITARIO", 2)))
        locSQL.AppendLine(" 	      ELSE EMPENHORPITEM.VALOR_UNITARIO END AS vlCotacaoTotalItem4")
        locSQL.AppendLine(" 	,UNIDADEMEDIDA.SGUNIDADEMEDIDA ")
        ' Lot number and lot name both come from INSCON_ITEM, not from Proposta.
        locSQL.AppendLine(" 	,INSCON_ITEM.NUMERO_LOTE AS LOTE ")
        locSQL.AppendLine(" 	,INSCON_ITEM.DESCRICAO_LOTE AS NMLOTE ")
        locSQL.AppendLine(" 	,PROPOSTA.MARCAITEMPROPOSTA ")
        locSQL.AppendLine(" 	,PRODUTO.DSMATERIAL ")
        locSQL.AppendLine(" 	,RTRIM(LTRIM(PRODUTO.DAMATERIAL)) + ' - ' + PROPOSTA.MARCAITEMPROPOSTA AS DAMATERIALXMARCA ")
        locSQL.AppendLine(" 	,RTRIM(LTRIM(CAST(PRODUTO.DSMATERIAL AS VARCHAR(1000)))) + ' - ' + PROPOSTA.MARCAITEMPROPOSTA AS DSMATERIALXMARCA ")
        locSQL.AppendLine(" 	,INSCON_ITEM.CODIGO_MATERIAL AS CDMATERIAL ")
        locSQL.AppendLine(" 	,FORNECEDOR.NMFORNECEDOR ")
        locSQL.AppendLine(" 	,PROPOSTA.QTITEMADJUDICADO ")
        locSQL.AppendLine(" 	,PRODUTO.DSCARACTERISTICA ")
        locSQL.AppendLine(" 	,0 AS CD_TABELA ")
        locSQL.AppendLine(" 	,'' AS DS_TABELA ")
        locSQL.AppendLine(" 	,'' AS DS_ORGAO ")
        locSQL.AppendLine(" 	,0 AS VL_ESTIMADO ")
        locSQL.AppendLine(" 	,'' AS DT_INICIO_VIGENCIA ")
        locSQL.AppendLine(" 	,'' AS DT_FINAL_VIGENCIA ")
        locSQL.AppendLine(" 	,CASE  ")
        locSQL.AppendLine(" 		WHEN INSCON_ITEM.TIPO_QUANTIDADE = 0 ")
        locSQL.AppendLine(" 			THEN 'MENSAL' ")
        locSQL.AppendLine(" 		ELSE 'VIGÊNCIA DO CREDENCIAMENTO' ")
        locSQL.AppendLine(" 		END AS TP_QUANTIDADE ")
        locSQL.AppendLine(" 	,INSCON_ITEM.QUANTIDADE_MINIMA AS QT_MINIMAITEM ")
        locSQL.AppendLine(" 	,INSCON_ITEM.QUANTIDADE_MAXIMA AS QT_MAXIMAITEM ")
        locSQL.AppendLine("      ,INSCON_Item.DESCRICAO_ABREVIADA_ITEM AS daINSCON_Item ")
        locSQL.AppendLine(" 	 ,INSCON_ITEM.DESCRICAO_ABREVIADA_ITEM AS daItemObjeto ")
        locSQL.AppendLine(" 	,PROPOSTA.PC_BDI ")
        locSQL.AppendLine(" 	,PROPOSTA.PC_ENCARGO_SOCIAL ")
        locSQL.AppendLine(" 	,COALESCE(TIPO_ORCAMENTO_TCE.DS_TIPO_ORCAMENTO, '') AS DS_TIPO_ORCAMENTO ")
        locSQL.AppendLine("     ,PROPOSTA.VL_NOTA_TECNICA ")
        ' The join chain runs request → type → process → despesa row → despesa → item → execution
        ' type → INSCON item → product → unit → supplier → proposal, all inner joins.
        locSQL.AppendLine(" FROM PEDIDO_EMPENHO EMPENHORP ")
        locSQL.AppendLine(" INNER JOIN PEDIDO_EMPENHO_TIPO ON PEDIDO_EMPENHO_TIPO.ID = EMPENHORP.ID_PEDIDO_EMPENHO_TIPO ")
        locSQL.AppendLine(" INNER JOIN PROCESSOLICITATORIO ON PROCESSOLICITATORIO.PKID = EMPENHORP.ID_PROCESSOLICITATORIO ")
        locSQL.AppendLine(" INNER JOIN PEDIDO_EMPENHO_DESPESA ON PEDIDO_EMPENHO_DESPESA.ID_PEDIDO_EMPENHO = EMPENHORP.ID ")
        locSQL.AppendLine(" INNER JOIN DESPESA ON DESPESA.ID = PEDIDO_EMPENHO_DESPESA.ID_DESPESA ")
        locSQL.AppendLine(" INNER JOIN PEDIDO_EMPENHO_ITEM EMPENHORPITEM ON EMPENHORPITEM.ID_PEDIDO_EMPENHO_DESPESA = PEDIDO_EMPENHO_DESPESA.ID ")
        locSQL.AppendLine(" INNER JOIN TIPO_EXECUCAO TE ON TE.ID = EMPENHORPITEM.ID_TIPO_EXECUCAO")
        ' Every item must reference an INSCON_ITEM row, or it is dropped.
        locSQL.AppendLine(" INNER JOIN INSCON_ITEM ON INSCON_ITEM.ID = EMPENHORPITEM.ID_INSCON_ITEM ")
        locSQL.AppendLine(" INNER JOIN PRODUTO ON INSCON_ITEM.CODIGO_MATERIAL = PRODUTO.CDMATERIAL ")
        locSQL.AppendLine(" INNER JOIN UNIDADEMEDIDA ON PRODUTO.CDUNIDADEMEDIDA = UNIDADEMEDIDA.CDUNIDADEMEDIDA ")
        locSQL.AppendLine(" INNER JOIN FORNECEDOR ON FORNECEDOR.CDFORNECEDOR = EMPENHORP.CD_FORNECEDOR ")
        ' Matched by item, lot, supplier and process primary key through FK_PROCESSO_LICITATORIO.
        locSQL.AppendLine(" INNER JOIN PROPOSTA ON INSCON_ITEM.NUMERO_ITEM = PROPOSTA.NRITEMPROPOSTA ")
        locSQL.AppendLine(" 	AND INSCON_ITEM.NUMERO_LOTE = PROPOSTA.LOTE ")
        locSQL.AppendLine(" 	AND EMPENHORP.CD_FORNECEDOR = PROPOSTA.CDFORNECEDOR ")
        locSQL.AppendLine(" 	AND PROCESSOLICITATORIO.PKID = PROPOSTA.FK_PROCESSO_LICITATORIO ")
        locSQL.AppendLine(" LEFT JOIN TIPO_ORCAMENTO_TCE ON TIPO_ORCAMENTO_TCE.PKID = PROPOSTA.FK_TIPO_ORCAMENTO ")
        ' Filters are positive quantity plus empenho year, number and despesa code.
        locSQL.AppendLine(" WHERE EMPENHORPITEM.QUANTIDADE > 0 ")
        locSQL.AppendLine(String.Format(" 	AND EMPENHORP.ANO = {0} ", parDtAnoEmpenho))
        locSQL.AppendLine(String.Format(" 	AND EMPENHORP.NUMERO = {0} ", parnrEmpenho))
        locSQL.AppendLine(String.Format(" 	AND DESPESA.CDDESPESA = {0} ", parcdDespesa))


    End Sub

    ''' <summary>
    ''' Extra-budget empenho builder. Besides the empenho keys, it keeps only items whose despesa
    ''' row carries the given UG and conta, and that are registered in ItemContaExtra for that
    ''' process, lot and item. Only winning proposal lines with positive quantity appear.
    ''' </summary>
    Private Shared Sub MontaSQLEmpenhoExtraOrcamentario(parDtAnoEmpenho As Short,
                                                        parnrEmpenho As Integer,
                                                        parcdUnidadeGestora As Integer,
                                                        parcdConta As Integer,
                                                        ByVal locSql As Text.StringBuilder)


        ' Each row keeps the request's supplier, and the Proposta join requires it to equal the
        ' proposal's supplier.
        locSql.AppendLine(" SELECT Empenho.CD_FORNECEDOR AS cdFornecedor ")
        locSql.AppendLine(" 	,Proposta.nrItemProposta ")
        locSql.AppendLine(" 	,PEDIDO_EMPENHO_ITEM.QUANTIDADE AS qtItemProposta ")
        locSql.AppendLine(" 	,PEDIDO_EMPENHO_ITEM.VALOR_UNITARIO as vlCotacaoProposta ")
        locSql.AppendLine(" 	,Proposta.dsPrazoExecucaoProposta ")
        locSql.AppendLine(" 	,Proposta.nrClassificacao ")
        locSql.AppendLine(" 	,INSCON_ITEM.Descricao_Item AS dsINSCON_ITEM ")
        locSql.AppendLine(" 	,INSCON_ITEM.Descricao_Item AS dsItemObjeto ")
        locSql.AppendLine(" 	,Produto.daMaterial ")
        ' The code-1 rule again: code 1 gives the quantity-times-price expression and other codes
        ' give VALOR_UNITARIO.
        locSql.AppendLine(" 	,CASE WHEN TE.CODIGO = " & 1 & String.Format(" THEN {0}", clsSQL.CastAsDecMultiplyRound("PEDIDO_EMPENHO_ITEM.QUANTIDADE", "PEDIDO_EMPENHO_ITEM.VALOR_UNITARIO", 2)))
        locSql.AppendLine(" 	      ELSE PEDIDO_EMPENHO_ITEM.VALOR_UNITARIO END AS vlCotacaoTotalItem")
        locSql.AppendLine(" 	,CASE WHEN TE.CODIGO = " & 1 & String.Format(" THEN {0}", clsSQL.CastAsDecMultiplyRound("PEDIDO_EMPENHO_ITEM.QUANTIDADE", "PEDIDO_EMPENHO_ITEM.VALOR_UNITARIO", 2)))
        locSql.AppendLine(" 	      ELSE PEDIDO_EMPENHO_ITEM.VALOR_UNITARIO END AS vlCotacaoTotalItem4")
        locSql.AppendLine(" 	,UnidadeMedida.sgUnidadeMedida ")
        locSql.AppendLine(" 	,Proposta.Lote ")
        locSql.AppendLine(" 	,INSCON_ITEM.Numero_Lote AS nmLote ")
        locSql.AppendLine(" 	,Proposta.MarcaItemProposta ")
        locSql.AppendLine(" 	,'' AS daMaterialXMarca ")
        locSql.AppendLine(" 	,'' AS dsMaterialXMarca ")
        locSql.AppendLine(" 	,Produto.dsMaterial ")
        locSql.AppendLine(" 	,INSCON_ITEM.Codigo_Material AS cdMaterial ")
        locSql.AppendLine(" 	,Fornecedor.nmFornecedor ")
        locSql.AppendLine(" 	,Proposta.qtItemAdjudicado ")
        locSql.AppendLine(" 	,Produto.dsCaracteristica ")
        locSql.AppendLine(" 	,0 AS CD_TABELA ")
        locSql.AppendLine(" 	,'' AS DS_TABELA ")
        locSql.AppendLine(" 	,'' AS DS_ORGAO ")
        locSql.AppendLine(" 	,0 AS VL_ESTIMADO ")
        locSql.AppendLine(" 	,'' AS DT_INICIO_VIGENCIA ")
        locSql.AppendLine(" 	,'' AS DT_FINAL_VIGENCIA ")
        locSql.AppendLine(" 	,CASE  ")
        locSql.AppendLine(" 		WHEN INSCON_ITEM.TIPO_QUANTIDADE = 0 ")
        locSql.AppendLine(" 			THEN 'Mensal' ")
        locSql.AppendLine(" 		ELSE 'Vigência do Credenciamento' ")
        locSql.AppendLine(" 		END AS TP_QUANTIDADE ")
        locSql.AppendLine(" 	,INSCON_ITEM.QUANTIDADE_MINIMA AS QT_MINIMAITEM ")
        locSql.AppendLine(" 	,INSCON_ITEM.QUANTIDADE_MAXIMA AS QT_MAXIMAITEM ")
        locSql.AppendLine("       ,INSCON_Item.DESCRICAO_ABREVIADA_ITEM AS daINSCON_Item ")
        locSql.AppendLine(" 	  ,INSCON_ITEM.DESCRICAO_ABREVIADA_ITEM AS daItemObjeto ")
        locSql.AppendLine(" 	,Proposta.PC_BDI ")
        locSql.AppendLine(" 	,Proposta.PC_ENCARGO_SOCIAL ")
        locSql.AppendLine("     ,PROPOSTA.VL_NOTA_TECNICA ")
        locSql.AppendLine(" 	,COALESCE(TIPO_ORCAMENTO_TCE.DS_TIPO_ORCAMENTO, '') AS DS_TIPO_ORCAMENTO ")
        ' PEDIDO_EMPENHO is aliased EMPENHO. SQL Server resolves the mixed-case Empenho references
        ' below to this alias under a case-insensitive collation.
        locSql.AppendLine(" FROM PEDIDO_EMPENHO EMPENHO ")
        locSql.AppendLine(" INNER JOIN PROCESSOLICITATORIO ON PROCESSOLICITATORIO.PKID = EMPENHO.ID_PROCESSOLICITATORIO ")
        locSql.AppendLine(" INNER JOIN PEDIDO_EMPENHO_DESPESA ON PEDIDO_EMPENHO_DESPESA.ID_PEDIDO_EMPENHO = EMPENHO.ID ")
        locSql.AppendLine(" INNER JOIN PEDIDO_EMPENHO_ITEM ON PEDIDO_EMPENHO_ITEM.ID_PEDIDO_EMPENHO_DESPESA = PEDIDO_EMPENHO_DESPESA.ID  ")
        locSql.AppendLine(" INNER JOIN PEDIDO_EMPENHO_TIPO ON PEDIDO_EMPENHO_TIPO.ID = EMPENHO.ID_PEDIDO_EMPENHO_TIPO ")
        locSql.AppendLine(" INNER JOIN TIPO_EXECUCAO TE ON TE.ID = PEDIDO_EMPENHO_ITEM.ID_TIPO_EXECUCAO")
        locSql.AppendLine(" INNER JOIN INSCON_ITEM ON INSCON_ITEM.ID = PEDIDO_EMPENHO_ITEM.ID_INSCON_ITEM ")
        locSql.AppendLine(" INNER JOIN Fornecedor ON Empenho.CD_FORNECEDOR = Fornecedor.cdFornecedor ")
        ' The six-key Proposta join pairs each INSCON item with the supplier's proposal for that
        ' lot and item.
        locSql.AppendLine(" INNER JOIN Proposta ON PROCESSOLICITATORIO.dtAnoProcesso = Proposta.dtAnoProcesso ")
        locSql.AppendLine(" 	AND PROCESSOLICITATORIO.cdTipoProcesso = Proposta.cdTipoProcesso ")
        locSql.AppendLine(" 	AND PROCESSOLICITATORIO.nrProcesso = Proposta.nrProcesso ")
        locSql.AppendLine(" 	AND Empenho.CD_FORNECEDOR = Proposta.cdFornecedor ")
        locSql.AppendLine(" 	AND INSCON_ITEM.Numero_Lote = Proposta.Lote ")
        locSql.AppendLine(" 	AND INSCON_ITEM.Numero_Item = Proposta.nrItemProposta ")
        locSql.AppendLine(" INNER JOIN Produto ON INSCON_ITEM.Codigo_Material = Produto.cdMaterial ")
        locSql.AppendLine(" INNER JOIN UnidadeMedida ON Produto.cdUnidadeMedida = UnidadeMedida.cdUnidadeMedida ")
        ' ItemContaExtra must match the despesa row's UG and conta as well as process, lot and
        ' item, so items outside that account drop out.
        locSql.AppendLine(" INNER JOIN ItemContaExtra ON PEDIDO_EMPENHO_DESPESA.CODIGO_UG = ItemContaExtra.cdUG ")
        locSql.AppendLine(" 	AND PEDIDO_EMPENHO_DESPESA.CODIGO_CONTA = ItemContaExtra.cdConta ")
        locSql.AppendLine(" 	AND ItemContaExtra.dtAnoProcesso = PROCESSOLICITATORIO.dtAnoProcesso ")
        locSql.AppendLine(" 	AND ItemContaExtra.cdTipoProcesso = PROCESSOLICITATORIO.cdTipoProcesso ")
        locSql.AppendLine(" 	AND ItemContaExtra.nrProcesso = PROCESSOLICITATORIO.nrProcesso ")
        locSql.AppendLine(" 	AND ItemContaExtra.Lote = INSCON_ITEM.Numero_Lote ")
        locSql.AppendLine(" 	AND ItemContaExtra.nrItem = INSCON_ITEM.Numero_Item ")
        locSql.AppendLine(" LEFT JOIN TIPO_ORCAMENTO_TCE ON TIPO_ORCAMENTO_TCE.PKID = Proposta.FK_TIPO_ORCAMENTO ")
        ' Number, year, UG and conta filters come from the Integer and Short parameters, formatted
        ' into the text.
        locSql.AppendLine(String.Format(" WHERE Empenho.NUMERO = {0} ", parnrEmpenho))
        locSql.AppendLine(String.Format(" 	AND Empenho.ANO = {0} ", parDtAnoEmpenho))
        locSql.AppendLine(String.Format(" 	AND PEDIDO_EMPENHO_DESPESA.CODIGO_UG = {0} ", parcdUnidadeGestora))
        locSql.AppendLine(String.Format(" 	AND PEDIDO_EMPENHO_DESPESA.CODIGO_CONTA = {0} ", parcdConta))
        locSql.AppendLine(" 	AND Proposta.inVencedor = 'S' ")
        locSql.AppendLine(" 	AND PEDIDO_EMPENHO_ITEM.QUANTIDADE > 0 ")
        ' Sorted by lot and item only; supplier order is not needed because the request carries a
        ' single CD_FORNECEDOR.
        locSql.AppendLine(" ORDER BY Proposta.Lote, Proposta.nrItemProposta ")


    End Sub

    ''' <summary>
    ''' Regular empenho builder. The despesa, fonte and aplicação codes are matched by joining each
    ''' ID column of PEDIDO_EMPENHO_DESPESA to its lookup table and filtering on the code there.
    ''' Only winning proposal lines with positive quantity appear, in lot and item order.
    ''' </summary>
    Private Shared Sub MontaSQLEmpenhoNaoEhExtraOrcamentario(parDtAnoEmpenho As Short,
                                                             parnrEmpenho As Integer,
                                                             parcdDespesa As Integer,
                                                             parcdFonteRecurso As Integer,
                                                             parcdAplicacao As Integer,
                                                             ByVal locSql As Text.StringBuilder)

        ' The select list matches the extra-budget builder except for nmLote and the
        ' MarcaItemProposta concatenations.
        locSql.AppendLine(" SELECT Empenho.CD_FORNECEDOR cdFornecedor ")
        locSql.AppendLine(" 	,Proposta.nrItemProposta ")
        locSql.AppendLine(" 	,PEDIDO_EMPENHO_ITEM.QUANTIDADE AS qtItemProposta ")
        locSql.AppendLine(" 	,PEDIDO_EMPENHO_ITEM.VALOR_UNITARIO as vlCotacaoProposta ")
        locSql.AppendLine(" 	,Proposta.dsPrazoExecucaoProposta ")
        locSql.AppendLine(" 	,Proposta.nrClassificacao ")
        locSql.AppendLine(" 	,INSCON_ITEM.Descricao_Item AS dsINSCON_ITEM ")
        locSql.AppendLine(" 	,INSCON_ITEM.Descricao_Item AS dsItemObjeto ")
        locSql.AppendLine(" 	,Produto.daMaterial ")
        ' Code 1 gives the quantity-times-price expression, and any other code gives the unit
        ' price.
        locSql.AppendLine(" 	,CASE WHEN TE.CODIGO = " & 1 & String.Format(" THEN {0}", clsSQL.CastAsDecMultiplyRound("PEDIDO_EMPENHO_ITEM.QUANTIDADE", "PEDIDO_EMPENHO_ITEM.VALOR_UNITARIO", 2)))
        locSql.AppendLine(" 	      ELSE PEDIDO_EMPENHO_ITEM.VALOR_UNITARIO END AS vlCotacaoTotalItem")
        locSql.AppendLine(" 	,CASE WHEN TE.CODIGO = " & 1 & String.Format(" THEN {0}", clsSQL.CastAsDecMultiplyRound("PEDIDO_EMPENHO_ITEM.QUANTIDADE", "PEDIDO_EMPENHO_ITEM.VALOR_UNITARIO", 2)))
        locSql.AppendLine(" 	      ELSE PEDIDO_EMPENHO_ITEM.VALOR_UNITARIO END AS vlCotacaoTotalItem4")
        locSql.AppendLine(" 	,UnidadeMedida.sgUnidadeMedida ")
        locSql.AppendLine(" 	,Proposta.Lote ")
        locSql.AppendLine(" 	,INSCON_ITEM.Descricao_Lote AS nmLote ")
        locSql.AppendLine(" 	,Proposta.MarcaItemProposta ")
        ' The brand is appended after ' - '. A NULL brand makes this column NULL under SQL
        ' Server's default NULL concatenation.
        locSql.AppendLine(" 	,RTRIM(LTRIM(Produto.daMaterial)) + ' - ' + Proposta.MarcaItemProposta AS daMaterialXMarca ")
        locSql.AppendLine(" 	,RTRIM(LTRIM(cast(Produto.dsMaterial AS VARCHAR(1000)))) + ' - ' + Proposta.MarcaItemProposta AS dsMaterialXMarca ")
        locSql.AppendLine(" 	,Produto.dsMaterial ")
        locSql.AppendLine(" 	,INSCON_ITEM.Codigo_Material AS cdMaterial ")
        locSql.AppendLine(" 	,Fornecedor.nmFornecedor ")
        locSql.AppendLine(" 	,Proposta.qtItemAdjudicado ")
        locSql.AppendLine(" 	,Produto.dsCaracteristica ")
        locSql.AppendLine(" 	,0 AS CD_TABELA ")
        locSql.AppendLine(" 	,'' AS DS_TABELA  ")
        locSql.AppendLine(" 	,'' AS DS_ORGAO ")
        locSql.AppendLine(" 	,0 AS VL_ESTIMADO ")
        locSql.AppendLine(" 	,'' AS DT_INICIO_VIGENCIA ")
        locSql.AppendLine(" 	,'' AS DT_FINAL_VIGENCIA ")
        locSql.AppendLine(" 	,CASE  ")
        locSql.AppendLine(" 		WHEN INSCON_ITEM.TIPO_QUANTIDADE = 0 ")
        locSql.AppendLine(" 			THEN 'Mensal' ")
        locSql.AppendLine(" 		ELSE 'Vigência do Credenciamento' ")
        locSql.AppendLine(" 		END AS TP_QUANTIDADE ")
        locSql.AppendLine(" 	,INSCON_ITEM.QUANTIDADE_MINIMA AS QT_MINIMAITEM")
        locSql.AppendLine(" 	,INSCON_ITEM.QUANTIDADE_MAXIMA AS QT_MAXIMAITEM")
        locSql.AppendLine("       ,INSCON_Item.DESCRICAO_ABREVIADA_ITEM AS daINSCON_Item ")
        locSql.AppendLine(" 	  ,INSCON_ITEM.DESCRICAO_ABREVIADA_ITEM AS daItemObjeto ")
        locSql.AppendLine(" 	,Proposta.PC_BDI ")
        locSql.AppendLine(" 	,Proposta.PC_ENCARGO_SOCIAL ")
        locSql.AppendLine("     ,PROPOSTA.VL_NOTA_TECNICA ")
        locSql.AppendLine(" 	,COALESCE(TIPO_ORCAMENTO_TCE.DS_TIPO_ORCAMENTO, '') AS DS_TIPO_ORCAMENTO ")
        ' Same alias EMPENHO as the extra-budget builder, referred to as Empenho in mixed case
        ' below.
        locSql.AppendLine(" FROM PEDIDO_EMPENHO EMPENHO ")
        locSql.AppendLine(" INNER JOIN PROCESSOLICITATORIO ON PROCESSOLICITATORIO.PKID = EMPENHO.ID_PROCESSOLICITATORIO ")
        locSql.AppendLine(" INNER JOIN PEDIDO_EMPENHO_DESPESA ON PEDIDO_EMPENHO_DESPESA.ID_PEDIDO_EMPENHO = EMPENHO.ID ")
        locSql.AppendLine(" INNER JOIN PEDIDO_EMPENHO_ITEM ON PEDIDO_EMPENHO_ITEM.ID_PEDIDO_EMPENHO_DESPESA = PEDIDO_EMPENHO_DESPESA.ID ")
        locSql.AppendLine(" INNER JOIN PEDIDO_EMPENHO_TIPO ON PEDIDO_EMPENHO_TIPO.ID = EMPENHO.ID_PEDIDO_EMPENHO_TIPO ")
        ' The three lookup joins turn the ID columns into codes that the WHERE clause can compare
        ' with the caller's cdDespesa, cdFonteRecurso and cdAplicacao.
        locSql.AppendLine(" INNER JOIN DESPESA ON DESPESA.ID = PEDIDO_EMPENHO_DESPESA.ID_DESPESA ")
        locSql.AppendLine(" INNER JOIN FONTERECURSO ON FONTERECURSO.ID = PEDIDO_EMPENHO_DESPESA.ID_FONTERECURSO ")
        locSql.AppendLine(" INNER JOIN CODIGOAPLICACAO ON CODIGOAPLICACAO.ID = PEDIDO_EMPENHO_DESPESA.ID_CODIGOAPLICACAO ")
        locSql.AppendLine(" INNER JOIN TIPO_EXECUCAO TE ON TE.ID = PEDIDO_EMPENHO_ITEM.ID_TIPO_EXECUCAO")
        locSql.AppendLine(" INNER JOIN INSCON_ITEM ON INSCON_ITEM.ID = PEDIDO_EMPENHO_ITEM.ID_INSCON_ITEM ")
        locSql.AppendLine(" INNER JOIN Fornecedor ON Empenho.CD_FORNECEDOR = Fornecedor.cdFornecedor ")
        locSql.AppendLine(" INNER JOIN Proposta ON PROCESSOLICITATORIO.dtAnoProcesso = Proposta.dtAnoProcesso ")
        locSql.AppendLine(" 	AND PROCESSOLICITATORIO.cdTipoProcesso = Proposta.cdTipoProcesso ")
        locSql.AppendLine(" 	AND PROCESSOLICITATORIO.nrProcesso = Proposta.nrProcesso ")
        locSql.AppendLine(" 	AND Empenho.CD_FORNECEDOR = Proposta.cdFornecedor ")
        locSql.AppendLine(" 	AND INSCON_ITEM.Numero_Lote = Proposta.Lote ")
        locSql.AppendLine(" 	AND INSCON_ITEM.Numero_Item = Proposta.nrItemProposta ")
        locSql.AppendLine(" INNER JOIN Produto ON INSCON_ITEM.Codigo_Material = Produto.cdMaterial ")
        locSql.AppendLine(" INNER JOIN UnidadeMedida ON Produto.cdUnidadeMedida = UnidadeMedida.cdUnidadeMedida ")
        locSql.AppendLine(" LEFT JOIN TIPO_ORCAMENTO_TCE ON TIPO_ORCAMENTO_TCE.PKID = Proposta.FK_TIPO_ORCAMENTO ")
        ' All five filters must match: number, year, despesa, fonte and aplicação.
        locSql.AppendLine(String.Format(" WHERE Empenho.NUMERO = {0} ", parnrEmpenho))
        locSql.AppendLine(String.Format(" 	AND Empenho.ANO = {0} ", parDtAnoEmpenho))
        locSql.AppendLine(String.Format(" 	AND DESPESA.cdDespesa = {0} ", parcdDespesa))
        locSql.AppendLine(String.Format(" 	AND FONTERECURSO.cdFonteRecurso = {0} ", parcdFonteRecurso))
        locSql.AppendLine(String.Format(" 	AND CODIGOAPLICACAO.cdAplicacao = {0} ", parcdAplicacao))
        locSql.AppendLine(" 	AND Proposta.inVencedor = 'S' ")
        locSql.AppendLine(" 	AND PEDIDO_EMPENHO_ITEM.QUANTIDADE > 0 ")
        ' Sorted by lot, then item.
        locSql.AppendLine(" ORDER BY Proposta.Lote ,Proposta.nrItemProposta ")

    End Sub


    ''' <summary>
    ''' Contract-instrument builder for table pricing. Products come through TABELA_PRECO_ITEM, and
    ''' each item must also match a PEDIDO_EMPENHO_TABELA row of the empenho linked through
    ''' INSTRUMENTO_CONTRATUAL_EMPENHO, on table item, lot and item number. A non-empty UG string is
    ''' converted with CLng, which throws when the text is not numeric.
    ''' </summary>
    Private Shared Sub MontaSQLPropostaInstContratualMaiorDescontoTabela(partpInstrumentoContratual As Short,
                                                                pardtAnoContrato As Short,
                                                                parnrContrato As Integer,
                                                                parcdUnidadeGestora As String,
                                                                ByVal locSql As Text.StringBuilder)

        ' Quantity and unit value come from the instrument item, not from Proposta, so a contract
        ' can show values different from the original proposal.
        locSql.AppendLine("SELECT InstrumentoContratual.cdFornecedor,")
        locSql.AppendLine("       ItemInstrumentoContratual.nrItem AS nrItemProposta,")
        locSql.AppendLine("       ItemInstrumentoContratual.qtItem AS qtItemProposta,")
        locSql.AppendLine("       ItemInstrumentoContratual.VALOR_UNITARIO AS vlcotacaoproposta,")
        locSql.AppendLine("       Proposta.dsPrazoExecucaoProposta,")
        locSql.AppendLine("       Proposta.nrClassificacao,")
        locSql.AppendLine("       '' AS dsItemObjeto,")
        locSql.AppendLine("       Produto.daMaterial,")
        locSql.AppendLine(String.Format("       {0} AS vlCotacaoTotalItem,", clsSQL.CastAsDecMultiplyRound("ItemInstrumentoContratual.VALOR_UNITARIO", "ItemInstrumentoContratual.qtItem", 2)))
        locSql.AppendLine(String.Format("       {0} AS vlCotacaoTotalItem4,", clsSQL.CastAsDecMultiplyRound("ItemInstrumentoContratual.VALOR_UNITARIO", "ItemInstrumentoContratual.qtItem", 4)))
        ' The unit is emitted twice, the second time as daUnidadeItem. Because of the LEFT JOIN
        ' below, both are NULL when the product has no unit.
        locSql.AppendLine("       UnidadeMedida.sgUnidadeMedida, UnidadeMedida.sgUnidadeMedida as daUnidadeItem,")
        locSql.AppendLine("       ItemInstrumentoContratual.Lote,")
        locSql.AppendLine("       TPP.NM_LOTE AS nmLote,")
        locSql.AppendLine("       Proposta.MarcaItemProposta,")
        locSql.AppendLine("       '' AS daMaterialXMarca, ")
        locSql.AppendLine("       '' AS dsMaterialXMarca, ")
        locSql.AppendLine("       Produto.dsMaterial,")
        locSql.AppendLine("       Produto.cdMaterial,")
        locSql.AppendLine("       Fornecedor.nmFornecedor,")
        locSql.AppendLine("       Proposta.qtItemAdjudicado, ")
        locSql.AppendLine("       Produto.dsCaracteristica,")
        locSql.AppendLine("       TP.CD_TABELA,")
        locSql.AppendLine("       TP.DS_TABELA,")
        locSql.AppendLine("       TP.DS_ORGAO,")
        locSql.AppendLine("       TPP.VL_ESTIMADO,")
        locSql.AppendLine("       TP.DT_INICIO_VIGENCIA,")
        locSql.AppendLine("       TP.DT_FINAL_VIGENCIA,")
        locSql.AppendLine("       '' AS TP_QUANTIDADE,")
        locSql.AppendLine("       0 AS QT_MINIMAITEM,")
        locSql.AppendLine("       0 AS QT_MAXIMAITEM,")
        locSql.AppendLine("       '' AS daItemObjeto")
        locSql.AppendLine("       ,Proposta.PC_BDI, Proposta.PC_ENCARGO_SOCIAL ")
        locSql.AppendLine("       ,PROPOSTA.VL_NOTA_TECNICA ")
        locSql.AppendLine("       ,COALESCE(TIPO_ORCAMENTO_TCE.DS_TIPO_ORCAMENTO,'') AS DS_TIPO_ORCAMENTO ")
        ' Instrument and item are joined on all four keys including cdUnidadeGestora, so items of
        ' another UG never attach even without the UG filter.
        locSql.AppendLine("  FROM InstrumentoContratual")
        locSql.AppendLine(" INNER JOIN ItemInstrumentoContratual")
        locSql.AppendLine("    ON InstrumentoContratual.nrInstrumentoContratual = ItemInstrumentoContratual.nrInstrumentoContratual")
        locSql.AppendLine("   AND InstrumentoContratual.dtAnoInstrumentoContratual = ItemInstrumentoContratual.dtAnoInstrumentoContratual")
        locSql.AppendLine("   AND InstrumentoContratual.tpInstrumentoContratual = ItemInstrumentoContratual.tpInstrumentoContratual")
        locSql.AppendLine("   AND InstrumentoContratual.cdUnidadeGestora = ItemInstrumentoContratual.cdUnidadeGestora")
        locSql.AppendLine(" INNER JOIN Proposta")
        locSql.AppendLine("    ON ItemInstrumentoContratual.nrItem = Proposta.nrItemProposta")
        locSql.AppendLine("   AND ItemInstrumentoContratual.Lote = Proposta.Lote")
        locSql.AppendLine("   AND InstrumentoContratual.cdFornecedor = Proposta.cdFornecedor")
        locSql.AppendLine("   AND InstrumentoContratual.nrProcesso = Proposta.nrProcesso")
        locSql.AppendLine("   AND InstrumentoContratual.cdTipoProcesso = Proposta.cdTipoProcesso")
        locSql.AppendLine("   AND InstrumentoContratual.dtAnoProcesso = Proposta.dtAnoProcesso")
        ' TP is reached through the instrument item's FK_TABELA_PRECO, not through TPP.
        locSql.AppendLine(" INNER JOIN TABELA_PRECO TP")
        locSql.AppendLine("    ON TP.PKID = ItemInstrumentoContratual.FK_TABELA_PRECO")
        locSql.AppendLine(" INNER JOIN TABELA_PRECO_ITEM TPI")
        locSql.AppendLine("    ON TPI.PKID = ItemInstrumentoContratual.FK_TABELA_PRECO_ITEM")
        locSql.AppendLine(" INNER JOIN TABELA_PRECO_PROCESSO TPP")
        locSql.AppendLine("    ON TPP.PKID = Proposta.FK_TABELA_PRECO_PROCESSO")
        ' ICE links the item to an empenho by year and number, and PE resolves that pair to the
        ' request row.
        locSql.AppendLine(" INNER JOIN INSTRUMENTO_CONTRATUAL_EMPENHO ICE")
        locSql.AppendLine("    ON ICE.PKID = ItemInstrumentoContratual.FK_INSTRUMENTO_CONTRATUAL_EMPENHO")
        locSql.AppendLine(" INNER JOIN PEDIDO_EMPENHO PE ")
        locSql.AppendLine("    ON PE.ANO = ICE.DT_ANO_EMPENHO")
        locSql.AppendLine("   AND PE.NUMERO = ICE.NR_EMPENHO")
        locSql.AppendLine(" INNER JOIN PEDIDO_EMPENHO_DESPESA PED")
        locSql.AppendLine("    ON PED.ID_PEDIDO_EMPENHO = PE.ID")
        ' No PET column is selected. The join only requires the empenho to hold the same table
        ' item, lot and item number, and an item without such a row is dropped.
        locSql.AppendLine(" INNER JOIN PEDIDO_EMPENHO_TABELA PET ON PET.ID_PEDIDO_EMPENHO_DESPESA = PED.ID ")
        locSql.AppendLine("                                     AND PET.ID_TABELA_PRECO_ITEM = ItemInstrumentoContratual.FK_TABELA_PRECO_ITEM ")
        locSql.AppendLine("                                     AND PET.LOTE = ItemInstrumentoContratual.Lote ")
        locSql.AppendLine("                                     AND PET.NUMERO_ITEM = ItemInstrumentoContratual.nrItem ")
        locSql.AppendLine(" INNER JOIN Fornecedor")
        locSql.AppendLine("    ON InstrumentoContratual.cdFornecedor = Fornecedor.cdFornecedor")
        ' No ProcessoLicitatorio column is selected here. The inner join only drops instruments
        ' whose process row is missing.
        locSql.AppendLine(" INNER JOIN ProcessoLicitatorio")
        locSql.AppendLine("    ON ProcessoLicitatorio.dtAnoProcesso = InstrumentoContratual.dtAnoProcesso")
        locSql.AppendLine("   AND ProcessoLicitatorio.nrProcesso = InstrumentoContratual.nrProcesso")
        locSql.AppendLine("   AND ProcessoLicitatorio.cdTipoProcesso = InstrumentoContratual.cdTipoProcesso")
        ' The product comes from the table item's CD_PRODUTO, not from a material code on the
        ' instrument item.
        locSql.AppendLine(" INNER JOIN Produto")
        locSql.AppendLine("    ON Produto.cdMaterial = TPI.CD_PRODUTO")
        ' LEFT JOIN: products without a unit stay, with NULL unit columns.
        locSql.AppendLine("  LEFT JOIN UnidadeMedida")
        locSql.AppendLine("    ON Produto.cdUnidadeMedida = UnidadeMedida.cdUnidadeMedida ")
        locSql.AppendLine(" LEFT JOIN TIPO_ORCAMENTO_TCE")
        locSql.AppendLine("    ON TIPO_ORCAMENTO_TCE.PKID = Proposta.FK_TIPO_ORCAMENTO")
        ' Type, year and number come from Short and Integer parameters, so only numeric text is
        ' concatenated.
        locSql.AppendLine(" WHERE InstrumentoContratual.tpInstrumentoContratual = " & partpInstrumentoContratual)
        locSql.AppendLine("   AND InstrumentoContratual.dtAnoInstrumentoContratual = " & pardtAnoContrato)
        locSql.AppendLine("   AND InstrumentoContratual.nrInstrumentoContratual = " & parnrContrato)

        ' An empty string skips the UG filter. Otherwise CLng converts the text, for example "12"
        ' to 12, and the same value filters both tables.
        If parcdUnidadeGestora <> String.Empty Then
            locSql.AppendLine(" AND InstrumentoContratual.cdUnidadeGestora = " & CLng(parcdUnidadeGestora))
            locSql.AppendLine(" AND ItemInstrumentoContratual.cdUnidadeGestora = " & CLng(parcdUnidadeGestora))
        End If

        ' Sorted by lot, then item, within the single instrument.
        locSql.AppendLine(" ORDER BY ItemInstrumentoContratual.Lote, ItemInstrumentoContratual.nrItem")

    End Sub

    ''' <summary>
    ''' Contract-instrument builder for ordinary pricing. Item descriptions, lot name and quantity
    ''' limits come from INSCON_Item, matched by item, lot and process PkId. The product comes from
    ''' the instrument item's cdMaterial. The UG rule for the parameter is the same as in the table
    ''' builder.
    ''' </summary>
    Private Shared Sub MontaSQLPropostaInstContratualNAOMaiorDescontoTabela(partpInstrumentoContratual As Short,
                                                                            pardtAnoContrato As Short,
                                                                            parnrContrato As Integer,
                                                                            parcdUnidadeGestora As String,
                                                                            ByVal locSql As Text.StringBuilder)

        ' As in the table builder, the quantity and unit value shown are the instrument's, not the
        ' proposal's.
        locSql.AppendLine("SELECT InstrumentoContratual.cdFornecedor,")
        locSql.AppendLine("       ItemInstrumentoContratual.nrItem AS nrItemProposta,")
        locSql.AppendLine("       ItemInstrumentoContratual.qtItem AS qtItemProposta,")
        locSql.AppendLine("       ItemInstrumentoContratual.VALOR_UNITARIO AS vlCotacaoProposta, ")
        locSql.AppendLine("       Proposta.dsPrazoExecucaoProposta,")
        locSql.AppendLine("       Proposta.nrClassificacao,")
        ' The INSCON description appears under both dsINSCON_Item and dsItemObjeto.
        locSql.AppendLine("       INSCON_Item.Descricao_item AS dsINSCON_Item,")
        locSql.AppendLine(" 	  INSCON_ITEM.Descricao_Item AS dsItemObjeto, ")
        locSql.AppendLine("       Produto.daMaterial,")
        locSql.AppendLine(String.Format("       {0} AS vlCotacaoTotalItem, ", clsSQL.CastAsDecMultiplyRound("ItemInstrumentoContratual.qtItem", "ItemInstrumentoContratual.VALOR_UNITARIO", 2)))
        locSql.AppendLine(String.Format("       {0} AS vlCotacaoTotalItem4, ", clsSQL.CastAsDecMultiplyRound("ItemInstrumentoContratual.qtItem", "ItemInstrumentoContratual.VALOR_UNITARIO", 4)))
        locSql.AppendLine("       UnidadeMedida.sgUnidadeMedida, UnidadeMedida.sgUnidadeMedida as daUnidadeItem,")
        locSql.AppendLine("       ItemInstrumentoContratual.Lote,")
        ' The lot name is INSCON_Item.Descricao_Lote, the lot description rather than its number.
        locSql.AppendLine("       INSCON_Item.Descricao_Lote AS nmLote,")
        locSql.AppendLine("       Proposta.MarcaItemProposta,")
        locSql.AppendLine("       RTRIM(LTRIM(Produto.daMaterial)) + ' - ' + Proposta.MarcaItemProposta as daMaterialXMarca, ")
        locSql.AppendLine("       RTRIM(LTRIM(cast(Produto.dsMaterial as varchar (1000)))) + ' - ' + Proposta.MarcaItemProposta as dsMaterialXMarca, ")
        locSql.AppendLine("       Produto.dsMaterial,")
        locSql.AppendLine("       Produto.cdMaterial,")
        locSql.AppendLine("       Fornecedor.nmFornecedor,")
        locSql.AppendLine("       Proposta.qtItemAdjudicado, ")
        locSql.AppendLine("       Produto.dsCaracteristica,")
        locSql.AppendLine("       0 AS CD_TABELA,")
        locSql.AppendLine("       '' AS DS_TABELA,")
        locSql.AppendLine("       '' AS DS_ORGAO,")
        locSql.AppendLine("       0 AS VL_ESTIMADO,")
        locSql.AppendLine("       '' AS DT_INICIO_VIGENCIA,")
        locSql.AppendLine("       '' AS DT_FINAL_VIGENCIA,")
        locSql.AppendLine("       CASE WHEN INSCON_Item.TIPO_QUANTIDADE = 0 THEN")
        locSql.AppendLine("            'Mensal'")
        locSql.AppendLine("       ELSE 'Vigência do Credenciamento'")
        locSql.AppendLine("       END AS TP_QUANTIDADE,")
        locSql.AppendLine("       INSCON_Item.QUANTIDADE_MINIMA AS QT_MINIMAITEM,")
        locSql.AppendLine("       INSCON_Item.QUANTIDADE_MAXIMA AS QT_MAXIMAITEM,")
        locSql.AppendLine("       INSCON_Item.DESCRICAO_ABREVIADA_ITEM AS daINSCON_Item,")
        locSql.AppendLine(" 	  INSCON_ITEM.DESCRICAO_ABREVIADA_ITEM AS daItemObjeto ")
        locSql.AppendLine("       ,Proposta.PC_BDI, Proposta.PC_ENCARGO_SOCIAL, ")
        locSql.AppendLine("       COALESCE(TIPO_ORCAMENTO_TCE.DS_TIPO_ORCAMENTO,'') AS DS_TIPO_ORCAMENTO ")
        locSql.AppendLine("     ,PROPOSTA.VL_NOTA_TECNICA ")
        locSql.AppendLine("  FROM InstrumentoContratual")
        ' This join uses three keys, without cdUnidadeGestora; the UG limit on items comes only
        ' from the WHERE filter when a UG is given.
        locSql.AppendLine(" INNER JOIN ItemInstrumentoContratual")
        locSql.AppendLine("    ON InstrumentoContratual.nrInstrumentoContratual = ItemInstrumentoContratual.nrInstrumentoContratual")
        locSql.AppendLine("   AND InstrumentoContratual.dtAnoInstrumentoContratual = ItemInstrumentoContratual.dtAnoInstrumentoContratual")
        locSql.AppendLine("   AND InstrumentoContratual.tpInstrumentoContratual = ItemInstrumentoContratual.tpInstrumentoContratual")
        ' Joined to obtain ProcessoLicitatorio.PkId, which the INSCON_Item join needs.
        locSql.AppendLine(" INNER JOIN ProcessoLicitatorio")
        locSql.AppendLine("    ON ProcessoLicitatorio.dtAnoProcesso = InstrumentoContratual.dtAnoProcesso")
        locSql.AppendLine("   AND ProcessoLicitatorio.nrProcesso = InstrumentoContratual.nrProcesso")
        locSql.AppendLine("   AND ProcessoLicitatorio.cdTipoProcesso = InstrumentoContratual.cdTipoProcesso")
        ' Matches item and lot numbers within the instrument's process.
        locSql.AppendLine(" INNER JOIN INSCON_Item")
        locSql.AppendLine("    ON ItemInstrumentoContratual.nrItem = INSCON_Item.Numero_Item")
        locSql.AppendLine("   AND ItemInstrumentoContratual.Lote = INSCON_Item.Numero_Lote")
        locSql.AppendLine("   AND ProcessoLicitatorio.PkId = INSCON_Item.Id_ProcessoLicitatorio")
        locSql.AppendLine(" INNER JOIN Proposta")
        locSql.AppendLine("    ON ItemInstrumentoContratual.nrItem = Proposta.nrItemProposta")
        locSql.AppendLine("   AND ItemInstrumentoContratual.Lote = Proposta.Lote")
        locSql.AppendLine("   AND InstrumentoContratual.cdFornecedor = Proposta.cdFornecedor")
        locSql.AppendLine("   AND InstrumentoContratual.nrProcesso = Proposta.nrProcesso")
        locSql.AppendLine("   AND InstrumentoContratual.cdTipoProcesso = Proposta.cdTipoProcesso")
        locSql.AppendLine("   AND InstrumentoContratual.dtAnoProcesso = Proposta.dtAnoProcesso")
        locSql.AppendLine(" INNER JOIN Fornecedor")
        locSql.AppendLine("    ON InstrumentoContratual.cdFornecedor = Fornecedor.cdFornecedor")
        ' The product is read from the instrument item's own cdMaterial.
        locSql.AppendLine(" INNER JOIN Produto")
        locSql.AppendLine("    ON Produto.cdMaterial = ItemInstrumentoContratual.cdMaterial")
        locSql.AppendLine("  LEFT JOIN UnidadeMedida")
        locSql.AppendLine("    ON Produto.cdUnidadeMedida = UnidadeMedida.cdUnidadeMedida")
        locSql.AppendLine(" LEFT JOIN TIPO_ORCAMENTO_TCE")
        locSql.AppendLine("    ON TIPO_ORCAMENTO_TCE.PKID = Proposta.FK_TIPO_ORCAMENTO")
        locSql.AppendLine(" WHERE InstrumentoContratual.tpInstrumentoContratual = " & partpInstrumentoContratual)
        locSql.AppendLine("   AND InstrumentoContratual.dtAnoInstrumentoContratual = " & pardtAnoContrato)
        locSql.AppendLine("   AND InstrumentoContratual.nrInstrumentoContratual = " & parnrContrato)

        ' The same empty-string rule and CLng conversion as in the table builder.
        If parcdUnidadeGestora <> String.Empty Then
            locSql.AppendLine(" AND InstrumentoContratual.cdUnidadeGestora = " & CLng(parcdUnidadeGestora))
            locSql.AppendLine(" AND ItemInstrumentoContratual.cdUnidadeGestora = " & CLng(parcdUnidadeGestora))
        End If

        locSql.AppendLine(" ORDER BY ItemInstrumentoContratual.Lote, ItemInstrumentoContratual.nrItem")

    End Sub

    ''' <summary>
    ''' Sums the winning proposal values of one process per supplier. A CASE on
    ''' PL.inMaiorDescontoTabela picks the formula: when it is -1, each row contributes the estimate
    ''' minus its percentage; otherwise the helper expression over qtItemAdjudicado and
    ''' vlCotacaoProposta is summed. Since the WHERE clause pins one process, all rows share one
    ''' flag value.
    ''' </summary>
    Private Sub MontaSQLValoresTotaisFornecedor(pardtAnoProcesso As Short,
                                                parcdTipoProcesso As Short,
                                                parNrProcesso As Integer,
                                                parCdFornecedor As Integer,
                                                ByVal locSQL As Text.StringBuilder)

        ' Only -1 selects the table formula; 0 or any other value falls to the ELSE.
        locSQL.AppendLine("SELECT CASE WHEN PL.inMaiorDescontoTabela = -1 THEN")
        ' Each row adds VL_ESTIMADO minus VL_ESTIMADO times percentage/100. For example, 1000 with
        ' 12.5 adds 1000 − 125 = 875. Both aliases use this same expression, so they agree under
        ' table pricing.
        locSQL.AppendLine("            SUM(TP.VL_ESTIMADO - (TP.VL_ESTIMADO * (P.VL_PERCENTUAL_PROPOSTA/100)))")
        locSQL.AppendLine("       ELSE")
        locSQL.AppendLine(String.Format("            SUM({0})", clsSQL.CastAsDecMultiplyRound("P.qtItemAdjudicado", "P.vlCotacaoProposta", 2)))
        locSQL.AppendLine("       END AS ValoresTotaisFornecedor")
        locSQL.AppendLine("     , CASE WHEN PL.inMaiorDescontoTabela = -1 THEN")
        locSQL.AppendLine("            SUM(TP.VL_ESTIMADO - (TP.VL_ESTIMADO * (P.VL_PERCENTUAL_PROPOSTA/100)))")
        locSQL.AppendLine("       ELSE")
        locSQL.AppendLine(String.Format("            SUM({0})", clsSQL.CastAsDecMultiplyRound("P.qtItemAdjudicado", "P.vlCotacaoProposta", 4)))
        locSQL.AppendLine("       END AS ValoresTotaisFornecedor4")
        ' Placed right after the second CASE so its leading comma separates the aggregate from the
        ' supplier columns.
        locSQL.AppendLine(funRetornaCamposFornecedor())
        locSQL.AppendLine("  FROM Proposta P")
        locSQL.AppendLine(" INNER JOIN Fornecedor F")
        locSQL.AppendLine("    ON P.cdFornecedor = F.cdFornecedor")
        locSQL.AppendLine(" INNER JOIN ProcessoLicitatorio PL")
        locSQL.AppendLine("    ON PL.dtAnoProcesso = P.dtAnoProcesso")
        locSQL.AppendLine("   AND PL.cdTipoProcesso = P.cdTipoProcesso")
        locSQL.AppendLine("   AND PL.nrProcesso = P.nrProcesso")
        ' LEFT JOIN on year, type, number, lot and sequence. A proposal with no matching row gives
        ' a NULL estimate, SUM skips that NULL, and a group where every estimate is NULL sums to
        ' NULL.
        locSQL.AppendLine("  LEFT JOIN TABELA_PRECO_PROCESSO TP")
        locSQL.AppendLine("    ON TP.DT_ANO_PROCESSO = PL.dtAnoProcesso")
        locSQL.AppendLine("   AND TP.CD_TIPO_PROCESSO = PL.cdTipoProcesso")
        locSQL.AppendLine("   AND TP.NR_PROCESSO = PL.nrProcesso")
        locSQL.AppendLine("   AND TP.NR_LOTE = P.Lote")
        locSQL.AppendLine("   AND TP.NR_SEQUENCIA = P.nrItemProposta")
        ' Year, type and number filter Proposta directly. ProcessoLicitatorio only supplies the
        ' flag.
        locSQL.AppendLine(" WHERE P.dtAnoProcesso= " & pardtAnoProcesso)
        locSQL.AppendLine("   AND P.cdTipoProcesso= " & parcdTipoProcesso)
        locSQL.AppendLine("   AND P.nrProcesso=" & parNrProcesso)
        If parCdFornecedor <> 0 Then
            locSQL.AppendLine("   AND P.cdFornecedor = " & parCdFornecedor)
        End If
        locSQL.AppendLine("   AND P.inVencedor = 'S'")
        ' inMaiorDescontoTabela is grouped so the CASE outside SUM may refer to it. The supplier
        ' columns follow after an explicit comma.
        locSQL.AppendLine(" GROUP BY PL.inMaiorDescontoTabela")
        locSQL.AppendLine("     ," & funRetornaCamposFornecedorGroupBy())

    End Sub

    ''' <summary>
    ''' Sums item values of a credenciamento per supplier through the VW_CREDENCIAMENTO_ITEM_ATUAL
    ''' and VW_CREDENCIAMENTO_PROP_ATUAL views. The process type in the WHERE clause is a fixed
    ''' literal rather than a parameter, and both views are restricted to the same occurrence code.
    ''' </summary>
    Private Sub MontaSQLValoresTotaisFornecedorChamamentoPublicoCredenciamento(dtAnoProcesso As Short,
                                                                 nrProcesso As Integer,
                                                                 cdFornecedor As Integer,
                                                                 sql As Text.StringBuilder)

        ' Each item is rounded before summing. For example, two items of 0.005 each round to 0.01
        ' and total 0.02 in the 2-place column, while the 4-place column keeps 0.005 each and
        ' totals 0.0100.
        sql.AppendLine("SELECT SUM(ROUND(IO.vlCotacaoItem, 2)) AS ValoresTotaisFornecedor")
        sql.AppendLine("     , SUM(ROUND(IO.vlCotacaoItem, 4)) AS ValoresTotaisFornecedor4")
        sql.AppendLine(funRetornaCamposFornecedor())
        ' The chain goes from item to current credenciamento item to proponent to current
        ' proponent status to supplier, all inner joins, so an item lacking any of them is left
        ' out.
        sql.AppendLine("  FROM ITEMOBJETO IO")
        sql.AppendLine(" INNER JOIN VW_CREDENCIAMENTO_ITEM_ATUAL CI")
        sql.AppendLine("    ON CI.ID_ITEMOBJETO = IO.ID")
        sql.AppendLine(" INNER JOIN PROPONENTE P")
        sql.AppendLine("    ON P.ID = CI.ID_PROPONENTE")
        sql.AppendLine(" INNER JOIN VW_CREDENCIAMENTO_PROP_ATUAL CP")
        sql.AppendLine("    ON CP.ID_PROPONENTE = P.ID")
        sql.AppendLine(" INNER JOIN Fornecedor F")
        sql.AppendLine("    ON F.cdFornecedor = P.cdFornecedor")
        ' Year and number are the caller's; the type on the next line is not.
        sql.AppendLine(" WHERE P.dtAnoProcesso = {0}", dtAnoProcesso)
        ' CShort(3) is written into the SQL as the process type whatever type the caller was
        ' working with.
        sql.AppendLine("   AND P.cdTipoProcesso = {0}", CShort(3))
        sql.AppendLine("   AND P.nrProcesso = {0}", nrProcesso)
        ' Both views are filtered on code 1 by CODIGO_TIPO_OCORRENCIA.
        sql.AppendLine("   AND CI.CODIGO_TIPO_OCORRENCIA = {0}", CShort(1))
        sql.AppendLine("   AND CP.CODIGO_TIPO_OCORRENCIA = {0}", CShort(1))

        If cdFornecedor <> 0 Then
            sql.AppendLine("   AND P.cdFornecedor = {0}", cdFornecedor)
        End If

        ' Grouped by the same six supplier columns as the other totals queries.
        sql.AppendLine(" GROUP BY {0}", funRetornaCamposFornecedorGroupBy())

    End Sub

    ''' <summary>
    ''' Returns the supplier select columns as one text, starting with ", F.nmFornecedor", so it
    ''' must follow a select expression that has no trailing comma. It has no As clause and so
    ''' returns Object, and it is not Shared, so only instance methods can call it.
    ''' </summary>
    Private Function funRetornaCamposFornecedor()

        ' Starting from Nothing, the first += yields just the appended text, since concatenation
        ' treats Nothing as empty.
        funRetornaCamposFornecedor = Nothing

        funRetornaCamposFornecedor += "     , F.nmFornecedor"
        funRetornaCamposFornecedor += "     , F.nmFantasia"
        funRetornaCamposFornecedor += "     , F.cdFornecedor"
        funRetornaCamposFornecedor += "     , CASE F.inPessoaFisicaJuridica"
        ' For code '1', the number is cast to BIGINT, left-padded with zeros to 11 digits and cut
        ' 3-3-3-2. For example, 98765432100 gives 987.654.321-00.
        funRetornaCamposFornecedor += "            WHEN '1' THEN SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT)))"
        funRetornaCamposFornecedor += "                          + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 1, 3)"
        funRetornaCamposFornecedor += "                          + '.' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT)))"
        funRetornaCamposFornecedor += "                          + CAST (ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 4, 3)"
        funRetornaCamposFornecedor += "                          + '.' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT)))"
        funRetornaCamposFornecedor += "                          + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 7, 3)"
        funRetornaCamposFornecedor += "                          + '-' + SUBSTRING(REPLICATE ('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT)))"
        funRetornaCamposFornecedor += "                          + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 10, 2)"
        ' For code '2', it is padded to 14 digits and cut 2-3-3-4-2. For example, 11222333000181
        ' gives 11.222.333/0001-81.
        funRetornaCamposFornecedor += "            WHEN '2' THEN SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT)))"
        funRetornaCamposFornecedor += "                          + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 1, 2)"
        funRetornaCamposFornecedor += "                          + '.' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT)))"
        funRetornaCamposFornecedor += "                          + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 3, 3)"
        funRetornaCamposFornecedor += "                          + '.' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT)))"
        funRetornaCamposFornecedor += "                          + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 6, 3)"
        funRetornaCamposFornecedor += "                          + '/' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT)))"
        funRetornaCamposFornecedor += "                          + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 9, 4)"
        funRetornaCamposFornecedor += "                          + '-' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT)))"
        funRetornaCamposFornecedor += "                          + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 13, 2)"
        ' Any code other than '1' or '2', including NULL, falls back to nrDocumentoEstrangeiro as
        ' stored.
        funRetornaCamposFornecedor += "            ELSE F.nrDocumentoEstrangeiro"
        funRetornaCamposFornecedor += "       END AS numCGCCPF"

    End Function

    ''' <summary>
    ''' Lists the six supplier columns for GROUP BY, without a leading comma. It must hold every F
    ''' column that funRetornaCamposFornecedor reads outside an aggregate, so a column added to one
    ''' function must be added to the other.
    ''' </summary>
    Private Function funRetornaCamposFornecedorGroupBy()

        ' Starts from Nothing so the first += yields the plain column list.
        funRetornaCamposFornecedorGroupBy = Nothing

        funRetornaCamposFornecedorGroupBy += "          F.nmFornecedor"
        funRetornaCamposFornecedorGroupBy += "        , F.nmFantasia"
        funRetornaCamposFornecedorGroupBy += "        , F.cdFornecedor"
        funRetornaCamposFornecedorGroupBy += "        , F.inPessoaFisicaJuridica"
        funRetornaCamposFornecedorGroupBy += "        , F.nrCGCCPF"
        funRetornaCamposFornecedorGroupBy += "        , F.nrDocumentoEstrangeiro"

    End Function

End Class
