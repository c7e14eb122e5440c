' Holds shared routines for the financial system's database work. They close and open ODBC
' connections, record update types and audit rows, and check whether a movement falls inside an
' already reported month. Other routines build parenthesized lists of unit codes for SQL IN
' clauses, compute the totals shown on the payment screen, and add to the December closing
' balances. Most queries go through supCreateRecordset, supExisteSQL or supValorSQL against the
' global connection handles. When no recordset variable is passed, results land in the shared
' glbSnapShot, which each caller closes before the next query reuses it.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports GARMETIX.Financeira.Dominio

Partial Public Module modFuncoesGerais

    ''' <summary>
    ''' Closes the five arrays of ODBC handles only when glbBancoLOAAberto is exactly 1, then lowers
    ''' that counter. With a value of 2, nothing closes and the counter drops to 1, so only the
    ''' matching last call releases the connections. The result is True whenever the function
    ''' returns normally.
    ''' </summary>
    Public Function funFechaBancoDadosSQL_LOA() As Boolean


        'On Error Resume Next

        Dim i As Short

        ' Slots 0 to 99 are visited in each of the five arrays.
        If glbBancoLOAAberto = 1 Then
            For i = 0 To 99

                ' A nonzero error flag marks a slot whose handle is not closed here, so only slots
                ' flagged 0 are closed.
                If glbErroBancoLOA(i) = 0 Then glbDataBaseLOAODBC(i).Close()
                If glbErroBancoCPC(i) = 0 Then glbDataBaseCPCODBC(i).Close()
                If glbErroBancoCPI(i) = 0 Then glbDataBaseCPIODBC(i).Close()
                If glbErroBancoCPT(i) = 0 Then glbDataBaseCPTODBC(i).Close()
                If glbErroBancoCPO(i) = 0 Then glbDataBaseCPOODBC(i).Close()

            Next i
        End If

        ' The decrement runs even when nothing was closed, so extra calls push the counter to zero
        ' and below.
        glbBancoLOAAberto = glbBancoLOAAberto - 1

        funFechaBancoDadosSQL_LOA = True

    End Function

    ''' <summary>
    ''' Existence check on the budget connection. The parameter is an Integer, so the concatenated
    ''' text holds only a number.
    ''' </summary>
    Public Function funLocalizaProximaAtualizacao(parcdAtualizacao As Integer) As Boolean
        Return supExisteSQL("SELECT TOP 1 1 FROM TipoAtualizacao WHERE cdTipoAtualizacao = " & parcdAtualizacao, , glbDataBaseCPODBC)
    End Function
    ''' <summary>
    ''' Writes one TipoAtualizacao row through the container object and returns whatever Executar
    ''' reports.
    ''' </summary>
    Public Function funGravaProximaAtualizacao(parcdAtualizacao As Integer, pardsAtualizacao As String) As Boolean

        Dim objdbTipoAtualizacao As New clsContainerDB
        objdbTipoAtualizacao.Inicializar("TipoAtualizacao", enuBancoFinanceira.BancoOrcamentario)
        objdbTipoAtualizacao.UtilizaSegundosData = True

        objdbTipoAtualizacao.Data.FieldByName("cdTipoAtualizacao").AsInteger = parcdAtualizacao
        ' Only the first 40 characters are kept; shorter descriptions pass unchanged.
        objdbTipoAtualizacao.Data.FieldByName("dsTipoAtualizacao").AsString = Mid(pardsAtualizacao, 1, 40)
        ' The column is looked up first so the same code runs on tables with or without dtAtual.
        If objdbTipoAtualizacao.Data.FieldExists("dtAtual") Then
            objdbTipoAtualizacao.Data.FieldByName("dtAtual").AsDate = fugRetornaDataCorrente()
        End If

        Return objdbTipoAtualizacao.Executar()

    End Function
    ''' <summary>
    ''' Adds one audit row for the current user (glbCdUsuario) on the TC connection. The function
    ''' text is cut to 40 characters and the task text to 300. The time goes in unquoted as an
    ''' HHNNSS number, so 14:05:09 is stored as 140509.
    ''' </summary>
    Public Function funIncluiLogCPADM(parCdUG As Integer, pardtMovimento As Date, parFuncao As String, ParServico As String, parUtiliza As String) As Boolean
        Return supExecutaSQL("INSERT INTO Log_CPADM (" &
                          "cdUnidadeGestora, " &
                          "CdUsuario, " &
                          "dtMovimento, " &
                          "dsFuncao, " &
                          "dsTarefa, " &
                          "dtLog, " &
                          "hrLog) " &
                      "VALUES (" &
                      parCdUG & ", " &
                      glbCdUsuario & ", " &
                      funSQLAjustaData_SQLSemConversao(pardtMovimento) & ", " &
                      funSQLAjustaString_SQLSemConversao(Left(parFuncao, 40)) & ", " &
                      funSQLAjustaString_SQLSemConversao(Left(ParServico, 300)) & ", " &
                      funSQLAjustaData_SQLSemConversao(fugRetornaDataCorrente()) & ", " &
                       Format6(fugRetornaDataCorrente(), "HHNNSS", 0, 0) & ")", , glbDataBaseTCODBC)
    End Function
    ''' <summary>
    ''' Returns the month of a movement that falls inside the period already reported for the unit,
    ''' or 0. It first reads the latest reported month, then searches movimento for the unit
    ''' filtered by the argument kind and the optional sequence, keeping movements whose month is
    ''' not after the reported one.
    ''' </summary>
    Public Function FunCriticaPrestacaoContasTC(parUG As Integer, parcdArgumento As String, parTpArgumento As Byte, parSequencia As Integer) As Short
        Dim vSQLLog As String
        Dim vdtMes As Short

        vSQLLog = "Select top 1 Dtmes From PrestacaoContasTC " & _
                "Where CdUnidadeGestora  = " & parUG & _
                " order by Dtmes desc "

        FunCriticaPrestacaoContasTC = 0

        ' The (Not ...) = 0 test passes when supCreateRecordset succeeds. The row is read from
        ' glbSnapShot because no recordset variable is passed.
        If (Not supCreateRecordset(vSQLLog, , glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.rstSnapshot, glbPlataforma)) = 0 Then

            If Not glbSnapShot.EOF Then
                ' With no reported row, vdtMes stays 0 and the movement search below is skipped.
                vdtMes = CShort(glbSnapShot("dtMes").Value)
            End If
            ' glbSnapShot is closed before the second query reuses it.
            glbSnapShot.Close()

            If vdtMes <> 0 Then

                vSQLLog = "select NrSequencia, dtMovimento From movimento "
                vSQLLog = vSQLLog & " Where CdUnidadeGestora = " & parUG
                ' Kind 1 filters by revenue code, 2 by ledger account and 3 by the composite
                ' commitment key. Any other kind adds no filter beyond the unit.
                Select Case parTpArgumento

                    Case 1

                        vSQLLog = vSQLLog & " and cdReceita  = " & funSQLInteiroTexto(parcdArgumento)
                    Case 2

                        vSQLLog = vSQLLog & " and CdContaContabil = " & funSQLInteiroTexto(parcdArgumento)
                    Case 3

                        ' The composite key is read by position: character 1 is idEmpenho, 2–5 the
                        ' year, 6–11 the number and 12 onward the sub-sequence. For
                        ' "120240001232", that gives idEmpenho 1, year 2024, number "000123" and
                        ' sub-sequence 2.
                        vSQLLog = vSQLLog & " and idEmpenho = " & funSQLInteiroTexto(Mid(parcdArgumento, 1, 1))
                        vSQLLog = vSQLLog & " and dtAnoEmissao = " & funSQLInteiroTexto(Mid(parcdArgumento, 2, 4))
                        ' The number goes in as text, wrapped in Chr(34) after passing through
                        ' supDuplicaAspas.
                        vSQLLog = vSQLLog & " and nrEmpenho = " & Chr(34) & supDuplicaAspas(Mid(parcdArgumento, 6, 6)) & Chr(34)
                        vSQLLog = vSQLLog & " and nrSequenciaSubempenho = " & funSQLInteiroTexto(Mid(parcdArgumento, 12, Len6(parcdArgumento) - 11))

                End Select

                ' A sequence of zero or less adds no sequence filter.
                If parSequencia > 0 Then
                    vSQLLog = vSQLLog & " and nrSequencia = " & parSequencia
                End If
                ' Only the month number is compared, so a reported month of 6 admits January to
                ' June of any year present in the table.
                vSQLLog = vSQLLog & " and month(dtMovimento) <= " & vdtMes

                If (Not supCreateRecordset(vSQLLog, , glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.rstSnapshot, glbPlataforma)) = 0 Then

                    If Not glbSnapShot.EOF Then
                        ' The result is the month of the first row returned.
                        FunCriticaPrestacaoContasTC = Month(CDate(glbSnapShot("dtMovimento").Value))
                    End If
                    glbSnapShot.Close()

                End If

            End If

        End If

    End Function

    ''' <summary>
    ''' Turns text into an integer literal for SQL. The trimmed text is parsed with invariant
    ''' culture and rendered again, so " 0042 " becomes "42" and "-7" stays "-7". Nothing, fractions
    ''' or letters give the word NULL, so the returned text holds only digits and an optional sign,
    ''' or NULL.
    ''' </summary>
    Private Function funSQLInteiroTexto(parValor As String) As String
        Dim vValor As Decimal
        If parValor IsNot Nothing AndAlso
           Decimal.TryParse(parValor.Trim(), Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture, vValor) Then
            Return vValor.ToString(Globalization.CultureInfo.InvariantCulture)
        End If
        Return "NULL"
    End Function

    ''' <summary>
    ''' Opens LCCETIL.INI from glbDsCaminho into glbDataBaseINODBC. On failure the function keeps
    ''' its default of False.
    ''' </summary>
    Public Function funAbreBancoLC() As Boolean

        If fugAbreBancoDadosODBC("LCCETIL.INI", glbDsCaminho, glbDataBaseINODBC) Then
            funAbreBancoLC = True
        End If
    End Function

    ''' <summary>
    ''' Sorts the array in place in ascending numeric order by exchanging pairs. Index 0 is left
    ''' alone, since the loops start at 1. For {"x","10","9","100"}, indices 1–3 become
    ''' "9","10","100", where a text sort would give "10","100","9". Any entry CDbl cannot convert
    ''' raises an error.
    ''' </summary>
    Public Sub SortNumber(words As String())
        Dim temp = ""
        Dim max As Short = UBound6(words, 1)
        For i As Short = 1 To max - 1
            For j As Short = i + 1 To max
                If CDbl(words(i)) > CDbl(words(j)) Then
                    temp = words(i)
                    words(i) = words(j)
                    words(j) = temp
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Reports whether a retention record differs from the caller's copy. A missing
    ''' ControleRetencao row counts as changed. An existing row counts as changed when its amount or
    ''' type differs. If the first query fails, the result stays False.
    ''' </summary>
    Public Function fugRegistroAlterado(parCdUG As Short, parNrLancamento As Integer, parvlRetencaoOriginal As Decimal, parIdTipo As Short) As Boolean

        Dim vrstDescontoOrigem As DAORecordset

        fugRegistroAlterado = False

        If (Not supCreateRecordset("SELECT 1 FROM ControleRetencao" &
                                  " WHERE cdUnidadeGestora = " & parCdUG &
                                  "   AND nrLancamento = " & parNrLancamento, , glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.rstSnapshot, glbPlataforma, vrstDescontoOrigem)) = 0 Then
            ' EOF means the row no longer exists, which is reported as changed.
            fugRegistroAlterado = vrstDescontoOrigem.EOF
            vrstDescontoOrigem.Close()

            ' The value and type comparison runs only when the row still exists.
            If Not fugRegistroAlterado Then
                If (Not supCreateRecordset("SELECT 1 FROM ControleRetencao" &
                                          " WHERE cdUnidadeGestora = " & parCdUG &
                                          "   AND nrLancamento = " & parNrLancamento &
                                          "   AND (vlRetencao <> " & funSQLAjustaNumericoDecimal(parvlRetencaoOriginal) &
                                          "    OR idTipo <> " & parIdTipo & ")", , glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.rstSnapshot, glbPlataforma, vrstDescontoOrigem)) = 0 Then
                    fugRegistroAlterado = Not vrstDescontoOrigem.EOF
                    vrstDescontoOrigem.Close()
                End If
            End If

        End If

    End Function

    ''' <summary>
    ''' Joins the codes of the centralized units as four-digit, comma-separated text. Codes 1 and 25
    ''' give "(0001,0025)", or "0001,0025" without parentheses. A Nothing list gives an empty
    ''' string, and an empty list gives "()" when parentheses are requested.
    ''' </summary>
    Public Function fugRetornaUGCentralizada(Optional ByVal parIncluiParenteses As Boolean = True) As String

        Dim strUG As AutoStringBuilder = ""

        With New GARMETIX.Financeira.Aplicacao.UnidadeGestoraServico(False)

            Dim UG As List(Of GARMETIX.Financeira.Aplicacao.UnidadeGestoraViewModel) = .ObterTodasUGCentralizadas(glbTipoInstituicao, glbDatabaseMvtoODBC)


            If UG IsNot Nothing Then
                For Each u As GARMETIX.Financeira.Aplicacao.UnidadeGestoraViewModel In UG
                    strUG = strUG & u.CdUnidadeGestora.ToString("0000") + ","
                Next

                ' TrimEnd strips the comma left after the last code.
                strUG = strUG.ToString.TrimEnd(",")

                If parIncluiParenteses Then
                    strUG = "(" & strUG & ")"

                End If

            End If

        End With

        Return strUG

    End Function

    ''' <summary>
    ''' Lists the units flagged idRPPS = 'S' as "(10, 20)". If the query fails or finds no rows, the
    ''' bare text "9998" is returned without parentheses. After an exception, a message is shown and
    ''' the function value is left unset.
    ''' </summary>
    Public Function fugRetornaUGRPPS() As String

        Dim pvrstAuto As DAORecordset

        Dim vstrLista As String = ""


        vstrLista = "9998"


        Try
            If Not supCreateRecordset("SELECT cdUnidadeGestora " &
                                    "FROM UnidadeGestora " &
                                    "WHERE idRPPS = 'S'",
                                   ,
                                   glbDatabaseMvto,
                                   glbDatabaseMvtoODBC,
                                   TipoRecordset.rstSnapshot,
                                   glbPlataforma,
                                   pvrstAuto) Then

                fugRetornaUGRPPS = vstrLista
                Exit Function

            End If


            If Not pvrstAuto.EOF Then
                vstrLista = ""
                Do While Not pvrstAuto.EOF

                    ' A separator goes in only after the first code.
                    If Trim(vstrLista) <> "" Then
                        vstrLista = vstrLista & ", "

                    End If

                    vstrLista = vstrLista & pvrstAuto("cdUnidadeGestora").Value
                    pvrstAuto.MoveNext()

                Loop

                vstrLista = "(" & vstrLista & ")"

            End If

            pvrstAuto.Close()
            fugRetornaUGRPPS = vstrLista


        Catch exc As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try


    End Function

    ''' <summary>
    ''' Returns True when any character lies outside ASCII digits, upper and lower letters and
    ''' underscore, and is also not one of the codes 199, 231 or 8 (backspace). "AB_1" gives False,
    ''' and "A-B" gives True because of code 45. An empty string gives False because the loop never
    ''' runs.
    ''' </summary>
    Public Function fugVerificaCaracterInvalido(parString As String) As Boolean

        Dim vCodigoAsc, i As Short

        For i = 1 To Len6(parString)
            vCodigoAsc = CShort(Asc(Mid(parString, i, 1)))
            If (vCodigoAsc < 48 Or vCodigoAsc > 57) And
               (vCodigoAsc < 65 Or vCodigoAsc > 90) And
               vCodigoAsc <> 95 And
               (vCodigoAsc < 97 Or vCodigoAsc > 122) And
               vCodigoAsc <> 199 And
               vCodigoAsc <> 231 And
               vCodigoAsc <> 8 Then
                fugVerificaCaracterInvalido = True
            End If
        Next

    End Function
    ''' <summary>
    ''' Writes the value with thousands grouping and two decimals. A Nothing label is skipped, so
    ''' callers may omit any label.
    ''' </summary>
    Private Function SubPreencherValorLabelNumerico(parLabel As SUControls.SULabel, parValor As Decimal)
        If parLabel IsNot Nothing Then

            parLabel.Caption = Format6(parValor, "####,###,###,##0.00", 0, 0)

        End If

    End Function
    ''' <summary>
    ''' Fills the payment screen labels for one commitment and liquidation. It shows the net
    ''' committed amount, the liquidated amount net of reversals, the retained amount, and the paid
    ''' amount minus retentions. Commitments from the current year read DATAVIEW_SALDO_DESPESA;
    ''' earlier ones read DATAVIEW_SALDO_EMPENHO_RESTOS.
    ''' </summary>
    Public Sub subPreencheTotaisTelaPagamentoRestos(parCdUnidadeGestora As Short, parDtAnoEmissao As Short, parnrEmpenho As String, paridEmpenho As Short, parnrSequenciaSubEmpenho As Short, parnrSequenciaLiquidacao As Integer, parlblEmpenhado As VB6Label, parlblLiquidado As VB6Label, parlblPago As VB6Label, parlblRetido As VB6Label)

        Dim sSQL As String
        Dim vvlLiquidadoMenosEstorno As Decimal
        Dim vvlPago As Decimal
        Dim vvlRetido As Decimal = 0
        Dim vvlEmpenhadoLiquido As Decimal
        Dim vidLiquidadoMenosEstorno As Boolean = False

        If parDtAnoEmissao = glbExercicio Then

            sSQL = "SELECT SUM(vlEmpenhadoLiquido) vlEmpenhadoLiquido "
            sSQL = sSQL & " FROM DATAVIEW_SALDO_DESPESA"

        Else

            ' For carried-over commitments, payments from years before the current one are
            ' subtracted. A commitment of 1000 with 300 paid last year and 200 this year shows
            ' 700.
            sSQL = "SELECT SUM(vlEmpenhadoLiquido - "
            sSQL = sSQL & "  CASE WHEN dtAnoMovimento < " & glbExercicio & " THEN vlPagoMenosEstorno ELSE 0 END"
            sSQL = sSQL & " ) vlEmpenhadoLiquido"
            sSQL = sSQL & " FROM DATAVIEW_SALDO_EMPENHO_RESTOS"

        End If

        sSQL = sSQL & " WHERE cdUnidadeGestora = " & CStr(parCdUnidadeGestora)
        sSQL = sSQL & "   AND dtAnoEmissao = " & CStr(parDtAnoEmissao)
        sSQL = sSQL & " And nrEmpenho = " & funSQLAjustaString_SQLSemConversao(parnrEmpenho)
        sSQL = sSQL & " And idEmpenho = " & CStr(paridEmpenho)

        ' The sum falls back to 0 when the query returns nothing.
        vvlEmpenhadoLiquido = supValorSQL(sSQL, , glbDatabaseMvtoODBC, "vlEmpenhadoLiquido", 0)


        ' For a carried-over commitment, the flag becomes True only when this liquidation has no
        ' row dated in the current year.
        If parDtAnoEmissao < glbExercicio Then

            sSQL = "SELECT TOP 1 1 FROM DATAVIEW_SALDO_EMPENHO_RESTOS S"
            sSQL = sSQL & " WHERE cdUnidadeGestora = " & CStr(parCdUnidadeGestora)
            sSQL = sSQL & "   AND dtAnoEmissao = " & CStr(parDtAnoEmissao)
            sSQL = sSQL & "   AND nrEmpenho = " & funSQLAjustaString_SQLSemConversao(parnrEmpenho)
            sSQL = sSQL & "   AND idEmpenho = " & CStr(paridEmpenho)
            sSQL = sSQL & "   AND nrSequenciaSubempenho = " & CStr(parnrSequenciaSubEmpenho)
            sSQL = sSQL & "   AND nrSequencia = " & CStr(parnrSequenciaLiquidacao)
            sSQL = sSQL & "   AND YEAR(dtMovimento) = " & CStr(glbExercicio)

            vidLiquidadoMenosEstorno = Not supExisteSQL(sSQL, , glbDatabaseMvtoODBC)

        End If


        sSQL = "SELECT    COALESCE(SUM(vlLiquidadoMenosEstorno),0) vlLiquidadoMenosEstorno "

        If parDtAnoEmissao = glbExercicio Then

            sSQL = sSQL & " FROM DATAVIEW_SALDO_DESPESA S"

        Else

            sSQL = sSQL & " FROM DATAVIEW_SALDO_EMPENHO_RESTOS S"

        End If

        sSQL = sSQL & " WHERE cdUnidadeGestora = " & CStr(parCdUnidadeGestora)
        sSQL = sSQL & "   AND dtAnoEmissao = " & CStr(parDtAnoEmissao)
        sSQL = sSQL & "   AND nrEmpenho = " & funSQLAjustaString_SQLSemConversao(parnrEmpenho)
        sSQL = sSQL & "   AND idEmpenho = " & CStr(paridEmpenho)
        sSQL = sSQL & "   AND nrSequenciaSubempenho = " & CStr(parnrSequenciaSubEmpenho)
        ' The liquidation is matched by either its sequence or its system sequence.
        sSQL = sSQL & "   AND (nrSequencia = " & CStr(parnrSequenciaLiquidacao)
        sSQL = sSQL & "     OR nrSequenciaSistema = " & CStr(parnrSequenciaLiquidacao) & ")"

        vvlLiquidadoMenosEstorno = supValorSQL(sSQL, , glbDatabaseMvtoODBC, "vlLiquidadoMenosEstorno", 0)

        ' When the flag is set, the amount returned by funSaldoPagoLiquidacao with code 2 is taken
        ' off the liquidated total.
        If vidLiquidadoMenosEstorno Then

            vvlLiquidadoMenosEstorno = vvlLiquidadoMenosEstorno - funSaldoPagoLiquidacao(parCdUnidadeGestora, parDtAnoEmissao, parnrEmpenho, CShort(vidLiquidadoMenosEstorno), parnrSequenciaLiquidacao, 2, parnrSequenciaSubEmpenho, vvlRetido)

        End If

        ' CShort turns the flag into -1 for True or 0 for False before it is passed.
        vvlPago = funSaldoPagoLiquidacao(parCdUnidadeGestora, parDtAnoEmissao, parnrEmpenho, CShort(vidLiquidadoMenosEstorno), parnrSequenciaLiquidacao, 1, parnrSequenciaSubEmpenho, vvlRetido)

        Call SubPreencherValorLabelNumerico(parlblEmpenhado, vvlEmpenhadoLiquido)
        Call SubPreencherValorLabelNumerico(parlblLiquidado, vvlLiquidadoMenosEstorno)
        Call SubPreencherValorLabelNumerico(parlblRetido, vvlRetido)
        ' The paid label shows the net amount, so 500 paid with 50 retained displays 450.00.
        Call SubPreencherValorLabelNumerico(parlblPago, vvlPago - vvlRetido)

    End Sub
    ''' <summary>
    ''' Builds the "(a, b)" list of units to process. For RFB it takes units with
    ''' idFormaContabilizacao 1, codes below 9000 and not 8888; otherwise it takes only
    ''' glbCdUgCriacao. A failed query returns "", and no rows returns "()".
    ''' </summary>
    Public Function fugRetornaUGProcessamento() As String

        Dim vrstUG As DAORecordset

        Dim strUG As String = ""

        fugRetornaUGProcessamento = ""

        Try

            Dim vSQL As String = ""

            If glbTipoInstituicao = TipoInstituicaoEnum.RFB Then
                vSQL = "SELECT UGAtual.cdUnidadeGestora FROM UnidadeGestora UGAtual"
                vSQL = vSQL & " WHERE UGAtual.idFormaContabilizacao = 1"
                vSQL = vSQL & " AND UGAtual.cdUnidadeGestora < 9000"
                vSQL = vSQL & " AND NOT UGAtual.cdUnidadeGestora = 8888"
            Else
                vSQL = "SELECT * FROM UnidadeGestora WHERE cdUnidadeGestora = " & glbCdUgCriacao
            End If

            If Not supCreateRecordset(vSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.rstSnapshot, glbPlataforma, vrstUG) Then
                Exit Function
            End If

            Do While Not vrstUG.EOF

                If Trim(strUG) <> "" Then
                    strUG = strUG & ", "
                End If

                strUG = strUG & vrstUG("cdUnidadeGestora").Value

                vrstUG.MoveNext()
            Loop

            vrstUG.Close()
            strUG = "(" & strUG & ")"

            fugRetornaUGProcessamento = strUG

        Catch exc As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try


    End Function

    ''' <summary>
    ''' Adds debit and credit amounts to a unit's month-12 closing balance for an account. It
    ''' inserts the row if missing and otherwise updates it, so an existing 100/50 plus 20/0 becomes
    ''' 120/50. Returns True on success, or at once when both amounts are zero.
    ''' </summary>
    Public Function fugAtualizaSaldoEncerramento(parCdUG As Integer, parCdConta As Integer, parvlDebito As Decimal, parvlCredito As Decimal) As Boolean

        Dim vrstSaldoContaEncerramento As DAORecordset

        If parvlDebito <> 0 Or parvlCredito <> 0 Then

            ' glbSQL is module-wide, so its earlier text is replaced and it keeps the last
            ' statement built here.
            glbSQL = "Select * From SaldoContaEncerramento"
            glbSQL = glbSQL & " Where cdUnidadeGestora = " & parCdUG
            glbSQL = glbSQL & " And cdContaContabil = " & parCdConta
            glbSQL = glbSQL & " And dtMesMovimento = 12 "

            ' A failed lookup leaves the result False and writes nothing.
            If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.rstSnapshot, glbPlataforma, vrstSaldoContaEncerramento) Then Exit Function

            If vrstSaldoContaEncerramento.EOF Then

                glbSQL = "INSERT INTO SaldoContaEncerramento ("
                glbSQL = glbSQL & "cdUnidadeGestora, "
                glbSQL = glbSQL & "cdContaContabil, "
                glbSQL = glbSQL & "dtMesMovimento, "
                glbSQL = glbSQL & "vlDebito, "
                glbSQL = glbSQL & "vlCredito) "
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & parCdUG
                glbSQL = glbSQL & ", " & parCdConta
                glbSQL = glbSQL & ", 12 "
                ' Amounts pass through supConverteNumeroFormatoAmericano before they are
                ' concatenated.
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(parvlDebito)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(parvlCredito)
                glbSQL = glbSQL & ")"
            Else

                glbSQL = "UPDATE SaldoContaEncerramento SET"
                glbSQL = glbSQL & " vlDebito = vlDebito + " & supConverteNumeroFormatoAmericano(parvlDebito)
                glbSQL = glbSQL & " , vlCredito = vlCredito + " & supConverteNumeroFormatoAmericano(parvlCredito)
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & parCdUG & " And cdContaContabil = " & parCdConta
                glbSQL = glbSQL & " AND dtMesMovimento = 12"

            End If

            ' The lookup recordset is closed before the write runs on the same connection.
            vrstSaldoContaEncerramento.Close()

            ' The INSERT or UPDATE is executed through supCreateRecordset as a dynaset, and its
            ' success decides the result.
            If (Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.rstDynaset, glbPlataforma)) = 0 Then
                fugAtualizaSaldoEncerramento = True
            End If

        Else

            fugAtualizaSaldoEncerramento = True

        End If


    End Function

    ''' <summary>
    ''' Opens an ODBC database described by an INI file or by text containing "=". The result is
    ''' placed in parDataBase, or left to the global handle when parDataBase is not passed. Returns
    ''' False when opening fails.
    ''' </summary>
    Public Function fugAbreBancoDadosODBC(parINI As String,
                                          Optional ByVal parDiretorioINI As String = "",
                                          Optional ByRef parDataBase As DAODatabase = Nothing,
                                          Optional ByVal parNmDataBase As String = "",
                                          Optional ByVal parSecaoODBC As String = "ODBC32") As Boolean


        ' A bare file name gets the directory and exactly one backslash, so "C:\Sis" or "C:\Sis\"
        ' with "A.INI" both give "C:\Sis\A.INI". Text with "\" or "=" is left as it is.
        If Not String.IsNullOrWhiteSpace(parDiretorioINI) AndAlso
            InStr(parINI, "\") = 0 AndAlso
            InStr(parINI, "=") = 0 Then
            parINI = parDiretorioINI & If(Right(parDiretorioINI, 1) = "\", "", "\") & parINI
        End If

        ' A database name is honoured only when parINI contains no "=". The new connection is
        ' built from the connect string of glbDataBaseODBC; otherwise the INI and its section
        ' (default ODBC32) are used.
        If Not String.IsNullOrWhiteSpace(parNmDataBase) AndAlso
            InStr(parINI, "=") = 0 Then

            If Not fugCriaConexaoODBC(glbDataBaseODBC.Connect, parNmDataBase, parDataBase) Then
                Return False
            End If

        ElseIf Not supAbreBancoDadosODBC(parINI, parSecaoODBC, parDataBase) Then
            Return False
        End If

        ' The query timeout is set to 0 on whichever handle was opened.
        If parDataBase IsNot Nothing Then
            parDataBase.QueryTimeout = 0
        Else
            glbDataBaseODBC.QueryTimeout = 0
        End If

        Return True

    End Function

    ''' <summary>
    ''' True when ControleRetencao links this extra document number and year to the unit with the
    ''' DocExtraOrc type and idEmpenho 1.
    ''' </summary>
    Public Function fugDocExtraRetencaoOrigemOrc(parCdUnidadeGestora As Integer, parnrEmpenhoExtra As String, pardtAnoEmissaoExtra As Integer) As Boolean
        Return supExisteSQL("SELECT TOP 1 1" &
                       " FROM ControleRetencao " &
                       " WHERE cdUnidadeGestora = " & parCdUnidadeGestora &
                       "   AND nrDocumentoExtra = " & funSQLAjustaString_SQLSemConversao(parnrEmpenhoExtra) &
                       "   AND dtAnoEmissaoDoctoExtra = " & pardtAnoEmissaoExtra &
                       "   AND idTipo = " & enuTipoDesconto.DocExtraOrc &
                       "   AND idEmpenho = 1", , glbDatabaseMvtoODBC)
    End Function

End Module
