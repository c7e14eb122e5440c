' Validates and records one integration movement against an empenho, and later lets stored
' movements be marked effectivated and linked to a system sequence. The caller fills the single
' record exposed by Data, then calls Executa. Executa runs funPodeGravar, which calls
' funPreencheMovimentoALiquidar and then funVerificaSaldo, and if those pass funInsereMovimento
' writes a row to PPAMovimentoIntegracaoStatus. These steps share state only through cDados.
' Earlier steps rewrite fields that later ones read, such as cdTipoMovimento,
' nrSequenciaSistemaStatus, nrSequenciaALiquidar and idLiquidacaoEmLiquidacao. Most queries match
' stored rows by the movement's year under its own cdUnidadeGestora, or by earlier years under the
' unit mapped by funRetornaUnidadeGestoraDeParaExercicio.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Class clsIntegracaoStatus
    ''' <summary>
    ''' Single-record container shared by every method; Data hands callers this same instance, so
    ''' the fields they set are the ones validated and inserted, and fields rewritten during
    ''' validation are visible to them afterwards.
    ''' </summary>
    Private cDados As clsContainer
    Public ReadOnly Property Data() As clsContainer
        Get
            Return cDados
        End Get
    End Property
    ''' <summary>
    ''' Declares the fields that validation and insert read, then Insert adds the one record
    ''' FieldByName works on; funInsereMovimento hands this container to LoadRecordFromContainer.
    ''' </summary>
    Private Sub InicializaContainer()
        cDados = New clsContainer
        cDados.AddField("cdUnidadeGestora", enuContainerDataType.ctInteger)
        cDados.AddField("dsComplemento", enuContainerDataType.ctString)

        cDados.AddField("dtMovimento", enuContainerDataType.ctDate)
        cDados.AddField("dtAnoEmissao", enuContainerDataType.ctInteger)

        cDados.AddField("idEmpenho", enuContainerDataType.ctInteger)
        cDados.AddField("nrEmpenho", enuContainerDataType.ctString)

        cDados.AddField("vlMovimento", enuContainerDataType.ctCurrency)

        ' Protocol of the movement to reverse; funPodeGravar requires it to be non-blank for
        ' Estorno and looks it up in the cdProtocoloIdentificacao column of stored rows.
        cDados.AddField("cdProtocoloEstorno", enuContainerDataType.ctString)
        cDados.AddField("idSistemaOrigem", enuContainerDataType.ctInteger)
        cDados.AddField("cdTipoMovimento", enuContainerDataType.ctInteger)

        cDados.AddField("idDespesaConsumoImediato", enuContainerDataType.ctInteger)

        ' For reversals, funPodeGravar fills this with the nrSequenciaStatus of the reversed row;
        ' funVerificaSaldo reads it both as a comma list (AsString) and as a single number
        ' (AsInteger).
        cDados.AddField("nrSequenciaSistemaStatus", enuContainerDataType.ctInteger)

        cDados.AddField("nrSequenciaSubEmpenho", enuContainerDataType.ctInteger)
        cDados.AddField("nrSequenciaSistema", enuContainerDataType.ctInteger)
        ' String rather than integer because EfetivaMovimentoIntegracao accepts a comma-separated
        ' list here; it rejects "-1" as not informed.
        cDados.AddField("nrSequenciaStatus", enuContainerDataType.ctString)
        ' Sequence of the movement the amount applies to; depending on cdTipoMovimento it is
        ' supplied by the caller, looked up from the emission movement, or copied from the
        ' reversed row.
        cDados.AddField("nrSequenciaALiquidar", enuContainerDataType.ctInteger)
        ' Set only by funPreencheMovimentoALiquidar: True when an Ordinario movement arrives with
        ' its own nrSequenciaALiquidar, which switches funVerificaSaldo to the per-sequence
        ' balance query.
        cDados.AddField("idLiquidacaoEmLiquidacao", enuContainerDataType.ctBoolean)
        ' Holds 0 when the sequence belongs to the current exercise and -1 when it belongs to an
        ' earlier one.
        cDados.AddField("inMovimentoRestosSequenciaALiquidar", enuContainerDataType.ctInteger)
        cDados.AddField("inMovimentoRestos", enuContainerDataType.ctInteger)
        cDados.AddField("cdContaContabil", enuContainerDataType.ctInteger)
        cDados.Insert()
    End Sub
    ''' <summary>
    ''' Called from New so the container exists before Data is first read.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        Call InicializaContainer()
    End Sub

    ''' <summary>
    ''' Returns True when vlMovimento fits the available balance for the current cdTipoMovimento.
    ''' Any other type, or a failed query, returns False, and only the balance-exceeded paths write
    ''' parMensagemErro. It relies on funPreencheMovimentoALiquidar having run first, and for
    ''' reversals on funPodeGravar having filled nrSequenciaSistemaStatus.
    ''' </summary>
    Private Function funVerificaSaldo(ByRef parMensagemErro As String) As Boolean
        Dim vlSaldoBD As Decimal
        Dim vlSaldo As Decimal

        Dim sSQL As String
        Dim rs As New RecordSetFinanceira

        ' vlSaldoBD is still zero in this branch, so the balance is the view sum alone. The
        ' movement passes when it is less than or equal to that sum: a view sum of 500.00 and a
        ' movement of 500.00 pass.
        If cDados.FieldByName("cdTipoMovimento").AsInteger = 861 Then

            'Verifico o saldo do empenho

            sSQL = "SELECT SUM(vlEmLiquidacaoMenosEstorno) vlSaldo"
            sSQL = sSQL & "  FROM DATAVIEW_SALDO_EMPENHO_RESTOS "
            sSQL = sSQL & " WHERE nrEmpenho = " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)
            sSQL = sSQL & "   AND cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
            sSQL = sSQL & "   AND dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger
            sSQL = sSQL & "   AND nrSequencia = " & cDados.FieldByName("nrSequenciaALiquidar").AsInteger

            rs.setSQL(sSQL, 2)

            If Not rs.Exec() Then
                funVerificaSaldo = False

                Exit Function
            End If

            vlSaldo = (rs("vlSaldo") - vlSaldoBD)

            If (cDados.FieldByName("vlMovimento").AsCurrency <= vlSaldo) Then
                funVerificaSaldo = True

                Exit Function
            Else
                parMensagemErro = "Valor que está sendo integrado (" & VB6Methods.Format6(cDados.FieldByName("vlMovimento").AsCurrency, "0.00", 0, 0) & ") é maior do que o saldo disponível (" & VB6Methods.Format6(vlSaldo, "0.00", 0, 0) & "."
                funVerificaSaldo = False

                Exit Function
            End If
        ElseIf cDados.FieldByName("cdTipoMovimento").AsInteger = enumHistoricoPadrao.Ordinario Then

            ' First sums what is already pending for the same empenho and sequence: rows of type
            ' 443 count positive and all other types negative. Only rows of the current exercise
            ' that are not yet effectivated are included.
            sSQL = "SELECT SUM(CASE WHEN cdTipoMovimento = 443 THEN vlMovimento ELSE vlMovimento * -1 END) vlSaldo"
            sSQL = sSQL & "  FROM PPAMovimentoIntegracaoStatus"
            sSQL = sSQL & " WHERE nrSequenciaALiquidar = " & cDados.FieldByName("nrSequenciaALiquidar").AsInteger
            sSQL = sSQL & "   AND inMovimentoRestosSequenciaALiquidar = " & cDados.FieldByName("inMovimentoRestosSequenciaALiquidar").AsInteger
            sSQL = sSQL & "   AND nrEmpenho = " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)
            sSQL = sSQL & "   AND dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger
            sSQL = sSQL & "   AND idMovimentoEfetivado = 0"
            sSQL = sSQL & "   AND dtExercicio = " & glbExercicio
            ' Rows from the movement's year must carry the same cdUnidadeGestora; rows from
            ' earlier years are matched under the unit that
            ' funRetornaUnidadeGestoraDeParaExercicio maps for the previous year.
            sSQL = sSQL & "   AND ( (YEAR(dtMovimento) = " & Year(cDados.FieldByName("dtMovimento").AsDate)
            sSQL = sSQL & "           AND cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
            sSQL = sSQL & "         ) "
            sSQL = sSQL & "         OR "
            sSQL = sSQL & "         (YEAR(dtMovimento) < " & Year(cDados.FieldByName("dtMovimento").AsDate)
            sSQL = sSQL & "           AND cdUnidadeGestora = " & funRetornaUnidadeGestoraDeParaExercicio(1, cDados.FieldByName("cdUnidadeGestora").AsInteger, Year(cDados.FieldByName("dtMovimento").AsDate) - 1)
            sSQL = sSQL & "         ) "
            sSQL = sSQL & "       ) "

            rs.setSQL(sSQL, 6)

            If Not rs.Exec() Then
                funVerificaSaldo = False

                Exit Function
            End If

            ' This pending amount is subtracted from the view balance below, so amounts already
            ' recorded but not effectivated reduce what a new movement may use.
            vlSaldoBD = rs("vlSaldo")

            'Verifico o saldo do empenho
            If CBool(cDados.FieldByName("idLiquidacaoEmLiquidacao").Value) Then
                ' Per-sequence balance, used when the caller named the sequence: the amount in
                ' liquidation minus what was liquidated, plus the liquidated reversals summed per
                ' sequence in the derived table A. The sequence may match either nrSequencia or
                ' nrSequenciaSistema.
                sSQL = "SELECT SUM(vlEmLiquidacaoMenosEstorno - DATAVIEW_SALDO_DESPESA.vlLiquidadoMenosEstornoComEmLiquidacao + COALESCE(A.vlEstornoLiquidado,0)) vlSaldo"
                ' Empenhos issued before glbExercicio read the restos view, aliased to the
                ' current-year view name so the rest of the statement stays unchanged.
                sSQL = sSQL & "  FROM " & If(cDados.FieldByName("dtAnoEmissao").AsInteger < glbExercicio, "DATAVIEW_SALDO_EMPENHO_RESTOS DATAVIEW_SALDO_DESPESA", "DATAVIEW_SALDO_DESPESA")
                sSQL = sSQL & "      LEFT JOIN " 'para calcular ESTORNO LIQUIDADO MAS ESTORNO DE EMPENHO
                sSQL = sSQL & "   (SELECT cdUnidadeGestora, nrSequenciaSistema, dtAnoEmissao, nrEmpenho, SUM(vlEstornoLiquidado) vlEstornoLiquidado"
                sSQL = sSQL & "      FROM " & If(cDados.FieldByName("dtAnoEmissao").AsInteger < glbExercicio, "DATAVIEW_SALDO_EMPENHO_RESTOS", "DATAVIEW_SALDO_DESPESA")
                sSQL = sSQL & "     GROUP By cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequenciaSistema) A "
                sSQL = sSQL & "     ON (DATAVIEW_SALDO_DESPESA.cdUnidadeGestora = A.cdUnidadeGestora "
                sSQL = sSQL & "         AND DATAVIEW_SALDO_DESPESA.nrSequencia = A.nrSequenciaSistema"
                sSQL = sSQL & "         AND DATAVIEW_SALDO_DESPESA.nrEmpenho = A.nrEmpenho"
                sSQL = sSQL & "         AND DATAVIEW_SALDO_DESPESA.dtAnoEmissao = A.dtAnoEmissao)"
                sSQL = sSQL & " WHERE DATAVIEW_SALDO_DESPESA.cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
                sSQL = sSQL & "   AND (DATAVIEW_SALDO_DESPESA.nrSequencia = " & cDados.FieldByName("nrSequenciaALiquidar").AsInteger
                sSQL = sSQL & "     OR DATAVIEW_SALDO_DESPESA.nrSequenciaSistema = " & cDados.FieldByName("nrSequenciaALiquidar").AsInteger & ")"
                sSQL = sSQL & "   AND DATAVIEW_SALDO_DESPESA.dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger
                sSQL = sSQL & "   AND DATAVIEW_SALDO_DESPESA.nrEmpenho = " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)
            Else
                ' Without a named sequence, vlEmLiquidacaoDisponivel is summed over the whole
                ' empenho.
                sSQL = "SELECT SUM(vlEmLiquidacaoDisponivel) vlSaldo"
                sSQL = sSQL & "  FROM " & If(cDados.FieldByName("dtAnoEmissao").AsInteger < glbExercicio, "DATAVIEW_SALDO_EMPENHO_RESTOS", "DATAVIEW_SALDO_DESPESA")
                sSQL = sSQL & " WHERE nrEmpenho = " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)
                sSQL = sSQL & "   AND cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
                sSQL = sSQL & "   AND dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger
            End If

            rs.setSQL(sSQL, 2)

            If Not rs.Exec() Then
                funVerificaSaldo = False

                Exit Function
            End If

            ' Example: a view balance of 1000.00 and a pending amount of 300.00 give 700.00, so a
            ' movement of 800.00 fails with the message below and one of 700.00 passes.
            vlSaldo = (rs("vlSaldo") - vlSaldoBD)

            If vlSaldo - cDados.FieldByName("vlMovimento").AsCurrency >= 0 Then
                funVerificaSaldo = True

                Exit Function
            Else
                parMensagemErro = "Valor que está sendo integrado (" & VB6Methods.Format6(cDados.FieldByName("vlMovimento").AsCurrency, "0.00", 0, 0) & ") é maior do que o saldo disponível (" & VB6Methods.Format6(vlSaldo, "0.00", 0, 0) & "."
                funVerificaSaldo = False

                Exit Function
            End If
        ElseIf cDados.FieldByName("cdTipoMovimento").AsInteger = enumHistoricoPadrao.Estorno Or cDados.FieldByName("cdTipoMovimento").AsInteger = 859 Then

            ' Both fields are cleared first so that, when no reversed row is found, the record
            ' continues with sequence 0 and the current-exercise flag.
            cDados.FieldByName("nrSequenciaALiquidar").AsInteger = 0
            cDados.FieldByName("inMovimentoRestosSequenciaALiquidar").AsInteger = 0

            Dim sListaSistemaStatus As String = ""
            ' nrSequenciaSistemaStatus may hold a comma list; an empty or non-numeric value ends
            ' the check with False and no message.
            If Not funMontaListaNumerica(cDados.FieldByName("nrSequenciaSistemaStatus").AsString, sListaSistemaStatus) Then
                funVerificaSaldo = False

                Exit Function
            End If

            ' Only the first returned row is used to inherit nrSequenciaSistema and the exercise
            ' flag from the reversed movement.
            sSQL = "SELECT nrSequenciaSistema, dtExercicio FROM PPAMovimentoIntegracaoStatus"
            sSQL = sSQL & " WHERE nrSequenciaStatus IN (" & sListaSistemaStatus & ")"
            sSQL = sSQL & "   AND ( (YEAR(dtMovimento) = " & Year(cDados.FieldByName("dtMovimento").AsDate)
            sSQL = sSQL & "           AND cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
            sSQL = sSQL & "         ) "
            sSQL = sSQL & "         OR "
            sSQL = sSQL & "         (YEAR(dtMovimento) < " & Year(cDados.FieldByName("dtMovimento").AsDate)
            sSQL = sSQL & "           AND cdUnidadeGestora = " & funRetornaUnidadeGestoraDeParaExercicio(1, cDados.FieldByName("cdUnidadeGestora").AsInteger, Year(cDados.FieldByName("dtMovimento").AsDate) - 1)
            sSQL = sSQL & "         ) "
            sSQL = sSQL & "       ) "

            rs.setSQL(sSQL, 6)

            If Not rs.Exec() Then
                funVerificaSaldo = False

                Exit Function
            End If

            If rs.EOF = False Then
                cDados.FieldByName("nrSequenciaALiquidar").AsInteger = CInt(rs("nrSequenciaSistema"))

                ' The reversed row's dtExercicio sets the flag: equal to glbExercicio gives 0, any
                ' other value gives -1.
                If rs("dtExercicio") = glbExercicio Then
                    cDados.FieldByName("inMovimentoRestosSequenciaALiquidar").AsInteger = 0
                Else
                    cDados.FieldByName("inMovimentoRestosSequenciaALiquidar").AsInteger = -1
                End If
            End If

            ' Remaining reversible amount: the signed sum of the reversed rows plus every row
            ' already pointing at them through nrSequenciaSistemaStatus, using the same year and
            ' unit filter as above.
            sSQL = "SELECT SUM(CASE WHEN cdTipoMovimento = 443 THEN vlMovimento ELSE vlMovimento * -1 END) vlSaldo"
            sSQL = sSQL & "  FROM PPAMovimentoIntegracaoStatus"
            ' AsInteger reads the same field that was just turned into a list; the IN clause on
            ' nrSequenciaStatus picks up the reversed rows themselves.
            sSQL = sSQL & " WHERE (nrSequenciaSistemaStatus = " & cDados.FieldByName("nrSequenciaSistemaStatus").AsInteger
            sSQL = sSQL & "        OR nrSequenciaStatus IN (" & sListaSistemaStatus & ")"
            sSQL = sSQL & "       ) "
            sSQL = sSQL & "   AND ( (YEAR(dtMovimento) = " & Year(cDados.FieldByName("dtMovimento").AsDate)
            sSQL = sSQL & "           AND cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
            sSQL = sSQL & "         ) "
            sSQL = sSQL & "         OR "
            sSQL = sSQL & "         (YEAR(dtMovimento) < " & Year(cDados.FieldByName("dtMovimento").AsDate)
            sSQL = sSQL & "           AND cdUnidadeGestora = " & funRetornaUnidadeGestoraDeParaExercicio(1, cDados.FieldByName("cdUnidadeGestora").AsInteger, Year(cDados.FieldByName("dtMovimento").AsDate) - 1)
            sSQL = sSQL & "         ) "
            sSQL = sSQL & "       ) "

            rs.setSQL(sSQL, 6)

            If Not rs.Exec() Then
                funVerificaSaldo = False

                Exit Function
            End If

            ' Example: an original row of type 443 for 500.00 and an earlier reversal of 200.00
            ' leave 300.00, so reversing 350.00 fails and reversing 300.00 passes.
            vlSaldo = rs("vlSaldo")

            If vlSaldo - cDados.FieldByName("vlMovimento").AsCurrency >= 0 Then
                funVerificaSaldo = True

                Exit Function
            Else
                parMensagemErro = "Valor a estornar (" & VB6Methods.Format6(cDados.FieldByName("vlMovimento").AsCurrency, "0.00", 0, 0) & ") é maior do que o saldo disponível (" & VB6Methods.Format6(vlSaldo, "0.00", 0, 0) & "."
                funVerificaSaldo = False

                Exit Function
            End If
        End If

        ' Reached only when cdTipoMovimento matches none of the branches above.
        funVerificaSaldo = False
    End Function

    ''' <summary>
    ''' Runs the checks in an order the later steps depend on: the reversal lookup sets
    ''' nrSequenciaSistemaStatus, and may change the type to 859, before
    ''' funPreencheMovimentoALiquidar and funVerificaSaldo read those fields. A failed query returns
    ''' False without a message. The month-lock check returns False with parMensagemErro passed
    ''' through to funVerificaMesBloqueado.
    ''' </summary>
    Private Function funPodeGravar(ByRef parMensagemErro As String) As Boolean
        Dim sSQL As String
        Dim rs As New RecordSetFinanceira

        'Verifico se foi preenchido o sistema de origem
        If cDados.FieldByName("idSistemaOrigem").AsInteger = 0 Then
            parMensagemErro = "Não foi informado o Sistema de Origem."
            Return False
        End If

        'Verifico se o mês está bloqueado
        If Not funVerificaMesBloqueado(cDados.FieldByName("cdUnidadeGestora").AsInteger, Month(cDados.FieldByName("dtMovimento").AsDate), cDados.FieldByName("dtMovimento").AsDate, False, parMensagemErro, True, 0) Then Exit Function

        'Verifico o tipo de movimentação
        If cDados.FieldByName("cdTipoMovimento").AsInteger <> enumHistoricoPadrao.Ordinario And cDados.FieldByName("cdTipoMovimento").AsInteger <> enumHistoricoPadrao.Estorno And cDados.FieldByName("cdTipoMovimento").AsInteger <> 861 Then
            ' Only Ordinario, Estorno and 861 are accepted from the caller; 859 is rejected here
            ' and is only set further below.
            parMensagemErro = "Tipo de Movimentação inválida."
            Return False
        End If

        'Verifico se o empenho é válido
        sSQL = "SELECT 1"
        ' The empenho must exist for the given unit, year and number; no other column is checked.
        sSQL = sSQL & "  FROM Empenho"
        sSQL = sSQL & " WHERE cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
        sSQL = sSQL & "   AND dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger
        sSQL = sSQL & "   AND nrEmpenho = " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)

        rs.setSQL(sSQL, 2)

        If Not rs.Exec() Then
            Return False
        End If

        If rs.EOF Then
            parMensagemErro = "Não foi possível localizar o Empenho."
            Return False
        End If

        rs = Nothing

        ' Only Estorno looks up its original movement by protocol; Ordinario and 861 skip this
        ' step.
        If cDados.FieldByName("cdTipoMovimento").AsInteger = enumHistoricoPadrao.Estorno Then
            If Trim(cDados.FieldByName("cdProtocoloEstorno").AsString) = "" Then
                parMensagemErro = "Não foi informado o protocolo de estorno."
                Return False
            End If
            rs = New RecordSetFinanceira
            sSQL = ""
            sSQL = sSQL & "SELECT nrSequenciaStatus, dtExercicio FROM PPAMovimentoIntegracaoStatus "
            sSQL = sSQL & " WHERE cdProtocoloIdentificacao = " & funSQLAjustaString(cDados.FieldByName("cdProtocoloEstorno").AsString)
            sSQL = sSQL & "   AND ( (YEAR(dtMovimento) = " & Year(cDados.FieldByName("dtMovimento").AsDate)
            sSQL = sSQL & "           AND cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
            sSQL = sSQL & "         ) "
            sSQL = sSQL & "         OR "
            sSQL = sSQL & "         (YEAR(dtMovimento) < " & Year(cDados.FieldByName("dtMovimento").AsDate)
            sSQL = sSQL & "           AND cdUnidadeGestora = " & funRetornaUnidadeGestoraDeParaExercicio(1, cDados.FieldByName("cdUnidadeGestora").AsInteger, Year(cDados.FieldByName("dtMovimento").AsDate) - 1)
            sSQL = sSQL & "         ) "
            sSQL = sSQL & "       ) "

            rs.setSQL(sSQL, 6)

            If Not rs.Exec() Then
                Return False
            End If
            If rs.EOF Then
                parMensagemErro = "Não foi possível localizar o movimento a estornar."
                Return False
            End If
            ' Stores the original row's status sequence so funVerificaSaldo can find that row and
            ' every row already reversing it.
            cDados.FieldByName("nrSequenciaSistemaStatus").AsString = CStr(rs("nrSequenciaStatus"))
            ' A reversal whose original belongs to an earlier exercise becomes type 859.
            ' funVerificaSaldo handles 859 in the Estorno branch, and
            ' funPreencheMovimentoALiquidar clears its sequence as it does for Estorno.
            If rs("dtExercicio") < glbExercicio Then
                cDados.FieldByName("cdTipoMovimento").AsInteger = 859
            End If
            rs = Nothing
        End If

        ' Both calls share parMensagemErro, so the message returned comes from the first one that
        ' fails.
        If Not funPreencheMovimentoALiquidar(parMensagemErro) Then Return False
        If Not funVerificaSaldo(parMensagemErro) Then Return False

        funPodeGravar = True

    End Function

    ''' <summary>
    ''' Decides which movement sequence the amount applies to. An Ordinario movement with a supplied
    ''' sequence keeps it and sets idLiquidacaoEmLiquidacao. An Ordinario movement without one takes
    ''' the empenho's emission movement. Type 861 keeps what was supplied, and Estorno and 859 get 0
    ''' here and are filled later in funVerificaSaldo. Returns False when the emission movement
    ''' cannot be read or found.
    ''' </summary>
    Private Function funPreencheMovimentoALiquidar(ByRef parMensagemErro As String) As Boolean
        Dim sSQL As String = ""
        Dim rs As New RecordSetFinanceira

        ' Reset on every call so a value left from an earlier run on the same instance cannot
        ' reach the balance query.
        cDados.FieldByName("idLiquidacaoEmLiquidacao").Value = False

        If cDados.FieldByName("cdTipoMovimento").AsInteger = enumHistoricoPadrao.Ordinario And cDados.FieldByName("nrSequenciaALiquidar").AsInteger <> 0 Then
            cDados.FieldByName("idLiquidacaoEmLiquidacao").Value = True
            funPreencheMovimentoALiquidar = True
            Exit Function
        End If

        If cDados.FieldByName("cdTipoMovimento").AsInteger = enumHistoricoPadrao.Ordinario Then
            sSQL = "SELECT nrSequencia"
            ' Empenhos from earlier exercises are looked up in MovimentoRestos and current ones in
            ' Movimento.
            sSQL = sSQL & If(cDados.FieldByName("dtAnoEmissao").AsInteger < glbExercicio, "  FROM MovimentoRestos", "  FROM Movimento")
            sSQL = sSQL & " WHERE cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
            sSQL = sSQL & "   AND dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger
            sSQL = sSQL & "   AND nrEmpenho = " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)
            ' Movement types 430, 431 and 432 are taken as the emission; when several rows match,
            ' the first one returned is used.
            sSQL = sSQL & "   AND cdTipoMovimento in (430,431,432)"

            If Not rs.ExecSQL(sSQL, 2) Then Exit Function

            If rs.EOF Then
                parMensagemErro = "Não foi possível localizar o movimento de Emissão do Empenho"
                Exit Function
            End If

            cDados.FieldByName("nrSequenciaALiquidar").AsInteger = CInt(rs("nrSequencia"))
            ' Follows the same dtAnoEmissao rule as the view choice in funVerificaSaldo: earlier
            ' than glbExercicio gives -1, otherwise 0.
            cDados.FieldByName("inMovimentoRestosSequenciaALiquidar").AsInteger = If(cDados.FieldByName("dtAnoEmissao").AsInteger < glbExercicio, -1, 0)
        ElseIf cDados.FieldByName("cdTipoMovimento").AsInteger <> 861 Then
            cDados.FieldByName("nrSequenciaALiquidar").AsInteger = 0
        End If

        funPreencheMovimentoALiquidar = True
    End Function

    ''' <summary>
    ''' Loads the record into a table container for PPAMovimentoIntegracaoStatus, then adds the
    ''' protocol, the date from fugRetornaDataCorrente and glbExercicio. The value 1 is written to
    ''' the key field nrSequenciaStatus with GeraId enabled. Returns False when Executar fails.
    ''' </summary>
    Private Function funInsereMovimento(ByVal parProtocolo As String, ByVal parMensagemErro As String) As Boolean
        Dim nrSequencia As Integer = 1
        Dim con5 As New clsContainerDB

        Call con5.Inicializar("PPAMovimentoIntegracaoStatus", 6, 512)
        con5.CamposChave = "nrSequenciaStatus"
        con5.GeraId = True

        Call con5.Data.LoadRecordFromContainer(cDados)
        con5.Data.FieldByName("nrSequenciaStatus").AsInteger = nrSequencia
        con5.Data.FieldByName("cdProtocoloIdentificacao").AsString = parProtocolo
        con5.Data.FieldByName("dtAtual").AsDate = fugRetornaDataCorrente()
        con5.Data.FieldByName("dtExercicio").AsInteger = glbExercicio
        If Not con5.Executar() Then Return False

        funInsereMovimento = True
    End Function

    ''' <summary>
    ''' Marks stored rows as effectivated. After checking its inputs, it sets nrSequenciaSistema,
    ''' nrSequenciaSubempenho and idMovimentoEfetivado = 1 on the rows in the nrSequenciaStatus
    ''' list. If the first row read back is Ordinario, it then writes nrSequenciaSistema into
    ''' nrSequenciaALiquidar of rows that reference those rows through nrSequenciaSistemaStatus.
    ''' Input failures set parMensagemErro; failed queries return False without a message.
    ''' </summary>
    Public Function EfetivaMovimentoIntegracao(ByRef parMensagemErro As String) As Boolean
        Dim rs As New RecordSetFinanceira
        Dim sSQL As String = ""

        If cDados.FieldByName("nrSequenciaStatus").AsString = "-1" Then
            parMensagemErro = "Não foi informada a sequência do Status de Integração."
            Exit Function
        End If

        If cDados.FieldByName("nrSequenciaSistema").AsInteger = 0 Then
            parMensagemErro = "Não foi informada a sequência do movimento a ser vinculada."
            Exit Function
        End If

        Dim sListaStatus As String = ""
        ' Rebuilds the list so that only signed whole numbers reach the IN clauses below; " 12,
        ' 15" becomes "12,15".
        If Not funMontaListaNumerica(cDados.FieldByName("nrSequenciaStatus").AsString, sListaStatus) Then
            parMensagemErro = "Sequência do Status de Integração inválida."
            Exit Function
        End If

        sSQL = "UPDATE PPAMovimentoIntegracaoStatus "
        sSQL = sSQL & " SET nrSequenciaSistema = " & cDados.FieldByName("nrSequenciaSistema").AsInteger
        sSQL = sSQL & "   , nrSequenciaSubempenho = " & cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger
        sSQL = sSQL & "   , idMovimentoEfetivado = 1"
        sSQL = sSQL & " WHERE nrSequenciaStatus IN (" & sListaStatus & ") "
        ' The update only touches rows of the current exercise, while the read-back below has no
        ' exercise filter.
        sSQL = sSQL & "   AND dtExercicio = " & glbExercicio
        sSQL = sSQL & "   AND ( (YEAR(dtMovimento) = " & Year(cDados.FieldByName("dtMovimento").AsDate)
        sSQL = sSQL & "           AND cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
        sSQL = sSQL & "         ) "
        sSQL = sSQL & "         OR "
        sSQL = sSQL & "         (YEAR(dtMovimento) < " & Year(cDados.FieldByName("dtMovimento").AsDate)
        sSQL = sSQL & "           AND cdUnidadeGestora = " & funRetornaUnidadeGestoraDeParaExercicio(1, cDados.FieldByName("cdUnidadeGestora").AsInteger, Year(cDados.FieldByName("dtMovimento").AsDate) - 1)
        sSQL = sSQL & "         ) "
        sSQL = sSQL & "       ) "

        rs.setSQL(sSQL, 6)

        If Not rs.Exec() Then
            rs = Nothing
            Exit Function
        End If

        sSQL = "SELECT cdTipoMovimento FROM PPAMovimentoIntegracaoStatus"
        sSQL = sSQL & " WHERE nrSequenciaStatus IN (" & sListaStatus & ") "
        sSQL = sSQL & "   AND ( (YEAR(dtMovimento) = " & Year(cDados.FieldByName("dtMovimento").AsDate)
        sSQL = sSQL & "           AND cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
        sSQL = sSQL & "         ) "
        sSQL = sSQL & "         OR "
        sSQL = sSQL & "         (YEAR(dtMovimento) < " & Year(cDados.FieldByName("dtMovimento").AsDate)
        sSQL = sSQL & "           AND cdUnidadeGestora = " & funRetornaUnidadeGestoraDeParaExercicio(1, cDados.FieldByName("cdUnidadeGestora").AsInteger, Year(cDados.FieldByName("dtMovimento").AsDate) - 1)
        sSQL = sSQL & "         ) "
        sSQL = sSQL & "       ) "

        rs.setSQL(sSQL, 6)

        If Not rs.Exec() Then
            Exit Function
        End If

        ' Only the first row's type is checked, so a list mixing types follows whichever row comes
        ' first.
        If rs("cdTipoMovimento") = enumHistoricoPadrao.Ordinario Then

            ' Links reversals recorded against these rows (funPodeGravar stored the reversed row's
            ' status sequence in their nrSequenciaSistemaStatus) to the sequence just
            ' effectivated.
            sSQL = "UPDATE PPAMovimentoIntegracaoStatus "
            sSQL = sSQL & " SET nrSequenciaALiquidar = " & cDados.FieldByName("nrSequenciaSistema").AsInteger
            sSQL = sSQL & " WHERE nrSequenciaSistemaStatus IN (" & sListaStatus & ") "
            sSQL = sSQL & "   AND ( (YEAR(dtMovimento) = " & Year(cDados.FieldByName("dtMovimento").AsDate)
            sSQL = sSQL & "           AND cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
            sSQL = sSQL & "         ) "
            sSQL = sSQL & "         OR "
            sSQL = sSQL & "         (YEAR(dtMovimento) < " & Year(cDados.FieldByName("dtMovimento").AsDate)
            sSQL = sSQL & "           AND cdUnidadeGestora = " & funRetornaUnidadeGestoraDeParaExercicio(1, cDados.FieldByName("cdUnidadeGestora").AsInteger, Year(cDados.FieldByName("dtMovimento").AsDate) - 1)
            sSQL = sSQL & "         ) "
            sSQL = sSQL & "       ) "

            rs.setSQL(sSQL, 6)

            If Not rs.Exec() Then
                rs = Nothing
                Exit Function
            End If
        End If

        rs = Nothing
        EfetivaMovimentoIntegracao = True
    End Function

    ''' <summary>
    ''' Public entry point: the caller fills Data, then this method validates and inserts, and
    ''' nothing is inserted when validation fails. parProtocolo becomes the stored row's
    ''' cdProtocoloIdentificacao, which is the value later reversals quote in cdProtocoloEstorno.
    ''' </summary>
    Public Function Executa(ByVal parProtocolo As String, ByRef parMensagemErro As String) As Boolean
        'Pode gravar
        If Not funPodeGravar(parMensagemErro) Then Return False

        If Not funInsereMovimento(parProtocolo, parMensagemErro) Then Return False

        Return True
    End Function
    ''' <summary>
    ''' Maps a unit between exercises using PPADeParaUnidadeGestora. With parTipo 1 it finds the row
    ''' whose PARA unit is parUG and returns its DE unit; any other parTipo maps the other way.
    ''' Example: parTipo 1, parUG 5 and a row for that exercise with DE 3 and PARA 5 give 3. With no
    ''' such row it returns 5, and if the recordset cannot be created it returns 0.
    ''' </summary>
    Private Function funRetornaUnidadeGestoraDeParaExercicio(ByVal parTipo As Short, ByVal parUG As Short, ByVal parExercicio As Integer) As Short
        Dim rs As DAORecordset
        Dim sSQL As String
        sSQL = "SELECT * FROM PPADeParaUnidadeGestora"
        sSQL = sSQL & " WHERE dtExercicio = " & parExercicio

        If parTipo = 1 Then
            sSQL = sSQL & " AND cdUnidadeGestoraPARA = " & parUG
        Else
            sSQL = sSQL & " AND cdUnidadeGestoraDE = " & parUG
        End If

        ' Uses a DAO recordset on the glbDataBasePA connection instead of RecordSetFinanceira, and
        ' closes it only when it was created.
        If supCreateRecordset(sSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, rs) = True Then
            If rs.EOF = False Then
                If parTipo = 1 Then
                    funRetornaUnidadeGestoraDeParaExercicio = rs("cdUnidadeGestoraDE").Value
                Else
                    funRetornaUnidadeGestoraDeParaExercicio = rs("cdUnidadeGestoraPara").Value
                End If
            Else
                funRetornaUnidadeGestoraDeParaExercicio = parUG
            End If

            Call rs.Close()
        End If
    End Function

    ''' <summary>
    ''' Returns cdContaContabil of the first stored row whose nrSequenciaStatus is in the list and
    ''' whose unit is parCdUG. Returns 0 when the list is invalid, the query fails or no row
    ''' matches. Unlike the other queries, this one has no year filter.
    ''' </summary>
    Public Function RetornaContaContabil(ByVal parCdUG As Short, ByVal parnrSequenciaStatus As String) As Integer
        Dim rs As New RecordSetFinanceira
        Dim sSQL As String = "SELECT cdContaContabil"
        Dim sListaStatus As String = ""
        RetornaContaContabil = 0

        If Not funMontaListaNumerica(parnrSequenciaStatus, sListaStatus) Then
            rs = Nothing
            Exit Function
        End If

        sSQL = sSQL & "  FROM PPAMovimentoIntegracaoStatus"
        sSQL = sSQL & " WHERE nrSequenciaStatus IN (" & sListaStatus & ")"
        sSQL = sSQL & "   AND cdUnidadeGestora = " & parCdUG
        rs.setSQL(sSQL, 6)
        If Not rs.Exec() Then
            rs = Nothing
            Exit Function
        End If
        If Not rs.EOF Then
            RetornaContaContabil = CInt(rs("cdContaContabil"))
        End If
        rs = Nothing
    End Function
    ''' <summary>
    ''' Validates a comma-separated list and rebuilds it for an SQL IN clause. Each item is trimmed
    ''' and must parse as a Long, optionally signed, in invariant culture; a single bad item returns
    ''' False and leaves parListaSQL with the items parsed so far. Empty or Nothing input yields one
    ''' empty item and so also returns False. Example: " 7,-2, 10" gives "7,-2,10".
    ''' </summary>
    Private Function funMontaListaNumerica(ByVal parLista As String, ByRef parListaSQL As String) As Boolean
        Dim nrItem As Long
        parListaSQL = ""
        For Each sItem As String In Split(If(parLista, ""), ",")
            If Not Long.TryParse(Trim(sItem), System.Globalization.NumberStyles.AllowLeadingSign, System.Globalization.CultureInfo.InvariantCulture, nrItem) Then Return False
            parListaSQL = parListaSQL & If(parListaSQL = "", "", ",") & nrItem.ToString(System.Globalization.CultureInfo.InvariantCulture)
        Next
        Return True
    End Function
    ''' <summary>
    ''' Builds the container immediately, so Data can be used right after New.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Call Class_Initialize_VB6()
    End Sub
End Class
