' Closes the current-account (TCE) balances behind a debit/credit pair of ledger accounts: it
' posts opposing entries through the accounting engine passed in and writes the matching detail
' rows to MovimentoCC_TCE. EncerrarContaContabil first loads the current-account layout (code,
' idAssunto and element columns) of the debit account, the credit account and, when one is given,
' the origin account. It then takes exactly one of four paths: the general balance query, the
' orçamentária exception, the SC calculated-movement path or the MG/PE prefeitura path. The
' engine's Data record is changed (vlMovimento, cdContaContabil, cdContaContabil2) before each
' Executar call. The glfnrSeq* globals keep summary-entry sequence numbers between calls, so while
' one is nonzero the summary for that sign is skipped and detail rows attach to the stored
' sequence.
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class clsContaCorrenteTCE

#Region "Métodos privados"

    ''' <summary>
    ''' Returns True when the closing ran to the end (including when there was nothing to post) and
    ''' False when a query, an engine posting or a detail insert that returns early fails.
    ''' parMensagemErro is only set by the prefeitura path's superávit check. The MSC inserts also
    ''' receive it.
    ''' </summary>
    Private Function EncerrarContaContabil(parClasseEngrenagemContabil As clsEngrenagemContabil, _
                                            parContaContabilOrigem As Integer, _
                                            parDadosOrigem As SULibrary.clsContainer, _
                                            ByRef parMensagemErro As String) As Boolean

        ' objRst01 is reused for each of the three layout lookups and is closed after each one.
        ' objRst02 holds the balance or exception query and is closed again in Finally.
        Dim objRst01 As DAORecordset = Nothing
        Dim objRst02 As DAORecordset = Nothing
        ' idAssunto of each side's current account, copied from the layout lookups. It is passed
        ' on to the SQL builder and to funInsereMvtoCCTCE, and stays 0 when a side has no current
        ' account.
        Dim cdAssuntoContaCorrenteTCEDebito As Integer = 0
        Dim cdAssuntoContaCorrenteTCECredito As Integer = 0
        Dim cdAssuntoContaCorrenteTCEOrigem As Integer = 0
        ' Set when the grouped column list contains dtVencimento; the general path then totals
        ' vlSaldoVencimentos instead of vlSaldo.
        Dim blnPossuiDtVencimento As Boolean = False
        ' Debit side only: becomes True when the debit layout lists a dtVencimento element.
        ' Per-row inserts then pass vlVencimento as the complementary amount instead of 0.
        Dim blnEncerrarContaContabilComplementar As Boolean = False

        Dim strCmdSQL As String = ""
        Dim idHistorico As enumHistoricoPadrao

        Dim contDebito As SULibrary.clsContainer
        Dim contContaCorrente As SULibrary.clsContainer
        Dim contCredito As SULibrary.clsContainer
        Dim ContOrigem As SULibrary.clsContainer

        ' SQL fragments joined into the balance query. strCamposContaContabil and strCampos hold
        ' the grouping keys, strCamposSaldos the SUM expressions, and strCamposSaldosContaCorrente
        ' the current-account element columns. strCamposTCE and strOrdemSaldoContaCorrente carry
        ' the MG empenho CASE expressions. All stay empty unless the general path's preparation
        ' block runs.
        Dim strCamposContaContabil As String = ""
        Dim strCamposSaldosContaCorrente As String = ""
        Dim strCamposSaldos As String = ""
        Dim strCamposTCE As String = ""
        Dim strOrdemSaldoContaCorrente As String = ""
        Dim strCamposContaContabilSaldo As String = ""
        Dim strOrdemAgrupaContaContabil As String = ""
        Dim strCampos As String = ""
        Dim strOrdem As String = ""

        ' Local sequence numbers for the calculated and prefeitura paths. Unlike the glfnrSeq*
        ' globals they are taken fresh from each posting and are never shared with other calls.
        Dim intSeqDebito As Integer
        Dim intSeqCredito As Integer
        Dim intContaContabilDebito As Integer
        Dim intContaContabilCredito As Integer
        Dim cdContaCorrenteTCEDebito As Integer
        Dim cdContaCorrenteTCECredito As Integer
        Dim cdContaCorrenteTCEOrigem As Integer

        Dim vlMovimento As Decimal
        Dim vlVencimento As Decimal

        Dim strNrSequencia As String = ""

        ' Branch selectors. blnEncerrarContaOrcamentaria, blnCalculo and
        ' blnEncerrarContaPrefeitura choose the posting path. The TP flags only add grouping
        ' columns or change the saldo expressions inside the general path.
        Dim blnEncerrarContaOrcamentaria As Boolean
        Dim blnCalculo As Boolean
        Dim blnEncerrarContaPrefeitura As Boolean
        Dim blnEncerrarContaTP28 As Boolean
        Dim blnEncerrarContaTP14 As Boolean
        Dim blnEncerrarContaTP15 As Boolean
        Dim blnEncerrarContaTP29 As Boolean

        Dim dtMovimento As Date

        Dim idBcteFinanceiro As String = ""
        Dim idSuperavitFinanceiro As String = ""

        ' Replaced with a new instance before every detail insert, so no field values carry over
        ' from one inserted row to the next. The exception is the orçamentária path, where the
        ' counterpart row reuses the same instance on purpose.
        Dim _dbEncera_CCTce As New clsContainerDB

        Try

            contContaCorrente = New SULibrary.clsContainer
            contCredito = New SULibrary.clsContainer
            ContOrigem = New SULibrary.clsContainer
            contDebito = New SULibrary.clsContainer

            ' Runs before any funInsereMvtoCCTCE call so the detail rows of this closing start
            ' from a fresh movement container. funGravaMovimentacaoCorrente later persists them on
            ' the general path.
            Call subInicializaContainerMovimentoCCTCE()

            ' Movement date, bank-statement flag and superávit flag are read once from the engine
            ' record before anything changes it. Each detail row of this closing is stamped with
            ' these values.
            dtMovimento = parClasseEngrenagemContabil.Data.FieldByName("dtMovimento").AsDate

            idBcteFinanceiro = parClasseEngrenagemContabil.Data.FieldByName("idBcteFinanceiro").AsString
            idSuperavitFinanceiro = parClasseEngrenagemContabil.Data.FieldByName("idSuperavitFinanceiro").AsString

            'Busca debito
            intContaContabilDebito = parClasseEngrenagemContabil.Data.FieldByName("cdContaContabilDebito").AsInteger

            'Conta corrente tce do lançamento
            cdContaCorrenteTCEDebito = 0

            ' Debit-side layout lookup. The LEFT JOIN to QueryContaContabilCCR is filtered by the
            ' WHERE on c's code and dtAlteracao, so it behaves like an inner join: an account with
            ' no current-account link (or only idtipo 4 links) returns no rows, and
            ' cdContaCorrenteTCEDebito stays 0.
            strCmdSQL = "SELECT * FROM " & glbPrefixoPPA & "PPA.dbo.PPACC_TCE x "

            strCmdSQL = strCmdSQL & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPACC_TCE_Elementos a ON a.cdContaCorrenteTCE = x.cdContaCorrenteTCE AND a.dtAlteracao = x.dtAlteracao "

            strCmdSQL = strCmdSQL & " LEFT JOIN QueryContaContabilCCR c ON c.cdContaContabil = " & intContaContabilDebito
            strCmdSQL = strCmdSQL & " AND c.idtipo <> 4"

            strCmdSQL = strCmdSQL & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPAElementoComum b ON b.idElementoComum = a.idElementoComum "
            ' Only elements of the orçamentária origin type get a PPAElementoComum match. Element
            ' rows of other types still come back, but with no dsCampoElementoComum value.
            strCmdSQL = strCmdSQL & "   AND b.idTipo = " & enuOrigemMovimento.Orcamentaria

            strCmdSQL = strCmdSQL & " WHERE x.cdContaCorrenteTCE = c.cdContaCorrenteTCE"
            strCmdSQL = strCmdSQL & "   AND x.dtAlteracao = c.dtAlteracao"

            ' supCreateRecordset failing ends the closing with False before anything has been
            ' posted.
            If Not supCreateRecordset(strCmdSQL, 0, Nothing, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.dbOpenDynaset, 2, objRst01) Then
                Return False
            End If

            If Not objRst01.EOF Then

                ' The code and idAssunto come from the first row. Every row of the result carries
                ' the same header fields, one row per element.
                cdContaCorrenteTCEDebito = objRst01("cdContaCorrenteTCE").Value
                cdAssuntoContaCorrenteTCEDebito = objRst01("idAssunto").Value

                ' Keeps the whole layout so dtAlteracao can later be stamped on debit-side detail
                ' rows; the loaded values become the version key of those rows.
                contContaCorrente.LoadFromRecordset(objRst01, False)

                blnEncerrarContaContabilComplementar = False
                ' Rewinds so the element scan starts at the first row wherever the load left the
                ' cursor.
                objRst01.MoveFirst()

                ' Walks every element row of the debit layout. Of the date fields tested, only
                ' dtVencimento sets the complementary flag; the others match without changing it.
                Do Until objRst01.EOF
                    If objRst01("dsCampoElementoComum").Value = "dtPublicacaoAto" OrElse
                        objRst01("dsCampoElementoComum").Value = "dtAnulacao" OrElse
                        objRst01("dsCampoElementoComum").Value = "dtVencimento" OrElse
                        objRst01("dsCampoElementoComum").Value = "dtInscricao" OrElse
                        objRst01("dsCampoElementoComum").Value = "dtCancelamento" OrElse
                        objRst01("dsCampoElementoComum").Value = "dtPagamento" OrElse
                        objRst01("dsCampoElementoComum").Value = "dtLiquidacao" Then
                        If objRst01("dsCampoElementoComum").Value = "dtVencimento" Then
                            blnEncerrarContaContabilComplementar = True
                        End If
                    End If

                    objRst01.MoveNext()
                Loop

            End If
            objRst01.Close()

            'Busca credito
            intContaContabilCredito = parClasseEngrenagemContabil.Data.FieldByName("cdContaContabilCredito").AsInteger
            ' Credit-side lookup with the same query shape as the debit side. Its flag is set by
            ' either a dtVencimento or a vlVencimento element.
            cdContaCorrenteTCECredito = 0
            Dim blnEncerrarContaContabilComplementarCredito As Boolean = False

            strCmdSQL = "SELECT * FROM " & glbPrefixoPPA & "PPA.dbo.PPACC_TCE x "

            strCmdSQL = strCmdSQL & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPACC_TCE_Elementos a ON a.cdContaCorrenteTCE = x.cdContaCorrenteTCE and a.dtAlteracao = x.dtAlteracao "

            strCmdSQL = strCmdSQL & " LEFT JOIN QueryContaContabilCCR c ON c.cdContaContabil = " & intContaContabilCredito
            strCmdSQL = strCmdSQL & " AND c.idtipo <> 4"

            strCmdSQL = strCmdSQL & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPAElementoComum b ON b.idElementoComum = a.idElementoComum "
            strCmdSQL = strCmdSQL & "   AND b.idTipo = " & enuOrigemMovimento.Orcamentaria

            strCmdSQL = strCmdSQL & " WHERE x.cdContaCorrenteTCE = c.cdContaCorrenteTCE"
            strCmdSQL = strCmdSQL & "   AND x.dtAlteracao = c.dtAlteracao"

            If Not supCreateRecordset(strCmdSQL, 0, Nothing, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.dbOpenDynaset, 2, objRst01) Then
                Return False
            End If

            If Not objRst01.EOF Then

                cdContaCorrenteTCECredito = objRst01("cdContaCorrenteTCE").Value
                cdAssuntoContaCorrenteTCECredito = objRst01("idAssunto").Value

                ' contCredito provides dtAlteracao for every credit-side detail row, just as
                ' contContaCorrente does for the debit side.
                contCredito.LoadFromRecordset(objRst01, False)

                objRst01.MoveFirst()

                Do Until objRst01.EOF
                    If objRst01("dsCampoElementoComum").Value = "dtVencimento" OrElse
                        objRst01("dsCampoElementoComum").Value = "vlVencimento" Then

                        blnEncerrarContaContabilComplementarCredito = True

                    End If

                    objRst01.MoveNext()
                Loop

            End If
            objRst01.Close()

            'Verificar se no caso é para calcular saldo ou encerrar tudo
            blnCalculo = glbUFPrefeitura = "SC" AndAlso parDadosOrigem.FieldByName("idTipoCalculoValor").AsInteger = enuTipoCalculoEncerramento.enuComCalculoMovimento

            ' Reset before the origin lookups so that, with no origin account
            ' (parContaContabilOrigem <= 0) or no layout found, later tests treat the origin code
            ' as 0.
            cdContaCorrenteTCEOrigem = 0
            If parContaContabilOrigem > 0 Then

                ' For "MG" and "PE" the origin layout must be read before
                ' blnEncerrarContaPrefeitura is worked out, because that flag needs the origin
                ' code to be 0. Other states look up the origin later, and only when the general
                ' or orçamentária path may need it.
                If glbUFPrefeitura = "MG" OrElse glbUFPrefeitura = "PE" Then

                    strCmdSQL = "SELECT * FROM " & glbPrefixoPPA & "PPA.dbo.PPACC_TCE x "

                    strCmdSQL = strCmdSQL & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPACC_TCE_Elementos a on a.cdContaCorrenteTCE = x.cdContaCorrenteTCE and a.dtAlteracao = x.dtAlteracao "

                    strCmdSQL = strCmdSQL & " LEFT JOIN QueryContaContabilCCR c on c.cdContaContabil = " & parContaContabilOrigem
                    strCmdSQL = strCmdSQL & " AND c.idtipo <> 4"

                    strCmdSQL = strCmdSQL & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPAElementoComum b on b.idElementoComum = a.idElementoComum "
                    strCmdSQL = strCmdSQL & "   AND b.idTipo = " & enuOrigemMovimento.Orcamentaria

                    strCmdSQL = strCmdSQL & " WHERE x.cdContaCorrenteTCE = c.cdContaCorrenteTCE"
                    strCmdSQL = strCmdSQL & "   AND x.dtAlteracao = c.dtAlteracao"

                    If Not supCreateRecordset(strCmdSQL, 0, Nothing, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.dbOpenDynaset, 2, objRst01) Then
                        Return False
                    End If

                    If Not objRst01.EOF Then

                        cdContaCorrenteTCEOrigem = objRst01("cdContaCorrenteTCE").Value
                        cdAssuntoContaCorrenteTCEOrigem = objRst01("idAssunto").Value

                        ' ContOrigem holds one row per element of the origin layout. Its
                        ' dsCampoElementoComum values become the grouping columns of the balance
                        ' query.
                        ContOrigem.LoadFromRecordset(objRst01, False)
                    End If
                    objRst01.Close()

                End If

            End If

            ' Worked case: "MG" with no origin layout and a debit or credit current account of
            ' code 2 gives True, as does "PE" with code 1 on either side. Any origin layout found
            ' makes it False.
            blnEncerrarContaPrefeitura = (glbUFPrefeitura = "MG" AndAlso cdContaCorrenteTCEOrigem = 0 AndAlso (cdContaCorrenteTCEDebito = 2 OrElse cdContaCorrenteTCECredito = 2)) OrElse (glbUFPrefeitura = "PE" AndAlso cdContaCorrenteTCEOrigem = 0 AndAlso (cdContaCorrenteTCEDebito = 1 OrElse cdContaCorrenteTCECredito = 1))

            ' Second origin lookup for states other than "MG"/"PE". It is skipped when blnCalculo
            ' or blnEncerrarContaPrefeitura is set, since those paths never group by origin
            ' columns.
            If Not blnCalculo AndAlso Not blnEncerrarContaPrefeitura AndAlso parContaContabilOrigem > 0 AndAlso glbUFPrefeitura <> "MG" AndAlso glbUFPrefeitura <> "PE" Then

                strCmdSQL = "SELECT * FROM " & glbPrefixoPPA & "PPA.dbo.PPACC_TCE x "

                strCmdSQL = strCmdSQL & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPACC_TCE_Elementos a on a.cdContaCorrenteTCE = x.cdContaCorrenteTCE and a.dtAlteracao = x.dtAlteracao "

                strCmdSQL = strCmdSQL & " LEFT JOIN QueryContaContabilCCR c on c.cdContaContabil = " & parContaContabilOrigem
                strCmdSQL = strCmdSQL & " AND c.idtipo <> 4"

                strCmdSQL = strCmdSQL & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPAElementoComum b on b.idElementoComum = a.idElementoComum "
                strCmdSQL = strCmdSQL & "   AND b.idTipo = " & enuOrigemMovimento.Orcamentaria

                strCmdSQL = strCmdSQL & " WHERE x.cdContaCorrenteTCE = c.cdContaCorrenteTCE"
                strCmdSQL = strCmdSQL & "   AND x.dtAlteracao = c.dtAlteracao"

                If Not supCreateRecordset(strCmdSQL, 0, Nothing, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.dbOpenDynaset, 2, objRst01) Then
                    Return False
                End If

                If Not objRst01.EOF Then

                    cdContaCorrenteTCEOrigem = objRst01("cdContaCorrenteTCE").Value
                    cdAssuntoContaCorrenteTCEOrigem = objRst01("idAssunto").Value

                    ContOrigem.LoadFromRecordset(objRst01, False)

                End If

                objRst01.Close()

            End If

            ' The result of Encerra_ExcecaoCC01 for the debit code and both accounts chooses the
            ' orçamentária path below. That path runs even when the general-path conditions would
            ' also hold.
            blnEncerrarContaOrcamentaria = Encerra_ExcecaoCC01(cdContaCorrenteTCEDebito, intContaContabilDebito, intContaContabilCredito)

            ' Each TP flag is tied to one state, a minimum or exact glbExercicio, one origin code
            ' and one debit-or-credit code. Example: "ES", exercise 2020, origin 15 and credit 17
            ' sets only blnEncerrarContaTP15 (TP14 and TP28 need origins 14 and 28).
            blnEncerrarContaTP28 = glbUFPrefeitura = "ES" AndAlso glbExercicio >= 2019 AndAlso cdContaCorrenteTCEOrigem = 28 AndAlso (cdContaCorrenteTCEDebito = 3 OrElse cdContaCorrenteTCECredito = 3)
            blnEncerrarContaTP14 = glbUFPrefeitura = "ES" AndAlso glbExercicio >= 2019 AndAlso cdContaCorrenteTCEOrigem = 14 AndAlso (cdContaCorrenteTCEDebito = 18 OrElse cdContaCorrenteTCECredito = 18)
            blnEncerrarContaTP15 = glbUFPrefeitura = "ES" AndAlso glbExercicio >= 2020 AndAlso cdContaCorrenteTCEOrigem = 15 AndAlso (cdContaCorrenteTCEDebito = 17 OrElse cdContaCorrenteTCECredito = 17)
            blnEncerrarContaTP29 = glbUFPrefeitura = "SP" AndAlso glbExercicio = 2021 AndAlso cdContaCorrenteTCEOrigem = 29 AndAlso (cdContaCorrenteTCEDebito = 14 OrElse cdContaCorrenteTCECredito = 14)

            ' Builds the column lists used by the general path and, through
            ' strCamposSaldosContaCorrente and strCamposSaldos, by the orçamentária query. When
            ' blnCalculo or the prefeitura flag is set, these strings stay empty.
            If Not blnCalculo AndAlso Not blnEncerrarContaPrefeitura Then

                strCamposContaContabil = "a.cdUnidadeGestora, a.cdContaContabil, a.cdContaCorrenteTCE"

                ' In the TP29 variant vlSaldo sums the absolute value of SVE.vlMovimento, so it
                ' can never be negative and per-row processing always takes the positive branch.
                ' vlDebitos sums values >= 0 and vlCreditos sums values <= 0.
                If blnEncerrarContaTP29 Then
                    strCamposSaldos = "coalesce(SUM(case when  SVE.vlMovimento >= 0 THEN SVE.vlMovimento else 0 END),0) as vlDebitos"
                    strCamposSaldos &= ", coalesce(SUM(case when SVE.vlMovimento <= 0 THEN SVE.vlMovimento else 0 END),0) as vlCreditos"
                    strCamposSaldos &= ", coalesce(SUM(case when SVE.vlMovimento <= 0 THEN SVE.vlMovimento * -1 else SVE.vlMovimento END),0) as vlSaldo"
                    strCamposSaldos &= ", coalesce(SUM(case when  SVE.vlMovimento >= 0 THEN SVE.vlMovimento else 0 END),0) as vlDebitosVencimentos"
                    strCamposSaldos &= ", coalesce(SUM(case when SVE.vlMovimento <= 0 THEN SVE.vlMovimento else 0 END),0) as vlCreditosVencimentos"
                    strCamposSaldos &= ", coalesce(SUM(case when SVE.vlMovimento <= 0 THEN SVE.vlMovimento * -1 else SVE.vlMovimento END),0) as vlSaldoVencimentos"
                Else
                    ' Standard sign rule: debits count negative and credits positive in vlSaldo.
                    ' Example: D 100 and C 30 give -100 + 30 = -70, a debit balance. The
                    ' vencimento columns follow the same rule over vlVencimento.
                    strCamposSaldos = "coalesce(SUM(case when a.idTipoValor = " & funSQLAjustaString("D") & " THEN a.vlMovimento else 0 END),0) as vlDebitos"
                    strCamposSaldos = strCamposSaldos & ", coalesce(SUM(case when a.idTipoValor = " & funSQLAjustaString("C") & " THEN a.vlMovimento else 0 END),0) as vlCreditos"
                    strCamposSaldos = strCamposSaldos & ", coalesce(SUM(case when a.idTipoValor = " & funSQLAjustaString("D") & " THEN a.vlMovimento * -1 else a.vlMovimento END),0) as vlSaldo"
                    strCamposSaldos = strCamposSaldos & ", coalesce(SUM(case when a.idTipoValor = " & funSQLAjustaString("D") & " THEN a.vlVencimento else 0 END),0) as vlDebitosVencimentos"
                    strCamposSaldos = strCamposSaldos & ", coalesce(SUM(case when a.idTipoValor = " & funSQLAjustaString("C") & " THEN a.vlVencimento else 0 END),0) as vlCreditosVencimentos"
                    strCamposSaldos = strCamposSaldos & ", coalesce(SUM(case when a.idTipoValor = " & funSQLAjustaString("D") & " THEN a.vlVencimento * -1 else a.vlVencimento END),0) as vlSaldoVencimentos"
                End If

                strCamposSaldosContaCorrente = ""
                ' Turns each origin element into a grouping column, e.g. elements nrEmpenho and
                ' dtVencimento give "a.nrEmpenho, a.dtVencimento". With TP29, dtLiquidacao is left
                ' out because the grouping then uses SVE.dtVencimento instead. An empty ContOrigem
                ' leaves the list empty.
                Do Until ContOrigem.EOF
                    If Not blnEncerrarContaTP29 OrElse ContOrigem.FieldByName("dsCampoElementoComum").AsString <> "dtLiquidacao" Then
                        If VB6Methods.Len6(strCamposSaldosContaCorrente) <> 0 Then
                            strCamposSaldosContaCorrente &= ", "
                        End If
                        strCamposSaldosContaCorrente = strCamposSaldosContaCorrente & "a." & ContOrigem.FieldByName("dsCampoElementoComum").AsString
                    End If
                    ContOrigem.MoveNext()
                Loop

                ' An empenho number is grouped together with its issue year, so balances of equal
                ' numbers from different years stay on separate rows. InStr with Text compare
                ' matches case-insensitively and also inside longer names.
                If InStr(1, strCamposSaldosContaCorrente, "nrEmpenho", CompareMethod.Text) > 0 AndAlso InStr(1, strCamposSaldosContaCorrente, "dtAnoEmissao", CompareMethod.Text) = 0 Then
                    strCamposSaldosContaCorrente &= ", a.dtAnoEmissao"
                End If

                ' "SC" and "ES" also group by idEmpenho whenever nrEmpenho is among the columns.
                If glbUFPrefeitura = "SC" OrElse glbUFPrefeitura = "ES" Then
                    If InStr(1, strCamposSaldosContaCorrente, "nrEmpenho", CompareMethod.Text) > 0 AndAlso InStr(1, strCamposSaldosContaCorrente, "idEmpenho", CompareMethod.Text) = 0 Then
                        strCamposSaldosContaCorrente &= ", a.idEmpenho"
                    End If
                End If

                strCamposContaContabilSaldo = strCamposContaContabil
                strOrdemAgrupaContaContabil = strCamposContaContabilSaldo

                ' For origins 4 or 6 in "ES" with credit code 5, the month of dtMovimento becomes
                ' an extra key in both the select list and the GROUP BY, unless a dtMes element is
                ' already grouped.
                If cdContaCorrenteTCEOrigem = 4 OrElse cdContaCorrenteTCEOrigem = 6 Then
                    If cdContaCorrenteTCECredito = 5 AndAlso glbUFPrefeitura = "ES" AndAlso InStr(1, strCamposSaldosContaCorrente, "dtMes", CompareMethod.Text) = 0 Then
                        strCamposContaContabilSaldo &= ", Month(dtMovimento) as dtMes"
                        strOrdemAgrupaContaContabil &= ", Month(dtMovimento)"
                    End If
                End If

                ' TP28 groups by the source and application columns from alias ci, while TP14/TP15
                ' take them from alias em. The SQL builder is given the flags so it can supply
                ' these joins.
                If blnEncerrarContaTP28 Then
                    strCamposContaContabilSaldo &= ", ci.cdFonteRecurso, ci.cdAplicacao"
                    strOrdemAgrupaContaContabil &= ", ci.cdFonteRecurso, ci.cdAplicacao"
                End If

                If blnEncerrarContaTP14 OrElse blnEncerrarContaTP15 Then
                    strCamposContaContabilSaldo &= ", em.cdFonteRecurso, em.cdAplicacao"
                    strOrdemAgrupaContaContabil &= ", em.cdFonteRecurso, em.cdAplicacao"
                End If

                ' Detected after the element list is complete, so a dtVencimento element from the
                ' origin layout switches the totals to the vencimento columns.
                blnPossuiDtVencimento = False
                If InStr(1, strCamposSaldosContaCorrente, "dtVencimento", CompareMethod.Text) > 0 Then
                    blnPossuiDtVencimento = True
                End If

                ' These combinations group by the empenho columns of alias m. The leading ", " is
                ' removed below when nothing came before it.
                If (glbUFPrefeitura = "PE" AndAlso cdContaCorrenteTCEOrigem = 2 AndAlso cdContaCorrenteTCEDebito = 5) OrElse
                    (glbUFPrefeitura = "MG" AndAlso cdContaCorrenteTCEOrigem = 3 AndAlso cdContaCorrenteTCEDebito = 3 AndAlso glbExercicio >= 2020) OrElse
                    (glbUFPrefeitura = "MG" AndAlso cdContaCorrenteTCEOrigem = 18 AndAlso cdContaCorrenteTCEDebito = 18 AndAlso glbExercicio >= 2021) Then
                    strCamposSaldosContaCorrente &= ", m.nrEmpenho"
                    strCamposSaldosContaCorrente &= ", m.dtAnoEmissao"
                    strCamposSaldosContaCorrente &= ", m.idEmpenho"
                ElseIf (glbUFPrefeitura = "MG" AndAlso cdContaCorrenteTCEOrigem = 3 AndAlso cdContaCorrenteTCEDebito = 12) OrElse
                    (glbUFPrefeitura = "MG" AndAlso cdContaCorrenteTCEOrigem = 18 AndAlso cdContaCorrenteTCEDebito = 12 AndAlso glbExercicio >= 2021) Then
                    ' For "MG" origins 3 or 18 with debit code 12, each empenho column prefers m
                    ' when m.dtAnoEmissao > 0 and falls back to a. The same CASE list is used for
                    ' ordering.
                    strCamposTCE &= "  CASE WHEN m.dtAnoEmissao > 0 THEN m.nrEmpenho ELSE a.nrEmpenho END nrEmpenho"
                    strCamposTCE &= ", CASE WHEN m.dtAnoEmissao > 0 THEN m.dtAnoEmissao ELSE a.dtAnoEmissao END dtAnoEmissao"
                    strCamposTCE &= ", CASE WHEN m.dtAnoEmissao > 0 THEN m.idEmpenho ELSE a.idEmpenho END idEmpenho"
                    strOrdemSaldoContaCorrente &= "  CASE WHEN m.dtAnoEmissao > 0 THEN m.nrEmpenho ELSE a.nrEmpenho END"
                    strOrdemSaldoContaCorrente &= ", CASE WHEN m.dtAnoEmissao > 0 THEN m.dtAnoEmissao ELSE a.dtAnoEmissao END"
                    strOrdemSaldoContaCorrente &= ", CASE WHEN m.dtAnoEmissao > 0 THEN m.idEmpenho ELSE a.idEmpenho END"
                End If

                ' When either side's MSC current account is 107, movement function and subfunction
                ' columns are added, except for "RO" in 2021 with origin 7. "SC" with origin 14
                ' adds the empenho columns, and ContaCorrenteTCE_ComMovto_MDEASPS decides on the
                ' MDE/ASPS column.
                If parClasseEngrenagemContabil.Data.FieldByName("cdContaCorrenteDebitoMSC").AsInteger = 107 OrElse parClasseEngrenagemContabil.Data.FieldByName("cdContaCorrenteCreditoMSC").AsInteger = 107 Then
                    If glbExercicio <> 2021 OrElse glbUFPrefeitura <> "RO" OrElse cdContaCorrenteTCEOrigem <> 7 Then
                        strCamposSaldosContaCorrente &= ", MOV.cdFuncaoMovto, MOV.cdSubFuncaoMovto "
                    End If
                    If glbUFPrefeitura = "SC" AndAlso cdContaCorrenteTCEOrigem = 14 Then
                        strCamposSaldosContaCorrente &= ", MOV.dtAnoEmissao, MOV.nrEmpenho "
                    End If
                    If ContaCorrenteTCE_ComMovto_MDEASPS(glbUFPrefeitura, cdContaCorrenteTCEOrigem) Then
                        strCamposSaldosContaCorrente &= ", MOV.CD_DESPESA_MDE_ASPS "
                    End If
                End If

                ' Example: an empty element list followed by ", MOV.cdFuncaoMovto, ..." becomes "
                ' MOV.cdFuncaoMovto, ..." after the first character is dropped, so the SELECT has
                ' no stray comma.
                If strCamposSaldosContaCorrente.StartsWith(",") Then
                    strCamposSaldosContaCorrente = strCamposSaldosContaCorrente.Substring(1)
                End If

                strCampos = strCamposContaContabil
                strOrdem = strCamposContaContabil

                ' TP29 groups by SVE.dtVencimento. AtualizaSequenciaLiquidacaoCC29 runs first for
                ' this unit and origin account, and if it fails nothing is posted.
                If blnEncerrarContaTP29 Then
                    strCampos &= ", SVE.dtVencimento"
                    strOrdem &= ", SVE.dtVencimento"
                    If Not AtualizaSequenciaLiquidacaoCC29(parClasseEngrenagemContabil.Data.FieldByName("cdUnidadeGestora").AsInteger, parContaContabilOrigem) Then
                        Return False
                    End If
                End If

            End If

            Dim vlTotalSaldoNegativo As Decimal
            Dim vlTotalSaldoPositivo As Decimal
            Dim intConverterFonteRecursoEncerramento As Integer
            Dim contDespesa As New SULibrary.clsContainer
            Dim strNivelContaDebito As String = ""

            ' General path: group the origin account's current-account movements by the columns
            ' built above, then move each nonzero group balance to the debit and credit current
            ' accounts.
            If Not blnEncerrarContaOrcamentaria AndAlso Not blnCalculo AndAlso Not blnEncerrarContaPrefeitura Then

                strCmdSQL = FunObterSQLApuracaoSaldosContaCorrente(strCamposContaContabil, strCamposContaContabilSaldo, strCamposSaldosContaCorrente, strCamposTCE, strCampos, strCamposSaldos, strOrdemAgrupaContaContabil, strOrdem, strOrdemSaldoContaCorrente, _
                                                                   cdContaCorrenteTCEOrigem, cdContaCorrenteTCEDebito, blnEncerrarContaTP28, blnEncerrarContaTP14, blnEncerrarContaTP15, blnEncerrarContaTP29, parContaContabilOrigem, _
                                                                   parClasseEngrenagemContabil.Data.FieldByName("cdUnidadeGestora").AsInteger, _
                                                                   parClasseEngrenagemContabil.Data.FieldByName("cdContaCorrenteDebitoMSC").AsInteger, _
                                                                   parClasseEngrenagemContabil.Data.FieldByName("cdContaCorrenteCreditoMSC").AsInteger, _
                                                                   cdAssuntoContaCorrenteTCEOrigem, cdAssuntoContaCorrenteTCEDebito, cdAssuntoContaCorrenteTCECredito, blnPossuiDtVencimento)

                ' A failed query is passed to sugRepassaMensagemExcecaoBD instead of returning
                ' False from here.
                If Not supConsultaSQL(strCmdSQL, 128, glbDatabaseMvtoODBC, objRst02) Then
                    TratamentoExcecoes.sugRepassaMensagemExcecaoBD()
                End If

                ' No rows means there is nothing to close. Only the recordset close and
                ' funGravaMovimentacaoCorrente still run.
                If Not objRst02.EOF Then

                    contDebito.LoadFromRecordset(objRst02, False)

                    If blnPossuiDtVencimento Then

                        ' Negative and positive balances are totalled apart because each sign gets
                        ' its own summary posting. Example: rows -70, 40 and -10 give a negative
                        ' total of 80 and a positive total of 40.
                        vlTotalSaldoNegativo = VB6Methods.Abs6(contDebito.SumWhere("vlSaldoVencimentos", "vlSaldoVencimentos < 0"))
                        vlTotalSaldoPositivo = contDebito.SumWhere("vlSaldoVencimentos", "vlSaldoVencimentos > 0")

                    Else

                        vlTotalSaldoNegativo = VB6Methods.Abs6(contDebito.SumWhere("vlSaldo", "vlSaldo < 0"))
                        vlTotalSaldoPositivo = contDebito.SumWhere("vlSaldo", "vlSaldo > 0")

                    End If

                    ' Debit balances (negative saldo) are posted once with the credit account as
                    ' cdContaContabil and the debit account as cdContaContabil2. A nonzero
                    ' glfnrSeqSaldoDebitoDebito means an earlier call already posted it, so this
                    ' call only adds detail rows.
                    If vlTotalSaldoNegativo > 0 AndAlso glfnrSeqSaldoDebitoDebito = 0 Then
                        strNrSequencia = ""

                        parClasseEngrenagemContabil.Data.FieldByName("vlMovimento").Value = vlTotalSaldoNegativo

                        'Conta contábil de origem
                        parClasseEngrenagemContabil.Data.FieldByName("cdContaContabil").Value = intContaContabilCredito

                        'Conta contábil de Origem do Saldo
                        parClasseEngrenagemContabil.Data.FieldByName("cdContaContabil2").Value = intContaContabilDebito

                        ' Executar fills strNrSequencia with comma-separated sequence numbers. The
                        ' first and second entries are kept in the ...Debito and ...Credito
                        ' globals, e.g. "57,58" gives 57 and 58, and the per-row detail inserts
                        ' link to them.
                        If Not parClasseEngrenagemContabil.Executar(, , False, strNrSequencia, Nothing) Then
                            Return False
                        End If

                        glfnrSeqSaldoDebitoDebito = VB6Methods.Split6(strNrSequencia, ",", -1, CompareMethod.Binary)(0)
                        glfnrSeqSaldoDebitoCredito = VB6Methods.Split6(strNrSequencia, ",", -1, CompareMethod.Binary)(1)
                    End If

                    ' Credit balances (positive saldo) are posted with the accounts the other way
                    ' round: the debit account as cdContaContabil and the credit account as
                    ' cdContaContabil2. This posting has its own pair of sequence globals.
                    If vlTotalSaldoPositivo > 0 AndAlso glfnrSeqSaldoCreditoDebito = 0 Then
                        strNrSequencia = ""
                        'Coloca o valor do parâmetro no campo valor
                        parClasseEngrenagemContabil.Data.FieldByName("vlMovimento").Value = vlTotalSaldoPositivo
                        'conta contábil de origem
                        parClasseEngrenagemContabil.Data.FieldByName("cdContaContabil").Value = intContaContabilDebito
                        'conta contábil de contrapartida
                        parClasseEngrenagemContabil.Data.FieldByName("cdContaContabil2").Value = intContaContabilCredito

                        If Not parClasseEngrenagemContabil.Executar(, , False, strNrSequencia, Nothing) Then
                            Return False
                        End If

                        glfnrSeqSaldoCreditoDebito = VB6Methods.Split6(strNrSequencia, ",", -1, CompareMethod.Binary)(0)
                        glfnrSeqSaldoCreditoCredito = VB6Methods.Split6(strNrSequencia, ",", -1, CompareMethod.Binary)(1)
                    End If

                    ' Second pass over the grouped rows. The totals above were taken from the
                    ' container, and the detail inserts read the recordset row by row.
                    objRst02.MoveFirst()

                    Do Until objRst02.EOF

                        ' When a vencimento balance exists, it is the amount used for the detail
                        ' row; otherwise the movement balance is used. Both are taken as absolute
                        ' values because the sign already chose the branch.
                        vlMovimento = VB6Methods.Abs6(objRst02("vlSaldo").Value)
                        vlVencimento = VB6Methods.Abs6(objRst02("vlSaldoVencimentos").Value)

                        ' Negative saldo: the debit account's row uses history 465 with the
                        ' summary's second sequence, and the credit account's row uses 464 with
                        ' the first. A side whose current-account code is 0 gets no row.
                        If objRst02("vlSaldo").Value < 0 Then

                            If cdContaCorrenteTCEDebito <> 0 Then

                                idHistorico = enumHistoricoPadrao.cdTipoMovimento465
                                ' funInsereMvtoCCTCE takes the grouping columns from the current
                                ' recordset row. The complementary value is vlVencimento only when
                                ' that side's layout has vencimento elements, and 0 otherwise.
                                If Not funInsereMvtoCCTCE(objRst02, _
                                                          glfnrSeqSaldoDebitoCredito, _
                                                          intContaContabilDebito, _
                                                          idHistorico, _
                                                          dtMovimento, _
                                                          If(vlVencimento <> 0, vlVencimento, vlMovimento), _
                                                          If(blnEncerrarContaContabilComplementar = False, 0, vlVencimento), _
                                                          contContaCorrente.FieldByName("dtAlteracao").AsDate, idBcteFinanceiro, _
                                                          cdContaCorrenteTCEOrigem, cdContaCorrenteTCEDebito, cdAssuntoContaCorrenteTCEOrigem, cdAssuntoContaCorrenteTCEDebito, idSuperavitFinanceiro, False) Then
                                    ' An insert failure is reported through
                                    ' sugRepassaMensagemExcecao, not by returning False here.
                                    TratamentoExcecoes.sugRepassaMensagemExcecao(String.Format("Não foi possível inserir o detalhamento da CC para a conta: {0}", intContaContabilDebito))
                                End If

                            End If

                            If cdContaCorrenteTCECredito <> 0 Then

                                idHistorico = enumHistoricoPadrao.cdTipoMovimento464
                                If Not funInsereMvtoCCTCE(objRst02, _
                                                          glfnrSeqSaldoDebitoDebito, _
                                                          intContaContabilCredito, _
                                                          idHistorico, _
                                                          dtMovimento, _
                                                          If(vlVencimento <> 0, vlVencimento, vlMovimento), _
                                                          If(blnEncerrarContaContabilComplementarCredito = False, 0, vlVencimento), _
                                                          contCredito.FieldByName("dtAlteracao").AsDate, idBcteFinanceiro, _
                                                          cdContaCorrenteTCEOrigem, cdContaCorrenteTCECredito, cdAssuntoContaCorrenteTCEOrigem, cdAssuntoContaCorrenteTCECredito, idSuperavitFinanceiro, False) Then
                                    TratamentoExcecoes.sugRepassaMensagemExcecao(String.Format("Não foi possível inserir o detalhamento da CC para a contrapartida: {0}", intContaContabilCredito))
                                End If

                            End If

                        Else

                            ' Positive saldo mirrors the negative case: the credit account gets
                            ' 465 with the positive summary's second sequence, and the debit
                            ' account gets 464 with its first.
                            If cdContaCorrenteTCECredito <> 0 Then

                                idHistorico = enumHistoricoPadrao.cdTipoMovimento465
                                If Not funInsereMvtoCCTCE(objRst02, _
                                                          glfnrSeqSaldoCreditoCredito, _
                                                          intContaContabilCredito, _
                                                          idHistorico, _
                                                          dtMovimento, _
                                                          If(vlVencimento <> 0, vlVencimento, vlMovimento), _
                                                          If(blnEncerrarContaContabilComplementarCredito = False, 0, vlVencimento), _
                                                          contCredito.FieldByName("dtAlteracao").AsDate, idBcteFinanceiro, _
                                                          cdContaCorrenteTCEOrigem, cdContaCorrenteTCECredito, cdAssuntoContaCorrenteTCEOrigem, cdAssuntoContaCorrenteTCECredito, idSuperavitFinanceiro, False) Then
                                    TratamentoExcecoes.sugRepassaMensagemExcecao(String.Format("Não foi possível inserir o detalhamento da CC para a contrapartida: {0}", intContaContabilCredito))
                                End If

                            End If

                            If cdContaCorrenteTCEDebito <> 0 Then

                                idHistorico = enumHistoricoPadrao.cdTipoMovimento464
                                If Not funInsereMvtoCCTCE(objRst02, _
                                                          glfnrSeqSaldoCreditoDebito, _
                                                          intContaContabilDebito, _
                                                          idHistorico, _
                                                          dtMovimento, _
                                                          If(vlVencimento <> 0, vlVencimento, vlMovimento), _
                                                          If(blnEncerrarContaContabilComplementar = False, 0, vlVencimento), _
                                                          contContaCorrente.FieldByName("dtAlteracao").AsDate, idBcteFinanceiro, _
                                                          cdContaCorrenteTCEOrigem, cdContaCorrenteTCEDebito, cdAssuntoContaCorrenteTCEOrigem, cdAssuntoContaCorrenteTCEDebito, idSuperavitFinanceiro, False) Then
                                    TratamentoExcecoes.sugRepassaMensagemExcecao(String.Format("Não foi possível inserir o detalhamento da CC para a conta: {0}", intContaContabilDebito))
                                End If

                            End If

                        End If

                        objRst02.MoveNext()
                    Loop

                End If

                objRst02.Close()

                ' Runs after every funInsereMvtoCCTCE call of this path. A False result fails the
                ' whole closing even though the engine postings above have already run.
                If Not funGravaMovimentacaoCorrente() Then
                    Return False
                End If

            ElseIf blnEncerrarContaOrcamentaria Then

                ' Orçamentária exception: the debit account's movements are grouped by the same
                ' element columns and filtered to sources 1 to 9. Groups whose saldo is zero are
                ' dropped by the outer WHERE.
                strCmdSQL = "Select A.* FROM ("

                strCmdSQL = strCmdSQL & " Select " & strCamposContaContabil & ", " & strCamposSaldosContaCorrente & ", " & strCamposSaldos
                strCmdSQL = strCmdSQL & "   FROM MovimentoCC_TCE a "
                strCmdSQL = strCmdSQL & "   JOIN QueryContaContabilCCR c On c.cdContaContabil = a.cdContaContabil "
                strCmdSQL = strCmdSQL & "        And c.cdContaCorrenteTCE = a.cdContaCorrenteTCE And c.idtipo <> 4"
                strCmdSQL = strCmdSQL & "     LEFT JOIN UnidadeGestora g On g.cdUnidadeGestora = a.cdUnidadeGestora "
                strCmdSQL = strCmdSQL & "  WHERE 1=1 "
                strCmdSQL = strCmdSQL & "    And a.cdContaContabil = " & intContaContabilDebito
                strCmdSQL = strCmdSQL & "    And a.cdUnidadeGestora = " & funSQLAjustaNumerico(parClasseEngrenagemContabil.Data.FieldByName("cdUnidadeGestora").AsInteger)
                strCmdSQL = strCmdSQL & "    And a.cdFonteRecurso In (1,2,3,4,5,6,7,8,9)"
                strCmdSQL = strCmdSQL & " GROUP BY " & strCamposContaContabil & ", " & strCamposSaldosContaCorrente
                strCmdSQL = strCmdSQL & ") a "

                ' The inner join keeps only groups whose cdAplicacao exists in PPACodigoAplicacao.
                ' This requires cdAplicacao to be one of the grouped columns.
                strCmdSQL = strCmdSQL & String.Format(" JOIN {0}PPA.dbo.PPACodigoAplicacao b On b.idCodigoAplicacao = a.cdAplicacao ", glbPrefixoPPA)

                strCmdSQL = strCmdSQL & " WHERE a.vlSaldo <> 0 "

                If Not supCreateRecordset(strCmdSQL, 0, Nothing, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.dbOpenDynaset, 2, objRst02) Then
                    Return False
                End If

                If Not objRst02.EOF Then

                    contDebito.LoadFromRecordset(objRst02, False)

                    vlTotalSaldoNegativo = VB6Methods.Abs6(contDebito.SumWhere("vlSaldo", "vlSaldo < 0"))
                    vlTotalSaldoPositivo = contDebito.SumWhere("vlSaldo", "vlSaldo > 0")

                    ' Both cdContaContabil and cdContaContabil2 take the debit account, so each
                    ' summary entry moves the balance within that one account. The same sequence
                    ' globals and guards as the general path apply.
                    If vlTotalSaldoNegativo > 0 And glfnrSeqSaldoDebitoDebito = 0 Then
                        strNrSequencia = ""
                        parClasseEngrenagemContabil.Data.FieldByName("vlMovimento").Value = vlTotalSaldoNegativo
                        parClasseEngrenagemContabil.Data.FieldByName("cdContaContabil").Value = intContaContabilDebito
                        parClasseEngrenagemContabil.Data.FieldByName("cdContaContabil2").Value = intContaContabilDebito
                        If Not parClasseEngrenagemContabil.Executar(, , False, strNrSequencia, Nothing) Then
                            Return False
                        End If
                        glfnrSeqSaldoDebitoDebito = VB6Methods.Split6(strNrSequencia, ",", -1, CompareMethod.Binary)(0)
                        glfnrSeqSaldoDebitoCredito = VB6Methods.Split6(strNrSequencia, ",", -1, CompareMethod.Binary)(1)
                    End If

                    If vlTotalSaldoPositivo > 0 And glfnrSeqSaldoCreditoDebito = 0 Then
                        strNrSequencia = ""
                        parClasseEngrenagemContabil.Data.FieldByName("vlMovimento").Value = vlTotalSaldoPositivo
                        parClasseEngrenagemContabil.Data.FieldByName("cdContaContabil").Value = intContaContabilDebito
                        parClasseEngrenagemContabil.Data.FieldByName("cdContaContabil2").Value = intContaContabilDebito
                        If Not parClasseEngrenagemContabil.Executar(, , False, strNrSequencia, Nothing) Then
                            Return False
                        End If
                        glfnrSeqSaldoCreditoDebito = VB6Methods.Split6(strNrSequencia, ",", -1, CompareMethod.Binary)(0)
                        glfnrSeqSaldoCreditoCredito = VB6Methods.Split6(strNrSequencia, ",", -1, CompareMethod.Binary)(1)
                    End If

                    objRst02.MoveFirst()

                    Do Until objRst02.EOF

                        vlMovimento = VB6Methods.Abs6(objRst02("vlSaldo").Value)
                        vlVencimento = VB6Methods.Abs6(objRst02("vlSaldoVencimentos").Value)

                        ' A new container for each row. Its first insert records the row's own
                        ' balance, with its unconverted source, against the debit account.
                        _dbEncera_CCTce = Nothing
                        VB6SpecialMethods.AutoNew6(Of clsContainerDB)(_dbEncera_CCTce)

                        With _dbEncera_CCTce
                            .Inicializar("MovimentoCC_TCE", enuBancoFinanceira.enuBancoMvto, enuParametros.Com_Controle_Rastreamento + enuParametros.Sem_VB_User)
                            .CamposChave = "nrSequenciaCC_TCE"
                            .GeraId = False

                            ' The grouped row is copied in first. The fields set after it override
                            ' the key, sequence, side, history and amounts, while the remaining
                            ' grouping columns keep the row's values.
                            .Data.LoadRecordFromRecordset(objRst02)

                            .Data.FieldByName("nrSequenciaCC_TCE").AsInteger = funProximaNumeracaoMovimentoCCTCE()
                            ' The sign chooses the side. Example: saldo -70 gives idTipoValor "C",
                            ' history 465 and the negative summary's second sequence, while saldo
                            ' 40 gives "D", 464 and the positive summary's first sequence.
                            .Data.FieldByName("nrSequencia").AsInteger = If(objRst02("vlSaldo").Value < 0, glfnrSeqSaldoDebitoCredito, glfnrSeqSaldoCreditoDebito)
                            .Data.FieldByName("idTipoValor").AsString = If(objRst02("vlSaldo").Value < 0, "C", "D")
                            .Data.FieldByName("cdContaContabil").AsString = intContaContabilDebito
                            .Data.FieldByName("cdTipoMovimento").AsInteger = If(objRst02("vlSaldo").Value < 0, enumHistoricoPadrao.cdTipoMovimento465, enumHistoricoPadrao.cdTipoMovimento464)

                            .Data.FieldByName("dtMovimento").Value = parClasseEngrenagemContabil.Data.FieldByName("dtMovimento").AsDate

                            .Data.FieldByName("vlMovimento").Value = vlMovimento
                            .Data.FieldByName("vlVencimento").Value = vlVencimento

                            ' The first row keeps the source exactly as grouped. Only the
                            ' counterpart below goes through FunConverterFonteRecursoEncerramento.
                            intConverterFonteRecursoEncerramento = objRst02("cdFonteRecurso").Value
                            .Data.FieldByName("cdFonteRecurso").Value = intConverterFonteRecursoEncerramento
                            .Data.FieldByName("idStatus").Value = enuMovimentoCCTCEStatus.Aberto
                            .Data.FieldByName("dsStatus").Value = ""
                            .Data.FieldByName("cdUsuario").Value = glbCdUsuario
                            .Data.FieldByName("dtAtual").Value = fugRetornaDataCorrente()
                            .Data.FieldByName("dtAlteracao").Value = contContaCorrente.FieldByName("dtAlteracao").AsDate
                            .Data.FieldByName("idBcteFinanceiro").Value = parClasseEngrenagemContabil.Data.FieldByName("idBcteFinanceiro").AsString

                            If Not .Executar() Then
                                TratamentoExcecoes.sugRepassaMensagemExcecao(String.Format("Não foi possível inserir o detalhamento da CC para a conta: {0}", intContaContabilDebito))
                            End If

                        End With

                        'Grava na Contrapartida
                        With _dbEncera_CCTce

                            ' The counterpart reuses the same container, so every field copied
                            ' from the row stays. Only the key, sequence, side, history and
                            ' converted source change, and a new nrSequenciaCC_TCE lets it insert
                            ' as a second record.
                            intConverterFonteRecursoEncerramento = FunConverterFonteRecursoEncerramento(objRst02("cdContaCorrenteTCE").Value, objRst02("cdFonteRecurso").Value)

                            .Data.FieldByName("nrSequenciaCC_TCE").AsInteger = funProximaNumeracaoMovimentoCCTCE()
                            ' The sides are the reverse of the first insert. Example: saldo -70
                            ' gives "D", history 464 and the negative summary's first sequence, so
                            ' the two rows balance each other.
                            .Data.FieldByName("nrSequencia").AsInteger = If(objRst02("vlSaldo").Value < 0, glfnrSeqSaldoDebitoDebito, glfnrSeqSaldoCreditoCredito)
                            .Data.FieldByName("idTipoValor").AsString = If(objRst02("vlSaldo").Value < 0, "D", "C")
                            .Data.FieldByName("cdContaContabil").AsString = intContaContabilDebito
                            .Data.FieldByName("cdTipoMovimento").AsInteger = If(objRst02("vlSaldo").Value < 0, enumHistoricoPadrao.cdTipoMovimento464, enumHistoricoPadrao.cdTipoMovimento465)

                            .Data.FieldByName("dtMovimento").Value = parClasseEngrenagemContabil.Data.FieldByName("dtMovimento").AsDate

                            .Data.FieldByName("vlMovimento").Value = vlMovimento
                            .Data.FieldByName("vlVencimento").Value = vlVencimento

                            .Data.FieldByName("cdFonteRecurso").Value = intConverterFonteRecursoEncerramento
                            .Data.FieldByName("idStatus").Value = enuMovimentoCCTCEStatus.Aberto
                            .Data.FieldByName("dsStatus").Value = ""
                            .Data.FieldByName("cdUsuario").Value = glbCdUsuario
                            .Data.FieldByName("dtAtual").Value = fugRetornaDataCorrente()
                            .Data.FieldByName("dtAlteracao").Value = contContaCorrente.FieldByName("dtAlteracao").AsDate
                            .Data.FieldByName("idBcteFinanceiro").Value = parClasseEngrenagemContabil.Data.FieldByName("idBcteFinanceiro").AsString

                            If Not .Executar() Then
                                TratamentoExcecoes.sugRepassaMensagemExcecao(String.Format("Não foi possível inserir o detalhamento da CC para a contrapartida: {0}", intContaContabilDebito))
                            End If

                        End With

                        objRst02.MoveNext()
                    Loop

                    'Tratamento para efetuar o encerramento para o MSC
                    If CacheCadastrosMSC.UtilizaControleContaCorrenteMSC Then

                        ' The recordset is rewound because the TCE loop left it at EOF.
                        objRst02.MoveFirst()
                        Do Until objRst02.EOF

                            vlMovimento = VB6Methods.Abs6(objRst02("vlSaldo").Value)
                            vlVencimento = VB6Methods.Abs6(objRst02("vlSaldoVencimentos").Value)

                            If Not FunInserirContaCorrenteMSC(objRst02, _
                                                              intContaContabilDebito, _
                                                              parClasseEngrenagemContabil.Data.FieldByName("cdContaCorrenteDebitoMSC").AsInteger, _
                                                              If(objRst02("vlSaldo").Value < 0, glfnrSeqSaldoDebitoCredito, glfnrSeqSaldoCreditoDebito), _
                                                              If(objRst02("vlSaldo").Value < 0, enumHistoricoPadrao.cdTipoMovimento465, enumHistoricoPadrao.cdTipoMovimento464), _
                                                              parClasseEngrenagemContabil.Data.FieldByName("dtMovimento").AsDate, _
                                                              objRst02("cdFonteRecurso").Value, _
                                                              objRst02("cdAplicacao").Value, _
                                                              vlMovimento, _
                                                              vlVencimento, _
                                                              contContaCorrente.FieldByName("dtAlteracao").AsDate, parClasseEngrenagemContabil.Data.FieldByName("idBcteFinanceiro").AsString, _
                                                              parMensagemErro) Then
                                TratamentoExcecoes.sugRepassaMensagemExcecao(String.Format("Não foi possível inserir o detalhamento da CC para a conta: {0}", intContaContabilDebito))
                            End If

                            intConverterFonteRecursoEncerramento = FunConverterFonteRecursoEncerramento(objRst02("cdContaCorrenteTCE").Value, objRst02("cdFonteRecurso").Value)

                            If Not FunInserirContaCorrenteMSC(objRst02, _
                                                              intContaContabilDebito, _
                                                              parClasseEngrenagemContabil.Data.FieldByName("cdContaCorrenteDebitoMSC").AsInteger, _
                                                              If(objRst02("vlSaldo").Value < 0, glfnrSeqSaldoDebitoDebito, glfnrSeqSaldoCreditoCredito), _
                                                              If(objRst02("vlSaldo").Value < 0, enumHistoricoPadrao.cdTipoMovimento464, enumHistoricoPadrao.cdTipoMovimento465), _
                                                              parClasseEngrenagemContabil.Data.FieldByName("dtMovimento").AsDate, _
                                                              intConverterFonteRecursoEncerramento, _
                                                              objRst02("cdAplicacao").Value, _
                                                              vlMovimento, _
                                                              vlVencimento, _
                                                              contContaCorrente.FieldByName("dtAlteracao").AsDate, parClasseEngrenagemContabil.Data.FieldByName("idBcteFinanceiro").AsString, _
                                                              parMensagemErro) Then
                                TratamentoExcecoes.sugRepassaMensagemExcecao(String.Format("Não foi possível inserir o detalhamento da CC para a contrapartida: {0}", intContaContabilDebito))
                            End If

                            objRst02.MoveNext()
                        Loop
                    End If

                End If

                objRst02.Close()

            ElseIf blnCalculo Then

                ' Mid from position 3 drops the first two characters of the debit level, e.g.
                ' "XY123" becomes "123". funRetornaNivelContabilSemNiveisZerados then trims that
                ' level, and the result is used as a LIKE prefix on natureza de despesa.
                strNivelContaDebito = Mid(parDadosOrigem.FieldByName("cdNivelContaDebito").AsString, 3, VB6Methods.Len6(parDadosOrigem.FieldByName("cdNivelContaDebito").AsString))
                strNivelContaDebito = funRetornaNivelContabilSemNiveisZerados(strNivelContaDebito)

                ' Sums vlAPagarNaoProcessado for each empenho, organ, unit and natureza of this
                ' management unit, keeping only positive sums. The CASE join matches a secondary
                ' expense to its principal, and a plain expense to rows whose principal is -1.
                strCmdSQL = "          Select dtanoemissao,idempenho,nrempenho,cdorgao,cdunidadeorcamentaria,cdnaturezadespesa,coalesce(sum(DespesaALiquidar),0) DespesaALiquidar"
                strCmdSQL &= " From( "
                strCmdSQL &= "     Select dsd.dtanoemissao,dsd.idempenho,dsd.nrempenho,dsd.cdorgao,dsd.cdUnidade As cdunidadeorcamentaria,Replace(a.cdNaturezaDespesa,'.','') cdNaturezaDespesa,Sum(vlAPagarNaoProcessado) DespesaALiquidar"
                strCmdSQL &= "     FROM   dataview_saldo_despesa dsd,dataview_despesa_despesasecundaria a"
                strCmdSQL &= "     WHERE  a.cddespesa = CASE"
                strCmdSQL &= "                          WHEN dsd.cddespesasecundaria > 0 THEN dsd.cddespesasecundaria"
                strCmdSQL &= "                          Else dsd.cdDespesa"
                strCmdSQL &= "                          End"
                strCmdSQL &= "        AND a.cddespesaprincipal = CASE"
                strCmdSQL &= "                                   WHEN dsd.cddespesasecundaria > 0 THEN dsd.cddespesa"
                strCmdSQL &= "                                   ELSE -1"
                strCmdSQL &= "                                   End"
                strCmdSQL = strCmdSQL & "     AND dsd.cdunidadegestora = " & funSQLAjustaNumerico(parClasseEngrenagemContabil.Data.FieldByName("cdUnidadeGestora").AsInteger)
                strCmdSQL &= "     AND a.cdUnidadeGestora = dsd.cdUnidadeGestora"
                strCmdSQL &= "     GROUP BY dsd.dtanoemissao,dsd.idempenho,dsd.nrempenho,dsd.cdorgao,dsd.cdunidade,Replace (a.cdnaturezadespesa, '.', '')"
                strCmdSQL &= "     Having Sum(vlAPagarNaoProcessado) > 0 ) tab"
                strCmdSQL = strCmdSQL & " WHERE cdNaturezaDespesa LIKE " & funSQLAjustaString(strNivelContaDebito & "%")
                strCmdSQL &= " GROUP BY dtanoemissao,idempenho,nrempenho,cdorgao,cdunidadeorcamentaria,cdNaturezaDespesa "

                ' The whole result is loaded into contDespesa. Its DespesaALiquidar total is
                ' posted once, and each row then becomes one detail pair.
                CarregaSQL_Mvto(strCmdSQL, contDespesa, False)

                If contDespesa.Count > 0 Then

                    vlMovimento = contDespesa.FieldByName("DespesaALiquidar").Sum

                    ' Nothing is posted when the total is not positive. The HAVING clause already
                    ' drops groups whose sum is not positive.
                    If vlMovimento > 0 Then

                        strNrSequencia = ""
                        parClasseEngrenagemContabil.Data.FieldByName("vlMovimento").Value = vlMovimento
                        parClasseEngrenagemContabil.Data.FieldByName("cdContaContabil").Value = intContaContabilDebito
                        parClasseEngrenagemContabil.Data.FieldByName("cdContaContabil2").Value = intContaContabilCredito
                        ' The debit account goes in cdContaContabil and the credit account in
                        ' cdContaContabil2. The two sequence numbers returned stay local to this
                        ' call.
                        If Not parClasseEngrenagemContabil.Executar(, , False, strNrSequencia, Nothing) Then
                            Return False
                        End If

                        intSeqDebito = VB6Methods.Split6(strNrSequencia, ",", -1, CompareMethod.Binary)(0)
                        intSeqCredito = VB6Methods.Split6(strNrSequencia, ",", -1, CompareMethod.Binary)(1)

                        contDespesa.MoveFirst()

                        ' Each despesa row gives a debit-side row (D, history 464, first sequence)
                        ' and a credit-side row (C, history 465, second sequence), both for the
                        ' row's DespesaALiquidar. Any failed insert ends the closing with False.
                        Do Until contDespesa.EOF

                            If cdContaCorrenteTCEDebito <> 0 Then

                                _dbEncera_CCTce = Nothing
                                VB6SpecialMethods.AutoNew6(Of clsContainerDB)(_dbEncera_CCTce)

                                With _dbEncera_CCTce
                                    .Inicializar("MovimentoCC_TCE", enuBancoFinanceira.enuBancoMvto, enuParametros.Com_Controle_Rastreamento + enuParametros.Sem_VB_User)
                                    .CamposChave = "nrSequenciaCC_TCE"
                                    .GeraId = False

                                    ' The empenho, organ, unit and natureza columns come from the
                                    ' current despesa row. The current-account code, account and
                                    ' unit are then set explicitly because the query does not
                                    ' return them.
                                    .Data.LoadRecordFromContainer(contDespesa)

                                    .Data.FieldByName("nrSequenciaCC_TCE").AsInteger = funProximaNumeracaoMovimentoCCTCE()
                                    .Data.FieldByName("nrSequencia").AsInteger = intSeqDebito

                                    .Data.FieldByName("cdContaCorrenteTCE").AsString = cdContaCorrenteTCEDebito
                                    .Data.FieldByName("cdContaContabil").AsString = intContaContabilDebito
                                    .Data.FieldByName("cdUnidadeGestora").Value = parClasseEngrenagemContabil.Data.FieldByName("cdUnidadeGestora").AsInteger

                                    .Data.FieldByName("idTipoValor").AsString = "D"
                                    .Data.FieldByName("cdTipoMovimento").AsInteger = enumHistoricoPadrao.cdTipoMovimento464
                                    .Data.FieldByName("dtMovimento").Value = dtMovimento
                                    .Data.FieldByName("vlMovimento").Value = contDespesa.FieldByName("DespesaALiquidar").AsCurrency
                                    .Data.FieldByName("vlVencimento").Value = 0
                                    .Data.FieldByName("idStatus").Value = enuMovimentoCCTCEStatus.Aberto
                                    .Data.FieldByName("dsStatus").Value = ""
                                    .Data.FieldByName("cdUsuario").Value = glbCdUsuario
                                    .Data.FieldByName("dtAtual").Value = fugRetornaDataCorrente()
                                    .Data.FieldByName("dtAlteracao").Value = contContaCorrente.FieldByName("dtAlteracao").Value
                                    .Data.FieldByName("idBcteFinanceiro").Value = idBcteFinanceiro

                                    If Not .Executar() Then
                                        Return False
                                    End If
                                End With

                            End If

                            If cdContaCorrenteTCECredito <> 0 Then

                                _dbEncera_CCTce = Nothing
                                VB6SpecialMethods.AutoNew6(Of clsContainerDB)(_dbEncera_CCTce)

                                With _dbEncera_CCTce
                                    .Inicializar("MovimentoCC_TCE", enuBancoFinanceira.enuBancoMvto, enuParametros.Com_Controle_Rastreamento + enuParametros.Sem_VB_User)
                                    .CamposChave = "nrSequenciaCC_TCE"
                                    .GeraId = False

                                    .Data.LoadRecordFromContainer(contDespesa)

                                    .Data.FieldByName("nrSequenciaCC_TCE").AsInteger = funProximaNumeracaoMovimentoCCTCE()
                                    .Data.FieldByName("nrSequencia").AsInteger = intSeqCredito

                                    .Data.FieldByName("cdContaCorrenteTCE").AsString = cdContaCorrenteTCECredito
                                    .Data.FieldByName("cdContaContabil").AsString = intContaContabilCredito
                                    .Data.FieldByName("cdUnidadeGestora").Value = parClasseEngrenagemContabil.Data.FieldByName("cdUnidadeGestora").AsInteger

                                    .Data.FieldByName("idTipoValor").AsString = "C"
                                    .Data.FieldByName("cdTipoMovimento").AsInteger = enumHistoricoPadrao.cdTipoMovimento465
                                    .Data.FieldByName("dtMovimento").Value = dtMovimento
                                    .Data.FieldByName("vlMovimento").Value = contDespesa.FieldByName("DespesaALiquidar").AsCurrency
                                    .Data.FieldByName("vlVencimento").Value = 0
                                    .Data.FieldByName("idStatus").Value = enuMovimentoCCTCEStatus.Aberto
                                    .Data.FieldByName("dsStatus").Value = ""
                                    .Data.FieldByName("cdUsuario").Value = glbCdUsuario
                                    .Data.FieldByName("dtAtual").Value = fugRetornaDataCorrente()
                                    .Data.FieldByName("dtAlteracao").Value = contCredito.FieldByName("dtAlteracao").Value
                                    .Data.FieldByName("idBcteFinanceiro").Value = idBcteFinanceiro

                                    If Not .Executar() Then
                                        Return False
                                    End If
                                End With

                            End If

                            contDespesa.MoveNext()
                        Loop

                    End If

                End If

            ElseIf blnEncerrarContaPrefeitura Then

                ' The amount already in the engine record is posted as it stands, with no balance
                ' query. Zero or negative skips the posting and the detail rows.
                vlMovimento = parClasseEngrenagemContabil.Data.FieldByName("vlMovimento").AsCurrency

                If vlMovimento > 0 Then

                    strNrSequencia = ""
                    parClasseEngrenagemContabil.Data.FieldByName("vlMovimento").Value = vlMovimento
                    parClasseEngrenagemContabil.Data.FieldByName("cdContaContabil").Value = intContaContabilDebito
                    parClasseEngrenagemContabil.Data.FieldByName("cdContaContabil2").Value = intContaContabilCredito
                    If Not parClasseEngrenagemContabil.Executar(, , False, strNrSequencia, Nothing) Then
                        Return False
                    End If

                    ' Each side gets a single detail row with this sequence number, the full
                    ' amount and vlVencimento 0.
                    intSeqDebito = VB6Methods.Split6(strNrSequencia, ",", -1, CompareMethod.Binary)(0)
                    intSeqCredito = VB6Methods.Split6(strNrSequencia, ",", -1, CompareMethod.Binary)(1)

                    If cdContaCorrenteTCEDebito <> 0 Then

                        _dbEncera_CCTce = Nothing
                        VB6SpecialMethods.AutoNew6(Of clsContainerDB)(_dbEncera_CCTce)

                        With _dbEncera_CCTce
                            .Inicializar("MovimentoCC_TCE", enuBancoFinanceira.enuBancoMvto, enuParametros.Com_Controle_Rastreamento + enuParametros.Sem_VB_User)
                            .CamposChave = "nrSequenciaCC_TCE"
                            .GeraId = False

                            .Data.FieldByName("nrSequenciaCC_TCE").AsInteger = funProximaNumeracaoMovimentoCCTCE()

                            .Data.FieldByName("nrSequencia").AsInteger = intSeqDebito

                            .Data.FieldByName("cdContaCorrenteTCE").AsString = cdContaCorrenteTCEDebito
                            .Data.FieldByName("cdContaContabil").AsString = intContaContabilDebito
                            .Data.FieldByName("cdUnidadeGestora").Value = parClasseEngrenagemContabil.Data.FieldByName("cdUnidadeGestora").AsInteger

                            .Data.FieldByName("idTipoValor").AsString = "D"
                            .Data.FieldByName("cdTipoMovimento").AsInteger = enumHistoricoPadrao.cdTipoMovimento464
                            .Data.FieldByName("dtMovimento").Value = dtMovimento
                            .Data.FieldByName("vlMovimento").Value = vlMovimento
                            .Data.FieldByName("vlVencimento").Value = 0

                            ' Only superávit indicators "0" and "1" are accepted. Any other value
                            ' sets parMensagemErro and returns False before this side's detail row
                            ' is inserted.
                            If InLng(parClasseEngrenagemContabil.Data.FieldByName("idSuperavitDebito").AsString, "0,1") = False Then

                                parMensagemErro = "A conta contábil do superávit/déficit do exerício possui o indicador do superávit financeiro igual a Mista/Híbrida. Processo Cancelado."

                                Return False

                            End If

                            ' Indicator 0 is stored as "P" and 1 as "F".
                            .Data.FieldByName("idSuperavitFinanceiro").Value = If(parClasseEngrenagemContabil.Data.FieldByName("idSuperavitDebito").AsInteger = 0, "P", "F")

                            .Data.FieldByName("idStatus").Value = enuMovimentoCCTCEStatus.Aberto
                            .Data.FieldByName("dsStatus").Value = ""
                            .Data.FieldByName("cdUsuario").Value = glbCdUsuario
                            .Data.FieldByName("dtAtual").Value = fugRetornaDataCorrente()
                            .Data.FieldByName("dtAlteracao").Value = contContaCorrente.FieldByName("dtAlteracao").Value
                            .Data.FieldByName("idBcteFinanceiro").Value = idBcteFinanceiro

                            If Not .Executar() Then
                                Return False
                            End If
                        End With

                    End If

                    If cdContaCorrenteTCECredito <> 0 Then

                        _dbEncera_CCTce = Nothing
                        VB6SpecialMethods.AutoNew6(Of clsContainerDB)(_dbEncera_CCTce)

                        With _dbEncera_CCTce
                            .Inicializar("MovimentoCC_TCE", enuBancoFinanceira.enuBancoMvto, enuParametros.Com_Controle_Rastreamento + enuParametros.Sem_VB_User)
                            .CamposChave = "nrSequenciaCC_TCE"
                            .GeraId = False

                            .Data.FieldByName("nrSequenciaCC_TCE").AsInteger = funProximaNumeracaoMovimentoCCTCE()

                            .Data.FieldByName("nrSequencia").AsInteger = intSeqCredito

                            .Data.FieldByName("cdContaCorrenteTCE").AsString = cdContaCorrenteTCECredito
                            .Data.FieldByName("cdContaContabil").AsString = intContaContabilCredito
                            .Data.FieldByName("cdUnidadeGestora").Value = parClasseEngrenagemContabil.Data.FieldByName("cdUnidadeGestora").AsInteger

                            .Data.FieldByName("idTipoValor").AsString = "C"
                            .Data.FieldByName("cdTipoMovimento").AsInteger = enumHistoricoPadrao.cdTipoMovimento465
                            .Data.FieldByName("dtMovimento").Value = dtMovimento
                            .Data.FieldByName("vlMovimento").Value = vlMovimento
                            .Data.FieldByName("vlVencimento").Value = 0

                            ' Same indicator rule for the credit side, read from
                            ' idSuperavitCredito.
                            If InLng(parClasseEngrenagemContabil.Data.FieldByName("idSuperavitCredito").AsString, "0,1") = False Then

                                parMensagemErro = "A conta contábil do superávit/déficit do exerício possui o indicador do superávit financeiro igual a Mista/Híbrida. Processo Cancelado."

                                Return False

                            End If

                            .Data.FieldByName("idSuperavitFinanceiro").Value = If(parClasseEngrenagemContabil.Data.FieldByName("idSuperavitCredito").AsInteger = 0, "P", "F")

                            .Data.FieldByName("idStatus").Value = enuMovimentoCCTCEStatus.Aberto
                            .Data.FieldByName("dsStatus").Value = ""
                            .Data.FieldByName("cdUsuario").Value = glbCdUsuario
                            .Data.FieldByName("dtAtual").Value = fugRetornaDataCorrente()
                            .Data.FieldByName("dtAlteracao").Value = contCredito.FieldByName("dtAlteracao").Value
                            .Data.FieldByName("idBcteFinanceiro").Value = idBcteFinanceiro

                            If Not .Executar() Then
                                Return False
                            End If
                        End With

                    End If

                End If

            End If

            ' Also reached when no branch matched or a branch found nothing to post.
            Return True

        Catch ex As Exception

            ' Any exception is handed to sugRepassaMensagemExcecao and turned into a False result.
            ' Postings made before the exception are not undone here.
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)

            Return False

        Finally

            ' objRst02 is closed again here, including on early returns and exceptions. objRst01
            ' is closed inside each lookup instead.
            If objRst02 IsNot Nothing Then
                objRst02.Close()
            End If

        End Try

    End Function


#End Region

End Class
