' Builds the data for a nominal-result fiscal report over a month range, for one management unit
' or for all of them (code 9999). GerarRelatorio copies its arguments into the glf fields, picks
' the thousands scaling and number mask, writes a query log entry and loads the layout settings
' from ConfigurationRelatorio. For exercises from 2017 on it hands off to ImprimeXLS_2017.
' Otherwise it opens the debt, cash and privatization recordsets through the funSQL builders,
' calls ImprimeXLS when any of them has rows, and then closes all four. The two read-only
' properties read computed values back from the glfRelatorio container by report line number.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Imports System.Drawing.Printing

Imports SULibrary
Imports VBLibrary


<System.Runtime.InteropServices.ProgId("CPRel.clsSICONFI_RREO_ANEXO05")>
<VB6Annotation(GlobalClass:=True)>
<VB6Object("CPRel.clsSICONFI_RREO_ANEXO05")>
Partial Public Class clsSICONFI_RREO_ANEXO05

    ''' <summary>
    ''' Used only by InitDatabase to set up the global database connection state.
    ''' </summary>
    Private objIAGlobals As New clsIAGlobals

    ''' <summary>
    ''' The three comment texts and the footer flag are reset on every GerarRelatorio call and then
    ''' replaced from the configuration row, if one exists.
    ''' </summary>
    Dim glfDsComentario1 As String = ""
    Dim glfDsComentario2 As String = ""
    Dim glfDsComentario3 As String = ""
    ''' <summary>
    ''' Holds "S" or "N"; it becomes "N" when the configured idRodape is anything other than 1.
    ''' </summary>
    Dim glfIdImprimeRodape As String = ""

    Dim glfDsUG As String = ""

    ''' <summary>
    ''' The value 9999 means no unit filter in the debt, cash and privatization queries.
    ''' </summary>
    Dim glfCdUG As Short
    ''' <summary>
    ''' When this is 1, glfMilhares becomes 1000 and the mask has no decimals; any other value gives
    ''' 1 and two decimals.
    ''' </summary>
    Dim glfChkMilharesValue As Short
    Dim glfMilhares As Short

    Dim glfMascaraXLS As Short

    Dim glfMascara As String = ""

    Dim glfNrSaltoLinhas As Short
    Dim glfDtMesInicial As Short
    Dim glfDtMesFinal As Short
    Dim glfQuadroXLS As Short
    Dim glfCdRelatorio As Short
    Dim glfUGRPPS As String = ""

    Dim glfBimestre As Short
    Dim glfFonteXLS As Short

    Dim glfDividaAnoAnterior As Decimal
    Dim glfDividaAteBimestreAnterior As Decimal
    Dim glfDividaAteNoBimestre As Decimal
    Dim glfDividaNoBimestre As Decimal

    Dim glfDeducaoAnoAnterior As Decimal
    Dim glfDeducaoAteBimestreAnterior As Decimal
    Dim glfDeducaoAteNoBimestre As Decimal

    Dim glfDispAnoAnterior As Decimal
    Dim glfDispAteBimestreAnterior As Decimal
    Dim glfDispAteNoBimestre As Decimal

    Dim glfAplicacoesAnoAnterior As Decimal
    Dim glfAplicacoesAteBimestreAnterior As Decimal
    Dim glfAplicacoesAteNoBimestre As Decimal

    Dim glfRestosAnoAnterior As Decimal
    Dim glfRestosAteBimestreAnterior As Decimal
    Dim glfRestosAteNoBimestre As Decimal

    Dim glfGeracaoRelatorio As Boolean
    Dim glfIndicadorRPPS As Boolean

    Dim glfLinhaXLS As Integer

    ''' <summary>
    ''' These four recordsets are opened and closed only in the pre-2017 branch of GerarRelatorio.
    ''' </summary>
    Private snfDividaConsolidada As DAORecordset
    Private snfDisponibilidade As DAORecordset
    Private snfReceitaPrivatizacoesNivel As DAORecordset
    Private snfReceitaPrivatizacoesDigitado As DAORecordset

    ''' <summary>
    ''' GerarRelatorio overwrites these with its optional arguments, so an omitted argument leaves
    ''' the field Nothing rather than the New instance.
    ''' </summary>
    Dim glfDividaFiscalLiquida As New clsContainer
    Dim glfResultadoNominal As New clsContainer
    Dim glfDiscriminacaoMetaFiscal As New clsContainer
    Dim glfDividaFiscalLiquidaPrevidenciaria As New clsContainer

    Dim glfRelatorio As New clsContainer

    ''' <summary>
    ''' Defines the report row layout: a line number plus three period amounts (prior year, prior
    ''' bimester, current bimester).
    ''' </summary>
    Private Sub subMontaContainer()
        glfRelatorio.AddField("nrLinha", enuContainerDataType.cIntegerValue)
        glfRelatorio.AddField("vlAnoAnterior", enuContainerDataType.cNumericValueDecimal)
        glfRelatorio.AddField("vlBimestreAnterior", enuContainerDataType.cNumericValueDecimal)
        glfRelatorio.AddField("vlBimestreAtual", enuContainerDataType.cNumericValueDecimal)
    End Sub


    Public Function InitDatabase(parINI As String)

        objIAGlobals.InitDatabaseGlobal(parINI, False, enumSistema.siscad, True)

    End Function

    Public ReadOnly Property ObterValorMetaResultadoNominal() As Decimal
        Get
            ObterValorMetaResultadoNominal = funRetornaValorCalculado(glfRelatorio, "vlAnoAnterior", 12)
        End Get
    End Property

    Default Public ReadOnly Property ObterValorResultadoNominal(ByVal parTipo As Short) As Object
        Get

            ObterValorResultadoNominal = funRetornaValorCalculado(glfRelatorio, If(parTipo = 1, "vlAnoAnterior", "vlBimestreAnterior"), 11)

        End Get
    End Property

    ''' <summary>
    ''' Entry point. Parameters are stored in fields first because the query builders and the
    ''' printing routines read the glf fields rather than their own arguments.
    ''' </summary>
    Public Sub GerarRelatorio(ByVal parCdRelatorio As Short, ByVal parCdUG As Short, ByVal parDsUG As String, ByVal pardtMesInicial As Short, ByVal pardtMesFinal As Short, ByVal parMeDsCaption As String, parUGRPPS As Object, ByVal parChkMilharesValue As Short, parIndicadorRPPS As Boolean, parGeracaoRelatorio As Boolean, Optional ByVal clsDividaFiscalLiquida As clsContainer = Nothing, Optional ByVal clsResultadoNominal As clsContainer = Nothing, Optional ByVal clsDiscriminacaoMetaFiscal As clsContainer = Nothing, Optional ByVal clsDividaFiscalLiquidaPrevidenciaria As clsContainer = Nothing)

        ' Any runtime error, including one from the printing routines, ends here and shows the
        ' translated error message with style 16.
        On Error GoTo vbErrorHandler

        Dim snfRel As DAORecordset

        glfCdRelatorio = parCdRelatorio

        glfCdUG = parCdUG
        glfDtMesInicial = pardtMesInicial
        glfDtMesFinal = pardtMesFinal

        glfChkMilharesValue = parChkMilharesValue

        glfUGRPPS = parUGRPPS
        glfDsUG = parDsUG
        glfIndicadorRPPS = parIndicadorRPPS
        glfGeracaoRelatorio = parGeracaoRelatorio

        glfDividaFiscalLiquida = clsDividaFiscalLiquida
        glfResultadoNominal = clsResultadoNominal
        glfDiscriminacaoMetaFiscal = clsDiscriminacaoMetaFiscal
        glfDividaFiscalLiquidaPrevidenciaria = clsDividaFiscalLiquidaPrevidenciaria

        ' Coloca zero no número de linhas de salto
        glfNrSaltoLinhas = 0

        glfDsComentario1 = ""
        glfDsComentario2 = ""
        glfDsComentario3 = ""
        glfIdImprimeRodape = "S"

        ' For example, a checkbox value of 1 gives the divisor 1000 and the integer mask
        ' "###,###,###,###,##0".
        If glfChkMilharesValue = 1 Then
            glfMilhares = 1000
            glfMascara = "###,###,###,###,##0"
        Else
            glfMilhares = 1
            glfMascara = "####,###,###,##0.00"
        End If

        glbFuncao = parMeDsCaption
        glbServico = "Relatório: mês " & glfDtMesInicial & " à " & glfDtMesFinal & "Resultado Nominal - LRF"


        ' registra log de consulta
        If Not funIncluiLogConsulta(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") Then Exit Sub

        ' buscar dados da configuracao do relatorio

        glbSQL = "SELECT * FROM ConfiguracaoRelatorio "
        glbSQL = glbSQL & "WHERE ConfiguracaoRelatorio.cdRelatorio = " & glfCdRelatorio

        ' If the configuration recordset cannot be created, the method returns without producing
        ' anything.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, cCompativelDAO, glbPlataforma, snfRel) Then Exit Sub

        ' With no configuration row, the defaults stay in place: zero skip lines, empty comments
        ' and footer "S".
        If Not snfRel.EOF Then

            glfNrSaltoLinhas = snfRel![nrLinhasSalto].Value

            ' constroi comentarios
            glfDsComentario1 = snfRel![dsComentario1].Value
            glfDsComentario2 = snfRel![dsComentario2].Value
            glfDsComentario3 = snfRel![dsComentario3].Value
            glfIdImprimeRodape = If(snfRel![idRodape].Value = 1, "S", "N")

        End If

        snfRel.Close()

        ' Post-2017 reports do not use the four recordsets built below.
        If glbExercicio >= 2017 Then
            ImprimeXLS_2017()
        Else

            snfDividaConsolidada = funSQLDividaConsolidadaPorPeriodo(glfDtMesInicial, glfDtMesFinal, glfCdUG, glfUGRPPS)
            snfDisponibilidade = funSQLDisponibilidadeDeCaixaBrutaPorPeriodo(glfDtMesInicial, glfDtMesFinal, glfCdUG, glfUGRPPS)
            snfReceitaPrivatizacoesNivel = funSQLReceitaDePrivatizacoesPorPeriodo(glfDtMesInicial, glfDtMesFinal, glfCdUG)
            snfReceitaPrivatizacoesDigitado = funSQLReceitaDePrivatizacoesDoExercicioAnteriro(glfCdUG)
            ' The "no records" message appears only when all four sources are empty. A single
            ' non-empty source is enough to print.
            If snfDividaConsolidada.EOF And snfDisponibilidade.EOF And _
                snfReceitaPrivatizacoesNivel.EOF And snfReceitaPrivatizacoesDigitado.EOF Then
                supSMsgBox("M1950 - Não existem registros a serem impressos!", 48)
            Else
                ImprimeXLS()
            End If


            ' All four recordsets are closed whether or not ImprimeXLS ran.
            snfDividaConsolidada.Close()
            snfDisponibilidade.Close()
            snfReceitaPrivatizacoesNivel.Close()
            snfReceitaPrivatizacoesDigitado.Close()
        End If

        Exit Sub

vbErrorHandler:

        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Sub

    ''' <summary>
    ''' Returns liability-side balances (credit minus debit) grouped by idTipo and idNivel.
    ''' SaldoAnoAnterior takes month 0 only. The other two columns are cumulative and include month
    ''' 0. For months 3 to 4, BimestreAnterior sums months 0 to 2 and NoBimestre sums months 0 to 4.
    ''' On failure the error is shown and Nothing is returned.
    ''' </summary>
    Private Function funSQLDividaConsolidadaPorPeriodo(ByVal parMesInicial As Short, ByVal parMesFinal As Short, ByVal parUnidadeGestora As Short, ByVal parUnidadeGestoraRPPS As String) As DAORecordset

        On Error GoTo vbErrorHandler

        Dim snfRecordset As DAORecordset
        Dim strSQL As String

        strSQL = ""
        strSQL += "SELECT idTipo, idNivel, SUM(iif(dtMesMovimento = 0,vlcredito - vldebito,0)) as SaldoAnoAnterior, "

        'SQL - não somar mês do bimestre anterior caso seja JAN ou FEV
        If Val(parMesInicial) = 1 Then
            strSQL += " 0 as BimestreAnterior, "
        Else
            strSQL += " SUM(IIF(dtMesMovimento < " & Val(parMesInicial) & ", vlcredito - vldebito,0)) as BimestreAnterior, "
        End If

        ' Verifica se o mês final do bimestre é Dezembro (12)
        ' Se for dezembro o le-se até 14
        If glbUsaAudesp And Val(parMesFinal) = 12 Then
            strSQL += " SUM(IIF(dtMesMovimento <= 14, vlcredito - vldebito,0)) as NoBimestre "
        Else
            strSQL += " SUM(IIF(dtMesMovimento <= " & Val(parMesFinal) & ", vlcredito - vldebito,0)) as NoBimestre "
        End If

        strSQL += " FROM SaldoContaContabil SaldoContaContabil, RelLRFDividaConsol "
        strSQL += " WHERE SaldoContaContabil.cdContaContabil = RelLRFDividaConsol.cdContaContabil "

        ' Verifica se o mês final do bimestre é Dezembro (12)
        ' Se for dezembro o le-se até 14
        If glbUsaAudesp And Val(parMesFinal) = 12 Then
            strSQL += " AND dtMesMovimento <= 14"
        Else
            strSQL += " AND dtMesMovimento <= " & Val(parMesFinal)
        End If

        ' SQL - Traz tipo passivo e ativo
        strSQL += " AND (idTipo = 1 OR idTipo = 2) "
        strSQL += " AND relLRFDividaConsol.cdContaContabil > 0 "
        strSQL += "  AND idPoder <> 9 "

        ' A specific unit adds an equality filter; 9999 aggregates every unit.
        If Not parUnidadeGestora = 9999 Then
            strSQL += " AND SaldoContaContabil.cdUnidadeGestora = " & parUnidadeGestora
        End If

        ' The unit codes in parUnidadeGestoraRPPS are always excluded here, after
        ' funListaCodigosUG normalizes the list.
        strSQL += " AND SaldoContaContabil.cdUnidadeGestora NOT IN (" & funListaCodigosUG(parUnidadeGestoraRPPS) & ") "

        strSQL += " GROUP BY idTipo, idNivel ORDER BY idTipo, idNivel"

        If Not supCreateRecordset(strSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, cCompativelDAO, glbPlataforma, snfRecordset) Then Exit Function

        Return snfRecordset

vbErrorHandler:

        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Function

    ''' <summary>
    ''' Returns SQL text rather than a recordset, and wraps each sum in COALESCE so an empty match
    ''' yields 0 instead of NULL. December is always widened to 14 here, whatever glbUsaAudesp
    ''' holds.
    ''' </summary>
    Private Function funSQLPassivoReconhecido(ByVal parMesInicial As Short, ByVal parMesFinal As Short, ByVal parUnidadeGestora As Short, ByVal parUnidadeGestoraRPPS As String) As String


        Dim strSQL As String
        strSQL = ""


        ' The parameter is ByVal, so this change affects only the SQL built below.
        If parMesFinal = 12 Then parMesFinal = 14

        strSQL = "SELECT    COALESCE(SUM(IIF(dtMesMovimento = 0,vlcredito - vldebito,0)),0) as SaldoAnoAnterior, "

        ' January is not special-cased. With parMesInicial = 1 the condition "< 1" sums month 0
        ' only, which equals SaldoAnoAnterior.
        strSQL = strSQL & " COALESCE(SUM(IIF(dtMesMovimento <  " & Val(parMesInicial) & ", vlcredito - vldebito,0)),0) as BimestreAnterior, "


        strSQL = strSQL & " COALESCE(SUM(IIF(dtMesMovimento <= " & Val(parMesFinal) & "  , vlcredito - vldebito,0)),0)" & _
                  " as NoBimestre "
        strSQL += "  FROM SaldoContaContabil SaldoContaContabil, DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO Conta"

        strSQL += " WHERE SaldoContaContabil.cdContaContabil = Conta.cdContaContabil "

        strSQL = strSQL & "   AND SaldoContaContabil.dtMesMovimento <= " & Val(parMesFinal)

        strSQL = strSQL & "   AND SaldoContaContabil.cdUnidadeGestora NOT IN (" & funListaCodigosUG(parUnidadeGestoraRPPS) & ") "

        ' Accounts are matched by nivel-code prefix, so every sub-account under the three listed
        ' branches is included.
        strSQL += "   AND (Conta.cdNivelContabil LIKE '8.9.3.1.3.%' "
        strSQL += "     OR Conta.cdNivelContabil LIKE '8.9.3.2.3.%' "
        strSQL += "     OR Conta.cdNivelContabil LIKE '8.5.3.7.%')"


        If Not parUnidadeGestora = 9999 Then
            strSQL = strSQL & " AND SaldoContaContabil.cdUnidadeGestora = " & parUnidadeGestora
        End If


        funSQLPassivoReconhecido = strSQL


    End Function

    ''' <summary>
    ''' Returns asset-side cash balances (debit minus credit) as a single row with the same three
    ''' cumulative columns as the debt query. Only accounts that belong to the four listed
    ''' subject-group codes are included.
    ''' </summary>
    Private Function funSQLDisponibilidadeDeCaixaBrutaPorPeriodo(ByVal parMesInicial As Short, ByVal parMesFinal As Short, ByVal parUnidadeGestora As Short, ByVal parUnidadeGestoraRPPS As String) As DAORecordset

        On Error GoTo vbErrorHandler

        Dim snfRecordset As DAORecordset
        Dim strSQL As String

        strSQL = ""
        strSQL += "SELECT SUM(iif(dtMesMovimento = 0, vldebito-vlcredito,0)) as SaldoAnoAnterior, "

        If Val(parMesInicial) = 1 Then
            strSQL += " 0 as BimestreAnterior, "
        Else
            ' For example, a start month of 5 sums months 0 to 4.
            strSQL += " SUM(IIF(dtMesMovimento < " & Val(parMesInicial) & ", vldebito-vlcredito,0)) as BimestreAnterior, "
        End If

        ' Verifica se o mês final do bimestre é Dezembro (12)
        ' Se for dezembro o le-se até 14
        If glbUsaAudesp And Val(parMesFinal) = 12 Then
            strSQL += " SUM(IIF(dtMesMovimento <= 14, vldebito-vlcredito,0)) as NoBimestre "
        Else
            strSQL += " SUM(IIF(dtMesMovimento <= " & Val(parMesFinal) & ", vldebito-vlcredito,0)) as NoBimestre "
        End If

        strSQL += " FROM SaldoContaContabil SaldoContaContabil "
        strSQL += " INNER JOIN DATAVIEW_GRUPO_ASSUNTO GA ON "
        strSQL += "  GA.cdContaContabil = SaldoContaContabil.cdContaContabil "

        strSQL += " WHERE GA.cdGrupoAssunto IN (" & 13 & "," & 2 & "," & 1 & "," & 17 & ") "

        ' Verifica se o mês final do bimestre é Dezembro (12)
        ' Se for dezembro o le-se até 14
        If glbUsaAudesp And Val(parMesFinal) = 12 Then
            strSQL += " AND dtMesMovimento <= 14"
        Else
            strSQL += " AND dtMesMovimento <= " & Val(parMesFinal)
        End If

        If Not parUnidadeGestora = 9999 Then
            strSQL += " AND SaldoContaContabil.cdUnidadeGestora = " & parUnidadeGestora
        End If

        ' The unit-list exclusion applies only to the 9999 and 9998 selections, and is skipped
        ' when InInt(0, list) is true. Because 9998 is not 9999, it also receives the equality
        ' filter above.
        If parUnidadeGestora = 9999 Or parUnidadeGestora = 9998 Then
            If Not InInt(0, parUnidadeGestoraRPPS) Then
                strSQL += " AND SaldoContaContabil.cdUnidadeGestora NOT IN (" & funListaCodigosUG(parUnidadeGestoraRPPS) & ") "
            End If
        End If

        If Not supCreateRecordset(strSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, cCompativelDAO, glbPlataforma, snfRecordset) Then Exit Function

        Return snfRecordset

vbErrorHandler:

        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Function

    ''' <summary>
    ''' Sums vlMes of idNivel 5 rows. Unlike the balance queries, NoBimestre covers only the
    ''' selected months and not a running total. For months 5 to 6, NoBimestre sums months 5 to 6
    ''' and BimestreAnterior sums months 1 to 4, so month 0 is excluded from both.
    ''' </summary>
    Private Function funSQLReceitaDePrivatizacoesPorPeriodo(ByVal parMesInicial As Short, ByVal parMesFinal As Short, ByVal parUnidadeGestora As Short) As DAORecordset

        On Error GoTo vbErrorHandler

        Dim snfRecordset As DAORecordset
        Dim strSQL As String

        strSQL = ""
        strSQL += "SELECT COALESCE(SUM(IIF(dtMesMovimento BETWEEN " & Val(parMesInicial) & " AND " & Val(parMesFinal) & ", vlMes,0)),0) as NoBimestre, "


        '' SQL - não somar mês do bimestre anterior caso seja JAN ou FEV
        If Val(parMesInicial) = 1 Then
            strSQL += "0 as BimestreAnterior "
        Else
            strSQL += "COALESCE(SUM(IIF(dtMesMovimento BETWEEN 1 AND " & Val(parMesInicial) - 1 & ", vlMes,0)),0) as BimestreAnterior "
        End If


        strSQL += "FROM RelLRFResultadoNominal "

        ' Excluir quando o relatório vem com Unidade Gestora
        ' Exibe o valor para o Municipio apenas quando o valor foi repassado
        ' para o Fundo Municipal de Previdencia

        If glbTipoInstituicao = 1 And parUnidadeGestora <> 9999 Then strSQL += ", QueryEntidadeLRF "

        ' No month 13 or 14 widening is done here, so December stops at month 12.
        strSQL += "WHERE dtMesMovimento <= " & Val(parMesFinal) & " "

        strSQL += "AND idNivel = 5 "

        ' Exibe o valor para o Municipio apenas quando o valor foi repassado
        ' para o Fundo Municipal de Previdencia

        If glbTipoInstituicao = 1 And parUnidadeGestora <> 9999 Then
            strSQL += " AND RelLRFResultadoNominal.cdEntidade = QueryEntidadeLRF.cdEntidade "
            strSQL += " AND QueryEntidadeLRF.cdUnidadeGestora = " & parUnidadeGestora
        End If

        If Not supCreateRecordset(strSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, cCompativelDAO, glbPlataforma, snfRecordset) Then Exit Function

        Return snfRecordset

vbErrorHandler:

        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Function

    ''' <summary>
    ''' Splits the list on commas, trims each item, skips blanks and re-renders each code as an
    ''' invariant-culture Long. For example, " 12, 7,,003" becomes "12,7,3", and an empty list
    ''' returns an empty string. A non-numeric item makes Long.Parse throw, which reaches the
    ''' caller's error handler where the caller has one.
    ''' </summary>
    Private Function funListaCodigosUG(ByVal parLista As String) As String
        Dim lstCodigos As New System.Collections.Generic.List(Of String)
        For Each strItem As String In Split(parLista, ",")
            If strItem.Trim() <> "" Then
                lstCodigos.Add(Long.Parse(strItem.Trim(), Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture))
            End If
        Next
        Return String.Join(",", lstCodigos)
    End Function

    ''' <summary>
    ''' Returns one row whose SaldoAnoAnterior is the month 0 vlMes total for idNivel 5. COALESCE
    ''' makes it 0 when nothing matches, so this recordset is not at EOF even when no rows match.
    ''' </summary>
    Private Function funSQLReceitaDePrivatizacoesDoExercicioAnteriro(ByVal parUnidadeGestora As Short) As DAORecordset


        On Error GoTo vbErrorHandler


        Dim snfRecordset As DAORecordset
        Dim strSQL As String

        strSQL = ""
        strSQL += "SELECT COALESCE(SUM(vlMes),0) as SaldoAnoAnterior "
        strSQL += "FROM RelLRFResultadoNominal "

        ' Exibe o valor para o Municipio apenas quando o valor foi repassado
        ' para o Fundo Municipal de Previdencia

        If glbTipoInstituicao = 1 And parUnidadeGestora <> 9999 Then strSQL += ", QueryEntidadeLRF "

        strSQL += "WHERE dtMesMovimento = 0 AND idNivel = 5 "
        ' Exibe o valor para o Municipio apenas quando o valor foi repassado
        ' para o Fundo Municipal de Previdencia

        If glbTipoInstituicao = 1 And parUnidadeGestora <> 9999 Then
            ' This uses the same entity-to-unit restriction as the period query, so the prior-year
            ' and period figures cover the same entities.
            strSQL += " AND RelLRFResultadoNominal.cdEntidade = QueryEntidadeLRF.cdEntidade "
            strSQL += " AND QueryEntidadeLRF.cdUnidadeGestora = " & parUnidadeGestora
        End If

        If Not supCreateRecordset(strSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, cCompativelDAO, glbPlataforma, snfRecordset) Then Exit Function

        Return snfRecordset

vbErrorHandler:

        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Function

End Class
