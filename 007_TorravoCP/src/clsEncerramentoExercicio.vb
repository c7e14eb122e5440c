' Runs the year-end closing of the accounting exercise, and its reversal, for each management unit
' (UG), using closing rules read from the PPA tables. A caller sets the CLP, the standard history
' and the complement, then loads the rules into glfEncerramento with subCarregaDadosContas. It
' then calls funGravaLancamento inside an open transaction. An open exercise is closed by posting
' one entry per rule and UG and then blocking the months; a closed one is reopened by unblocking
' the months and deleting the closing movements. Each rule's amount comes from
' subCalculaValorEncerramento, and the payment and cancellation caches keep per-UG totals and used
' amounts, so later rules only take what earlier ones left.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports System.Text

Public Class clsEncerramentoExercicio

    ''' <summary>
    ''' Holds the closing rules that drive every posting. Its schema is built by the constructor and
    ''' its rows come from subCarregaDadosContas. funGravaValoresEncerramento moves its cursor, and
    ''' both funCalculaGravaValoresEncerramento and subCalculaValorEncerramento read and write the
    ''' current row, so the cursor position is shared state between those methods.
    ''' </summary>
    Private glfEncerramento As New clsContainer
    ''' <summary>
    ''' Written into idConjuntoLancamento of every posted row. funValidaGravacao rejects zero, but
    ''' only when the exercise is still open.
    ''' </summary>
    Private glfCodigoCLP As Integer
    ''' <summary>
    ''' Copied into cdHistoricoPadraoTela of each posted row, which funChamaEngrenagem passes on to
    ''' the engine.
    ''' </summary>
    Private glfHistoricoPadrao As Integer
    ''' <summary>
    ''' Copied into dsComplementoHistorico of each posted row. An empty value makes
    ''' funValidaGravacao refuse both closing and reopening.
    ''' </summary>
    Private glfTxtComplemento As String = ""

    ''' <summary>
    ''' Per-UG cache of payment totals, split by processed and not processed, current and earlier
    ''' inscription, plus the parts of each already consumed by rules. funCalculaValoresPagamento
    ''' fills the totals and funPreencheCamposValorCancPag raises the used amounts.
    ''' funGravaValoresEncerramento empties it at the start of every run.
    ''' </summary>
    Private glfContainerPagamento As New clsContainer
    ''' <summary>
    ''' Same layout and life cycle as the payment cache, but filled by funCalculaValoresCancelamento
    ''' and read by funCalculaCancProcNaoProc.
    ''' </summary>
    Private glfContainerCancelamento As New clsContainer
    ''' <summary>
    ''' Cache of expense amounts still to be settled, grouped by expense nature without dots.
    ''' funCalculaSaldoDespesa loads it only while it is empty, and funGravaValoresEncerramento
    ''' clears it at the start of each run.
    ''' </summary>
    Private glfContainerSaldoDespesa As New clsContainer
    Private locnrHistDisponivel As Integer
    ''' <summary>
    ''' Gates every progress-bar method of this class. funGravaValoresEncerramento and
    ''' funExcluiMovimentos set it to False outside exercise closing, and only the
    ''' MostraBarraProgresso property sets it back.
    ''' </summary>
    Private glfMostraBarraProgresso As Boolean = True
    Private glfBarraProgresso As New clsProgresso

    ''' <summary>
    ''' When True, funCalculaGravaValoresEncerramento always computes the amounts itself, and
    ''' funChamaEngrenagem never hands the posting to the conta corrente control.
    ''' FunTransfereSaldosCorrentesEntreNiveisContabeis also skips its transfer.
    ''' </summary>
    Private glfSomenteEncerramentoContabil As Boolean
    ''' <summary>
    ''' When True, funBloqueiaReabreExercicio reopens without asking the user for confirmation.
    ''' </summary>
    Private glfExecucaoSilenciosa As Boolean = False
    ''' <summary>
    ''' Supplies the conta corrente control flag read once by the constructor. funChamaEngrenagem
    ''' calls its EncerrarContas when that control applies to a posting.
    ''' </summary>
    Private glfContaCorrenteTCE As New clsContaCorrenteTCE

    ''' <summary>
    ''' Read once when the object is built, so later changes to the conta corrente setting are not
    ''' seen by an existing instance. It is the first test in both
    ''' funCalculaGravaValoresEncerramento and funChamaEngrenagem.
    ''' </summary>
    Private glfUtilizaControleCCTCE As Boolean

    ''' <summary>
    ''' Builds the container schemas before any load, because the SQL loads and the FieldByName
    ''' calls rely on these fields already existing.
    ''' </summary>
    Public Sub New()
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Read by funBloqueiaReabreExercicio only, to skip the reopening confirmation.
    ''' </summary>
    Public Property ExecucaoSilenciosa() As Boolean
        Get
            Return glfExecucaoSilenciosa
        End Get
        Set(ByVal value As Boolean)
            glfExecucaoSilenciosa = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the live rules container itself. Moving its cursor or editing its rows changes what
    ''' the posting loop in funGravaValoresEncerramento sees, including the ValorDebito and
    ''' ValorCredito fields that funCalculaGravaValoresEncerramento adds on first use.
    ''' </summary>
    Public ReadOnly Property Dados() As clsContainer
        Get
            Return glfEncerramento
        End Get
    End Property

    ''' <summary>
    ''' Write-only. The value is checked by funValidaGravacao and stamped on every posted row.
    ''' </summary>
    Public WriteOnly Property CodigoCLP() As Integer
        Set(ByVal vNewValue As Integer)
            glfCodigoCLP = vNewValue
        End Set
    End Property

    Public WriteOnly Property HistoricoPadrao() As Integer
        Set(ByVal vNewValue As Integer)
            glfHistoricoPadrao = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Write-only. It must be set before funGravaLancamento, because an empty complement fails
    ''' validation for both closing and reopening.
    ''' </summary>
    Public WriteOnly Property Complemento() As String
        Set(ByVal vNewValue As String)
            glfTxtComplemento = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Lets the caller turn the progress bar off. Nothing in this class turns it back on once
    ''' funGravaValoresEncerramento or funExcluiMovimentos has set it to False.
    ''' </summary>
    Public WriteOnly Property MostraBarraProgresso() As Boolean
        Set(ByVal vNewValue As Boolean)
            glfMostraBarraProgresso = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Also read by FunTransfereSaldosCorrentesEntreNiveisContabeis through this property rather
    ''' than through the field.
    ''' </summary>
    Public Property SomenteEncerramentoContabil() As Boolean
        Get
            Return glfSomenteEncerramentoContabil
        End Get
        Set(ByVal value As Boolean)
            glfSomenteEncerramentoContabil = value
        End Set
    End Property

    ''' <summary>
    ''' Loads the closing rules in two queries. The first finds the active rule header in force for
    ''' the exercise. The second reads that header's account rows, with descriptions, levels,
    ''' superávit indicators and conta corrente codes of the debit, credit and origin accounts, into
    ''' both parDados and glfEncerramento. parEncerramentoDezembro restricts the load to the
    ''' December rule type. parAltera5NivelContrapartidaVPAVPD swaps the normal movement-based
    ''' filter for a level-based one and drops the UNION branch.
    ''' </summary>
    Public Sub subCarregaDadosContas(parDados As clsContainer, parAltera5NivelContrapartidaVPAVPD As Boolean, parEncerramentoDezembro As Boolean)
        Dim rsEncerramentoExercicio As DAORecordset
        Dim ldtVigencia As Date = #12/30/1899#
        Dim lintCdLancamento As Integer
        Dim lstrSQL As String

        ' For each launch code the correlated MAX keeps only its latest vigência whose year is not
        ' after glbExercicio. TOP 1 with ORDER BY dtVigencia DESC, idPadrao then picks the newest
        ' of those, with ties going to the lowest idPadrao.
        lstrSQL = "SELECT TOP 1 cdLancamento, dtVigencia"
        lstrSQL = lstrSQL & "  From " & glbPrefixoPPA & "PPA.dbo.PPALancamentoEncerramentoExercicio px"
        lstrSQL = lstrSQL & " Where px.idSituacao = 0"
        lstrSQL = lstrSQL & "   AND px.dtVigencia = (SELECT MAX(dtVigencia)"
        lstrSQL = lstrSQL & "                          FROM " & glbPrefixoPPA & "PPA.dbo.PPALancamentoEncerramentoExercicio Vigencia"
        lstrSQL = lstrSQL & "                         WHERE Vigencia.cdLancamento = px.cdLancamento"
        lstrSQL = lstrSQL & "                           AND YEAR(Vigencia.dtVigencia) <= " & glbExercicio & ")"
        lstrSQL = lstrSQL & " ORDER BY dtVigencia DESC, idPadrao"

        ' If this query fails, nothing is cleared or loaded, so both containers keep whatever they
        ' held before the call.
        If supCreateRecordset(lstrSQL, TAM_MAXIMO_PESQUISA, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpSomenteLeitura, glbPlataforma, rsEncerramentoExercicio) = SUCESSO Then
            If Not rsEncerramentoExercicio.EOF Then
                ' These two values pin the second query to exactly one header, through the filters
                ' on vigência and launch code.
                ldtVigencia = rsEncerramentoExercicio.Fields("dtVigencia").Value
                lintCdLancamento = rsEncerramentoExercicio.Fields("cdLancamento").Value
            End If

            rsEncerramentoExercicio.Close()

            ' The initial sentinel date is only exceeded when a header was found. With no active
            ' header, both containers are left untouched rather than emptied.
            If ldtVigencia > #12/30/1899# Then
                ' CDate parses the text with the current culture, so the day-first string assumes
                ' a day/month culture. dtMovimento, idFuncionalidade and idTipoExecucao are the
                ' same constants on every row, and funChamaEngrenagem copies them into the engine.
                lstrSQL = " SELECT " & funSQLAjustaData(CDate("31/12/" & glbExercicio)) & " dtMovimento, "
                lstrSQL = lstrSQL & 158 & " as idFuncionalidade , "
                lstrSQL = lstrSQL & 3 & " as idTipoExecucao , "
                lstrSQL = lstrSQL & "   pl.cdContaContabilDebito,"
                lstrSQL = lstrSQL & "   pl.cdcontacontabilcredito,"
                lstrSQL = lstrSQL & "   ctadeb.dsconta                    dscontadebito,"
                lstrSQL = lstrSQL & "   ctadeb.cdnivelcontabil            cdnivelcontadebito,"
                ' Left(..., 1) keeps only the first character of the level code. The Altera5Nivel
                ' filter and ObterContasAnaliticasNaoRelacionadas test this same first character
                ' for 3 or 4.
                lstrSQL = lstrSQL & "   Left (ctadeb.cdnivelcontabil, 1)  cdnivelpaicontadebito,"
                lstrSQL = lstrSQL & "   ctadeb.cdencerramento             cdencerramentocontadebito,"
                lstrSQL = lstrSQL & "   ctacred.dsconta                   dscontacredito,"
                lstrSQL = lstrSQL & "   ctacred.cdnivelcontabil           cdnivelcontacredito,"
                lstrSQL = lstrSQL & "   Left (ctacred.cdnivelcontabil, 1) cdnivelpaicontacredito,"
                lstrSQL = lstrSQL & "   ctacred.cdencerramento            cdencerramentocontacredito,"
                lstrSQL = lstrSQL & "   ctaori.dsconta                    dscontaorigemsaldo,"
                lstrSQL = lstrSQL & "   ctaori.cdnivelcontabil            cdnivelcontaorigemsaldo,"
                lstrSQL = lstrSQL & "   Left (ctaori.cdnivelcontabil, 1)  cdnivelpaicontaorigemsaldo,"
                lstrSQL = lstrSQL & "   ctaori.cdencerramento             cdencerramentocontaorigemsaldo,"
                lstrSQL = lstrSQL & "   pl.sequencia,"
                lstrSQL = lstrSQL & "   pl.cdLancamento,"
                lstrSQL = lstrSQL & "   pl.dtVigencia,"
                lstrSQL = lstrSQL & "   pl.cdContaContabilOrigemSaldo,"

                ' tpEncerramento later becomes idBcteFinanceiro of the posted movement. December
                ' rows get 'N', and other rows get 'P' when cdTipoEncerramento is 2 and 'F'
                ' otherwise. Only 'P' and 'F' movements are later summed into
                ' SALDOCONTAENCERRAMENTO or deleted on reopening by funExcluiMovimentos.
                If parEncerramentoDezembro Then
                    lstrSQL = lstrSQL & "   'N' tpEncerramento,"
                Else
                    lstrSQL = lstrSQL & "   iif(pl.cdTipoEncerramento = 2,'P','F') tpEncerramento,"
                End If

                lstrSQL = lstrSQL & "   pl.cdTipoEncerramento,"
                lstrSQL = lstrSQL & "   pl.idTipoCalculoValor,"
                lstrSQL = lstrSQL & "   ctadeb.idIndicadorSuperavit idSuperavitDebito, "
                lstrSQL = lstrSQL & "   ctacred.idIndicadorSuperavit idSuperavitCredito, "
                lstrSQL = lstrSQL & "   ctaori.idIndicadorSuperavit idSuperavitOrigemSaldo, "
                ' Each account is joined twice to QueryContaContabilCCR: idtipo <> 4 gives the
                ' regular conta corrente code and idtipo = 4 gives the MSC one. LEFT JOIN keeps
                ' rule rows whose accounts have no such entry.
                lstrSQL = lstrSQL & "   CCRDeb.cdContaCorrenteTCE cdContaCorrenteDebito, "
                lstrSQL = lstrSQL & "   CCRCred.cdContaCorrenteTCE cdContaCorrenteCredito, "
                lstrSQL = lstrSQL & "   CCROrigemSaldo.cdContaCorrenteTCE cdContaCorrenteorigemsaldo, "
                lstrSQL = lstrSQL & "   CCRDebMSC.cdContaCorrenteTCE cdContaCorrenteDebitoMSC, "
                lstrSQL = lstrSQL & "   CCRCredMSC.cdContaCorrenteTCE cdContaCorrenteCreditoMSC, "
                lstrSQL = lstrSQL & "   CCROrigemSaldoMSC.cdContaCorrenteTCE cdContaCorrenteorigemsaldoMSC, "
                lstrSQL = lstrSQL & "   pl.idNaturezaSaldoContaOrigem"
                ' Old-style comma joins are mixed with LEFT JOINs here. Each LEFT JOIN binds only
                ' to the table just before its comma, and the WHERE clause then ties pl to ple,
                ' ctadeb and ctacred.
                lstrSQL = lstrSQL & " FROM " & glbPrefixoPPA & "PPA.dbo.PPALancamentoEncerramentoExercicio ple,"
                lstrSQL = lstrSQL & glbPrefixoPPA & "PPA.dbo.PPALancamentoEncerramentoExercicioContas pl"
                lstrSQL = lstrSQL & " LEFT JOIN dataview_conta_contabil ctaori"
                lstrSQL = lstrSQL & "   ON pl.cdcontacontabilorigemsaldo = ctaori.cdcontacontabil"
                lstrSQL = lstrSQL & " LEFT JOIN QueryContaContabilCCR CCROrigemSaldo "
                lstrSQL = lstrSQL & "   ON pl.cdcontacontabilorigemsaldo = CCROrigemSaldo.cdContaContabil and CCROrigemSaldo.idtipo <> 4"
                lstrSQL = lstrSQL & " LEFT JOIN QueryContaContabilCCR CCROrigemSaldoMSC "
                lstrSQL = lstrSQL & "   ON pl.cdcontacontabilorigemsaldo = CCROrigemSaldoMSC.cdContaContabil and CCROrigemSaldoMSC.idtipo = 4, "
                lstrSQL = lstrSQL & "   dataview_conta_contabil ctadeb"
                lstrSQL = lstrSQL & " LEFT JOIN QueryContaContabilCCR CCRDeb "
                lstrSQL = lstrSQL & "    ON ctadeb.cdContaContabil = CCRDeb.cdContaContabil and CCRDeb.idtipo <> 4"
                lstrSQL = lstrSQL & " LEFT JOIN QueryContaContabilCCR CCRDebMSC "
                lstrSQL = lstrSQL & "    ON ctadeb.cdContaContabil = CCRDebMSC.cdContaContabil and CCRDebMSC.idtipo = 4, "
                lstrSQL = lstrSQL & "   dataview_conta_contabil ctacred"
                lstrSQL = lstrSQL & " LEFT JOIN QueryContaContabilCCR CCRCred "
                lstrSQL = lstrSQL & "    ON ctaCred.cdContaContabil = CCRCred.cdContaContabil and CCRCred.idtipo <> 4"
                lstrSQL = lstrSQL & " LEFT JOIN QueryContaContabilCCR CCRCredMSC "
                lstrSQL = lstrSQL & "    ON ctaCred.cdContaContabil = CCRCredMSC.cdContaContabil and CCRCredMSC.idtipo = 4"
                lstrSQL = lstrSQL & " WHERE ple.cdLancamento = pl.cdLancamento"
                lstrSQL = lstrSQL & "   AND ple.dtvigencia = pl.dtvigencia"
                ' Restricts the rows to the single header chosen by the first query.
                lstrSQL = lstrSQL & "   AND ple.dtvigencia = " & funSQLAjustaData(ldtVigencia)
                lstrSQL = lstrSQL & "   AND ple.cdLancamento = " & lintCdLancamento

                ' December rules are exactly those with cdTipoEncerramento 4. Every other rule
                ' type is loaded when parEncerramentoDezembro is False.
                If parEncerramentoDezembro Then
                    lstrSQL = lstrSQL & "   AND pl.cdTipoEncerramento = 4"
                Else
                    lstrSQL = lstrSQL & "   AND pl.cdTipoEncerramento <> 4"
                End If

                ' First branch of the normal mode. It keeps rows that have an origin account and
                ' calc type 0, 11, 12 or 13, whose origin account has movements and whose origin
                ' account is not debited or credited by an earlier sequence of the same launch.
                ' Such a row whose origin account has no movements is loaded by neither branch.
                If Not parAltera5NivelContrapartidaVPAVPD Then
                    lstrSQL = lstrSQL & "   AND pl.cdContaContabilOrigemSaldo > 0 AND pl.idTipoCalculoValor IN (0,11,12,13)"
                    lstrSQL = lstrSQL & "   AND EXISTS (SELECT cdContaContabil FROM Movimento M"

                    ' For Estadual institutions only movements of UGs with idFormaContabilizacao =
                    ' 1 count as proof that the origin account has movements.
                    If glbTipoInstituicao = TipoInstituicao.Estadual Then
                        lstrSQL = lstrSQL & "   , UnidadeGestora UG"
                        lstrSQL = lstrSQL & "   WHERE M.cdContaContabil = pl.cdContaContabilOrigemSaldo"
                        lstrSQL = lstrSQL & "    AND M.cdUnidadeGestora = UG.cdUnidadeGestora"
                        lstrSQL = lstrSQL & "    AND UG.idFormaContabilizacao = 1)"
                    Else
                        lstrSQL = lstrSQL & "   WHERE M.cdContaContabil = pl.cdContaContabilOrigemSaldo)"
                    End If

                    ' Excludes a row when an earlier sequence of the same launch and vigência
                    ' posts to its origin account, on either side. For example, if sequence 1
                    ' debits account X and sequence 2 takes its balance from X, sequence 2 is left
                    ' out here and picked up by the UNION branch instead, whether or not X already
                    ' has movements.
                    lstrSQL = lstrSQL & "   AND NOT Sequencia IN (SELECT Sequencia FROM " & glbPrefixoPPA & "PPA.dbo.PPALancamentoEncerramentoExercicioContas A"
                    lstrSQL = lstrSQL & "                          WHERE A.dtvigencia   = PL.dtVigencia"
                    lstrSQL = lstrSQL & "                            AND A.cdLancamento = PL.cdLancamento"
                    lstrSQL = lstrSQL & "                            AND ( EXISTS (SELECT cdContaContabilDebito FROM " & glbPrefixoPPA & "PPA.dbo.PPALancamentoEncerramentoExercicioContas B"
                    lstrSQL = lstrSQL & "                                           WHERE B.sequencia < A.sequencia"
                    lstrSQL = lstrSQL & "                                             AND A.cdLancamento = B.cdLancamento"
                    lstrSQL = lstrSQL & "                                             AND A.dtVigencia   = B.dtVigencia"
                    lstrSQL = lstrSQL & "                                             AND A.cdContaContabilOrigemSaldo = B.cdContaContabilDebito)"
                    lstrSQL = lstrSQL & "                              OR (EXISTS (SELECT cdContaContabilCredito FROM " & glbPrefixoPPA & "PPA.dbo.PPALancamentoEncerramentoExercicioContas C"
                    lstrSQL = lstrSQL & "                                           WHERE C.sequencia < A.sequencia"
                    lstrSQL = lstrSQL & "                                             AND C.cdLancamento = A.cdLancamento"
                    lstrSQL = lstrSQL & "                                             AND C.dtVigencia   = A.dtVigencia"
                    lstrSQL = lstrSQL & "                                             AND A.cdContaContabilOrigemSaldo = C.cdContaContabilCredito) ) ))"
                Else
                    ' Altera5Nivel mode keeps only rows whose debit account level starts with 3 or
                    ' 4, and where the database function Funretornanivel with argument 5 gives
                    ' different results for the debit and credit levels. No movement check or
                    ' sequence check is applied in this mode.
                    lstrSQL = lstrSQL & "   AND Left (ctadeb.cdnivelcontabil, 1) IN (3,4)"
                    lstrSQL = lstrSQL & "   AND " & glbPrefixoPPA & "PPA.dbo.Funretornanivel(ctadeb.cdnivelcontabil, 5) <> " & glbPrefixoPPA & "PPA.dbo.Funretornanivel(ctaCred.cdnivelcontabil, 5)"
                End If

                lstrSQL = lstrSQL & "   AND ple.idsituacao = 0"
                lstrSQL = lstrSQL & "   AND pl.cdcontacontabildebito = ctadeb.cdcontacontabil"
                lstrSQL = lstrSQL & "   AND pl.cdcontacontabilcredito = ctacred.cdcontacontabil"

                ' The second half of the union selects the same columns with the same joins, so
                ' that rows rejected by the first branch's movement and sequence rules can be
                ' added under looser conditions.
                If Not parAltera5NivelContrapartidaVPAVPD Then
                    lstrSQL = lstrSQL & " UNION ALL SELECT " & funSQLAjustaData(CDate("31/12/" & glbExercicio)) & " dtMovimento, "
                    lstrSQL = lstrSQL & 158 & " as idFuncionalidade , "
                    lstrSQL = lstrSQL & 3 & " as idTipoExecucao , "
                    lstrSQL = lstrSQL & "   pl.cdContaContabilDebito,"
                    lstrSQL = lstrSQL & "   pl.cdcontacontabilcredito,"
                    lstrSQL = lstrSQL & "   ctadeb.dsconta                    dscontadebito,"
                    lstrSQL = lstrSQL & "   ctadeb.cdnivelcontabil            cdnivelcontadebito,"
                    lstrSQL = lstrSQL & "   Left (ctadeb.cdnivelcontabil, 1)  cdnivelpaicontadebito,"
                    lstrSQL = lstrSQL & "   ctadeb.cdencerramento             cdencerramentocontadebito,"
                    lstrSQL = lstrSQL & "   ctacred.dsconta                   dscontacredito,"
                    lstrSQL = lstrSQL & "   ctacred.cdnivelcontabil           cdnivelcontacredito,"
                    lstrSQL = lstrSQL & "   Left (ctacred.cdnivelcontabil, 1) cdnivelpaicontacredito,"
                    lstrSQL = lstrSQL & "   ctacred.cdencerramento            cdencerramentocontacredito,"
                    lstrSQL = lstrSQL & "   ctaori.dsconta                    dscontaorigemsaldo,"
                    lstrSQL = lstrSQL & "   ctaori.cdnivelcontabil            cdnivelcontaorigemsaldo,"
                    lstrSQL = lstrSQL & "   Left (ctaori.cdnivelcontabil, 1)  cdnivelpaicontaorigemsaldo,"
                    lstrSQL = lstrSQL & "   ctaori.cdencerramento             cdencerramentocontaorigemsaldo,"
                    lstrSQL = lstrSQL & "   pl.sequencia,"
                    lstrSQL = lstrSQL & "   pl.cdLancamento,"
                    lstrSQL = lstrSQL & "   pl.dtVigencia,"
                    lstrSQL = lstrSQL & "   pl.cdContaContabilOrigemSaldo,"

                    If parEncerramentoDezembro Then
                        lstrSQL = lstrSQL & "   'N' tpEncerramento,"
                    Else
                        lstrSQL = lstrSQL & "   iif(pl.cdTipoEncerramento = 2,'P','F') tpEncerramento,"
                    End If

                    lstrSQL = lstrSQL & "   pl.cdTipoEncerramento,"
                    lstrSQL = lstrSQL & "   pl.idTipoCalculoValor,"
                    lstrSQL = lstrSQL & "   ctadeb.idIndicadorSuperavit idSuperavitDebito, "
                    lstrSQL = lstrSQL & "   ctacred.idIndicadorSuperavit idSuperavitCredito, "
                    lstrSQL = lstrSQL & "   ctaori.idIndicadorSuperavit idSuperavitOrigemSaldo, "
                    lstrSQL = lstrSQL & "   CCRDeb.cdContaCorrenteTCE cdContaCorrenteDebito, "
                    lstrSQL = lstrSQL & "   CCRCred.cdContaCorrenteTCE cdContaCorrenteCredito, "
                    lstrSQL = lstrSQL & "   CCROrigemSaldo.cdContaCorrenteTCE cdContaCorrenteorigemsaldo, "
                    lstrSQL = lstrSQL & "   CCRDebMSC.cdContaCorrenteTCE cdContaCorrenteDebitoMSC, "
                    lstrSQL = lstrSQL & "   CCRCredMSC.cdContaCorrenteTCE cdContaCorrenteCreditoMSC, "
                    lstrSQL = lstrSQL & "   CCROrigemSaldoMSC.cdContaCorrenteTCE cdContaCorrenteorigemsaldoMSC, "
                    lstrSQL = lstrSQL & "   pl.idNaturezaSaldoContaOrigem"
                    lstrSQL = lstrSQL & " FROM " & glbPrefixoPPA & "PPA.dbo.PPALancamentoEncerramentoExercicio ple,"
                    lstrSQL = lstrSQL & glbPrefixoPPA & "PPA.dbo.PPALancamentoEncerramentoExercicioContas pl"
                    lstrSQL = lstrSQL & " LEFT JOIN dataview_conta_contabil ctaori"
                    lstrSQL = lstrSQL & "   ON pl.cdcontacontabilorigemsaldo = ctaori.cdcontacontabil"
                    lstrSQL = lstrSQL & " LEFT JOIN QueryContaContabilCCR CCROrigemSaldo "
                    lstrSQL = lstrSQL & "   ON pl.cdcontacontabilorigemsaldo = CCROrigemSaldo.cdContaContabil and CCROrigemSaldo.idTipo <> 4 "
                    lstrSQL = lstrSQL & " LEFT JOIN QueryContaContabilCCR CCROrigemSaldoMSC "
                    lstrSQL = lstrSQL & "   ON pl.cdcontacontabilorigemsaldo = CCROrigemSaldoMSC.cdContaContabil and CCROrigemSaldoMSC.idTipo = 4, "
                    lstrSQL = lstrSQL & "   dataview_conta_contabil ctadeb"
                    lstrSQL = lstrSQL & " LEFT JOIN QueryContaContabilCCR CCRDeb "
                    lstrSQL = lstrSQL & "    ON ctadeb.cdContaContabil = CCRDeb.cdContaContabil and CCRDeb.idTipo <> 4 "
                    lstrSQL = lstrSQL & " LEFT JOIN QueryContaContabilCCR CCRDebMSC "
                    lstrSQL = lstrSQL & "    ON ctadeb.cdContaContabil = CCRDebMSC.cdContaContabil and CCRDebMSC.idTipo = 4, "
                    lstrSQL = lstrSQL & "   dataview_conta_contabil ctacred"
                    lstrSQL = lstrSQL & " LEFT JOIN QueryContaContabilCCR CCRCred "
                    lstrSQL = lstrSQL & "    ON ctaCred.cdContaContabil = CCRCred.cdContaContabil and CCRCred.idTipo <> 4"
                    lstrSQL = lstrSQL & " LEFT JOIN QueryContaContabilCCR CCRCredMSC "
                    lstrSQL = lstrSQL & "    ON ctaCred.cdContaContabil = CCRCredMSC.cdContaContabil and CCRCredMSC.idTipo = 4"
                    lstrSQL = lstrSQL & " WHERE ple.cdLancamento = pl.cdLancamento"
                    lstrSQL = lstrSQL & "   AND ple.dtvigencia = pl.dtvigencia"
                    lstrSQL = lstrSQL & "   AND ple.dtvigencia = " & funSQLAjustaData(ldtVigencia)
                    lstrSQL = lstrSQL & "   AND ple.cdLancamento = " & lintCdLancamento

                    If parEncerramentoDezembro Then
                        lstrSQL = lstrSQL & "   AND pl.cdTipoEncerramento = 4"
                    Else
                        lstrSQL = lstrSQL & "   AND pl.cdTipoEncerramento <> 4"
                    End If

                    ' Rows whose origin account is posted by an earlier sequence, rows with no
                    ' origin account, and rows with a calc type outside 0, 11, 12 and 13 enter
                    ' here. These conditions never overlap the first branch, so no rule row is
                    ' loaded twice by the UNION ALL.
                    lstrSQL = lstrSQL & "   AND ( (pl.cdContaContabilOrigemSaldo > 0 AND pl.idTipoCalculoValor IN (0,11,12,13)"
                    lstrSQL = lstrSQL & "   AND ( EXISTS (select cdContaContabilDebito from " & glbPrefixoPPA & "PPA.dbo.PPALancamentoEncerramentoExercicioContas B"
                    lstrSQL = lstrSQL & "                  WHERE B.sequencia < pl.sequencia"
                    lstrSQL = lstrSQL & "                    AND pl.cdLancamento = B.cdLancamento"
                    lstrSQL = lstrSQL & "                    AND pl.dtVigencia   = B.dtVigencia"
                    lstrSQL = lstrSQL & "                    AND pl.cdContaContabilOrigemSaldo = B.cdContaContabilDebito)"
                    lstrSQL = lstrSQL & "     OR (EXISTS (select cdContaContabilCredito from " & glbPrefixoPPA & "PPA.dbo.PPALancamentoEncerramentoExercicioContas C"
                    lstrSQL = lstrSQL & "                  WHERE C.sequencia < pl.sequencia"
                    lstrSQL = lstrSQL & "                    AND PL.cdLancamento = C.cdLancamento "
                    lstrSQL = lstrSQL & "                    AND pl.dtVigencia   = C.dtVigencia"
                    lstrSQL = lstrSQL & "                    AND pl.cdContaContabilOrigemSaldo = C.cdContaContabilCredito) ) )"
                    lstrSQL = lstrSQL & ")"
                    lstrSQL = lstrSQL & "   OR pl.cdContaContabilOrigemSaldo = 0"
                    lstrSQL = lstrSQL & "   OR (pl.cdContaContabilOrigemSaldo > 0 AND NOT pl.idTipoCalculoValor IN (0,11,12,13) )"
                    lstrSQL = lstrSQL & ")"
                    lstrSQL = lstrSQL & "   AND ple.idsituacao = 0"
                    lstrSQL = lstrSQL & "   AND pl.cdcontacontabildebito = ctadeb.cdcontacontabil"
                    lstrSQL = lstrSQL & "   AND pl.cdcontacontabilcredito = ctacred.cdcontacontabil"
                End If

                ' The ORDER BY applies to the whole union, so rows from both branches interleave
                ' by sequence. A rule whose origin account is fed by an earlier sequence therefore
                ' comes after it in the posting loop.
                lstrSQL = lstrSQL & " ORDER  BY sequencia"

                ' Both targets are emptied right before the load, so a failed second query leaves
                ' them empty rather than stale.
                parDados.DeleteAll()
                glfEncerramento.DeleteAll()

                ' The same query is run twice instead of copying rows. This gives the caller's
                ' container and the internal one separate row sets, so the field additions and
                ' account swaps made during posting do not show up in parDados.
                CarregaSQL_Mvto(lstrSQL, parDados, False)
                CarregaSQL_Mvto(lstrSQL, glfEncerramento, False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads movements already posted with the baixainscricaorestoexercicioanterior history and
    ''' matches each one to a rule of the latest active vigência on or before 1 January of the
    ''' exercise. Rows are ordered by UG and rule sequence. The result goes only into parDados and
    ''' does not touch glfEncerramento.
    ''' </summary>
    Public Sub subCarregaDadosEncerramento(parDados As clsContainer, parCdUG As Short, parConsideraSomenteEncerramentoExercicio As Boolean)
        Dim lstrSQL As String


        lstrSQL = " SELECT " & funSQLAjustaData(CDate("31/12/" & glbExercicio)) & " dtMovimento, "
        lstrSQL = lstrSQL & "        158 AS idfuncionalidade,"
        lstrSQL = lstrSQL & "        3   AS idtipoexecucao,"
        ' The movement value is exposed as vlEncerramento, the same column name the posting loop
        ' fills, so both containers can be read the same way.
        lstrSQL = lstrSQL & "        mov.vlMovimento AS vlEncerramento,"
        lstrSQL = lstrSQL & "        Mov.cdUnidadeGestora,"
        lstrSQL = lstrSQL & " mov.cdContaContabil cdcontacontabildebito,"
        lstrSQL = lstrSQL & " mov.cdContrapartida cdcontacontabilcredito,"
        ' A movement may match its rule with the debit and credit accounts reversed, as
        ' funCalculaGravaValoresEncerramento posts them when it inverts. These CASE expressions
        ' describe the account actually debited. For example, with rule debit 100 and credit 200,
        ' a movement on account 200 against 100 reports the credit account's description and level
        ' in the debit columns.
        lstrSQL = lstrSQL & " case when ctadeb.cdContaContabil = mov.cdContaContabil then ctadeb.dsconta else ctacred.dsconta end dscontadebito,"
        lstrSQL = lstrSQL & " case when ctadeb.cdContaContabil = mov.cdContaContabil then ctadeb.cdnivelcontabil else ctacred.cdnivelcontabil end cdnivelcontadebito,"
        lstrSQL = lstrSQL & " case when ctadeb.cdContaContabil = mov.cdContaContabil then Left (ctadeb.cdnivelcontabil, 1) else Left (ctacred.cdnivelcontabil, 1) end cdnivelpaicontadebito,"
        lstrSQL = lstrSQL & " case when ctadeb.cdContaContabil = mov.cdContaContabil then ctadeb.cdencerramento else ctacred.cdencerramento end cdencerramentocontadebito,"
        ' Mirror of the debit CASEs: the credit columns follow the movement's cdContrapartida,
        ' whichever side of the rule it matched.
        lstrSQL = lstrSQL & " case when ctacred.cdContaContabil = mov.cdContrapartida then ctacred.dsconta else ctadeb.dsconta end dscontacredito,"
        lstrSQL = lstrSQL & " case when ctacred.cdContaContabil = mov.cdContrapartida then ctacred.cdnivelcontabil else ctadeb.cdnivelcontabil end cdnivelcontacredito,"
        lstrSQL = lstrSQL & " case when ctacred.cdContaContabil = mov.cdContrapartida then Left (ctacred.cdnivelcontabil, 1) else Left (ctadeb.cdnivelcontabil, 1) end cdnivelpaicontacredito,"
        lstrSQL = lstrSQL & " case when ctacred.cdContaContabil = mov.cdContrapartida then ctacred.cdencerramento else ctadeb.cdencerramento end cdencerramentocontacredito,"
        lstrSQL = lstrSQL & "        ctaori.dsconta                    dscontaorigemsaldo,"
        lstrSQL = lstrSQL & "        ctaori.cdnivelcontabil            cdnivelcontaorigemsaldo,"
        lstrSQL = lstrSQL & "        Left (ctaori.cdnivelcontabil, 1)  cdnivelpaicontaorigemsaldo,"
        lstrSQL = lstrSQL & "        ctaori.cdencerramento             cdencerramentocontaorigemsaldo,"
        lstrSQL = lstrSQL & "        pl.sequencia,"
        lstrSQL = lstrSQL & "        pl.cdlancamento,"
        lstrSQL = lstrSQL & "        pl.dtvigencia,"
        lstrSQL = lstrSQL & "        pl.cdcontacontabilorigemsaldo,"
        lstrSQL = lstrSQL & "        CASE"
        lstrSQL = lstrSQL & "        WHEN pl.cdtipoencerramento = 2 THEN 'P'"
        lstrSQL = lstrSQL & "        ELSE 'F'"
        lstrSQL = lstrSQL & "        END                      tpencerramento,"
        lstrSQL = lstrSQL & "        pl.cdtipoencerramento,"
        lstrSQL = lstrSQL & "        pl.idtipocalculovalor,"
        ' The conta corrente codes, regular and MSC, follow the same orientation swap as the
        ' descriptions above.
        lstrSQL = lstrSQL & " case when ctadeb.cdContaContabil = mov.cdContaContabil then CCRDeb.cdContaCorrenteTCE else CCRCred.cdContaCorrenteTCE end cdContaCorrenteDebito,"
        lstrSQL = lstrSQL & " case when ctadeb.cdContaContabil = mov.cdContaContabil then CCRDebMSC.cdContaCorrenteTCE else CCRCredMSC.cdContaCorrenteTCE end cdContaCorrenteDebitoMSC,"
        lstrSQL = lstrSQL & " case when ctacred.cdContaContabil = mov.cdContrapartida then CCRCred.cdContaCorrenteTCE else CCRDeb.cdContaCorrenteTCE end cdContaCorrenteCredito,"
        lstrSQL = lstrSQL & " case when ctacred.cdContaContabil = mov.cdContrapartida then CCRCredMSC.cdContaCorrenteTCE else CCRDebMSC.cdContaCorrenteTCE end cdContaCorrenteCreditoMSC,"
        lstrSQL = lstrSQL & "        CCROrigemSaldo.cdContaCorrenteTCE cdContaCorrenteorigemsaldo, "
        lstrSQL = lstrSQL & "        CCROrigemSaldoMSC.cdContaCorrenteTCE cdContaCorrenteorigemsaldoMSC, "
        lstrSQL = lstrSQL & "        pl.idnaturezasaldocontaorigem"
        lstrSQL = lstrSQL & " FROM   " & glbPrefixoPPA & "PPA.dbo.ppalancamentoencerramentoexercicio ple,"
        lstrSQL = lstrSQL & glbPrefixoPPA & "PPA.dbo.ppalancamentoencerramentoexerciciocontas pl"
        lstrSQL = lstrSQL & " LEFT JOIN dataview_conta_contabil ctaori"
        lstrSQL = lstrSQL & "    ON pl.cdcontacontabilorigemsaldo = ctaori.cdcontacontabil"
        lstrSQL = lstrSQL & " LEFT JOIN QueryContaContabilCCR CCROrigemSaldo "
        lstrSQL = lstrSQL & "    ON pl.cdcontacontabilorigemsaldo = CCROrigemSaldo.cdContaContabil and CCROrigemSaldo.idtipo <> 4 "
        lstrSQL = lstrSQL & " LEFT JOIN QueryContaContabilCCR CCROrigemSaldoMSC "
        lstrSQL = lstrSQL & "    ON pl.cdcontacontabilorigemsaldo = CCROrigemSaldoMSC.cdContaContabil and CCROrigemSaldoMSC.idtipo = 4, "
        lstrSQL = lstrSQL & "    dataview_conta_contabil ctadeb"
        lstrSQL = lstrSQL & " LEFT JOIN QueryContaContabilCCR CCRDeb "
        lstrSQL = lstrSQL & "    ON ctadeb.cdContaContabil = CCRDeb.cdContaContabil and CCRDeb.idTipo <> 4 "
        lstrSQL = lstrSQL & " LEFT JOIN QueryContaContabilCCR CCRDebMSC "
        lstrSQL = lstrSQL & "    ON ctadeb.cdContaContabil = CCRDebMSC.cdContaContabil and CCRDebMSC.idTipo = 4, "
        lstrSQL = lstrSQL & "    dataview_conta_contabil ctacred "
        lstrSQL = lstrSQL & " LEFT JOIN QueryContaContabilCCR CCRCred "
        lstrSQL = lstrSQL & "    ON ctaCred.cdContaContabil = CCRCred.cdContaContabil and CCRCred.idTipo <> 4 "
        lstrSQL = lstrSQL & " LEFT JOIN QueryContaContabilCCR CCRCredMSC "
        lstrSQL = lstrSQL & "    ON ctaCred.cdContaContabil = CCRCredMSC.cdContaContabil and CCRCredMSC.idTipo = 4, "
        ' The Movimento and UnidadeGestora tables are joined by comma. The WHERE clause below
        ' links them to the rule rows by accounts in either direction and to the UG.
        lstrSQL = lstrSQL & "    Movimento Mov, UnidadeGestora UG "
        lstrSQL = lstrSQL & " WHERE ple.cdlancamento = pl.cdlancamento"
        lstrSQL = lstrSQL & "   AND ple.dtvigencia = pl.dtvigencia"
        ' Unlike subCarregaDadosContas, the vigência here is one global MAX over all active
        ' headers dated on or before 1 January of the exercise, not the latest one per launch.
        lstrSQL = lstrSQL & "   AND ple.dtvigencia = (SELECT Max (px.dtvigencia)"
        lstrSQL = lstrSQL & "                         FROM   " & glbPrefixoPPA & "PPA.dbo.ppalancamentoencerramentoexercicio px"
        lstrSQL = lstrSQL & "                           WHERE px.idsituacao = 0"
        lstrSQL = lstrSQL & "                           AND px.dtvigencia <= " & funSQLAjustaData(CDate("01/01/" & glbExercicio)) & ")"
        lstrSQL = lstrSQL & "   AND ple.idsituacao = 0"
        lstrSQL = lstrSQL & "   AND pl.cdcontacontabildebito = ctadeb.cdcontacontabil"
        lstrSQL = lstrSQL & "   AND pl.cdcontacontabilcredito = ctacred.cdcontacontabil"
        ' A movement matches a rule when its account pair equals the rule's pair in either
        ' direction.
        lstrSQL = lstrSQL & "   AND ((mov.cdContaContabil = pl.cdContaContabilDebito"
        lstrSQL = lstrSQL & "     AND mov.cdContraPartida = pl.cdContaContabilCredito)"
        lstrSQL = lstrSQL & "     OR (mov.cdContaContabil = pl.cdContaContabilCredito"
        lstrSQL = lstrSQL & "     AND mov.cdContraPartida = pl.cdContaContabilDebito))"
        lstrSQL = lstrSQL & "   AND mov.cdHistoricoSistema = " & HistoricoSistema.baixainscricaorestoexercicioanterior
        lstrSQL = lstrSQL & "   AND UG.cdUnidadeGestora = Mov.cdUnidadeGestora"

        ' 9999 stands for all UGs returned by fugRetornaUGCentralizada; any other value filters a
        ' single UG.
        If parCdUG = 9999 Then
            lstrSQL = lstrSQL & " AND UG.cdUnidadeGestora IN " & fugRetornaUGCentralizada(True)
        Else
            lstrSQL = lstrSQL & " AND UG.cdUnidadeGestora = " & parCdUG
        End If

        ' When requested, only partial and final closing rule types are kept, using the numeric
        ' values of the two enum members in the IN list.
        If parConsideraSomenteEncerramentoExercicio Then
            lstrSQL = lstrSQL & String.Format(" AND pl.cdtipoencerramento IN ({0},{1})", enumTipoEncerramento.enuTipoEncerramento_Parcial.GetHashCode, enumTipoEncerramento.enuTipoEncerramento_Final.GetHashCode)
        End If

        lstrSQL = lstrSQL & "   ORDER  BY ug.cdunidadegestora, sequencia"

        parDados.DeleteAll()

        CarregaSQL_Mvto(lstrSQL, parDados, False)

    End Sub

    ''' <summary>
    ''' Defines the field layouts that the SQL loads and the FieldByName calls depend on. The rules
    ''' container gets extra fields beyond the query columns, such as idConjuntoLancamento,
    ''' vlEncerramento and dsComplementoHistorico, which the posting loop fills in.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        With glfEncerramento
            ' This field is not returned by subCarregaDadosContas.
            ' funCalculaGravaValoresEncerramento sets it per UG just before each posting.
            .AddField("cdUnidadeGestora", enuDataFieldType.tpAsLong)        'Guarda a Unidade Gestora do Lançamento
            'Conta Origem do Saldo
            .AddField("cdContaContabilOrigemSaldo", enuDataFieldType.tpAsLong)
            .AddField("idNaturezaSaldoContaOrigem", enuDataFieldType.tpAsLong)
            .AddField("idTipoCalculoValor", enuDataFieldType.tpAsLong)
            'Contas
            .AddField("cdContaContabilDebito", enuDataFieldType.tpAsLong)
            .AddField("cdContaContabilCredito", enuDataFieldType.tpAsLong)
            .AddField("cdHistoricoPadraoTela", enuDataFieldType.tpAsLong)
            'Dados da Engrenagem
            .AddField("dtMovimento", enuDataFieldType.tpAsDate)
            .AddField("idFuncionalidade", enuDataFieldType.tpAsLong)
            .AddField("idConjuntoLancamento", enuDataFieldType.tpAsLong)
            .AddField("idTipoExecucao", enuDataFieldType.tpAsLong)
            .AddField("vlEncerramento", enuDataFieldType.tpAsCurrency)
            .AddField("tpEncerramento", enuDataFieldType.tpAsString)
            .AddField("cdNivelContaDebito", enuDataFieldType.tpAsString)
            .AddField("dsComplementoHistorico", enuDataFieldType.tpAsString)
            .AddField("idSuperavitFinanceiro", enuDataFieldType.tpAsString)
            .AddField("idSuperavitDebito", enuDataFieldType.tpAsLong)
            .AddField("idSuperavitCredito", enuDataFieldType.tpAsLong)
            .AddField("idSuperavitOrigemSaldo", enuDataFieldType.tpAsLong)
            .AddField("cdContaCorrenteDebito", enuDataFieldType.tpAsLong)
            .AddField("cdContaCorrenteDebitoMSC", enuDataFieldType.tpAsLong)
            .AddField("cdContaCorrenteCredito", enuDataFieldType.tpAsLong)
            .AddField("cdContaCorrenteCreditoMSC", enuDataFieldType.tpAsLong)
            .AddField("cdContaCorrenteOrigemSaldo", enuDataFieldType.tpAsLong)
            .AddField("cdContaCorrenteOrigemSaldoMSC", enuDataFieldType.tpAsLong)

        End With

        'Pagamentos por UG
        With glfContainerPagamento
            ' One row per UG. Each total column has a matching used column, and
            ' funPreencheCamposValorCancPag raises the used one so that later rules only see the
            ' remainder.
            .AddField("cdUnidadeGestora", enuDataFieldType.tpAsLong)
            .AddField("vlProcessadoExercicio", enuDataFieldType.tpAsCurrency)
            .AddField("vlUtilizadoProcessadoExercicio", enuDataFieldType.tpAsCurrency)
            .AddField("vlNaoProcessadoExercicio", enuDataFieldType.tpAsCurrency)
            .AddField("vlUtilizadoNaoProcessadoExercicio", enuDataFieldType.tpAsCurrency)
            .AddField("vlProcessadoExercicioAnterior", enuDataFieldType.tpAsCurrency)
            .AddField("vlUtilizadoProcessadoExercicioAnterior", enuDataFieldType.tpAsCurrency)
            .AddField("vlNaoProcessadoExercicioAnterior", enuDataFieldType.tpAsCurrency)
            .AddField("vlUtilizadoNaoProcessadoExercicioAnterior", enuDataFieldType.tpAsCurrency)
        End With

        'Cancelamentos por UG
        With glfContainerCancelamento
            ' Same layout as the payment cache, so funPreencheCamposValorCancPag can work on
            ' either container by field name.
            .AddField("cdUnidadeGestora", enuDataFieldType.tpAsLong)
            .AddField("vlProcessadoExercicio", enuDataFieldType.tpAsCurrency)
            .AddField("vlUtilizadoProcessadoExercicio", enuDataFieldType.tpAsCurrency)
            .AddField("vlNaoProcessadoExercicio", enuDataFieldType.tpAsCurrency)
            .AddField("vlUtilizadoNaoProcessadoExercicio", enuDataFieldType.tpAsCurrency)
            .AddField("vlProcessadoExercicioAnterior", enuDataFieldType.tpAsCurrency)
            .AddField("vlUtilizadoProcessadoExercicioAnterior", enuDataFieldType.tpAsCurrency)
            .AddField("vlNaoProcessadoExercicioAnterior", enuDataFieldType.tpAsCurrency)
            .AddField("vlUtilizadoNaoProcessadoExercicioAnterior", enuDataFieldType.tpAsCurrency)
        End With


        ' Evaluated once per instance and kept in glfUtilizaControleCCTCE for every later routing
        ' decision.
        glfUtilizaControleCCTCE = glfContaCorrenteTCE.UtilizaControleContaCorrente(True)

    End Sub

    '=====================================================================================================================================================
    Public Function funGravaLancamento(ByRef parMensagemErro As String,
                                       Optional ByRef parCampoFoco As Object = Nothing,
                                       Optional parBarraProgresso As VB6ProgressBar = Nothing,
                                       Optional parCdUG As Short = 9999,
                                       Optional ByVal parlblReabertura As Object = Nothing) As Boolean

        ' Single entry point that toggles the exercise. An open exercise is closed by posting all
        ' rules for the UG scope and then blocking the months; a closed one is reopened through
        ' funBloqueiaReabreExercicio(True, ...), which also deletes the closing movements. The
        ' method never commits or rolls back: on False the caller's transaction still holds any
        ' partial writes, and the reason is in parMensagemErro when the callee set it.
        Dim llogExercicioEncerrado As Boolean


        ' Refuses to run outside a transaction, because closing spans many inserts, deletes and
        ' saldo updates that must succeed or fail together.
        If Not glbInTransacao Then
            supSMsgBox("A gravação dos Lançamentos só poderá ocorrer dentro de uma transação!", vbInformation)
            funGravaLancamento = False
            Exit Function
        End If

        ' The closed state decides the direction of the whole run. For 9999 it is judged across
        ' all UGs in scope; see funExercicioEncerrado.
        llogExercicioEncerrado = funExercicioEncerrado(parCdUG)

        ' A CLP is only required when closing, but the complement is required in both directions.
        If Not funValidaGravacao(parCampoFoco, llogExercicioEncerrado) Then
            funGravaLancamento = False
            Exit Function
        End If

        ' Reopening is complete once funBloqueiaReabreExercicio returns, so this path skips the
        ' posting and the final blocking step.
        If llogExercicioEncerrado Then
            If Not funBloqueiaReabreExercicio(True, parMensagemErro, parCdUG, parBarraProgresso, parlblReabertura) Then
                funGravaLancamento = False
                Exit Function
            Else
                funGravaLancamento = True
                Exit Function
            End If
        Else
            ' Posts every rule for every UG in scope, passing True so the closing-only steps run
            ' as well: validations, restos saldo, SALDOCONTAENCERRAMENTO rebuild and the DDR
            ' transfer.
            If Not funGravaValoresEncerramento(parCdUG, parMensagemErro, True, parBarraProgresso, parlblReabertura) Then
                Call sugHabilitaValidacoesIniciaisContabilizacao()
                funGravaLancamento = False
                Exit Function
            End If
        End If

        Call subPreencheUsuario()

        ' Blocking the months comes only after all postings succeed, so a failed posting never
        ' leaves the exercise marked as closed.
        If Not funBloqueiaReabreExercicio(False, parMensagemErro, parCdUG) Then
            funGravaLancamento = False
            Exit Function
        End If

        funGravaLancamento = True

    End Function

    ''' <summary>
    ''' Builds the query behind funCalculaValoresPagamento. It lists the exercise's payment
    ''' movements on empenhos of one UG, with the columns needed to classify each one. For exercise
    ''' N, parAnterior False selects empenhos issued in N−1, and True selects those issued before
    ''' N−1.
    ''' </summary>
    Private Function funMontaSqlResumoPagamento(parCdUG As Integer, parAnterior As Boolean) As String
        Dim lstrSQL As String = ""

        lstrSQL = " SELECT empenho.dtanoemissao,"
        lstrSQL = lstrSQL & "   empenho.cdunidadegestora,"
        lstrSQL = lstrSQL & "   cdtipomovimento,"
        lstrSQL = lstrSQL & "   vlmovimento,"
        lstrSQL = lstrSQL & "   nrcomplhistorico,"
        lstrSQL = lstrSQL & "   movimento.inmovimentorestos,"
        lstrSQL = lstrSQL & "   nrsequencia,"
        lstrSQL = lstrSQL & "   nrsequenciasistema,"
        lstrSQL = lstrSQL & "   cdhistoricosistema"
        lstrSQL = lstrSQL & " FROM   empenho,"
        lstrSQL = lstrSQL & "        movimento"
        lstrSQL = lstrSQL & " WHERE  movimento.dtmovimento BETWEEN " & funSQLAjustaData(CDate("01/01/" & glbExercicio)) & " AND " & funSQLAjustaData(CDate("31/12/" & glbExercicio))
        ' The subtraction is evaluated before the & concatenation, so the text gets the year
        ' number N−1 after the chosen operator.
        lstrSQL = lstrSQL & "     AND empenho.dtanoemissao " & If(parAnterior, "<", "=") & glbExercicio - 1
        lstrSQL = lstrSQL & "     AND empenho.cdunidadegestora = movimento.cdunidadegestora"
        lstrSQL = lstrSQL & "     AND empenho.dtanoemissao = movimento.dtanoemissao"
        lstrSQL = lstrSQL & "     AND empenho.nrempenho = movimento.nrempenho"
        ' Only empenho-level movements with positive values and a non-negative subempenho sequence
        ' are listed.
        lstrSQL = lstrSQL & "     AND movimento.idempenho = 1"
        lstrSQL = lstrSQL & "     AND movimento.nrsequenciasubempenho >= 0"
        lstrSQL = lstrSQL & "     AND movimento.cdfornecedor = empenho.cdfornecedor"
        lstrSQL = lstrSQL & "     AND movimento.vlmovimento > 0"
        ' Keeps movement types 453–454 and 472–473, but drops the 472–473 rows with system history
        ' 538 or 539.
        lstrSQL = lstrSQL & "     AND ( movimento.cdtipomovimento BETWEEN 453 AND 454"
        lstrSQL = lstrSQL & "            OR ( movimento.cdtipomovimento BETWEEN 472 AND 473"
        lstrSQL = lstrSQL & "                 AND cdhistoricosistema <> 538"
        lstrSQL = lstrSQL & "                 AND cdhistoricosistema <> 539 ) )"
        ' Standard histories 576, 577, 582 and 583 are the ones funCalculaValoresCancelamento
        ' counts on types 453 and 454. Excluding them here means no movement is counted both as a
        ' payment and as a cancellation.
        lstrSQL = lstrSQL & "     AND ( cdhistoricopadrao <> 576"
        lstrSQL = lstrSQL & "           AND cdhistoricopadrao <> 577 )"
        lstrSQL = lstrSQL & "     AND ( cdhistoricopadrao <> 582"
        lstrSQL = lstrSQL & "           AND cdhistoricopadrao <> 583 )"
        ' The UG filter is applied to the empenho, and movements follow it through the UG and
        ' empenho-number join.
        lstrSQL = lstrSQL & "     AND empenho.cdunidadegestora = " & parCdUG
        lstrSQL = lstrSQL & "     AND movimento.dtanoemissao " & If(parAnterior, "<", "=") & glbExercicio - 1
        lstrSQL = lstrSQL & " ORDER  BY empenho.dtanoemissao,"
        lstrSQL = lstrSQL & "           movimento.dtmovimento,"
        lstrSQL = lstrSQL & "           empenho.nrempenho,"
        lstrSQL = lstrSQL & "           nrSequencia"

        Return lstrSQL

    End Function

    ''' <summary>
    ''' Computes processed and not-processed cancellation totals for one UG and stores them in the
    ''' current row of parContainerCancelamento. The caller must position that row first, as
    ''' funCalculaCancProcNaoProc does with Locate or Insert. Returns True only when the query runs;
    ''' on failure the container is left unchanged and the function returns False.
    ''' </summary>
    Private Function funCalculaValoresCancelamento(parCdUG As Integer, parAnterior As Boolean, parContainerCancelamento As clsContainer) As Boolean


        Dim lstrSQL As String
        Dim ldecCanceladoProc As Decimal
        Dim ldecCanceladoNaoProc As Decimal
        Dim rsCancelamentoCalculo As DAORecordset

        ' The inner query sums per emission year, and the outer COALESCE(SUM) folds those rows
        ' into one row whose values are 0 when nothing matches.
        lstrSQL = "   select coalesce(sum(canceladoproc),0) canceladoproc, coalesce(sum(canceladonaoproc),0) canceladonaoproc from (   " &
        "   SELECT empenho.dtanoemissao,"
        ' Processed part = reserved value of qualifying 453 rows minus that of qualifying 454
        ' rows, plus reserved 433 minus reserved 434. The not-processed part uses value minus
        ' reserved in the same four places. Example: one 453 row worth 100 with 30 reserved and
        ' one 454 row worth 20 with 5 reserved give processed 25 and not processed 55.
        lstrSQL = lstrSQL & "     Sum (CASE"
        lstrSQL = lstrSQL & "          WHEN cdTipoMovimento = 453 AND cdhistoricosistema = 536"
        lstrSQL = lstrSQL & "               AND cdhistoricopadrao IN ( 576, 582 ) "
        lstrSQL = lstrSQL & "          THEN vlreservado"
        lstrSQL = lstrSQL & "          ELSE 0"
        lstrSQL = lstrSQL & "          END) - "
        lstrSQL = lstrSQL & "          Sum (CASE"
        lstrSQL = lstrSQL & "               WHEN cdTipoMovimento = 454 AND cdhistoricosistema = 537"
        lstrSQL = lstrSQL & "                  AND cdhistoricopadrao IN ( 577, 583 ) "
        lstrSQL = lstrSQL & "               THEN vlreservado"
        lstrSQL = lstrSQL & "               ELSE 0"
        lstrSQL = lstrSQL & "               END) + "
        lstrSQL = lstrSQL & "          ( Sum (CASE"
        lstrSQL = lstrSQL & "                 WHEN cdtipomovimento = 433 "
        lstrSQL = lstrSQL & "                 THEN vlreservado"
        lstrSQL = lstrSQL & "                 ELSE 0"
        lstrSQL = lstrSQL & "                 END) - "
        lstrSQL = lstrSQL & "            Sum (CASE"
        lstrSQL = lstrSQL & "                 WHEN cdtipomovimento = 434 THEN vlreservado"
        lstrSQL = lstrSQL & "                 ELSE 0"
        lstrSQL = lstrSQL & "                 END) ) AS canceladoproc,"
        lstrSQL = lstrSQL & "     Sum (CASE"
        lstrSQL = lstrSQL & "          WHEN cdTipoMovimento = 453"
        lstrSQL = lstrSQL & "               AND cdhistoricosistema = 536 AND cdhistoricopadrao IN ( 576, 582 ) "
        lstrSQL = lstrSQL & "          THEN vlmovimento - vlreservado"
        lstrSQL = lstrSQL & "          ELSE 0"
        lstrSQL = lstrSQL & "          END) - "
        lstrSQL = lstrSQL & "          Sum (CASE"
        lstrSQL = lstrSQL & "               WHEN cdTipoMovimento = 454"
        lstrSQL = lstrSQL & "                    AND cdhistoricosistema = 537 AND cdhistoricopadrao IN ( 577, 583 ) "
        lstrSQL = lstrSQL & "               THEN vlmovimento - vlreservado"
        lstrSQL = lstrSQL & "               ELSE 0"
        lstrSQL = lstrSQL & "               END) + "
        lstrSQL = lstrSQL & "          Sum (CASE"
        lstrSQL = lstrSQL & "               WHEN cdtipomovimento = 433 THEN vlmovimento - vlreservado"
        lstrSQL = lstrSQL & "               ELSE 0"
        lstrSQL = lstrSQL & "               END) - "
        lstrSQL = lstrSQL & "          Sum (CASE"
        lstrSQL = lstrSQL & "               WHEN cdtipomovimento = 434 THEN vlmovimento - vlreservado"
        lstrSQL = lstrSQL & "               ELSE 0"
        lstrSQL = lstrSQL & "               END)     AS canceladonaoproc"
        lstrSQL = lstrSQL & " FROM   empenho,"
        lstrSQL = lstrSQL & "        movimento"
        ' Same exercise window and emission-year rule as funMontaSqlResumoPagamento, so payments
        ' and cancellations of the same period line up.
        lstrSQL = lstrSQL & " WHERE  movimento.dtmovimento BETWEEN " & funSQLAjustaData(CDate("01/01/" & glbExercicio)) & " AND " & funSQLAjustaData(CDate("31/12/" & glbExercicio))
        lstrSQL = lstrSQL & "    AND empenho.dtanoemissao " & If(parAnterior, "<", "=") & glbExercicio - 1
        lstrSQL = lstrSQL & "    AND movimento.dtanoemissao = empenho.dtanoemissao"
        lstrSQL = lstrSQL & "    AND empenho.nrempenho = movimento.nrempenho"
        lstrSQL = lstrSQL & "    AND movimento.idempenho = 1"
        lstrSQL = lstrSQL & "    AND ( movimento.cdtipomovimento = 433"
        lstrSQL = lstrSQL & "          OR movimento.cdtipomovimento = 434"
        lstrSQL = lstrSQL & "          OR ( movimento.cdtipomovimento = 453"
        lstrSQL = lstrSQL & "               AND cdhistoricosistema = 536"
        lstrSQL = lstrSQL & "               AND cdhistoricopadrao IN ( 576, 582 ) )"
        lstrSQL = lstrSQL & "          OR ( movimento.cdtipomovimento = 454"
        lstrSQL = lstrSQL & "               AND cdhistoricosistema = 537"
        lstrSQL = lstrSQL & "               AND cdhistoricopadrao IN ( 577, 583 ) ) )"
        lstrSQL = lstrSQL & "    AND movimento.cdfornecedor = empenho.cdfornecedor"
        lstrSQL = lstrSQL & "    AND empenho.cdunidadegestora = movimento.cdunidadegestora"
        lstrSQL = lstrSQL & "    AND empenho.cdunidadegestora = " & parCdUG
        lstrSQL = lstrSQL & "    GROUP  BY empenho.dtanoemissao) tab"


        If supCreateRecordset(lstrSQL, TAM_MAXIMO_PESQUISA, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpSomenteLeitura, glbPlataforma, rsCancelamentoCalculo) = SUCESSO Then
            If Not rsCancelamentoCalculo.EOF Then
                ldecCanceladoProc = rsCancelamentoCalculo.Fields("CanceladoProc").Value
                ldecCanceladoNaoProc = rsCancelamentoCalculo.Fields("CanceladoNaoProc").Value
            End If

            ' Only the period columns chosen by parAnterior are written. The other period keeps
            ' whatever an earlier call stored.
            If parAnterior Then
                parContainerCancelamento.FieldByName("vlNaoProcessadoExercicioAnterior").AsCurrency = ldecCanceladoNaoProc
                parContainerCancelamento.FieldByName("vlProcessadoExercicioAnterior").AsCurrency = ldecCanceladoProc
            Else
                parContainerCancelamento.FieldByName("vlNaoProcessadoExercicio").AsCurrency = ldecCanceladoNaoProc
                parContainerCancelamento.FieldByName("vlProcessadoExercicio").AsCurrency = ldecCanceladoProc
            End If

            funCalculaValoresCancelamento = True
        End If

    End Function

    ''' <summary>
    ''' Adds up one UG's payments of the chosen period into processed and not-processed totals, then
    ''' stores them in the current row of parContainerPagamento. Types 454 and 473 are subtracted
    ''' and the rest are added, with system history 455 as an added case. For the 454, 473 and 455
    ''' cases, the processed flag is read from the movement the row points to through
    ''' nrSequenciaSistema, which costs one extra query per such row. Returns False when any query
    ''' fails, and then writes nothing.
    ''' </summary>
    Private Function funCalculaValoresPagamento(parCdUG As Integer, parAnterior As Boolean, parContainerPagamento As clsContainer) As Boolean

        Dim ldecSaldoProcExercicio As Decimal
        Dim ldecSaldoNaoProcExercicio As Decimal
        Dim rsSaldosPagamento As DAORecordset
        Dim lstrSQL As String
        Dim rsMovimento As DAORecordset


        lstrSQL = funMontaSqlResumoPagamento(parCdUG, parAnterior)

        Dim lstrVerificarMovimentoRestosEstorno As String = ""

        If supCreateRecordset(lstrSQL, TAM_MAXIMO_PESQUISA, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpSomenteLeitura, glbPlataforma, rsSaldosPagamento) = SUCESSO Then
            While Not rsSaldosPagamento.EOF
                ' Rows with movement types 454 or 473 are subtracted from the totals instead of
                ' added.
                If rsSaldosPagamento.Fields("cdTipoMovimento").Value = 454 Or rsSaldosPagamento.Fields("cdTipoMovimento").Value = 473 Then
                    lstrVerificarMovimentoRestosEstorno = "SELECT "
                    ' With system history 456, the inner SELECT reads inMovimentoRestos from the
                    ' movement that the linked movement itself points to through its
                    ' nrSequenciaSistema, two hops from the payment row. Otherwise the flag is
                    ' read from the linked movement directly.
                    If rsSaldosPagamento.Fields("cdhistoricosistema").Value = 456 And rsSaldosPagamento.Fields("cdhistoricosistema").Value <> 539 Then
                        lstrVerificarMovimentoRestosEstorno = lstrVerificarMovimentoRestosEstorno & " (SELECT inMovimentoRestos "
                        lstrVerificarMovimentoRestosEstorno = lstrVerificarMovimentoRestosEstorno & " FROM Movimento AS MovimentoRestosEstorno "
                        lstrVerificarMovimentoRestosEstorno = lstrVerificarMovimentoRestosEstorno & " WHERE MovimentoRestosEstorno.nrSequencia = Movimento.nrSequenciaSistema "
                        lstrVerificarMovimentoRestosEstorno = lstrVerificarMovimentoRestosEstorno & " AND MovimentoRestosEstorno.cdUnidadeGestora = Movimento.cdUnidadeGestora) inMovimentoRestos "
                    Else
                        lstrVerificarMovimentoRestosEstorno = lstrVerificarMovimentoRestosEstorno & " inMovimentoRestos "
                    End If
                    lstrVerificarMovimentoRestosEstorno = lstrVerificarMovimentoRestosEstorno & " FROM Movimento "
                    lstrVerificarMovimentoRestosEstorno = lstrVerificarMovimentoRestosEstorno & " WHERE nrSequencia = " & rsSaldosPagamento.Fields("nrSequenciaSistema").Value
                    lstrVerificarMovimentoRestosEstorno = lstrVerificarMovimentoRestosEstorno & " AND cdUnidadeGestora = " & rsSaldosPagamento.Fields("cdUnidadeGestora").Value

                    If supCreateRecordset(lstrVerificarMovimentoRestosEstorno, TAM_MAXIMO_PESQUISA, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpSomenteLeitura, glbPlataforma, rsMovimento) = SUCESSO Then
                        ' When the linked movement is not found, the payment row's own
                        ' inMovimentoRestos decides between processed and not processed.
                        If Not rsMovimento.EOF Then
                            If rsMovimento.Fields("inMovimentoRestos").Value = True Then
                                ldecSaldoProcExercicio = ldecSaldoProcExercicio - rsSaldosPagamento.Fields("vlMovimento").Value
                            Else
                                ldecSaldoNaoProcExercicio = ldecSaldoNaoProcExercicio - rsSaldosPagamento.Fields("vlMovimento").Value
                            End If
                        Else
                            If rsSaldosPagamento.Fields("inMovimentoRestos").Value = True Then
                                ldecSaldoProcExercicio = ldecSaldoProcExercicio - rsSaldosPagamento.Fields("vlMovimento").Value
                            Else
                                ldecSaldoNaoProcExercicio = ldecSaldoNaoProcExercicio - rsSaldosPagamento.Fields("vlMovimento").Value
                            End If
                        End If
                        rsMovimento.Close()
                    Else
                        Exit Function
                    End If
                ElseIf rsSaldosPagamento.Fields("cdhistoricosistema").Value = 455 Then
                    lstrVerificarMovimentoRestosEstorno = "SELECT inMovimentoRestos FROM Movimento"
                    lstrVerificarMovimentoRestosEstorno = lstrVerificarMovimentoRestosEstorno & " WHERE nrSequencia = " & rsSaldosPagamento.Fields("nrSequenciaSistema").Value
                    lstrVerificarMovimentoRestosEstorno = lstrVerificarMovimentoRestosEstorno & " AND cdUnidadeGestora = " & rsSaldosPagamento.Fields("cdUnidadeGestora").Value

                    If supCreateRecordset(lstrVerificarMovimentoRestosEstorno, TAM_MAXIMO_PESQUISA, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpSomenteLeitura, glbPlataforma, rsMovimento) = SUCESSO Then
                        If Not rsMovimento.EOF Then
                            If rsMovimento.Fields("inMovimentoRestos").Value = True Then
                                ldecSaldoProcExercicio = ldecSaldoProcExercicio + rsSaldosPagamento.Fields("vlMovimento").Value
                            Else
                                ldecSaldoNaoProcExercicio = ldecSaldoNaoProcExercicio + rsSaldosPagamento.Fields("vlMovimento").Value
                            End If
                        Else
                            If rsSaldosPagamento.Fields("inMovimentoRestos").Value = True Then
                                ldecSaldoProcExercicio = ldecSaldoProcExercicio + rsSaldosPagamento.Fields("vlMovimento").Value
                            Else
                                ldecSaldoNaoProcExercicio = ldecSaldoNaoProcExercicio + rsSaldosPagamento.Fields("vlMovimento").Value
                            End If
                        End If
                        rsMovimento.Close()
                    Else
                        Exit Function
                    End If
                Else
                    ' All other rows add their value, classified by their own inMovimentoRestos
                    ' flag.
                    If rsSaldosPagamento.Fields("inMovimentoRestos").Value = True Then
                        ldecSaldoProcExercicio = ldecSaldoProcExercicio + rsSaldosPagamento.Fields("vlMovimento").Value
                    Else
                        ldecSaldoNaoProcExercicio = ldecSaldoNaoProcExercicio + rsSaldosPagamento.Fields("vlMovimento").Value
                    End If
                End If
                rsSaldosPagamento.MoveNext()
            End While

            ' As in the cancellation method, only the period selected by parAnterior is written.
            If parAnterior Then
                parContainerPagamento.FieldByName("vlNaoProcessadoExercicioAnterior").AsCurrency = ldecSaldoNaoProcExercicio
                parContainerPagamento.FieldByName("vlProcessadoExercicioAnterior").AsCurrency = ldecSaldoProcExercicio
            Else
                parContainerPagamento.FieldByName("vlNaoProcessadoExercicio").AsCurrency = ldecSaldoNaoProcExercicio
                parContainerPagamento.FieldByName("vlProcessadoExercicio").AsCurrency = ldecSaldoProcExercicio
            End If

            ' True means the totals were computed, even if every sum is zero.
            ' funCalculaPagProcNaoProc uses that to go on with the allocation.
            funCalculaValoresPagamento = True

        End If

    End Function

    ''' <summary>
    ''' Posts every loaded rule for every UG in scope. Each rule is posted once, twice in the PR
    ''' mixed-superávit case, or with an extra SC posting. When parEncerramentoExercicio is True, it
    ''' also validates each UG, stores the restos saldo, rebuilds SALDOCONTAENCERRAMENTO for the
    ''' scope and runs the DDR transfer. Returns False at the first failure; the writes already made
    ''' stay in the caller's transaction.
    ''' </summary>
    Private Function funGravaValoresEncerramento(parCdUG As Short, ByRef parMensagemErro As String, parEncerramentoExercicio As Boolean,
                                                 Optional parBarraProgresso As VB6ProgressBar = Nothing,
                                                 Optional ByVal parlblReabertura As Object = Nothing) As Boolean

        Dim i As Integer
        Dim llngUnidadeGestora As Integer
        Dim lintTotProc As Integer
        Dim lcontainerUG As New clsContainer
        Dim lTipoInst As Short
        Dim lsSQL As String
        Dim lidRPPS As String

        ' Reads the whole UnidadeGestora row, because the loop needs idTipoInstituicao and idRPPS
        ' for the Executivo, Legislativo and RPPS calc types.
        glbSQL = "SELECT * FROM UnidadeGestora "
        If parCdUG <> 9999 Then
            glbSQL = glbSQL & " WHERE  cdUnidadeGestora = " & parCdUG
        Else
            glbSQL = glbSQL & " WHERE  cdUnidadeGestora IN " & fugRetornaUGCentralizada(True)
        End If

        CarregaSQL_Mvto(glbSQL, lcontainerUG, False)

        ' Non-closing runs, such as the December closing, switch the bar off for the rest of this
        ' object's life, so a missing progress bar is never touched.
        If parEncerramentoExercicio = False Then
            glfMostraBarraProgresso = False
            'Se não for encerramento de Exercício não deseja uma barra específica
        End If

        ' One progress step per rule per UG; for example, 3 UGs with 40 rules give a maximum of
        ' 120.
        lintTotProc = (glfEncerramento.Count * lcontainerUG.Count)
        subInicializaBarraProgresso(parBarraProgresso, lintTotProc)

        'Zerar dados encerramento
        glfContainerPagamento.DeleteAll()
        ' Clears the caches so that totals and used amounts are recomputed from the database on
        ' each run, while still accumulating across the rules of the same UG within the run.
        glfContainerCancelamento.DeleteAll()
        glfContainerSaldoDespesa.DeleteAll()

        i = 0
        'Loop nas UG
        lcontainerUG.MoveFirst()
        ' The outer loop runs over UGs and the inner loop runs over the same rule rows for each
        ' UG. funCalculaGravaValoresEncerramento overwrites the per-UG fields of the rule row on
        ' each pass.
        While Not lcontainerUG.EOF

            llngUnidadeGestora = lcontainerUG.FieldByName("cdUnidadeGestora").AsInteger
            lTipoInst = lcontainerUG.FieldByName("idTipoInstituicao").AsInteger
            lidRPPS = lcontainerUG.FieldByName("idRPPS").AsString

            ' Validation and the restos saldo step run once per UG, before any of its rules is
            ' posted.
            If parEncerramentoExercicio Then

                ' parlblReabertura is used here without a Nothing check, so callers closing the
                ' exercise must pass a label.
                parlblReabertura.Caption = "Encerrando exercício da UG " & Format(llngUnidadeGestora, "0000") & " - " & fugBuscaDsUG(llngUnidadeGestora)
                ' The validations are run for the last day of month 12, under the exercise-closing
                ' event and the SCP source system.
                If Not fugExecutaValidacoesIniciais(llngUnidadeGestora, fugRetornaUltimoDiadoMes(12), GARMETIX.Financeira.Dominio.enumEngrenagem.LancamentoEncerramentoExercicio, GARMETIX.Financeira.Dominio.enumSistemaOrigem.SCP, parMensagemErro) Then
                    Return False
                End If

                ' Stores this UG's restos-a-pagar balances before the rules post. The call returns
                ' True at once when PCASP is off.
                If Not funGravaSaldoRestosPagar(llngUnidadeGestora) Then
                    Return False
                End If

            End If

            ' Rewinds the rule cursor for each UG. The rules read the current row through
            ' glfEncerramento, so this cursor must stay on the rule being posted for the whole
            ' inner iteration.
            glfEncerramento.MoveFirst()
            While Not glfEncerramento.EOF

                ' DoEvents keeps the interface responsive during long runs, and the bar only moves
                ' while glfMostraBarraProgresso is True.
                Call subAtualizaBarraProgresso(parBarraProgresso)
                Call DoEvents()

                ' Se A UF é o Parana e as contas sao sem controle CCTCE mas devem ser executado separados pelo Superavit
                If glbUFPrefeitura = "PR" _
                    AndAlso glfEncerramento.FieldByName("cdContaCorrenteCredito").AsInteger = 0 _
                    AndAlso glfEncerramento.FieldByName("cdContaCorrenteDebito").AsInteger = 0 _
                    AndAlso glfEncerramento.FieldByName("idSuperavitCredito").AsInteger = enumTipoOpcaoSuperavit.MONTAGEM_MISTA _
                    AndAlso glfEncerramento.FieldByName("idSuperavitDebito").AsInteger = enumTipoOpcaoSuperavit.MONTAGEM_MISTA _
                    AndAlso glfEncerramento.FieldByName("idSuperavitOrigemSaldo").AsInteger = enumTipoOpcaoSuperavit.MONTAGEM_MISTA _
                    Then

                    ' For these PR rules the origin balance is computed and posted twice, once
                    ' restricted to movements with superávit indicator F and once to P. For
                    ' example, an origin balance of 100 made of 70 F and 30 P produces two
                    ' postings of 70 and 30, each carrying its own indicator.
                    If Not funCalculaGravaValoresEncerramento(False, llngUnidadeGestora, lidRPPS, lTipoInst, parMensagemErro, "F") Then
                        subLimpaBarraProgresso(parBarraProgresso)
                        Return False
                    End If

                    If Not funCalculaGravaValoresEncerramento(False, llngUnidadeGestora, lidRPPS, lTipoInst, parMensagemErro, "P") Then
                        subLimpaBarraProgresso(parBarraProgresso)
                        Return False
                    End If

                Else
                    ' Standard case: one posting for the rule, with no superávit restriction
                    ' passed in.
                    If Not funCalculaGravaValoresEncerramento(False, llngUnidadeGestora, lidRPPS, lTipoInst, parMensagemErro) Then
                        subLimpaBarraProgresso(parBarraProgresso)
                        Return False
                    End If

                    ' Above a fixed exercise year, SC rules whose origin conta corrente code is 7
                    ' and whose origin superávit is mixed get a second posting. That posting
                    ' passes parSCExcessaoCC7 as True, so it only uses movements with superávit
                    ' indicator P.
                    If glbUFPrefeitura = "SC" AndAlso glbExercicio >= 2015 Then
                        If glfEncerramento.FieldByName("cdContaCorrenteOrigemSaldo").AsInteger = 7 AndAlso glfEncerramento.FieldByName("idSuperavitOrigemsaldo").AsInteger = enumTipoOpcaoSuperavit.MONTAGEM_MISTA Then
                            If Not funCalculaGravaValoresEncerramento(True, llngUnidadeGestora, lidRPPS, lTipoInst, parMensagemErro) Then
                                subLimpaBarraProgresso(parBarraProgresso)
                                Return False
                            End If
                        End If
                    End If
                End If

                i = i + 1
                ' The counter i is advanced here but does not feed the progress bar;
                ' subAtualizaBarraProgresso advances the bar by its own step.
                glfEncerramento.MoveNext()
            End While

            lcontainerUG.MoveNext()

        End While

        ' The closing-only finish runs once, after every UG has been posted.
        If parEncerramentoExercicio Then

            ' Deletes the scope's SALDOCONTAENCERRAMENTO rows before rebuilding them, so that the
            ' INSERT below does not duplicate rows.
            lsSQL = "DELETE FROM SALDOCONTAENCERRAMENTO"

            If parCdUG <> 9999 Then
                lsSQL = lsSQL & " WHERE cdUnidadeGestora = " & parCdUG
            Else
                lsSQL = lsSQL & " WHERE cdUnidadeGestora IN " & fugRetornaUGCentralizada(True)
            End If


            ' Runs the statement as an execute-only command that fails on error, with no recordset
            ' returned.
            If supCreateRecordset(lsSQL,
                                  TipoParametro.tpParametro_dbExecuteFailOnError,
                                  Nothing,
                                  glbDatabaseMvtoODBC,
                                  TipoRecordset.tpLimpo,
                                  glbPlataforma) <> SUCESSO Then
                Return False
            End If

            ' Rebuilds one month-12 row per UG and account from every movement with
            ' idBcteFinanceiro P or F, not only those of this run. Type 464 counts as debit and
            ' 465 as credit; for example, 464 rows of 100 and 30 and a 465 row of 50 give debit
            ' 130 and credit 50.
            lsSQL = "INSERT INTO SALDOCONTAENCERRAMENTO (cdUnidadeGestora, cdContaContabil, dtMesMovimento, vlDebito, vlCredito)"
            lsSQL = lsSQL & " SELECT Movimento.cdUnidadeGestora, cdContaContabil, 12 as dtMes, SUM(CASE WHEN cdtipomovimento = 464 THEN vlMovimento ELSE 0 END) as vlDebito,"
            lsSQL = lsSQL & " SUM(CASE WHEN cdtipomovimento = 465 THEN vlMovimento ELSE 0 END) as vlCredito"
            lsSQL = lsSQL & " FROM Movimento"
            lsSQL = lsSQL & " WHERE idBcteFinanceiro IN ('P','F')"
            If parCdUG <> 9999 Then
                lsSQL = lsSQL & " AND cdUnidadeGestora = " & parCdUG
            Else
                lsSQL = lsSQL & " AND cdUnidadeGestora IN " & fugRetornaUGCentralizada(True)
            End If
            lsSQL = lsSQL & " GROUP BY Movimento.cdUnidadeGestora, cdContaContabil"

            If supCreateRecordset(lsSQL,
                                  TipoParametro.tpParametro_dbExecuteFailOnError,
                                  Nothing,
                                  glbDatabaseMvtoODBC,
                                  TipoRecordset.tpLimpo,
                                  glbPlataforma) <> SUCESSO Then
                Return False
            End If

            ' Clears the bar before the DDR transfer, which sets its own maximum from its
            ' recordset.
            subLimpaBarraProgresso(parBarraProgresso)

            ' The DDR transfer only acts for SP above a fixed exercise year and returns True
            ' otherwise, so it is safe to call for every closing.
            If Not FunTransfereSaldosCorrentesEntreNiveisContabeis(parCdUG, parBarraProgresso, parlblReabertura, parMensagemErro) Then
                Return False
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Copies one rule row into a new engine request and then sends it either to the conta corrente
    ''' control or to the plain engine. vlEncerramento becomes vlMovimento, tpEncerramento becomes
    ''' idBcteFinanceiro, and the superávit indicator is chosen from the SC exception, an explicit
    ''' indicator or the row, in that order. A zero value posts nothing on the plain path but is
    ''' still handed to EncerrarContas on the conta corrente path.
    ''' </summary>
    Private Function funChamaEngrenagem(parContainer As clsContainer, parSCExcessaoCC7 As Boolean,
                                        parIndicadorSuperavitConsulta As String, ByRef parMensagemErro As String) As Boolean

        ' A fresh engine per call, so no field value leaks from one rule's posting into the next.
        Dim lEngrenagem As New clsEngrenagemContabil
        Call lEngrenagem.InicializaContainer()

        ' Every posting from this class uses the exercise-closing event.
        lEngrenagem.Evento = GARMETIX.Financeira.Dominio.enumEngrenagem.LancamentoEncerramentoExercicio

        lEngrenagem.Data.FieldByName("dtMovimento").AsDate = parContainer.FieldByName("dtMovimento").AsDate

        ' vlEncerramento is never negative here, because funCalculaGravaValoresEncerramento sums
        ' the debit value and the absolute credit value.
        lEngrenagem.Data.FieldByName("vlMovimento").AsCurrency = parContainer.FieldByName("vlEncerramento").AsCurrency

        lEngrenagem.Data.FieldByName("cdContaContabilCredito").AsInteger = parContainer.FieldByName("cdContaContabilCredito").AsInteger
        lEngrenagem.Data.FieldByName("cdContaContabilDebito").AsInteger = parContainer.FieldByName("cdContaContabilDebito").AsInteger

        lEngrenagem.Data.FieldByName("idFuncionalidade").AsInteger = parContainer.FieldByName("idFuncionalidade").AsInteger
        lEngrenagem.Data.FieldByName("idConjuntoLancamento").AsInteger = parContainer.FieldByName("idConjuntoLancamento").AsInteger
        lEngrenagem.Data.FieldByName("idTipoExecucao").AsInteger = parContainer.FieldByName("idTipoExecucao").AsInteger
        lEngrenagem.Data.FieldByName("cdUnidadeGestora").AsInteger = parContainer.FieldByName("cdUnidadeGestora").AsInteger

        ' The SC exception forces indicator P, matching the P-only balance computed for it. A
        ' non-blank indicator, F or P from the PR split, comes next. Otherwise the row's own value
        ' is used, which funCalculaGravaValoresEncerramento sets to F when the mixed montagem path
        ' applied.
        If parSCExcessaoCC7 Then
            lEngrenagem.Data.FieldByName("idSuperavitFinanceiro").AsString = "P"  'Patrimônio Social
        ElseIf Trim(parIndicadorSuperavitConsulta) <> "" Then
            lEngrenagem.Data.FieldByName("idSuperavitFinanceiro").AsString = parIndicadorSuperavitConsulta
        Else
            lEngrenagem.Data.FieldByName("idSuperavitFinanceiro").AsString = parContainer.FieldByName("idSuperavitFinanceiro").AsString
        End If

        ' The closing kind, P, F or N, is recorded on the movement. funExcluiMovimentos and the
        ' SALDOCONTAENCERRAMENTO rebuild later filter on this field.
        lEngrenagem.Data.FieldByName("idBcteFinanceiro").AsString = parContainer.FieldByName("tpEncerramento").AsString

        lEngrenagem.Data.FieldByName("dsComplementoHistorico").AsString = parContainer.FieldByName("dsComplementoHistorico").AsString
        ' Tells the engine not to check for balance inversion, because closing entries are
        ' expected to zero balances out.
        lEngrenagem.Data.FieldByName("idNaoConsisteInversaoSaldo").AsInteger = enumTipoLogico.Sim

        lEngrenagem.Data.FieldByName("cdHistoricoPadraoTela").AsInteger = parContainer.FieldByName("cdHistoricoPadraoTela").AsInteger

        lEngrenagem.Data.FieldByName("idSuperavitDebito").AsInteger = parContainer.FieldByName("idSuperavitDebito").AsInteger
        lEngrenagem.Data.FieldByName("idSuperavitCredito").AsInteger = parContainer.FieldByName("idSuperavitCredito").AsInteger
        lEngrenagem.Data.FieldByName("idSuperavitOrigemSaldo").AsInteger = parContainer.FieldByName("idSuperavitOrigemSaldo").AsInteger

        lEngrenagem.Data.FieldByName("cdContaCorrenteDebito").AsInteger = parContainer.FieldByName("cdContaCorrenteDebito").AsInteger
        lEngrenagem.Data.FieldByName("cdContaCorrenteCredito").AsInteger = parContainer.FieldByName("cdContaCorrenteCredito").AsInteger
        lEngrenagem.Data.FieldByName("cdContaCorrenteDebitoMSC").AsInteger = parContainer.FieldByName("cdContaCorrenteDebitoMSC").AsInteger
        lEngrenagem.Data.FieldByName("cdContaCorrenteCreditoMSC").AsInteger = parContainer.FieldByName("cdContaCorrenteCreditoMSC").AsInteger

        lEngrenagem.Data.FieldByName("cdContaCorrenteOrigemSaldo").AsInteger = parContainer.FieldByName("cdContaCorrenteOrigemSaldo").AsInteger
        lEngrenagem.Data.FieldByName("cdContaCorrenteOrigemSaldoMSC").AsInteger = parContainer.FieldByName("cdContaCorrenteOrigemSaldoMSC").AsInteger

        lEngrenagem.Data.FieldByName("Comando").AsString = "LancamentoContabil"

        ' Above a fixed exercise year, the SC exception posting drops its conta corrente codes and
        ' clears the flag. With the conta corrente control on, that posting then goes through
        ' EncerrarContas like the other rules.
        If glbExercicio >= 2020 Then
            If parSCExcessaoCC7 Then
                lEngrenagem.Data.FieldByName("cdContaCorrenteDebito").AsInteger = 0
                lEngrenagem.Data.FieldByName("cdContaCorrenteCredito").AsInteger = 0
                lEngrenagem.Data.FieldByName("cdContaCorrenteOrigemSaldo").AsInteger = 0
                parSCExcessaoCC7 = False
            End If
        End If

        ' The conta corrente control handles the posting only when it is enabled, the run is not
        ' restricted to accounting, and the row is not the SC exception. EncerrarContas receives
        ' the whole rule row as well as the engine.
        If glfUtilizaControleCCTCE AndAlso Not glfSomenteEncerramentoContabil AndAlso Not parSCExcessaoCC7 Then

            Return glfContaCorrenteTCE.EncerrarContas(lEngrenagem, parContainer, parMensagemErro)

        Else

            ' On the plain path a zero amount is treated as success with nothing posted, so rules
            ' without balance do not stop the run.
            If parContainer.FieldByName("vlEncerramento").AsCurrency > 0 Then
                Return lEngrenagem.Executar(parMensagemErro, True, False, "", Nothing)
            Else
                Return True
            End If

        End If

    End Function


    ''' <summary>
    ''' Computes the amount a rule moves for one UG and splits it between the debit and credit
    ''' sides. A negative source value lands in parValorCredito and a non-negative one in
    ''' parValorDebito, subject to the origin account's balance nature. When the nature is Ambos,
    ''' parInverteContas asks the caller to swap the accounts. The source depends on the calc type,
    ''' with a separate table for SC without PCASP.
    ''' </summary>
    Private Sub subCalculaValorEncerramento(parUG As Integer,
                                            parContaOrigemSaldo As Integer,
                                            parIdNaturezaSaldoOrigem As Short,
                                            parIdTipoCalculoValor As enumCalculoValor,
                                            ByRef parValorDebito As Decimal,
                                            ByRef parValorCredito As Decimal,
                                            parIdTipoInstituicao As Short,
                                            parIdRPPS As String,
                                            ByRef parInverteContas As Boolean,
                                            parContaDebito As Integer,
                                            parContaCredito As Integer,
                                            parCdNivelContaDebito As String,
                                            parSCExcessaoCC7 As Boolean,
                                            ByRef parAtributoFinanceiro As Boolean,
                                            Optional parIndicadorSuperavitConsulta As String = "")


        Dim lvalor As Decimal = 0
        Dim llogAtributoFinanceiro As Boolean = False

        ' Both outputs start at zero, so a calc type that matches no case, or an Executivo,
        ' Legislativo or RPPS type that does not fit the UG, yields no posting.
        parValorDebito = 0
        parValorCredito = 0

        ' SC without PCASP uses its own calc sources. Its standard case does not pass the
        ' superávit indicator.
        If glbUFPrefeitura = "SC" AndAlso Not glbUsaPCASP Then
            Select Case parIdTipoCalculoValor
                Case enumCalculoValor.enuCalculoValor_Padrao
                    ' The rule's debit account is passed as the montagem account, which relies on
                    ' glfEncerramento's cursor still being on the rule being posted.
                    lvalor = fugCalculaSaldoContabilEncerramento(Val(parUG), parContaOrigemSaldo, CDate("31/12/" & glbExercicio), glfEncerramento.FieldByName("cdContaContabilDebito").AsInteger, parSCExcessaoCC7, llogAtributoFinanceiro)
                Case enumCalculoValor.enuCalculoValor_PagamentoProcInscExercicio
                    lvalor = funCalculaSaldoDespesa(parUG, parCdNivelContaDebito)

                Case enumCalculoValor.enuCalculoValor_PagamentoProcInscExercicioAnterior
                    lvalor = funCalculaSaldoApuracaoValorSC(parUG, CDate("31/12/" & glbExercicio), 2)

                Case enumCalculoValor.enuCalculoValor_CancelamentoProcInscExercicio
                    lvalor = funCalculaSaldoApuracaoValorSC(parUG, CDate("31/12/" & glbExercicio), 3)

                Case enumCalculoValor.enuCalculoValor_CancelamentoProcInscExercicioAnterior
                    lvalor = funCalculaSaldoApuracaoValorSC(parUG, CDate("31/12/" & glbExercicio), 4)

                Case enumCalculoValor.enuCalculoValor_PagamentoNaoProcInscExercicio
                    lvalor = funCalculaSaldoApuracaoValorSC(parUG, CDate("31/12/" & glbExercicio), 5)

                Case enumCalculoValor.enuCalculoValor_PagamentoNaoProcInscExercicioAnterior
                    lvalor = funCalculaSaldoApuracaoValorSC(parUG, CDate("31/12/" & glbExercicio), 6)

                Case enumCalculoValor.enuCalculoValor_CancelamentoNaoProcInscExercicio
                    lvalor = funCalculaSaldoApuracaoValorSC(parUG, CDate("31/12/" & glbExercicio), 7)
            End Select
        Else
            ' All other UFs, and SC with PCASP, use the general table below.
            Select Case parIdTipoCalculoValor

                Case enumCalculoValor.enuCalculoValor_Padrao
                    ' Only this standard case forwards parIndicadorSuperavitConsulta, which lets
                    ' the PR split compute F and P balances separately.
                    lvalor = fugCalculaSaldoContabilEncerramento(Val(parUG), parContaOrigemSaldo, CDate("31/12/" & glbExercicio), glfEncerramento.FieldByName("cdContaContabilDebito").AsInteger, parSCExcessaoCC7, llogAtributoFinanceiro, parIndicadorSuperavitConsulta)

                ' The Executivo variant gives a balance only for non-RPPS UGs that are not the
                ' Legislative power. The Legislativo and RPPS variants below cover the
                ' complementary UGs.
                Case enumCalculoValor.enuCalculoValor_Padrao_Executivo                  'Padrão Executivo
                    If parIdRPPS <> "S" And parIdTipoInstituicao <> enumTipoInstituicao.PoderLegislativo Then
                        lvalor = fugCalculaSaldoContabilEncerramento(Val(parUG), parContaOrigemSaldo, CDate("31/12/" & glbExercicio), glfEncerramento.FieldByName("cdContaContabilDebito").AsInteger, parSCExcessaoCC7, llogAtributoFinanceiro)
                    End If

                Case enumCalculoValor.enuCalculoValor_Padrao_Legislativo               'Padrão Legislativo
                    If parIdRPPS <> "S" And parIdTipoInstituicao = enumTipoInstituicao.PoderLegislativo Then
                        lvalor = fugCalculaSaldoContabilEncerramento(Val(parUG), parContaOrigemSaldo, CDate("31/12/" & glbExercicio), glfEncerramento.FieldByName("cdContaContabilDebito").AsInteger, parSCExcessaoCC7, llogAtributoFinanceiro)
                    End If

                ' RPPS UGs are identified by idRPPS equal to "S".
                Case enumCalculoValor.enuCalculoValor_Padrao_RPPS                       'RPPS 
                    If parIdRPPS = "S" Then
                        lvalor = fugCalculaSaldoContabilEncerramento(Val(parUG), parContaOrigemSaldo, CDate("31/12/" & glbExercicio), glfEncerramento.FieldByName("cdContaContabilDebito").AsInteger, parSCExcessaoCC7, llogAtributoFinanceiro)
                    End If

                ' Payment calc types are allocated against the UG's payment totals through the
                ' cache, capped by the origin account's balance.
                Case enumCalculoValor.enuCalculoValor_PagamentoProcInscExercicio,
                     enumCalculoValor.enuCalculoValor_PagamentoProcInscExercicioAnterior,
                     enumCalculoValor.enuCalculoValor_PagamentoNaoProcInscExercicio,
                     enumCalculoValor.enuCalculoValor_PagamentoNaoProcInscExercicioAnterior
                    lvalor = funCalculaPagProcNaoProc(parUG, parIdTipoCalculoValor, parContaOrigemSaldo)

                ' Cancellation calc types use the same allocation against the cancellation cache.
                Case enumCalculoValor.enuCalculoValor_CancelamentoProcInscExercicio,
                     enumCalculoValor.enuCalculoValor_CancelamentoProcInscExercicioAnterior,
                     enumCalculoValor.enuCalculoValor_CancelamentoNaoProcInscExercicio,
                     enumCalculoValor.enuCalculoValor_CancelamentoNaoProcInscExercicioAnterior
                    lvalor = funCalculaCancProcNaoProc(parUG, parIdTipoCalculoValor, parContaOrigemSaldo)

                Case enumCalculoValor.enuCalculoValor_SaldoNaoProcInscExercicio
                    lvalor = funCalculaNaoProcExercicio(parUG)

                Case enumCalculoValor.enuCalculoValor_SaldoProcInscExercicio
                    lvalor = funCalculaProcExercicio(parUG)

            End Select
        End If

        ' Copied out before the nature checks, so the caller sees the mixed montagem flag even
        ' when an Exit Sub below leaves early.
        parAtributoFinanceiro = llogAtributoFinanceiro

        ' A negative value means a credit balance. It stays negative here, and the caller turns it
        ' positive.
        If lvalor < 0 Then
            parValorCredito = lvalor
            Select Case parIdNaturezaSaldoOrigem
                Case 0 'pega a natureza que estiver informada
                    Exit Sub
                Case NaturezaSaldo.Credito
                Case NaturezaSaldo.Ambos
                    ' With nature Ambos and a credit balance, the accounts are swapped when the
                    ' rule's debit account is not the origin account. Natures other than 0,
                    ' Credito and Ambos zero the value, so for example nature Devedor with a
                    ' balance of −50 posts nothing.
                    parInverteContas = (parContaDebito <> parContaOrigemSaldo)
                Case Else
                    'Descarta valor para a ponta da conta origem de saldo
                    parValorCredito = 0
            End Select
        Else
            ' A zero or positive value means a debit balance. A zero value ends up as a zero
            ' debit, and the caller treats that as a rule without balance.
            parValorDebito = lvalor
            Select Case parIdNaturezaSaldoOrigem
                Case 0 'pega a natureza que estiver informada
                    Exit Sub
                Case NaturezaSaldo.Devedor
                Case NaturezaSaldo.Ambos
                    ' Mirror of the credit case: with nature Ambos the accounts are swapped when
                    ' the rule's credit account is not the origin account, and natures other than
                    ' 0, Devedor and Ambos zero the value.
                    parInverteContas = (parContaCredito <> parContaOrigemSaldo)
                Case Else
                    'Descarta valor para a ponta da conta origem de saldo
                    parValorDebito = 0
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Returns the expense still to be settled for the expense nature derived from an account
    ''' level. The first two characters of the level are dropped, trailing zero segments are removed
    ''' and the rest is joined without dots; then every cached row whose nature code starts with
    ''' that prefix is summed. Returns 0 when the cache stays empty.
    ''' </summary>
    Private Function funCalculaSaldoDespesa(parUG As Integer, parNivelContabil As String) As Decimal
        Dim lsNivel2 As String = ""

        ' The cache is loaded once per run from the UG of the first call. When the query returns
        ' no rows, Count stays 0 and the load is repeated on every call.
        If glfContainerSaldoDespesa.Count = 0 Then
            ' The CASE joins pick the secondary expense when cddespesasecundaria is positive,
            ' matching its principal, and otherwise the primary expense with principal −1. Dots
            ' are removed from the nature codes and only natures with a positive total are kept.
            Call CarregaSQL_Mvto("          Select cdnaturezadespesa,coalesce(sum(DespesaALiquidar),0) DespesaALiquidar" &
            " From( " &
            "     SELECT Replace(a.cdNaturezaDespesa,'.','') cdNaturezaDespesa,Sum(vlAPagarNaoProcessado) DespesaALiquidar" &
            "     FROM   dataview_saldo_despesa dsd,dataview_despesa_despesasecundaria a" &
            "     WHERE  a.cddespesa = CASE" &
            "                          WHEN dsd.cddespesasecundaria > 0 THEN dsd.cddespesasecundaria" &
            "                          Else dsd.cdDespesa" &
            "                          End" &
            "        AND a.cddespesaprincipal = CASE" &
            "                                   WHEN dsd.cddespesasecundaria > 0 THEN dsd.cddespesa" &
            "                                   ELSE -1" &
            "                                   End" &
            "     AND dsd.cdunidadegestora = " & parUG &
            "     AND a.cdUnidadeGestora = dsd.cdUnidadeGestora" &
            "     GROUP BY Replace (a.cdnaturezadespesa, '.', '')" &
            "     Having Sum(vlAPagarNaoProcessado) > 0" &
            "  ) tab GROUP BY cdNaturezaDespesa ", glfContainerSaldoDespesa, False)

        End If

        lsNivel2 = Mid(parNivelContabil, 3, Len(parNivelContabil))
        lsNivel2 = funRetornaNivelContabilSemNiveisZerados(lsNivel2)


        ' Without cached rows nothing is returned explicitly, so the function yields its default
        ' of 0.
        If glfContainerSaldoDespesa.Count > 0 Then
            Return glfContainerSaldoDespesa.SumWhere("DespesaALiquidar", "cdNaturezaDespesa like '" & lsNivel2 & "%'")
        End If
    End Function

    Private Function funRetornaNivelContabilSemNiveisZerados(parString As String) As String

        Dim oContainer As New clsContainer
        oContainer.AddField("Nivel", enuDataFieldType.tpAsString)
        ' SplitS puts one container row per dot-separated segment, so the walk below can work
        ' segment by segment from the end.
        oContainer.SplitS("Nivel", ".", parString)

        ' Walks backwards from the last segment and stops at the first one whose numeric value is
        ' above zero.
        oContainer.MoveLast()
        While Not oContainer.BOF
            If oContainer.FieldByName("Nivel").AsInteger > 0 Then
                Return oContainer.FieldByName("Nivel").Join("")
            Else
                oContainer.Delete()
            End If
        End While

        'Todos os campos são zerados retorna os zeros
        Return oContainer.FieldByName("Nivel").Join("")

    End Function

    ''' <summary>
    ''' Returns the sum of vlAPagar in QuerySaldoRestos for one UG and emission year N−1, where N is
    ''' the current exercise. Used for the processed-balance calc type.
    ''' </summary>
    Private Function funCalculaProcExercicio(parUG As Integer) As Decimal

        Dim rsRestoPagar As DAORecordset


        ' A failed query or an empty result leaves the function at its default of 0.
        If supCreateRecordset("  Select sum(vlAPagar) Total From QuerySaldoRestos" &
                              "    Where dtAnoEmissao = " & glbExercicio - 1 &
                              "    and cdUnidadeGestora = " & parUG,
                              TAM_MAXIMO_PESQUISA,
                              glbDatabaseMvto,
                              glbDatabaseMvtoODBC,
                              TipoRecordset.tpSomenteLeitura,
                              glbPlataforma,
                              rsRestoPagar) = SUCESSO Then

            If Not rsRestoPagar.EOF Then
                funCalculaProcExercicio = rsRestoPagar.Fields("Total").Value
            End If
        End If

    End Function

    ''' <summary>
    ''' Computes the not-processed balance of one UG's prior-year empenhos as empenhado minus
    ''' anulado minus vlLiquidado minus liquidado, summed over the subempenho-0 rows. For example,
    ''' empenhado 1000, anulado 100, vlLiquidado 600 and liquidado 0 give 300. Used for the
    ''' not-processed-balance calc type.
    ''' </summary>
    Private Function funCalculaNaoProcExercicio(parUG As Integer) As Decimal

        ' The outer COALESCE calls turn missing sums into 0, so a UG with no matching empenhos
        ' returns 0 instead of NULL.
        Dim lstrSQL As String = " SELECT coalesce(sum(vlEmpenhado),0) -"
        lstrSQL = lstrSQL & "    coalesce(sum(Anulado),0) - "
        lstrSQL = lstrSQL & "    coalesce(sum(vlLiquidado),0) -"
        lstrSQL = lstrSQL & "    coalesce(sum(Liquidado),0) Total"
        lstrSQL = lstrSQL & " FROM (SELECT vlEmpenhado,"
        lstrSQL = lstrSQL & "              vlAnulado,"
        lstrSQL = lstrSQL & "              vlLiquidado,"
        lstrSQL = lstrSQL & "              vlPago,"
        ' The liquidado column nets movement types 440, 442 and 443 against 441 and 444 for the
        ' whole empenho, restricted to rows where Month(dtmovimento) is above 12.
        lstrSQL = lstrSQL & "              coalesce((SELECT Sum (CASE"
        lstrSQL = lstrSQL & "                                    WHEN ( cdtipomovimento = 440 OR cdtipomovimento = 442 OR cdtipomovimento = 443 )"
        lstrSQL = lstrSQL & "                                           AND Month (dtmovimento) > 12 "
        lstrSQL = lstrSQL & "                                    THEN vlmovimento"
        lstrSQL = lstrSQL & "                                    ELSE 0"
        lstrSQL = lstrSQL & "                                    END) - Sum (CASE"
        lstrSQL = lstrSQL & "                                                WHEN ( cdtipomovimento = 441 OR cdtipomovimento = 444 )"
        lstrSQL = lstrSQL & "                                                  AND Month (dtmovimento) > 12 "
        lstrSQL = lstrSQL & "                                                THEN vlmovimento"
        lstrSQL = lstrSQL & "                                                ELSE 0"
        lstrSQL = lstrSQL & "                                                END)"
        lstrSQL = lstrSQL & "                        FROM Movimento"
        lstrSQL = lstrSQL & "                        WHERE valoresempenho.cdUnidadeGestora = movimento.cdUnidadeGestora"
        lstrSQL = lstrSQL & "                          AND valoresempenho.dtanoemissao = movimento.dtanoemissao"
        lstrSQL = lstrSQL & "                          AND valoresempenho.nrempenho = movimento.nrempenho"
        lstrSQL = lstrSQL & "                          AND movimento.nrsequenciasubempenho >= 0"
        lstrSQL = lstrSQL & "                          AND movimento.idempenho = 1),0) AS liquidado,"
        ' The anulado column nets type 433 against type 434 for the same subempenho within months
        ' up to 12.
        lstrSQL = lstrSQL & "              coalesce((SELECT Sum (CASE"
        lstrSQL = lstrSQL & "                                    WHEN cdTipoMovimento = 433 AND Month (dtmovimento) <= 12 "
        lstrSQL = lstrSQL & "                                    THEN vlmovimento"
        lstrSQL = lstrSQL & "                                    ELSE 0"
        lstrSQL = lstrSQL & "                                    END) - Sum (CASE"
        lstrSQL = lstrSQL & "                                                WHEN cdTipoMovimento = 434 AND Month (dtmovimento) <= 12 "
        lstrSQL = lstrSQL & "                                                THEN vlmovimento"
        lstrSQL = lstrSQL & "                                                ELSE 0"
        lstrSQL = lstrSQL & "                                                END)"
        lstrSQL = lstrSQL & "                        FROM Movimento"
        lstrSQL = lstrSQL & "                        WHERE valoresempenho.cdUnidadeGestora = movimento.cdUnidadeGestora"
        lstrSQL = lstrSQL & "                          AND valoresempenho.dtanoemissao = movimento.dtanoemissao"
        lstrSQL = lstrSQL & "                          AND valoresempenho.nrempenho = movimento.nrempenho"
        lstrSQL = lstrSQL & "                          AND valoresempenho.nrsequenciasubempenho = movimento.nrsequenciasubempenho"
        lstrSQL = lstrSQL & "                          AND movimento.idempenho = 1),0) AS anulado"
        lstrSQL = lstrSQL & "       FROM   Empenho,"
        lstrSQL = lstrSQL & "              Valoresempenho"
        ' Only empenhos of year N−1, issued within that calendar year and with cdtipoempenho below
        ' 4, are counted.
        lstrSQL = lstrSQL & "       WHERE empenho.dtAnoEmissao = " & glbExercicio - 1
        lstrSQL = lstrSQL & "         AND empenho.dtemissaoempenho BETWEEN " & funSQLAjustaData(CDate("01/01/" & glbExercicio - 1)) & " AND " & funSQLAjustaData(CDate("31/12/" & glbExercicio - 1))
        lstrSQL = lstrSQL & "         AND valoresempenho.cdunidadegestora = empenho.cdunidadegestora"
        lstrSQL = lstrSQL & "         AND valoresempenho.dtanoemissao = empenho.dtanoemissao"
        lstrSQL = lstrSQL & "         AND valoresempenho.nrempenho = empenho.nrempenho"
        lstrSQL = lstrSQL & "         AND valoresempenho.nrsequenciasubempenho = 0"
        lstrSQL = lstrSQL & "         AND cdtipoempenho < 4"
        lstrSQL = lstrSQL & "         AND empenho.cdunidadegestora = " & parUG & " ) tab"

        Dim rsCalculoProcExercicio As DAORecordset

        If supCreateRecordset(lstrSQL,
                              TAM_MAXIMO_PESQUISA,
                              glbDatabaseMvto,
                              glbDatabaseMvtoODBC,
                              TipoRecordset.tpSomenteLeitura,
                              glbPlataforma,
                              rsCalculoProcExercicio) = SUCESSO Then
            If Not rsCalculoProcExercicio.EOF Then
                funCalculaNaoProcExercicio = rsCalculoProcExercicio.Fields("Total").Value
            End If
        End If

    End Function

    ''' <summary>
    ''' Allocates the UG's payment total for one calc type against the origin account's balance. It
    ''' keeps per-UG used amounts in glfContainerPagamento, so each rule takes at most what is left.
    ''' Totals are computed on demand when nothing is left in the chosen period. Returns 0 when that
    ''' computation fails.
    ''' </summary>
    Private Function funCalculaPagProcNaoProc(parCdUG As Integer, parTipoCalculo As enumCalculoValor, parContaOrigemSaldo As Integer) As Decimal

        Dim ldecValorCalculo As Decimal
        Dim ldecSaldoNaoProcExercicio As Decimal
        Dim ldecSaldoProcExercicio As Decimal

        Dim ldecSaldoOriSaldo As Decimal


        'Adiciona UG no container se ainda não estiver
        If Not glfContainerPagamento.Locate("cdUnidadeGestora", parCdUG) Then
            ' Locate or Insert leaves the cache cursor on this UG's row.
            ' funCalculaValoresPagamento and funPreencheCamposValorCancPag then read and write
            ' that row without searching again.
            glfContainerPagamento.Insert()
            glfContainerPagamento.FieldByName("cdUnidadeGestora").AsInteger = parCdUG
        End If

        'pega diferença entre valor utilizado e valor disponivel
        Select Case parTipoCalculo
            ' Remaining = total minus used, for the period pair of the calc type. Both values
            ' being zero triggers a fresh computation below.
            Case = enumCalculoValor.enuCalculoValor_PagamentoProcInscExercicio,
                   enumCalculoValor.enuCalculoValor_PagamentoNaoProcInscExercicio
                ldecSaldoNaoProcExercicio = glfContainerPagamento.FieldByName("vlNaoProcessadoExercicio").AsCurrency - glfContainerPagamento.FieldByName("vlUtilizadoNaoProcessadoExercicio").AsCurrency
                ldecSaldoProcExercicio = glfContainerPagamento.FieldByName("vlProcessadoExercicio").AsCurrency - glfContainerPagamento.FieldByName("vlUtilizadoProcessadoExercicio").AsCurrency

            Case = enumCalculoValor.enuCalculoValor_PagamentoProcInscExercicioAnterior,
                   enumCalculoValor.enuCalculoValor_PagamentoNaoProcInscExercicioAnterior
                ldecSaldoNaoProcExercicio = glfContainerPagamento.FieldByName("vlNaoProcessadoExercicioAnterior").AsCurrency - glfContainerPagamento.FieldByName("vlUtilizadoNaoProcessadoExercicioAnterior").AsCurrency
                ldecSaldoProcExercicio = glfContainerPagamento.FieldByName("vlProcessadoExercicioAnterior").AsCurrency - glfContainerPagamento.FieldByName("vlUtilizadoProcessadoExercicioAnterior").AsCurrency
        End Select

        'se houver saldo ou se o cálculo dos valores for realizado executa o calculo
        If Not (ldecSaldoNaoProcExercicio = 0 And ldecSaldoProcExercicio = 0) OrElse funCalculaValoresPagamento(parCdUG, Val(parTipoCalculo) = 2 Or Val(parTipoCalculo) = 6, glfContainerPagamento) Then
            ' Without an origin account the cap is 0. funPreencheCamposValorCancPag then returns 0
            ' for any positive remainder and raises nothing.
            If parContaOrigemSaldo > 0 Then
                ldecSaldoOriSaldo = fugCalculaSaldoContabilEncerramento(Val(parCdUG), parContaOrigemSaldo, CDate("31/12/" & glbExercicio))
            End If
            ' Each calc type passes its own total column and used column, so processed and
            ' not-processed, current and earlier amounts are tracked separately.
            Select Case parTipoCalculo
                Case = enumCalculoValor.enuCalculoValor_PagamentoProcInscExercicio
                    ldecValorCalculo = funPreencheCamposValorCancPag(glfContainerPagamento.FieldByName("vlProcessadoExercicio").AsCurrency, ldecSaldoOriSaldo, "vlUtilizadoProcessadoExercicio", glfContainerPagamento)

                Case = enumCalculoValor.enuCalculoValor_PagamentoNaoProcInscExercicio
                    ldecValorCalculo = funPreencheCamposValorCancPag(glfContainerPagamento.FieldByName("vlNaoProcessadoExercicio").AsCurrency, ldecSaldoOriSaldo, "vlUtilizadoNaoProcessadoExercicio", glfContainerPagamento)

                Case = enumCalculoValor.enuCalculoValor_PagamentoProcInscExercicioAnterior
                    ldecValorCalculo = funPreencheCamposValorCancPag(glfContainerPagamento.FieldByName("vlProcessadoExercicioAnterior").AsCurrency, ldecSaldoOriSaldo, "vlUtilizadoProcessadoExercicioAnterior", glfContainerPagamento)

                Case = enumCalculoValor.enuCalculoValor_PagamentoNaoProcInscExercicioAnterior
                    ldecValorCalculo = funPreencheCamposValorCancPag(glfContainerPagamento.FieldByName("vlNaoProcessadoExercicioAnterior").AsCurrency, ldecSaldoOriSaldo, "vlUtilizadoNaoProcessadoExercicioAnterior", glfContainerPagamento)
            End Select
            funCalculaPagProcNaoProc = ldecValorCalculo
        End If
    End Function

    ''' <summary>
    ''' Cancellation twin of funCalculaPagProcNaoProc. It follows the same steps against
    ''' glfContainerCancelamento and computes the totals through funCalculaValoresCancelamento.
    ''' </summary>
    Private Function funCalculaCancProcNaoProc(parCdUG As Integer, parTipoCalculo As enumCalculoValor, parContaOrigemSaldo As Integer) As Decimal

        Dim ldecValorCalculo As Decimal
        Dim ldecSaldoNaoProcExercicio As Decimal
        Dim ldecSaldoProcExercicio As Decimal

        Dim ldecSaldoOriSaldo As Decimal


        'Adiciona UG no container se ainda não estiver
        If Not glfContainerCancelamento.Locate("cdUnidadeGestora", parCdUG) Then
            glfContainerCancelamento.Insert()
            glfContainerCancelamento.FieldByName("cdUnidadeGestora").AsInteger = parCdUG
        End If

        'pega diferença entre valor utilizado e valor disponivel
        Select Case parTipoCalculo
            Case = enumCalculoValor.enuCalculoValor_CancelamentoProcInscExercicio,
                   enumCalculoValor.enuCalculoValor_CancelamentoNaoProcInscExercicio
                ldecSaldoNaoProcExercicio = glfContainerCancelamento.FieldByName("vlNaoProcessadoExercicio").AsCurrency - glfContainerCancelamento.FieldByName("vlUtilizadoNaoProcessadoExercicio").AsCurrency
                ldecSaldoProcExercicio = glfContainerCancelamento.FieldByName("vlProcessadoExercicio").AsCurrency - glfContainerCancelamento.FieldByName("vlUtilizadoProcessadoExercicio").AsCurrency

            Case = enumCalculoValor.enuCalculoValor_CancelamentoProcInscExercicioAnterior,
                   enumCalculoValor.enuCalculoValor_CancelamentoNaoProcInscExercicioAnterior
                ldecSaldoNaoProcExercicio = glfContainerCancelamento.FieldByName("vlNaoProcessadoExercicioAnterior").AsCurrency - glfContainerCancelamento.FieldByName("vlUtilizadoNaoProcessadoExercicioAnterior").AsCurrency
                ldecSaldoProcExercicio = glfContainerCancelamento.FieldByName("vlProcessadoExercicioAnterior").AsCurrency - glfContainerCancelamento.FieldByName("vlUtilizadoProcessadoExercicioAnterior").AsCurrency
        End Select

        'se houver saldo ou se o cálculo dos valores for realizado executa o calculo
        If Not (ldecSaldoNaoProcExercicio = 0 And ldecSaldoProcExercicio = 0) OrElse funCalculaValoresCancelamento(parCdUG, Val(parTipoCalculo) = 4 Or Val(parTipoCalculo) = 8, glfContainerCancelamento) Then
            If parContaOrigemSaldo > 0 Then
                ldecSaldoOriSaldo = fugCalculaSaldoContabilEncerramento(Val(parCdUG), parContaOrigemSaldo, CDate("31/12/" & glbExercicio))
            End If
            Select Case parTipoCalculo
                Case = enumCalculoValor.enuCalculoValor_CancelamentoProcInscExercicio
                    ldecValorCalculo = funPreencheCamposValorCancPag(glfContainerCancelamento.FieldByName("vlProcessadoExercicio").AsCurrency, ldecSaldoOriSaldo, "vlUtilizadoProcessadoExercicio", glfContainerCancelamento)

                Case = enumCalculoValor.enuCalculoValor_CancelamentoNaoProcInscExercicio
                    ldecValorCalculo = funPreencheCamposValorCancPag(glfContainerCancelamento.FieldByName("vlNaoProcessadoExercicio").AsCurrency, ldecSaldoOriSaldo, "vlUtilizadoNaoProcessadoExercicio", glfContainerCancelamento)

                Case = enumCalculoValor.enuCalculoValor_CancelamentoProcInscExercicioAnterior
                    ldecValorCalculo = funPreencheCamposValorCancPag(glfContainerCancelamento.FieldByName("vlProcessadoExercicioAnterior").AsCurrency, ldecSaldoOriSaldo, "vlUtilizadoProcessadoExercicioAnterior", glfContainerCancelamento)

                Case = enumCalculoValor.enuCalculoValor_CancelamentoNaoProcInscExercicioAnterior
                    ldecValorCalculo = funPreencheCamposValorCancPag(glfContainerCancelamento.FieldByName("vlNaoProcessadoExercicioAnterior").AsCurrency, ldecSaldoOriSaldo, "vlUtilizadoNaoProcessadoExercicioAnterior", glfContainerCancelamento)
            End Select
            funCalculaCancProcNaoProc = ldecValorCalculo
        End If
    End Function

    ''' <summary>
    ''' Returns what a rule may take: the remainder (parValor minus used), capped by the absolute
    ''' origin balance. When capped it returns the origin balance with its sign and adds that amount
    ''' to the used column. For example, total 500, used 0 and origin −200 return −200 and raise
    ''' used to 200; total 150, used 0 and origin 400 return 150 and leave used unchanged.
    ''' </summary>
    Private Function funPreencheCamposValorCancPag(parValor As Decimal, parSaldoOrigem As Decimal, parNomeCampoAtualizar As String, parContainer As clsContainer) As Decimal
        Dim ldecValor As Decimal

        ' The used amount is read from the current row, which the caller has already positioned on
        ' the UG.
        ldecValor = parValor - parContainer.FieldByName(parNomeCampoAtualizar).AsCurrency

        ' The cap compares against the absolute origin balance, but the capped result keeps its
        ' sign. subCalculaValorEncerramento can then place it on the credit side when the origin
        ' balance is negative.
        If ldecValor > Abs(parSaldoOrigem) Then
            ldecValor = parSaldoOrigem
            parContainer.FieldByName(parNomeCampoAtualizar).AsCurrency += Abs(ldecValor)
        End If

        funPreencheCamposValorCancPag = ldecValor

    End Function

    ''' <summary>
    ''' Fills parContainer with the UGs whose months are blocked or unblocked. For Estadual
    ''' institutions with 9999, this is every UG with idFormaContabilizacao 1 except codes 9998,
    ''' 9999 and 8888, ordered by idPrestacaoContas. For other institutions, parCdUG is ignored and
    ''' only glbCdUgCriacao is loaded.
    ''' </summary>
    Private Sub subCarregaUGs(parContainer As clsContainer, parCdUG As Short)

        Dim lstrSql As String = ""

        If glbTipoInstituicao = TipoInstituicao.Estadual Then
            lstrSql = "SELECT cdUnidadeGestora, idPrestacaoContas, idTipoInstituicao"
            lstrSql = lstrSql & " FROM UnidadeGestora"
            If parCdUG = 9999 Then
                lstrSql = lstrSql & " WHERE idFormaContabilizacao = 1 AND cdUnidadeGestora < 9998  and cdUnidadeGestora <> 8888 " 'bloco a bloco
            Else
                lstrSql = lstrSql & " WHERE cdUnidadeGestora = " & parCdUG
            End If
            lstrSql = lstrSql & " ORDER BY idPrestacaoContas, cdUnidadeGestora"
        Else
            ' Non-Estadual institutions always work on the creation UG, regardless of the parCdUG
            ' passed in.
            lstrSql = "SELECT cdUnidadeGestora, idPrestacaoContas, idTipoInstituicao"
            lstrSql = lstrSql & " FROM UnidadeGestora"
            lstrSql = lstrSql & " WHERE cdUnidadeGestora = " & Val(glbCdUgCriacao)
        End If

        CarregaSQL_Mvto(lstrSql, parContainer, False)

    End Sub


    ''' <summary>
    ''' Blocks the closing months when parReabertura is False, or unblocks them and deletes the
    ''' closing movements when it is True, for every UG from subCarregaUGs. If the exercise is
    ''' already in the requested state it returns True without doing anything. Any failing step ends
    ''' the method with its default False, leaving earlier UGs already changed inside the caller's
    ''' transaction.
    ''' </summary>
    Private Function funBloqueiaReabreExercicio(parReabertura As Boolean, Optional ByRef parMensagemErro As String = "",
                                                Optional parCdUG As Short = 9999,
                                                Optional parBarraProgresso As VB6ProgressBar = Nothing,
                                                Optional ByVal parlblReabertura As Object = Nothing) As Boolean

        Dim llngExercicioEncerrado As Boolean

        Dim loMovimentoBloqueado As clsMovimentoBloqueado
        Dim loEncerramentoMensal As New clsEncerramentoMensal

        Dim llngUnidadeGestora As Integer
        Dim lintMes As Short
        Dim lContUG As New clsContainer
        Dim lstrRetorno As String = ""
        Dim lcMovimentoBloqueado As New clsContainer
        Dim lintUltMesEncerrado As Short

        ' The current state is read again here instead of trusted from the caller, so a repeated
        ' or mistaken request becomes a harmless no-op.
        llngExercicioEncerrado = funExercicioEncerrado(parCdUG)

        ' Reopening an open exercise, or closing a closed one, is treated as success with no work
        ' done.
        If (Not llngExercicioEncerrado And parReabertura) Or (llngExercicioEncerrado And Not parReabertura) Then
            funBloqueiaReabreExercicio = True
            Exit Function
        Else
            ' Only reopening asks for confirmation, and a silent run skips the prompt.
            If llngExercicioEncerrado And Not glfExecucaoSilenciosa Then
                If supFMsgBox("Confirma a reabertura de Exercício?", vbQuestion + vbYesNo, 0) = vbNo Then
                    funBloqueiaReabreExercicio = False
                    Exit Function
                End If
            End If

            ' The UG list may differ from the scope used for posting, since subCarregaUGs filters
            ' UGs differently from fugRetornaUGCentralizada.
            subCarregaUGs(lContUG, parCdUG)

            lContUG.MoveFirst()

            While Not lContUG.EOF

                llngUnidadeGestora = lContUG.FieldByName("cdUnidadeGestora").AsInteger

                ' Up to a fixed exercise year, months are blocked through MovimentoBloqueado
                ' records. Later exercises use the monthly closing records in the Else branch.
                If glbExercicio <= 2016 Then

                    loMovimentoBloqueado = New clsMovimentoBloqueado
                    loMovimentoBloqueado.Inicializar()

                    ' Months 12 to 14 each get a MovimentoBloqueado record for this UG, marked
                    ' blocked when closing and unblocked when reopening.
                    For lintMes = 12 To 14

                        ' For SP, the existing record's cdUsuario is copied into the request, so
                        ' the month-12 test below can see which user blocked it.
                        If glbUFPrefeitura = "SP" Then
                            Call CarregaSQL_Mvto("Select cdUsuario from MovimentoBloqueado where cdUnidadeGestora = " & llngUnidadeGestora & " and dtMesMovimento = " & lintMes, lcMovimentoBloqueado, False)
                            If lcMovimentoBloqueado.Count > 0 Then
                                loMovimentoBloqueado.Data("cdUsuario").AsInteger = lcMovimentoBloqueado.FieldByName("cdUsuario").AsInteger
                            End If
                        End If

                        loMovimentoBloqueado.Data("dtMesMovimento").AsInteger = lintMes
                        loMovimentoBloqueado.Data("cdUnidadeGestora").AsInteger = llngUnidadeGestora
                        loMovimentoBloqueado.Data("idMesBloqueado").AsInteger = If(llngExercicioEncerrado, enumTipoLogico.Nao, enumTipoLogico.Sim)

                        ' When reopening in SP, month 12 is left as it is when its record carries
                        ' cdUsuario 9999. Every other month and case is written.
                        If Not (llngExercicioEncerrado And glbUFPrefeitura = "SP" And lintMes = 12 And loMovimentoBloqueado.Data("cdUsuario").AsInteger = 9999) Then
                            If Not loMovimentoBloqueado.Executar(lstrRetorno, True) Then
                                loMovimentoBloqueado = Nothing
                                If IsMissing(parMensagemErro) Then Exit Function
                                parMensagemErro = lstrRetorno
                                Exit Function
                            End If
                        End If
                    Next lintMes

                    ' Closing also blocks all months of the UG through BloqueiaTodosMeses, while
                    ' reopening deletes the UG's closing movements instead.
                    If Not llngExercicioEncerrado Then
                        If Not loMovimentoBloqueado.BloqueiaTodosMeses(lstrRetorno, True) Then
                            loMovimentoBloqueado = Nothing
                            If IsMissing(parMensagemErro) Then Exit Function
                            parMensagemErro = lstrRetorno
                            Exit Function
                        End If
                    Else
                        ' funExcluiMovimentos returns −1 on success. Any other value ends this
                        ' method with False.
                        If funExcluiMovimentos(llngUnidadeGestora, parBarraProgresso, parlblReabertura) <> -1 Then
                            Exit Function
                        End If
                    End If

                    loMovimentoBloqueado = Nothing

                Else
                    'Novos encerramentos mensais
                    Call fugRetornaUltimoMesEncerrado(llngUnidadeGestora, lintUltMesEncerrado, True)

                    ' Reopening, or closing when month 12 is already closed, writes the closing
                    ' and retificador records. Closing while month 12 is still open writes only
                    ' the retificador record.
                    If llngExercicioEncerrado Or lintUltMesEncerrado = 12 Then
                        'Encerramento do Exercício.
                        If llngExercicioEncerrado Then
                            ' Reopening writes the retificador record with flag 0 first, then the
                            ' closing record with flag 0, and for RS also the current-month
                            ' record. Each write must succeed before the next one runs.
                            If loEncerramentoMensal.GravaEncerramentoMensal(llngUnidadeGestora, enumMesEncerramento.enuEncerramentoRetificador, 0, "Reabertura do Exercício", False, False, parMensagemErro, Nothing, Nothing) = False Then
                                Exit Function

                            Else
                                If loEncerramentoMensal.GravaEncerramentoMensal(llngUnidadeGestora, enumMesEncerramento.encerramento, 0, "Reabertura do Exercício", False, False, parMensagemErro, Nothing, Nothing) = False Then
                                    Exit Function

                                Else
                                    'aqui sim desencerra o mes anterior.     


                                    If glbUFPrefeitura = "RS" AndAlso loEncerramentoMensal.GravaEncerramentoMensal(llngUnidadeGestora, enumMesEncerramento.enuMesCorrente, 0, "Reabertura do Exercício", False, False, parMensagemErro, Nothing, Nothing) = False Then
                                        Return False
                                    End If

                                End If
                            End If
                        Else
                            ' Closing writes the closing record with flag 1 first, then the
                            ' retificador record with flag 1, the reverse of the reopening order.
                            If loEncerramentoMensal.GravaEncerramentoMensal(llngUnidadeGestora, enumMesEncerramento.encerramento, 1, "Encerramento do Exercício", False, False, parMensagemErro, Nothing, Nothing) = False Then
                                Exit Function
                            Else
                                If loEncerramentoMensal.GravaEncerramentoMensal(llngUnidadeGestora, enumMesEncerramento.enuEncerramentoRetificador, 1, "Encerramento do Exercício", False, False, parMensagemErro, Nothing, Nothing) = False Then
                                    Exit Function
                                End If
                            End If
                        End If

                        ' Movements are deleted only after the monthly records were reopened
                        ' successfully for this UG.
                        If llngExercicioEncerrado Then
                            If funExcluiMovimentos(llngUnidadeGestora, parBarraProgresso, parlblReabertura) <> -1 Then
                                Exit Function
                            End If
                        End If

                    Else
                        ' In this branch the retificador record is the only one written, with the
                        ' flag and text chosen from the current state.
                        If Not loEncerramentoMensal.GravaEncerramentoMensal(llngUnidadeGestora, enumMesEncerramento.enuEncerramentoRetificador, If(llngExercicioEncerrado, 0, 1), If(llngExercicioEncerrado, "Reabertura do Exercício", "Encerramento do Exercício"), False, False, parMensagemErro, Nothing, Nothing) Then
                            Exit Function

                        Else
                            If llngExercicioEncerrado Then
                                If funExcluiMovimentos(llngUnidadeGestora, parBarraProgresso, parlblReabertura) <> -1 Then
                                    Exit Function
                                End If
                            End If
                        End If

                    End If
                End If

                lContUG.MoveNext()
            End While

            loMovimentoBloqueado = Nothing
            loEncerramentoMensal = Nothing

            ' Reached only when every UG went through without failure.
            funBloqueiaReabreExercicio = True


        End If


    End Function

    ''' <summary>
    ''' Tells whether the exercise is closed, using month-13 rows of MovimentoBloqueado. For 9999 it
    ''' is closed when no UG in scope has an unblocked month 13, which also holds when no month-13
    ''' row exists at all. For a single UG it is closed when that UG has a blocked month 13. A
    ''' failed query returns False.
    ''' </summary>
    Public Function funExercicioEncerrado(Optional parCdUG As Short = 9999) As Boolean

        Dim lstrSQL As String

        ' Only month 13 is checked. funBloqueiaReabreExercicio writes it together with months 12
        ' and 14 in the older path.
        lstrSQL = "Select MB.* FROM MovimentoBloqueado MB, UnidadeGestora UG"
        lstrSQL = lstrSQL & " WHERE MB.cdUnidadeGestora = UG.cdUnidadeGestora"
        lstrSQL = lstrSQL & " AND dtMesMovimento = 13"

        ' For 9999 the scope is every Estadual UG with idFormaContabilizacao 1 and a code below
        ' 8000, or the creation UG for other institutions.
        If parCdUG = 9999 Then
            If glbTipoInstituicao = TipoInstituicao.Estadual Then
                lstrSQL = lstrSQL & " AND idFormaContabilizacao = 1 AND MB.cdUnidadeGestora < 8000"
            Else
                lstrSQL = lstrSQL & " AND MB.cdUnidadeGestora = " & Val(glbCdUgCriacao)
            End If
            lstrSQL = lstrSQL & " AND idMesBloqueado = 0"
        Else
            lstrSQL = lstrSQL & " AND MB.cdUnidadeGestora = " & parCdUG
            lstrSQL = lstrSQL & " AND idMesBloqueado = 1"
        End If

        Dim rsMovimentoBloqueado As DAORecordset

        If supCreateRecordset(lstrSQL,
                              TAM_MAXIMO_PESQUISA,
                              glbDatabaseMvto,
                              glbDatabaseMvtoODBC,
                              TipoRecordset.tpSomenteLeitura,
                              glbPlataforma,
                              rsMovimentoBloqueado) = SUCESSO Then
            ' The two modes read the result in opposite ways: for 9999 an empty result means
            ' closed, while for a single UG a found row means closed.
            If parCdUG = 9999 Then
                funExercicioEncerrado = rsMovimentoBloqueado.EOF
            Else
                funExercicioEncerrado = Not rsMovimentoBloqueado.EOF
            End If

            rsMovimentoBloqueado.Close()

        End If

    End Function

    ''' <summary>
    ''' Under PCASP, stores this UG's balances for three restos-a-pagar level prefixes into
    ''' SaldosRestosPagarEncerramento. The rows are keyed by UG and the first 12 characters of the
    ''' level, and existing keys are updated instead of duplicated. Returns True at once when PCASP
    ''' is off.
    ''' </summary>
    Private Function funGravaSaldoRestosPagar(parUG As Integer) As Boolean
        Dim coSaldoPCASP As New clsContainerDB

        ' Without PCASP there is nothing to store, and the caller carries on as if the step
        ' succeeded.
        If Not glbUsaPCASP Then
            Return True
        End If

        'PCASP
        Dim strSql As String = "  SELECT SLD.cdUnidadeGestora," &
                               "    ABS(SUM(SLD.vlDebito - SLD.vlCredito)) Valor," &
                               "    LEFT(ctadeb.cdNivelContabil,12) cdNivel" &
                               " FROM dataview_conta_contabil ctadeb," &
                               "      SALDOCONTACONTABIL SLD" &
                               " WHERE SLD.cdContaContabil = ctadeb.cdContaContabil" &
                               "   and (ctadeb.cdNivelContabil like('6.2.2.1.3.01%')" &
                               "    or  ctadeb.cdNivelContabil like('6.2.2.1.3.02%')" &
                               "    or  ctadeb.cdNivelContabil like('6.2.2.1.3.03%'))" &
                               "   and sld.cdUnidadeGestora = " & parUG &
                               " GROUP BY SLD.cdUnidadeGestora," &
                               "       LEFT(ctadeb.cdNivelContabil,12)" &
                               " HAVING " &
                               "       SUM(SLD.vlDebito - SLD.vlCredito) <> 0"


        ' Set up as an update-or-insert on SaldosRestosPagarEncerramento, with execute errors
        ' raised as failures.
        coSaldoPCASP.Inicializar("SaldosRestosPagarEncerramento", enuBancoFinanceira.mvto, TipoParametro.tpParametro_dbExecuteFailOnError)
        coSaldoPCASP.Servico = enumContainerDBServico.enuUpdateInsert
        ' The key matches the GROUP BY of the query. For example, level "6.2.2.1.3.01.02" is
        ' stored under "6.2.2.1.3.01", the 12-character prefix.
        coSaldoPCASP.CamposChave = "cdUnidadeGestora,cdNivel"
        CarregaSQL_Mvto(strSql, coSaldoPCASP.Data, False)

        ' The query results are loaded into the container's Data, and Executar then writes them in
        ' one call.
        If Not coSaldoPCASP.Executar() Then
            Return False
        End If

        Return True
    End Function

    '------------------------------------------------------------------------------------------------------------------------

    Private Function funValidaGravacao(Optional ByRef CampoFoco As Object = Nothing, Optional parEncerrado As Boolean = False) As Boolean

        ' The CLP is only checked when closing. The complement check runs in both directions and
        ' is the only failure that sets CampoFoco, pointing it at the complement field.
        If Not parEncerrado AndAlso glfCodigoCLP = 0 Then
            supSMsgBox("Informe um CLP.", vbInformation)
            funValidaGravacao = False
        ElseIf glfTxtComplemento = "" Then
            supSMsgBox("Informe um complemento para o histório do lançamento.", vbInformation)
            CampoFoco = enumCamposEncerramentoExercicio.enuCamposEEComplemento
            funValidaGravacao = False
        Else
            funValidaGravacao = True
        End If

    End Function
    '------------------------------------------------------------------------------------------------------------------------
    'Retorna -1 quando os movimentos foram excluídos (ou não havia movimentos).
    Private Function funExcluiMovimentos(parUG As Integer,
                                         Optional parBarraProgresso As VB6ProgressBar = Nothing,
                                         Optional ByVal parlblReabertura As Object = Nothing,
                                         Optional ByVal parEncerramentoExercicio As Boolean = True) As Short
        ' Deletes the closing movements of one UG, first reversing their effect on
        ' SaldoContaContabil. In exercise mode the targets are P and F movements that carry, or
        ' are linked to, the baixainscricaorestoexercicioanterior history. In December mode, used
        ' by funGravaLancamentoEncerramentoDezembro, the targets are movements with the bloqueio
        ' standard history. Returns 0 when a query or deletion fails.
        Dim rsMovimento As DAORecordset
        Dim lintContador As Integer

        ' The SELECT brings only the columns needed to reverse the saldo and to find the
        ' complement, CC_TCE and SaldoContaEncerramento rows of each movement.
        glbSQL = "SELECT cdContaContabil,cdUnidadeGestora,nrComplHistorico,nrSequencia,cdTipoMovimento,vlMovimento,idBcteFinanceiro " &
                   " FROM Movimento"
        ' In exercise mode, P and F movements are selected when they carry the baixa history
        ' themselves or point to one carrying it through nrSequenciaSistema.
        If parEncerramentoExercicio Then
            glbSQL = glbSQL & " WHERE (idBcteFinanceiro = 'P' or idBcteFinanceiro = 'F') and "
            glbSQL = glbSQL & "       (nrSequenciaSistema in(select nrSequencia "
            glbSQL = glbSQL & "                              from movimento "
            glbSQL = glbSQL & "                              where cdhistoricoSistema = " & HistoricoSistema.baixainscricaorestoexercicioanterior & ") "
            glbSQL = glbSQL & "        or cdHistoricoSistema = " & HistoricoSistema.baixainscricaorestoexercicioanterior & ")"

        Else
            glbSQL = glbSQL & " WHERE cdHistoricoPadrao = " & GARMETIX.Financeira.Dominio.enumHistoricoPadrao.bloqueioexercicioanteriorutilizando882fimdoexercicio
        End If
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & parUG

        If supCreateRecordset(glbSQL,
                          TAM_MAXIMO_PESQUISA,
                          glbDatabaseMvto,
                          glbDatabaseMvtoODBC,
                          TipoRecordset.tpSomenteLeitura,
                          glbPlataforma,
                          rsMovimento) = SUCESSO Then
            ' An empty result counts as success, so reopening a UG that never posted closing
            ' entries does not fail.
            If rsMovimento.EOF Then
                rsMovimento.Close()
                funExcluiMovimentos = -1
            Else
                If parEncerramentoExercicio = False Then
                    glfMostraBarraProgresso = False
                    'Se não for encerramento de Exercício não deseja uma barra específica
                End If
                subInicializaBarraProgresso(parBarraProgresso, rsMovimento.RecordCount)
                'Atualiza Label com a UG em processamento
                If parlblReabertura IsNot Nothing Then
                    parlblReabertura.Caption = "Excluíndo movimentos de encerramento da UG " & Format(parUG, "0000") & " - " & fugBuscaDsUG(parUG)
                End If
                rsMovimento.MoveFirst()

                lintContador = 0
                Dim objSaldo As objSaldoContaContabil
                Do While Not rsMovimento.EOF
                    'Atualiza barra de progresso
                    Call subAtualizaBarraProgresso(parBarraProgresso)
                    Call DoEvents()

                    ' Rows whose movement type equals the baixa history value skip the saldo
                    ' reversal but are still deleted below.
                    If rsMovimento.Fields("cdTipoMovimento").Value <> HistoricoSistema.baixainscricaorestoexercicioanterior Then
                        objSaldo = New objSaldoContaContabil

                        objSaldo.cdUnidadeGestora = rsMovimento.Fields("cdUnidadeGestora").Value
                        objSaldo.cdContaContabil = rsMovimento.Fields("cdContaContabil").Value
                        ' Under PCASP the month bucket follows idBcteFinanceiro: the restos bucket
                        ' for Patr_Liq or Orcamentario, the PCASP resto bucket for
                        ' ExercicioEncerrado, and month 12 otherwise.
                        If (rsMovimento.Fields("idBcteFinanceiro").Value = enumTipoBloqueioCTbPeriodo.Patr_Liq Or
                            rsMovimento.Fields("idBcteFinanceiro").Value = enumTipoBloqueioCTbPeriodo.Orcamentario) And
                            glbUsaPCASP = True Then
                            objSaldo.dtMesMovimento = enumMesRestoContaOrcamentariaContaPatrLiq.Restos
                        ElseIf rsMovimento.Fields("idBcteFinanceiro").Value = enumTipoBloqueioCTbPeriodo.ExercicioEncerrado And
                           glbUsaPCASP = True Then
                            objSaldo.dtMesMovimento = enumMesRestosPCASP.Resto
                        Else
                            objSaldo.dtMesMovimento = 12
                        End If

                        ' The reversal posts the movement's value negated: on the debit side for
                        ' type 464 and on the credit side for any other type. For example, a 464
                        ' movement of 100 posts a debit of −100.
                        If rsMovimento.Fields("cdTipoMovimento").Value = 464 Then
                            objSaldo.vlDebito = rsMovimento.Fields("vlMovimento").Value * -1
                        Else
                            objSaldo.vlCredito = rsMovimento.Fields("vlMovimento").Value * -1
                        End If
                        ' If the saldo reversal fails, the method stops before deleting this
                        ' movement's rows, and the rows already processed stay deleted inside the
                        ' caller's transaction.
                        If Not objSaldo.funAtualizaRegistro_SaldoContaContabil(True, CDate("31/12/" & glbExercicio), True, Nothing, Nothing, False, "", 1) Then
                            funExcluiMovimentos = 0
                            Exit Function
                        End If
                        objSaldo = Nothing
                    End If

                    If parEncerramentoExercicio Then
                        'Deleta o saldo da SaldoContaEncerramento
                        glbSQL = "Delete From SaldoContaEncerramento WHERE cdUnidadeGestora = " & rsMovimento.Fields("cdUnidadeGestora").Value &
                            " AND cdContaContabil = " & rsMovimento.Fields("cdContaContabil").Value & " And dtMesMovimento = 12"
                        ' Exercise mode also removes the month-12 SaldoContaEncerramento row of
                        ' the movement's account.
                        If supCreateRecordset(glbSQL,
                              TAM_MAXIMO_PESQUISA,
                              glbDatabaseMvto,
                              glbDatabaseMvtoODBC,
                              TipoRecordset.tpLimpo,
                              glbPlataforma) <> SUCESSO Then
                            rsMovimento.Close()
                            funExcluiMovimentos = 0
                            Exit Function
                        End If
                    End If

                    'Deleta complemento histórico
                    glbSQL = "Delete From ComplementoHistorico Where cdUnidadeGestora = " & rsMovimento.Fields("cdUnidadeGestora").Value & " AND nrComplHistorico = " & rsMovimento.Fields("nrComplHistorico").Value
                    ' The complement is removed before the movement that refers to it. Several
                    ' movements sharing one complement lead to repeated deletes, which simply
                    ' affect no rows after the first.
                    If supCreateRecordset(glbSQL,
                                TAM_MAXIMO_PESQUISA,
                                glbDatabaseMvto,
                                glbDatabaseMvtoODBC,
                                TipoRecordset.tpLimpo,
                                glbPlataforma) <> SUCESSO Then
                        rsMovimento.Close()
                        funExcluiMovimentos = 0
                        Exit Function
                    End If
                    'Deleta movimento
                    glbSQL = "Delete From Movimento Where cdUnidadeGestora = " & rsMovimento.Fields("cdUnidadeGestora").Value & " AND nrSequencia = " & rsMovimento.Fields("nrSequencia").Value
                    ' Deletes the movement itself by UG and sequence.
                    If supCreateRecordset(glbSQL,
                               TAM_MAXIMO_PESQUISA,
                               glbDatabaseMvto,
                               glbDatabaseMvtoODBC,
                               TipoRecordset.tpLimpo,
                               glbPlataforma) <> SUCESSO Then
                        rsMovimento.Close()
                        funExcluiMovimentos = 0
                        Exit Function
                    End If

                    'Deleta movimento CCTCE
                    glbSQL = "Delete From MovimentoCC_TCE Where cdUnidadeGestora = " & rsMovimento.Fields("cdUnidadeGestora").Value & " AND nrSequencia = " & rsMovimento.Fields("nrSequencia").Value
                    ' Also deletes the MovimentoCC_TCE rows of the same UG and sequence, so the
                    ' conta corrente detail does not outlive its movement.
                    If supCreateRecordset(glbSQL,
                              TAM_MAXIMO_PESQUISA,
                              glbDatabaseMvto,
                              glbDatabaseMvtoODBC,
                              TipoRecordset.tpLimpo,
                              glbPlataforma) <> SUCESSO Then
                        rsMovimento.Close()
                        funExcluiMovimentos = 0
                        Exit Function
                    End If

                    lintContador = lintContador + 1

                    rsMovimento.MoveNext()
                Loop
                rsMovimento.Close()

                Call subLimpaBarraProgresso(parBarraProgresso)

                ' −1 signals that every selected movement was reversed and deleted.
                funExcluiMovimentos = -1
            End If
        Else
            ' A failed SELECT leaves the Short result at 0, which callers treat as failure.
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Returns the signed balance up to pardtMovimento of all one UG's accounts whose level starts
    ''' with one of the prefixes chosen from parTipoValor. Types 460, 463 and 464 add, and 461, 462
    ''' and 465 subtract. For example, a 464 of 100 and a 465 of 30 give 70. A NULL sum gives 0.
    ''' </summary>
    Private Function funCalculaSaldoApuracaoValorSC(parCdUG As Integer, pardtMovimento As Object, parTipoValor As Short) As Decimal
        'Pagamento Processado Inscrito Exercício
        'Pagamento Processado Inscrito Exercício Anteior
        'Cancelamento Processado Inscrito Exercício
        'Cancelamento Processado Inscrito Exercício Anteior
        'Pagamento Não Processado Inscrito Exercício Anteior  
        'Cancelamento Não Processado Inscrito Exercício Anteior
        'Pagamento Não Processado Inscrito Exercício
        'Cancelamento Não Processado Inscrito Exercício           

        Dim lsql As String = ""
        Dim lrecsaldo As DAORecordset
        Dim lNivel1 As String = ""
        Dim lNivel2 As String = ""

        ' Each matching case picks one level prefix, or two for the first case, which the query
        ' matches with LIKE.
        Select Case parTipoValor

            Case enumCalculoValor.enuCalculoValor_PagamentoProcInscExercicioAnterior
                lNivel1 = "4.1"
                lNivel2 = "4.7"

            Case enumCalculoValor.enuCalculoValor_CancelamentoProcInscExercicio
                lNivel1 = "4.2"
            Case enumCalculoValor.enuCalculoValor_CancelamentoProcInscExercicioAnterior
                lNivel1 = "9.1"
            Case enumCalculoValor.enuCalculoValor_PagamentoNaoProcInscExercicio
                lNivel1 = "9.2"
            Case enumCalculoValor.enuCalculoValor_PagamentoNaoProcInscExercicioAnterior
                lNivel1 = "3.3"
            Case enumCalculoValor.enuCalculoValor_CancelamentoNaoProcInscExercicio
                lNivel1 = "3.4"
        End Select

        lsql = "Select sum(saldo) Saldo from("
        ' The iif sign rule is the same one fugCalculaSaldoContabilEncerramento uses, so both give
        ' balances on the same convention.
        lsql = lsql & "SELECT Sum(iif(Mov.cdTipoMovimento IN (460,463,464), Mov.VlMovimento, Mov.vlMovimento * -1)) saldo"
        lsql = lsql & " FROM Movimento Mov,"
        lsql = lsql & " DataView_Conta_Contabil Dv"
        ' The date is written as a #mm/dd/yyyy# literal, independent of the culture used by CDate
        ' elsewhere.
        lsql = lsql & " WHERE Mov.dtMovimento <= #" & VBLibrary.Format(pardtMovimento, "mm/dd/yyyy") & "#"
        lsql = lsql & " AND Mov.cdTipomovimento in (460,461,462,463,464,465)"
        lsql = lsql & " AND Mov.cdUnidadeGestora = " & parCdUG
        lsql = lsql & " AND dv.cdContaContabil = mov.cdContaContabil "
        If lNivel2 = "" Then
            lsql = lsql & " AND dv.cdNivelContabil like '" & lNivel1 & "%'"
        Else
            lsql = lsql & " AND (dv.cdNivelContabil like '" & lNivel1 & "%' or dv.cdNivelContabil like '" & lNivel2 & "%')"
        End If
        lsql = lsql & ") Tab "

        If supCreateRecordset(lsql,
                              TAM_MAXIMO_PESQUISA,
                              glbDatabaseMvto,
                              glbDatabaseMvtoODBC,
                              TipoRecordset.tpSomenteLeitura,
                              glbPlataforma,
                              lrecsaldo) = SUCESSO Then

            If Not lrecsaldo.EOF Then
                ' The NULL check keeps the function at its default of 0 when no movement matches.
                If Not IsNull(lrecsaldo.Fields("saldo").Value) Then funCalculaSaldoApuracaoValorSC = lrecsaldo.Fields("saldo").Value
            End If

            lrecsaldo.Close()

        End If

    End Function

    ''' <summary>
    ''' Sets the bar's range to 0..parMaxValue. A bar that was full is reset to 0 first, but a
    ''' partly advanced bar keeps its value under the new maximum.
    ''' </summary>
    Private Sub subInicializaBarraProgresso(parBarraProgresso As VB6ProgressBar, parMaxValue As Integer)
        'Para Barra de Progresso
        If glfMostraBarraProgresso Then
            ' Runs only when the bar is shown, so callers may pass Nothing for the bar whenever
            ' glfMostraBarraProgresso is False.
            If parBarraProgresso.Max = parBarraProgresso.Value Then
                subLimpaBarraProgresso(parBarraProgresso)
            End If
            With parBarraProgresso
                Dim li As Integer = parMaxValue
                .Min = 0
                .Max = li
            End With

        End If
    End Sub

    ''' <summary>
    ''' Advances the bar by parValor only while the new value stays strictly below Max. For example,
    ''' with Max 10 and value 9, a step of 1 is refused and the bar stays at 9. Refresh runs even
    ''' when the step was refused.
    ''' </summary>
    Public Sub subAtualizaBarraProgresso(parBarraProgresso As VB6ProgressBar, Optional parValor As Short = 1)
        If glfMostraBarraProgresso Then
            'Verifica se o valor de AtualizarValor é menor que o valor máximo.
            If (parBarraProgresso.Value + parValor) < parBarraProgresso.Max Then
                parBarraProgresso.Value += parValor
            End If
            parBarraProgresso.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Resets the value only; Min and Max are left as they were.
    ''' </summary>
    Private Sub subLimpaBarraProgresso(parBarraProgresso As VB6ProgressBar)
        If glfMostraBarraProgresso Then
            parBarraProgresso.Value = 0
        End If
    End Sub

    ''' <summary>
    ''' Loads the closing log with the operator's name, joined to the user table of the cpc database
    ''' found through glbPrefixoSql, ordered by operation date, user and text.
    ''' </summary>
    Public Sub subCarregaDadosHistorico(ByVal parDados As clsContainer)

        Dim lstrSql As String

        ' The comma join keeps only log rows whose user still exists in the user table.
        lstrSql = "SELECT U.nmUsuario, Log.dtOperacao, Log.dsOperacao" &
                  " FROM Log_Encerramento Log, " & glbPrefixoSql & "cpc.dbo.Usuario U" &
                  " WHERE Log.cdUsuario = U.cdUsuario" &
                  " ORDER BY Log.dtOperacao, U.nmUsuario, Log.dsOperacao"

        ' Clears the container first, so a failed load leaves it empty rather than stale.
        parDados.DeleteAll()

        CarregaSQL_Mvto(lstrSql, parDados, False)

    End Sub
    '------------------------------------------------------------------------------------------------------------------------

    Public Function funGravaLog(parDsOperacao As String, parcdUsuario As Integer) As Boolean

        ' Writes one log row with the current date and time, keeping at most the first 200
        ' characters of the description. Returns True only when the INSERT succeeds.
        Dim lblnRetorno As Boolean = False

        ' funSQLAjustaString formats the description as an SQL string literal before it is placed
        ' in the statement.
        If supCreateRecordset("INSERT INTO LOG_Encerramento (" &
                              " cdUsuario," &
                              " dtOperacao," &
                              " dsOperacao)" &
                              " VALUES (" & parcdUsuario & ", " & funSQLAjustaDataHora(fugRetornaDataCorrente()) & ", " & funSQLAjustaString(Left(parDsOperacao, 200)) & ")",
                              TAM_MAXIMO_PESQUISA,
                              glbDatabaseMvto,
                              glbDatabaseMvtoODBC,
                              TipoRecordset.tpLimpo,
                              glbPlataforma) = SUCESSO Then
            lblnRetorno = True
        End If

        funGravaLog = lblnRetorno

    End Function

    ''' <summary>
    ''' Computes, stamps and posts one rule for one UG, working on glfEncerramento's current row.
    ''' When the conta corrente control does not take over, the amount comes from
    ''' subCalculaValorEncerramento, accounts are swapped if needed, and the row is posted only when
    ''' the amount is nonzero. Otherwise the row is posted with zero values and funChamaEngrenagem
    ''' routes it to EncerrarContas. Swapped accounts are restored afterwards so the next UG sees
    ''' the rule as loaded.
    ''' </summary>
    Private Function funCalculaGravaValoresEncerramento(parSCExcessaoCC7 As Boolean,
                                                        parCdUG As Integer, parRPPS As String, parTipoInstituicao As Short,
                                                        Optional ByRef parMensagemErro As String = "",
                                                        Optional parIndicadorSuperavitConsulta As String = "") As Boolean

        Dim ldecValorDebito As Decimal
        Dim ldecValorCredito As Decimal
        Dim lbolInverteContas As Boolean = False

        ' The rule's original accounts are kept aside, because subCalculaValorEncerramento needs
        ' them to decide on inversion and the swap writes over the row.
        Dim lintContaContabilDebito As Integer = glfEncerramento.FieldByName("cdContaContabilDebito").AsInteger
        Dim lintContaContabilCredito As Integer = glfEncerramento.FieldByName("cdContaContabilCredito").AsInteger

        Dim llogContaSemSaldo As Boolean = False
        Dim llogAtributoFinanceiro As Boolean


        Dim lcontainerCCTCE As New SULibrary.clsContainer

        ' The values are computed here when the conta corrente control is off or the row has no
        ' regular or MSC codes on either side. The same holds for MG rows with origin code 0 and
        ' code 2 on one side, PE rows with origin code 0 and code 1 on one side, accounting-only
        ' runs and the SC exception. The Else case can therefore only be reached with the control
        ' on, outside accounting-only runs and without the exception, which is exactly when
        ' funChamaEngrenagem calls EncerrarContas.
        If Not glfUtilizaControleCCTCE Or
                                           (glfUtilizaControleCCTCE AndAlso
                                            glfEncerramento.FieldByName("cdContaCorrenteDebito").AsInteger = 0 _
                                            AndAlso glfEncerramento.FieldByName("cdContaCorrenteCredito").AsInteger = 0 _
                                            AndAlso glfEncerramento.FieldByName("cdContaCorrenteDebitoMSC").AsInteger = 0 _
                                            AndAlso glfEncerramento.FieldByName("cdContaCorrenteCreditoMSC").AsInteger = 0) _
            Or (glbUFPrefeitura = "MG" And glfUtilizaControleCCTCE And
                glfEncerramento.FieldByName("cdContaCorrenteOrigemSaldo").AsInteger = 0 And
                (glfEncerramento.FieldByName("cdContaCorrenteDebito").AsInteger = 2 Or glfEncerramento.FieldByName("cdContaCorrenteCredito").AsInteger = 2)) Or
                (glbUFPrefeitura = "PE" And glfUtilizaControleCCTCE And glfEncerramento.FieldByName("cdContaCorrenteOrigemSaldo").AsInteger = 0 And
                (glfEncerramento.FieldByName("cdContaCorrenteDebito").AsInteger = 1 Or glfEncerramento.FieldByName("cdContaCorrenteCredito").AsInteger = 1)) _
            Or glfSomenteEncerramentoContabil = True _
            Or parSCExcessaoCC7 Then

            ' Calc type, balance nature and level are read from the current rule row, together
            ' with the original accounts and the UG's institution data.
            subCalculaValorEncerramento(parCdUG,
                                    glfEncerramento.FieldByName("cdContaContabilOrigemSaldo").AsInteger,
                                    glfEncerramento.FieldByName("idNaturezaSaldoContaOrigem").AsInteger,
                                    glfEncerramento.FieldByName("idTipoCalculoValor").AsInteger,
                                    ldecValorDebito, ldecValorCredito, parTipoInstituicao, parRPPS, lbolInverteContas, lintContaContabilDebito, lintContaContabilCredito,
                                    glfEncerramento.FieldByName("cdNivelContaDebito").AsString, parSCExcessaoCC7, llogAtributoFinanceiro, parIndicadorSuperavitConsulta)

            ' The credit side arrives negative and is made positive here, so both sides hold
            ' amounts and vlEncerramento can be their sum.
            If ldecValorCredito < 0 Then
                ldecValorCredito = ldecValorCredito * -1
            End If

            ' The two value fields are added on first use and then stay on the container, where
            ' they are also visible through Dados.
            If Not glfEncerramento.FieldExists("ValorDebito") Then
                glfEncerramento.AddField("ValorDebito", enuDataFieldType.tpAsCurrency)
                glfEncerramento.AddField("ValorCredito", enuDataFieldType.tpAsCurrency)
            End If

            glfEncerramento.FieldByName("ValorDebito").AsCurrency = ldecValorDebito
            glfEncerramento.FieldByName("ValorCredito").AsCurrency = ldecValorCredito

            ' Before swapping, the whole current row is copied into lcontainerCCTCE, so the
            ' original orientation can be put back after posting.
            If lbolInverteContas Then
                lcontainerCCTCE.DeleteAll()
                ' The snapshot container is local to this call, so each rule and UG starts from an
                ' empty copy.
                lcontainerCCTCE.LoadRecordFromContainer(glfEncerramento)
                glfEncerramento.FieldByName("cdContaContabilCredito").AsInteger = lintContaContabilDebito
                glfEncerramento.FieldByName("cdContaContabilDebito").AsInteger = lintContaContabilCredito

                ' Debit and credit swap their accounts, regular and MSC conta corrente codes and
                ' superávit indicators together, so the posted entry stays consistent on both
                ' sides.
                Dim lintContaCorrenteCredito As Integer = glfEncerramento.FieldByName("cdContaCorrenteCredito").AsInteger
                Dim lintContaCorrenteCreditoMSC As Integer = glfEncerramento.FieldByName("cdContaCorrenteCreditoMSC").AsInteger

                glfEncerramento.FieldByName("cdContaCorrenteCredito").AsInteger = glfEncerramento.FieldByName("cdContaCorrenteDebito").AsInteger
                glfEncerramento.FieldByName("cdContaCorrenteDebito").AsInteger = lintContaCorrenteCredito

                'MSC
                glfEncerramento.FieldByName("cdContaCorrenteCreditoMSC").AsInteger = glfEncerramento.FieldByName("cdContaCorrenteDebitoMSC").AsInteger
                glfEncerramento.FieldByName("cdContaCorrenteDebitoMSC").AsInteger = lintContaCorrenteCreditoMSC

                Dim lintIdSuperavit As Integer = glfEncerramento.FieldByName("idSuperavitCredito").AsInteger
                glfEncerramento.FieldByName("idSuperavitCredito").AsInteger = glfEncerramento.FieldByName("idSuperavitDebito").AsInteger
                glfEncerramento.FieldByName("idSuperavitDebito").AsInteger = lintIdSuperavit
            End If

            ' Marks the row with superávit F when the mixed montagem path computed the balance.
            ' funChamaEngrenagem uses this value when no other indicator applies.
            If llogAtributoFinanceiro Then
                glfEncerramento.FieldByName("idSuperavitFinanceiro").AsString = "F"
            End If

            ' With both amounts zero, nothing is posted and the rule still counts as success.
            llogContaSemSaldo = (ldecValorDebito = 0 AndAlso ldecValorCredito = 0)
        Else
            ' The conta corrente control will compute its own amounts, so the row is posted with
            ' zero values and the posting check below still lets it through.
            ldecValorCredito = 0
            ldecValorDebito = 0
        End If


        ' These stamps overwrite the fields on each pass, so the same rule row carries the current
        ' UG, CLP, history and complement when it reaches the engine.
        If Not llogContaSemSaldo Then
            glfEncerramento.FieldByName("idConjuntoLancamento").AsInteger = glfCodigoCLP
            glfEncerramento.FieldByName("cdHistoricoPadraoTela").AsInteger = glfHistoricoPadrao
            glfEncerramento.FieldByName("dsComplementoHistorico").AsString = glfTxtComplemento
            glfEncerramento.FieldByName("cdUnidadeGestora").AsInteger = parCdUG

            ' Only one side is nonzero, so the sum is the absolute amount; for example, a credit
            ' of −50 becomes 50.
            glfEncerramento.FieldByName("vlEncerramento").AsCurrency = ldecValorDebito + ldecValorCredito

            ' On failure the accounts as posted, swapped if an inversion happened, are added to
            ' the message, and the swap is not undone before returning False.
            If Not funChamaEngrenagem(glfEncerramento, parSCExcessaoCC7, parIndicadorSuperavitConsulta, parMensagemErro) Then
                If Not IsMissing(parMensagemErro) Then
                    If glfEncerramento.FieldByName("cdContaContabilDebito").AsInteger > 0 Then
                        parMensagemErro = parMensagemErro & vbNewLine & vbNewLine & " Conta Contábil de Débito : " & glfEncerramento.FieldByName("cdContaContabilDebito").AsInteger
                    End If
                    If glfEncerramento.FieldByName("cdContaContabilCredito").AsInteger > 0 Then
                        parMensagemErro = parMensagemErro & vbNewLine & " Conta Contábil de Crédito: " & glfEncerramento.FieldByName("cdContaContabilCredito").AsInteger
                    End If
                End If
                Return False
            End If
        End If


        ' Puts back accounts, regular conta corrente codes and superávit indicators from the
        ' snapshot, so the next UG starts from the rule as loaded.
        If lbolInverteContas Then
            glfEncerramento.FieldByName("cdContaContabilCredito").AsInteger = lcontainerCCTCE.FieldByName("cdContaContabilCredito").AsInteger
            glfEncerramento.FieldByName("cdContaContabilDebito").AsInteger = lcontainerCCTCE.FieldByName("cdContaContabilDebito").AsInteger

            glfEncerramento.FieldByName("cdContaCorrenteCredito").AsInteger = lcontainerCCTCE.FieldByName("cdContaCorrenteCredito").AsInteger
            glfEncerramento.FieldByName("cdContaCorrenteDebito").AsInteger = lcontainerCCTCE.FieldByName("cdContaCorrenteDebito").AsInteger

            glfEncerramento.FieldByName("idSuperavitCredito").AsInteger = lcontainerCCTCE.FieldByName("idSuperavitCredito").AsInteger
            glfEncerramento.FieldByName("idSuperavitDebito").AsInteger = lcontainerCCTCE.FieldByName("idSuperavitDebito").AsInteger
        End If

        Return True

    End Function

    ''' <summary>
    ''' True only when the date's year reaches the threshold in the note below and
    ''' fugUtilizaControleContaCorrente, called with these three flags, reports true.
    ''' </summary>
    Function HabilitarContaCorrenteMSC(parDtEncerramento As Date) As Boolean

        Return (Year(parDtEncerramento) >= 2018 AndAlso fugUtilizaControleContaCorrente(False, True, False)) ' 2018 = Exercício que começará a controlar o MSC

    End Function

    ''' <summary>
    ''' Posts or removes the December closing for one UG inside a transaction. Reopening deletes the
    ''' movements carrying the bloqueio standard history through funExcluiMovimentos in non-exercise
    ''' mode. Closing reloads the rules restricted to the December type and posts them without the
    ''' exercise-closing extras. Month blocking is not touched in either direction.
    ''' </summary>
    Public Function funGravaLancamentoEncerramentoDezembro(ByRef parMensagemErro As String, parCdUG As Short, parReabrir As Boolean) As Boolean


        If Not glbInTransacao Then
            supSMsgBox("A gravação dos Lançamentos só poderá ocorrer dentro de uma transação!", vbInformation)
            funGravaLancamentoEncerramentoDezembro = False
            Exit Function
        Else

            If parReabrir Then
                ' The deletion does not depend on the rules, so reopening works even when no
                ' December rule is loaded.
                If funExcluiMovimentos(parCdUG, Nothing, Nothing, False) <> -1 Then
                    funGravaLancamentoEncerramentoDezembro = False
                    Exit Function
                End If
            Else

                Dim lcDados As New clsContainer

                ' Replaces glfEncerramento with the December rules, which carry tpEncerramento
                ' 'N'. The local container only receives the copy that subCarregaDadosContas
                ' always writes.
                subCarregaDadosContas(lcDados, False, True)

                ' Passing False skips the validations, the restos saldo, the
                ' SALDOCONTAENCERRAMENTO rebuild and the DDR transfer, and switches the progress
                ' bar off.
                If Not funGravaValoresEncerramento(parCdUG, parMensagemErro, False) Then
                    sugHabilitaValidacoesIniciaisContabilizacao()

                    funGravaLancamentoEncerramentoDezembro = False
                    Exit Function
                End If
            End If

            funGravaLancamentoEncerramentoDezembro = True
        End If
    End Function

    ''' <summary>
    ''' Returns one account's signed balance for one UG up to pardtMovimento, using the same sign
    ''' rule as funCalculaSaldoApuracaoValorSC. The movements can be restricted by superávit
    ''' indicator: P for the SC exception, an explicit indicator, or, for mixed montagem accounts
    ''' with empenho control, F plus amounts reached through linked vinculada transfers. That last
    ''' case sets parAtributoFinanceiro to True; nothing here sets it back to False, so callers
    ''' start it as False.
    ''' </summary>
    Private Function fugCalculaSaldoContabilEncerramento(parCdUG As Short,
                                                         parcdContaContabil As Integer,
                                                         pardtMovimento As Date,
                                                         Optional parContaMontagem As Integer = 0,
                                                         Optional parSCExcessaoCC7 As Boolean = False,
                                                         Optional ByRef parAtributoFinanceiro As Boolean = False,
                                                         Optional parIndicadorSuperavitConsulta As String = "") As Decimal

        'Porta CalculaSaldoContabil (06/02/2019)

        Dim lstrSQL As AutoStringBuilder


        ' The outer SUM wraps a UNION ALL, so the direct balance and the transfer-linked amounts
        ' come back as one total.
        lstrSQL = "Select sum(saldo) Saldo from ("
        ' Types 460, 463 and 464 add and the other three types subtract; for example, a 460 of 80
        ' and a 461 of 20 give 60.
        lstrSQL &= "SELECT Sum(iif(Mov.cdTipoMovimento IN (460,463,464), Mov.VlMovimento, Mov.vlMovimento * -1)) saldo"
        lstrSQL &= " FROM Movimento Mov"
        lstrSQL &= " WHERE Mov.cdContaContabil = " & parcdContaContabil
        lstrSQL &= " AND Mov.dtMovimento <= #" & VBLibrary.Format(pardtMovimento, "mm/dd/yyyy") & "#"
        lstrSQL &= " AND Mov.cdTipomovimento in (460,461,462,463,464,465)"
        lstrSQL &= " AND Mov.cdUnidadeGestora = " & parCdUG

        ' The restrictions are checked in order: the SC exception first, then an explicit
        ' indicator such as the PR split's F or P, then the mixed montagem case.
        If parSCExcessaoCC7 Then
            lstrSQL &= " AND mov.idsuperavitfinanceiro = 'P'"
        ElseIf Trim(parIndicadorSuperavitConsulta) <> "" Then
            lstrSQL &= " AND mov.idsuperavitfinanceiro = " & funSQLAjustaString(parIndicadorSuperavitConsulta)
        Else
            If parContaMontagem > 0 _
                AndAlso funContaContabilEhMontagemMista(parcdContaContabil) Then

                ' Direct F movements are counted unless they come from a vinculada transfer. Those
                ' are added again by the second part of the union, net of estornos.
                lstrSQL &= " AND mov.idsuperavitfinanceiro = 'F'"
                lstrSQL &= " AND not exists( "
                lstrSQL &= " SELECT mov1.nrSequencia"
                lstrSQL &= " FROM   movimento mov1"
                lstrSQL &= " Where mov.cdUnidadeGestora = mov1.cdUnidadeGestora"
                lstrSQL &= "     AND mov.nrSequenciaSistema = mov1.nrsequencia "
                lstrSQL &= "     AND mov1.cdTipoMovimento in (" & HistoricoSistema.transferenciacontavinculada & "," & HistoricoSistema.transferenciacontavinculada & "))"
                lstrSQL &= " Union All "
                ' Each linked 440 or 443 movement adds its value minus the estornos recorded for
                ' it, positive when the account-side movement is 464 and negative otherwise. For
                ' example, a value of 100 with 30 in estornos on a 464 side adds 70.
                lstrSQL &= " SELECT (mov3.vlmovimento - Coalesce((SELECT Sum(vlmovimento)"
                lstrSQL &= "                                         From movimentoestorno"
                lstrSQL &= "                                         Where movimentoestorno.nrSequencia = mov3.nrSequencia"
                lstrSQL &= "                                         AND MovimentoEstorno.cdUnidadeGestora = mov3.cdUnidadeGestora"
                lstrSQL &= "                                         AND movimentoestorno.dtano = mov3.dtanoemissao), 0)) * iif(mov1.cdTipoMovimento = 464,1,-1) "
                ' The chain runs from the account movement (mov1) to the transfer (mov2) it points
                ' to, then to the 440 or 443 movements (mov3) that point to that transfer.
                lstrSQL &= " FROM   movimento mov1,"
                lstrSQL &= "        movimento mov2,"
                lstrSQL &= "        movimento mov3 "
                lstrSQL &= " Where mov2.cdTipoMovimento =  " & HistoricoSistema.transferenciacontavinculada
                lstrSQL &= "     AND Mov1.cdContaContabil = " & parcdContaContabil
                lstrSQL &= "     AND mov2.cdunidadegestora = mov1.cdunidadegestora"
                lstrSQL &= "     AND mov2.nrsequencia = mov1.nrsequenciasistema"
                lstrSQL &= "     AND mov3.nrsequenciasistema = mov2.nrsequencia"
                lstrSQL &= "     AND mov3.cdunidadegestora = mov2.cdunidadegestora"
                lstrSQL &= "     AND mov3.cdtipomovimento IN ( 440, 443 )"
                lstrSQL &= "     AND mov1.cdtipomovimento IN ( 464, 465 )"
                lstrSQL &= "     AND mov1.idsuperavitfinanceiro = 'F'"
                lstrSQL &= " AND Mov1.dtMovimento <= #" & VBLibrary.Format(pardtMovimento, "mm/dd/yyyy") & "#"
                lstrSQL &= " AND Mov1.cdUnidadeGestora = " & parCdUG

                ' Tells the caller to mark the posted row with superávit F.
                parAtributoFinanceiro = True
            End If
        End If

        lstrSQL &= ") Tab "

        ' supValorSQL returns 0 when the saldo column is NULL, so an account without movements has
        ' a zero balance.
        Return supValorSQL(lstrSQL, TAM_MAXIMO_PESQUISA, glbDatabaseMvtoODBC, "saldo", 0D)

    End Function

    ''' <summary>
    ''' True only when the account's superávit indicator is mixed montagem and the account is listed
    ''' in PPAContasControleEmpenho with idOpcao Sim. Any failed query or missing row leaves the
    ''' default False.
    ''' </summary>
    Private Function funContaContabilEhMontagemMista(parcdContaContabil As Integer) As Boolean
        Dim lsql As String = "SELECT idIndicadorSuperavit "
        Dim lRS As DAORecordset
        Dim lSuperavit As Short = 0

        If supCreateRecordset(lsql & " FROM Dataview_Conta_Contabil" &
                                     " WHERE cdContaContabil = " & parcdContaContabil,
                                      TAM_MAXIMO_PESQUISA,
                                      glbDatabaseMvto,
                                      glbDatabaseMvtoODBC,
                                      TipoRecordset.tpSomenteLeitura,
                                      glbPlataforma,
                                      lRS) = SUCESSO Then
            ' An account missing from Dataview_Conta_Contabil keeps indicator 0 and is treated as
            ' not mixed.
            If Not lRS.EOF Then
                lSuperavit = lRS.Fields("idIndicadorSuperavit").Value
            End If

            ' The second lookup runs against the PA database, not the movement database.
            If lSuperavit = enumTipoOpcaoSuperavit.MONTAGEM_MISTA Then
                If supCreateRecordset(
                    "SELECT cdContaContabil " &
                    " FROM PPAContasControleEmpenho " &
                    " WHERE cdContaContabil = " & parcdContaContabil &
                            " and  idOpcao = " & InControleEmpenho.Sim,
                    TAM_MAXIMO_PESQUISA,
                    glbDataBasePA,
                    glbDataBasePAODBC,
                    TipoRecordset.tpSomenteLeitura,
                    glbPlataforma,
                    lRS) = SUCESSO Then
                    If Not lRS.EOF Then

                        funContaContabilEhMontagemMista = True
                    End If
                End If
            End If

        End If
    End Function

    ''' <summary>
    ''' For SP, above a fixed exercise year and outside accounting-only runs, moves every positive
    ''' conta corrente balance of the 8.2.1.1.1.01 accounts to the analytic 8.2.1.1.1.02 account.
    ''' For each balance row it posts a patrimonial movement and then a linked debit and credit
    ''' pair. The account saldos and the conta corrente detail are updated directly. Any failure
    ''' returns False, and the Finally block still closes the recordset and clears the bar.
    ''' </summary>
    Private Function FunTransfereSaldosCorrentesEntreNiveisContabeis(parCdUG As Integer,
                                                                     parBarraProgresso As VB6ProgressBar,
                                                                     parlblReabertura As Object,
                                                                     ByRef parMensagemErro As String) As Boolean

        Dim lrsSaldoDDR As DAORecordset
        Dim lobjComplementoHistorico As New objComplementoHistorico
        Dim lintCdComplHistorico As Integer = 0
        Dim lControleContatCorrenteTCE As New clsContaCorrenteTCE

        Try
            'dez/2021
            If glbUFPrefeitura = "SP" AndAlso glbExercicio >= 2021 AndAlso Not SomenteEncerramentoContabil Then
                ' Both dates are inside the exercise: movements are dated on its last day, and the
                ' conta corrente and vigência dates use its first day.
                Dim ldtInicio As Date = New Date(glbExercicio, 1, 1)
                Dim ldtFim As Date = New Date(glbExercicio, 12, 31)
                Dim lintCdUGAnterior As Integer = -1
                Dim lobjMovimento As clsMovimento
                Dim lobjLancamentoContabil As clsLancamentoContabil
                Dim lintNrSequenciaContaPatrimonial As Integer
                Dim lintNrSequenciaContaDDRDebito As Integer
                Dim lintNrSequenciaContaDDRCredito As Integer
                Dim lcServicoConta As ConsultaContaSrv
                Dim lResultadoConta As ContaContabil
                Dim lintCdContaDDR As Integer

                'Inicializa objeto de manutencao de movimento
                lobjMovimento = New clsMovimento
                ' One movement object is reused for all three postings of every row. Fields set
                ' for one posting carry over to the next unless they are overwritten, which is why
                ' nrSequencia is reset to 0 before each Executar.
                lobjMovimento.InicializaContainer()

                lobjLancamentoContabil = New clsLancamentoContabil
                lobjLancamentoContabil.InicializaContainer()

                'Inicializa dados para atualização da contábil
                lobjMovimento.Data("dtMovimento").AsDate = ldtFim
                ' These fields stay the same for every movement of the run, so they are set once
                ' before the loop.
                lobjMovimento.Data("cdUsuario").AsInteger = glbCdUsuario
                lobjMovimento.Data("idBCTEFinanceiro").AsString = enumTipoBloqueioCTbPeriodo.Patr_Liq
                lobjMovimento.Data("idFatoContabil").AsInteger = GARMETIX.Financeira.Dominio.enumEngrenagem.LancamentoEncerramentoExercicio
                lobjMovimento.Data("dtVigenciaConjunto").AsDate = ldtInicio
                lobjMovimento.Data("dtVigenciaLancamento").AsDate = ldtInicio

                'Inicializa dados para contabilização no orçamentário
                lobjLancamentoContabil.Data.FieldByName("idSistema").AsInteger = enumNumeroSistema.contabilidade
                lobjLancamentoContabil.Data.FieldByName("idBcteFinanceiro").AsString = enumTipoBloqueioCTbPeriodo.Patr_Liq

                ' Returns False without a message when the account service cannot start.
                lcServicoConta = New ConsultaContaSrv
                If lcServicoConta.Inicializar = False Then
                    Return False
                End If
                ' Looks up the analytic account under the 8.2.1.1.1.02 prefix that receives every
                ' transferred balance.
                lResultadoConta = lcServicoConta.ObterContaContabilPorNivelContabilAnalitico("8.2.1.1.1.02%", False)
                If lResultadoConta Is Nothing Then
                    parMensagemErro = "Não foi encontrada a conta contábil analítica do nível 8.2.1.1.1.02 necessária para o processamento das transferências de saldos correntes da DDR."
                    Return False
                End If
                lintCdContaDDR = lResultadoConta.ContaContabilId

                'Obtem o saldo a ser tranferido.
                lintCdUGAnterior = -1

                ' The query gives one row per UG, account and conta corrente element combination
                ' whose balance is positive.
                If Not supConsultaSQL(FunObterSQLTransfereSaldosCorrentesEntreNiveisContabeis(parCdUG), TAM_MAXIMO_PESQUISA, glbDatabaseMvtoODBC, lrsSaldoDDR) Then
                    Return False
                End If

                ' One progress step per balance row.
                subInicializaBarraProgresso(parBarraProgresso, lrsSaldoDDR.RecordCount)

                'Atualiza Label com a UG em processamento
                parlblReabertura.Caption = "Transferindo os saldos correntes da DDR do exercício para a DDR de exercícios anteriores"

                While Not lrsSaldoDDR.EOF
                    'Atualiza barra de progresso
                    subAtualizaBarraProgresso(parBarraProgresso)
                    DoEvents()

                    ' A new complement history is created each time the UG changes from the
                    ' previous row. The rows from one UG share one complement as long as they come
                    ' in sequence.
                    If lintCdUGAnterior <> lrsSaldoDDR.Fields("cdUnidadeGestora").Value Then
                        lobjComplementoHistorico.cdUnidadeGestora = lrsSaldoDDR.Fields("cdUnidadeGestora").Value
                        lobjComplementoHistorico.dsComplHistorico = "Transferência de saldos correntes conforme comunicado AUDESP 048/2021"
                        lobjComplementoHistorico.nrComplHistorico = 0
                        If Not lobjComplementoHistorico.funAtualizaRegistro_ComplementoHistorico(ldtFim) Then
                            Return False
                        End If

                        lintCdComplHistorico = lobjComplementoHistorico.nrComplHistorico
                        lintCdUGAnterior = lrsSaldoDDR.Fields("cdUnidadeGestora").Value
                    End If

                    'Contabilizar contas patrimoniais
                    lobjMovimento.Data("cdUnidadeGestora").AsInteger = lrsSaldoDDR.Fields("cdUnidadeGestora").Value
                    ' The patrimonial movement has no accounts, source or application, and carries
                    ' the baixa history as type, system history and standard history.
                    lobjMovimento.Data("nrSequencia").AsInteger = 0
                    lobjMovimento.Data("cdContaContabil").AsInteger = 0
                    lobjMovimento.Data("cdContraPartida").AsInteger = 0
                    lobjMovimento.Data("nrSequenciaSistema").AsInteger = 0
                    lobjMovimento.Data("cdFonteRecurso").AsInteger = 0
                    lobjMovimento.Data("cdAplicacao").AsInteger = 0
                    lobjMovimento.Data("vlMovimento").AsCurrency = lrsSaldoDDR.Fields("vlSaldo").Value
                    lobjMovimento.Data("cdTipoMovimento").AsInteger = GARMETIX.Financeira.Dominio.enumHistoricoPadrao.baixainscricaorestoexercicioanterior
                    lobjMovimento.Data("cdHistoricoSistema").AsInteger = GARMETIX.Financeira.Dominio.enumHistoricoPadrao.baixainscricaorestoexercicioanterior
                    lobjMovimento.Data("cdHistoricoPadrao").AsInteger = GARMETIX.Financeira.Dominio.enumHistoricoPadrao.baixainscricaorestoexercicioanterior
                    lobjMovimento.Data("nrComplHistorico").AsInteger = lintCdComplHistorico
                    ' Executar assigns nrSequencia. The two DDR movements below point back to it
                    ' through nrSequenciaSistema, and funExcluiMovimentos later follows that link.
                    If Not lobjMovimento.Executar Then
                        Return False
                    End If

                    'Obtem o nrSequencia
                    lintNrSequenciaContaPatrimonial = lobjMovimento.Data("nrSequencia").AsInteger

                    'Contabilizar contas DDR - Débito
                    lobjMovimento.Data("nrSequenciaSistema").AsInteger = lintNrSequenciaContaPatrimonial
                    ' Debit side: the original account is debited with type 464 against the
                    ' 8.2.1.1.1.02 account, carrying the row's source and application.
                    lobjMovimento.Data("nrSequencia").AsInteger = 0                 'deixar zerada.. vai receber o próximo nrsequencia disponivel
                    lobjMovimento.Data("cdFonteRecurso").AsInteger = lrsSaldoDDR.Fields("cdFonteRecurso").Value
                    lobjMovimento.Data("cdAplicacao").AsInteger = lrsSaldoDDR.Fields("cdAplicacao").Value
                    lobjMovimento.Data("cdContaContabil").AsInteger = lrsSaldoDDR.Fields("cdContaContabil").Value
                    lobjMovimento.Data("cdContraPartida").AsInteger = lintCdContaDDR
                    lobjMovimento.Data("cdTipoMovimento").AsInteger = 464
                    lobjMovimento.Data("cdHistoricoSistema").AsInteger = 464
                    lobjMovimento.Data("cdHistoricoPadrao").AsInteger = GARMETIX.Financeira.Dominio.enumHistoricoPadrao.baixainscricaorestoexercicioanterior

                    ' Its assigned sequence is kept for the conta corrente debit record written
                    ' after both postings.
                    If Not lobjMovimento.Executar Then
                        Return False
                    End If
                    'Obtem o nrSequencia
                    lintNrSequenciaContaDDRDebito = lobjMovimento.Data("nrSequencia").AsInteger

                    'Como a contabilização está sendo feita manualmente nas contas contábeis (Patrim + DDR) é feita manutenção no saldo (osal)
                    If Not FunAtualizaSaldoContaContabil(True, lobjMovimento.Data("cdUnidadeGestora").AsInteger, lobjMovimento.Data("cdContaContabil").AsInteger, lobjMovimento.Data("dtMovimento").AsDate, lobjMovimento.Data("vlMovimento").AsCurrency, parMensagemErro) Then
                        Return False
                    End If

                    'Contabilizar contas DDR - Crédito
                    lobjMovimento.Data("nrSequenciaSistema").AsInteger = lintNrSequenciaContaPatrimonial
                    ' Credit side: the 8.2.1.1.1.02 account is credited with type 465 against the
                    ' original account. The source, application and value are inherited from the
                    ' debit posting.
                    lobjMovimento.Data("nrSequencia").AsInteger = 0                 'deixar zerada.. vai receber o próximo nrsequencia disponivel
                    lobjMovimento.Data("cdContaContabil").AsInteger = lintCdContaDDR
                    lobjMovimento.Data("cdContraPartida").AsInteger = lrsSaldoDDR.Fields("cdContaContabil").Value
                    lobjMovimento.Data("cdTipoMovimento").AsInteger = 465
                    lobjMovimento.Data("cdHistoricoSistema").AsInteger = 465
                    lobjMovimento.Data("cdHistoricoPadrao").AsInteger = GARMETIX.Financeira.Dominio.enumHistoricoPadrao.baixainscricaorestoexercicioanterior
                    ' Each side's saldo is updated right after its posting, because these
                    ' movements are written directly rather than through the engine.
                    If Not lobjMovimento.Executar Then
                        Return False
                    End If
                    'Obtem o nrSequencia
                    lintNrSequenciaContaDDRCredito = lobjMovimento.Data("nrSequencia").AsInteger

                    'Como a contabilização está sendo feita manualmente nas contas contábeis (Patrim + DDR) é feita manutenção no saldo (osal)
                    If Not FunAtualizaSaldoContaContabil(False, lobjMovimento.Data("cdUnidadeGestora").AsInteger, lobjMovimento.Data("cdContaContabil").AsInteger, lobjMovimento.Data("dtMovimento").AsDate, lobjMovimento.Data("vlMovimento").AsCurrency, parMensagemErro) Then
                        Return False
                    End If

                    ' The conta corrente records take UG, source, application, date and value from
                    ' the last movement written, which are the same values for both sides.
                    lobjLancamentoContabil.Data.FieldByName("cdUnidadeGestora").AsInteger = lobjMovimento.Data("cdUnidadeGestora").AsInteger
                    lobjLancamentoContabil.Data.FieldByName("cdFonteRecurso").AsInteger = lobjMovimento.Data("cdFonteRecurso").AsInteger
                    lobjLancamentoContabil.Data.FieldByName("cdAplicacao").AsInteger = lobjMovimento.Data("cdAplicacao").AsInteger
                    lobjLancamentoContabil.Data.FieldByName("dtMovimento").AsDate = lobjMovimento.Data("dtMovimento").AsDate
                    lobjLancamentoContabil.Data.FieldByName("vlMovimento").AsCurrency = lobjMovimento.Data("vlMovimento").AsCurrency

                    ' Writes the conta corrente debit record, linked to the debit movement's
                    ' sequence, for the original account.
                    If Not lControleContatCorrenteTCE.Executar("D",
                                                               lobjLancamentoContabil.Data,
                                                               ldtInicio,
                                                               lobjLancamentoContabil.Data.FieldByName("idLancamento").AsInteger,
                                                               lintNrSequenciaContaDDRDebito,
                                                               0,
                                                               0,
                                                               lrsSaldoDDR.Fields("cdContaContabil").Value,
                                                               False, 0,
                                                               parMensagemErro,
                                                               False, False, "", 0, False) Then

                        Return False
                    End If
                    ' Writes the matching credit record for the 8.2.1.1.1.02 account, linked to
                    ' the credit movement's sequence.
                    If Not lControleContatCorrenteTCE.Executar("C",
                                                               lobjLancamentoContabil.Data,
                                                               ldtInicio,
                                                               lobjLancamentoContabil.Data.FieldByName("idLancamento").AsInteger,
                                                               lintNrSequenciaContaDDRCredito,
                                                               0,
                                                               0,
                                                               lintCdContaDDR,
                                                               False, 0,
                                                               parMensagemErro,
                                                               False, False, "", 0, False) Then

                        Return False
                    End If


                    lrsSaldoDDR.MoveNext()
                End While
            End If

            ' Also reached when the SP branch does not apply, so other UFs and exercises pass
            ' through with nothing done.
            Return True
        Finally
            ' The recordset is only set inside the SP branch, hence the Nothing check before
            ' Close.
            If lrsSaldoDDR IsNot Nothing Then
                lrsSaldoDDR.Close()
            End If
            subLimpaBarraProgresso(parBarraProgresso)
        End Try
    End Function

    ''' <summary>
    ''' Builds the balance query for the DDR transfer. It adds every MovimentoCC_TCE column that
    ''' belongs to a conta corrente element of type TCE to both the SELECT and the GROUP BY lists,
    ''' so each element combination gets its own balance. The caller reads cdFonteRecurso and
    ''' cdAplicacao from the result, so those columns must be among the element fields.
    ''' </summary>
    Private Function FunObterSQLTransfereSaldosCorrentesEntreNiveisContabeis(parCdUG As Integer) As String
        ' Starts empty, and the loop adds ", " before every element except the first.
        Dim sbElementosTCE As New StringBuilder(String.Empty)

        Dim svcElementoContaCorrente As New GARMETIX.Financeira.Aplicacao.ElementoContaCorrenteDAO(glbExercicio)

        Dim lsElementosTCE As List(Of GARMETIX.Financeira.CP.Dominio.ElementoContaCorrente) = svcElementoContaCorrente.ObterTodosElementosTodasContas(GARMETIX.Financeira.Dominio.enumTipoElementoComum.enuTipoElementoComum_Nenhum)
        ' Keeps only the elements whose conta corrente is TCE; any others are left out of the
        ' grouping.
        Dim lsElementosTCETCE As List(Of GARMETIX.Financeira.CP.Dominio.ElementoContaCorrente) = lsElementosTCE.FindAll(Function(p) p.CdContaCorrenteTCE = enumContaCorrenteTCE.TCE)

        ' At least one element is needed, because the list fills slots that sit between commas in
        ' both the SELECT and the GROUP BY.
        If lsElementosTCETCE.Count > 0 Then
            For Each lElemento As GARMETIX.Financeira.CP.Dominio.ElementoContaCorrente In lsElementosTCETCE
                If sbElementosTCE.Length <> 0 Then
                    sbElementosTCE.Append(", ")
                End If

                sbElementosTCE.Append(String.Format("MovimentoCC_TCE.{0}", lElemento.ElementoComum.dsCampoElementoComum))
            Next
        End If


        ' Example: elements whose fields are A and B give "MovimentoCC_TCE.A, MovimentoCC_TCE.B"
        ' in both lists.
        FunObterSQLTransfereSaldosCorrentesEntreNiveisContabeis = String.Format(" SELECT MovimentoCC_TCE.cdUnidadeGestora, MovimentoCC_TCE.cdContaContabil, {0},", sbElementosTCE)
        FunObterSQLTransfereSaldosCorrentesEntreNiveisContabeis &= "        SUM(CASE WHEN MovimentoCC_TCE.idTipoValor = 'C' THEN MovimentoCC_TCE.vlMovimento ELSE MovimentoCC_TCE.vlMovimento * -1 END) AS vlSaldo"
        FunObterSQLTransfereSaldosCorrentesEntreNiveisContabeis &= "   FROM MovimentoCC_TCE"
        FunObterSQLTransfereSaldosCorrentesEntreNiveisContabeis &= "   INNER JOIN DATAVIEW_CONTA_CONTABIL"
        FunObterSQLTransfereSaldosCorrentesEntreNiveisContabeis &= "      ON MovimentoCC_TCE.cdContaContabil = DATAVIEW_CONTA_CONTABIL.cdContaContabil"
        ' Only conta corrente code 1 rows on 8.2.1.1.1.01 accounts are summed. 'C' values count
        ' positive and all others negative.
        FunObterSQLTransfereSaldosCorrentesEntreNiveisContabeis &= "  WHERE MovimentoCC_TCE.cdContaCorrenteTCE = 1"
        FunObterSQLTransfereSaldosCorrentesEntreNiveisContabeis &= "    AND DATAVIEW_CONTA_CONTABIL.cdNivelContabil LIKE '8.2.1.1.1.01%'"

        ' 9999 again means the centralized UGs from fugRetornaUGCentralizada.
        If parCdUG <> 9999 Then
            FunObterSQLTransfereSaldosCorrentesEntreNiveisContabeis &= " AND MovimentoCC_TCE.cdUnidadeGestora = " & parCdUG
        Else
            FunObterSQLTransfereSaldosCorrentesEntreNiveisContabeis &= " AND MovimentoCC_TCE.cdUnidadeGestora IN " & fugRetornaUGCentralizada(True)
        End If

        FunObterSQLTransfereSaldosCorrentesEntreNiveisContabeis &= String.Format(" GROUP BY MovimentoCC_TCE.cdUnidadeGestora, MovimentoCC_TCE.cdcontacontabil, {0}", sbElementosTCE)
        ' Only positive net balances are transferred; zero or negative groups produce no postings.
        FunObterSQLTransfereSaldosCorrentesEntreNiveisContabeis &= "  HAVING SUM(CASE WHEN MovimentoCC_TCE.idTipoValor = 'C' THEN MovimentoCC_TCE.vlMovimento ELSE MovimentoCC_TCE.vlMovimento * -1 END) > 0"

    End Function

    ''' <summary>
    ''' Adds parvlMovimento to the debit or credit of the account's month-13 saldo. Values of zero
    ''' or less are skipped and count as success. On failure the message gets a leading ";" and
    ''' False is returned.
    ''' </summary>
    Private Function FunAtualizaSaldoContaContabil(parAtualizaDebito As Boolean, parCdUnidadeGestora As Short, parContaContabil As Integer, pardtMovimento As Date, parvlMovimento As Decimal, ByRef parMensagemErro As String) As Boolean
        Dim objSaldo As objSaldoContaContabil

        'ATUALIZAR O SALDOCC TCE
        If parvlMovimento > 0 Then
            ' A new saldo object per call, so nothing from a previous update carries over.
            objSaldo = New objSaldoContaContabil()
            objSaldo.cdContaContabil = parContaContabil
            objSaldo.cdUnidadeGestora = parCdUnidadeGestora
            objSaldo.DescricaoLog = "Encerramento de Exercício"
            ' The transfer postings are kept in month 13, apart from the month-12 figures.
            objSaldo.dtMesMovimento = 13
            objSaldo.vlDebito = If(parAtualizaDebito, parvlMovimento, 0)
            objSaldo.vlCredito = If(parAtualizaDebito, 0, parvlMovimento)

            If Not objSaldo.funAtualizaRegistro_SaldoContaContabil(dtMovimento:=pardtMovimento,
                                                                       bolExisteConjunto:=False,
                                                                       bolExisteLancamento:=False,
                                                                       intCdFonteRecurso:=Nothing,
                                                                       intCdAplicacao:=Nothing,
                                                                       bolDebita:=False,
                                                                       strMensagemErro:=parMensagemErro) Then
                parMensagemErro = ";" & parMensagemErro
                Return False
            End If

        End If

        Return True
    End Function

    ''' <summary>
    ''' True when at least one analytic account of classes 3 or 4 shares a parent with an account
    ''' used in the active rules but is not used in the rules itself in that same role.
    ''' </summary>
    Public Function ExisteContaAnaliticaNaoRelacionada(parCdUG As Short) As Boolean

        Dim CSER As New SULibrary.clsContainer

        ' Reuses the same query that InsereContaPaiLancamentoExercicioGeral runs, so both see the
        ' same rows.
        CSER = ObterContasAnaliticasNaoRelacionadas(parCdUG)

        Return (Not CSER.EOF)

    End Function

    ''' <summary>
    ''' Lists analytic accounts of classes 3 and 4 that are missing from the active rules of the
    ''' current vigência. An account is listed when it is a sibling, under the same parent, of an
    ''' analytic account with idOrigemConta 3 used as debit, credit or origin, but is not used in
    ''' that same role itself. Each row carries the parent and a role letter, D, C or O. For
    ''' example, a rule debiting A1 under parent P, with sibling A2 never debited, gives the row
    ''' (A2, P, 'D').
    ''' </summary>
    Private Function ObterContasAnaliticasNaoRelacionadas(parCdUG As Short) As SULibrary.clsContainer
        Dim lstrSQL As String
        Dim lstrSQLSintetica As String
        Dim lstrSQLUgVinculada As String
        Dim CSER As New SULibrary.clsContainer
        Dim ldtVigencia As Date

        ' The vigência is the latest active one not after the end of the exercise, or the end of
        ' the exercise when there is none.
        ldtVigencia = ObterVigenciaLancamentoExercicio()
        ' Inner list of analytic accounts with idOrigemConta 3 and class 3 or 4. A rule account
        ' has to be in it before its siblings are looked at.
        lstrSQL = "SELECT cdContaContabil FROM dbo.FC_PPAContaContabil(" & Year(ldtVigencia) & ", 0) "
        lstrSQL &= " WHERE idTipoConta = 'A' AND idOrigemConta = 3 AND LEFT(cdNivelContabil,1) IN (3,4)"

        If parCdUG <> 9999 Then
            ' The sibling must be linked to every UG (9999) or to the UG, or UGs, in scope.
            lstrSQLUgVinculada = $" AND (PPAContaContabil.cdUGVinculada = 9999 OR PPAContaContabil.cdUGVinculada = {parCdUG})"
        Else
            lstrSQLUgVinculada = $" AND (PPAContaContabil.cdUGVinculada = 9999 OR PPAContaContabil.cdUGVinculada IN {fugRetornaUGCentralizada(True)})"
        End If

        ' Debit role: siblings under parents of rule debit accounts that appear in no active
        ' rule's debit column.
        lstrSQLSintetica = "SELECT cdContaContabil, cdContaContabilPai, 'D' AS NaturezaSaldo FROM dbo.FC_PPAContaContabil(" & Year(ldtVigencia) & ", 0) PPAContaContabil "
        lstrSQLSintetica &= " WHERE cdcontacontabilpai In ( "
        lstrSQLSintetica &= " SELECT cdContaContabilPai FROM dbo.FC_PPAContaContabil(" & Year(ldtVigencia) & ", 0) "
        lstrSQLSintetica &= " WHERE LEFT(cdNivelContabil,1) IN (3,4) AND cdContaContabil IN ("

        'Contas de Débito
        lstrSQLSintetica &= " SELECT cdContaContabilDebito "
        lstrSQLSintetica &= " FROM PPALancamentoEncerramentoExercicio PL INNER JOIN PPALancamentoEncerramentoExercicioContas PC "
        lstrSQLSintetica &= " ON pl.cdlancamento = pc.cdlancamento AND pl.dtVigencia = pc.dtVigencia "
        lstrSQLSintetica &= " WHERE pl.idSituacao = 0"
        lstrSQLSintetica &= $"  AND pl.dtVigencia = {ldtVigencia.ToSqlComData}"
        lstrSQLSintetica &= $" AND cdContaContabilDebito IN ({lstrSQL}) "
        lstrSQLSintetica &= " )) "
        ' The NOT EXISTS is checked against every rule of that vigência, so a sibling already used
        ' as debit anywhere is not listed.
        lstrSQLSintetica &= " AND NOT EXISTS (SELECT 1 FROM "
        lstrSQLSintetica &= "   PPALancamentoEncerramentoExercicio PL "
        lstrSQLSintetica &= " INNER JOIN PPALancamentoEncerramentoExercicioContas PC ON pl.cdlancamento = pc.cdlancamento "
        lstrSQLSintetica &= "   AND pl.dtVigencia = pc.dtVigencia "
        lstrSQLSintetica &= " WHERE pl.idSituacao = 0"
        lstrSQLSintetica &= $"  AND pl.dtVigencia = {ldtVigencia.ToSqlComData}"
        lstrSQLSintetica &= "   AND pc.cdContaContabilDebito = PPAContaContabil.cdContaContabil) "
        lstrSQLSintetica &= lstrSQLUgVinculada

        lstrSQLSintetica &= "   AND LEFT(cdNivelContabil,1) IN (3,4)"
        lstrSQLSintetica &= "   AND idTipoConta ='A'"

        'Contas de Crédito
        lstrSQLSintetica &= " UNION ALL "
        ' Credit role: same pattern, applied to the rule credit accounts.
        lstrSQLSintetica &= " SELECT cdContaContabil, cdContaContabilPai, 'C' AS NaturezaSaldo FROM dbo.FC_PPAContaContabil(" & Year(ldtVigencia) & ", 0) PPAContaContabil "
        lstrSQLSintetica &= " WHERE cdcontacontabilpai In ( "
        lstrSQLSintetica &= " SELECT cdContaContabilPai FROM dbo.FC_PPAContaContabil(" & Year(ldtVigencia) & ", 0) "
        lstrSQLSintetica &= " WHERE LEFT(cdNivelContabil,1) IN (3,4) AND cdContaContabil IN ("

        lstrSQLSintetica &= "SELECT cdContaContabilCredito "
        lstrSQLSintetica &= " FROM PPALancamentoEncerramentoExercicio PL INNER JOIN PPALancamentoEncerramentoExercicioContas PC "
        lstrSQLSintetica &= " ON pl.cdlancamento = pc.cdlancamento AND pl.dtVigencia = pc.dtVigencia "
        lstrSQLSintetica &= " WHERE pl.idSituacao = 0"
        lstrSQLSintetica &= $"  AND pl.dtVigencia = {ldtVigencia.ToSqlComData}"
        lstrSQLSintetica &= $" AND cdContaContabilCredito IN ({lstrSQL})"
        lstrSQLSintetica &= " )) "
        lstrSQLSintetica &= " AND NOT EXISTS (SELECT 1 FROM "
        lstrSQLSintetica &= "   PPALancamentoEncerramentoExercicio PL "
        lstrSQLSintetica &= " INNER JOIN PPALancamentoEncerramentoExercicioContas PC ON pl.cdlancamento = pc.cdlancamento "
        lstrSQLSintetica &= "   AND pl.dtVigencia = pc.dtVigencia "
        lstrSQLSintetica &= " WHERE pl.idSituacao = 0"
        lstrSQLSintetica &= $"  AND pl.dtVigencia = {ldtVigencia.ToSqlComData}"
        lstrSQLSintetica &= "   AND pc.cdContaContabilCredito = PPAContaContabil.cdContaContabil) "
        lstrSQLSintetica &= lstrSQLUgVinculada

        lstrSQLSintetica &= "   AND LEFT(cdNivelContabil,1) IN (3,4)"
        lstrSQLSintetica &= "   AND idTipoConta ='A'"

        'Contas de Origem
        lstrSQLSintetica &= " UNION ALL "
        ' Origin role: same pattern, applied to the origin-of-balance accounts.
        lstrSQLSintetica &= " SELECT cdContaContabil, cdContaContabilPai, 'O' AS NaturezaSaldo FROM dbo.FC_PPAContaContabil(" & Year(ldtVigencia) & ", 0) PPAContaContabil "
        lstrSQLSintetica &= " WHERE cdcontacontabilpai In ( "
        lstrSQLSintetica &= " SELECT cdContaContabilPai FROM dbo.FC_PPAContaContabil(" & Year(ldtVigencia) & ", 0) "
        lstrSQLSintetica &= " WHERE LEFT(cdNivelContabil,1) IN (3,4) AND cdContaContabil IN ("

        lstrSQLSintetica &= "SELECT cdContaContabilOrigemSaldo "
        lstrSQLSintetica &= " FROM PPALancamentoEncerramentoExercicio PL INNER JOIN PPALancamentoEncerramentoExercicioContas PC "
        lstrSQLSintetica &= " ON pl.cdlancamento = pc.cdlancamento AND pl.dtVigencia = pc.dtVigencia "
        lstrSQLSintetica &= " WHERE pl.idSituacao = 0"
        lstrSQLSintetica &= $"  AND pl.dtVigencia = {ldtVigencia.ToSqlComData}"
        lstrSQLSintetica &= $" AND cdContaContabilOrigemSaldo IN ({lstrSQL}) "
        lstrSQLSintetica &= " )) "
        lstrSQLSintetica &= " AND NOT EXISTS (SELECT 1 FROM "
        lstrSQLSintetica &= "   PPALancamentoEncerramentoExercicio PL "
        lstrSQLSintetica &= " INNER JOIN PPALancamentoEncerramentoExercicioContas PC ON pl.cdlancamento = pc.cdlancamento "
        lstrSQLSintetica &= "   AND pl.dtVigencia = pc.dtVigencia "
        lstrSQLSintetica &= " WHERE pl.idSituacao = 0"
        lstrSQLSintetica &= $"  AND pl.dtVigencia = {ldtVigencia.ToSqlComData}"
        lstrSQLSintetica &= "   AND pc.cdContaContabilOrigemSaldo = PPAContaContabil.cdContaContabil) "
        lstrSQLSintetica &= lstrSQLUgVinculada

        lstrSQLSintetica &= "   AND LEFT(cdNivelContabil,1) IN (3,4)"
        lstrSQLSintetica &= "   AND idTipoConta ='A'"

        ' Runs against the PA database and fails on error.
        CSER.LoadFromSQL(lstrSQLSintetica, glbDataBasePAODBC, TipoParametro.tpParametro_dbExecuteFailOnError, False)

        Return CSER

    End Function

    ''' <summary>
    ''' For every missing sibling found, replaces the role's accounts in the active rules with their
    ''' parent, then deletes the duplicate rule rows this creates and keeps the one with the lowest
    ''' sequence. The update has to come first, because the deletion looks for rows that now hold
    ''' the parent. Returns False at the first failure, without undoing earlier changes.
    ''' </summary>
    Public Function InsereContaPaiLancamentoExercicioGeral(parCdUG As Short) As Boolean

        Dim ldtVigencia As Date
        Dim CSER As SULibrary.clsContainer

        ldtVigencia = ObterVigenciaLancamentoExercicio()

        ' Several rows can share a parent and role. After the first one is processed, the later
        ' ones find nothing left to update, and only the kept row remains to delete against.
        CSER = ObterContasAnaliticasNaoRelacionadas(parCdUG)

        While (Not CSER.EOF)

            ' Writes the parent into the rule rows whose account, in this role, has that parent.
            If Not AtualizaContaSintetica(ldtVigencia, CLng(CSER.Fields("cdContaContabilPai").AsInteger), CSER.Fields("NaturezaSaldo").AsString) Then
                Return False
            End If
            ' Then removes the copies that the update left behind, keeping the lowest sequence.
            If Not ExcluiContaAnalitica(ldtVigencia, CSER.Fields("cdContaContabilPai").AsInteger, CSER.Fields("NaturezaSaldo").AsString) Then
                Return False
            End If

            CSER.MoveNext()

        End While

        Return True

    End Function

    ''' <summary>
    ''' Sets the role column, debit, credit or origin, to the parent account in every active rule
    ''' row of the vigência whose account in that column has the given parent. Any role letter other
    ''' than D or C is treated as origin.
    ''' </summary>
    Private Function AtualizaContaSintetica(pardtVigencia As Date, parcdContaContabilPai As Long, parNaturezaSaldo As String) As Boolean
        Dim lCampoTabelaPPA As String

        ' The role letter picks the column name, which is then placed into the statement text.
        If parNaturezaSaldo = "D" Then
            lCampoTabelaPPA = "cdContaContabilDebito"
        ElseIf parNaturezaSaldo = "C" Then
            lCampoTabelaPPA = "cdContaContabilCredito"
        Else
            lCampoTabelaPPA = "cdContaContabilOrigemSaldo"
        End If

        ' The join to FC_PPAContaContabil finds the parent of each account currently in the
        ' column. Only rows whose parent matches are rewritten, and the statement runs on the PA
        ' database.
        Return supExecutaSQL(" UPDATE PPALancamentoEncerramentoExercicioContas " &
                $"  SET {lCampoTabelaPPA} = {parcdContaContabilPai} " &
                "  FROM PPALancamentoEncerramentoExercicio PL " &
                " INNER JOIN PPALancamentoEncerramentoExercicioContas PC ON pl.cdlancamento = pc.cdlancamento " &
                "   AND pl.dtVigencia = pc.dtVigencia " &
                $" INNER JOIN dbo.FC_PPAContaContabil({ Year(pardtVigencia)}, 0) PPAContaContabil " &
                $"     ON PPAContaContabil.cdContaContabil = PC.{lCampoTabelaPPA}  " &
                " WHERE PL.idSituacao = 0 " &
                $"  AND pl.dtVigencia = {pardtVigencia.ToSqlComData}" &
                $"  AND PPAContaContabil.cdContaContabilPai = {parcdContaContabilPai} ",
                TipoParametro.tpParametro_dbExecuteFailOnError, glbDataBasePAODBC)

    End Function

    ''' <summary>
    ''' Deletes active rule rows of the vigência whose role column holds the parent account, except
    ''' the one with the smallest sequence. For example, if sequences 3, 7 and 9 now all debit the
    ''' parent, sequences 7 and 9 are removed. Role letters follow the same mapping as
    ''' AtualizaContaSintetica.
    ''' </summary>
    Private Function ExcluiContaAnalitica(pardtVigencia As Date, parcdContaContabilPai As Long, parNaturezaSaldo As String) As Boolean
        Dim lCampoTabelaPPA As String

        If parNaturezaSaldo = "D" Then
            lCampoTabelaPPA = "cdContaContabilDebito"
        ElseIf parNaturezaSaldo = "C" Then
            lCampoTabelaPPA = "cdContaContabilCredito"
        Else
            lCampoTabelaPPA = "cdContaContabilOrigemSaldo"
        End If


        ' The smallest sequence is taken over all active rows of the vigência that hold the parent
        ' in this role, across every launch code.
        Return supExecutaSQL(" DELETE PPALancamentoEncerramentoExercicioContas " &
                             "  FROM PPALancamentoEncerramentoExercicio PL " &
                             " INNER JOIN PPALancamentoEncerramentoExercicioContas PC ON pl.cdlancamento = pc.cdlancamento " &
                             vbTab & "  AND pl.dtVigencia = pc.dtVigencia " &
                            $"INNER JOIN dbo.FC_PPAContaContabil({Year(pardtVigencia)}, 0) PPAContaContabil " &
                             "    ON PPAContaContabil.cdContaContabil = PC." & lCampoTabelaPPA &
                             " WHERE PL.idSituacao = 0 " &
                                 $"  AND pl.dtVigencia = {pardtVigencia.ToSqlComData}" &
                                 $"  AND PPAContaContabil.cdContaContabil = {parcdContaContabilPai} " &
                                 "  AND sequencia > (SELECT MIN(sequencia) FROM  PPALancamentoEncerramentoExercicio PL " &
                                            " INNER JOIN PPALancamentoEncerramentoExercicioContas PC ON pl.cdlancamento = pc.cdlancamento " &
                                            vbTab & "  AND pl.dtVigencia = pc.dtVigencia " &
                                            $"INNER JOIN dbo.FC_PPAContaContabil({Year(pardtVigencia)}, 0) PPAContaContabil " &
                                                 "   ON PPAContaContabil.cdContaContabil = PC." & lCampoTabelaPPA &
                                             " WHERE PL.idSituacao = 0 " &
                                                     $"  AND pl.dtVigencia = {pardtVigencia.ToSqlComData}" &
                                                     $"  AND PPAContaContabil.cdContaContabil = {parcdContaContabilPai}) ",
                             TipoParametro.tpParametro_dbExecuteFailOnError, glbDataBasePAODBC)

    End Function

    ''' <summary>
    ''' Returns the latest active vigência dated on or before the last day of the exercise. When
    ''' none exists, supValorSQL returns the exercise's last day as the default. This query reads
    ''' the PA database with unprefixed table names, unlike subCarregaDadosContas, which reads the
    ''' PPA database through glbPrefixoPPA.
    ''' </summary>
    Private Function ObterVigenciaLancamentoExercicio() As Date
        Return supValorSQL("SELECT MAX(px.dtVigencia) as dtVigencia" &
                           "  FROM PPALancamentoEncerramentoExercicio px" &
                           " WHERE px.idSituacao = 0" &
                           "   AND px.dtVigencia <= " & funSQLAjustaData(CDate("31/12/" & glbExercicio)),
                           TAM_MAXIMO_PESQUISA, glbDataBasePAODBC,
                           "dtVigencia", CDate("31/12/" & glbExercicio))
    End Function

End Class
