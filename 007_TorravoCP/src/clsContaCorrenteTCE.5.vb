' Closes the balances of an accounting account at the MSC current-account level.
' EncerrarContaContabilMSC looks up the current accounts (c.idtipo = 4) of the debit and credit
' accounts on the engine record. It then groups the origin account's movements by its configured
' element columns and posts one synthetic entry per balance side through the clsEngrenagemContabil
' passed in. After that it writes one detail movement per non-zero balance row on each side that
' has a current account. The sequences returned by the synthetic posting are kept in the
' glfnrSeqSaldo… class fields and reused, and funGravaMovimentacaoCorrente, called at the end,
' writes and clears whatever rows glfInsereMovtoCCTCE holds.
Imports System.Text.RegularExpressions
Imports SULibrary.modSUConstantes
Imports SULibrary.modSUSQL
Imports SULibrary.modSUMensagem
Imports VBLibrary.DAORecordset
Imports SULibrary.modSUStringBuilder
Imports System.Linq
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.RF.Dominio
Imports GARMETIX.Financeira.RF.Aplicacao

Partial Public Class clsContaCorrenteTCE

    ''' <summary>
    ''' Writes one MovimentoCC_TCE row straight to the database and returns False without writing if
    ''' the date, fonte and aplicação have no destinação mapping. snpSaldos must be positioned on
    ''' the balance row the movement belongs to, because its current row seeds the record and
    ''' supplies cdUnidadeGestora.
    ''' </summary>
    Private Function FunInserirContaCorrenteMSC(snpSaldos As VBLibrary.DAORecordset, _
                                             parcdContaContabil As Integer, _
                                             parcdContaCorrenteMSC As enumCC_MSC, _
                                             parnrSequencia As Integer, _
                                             parcdTipoMovimento As enumHistoricoPadrao, _
                                             parDtMovimento As Date, _
                                             parcdFonteRecurso As Integer, _
                                             parcdAplicacao As Integer, _
                                             parvlMovimento As Decimal, _
                                             parvlVencimento As Decimal, _
                                             pardtAlteracao As Date, _
                                             paridBcteFinanceiro As String, _
                                             ByRef parMensagemErro As String) As Boolean

        Dim snpNovoMovimento As clsContainerDB

        snpNovoMovimento = New clsContainerDB

        ' The container targets MovimentoCC_TCE on the prdSiafem database, keyed by
        ' nrSequenciaCC_TCE.
        snpNovoMovimento.Inicializar("MovimentoCC_TCE", enuBancoFinanceira.prdSiafem, SULibrary.TipoParametro.prmParametroSaida)
        snpNovoMovimento.CamposChave = "nrSequenciaCC_TCE"
        ' With GeraId off, the key is not generated by the container; it is filled on the next
        ' lines from funProximaNumeracaoMovimentoCCTCE.
        snpNovoMovimento.GeraId = False
        ' Starts the record from the current row of snpSaldos. The assignments below then
        ' overwrite the movement-specific columns, so any column not set here keeps the value
        ' taken from the balance row.
        snpNovoMovimento.Data.LoadRecordFromRecordset(snpSaldos)

        snpNovoMovimento.Data.FieldByName("nrSequenciaCC_TCE").AsInteger = funProximaNumeracaoMovimentoCCTCE()
        snpNovoMovimento.Data.FieldByName("nrSequencia").AsInteger = parnrSequencia
        ' Only CreditoMovimento yields "C". Every other value of the enum, including
        ' DebitoMovimento, is stored as "D".
        snpNovoMovimento.Data.FieldByName("idTipoValor").AsString = If(parcdTipoMovimento = enumHistoricoPadrao.CreditoMovimento, "C", "D")
        ' The integer account code is written through AsString, relying on VB's implicit
        ' number-to-string conversion.
        snpNovoMovimento.Data.FieldByName("cdContaContabil").AsString = parcdContaContabil
        snpNovoMovimento.Data.FieldByName("cdTipoMovimento").AsInteger = parcdTipoMovimento
        snpNovoMovimento.Data.FieldByName("dtMovimento").Value = parDtMovimento
        snpNovoMovimento.Data.FieldByName("vlMovimento").Value = parvlMovimento
        snpNovoMovimento.Data.FieldByName("vlVencimento").Value = parvlVencimento
        ' A new movement always starts with status 0 and an empty status description.
        snpNovoMovimento.Data.FieldByName("idStatus").Value = 0
        snpNovoMovimento.Data.FieldByName("dsStatus").Value = ""
        snpNovoMovimento.Data.FieldByName("cdUsuario").Value = SULibrary.modSULIB.glbCdUsuario
        snpNovoMovimento.Data.FieldByName("dtAtual").Value = modCalendario.fugRetornaDataCorrente()
        snpNovoMovimento.Data.FieldByName("dtAlteracao").Value = pardtAlteracao
        snpNovoMovimento.Data.FieldByName("idBcteFinanceiro").Value = paridBcteFinanceiro
        snpNovoMovimento.Data.FieldByName("cdContaCorrenteTCE").Value = parcdContaCorrenteMSC

        snpNovoMovimento.Data.FieldByName("cdFonteRecurso").Value = parcdFonteRecurso
        snpNovoMovimento.Data.FieldByName("cdAplicacao").Value = parcdAplicacao

        '08/04/2021 - inserido a mesma regra do CCTCE_1_SP
        snpNovoMovimento.Data.FieldByName("PODER_ORGAO").AsInteger =
            CacheCadastrosMSC.ObterPoderOrgao(snpSaldos("cdUnidadeGestora").Value)

        ' The destinação is resolved from the movement date together with the fonte and aplicação,
        ' so the same pair can map differently on different dates.
        snpNovoMovimento.Data.FieldByName("ID_FONTEDESTINACAO").Value =
            CacheCadastrosMSC.ObterFonteDestinacaoRecursos(parDtMovimento, parcdFonteRecurso, parcdAplicacao)

        ' A result of 0 means no fonte/destinação relationship was found. The method stops before
        ' Executar, so nothing is written, and the caller gets the descriptive message built from
        ' the fonte and aplicação.
        If snpNovoMovimento.Data.FieldByName("ID_FONTEDESTINACAO").Value = 0 Then

            parMensagemErro = funRetornaMensagemRelacionamentoFonteDestinacao(parcdFonteRecurso, parcdAplicacao, False)

            Return False

        End If

        ' The record is inserted only here; any failure in the preparation above leaves the table
        ' untouched.
        If Not snpNovoMovimento.Executar() Then
            Return False
        End If

        Return True

    End Function


    '30/08/2018 - criada a funcao de encerramento tambem para o nível MSC, pois não havia
    Public Function EncerrarContaContabilMSC(parClasseEngrenagemContabil As clsEngrenagemContabil, _
                                            parContaContabilOrigem As Integer, _
                                            parDadosOrigem As SULibrary.clsContainer, _
                                            parOrigemCCTCE_14_SP As Boolean, _
                                             ByRef parMensagemErro As String) As Boolean

        ' AutoStringBuilder is assigned plain strings throughout; each query below rebuilds sclSql
        ' from scratch before extending it.
        Dim sclSql As VBLibrary.AutoStringBuilder = ""
        Dim snpSaldos As VBLibrary.DAORecordset, _
            snpMovimentoCC As VBLibrary.DAORecordset
        Dim vlSaldoConsiderar As Decimal
        Dim vlSaldoVencimentoConsiderar As Decimal
        Dim idTipoMovimento As GARMETIX.Financeira.Dominio.enumHistoricoPadrao
        Dim snpSaldosAgrupados As SULibrary.clsContainer, _
            snpElementos As SULibrary.clsContainer
        Dim sclCamposAgrupados As String = ""
        Dim sclCamposElementos As String = ""
        Dim sclCamposSomatorios As String = ""
        Dim cdContaCorrenteTCEOrigem As Integer
        Dim cdAssuntoTCBContaOrigem As Integer
        Dim dtAlteracaoTCBContaOrigem As Date
        Dim cdContaCorrenteTCEDestino As Integer
        Dim cdAssuntoTCBContaDestino As Integer
        Dim dtAlteracaoTCBContaDestino As Date
        Dim cdAssuntoTCBContaDestinoContaOrigemMovimento As Integer
        Dim cdContaCorrenteTCEDestinoContaOrigemMovimento As Integer
        Dim idBcteFinanceiro As String = ""
        Dim dtMovimento As Date
        Dim idBcteFinanceiroFatoMovimento As String = ""
        Dim idSuperavitFinanceiroMovimento As String = ""

        snpSaldosAgrupados = New SULibrary.clsContainer
        snpElementos = New SULibrary.clsContainer

        ' Prepares the movement container before any detail rows can be produced for this closing.
        Call subInicializaContainerMovimentoCCTCE()

        ' Date, BCTE id and superávit flag are read once from the engine record and passed
        ' unchanged to every detail movement created below.
        dtMovimento = parClasseEngrenagemContabil.Data.FieldByName("dtMovimento").AsDate
        idBcteFinanceiroFatoMovimento = parClasseEngrenagemContabil.Data.FieldByName("idBcteFinanceiro").AsString
        idSuperavitFinanceiroMovimento = parClasseEngrenagemContabil.Data.FieldByName("idSuperavitFinanceiro").AsString
        Dim cdContaContabilDebito As Integer = parClasseEngrenagemContabil.Data.FieldByName("cdContaContabilDebito").AsInteger
        ' Zero means "debit account has no current account at this level". Later, every detail
        ' movement on the debit side is skipped when this stays 0.
        cdContaCorrenteTCEOrigem = 0
        dtAlteracaoTCBContaOrigem = Nothing
        ' Finds the current account, subject and change date of the debit account. TOP 1 keeps
        ' only the first matching row.
        sclSql = "SELECT TOP 1 c.cdContaContabil " & _
                ",c.cdContaCorrenteTCE , x.idassunto, c.dtalteracao " & _
                "FROM " & glbPrefixoPPA & "PPA.dbo.PPACC_TCE x "


        sclSql = sclSql & " LEFT JOIN QueryContaContabilCCR c ON c.cdContaContabil = " & cdContaContabilDebito
        'tem que confirmar o ano da data de alteração, pois a conta contábil é virgem, mas pode ter vigência em ano anterior ao da data de alteração (criada para 2019 e alterada em 2020, na hora de realizar a virada do ano),
        'mas neste caso ela tem que ser reencerrada.

        sclSql = sclSql & " AND c.idtipo = 4"
        ' Because this WHERE compares columns of c, rows where the LEFT JOIN found no account are
        ' discarded. In effect the join acts as an inner join, and an account without a level-4
        ' current account returns no row.
        sclSql = sclSql & " WHERE x.cdContaCorrenteTCE = c.cdContaCorrenteTCE"
        sclSql = sclSql & "   And x.dtAlteracao = c.dtAlteracao"
        ' A query failure aborts the closing before anything is posted.
        If Not supConsultaSQL(sclSql, 512, glbDatabaseMvtoODBC, snpMovimentoCC) Then
            Return False
        End If
        If Not snpMovimentoCC.EOF Then
            cdContaCorrenteTCEOrigem = snpMovimentoCC("cdContaCorrenteTCE").Value
            cdAssuntoTCBContaOrigem = snpMovimentoCC("idAssunto").Value
            dtAlteracaoTCBContaOrigem = snpMovimentoCC("dtAlteracao").Value
        End If
        snpMovimentoCC.Close()

        ' Same lookup as above, now for the credit account. Its result decides whether credit-side
        ' detail movements are produced.
        Dim cdContaContabilCredito As Integer = parClasseEngrenagemContabil.Data.FieldByName("cdContaContabilCredito").AsInteger
        cdContaCorrenteTCEDestino = 0
        dtAlteracaoTCBContaDestino = Nothing
        sclSql = "Select TOP 1 c.cdContaContabil " & _
                ",c.cdContaCorrenteTCE , x.idassunto, c.dtalteracao " & _
                "FROM " & glbPrefixoPPA & "PPA.dbo.PPACC_TCE x "

        ' The credit account code comes from the engine record, so both lookups depend on
        ' cdContaContabilDebito and cdContaContabilCredito being filled before this call.
        sclSql = sclSql & " LEFT JOIN QueryContaContabilCCR c On c.cdContaContabil = " & cdContaContabilCredito

        'tem que confirmar o ano da data de alteração, pois a conta contábil é virgem, mas pode ter vigência em ano anterior ao da data de alteração (criada para 2019 e alterada em 2020, na hora de realizar a virada do ano),
        'mas neste caso ela tem que ser reencerrada.
        '19/08/2020 - Acrescido c.idtipo = 4 para diferenciar o nível MSC do CGC
        sclSql = sclSql & " AND c.idtipo = 4"

        sclSql = sclSql & " WHERE x.cdContaCorrenteTCE = c.cdContaCorrenteTCE"
        sclSql = sclSql & "   And x.dtAlteracao = c.dtAlteracao"
        If Not supConsultaSQL(sclSql, 512, glbDatabaseMvtoODBC, snpMovimentoCC) Then
            Return False
        End If
        If Not snpMovimentoCC.EOF Then
            cdContaCorrenteTCEDestino = snpMovimentoCC("cdContaCorrenteTCE").Value
            cdAssuntoTCBContaDestino = snpMovimentoCC("idAssunto").Value
            dtAlteracaoTCBContaDestino = snpMovimentoCC("dtAlteracao").Value
        End If

        'trazer o cdContaCorrenteTCE da conta contabil de origem do movimento
        sclSql = "Select * " & _
                "FROM " & glbPrefixoPPA & "PPA.dbo.PPACC_TCE x "

        sclSql = sclSql & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPACC_TCE_Elementos a On a.cdContaCorrenteTCE = x.cdContaCorrenteTCE And a.dtAlteracao = x.dtAlteracao "

        sclSql = sclSql & " LEFT JOIN QueryContaContabilCCR c On c.cdContaContabil = " & parContaContabilOrigem

        'verifica se estamos fazendo encerramento de CC TCE de origem do BCTE SP na emulação cctce_1_sp e se na busca já não incluiu o 4 como tipo de nível;
        If parOrigemCCTCE_14_SP Then
            ' When called from the CCTCE_14_SP path, the origin account is matched against current
            ' accounts of any level except 4; otherwise only level 4 is accepted.
            sclSql = sclSql & " AND c.idtipo <> 4 "
        Else
            '19/08/2020 - Acrescido c.idtipo = 4 para diferenciar o nível MSC do CGC
            sclSql = sclSql & " AND c.idtipo = " & "4"
        End If

        sclSql = sclSql & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPAElementoComum b On b.idElementoComum = a.idElementoComum "

        ' Only common elements of idTipo 3 get their description joined. Elements of other types
        ' still produce rows through a, but with empty b columns.
        sclSql = sclSql & "   And b.idTipo = " & 3

        sclSql = sclSql & " WHERE x.cdContaCorrenteTCE = c.cdContaCorrenteTCE"

        sclSql = sclSql & "   And x.dtAlteracao = c.dtAlteracao"

        If Not supConsultaSQL(sclSql, 512, glbDatabaseMvtoODBC, snpMovimentoCC) Then
            Return False
        Else
            ' No configuration row means the balance cannot be broken down, so the closing fails
            ' with a message; the account number in the message is the debit account.
            If snpMovimentoCC.EOF Then
                parMensagemErro = "Não foi possível localizar as informações do detalhamento da CC MSC para a conta contábil " & CStr(cdContaContabilDebito)
                snpMovimentoCC.Close()
                Return False
            Else
                ' The current account and subject of the first configuration row identify the
                ' movement's origin and are passed to every detail movement.
                cdContaCorrenteTCEDestinoContaOrigemMovimento = snpMovimentoCC("cdContaCorrenteTCE").Value
                cdAssuntoTCBContaDestinoContaOrigemMovimento = snpMovimentoCC("idAssunto").Value

                ' Every configuration row is kept in snpSaldosAgrupados; the loop below turns each
                ' one into a grouping column.
                Call snpSaldosAgrupados.LoadFromRecordset(snpMovimentoCC, False)
                snpMovimentoCC.Close()

                ' Balances are always grouped by unit, account and current account; the element
                ' columns are appended to this list.
                sclCamposAgrupados = "a.cdUnidadeGestora, a.cdContaContabil, a.cdContaCorrenteTCE"

                ' Debits are negated and credits kept positive, so vlSaldo is credits minus
                ' debits. Example: debits of 100 and credits of 30 give vlDebitos 100, vlCreditos
                ' 30 and vlSaldo -70, a debit balance. The same rule is applied to vlVencimento.
                sclCamposSomatorios = "coalesce(SUM(Case When a.idTipoValor = " & modFuncoesString.funSQLAjustaString("D") & " Then a.vlMovimento Else 0 End),0) As vlDebitos" & _
                                ", coalesce(SUM(Case When a.idTipoValor = " & modFuncoesString.funSQLAjustaString("C") & " Then a.vlMovimento Else 0 End),0) As vlCreditos" & _
                                ", coalesce(SUM(Case When a.idTipoValor = " & modFuncoesString.funSQLAjustaString("D") & " Then a.vlMovimento * -1 Else a.vlMovimento End),0) As vlSaldo" & _
                                ", coalesce(SUM(Case When a.idTipoValor = " & modFuncoesString.funSQLAjustaString("D") & " Then a.vlVencimento Else 0 End),0) As vlDebitosVencimentos" & _
                                ", coalesce(SUM(Case When a.idTipoValor = " & modFuncoesString.funSQLAjustaString("C") & " Then a.vlVencimento Else 0 End),0) As vlCreditosVencimentos" & _
                                ", coalesce(SUM(Case When a.idTipoValor = " & modFuncoesString.funSQLAjustaString("D") & " Then a.vlVencimento * -1 Else a.vlVencimento End),0) As vlSaldoVencimentos"

                sclCamposElementos = ""

                ' Builds the element column list from the configuration rows. Two rows naming
                ' columns X and Y give "a.X, a.Y".
                Do While Not snpSaldosAgrupados.EOF

                    ' Len6 returns the length, which is treated as True when non-zero, so a comma
                    ' is added before every column but the first.
                    If VBLibrary.VB6Methods.Len6(sclCamposElementos) Then
                        sclCamposElementos = sclCamposElementos & ", "
                    End If

                    sclCamposElementos = sclCamposElementos & "a." & snpSaldosAgrupados.FieldByName("dsCampoElementoComum").AsString

                    snpSaldosAgrupados.MoveNext()

                Loop

                'verifica se a CC da conta de origem do movimento é 101 e se a CC origem ou destino é 107 ou 109
                glfBuscarDadosdeEmpenhosdaContaOrigem = (cdContaCorrenteTCEDestinoContaOrigemMovimento = 101 And (cdContaCorrenteTCEOrigem = 107 Or cdContaCorrenteTCEDestino = 107)) OrElse
                                                       (cdContaCorrenteTCEDestinoContaOrigemMovimento = 101 And (cdContaCorrenteTCEOrigem = 109 Or cdContaCorrenteTCEDestino = 109))

                '30/08/2018
                'incluímos na agregação o ano de emissão, para possibilitar a busca completa, pois temos que considerar o ano de emissão.
                If glfBuscarDadosdeEmpenhosdaContaOrigem = True Then
                    ' The b alias refers to Movimento, which is joined below only under this same
                    ' condition. Adding the empenho year and number splits the balance per
                    ' empenho.
                    sclCamposElementos = sclCamposElementos & " ,b.dtAnoEmissao, b.nrEmpenho "
                ElseIf parOrigemCCTCE_14_SP Then
                    ' é um dos níveis 2 dos RP's Não processados
                    sclCamposElementos = sclCamposElementos & " ,a.dtAnoEmissao "
                End If

                ' The aggregate is wrapped as derived table a, so the outer query can join empenho
                ' data and filter on the computed vlSaldo.
                sclSql = "Select *"
                sclSql = sclSql & " FROM ("
                sclSql = sclSql & " Select " & sclCamposAgrupados & ", " & sclCamposElementos & ", " & sclCamposSomatorios
                sclSql = sclSql & "  FROM MovimentoCC_TCE a "

                If glfBuscarDadosdeEmpenhosdaContaOrigem = True Then
                    ' Each movement is matched to its Movimento row by unit and sequence, which
                    ' supplies the empenho year and number used in grouping.
                    sclSql = sclSql & " JOIN Movimento b on b.cdunidadeGestora = a.cdUnidadeGestora AND "
                    sclSql = sclSql & "                     b.nrsequencia      = a.nrsequencia "
                End If

                ' Movements count only if their account and current account pair exists in
                ' QueryContaContabilCCR at the chosen level.
                sclSql = sclSql & " JOIN QueryContaContabilCCR c On c.cdContaContabil = a.cdContaContabil "

                sclSql = sclSql & "  AND c.cdContaCorrenteTCE = a.cdContaCorrenteTCE"

                'verifica se estamos fazendo encerramento de CC TCE de origem do BCTE SP na emulação cctce_1_sp e se na busca já não incluiu o 4 como tipo de nível;
                '08/02/2022
                If parOrigemCCTCE_14_SP Then
                    ' Same level rule as the configuration query, so the balances and the element
                    ' list come from the same current-account level.
                    sclSql = sclSql & " AND c.idtipo  <> 4 "
                Else
                    '19/08/2020 - Acrescido c.idtipo = 4 para diferenciar o nível MSC do CGC
                    sclSql = sclSql & " AND c.idtipo = " & "4"
                End If

                sclSql = sclSql & "  WHERE 1=1 "
                ' Only movements of the account being closed and of the engine record's unit enter
                ' the balance.
                sclSql = sclSql & "    And a.cdContaContabil = " & CStr(parContaContabilOrigem)
                sclSql = sclSql & "    And a.cdUnidadeGestora = " & modFuncoesString.funSQLAjustaNumerico(parClasseEngrenagemContabil.Data.FieldByName("cdUnidadeGestora").AsInteger)

                ' GROUP BY repeats the selected non-aggregate columns, giving one balance row per
                ' unit, account, current account and element combination (and per empenho when
                ' added).
                sclSql = sclSql & " GROUP BY " & sclCamposAgrupados & ", " & sclCamposElementos
                sclSql = sclSql & ") a "

                'acho que para o cc_18 não consegue executar este passo
                If glfBuscarDadosdeEmpenhosdaContaOrigem = True Or parOrigemCCTCE_14_SP Then
                    ' Attaches the empenho's budget classification to each balance row by unit,
                    ' year and number. LEFT JOIN keeps balance rows with no matching empenho, with
                    ' those columns null.
                    sclSql = sclSql & " LEFT JOIN ( SELECT "
                    sclSql = sclSql & "             cdAplicacao as cdAplicacaoEmpenho"
                    sclSql = sclSql & "           , cdUnidadeGestora as cdUnidadeGestoraEmpenho"
                    sclSql = sclSql & "           , nrEmpenho as nrEmpenhoEmpenho"
                    sclSql = sclSql & "           , dtAnoEmissao as dtAnoEmissaoEmpenho"
                    sclSql = sclSql & "           , cdCatEconomicaAtual as cdCatEconomicaAtualEmpenho"
                    sclSql = sclSql & "           , cdDespesa as cdDespesaEmpenho"
                    sclSql = sclSql & "           , cdDespesaSecundaria as cdDespesaSecundariaEmpenho"
                    sclSql = sclSql & "           , cdFonteRecurso as cdFonteRecursoEmpenho"
                    sclSql = sclSql & "           , cdFornecedor as cdFornecedorEmpenho"
                    sclSql = sclSql & "           , cdFuncaoRestos as cdFuncaoRestosEmpenho"
                    sclSql = sclSql & "           , cdOrgaoRestos as cdOrgaoRestosEmpenho"
                    sclSql = sclSql & "           , cdProgramaRestos as cdProgramaRestosEmpenho"
                    sclSql = sclSql & "           , cdProjetoAtividadeRestos as cdProjetoAtividadeRestosEmpenho"
                    sclSql = sclSql & "           , cdSubProgramaRestos as cdSubProgramaRestosEmpenho"
                    sclSql = sclSql & "           , cdUnidadeRestos as cdUnidadeRestosEmpenho"
                    sclSql = sclSql & "           , idNaturezaDespesaRestos as idNaturezaDespesaRestosEmpenho"
                    sclSql = sclSql & "           , idNaturezaDespesaRestosAnterior as idNaturezaDespesaRestosAnteriorEmpenho"
                    sclSql = sclSql & "      FROM EMPENHO) e ON e.cdUnidadeGestoraEmpenho = a.cdUnidadeGestora AND "
                    sclSql = sclSql & "                         e.dtAnoEmissaoEmpenho     = a.dtAnoEmissao AND "
                    sclSql = sclSql & "                         e.nrEmpenhoEmpenho        = a.nrEmpenho "
                    ' Expense lines come from DESPESA, where the secondary code is always 0, and
                    ' from DESPESASECUNDARIA. The two are combined with UNION ALL so a single join
                    ' finds either kind.
                    sclSql = sclSql & " LEFT JOIN ( SELECT "
                    sclSql = sclSql & "             cdAplicacao as cdAplicacaoDESPESA"
                    sclSql = sclSql & "           , cdDepartamento as cdDepartamentoDESPESA"
                    sclSql = sclSql & "           , cdDespesa as cdDespesaDESPESA"
                    sclSql = sclSql & "           , 0 as cdDespesaSecundariaDESPESA"
                    sclSql = sclSql & "           , cdDestino as cdDestinoDESPESA"
                    sclSql = sclSql & "           , cdFonteRecurso as cdFonteRecursoDESPESA"
                    sclSql = sclSql & "           , cdFuncao as cdFuncaoDESPESA"
                    sclSql = sclSql & "           , cdOrgao as cdOrgaoDESPESA"
                    sclSql = sclSql & "           , cdPrograma as cdProgramaDESPESA"
                    sclSql = sclSql & "           , cdProjetoAtividade as cdProjetoAtividadeDESPESA"
                    sclSql = sclSql & "           , cdSubprograma as cdSubprogramaDESPESA"
                    sclSql = sclSql & "           , cdSubprojetoSubatividade as cdSubprojetoSubatividadeDESPESA"
                    sclSql = sclSql & "           , cdUnidade as cdUnidadeDESPESA"
                    sclSql = sclSql & "           , cdUnidadeGestora as cdUnidadeGestoraDESPESA"
                    sclSql = sclSql & "           , idEsfera as idEsferaDESPESA"
                    sclSql = sclSql & "           , idNaturezaDespesa as idNaturezaDespesaDESPESA"
                    sclSql = sclSql & "      FROM DESPESA "
                    sclSql = sclSql & "      UNION ALL "
                    sclSql = sclSql & "      SELECT "
                    sclSql = sclSql & "             cdAplicacao as cdAplicacaoDESPESA"
                    sclSql = sclSql & "           , cdDepartamento as cdDepartamentoDESPESA"
                    sclSql = sclSql & "           , cdDespesa as cdDespesaDESPESA"
                    sclSql = sclSql & "           , cdDespesaSecundaria as cdDespesaSecundariaDESPESA"
                    sclSql = sclSql & "           , cdDestino as cdDestinoDESPESA"
                    sclSql = sclSql & "           , cdFonteRecurso as cdFonteRecursoDESPESA"
                    sclSql = sclSql & "           , cdFuncao as cdFuncaoDESPESA"
                    sclSql = sclSql & "           , cdOrgao as cdOrgaoDESPESA"
                    sclSql = sclSql & "           , cdPrograma as cdProgramaDESPESA"
                    sclSql = sclSql & "           , cdProjetoAtividade as cdProjetoAtividadeDESPESA"
                    sclSql = sclSql & "           , cdSubprograma as cdSubprogramaDESPESA"
                    sclSql = sclSql & "           , cdSubprojetoSubatividade as cdSubprojetoSubatividadeDESPESA"
                    sclSql = sclSql & "           , cdUnidade as cdUnidadeDESPESA"
                    sclSql = sclSql & "           , cdUnidadeGestora as cdUnidadeGestoraDESPESA"
                    sclSql = sclSql & "           , idEsfera as idEsferaDESPESA"
                    sclSql = sclSql & "           , idNaturezaDespesa as idNaturezaDespesaDESPESA"
                    sclSql = sclSql & "      FROM DESPESASECUNDARIA) d on d.cdUnidadeGestoraDespesa    = a.cdUnidadeGestora and "
                    sclSql = sclSql & "                                   d.cdDespesaDespesa           = e.cdDespesaEmpenho and "
                    ' When glbUFPrefeitura is "SC", the join always looks for secondary code 0,
                    ' the value the DESPESA half of the union supplies. Otherwise it uses the
                    ' empenho's own secondary code.
                    sclSql = sclSql & String.Format("                                  d.cdDespesaSecundariaDespesa = {0}", If(glbUFPrefeitura = "SC", "0", "e.cdDespesaSecundariaEmpenho"))
                End If

                ' Zero balances are dropped, so no zero-value movements are posted. Every
                ' remaining row is either negative (debit) or positive (credit).
                sclSql = sclSql & " WHERE a.vlSaldo <> 0 "

                ' The recordset is opened static so it can be rewound with MoveFirst after
                ' snpElementos has read it.
                If Not supCreateRecordset(sclSql, 0, Nothing, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.prmAbrirStatic, 2, snpSaldos) Then
                    Return False
                End If

                If Not snpSaldos.EOF Then
                    snpElementos.LoadFromRecordset(snpSaldos, False)
                    Dim vlTotalSaldosDebitos As Decimal
                    Dim vlTotalSaldosCreditos As Decimal
                    ' Debit balances are negative, so they are summed then made positive. Example:
                    ' row saldos of -70, -30 and +50 give vlTotalSaldosDebitos 100 and
                    ' vlTotalSaldosCreditos 50.
                    vlTotalSaldosDebitos = VBLibrary.VB6Methods.Abs6(snpElementos.SumWhere("vlSaldo", "vlSaldo < 0"))
                    vlTotalSaldosCreditos = snpElementos.SumWhere("vlSaldo", "vlSaldo > 0")

                    'inicio do bloco de encerramento pela conta contábil de débito 13/05/2020
                    If vlTotalSaldosDebitos > 0 And glfnrSeqSaldoDebitoDebito = 0 Then 'possui saldo de debito para transportar
                        'CREDITO
                        idBcteFinanceiro = ""
                        ' For a debit balance the engine record gets the credit account in
                        ' cdContaContabil and the debit account in cdContaContabil2; the
                        ' credit-balance block below swaps them.
                        parClasseEngrenagemContabil.Data.FieldByName("vlMovimento").Value = vlTotalSaldosDebitos
                        parClasseEngrenagemContabil.Data.FieldByName("cdContaContabil").Value = cdContaContabilCredito
                        parClasseEngrenagemContabil.Data.FieldByName("cdContaContabil2").Value = cdContaContabilDebito
                        'OK TEMOS O MOVIMENTO SINTÉTICO, AGORA TEMOS CONSIDERAR O BCTE
                        If Not parClasseEngrenagemContabil.Executar("", False, False, idBcteFinanceiro, Nothing) Then
                            Return False
                        End If
                        ' Executar returns the generated sequences in idBcteFinanceiro as a
                        ' comma-separated list. The first two entries are taken, so the list must
                        ' hold at least two integers.
                        glfnrSeqSaldoDebitoDebito = CInt(VBLibrary.VB6Methods.Split6(idBcteFinanceiro, ",", -1, CompareMethod.Binary)(0))
                        glfnrSeqSaldoDebitoCredito = CInt(VBLibrary.VB6Methods.Split6(idBcteFinanceiro, ",", -1, CompareMethod.Binary)(1))
                    End If
                    ' Mirror of the debit block for credit balances, storing its own pair of
                    ' sequences in glfnrSeqSaldoCreditoDebito and glfnrSeqSaldoCreditoCredito.
                    If vlTotalSaldosCreditos > 0 And glfnrSeqSaldoCreditoDebito = 0 Then  'possui saldo de credito para transportar
                        'DEBITO
                        idBcteFinanceiro = ""
                        parClasseEngrenagemContabil.Data.FieldByName("vlMovimento").Value = vlTotalSaldosCreditos
                        parClasseEngrenagemContabil.Data.FieldByName("cdContaContabil").Value = cdContaContabilDebito
                        parClasseEngrenagemContabil.Data.FieldByName("cdContaContabil2").Value = cdContaContabilCredito
                        If Not parClasseEngrenagemContabil.Executar("", False, False, idBcteFinanceiro, Nothing) Then
                            Return False
                        End If

                        glfnrSeqSaldoCreditoDebito = CInt(VBLibrary.VB6Methods.Split6(idBcteFinanceiro, ",", -1, CompareMethod.Binary)(0))
                        glfnrSeqSaldoCreditoCredito = CInt(VBLibrary.VB6Methods.Split6(idBcteFinanceiro, ",", -1, CompareMethod.Binary)(1))
                    End If

                    ' Rewinds to the first balance row, since LoadFromRecordset above walked the
                    ' recordset.
                    snpSaldos.MoveFirst()

                    Do While Not snpSaldos.EOF

                        ' Movement values are always positive; the sign of vlSaldo only selects
                        ' which side is credited and which debited.
                        vlSaldoConsiderar = VBLibrary.VB6Methods.Abs6(snpSaldos("vlSaldo").Value)
                        vlSaldoVencimentoConsiderar = VBLibrary.VB6Methods.Abs6(snpSaldos("vlSaldoVencimentos").Value)

                        ' Debit balance: the debit account is credited and the credit account is
                        ' debited, each tied to a sequence from the debit-total synthetic entry.
                        If snpSaldos("vlSaldo").Value < 0 Then

                            ' The debit-account leg is written only when that account has a
                            ' current account; otherwise only the credit-account leg is produced.
                            If cdContaCorrenteTCEOrigem <> 0 Then
                                idTipoMovimento = enumHistoricoPadrao.CreditoMovimento

                                If Not funInsereMvtoCCTCE(snpSaldos, _
                                                          glfnrSeqSaldoDebitoCredito, _
                                                          cdContaContabilDebito, _
                                                          idTipoMovimento, _
                                                          dtMovimento, _
                                                          vlSaldoConsiderar, _
                                                          0, _
                                                          dtAlteracaoTCBContaOrigem, _
                                                          idBcteFinanceiroFatoMovimento, _
                                                          cdContaCorrenteTCEDestinoContaOrigemMovimento, _
                                                          cdContaCorrenteTCEOrigem, _
                                                          cdAssuntoTCBContaDestinoContaOrigemMovimento, _
                                                          cdAssuntoTCBContaOrigem, _
                                                          idSuperavitFinanceiroMovimento, _
                                                          False) Then
                                    Return False
                                End If
                            End If

                            ' Without a current account on the credit side, the second leg is
                            ' skipped and the loop moves to the next balance row.
                            If cdContaCorrenteTCEDestino = 0 Then
                                GoTo ProximoMovimento
                            End If

                            idTipoMovimento = enumHistoricoPadrao.DebitoMovimento
                            If Not funInsereMvtoCCTCE(snpSaldos, _
                                                      glfnrSeqSaldoDebitoDebito, _
                                                      cdContaContabilCredito, _
                                                      idTipoMovimento, _
                                                      dtMovimento, _
                                                      vlSaldoConsiderar, _
                                                      0, _
                                                      dtAlteracaoTCBContaDestino, _
                                                      idBcteFinanceiroFatoMovimento, _
                                                      cdContaCorrenteTCEDestinoContaOrigemMovimento, _
                                                      cdContaCorrenteTCEDestino, _
                                                      cdAssuntoTCBContaDestinoContaOrigemMovimento, _
                                                      cdAssuntoTCBContaDestino, _
                                                      idSuperavitFinanceiroMovimento, _
                                                      False) Then
                                Return False
                            End If

                        Else
                            ' Credit balance (positive, since zero rows were filtered out): the
                            ' credit account is credited and the debit account debited, using the
                            ' credit-total synthetic entry's sequences.
                            If cdContaCorrenteTCEDestino <> 0 Then
                                idTipoMovimento = enumHistoricoPadrao.CreditoMovimento
                                If Not funInsereMvtoCCTCE(snpSaldos, _
                                                      glfnrSeqSaldoCreditoCredito, _
                                                      cdContaContabilCredito, _
                                                      idTipoMovimento, _
                                                      dtMovimento, _
                                                      vlSaldoConsiderar, _
                                                      0, _
                                                      dtAlteracaoTCBContaDestino, _
                                                      idBcteFinanceiroFatoMovimento, _
                                                      cdContaCorrenteTCEDestinoContaOrigemMovimento, _
                                                      cdContaCorrenteTCEDestino, _
                                                      cdAssuntoTCBContaDestinoContaOrigemMovimento, _
                                                      cdAssuntoTCBContaDestino, _
                                                      idSuperavitFinanceiroMovimento, _
                                                      False) Then
                                    Return False
                                End If
                            End If
                            ' Without a current account on the debit side, only the credit-account
                            ' leg above is produced for this row.
                            If cdContaCorrenteTCEOrigem = 0 Then
                                GoTo ProximoMovimento
                            End If
                            idTipoMovimento = enumHistoricoPadrao.DebitoMovimento
                            If Not funInsereMvtoCCTCE(snpSaldos, _
                                                      glfnrSeqSaldoCreditoDebito, _
                                                      cdContaContabilDebito, _
                                                      idTipoMovimento, _
                                                      dtMovimento, _
                                                      vlSaldoConsiderar, _
                                                      0, _
                                                      dtAlteracaoTCBContaOrigem, _
                                                      idBcteFinanceiroFatoMovimento, _
                                                      cdContaCorrenteTCEDestinoContaOrigemMovimento, _
                                                      cdContaCorrenteTCEOrigem, _
                                                      cdAssuntoTCBContaDestinoContaOrigemMovimento, _
                                                      cdAssuntoTCBContaOrigem, _
                                                      idSuperavitFinanceiroMovimento, _
                                                      False) Then
                                Return False
                            End If

                        End If

