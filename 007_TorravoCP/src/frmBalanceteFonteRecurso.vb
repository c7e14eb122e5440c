' Builds and prints a monthly balance report of revenue, expenditure and bank balances grouped by
' funding source, optionally split by application code, for the current fiscal year. The user
' picks a month and a management unit and can list sources and codes in a grid backed by
' locTypFonteRecurso. sbbButtonBar_Imprime turns those choices into SQL IN lists and builds three
' queries: revenue, expense and bank accounts. The expense query is built either directly or,
' through MontaSQLPorCodigoAplicacao, over a per-user temporary table, and funMontaSqlRelatorio
' joins all three into one statement. The result is loaded into a container that
' subImprimeRelatorio hands to a report template. The filter fields and the shared glbSQL string
' carry state from one step to the next, and Form_Load prepares the masks and account lists that
' these steps read.
Imports VBLibrary
Imports VBLibrary.VB6DataConstants
Imports SULibrary
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao

Partial Public Class frmBalanceteFonteRecurso
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Recordset that MontaSQLPorCodigoAplicacao opens on its final grouped query; the report
    ''' itself reruns that query from the glbSQL text rather than reading this recordset.
    ''' </summary>
    Private snpSaldoDespesa As DAORecordset
    ''' <summary>
    ''' Management-unit group loaded in sbbButtonBar_Limpa and re-checked in mskcdUG_Leave; unless
    ''' it is consolidated, every query restricts its rows to the units in its inGrupoUnidadeGestora
    ''' list.
    ''' </summary>
    Private clsGrupoUnidadeGestora As New objGrupoUnidadeGestora

#Region "Declaração de Variáveis"

    ''' <summary>
    ''' Report variants passed to the template as idTipoRelatorio; funRetornaTipoRelatorio picks one
    ''' from the glbUsaAudesp flag, the analytic/synthetic option and the application-code check
    ''' box.
    ''' </summary>
    Private Enum enuTipoRelatorio
        '01- Balancete por Fonte - Sintético(AUDESP) - SAC
        enuAUDESP_SinteticoPorFonte = 1
        '02- Balancete por Fonte - Analítico(AUDESP) - SAC
        enuAUDESP_AnaliticoPorFonte = 2
        '03- Balancete por Fonte e Por CodigoAplicacao - Sintético(AUDESP) - SAC
        enuAUDESP_SinteticoPorFonte_CodigoAplicacao = 3
        '04- Balancete por Fonte e Por CodigoAplicacao - Analítico(AUDESP) - SAC
        enuAUDESP_AnaliticoPorFonte_CodigoAplicacao = 4
        '05- Balancete por Fonte Sintético - SAC
        enuSinteticoPorFonte = 5
        '06- Balancete por Fonte  Analítico - SAC
        enuAnaliticoPorFonte = 6
        '07- Balancete por Fonte e Por CodigoAplicacao - Sintético - SAC
        enuSinteticoPorFonte_CodigoAplicacao = 7
        '08- Balancete por Fonte e Por CodigoAplicacao - Analítico - SAC
        enuAnaliticoPorFonte_CodigoAplicacao = 8
    End Enum

    ''' <summary>
    ''' Backing store for the virtual grid trgFonteRecurso: element N holds grid row N, element 0 is
    ''' never shown or read, and UBound always equals the grid's row count.
    ''' </summary>
    Private locTypFonteRecurso() As typFonteRecurso
    ''' <summary>
    ''' Either empty or a parenthesised, comma-separated list such as "(1,2)", ready to follow an
    ''' SQL IN keyword; built by subSelecionaFonte.
    ''' </summary>
    Private locInFonteRecurso As String = ""
    ''' <summary>
    ''' Same format as locInFonteRecurso, but holding the ids that fugRetornaidCdAplicacao returns
    ''' for the codes typed in column 2 rather than the codes themselves.
    ''' </summary>
    Private locInAplicacao As String = ""
    ''' <summary>
    ''' Number of sources typed in the grid, or locTodasFonteRecurso when there is no source filter;
    ''' every query adds its source IN clause only when this differs from locTodasFonteRecurso.
    ''' </summary>
    Private locQtdeFonte As Integer
    ''' <summary>
    ''' Loop counter kept as a field and shared by ExcluiLinha and subSelecionaFonte.
    ''' </summary>
    Private locContador As Int16
    ''' <summary>
    ''' Number of grid rows with an application code; compared with locQtdeFonte before printing to
    ''' reject sources entered without a code.
    ''' </summary>
    Private locQtdeAplicacao As Int16
    ''' <summary>
    ''' Holds 0 or -1 (VB True) depending on whether source code 0 exists. Because Not 0 is -1 and
    ''' Not -1 is 0, "If Not locFonteZero" is true only when that code is missing. It is set only on
    ''' runs without a source filter.
    ''' </summary>
    Private locFonteZero As Int16
    ''' <summary>
    ''' Source code handed to funBuscaFonteRecurso when testing whether code 0 exists.
    ''' </summary>
    Private loccdFonteRecurso As Integer
    Private locLinha As String = ""
    Private locExercicio As String = ""
    Private locImprimirFonte As Int16
    ''' <summary>
    ''' Sentinel meaning "all sources": a number made of as many nines as the unmasked source mask
    ''' has characters, so a four-character mask gives 9999.
    ''' </summary>
    Private locTodasFonteRecurso As Integer
    ''' <summary>
    ''' Level passed to supTiraMascara whenever a typed or looked-up application code is unmasked.
    ''' </summary>
    Private locNivelRetorno As Int16
    ''' <summary>
    ''' Largest application code the mask allows, built in Form_Load; forced to 999999 when the grid
    ''' holds fund-source details instead of codes.
    ''' </summary>
    Private locTodosCodigoAplicacao As Integer
    ''' <summary>
    ''' Int16 flag holding False (0) or True (-1) from the application-code check box; fixed at
    ''' print time and read by every query builder and by funRetornaTipoRelatorio.
    ''' </summary>
    Private PorCodigoAplicacao As Int16

    '- Para Impressao dos Relatorios
    Private locNmImpressoraPadrao As String = ""

    '- Configuracao do Relatorio
    Private snpConfiguracaoRelatorio As DAORecordset
    ''' <summary>
    ''' Report code used to read ConfiguracaoRelatorio and to create the report; defaulted in
    ''' sbbButtonBar_Limpa.
    ''' </summary>
    Private loccdRelatorio As Int16
    ''' <summary>
    ''' Title handed to the configuration dialog through glbdsTitulo1 in cmdConfigura_Click.
    ''' </summary>
    Private locdsTitulo1 As String = ""
    Private locdsTitulo2 As String = ""
    ''' <summary>
    ''' Line-skip, comment, footer and margin settings below start with the defaults from
    ''' sbbButtonBar_Limpa and are overwritten from ConfiguracaoRelatorio each time the report is
    ''' printed, when a row exists for loccdRelatorio.
    ''' </summary>
    Private locnrSaltoLinhas As Int16
    Private locdsComentario1 As String = ""
    Private locdsComentario2 As String = ""
    ''' <summary>
    ''' "S" or "N", converted from the table's numeric idRodape where 1 means "S".
    ''' </summary>
    Private locidImprimeRodape As String = ""
    Private locnrMargemSuperior As Int16
    Private locnrMargemEsquerda As Int16

    '- Contas para filtro
    Private glfContasMovimento As String = ""
    ''' <summary>
    ''' Comma-separated account codes for the two plan groups, filled in Form_Load; each is set to
    ''' "-1" when empty, so the IN list in funMontaSqlContaBanco always has two items and stays
    ''' valid SQL.
    ''' </summary>
    Private glfContasAplicacaoFinanceira As String = ""
    ''' <summary>
    ''' Display mask for application codes or fund-source details, with every 0 turned into # in
    ''' Form_Load; empty when the year's parameters use neither.
    ''' </summary>
    Private glfmascaracdAplicacao As String = ""
    ''' <summary>
    ''' Year parameters loaded in Form_Load; they decide which application mask applies.
    ''' </summary>
    Private glfParametrosMovimento As clsParametrosPL

#End Region

#Region "Criacao da Tabela Temporária para Classificação e Totalização por fonte"

    ''' <summary>
    ''' Builds the expense side of the report through the per-user table TempBalFonteRecurso&lt;user
    ''' code&gt; and returns nothing. The caller instead uses whatever query is left in glbSQL when
    ''' this routine ends: the grouped select over that table, or the SaldoDespesa fallback. Every
    ''' early exit also leaves glbSQL holding its last statement. Phases run in order: create the
    ''' table from commitment movements, fill in dotation values, add budgeted expenses with no net
    ''' commitment, then select the grouped rows.
    ''' </summary>
    Private Sub MontaSQLPorCodigoAplicacao()

        ' Holds the dotation sums for one expense at a time inside the update loop.
        Dim snpFechamento As DAORecordset = Nothing
        ' Distinct (cdDespesa, cdAplicacao) pairs already in the temporary table, walked in
        ' expense order.
        Dim snpDiferencaRecDespesa As DAORecordset = Nothing

        'Excluindo a Tabela Temporária ##TempBalFonteRecurso
        glbSQL = "DROP TABLE TempBalFonteRecurso" & CStr(glbCdUsuario)
        'Verifica se a tabela ja Existe
        If Not supCreateRecordset(glbSQL,
                            128, glbDatabaseMvto, glbDatabaseMvtoODBC,
                            SUConstantes.vbOpenTypeForwardOnly, glbPlataforma) Then 'Nao Existe a Tabela Temporaria
        End If


        'Criando a Tabela Temporária para Classificação e Totalização por fonte
        glbSQL = " SELECT Movimento.cdDespesa As cdDespesa,"
        ' Rows are grouped by expense, source and application code taken from the commitment
        ' (Empenho), so one expense paid from two codes yields two rows.
        glbSQL = glbSQL & " Empenho.cdFonteRecurso As cdFonteRecurso, Empenho.cdAplicacao As cdAplicacao,"
        ' Dotation columns start at zero here because the movement view has no dotation; the
        ' update loop below fills them from SaldoDespesa.
        glbSQL = glbSQL & " ccur(0) AS vlDesDotacaoInicial,"
        glbSQL = glbSQL & " ccur(0) AS vlDesDotacaoAtualizada,"
        glbSQL = glbSQL & " ccur(0) AS vlDesLiberado,"
        ' The month column counts only movements whose month equals the chosen one, while the year
        ' column below counts everything up to that month, since the WHERE clause already drops
        ' later months. For month 3, a commitment in March is added to both, one in January only
        ' to the year. Each column is listed types minus reversal types, and when glbUsaVencimento
        ' is set for years after 2006 the extra type and history pairs shown are included.
        If glbUsaVencimento And Val(glbExercicio) > 2006 Then
            'Para o exercicio de 2007 em diante 
            glbSQL = glbSQL & " SUM(IIF(MONTH(dtMovimento) = " & CStr(Val(Me.mskMes.Text)) & " AND (cdTipoMovimento = 430 OR cdTipoMovimento = 431 Or cdTipoMovimento = 432 Or cdTipoMovimento = 434 OR (cdTipoMovimento = 445 and cdHistoricoSistema = 513)), vlMovimento,0) "
            glbSQL = glbSQL & " - IIF(MONTH(dtMovimento) = " & CStr(Val(Me.mskMes.Text)) & " AND (cdTipoMovimento = 433 OR (cdTipoMovimento = 446 and cdHistoricoSistema = 512)), vlMovimento,0)) as vlDesEmpenhadoMes, "
        Else
            'Para o exercicio 2006 para traz
            glbSQL = glbSQL & " SUM(IIF(MONTH(dtMovimento) = " & CStr(Val(Me.mskMes.Text)) & " AND (cdTipoMovimento = 430 OR cdTipoMovimento = 431 Or cdTipoMovimento = 432 Or cdTipoMovimento = 434), vlMovimento,0)"
            glbSQL = glbSQL & " - IIF(MONTH(dtMovimento) = " & CStr(Val(Me.mskMes.Text)) & " AND cdTipoMovimento = 433, vlMovimento,0)) AS vlDesEmpenhadoMes, "
        End If
        ' Year-to-date net commitment: the same type codes as the month column without the month
        ' test.
        If glbUsaVencimento And Val(glbExercicio) > 2006 Then
            'Para o exercicio de 2007 em diante 
            glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 430 OR cdTipoMovimento = 431 Or cdTipoMovimento = 432 Or cdTipoMovimento = 434 OR (cdTipoMovimento = 445 and cdHistoricoSistema = 513), vlMovimento,0)"
            glbSQL = glbSQL & " - IIF(cdTipoMovimento = 433 OR (cdTipoMovimento = 446 and cdHistoricoSistema = 512), vlMovimento,0)) AS vlDesEmpenhadoAno, "
        Else
            'Para o exercicio 2006 para traz
            glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 430 OR cdTipoMovimento = 431 Or cdTipoMovimento = 432 Or cdTipoMovimento = 434, vlMovimento,0) "
            glbSQL = glbSQL & " - IIF(cdTipoMovimento = 433, vlMovimento,0)) AS vlDesEmpenhadoAno, "
        End If
        ' Amount in liquidation is taken directly from the view's column, without a type filter.
        glbSQL = glbSQL & " SUM(vlEmLiquidacaoMenosEstornoNaoLiquidado) AS vlDesEmLiquidacao,"
        ' Net liquidated amount: listed liquidation types minus their reversal types, with the
        ' extra type and history pairs again only under glbUsaVencimento after 2006.
        If glbUsaVencimento And Val(glbExercicio) > 2006 Then
            'Para o exercicio de 2007 em diante 
            glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 440 or cdTipoMovimento = 442 OR cdTipoMovimento = 443 OR (cdTipoMovimento = 445 and cdHistoricoSistema = 513), vlMovimento,0)"
            glbSQL = glbSQL & " - IIF(cdTipoMovimento = 441 OR cdTipoMovimento = 444 OR (cdTipoMovimento = 446 and cdHistoricoSistema = 512), vlMovimento,0)) AS vlDesLiquidado, "
        Else
            'Para o exercicio 2006 para traz
            glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 440 or cdTipoMovimento = 443 OR cdTipoMovimento = 442, vlMovimento,0)"
            glbSQL = glbSQL & " - IIF(cdTipoMovimento = 441 OR cdTipoMovimento = 444, vlMovimento,0)) AS vlDesLiquidado,"
        End If
        ' Net paid amount: the two payment types minus their two reversal types, the same in every
        ' year.
        glbSQL = glbSQL & " SUM(IIF(cdTipoMovimento = 445 or cdTipoMovimento = 472, Movimento.vlMovimento, 0)"
        glbSQL = glbSQL & " - IIF(cdTipoMovimento = 446 or cdTipoMovimento = 473, Movimento.vlMovimento, 0)) AS vlDesPago"
        ' SELECT ... INTO creates the table from this result, which is why the DROP above has to
        ' run first; a failed DROP is ignored because the table may not exist yet.
        glbSQL = glbSQL & " INTO TempBalFonteRecurso" & CStr(glbCdUsuario)
        glbSQL = glbSQL & " FROM DATAVIEW_MOVIMENTO_SEM_CONTABILIZACAO Movimento, Empenho"
        ' Limits movements to the chosen month or earlier within the exercise year, so the year
        ' columns are cumulative up to that month.
        glbSQL = glbSQL & " WHERE MONTH(dtMovimento) <= " & CStr(Val(Me.mskMes.Text))
        glbSQL = glbSQL & " AND Movimento.dtAnoEmissao = " & CStr(Val(glbExercicio))
        glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = Empenho.cdUnidadeGestora"
        glbSQL = glbSQL & " AND Movimento.dtAnoEmissao = Empenho.dtAnoEmissao"
        ' Only movements whose idEmpenho is 1 and whose commitment number is not all zeros are
        ' joined to a commitment.
        glbSQL = glbSQL & " AND Movimento.idEmpenho = 1"
        glbSQL = glbSQL & " AND Movimento.nrEmpenho = Empenho.nrEmpenho"
        glbSQL = glbSQL & " AND Movimento.nrEmpenho <> '000000'"
        If clsGrupoUnidadeGestora.Consolidado = False Then
            glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If
        ' The source filter applies only when a source list was typed. When code 0 is missing (Not
        ' locFonteZero is true), rows with source 0 are also kept alongside the list; otherwise
        ' only the listed sources pass.
        If locQtdeFonte <> locTodasFonteRecurso And Not String.IsNullOrWhiteSpace(locInFonteRecurso) Then

            If Not locFonteZero Then
                glbSQL = glbSQL & " AND (Empenho.cdFonteRecurso IN " & locInFonteRecurso
                glbSQL = glbSQL & " OR Empenho.cdFonteRecurso = 0)"
            Else
                glbSQL = glbSQL & " AND Empenho.cdFonteRecurso IN " & locInFonteRecurso
            End If

        End If
        ' The application filter uses the ids built by subSelecionaFonte, independently of the
        ' source filter.
        If locInAplicacao <> "" Then glbSQL = glbSQL & " AND Empenho.cdAplicacao IN " & locInAplicacao
        glbSQL = glbSQL & " GROUP BY Movimento.cdDespesa, Empenho.cdFonteRecurso, Empenho.cdAplicacao"

        ' Only on platform 2 a HAVING clause drops groups whose four computed columns (month
        ' committed, year committed, liquidated, paid) are all zero; elsewhere such groups stay in
        ' the table.
        If glbPlataforma = 2 Then
            glbSQL = glbSQL & " HAVING"
            If glbUsaVencimento And Val(glbExercicio) > 2006 Then
                'Para o exercicio de 2007 em diante 
                glbSQL = glbSQL & " SUM(IIF(MONTH(dtMovimento) = " & CStr(Val(Me.mskMes.Text)) & " AND (cdTipoMovimento = 430 OR cdTipoMovimento = 431 Or cdTipoMovimento = 432 Or cdTipoMovimento = 434 OR (cdTipoMovimento = 445 and cdHistoricoSistema = 513)), vlMovimento,0) "
                glbSQL = glbSQL & " - IIF(MONTH(dtMovimento) = " & CStr(Val(Me.mskMes.Text)) & " AND (cdTipoMovimento = 433 OR (cdTipoMovimento = 446 and cdHistoricoSistema = 512)), vlMovimento,0)) <> 0"
            Else
                'Para o exercicio 2006 para traz
                glbSQL = glbSQL & " SUM(IIF(MONTH(dtMovimento) = " & CStr(Val(Me.mskMes.Text)) & " AND (cdTipoMovimento = 430 OR cdTipoMovimento = 431 Or cdTipoMovimento = 432 Or cdTipoMovimento = 434), vlMovimento,0)"
                glbSQL = glbSQL & " - IIF(MONTH(dtMovimento) = " & CStr(Val(Me.mskMes.Text)) & " AND cdTipoMovimento = 433, vlMovimento,0)) <> 0"
            End If
            If glbUsaVencimento And Val(glbExercicio) > 2006 Then
                'Para o exercicio de 2007 em diante 
                glbSQL = glbSQL & " OR SUM(IIF(cdTipoMovimento = 430 OR cdTipoMovimento = 431 Or cdTipoMovimento = 432 Or cdTipoMovimento = 434 OR (cdTipoMovimento = 445 and cdHistoricoSistema = 513), vlMovimento,0)"
                glbSQL = glbSQL & " - IIF(cdTipoMovimento = 433 OR (cdTipoMovimento = 446 and cdHistoricoSistema = 512), vlMovimento,0)) <> 0"
            Else
                'Para o exercicio 2006 para traz
                glbSQL = glbSQL & " OR SUM(IIF(cdTipoMovimento = 430 OR cdTipoMovimento = 431 Or cdTipoMovimento = 432 Or cdTipoMovimento = 434, vlMovimento,0) "
                glbSQL = glbSQL & " - IIF(cdTipoMovimento = 433, vlMovimento,0)) <> 0"
            End If
            If glbUsaVencimento And Val(glbExercicio) > 2006 Then
                'Para o exercicio de 2007 em diante 
                glbSQL = glbSQL & " OR SUM(IIF(cdTipoMovimento = 440 or cdTipoMovimento = 442 OR cdTipoMovimento = 443 OR (cdTipoMovimento = 445 and cdHistoricoSistema = 513), vlMovimento,0)"
                glbSQL = glbSQL & " - IIF(cdTipoMovimento = 441 OR cdTipoMovimento = 444 OR (cdTipoMovimento = 446 and cdHistoricoSistema = 512), vlMovimento,0)) <> 0"
            Else
                'Para o exercicio 2006 para traz
                glbSQL = glbSQL & " OR SUM(IIF(cdTipoMovimento = 440 or cdTipoMovimento = 443 OR cdTipoMovimento = 442, vlMovimento,0)"
                glbSQL = glbSQL & " - IIF(cdTipoMovimento = 441 OR cdTipoMovimento = 444, vlMovimento,0)) <> 0"
            End If
            glbSQL = glbSQL & " OR SUM(IIF(cdTipoMovimento = 445 or cdTipoMovimento = 472, Movimento.vlMovimento, 0)"
            glbSQL = glbSQL & " - IIF(cdTipoMovimento = 446 or cdTipoMovimento = 473, Movimento.vlMovimento, 0)) <> 0"
        End If

        ' Rows are ordered by source, application code and expense.
        glbSQL = glbSQL & " ORDER BY cdFonteRecurso, cdAplicacao, Movimento.cdDespesa"

        ' Runs the SELECT INTO; if the table cannot be created, the user is warned, the cursor and
        ' form are reset and nothing else runs.
        If Not supCreateRecordset(glbSQL,
                            0, glbDatabaseMvto, glbDatabaseMvtoODBC,
                            SUConstantes.vbOpenTypeForwardOnly, glbPlataforma) Then
            'se der erro ao criar o snapshot encerra
            supSMsgBox("Não foi possível a criação da tabela temporária do Balancete por Fonte de Recurso!", 48)
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            supLimpaForm(Me)
            Exit Sub
        End If

        'Movimentando a tabela temporária com o saldo inicial e suplementação
        glbSQL = "SELECT distinct cdDespesa, cdAplicacao "
        glbSQL = glbSQL & " FROM TempBalFonteRecurso" & CStr(glbCdUsuario)
        glbSQL = glbSQL & " ORDER BY cdDespesa, cdAplicacao"
        If supCreateRecordset(glbSQL,
                            0, glbDatabaseMvto, glbDatabaseMvtoODBC,
                            SUConstantes.vbOpenTypeDynaset, glbPlataforma, snpDiferencaRecDespesa) = True Then
            ' Tracks the last expense handled, so the dotation query runs once per expense.
            Dim intCdDespesa As Integer = 0

            Do While Not snpDiferencaRecDespesa.EOF
                ' Because the query runs only when cdDespesa changes, and the update matches both
                ' cdDespesa and the current row's cdAplicacao, dotation is written to the first
                ' application code of each expense; its other codes keep the zero set at creation.
                If snpDiferencaRecDespesa("cdDespesa").Value <> intCdDespesa Then
                    intCdDespesa = snpDiferencaRecDespesa("cdDespesa").Value
                    '- Verifica o Saldo anterior
                    glbSQL = " SELECT Sum(VlOrcado) as vlDesDotacaoInicial,"
                    ' Updated dotation is the original budget plus supplementary, special and
                    ' extraordinary credits minus reductions, summed over months up to the chosen
                    ' one. Example: 1000 + 200 + 0 + 50 - 100 gives 1150.
                    glbSQL = glbSQL & " Sum(VlOrcado + SaldoDespesa.VlSuplementado + VlCreditoEspecial + VlCreditoExtraord - SaldoDespesa.VlReducao) as vlDesDotacaoAtualizada"
                    glbSQL = glbSQL & " FROM SaldoDespesa, Despesa "
                    glbSQL = glbSQL & " WHERE SaldoDespesa.cdDespesa = " & snpDiferencaRecDespesa("cdDespesa").Value
                    glbSQL = glbSQL & " AND SaldoDespesa.cdDespesa = Despesa.cdDespesa"
                    glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora = Despesa.cdUnidadeGestora"
                    If clsGrupoUnidadeGestora.Consolidado = False Then
                        glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If
                    ' With a source list, only dotation of listed sources counts; otherwise, when
                    ' code 0 is missing, only sources at or above zero count.
                    If locQtdeFonte <> locTodasFonteRecurso And Not String.IsNullOrWhiteSpace(locInFonteRecurso) Then
                        glbSQL = glbSQL & " AND Despesa.cdFonteRecurso IN " & locInFonteRecurso
                    Else
                        If Not locFonteZero Then glbSQL = glbSQL & " AND Despesa.cdfonterecurso >= 0"
                    End If
                    glbSQL = glbSQL & " AND dtMesMovimento <= " & CStr(Val(Me.mskMes.Text))
                    If supCreateRecordset(glbSQL,
                                        0, glbDatabaseMvto, glbDatabaseMvtoODBC,
                                        SUConstantes.vbOpenTypeDynaset, glbPlataforma, snpFechamento) = True Then
                        ' An empty result leaves the row's zero dotation in place.
                        If Not snpFechamento.EOF Then
                            '- Atualiza a Tabela Temporaria com saldo inicial
                            glbSQL = "UPDATE TempBalFonteRecurso" & CStr(glbCdUsuario)
                            ' Null sums become 0, and supConverteNumeroFormatoAmericano writes the
                            ' value so the SQL literal is read as a number.
                            glbSQL = glbSQL & " SET vlDesDotacaoInicial = " & supConverteNumeroFormatoAmericano(If(IsNull(snpFechamento("vlDesDotacaoInicial").Value), 0, snpFechamento("vlDesDotacaoInicial").Value))
                            glbSQL = glbSQL & " ,vlDesDotacaoAtualizada = " & supConverteNumeroFormatoAmericano(If(IsNull(snpFechamento("vlDesDotacaoAtualizada").Value), 0, snpFechamento("vlDesDotacaoAtualizada").Value))
                            glbSQL = glbSQL & " WHERE cdDespesa = " & snpDiferencaRecDespesa("cdDespesa").Value
                            glbSQL = glbSQL & " AND cdAplicacao = " & snpDiferencaRecDespesa("cdAplicacao").Value

                            If Not supCreateRecordset(glbSQL,
                                        0, glbDatabaseMvto, glbDatabaseMvtoODBC,
                                        SUConstantes.vbOpenTypeForwardOnly, glbPlataforma) Then
                                supSMsgBox("Não foi possível a gravação da tabela temporária do Balancete por Fonte de Recurso!", 48)
                                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                                snpFechamento.Close()
                                snpDiferencaRecDespesa.Close()
                                supLimpaForm(Me)
                                Exit Sub
                            End If
                        End If
                        snpFechamento.Close()
                    Else
                        ' If the dotation query cannot be opened, the routine stops without a
                        ' message and leaves the recordsets open.
                        Exit Sub
                    End If
                End If
                snpDiferencaRecDespesa.MoveNext()
            Loop
            snpDiferencaRecDespesa.Close()

            ' Third phase, only without an application filter: adds expenses that have dotation
            ' but zero net commitment up to the month, so they still appear with their budget. The
            ' INSERT has no column list, so the select must keep the table's column order:
            ' expense, source, code, then the eight values.
            If locInAplicacao = "" Then

                '- Buscando todos os Empenhos que não tem saldo em Empenho, Mas que possuem saldo inicial ## Serve para sentenca por aplicacao
                glbSQL = "INSERT INTO TempBalFonteRecurso" & CStr(glbCdUsuario)
                glbSQL = glbSQL & " SELECT SaldoDespesa.cdDespesa,"
                glbSQL = glbSQL & " cdFonteRecurso, cdAplicacao, "
                glbSQL = glbSQL & " SUM(VlOrcado) as vlDesDotacaoInicial,"
                glbSQL = glbSQL & " SUM(VlOrcado + SaldoDespesa.VlSuplementado + VlCreditoEspecial + VlCreditoExtraord - SaldoDespesa.VlReducao) as vlDesDotacaoAtualizada, "
                glbSQL = glbSQL & " 0 AS vlDesLiberado, 0 AS vlDesEmpenhadoMes, "
                glbSQL = glbSQL & " SUM(vlEmpenhado - vlAnulado) AS vlDesEmpenhadoAno, "
                glbSQL = glbSQL & " 0 AS vlDesEmLiquidacao, 0 AS vlDesLiquidado, 0 AS vlDesPago "
                glbSQL = glbSQL & " FROM SaldoDespesa, Despesa "
                glbSQL = glbSQL & " WHERE SaldoDespesa.cdDespesa = Despesa.cdDespesa"
                glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora = Despesa.cdUnidadeGestora"
                glbSQL = glbSQL & " AND dtMesMovimento <= " & CStr(Val(Me.mskMes.Text))
                If clsGrupoUnidadeGestora.Consolidado = False Then
                    glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If

                If locQtdeFonte <> locTodasFonteRecurso And Not String.IsNullOrWhiteSpace(locInFonteRecurso) Then
                    glbSQL = glbSQL & " AND Despesa.cdFonteRecurso IN " & locInFonteRecurso
                Else
                    If Not locFonteZero Then glbSQL = glbSQL & " AND Despesa.cdfonterecurso >= 0"
                End If
                glbSQL = glbSQL & " GROUP BY SaldoDespesa.cdDespesa, cdFonteRecurso, cdAplicacao"
                ' Keeps only groups with zero net commitment and a positive original or updated
                ' dotation; expenses with commitment already came from the movement query.
                glbSQL = glbSQL & " HAVING SUM(vlEmpenhado - vlAnulado) = 0 "
                glbSQL = glbSQL & " AND (SUM(VlOrcado + SaldoDespesa.VlSuplementado + VlCreditoEspecial + VlCreditoExtraord - SaldoDespesa.VlReducao) > 0"
                glbSQL = glbSQL & " OR SUM(VlOrcado) > 0)"

                If Not supCreateRecordset(glbSQL,
                        0, glbDatabaseMvto, glbDatabaseMvtoODBC,
                        SUConstantes.vbOpenTypeForwardOnly, glbPlataforma) Then
                    'se der erro ao criar o snapshot encerra
                    supSMsgBox("Não foi possível a gravação da tabela temporária do Balancete por Fonte de Recurso!", 48)
                    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    supLimpaForm(Me)
                    Exit Sub
                End If
            End If

            'Caso seja necessário utilizar o código de aplicação
            If optListar.Item(0).Value = True Then
                glbSQL = "SELECT ROW_NUMBER() OVER(PARTITION BY cdFonteRecurso, cdAplicacao ORDER BY cdFonteRecurso, cdAplicacao "
                glbSQL = glbSQL & ", cdDespesa"
            Else
                glbSQL = "SELECT ROW_NUMBER() OVER(PARTITION BY cdFonteRecurso ORDER BY cdFonteRecurso, cdAplicacao "
            End If
            glbSQL = glbSQL & " ) AS nrLinha,"

            If optListar.Item(0).Value = True Then
                glbSQL = glbSQL & " cdDespesa, cdFonteRecurso, cdAplicacao,"
            ElseIf optListar.Item(1).Value = True Then
                glbSQL = glbSQL & " cdFonteRecurso, cdAplicacao,"
            End If

            glbSQL = glbSQL & " SUM(vlDesDotacaoInicial) As vlDesDotacaoInicial,"
            glbSQL = glbSQL & " SUM(vlDesDotacaoAtualizada) As vlDesDotacaoAtualizada,"
            glbSQL = glbSQL & " SUM(vlDesLiberado) As vlDesLiberado,"
            glbSQL = glbSQL & " SUM(vlDesEmpenhadoMes) As vlDesEmpenhadoMes,"
            glbSQL = glbSQL & " SUM(vlDesEmpenhadoAno) As vlDesEmpenhadoAno,"
            glbSQL = glbSQL & " SUM(vlDesEmLiquidacao) As vlDesEmLiquidacao,"
            glbSQL = glbSQL & " SUM(vlDesLiquidado) As vlDesLiquidado,"
            glbSQL = glbSQL & " SUM(vlDesPago) As vlDesPago"

            ' Groups the temporary table again because the third phase may have added a second row
            ' for the same expense, source and code.
            glbSQL = glbSQL & " FROM TempBalFonteRecurso" & CStr(glbCdUsuario)
            ' Without a source-0 entry in the register, negative source codes are excluded here as
            ' in the other queries.
            If Not locFonteZero Then glbSQL = glbSQL & " WHERE cdfonterecurso >= 0"

            If optListar.Item(0).Value = True Then
                glbSQL = glbSQL & " GROUP BY cdDespesa, cdFonteRecurso, cdAplicacao"
            ElseIf optListar.Item(1).Value = True Then
                glbSQL = glbSQL & " GROUP BY cdFonteRecurso, cdAplicacao"
            End If

            'Abre o cursor
            If supCreateRecordset(glbSQL,
                        0, glbDatabaseMvto, glbDatabaseMvtoODBC,
                        SUConstantes.vbOpenTypeDynaset, glbPlataforma, snpSaldoDespesa) = True Then
                ' When the grouped select is empty and both a source list and an application list
                ' were given, the query is replaced by one built only from SaldoDespesa. It
                ' carries dotation with zeros in every execution column, so the listed sources can
                ' still print their budget.
                If snpSaldoDespesa.EOF Then
                    If (locInFonteRecurso <> "" And locInAplicacao <> "") Then
                        snpSaldoDespesa.Close()

                        '- Caso seja necessário utilizar o código de aplicação
                        If optListar.Item(0).Value = True Then
                            glbSQL = "SELECT ROW_NUMBER() OVER(PARTITION BY SaldoDespesa.cdFonteRecurso, cdAplicacao ORDER BY SaldoDespesa.cdFonteRecurso, cdAplicacao "
                            glbSQL = glbSQL & ", SaldoDespesa.cdDespesa"
                        Else
                            glbSQL = "SELECT ROW_NUMBER() OVER(PARTITION BY SaldoDespesa.cdFonteRecurso ORDER BY SaldoDespesa.cdFonteRecurso, cdAplicacao "
                        End If
                        glbSQL = glbSQL & " ) AS nrLinha,"

                        If optListar.Item(0).Value = True Then
                            glbSQL = glbSQL & " SaldoDespesa.cdDespesa, cdFonteRecurso, cdAplicacao,"
                        ElseIf optListar.Item(1).Value = True Then
                            glbSQL = glbSQL & " cdFonteRecurso, cdAplicacao,"
                        End If

                        glbSQL = glbSQL & " Sum(VlOrcado) as vlDesDotacaoInicial,"
                        glbSQL = glbSQL & " Sum(VlOrcado + SaldoDespesa.VlSuplementado + VlCreditoEspecial + VlCreditoExtraord - SaldoDespesa.VlReducao) as vlDesDotacaoAtualizada,"
                        glbSQL = glbSQL & " 0 AS vlDesLiberado, 0 AS vlDesEmpenhadoMes, "
                        glbSQL = glbSQL & " 0 AS vlDesEmpenhadoAno, 0 AS vlDesEmLiquidacao, 0 AS vlDesLiquidado, 0 AS vlDesPago "
                        glbSQL = glbSQL & " FROM SaldoDespesa, Despesa "
                        glbSQL = glbSQL & " WHERE SaldoDespesa.cdDespesa = Despesa.cdDespesa"
                        glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora = Despesa.cdUnidadeGestora"
                        If clsGrupoUnidadeGestora.Consolidado = False Then
                            glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                        End If
                        If locQtdeFonte <> locTodasFonteRecurso And Not String.IsNullOrWhiteSpace(locInFonteRecurso) Then
                            glbSQL = glbSQL & " AND Despesa.cdFonteRecurso IN " & locInFonteRecurso
                        Else
                            If Not locFonteZero Then glbSQL = glbSQL & " AND Despesa.cdfonterecurso >= 0"
                        End If
                        ' Unlike the temporary-table path, this fallback filters the application
                        ' code on the Despesa row itself.
                        If locInAplicacao <> "" Then glbSQL = glbSQL & " AND Despesa.cdAplicacao IN " & locInAplicacao
                        glbSQL = glbSQL & " AND dtMesMovimento <= " & CStr(Val(Me.mskMes.Text))
                        If optListar.Item(0).Value = True Then
                            glbSQL = glbSQL & " GROUP BY SaldoDespesa.cdDespesa, cdFonteRecurso, cdAplicacao"
                        Else
                            glbSQL = glbSQL & " GROUP BY cdFonteRecurso, cdAplicacao"
                        End If
                        ' The fallback's success is not checked; glbSQL keeps this statement
                        ' either way and is what the report uses.
                        If Not supCreateRecordset(glbSQL,
                            0, glbDatabaseMvto, glbDatabaseMvtoODBC,
                            SUConstantes.vbOpenTypeDynaset, glbPlataforma, snpSaldoDespesa) Then
                        End If

                    End If

                End If
            End If

        End If

    End Sub

#End Region


#Region "Tela"

    ''' <summary>
    ''' Switching the check box shows or hides the application-code column and resizes the grid.
    ''' Either way it empties locTypFonteRecurso and the grid, so any filter rows already typed are
    ''' discarded.
    ''' </summary>
    Private Sub chkListaCodigoAplicacao_Click() Handles chkListaCodigoAplicacao.Click
        If chkListaCodigoAplicacao.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
            Me.trgFonteRecurso.Visible = True
            Me.trgFonteRecurso.ColumnVisible(2) = False
            Me.trgFonteRecurso.Width = 1700
            ReDim locTypFonteRecurso(0)
            Me.trgFonteRecurso.Rows = 0
            Me.trgFonteRecurso.Refresh(0)
            supVoltaCampo(trgFonteRecurso)
        Else
            ' Re-setting the value to checked keeps the box checked on this branch.
            Me.chkListaCodigoAplicacao.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
            Me.trgFonteRecurso.Visible = True
            Me.trgFonteRecurso.ColumnVisible(2) = True
            Me.trgFonteRecurso.Width = 3585
            ReDim locTypFonteRecurso(0)
            Me.trgFonteRecurso.Rows = 0
            Me.trgFonteRecurso.Refresh(0)
            supVoltaCampo(trgFonteRecurso)
        End If
    End Sub

    Private Sub chkListaCodigoAplicacao_Leave() Handles chkListaCodigoAplicacao.Leave
        supValidaCampo(chkListaCodigoAplicacao)
    End Sub

    ''' <summary>
    ''' Hides the form and drops the reference to the unit group on unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        Me.Hide()
        clsGrupoUnidadeGestora = Nothing
    End Sub

    ''' <summary>
    ''' Button-bar events without a dedicated handler arrive here by name; only "Configura" is
    ''' handled, and any error is shown as a translated message.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento
                Case "Configura"
                    cmdConfigura_Click()
            End Select
        Catch objException As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Copies this report's code and titles, with their widths, into the globals the configuration
    ''' dialog reads. It then opens that dialog modally with a single-month period and returns focus
    ''' to the unit field.
    ''' </summary>
    Private Sub cmdConfigura_Click()

        Dim objConfiguraRelatorio As clrConfiguracaoRelatorio = Nothing

        '- Limpa variaveis de configuracao
        supLimpaVariaveisRelatorio()

        glbcdRelatorio = loccdRelatorio
        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 50
        glbdsTitulo2.Value = locdsTitulo2
        glbnrTitulo2 = 80

        '- Trata configuracao de relatorio
        objConfiguraRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        objConfiguraRelatorio.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensalUnico
        supAbreFormModal(objConfiguraRelatorio, "", True)

        supVoltaCampo(mskcdUG)

    End Sub

    ''' <summary>
    ''' The unit field's button opens the group lookup over every group type.
    ''' </summary>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(Me.mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")
    End Sub

    ''' <summary>
    ''' Print path: checks the month, turns the grid into filters and validates them. It then writes
    ''' the query log, reads the layout settings and builds the revenue, expense and bank queries.
    ''' The joined statement feeds the report, and the temporary table and form are cleaned up
    ''' afterwards.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        VB6Methods.DoEvents6()

        If Not supCampoPreenchido(mskMes) Then
            Exit Sub
        End If

        ' Filters start at "all sources" and empty lists on every print, so nothing from a
        ' previous run leaks into the queries.
        locQtdeFonte = locTodasFonteRecurso
        locInFonteRecurso = ""
        locInAplicacao = ""

        ' The grid is scanned only when it has a current row; otherwise the run keeps the "all
        ' sources" state.
        If Me.trgFonteRecurso.RowIndex > 0 Then

            locQtdeFonte = 0
            locQtdeAplicacao = 0
            subSelecionaFonte()
        End If

        ' Rejects a source list with more sources than application codes once any code was typed.
        ' Example: sources 1, 2 and 3 with codes on only two rows give 3 > 2, so printing stops
        ' and focus moves to the check box.
        If locQtdeFonte <> locTodasFonteRecurso And locQtdeAplicacao > 0 Then
            If locQtdeFonte > locQtdeAplicacao Then
                If glbidUtilizaAplicacao = SULibrary.vbAplicacao Then
                    supSMsgBox("Fonte de Recursos sem informação de Código de Aplicação!", 48)
                Else
                    supSMsgBox("Fonte de Recursos sem informação de Detalhamento da Fonte!", 48)
                End If
                supVoltaCampo(Me.chkListaCodigoAplicacao)
                Exit Sub
            End If
        End If

        ' Without a source filter, checks whether source code 0 is registered: an empty
        ' description sets locFonteZero to 0, which makes the later queries add "cdFonteRecurso >=
        ' 0"; a found code sets -1 and drops that clause.
        If locQtdeFonte = locTodasFonteRecurso Then
            loccdFonteRecurso = 0
            If funBuscaFonteRecurso(loccdFonteRecurso, False, False, 0, "") = "" Then
                locFonteZero = 0
            Else
                locFonteZero = -1
            End If
        End If

        PorCodigoAplicacao = False
        If Me.chkListaCodigoAplicacao.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
            PorCodigoAplicacao = True
        End If

        ' Print is disabled while the report runs; sbbButtonBar_Limpa turns it back on.
        Me.sbbButtonBar.ButtonEnabled("Imprime") = False
        glbFuncao = Me.Caption
        glbServico = "Relatório: mês " & Me.mskMes.Text & " Fonte de Recurso = " & CStr(locQtdeFonte)

        ' The report is produced only when writing the query log succeeds; otherwise the routine
        ' ends with Print still disabled.
        If funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") Then

            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            Dim strSQL As String
            strSQL = "SELECT * FROM ConfiguracaoRelatorio "
            strSQL = strSQL & "WHERE cdRelatorio = " & CStr(loccdRelatorio)
            If supCreateRecordset(strSQL,
                            0, glbDatabase, glbDataBaseODBC,
                            SUConstantes.vbOpenTypeDynaset, glbPlataforma, snpConfiguracaoRelatorio) = True Then
                ' Layout settings change only when a configuration row exists for loccdRelatorio;
                ' otherwise the defaults from sbbButtonBar_Limpa stay.
                If Not snpConfiguracaoRelatorio.EOF Then
                    locnrSaltoLinhas = snpConfiguracaoRelatorio("nrLinhasSalto").Value
                    locdsComentario1 = snpConfiguracaoRelatorio("dsComentario1").Value
                    locdsComentario2 = snpConfiguracaoRelatorio("dsComentario2").Value
                    locidImprimeRodape = If(snpConfiguracaoRelatorio("idRodape").Value = 1, "S", "N")
                    locnrMargemSuperior = snpConfiguracaoRelatorio("nrLinhasMargemSuperior").Value
                    locnrMargemEsquerda = snpConfiguracaoRelatorio("nrEspacosMargemEsquerda").Value
                End If
                snpConfiguracaoRelatorio.Close()


                Dim strSQLReceita As String
                ' Revenue rows are numbered within the source, or within source and code when
                ' splitting by code in analytic mode. In analytic mode the order also includes
                ' cdReceita, so the nth revenue of a source can meet the nth expense of the same
                ' source in the join.
                If PorCodigoAplicacao Then

                    '- Caso seja necessário utilizar o código de aplicação
                    If optListar.Item(0).Value = True Then
                        strSQLReceita = "SELECT ROW_NUMBER() OVER(PARTITION BY Receita.cdFonteRecurso, Receita.cdAplicacao ORDER BY Receita.cdFonteRecurso, Receita.cdAplicacao "
                    Else
                        strSQLReceita = "SELECT ROW_NUMBER() OVER(PARTITION BY Receita.cdFonteRecurso ORDER BY Receita.cdFonteRecurso, Receita.cdAplicacao "
                    End If
                Else
                    strSQLReceita = "SELECT ROW_NUMBER() OVER(PARTITION BY Receita.cdFonteRecurso ORDER BY Receita.cdFonteRecurso "
                End If
                If optListar.Item(0).Value = True Then
                    strSQLReceita = strSQLReceita & ", Receita.cdReceita"
                End If
                strSQLReceita = strSQLReceita & " ) AS nrLinha,"
                If optListar.Item(0).Value = True Then
                    strSQLReceita = strSQLReceita & " Receita.cdReceita, Receita.cdFonteRecurso,"
                ElseIf optListar.Item(1).Value = True Then
                    strSQLReceita = strSQLReceita & " Receita.cdFonteRecurso,"
                End If
                If PorCodigoAplicacao Then
                    strSQLReceita = strSQLReceita & " Receita.cdAplicacao,"
                End If
                ' Month columns keep only the chosen month's saldo rows, while the year columns
                ' sum every month up to it. For month 4, a value in month 2 counts only in the
                ' year total.
                strSQLReceita = strSQLReceita & " SUM(IIF(dtMesMovimento = " & CStr(Val(Me.mskMes.Text)) & ",vlReceitaPrevista,0)) AS vlRecPrevistaNoMes,"
                strSQLReceita = strSQLReceita & " SUM(IIF(dtMesMovimento = " & CStr(Val(Me.mskMes.Text)) & ",vlReceitaArrecadada,0)) AS vlArrecadadoNoMes,"
                strSQLReceita = strSQLReceita & " SUM(vlReceitaPrevista) AS vlRecPrevistaNoAno,"
                strSQLReceita = strSQLReceita & " SUM(vlReceitaArrecadada) AS vlArrecadadoNoAno"

                strSQLReceita = strSQLReceita & " FROM Receita, SaldoReceita"
                strSQLReceita = strSQLReceita & " WHERE Receita.cdReceita = SaldoReceita.cdReceita"
                strSQLReceita = strSQLReceita & " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
                strSQLReceita = strSQLReceita & " AND dtMesMovimento <= " & CStr(Val(Me.mskMes.Text))

                If clsGrupoUnidadeGestora.Consolidado = False Then
                    strSQLReceita = strSQLReceita & " AND receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If

                ' Same source rule as the expense queries: the typed list, or otherwise ">= 0"
                ' when source 0 is not registered.
                If locQtdeFonte <> locTodasFonteRecurso And Not String.IsNullOrWhiteSpace(locInFonteRecurso) Then
                    strSQLReceita = strSQLReceita & " AND Receita.cdFonteRecurso IN " & locInFonteRecurso
                Else
                    If Not locFonteZero Then
                        strSQLReceita = strSQLReceita & " AND Receita.cdfonterecurso >= 0"
                    End If
                End If
                '- Caso seja necessário utilizar o código de aplicação
                If (PorCodigoAplicacao And locInAplicacao <> "") Then strSQLReceita = strSQLReceita & " AND Receita.cdAplicacao IN " & locInAplicacao
                ' The grouping keys match the columns selected above, so each result row is one
                ' revenue, one source, or one source and code.
                If optListar.Item(0).Value = True Then
                    If PorCodigoAplicacao Then
                        strSQLReceita = strSQLReceita & " GROUP BY Receita.cdFonteRecurso, Receita.cdAplicacao, Receita.cdReceita"
                    Else
                        strSQLReceita = strSQLReceita & " GROUP BY Receita.cdFonteRecurso, Receita.cdReceita"
                    End If
                ElseIf PorCodigoAplicacao Then
                    strSQLReceita = strSQLReceita & " GROUP BY Receita.cdFonteRecurso, Receita.cdAplicacao"
                Else
                    strSQLReceita = strSQLReceita & " GROUP BY Receita.cdFonteRecurso"
                End If


                ' With glbUsaAudesp set and splitting by code, the expense query comes from the
                ' temporary table built by MontaSQLPorCodigoAplicacao, read back through glbSQL;
                ' otherwise the expense query is built here from the saldo view.
                If glbUsaAudesp And PorCodigoAplicacao = True Then
                    MontaSQLPorCodigoAplicacao()
                Else
                    '- Caso seja necessário utilizar o código de aplicação
                    If PorCodigoAplicacao Then
                        If optListar.Item(0).Value = True Then
                            glbSQL = "SELECT ROW_NUMBER() OVER(PARTITION BY Despesa.cdFonteRecurso, Despesa.cdAplicacao ORDER BY Despesa.cdFonteRecurso, Despesa.cdAplicacao "
                        Else
                            glbSQL = "SELECT ROW_NUMBER() OVER(PARTITION BY Despesa.cdFonteRecurso ORDER BY Despesa.cdFonteRecurso, Despesa.cdAplicacao "
                        End If
                    Else
                        glbSQL = "SELECT ROW_NUMBER() OVER(PARTITION BY Despesa.cdFonteRecurso ORDER BY Despesa.cdFonteRecurso "
                    End If
                    If optListar.Item(0).Value = True Then
                        glbSQL = glbSQL & ", Despesa.cdDespesa"
                    End If
                    glbSQL = glbSQL & " ) AS nrLinha,"
                    If optListar.Item(0).Value = True Then
                        glbSQL = glbSQL & " Despesa.cdDespesa, Despesa.cdFonteRecurso,"
                    ElseIf optListar.Item(1).Value = True Then
                        glbSQL = glbSQL & " Despesa.cdFonteRecurso,"
                    End If
                    If PorCodigoAplicacao Then
                        glbSQL = glbSQL & " Despesa.cdAplicacao,"
                    End If
                    ' Dotation and execution columns come already net of reversals from the view;
                    ' the month column keeps only rows whose movement month is the chosen one.
                    glbSQL = glbSQL & " SUM(vlOrcadoMenosEstorno) AS vlDesDotacaoInicial,"
                    glbSQL = glbSQL & " SUM(vlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno + vlCreditoEspecialMenosEstorno "
                    glbSQL = glbSQL & "  + vlCreditoExtraordinarioMenosEstorno - vlReducaoOrcamentariaMenosEstorno) AS vlDesDotacaoAtualizada,"
                    glbSQL = glbSQL & " 0 AS vlDesLiberado,"
                    glbSQL = glbSQL & " SUM(IIF(MONTH(SaldoDespesa.dtMovimento) = " & CStr(Val(Me.mskMes.Text)) & ",(vlEmpenhadoLiquido),0)) AS vlDesEmpenhadoMes,"
                    glbSQL = glbSQL & " SUM(vlEmpenhadoLiquido) AS vlDesEmpenhadoAno,"
                    glbSQL = glbSQL & " SUM(vlEmLiquidacaoMenosEstornoNaoLiquidado) AS vlDesEmLiquidacao,"
                    glbSQL = glbSQL & " SUM(vlLiquidadoMenosEstorno) AS vlDesLiquidado,"
                    glbSQL = glbSQL & " SUM(vlPagoMenosEstorno) AS vlDesPago"

                    glbSQL = glbSQL & " FROM DATAVIEW_SALDO_DESPESA SaldoDespesa"
                    glbSQL = glbSQL & " JOIN Despesa ON (SaldoDespesa.cdUnidadeGestora = Despesa.cdUnidadeGestora AND SaldoDespesa.cdDespesa = Despesa.cdDespesa)"
                    glbSQL = glbSQL & " WHERE MONTH(SaldoDespesa.dtMovimento) <= " & CStr(Val(Me.mskMes.Text))
                    If clsGrupoUnidadeGestora.Consolidado = False Then
                        glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If
                    If locQtdeFonte <> locTodasFonteRecurso And Not String.IsNullOrWhiteSpace(locInFonteRecurso) Then
                        glbSQL = glbSQL & " AND Despesa.cdFonteRecurso IN " & locInFonteRecurso
                    Else
                        If Not locFonteZero Then glbSQL = glbSQL & " AND Despesa.cdfonterecurso >= 0"
                    End If

                    '- Caso seja necessário utilizar o código de aplicação
                    If (PorCodigoAplicacao And locInAplicacao <> "") Then glbSQL = glbSQL & " AND Despesa.cdAplicacao IN " & locInAplicacao

                    If optListar.Item(0).Value = True Then
                        If PorCodigoAplicacao Then
                            glbSQL = glbSQL & " GROUP BY Despesa.cdDespesa, Despesa.cdFonteRecurso, Despesa.cdAplicacao"
                        Else
                            glbSQL = glbSQL & " GROUP BY Despesa.cdDespesa, Despesa.cdFonteRecurso"
                        End If
                    Else
                        '- Caso seja necessário utilizar o código de aplicação
                        If PorCodigoAplicacao Then
                            glbSQL = glbSQL & " GROUP BY Despesa.cdFonteRecurso, Despesa.cdAplicacao"
                        Else
                            glbSQL = glbSQL & " GROUP BY Despesa.cdFonteRecurso "
                        End If
                    End If
                End If


                ' Bank balances are per source only and do not depend on the analytic option or
                ' the application code.
                Dim strSQLContaBanco As String
                strSQLContaBanco = funMontaSqlContaBanco()

                ' All three queries are embedded as subqueries of one statement, which the
                ' container loads from the movement database's connection.
                strSQL = funMontaSqlRelatorio(strSQLReceita, glbSQL, strSQLContaBanco)

                Dim cnt As clsContainer
                cnt = New clsContainer
                cnt.LoadFromSQL(strSQL, glbDatabaseMvtoODBC,
                        0, False)

                cnt.Name = "BalancetePorFonte"

                ' An empty result shows a message instead of the report; cleanup below runs in
                ' both cases.
                If cnt.EOF Then
                    supSMsgBox("Não existem informações para serem impressas.", 48)
                Else
                    '- Imprimir o relatório
                    subImprimeRelatorio(cnt)
                End If

                ' Removes the per-user temporary table created by MontaSQLPorCodigoAplicacao; any
                ' error from the DROP is ignored.
                If glbUsaAudesp And PorCodigoAplicacao = True Then
                    'Excluindo a Tabela Temporária ##TempBalFonteRecurso
                    strSQL = "DROP TABLE TempBalFonteRecurso" & CStr(glbCdUsuario)
                    'Verifica se a tabela ja Existe
                    If Not supCreateRecordset(strSQL,
                            128, glbDatabaseMvto, glbDatabaseMvtoODBC,
                            SUConstantes.vbOpenTypeForwardOnly, glbPlataforma) Then 'Nao Existe a Tabela Temporaria
                    End If
                End If

                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

                supLimpaForm(Me)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Builds the bank-balance subquery: for each source it sums the movement and
    ''' financial-investment accounts. Month-0 rows form the opening balance as debits minus
    ''' credits, and months 1 through the chosen month form the year's debits and credits. For month
    ''' 3, an opening row of 500/0 gives a 500 opening balance, and March debits of 200 land in
    ''' vlDebitoAno.
    ''' </summary>
    Private Function funMontaSqlContaBanco() As String

        Dim strRetorno As String
        strRetorno = "SELECT Conta.cdFonteRecurso,"
        strRetorno = strRetorno & " SUM(IIF(dtMesMovimento = 0, vlDebito,0)) - SUM(IIF(dtMesMovimento = 0, vlCredito,0)) AS vlSaldoInicial,"
        strRetorno = strRetorno & " SUM(IIF(dtMesMovimento > 0 And dtMesMovimento <= " & CStr(Val(Me.mskMes.Text)) & ",vlDebito,0)) AS vlDebitoAno,"
        strRetorno = strRetorno & " SUM(IIF(dtMesMovimento > 0 And dtMesMovimento <= " & CStr(Val(Me.mskMes.Text)) & ",vlCredito,0)) AS vlCreditoAno"

        strRetorno = strRetorno & " FROM SaldoContaContabil, DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO Conta"
        strRetorno = strRetorno & " WHERE SaldoContaContabil.cdContaContabil = Conta.cdContaContabil"
        ' Later months are excluded here, so the year sums never go past the chosen month.
        strRetorno = strRetorno & " AND dtMesMovimento <= " & CStr(Val(Me.mskMes.Text))
        strRetorno = strRetorno & " AND Conta.cdContaContabil IN (" & Me.glfContasMovimento & "," & Me.glfContasAplicacaoFinanceira & ")"

        If locQtdeFonte <> locTodasFonteRecurso And Not String.IsNullOrWhiteSpace(locInFonteRecurso) Then
            strRetorno = strRetorno & " AND Conta.cdFonteRecurso IN " & locInFonteRecurso
        Else
            If Not locFonteZero Then strRetorno = strRetorno & " AND Conta.cdfonterecurso >= 0"
        End If

        ' The unit filter applies to the saldo rows rather than to the account plan.
        If clsGrupoUnidadeGestora.Consolidado = False Then
            strRetorno = strRetorno & " AND SaldoContaContabil.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        strRetorno = strRetorno & " GROUP BY Conta.cdFonteRecurso"

        Return strRetorno

    End Function

    ''' <summary>
    ''' Joins the revenue, expense and bank subqueries into the final report statement. Revenue and
    ''' expense are full-joined so sources with only one side still appear, with nulls on the other.
    ''' Bank balances are left-joined on either side's source, and descriptions and application
    ''' names are added by left joins.
    ''' </summary>
    Private Function funMontaSqlRelatorio(parSQLReceita As String, parSQLDespesa As String, parSQLContaBanco As String) As String

        Dim strRetorno As String
        Dim objCodigoAplicacaoServico As New CodigoAplicacaoSRV
        Dim strPartitionByCondition As Object

        ' Numbers the rows of each source; only row 1 keeps the bank values below, so a balance
        ' joined to every row of the source is printed once. Example: a source with three rows all
        ' carrying a 550 balance shows 550 on one row and 0 on the other two.
        strPartitionByCondition = " ROW_NUMBER() OVER(PARTITION BY BalancetePorFonte.cdFonteRecurso ORDER BY BalancetePorFonte.cdFonteRecurso) "

        strRetorno = "SELECT nrLinha, BalancetePorFonte.cdFonteRecurso, dsFonteRecurso, "
        If PorCodigoAplicacao Then
            ' Application ids are turned back into masked codes for display, with '0' when there
            ' is none.
            strRetorno = strRetorno & "COALESCE(" & objCodigoAplicacaoServico.AplicarMascaraCodigoAplicacaoSQL("cdAplicacao") & ",'0') AS cdAplicacao, "
            strRetorno = strRetorno & " nmAplicacao, "
        End If
        If optListar.Item(0).Value = True Then
            strRetorno = strRetorno & " cdReceita, cdDespesa, "
        End If
        strRetorno = strRetorno & " vlRecPrevistaNoMes, "
        strRetorno = strRetorno & " vlArrecadadoNoMes, "
        strRetorno = strRetorno & " vlRecPrevistaNoAno, "
        strRetorno = strRetorno & " vlArrecadadoNoAno, "
        strRetorno = strRetorno & " vlDesDotacaoInicial, "
        strRetorno = strRetorno & " vlDesDotacaoAtualizada, "
        strRetorno = strRetorno & " vlDesLiberado, "
        strRetorno = strRetorno & " vlDesEmpenhadoMes, "
        strRetorno = strRetorno & " vlDesEmpenhadoAno, "
        strRetorno = strRetorno & " vlDesEmLiquidacao, "
        strRetorno = strRetorno & " vlDesLiquidado, "
        strRetorno = strRetorno & " vlDesPago, "
        ' Surplus or deficit treats a missing side as zero: 1000 collected and 700 committed gives
        ' 300, and a source with no expense row gives its full collection.
        strRetorno = strRetorno & " COALESCE(vlArrecadadoNoAno,0) - COALESCE(vlDesEmpenhadoAno,0) AS vlSuperavitDeficit, "
        strRetorno = strRetorno & " CASE WHEN " & strPartitionByCondition & " = 1 THEN vlSaldoInicial ELSE 0 END vlSaldoInicial, "
        strRetorno = strRetorno & " CASE WHEN " & strPartitionByCondition & " = 1 THEN vlDebitoAno    ELSE 0 END vlDebitoAno, "
        strRetorno = strRetorno & " CASE WHEN " & strPartitionByCondition & " = 1 THEN vlCreditoAno   ELSE 0 END vlCreditoAno, "
        strRetorno = strRetorno & " CASE WHEN " & strPartitionByCondition & " = 1 THEN vlSaldoFinal   ELSE 0 END vlSaldoFinal "

        strRetorno = strRetorno & " FROM ("

        strRetorno = strRetorno & " SELECT "
        ' After the full join either side may be null, so row number, source and application code
        ' are taken from revenue when present and from expense otherwise.
        strRetorno = strRetorno & " CASE WHEN SaldoReceita.nrLinha IS NULL THEN SaldoDespesa.nrLinha ELSE SaldoReceita.nrLinha END nrLinha, "
        strRetorno = strRetorno & " CASE WHEN SaldoReceita.cdFonteRecurso IS NULL THEN SaldoDespesa.cdFonteRecurso ELSE SaldoReceita.cdFonteRecurso END cdFonteRecurso, "
        If PorCodigoAplicacao Then
            strRetorno = strRetorno & " CASE WHEN SaldoReceita.cdAplicacao IS NULL THEN SaldoDespesa.cdAplicacao ELSE SaldoReceita.cdAplicacao END idCodigoAplicacao, "
        End If

        If optListar.Item(0).Value = True Then
            strRetorno = strRetorno & " cdReceita, cdDespesa, "
        End If

        strRetorno = strRetorno & " vlRecPrevistaNoMes, "
        strRetorno = strRetorno & " vlArrecadadoNoMes, "
        strRetorno = strRetorno & " vlRecPrevistaNoAno, "
        strRetorno = strRetorno & " vlArrecadadoNoAno, "
        strRetorno = strRetorno & " vlDesDotacaoInicial, "
        strRetorno = strRetorno & " vlDesDotacaoAtualizada, "
        strRetorno = strRetorno & " vlDesLiberado, "
        strRetorno = strRetorno & " vlDesEmpenhadoMes, "
        strRetorno = strRetorno & " vlDesEmpenhadoAno, "
        strRetorno = strRetorno & " vlDesEmLiquidacao, "
        strRetorno = strRetorno & " vlDesLiquidado, "
        strRetorno = strRetorno & " vlDesPago, "
        strRetorno = strRetorno & " vlSaldoInicial, "
        strRetorno = strRetorno & " vlDebitoAno, "
        strRetorno = strRetorno & " vlCreditoAno, "
        ' Final bank balance is opening plus debits minus credits: 500 + 200 - 150 gives 550.
        strRetorno = strRetorno & " vlSaldoInicial + vlDebitoAno - vlCreditoAno AS vlSaldoFinal "

        strRetorno = strRetorno & " FROM ( "
        strRetorno = strRetorno & parSQLReceita
        strRetorno = strRetorno & " ) SaldoReceita "

        strRetorno = strRetorno & " FULL JOIN "
        strRetorno = strRetorno & " ( "
        strRetorno = strRetorno & parSQLDespesa
        strRetorno = strRetorno & " ) SaldoDespesa "

        ' Rows pair on source, on application code when splitting by code, and in analytic mode on
        ' row number too. Example: a source with three revenues and two expenses gives rows 1 and
        ' 2 with both sides and row 3 with revenue only.
        strRetorno = strRetorno & " ON SaldoReceita.cdFonteRecurso = SaldoDespesa.cdFonteRecurso "
        If PorCodigoAplicacao Then
            strRetorno = strRetorno & " AND SaldoReceita.cdAplicacao = SaldoDespesa.cdAplicacao "
        End If
        If optListar.Item(0).Value = True Then
            strRetorno = strRetorno & " AND SaldoReceita.nrLinha = SaldoDespesa.nrLinha "
        End If

        strRetorno = strRetorno & " LEFT JOIN "
        strRetorno = strRetorno & " ( "
        strRetorno = strRetorno & parSQLContaBanco
        strRetorno = strRetorno & " ) Conta"
        ' Matching on either side's source keeps bank values on rows that exist only as revenue or
        ' only as expense.
        strRetorno = strRetorno & " ON Conta.cdFonteRecurso IN (SaldoReceita.cdFonteRecurso, SaldoDespesa.cdFonteRecurso)"

        strRetorno = strRetorno & " ) BalancetePorFonte "

        strRetorno = strRetorno & " LEFT JOIN QueryFonteRecurso "
        strRetorno = strRetorno & " ON BalancetePorFonte.cdFonteRecurso = QueryFonteRecurso.cdFonteRecurso "

        If PorCodigoAplicacao Then
            strRetorno = strRetorno & " LEFT JOIN DATAVIEW_CODIGO_APLICACAO "
            strRetorno = strRetorno & " ON BalancetePorFonte.idCodigoAplicacao = DATAVIEW_CODIGO_APLICACAO.idCodigoAplicacao "
        End If

        ' Output is ordered by source, then code when splitting by code, then row number, keeping
        ' paired lines together.
        strRetorno = strRetorno & " ORDER BY cdFonteRecurso "

        If PorCodigoAplicacao Then strRetorno = strRetorno & ", cdAplicacao"
        strRetorno = strRetorno & ", nrLinha"


        Return strRetorno

    End Function

    ''' <summary>
    ''' Creates the report from the template file, publishes its signers, sets the header variables
    ''' and attaches the data container under the name the template reads. If publishing signers
    ''' fails, nothing is shown.
    ''' </summary>
    Private Sub subImprimeRelatorio(parBalancetePorFonte As clsContainer)

        Dim objProgresso As clsProgresso
        Dim DevRpt As clsRelatorioDesenvolvimento
        Dim intTipoRelatorio As Integer

        objProgresso = New clsProgresso
        DevRpt = New clsRelatorioDesenvolvimento

        intTipoRelatorio = funRetornaTipoRelatorio()

        '- Barra de progresso

        objProgresso.BotaoCancela = False
        objProgresso.TipoImagem = SUConstantes.vbProgressoImagemRelogio
        objProgresso.Titulo = "Aguarde"
        objProgresso.Mensagem(1) = "Carregando Dados..."
        ' The progress window is shown and hidden at once, before the report is created.
        objProgresso.MostraJanela()

        objProgresso.EscondeJanela()


        ' The period runs from the first to the last day of the chosen month of the exercise year,
        ' built from a day/month/year string.
        DevRpt = fugCreateDevReport(loccdRelatorio, "Balancete_Por_Fonte_de_Recurso.mrt", CShort(Val(Me.mskcdUG.Text)),
                                   VB6Methods.CDate6("01/" & Val(Me.mskMes.Text) & "/" & glbExercicio),
                                   fugRetornaUltimoDiaMes(CDate("01/" & Val(Me.mskMes.Text) & "/" & glbExercicio)),
                                   "", enuOrientacao.Retrato, False, 0, 0, #12/30/1899#)

        If FugPublicarAssinantesRelatorio(DevRpt, loccdRelatorio, CShort(Val(Me.mskcdUG.Text)), "") = False Then
            Exit Sub
        End If

        DevRpt.ConfiguraVariavel("cdUG", Me.mskcdUG.Text)
        DevRpt.ConfiguraVariavel("dsUG", VB6Methods.Format6(Me.mskcdUG.Text, "#0000", 0, 0) & " - " & Me.mskcdUG.Description)
        ' The header date reuses the month label, replacing its "/" with " de ".
        DevRpt.ConfiguraVariavel("dtInicial", Replace(Me.lblDsMesExtenso.Caption, "/", " de "))
        DevRpt.ConfiguraVariavel("dtAnoExercicio", glbExercicio)
        DevRpt.ConfiguraVariavel("nrPaginaInicial", "1")
        DevRpt.ConfiguraVariavel("idTipoRelatorio", intTipoRelatorio)
        DevRpt.ConfiguraVariavel("dsFonte", ObterInformacoesRodape())

        ' The container name must match the data source the template expects.
        DevRpt.AdicionaContainer("XML_BalancetePorFonte", parBalancetePorFonte)

        DevRpt.MostraRelatorio()

    End Sub


    ''' <summary>
    ''' Maps three flags to the enumeration value passed to the template. Example: glbUsaAudesp off,
    ''' analytic option and splitting by code selected gives 8
    ''' (enuAnaliticoPorFonte_CodigoAplicacao).
    ''' </summary>
    Private Function funRetornaTipoRelatorio() As Integer

        '01- Balancete por Fonte - Sintético(AUDESP) - SAC
        '02- Balancete por Fonte - Analítico(AUDESP) - SAC
        '03- Balancete por Fonte e Por CodigoAplicacao - Sintético(AUDESP) - SAC
        '04- Balancete por Fonte e Por CodigoAplicacao - Analítico(AUDESP) - SAC
        '05- Balancete por Fonte Sintético - SAC
        '06- Balancete por Fonte  Analítico - SAC
        '07- Balancete por Fonte e Por CodigoAplicacao - Sintético - SAC
        '08- Balancete por Fonte e Por CodigoAplicacao - Analítico - SAC

        Dim intTipoRelatorio As Integer
        If glbUsaAudesp = True Then

            If optListar.Item(0).Value Then 'Analítico
                If PorCodigoAplicacao Then
                    intTipoRelatorio = enuTipoRelatorio.enuAUDESP_AnaliticoPorFonte_CodigoAplicacao
                Else
                    intTipoRelatorio = enuTipoRelatorio.enuAUDESP_AnaliticoPorFonte
                End If
            Else
                If PorCodigoAplicacao Then
                    intTipoRelatorio = enuTipoRelatorio.enuAUDESP_SinteticoPorFonte_CodigoAplicacao
                Else
                    intTipoRelatorio = enuTipoRelatorio.enuAUDESP_SinteticoPorFonte
                End If
            End If

        Else

            If optListar.Item(0).Value Then 'Analítico
                If PorCodigoAplicacao Then
                    intTipoRelatorio = enuTipoRelatorio.enuAnaliticoPorFonte_CodigoAplicacao
                Else
                    intTipoRelatorio = enuTipoRelatorio.enuAnaliticoPorFonte
                End If
            Else
                If PorCodigoAplicacao Then
                    intTipoRelatorio = enuTipoRelatorio.enuSinteticoPorFonte_CodigoAplicacao
                Else
                    intTipoRelatorio = enuTipoRelatorio.enuSinteticoPorFonte
                End If
            End If

        End If

        Return intTipoRelatorio

    End Function

    ''' <summary>
    ''' Resets the form to its defaults: current movement month and its label, analytic option, code
    ''' column shown or hidden by glbidUtilizaAplicacao, an empty grid, and the default report
    ''' settings. It also fills the user's unit, loads that unit's group and re-enables Print.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.mskMes.Text = Month(glbDtMovimento)
        Me.lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(Me.mskMes.Text))) & "/" & Year(glbDtMovimento)
        Me.optListar.Item(0).Value = True
        '- Exibe código de aplicação somente se usuário utilizá-lo
        If glbidUtilizaAplicacao <> SULibrary.vbSemAplicacao Then
            Me.chkListaCodigoAplicacao.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
            Me.trgFonteRecurso.ColumnVisible(2) = True
            Me.trgFonteRecurso.Width = 3585
            ReDim locTypFonteRecurso(0)
            Me.trgFonteRecurso.Rows = 0
            Me.trgFonteRecurso.Refresh(0)
        Else
            Me.chkListaCodigoAplicacao.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
            Me.trgFonteRecurso.ColumnVisible(2) = False
            Me.trgFonteRecurso.Width = 1700
            ReDim locTypFonteRecurso(0)
            Me.trgFonteRecurso.Rows = 0
            Me.trgFonteRecurso.Refresh(0)
        End If

        locInFonteRecurso = ""
        locInAplicacao = ""
        loccdRelatorio = 369
        locdsTitulo1 = "Balancete por Fontes de Recursos"
        locdsTitulo2 = ""
        locnrSaltoLinhas = 0
        locdsComentario1 = ""
        locdsComentario2 = ""
        locidImprimeRodape = "S"
        locnrMargemSuperior = 0
        locnrMargemEsquerda = 0
        Me.sbbButtonBar.ButtonEnabled("Imprime") = True

        '- Preenche Unidade Gestora do usuário
        If glbPermissaoUG = 9999 Then
            ' A user not tied to one unit gets the creation unit; otherwise the permitted unit is
            ' filled in.
            Me.mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
            Me.mskcdUG.Description = glbdsUGCriacao
        Else
            Me.mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
            Me.mskcdUG.Description = glbdsPermissaoUG
        End If

        ' The group is read for the code now in the field, so queries built before the user
        ' changes the unit already have a group to filter by.
        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = mskcdUG.Text
        'Consulta o grupo de ug habilitado para o usuário
        clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

        supVoltaCampo(mskcdUG)
    End Sub

    ''' <summary>
    ''' Sets up once per load what the print path relies on: the "all sources" sentinel from the
    ''' source mask, the application mask and maximum code, and the account lists for bank balances.
    ''' It also lays out the grid for the user's application setting.
    ''' </summary>
    Private Sub Form_Load() Handles Me.Load
        Dim strMascara As String = ""
        Dim clsPlanoContaGruposAssunto As New clsPlanoCtaSellenorAssunto
        Dim dtVigencia As Date

        ' Masks and account groups are read as valid on 31 December of the exercise year.
        dtVigencia = VB6Methods.CDate6("12/31/" & glbExercicio)

        Call subPoeHelpContexIdObjetos(Me)
        supAtribuiPermissaoBotoes(Me)

        supCentralizaForm(Me)
        supTornaLabelTransparente(Me)

        If modAcessoSistema.SISTEMA_ENTRADA = "ORcetil" Then
            funParametrosRelatorio("ORcetil",
                                       369, 112, "I", "Balancete por Fonte de Recursos", "<@                                      @> Balancete por Fonte de Recursos                                                       Folha: " & ChrW(14) & "####",
                                       "<@                                      @><@                                                                 @>", " ")
        End If

        '- Monta a Mascara
        strMascara = fugRetornaMascara(enuMascara.enumsk_fonterecurso, dtVigencia)

        'Formata mascara
        locTodasFonteRecurso = CInt(VB6Methods.String6(VB6Methods.Len6(supTiraMascara(strMascara, 1)), "9"))

        Me.glfParametrosMovimento = New clsParametrosPL
        Me.glfParametrosMovimento.CarregaVigencia("01/01/" & glbExercicio)

        Me.glfmascaracdAplicacao = ""
        If glfParametrosMovimento.UtilizaCodigoAplicacao Then
            Me.glfmascaracdAplicacao = glfParametrosMovimento.MascaraCodigoAplicacao
        ElseIf glfParametrosMovimento.UtilizaDetalhamentoFR Then
            Me.glfmascaracdAplicacao = glfParametrosMovimento.MascaraDetalhamentoFR
        End If
        ' Zeros in the mask become #, so "0.00" turns into "#.##".
        Me.glfmascaracdAplicacao = Replace(Me.glfmascaracdAplicacao, "0", "#")

        ReDim locTypFonteRecurso(0)
        Me.trgFonteRecurso.Rows = 0
        Me.trgFonteRecurso.Refresh(0)

        '- Deve buscar a primeira vigencia anterior ao dia 1o. de janeiro (inicio do exercicio contabil)
        clsPlanoContaGruposAssunto.Inicializar(fugBuscaVigenciaPlanoConta(dtVigencia), "0", "", "", "A", dtVigencia)
        glfContasMovimento = clsPlanoContaGruposAssunto.funRetornaContas(enuCodigoGruposAssuntoPlano.Movimento, ",", dtVigencia)
        If glfContasMovimento = "" Then Me.glfContasMovimento = "-1"

        glfContasAplicacaoFinanceira = clsPlanoContaGruposAssunto.funRetornaContas(enuCodigoGruposAssuntoPlano.AplicacaoFinanceira, ",", dtVigencia)
        If glfContasAplicacaoFinanceira = "" Then glfContasAplicacaoFinanceira = "-1"

        'Mostra as colunas para preenchimento somente se o usuário utilizá-las
        If glbidUtilizaAplicacao = vbSemAplicacao Then
            Me.chkListaCodigoAplicacao.Visible = False
            Me.trgFonteRecurso.ColumnVisible(2) = False
            Me.trgFonteRecurso.Width = 1700
            Me.trgFonteRecurso.Left = 240
        Else
            'Si-fplan sempre utiliza o campo de aplicação, mas possui somente 3 níveis jamais 6 como os outros sistemas.
            'a implementação abaixo deverá prevalecer pois foi homologada pelo Suporte. AUDESP

            Me.locTodosCodigoAplicacao = CInt(Replace(Replace(Me.glfmascaracdAplicacao, ".", ""), "#", "9"))
            If glbidUtilizaAplicacao = enuidAplicacao.Detalhamento Then
                Me.chkListaCodigoAplicacao.Caption = "Por &Detalhamento da Fonte"
                Me.trgFonteRecurso.ColumnName(2) = "Detalhamento da Fonte"
                Me.locTodosCodigoAplicacao = 999999
            End If
            ' The grid column mask uses & wherever the display mask has #.
            Me.trgFonteRecurso.ColumnMask(2) = Replace(Me.glfmascaracdAplicacao, "#", "&")
        End If

        ' Marks the form so the first Paint clears it once through supLimpaForm and turns on
        ' KeyPreview.
        Me.Tag = "#LIMPAR#"

    End Sub

    Private Sub Form_Paint() Handles Me.Paint
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            supLimpaForm(Me)
            Me.KeyPreview = True
        End If
    End Sub

    ''' <summary>
    ''' Deletes the current grid row by shifting every later entry down one slot and shrinking the
    ''' array by one. Example: with three rows, deleting row 2 copies entry 3 into 2 and leaves
    ''' UBound 2. When the last row goes, a new blank row is added so the grid is never left empty;
    ''' with no current row, focus moves to the check box instead.
    ''' </summary>
    Private Sub ExcluiLinha()
        If Me.trgFonteRecurso.RowIndex > 0 Then
            For locContador = Me.trgFonteRecurso.RowIndex + 1 To Me.trgFonteRecurso.Rows
                locTypFonteRecurso(locContador - 1).cdFonteRecurso = locTypFonteRecurso(locContador).cdFonteRecurso
                locTypFonteRecurso(locContador - 1).cdAplicacao = locTypFonteRecurso(locContador).cdAplicacao
            Next
            ReDim Preserve locTypFonteRecurso(VB6ArrayMethods.UBound6(locTypFonteRecurso, 1) - 1)
            If VB6ArrayMethods.UBound6(locTypFonteRecurso, 1) = 0 Then
                Call IncluiNovaLinha()
            Else
                Me.trgFonteRecurso.Rows = VB6ArrayMethods.UBound6(locTypFonteRecurso, 1)
                Me.trgFonteRecurso.Refresh(0)
            End If
        Else
            supVoltaCampo(Me.chkListaCodigoAplicacao)
        End If
    End Sub

    ''' <summary>
    ''' Appends one blank entry and grows the grid to match, keeping UBound equal to the row count.
    ''' </summary>
    Private Sub IncluiNovaLinha()
        ReDim Preserve locTypFonteRecurso(VB6ArrayMethods.UBound6(locTypFonteRecurso, 1) + 1)
        Me.trgFonteRecurso.Rows = VB6ArrayMethods.UBound6(locTypFonteRecurso, 1)
    End Sub

    ''' <summary>
    ''' Turns the grid into the filter fields. Each row with a source adds it to locInFonteRecurso
    ''' and counts it; each row with a code adds its id to locInAplicacao and counts it. A row with
    ''' both cells blank sets locQtdeFonte to the "all sources" sentinel and stops the scan at once,
    ''' before the lists are wrapped. Example: rows ("1", "") and ("2", "5") give "(1,2)", two
    ''' sources and one code.
    ''' </summary>
    Private Sub subSelecionaFonte()
        For locContador = 1 To VB6ArrayMethods.UBound6(locTypFonteRecurso, 1)
            If String.IsNullOrWhiteSpace(locTypFonteRecurso(locContador).cdFonteRecurso) And String.IsNullOrWhiteSpace(locTypFonteRecurso(locContador).cdAplicacao) Then
                locQtdeFonte = locTodasFonteRecurso
                Exit Sub
            End If
            If Not String.IsNullOrWhiteSpace(locTypFonteRecurso(locContador).cdFonteRecurso) Then
                locQtdeFonte = locQtdeFonte + 1
                locInFonteRecurso = locInFonteRecurso & locTypFonteRecurso(locContador).cdFonteRecurso & ","
            End If
            If Not String.IsNullOrWhiteSpace(locTypFonteRecurso(locContador).cdAplicacao) Then
                locInAplicacao = locInAplicacao & fugRetornaidCdAplicacao(CInt(locTypFonteRecurso(locContador).cdAplicacao), 0) & ","
                locQtdeAplicacao = locQtdeAplicacao + 1
            End If
        Next

        ' Trailing commas are removed and the lists wrapped in parentheses, so they can follow IN
        ' directly.
        If locInFonteRecurso <> "" Then
            locInFonteRecurso = "(" & locInFonteRecurso.TrimEnd(","c) & ")"
        End If
        If locInAplicacao <> "" Then
            locInAplicacao = "(" & locInAplicacao.TrimEnd(","c) & ")"
        End If

    End Sub

#End Region

#Region "Fonte de Recursos"

    Private Sub mskcdUG_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdUG.KeyDown

    End Sub

    ''' <summary>
    ''' Validates the typed unit against the group register; a user tied to one unit is warned and
    ''' sent back when the code differs from that unit.
    ''' </summary>
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

        'Cira e carrega o Grupo Unidade Gestora para a Unidade Gestora informada
        If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) Then

            If glbPermissaoUG <> 9999 Then

                If Val(mskcdUG.Text) <> glbPermissaoUG Then
                    supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", 64)
                    supVoltaCampo(mskcdUG)
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Months above 12 are rejected with a message; the label is rebuilt from the typed month and
    ''' the year of the movement date.
    ''' </summary>
    Private Sub mskMes_Leave() Handles mskMes.Leave
        Me.mskMes.Text = Me.mskMes.Text

        If supValidaCampo(mskMes) Then
            If supCampoPreenchido(mskMes) Then

                If Val(Me.mskMes.Text) > 12 Then
                    supSMsgBox("Mês Inválido!", 48)
                    supVoltaCampo(Me.mskMes)
                End If

                Me.lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(Me.mskMes.Text))) & "/" & Year(glbDtMovimento)

            End If
        End If
    End Sub

    ''' <summary>
    ''' The spinner clamps values above 12 to 12 and decreases only while above 1, so it stays
    ''' within 1 to 12.
    ''' </summary>
    Private Sub SpndtMes_DownClick() Handles SpndtMes.DownClick
        If Val(Me.mskMes.Text) > 12 Then
            Me.mskMes.Text = "12"
        Else
            If Val(Me.mskMes.Text) > 1 Then
                Me.mskMes.Text = CStr(Val(Me.mskMes.Text) - 1)
            End If
        End If
        Me.lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(Me.mskMes.Text))) & "/" & Year(glbDtMovimento)
    End Sub

    Private Sub SpndtMes_UpClick() Handles SpndtMes.UpClick
        ' Increases only while below 12.
        If Val(Me.mskMes.Text) < 12 Then
            Me.mskMes.Text = CStr(Val(Me.mskMes.Text) + 1)
        End If
        Me.lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(Me.mskMes.Text))) & "/" & Year(glbDtMovimento)
    End Sub

    Private Sub trgFonteRecurso_CellChange() Handles trgFonteRecurso.CellChange
        supTGCellChange(trgFonteRecurso)
    End Sub

    ''' <summary>
    ''' Lookup button for the grid. Column 1 picks a source. Column 2 picks an application code and
    ''' pads it with zeros to the length of the unmasked mask: on the right for application codes,
    ''' on the left for fund-source details. Example: a six-digit mask and a returned "12" give
    ''' "120000" or "000012".
    ''' </summary>
    Private Sub trgFonteRecurso_ButtonClick() Handles trgFonteRecurso.ButtonClick
        Dim strRetorno As String = ""
        Dim strCodigo As String

        If trgFonteRecurso.ColumnIndex = 1 Then

            '- Busca uma tabela generalizada qualquer
            strCodigo = "FonteRecurso"
            funConsultaTabela(strCodigo, True)
            If glbItemSelect <> "" Then
                supTGItemSelect(trgFonteRecurso)
                ' The selection global is reset to Null after the value is placed in the cell.
                glbItemSelect = VB6VariantMethods.Null6
            End If
        ElseIf trgFonteRecurso.ColumnIndex = 2 Then

            '- Busca uma tabela generalizada qualquer
            glbWhere = "idAplicacao = 1"
            strCodigo = "CodigoAplicacao"
            funConsultaTabela(strCodigo, True)
            If glbItemSelect <> "" Then
                strRetorno = supTiraMascara(glbItemSelect, locNivelRetorno)
                If glbidUtilizaAplicacao = SULibrary.vbAplicacao Then
                    glbItemSelect = Trim(strRetorno) & VB6Methods.String6(VB6Methods.Len6(supTiraMascara(glfmascaracdAplicacao, locNivelRetorno)) - VB6Methods.Len6(strRetorno), "0")
                Else
                    glbItemSelect = VB6Methods.String6(VB6Methods.Len6(supTiraMascara(glfmascaracdAplicacao, locNivelRetorno)) - VB6Methods.Len6(strRetorno), "0") & Trim(strRetorno)
                End If
                supTGItemSelect(trgFonteRecurso)
                glbItemSelect = VB6VariantMethods.Null6
            End If
        End If

    End Sub

    Private Sub trgFonteRecurso_ColumnChange() Handles trgFonteRecurso.ColumnChange
        Select Case trgFonteRecurso.ColumnIndex
            Case 1
                ' Help id is the form's id with the column number appended, so a form id of 42
                ' gives 421 and 422.
                Me.trgFonteRecurso.HelpContextID = CStr(Me.HelpContextID) & 1
            Case 2
                Me.trgFonteRecurso.HelpContextID = CStr(Me.HelpContextID) & 2
        End Select
    End Sub

    Private Sub trgFonteRecurso_RowDelete(Row As Integer) Handles trgFonteRecurso.RowDelete
        Call ExcluiLinha()
    End Sub

    ''' <summary>
    ''' Supplies cell text for the virtual grid straight from locTypFonteRecurso, using the row
    ''' number as the array index.
    ''' </summary>
    Private Sub trgFonteRecurso_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgFonteRecurso.Fetch
        Select Case Col
            Case 1
                Value = Trim(locTypFonteRecurso(Row).cdFonteRecurso)
            Case 2
                Value = Trim(locTypFonteRecurso(Row).cdAplicacao)
        End Select

    End Sub

    ''' <summary>
    ''' Tooltips show the cell's code followed by its description: the source number for column 1,
    ''' and for column 2 the masked code with the description found for its unmasked value.
    ''' </summary>
    Private Sub trgFonteRecurso_FetchToolTip(Row As Integer, Col As Short, ColumnText As String, ByRef Value As String) Handles trgFonteRecurso.FetchToolTip
        Dim strRetorno As String = ""

        Me.trgFonteRecurso.ReferenceRow = Row
        If Col = 1 And Trim(trgFonteRecurso.ColumnText(Col)) <> "" Then
            strRetorno = CStr(Val(Me.trgFonteRecurso.ColumnText(1))) & " - " & funBuscaFonteRecurso(CInt(Val(trgFonteRecurso.ColumnText(1))), True, False, 0, "")
        ElseIf Col = 2 And Trim(trgFonteRecurso.ColumnText(Col)) <> "" Then
            strRetorno = ""
            strRetorno = supEditaMascara(Me.trgFonteRecurso.ColumnText(2), Me.glfmascaracdAplicacao) & " - " & funBuscaCodigoAplicacao(CInt(supTiraMascara(Me.trgFonteRecurso.ColumnText(2), Me.locNivelRetorno)), True, 0, 0, 0)
        End If
        Value = strRetorno

    End Sub

    ''' <summary>
    ''' Entering an empty grid creates its first row, so there is always a row to edit.
    ''' </summary>
    Private Sub trgFonteRecurso_Enter() Handles trgFonteRecurso.Enter
        supTGGotFocus(trgFonteRecurso)
        If Me.trgFonteRecurso.Rows = 0 Then
            Call IncluiNovaLinha()
        End If
    End Sub

    Private Sub trgFonteRecurso_RowInsert(Row As Integer) Handles trgFonteRecurso.RowInsert
        Call IncluiNovaLinha()
    End Sub

    Private Sub trgFonteRecurso_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgFonteRecurso.KeyDown
        ' Routes the helper's result codes: back to the check box, on to the button bar, add a row
        ' or delete the current row.
        Select Case supTGKeyDown(trgFonteRecurso, KeyCode, Shift)
            Case 800
                supVoltaCampo(Me.chkListaCodigoAplicacao)
                Exit Sub
            Case 900
                supVoltaCampo(sbbButtonBar)
                Exit Sub
            Case 1000
                Call IncluiNovaLinha()
                Exit Sub
            Case 1100
                Call ExcluiLinha()
                Exit Sub
        End Select

    End Sub

    Private Sub trgFonteRecurso_keyPress(ByRef KeyAscii As Short) Handles trgFonteRecurso.KeyPress
        supTGKeyPress(trgFonteRecurso, KeyAscii)
    End Sub

    Private Sub trgFonteRecurso_Leave() Handles trgFonteRecurso.Leave
        supValidaCampo(trgFonteRecurso)
    End Sub

    ''' <summary>
    ''' On row change, the cursor first jumps to the first fully blank row, if any. Otherwise the
    ''' row above the current one is compared with the other rows: by source alone when no
    ''' application code is used, by source and code together otherwise. A duplicate shows a message
    ''' and returns the cursor to that row. Example: with the cursor on row 3, row 2 is checked
    ''' against rows 1 up to the second-to-last.
    ''' </summary>
    Private Sub trgFonteRecurso_RowChange() Handles trgFonteRecurso.RowChange
        Dim lngLinAnterior As Short
        Dim lngLin As Short

        '- Posicao de linha anterior
        lngLinAnterior = 0
        If Me.trgFonteRecurso.RowIndex > 0 Then
            lngLinAnterior = Me.trgFonteRecurso.RowIndex - 1
        End If

        '- Posiciona em branco caso exista
        For lngLin = 1 To Me.trgFonteRecurso.Rows
            If Trim(locTypFonteRecurso(lngLin).cdFonteRecurso) = "" And Trim(locTypFonteRecurso(lngLin).cdAplicacao) = "" Then
                Me.trgFonteRecurso.RowIndex = lngLin
                Me.trgFonteRecurso.Refresh(0)
                Exit Sub
            End If
        Next

        If Me.trgFonteRecurso.Rows > 1 Then
            For lngLin = 1 To Me.trgFonteRecurso.Rows - 1
                If lngLin <> lngLinAnterior And lngLinAnterior <> 0 Then
                    If glbidUtilizaAplicacao = vbSemAplicacao Then
                        If locTypFonteRecurso(lngLinAnterior).cdFonteRecurso = locTypFonteRecurso(lngLin).cdFonteRecurso Then
                            supSMsgBox("Já existe esta fonte de recurso informada!", 48)
                            Me.trgFonteRecurso.RowIndex = lngLinAnterior
                            Exit Sub
                        End If
                    Else
                        If locTypFonteRecurso(lngLinAnterior).cdFonteRecurso = locTypFonteRecurso(lngLin).cdFonteRecurso And
                           locTypFonteRecurso(lngLinAnterior).cdAplicacao = locTypFonteRecurso(lngLin).cdAplicacao Then
                            supSMsgBox("Já existe esta fonte de recurso informada!", 48)
                            Me.trgFonteRecurso.RowIndex = lngLinAnterior
                            Exit Sub
                        End If
                    End If
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Validates each edited cell and writes the accepted value to locTypFonteRecurso; setting
    ''' Cancel keeps the old value and the focus. Empty values are always accepted, which clears
    ''' that cell's filter.
    ''' </summary>
    Private Sub trgFonteRecurso_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgFonteRecurso.CellValidate
        Dim lngCodigo As String = ""
        Dim strMascaraAplicacao As String = ""

        '- Cada case com sua coluna na trgMovimentacao
        Select Case Col

            Case 1
                '- Trata coluna de Fonte de Recursos
                If Value <> "" Then
                    ' A source must be numeric and registered, checked by an empty description
                    ' from funBuscaFonteRecurso.
                    If VB6Methods.IsNumeric6(Value) Then
                        If funBuscaFonteRecurso(CInt(Val(Value)), False, False, 0, "") = "" Then
                            supSMsgBox("Código da fonte de recurso não cadastrado!", 48)
                            Cancel = True
                            Exit Sub
                        End If
                    Else
                        supSMsgBox("Código da fonte de recurso não numérico!", 48)
                        Cancel = True
                        Exit Sub
                    End If
                End If
                locTypFonteRecurso(Row).cdFonteRecurso = Value

            Case 2
                '- Trata coluna de Aplicação/Detalhamento FR
                If Value <> "" Then
                    If VB6Methods.IsNumeric6(Value) Then
                        If glbidUtilizaAplicacao = vbAplicacao Then
                            lngCodigo = supTiraMascara(Value, locNivelRetorno)
                        End If
                        strMascaraAplicacao = Replace(Replace(Me.glfmascaracdAplicacao, ".", ""), "#", "9")
                        ' The value checked against the register is the typed number, so "007" is
                        ' looked up as 7 for fund-source details.
                        lngCodigo = CStr(Val(Value))
                        ' Application codes shorter than the mask are right-padded with zeros, and
                        ' the padded text replaces the cell value. Example: with a six-digit mask,
                        ' "12" becomes "120000" and is looked up as 120000.
                        If glbidUtilizaAplicacao = vbAplicacao Then
                            If VB6Methods.Len6(strMascaraAplicacao) > VB6Methods.Len6(Value) Then
                                lngCodigo = Trim(Value) & VB6Methods.String6(VB6Methods.Len6(strMascaraAplicacao) - VB6Methods.Len6(Value), "0")
                                Value = lngCodigo
                            End If
                        End If

                        If funBuscaCodigoAplicacao(CInt(lngCodigo), False, 0, 0, 0) = "" Then
                            If glbidUtilizaAplicacao = SULibrary.vbAplicacao Then
                                supSMsgBox("Código de aplicação não cadastrado!", 48)
                            Else
                                supSMsgBox("Detalhamento da Fonte de Recursos não cadastrado!", 48)
                            End If
                            Cancel = True
                            Exit Sub
                        End If
                    Else
                        If glbidUtilizaAplicacao = vbAplicacao Then
                            supSMsgBox("Código de aplicação não numérico!", 48)
                        Else
                            supSMsgBox("Detalhamento da Fonte de Recursos não numérico!", 48)
                        End If
                        Cancel = True
                        Exit Sub
                    End If
                End If

                locTypFonteRecurso(Row).cdAplicacao = Value
        End Select
    End Sub

#End Region

    ''' <summary>
    ''' One grid row: source and application code kept as the typed text, where blank means "not
    ''' given".
    ''' </summary>
    Friend Structure typFonteRecurso
        Dim cdFonteRecurso As String
        Dim cdAplicacao As String
    End Structure

End Class
