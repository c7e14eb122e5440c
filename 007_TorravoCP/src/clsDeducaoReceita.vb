' Records a revenue deduction, a deduction forecast, or the reversal of either, using one
' single-record container that every method reads and writes. Callers fill the fields that
' InicializaContainer creates. For integration input they may then run
' AjustaCamposContainerIntegracao, which resolves the account, the revenue, the standard history
' and the VPA data from external identifiers. They then call Executa, which validates the data
' and, in a fixed order, updates revenue balances, financial availability, the history complement,
' the movement itself, and the taxpayer, current-account, VPA and RPPS records. It then runs the
' accounting engine, checks the postings it produced and writes a log. The screen type in
' idTipoTela chooses the movement type, the accounting event, the standard history and the balance
' columns that change.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao

''' <summary>
''' Every method works on the one record in cDados, so values that one step writes there, such as
''' the resolved account, the system sequence or the engine's error flag, are seen by the steps that
''' run after it.
''' </summary>
Public Class clsDeducaoReceita

    ''' <summary>
    ''' Single-record container shared by all methods; it has no fields until InicializaContainer
    ''' runs.
    ''' </summary>
    Private cDados As clsContainer
    ''' <summary>
    ''' Movement type chosen by funGravaMovimento (474, 475, 470 or 471); Executa later passes it to
    ''' funGravaVPA, so it only holds a meaningful value after the movement has been written.
    ''' </summary>
    Private locTipoMovimento As Short

    Public Sub New()
        MyBase.New()

        ' Only the container object exists here; callers must call InicializaContainer before
        ' reading or writing any field, since FieldByName needs both the declared fields and the
        ' record that method inserts.
        cDados = New clsContainer
    End Sub

    ''' <summary>
    ''' Exposes the same container instance, so callers fill and read fields directly through it,
    ''' including values written back during Executa.
    ''' </summary>
    Public ReadOnly Property Data() As clsContainer
        Get
            Return cDados
        End Get
    End Property

    ''' <summary>
    ''' Declares every field the other methods read and then inserts one record, which becomes the
    ''' current row for all FieldByName calls. A field must be added here before any method can use
    ''' it, and the list also feeds the movement and the accounting engine, which copy matching
    ''' fields wholesale through LoadRecordFromContainer.
    ''' </summary>
    Public Sub InicializaContainer()
        cDados.AddField("idTipoTela", enuContainerDataType.Integer)
        cDados.AddField("idEstorno", enuContainerDataType.Integer)
        cDados.AddField("cdHistoricoPadrao", enuContainerDataType.Integer)
        cDados.AddField("idDeducaoReceita", enuContainerDataType.Integer)
        cDados.AddField("cdUnidadeGestora", enuContainerDataType.Integer)
        cDados.AddField("cdReceita", enuContainerDataType.Integer)
        cDados.AddField("dtMovimento", enuContainerDataType.TimeData)
        cDados.AddField("vlMovimento", enuContainerDataType.Decimal)
        cDados.AddField("cdContaContabil", enuContainerDataType.Integer)
        cDados.AddField("dsComplemento", enuContainerDataType.StringType)
        cDados.AddField("idCorrecaoOrcamento", enuContainerDataType.Binary)
        cDados.AddField("dsTela", enuContainerDataType.StringType)
        cDados.AddField("idDocumentoPagto", enuContainerDataType.Integer)
        cDados.AddField("nrDocumentoPagto", enuContainerDataType.Decimal)
        cDados.AddField("dtDocumento", enuContainerDataType.TimeData)
        cDados.AddField("cdFonteRecurso", enuContainerDataType.Integer)
        cDados.AddField("cdAplicacao", enuContainerDataType.Integer)
        cDados.AddField("nrSequenciaSistema", enuContainerDataType.Integer)
        cDados.AddField("cdNaturezaReceita", enuContainerDataType.StringType)
        cDados.AddField("idGravaContribuinte", enuContainerDataType.Integer)
        cDados.AddField("nmContribuinte", enuContainerDataType.StringType)
        cDados.AddField("tpDocumento", enuContainerDataType.Integer)
        cDados.AddField("nrDocumento", enuContainerDataType.Decimal)
        cDados.AddField("idContaCorrente", enuContainerDataType.Integer)
        cDados.AddField("nrConvenio", enuContainerDataType.StringType)
        cDados.AddField("idConjuntoLancamento", enuContainerDataType.Integer)

        cDados.AddField("cdBanco", enuContainerDataType.Integer)
        cDados.AddField("cdAgencia", enuContainerDataType.Integer)
        cDados.AddField("dgAgencia", enuContainerDataType.Integer)
        cDados.AddField("cdContaCorrente", enuContainerDataType.StringType)
        cDados.AddField("dgContaCorrente", enuContainerDataType.StringType)
        cDados.AddField("cdContaContabilCredito", enuContainerDataType.Integer)

        cDados.AddField("cdProtocoloIdentificacaoEstorno", enuContainerDataType.StringType)
        cDados.AddField("cdProtocoloIdentificacao", enuContainerDataType.StringType)
        cDados.AddField("cdRegra", enuContainerDataType.StringType)
        cDados.AddField("idSistema", enuContainerDataType.Integer)
        cDados.AddField("cdNaturezaReceitaOriginal", enuContainerDataType.StringType)

        cDados.AddField("idVPA", enuContainerDataType.Integer) 'variação patrimonial aumentativa
        cDados.AddField("dtVigencia", enuContainerDataType.TimeData)
        cDados.AddField("idReceitaReconhecidaPreviamente", enuContainerDataType.Integer)
        cDados.AddField("idReceitaVPA", enuContainerDataType.Integer)
        cDados.AddField("cdContaContabilVPA", enuContainerDataType.Integer)
        cDados.AddField("cdTipoVpaAntecipada", enuContainerDataType.Integer)

        cDados.AddField("estornoComRegra", enuContainerDataType.Binary)
        cDados.AddField("idTipoVinculo", enuContainerDataType.Integer)
        cDados.AddField("idExecucaoSegundoPlano", enuContainerDataType.Integer)
        cDados.AddField("idErroContabilizacaoContaSintetica", enuContainerDataType.Integer)
        cDados.AddField("idContribuicaoRPPS", enuContainerDataType.Binary)
        cDados.AddField("lstContribuicaoRPPS", enuContainerDataType.ListaContainer)

        cDados.AddField("ID_COMPLEMENTO_FONTE", enuContainerDataType.Integer)
        cDados.AddField("REGULARIZACAO_REPASSE", enuContainerDataType.StringType)
        cDados.AddField("EXERCICIO_REGULARIZACAO", enuContainerDataType.Integer)

        ' Creates the single record; without it the declared fields would have no row to hold
        ' values.
        cDados.Insert()
    End Sub

    ''' <summary>
    ''' Completes an integration request by deriving the screen type, resolving the debit account
    ''' from bank data, finding the original movement for a reversal, resolving the revenue from its
    ''' nature, and computing the history and VPA data. It returns True only when every step
    ''' succeeds. Any early exit returns the Boolean default False, usually with parMensagemErro
    ''' set, although a failed recordset execution leaves the message untouched.
    ''' </summary>
    Public Function AjustaCamposContainerIntegracao(ByRef parMensagemErro As String) As Boolean

        Dim locRst As RecordSetFinanceira = New RecordSetFinanceira()
        Dim locSQL = ""

        'Rotina que faz as validações para a integração
        cDados.FieldByName("idTipoTela").AsInteger = If(cDados.FieldByName("idEstorno").AsInteger = 0, enuTipoTelaMovimento.DeducaoReceita, enuTipoTelaMovimento.EstornoDeducaoReceita)
        cDados.FieldByName("dsTela").AsString = "Integração - Dedução da Receita"

        ' The system of origin and the deduction kind are mandatory, and both are checked before
        ' any database lookup runs.
        If cDados.FieldByName("idSistema").AsInteger = 0 Then
            parMensagemErro = "Não foi informado o sistema de origem do lançamento."
            Exit Function
        End If

        If cDados.FieldByName("idDeducaoReceita").AsInteger = 0 Then
            parMensagemErro = "Não foi informado o tipo de dedução da receita."
            Exit Function
        End If

        ' The account comes from the relationship between bank, agency and account number. The
        ' helper receives parMensagemErro by reference, and a zero result stops here without
        ' overwriting whatever message it left.
        cDados.FieldByName("cdContaContabil").AsInteger = fugRetornaContaContabilRelacionamentoAR(cDados.FieldByName("cdBanco").AsInteger, cDados.FieldByName("cdAgencia").AsInteger, cDados.FieldByName("cdContaCorrente").AsString, parMensagemErro)
        If cDados.FieldByName("cdContaContabil").AsInteger = 0 Then
            Exit Function
        End If

        ' Asks for cdFonteRecurso and cdAplicacao from the account plan, filtered on the account
        ' just resolved and on the movement date, with cDados passed as the container to fill.
        sugCarregaCamposPlano("cdFonteRecurso, cdAplicacao", cDados.FieldByName("dtMovimento").AsDate, " PCO.cdContaContabil = " & cDados.FieldByName("cdContaContabil").AsInteger, cDados, True, False, False)

        ' Only a reversal (idEstorno = 1) looks up the movement it undoes, by its protocol. The
        ' search is restricted to types 470 and 474, which are the types funGravaMovimento gives
        ' to a non-reversed forecast and deduction. The nrSequencia it finds is kept in
        ' nrSequenciaSistema to link the reversal to that movement.
        If cDados.FieldByName("idEstorno").AsInteger = 1 Then
            locSQL = "SELECT nrSequencia"
            locSQL = locSQL & "  FROM Movimento"
            locSQL = locSQL & " WHERE cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
            locSQL = locSQL & "   AND cdProtocoloIdentificacao = " & funSQLAjustaString(cDados.FieldByName("cdProtocoloIdentificacaoEstorno").AsString)
            locSQL = locSQL & "   AND cdTipoMovimento in (470,474)"

            locRst.setSQL(locSQL, enuBancoFinanceira.enuBDFMvto, 0)
            If Not locRst.Exec Then
                locRst = Nothing
                Exit Function
            End If

            ' No match means the protocol does not identify a forecast or deduction of this
            ' management unit, so the reversal is refused with the protocol in the message.
            If locRst.EOF Then
                locRst = Nothing
                parMensagemErro = "Não foi possível localizar o lançamento correspondente ao protocolo: " & cDados.FieldByName("cdProtocoloIdentificacaoEstorno").AsString
                Exit Function
            End If

            cDados.FieldByName("nrSequenciaSistema").AsInteger = locRst("nrSequencia")

            locRst = Nothing
        End If

        If cDados.FieldByName("cdNaturezaReceita").AsString = "" Then
            parMensagemErro = "Não foi informada a natureza da receita"
            Exit Function
        End If

        Dim locCont As New clsContainer
        ' Resolves the nature code to a container whose Valor field is the nature id used in the
        ' Receita query below; ValorUsuario and Descricao only feed the error messages.
        locCont = fugRetornaNaturezaReceitaDespesa(enuTipoConsulta.NaturezaReceita, cDados.FieldByName("cdNaturezaReceita").AsString, #12/30/1899#, False)

        If locCont.EOF Then
            locCont = Nothing
            parMensagemErro = "Natureza da Receita " & cDados.FieldByName("cdNaturezaReceita").AsString & " não encontrada"
            Exit Function
        End If

        ' Looks for revenues of the management unit with that nature. If the caller already
        ' supplied cdReceita, the search is narrowed to it, and the lookup then only confirms that
        ' the pair is consistent.
        locSQL = "SELECT cdReceita"
        locSQL = locSQL & "  FROM Receita"
        locSQL = locSQL & " WHERE cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
        locSQL = locSQL & "   AND idNaturezaReceita = " & locCont.FieldByName("Valor").AsInteger

        If cDados.FieldByName("cdReceita").AsInteger > 0 Then
            locSQL = locSQL & " AND cdReceita = " & cDados.FieldByName("cdReceita").AsInteger
        End If

        locRst = New RecordSetFinanceira
        locRst.setSQL(locSQL, enuBancoFinanceira.enuBDFMvto, enuRSSQL.enuSomenteLeitura)
        If Not locRst.Exec Then
            locRst = Nothing
            Exit Function
        End If

        If locRst.EOF Then
            locRst = Nothing
            parMensagemErro = "Não foi possível localizar a receita correspondente a Natureza: " & locCont.FieldByName("ValorUsuario").AsString & " - " & locCont.FieldByName("Descricao").AsString
            Exit Function
        End If

        ' Exactly one revenue must match. For example, two revenues of the same unit that share
        ' one nature, with no cdReceita given, are rejected instead of one being picked.
        If locRst.RecordCount > 1 Then
            locRst = Nothing
            parMensagemErro = "Foi identificada mais de uma receita correspondente a Natureza: " & locCont.FieldByName("ValorUsuario").AsString & " - " & locCont.FieldByName("Descricao").AsString
            Exit Function
        End If

        ' The single match becomes cdReceita; when the caller had given one, the filter above
        ' ensures the same number is written back.
        cDados.FieldByName("cdReceita").AsInteger = locRst("cdReceita")
        locRst = Nothing


        ' Passing 0 forces CalculaHistoricoPadrao to compute the history from scratch, using the
        ' deduction kind, the correction flag and the screen type set at the start of this method.
        cDados.FieldByName("cdHistoricoPadrao").AsInteger = CalculaHistoricoPadrao(0, cDados.FieldByName("idDeducaoReceita").AsInteger, cDados.FieldByName("idCorrecaoOrcamento").AsInteger)

        '-----------------------------------------------------------------------
        '04/11/2015 - 29461 - Recuperando VPA.....
        Dim locVPA As New Torravo.CP.clsVPA
        ' Asks clsVPA for the VPA accounts of this revenue, deduction kind and movement date. An
        ' empty result leaves idVPA at its current value, and funGravaVPA only posts when idVPA is
        ' above zero.
        Dim locContVPA = New clsContainer()
        locVPA.Data.FieldByName("cdReceita").AsInteger = cDados.FieldByName("cdReceita").AsInteger
        locVPA.Data.FieldByName("dtVigencia").AsDate = cDados.FieldByName("dtMovimento").AsDate
        locVPA.Data.FieldByName("idDeducaoReceita").AsInteger = cDados.FieldByName("idDeducaoReceita").AsInteger
        locVPA.RetornaContasReceita(locContVPA)

        If Not locContVPA.EOF Then
            cDados.FieldByName("idVPA").AsInteger = locContVPA.FieldByName("idVPA").AsInteger
            cDados.FieldByName("dtVigencia").AsDate = locContVPA.FieldByName("dtVigencia").AsDate
            ' idReceitaVPA marks that a VPA was found. The VPA account goes to its own field so
            ' that cdContaContabil keeps the debit account.
            cDados.FieldByName("idReceitaVPA").AsInteger = enuSituacaoSN.ehSim
            cDados.FieldByName("cdContaContabilVPA").AsInteger = locContVPA.FieldByName("cdContaContabil").AsInteger
        End If

        locContVPA = Nothing

        Return True


    End Function

    ''' <summary>
    ''' Maps the deduction kind, screen type and correction flag to a standard history code, writes
    ''' it back into parHistoricoPadrao and returns it. It recomputes only when the input is 0 or
    ''' between 401 and 581 other than 554; any other value, including 554, comes back unchanged.
    ''' Example: input 0 on screen DeducaoReceita with kind Renuncia gives 582, and the same on
    ''' EstornoDeducaoReceita gives 583. A kind outside the seven listed also returns the input
    ''' unchanged.
    ''' </summary>
    Public Function CalculaHistoricoPadrao(ByRef parHistoricoPadrao As Short, ByVal parDeducaoReceita As Short, ByVal parCorrecaoOrcamento As Boolean) As Short

        If parHistoricoPadrao = 0 Or (Val(parHistoricoPadrao) > 400 And Val(parHistoricoPadrao) <> 554 And parHistoricoPadrao < 582 And parHistoricoPadrao <= 609) Then
            'Exclusão do 554 para não ter prejuizo nos movimentos já existente.
            If cDados.FieldByName("idTipoTela").AsInteger = enuTipoTelaMovimento.DeducaoReceita Or cDados.FieldByName("idTipoTela").AsInteger = enuTipoTelaMovimento.EstornoDeducaoReceita Then
                ' Deduction and its reversal use paired codes from 582 to 595, the first of each
                ' pair for the deduction and the second for its reversal. The correction flag is
                ' ignored on these screens.
                Select Case parDeducaoReceita
                    Case enuIdentificadorDeducao.Renuncia
                        parHistoricoPadrao = If(cDados.FieldByName("idTipoTela").AsInteger = enuTipoTelaMovimento.DeducaoReceita, 582, 583)
                    Case enuIdentificadorDeducao.Restituicao
                        parHistoricoPadrao = If(cDados.FieldByName("idTipoTela").AsInteger = enuTipoTelaMovimento.DeducaoReceita, 584, 585)
                    Case enuIdentificadorDeducao.DescontoConcedido
                        parHistoricoPadrao = If(cDados.FieldByName("idTipoTela").AsInteger = enuTipoTelaMovimento.DeducaoReceita, 586, 587)
                    Case enuIdentificadorDeducao.FUNDEB
                        parHistoricoPadrao = If(cDados.FieldByName("idTipoTela").AsInteger = enuTipoTelaMovimento.DeducaoReceita, 592, 593)
                    Case enuIdentificadorDeducao.Compensacao
                        parHistoricoPadrao = If(cDados.FieldByName("idTipoTela").AsInteger = enuTipoTelaMovimento.DeducaoReceita, 588, 589)
                    Case enuIdentificadorDeducao.Retificacao
                        parHistoricoPadrao = If(cDados.FieldByName("idTipoTela").AsInteger = enuTipoTelaMovimento.DeducaoReceita, 594, 595)
                    Case enuIdentificadorDeducao.OutrasDeducoes
                        parHistoricoPadrao = If(cDados.FieldByName("idTipoTela").AsInteger = enuTipoTelaMovimento.DeducaoReceita, 590, 591)
                End Select
            ElseIf cDados.FieldByName("idTipoTela").AsInteger = enuTipoTelaMovimento.PrevisaoDeducaoReceita Then
                Select Case parDeducaoReceita
                    Case enuIdentificadorDeducao.Renuncia
                        parHistoricoPadrao = If(parCorrecaoOrcamento, 774, 596)
                    Case enuIdentificadorDeducao.Restituicao
                        parHistoricoPadrao = If(parCorrecaoOrcamento, 776, 598)
                    Case enuIdentificadorDeducao.DescontoConcedido
                        parHistoricoPadrao = If(parCorrecaoOrcamento, 778, 600)
                    Case enuIdentificadorDeducao.FUNDEB
                        parHistoricoPadrao = If(parCorrecaoOrcamento, 780, 606)
                    Case enuIdentificadorDeducao.Compensacao
                        parHistoricoPadrao = If(parCorrecaoOrcamento, 782, 602)
                    Case enuIdentificadorDeducao.Retificacao
                        parHistoricoPadrao = If(parCorrecaoOrcamento, 784, 608)
                    Case enuIdentificadorDeducao.OutrasDeducoes
                        parHistoricoPadrao = If(parCorrecaoOrcamento, 786, 604)
                End Select
            Else
                Select Case parDeducaoReceita
                    Case enuIdentificadorDeducao.Renuncia
                        parHistoricoPadrao = If(parCorrecaoOrcamento, 775, 597)
                    Case enuIdentificadorDeducao.Restituicao
                        parHistoricoPadrao = If(parCorrecaoOrcamento, 777, 599)
                    Case enuIdentificadorDeducao.DescontoConcedido
                        parHistoricoPadrao = If(parCorrecaoOrcamento, 779, 601)
                    Case enuIdentificadorDeducao.FUNDEB
                        parHistoricoPadrao = If(parCorrecaoOrcamento, 781, 607)
                    Case enuIdentificadorDeducao.Compensacao
                        parHistoricoPadrao = If(parCorrecaoOrcamento, 783, 603)
                    Case enuIdentificadorDeducao.Retificacao
                        parHistoricoPadrao = If(parCorrecaoOrcamento, 785, 609)
                    Case enuIdentificadorDeducao.OutrasDeducoes
                        parHistoricoPadrao = If(parCorrecaoOrcamento, 787, 605)
                End Select
            End If
        End If

        Return parHistoricoPadrao

    End Function

    ''' <summary>
    ''' Builds one monthly revenue balance delta and hands it to objSaldoReceita for the movement's
    ''' month. Forecast screens move vlReceitaPrevista and the vlPrevDed columns, and all other
    ''' screens move vlReceitaArrecadada and the vlDed columns. It returns False if the save fails.
    ''' </summary>
    Private Function funGravaSaldoReceita() As Boolean

        Dim locSaldoReceita As New objSaldoReceita

        funGravaSaldoReceita = False

        locSaldoReceita.cdUnidadeGestora = cDados.FieldByName("cdUnidadeGestora").AsInteger
        locSaldoReceita.cdReceita = cDados.FieldByName("cdReceita").AsInteger
        ' Month number only, 1 to 12, so balances are accumulated per month of the movement date
        ' regardless of day.
        locSaldoReceita.dtMesMovimento = Month(CDate(cDados.FieldByName("dtMovimento").AsDate))

        ' A deduction lowers the gross figure. A forecast deduction subtracts vlMovimento from
        ' expected revenue, its reversal adds it back, and every other screen leaves expected
        ' revenue at 0. Example: a forecast deduction of 100 gives -100 here, and its reversal
        ' gives +100.
        locSaldoReceita.vlReceitaPrevista = If(cDados.FieldByName("idTipoTela").AsInteger = enuTipoTelaMovimento.PrevisaoDeducaoReceita,
                                                cDados.FieldByName("vlMovimento").AsCurrency * -1,
                                                If(cDados.FieldByName("idTipoTela").AsInteger = enuTipoTelaMovimento.EstornoPrevisaoDeducaoReceita,
                                                cDados.FieldByName("vlMovimento").AsCurrency, 0))
        ' Collected revenue follows the same rule: DeducaoReceita gives -vlMovimento,
        ' EstornoDeducaoReceita gives +vlMovimento, and forecast screens give 0.
        locSaldoReceita.vlReceitaArrecadada = If(cDados.FieldByName("idTipoTela").AsInteger = enuTipoTelaMovimento.DeducaoReceita,
                                                cDados.FieldByName("vlMovimento").AsCurrency * -1,
                                                If(cDados.FieldByName("idTipoTela").AsInteger = enuTipoTelaMovimento.EstornoDeducaoReceita,
                                                cDados.FieldByName("vlMovimento").AsCurrency, 0))

        ' Only the column for the current deduction kind is filled, positive when idEstorno is 0
        ' and negative otherwise. Example: a Restituicao deduction of 100 sets vlDedRestituicao to
        ' 100 and vlReceitaArrecadada to -100, and its reversal sets them to -100 and +100. A kind
        ' outside the list leaves every deduction column unset.
        If cDados.FieldByName("idTipoTela").AsInteger = enuTipoTelaMovimento.PrevisaoDeducaoReceita Or cDados.FieldByName("idTipoTela").AsInteger = enuTipoTelaMovimento.EstornoPrevisaoDeducaoReceita Then
            Select Case cDados.FieldByName("idDeducaoReceita").AsInteger
                Case enuIdentificadorDeducao.Renuncia
                    locSaldoReceita.vlPrevDedRenuncia = If(cDados.FieldByName("idEstorno").AsInteger = 0, cDados.FieldByName("vlMovimento").AsCurrency, cDados.FieldByName("vlMovimento").AsCurrency * -1)
                Case enuIdentificadorDeducao.Restituicao
                    locSaldoReceita.vlPrevDedRestituicao = If(cDados.FieldByName("idEstorno").AsInteger = 0, cDados.FieldByName("vlMovimento").AsCurrency, cDados.FieldByName("vlMovimento").AsCurrency * -1)
                Case enuIdentificadorDeducao.DescontoConcedido
                    locSaldoReceita.vlPrevDedDescontoConcedido = If(cDados.FieldByName("idEstorno").AsInteger = 0, cDados.FieldByName("vlMovimento").AsCurrency, cDados.FieldByName("vlMovimento").AsCurrency * -1)
                Case enuIdentificadorDeducao.FUNDEB
                    locSaldoReceita.vlPrevDedFUNDEB = If(cDados.FieldByName("idEstorno").AsInteger = 0, cDados.FieldByName("vlMovimento").AsCurrency, cDados.FieldByName("vlMovimento").AsCurrency * -1)
                Case enuIdentificadorDeducao.Compensacao
                    locSaldoReceita.vlPrevDedCompensacao = If(cDados.FieldByName("idEstorno").AsInteger = 0, cDados.FieldByName("vlMovimento").AsCurrency, cDados.FieldByName("vlMovimento").AsCurrency * -1)
                Case enuIdentificadorDeducao.Retificacao
                    locSaldoReceita.vlPrevDedRetificacao = If(cDados.FieldByName("idEstorno").AsInteger = 0, cDados.FieldByName("vlMovimento").AsCurrency, cDados.FieldByName("vlMovimento").AsCurrency * -1)
                Case enuIdentificadorDeducao.OutrasDeducoes
                    locSaldoReceita.vlPrevDedOutrasDeducoes = If(cDados.FieldByName("idEstorno").AsInteger = 0, cDados.FieldByName("vlMovimento").AsCurrency, cDados.FieldByName("vlMovimento").AsCurrency * -1)
            End Select
        Else
            Select Case cDados.FieldByName("idDeducaoReceita").AsInteger
                Case enuIdentificadorDeducao.Renuncia
                    locSaldoReceita.vlDedRenuncia = If(cDados.FieldByName("idEstorno").AsInteger = 0, cDados.FieldByName("vlMovimento").AsCurrency, cDados.FieldByName("vlMovimento").AsCurrency * -1)
                Case enuIdentificadorDeducao.Restituicao
                    locSaldoReceita.vlDedRestituicao = If(cDados.FieldByName("idEstorno").AsInteger = 0, cDados.FieldByName("vlMovimento").AsCurrency, cDados.FieldByName("vlMovimento").AsCurrency * -1)
                Case enuIdentificadorDeducao.DescontoConcedido
                    locSaldoReceita.vlDedDescontoConcedido = If(cDados.FieldByName("idEstorno").AsInteger = 0, cDados.FieldByName("vlMovimento").AsCurrency, cDados.FieldByName("vlMovimento").AsCurrency * -1)
                Case enuIdentificadorDeducao.FUNDEB
                    locSaldoReceita.vlDedFUNDEB = If(cDados.FieldByName("idEstorno").AsInteger = 0, cDados.FieldByName("vlMovimento").AsCurrency, cDados.FieldByName("vlMovimento").AsCurrency * -1)
                Case enuIdentificadorDeducao.Compensacao
                    locSaldoReceita.vlDedCompensacao = If(cDados.FieldByName("idEstorno").AsInteger = 0, cDados.FieldByName("vlMovimento").AsCurrency, cDados.FieldByName("vlMovimento").AsCurrency * -1)
                Case enuIdentificadorDeducao.Retificacao
                    locSaldoReceita.vlDedRetificacao = If(cDados.FieldByName("idEstorno").AsInteger = 0, cDados.FieldByName("vlMovimento").AsCurrency, cDados.FieldByName("vlMovimento").AsCurrency * -1)
                Case enuIdentificadorDeducao.OutrasDeducoes
                    locSaldoReceita.vlDedOutrasDeducoes = If(cDados.FieldByName("idEstorno").AsInteger = 0, cDados.FieldByName("vlMovimento").AsCurrency, cDados.FieldByName("vlMovimento").AsCurrency * -1)
            End Select
        End If

        ' Saves the deltas for the movement date. A failure here makes Executa stop before any
        ' movement is written.
        If Not locSaldoReceita.funAtualizaRegistro_SaldoReceita(cDados.FieldByName("dtMovimento").AsDate) Then
            locSaldoReceita = Nothing
            Exit Function
        End If

        funGravaSaldoReceita = True

    End Function

    ''' <summary>
    ''' Posts the VPA movement through clsVPA only when idVPA is above zero; otherwise it succeeds
    ''' without doing anything. It links the VPA entry to the deduction by passing the movement's
    ''' nrSequencia, its nrSequenciaSistema and the movement type chosen by funGravaMovimento. If
    ''' clsVPA fails without a message, a generic one is supplied, so Executa returns with a reason
    ''' on this path.
    ''' </summary>
    Private Function funGravaVPA(ByRef parMensagemErro As String, ByVal parnrMovimento As Integer, ByVal parnrSequenciaSistema As Integer, ByVal parCdTipoMovimento As Integer) As Boolean

        funGravaVPA = False

        If cDados.FieldByName("idVPA").AsInteger > 0 Then
            Dim locVpa As New clsVPA
            locVpa.Data.FieldByName("idVPA").AsInteger = cDados.FieldByName("idVPA").AsInteger
            locVpa.Data.FieldByName("dtVigencia").AsDate = cDados.FieldByName("dtVigencia").AsDate
            locVpa.Data.FieldByName("cdUnidadeGestora").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger
            locVpa.Data.FieldByName("cdContaContabil").AsInteger = cDados.FieldByName("cdContaContabilVPA").AsInteger
            locVpa.Data.FieldByName("vlMovimento").AsCurrency = cDados.FieldByName("vlMovimento").AsCurrency
            locVpa.Data.FieldByName("nrSequencia").AsCurrency = parnrMovimento
            locVpa.Data.FieldByName("nrSequenciaSistema").AsCurrency = parnrSequenciaSistema
            locVpa.Data.FieldByName("cdTipoMovimento").AsCurrency = parCdTipoMovimento

            If Not locVpa.Executa(parMensagemErro) Then
                If parMensagemErro <> "" Then
                    Exit Function
                Else
                    parMensagemErro = "Não foi possível gerar o movimento da VPA."
                    Exit Function
                End If
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Updates the monthly financial availability balance only for a deduction and its reversal,
    ''' and only when glbUsaAudesp is on and idContaCorrente equals ehSim; every other case returns
    ''' True without writing. The row is keyed by management unit, account, resource source,
    ''' application and month, is loaded first, and is then saved as update-or-insert.
    ''' </summary>
    Private Function funGravaDisponibilidadeFinanceira() As Boolean
        Dim locCont As clsContainerDB
        Dim locMensagem As String = ""

        If cDados.FieldByName("idTipoTela").AsInteger <> enuTipoTelaMovimento.DeducaoReceita And cDados.FieldByName("idTipoTela").AsInteger <> enuTipoTelaMovimento.EstornoDeducaoReceita Then
            Return True
        End If

        funGravaDisponibilidadeFinanceira = False

        locCont = New clsContainerDB
        If glbUsaAudesp And cDados.FieldByName("idContaCorrente").AsInteger = enuSituacaoSN.ehSim Then
            locCont.Servico = enumContainerDBServico.enuUpdateInsert
            locCont.Inicializar("SaldoDisponibilidadeFinanceira", enuBancoFinanceira.enuBDFMvto, TipoParametro.ComEntrada)
            locCont.CamposChave = "cdUnidadeGestora,cdContaContabil,cdFonteRecurso,cdAplicacao,dtMesMovimento"
            locCont.Data.FieldByName("cdUnidadeGestora").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger
            locCont.Data.FieldByName("cdContaContabil").AsInteger = cDados.FieldByName("cdContaContabil").AsInteger
            locCont.Data.FieldByName("cdFonteRecurso").AsInteger = cDados.FieldByName("cdFonteRecurso").AsInteger
            locCont.Data.FieldByName("cdAplicacao").AsInteger = cDados.FieldByName("cdAplicacao").AsInteger
            locCont.Data.FieldByName("dtMesMovimento").AsInteger = Month(CDate(cDados.FieldByName("dtMovimento").AsDate))

            ' Loads the existing row for these keys so that the additions below build on the
            ' stored totals.
            If Not locCont.CarregaTodosRegistrosTabela(locMensagem, True, False) Then
                Exit Function
            End If

            ' The value accumulates onto the loaded totals: a deduction adds to vlCredito and a
            ' reversal adds to vlDebito. Example: with stored credit 500, a deduction of 100 gives
            ' 600 and leaves debit unchanged; the reversal of that 100 leaves credit at 600 and
            ' raises debit by 100.
            locCont.Data.FieldByName("vlCredito").AsCurrency = locCont.Data.FieldByName("vlCredito").AsCurrency + If(cDados.FieldByName("idEstorno").AsInteger = 0, cDados.FieldByName("vlMovimento").AsCurrency, 0)
            locCont.Data.FieldByName("vlDebito").AsCurrency = locCont.Data.FieldByName("vlDebito").AsCurrency + If(cDados.FieldByName("idEstorno").AsInteger = 0, 0, cDados.FieldByName("vlMovimento").AsCurrency)

            If Not locCont.Executar Then
                Exit Function
            End If

        End If

        funGravaDisponibilidadeFinanceira = True
    End Function

    ''' <summary>
    ''' Saves the free-text complement, if there is one, and returns its number through
    ''' parComplementoHistorico for the movement. Empty text returns True and leaves the argument as
    ''' passed, so Executa keeps 0.
    ''' </summary>
    Private Function funGravaComplementoHistorico(ByRef parComplementoHistorico As Integer) As Boolean

        Dim locCompl As objComplementoHistorico

        If cDados.FieldByName("dsComplemento").AsString = "" Then
            funGravaComplementoHistorico = True
            Exit Function
        End If

        funGravaComplementoHistorico = False

        locCompl = New objComplementoHistorico

        locCompl.cdUnidadeGestora = cDados.FieldByName("cdUnidadeGestora").AsInteger
        ' Starts at 0 and is read back after the save; the value read back is what the movement
        ' stores as nrComplHistorico.
        locCompl.nrComplHistorico = 0
        locCompl.dsComplHistorico = cDados.FieldByName("dsComplemento").AsString

        If Not locCompl.funAtualizaRegistro_ComplementoHistorico(cDados.FieldByName("dtMovimento").AsDate) Then
            locCompl = Nothing
            Exit Function
        End If

        parComplementoHistorico = locCompl.nrComplHistorico
        locCompl = Nothing

        funGravaComplementoHistorico = True

    End Function

    ''' <summary>
    ''' Writes the movement row through clsMovimento and returns its sequence, system sequence and
    ''' fact control number by reference for the later steps. It also sets the class field
    ''' locTipoMovimento, which Executa later passes to funGravaVPA. The result is
    ''' enuTipoRetorno.ComErro unless the write succeeds.
    ''' </summary>
    Private Function funGravaMovimento(ByVal parEvento As enumEngrenagem, ByVal parComplementoHistorico As Integer, ByRef parNrSequencia As Integer, ByRef parnrSequenciaSistema As Integer, ByRef parnrControleFatoContabil As String) As Short

        Dim locMovimento As New clsMovimento
        Dim locCdHistoricoPadrao As Short = 0

        funGravaMovimento = enuTipoRetorno.ComErro

        ' Maps screen type to movement type: DeducaoReceita gives 474, EstornoDeducaoReceita 475,
        ' PrevisaoDeducaoReceita 470, and anything else 471.
        If cDados.FieldByName("idTipoTela").AsInteger = enuTipoTelaMovimento.DeducaoReceita Then
            locTipoMovimento = 474
        ElseIf cDados.FieldByName("idTipoTela").AsInteger = enuTipoTelaMovimento.EstornoDeducaoReceita Then
            locTipoMovimento = 475
        ElseIf cDados.FieldByName("idTipoTela").AsInteger = enuTipoTelaMovimento.PrevisaoDeducaoReceita Then
            locTipoMovimento = 470
        Else
            locTipoMovimento = 471
        End If

        ' The parentheses turn the field value into an expression, so the ByRef parameter receives
        ' a copy and cdHistoricoPadrao in cDados is not overwritten. A stored code outside the
        ' recalculated range, such as 554 or anything above 581, passes through unchanged.
        locCdHistoricoPadrao = CalculaHistoricoPadrao((cDados.FieldByName("cdHistoricoPadrao").AsInteger), cDados.FieldByName("idDeducaoReceita").AsInteger, cDados.FieldByName("idCorrecaoOrcamento").AsInteger)

        locMovimento.DescricaoLog = cDados.FieldByName("dsTela").AsString
        locMovimento.InicializaContainer()
        ' Copies every matching field from cDados first, so the explicit assignments below
        ' override the copied values.
        locMovimento.Data.Data.LoadRecordFromContainer(cDados)
        locMovimento.Data("cdHistoricoPadrao").AsInteger = locCdHistoricoPadrao
        ' The system history is recomputed from 0 unless the movement is a budget correction, in
        ' which case it is fixed at 554. Example: a Renuncia deduction without correction gets 582
        ' here even when the user-chosen history differs.
        locMovimento.Data("cdHistoricoSistema").AsInteger = If(cDados.FieldByName("idCorrecaoOrcamento").AsInteger <> enuSituacaoSN.ehSim, CalculaHistoricoPadrao(0, cDados.FieldByName("idDeducaoReceita").AsInteger, cDados.FieldByName("idCorrecaoOrcamento").AsInteger), 554)

        ' For movements from systems other than AR, a system history of 582 or 583 clears the
        ' debit account on the movement only; cDados keeps its own account for the later steps.
        If locMovimento.Data("idSistema").AsInteger <> enuSistema.AR Then
            '28/08/2019 - Ajustar pois não pode ter contabilização em 1.1.2...
            If locMovimento.Data("cdHistoricoSistema").AsInteger = 582 Or _
               locMovimento.Data("cdHistoricoSistema").AsInteger = 583 Then
                locMovimento.Data("cdContaContabil").AsInteger = 0
            End If
            '---------------------------------------------------------------------
        End If

        locMovimento.Data("nrComplHistorico").AsInteger = parComplementoHistorico
        locMovimento.Data("idFatoContabil").AsInteger = parEvento
        locMovimento.Data("cdTipoMovimento").AsInteger = locTipoMovimento

        locMovimento.Data("idReceitaReconhecidaPreviamente").AsInteger = cDados.FieldByName("idReceitaReconhecidaPreviamente").AsInteger

        ' Any nonzero idEstorno marks the movement as a reversal.
        locMovimento.EhMovimentoEstorno = cDados.FieldByName("idEstorno").AsInteger <> 0

        If Not locMovimento.Executar Then
            locMovimento = Nothing
            Exit Function
        Else
            ' These values are read from the movement after Executar and handed to later steps.
            ' nrSequencia goes to the taxpayer, current-account, VPA, RPPS, engine, validation and
            ' log steps, nrSequenciaSistema goes to VPA and RPPS, and the control number goes to
            ' the engine.
            parNrSequencia = locMovimento.Data("nrSequencia").AsInteger
            parnrSequenciaSistema = locMovimento.Data("nrSequenciaSistema").AsInteger
            parnrControleFatoContabil = locMovimento.Data("nrControleFatoContabil").AsString
            locMovimento = Nothing

            funGravaMovimento = enuTipoRetorno.semErro
        End If

    End Function

    ''' <summary>
    ''' For deduction screens with glbUsaAudesp on, updates current-account type 4 entries for each
    ''' posting of type 464 or 465 tied to this movement by nrSequencia or nrSequenciaSistema. Only
    ''' postings whose account is configured with idContaCorrente 4 for the creation unit, and is
    ''' linked to this unit or to 9999, are included. Other cases return True without querying.
    ''' </summary>
    Private Function funGravaCC(ByVal parNrSequencia As Integer, ByVal parnrComplemento As Integer) As Boolean

        Dim locSQL As String

        funGravaCC = False

        If Not ((cDados.FieldByName("idTipoTela").AsInteger = enuTipoTelaMovimento.DeducaoReceita Or cDados.FieldByName("idTipoTela").AsInteger = enuTipoTelaMovimento.EstornoDeducaoReceita) And glbUsaAudesp) Then
            Return True
        End If

        locSQL = "SELECT Movimento.cdContaContabil, Movimento.cdReceita, Movimento.cdTipoMovimento "

        locSQL = locSQL & "  FROM Movimento, QueryContaContabil "
        locSQL = locSQL & " WHERE (nrSequencia = " & parNrSequencia
        locSQL = locSQL & " OR nrSequenciaSistema = " & parNrSequencia & ")"
        locSQL = locSQL & " AND cdTipoMovimento IN(464,465)"
        locSQL = locSQL & " AND Movimento.cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
        locSQL = locSQL & " AND Movimento.cdContaContabil = QueryContaContabil.cdContaContabil"
        locSQL = locSQL & " AND (cdUGVinculada = Movimento.cdUnidadeGestora OR cdUGVinculada = 9999)"
        locSQL = locSQL & " AND QueryContaContabil.cdUnidadeGestora = " & Val(glbCdUgCriacao)
        locSQL = locSQL & " AND QueryContaContabil.idContaCorrente = 4"

        Dim locRst As RecordSetFinanceira = New RecordSetFinanceira()
        locRst.setSQL(locSQL, enuBancoFinanceira.enuBDFMvto)
        If Not locRst.Exec() Then
            locRst = Nothing
            Exit Function
        End If

        ' Each row is sent to funAtualizaCC4_AUDESP with the full vlMovimento, crediting for type
        ' 464 and debiting otherwise. The first failure stops the loop and returns False, and rows
        ' already processed stay processed.
        Do While Not locRst.EOF

            Dim locCdTipoMovimento As Short = locRst("cdTipoMovimento")
            Dim locCdContaContabil As Integer = locRst("cdContaContabil")
            Dim locCdReceita As Integer = locRst("cdReceita")

            If Not funAtualizaCC4_AUDESP(locCdTipoMovimento, cDados.FieldByName("cdUnidadeGestora").AsInteger, cDados.FieldByName("dtMovimento").AsDate, parnrComplemento, parNrSequencia, cDados.FieldByName("vlMovimento").AsCurrency, locCdContaContabil, locCdReceita, "0", If(locCdTipoMovimento = 464, enuTipoLancamento.Credito, enuTipoLancamento.Debito), 0, False) Then
                locRst = Nothing
                Exit Function
            End If

            locRst.MoveNext()

        Loop

        Return True

    End Function

    ''' <summary>
    ''' Returns True only when the revenue row exists and its idContaRedutora is 2; a missing row or
    ''' a failed query gives False.
    ''' </summary>
    Private Function funIdentificaReceitaRedutora(ByVal parCdUnidadeGestora As Short, ByVal parcdReceita As Integer) As Boolean
        Dim locSQL As String
        Dim locRst As DAORecordset

        '...Consulta se a Receita é uma receita redutora
        locSQL = "Select idContaRedutora "
        locSQL = locSQL & "From Receita "
        locSQL = locSQL & "Where cdUnidadeGestora = " & parCdUnidadeGestora
        locSQL = locSQL & " And cdReceita = " & parcdReceita

        funIdentificaReceitaRedutora = False

        ' The recordset is closed only inside this branch, that is, only when it was actually
        ' opened.
        If supCreateRecordset(locSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, locRst) = True Then
            If Not locRst.EOF Then
                If locRst("idContaRedutora").Value = 2 Then
                    funIdentificaReceitaRedutora = True
                End If
            End If
            locRst.Close()
        End If

        '...Fim da consulta

    End Function

    ''' <summary>
    ''' Sums expected revenue for the provisional screens, or collected revenue for every other
    ''' screen, over all stored months up to parMesMovimento, and negates the sum for a reducing
    ''' revenue. Example: collected amounts of 400, 300 and -100 in months 1 to 3, asked for month
    ''' 3, give 600, or -600 for a reducing revenue. When the query fails or returns no row, the
    ''' Decimal default 0 is returned.
    ''' </summary>
    Public Function CalculaSaldoReceita(ByVal paridTipoTela As enumTipoTelaDeducao, ByVal parCdUnidadeGestora As Short, ByVal parMesMovimento As Short, ByVal parcdReceita As Integer) As Decimal
        Dim locSQL As String = ""
        Dim locRst As DAORecordset
        Dim locReceitaRedutora As Boolean

        locReceitaRedutora = funIdentificaReceitaRedutora(parCdUnidadeGestora, parcdReceita)

        '...Consulta qual o saldo da Receita...
        If paridTipoTela = enumTipoTelaDeducao.enuTipoTelaDeducao_ReceitaProvisoria Or _
            paridTipoTela = enumTipoTelaDeducao.enuTipoTelaDeducao_estornoReceitaProvisoria Then

            locSQL = "Select SUM(vlReceitaPrevista) as SaldoReceita "
            locSQL = locSQL & "From SaldoReceita "
            locSQL = locSQL & "Where cdUnidadeGestora = " & parCdUnidadeGestora
            locSQL = locSQL & " And cdReceita = " & parcdReceita
            locSQL = locSQL & "and dtMesMovimento <= " & parMesMovimento
        Else
            locSQL = "Select SUM(vlReceitaArrecadada) as SaldoReceita "
            locSQL = locSQL & "From SaldoReceita "
            locSQL = locSQL & "Where cdUnidadeGestora = " & parCdUnidadeGestora
            locSQL = locSQL & " And cdReceita = " & parcdReceita
            locSQL = locSQL & "and dtMesMovimento <= " & parMesMovimento
        End If

        If supCreateRecordset(locSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, locRst) = True Then
            If Not locRst.EOF Then
                CalculaSaldoReceita = If(locReceitaRedutora, -locRst("SaldoReceita").Value, locRst("SaldoReceita").Value)
            End If
            locRst.Close()
        End If

        '...Fim da Consulta...

    End Function

    ''' <summary>
    ''' Runs its checks only when paridTipoTela equals enuTipoTelaDeducao_DevolucaoReceita; for any
    ''' other value it returns True at once. A refund must not exceed the balance accumulated up to
    ''' its month, must not exceed net collection up to its date, and must not drive the net balance
    ''' negative on any later date. Query failures return False without a message.
    ''' </summary>
    Public Function VerificaArrecadacaoReceita(ByVal paridTipoTela As enumTipoTelaDeducao, ByVal parCdUnidadeGestora As Short, ByVal parcdReceita As Integer, ByVal pardtMovimento As Date, ByVal parvlMovimento As Decimal, ByRef parMensagemErro As Object) As Boolean

        Dim locRst As DAORecordset
        Dim locConsulta As String = ""

        'Verifica se a Devolução no mês não é maior que a Receita Arrecadada...
        If paridTipoTela = enumTipoTelaDeducao.enuTipoTelaDeducao_DevolucaoReceita Then

            '...Verifica se a devolução não é superior ao saldo arrecadado
            If parvlMovimento > CalculaSaldoReceita(paridTipoTela, parCdUnidadeGestora, Month(pardtMovimento), parcdReceita) Then
                parMensagemErro = "Devolução maior que saldo arrecadado."
                Exit Function
            End If

            '...Fim da Verificação de devolução

            '...Consulta se a devolução não deixará a Receita negativa...
            If supCreateRecordset("SELECT SUM(vlReceitaArrecadadaLiquida) as ValorArrecadado" & _
                                     " FROM DATAVIEW_Saldo_Receita" & _
                                     " WHERE cdReceita = " & parcdReceita & _
                                     " AND dtMovimento <= " & funSQLAjustaData(pardtMovimento) & _
                                     " AND cdUnidadeGestora = " & parCdUnidadeGestora, _
                                  0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, locRst) <> True Then
                Exit Function
            End If

            If Not locRst.EOF Then
                If parvlMovimento > locRst("ValorArrecadado").Value Then
                    parMensagemErro = "Valor do movimento excederá o Saldo Arrecadado da Receita (" & parcdReceita & ") no dia " & _
                           pardtMovimento & _
                           ", deixando-a negativa em R$ " & _
                           VB6Methods.Format6(((locRst("ValorArrecadado").Value - parvlMovimento) * -1), "#####,###,##0.00", 0, 0) & _
                           " !" & _
                           vbCrLf & vbCrLf & _
                           "Movimentação não permitida."

                    locRst.Close()

                    Exit Function
                End If
            End If

            locRst.Close()
            '...Fim da consulta

            '-----------------------------------------------------------------------
            '...Consulta se o movimento consistir em alguma data futura
            locConsulta = "coalesce((SELECT SUM(SA.vlReceitaArrecadadaLiquida) "
            locConsulta = locConsulta & " FROM DATAVIEW_Saldo_Receita SA "
            locConsulta = locConsulta & " WHERE SA.cdUnidadeGestora = " & parCdUnidadeGestora
            locConsulta = locConsulta & "   AND SA.cdReceita = " & parcdReceita
            locConsulta = locConsulta & "   AND SA.dtMovimento < SF.dtMovimento), 0)"

            locConsulta = locConsulta & " + CAST(SUM(SF.vlReceitaArrecadadaLiquida)"
            ' The refund value is formatted with the American decimal separator before it is
            ' placed in the SQL text.
            locConsulta = locConsulta & " - " & supConverteNumeroFormatoAmericano(parvlMovimento) & " AS MONEY)"

            ' HAVING keeps only later dates whose balance falls below 0, and ordering by date
            ' makes the first row the earliest such date. Example: 300 before date D, -50 on D and
            ' a refund of 280 give -30, reported as 30.00 on D. The statement is built in the
            ' shared glbSQL.
            glbSQL = "SELECT SF.dtMovimento, " & locConsulta & " as vlSaldoFuturo"
            glbSQL = glbSQL & " FROM DATAVIEW_Saldo_Receita SF "
            glbSQL = glbSQL & " WHERE SF.cdUnidadeGestora = " & parCdUnidadeGestora
            glbSQL = glbSQL & "   AND SF.cdReceita = " & parcdReceita
            ' Dates are written as #mm/dd/yyyy# literals. Only dates strictly after the movement
            ' date are tested, since the date itself is covered by the previous check.
            glbSQL = glbSQL & "   AND SF.dtMovimento > #" & VB6Methods.Format6(pardtMovimento, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " GROUP BY SF.dtMovimento"
            glbSQL = glbSQL & " HAVING " & locConsulta & " < 0"
            glbSQL = glbSQL & " ORDER BY dtMovimento"

            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, locRst) <> True Then
                Exit Function
            End If

            ' Only the first, earliest row is inspected, and its negative value is flipped to a
            ' positive amount for the message.
            If Not locRst.EOF Then
                If locRst("vlSaldoFuturo").Value < 0 Then
                    parMensagemErro = "Valor do movimento excederá o Saldo Arrecadado da Receita (" & parcdReceita & ") no dia " & _
                           locRst("dtMovimento").Value & _
                           ", deixando-a negativa em R$ " & _
                           VB6Methods.Format6((locRst("vlSaldoFuturo").Value * -1), "#####,###,##0.00", 0, 0) & _
                           " !" & vbCrLf & vbCrLf & "Movimentação não permitida."

                    locRst.Close()

                    Exit Function
                End If
            End If

            locRst.Close()
            '...Fim da consulta
            'Fim

        End If

        Return True

    End Function

    ''' <summary>
    ''' Gate that Executa runs before any write. It applies the refund checks, then rejects a
    ''' revenue whose nature has idTipo 1, then runs DeducaoReceitaSRV validation of revenue,
    ''' nature, deduction kind and date. It returns True only when Valida succeeds; a failed query
    ''' also returns False, possibly with no message.
    ''' </summary>
    Private Function funPodeGravar(ByRef parMensagemErro As String) As Boolean

        'Verifica se a Devolução não é maior que a Receita Arrecadada...
        If VerificaArrecadacaoReceita(cDados.FieldByName("idTipoTela").AsInteger,
                                         cDados.FieldByName("cdUnidadeGestora").AsInteger,
                                         cDados.FieldByName("cdReceita").AsInteger,
                                         cDados.FieldByName("dtMovimento").AsDate,
                                         cDados.FieldByName("vlMovimento").AsCurrency,
                                         parMensagemErro) = False Then
            Exit Function
        End If
        'Fim...Verifica se a Devolução não é maior que a Receita Arrecadada...

        Dim locRst As DAORecordset

        'Verifica se a receita nao é sintética
        If supConsultaSQL("SELECT TOP 1 1 FROM Receita, DATAVIEW_NATUREZA_RECEITA Natureza" & _
                          " WHERE Receita.idNaturezaReceita = Natureza.idNaturezaReceita" & _
                          "   AND Receita.cdReceita = " & cDados.FieldByName("cdReceita").AsInteger & _
                          "   AND Receita.cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger & _
                          "   AND Natureza.idTipo = 1", 0, glbDatabaseMvtoODBC, locRst) Then
            ' Any row means the revenue's nature has idTipo 1, and the deduction stops with the
            ' synthetic-nature message.
            If Not locRst.EOF Then
                locRst.Close()

                parMensagemErro = "Não é possível realizar a dedução da receita, pois a receita " & cDados.FieldByName("cdReceita").AsInteger & " está vinculada a uma natureza sintética."

                Exit Function
            End If
            locRst.Close()

            ' Loads the revenue's nature id to build the domain validator, and passes
            ' parMensagemErro by reference to Valida.
            If supConsultaSQL("SELECT idNaturezaReceita FROM Receita " & _
                    " WHERE Receita.cdReceita = " & cDados.FieldByName("cdReceita").AsInteger & _
                    "   AND Receita.cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger, 0, glbDatabaseMvtoODBC, locRst) Then

                Dim locReceita = New DeducaoReceitaSRV
                locReceita.Construtor(cDados.FieldByName("cdReceita").AsInteger, locRst("idNaturezaReceita").Value, cDados.FieldByName("idDeducaoReceita").AsInteger, cDados.FieldByName("dtMovimento").AsDate)

                If locReceita.Valida(parMensagemErro) Then
                    Return True
                End If
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Convenience overload that runs the full flow with Nothing as the rules engine.
    ''' </summary>
    Public Function Executa(ByRef parMensagemErro As String, ByVal parExecucaoDLL As Boolean, ByRef parNrSequencia As Integer) As Boolean
        Return Executa(parMensagemErro, parExecucaoDLL, parNrSequencia, Nothing)
    End Function

    ''' <summary>
    ''' Runs the whole recording in a fixed order and stops at the first step that fails, returning
    ''' False. parNrSequencia receives the new movement's sequence once the movement is written.
    ''' Balances and availability are updated before the movement, and the movement must exist
    ''' before the taxpayer, current-account, VPA and RPPS records that refer to its sequence. The
    ''' accounting engine must run before funValidacoesAposGravacao looks for its postings. Steps
    ''' completed before a failure are not undone by this method.
    ''' </summary>
    Public Function Executa(ByRef parMensagemErro As String, ByVal parExecucaoDLL As Boolean, ByRef parNrSequencia As Integer,
                            ByVal parMotorRegras As clsMotorRegras) As Boolean

        Dim locComplHistorico As Integer
        Dim locnrControleFatoContabil As String = ""
        Dim locEvento As enumEngrenagem
        Dim locnrSequenciaSistema As Integer

        '16/01/2012 - Coloquei para gravar o campo ao executar diretamente
        If Trim(cDados.FieldByName("cdNaturezaReceitaOriginal").AsString) = "" Then
            ' An empty original nature code falls back to the current nature code.
            cDados.FieldByName("cdNaturezaReceitaOriginal").AsString = cDados.FieldByName("cdNaturezaReceita").AsString
        End If
        'Fim

        If cDados.FieldByName("cdContaContabilCredito").AsInteger = 0 Then
            cDados.FieldByName("cdContaContabilCredito").AsInteger = cDados.FieldByName("cdContaContabil").AsInteger
        ElseIf cDados.FieldByName("cdContaContabil").AsInteger = 0 Then
            cDados.FieldByName("cdContaContabil").AsInteger = cDados.FieldByName("cdContaContabilCredito").AsInteger
        End If

        ' The screen type picks the accounting event; an unlisted screen type leaves locEvento at
        ' its default value.
        If cDados.FieldByName("idTipoTela").AsInteger = enuTipoTelaMovimento.PrevisaoDeducaoReceita Then
            locEvento = enumEngrenagem.enuEventoPrevisaoDeducaoReceita
        ElseIf cDados.FieldByName("idTipoTela").AsInteger = enuTipoTelaMovimento.EstornoPrevisaoDeducaoReceita Then
            locEvento = enumEngrenagem.enuEventoEstornoPrevisaoDeducaoReceita
        ElseIf cDados.FieldByName("idTipoTela").AsInteger = enuTipoTelaMovimento.DeducaoReceita Then
            locEvento = enumEngrenagem.enuEventoDeducaoDaReceita
        ElseIf cDados.FieldByName("idTipoTela").AsInteger = enuTipoTelaMovimento.EstornoDeducaoReceita Then
            locEvento = enumEngrenagem.enuEventoEstornoDeducaoDaReceita
        End If

        If Not funPodeGravar(parMensagemErro) Then
            Exit Function
        End If

        If Not funGravaSaldoReceita() Then
            Exit Function
        End If

        '-----------------------------------------------------------------------
        '...Baixa a Disponibilidade Financeira
        If Not funGravaDisponibilidadeFinanceira() Then
            Exit Function
        End If
        '-----------------------------------------------------------------------

        If Not funGravaComplementoHistorico(locComplHistorico) Then
            Exit Function
        End If

        ' Besides writing the movement, this step sets locTipoMovimento, which funGravaVPA needs
        ' further down.
        If funGravaMovimento(locEvento, locComplHistorico, parNrSequencia, locnrSequenciaSistema, locnrControleFatoContabil) = enuTipoRetorno.ComErro Then
            Exit Function
        End If

        If Not funGravaReceitaContribuinte(parNrSequencia) Then
            Exit Function
        End If

        If Not funGravaCC(parNrSequencia, locComplHistorico) Then
            Exit Function
        End If

        '-----------------------------------------------------------------------
        'Movimento da Variação Patrimonial Aumentativa...
        If Not funGravaVPA(parMensagemErro, parNrSequencia, locnrSequenciaSistema, locTipoMovimento) Then
            Exit Function
        End If

        If Not funGravaContribuicoesRPPS(parMensagemErro, parNrSequencia, locnrSequenciaSistema) Then
            Exit Function
        End If

        ' The engine receives parNrSequencia as its sequence; for a non-reversal that sequence is
        ' also stored back into nrSequenciaSistema in cDados.
        If Not funChamaEngrenagem(locEvento, parNrSequencia, locnrControleFatoContabil, parMensagemErro, parExecucaoDLL, parMotorRegras) Then
            Exit Function
        End If

        'Validações para verificar se a é contabilizada em sintético o movimento
        If Not funValidacoesAposGravacao(parNrSequencia, parMensagemErro) Then
            Exit Function
        End If

        ' Logging is the last step, so a log entry exists only for a deduction that passed every
        ' earlier step.
        If Not funInsereLog(parNrSequencia) Then
            Exit Function
        End If

        Return True

    End Function

    ''' <summary>
    ''' Writes one MovimentoAuxiliarContribuicaoRPPS row per entry of lstContribuicaoRPPS when
    ''' idContribuicaoRPPS is set; otherwise it returns True. The message argument is not written
    ''' here. Each entry is copied from its list row, and then the deduction's management unit,
    ''' sequences and reversal flag override it. The first failed write returns False, and rows
    ''' already written stay saved.
    ''' </summary>
    Private Function funGravaContribuicoesRPPS(ByVal parMensagemErro As Object, ByVal parNrSequencia As Integer, parnrSequenciaSistema As Integer) As Boolean
        Dim locItem As clsContainerDB
        Dim locLst As clsContainer

        '...Grava ContribuicaoRPPS
        funGravaContribuicoesRPPS = False

        If Not cDados.FieldByName("idContribuicaoRPPS").AsBoolean Then
            Return True
        End If

        locItem = New clsContainerDB
        locLst = cDados.FieldByName("lstContribuicaoRPPS").AsObject

        With locLst
            .MoveFirst()
            ' The table writer is initialised once and reused, reloading its record from each list
            ' row in turn.
            locItem.Inicializar("MovimentoAuxiliarContribuicaoRPPS", enuBancoFinanceira.enuBDFMvto, TipoParametro.ComEntrada)

            While Not .EOF
                locItem.Data.LoadRecordFromContainer(locLst)
                locItem.Data.FieldByName("cdUnidadeGestora").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger
                locItem.Data.FieldByName("nrSequencia").AsInteger = parNrSequencia
                locItem.Data.FieldByName("nrSequenciaSistema").AsInteger = parnrSequenciaSistema
                locItem.Data.FieldByName("idEstorno").AsInteger = cDados.FieldByName("idEstorno").AsInteger

                If Not locItem.Executar Then
                    Exit Function

                End If

                .MoveNext()
            End While
        End With

        Return True
    End Function

    ''' <summary>
    ''' Sets the shared glbFuncao and glbServico and writes an "A" log entry on the movement date,
    ''' returning the result of funIncluiLog. Example: sequence 123, revenue 45 and account 0 give a
    ''' service text starting "Movto (123) Receita:45 Valor:" with no Debita part.
    ''' </summary>
    Private Function funInsereLog(ByVal parnrSequenciaDeducao As Integer) As Boolean

        glbFuncao = cDados.FieldByName("dsTela").AsString

        glbServico = "Movto (" & parnrSequenciaDeducao & ") Receita:" & cDados.FieldByName("cdReceita").AsInteger &
                     If(cDados.FieldByName("cdContaContabil").AsInteger > 0, " Debita:" & cDados.FieldByName("cdContaContabil").AsInteger, "") &
                     " Valor:" & VB6Methods.Format6(cDados.FieldByName("vlMovimento").AsCurrency, "####,###,###,##0.00", 0, 0)

        'Inclui a funcao que está sendo executada, no relátorio de log's
        funInsereLog = False
        If funIncluiLog(cDados.FieldByName("dtMovimento").AsDate, glbFuncao, glbServico, "A") Then
            funInsereLog = True
        End If

    End Function

    ''' <summary>
    ''' Inserts one ReceitaContribuinte row that ties the taxpayer name to the new movement sequence
    ''' and revenue.
    ''' </summary>
    Private Function funGravaReceitaContribuinte(ByVal parNrSequencia As Integer) As Boolean

        Dim locCont As clsContainerDB

        If Not cDados.FieldByName("idGravaContribuinte").AsInteger Then
            Return True
        End If

        funGravaReceitaContribuinte = False

        locCont = New clsContainerDB
        locCont.Servico = enumContainerDBServico.enuInsert
        locCont.Inicializar("ReceitaContribuinte", enuBancoFinanceira.enuBDFMvto, TipoParametro.ComEntrada)
        locCont.Data.FieldByName("cdUnidadeGestora").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger
        locCont.Data.FieldByName("nrSequencia").AsInteger = parNrSequencia
        locCont.Data.FieldByName("cdReceita").AsInteger = cDados.FieldByName("cdReceita").AsInteger
        locCont.Data.FieldByName("nmContribuinte").AsString = cDados.FieldByName("nmContribuinte").AsString
        ' The document type and number are written only when a positive document number exists;
        ' otherwise neither is set on the new row.
        If cDados.FieldByName("nrDocumento").AsCurrency > 0 Then
            locCont.Data.FieldByName("tpDocumento").AsInteger = cDados.FieldByName("tpDocumento").AsInteger
            locCont.Data.FieldByName("nrDocumento").AsCurrency = cDados.FieldByName("nrDocumento").AsCurrency
        End If
        If Not locCont.Executar Then
            locCont = Nothing
            Exit Function
        End If

        locCont = Nothing

        Return True

    End Function

    ''' <summary>
    ''' Runs the accounting engine for the event. It starts from a copy of cDados, adds the
    ''' revenue's account fields, and then overrides the sequence, the functionality (the event
    ''' itself), the fact control number and the credit account. Executa passes the movement's
    ''' nrSequencia as parnrSequenciaSistema. The engine's result is the return value.
    ''' </summary>
    Private Function funChamaEngrenagem(ByVal parEvento As enumEngrenagem, ByVal parnrSequenciaSistema As Integer, ByVal parnrControleFatoContabil As String, ByRef parMensagemErro As String, ByVal parExecucaoDLL As Boolean,
                                        ByVal parMotorRegras As clsMotorRegras) As Boolean

        Dim locEngrenagem As New clsEngrenagemContabil
        locEngrenagem.InicializaContainer()
        locEngrenagem.Evento = parEvento
        locEngrenagem.Data.LoadRecordFromContainer(cDados)
        locEngrenagem.CarregaCamposReceitaDespesa(enuTipoContaReceitaDespesa.enuContaReceita, cDados.FieldByName("cdUnidadeGestora").AsInteger, cDados.FieldByName("cdReceita").AsInteger, 0, False)

        locEngrenagem.Data.FieldByName("nrSequenciaSistema").AsInteger = parnrSequenciaSistema
        locEngrenagem.Data.FieldByName("idFuncionalidade").AsInteger = parEvento
        locEngrenagem.Data.FieldByName("nrControleFatoContabil").AsString = parnrControleFatoContabil
        locEngrenagem.Data.FieldByName("cdContaContabilCredito").AsInteger = cDados.FieldByName("cdContaContabilCredito").AsInteger

        funChamaEngrenagem = locEngrenagem.Executar(parMensagemErro, parExecucaoDLL, False, "", parMotorRegras)

        ' Copies back the engine's synthetic-account error flag, leaving it readable through Data
        ' after Executa.
        cDados.FieldByName("idErroContabilizacaoContaSintetica").AsInteger = locEngrenagem.Data.FieldByName("idErroContabilizacaoContaSintetica").AsInteger

        locEngrenagem = Nothing

        ' Only a non-reversal stores the sequence as nrSequenciaSistema; a reversal keeps the
        ' original movement's sequence found during integration.
        If cDados.FieldByName("idEstorno").AsInteger = enuSituacaoSN.Nao Then
            cDados.FieldByName("nrSequenciaSistema").AsInteger = parnrSequenciaSistema
        End If

    End Function

    ''' <summary>
    ''' Confirms the engine produced at least one posting of type 464 or 465 linked to this movement
    ''' through nrSequenciaSistema. It then rejects the deduction if any of those postings hit an
    ''' account in the Renuncia, Restituicao, RenunciaSegurosGarantias or RenunciaDPVAT subject
    ''' groups. It returns True only when postings exist and none fall in those groups; a failed
    ''' query returns False.
    ''' </summary>
    Private Function funValidacoesAposGravacao(ByVal parNrSequencia As Integer, ByRef parMensagemErro As String) As Boolean

        Dim locSQL As String
        Dim locRst As DAORecordset
        ' Comma-separated group codes used in the IN list of the second query.
        Dim locGrupos = enuGrupoAssunto.Renuncia & "," &
                        enuGrupoAssunto.Restituicao & "," &
                        enuGrupoAssunto.RenunciaSegurosGarantias & "," &
                        enuGrupoAssunto.RenunciaDPVAT

        locSQL = "SELECT TOP 1 1 FROM Movimento "
        locSQL = locSQL & " WHERE cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
        locSQL = locSQL & "   AND nrSequenciaSistema = " & parNrSequencia
        locSQL = locSQL & "   AND cdTipoMovimento in (464,465)"

        If supConsultaSQL(locSQL, 0, glbDatabaseMvtoODBC, locRst) Then
            If locRst.EOF Then
                locRst.Close()

                parMensagemErro = "Não foi identificada a contabilização correspondente a " &
                                  "dedução da receita " & cDados.FieldByName("cdReceita").AsInteger
                Return False
            End If

            locRst.Close()

            '-------------------------------------------
            locSQL = "SELECT Movimento.cdContaContabil, Conta.cdNivelContabil, Grupo.cdGrupoAssunto, Grupo.dsGrupoAssunto"
            locSQL = locSQL & "  FROM Movimento, DATAVIEW_CONTA_CONTABIL Conta, DATAVIEW_GRUPO_ASSUNTO Grupo "
            locSQL = locSQL & " WHERE Movimento.cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
            locSQL = locSQL & "   AND Movimento.nrSequenciaSistema = " & parNrSequencia
            locSQL = locSQL & "   AND Movimento.cdTipoMovimento in (464,465)"
            locSQL = locSQL & "   AND Conta.cdContaContabil = Movimento.cdContaContabil"
            locSQL = locSQL & "   AND Grupo.cdContaContabil = Movimento.cdContaContabil"
            locSQL = locSQL & "   AND Grupo.cdGrupoAssunto in (" & locGrupos & ")"

            ' The first offending row is enough; the message names its account, accounting level,
            ' group code and group description.
            If supConsultaSQL(locSQL, 0, glbDatabaseMvtoODBC, locRst) Then
                If Not locRst.EOF Then
                    parMensagemErro = "Não é possível realizar a dedução da receita " &
                                      cDados.FieldByName("cdReceita").AsInteger
                    parMensagemErro = parMensagemErro &
                                      " pois ocorreu contabilização da conta " & locRst("cdContaContabil").Value &
                                      " - " & locRst("cdNivelContabil").Value
                    parMensagemErro = parMensagemErro &
                                      " e a mesma pertence ao grupo " & locRst("cdGrupoAssunto").Value &
                                      " - " & locRst("dsGrupoAssunto").Value & "."

                    locRst.Close()

                    Return False
                End If

                locRst.Close()

                Return True
            End If
        End If

        Return False

    End Function

End Class
