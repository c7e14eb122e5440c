' Shows the ledger of one revenue item ("receita") for a management unit and a date range, with a
' summary of balances above a grid of movement rows. The user fills the UG, the receita and the
' two dates, and each field's Leave handler validates it; validating the receita enables the
' Consulta and Imprime buttons. Consulta writes an audit log and then calls CarregaConsulta, which
' fills the summary from clsReceita and loads the movement rows into glfGridData, bound to
' trgReceita. Imprime reruns the same load, hides the columns not chosen for printing, adds header
' lines and exports the grid. The dates travel through the shared fields locdtInicial and
' locdtFinal, and subMontaGrid must run before any load because it creates glfGridData.
Imports VB = Microsoft.VisualBasic
Imports SUControls.VB
Imports Microsoft.Office.Interop

Imports SULibrary
Imports VBLibrary

Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Dominio.Negocio
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.PL.Dominio.Negocio

Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio

''' <summary>
''' Its fields prefixed glf and loc hold the form's own state. glbWhere is set just before each
''' funConsultaTabela call, and glbItemSelect is read and cleared right after it, so these globals
''' carry the lookup filter in and the chosen code back out.
''' </summary>
Public Class frmConsultaRazaoReceitaSTN
    ''' <summary>
    ''' Created with the form and set to Nothing at the end of each CarregaConsulta that completes.
    ''' </summary>
    Private cValoresResumo As New SULibrary.clsContainer

    ''' <summary>
    ''' Passed to sugExportaGridPlanilha as the report code when the grid is printed.
    ''' </summary>
    Const glfCdRelatorio As Short = 50
    ''' <summary>
    ''' Set by subConfiguraMascarasObjetos; stays empty when the parameters enable neither the
    ''' application code nor the FR detail.
    ''' </summary>
    Private glfMascaraAplicacao As String = ""
    'Parâmetros de Movimento
    Private glfParametrosMovimento As clsParametrosPL
    '
    Private locReceitaRedutora As Short                         'Informa se a Receita é redutora
    '
    Private locdtInicial As String = "" 'Data Inicial do Movimento - Cabecalho do Documento
    ''' <summary>
    ''' Both dates are written through the ByRef parameter of funDataValida and read by
    ''' CarregaConsulta, both for the balance call and for the BETWEEN filter. Limpa resets both to
    ''' glbDtMovimento.
    ''' </summary>
    Private locdtFinal As String = "" 'Data Final do Movimento - Cabecalho do Documento
    '
    Private glfFiltroTipoRegistro As New clsFiltroTipoRegMovto
    '
    Private glfConfiguracaoCamposGrid As New clsConfiguracaoCamposGrid
    ' PROPERTYS
    Private WithEvents glfGridData As SULibrary.clsGridData
    '--------------------------------------------------------------------------------
    Private glfListaCamposImpressao As String = ""

    ''' <summary>
    ''' Builds a fresh clsParametrosPL, loads its validity as of the first of January of
    ''' glbExercicio, and copies one of its two masks into glfMascaraAplicacao.
    ''' </summary>
    Private Sub subConfiguraMascarasObjetos()
        'Configura mascaras dos objetos'
        '
        Try
            '
            glfParametrosMovimento = New clsParametrosPL
            'Carrega as vigências para as datas de referência
            glfParametrosMovimento.CarregaVigencia("01/01/" & glbExercicio)
            'MASCARA
            glfMascaraAplicacao = ""
            ' ElseIf gives the application-code mask precedence: when both flags are on, the FR
            ' detail mask is never used.
            If glfParametrosMovimento.UtilizaCodigoAplicacao Then
                glfMascaraAplicacao = glfParametrosMovimento.MascaraCodigoAplicacao
            ElseIf glfParametrosMovimento.UtilizaDetalhamentoFR Then
                glfMascaraAplicacao = glfParametrosMovimento.MascaraDetalhamentoFR
            End If
            '
        Catch ex As Exception
            ' The error is only reported. glfParametrosMovimento keeps whatever state it reached,
            ' and Form_Load goes on to build the grid.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Resets all fifteen summary fields to zero. CarregaConsulta calls this first, so when it
    ''' exits early the previous receita's figures are not left on screen. Limpa calls it as well.
    ''' </summary>
    Private Sub subLimparCamposResumo()
        'Objetivo: Limpa Campos do Resumo
        mskVlPrevisaoInicialReceitaBruta.Text = 0
        mskVlPrevisaoInicialDeducoesReceita.Text = 0
        mskVlPrevisaoInicialReceitaLiquida.Text = 0
        mskVlReestimativaReceita.Text = 0
        mskVlPrevisaoAtualizadaReceita.Text = 0
        mskVlArrecadacaoReceitaBruta.Text = 0
        mskVlEstornoArrecadacao.Text = 0
        mskVlDeducaoReceita.Text = 0
        mskVlEstornoDeducao.Text = 0
        mskVlArrecadacaoReceitaLiquida.Text = 0
        '
        mskVlArrecadacaoBrutaAno.Text = 0
        mskVlDeducaoReceitaAno.Text = 0
        mskVlArrecadacaoLiquidaAno.Text = 0
        mskVlSaldoArrecadarAno.Text = 0
        '
        mskVlSaldoArrecadarPeriodo.Text = 0
    End Sub

    ''' <summary>
    ''' Order of work: check that at least one movement type is ticked, build strFiltro, load the
    ''' balances, build and run the movement SQL, fill dsSistemaOrigem for each row, then refresh
    ''' the grid. parIsImpressao = True suppresses the "no movement" message, because Imprime shows
    ''' its own message when the grid is empty.
    ''' </summary>
    Private Sub CarregaConsulta(Optional ByVal parIsImpressao As Boolean = False)
        'Objetivo: Carrega Consulta para a MSFGrid
        '
        Dim strSelect As String = ""
        '
        Dim contFiltro As Short
        ' strFiltro becomes one parenthesised OR of a sub-condition for each ticked box.
        ' contFiltro turns non-zero once a sub-condition exists, so each later one is prefixed
        ' with " OR ".
        Dim strFiltro As String = ""
        'Reinicia os saldos do resumo
        subLimparCamposResumo()

        'Verifica se algum tipo de movimento foi selecionado na consulta
        If chkTipoMov_Arrecadacao.Value = vbUnchecked And _
           chkTipoMov_EstornoArrecadacao.Value = vbUnchecked And _
           chkTipoMov_Deducoes.Value = vbUnchecked And _
           chkTipoMov_EstornoDeducoes.Value = vbUnchecked Then
            'Caso nenhum tipo tenha sido selecionado, então mostra mensagem
            supSMsgBox("Selecione ao menos um Tipo de Movimentação!", vbExclamation + vbOKOnly)
            ' The function returns here before the mouse pointer changes and before any query, so
            ' the grid keeps its previous rows while the summary has already been zeroed.
            supVoltaCampo(chkTipoMov_Arrecadacao)
            Exit Sub
        End If
        'Inicializa Objetos
        VisualBasic6_Support.Screen6.MousePointer = vbHourglass
        'Carrega Movimentação da Receita
        'Cria Filtro dos Tipo de Movimentação
        contFiltro = 0
        ' Example: with only Arrecadação and Deduções ticked and deduction mode on, the finished
        ' filter reads ( (cdTipoMOvimento = 472) OR ( cdTipoMOvimento = 474 AND cdHistoricoSistema
        ' <> 474 ) ).
        strFiltro = "("
        '
        If chkTipoMov_Arrecadacao.Value = vbChecked Then
            strFiltro = strFiltro & " (cdTipoMOvimento = 472) "
            ' -1 is the VB value of True; the code only tests for non-zero, so any non-zero value
            ' would work.
            contFiltro = -1
        End If
        '
        If chkTipoMov_EstornoArrecadacao.Value = vbChecked Then
            If contFiltro <> 0 Then strFiltro = strFiltro & " OR "
            '
            strFiltro = strFiltro & " ("
            '
            strFiltro = strFiltro & " cdTipoMOvimento = 473 "
            '
            If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
                ' In deduction mode, type 474 rows whose cdHistoricoSistema is also 474 belong to
                ' the Estorno de Arrecadação box. The Deduções branch below excludes exactly those
                ' rows, so the two boxes split type 474 rows without overlap.
                strFiltro = strFiltro & " OR (cdTipoMOvimento = 474 AND cdHistoricoSistema = 474 )"
            End If
            'Envelope
            strFiltro = strFiltro & " ) "
            '
            contFiltro = -1
        End If
        '
        If chkTipoMov_Deducoes.Value = vbChecked Then
            If contFiltro <> 0 Then strFiltro = strFiltro & " OR "
            strFiltro = strFiltro & " ("
            If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
                ' Complement of the case above: in deduction mode, deductions are the type 474
                ' rows whose history is not 474.
                strFiltro = strFiltro & " cdTipoMOvimento = 474 AND cdHistoricoSistema <> 474 "
            Else
                ' Without deduction mode, every type 474 row goes to Deduções, and the estorno box
                ' covers type 473 only.
                strFiltro = strFiltro & " cdTipoMOvimento = 474 "
            End If
            'Envelope
            strFiltro = strFiltro & " ) "
            '
            contFiltro = -1
        End If
        '
        If chkTipoMov_EstornoDeducoes.Value = vbChecked Then
            If contFiltro <> 0 Then strFiltro = strFiltro & " OR "
            strFiltro = strFiltro & " (cdTipoMOvimento = 475) "
            contFiltro = -1
        End If
        ' The closing parenthesis makes the whole OR group act as a single term when it is ANDed
        ' into the WHERE clause.
        strFiltro = strFiltro & ")"
        '
        On Error GoTo TrataErro
        'Carrega Saldos
        Dim objReceita As New clsReceita
        '
        Call objReceita.Inicializar(mskCdReceita.Text, mskcdUG.Text)
        '
        If Not objReceita.CarregarSaldosPorReceitaBcteFinanceiro(locdtInicial, _
                                                                 locdtFinal, _
                                                                 fugRetornaValorCombo(cboTipoRegistro)) Then
            '
            supSMsgBox("Erro ao carregar Saldo da Receita", vbExclamation + vbOKOnly)
            '
            GoTo TrataErro
            '
        End If
        '
        mskVlPrevisaoInicialReceitaBruta.Text = objReceita.Saldos.PrevisaoInicialBruta
        ' The summary values come from the clsReceita initialised with the receita and UG texts
        ' and loaded for locdtInicial..locdtFinal and the selected register type. If that load
        ' fails, execution jumps to TrataErro and the summary stays at zero.
        mskVlPrevisaoInicialDeducoesReceita.Text = objReceita.Saldos.PrevisaoInicialDeducoes
        mskVlPrevisaoInicialReceitaLiquida.Text = objReceita.Saldos.PrevisaoInicialLiquida
        mskVlReestimativaReceita.Text = objReceita.Saldos.ReestimativaReceitaLiquida
        mskVlPrevisaoAtualizadaReceita.Text = objReceita.Saldos.PrevisaoAtualizadaReceita
        'Saldos Anuais
        mskVlArrecadacaoReceitaBruta.Text = objReceita.Saldos.ArrecadacaoBrutaPeriodo
        mskVlEstornoArrecadacao.Text = objReceita.Saldos.EstornoArrecadacaoPeriodo
        '
        mskVlDeducaoReceita.Text = objReceita.Saldos.DeducaoReceitaPeriodo
        mskVlEstornoDeducao.Text = objReceita.Saldos.EstornoDeducaoPeriodo
        mskVlArrecadacaoReceitaLiquida.Text = objReceita.Saldos.ArrecadacaoLiquidaPeriodo
        '
        mskVlArrecadacaoBrutaAno.Text = objReceita.Saldos.ArrecadacaoBrutaAno
        mskVlDeducaoReceitaAno.Text = objReceita.Saldos.DeducaoReceitaAno
        mskVlArrecadacaoLiquidaAno.Text = objReceita.Saldos.ArrecadacaoLiquidaAno
        mskVlSaldoArrecadarAno.Text = objReceita.Saldos.SaldoArrecadarAno
        '
        mskVlSaldoArrecadarPeriodo.Text = objReceita.Saldos.SaldoArrecadarPeriodo
        'Consulta Movimentação
        strSelect = ""
        ' The query joins QueryMovimento with QueryHistoricoPadrao through a WHERE condition on
        ' cdHistoricoPadrao, added further down.
        strSelect = strSelect & " SELECT "
        strSelect = strSelect & "       nrSequencia "
        strSelect = strSelect & "      ,dtMovimento"
        strSelect = strSelect & "      ,DsHistoricoTela, "
        ' For history codes 455 and 456 the complement gets " - Empenho: nrEmpenho/dtAnoEmissao"
        ' appended; for all other codes only the second branch below is used.
        strSelect = strSelect & " IIf(cdHistoricoSistema IN (455,456), "
        ' "Encerramento Parcial" is prefixed only when idBcteFinanceiro is 'M', and the " - "
        ' separator appears only when the flag is 'M' and a complement exists. Example: flag 'M',
        ' complement "X", history 455, nrEmpenho 12 gives "Encerramento Parcial - X - Empenho:
        ' 12/" followed by dtAnoEmissao.
        strSelect = strSelect & " iif(idBcteFinanceiro = 'M', 'Encerramento Parcial','') + IIF(ISNULL(DsComplHistorico) OR idBcteFinanceiro <> 'M','',' - ') + CONVERT(VARCHAR(2000),DsComplHistorico) & ' - Empenho: ' & nrEmpenho & '/' & CAST(dtAnoEmissao AS VARCHAR(4))  , iif(idBcteFinanceiro = 'M', 'Encerramento Parcial','') + IIF(ISNULL(DsComplHistorico) OR idBcteFinanceiro <> 'M','',' - ') + CONVERT(VARCHAR(2000),DsComplHistorico) "
        strSelect = strSelect & " AS DsComplHistorico2, "
        strSelect = strSelect & " dtDocumento, idDocumentoPagto, nrDocumentoPagto, nrFundamentoLegal, "
        strSelect = strSelect & " idFundamentoLegal, cdEmenta, CdContaContabil, "
        strSelect = strSelect & " CdFornecedor,CdContrapartida, cdTipoMovimento, "
        strSelect = strSelect & " vlMovimento AS ValorMovimento "
        ' cdConta takes the accounting account when it is positive, otherwise the counterpart
        ' account, otherwise 0. trgReceita_Fetch later shows that 0 as a blank cell.
        strSelect = strSelect & "  ,CASE WHEN cdContaContabil > 0 THEN cdContaContabil "
        strSelect = strSelect & "        WHEN cdContrapartida > 0 THEN cdContrapartida "
        strSelect = strSelect & "        ELSE 0"
        strSelect = strSelect & "    END As cdConta "
        strSelect = strSelect & "  ,idSistema"
        ' Only types 472 and 473 get 'Sim' or 'Não' in the COVID19 column; every other type gets
        ' an empty string.
        strSelect = strSelect & "  ,CASE WHEN cdTipoMovimento in (472,473) THEN CASE WHEN COVID19 = 'S' THEN 'Sim' ELSE 'Não' END "
        strSelect = strSelect & "        ELSE '' END COVID19"
        strSelect = strSelect & " FROM QueryMovimento, QueryHistoricoPadrao "
        ' Val turns the typed code into a number before it is concatenated, so non-numeric text
        ' becomes 0.
        strSelect = strSelect & " WHERE cdReceita = " & Val(mskCdReceita.Text)
        'se Cod.UG = 9999 filtra somente por cdreceita
        If Val(mskcdUG.Text) < 9998 Then
            ' UG codes 9998 and 9999 add no UG condition, so the rows of that receita from every
            ' UG are returned.
            strSelect = strSelect & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
        End If
        strSelect = strSelect & " AND QueryMovimento.cdHistoricoPadrao = QueryHistoricoPadrao.cdHistoricoPadrao"
        '
        If chkTipoMov_Arrecadacao.Value = vbChecked And chkTipoMov_EstornoArrecadacao.Value = vbChecked And chkTipoMov_Deducoes.Value = vbChecked And chkTipoMov_EstornoDeducoes.Value = vbChecked Then
            ' When all four boxes are ticked, this fixed list replaces strFiltro. It includes
            ' codes outside 472–475 and applies no cdHistoricoSistema split, so the full selection
            ' can return rows that no partial combination of boxes returns.
            strSelect = strSelect & " AND cdTipoMovimento IN (470, 471, 472, 473, 474, 475, 476, 477, 520, 521)"
        Else
            strSelect = strSelect & " AND " & strFiltro
        End If
        '
        strSelect = strSelect & " AND (dtMovimento BETWEEN " & funSQLAjustaData(locdtInicial) & " AND " & funSQLAjustaData(locdtFinal) & " )"
        '------------------------------------------------------------------------------------------------------------------------------------------------------------
        strSelect = strSelect & glfFiltroTipoRegistro.fugConsulta_SQL_Tipo_Registro(fugRetornaValorCombo(cboTipoRegistro), " AND QueryMovimento")
        '------------------------------------------------------------------------------------------------------------------------------------------------------------
        strSelect = strSelect & " Order by DtMovimento, nrSequencia"
        '
        glfGridData.Dados.LoadFromSQL(strSelect, glbDatabaseMvtoODBC, 0, False)
        '
        If glfGridData.Dados.Count = 0 And Not parIsImpressao Then
            ' Shown only for an interactive Consulta; the rows that follow still run against the
            ' empty result.
            supSMsgBox("M1401 - Receita sem movimento neste período!", vbExclamation + vbOKOnly)
            supVoltaCampo(mskCdReceita)
        End If
        '
        glfGridData.Dados.MoveFirst()
        ' dsSistemaOrigem is not in the SELECT. It is a grid column declared in subMontaGrid and
        ' is filled here for each row from idSistema.
        Do While Not glfGridData.Dados.EOF
            glfGridData.Dados.FieldByName("dsSistemaOrigem").AsString = fugRetornaSistOrigem(glfGridData.Dados.FieldByName("idSistema").AsInteger)
            glfGridData.Dados.MoveNext()
        Loop
        '
        glfGridData.Atualiza()
        '
        cValoresResumo = Nothing
        '
        VisualBasic6_Support.Screen6.MousePointer = vbDefault
        '
        supVoltaCampo(trgReceita)
        '
        Exit Sub
