' Builds a payment order in memory and writes it to the database. It also updates commitment
' totals, movement flags and the audit log. A header record lives in one container and the
' commitment items in another; callers fill the header through DadosOP, add items with
' InsereDocumentoLista, then call GravaOrdemPagamento. That method numbers the order, validates
' it, inserts the header and passes each item through value update, item upsert, movement update
' and log, in that order. The other public functions are separate helpers for choosing the bank
' ledger account, print data, deletion and balance checks, and they share state through
' program-wide globals.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary
Imports GARMETIX.Financeira.Utils

''' <summary>
''' Holds one payment order between construction and saving. Both containers get their layouts in
''' the constructor, so an instance is ready for field writes as soon as it is created.
''' </summary>
Public Class OrdemPagamento

    ''' <summary>
    ''' Header container holding exactly one record, inserted in Class_Initialize_VB6. Numbering,
    ''' validation, header insert, item upsert and logging all read nrOrdemPagto and
    ''' cdUnidadeGestora from this record.
    ''' </summary>
    Private glfOrdemPagamento As New clsContainer

    ''' <summary>
    ''' Item container with one record per InsereDocumentoLista call. The per-item private methods
    ''' read whichever record is current, so they depend on funGravaItensOrdemPagamento moving the
    ''' cursor.
    ''' </summary>
    Private glfItensOrdemPagamento As New clsContainer

    ''' <summary>
    ''' Screen name given by the caller; it is used only as the function text written to the log for
    ''' each item.
    ''' </summary>
    Private glfNomeTela As String = ""

    ''' <summary>
    ''' Exposes the header container that the save path reads. cdUnidadeGestora, nrOrdemPagto and
    ''' dtEmissaoOP are all read during GravaOrdemPagamento, so they need values before saving.
    ''' </summary>
    Public ReadOnly Property DadosOP As clsContainer
        Get
            DadosOP = glfOrdemPagamento

        End Get
    End Property

    ''' <summary>
    ''' Write-only; nothing in the class reads it back except funInsereLog.
    ''' </summary>
    Public WriteOnly Property NomeTela As String

        Set(value As String)
            glfNomeTela = value
        End Set

    End Property

    ''' <summary>
    ''' The layouts must exist before any Insert or FieldByName call, so they are built here rather
    ''' than lazily.
    ''' </summary>
    Public Sub New()
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Appends one item record and fills every item field. Nothing checks for duplicates or values
    ''' here; the Short arguments are widened into the integer fields, and records are later
    ''' processed in insertion order.
    ''' </summary>
    Public Sub InsereDocumentoLista(ByVal parCdUnidadeGestora As Short, ByVal pardtAnoEmissao As Short,
                             ByVal parnrEmpenho As String, ByVal parnrSequenciaSubEmpenho As Short, ByVal paridEmpenho As Short,
                                 ByVal parvlEmpenho As Decimal, ByVal parnrSequenciaSistema As Integer,
                                 ByVal parInMovimentoRestos As Short)

        ' The field assignments that follow fill this newly inserted record.
        glfItensOrdemPagamento.Insert()
        glfItensOrdemPagamento.FieldByName("cdUnidadeGestora").AsInteger = parCdUnidadeGestora
        glfItensOrdemPagamento.FieldByName("dtAnoEmissao").AsInteger = pardtAnoEmissao
        glfItensOrdemPagamento.FieldByName("nrEmpenho").AsString = parnrEmpenho
        glfItensOrdemPagamento.FieldByName("idEmpenho").AsInteger = paridEmpenho
        glfItensOrdemPagamento.FieldByName("nrSequenciaSubEmpenho").AsInteger = parnrSequenciaSubEmpenho
        glfItensOrdemPagamento.FieldByName("vlEmpenho").AsCurrency = parvlEmpenho
        glfItensOrdemPagamento.FieldByName("nrSequenciaSistema").AsInteger = parnrSequenciaSistema
        glfItensOrdemPagamento.FieldByName("inMovimentoRestos").AsInteger = parInMovimentoRestos

    End Sub


    ''' <summary>
    ''' Declares the header and item field layouts and gives the header its single record.
    ''' InsereDocumentoLista and the save methods use these exact field names.
    ''' </summary>
    Private Sub Class_Initialize_VB6()

        glfOrdemPagamento.AddField("cdUnidadeGestora", enuContainerDataType.ftInteger)
        glfOrdemPagamento.AddField("nrOrdemPagto", enuContainerDataType.ftInteger)
        glfOrdemPagamento.AddField("cdContaContabil", enuContainerDataType.ftInteger)
        glfOrdemPagamento.AddField("CD_FONTE_RECURSO", enuContainerDataType.ftInteger)
        glfOrdemPagamento.AddField("nrCheque", enuContainerDataType.ftInteger)
        glfOrdemPagamento.AddField("dtEmissaoOP", enuContainerDataType.ftDate)
        glfOrdemPagamento.AddField("dtVencimentoOP", enuContainerDataType.ftDate)
        glfOrdemPagamento.AddField("vlDocumento", enuContainerDataType.ftCurrency)
        glfOrdemPagamento.AddField("dsHistorico", enuContainerDataType.ftString)
        glfOrdemPagamento.AddField("cdFornecedor", enuContainerDataType.ftInteger)
        glfOrdemPagamento.AddField("CD_FONTE_RECURSO", enuContainerDataType.ftInteger)


        ' Only the header gets a record here, so header fields can be set through DadosOP at once.
        ' The item container stays empty until InsereDocumentoLista runs, which is what
        ' funValidaGravacao's Count check relies on.
        glfOrdemPagamento.Insert()
        glfItensOrdemPagamento.AddField("cdUnidadeGestora", enuContainerDataType.ftInteger)
        glfItensOrdemPagamento.AddField("dtAnoEmissao", enuContainerDataType.ftInteger)
        glfItensOrdemPagamento.AddField("nrEmpenho", enuContainerDataType.ftString)
        glfItensOrdemPagamento.AddField("idEmpenho", enuContainerDataType.ftInteger)
        glfItensOrdemPagamento.AddField("nrSequenciaSubEmpenho", enuContainerDataType.ftInteger)
        glfItensOrdemPagamento.AddField("vlEmpenho", enuContainerDataType.ftCurrency)
        glfItensOrdemPagamento.AddField("nrSequenciaSistema", enuContainerDataType.ftInteger)
        glfItensOrdemPagamento.AddField("inMovimentoRestos", enuContainerDataType.ftInteger)

    End Sub

    ''' <summary>
    ''' Reports whether an order with this number already exists for the management unit. TOP 1 1
    ''' stops at the first matching row, and the query runs against the movement database
    ''' connection.
    ''' </summary>
    Public Function ExisteOrdem(ByVal parCodigoUnidadeGestora As Integer, ByVal parNumeroOrdem As Integer) As Boolean

        Dim Sql As String

        Sql = "SELECT TOP 1 1"
        Sql = Sql & "   FROM OrdemPagamento"
        Sql = Sql & String.Format(" WHERE nrOrdemPagto = {0}", parNumeroOrdem)
        Sql = Sql & String.Format("   AND cdUnidadeGestora = {0}", parCodigoUnidadeGestora)

        ExisteOrdem = supExisteSQL(Sql, TipoParametro.ParamSSA, glbDatabaseMvtoODBC)

    End Function

    ''' <summary>
    ''' Checks run in a fixed order: no items, a zero order number, then an already stored order
    ''' number. The first failure sets the message and returns False. This runs after
    ''' funAtualizaNumeracao, so nrOrdemPagto may already have been replaced by the current counter.
    ''' </summary>
    Private Function funValidaGravacao(ByRef parMensagemErro As String) As Boolean

        If (glfItensOrdemPagamento.Count = 0) Then
            parMensagemErro = "Não existe empenho selecionado para emissão da Ordem de Pagamento."

            funValidaGravacao = False

            Exit Function

        End If

        If (glfOrdemPagamento.FieldByName("nrOrdemPagto").AsInteger = 0) Then

            parMensagemErro = "Não foi informado o número da Ordem de Pagamento."

            funValidaGravacao = False

            Exit Function

        End If

        If ExisteOrdem(glfOrdemPagamento.FieldByName("cdUnidadeGestora").AsInteger, glfOrdemPagamento.FieldByName("nrOrdemPagto").AsInteger) Then

            parMensagemErro = "Ordem de pagamento já emitida."

            funValidaGravacao = False

            Exit Function

        End If

        funValidaGravacao = True

    End Function

    ''' <summary>
    ''' Reads the unit's idSequenciaEmpenhoUG setting, with 0 as the fallback when no row matches.
    ''' funAtualizaNumeracao treats 1 as "number from the creating unit's counter".
    ''' </summary>
    Private Function funRetornaSequenciaEmpenhoUG() As Short

        Dim Sql As String

        Sql = "SELECT idSequenciaEmpenhoUG"
        Sql = Sql & "  FROM UnidadeGestora"
        Sql = Sql & " WHERE cdUnidadeGestora = " & CStr(glfOrdemPagamento.FieldByName("cdUnidadeGestora").AsInteger)

        funRetornaSequenciaEmpenhoUG = CShort(supValorSQL(Sql, TipoParametro.ParamSSA, glbDatabaseMvtoODBC, "idSequenciaEmpenhoUG", 0))

    End Function

    ''' <summary>
    ''' Reconciles the header number with the stored counter and advances the counter. Example:
    ''' counter 15 and header 12. If order 12 exists, the header becomes 15 and the counter is saved
    ''' as 16; if it does not exist, the function returns False. With counter 10 and header 12, the
    ''' header stays 12 and the counter is saved as 13. No error message is set on any failure.
    ''' </summary>
    Private Function funAtualizaNumeracao() As Boolean

        Dim codigoUGParaNumeracao As Short
        Dim numeracao As Integer

        ' IIf evaluates both branches before choosing. The counter key is the creating unit
        ' (glbCdUgCriacao) when the setting is 1; otherwise it is the order's own unit.
        codigoUGParaNumeracao = IIf(funRetornaSequenciaEmpenhoUG() = 1, Val(glbCdUgCriacao), glfOrdemPagamento.FieldByName("cdUnidadeGestora").AsInteger)

        ' Current counter value for payment orders in the current exercise and the chosen unit.
        numeracao = fugObterNumeracaoAtual(enumProximaNumeracao.OrdemPagamento, glbExercicio, codigoUGParaNumeracao)

        If numeracao > glfOrdemPagamento.FieldByName("nrOrdemPagto").AsInteger Then
            If ExisteOrdem(glfOrdemPagamento.FieldByName("cdUnidadeGestora").AsInteger, glfOrdemPagamento.FieldByName("nrOrdemPagto").AsInteger) Then
                glfOrdemPagamento.FieldByName("nrOrdemPagto").AsInteger = numeracao

                If Not funAtualizaProxNum(codigoUGParaNumeracao) Then
                    funAtualizaNumeracao = False
                    Exit Function
                End If
            Else

                funAtualizaNumeracao = False
                Exit Function

            End If
        Else

            If Not funAtualizaProxNum(codigoUGParaNumeracao) Then
                funAtualizaNumeracao = False
                Exit Function
            End If

        End If

        funAtualizaNumeracao = True

    End Function

    ''' <summary>
    ''' Saves the header number plus one as the next number. Example: order 15 stores 16, for the
    ''' same exercise and unit key that funAtualizaNumeracao used.
    ''' </summary>
    Private Function funAtualizaProxNum(ByVal parUnidadeGestoraParametros) As Boolean

        Dim valido As Boolean

        valido = fugAtualizaProximaNumeracao(enumProximaNumeracao.OrdemPagamento, glfOrdemPagamento.FieldByName("nrOrdemPagto").AsInteger + 1, glbExercicio, parUnidadeGestoraParametros)

        If Not valido Then
            funAtualizaProxNum = False
            Exit Function
        End If

        funAtualizaProxNum = True

    End Function

    ''' <summary>
    ''' Inserts the header record as a new row in OrdemPagamento. On failure it returns False
    ''' without setting any message.
    ''' </summary>
    Private Function funGravaOrdemPagamento() As Boolean

        Dim objContainerDB As clsContainerDB

        objContainerDB = New clsContainerDB

        objContainerDB.Inicializar("OrdemPagamento", enuBancoFinanceira.CP, TipoParametro.ParamSSA)


        ' Declares the key columns of the header row for the container DB layer.
        objContainerDB.CamposChave = "cdUnidadeGestora,nrOrdemPagto"

        objContainerDB.Servico = enumContainerDBServico.enuInsert

        objContainerDB.Data.LoadRecordFromContainer(glfOrdemPagamento)

        If Not objContainerDB.Executar() Then

            objContainerDB = Nothing

            funGravaOrdemPagamento = False

            Exit Function

        End If

        objContainerDB = Nothing

        funGravaOrdemPagamento = True

    End Function

    ''' <summary>
    ''' Adds the current item's value to the vlEmissaoOP total of its commitment. If idEmpenho is 2,
    ''' only ValoresEmpenhoExtra is updated. Otherwise, if the item has a sub-commitment (sequence
    ''' above 0), both that sub row and the sequence-0 row are updated; for sequence 0, nothing is
    ''' changed. Example: 100 on sub 2 adds 100 to both sub 2 and sub 0.
    ''' </summary>
    Private Function funAtualizaValoresEmpenho() As Boolean

        'Atualiza campo Valor Movimento no Valores Empenho

        Dim sql As String

        If glfItensOrdemPagamento.FieldByName("idEmpenho").AsInteger = 2 Then

            ' Values go in as SQL literals built by funSQLAjustaNumericoDecimal and
            ' funSQLAjustaString. The update is an increment, so running it twice for the same
            ' item counts the value twice.
            sql = "UPDATE ValoresEmpenhoExtra" _
            & "   SET vlEmissaoOP = vlEmissaoOP + " & funSQLAjustaNumericoDecimal(glfItensOrdemPagamento.FieldByName("vlEmpenho").AsCurrency) _
            & " WHERE dtAnoEmissao = " & CStr(glfItensOrdemPagamento.FieldByName("dtAnoEmissao").AsInteger) _
            & "   AND nrEmpenho = " & funSQLAjustaString(glfItensOrdemPagamento.FieldByName("nrEmpenho").AsString) _
            & "   AND cdUnidadeGestora = " & CStr(glfItensOrdemPagamento.FieldByName("cdUnidadeGestora").AsInteger)

            If Not supExecutaSQL(sql, TipoParametro.ParamSSA, glbDatabaseMvtoODBC) Then
                funAtualizaValoresEmpenho = False
                Exit Function
            End If

        ElseIf glfItensOrdemPagamento.FieldByName("nrSequenciaSubEmpenho").AsInteger > 0 Then

            sql = "UPDATE ValoresEmpenho" _
            & "   SET vlEmissaoOP = vlEmissaoOP + " & funSQLAjustaNumericoDecimal(glfItensOrdemPagamento.FieldByName("vlEmpenho").AsCurrency) _
            & " WHERE dtAnoEmissao = " & CStr(glfItensOrdemPagamento.FieldByName("dtAnoEmissao").AsInteger) _
            & "   AND nrEmpenho = " & funSQLAjustaString(glfItensOrdemPagamento.FieldByName("nrEmpenho").AsString) _
            & "   AND cdUnidadeGestora = " & CStr(glfItensOrdemPagamento.FieldByName("cdUnidadeGestora").AsInteger) _
            & "   AND nrSequenciaSubEmpenho = " & CStr(glfItensOrdemPagamento.FieldByName("nrSequenciaSubEmpenho").AsInteger)

            If Not supExecutaSQL(sql, TipoParametro.ParamSSA, glbDatabaseMvtoODBC) Then
                funAtualizaValoresEmpenho = False
                Exit Function
            End If

            ' Second update for the same amount on the sequence-0 row, so the commitment-level
            ' total also reflects the sub-commitment's payment order.
            sql = "UPDATE ValoresEmpenho" _
            & "   SET vlEmissaoOP = vlEmissaoOP + " & funSQLAjustaNumericoDecimal(glfItensOrdemPagamento.FieldByName("vlEmpenho").AsCurrency) _
            & " WHERE dtAnoEmissao = " & CStr(glfItensOrdemPagamento.FieldByName("dtAnoEmissao").AsInteger) _
            & "   AND nrEmpenho = " & funSQLAjustaString(glfItensOrdemPagamento.FieldByName("nrEmpenho").AsString) _
            & "   AND cdUnidadeGestora = " & CStr(glfItensOrdemPagamento.FieldByName("cdUnidadeGestora").AsInteger) _
            & "   AND nrSequenciaSubEmpenho = " & CStr(0)

            If Not supExecutaSQL(sql, TipoParametro.ParamSSA, glbDatabaseMvtoODBC) Then
                funAtualizaValoresEmpenho = False
                Exit Function
            End If

        End If

        funAtualizaValoresEmpenho = True

    End Function

    ''' <summary>
    ''' Writes one log entry for the current item. glbFuncao and glbServico are globals and are
    ''' overwritten each time. The text combines the order number, the commitment number and the
    ''' value, formatted with thousands grouping and two decimals.
    ''' </summary>
    Private Function funInsereLog() As Boolean

        'log
        glbFuncao = glfNomeTela
        glbServico = "Ordem Pagto:" & CStr(glfOrdemPagamento.FieldByName("nrOrdemPagto").AsInteger)

        glbServico = glbServico & " Empenho: nº " & glfItensOrdemPagamento.FieldByName("nrEmpenho").AsString

        glbServico = glbServico & " Valor: " & Format(glfItensOrdemPagamento.FieldByName("vlEmpenho").AsCurrency, "####,###,###,##0.00")

        ' The header's emission date is used as the log date, so dtEmissaoOP must be set before
        ' saving.
        If Not funIncluiLog(glfOrdemPagamento.FieldByName("dtEmissaoOP").AsDate, glbFuncao, glbServico, "A") Then
            funInsereLog = False
            Exit Function
        End If

        funInsereLog = True

    End Function

    ''' <summary>
    ''' Writes the current item to ItensOrdemPagamento as an update-or-insert. The eight key columns
    ''' include the order number, so saving the same item again updates its row instead of adding
    ''' another.
    ''' </summary>
    Private Function funInsereItensOP() As Boolean

        Dim objContainerDB As clsContainerDB

        objContainerDB = New clsContainerDB

        objContainerDB.Inicializar("ItensOrdemPagamento", enuBancoFinanceira.CP, TipoParametro.ParamSSA)

        objContainerDB.Servico = enumContainerDBServico.enuUpdateInsert
        objContainerDB.CamposChave = "cdUnidadeGestora,nrOrdemPagto,idEmpenho,dtAnoEmissao,nrEmpenho,NrSequenciaSubempenho,nrSequenciaSistema,inMovimentoRestos"


        ' nrOrdemPagto is not in the item layout, so after loading the item record it is set on
        ' the target record from the header.
        objContainerDB.Data.LoadRecordFromContainer(glfItensOrdemPagamento)

        objContainerDB.Data.FieldByName("nrOrdemPagto").AsInteger = glfOrdemPagamento.FieldByName("nrOrdemPagto").AsInteger

        If Not objContainerDB.Executar() Then

            objContainerDB = Nothing


            funInsereItensOP = False


            Exit Function


        End If

        objContainerDB = Nothing


        funInsereItensOP = True

    End Function

    ''' <summary>
    ''' For current-exercise items with idEmpenho 1 and no sub-commitment, it flags the matching
    ''' movement row when this item pays off what remains of it. Remaining = movement amount minus
    ''' its reversals minus what funSaldoPagoLiquidacao reports as already paid. Example: 1000 minus
    ''' reversals 200 minus paid 300 leaves 500. An item of 500 sets nrFundamentoLegal to '1'; an
    ''' item of 400 leaves the row unflagged.
    ''' </summary>
    Private Function funAtualizaMovimento() As Boolean

        'Atualiza campo nrFundamentoLegal (saldo a liquidar) no Movimento

        Dim Sql As String

        Dim blnErro As Boolean

        Dim rdoMovto As DAORecordset

        Dim dcmSaldoMovto As Decimal

        blnErro = False

        ' Items from earlier exercises are skipped without error.
        If (glfItensOrdemPagamento.FieldByName("dtAnoEmissao").AsInteger < glbExercicio) Then
            funAtualizaMovimento = True
            Exit Function
        End If

        ' With Or, any item whose idEmpenho is not 1 or whose sub-commitment sequence is above 0
        ' is skipped.
        If (glfItensOrdemPagamento.FieldByName("idEmpenho").AsInteger <> 1 Or glfItensOrdemPagamento.FieldByName("nrSequenciaSubEmpenho").AsInteger > 0) Then
            funAtualizaMovimento = True
            Exit Function
        End If

        ' Selects the movement row for this item's liquidation sequence with cdTipoMovimento 443
        ' and sub-commitment 0. The row must still have a positive amount after its reversals and
        ' must not itself be listed as a reversal.
        Sql = "SELECT nrSequencia, vlMovimento -" _
        & " COALESCE((SELECT COALESCE(SUM(vlMovimento), 0) FROM MovimentoEstorno " _
        & " WHERE Movimento.nrSequencia = MovimentoEstorno.nrSequencia" _
        & " AND Movimento.dtAnoEmissao = MovimentoEstorno.dtAno" _
        & " AND Movimento.cdUnidadeGestora = MovimentoEstorno.cdUnidadeGestora" _
        & " GROUP BY nrSequencia), 0) as Valor" _
        & " FROM Movimento" _
        & " WHERE idEmpenho = 1 " _
        & "   AND cdUnidadeGestora = " & CStr(glfItensOrdemPagamento.FieldByName("cdUnidadeGestora").AsInteger) _
        & "   AND dtAnoEmissao = " & CStr(glfItensOrdemPagamento.FieldByName("dtAnoEmissao").AsInteger) _
        & "   AND nrEmpenho = " & funSQLAjustaString(glfItensOrdemPagamento.FieldByName("nrEmpenho").AsString) _
        & " AND nrSequenciaSubempenho = 0" _
        & " AND cdTipoMovimento = 443" _
        & " AND nrSequencia = " & CStr(glfItensOrdemPagamento.FieldByName("nrSequenciaSistema").AsInteger) _
        & " AND (vlMovimento - COALESCE((SELECT COALESCE(SUM(vlMovimento), 0) FROM MovimentoEstorno" _
        & " WHERE Movimento.nrSequencia = MovimentoEstorno.nrSequencia" _
        & " AND Movimento.dtAnoEmissao = MovimentoEstorno.dtAno" _
        & " AND Movimento.cdUnidadeGestora = MovimentoEstorno.cdUnidadeGestora" _
        & " GROUP BY nrSequencia), 0)) > 0" _
        & " AND NOT EXISTS (SELECT * FROM MovimentoEstorno " _
        & " WHERE Movimento.nrSequencia = MovimentoEstorno.nrSequenciaEstorno" _
        & " AND Movimento.cdUnidadeGestora = MovimentoEstorno.cdUnidadeGestora" _
        & " AND Movimento.dtAnoEmissao = MovimentoEstorno.dtAno)" _
        & " ORDER BY nrSequencia"

        If Not supConsultaSQL(Sql, TipoParametro.ParamSSA, glbDatabaseMvtoODBC, rdoMovto) Then
            funAtualizaMovimento = False
            Exit Function
        End If

        ' When no row qualifies, dcmSaldoMovto keeps its default 0 before the paid amount is
        ' subtracted.
        If Not rdoMovto.EOF Then

            dcmSaldoMovto = rdoMovto.Field(Of Decimal)("Valor")

        End If

        rdoMovto.Close()
        rdoMovto = Nothing

        ' Subtracts the amount funSaldoPagoLiquidacao returns for this unit, year, commitment and
        ' liquidation sequence.
        dcmSaldoMovto = dcmSaldoMovto - funSaldoPagoLiquidacao(CShort(glfItensOrdemPagamento.FieldByName("cdUnidadeGestora").AsInteger), CShort(glfItensOrdemPagamento.FieldByName("dtAnoEmissao").AsInteger), glfItensOrdemPagamento.FieldByName("nrEmpenho").AsString, 0, CShort((glfItensOrdemPagamento.FieldByName("nrSequenciaSistema").AsInteger)), 1)


        ' Exact decimal equality: only an item equal to the whole remaining balance sets the flag.
        If dcmSaldoMovto = glfItensOrdemPagamento.FieldByName("vlEmpenho").AsCurrency Then
            Sql = "UPDATE Movimento SET nrFundamentoLegal = '1'" _
            & " WHERE idEmpenho = 1" _
            & " AND dtAnoEmissao = " & CStr(glfItensOrdemPagamento.FieldByName("dtAnoEmissao").AsInteger) _
            & " AND nrEmpenho =  " & funSQLAjustaString(glfItensOrdemPagamento.FieldByName("nrEmpenho").AsString) _
            & " AND nrSequenciaSubempenho = 0" _
            & " AND cdTipoMovimento = 443" _
            & " AND nrSequencia = " & CStr(glfItensOrdemPagamento.FieldByName("nrSequenciaSistema").AsInteger) _
            & " AND cdUnidadeGestora = " & CStr(glfItensOrdemPagamento.FieldByName("cdUnidadeGestora").AsInteger)

            If Not supExecutaSQL(Sql, TipoParametro.ParamSSA, glbDatabaseMvtoODBC) Then
                funAtualizaMovimento = False
                Exit Function
            End If
        End If

        funAtualizaMovimento = True

    End Function

    ''' <summary>
    ''' Processes every item record from the first one. For each item it updates values, upserts the
    ''' row, updates the movement and logs, and it stops at the first failure. This method opens no
    ''' transaction, so work done for earlier items remains unless a caller rolls it back.
    ''' </summary>
    Private Function funGravaItensOrdemPagamento() As Boolean


        ' InsereDocumentoLista leaves the cursor on the last inserted record, so it must be
        ' rewound before looping.
        glfItensOrdemPagamento.MoveFirst()
        While Not glfItensOrdemPagamento.EOF
            'Atualiza Valores Empenhadas
            If Not funAtualizaValoresEmpenho() Then
                funGravaItensOrdemPagamento = False
                Exit Function
            End If

            If Not funInsereItensOP() Then
                funGravaItensOrdemPagamento = False
                Exit Function
            End If

            If Not funAtualizaMovimento() Then
                funGravaItensOrdemPagamento = False
                Exit Function
            End If

            If Not funInsereLog() Then
                funGravaItensOrdemPagamento = False
                Exit Function
            End If
            glfItensOrdemPagamento.MoveNext()
        End While


        funGravaItensOrdemPagamento = True

    End Function

    ''' <summary>
    ''' Public save entry point. Numbering runs before validation, so the duplicate check sees the
    ''' number after any reassignment. Only validation failures fill parMensagemErro; failures in
    ''' numbering, header insert or items return False and leave the message unchanged.
    ''' </summary>
    Function GravaOrdemPagamento(ByRef parMensagemErro As String) As Boolean

        If Not funAtualizaNumeracao() Then
            GravaOrdemPagamento = False
            Exit Function
        End If

        'Valida informações antes de iniciar processamento
        If Not funValidaGravacao(parMensagemErro) Then
            GravaOrdemPagamento = False
            Exit Function
        End If

        If Not funGravaOrdemPagamento() Then
            GravaOrdemPagamento = False
            Exit Function
        End If

        'Grava itens da ordem de pagamento
        If Not funGravaItensOrdemPagamento() Then
            GravaOrdemPagamento = False
            Exit Function
        End If

        GravaOrdemPagamento = True

    End Function

    ''' <summary>
    ''' Validates a bank ledger account and builds its display text. The account must pass the group
    ''' check, be analytic ('A') and be linked to the unit or to 9999 under the creating unit.
    ''' Example: description "ABC" with account 1234 and digit 5 gives "ABC  1234-5".
    ''' parDescricaoBanco is cleared first, so failures return an empty or partial text.
    ''' </summary>
    Function ValidaCampoBanco(ByVal parcdUnidadeGestora As Integer, ByVal parcdContaContabil As Integer, ByRef parDescricaoBanco As String) As Boolean

        Dim rdo2 As DAORecordset

        parDescricaoBanco = ""

        ' The group membership check is made as of 31 December of glbExercicio, against the three
        ' group codes also used by ExecutaBotaoConsulta.
        If fugMensagemContaNaoPertenceGrupo({enuCodigoGruposAssuntoPlano.RecebimentosVinculados, enuCodigoGruposAssuntoPlano.DespesasORçamentárias, enuCodigoGruposAssuntoPlano.ContasRetificadoras}, CDate("31/12/" & CStr(glbExercicio)), CStr(parcdUnidadeGestora), parcdContaContabil, True, "A") Then
            ValidaCampoBanco = False

            Exit Function

        End If

        If Not supConsultaSQL("Select dsContaContabil" _
            & " From ContaContabil" _
            & " Where cdContaContabil = " & CStr(parcdContaContabil) _
            & " And idContaContabil = 'A'" _
            & " AND (cdUGVinculada = " & CStr(parcdUnidadeGestora) & " OR cdUGVinculada = 9999) " _
            & " AND cdUnidadeGestora = " & CStr(Val(glbCdUgCriacao)), TipoParametro.ParamODBC, glbDataBaseCPODBC, rdo2) Then

            ValidaCampoBanco = False
            Exit Function

        End If

        ' This is the only failure that shows a message box; query failures return False silently.
        If rdo2.EOF Then
            supSMsgBox("Conta Contábil não cadastrada ou a mesma não é analítica.", vbCritical)
            rdo2.Close()
            ValidaCampoBanco = False
            Exit Function
        End If

        parDescricaoBanco = rdo2.Field(Of String)("dsContaContabil")
        rdo2.Close()

        If Not supConsultaSQL("Select cdContaCorrente,dgContaCorrente " _
            & "From ContaCorrente " _
            & "Where cdContaContabil = " & CStr(parcdContaContabil) _
            & " AND (cdUGVinculada = " & CStr(parcdUnidadeGestora) & " OR cdUGVinculada = 9999) " _
            & " AND cdUnidadeGestora = " & CStr(Val(glbCdUgCriacao)), TipoParametro.ParamODBC, glbDataBaseCPODBC, rdo2) Then

            ValidaCampoBanco = False
            Exit Function

        End If

        ' The current-account row is optional. When present, only its first row is used, and the
        ' digit is appended with a dash only when it is not blank.
        If Not rdo2.EOF Then
            parDescricaoBanco = parDescricaoBanco & "  " & Trim(rdo2.Field(Of String)("cdContaCorrente"))
            parDescricaoBanco = parDescricaoBanco & IIf(Trim(rdo2.Field(Of String)("dgContaCorrente")) <> "", "-" & Trim(rdo2.Field(Of String)("dgContaCorrente")), "")
        End If

        rdo2.Close()

        ValidaCampoBanco = True

    End Function

    ''' <summary>
    ''' Opens the bank account search screen, filtered to the same three account groups and unit
    ''' rules as ValidaCampoBanco. The selection comes back through parcdContaContabil, and the
    ''' function returns True only if the user picked something.
    ''' </summary>
    Function ExecutaBotaoConsulta(ByVal parcdUnidadeGestora As Integer,
                                  ByRef parcdContaContabil As Integer) As Boolean


        ' glbWhere is the filter the search screen reads; it is cleared right after the modal
        ' closes so later searches do not inherit it.
        glbWhere = "ContaContabil.cdContaContabil in ( "
        glbWhere += " SELECT cdContaContabil "
        glbWhere += $"  FROM {glbPrefixoSql}CPE{glbExercicio}.dbo.DATAVIEW_GRUPO_ASSUNTO "
        glbWhere += $" WHERE cdGrupoAssunto in ({enuCodigoGruposAssuntoPlano.RecebimentosVinculados.GetHashCode()},{enuCodigoGruposAssuntoPlano.DespesasORçamentárias.GetHashCode()},{enuCodigoGruposAssuntoPlano.ContasRetificadoras.GetHashCode()}))"
        glbWhere += $"   AND (ContaContabil.cdUGVinculada = {parcdUnidadeGestora} OR ContaContabil.cdUGVinculada = 9999) "
        glbWhere += $"   AND ContaContabil.cdUnidadeGestora = {Val(glbCdUgCriacao)}"

        CPGeral.frmArgumentosBanco.MostraTelaModal($"({parcdUnidadeGestora})", False)

        glbWhere = ""

        parcdContaContabil = 0

        ' An empty selection returns False with the account set to 0; otherwise the selected text
        ' is converted with CInt.
        If glbItemSelect <> "" Then
            parcdContaContabil = CInt(glbItemSelect)
            ' The global selection is reset so the next search starts without a stale value.
            glbItemSelect = VB6VariantMethods.Null6
            ExecutaBotaoConsulta = True
        Else
            ExecutaBotaoConsulta = False
        End If

    End Function

    ''' <summary>
    ''' Prints the payment order note, then removes its queued row. The note identity is passed
    ''' through globals, and ImprimeNota runs before the transaction. The delete then runs inside a
    ''' transaction with a multi-user lock. parTesteImpressao is reset to 0 only on success. Any
    ''' exception in the try block rolls back and returns False.
    ''' </summary>
    Public Function Imprimir(ByVal parCodigoUnidadeGestora As Integer, ByVal parAnoEmissao As Short, ByVal parNumeroEmpenho As String, ByVal parNumeroSubEmpenho As Short, ByVal parNrSequenciaLiquidacao As Integer, ByRef parTesteImpressao As Short) As Boolean

        glbTipoNota = CodigoImpressaoNotaImprimir.OrdemPagamento
        glbCdug = CShort(parCodigoUnidadeGestora)
        glbDtAnoEmissao = parAnoEmissao
        glbNrEmpenho = parNumeroEmpenho
        glbNrSequenciaSubempenho = parNumeroSubEmpenho
        glbNrSequencia = parNrSequenciaLiquidacao
        glbTesteImpressao = parTesteImpressao
        ImprimeNota(0)

        Try
            sugBeginTrans(True)

            SugBloqueiaAcessoMultiUsuario()

            ' A failed delete goes through sugRepassaMensagemExcecao; if that raises, the catch
            ' block rolls back.
            If Not ExcluirNotaImprimir(parCodigoUnidadeGestora, parAnoEmissao, parNumeroEmpenho, parNumeroSubEmpenho, parNrSequenciaLiquidacao) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível excluir o registro.")
            End If

            sugCommitTrans(True)

            parTesteImpressao = 0
            Return True

        Catch ex As Exception
            sugRollback()
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Deletes the queued print note with idFormularioGerador 3 for this unit, year, commitment,
    ''' sub-commitment and liquidation sequence.
    ''' </summary>
    Private Function ExcluirNotaImprimir(ByVal parCodigoUnidadeGestora As Integer, ByVal parAnoEmissao As Short, ByVal parNumeroEmpenho As String, ByVal parNumeroSubEmpenho As Short, ByVal parNrSequenciaLiquidacao As Integer) As Boolean
        Dim sql As String

        sql = "DELETE From NotaAImprimir "
        sql &= " WHERE idFormularioGerador = 3"
        sql &= $"  AND cdUnidadeGestora = {parCodigoUnidadeGestora}"
        sql &= $"  AND dtAnoEmissao = {parAnoEmissao}"
        sql &= $"  AND nrEmpenho = {parNumeroEmpenho.ToSqlComString}"
        sql &= $"  AND NrSequenciaSubempenho = {parNumeroSubEmpenho}"
        sql &= $"  AND nrSequencia = {parNrSequenciaLiquidacao}"

        Return supExecutaSQL(sql, TipoParametro.ParamSSA, glbDatabaseMvtoODBC)
    End Function

    ''' <summary>
    ''' Loads bank code, bank name, branch and account, each with its digit, for a ledger account.
    ''' The bank name comes from the PPA database through glbPrefixoPPA. The result may be empty,
    ''' and GravaDadosImpressaoLiquidacao branches on that.
    ''' </summary>
    Private Function ObterDadosBancarios(ByVal parContaBanco As Integer) As clsContainer
        Dim Result As New clsContainer

        Dim sql As String

        sql = "SELECT Banco.cdBanco"
        sql &= "    , Banco.nmBanco"
        sql &= "    , ContaCorrente.cdAgencia"
        sql &= "    , ContaCorrente.dgAgencia"
        sql &= "    , ContaCorrente.cdContaCorrente"
        sql &= "    , ContaCorrente.dgContaCorrente"
        sql &= " FROM ContaCorrente"
        sql &= $" INNER JOIN {glbPrefixoPPA}PPA.dbo.PPABanco Banco ON (Banco.cdBanco = ContaCorrente.cdBanco)"
        sql &= $" WHERE cdContaContabil = {parContaBanco}"

        Result.LoadFromSQL(sql, glbDataBaseCPODBC, TipoParametro.ParamSSA, False)

        Return Result
    End Function

    ''' <summary>
    ''' Picks the unit whose form configuration applies. For an Orgao institution whose unit differs
    ''' from the creating unit, it uses the unit's own ConfiguracaoFormulario row if present, else
    ''' glbCdUgCriacao. Example: unit 5 with creating unit 1 returns 5 if configured, otherwise 1.
    ''' In every other case the input is returned unchanged.
    ''' </summary>
    Public Function ObterUGFormulario(ByVal parCodigoUnidadeGestora As Integer) As Integer
        Dim Result As Integer = parCodigoUnidadeGestora

        Dim sql As String

        If glbTipoInstituicao = TipoInstituicao.Orgao AndAlso parCodigoUnidadeGestora <> Val(glbCdUgCriacao) Then

            sql = "SELECT cdUnidadeGestora"
            sql &= "  FROM ConfiguracaoFormulario"
            sql &= " WHERE idFormularioGerador = 3"
            sql &= $"  AND cdUnidadeGestora = {parCodigoUnidadeGestora}"

            Result = supValorSQL(sql, TipoParametro.ParamSSA, glbDataBaseCPODBC, "cdUnidadeGestora", glbCdUgCriacao)

        End If

        Return Result
    End Function

    ''' <summary>
    ''' Reports whether a note field value already exists for this unit, liquidation sequence and
    ''' field code under form 3.
    ''' </summary>
    Private Function ExisteMovimentoNota(ByVal parCodigoUnidadeGestora As Integer, ByVal parNrSequenciaSistema As Integer, ByVal parcdCampoGerador As Integer) As Boolean
        Dim sql As String

        sql = "SELECT TOP 1 1"
        sql &= " FROM MovimentoNota"
        sql &= $" WHERE cdUnidadeGestora = {parCodigoUnidadeGestora}"
        sql &= $"   AND nrSequencia = {parNrSequenciaSistema}"
        sql &= $"   AND cdCampoGerador = {parcdCampoGerador}"
        sql &= "    AND idFormularioGerador = 3"


        Return supExisteSQL(sql, TipoParametro.ParamSSA, glbDatabaseMvtoODBC)
    End Function

    ''' <summary>
    ''' Stores one print field value. Blank content and existing rows are skipped with True, so an
    ''' existing value is never overwritten and re-running keeps the first values.
    ''' </summary>
    Private Function InserirMovimentoNota(ByVal parCodigoUnidadeGestora As Integer, ByVal parNrSequenciaSistema As Integer, ByVal parcdCampoGerador As Integer, ByVal parConteudo As String) As Boolean
        Dim sql As String

        If String.IsNullOrWhiteSpace(parConteudo) Then
            Return True
        End If

        If ExisteMovimentoNota(parCodigoUnidadeGestora, parNrSequenciaSistema, parcdCampoGerador) Then
            Return True
        End If

        sql = "INSERT INTO MovimentoNota"
        sql &= "("
        sql &= "  cdUnidadeGestora"
        sql &= ", nrSequencia"
        sql &= ", idFormularioGerador"
        sql &= ", cdCampoGerador"
        sql &= ", dsConteudo"
        sql &= ")"
        sql &= "VALUES"
        sql &= "("
        sql &= CStr(parCodigoUnidadeGestora)
        sql &= $", {parNrSequenciaSistema}"
        sql &= " , 3"
        sql &= $", {parcdCampoGerador}"
        sql &= $", {parConteudo.ToSqlComString}"
        sql &= ")"

        Return supExecutaSQL(sql, TipoParametro.ParamSSA, glbDatabaseMvtoODBC)
    End Function

    ''' <summary>
    ''' Reads the vlEmissaoOP total kept in ValoresEmpenho for one commitment or sub-commitment,
    ''' with 0 as the fallback.
    ''' </summary>
    Private Function ObterValorEmissaoOPEmpenho(ByVal parCodigoUnidadeGestora As Integer, ByVal parAnoEmissao As Short, ByVal parNumeroEmpenho As String, ByVal parNumeroSubEmpenho As Short) As Decimal
        Dim Result As Decimal
        Dim sql As String

        sql = "SELECT VlEmissaoOP"
        sql &= "  FROM ValoresEmpenho"
        sql &= $" WHERE dtAnoEmissao = {parAnoEmissao}"
        sql &= $"   AND nrEmpenho = {parNumeroEmpenho.ToSqlComString}"
        sql &= $"   AND NrSequenciaSubempenho = {parNumeroSubEmpenho}"
        sql &= $"   AND cdUnidadeGestora = {parCodigoUnidadeGestora}"

        Result = supValorSQL(sql, TipoParametro.ParamSSA, glbDatabaseMvtoODBC, "VlEmissaoOP", 0)

        Return Result
    End Function

    ''' <summary>
    ''' Sums item values of idEmpenho 1 stored in ItensOrdemPagamento for one commitment or
    ''' sub-commitment, with 0 passed as the fallback.
    ''' </summary>
    Private Function ObterValorEmissaoOP(ByVal parCodigoUnidadeGestora As Integer, ByVal parAnoEmissao As Short, ByVal parNumeroEmpenho As String, ByVal parNumeroSubEmpenho As Short) As Decimal
        Dim Result As Decimal
        Dim sql As String

        sql = "SELECT SUM(vlEmpenho) VlEmissaoOP"
        sql &= "  FROM ItensOrdemPagamento"
        sql &= $" WHERE dtAnoEmissao = {parAnoEmissao}"
        sql &= $"   AND nrEmpenho = {parNumeroEmpenho.ToSqlComString}"
        sql &= $"   AND NrSequenciaSubempenho = {parNumeroSubEmpenho}"
        sql &= $"   AND cdUnidadeGestora = {parCodigoUnidadeGestora}"
        sql &= "    AND idEmpenho = 1"

        Result = supValorSQL(sql, TipoParametro.ParamSSA, glbDatabaseMvtoODBC, "VlEmissaoOP", 0)

        Return Result
    End Function

    ''' <summary>
    ''' Prepares the print data for a liquidation's payment order. It reads the configured field
    ''' codes for form 3 and the commitment totals. It stores one computed value per field in
    ''' MovimentoNota, then builds the queued note and returns its sequence. Any failing query
    ''' returns False; only a MontaNotaAImprimir failure fills parMensagemErro.
    ''' </summary>
    Public Function GravaDadosImpressaoLiquidacao(ByVal parCodigoUnidadeGestora As Short, ByVal parAnoEmissao As Short, ByVal parNumeroEmpenho As String, ByVal parNumeroSubEmpenho As Short, ByVal parNrSequenciaSistema As Integer, ByVal parValorLiquidadoAnterior As Decimal, ByVal parValorLiquidado As Decimal, ByVal parValorRetencao As Decimal, ByVal parContaBanco As Integer, ByVal parNumeroOrdemPagto As Integer, ByVal parNumeroCheque As Integer, ByRef parSequenciaImpressao As Integer, ByRef parMensagemErro As String) As Boolean
        Dim rdoCampos As DAORecordset
        Dim rdoEmpenho As DAORecordset

        Dim sql As String

        Dim conteudo As String = ""

        Dim vlEmissaoOP As Decimal
        Dim vlRetencao As Decimal

        Dim bancos As clsContainer = ObterDadosBancarios(parContaBanco)

        sql = "SELECT * "
        sql &= "  FROM ConfiguracaoFormulario"
        sql &= " WHERE idFormularioGerador = 3"
        sql &= "   AND cdUnidadeGestora = " & ObterUGFormulario(parCodigoUnidadeGestora)


        ' The bank field codes 123 to 126 are requested only when bank data was found; otherwise
        ' only the non-bank codes are requested.
        If Not bancos.EOF Then
            sql &= "   AND cdCampoGerador IN (123,124,125,126,127,278,279,285,286,289,291,293,294,295,296,297)"
        Else
            sql &= "   AND cdCampoGerador IN (127,278,279,285,286,289,291,293,294,295,296,297)"
        End If

        If Not supConsultaSQL(sql, TipoParametro.ParamSSA, glbDataBaseCPODBC, rdoCampos) Then
            GravaDadosImpressaoLiquidacao = False
            Exit Function
        End If

        ' Commitment totals come from a single query; vlAPagar is liquidated minus paid.
        If Not supConsultaSQL(String.Empty _
            & " SELECT vlEmpenhado, vlAnulado, vlPago ,(vlLiquidado - vlPago) vlAPagar " _
            & " FROM VALORESEMPENHO " _
            & " WHERE nrEmpenho = " & parNumeroEmpenho.ToSqlComString _
            & " AND cdUnidadeGestora = " & CInt(parCodigoUnidadeGestora) _
            & " AND dtAnoEmissao = " & CInt(parAnoEmissao) _
            & " AND nrSequenciaSubempenho = " & CInt(parNumeroSubEmpenho), TipoParametro.ParamODBC, glbDatabaseMvtoODBC, rdoEmpenho) Then

            GravaDadosImpressaoLiquidacao = False
            Exit Function

        End If

        ' Each configured field code is turned into text and stored; codes with no branch below
        ' keep empty content and are skipped by InserirMovimentoNota.
        Do While Not rdoCampos.EOF
            conteudo = ""

            Select Case rdoCampos.Field(Of Integer)("cdCampoGerador")

                Case 123
                    If Not String.IsNullOrWhiteSpace(bancos.Fields("dgContaCorrente").AsString) Then
                        conteudo = bancos.Fields("cdContaCorrente").AsString & "-" & bancos.Fields("dgContaCorrente").AsString
                    Else
                        conteudo = bancos.Fields("cdContaCorrente").AsString
                    End If

                Case 124
                    conteudo = bancos.Fields("cdBanco").AsString

                Case 125
                    If Not String.IsNullOrWhiteSpace(bancos.Fields("dgAgencia").AsString) Then
                        conteudo = bancos.Fields("cdAgencia").AsString & "-" & bancos.Fields("dgAgencia").AsString
                    Else
                        conteudo = bancos.Fields("cdAgencia").AsString
                    End If

                Case 126
                    conteudo = bancos.Fields("nmBanco").AsString

                Case 127
                    conteudo = $"{parNumeroCheque}"

                Case 278
                    conteudo = $"{parValorLiquidadoAnterior}"

                Case 279
                    ' Example: empenhado 1000, anulado 100, previous liquidation 300, current
                    ' liquidation 200 gives 900 - 500 = 400.
                    Dim vlEmpenhado As Decimal? = rdoEmpenho?.Field(Of Decimal)("vlEmpenhado")
                    Dim vlAnulado As Decimal? = rdoEmpenho?.Field(Of Decimal)("vlAnulado")
                    Dim vlPago As Decimal? = vlEmpenhado - vlAnulado
                    Dim valor As Decimal? = parValorLiquidadoAnterior + parValorLiquidado

                    conteudo = $"{vlPago - valor}"

                Case 285
                    ' Prefers the sum of stored order items, and falls back to the ValoresEmpenho
                    ' total when that sum is 0.
                    vlEmissaoOP = ObterValorEmissaoOP(CInt(parCodigoUnidadeGestora), CInt(parAnoEmissao), parNumeroEmpenho, CInt(parNumeroSubEmpenho))
                    vlRetencao = parValorLiquidado - parValorRetencao

                    If (vlEmissaoOP = 0) Then
                        vlEmissaoOP = ObterValorEmissaoOPEmpenho(CInt(parCodigoUnidadeGestora), CInt(parAnoEmissao), parNumeroEmpenho, CInt(parNumeroSubEmpenho))
                    End If

                    ' Example: empenhado 1000, anulado 0, order total 600, liquidado 200,
                    ' retention 50 gives 1000 - 0 - 600 + 150 = 550.
                    Dim vlEmpenhado As Decimal? = rdoEmpenho?.Field(Of Decimal)("vlEmpenhado")
                    Dim vlAnulado As Decimal? = rdoEmpenho?.Field(Of Decimal)("vlAnulado")
                    Dim valor As Decimal? = vlEmpenhado - vlAnulado - vlEmissaoOP
                    valor = valor + vlRetencao

                    conteudo = $"{valor}"

                Case 286, 295
                    conteudo = $"{rdoEmpenho?.Field(Of Decimal)("vlEmpenhado")}"

                Case 289
                    Dim valor As Decimal = parValorLiquidadoAnterior + parValorLiquidado
                    conteudo = $"{valor}"

                Case 291, 297
                    conteudo = $"{rdoEmpenho?.Field(Of Decimal)("vlPago")}"

                Case 293
                    conteudo = $"{rdoEmpenho?.Field(Of Decimal)("vlAPagar")}"

                Case 294
                    conteudo = $"{rdoEmpenho?.Field(Of Decimal)("vlAnulado")}"

                Case 296
                    Dim valor As Decimal = parValorLiquidado - parValorRetencao
                    conteudo = $"{valor}"

                Case 280

                Case 281

                Case 282

                Case 283

                Case 284

                Case 287

                Case 288

                Case 290

                Case 292

            End Select

            ' Empty content and field codes already stored are skipped inside
            ' InserirMovimentoNota, and a failed insert stops the loop.
            If Not InserirMovimentoNota(parCodigoUnidadeGestora, parNrSequenciaSistema, rdoCampos.Field(Of Integer)("cdCampoGerador"), conteudo) Then
                GravaDadosImpressaoLiquidacao = False
                Exit Function
            End If

            rdoCampos.MoveNext()
        Loop
        rdoCampos.Close()

        ' Cleared so that any text left after MontaNotaAImprimir comes from that call and can be
        ' returned as the error message.
        glbRetorno = ""

        If Not MontaNotaAImprimir(CodigoImpressaoNotaImprimir.OrdemPagamento, CodigoImpressaoFormularioConfiguracao.OrdemPagamento, parCodigoUnidadeGestora, CInt(parNrSequenciaSistema), False, CInt(parNumeroOrdemPagto), False, False, 0, enumSistemaOrigem.Implantacao) Then
            parMensagemErro = glbRetorno
            GravaDadosImpressaoLiquidacao = False
            Exit Function
        End If

        ' glbSequenciaNota holds the sequence of the note just built, which the caller can use to
        ' print it.
        parSequenciaImpressao = glbSequenciaNota

        GravaDadosImpressaoLiquidacao = True
    End Function

    ''' <summary>
    ''' Deletes the payment order linked to a liquidation. The header goes first, because its EXISTS
    ''' test needs the matching items to still be present. Then the items with idEmpenho 1 and
    ''' inMovimentoRestos 0 are removed. If the first delete fails, the items are left as they were.
    ''' </summary>
    Public Function Excluir(ByVal parCodigoUnidadeGestora As Short, ByVal parNrSequenciaLiquidacao As Integer, ByVal parAnoEmissao As Short, ByVal parNumeroEmpenho As String) As Boolean
        Dim sql As String

        sql = "DELETE FROM OrdemPagamento"
        sql &= $" WHERE cdUnidadeGestora = {parCodigoUnidadeGestora}"
        sql &= "    AND EXISTS (SELECT 1"
        sql &= "                  FROM ItensOrdemPagamento"
        sql &= "                 WHERE ItensOrdemPagamento.cdUnidadeGestora = OrdemPagamento.cdUnidadeGestora"
        sql &= "                   AND ItensOrdemPagamento.nrOrdemPagto = OrdemPagamento.nrOrdemPagto"
        sql &= $"                  AND ItensOrdemPagamento.dtAnoEmissao = {parAnoEmissao}"
        sql &= $"                  AND ItensOrdemPagamento.nrEmpenho = {parNumeroEmpenho.ToSqlComString}"
        sql &= $"                  AND ItensOrdemPagamento.nrSequenciaSistema = {parNrSequenciaLiquidacao}"
        sql &= "                   AND ItensOrdemPagamento.idEmpenho = 1"
        sql &= "                   AND ItensOrdemPagamento.inMovimentoRestos = 0)"

        If Not supExecutaSQL(sql, TipoParametro.ParamSSA, glbDatabaseMvtoODBC) Then
            Return False
        End If

        ' Removes only the items that match this commitment and liquidation sequence.
        sql = "DELETE FROM ItensOrdemPagamento"
        sql &= $" WHERE ItensOrdemPagamento.cdUnidadeGestora = {parCodigoUnidadeGestora}"
        sql &= $"   AND ItensOrdemPagamento.dtAnoEmissao = {parAnoEmissao}"
        sql &= $"   AND ItensOrdemPagamento.nrEmpenho = {parNumeroEmpenho.ToSqlComString}"
        sql &= $"   AND ItensOrdemPagamento.nrSequenciaSistema = {parNrSequenciaLiquidacao}"
        sql &= "    AND ItensOrdemPagamento.idEmpenho = 1"
        sql &= "    AND ItensOrdemPagamento.inMovimentoRestos = 0"

        If Not supExecutaSQL(sql, TipoParametro.ParamSSA, glbDatabaseMvtoODBC) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Returns True when the liquidation still has at least parValor unallocated. Unallocated means
    ''' amount minus reversals minus values already in order items. Example: 1000 minus reversals
    ''' 100 minus items 600 leaves 300, so 300 is allowed and 300.01 is not. MOVIMENTORESTOS is
    ''' queried for earlier-exercise liquidations, MOVIMENTO otherwise.
    ''' </summary>
    Public Function EhPermitidoVincularOP(ByVal parUnidadeGestora As Integer, ByVal parNumeroLiquidacao As Integer, ByVal parValor As Decimal, ByVal parLiquidacaoExercicioAnterior As Boolean) As Boolean

        Dim Sql As String
        Dim tabela As String

        If parLiquidacaoExercicioAnterior Then
            tabela = "MOVIMENTORESTOS"
        Else
            tabela = "MOVIMENTO"
        End If

        Return supExisteSQL($"SELECT TOP 1 1 FROM {tabela} Movimento " &
                 " WHERE cdUnidadeGestora = " & CStr(parUnidadeGestora) &
                 " AND nrSequencia = " & CStr(parNumeroLiquidacao) &
                 " AND (vlMovimento - COALESCE((SELECT COALESCE(SUM(vlMovimento), 0) FROM MovimentoEstorno" &
                 " WHERE Movimento.nrSequencia = MovimentoEstorno.nrSequencia" &
                 " AND Movimento.dtAnoEmissao = MovimentoEstorno.dtAno" &
                 " AND Movimento.cdUnidadeGestora = MovimentoEstorno.cdUnidadeGestora" &
                 " GROUP BY nrSequencia), 0)" &
                 " - COALESCE((SELECT COALESCE(SUM(vlEmpenho), 0) FROM ItensOrdemPagamento" &
                 " Where ItensOrdemPagamento.cdUnidadeGestora = Movimento.cdUnidadeGestora" &
                 " AND ItensOrdemPagamento.nrSequenciaSistema = Movimento.nrSequencia" &
                 " AND ItensOrdemPagamento.idEmpenho = Movimento.idEmpenho" &
                 " AND ItensOrdemPagamento.dtAnoEmissao = Movimento.dtAnoEmissao" &
                 " AND ItensOrdemPagamento.nrEmpenho = Movimento.nrEmpenho" &
                 " AND ItensOrdemPagamento.nrSequenciaSubempenho = Movimento.nrSequenciaSubempenho" &
                 " GROUP BY nrSequenciaSistema), 0)" &
                 $" ) >= { parValor.ToSqlComDecimal}", TipoParametro.ParamSSA, glbDatabaseMvtoODBC)

    End Function

End Class