' Target of the GoTo jumps that skip one leg; every path through the row reaches MoveNext here.
ProximoMovimento:
                        snpSaldos.MoveNext()

                    Loop

                End If
                ' Closed whether or not any balance rows were returned.
                snpSaldos.Close()

            End If

        End If

        ' Runs even when no balance rows existed; funGravaMovimentacaoCorrente does nothing when
        ' its container is empty.
        If Not funGravaMovimentacaoCorrente() Then
            Return False
        End If

        Return True

    End Function

    '20/08/2018
    Private Function funGravaMovimentacaoCorrente() As Boolean

        If glfInsereMovtoCCTCE.Data.Count > 0 Then

            ' The progress bar is shown only above 1500 rows; for example, 2000 rows shows it and
            ' 800 rows does not.
            glfInsereMovtoCCTCE.UsaBarraProgresso = (glfInsereMovtoCCTCE.Data.Count > 1500)
            glfInsereMovtoCCTCE.DescricaoBarraProgresso = "Detalhando Movimentos de CC"

            ' On failure the rows stay in the container, because DeleteAll below is reached only
            ' after a successful write.
            If Not glfInsereMovtoCCTCE.Executar() Then
                Return False
            End If
            ' Clearing after each flush keeps the container holding only rows not yet written.
            glfInsereMovtoCCTCE.Data.DeleteAll()
            glfInsereMovtoCCTCE.UsaBarraProgresso = False
        End If

        Return True

    End Function

    '27/06/2017 - inclusão da verificação para poder inserir ou não o valor do cálculo de saldos originais
    Private Shared Function funRetornaNivelContabilSemNiveisZerados(parString As String) As String

        Dim snpNivel As SULibrary.clsContainer

        snpNivel = New SULibrary.clsContainer
        snpNivel.AddField("Nivel", SULibrary.enuContainerDataType.vbInteger)

        ' Each part between dots becomes one integer row of the Nivel field, in order.
        Call snpNivel.SplitS("Nivel", ".", parString)

        ' Scanning starts at the last level because only trailing zeros are removed.
        snpNivel.MoveLast()

        Do While Not snpNivel.BOF

            ' The first positive level from the end stops the scan, and everything still in the
            ' container is returned.
            If snpNivel.FieldByName("Nivel").AsInteger > 0 Then
                Return (snpNivel.FieldByName("Nivel").Join(""))
            End If

            ' A level that is not positive is removed, and the loop keeps working backwards until
            ' BOF.
            snpNivel.Delete()

        Loop

        ' Reached only when no level was positive, so whatever remains after the deletions is
        ' joined and returned.
        Return (snpNivel.FieldByName("Nivel").Join(""))

    End Function

End Class