' Reached from On Error and from a failed balance load. It only releases objReceita, so the
' summary stays as zeroed and the grid keeps its earlier rows.
TrataErro:
        objReceita = Nothing
    End Sub

    Private Sub cboTipoRegistro_Click() Handles cboTipoRegistro.Click
        ' Enables or disables the date fields for the chosen register type; Click and Leave differ
        ' only in the fifth argument passed to sugHabilitaDatas.
        glfFiltroTipoRegistro.sugHabilitaDatas(fugRetornaValorCombo(Me.cboTipoRegistro), Me.mskdtInicial, Me.mskdtFinal, False, False, Nothing)
    End Sub

    Private Sub cboTipoRegistro_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboTipoRegistro.KeyDown
        ' Lets the keyboard open the register-type list through sugAbreCombobox.
        Call sugAbreCombobox(cboTipoRegistro, KeyCode, True)
    End Sub

    Private Sub cboTipoRegistro_Leave() Handles cboTipoRegistro.Leave
        glfFiltroTipoRegistro.sugHabilitaDatas(fugRetornaValorCombo(Me.cboTipoRegistro), Me.mskdtInicial, Me.mskdtFinal, False, True, Nothing)
    End Sub

    ''' <summary>
    ''' The steps run in this order so that the Tag flag is set before the first Paint. subMontaGrid
    ''' runs last so that glfGridData exists before any Consulta, Fetch or tooltip event reads it.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        'Ativa o Help do Windows do Form
        Call subPoeHelpContexIdObjetos(Me)
        'Verifica a Permissao do Botao
        supAtribuiPermissaoBotoes(Me)
        'Tarnsparencia nos Labels
        supTornaLabelTransparente(Me)
        'Centraliza o Form
        supCentralizaForm(Me)
        '-----------------------------------------------------------------
        'GUARDA O VALOR NO TAG PARA VERIFICAR SE O FORM FOI CONSULTADO
        'OU SEJA, SE FOI UNLOAD E VAI SER DADO LOAD NOVAMENTE
        '-----------------------------------------------------------------
        Me.Tag = "#LIMPAR#"
        'Configura Mascaras
        Call subConfiguraMascarasObjetos()
        'Utiliza Aplic da Receita
        If glbidUtilizaAplicacao = enuidAplicacao.enuNaoUtiliza Then
            ' A hidden application field is also left out of the printed header, because Imprime
            ' checks its Visible property.
            mskCdCodigoAplicacao.Visible = False
        ElseIf glbidUtilizaAplicacao = enuidAplicacao.enuUtilizaAplicacao Then
            ' The same control shows either the application code or the FR detail, and only its
            ' caption changes between the two modes.
            mskCdCodigoAplicacao.Caption = "Código de Aplicação"
        ElseIf glbidUtilizaAplicacao = enuidAplicacao.enuUtilizaDetalhamentoFR Then
            mskCdCodigoAplicacao.Caption = "Detalhamento da Fonte"
        End If
        '
        'Monta Grid
        Call subMontaGrid()

    End Sub

    ''' <summary>
    ''' Paint fires many times. The "#LIMPAR#" tag set in Form_Load makes supLimpaForm and
    ''' KeyPreview run only on the first paint after a load, and clearing the tag stops later
    ''' repaints from wiping data the user has entered.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint
        '-----------------------------------------------------------------------------
        'VERIFICA SE ESTA DANDO LOAD, OU SEJA, NÃO FOI UNLOAD ANTERIORMENTE OU SE
        'JÁ FOI CONSULTADO ANTERIORMENTE
        '-----------------------------------------------------------------------------
        If Me.Tag = "#LIMPAR#" Then
            'LIMPA O TAG
            Me.Tag = ""
            'Limpa o Formulario
            supLimpaForm(Me)
            'KeyPreview
            Me.KeyPreview = True
        End If
    End Sub

    ''' <summary>
    ''' Hides the form and drops the filter, configuration and parameter objects that Form_Load or
    ''' subConfiguraMascarasObjetos had set.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        'Close Form
        '--------------------------------------------------------------
        'Limpa o Form quando for dado o unload
        Me.Hide()
        'Libera Objetos
        glfFiltroTipoRegistro = Nothing
        ' After this, any handler that uses glfConfiguracaoCamposGrid or glfFiltroTipoRegistro
        ' needs the form to be loaded again.
        glfConfiguracaoCamposGrid = Nothing
        glfParametrosMovimento = Nothing
    End Sub

    ''' <summary>
    ''' Opens the Receita lookup, restricted by UG through glbWhere unless the UG field holds 9999.
    ''' A choice is copied into the field, glbItemSelect is reset, and TAB is sent so that
    ''' mskCdReceita_Leave validates the chosen code.
    ''' </summary>
    Private Sub mskcdReceita_ButtonClick() Handles mskCdReceita.ButtonClick
        '
        'Permissão da Tela de Benefício Tributário - Sep/2004
        '------------------------------------------------------------
        If Val(mskcdUG.Text) <> 9999 Then
            ' 9998 limits the lookup to receitas of UGs whose idTipoInstituicao is 1, 2 or 7; any
            ' other code except 9999 limits it to that single UG.
            If Val(mskcdUG.Text) = 9998 Then
                glbWhere = " UnidadeGestora.cdUnidadeGestora = Receita.cdUnidadeGestora "
                glbWhere = glbWhere & " AND UnidadeGestora.idTipoInstituicao IN (1,2,7) "
            Else
                glbWhere = " UnidadeGestora.cdUnidadeGestora = " & Val(mskcdUG.Text) & " "
            End If
        End If
        '------------------------------------------------------------
        'Carrega a Consulta da Tabela Receita
        Call funConsultaTabela("Receita", True)
        'Caso foi escolhido um Item do Combo
        If glbItemSelect <> "" Then
            'Atribui a Conta o Valor Selecionado
            mskCdReceita.Text = glbItemSelect
            'Limpa a Constante
            glbItemSelect = VB6VariantMethods.Null6
            'SEND TAB
            SendKeys("{TAB}", False)
        End If
    End Sub


    ''' <summary>
    ''' Any keystroke in the receita field enables Consulta, before the code has been checked
    ''' against the database.
    ''' </summary>
    Private Sub mskCdReceita_KeyPress(ByRef KeyAscii As Short) Handles mskCdReceita.KeyPress
        'Enable button Consulta
        Me.sbbButtonBar.ButtonEnabled("Consulta") = True
    End Sub

    ''' <summary>
    ''' Checks the receita under the same UG restriction as the lookup and loads its UG, nature,
    ''' fonte and aplicação. When the UG field held 9998 or 9999, it is overwritten with the
    ''' receita's own UG, so CarregaConsulta then filters by that real UG.
    ''' </summary>
    Private Sub mskCdReceita_Leave() Handles mskCdReceita.Leave
        mskCdReceita.Text = mskCdReceita.Text
        'Verifica se os campos estão preenchidos e se a receita existe
        Dim objRec As DAORecordset

        ' Both checks must pass; an empty receita field leaves the buttons and the labels
        ' unchanged.
        If supValidaCampo(mskCdReceita) = True Then
            If supCampoPreenchido(mskCdReceita) = True Then
                'SQL da Receita
                glbSQL = " SELECT Receita.cdUnidadeGestora, dsUnidadeGestora, idContaRedutora, Receita.idNaturezaReceita,"
                glbSQL = glbSQL & " Natureza.cdNaturezaReceita, Natureza.dsNaturezaReceita"
                glbSQL = glbSQL & " ,Receita.cdFonteRecurso "
                glbSQL = glbSQL & " ,Receita.cdAplicacao "
                ' The natureza view is joined on idNaturezaReceita so that the code and
                ' description of the receita's nature come back in the same row.
                glbSQL = glbSQL & " FROM Receita, UnidadeGestora, DATAVIEW_NATUREZA_RECEITA_TODA_SITUACAO Natureza "
                glbSQL = glbSQL & " WHERE UnidadeGestora.cdUnidadeGestora = Receita.cdUnidadegestora "
                glbSQL = glbSQL & " AND cdReceita = " & Val(mskCdReceita.Text)
                glbSQL = glbSQL & " AND Natureza.idNaturezaReceita = Receita.idNaturezaReceita"
                'Permissão da Tela de Benefício Tributário - Sep/2004
                If Val(mskcdUG.Text) <> 9999 Then
                    ' Same UG rule as mskcdReceita_ButtonClick, so a code picked from the lookup
                    ' also passes this check.
                    If Val(mskcdUG.Text) = 9998 Then
                        glbSQL = glbSQL & " AND UnidadeGestora.idTipoInstituicao IN (1,2,7) "
                    Else
                        glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = " & Val(mskcdUG.Text)
                    End If
                End If
                'CRIA UM OBJETO RECORDSET COM SQL
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, objRec) Then GoTo Termina
                '
                If objRec.EOF Then
                    ' The recordset is closed and focus returns to the field; the Consulta and
                    ' Imprime buttons keep their previous state.
                    supSMsgBox("M1400 - Receita não cadastrada!", vbExclamation + vbOKOnly)
                    objRec.Close()
                    'Caso o Campo Conta não seja válido
                    supVoltaCampo(mskCdReceita)
                    Exit Sub
                End If
                '
                'Verifica se é redutora
                locReceitaRedutora = (objRec("idContaRedutora").Value = 2)
                'Traz os Dados da Receita
                mskcdUG.Text = objRec("cdUnidadeGestora").Value
                ' The UG description is copied with the code, so the printed header shows the
                ' receita's real UG.
                mskcdUG.Description = objRec("dsUnidadeGestora").Value
                lblCatEconomica.Caption = objRec("cdNaturezaReceita").Value
                lbldsContaReceita.Caption = objRec("dsNaturezaReceita").Value
                'Verifica se é para utilizar a Aplicação ou Fonte de Recursos
                mskCdCodigoAplicacao.Text = funEditaCodigoAplicacao(fugRetornaCdAplicacaoID(objRec("cdAplicacao").Value))
                ' cdAplicacao is turned into an application id, then edited for display and looked
                ' up for its description; both results come from the same value.
                mskCdCodigoAplicacao.Description = funBuscaCodigoAplicacao(fugRetornaCdAplicacaoID(objRec("cdAplicacao").Value), False, 0, 0, 0)
                ' The fonte code and its description are stored without any check against the
                ' application mask.
                mskCdFonteRecursos.Text = objRec("cdFonteRecurso").Value
                mskCdFonteRecursos.Description = funBuscaFonteRecurso(objRec("cdFonteRecurso").Value, False, False, 0, "")
                '
                objRec.Close()
                '-----------------------------------------------------------------------
                sbbButtonBar.ButtonEnabled("Consulta") = True
                ' Imprime becomes enabled only here, once a receita has been found.
                sbbButtonBar.ButtonEnabled("Imprime") = True
            End If
        End If
