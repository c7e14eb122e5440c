' Private helpers of clsContaCorrenteTCE that gather, for one accounting entry held in a
' SULibrary.clsContainer, the extra values a TCE current-account record needs. These include
' monthly schedule rows, supplier codes and types, transfer units, revenue and expense nature ids,
' purchase process numbers and several dates. Most lookups read cdUnidadeGestora and
' nrSequenciaSistema from the entry, build SQL by string concatenation and run it against the
' movement database. The rest are small predicates that test a functionality id against fixed
' lists. On failure most helpers show a translated error message box and return a neutral value
' such as False, 0, "" or -1 instead of throwing.
Imports Torravo.PL
Imports Torravo.FM
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Natureza.Aplicacao
Imports GARMETIX.Financeira.Receita.Aplicacao
Imports GARMETIX.Financeira.TCE.Dominio
Imports GARMETIX.Financeira.TCE.Aplicacao
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Frota.Aplicacao
Imports GARMETIX.Financeira.RF.Aplicacao
Partial Public Class clsContaCorrenteTCE

#Region "Campos Privados"

#End Region

#Region "Funções Privadas"
    ''' <summary>
    ''' Loads into the shared glfMovimentoCronogramaCC the monthly schedule rows (month, expense
    ''' group, VlMes) of the movement that the entry's nrSequenciaSistema points to. Returns False
    ''' only when the query fails or throws. With no rows it still returns True, but the container
    ''' is not loaded.
    ''' </summary>
    Private Function funCarregaMesCronograma(ByVal parContaContabil As Integer, ByVal parTipoLancamento As String, ByVal parLancamentoContabil As SULibrary.clsContainer, ByVal parcdTipoMovimentoOrigem As Integer) As Boolean
        Try
            Dim strSQL As String

            strSQL = "SELECT dtMesCronograma AS dtMes, cdGrupoDespesa, vlMovimentoCronograma "

            ' Only origin type 720 subtracts from each month the schedule amounts of type-721
            ' movements tied to the same movement, month and expense group. Those movements must
            ' also be older than the first 464/465 movement for it. COALESCE turns "no match" into
            ' 0. If no 464/465 row exists, MIN yields NULL, no 721 row passes the comparison, and
            ' nothing is subtracted. Example: 1000 scheduled with 721 rows of 200 and 100 gives
            ' VlMes 700.
            If parcdTipoMovimentoOrigem = 720 Then
                strSQL = strSQL & "   - COALESCE((SELECT SUM(A.vlmovimentocronograma)"
                strSQL = strSQL & "                 FROM MovimentoCronograma A, Movimento B"
                strSQL = strSQL & "                WHERE A.dtMesCronograma = MovimentoCronograma.dtMesCronograma"
                strSQL = strSQL & "                  AND A.cdGrupoDespesa  = MovimentoCronograma.cdGrupoDespesa"
                strSQL = strSQL & "                  AND A.nrSequencia     = B.nrSequencia"
                strSQL = strSQL & "                  AND A.cdUnidadeGestora= B.cdUnidadeGestora"
                strSQL = strSQL & "                  AND A.cdUnidadeGestora= MovimentoCronograma.cdUnidadeGestora"
                strSQL = strSQL & "                  AND B.nrSequenciaSistema = MovimentoCronograma.nrSequencia"
                strSQL = strSQL & "                  AND B.cdTipoMovimento = 721"
                strSQL = strSQL & "                  AND B.nrSequencia < (SELECT MIN(nrSequencia) FROM Movimento Contabiliza"
                strSQL = strSQL & "                                        WHERE Contabiliza.cdUnidadeGestora = MovimentoCronograma.cdUnidadeGestora"
                strSQL = strSQL & "                                          AND Contabiliza.cdTipoMovimento in (464,465)"
                strSQL = strSQL & "                                          AND Contabiliza.nrSequenciaSistema = MovimentoCronograma.nrSequencia)"
                strSQL = strSQL & "               ),0)"
            End If

            ' Closes the third column whether or not the subtraction was appended, so the result
            ' is either vlMovimentoCronograma or vlMovimentoCronograma minus the sum, always named
            ' VlMes.
            strSQL = strSQL & "  AS VlMes"
            strSQL = strSQL & "  FROM MovimentoCronograma"
            '--------------------------------------------------------------------------------------
            strSQL = strSQL & " WHERE nrSequencia = " & parLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger
            strSQL = strSQL & "   AND cdUnidadeGestora = " & parLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger
            '--------------------------------------------------------------------------------------                       
            If InLng(parcdTipoMovimentoOrigem, TIPOS_MOVIMENTO_CRONOGRAMA_REALOCACAO) Then

                If parTipoLancamento = "D" Then
                    strSQL = strSQL & " AND cdContaDebito = " & parContaContabil
                Else
                    strSQL = strSQL & " AND cdContaCredito = " & parContaContabil
                End If
            End If

            ' dtMes is the alias of dtMesCronograma, so rows come back in month order for the
            ' container.
            strSQL = strSQL & " ORDER BY dtMes "

            Using rsCronograma As New RecordSetFinanceira
                If Not (rsCronograma.ExecSQL(strSQL, enuBancoFinanceira.Mvto, 512)) Then Return False

                ' The snapshot is loaded only when at least one row was read.
                If Not rsCronograma.EOF Then glfMovimentoCronogramaCC.LoadFromRecordset(rsCronograma.snapShot, False)
            End Using

            Return True
        Catch erro As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Looks up the supplier code registered under the creating management unit with type 19, state
    ''' registration "99" and the fixed name compared in upper case. Returns 0 when nothing matches
    ''' or on error. TOP 1 has no ORDER BY, so with several matches the query does not fix which
    ''' code is returned.
    ''' </summary>
    Private Shared Function funcdFornecedorInscGenerica() As Integer
        Try
            Dim strSQL As String
            Dim lfFornecedor As New SULibrary.clsContainer
            '---------------------------------------------------------------------------------------------------
            strSQL = "SELECT TOP 1 cdFornecedor FROM Fornecedor " & _
                     " WHERE cdUnidadeGestora = " & modConstantesGerais.glbCdUgCriacao & _
                     "   AND idtipoFornecedor = 19" & _
                     "   AND nrInscricaoEstadual = " & modFuncoesString.funSQLAjustaString("99") & _
                     "   AND UPPER(nmFornecedor) = " & UCase(modFuncoesString.funSQLAjustaString("Reserva e Devolução Financeira - Ordem Bancária"))
            '---------------------------------------------------------------------------------------------------
            modContainer.CarregaSQL_CP(strSQL, lfFornecedor, False)

            ' The container is empty when the query found no supplier, which is reported as code
            ' 0.
            If lfFornecedor.Count > 0 Then
                Return lfFornecedor.FieldByName("cdFornecedor").AsInteger
            Else
                Return 0
            End If
        Catch erro As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' The list is passed to InLng as the comma-joined string "133,134". The predicates below build
    ''' their lists the same way.
    ''' </summary>
    Private Shared Function funIdOrigemImplantacaoSaldo(ByVal paridFuncionalidade As Integer) As Boolean
        Return InLng(paridFuncionalidade, 133 & "," &
                                          134)
    End Function

    ''' <summary>
    ''' Unlike its neighbours, this predicate matches a single id with a plain equality.
    ''' </summary>
    Private Shared Function funIdOrigemAjusteMovtoCC(ByVal paridFuncionalidade As Integer) As Boolean
        Return paridFuncionalidade = 137
    End Function

    Private Shared Function funIdOrigemLancamentoContabil(ByVal paridFuncionalidade As Integer) As Boolean
        Return InLng(paridFuncionalidade, 86 & "," & _
                                          95)
    End Function

    ''' <summary>
    ''' The parameter is Short, so callers holding an Integer id must have it within the Short
    ''' range.
    ''' </summary>
    Private Shared Function funidOrigemChequeTransferencia(ByVal paridFuncionalidade As Short) As Boolean

        Return InLng(paridFuncionalidade, 68 & "," &
                                          69 & "," &
                                          71 & "," &
                                          72)

    End Function

    Private Function funIdOrigemPagamentoExtra(ByVal paridFuncionalidade As Integer) As Boolean

        Return InLng(paridFuncionalidade, 15 & "," & _
                                          16)
    End Function

    Private Function funIdOrigemEmpenhoRetencao(ParidFuncionalidade As Integer) As Boolean

        Return InLng(ParidFuncionalidade, 82 & "," &
                                          83)
    End Function

    Private Function funIdOrigemAssinaturaContrato(ByVal paridFuncionalidade As Integer) As Boolean
        Return InLng(paridFuncionalidade, 91 & "," & _
                                          92)
    End Function

    ''' <summary>
    ''' True for ids 118 through 124 and also for 29, written as OrElse comparisons rather than an
    ''' InLng list. Example: 121 gives True, 125 gives False.
    ''' </summary>
    Private Function FunIdOrigemDeducaoReceita(ByVal paridFuncionalidade As Integer) As Boolean
        Return paridFuncionalidade = 118 _
            OrElse paridFuncionalidade = 119 _
            OrElse paridFuncionalidade = 120 _
            OrElse paridFuncionalidade = 121 _
            OrElse paridFuncionalidade = 122 _
            OrElse paridFuncionalidade = 123 _
            OrElse paridFuncionalidade = 124 _
            OrElse paridFuncionalidade = 29
    End Function


    ''' <summary>
    ''' Takes a system history code rather than a functionality id, and tests it against 883 and
    ''' 884.
    ''' </summary>
    Private Function FunidOrigemTransposicaoContasBancarias(parcdHistoricoSistema As Short) As Boolean
        Return InLng(parcdHistoricoSistema, 883 & "," &
                                          884)
    End Function

    ''' <summary>
    ''' Returns one column, named by parnmCampo, of the financial transfer linked to the movement.
    ''' The column comes from MovimentoTransferencia or TransferenciaAuxiliar, each joined to the
    ''' PPA transfer tables. Returns -1 when the query fails or finds nothing, and Empty6 on an
    ''' exception. parnmCampo is inserted as raw SQL, so it must be one of the six columns the inner
    ''' selects expose.
    ''' </summary>
    Private Shared Function funRetornaDadosMovimentoTransferencia(ByVal parnmCampo As String, parCdUnidadeGestora As Integer, parNrSequencia As Integer) As Object
        Try
            Dim strSQL As String = ""

            ' The outer SELECT wraps the UNION in the derived table Transferencias, so a single
            ' caller-chosen column can be read from either source under the alias vlCampo.
            strSQL = "SELECT " & parnmCampo & " as vlCampo FROM ("

            strSQL &= "SELECT TOP 1 "
            strSQL &= "QueryTransferenciaFinanceira.cdOrgaoUGOrigem, "
            strSQL &= "QueryTransferenciaFinanceira.cdUnidadeConcessora, "
            strSQL &= "QueryTransferenciaFinanceira.cdOrgaoUGDestino, "
            strSQL &= "QueryTransferenciaFinanceira.cdUnidadeRecebedora, "
            strSQL &= "PPATransferenciaFinanceiraFR.cdFonteRecurso, "
            strSQL &= "PPATransferenciaFinanceiraFR.cdAplicacao "
            strSQL &= " FROM MovimentoTransferencia "

            ' glbPrefixoPPA is prepended to "ppa.dbo", which places the PPA tables in another
            ' database on the same server.
            strSQL &= "   INNER JOIN " & modConstantesGerais.glbPrefixoPPA & "ppa.dbo.PPATransferenciaFinanceiraFR AS PPATransferenciaFinanceiraFR "
            strSQL &= "     ON PPATransferenciaFinanceiraFR.idTransferenciaFinanceiraFR = MovimentoTransferencia.idTransferenciaFinanceiraFR "

            strSQL &= "   INNER JOIN " & modConstantesGerais.glbPrefixoPPA & "ppa.dbo.PPATransferenciaFinanceira QueryTransferenciaFinanceira "
            strSQL &= "     ON QueryTransferenciaFinanceira.idTransferenciaFinanceira = PPATransferenciaFinanceiraFR.idTransferenciaFinanceira "

            strSQL &= " WHERE MovimentoTransferencia.nrSequencia = " & parNrSequencia
            strSQL &= "   AND MovimentoTransferencia.cdUnidadeGestora = " & parCdUnidadeGestora

            '-------------------------------------------------------------------------------------------------------------------
            strSQL &= " UNION "
            '-------------------------------------------------------------------------------------------------------------------

            strSQL &= " SELECT TOP 1"
            strSQL &= "   QueryTransferenciaFinanceira.cdOrgaoUGOrigem,"
            strSQL &= "   QueryTransferenciaFinanceira.cdUnidadeConcessora, "
            strSQL &= "   QueryTransferenciaFinanceira.cdOrgaoUGDestino,"
            strSQL &= "   QueryTransferenciaFinanceira.cdUnidadeRecebedora, "
            strSQL &= "   PPATransferenciaFinanceiraFR.cdFonteRecurso,"
            strSQL &= "   PPATransferenciaFinanceiraFR.cdAplicacao"
            ' The second branch reads the same columns from TransferenciaAuxiliar. UNION discards
            ' identical rows, so a transfer recorded in both tables yields one row. With different
            ' rows the first one read wins, because there is no ORDER BY.
            strSQL &= " FROM TransferenciaAuxiliar "
            strSQL &= "   INNER JOIN " & modConstantesGerais.glbPrefixoPPA & "ppa.dbo.PPATransferenciaFinanceiraFR AS PPATransferenciaFinanceiraFR"
            strSQL &= "     ON PPATransferenciaFinanceiraFR.idTransferenciaFinanceiraFR = TransferenciaAuxiliar.idTransferenciaFinanceiraFR"
            strSQL &= "   INNER JOIN " & modConstantesGerais.glbPrefixoPPA & "ppa.dbo.PPATransferenciaFinanceira QueryTransferenciaFinanceira"
            strSQL &= "     ON QueryTransferenciaFinanceira.idTransferenciaFinanceira = PPATransferenciaFinanceiraFR.idTransferenciaFinanceira"
            strSQL &= " WHERE TransferenciaAuxiliar.nrSequencia = " & parNrSequencia
            strSQL &= "   AND TransferenciaAuxiliar.cdUnidadeGestora = " & parCdUnidadeGestora

            strSQL &= ") Transferencias"

            Using rsTransferencia As New RecordSetFinanceira()
                ' -1 is the "not found" marker that funRetornaDadosTransferenciaFinanceira later
                ' checks.
                If Not (rsTransferencia.ExecSQL(strSQL, enuBancoFinanceira.Mvto)) Then Return -1

                If rsTransferencia.EOF Then
                    Return -1
                End If

                Return rsTransferencia("VlCampo")

            End Using
        Catch erro As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
            Return VBLibrary.VB6VariantMethods.Empty6
        End Try
    End Function


    ''' <summary>
    ''' Reads the supplier of the initial covenant identified by the entry's management unit,
    ''' covenant year and covenant number, through supValorSQL on the movement ODBC database. There
    ''' is no Try block, so errors reach the caller.
    ''' </summary>
    Private Shared Function funcdFornecedorConvenio(ByVal parLancamentoContabil As SULibrary.clsContainer) As Integer
        Dim strSQL As String

        strSQL = "SELECT cdFornecedor FROM ConvenioInicial" & _
                 " WHERE cdUnidadeGestora = " & parLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger & _
                 "   AND dtAnoConvenioInicial = " & parLancamentoContabil.FieldByName("dtAnoConvenio").AsInteger & _
                 "   AND nrConvenioInicial = " & modFuncoesString.funSQLAjustaString(parLancamentoContabil.FieldByName("nrConvenio").AsString)

        funcdFornecedorConvenio = SULibrary.modSUSQL.supValorSQL(strSQL, 0, modConstantesGerais.glbDatabaseMvtoODBC, "cdFornecedor", 0)

    End Function



    ''' <summary>
    ''' Finds the supplier already recorded in MovimentoCC_TCE for the given current account and
    ''' ledger account. The chain starts at accounting movement parNrSequencia, goes up to its
    ''' principal through nrSequenciaSistema, then across to sibling movements that share the
    ''' principal's parent. Returns 0 when no row matches.
    ''' </summary>
    Private Function funRetornacdFornecedorMovimentoCCTCE(ByVal parCdUnidadeGestora As Integer, parNrSequencia As Integer, ByVal parCdContaCorrenteTCE As Integer, ByVal parcdContaContabil As Integer) As Int16

        '-----------------------------------------------------------------------------
        Dim strSQL As String = "SELECT CC.cdFornecedor"
        '-----------------------------------------------------------------------------
        Dim rsLancamentoCC As VBLibrary.DAORecordset
        '-----------------------------------------------------------------------------
        funRetornacdFornecedorMovimentoCCTCE = 0

        strSQL = strSQL & "  FROM MovimentoCC_TCE CC, Movimento MovtoPrincipal, Movimento MovtoContabil, Movimento MovtoOrigem"
        strSQL = strSQL & " WHERE MovtoContabil.cdUnidadeGestora = MovtoPrincipal.cdUnidadeGestora"
        strSQL = strSQL & "   AND MovtoContabil.nrSequenciaSistema = MovtoPrincipal.nrSequencia"
        strSQL = strSQL & "   AND MovtoContabil.cdContaContabil = CC.cdContaContabil"
        strSQL = strSQL & "   AND MovtoContabil.cdUnidadeGestora = CC.cdUnidadeGestora"
        strSQL = strSQL & "   AND MovtoContabil.cdUnidadeGestora = " & CStr(parCdUnidadeGestora)
        strSQL = strSQL & "   AND MovtoContabil.nrSequencia = " & CStr(parNrSequencia)
        ' A sibling qualifies only if it is not a reversal, has the same account and counterpart
        ' as the accounting movement, has a different movement type, and its sequence is the one
        ' stored in the CC row.
        strSQL = strSQL & "   AND MovtoOrigem.cdUnidadeGestora = MovtoPrincipal.cdUnidadeGestora"
        strSQL = strSQL & "   AND MovtoOrigem.nrSequenciaSistema = MovtoPrincipal.nrSequenciaSistema"
        strSQL = strSQL & "   AND MovtoOrigem.nrSequencia = CC.nrSequencia"
        strSQL = strSQL & "   AND MovtoOrigem.idEstorno = 0"
        strSQL = strSQL & "   AND MovtoOrigem.cdContaContabil = MovtoContabil.cdContaContabil"
        strSQL = strSQL & "   AND MovtoOrigem.cdContraPartida = MovtoContabil.cdContraPartida"
        strSQL = strSQL & "   AND MovtoOrigem.cdTipoMovimento <> MovtoContabil.cdTipoMovimento"
        strSQL = strSQL & "   AND CC.cdContaCorrenteTCE = " & CStr(parCdContaCorrenteTCE)
        strSQL = strSQL & "   AND CC.cdContaContabil = " & CStr(parcdContaContabil)
        ' Sorting by nrSequenciaCC_TCE makes the oldest matching CC row supply the supplier.
        strSQL = strSQL & " ORDER BY CC.nrSequenciaCC_TCE"
        '--------------------------------------------------------------------------------------
        Call SULibrary.modSUSQL.supConsultaSQL(strSQL, 0, modConstantesGerais.glbDatabaseMvtoODBC, rsLancamentoCC)
        '--------------------------------------------------------------------------------------------------------------
        If Not rsLancamentoCC.EOF Then
            ' CShort raises an overflow for supplier codes above 32767, and this function has no
            ' Try to catch it.
            funRetornacdFornecedorMovimentoCCTCE = CShort(rsLancamentoCC("cdFornecedor").Value)
        End If

    End Function


    ''' <summary>
    ''' Returns the supplier type id, or 0 when the supplier is not found or the recordset cannot be
    ''' created. The SQL is built in the shared SULibrary glbSQL variable, so any earlier text in it
    ''' is replaced.
    ''' </summary>
    Private Function funRetornaTipodoFornecedor(ByVal parCdUnidadeGestora As Integer, ByVal parcdFornecedor As Integer) As Int16
        Dim rsFornecedor As VBLibrary.DAORecordset

        funRetornaTipodoFornecedor = 0

        SULibrary.modSULIB.glbSQL = "SELECT idTipoFornecedor"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " FROM QUERYFORNECEDOR"

        ' For state institutions the supplier is looked up under one of two units. If
        ' idFormaContabilizacao is 2, it is the unit passed in. Otherwise it is the creating unit
        ' glbCdUgCriacao.
        If modConstantesGerais.glbTipoInstituicao = TipoInstituicao.Estado Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " , UnidadeGestora"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " WHERE cdFornecedor = " & Val(parcdFornecedor)
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND QueryFornecedor.cdUnidadeGestora = "
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " CASE WHEN UnidadeGestora.idFormaContabilizacao = 2 THEN " & Val(parCdUnidadeGestora) & " ELSE " & Val(modConstantesGerais.glbCdUgCriacao) & " END"
        Else
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " WHERE cdFornecedor = " & Val(parcdFornecedor)
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   AND cdUnidadeGestora = " & Val(parCdUnidadeGestora)
        End If

        If SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modConstantesGerais.glbDatabaseMvto, modConstantesGerais.glbDatabaseMvtoODBC, SULibrary.TipoRecordset.tpForwardOnly, SULibrary.modSUSQL.glbPlataforma, rsFornecedor) = SULibrary.Conclusao.cpOK Then

            If Not rsFornecedor.EOF Then
                funRetornaTipodoFornecedor = CType(rsFornecedor("idTipoFornecedor").Value, Int16)
            End If

            ' The recordset is closed only on the path where it was created successfully.
            rsFornecedor.Close()
        End If

    End Function

    ''' <summary>
    ''' Finds the revenue nature id tied to a retention. First it asks funVlCampoMovimentoTipo for
    ''' the sequence of a related movement of type 534, 443, 440 or 540. Then it reads a Receita
    ''' that has a PPARateioRetencao entry. Returns 0 if no related movement is found, or if the
    ''' query fails or returns no rows.
    ''' </summary>
    Private Function funRetornaIdNaturezaRetencaoOrigem(ByVal parLancamentoContabil As SULibrary.clsContainer) As Integer

        Dim vlCampo As Integer = 0
        Dim NrSequenciaEmpenho As Integer = funVlCampoMovimentoTipo("nrSequencia", "534,443,440,540", _
                                                                                   "534,443,440,540", _
                                                                                 parLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger _
                                                                               , parLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger, "", "0")

        If NrSequenciaEmpenho > 0 Then
            Dim strSQL As String = "SELECT TOP 1 Receita.idNaturezaReceita "
            strSQL &= " FROM Receita"
            strSQL &= "   INNER JOIN " & modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPARateioRetencao AS PPARateioRetencao"
            strSQL &= "     ON PPARateioRetencao.cdReceita = Receita.cdReceita"
            strSQL &= "   INNER JOIN Movimento"
            strSQL &= "     ON Movimento.cdUnidadeGestora = Receita.cdUnidadeGestora"
            strSQL &= " WHERE Movimento.cdUnidadeGestora = " & parLancamentoContabil.FieldByName("cdUnidadeGestora").AsString
            strSQL &= "   AND Movimento.nrSequencia = " & NrSequenciaEmpenho

            Using rsReceita As New RecordSetFinanceira
                If Not rsReceita.ExecSQL(strSQL, enuBancoFinanceira.Mvto) Then
                    Return 0
                End If

                If (rsReceita.EOF) Then
                    Return 0
                End If

                vlCampo = rsReceita("idNaturezaReceita")
            End Using
        End If

        Return vlCampo
    End Function

    ''' <summary>
    ''' Returns the entry's own purchase process number. Only when that is empty and the origin is a
    ''' reservation-type movement does it fetch the number from ReservaSaldo, through the movement's
    ''' nrNotaReservaSaldo. A failed or empty lookup keeps the empty value, and an exception returns
    ''' "".
    ''' </summary>
    Private Function funRetornaNrProcessoCompra(ByVal parLancamentoContabil As SULibrary.clsContainer, parcdTipoMovimentoOrigem As Integer) As String
        Try
            Dim nrProcessoCompra As String = parLancamentoContabil.FieldByName("nrProcessoCompra").AsString()

            If String.IsNullOrEmpty(nrProcessoCompra) _
                AndAlso InLng(parcdTipoMovimentoOrigem, TIPOS_MOVIMENTO_RESERVA_SALDO) Then

                Dim strSql As String = "SELECT TOP 1 ReservaSaldo.nrProcessoCompra FROM Movimento "

                strSql &= " INNER JOIN ReservaSaldo ON ReservaSaldo.cdUnidadeGestora = Movimento.cdUnidadeGestora AND ReservaSaldo.nrNotaReservaSaldo = Movimento.nrNotaReservaSaldo "
                strSql &= " WHERE Movimento.cdUnidadeGestora = " & parLancamentoContabil.FieldByName("cdUnidadeGestora").AsString
                strSql &= " AND Movimento.nrSequencia = " & parLancamentoContabil.FieldByName("nrSequenciaSistema").AsString

                Using rsProcesso As New RecordSetFinanceira
                    If rsProcesso.ExecSQL(strSql, enuBancoFinanceira.Mvto, 512) Then
                        If Not rsProcesso.EOF Then
                            nrProcessoCompra = rsProcesso("nrProcessoCompra")
                        End If
                    End If
                End Using
            End If

            Return nrProcessoCompra
        Catch erro As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The function result is preset to "", so the Catch path, which has no Return, still yields an
    ''' empty string.
    ''' </summary>
    Private Function funRetornaDtEmissaoEmpenho(ByVal parLancamentoContabil As SULibrary.clsContainer, parcdTipoMovimentoOrigem As Integer) As String
        Dim dtEmissaoEmpenho As String = ""
        Dim nrSequenciaMovimentoOrigem As Integer
        funRetornaDtEmissaoEmpenho = ""
        Try
            dtEmissaoEmpenho = parLancamentoContabil.FieldByName("dtEmissaoEmpenho").AsString()
            ' For reservation origins the entry's dtEmissaoEmpenho is replaced. Type 412 takes two
            ' hops: first the origin's nrSequenciaSistema, then that movement's dtMovimento. Other
            ' reservation types use the entry's own dtMovimento.
            If InLng(parcdTipoMovimentoOrigem, TIPOS_MOVIMENTO_RESERVA_SALDO) Then

                If parcdTipoMovimentoOrigem = 412 Then
                    nrSequenciaMovimentoOrigem = funVlCampoMovimentoOrigem("nrSequenciaSistema", parLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger _
                                                               , parLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger, False)
                    dtEmissaoEmpenho = funVlCampoMovimentoOrigem("dtMovimento", parLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger _
                                                                        , nrSequenciaMovimentoOrigem, False)
                Else
                    dtEmissaoEmpenho = parLancamentoContabil.FieldByName("dtMovimento").AsString()
                End If
            End If
            Return dtEmissaoEmpenho
        Catch erro As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Returns the publication date of the legal basis linked to the entry's movement. The INNER
    ''' JOIN returns no rows when the movement has no ID_Fundamento_Legal match, and the result then
    ''' stays "".
    ''' </summary>
    Private Function funRetornaDtPublicacaoAto(ByVal parLancamentoContabil As SULibrary.clsContainer) As String
        funRetornaDtPublicacaoAto = ""

        Try
            Dim strSQL As String

            strSQL = "SELECT FL.DT_PUBLICACAO FROM Movimento "
            strSQL = strSQL & " INNER JOIN " & modConstantesGerais.glbPrefixoPPA & "PPA.dbo.FUNDAMENTO_LEGAL AS FL"
            strSQL = strSQL & "    ON FL.ID = Movimento.ID_Fundamento_Legal"
            strSQL = strSQL & " WHERE Movimento.cdUnidadegestora = " & parLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger
            strSQL = strSQL & "   AND Movimento.nrSequencia = " & parLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger

            Using rsAto As New RecordSetFinanceira
                If Not (rsAto.ExecSQL(strSQL, enuBancoFinanceira.Mvto, 512)) Then Return ""

                'verifica existência do ato na tabela
                If Not rsAto.EOF Then
                    funRetornaDtPublicacaoAto = rsAto("DT_PUBLICACAO")
                End If

            End Using
        Catch erro As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function


    ''' <summary>
    ''' Only functionalities 3 to 10 and 98 to 101 have a receipt date: the entry's dtMovimento,
    ''' converted to String on return. Example: id 99 returns the date, and id 11 returns "".
    ''' </summary>
    Private Shared Function funRetornaDtRecebimento(ByVal parLancamentoContabil As SULibrary.clsContainer) As String

        Select Case parLancamentoContabil.FieldByName("idFuncionalidade").AsInteger
            Case 3 To 10,
                98 To 101

                Return parLancamentoContabil.FieldByName("dtMovimento").AsDate
            Case Else
                Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' Takes two hops: first the sequence of the origin movement, then that movement's dtmovimento.
    ''' Val turns an empty or non-numeric lookup into 0, which skips the second hop and leaves "".
    ''' </summary>
    Private Function funRetornaDtQuitacao(ByVal parLancamentoContabil As SULibrary.clsContainer) As String
        Dim nrSequenciaMovimentoOrigem As Integer
        funRetornaDtQuitacao = ""
        Try
            nrSequenciaMovimentoOrigem = Val(funVlCampoMovimentoOrigem("nrSequencia", parLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger _
                                                             , parLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger, False))
            If nrSequenciaMovimentoOrigem > 0 Then
                funRetornaDtQuitacao = funVlCampoMovimentoOrigem("dtmovimento", parLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger _
                                                                    , nrSequenciaMovimentoOrigem, False)
            End If
        Catch erro As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Chooses the nature lookup by element kind. The two expense-nature elements use the entry's
    ''' cdNaturezaDespesa. The two revenue-nature elements use cdNaturezaReceita. Any other element,
    ''' or a blank code, gives 0. Exceptions go through sugRepassaMensagemExcecao instead of a
    ''' message box.
    ''' </summary>
    Private Function funRetornaidNatRecDespCC(ByVal paridElementoComum As Integer, ByVal parDadosLancamentoContabil As SULibrary.clsContainer, parcdTipoMovimentoOrigem As Integer) As Integer
        Try
            funRetornaidNatRecDespCC = 0

            If paridElementoComum = enumElementoComum.IdNaturezaDespesaContaCorrenteTCE _
                OrElse paridElementoComum = enumElementoComum.IdNaturezaDespesaObrigacoesPatronaisContaCorrenteTCE Then
                If Not String.IsNullOrWhiteSpace(parDadosLancamentoContabil.FieldByName("cdNaturezaDespesa").AsString) Then
                    funRetornaidNatRecDespCC = funBuscaidNaturezaDespesa(parDadosLancamentoContabil.FieldByName("cdNaturezaDespesa").AsString, parDadosLancamentoContabil)
                End If
            ElseIf paridElementoComum = enumElementoComum.IdNaturezaReceitaContaCorrenteTCE _
                OrElse paridElementoComum = enumElementoComum.IdNaturezaReceitaTransferenciaFinanceira Then

                If Not String.IsNullOrWhiteSpace(parDadosLancamentoContabil.FieldByName("cdNaturezaReceita").AsString) Then
                    funRetornaidNatRecDespCC = funBuscaIdNaturezaReceita(parDadosLancamentoContabil.FieldByName("cdNaturezaReceita").AsString)
                End If

                ' Revenue-collection reversals whose own nature code gave nothing fall back to the
                ' nature of the originating retention.
                If funRetornaidNatRecDespCC = 0 AndAlso
                        InLng(parcdTipoMovimentoOrigem, TIPOS_MOVIMENTO_ESTORNO_ARRECADACAO_RECEITA) Then

                    funRetornaidNatRecDespCC = funRetornaIdNaturezaRetencaoOrigem(parDadosLancamentoContabil)
                End If
            End If

            Return funRetornaidNatRecDespCC
        Catch erro As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(erro)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Maps the element code to a transfer column, reads it through
    ''' funRetornaDadosMovimentoTransferencia and normalises the result. For a code outside the
    ''' Select, nomeField stays empty and the column name is missing from the generated query.
    ''' </summary>
    Private Function funRetornaDadosTransferenciaFinanceira(ByVal parElementoComum As enumElementoComum, ByVal parLancamentoContabil As SULibrary.clsContainer) As Integer
        funRetornaDadosTransferenciaFinanceira = 0
        Try
            Dim servicoTransf As New clsServicoTransfFinanc

            ' The service is initialised with the state, the Audesp flag and the exercise before
            ' UtilizaOrgao is read further down.
            servicoTransf.Inicializa(modConstantesGerais.glbUFPrefeitura, modConstantesGerais.glbUsaAudesp, modConstantesGerais.glbExercicio)

            Dim nomeField = ""
            Select Case parElementoComum
                Case 79, 81  'orgaoUGOrigem
                    nomeField = "cdOrgaoUGOrigem"
                Case 80, 82   'orgaoUGDestino
                    nomeField = "cdOrgaoUGDestino"
                Case 96 'UnidadeConcessora
                    nomeField = "cdUnidadeConcessora"
                Case 97 'UnidadeRecebedora
                    nomeField = "cdUnidadeRecebedora"
            End Select
            Dim idElementoTransf As Integer = funRetornaDadosMovimentoTransferencia(nomeField, parLancamentoContabil.FieldByName("CdUnidadeGestora").AsInteger,
                                                                                    parLancamentoContabil.FieldByName("NrSequenciaSistema").AsInteger)
            funRetornaDadosTransferenciaFinanceira = idElementoTransf


            ' For the concedente and recebedora UG elements, when the service works by organ, a
            ' missing transfer (-1) becomes 999999. Any other value is converted to the management
            ' unit linked to that organ. Example: 15 returns funRetornaUgVinculadaOrgao(15).
            If parElementoComum = enumElementoComum.IdUgConcedenteTransferenciaFinanceira OrElse
               parElementoComum = enumElementoComum.IdUgRecebedoraTransferenciaFinanceira Then
                If servicoTransf.UtilizaOrgao Then
                    If funRetornaDadosTransferenciaFinanceira < 0 Then
                        funRetornaDadosTransferenciaFinanceira = 999999
                        Exit Function
                    End If
                    funRetornaDadosTransferenciaFinanceira = funRetornaUgVinculadaOrgao(idElementoTransf)
                    Exit Function
                End If
            End If

            ' Every other path turns the -1 "not found" marker into 0, so callers never see a
            ' negative id.
            If funRetornaDadosTransferenciaFinanceira < 0 Then
                funRetornaDadosTransferenciaFinanceira = 0
            End If
        Catch erro As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

#End Region
End Class
