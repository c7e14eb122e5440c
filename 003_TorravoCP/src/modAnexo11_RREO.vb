' Computes two monthly figures from the shared month value glfMes: the total applied from
' asset-sale resources, and the current balance. SetMes must be called first, otherwise both
' getters use month 0. The asset-sale total adds capital expenses paid and prior-year payables
' paid, each counted separately for RPPS and non-RPPS units. The non-RPPS capital query uses NOT
' IN and the RPPS one uses IN, so the two halves cover every unit exactly once. The balance adds
' the prior year's level 99 allocation to that total.
Imports VBLibrary.Utils.VariaveisGlobais

Imports SULibrary
Imports SULibrary.Utils
Imports VBLibrary.Utils

Module modAnexo11_RREO

    Private glfMes As Int16
    Public WriteOnly Property SetMes() As Int16
        Set(ByVal Value As Int16)
            glfMes = Value
        End Set
    End Property

    Public ReadOnly Property GetValorAplicacaoRecursosAlienacaoAtivos() As Decimal
        Get
            Return funBuscaValorTotalAlienacaoAtivos(glfMes)
        End Get
    End Property

    ''' <summary>
    ''' Reads vlPago right after each container load. The capital queries are aggregates without
    ''' GROUP BY, so each returns exactly one row, with zeros when nothing matches.
    ''' </summary>
    Private Function funBuscaValorTotalAlienacaoAtivos(ByVal parMes As Int16) As Decimal

        Dim ValorDespesaCapitalEx As Decimal
        Dim ValorPagamentoRAPEx As Decimal
        Dim ValorDespesaCapitalRP As Decimal
        Dim ValorPagamentoRAPRP As Decimal
        Dim TempContainer As SULibrary.clsContainer
        TempContainer = New SULibrary.clsContainer()

        TempContainer.LoadFromContainer(funBuscaValorTotalDespesasCapital(parMes), "", False)
        ValorDespesaCapitalEx = TempContainer.FieldByName("vlPago").AsCurrency()
        ' The same category list is used for both halves; only the RPPS flag differs, switching
        ' the unit filter between NOT IN and IN.
        ValorPagamentoRAPEx = funBuscaValorPagamentoRAP(parMes, "4,5,6", False)

        TempContainer.LoadFromContainer(funBuscaValorTotalRPPS(parMes), "", False)
        ValorDespesaCapitalRP = TempContainer.FieldByName("vlPago").AsCurrency()
        ValorPagamentoRAPRP = funBuscaValorPagamentoRAP(parMes, "4,5,6", True)

        Dim ValorDespesaCapital As Decimal = ValorDespesaCapitalEx + ValorDespesaCapitalRP
        Dim ValorPagamentoRAP As Decimal = ValorPagamentoRAPEx + ValorPagamentoRAPRP

        Return (ValorDespesaCapital + ValorPagamentoRAP)
    End Function


    ''' <summary>
    ''' Sums cumulatively up to parMes through CASE tests on dtMesMovimento, so a month value of 3
    ''' includes months 1 to 3. Five columns are returned, but the caller here reads only vlPago.
    ''' Units flagged idRPPS = 'S' are excluded; funBuscaValorTotalRPPS covers them.
    ''' </summary>
    Private Function funBuscaValorTotalDespesasCapital(ByVal parMes As Int16) As SULibrary.clsContainer
        Dim SQL As String = "SELECT "
        Dim snpRelatorio As New SULibrary.clsContainer

        SQL += "COALESCE(SUM(CASE WHEN SALDODESPESA.dtMesMovimento <= " & Val(parMes) & " THEN SALDODESPESA.vlOrcado + SALDODESPESA.vlSuplementado + SALDODESPESA.vlCreditoEspecial + + SALDODESPESA.vlCreditoExtraord - SALDODESPESA.vlReducao ELSE 0 END), 0) as VlDotacaoAtualizada, "
        SQL += "COALESCE(SUM(CASE WHEN SALDODESPESA.dtMesMovimento <= " & Val(parMes) & " THEN SALDODESPESA.vlliquidado ELSE 0 END), 0) as VlLiquidado, "
        SQL += "COALESCE(SUM(CASE WHEN SALDODESPESA.dtMesMovimento <= " & Val(parMes) & " THEN SALDODESPESA.vlEmpenhado - SALDODESPESA.vlAnulado - SALDODESPESA.vlliquidado  ELSE 0 END), 0) as VlRestosPagarNaoProcessados, "
        SQL += "COALESCE(SUM(CASE WHEN SALDODESPESA.dtMesMovimento <= " & Val(parMes) & " THEN SALDODESPESA.vlEmpenhado - SALDODESPESA.vlAnulado ELSE 0 END), 0) AS vlEmpenhado, "
        SQL += "COALESCE(SUM(CASE WHEN SALDODESPESA.dtMesMovimento <= " & Val(parMes) & " THEN SALDODESPESA.vlPago ELSE 0 END), 0) AS vlPago "
        SQL += "FROM RelLRFGastosSaude "
        SQL += "INNER JOIN DESPESA ON Despesa.cdDespesa = RelLRFGastosSaude.cdReduzido "
        SQL += "INNER JOIN SALDODESPESA ON Despesa.cdUnidadeGestora = SALDODESPESA.cdUnidadeGestora AND Despesa.cdDespesa = SALDODESPESA.cdDespesa "
        SQL += "Where RelLRFGastosSaude.idTipo = 9 "
        SQL += "AND RelLRFGastosSaude.idNivel = 1 "
        SQL += "AND Despesa.cdCategoriaNivel1 = 4 "
        SQL += "AND Despesa.cdCategoriaNivel2 IN (4, 5, 6) "
        SQL += "AND DESPESA.cdUnidadeGestora NOT IN (SELECT UnidadeGestora.cdUnidadeGestora FROM UnidadeGestora WHERE idRPPS = 'S') "

        snpRelatorio.LoadFromSQL(SQL, glbDatabaseMvtoODBC, 0, False)
        funBuscaValorTotalDespesasCapital = snpRelatorio

    End Function

    ''' <summary>
    ''' Returns the payable amounts paid in glbExercicio up to parMes for records flagged
    ''' idAlienacaoAtivos = -1. Retentions are added only when inMovimentoRestos is 0.
    ''' </summary>
    Private Function funBuscaValorPagamentoRAP(ByVal parMes As Int16, _
                                               ByVal parINcdCategoriaRestos As String, _
                                               ByVal parConsiderarRPPS As Boolean) As Decimal

        Dim lSQL As String = ""
        ' Keeps only digits and commas before the list is placed into the IN clause, and treats
        ' Nothing as an empty string. Example: "4,5,6" passes unchanged, while "4; 5" becomes
        ' "45".
        Dim lCategoriasRestos As String = New String(If(parINcdCategoriaRestos, "").Where(Function(c) Char.IsDigit(c) OrElse c = ","c).ToArray())


        funBuscaValorPagamentoRAP = 0

        lSQL = lSQL + " SELECT COALESCE(SUM(SER.vlPagoMenosEstorno + CASE  " & _
                      "        WHEN SER.inMovimentoRestos = 0 " & _
                      "           THEN SER.vlRetencaoMenosEstorno " & _
                      "        ELSE 0 " & _
                      "        END),0) AS vlPagamentoRAP " & _
                      " FROM DATAVIEW_SALDO_EMPENHO_RESTOS SER " & _
                      " INNER JOIN EMPENHO ON EMPENHO.cdUnidadeGestora = SER.cdUnidadeGestora " & _
                      "  AND EMPENHO.dtAnoEmissao = SER.dtAnoEmissao " & _
                      "  AND EMPENHO.nrEmpenho = SER.nrEmpenho "

        lSQL = lSQL + " WHERE SER.dtAnoMovimento = " & glbExercicio
        lSQL = lSQL + "  AND MONTH(dtMovimento) <= " & Val(parMes)
        lSQL = lSQL + "  AND idAlienacaoAtivos = -1 "
        lSQL = lSQL + "  AND LEFT(EMPENHO.cdCategoriaRestos, 1) = 4 "
        ' The category is converted to DECIMAL(20) and then to text so that its second digit can
        ' be taken. Example: 4590 gives "4590", second character 5, which passes with the list
        ' 4,5,6.
        lSQL = lSQL + "  AND SUBSTRING(CONVERT(VARCHAR, CONVERT(DECIMAL(20), EMPENHO.cdCategoriaRestos)), 2, 1) IN (" & _
                      lCategoriasRestos & _
                      ") "

        If parConsiderarRPPS Then
            lSQL = lSQL + "  AND SER.cdUnidadeGestora IN ( "
        Else
            lSQL = lSQL + "  AND SER.cdUnidadeGestora NOT IN ( "
        End If

        lSQL = lSQL + "     SELECT UnidadeGestora.cdUnidadeGestora " & _
                    "     FROM UnidadeGestora " & _
                    "     WHERE idRPPS = 'S' " & _
                    "     ) "

        Dim snpEmpenho As VBLibrary.DAORecordset = Nothing

        Call modSUSQL.supConsultaSQL(lSQL, 0, glbDatabaseMvtoODBC, snpEmpenho)

        ' An aggregate without GROUP BY returns one row even with no matches, and COALESCE makes
        ' that row 0.
        If Not snpEmpenho.EOF Then
            funBuscaValorPagamentoRAP = snpEmpenho("vlPagamentoRAP").Value
        End If

        snpEmpenho.Close()


    End Function

    ''' <summary>
    ''' Same query as funBuscaValorTotalDespesasCapital except that it keeps only units with idRPPS
    ''' = 'S'.
    ''' </summary>
    Private Function funBuscaValorTotalRPPS(ByVal parMes As Int16) As SULibrary.clsContainer
        Dim SQL As String = "SELECT "
        Dim snpRelatorio As New SULibrary.clsContainer

        SQL += "COALESCE(SUM(CASE WHEN SALDODESPESA.dtMesMovimento <= " & parMes & " THEN SALDODESPESA.vlOrcado + SALDODESPESA.vlSuplementado + SALDODESPESA.vlCreditoEspecial + + SALDODESPESA.vlCreditoExtraord - SALDODESPESA.vlReducao ELSE 0 END), 0) as VlDotacaoAtualizada, "
        SQL += "COALESCE(SUM(CASE WHEN SALDODESPESA.dtMesMovimento <= " & parMes & " THEN SALDODESPESA.vlliquidado ELSE 0 END), 0) as VlLiquidado, "
        SQL += "COALESCE(SUM(CASE WHEN SALDODESPESA.dtMesMovimento <= " & parMes & " THEN SALDODESPESA.vlEmpenhado - SALDODESPESA.vlAnulado - SALDODESPESA.vlliquidado  ELSE 0 END), 0) as VlRestosPagarNaoProcessados, "
        SQL += "COALESCE(SUM(CASE WHEN SALDODESPESA.dtMesMovimento <= " & parMes & " THEN SALDODESPESA.vlEmpenhado - SALDODESPESA.vlAnulado ELSE 0 END), 0) AS vlEmpenhado, "
        SQL += "COALESCE(SUM(CASE WHEN SALDODESPESA.dtMesMovimento <= " & parMes & " THEN SALDODESPESA.vlPago ELSE 0 END), 0) AS vlPago "
        SQL += "FROM RelLRFGastosSaude "
        SQL += "INNER JOIN DESPESA ON Despesa.cdDespesa = RelLRFGastosSaude.cdReduzido "
        SQL += "INNER JOIN SALDODESPESA ON Despesa.cdUnidadeGestora = SALDODESPESA.cdUnidadeGestora AND Despesa.cdDespesa = SALDODESPESA.cdDespesa "
        SQL += "Where RelLRFGastosSaude.idTipo = 9 "
        SQL += "AND RelLRFGastosSaude.idNivel = 1 "
        SQL += "AND Despesa.cdCategoriaNivel1 = 4 "
        SQL += "AND Despesa.cdCategoriaNivel2 IN (4, 5, 6) "
        SQL += "AND DESPESA.cdUnidadeGestora IN (SELECT UnidadeGestora.cdUnidadeGestora FROM UnidadeGestora WHERE idRPPS = 'S') "

        snpRelatorio.LoadFromSQL(SQL, glbDatabaseMvtoODBC, 0, False)
        funBuscaValorTotalRPPS = snpRelatorio

    End Function


    ''' <summary>
    ''' Each read runs every query again for the current glfMes.
    ''' </summary>
    Public ReadOnly Property GetValorSaldoAtual() As Decimal
        Get
            Return funBuscaValorSaldoAtual(glfMes)
        End Get
    End Property
    'Essa funcao devera ser utilizada para o exercicio posterior.
    Private Function funBuscaValorSaldoAtual(ByVal parMes As Int16) As Decimal
        ' Takes the prior year from glbDtMovimento and reads the level 99 allocation sum for that
        ' year. The loop keeps the last row's value. If the recordset cannot be created, the prior
        ' balance stays 0 and the result is only the current asset-sale total.
        Dim ValorSaldoAtual As Decimal
        Dim TempRecordSet As VBLibrary.DAORecordset
        Dim ValorSaldoAnterior As Decimal
        Dim ValorTotalAlienacaoAtivos As Decimal

        If SULibrary.modSUSQL.supCreateRecordset( _
              "Select cdNivel, SUM(vlDotacaoAtualizada) AS VlAnterior " & _
              "From RelLRFAlienacaoAtivo Where dtAno = " & Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) - 1 & " AND cdNivel = 99 " & _
              "GROUP BY cdNivel", _
             0, glbDatabaseMvto, glbDatabaseMvtoODBC, _
              dbOpenSnapshot, glbPlataforma, _
              TempRecordSet) Then

            While Not TempRecordSet.EOF
                ValorSaldoAnterior = IIf(IsNull(TempRecordSet("VlAnterior").Value), 0, TempRecordSet("VlAnterior").Value)
                TempRecordSet.MoveNext()
            End While
            TempRecordSet.Close()
        End If

        ValorTotalAlienacaoAtivos = funBuscaValorTotalAlienacaoAtivos(parMes)
        ValorSaldoAtual = ValorSaldoAnterior + ValorTotalAlienacaoAtivos
        funBuscaValorSaldoAtual = ValorSaldoAtual
    End Function

End Module