' Reached when supCreateRecordset fails; the function exits with no message and no change to the
' fields.
Termina:
        Exit Sub
    End Sub

    ''' <summary>
    ''' Opens the UG lookup, restricted to glbPermissaoUG unless that is 9999. The field is cleared
    ''' before the selection is checked, so cancelling leaves it empty, and mskcdUG_Leave then fills
    ''' it with glbCdUgCriacao.
    ''' </summary>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        'Permissão da Tela de Benefício Tributário - Sep/2004
        If glbPermissaoUG <> 9999 Then
            glbWhere = " cdUnidadeGestora = " & glbPermissaoUG & " "
        End If
        'Carrega a Consulta da Tabela Unidade Gestora
        Call funConsultaTabela("UnidadeGestora", True)
        '
        mskcdUG.Enabled = True
        mskcdUG.Text = ""
        'Caso foi escolhido um Item do Combo
        If glbItemSelect <> "" Then
            'Atribui a Conta o Valor Selecionado
            mskcdUG.Text = glbItemSelect
            ' Pads the code to four digits; for example "12" becomes "0012".
            mskcdUG.Text = VB6Methods.Format6(mskcdUG.Text, "0000", 0, 0)
            'Limpa a Constante
            glbItemSelect = VB6VariantMethods.Null6
            'SEND TAB
            SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Validates the UG: an empty field falls back to glbCdUgCriacao, then the code is padded, its
    ''' description looked up and the user's permission checked. Only a UG that passes refills the
    ''' register-type combo for that UG.
    ''' </summary>
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        If supValidaCampo(mskcdUG) = True Then
            If Trim(mskcdUG.Text) = "" Then
                'Permissão da Tela de Benefício Tributário - Sep/2004
                mskcdUG.Text = glbCdUgCriacao
            End If
            '-----------------------------------------------------------------
            mskcdUG.Text = VB6Methods.Format6(Val(mskcdUG.Text), "0000", 0, 0)
            ' An empty description means the UG was not found, and the user is sent back to the
            ' field.
            mskcdUG.Description = funBuscaUG(mskcdUG.Text, True, "")
            'Caso o conteudo do label fique em branco
            If mskcdUG.Description = "" Then
                'Verifica e volta o cursor caso seja necessario
                supVoltaCampo(mskcdUG)
                'Saiu da rotina
                Exit Sub
            End If
            'Permissão da Tela de Benefício Tributário - Sep/2004
            If glbPermissaoUG <> 9999 Then
                ' Val strips the padding, so "0012" compares equal to a permission of 12.
                If Val(mskcdUG.Text) <> glbPermissaoUG Then
                    ' The field keeps the rejected code, but the combo is not refilled for it.
                    supSMsgBox("Unidade Gestora não Autorizada para este Usuário!", vbInformation + vbOKOnly)
                    'Verifica e volta o cursor caso seja necessario
                    supVoltaCampo(mskcdUG)
                    'Saiu da rotina
                    Exit Sub
                End If
            End If
            'PREENCHE COMBO TIPO DE REGISTRO
            Call glfFiltroTipoRegistro.sugPreencheComboTipoRegistro(cboTipoRegistro, Val(mskcdUG.Text), False)
            'Caso for uma tecla válida, então atribui o Tooltips
            mskcdUG.ToolTipText = mskcdUG.Description
        End If
    End Sub

    ''' <summary>
    ''' fugMostraTelaCalendario returning False puts the focus back on the final-date field.
    ''' </summary>
    Private Sub mskDtFinal_ButtonClick() Handles mskdtFinal.ButtonClick
        'Mostra a Tela de Calendario
        If Not fugMostraTelaCalendario(Me, mskdtFinal) Then
            'Verifica se esta habilitado e visible, e seta o foco
            supVoltaCampo(mskdtFinal)
        End If
    End Sub


    ''' <summary>
    ''' funDataValida stores the converted date in locdtFinal. A negative day difference from
    ''' locdtInicial resets the field text to glbDtMovimento. Consulta validates both dates again,
    ''' so locdtFinal is refreshed from the text at that point.
    ''' </summary>
    Private Sub mskDtFinal_Leave() Handles mskdtFinal.Leave
        '
        If supValidaCampo(mskdtFinal) = True Then
            If supCampoPreenchido(mskdtFinal) = True Then
                '-----------------------------------------------------------------
                mskdtFinal.Text = mskdtFinal.Text
                'Carrega Data SQL
                If funDataValida(Me.mskdtFinal, locdtFinal) = True Then
                    '
                    If VB6VariantMethods.DateDiff6("d", locdtInicial, locdtFinal, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                        ' Example: initial 10/03 and final 05/03 give a DateDiff of -5 days, which
                        ' triggers this message.
                        supSMsgBox("M1642 - Data Final menor que Data Inicial!", vbExclamation + vbOKOnly)
                        mskdtFinal.Text = glbDtMovimento
                        supVoltaCampo(mskdtFinal)
                    End If
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Same calendar behaviour as the final date, applied to the initial-date field.
    ''' </summary>
    Private Sub mskDtInicial_ButtonClick() Handles mskdtInicial.ButtonClick
        'Mostra a Tela de Calendario
        If Not fugMostraTelaCalendario(Me, mskdtInicial) Then
            'Verifica se esta habilitado e visible, e seta o foco
            supVoltaCampo(mskdtInicial)
        End If
    End Sub

    ''' <summary>
    ''' Converts the mask text into parCampoData through supValidaData and rejects any year later
    ''' than the year of glbDtMovimento. Each failure resets the text to glbDtMovimento and returns
    ''' False; the date order is checked by the callers, not here.
    ''' </summary>
    Private Function funDataValida(ByVal parMskData As SUControls.SUMask, ByRef parCampoData As String) As Boolean
        'Verifica se o Ano é maior que o da movimentacao
        If Not supValidaData(parMskData, parCampoData) Then
            ' An invalid date is replaced by the movement date, so the field never keeps
            ' unparseable text.
            parMskData.Text = glbDtMovimento
            supVoltaCampo(parMskData)
            funDataValida = False
            Exit Function
        End If
        '
        If Not supCampoPreenchido(mskdtFinal) Then
            funDataValida = False
            Exit Function
        End If
        'Verifica se o Ano é maior que o da movimentacao
        If Year(parCampoData) > Year(glbDtMovimento) Then
            ' Equal or earlier years pass here; the initial-date Leave handler separately requires
            ' the year to equal glbExercicio.
            supSMsgBox("M1601 - Ano Inválido.", vbExclamation + vbOKOnly)
            parMskData.Text = glbDtMovimento
            supVoltaCampo(parMskData)
            '
            funDataValida = False
            Exit Function
        End If
        '
        funDataValida = True
        '
    End Function


    ''' <summary>
    ''' The initial date must fall in glbExercicio before it is converted. The result of
    ''' funDataValida is ignored here because Consulta calls it again.
    ''' </summary>
    Private Sub mskDtInicial_Leave() Handles mskdtInicial.Leave
        If supValidaCampo(mskdtInicial) = True Then
            If supCampoPreenchido(mskdtInicial) = True Then
                'VERIFICA DATA INICIAL  COM EXERCICIO APENAS DEVIDO O FECHAMENTO MENSAL
                'pois a Execução começa em Janeiro
                '
                If Year(mskdtInicial.Text) <> glbExercicio Then
                    ' Focus returns to the field with the out-of-year text still in it, and
                    ' locdtInicial keeps its previous value.
                    supSMsgBox("M1601 - Ano Inválido.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskdtInicial)
                    Exit Sub
                End If
                '
                'Carrega Data SQL
                Call funDataValida(Me.mskdtInicial, locdtInicial)
                '
            End If
        End If
    End Sub
    ''' <summary>
    ''' DoEvents6 processes pending window messages first. The function then checks that all three
    ''' fields are filled, revalidates both dates to refresh locdtInicial and locdtFinal, and checks
    ''' their order. It writes the audit log, and the query runs only if funIncluiLogConsulta
    ''' returns True.
    ''' </summary>
    Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta
        VB6Methods.DoEvents6()
        'Verifica os campos se eles estao Ok e depois consulta o Banco de Dados
        If supCampoPreenchido(mskCdReceita) = False Then Exit Sub
        If supCampoPreenchido(mskdtInicial) = False Then Exit Sub
        If supCampoPreenchido(mskdtFinal) = False Then Exit Sub
        '
        If Not funDataValida(Me.mskdtInicial, locdtInicial) Then Exit Sub
        ' Revalidating here keeps the loc dates in step with the texts, even when a Leave handler
        ' was skipped or rejected a value.
        If Not funDataValida(Me.mskdtFinal, locdtFinal) Then Exit Sub
        '
        If VB6VariantMethods.DateDiff6("d", locdtInicial, locdtFinal, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
            ' Same order rule as mskDtFinal_Leave, repeated because the button can be pressed
            ' without leaving the final-date field.
            supSMsgBox("M1642 - Data Final menor que Data Inicial!", vbExclamation + vbOKOnly)
            mskdtFinal.Text = glbDtMovimento
            supVoltaCampo(mskdtFinal)
            Exit Sub
        End If
        '----------------------------------------------------------------------------------
        'LOG CONSULTA
        '----------------------------------------------------------------------------------
        'guarda a função para incluir o log de auditoria
        glbFuncao = Me.Caption
        'guarda o serviço para incluir o log de auditoria
        glbServico = "Consulta: Razão Receita " & Val(mskCdReceita.Text) & _
                    " Data Ini: " & Me.mskdtInicial.Text & _
                    " Data Fin: " & Me.mskdtFinal.Text
        'INCLUI LOG SE NECESSÁRIO
        If funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") = True Then
            '
            CarregaConsulta(False)
            '
        End If

    End Sub


    ''' <summary>
    ''' Reloads the data, hides the visible columns missing from glfListaCamposImpressao, builds the
    ''' header lines, exports the grid and then resets the form. Because Limpa calls subMontaGrid,
    ''' the columns hidden for printing are rebuilt afterwards.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        'Grid Data
        Dim oGridPrinter As New SULibrary.clsContainer

        ' Prints without the audit log and without the date checks of Consulta, using locdtInicial
        ' and locdtFinal as they currently stand.
        Call CarregaConsulta(True)

        ' An empty result resets the whole form instead of producing an empty report.
        If Me.glfGridData.Dados.Count = 0 Then
            supSMsgBox("M9999 - Não existem registros a serem impressos!", vbInformation + vbOKOnly)
            Call sbbButtonBar_Limpa()
            Exit Sub
        End If

        'Inicializa variáveis
        Dim i, TotalColunas As Short
        ' glfListaCamposImpressao holds names each ending in ";". For example, with
        ' "nrSequencia;dtMovimento;" only those two columns remain visible, and an empty list
        ' leaves every column as configured.
        If Me.glfListaCamposImpressao <> "" Then
            'Ajusta o Grid a ser impresso de acordo com a inicialização da Lista de campos a serem apresentados
            '
            TotalColunas = Me.glfGridData.TotalColunas
            '
            For i = 1 To TotalColunas
                '
                If Me.glfGridData.Coluna(i).Visivel And InStr(1, Me.glfListaCamposImpressao, Me.glfGridData.Coluna(i).Nome & ";") = 0 Then
                    'Encontrou as colunas que não devem ser apresentadas
                    'Procedimento para ajustar o objetgo Grid Data para ocultar as colunas que não são apresentadas
                    Me.glfGridData.Coluna(i).Visivel = False
                    '
                End If
                '
            Next
            '
        End If
        'Prepara a lista de campos a serem impresso

        'TELA DE... (Titulo da Tela)
        Call sugMontaCabecalhoPlanilha(oGridPrinter, Me.Caption, "C", True, False)

        'Unidade Gestora - Código + Nome
        Call sugMontaCabecalhoPlanilha(oGridPrinter, _
                                       mskcdUG.Caption & " " & VB6Methods.Format6(mskcdUG.Text, "0000", 0, 0) & " - " & mskcdUG.Description, _
                                       "E", _
                                       True, _
                                       False)

        'Receita - Nome + Natureza + Nome da Natureza
        If mskCdReceita.Caption <> "" Then
            ' The receita line joins its code with the nature code and description loaded by
            ' mskCdReceita_Leave.
            Call sugMontaCabecalhoPlanilha(oGridPrinter, _
                                           mskCdReceita.Caption & " " & mskCdReceita.Text & " - " & lblCatEconomica.Caption & " - " & lbldsContaReceita.Caption, _
                                           "E", _
                                           True, _
                                           False)
        End If

        'Fonte de Recursos - Código + Nome
        If mskCdFonteRecursos.Caption <> "" Then
            ' The aplicação line is nested inside this block, so it prints only when the fonte
            ' caption is not empty.
            Call sugMontaCabecalhoPlanilha(oGridPrinter, mskCdFonteRecursos.Caption & " " & mskCdFonteRecursos.Text & " - " & mskCdFonteRecursos.Description, "E", True, False)
            'Aplicação - Código + Nome
            If mskCdCodigoAplicacao.Visible = True Then
                ' Skipped when Form_Load hid the field because aplicação is not used.
                Call sugMontaCabecalhoPlanilha(oGridPrinter, mskCdCodigoAplicacao.Caption & " " & mskCdCodigoAplicacao.Text & " - " & mskCdCodigoAplicacao.Description, "E", True, False)
            End If
        End If

        'Período do mês de referência - INICIO + FIM
        Call sugMontaCabecalhoPlanilha(oGridPrinter, "Período: " & fugRetornaDescricaoPeriodo(mskdtInicial.Text, mskdtFinal.Text), "E", True, False)

        'EXPORTA A GRID 
        Call sugExportaGridPlanilha(Me.glfGridData, glfCdRelatorio, oGridPrinter, True, True, True, 0, 13, Nothing)
        '
        VisualBasic6_Support.Screen6.MousePointer = vbDefault
        '
        Call sbbButtonBar_Limpa()

    End Sub

    ''' <summary>
    ''' Restores the defaults: the UG from the user's permission, a rebuilt grid, dates set to
    ''' glbDtMovimento, all four boxes ticked, a zeroed summary, a refilled combo and both buttons
    ''' disabled.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        'Se a Permissao da Unidade gestora for para todas Unidades
        If glbPermissaoUG = 9999 Then
            ' A user allowed all UGs (9999) starts on the creation UG; any other user starts on
            ' the single permitted UG.
            mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0) 'Permissão da Ordem de Pagto p/ UG 
            mskcdUG.Description = glbdsUGCriacao
        Else
            mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
            mskcdUG.Description = glbdsPermissaoUG
        End If
        '
        Call subMontaGrid()
        mskCdReceita.Text = ""
        lblCatEconomica.Caption = ""
        lbldsContaReceita.Caption = ""
        '
        locdtInicial = glbDtMovimento
        locdtFinal = glbDtMovimento
        mskdtInicial.Text = locdtInicial
        mskdtFinal.Text = locdtFinal
        '
        chkTipoMov_Arrecadacao.Value = vbChecked
        ' With all four boxes ticked, CarregaConsulta uses its fixed IN list rather than
        ' strFiltro.
        chkTipoMov_EstornoArrecadacao.Value = vbChecked
        '
        chkTipoMov_Deducoes.Value = vbChecked
        chkTipoMov_EstornoDeducoes.Value = vbChecked
        '
        subLimparCamposResumo()
        '
        mskCdFonteRecursos.Clear()
        mskCdCodigoAplicacao.Clear()
        'Limpa Grid
        trgReceita.Rows = 0
        '
        'PREENCHE COMBO TIPO DE REGISTRO
        Call glfFiltroTipoRegistro.sugPreencheComboTipoRegistro(cboTipoRegistro, Val(mskcdUG.Text), False)
        '
        Call glfFiltroTipoRegistro.sugHabilitaDatas(fugRetornaValorCombo(Me.cboTipoRegistro), Me.mskdtInicial, Me.mskdtFinal, False, True, Nothing)
        '
        sbbButtonBar.ButtonEnabled("Consulta") = False
        ' Both buttons stay off until mskCdReceita_Leave finds a receita; typing in the receita
        ' field re-enables only Consulta.
        sbbButtonBar.ButtonEnabled("Imprime") = False
        'Volta o cursos para o UG
        supVoltaCampo(mskcdUG)
    End Sub

    ''' <summary>
    ''' Only the "Configura" event is handled: a confirmed configuration screen rebuilds the grid,
    ''' which clears trgReceita.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        If parEvento = "Configura" Then
            'Configurar Campos
            If glfConfiguracaoCamposGrid.MostraTelaConfiguracao(True) Then
                Call subMontaGrid()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves Dados to the fetched row. A cdConta of "0", produced by the CASE ELSE branch of the
    ''' query, is overwritten with a space in the data so that the cell shows blank.
    ''' </summary>
    Private Sub trgReceita_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgReceita.Fetch
        'Objetivo: Apresenta a conta contábil caso a mesma esteja com o valor zerado
        '
        glfGridData.Dados.Index = Row
        '
        If Col = glfGridData.IndiceColuna("cdConta") Then
            If Value = "0" Then
                glfGridData.Dados.FieldByName("cdConta").AsString = " "
            End If
        End If

    End Sub


    ''' <summary>
    ''' Builds tooltips for five columns only and leaves Value untouched for the others. cdConta
    ''' shows its number, level and description. The other four show a multi-line text built from
    ''' the complement, the payment document and its date, but only when the complement is longer
    ''' than 24 characters, a document number exists or the document date is valid.
    ''' </summary>
    Private Sub trgReceita_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgReceita.FetchToolTip
        '
        Dim strTooptips As String = ""
        '
        glfGridData.Dados.Index = Row
        '
        If InInt(Col, glfGridData.IndiceColuna("cdConta") & "," & _
                      glfGridData.IndiceColuna("DsComplHistorico2") & "," & _
                      glfGridData.IndiceColuna("nrDocumentoPagto") & "," & _
                      glfGridData.IndiceColuna("idDocumentoPagto") & "," & _
                      glfGridData.IndiceColuna("dtDocumento")) Then
            'Verifica qual coluna para mostrar os Tooltips
            If Col = glfGridData.IndiceColuna("cdConta") Then
                '---------------------------------------------------------------------------------------------------------------
                'CONTA CONTABIL
                '---------------------------------------------------------------------------------------------------------------
                If Val(glfGridData.Dados.FieldByName("cdConta").AsInteger) <> 0 Then
                    ' Tooltip shape: code - level - description; a zero account yields an empty
                    ' tooltip.
                    strTooptips = glfGridData.Dados.FieldByName("cdConta").AsInteger & " - "
                    strTooptips = strTooptips & fugRetornaNivelContaContabil(Val(glfGridData.Dados.FieldByName("cdConta").AsInteger))
                    strTooptips = strTooptips & " - "
                    strTooptips = strTooptips & funBuscaContaContabil(Val(glfGridData.Dados.FieldByName("cdConta").AsInteger), 9999, False, #12/30/1899#, False)
                End If
            ElseIf VB6Methods.Len6(Trim(glfGridData.Dados.FieldByName("DsComplHistorico2").AsString)) > 24 Or _
                    Val(glfGridData.Dados.FieldByName("nrDocumentoPagto").AsInteger) > 0 Or _
                    supIsDate(glfGridData.Dados.FieldByName("dtDocumento").AsDate) Then
                'Organiza o Tooltips da Descricao do Historico
                '22/12/2008 - O Tooltips fica todo free para preencher com outras informações
                strTooptips = ""
                ' The complement starts the text, and each later part is prefixed with a line
                ' break when text already exists.
                If Trim(glfGridData.Dados.FieldByName("DsComplHistorico2").AsString) <> "" Then
                    strTooptips = glfGridData.Dados.FieldByName("DsComplHistorico2").AsString
                End If
                If Val(glfGridData.Dados.FieldByName("nrDocumentoPagto").AsInteger) > 0 Then
                    ' idDocumentoPagto 1 to 5 choose the label. Other ids add no number line, but
                    ' the date part below still applies. Example: complement "Pagamento", id 3,
                    ' number 15, no valid date gives "Pagamento", a line break, then "OP Nº 15".
                    Select Case Val(glfGridData.Dados.FieldByName("idDocumentoPagto").AsInteger)
                            'Cheque
                        Case 1
                            If strTooptips <> "" Then
                                strTooptips = strTooptips & vbCrLf & "Cheque Nº " & glfGridData.Dados.FieldByName("nrDocumentoPagto").AsInteger
                            Else
                                strTooptips = "Cheque Nº " & glfGridData.Dados.FieldByName("nrDocumentoPagto").AsInteger
                            End If
                            If supIsDate(glfGridData.Dados.FieldByName("dtDocumento").AsDate) Then
                                strTooptips = strTooptips & "."
                            End If
                            'OBE
                        Case 2
                            If strTooptips <> "" Then
                                ' For id 2 the label depends on glbUsaOrdemBancaria: "Ordem
                                ' Bancária" when OBE return processing is on, "Borderô" otherwise.
                                If glbUsaOrdemBancaria = enuOrdemBancariaEletronica.enuProcessaRetornoOBE Then
                                    strTooptips = strTooptips & vbCrLf & "Ordem Bancária Nº " & glfGridData.Dados.FieldByName("nrDocumentoPagto").AsInteger
                                Else
                                    strTooptips = strTooptips & vbCrLf & "Borderô Nº " & glfGridData.Dados.FieldByName("nrDocumentoPagto").AsInteger
                                End If
                            Else
                                If glbUsaOrdemBancaria = enuOrdemBancariaEletronica.enuProcessaRetornoOBE Then
                                    strTooptips = "Ordem Bancária Nº " & glfGridData.Dados.FieldByName("nrDocumentoPagto").AsInteger
                                Else
                                    strTooptips = "Borderô Nº " & glfGridData.Dados.FieldByName("nrDocumentoPagto").AsInteger
                                End If
                            End If
                            If supIsDate(glfGridData.Dados.FieldByName("dtDocumento").AsDate) Then
                                strTooptips = strTooptips & "."
                            End If
                            'OP
                        Case 3
                            If strTooptips <> "" Then
                                strTooptips = strTooptips & vbCrLf & "OP Nº " & glfGridData.Dados.FieldByName("nrDocumentoPagto").AsInteger
                            Else
                                strTooptips = "OP Nº " & glfGridData.Dados.FieldByName("nrDocumentoPagto").AsInteger
                            End If
                            If supIsDate(glfGridData.Dados.FieldByName("dtDocumento").AsDate) Then
                                strTooptips = strTooptips & "."
                            End If
                            'NR - Nota de Reserva
                        Case 4
                            If strTooptips <> "" Then
                                strTooptips = strTooptips & vbCrLf & "Nota de Reserva Nº " & glfGridData.Dados.FieldByName("nrDocumentoPagto").AsInteger
                            Else
                                strTooptips = "Nota de Reserva Nº " & glfGridData.Dados.FieldByName("nrDocumentoPagto").AsInteger
                            End If
                            If supIsDate(glfGridData.Dados.FieldByName("dtDocumento").AsDate) Then
                                strTooptips = strTooptips & "."
                            End If
                            'DC - Documento 
                        Case 5
                            If strTooptips <> "" Then
                                strTooptips = strTooptips & vbCrLf & "Documento Nº " & glfGridData.Dados.FieldByName("nrDocumentoPagto").AsInteger
                            Else
                                strTooptips = "Documento Nº " & glfGridData.Dados.FieldByName("nrDocumentoPagto").AsInteger
                            End If
                            If supIsDate(glfGridData.Dados.FieldByName("dtDocumento").AsDate) Then
                                strTooptips = strTooptips & "."
                            End If
                    End Select
                End If
                ' With a document number, " de <date>." continues the same line; without one, a
                ' separate "Documento de <date>." line is added.
                If supIsDate(glfGridData.Dados.FieldByName("dtDocumento").AsDate) Then
                    If strTooptips <> "" Then
                        If Val(glfGridData.Dados.FieldByName("nrDocumentoPagto").AsInteger) > 0 Then
                            strTooptips = strTooptips & " de " & glfGridData.Dados.FieldByName("dtDocumento").AsDate & "."
                        Else
                            strTooptips = strTooptips & vbCrLf & "Documento de " & glfGridData.Dados.FieldByName("dtDocumento").AsDate & "."
                        End If
                    Else
                        strTooptips = "Documento de " & glfGridData.Dados.FieldByName("dtDocumento").AsDate & "."
                    End If
                End If
            End If
            'Mostra Tooltips
            Value = strTooptips
        End If
    End Sub

    ''' <summary>
    ''' Tab on the grid clears the whole form through supLimpaForm.
    ''' </summary>
    Private Sub trgReceita_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgReceita.KeyDown
        '
        Select Case KeyCode
            'Caso KeyCode seja a tecla <TAB>
            Case vbKeyTab
                'Limpa o Form
                supLimpaForm(Me)
        End Select
        '
    End Sub

    ''' <summary>
    ''' Builds the grid from scratch: the COVID parameters decide whether the COVID19 column is
    ''' shown, glfGridData is recreated and bound read-only to trgReceita, and the default columns
    ''' are registered. AjustaCamposConfiguradosGrid then applies the user's configuration and is
    ''' the only call that receives glfListaCamposImpressao, which Imprime later reads.
    ''' </summary>
    Private Sub subMontaGrid()
        'dllAplicacao valida se na data de e-sus será usado o campo, de acordo com o parâmetro cadastrado.
        Dim dllAplicacao = New GARMETIX.Financeira.Aplicacao.ParametrosCovidFactory().Criar(
            glbExercicio,
            glbUFPrefeitura,
            glbDataBaseCPODBC,
            glbDatabaseMvtoODBC,
            glbDataBasePAODBC,
            False)
        'Cria a Grid
        '----------------------------------------------------
        trgReceita.Clear()
        ' fugLiberaCriaGridData receives the current instance and returns the one stored here;
        ' every later event uses this new object.
        glfGridData = fugLiberaCriaGridData(glfGridData)
        '
        Me.glfGridData.Grid = Me.trgReceita
        ' Read-only settings: no inserted rows, no deletion of empty rows on exit and no editing.
        Me.glfGridData.PermiteInserirRegistros = False
        Me.glfGridData.ExcluirLinhaVaziaAoSair = False
        Me.glfGridData.Editavel = False
        '----------------------------------------------------
        With Me.glfConfiguracaoCamposGrid
            'Inicializa a Configuracao dos Campos da Grid com as colunas Default
            Call .InicializaLista(enuFuncionalidadeSistema.enuFuncionalidadeSistema_ConsultaRazaoReceita, Me.Caption)
            '-----------------------------------------------------------------------------------------
            'Inicializa apenas com as colunas que devem ser apresentadas
            Call .InsereCamposLista("nrSequencia", enuGridColumnType.enuGridColInteger, "Lançamento", True, False, SUControls.SUGridAlignment.Left, 11, "", True)
            ' The fourth argument marks these seven columns as shown by default.
            Call .InsereCamposLista("dtMovimento", enuGridColumnType.enuGridColDate, "Data", True, False, SUControls.SUGridAlignment.Left, 11, "", True)
            Call .InsereCamposLista("DsHistoricoTela", enuGridColumnType.enuGridColString, "Histórico", True, False, SUControls.SUGridAlignment.Left, 24, "", True)
            Call .InsereCamposLista("DsComplHistorico2", enuGridColumnType.enuGridColString, "Complemento Histórico", True, False, SUControls.SUGridAlignment.Left, 34, "", True)
            ' cdConta is a string column, which lets trgReceita_Fetch replace a 0 with a space.
            Call .InsereCamposLista("cdConta", enuGridColumnType.enuGridColString, "Contra", True, False, SUControls.SUGridAlignment.Left, 8, "", True)
            Call .InsereCamposLista("valormovimento", enuGridColumnType.enuGridColDecimal, "Valor", True, False, SUControls.SUGridAlignment.Left, 14, "", True)
            ' No SQL column feeds dsSistemaOrigem; CarregaConsulta fills it row by row.
            Call .InsereCamposLista("dsSistemaOrigem", enuGridColumnType.enuGridColString, "Sistema de Origem", True, False, SUControls.SUGridAlignment.Left, 15, "", True)
            '------------------------------------
            Call .InsereCamposLista("nrDocumentoPagto", enuGridColumnType.enuGridColString, "Nr. Documento Pagto", False, True, SUControls.SUGridAlignment.Left, 20, "", True)
            ' These three hidden columns are read by trgReceita_FetchToolTip through IndiceColuna
            ' and FieldByName, so the tooltips depend on them staying registered.
            Call .InsereCamposLista("dtDocumento", enuGridColumnType.enuGridColDate, "Data do Documento", False, True, SUControls.SUGridAlignment.Left, 20, "", True)
            Call .InsereCamposLista("idDocumentoPagto", enuGridColumnType.enuGridColString, "idDocumentoPagto", False, True, SUControls.SUGridAlignment.Left, 20, "", True)

            'CAMPO COVID
            Call .InsereCamposLista("COVID19", enuGridColumnType.enuGridColString, "COVID-19", dllAplicacao.HabilitarCampoConsultaArrecadacaoReceita(), False, SUControls.SUGridAlignment.Left, 9, "", dllAplicacao.HabilitarCampoConsultaArrecadacaoReceita())
            '
            .AjustaCamposConfiguradosGrid(Me.glfGridData, glfListaCamposImpressao)
        End With

    End Sub

End Class
