' Runs one payroll calculation batch (monthly, complementary, termination and the other eCALCULO
' types) over a selection of employees, entirely through module-level state shared with the
' routines it calls. It first checks that the run may start, then loads installation rows,
' calculation constants, IRRF and INSS tables, calendar scales and verb formulas, builds work
' tables named from the timer, deletes earlier results and walks the employee recordset, handing
' each row to the per-employee processor. The employee pass can jump back to the Reinicio label
' once the multi-contract or INSS-base checks ask for it, and may be followed by a GPS/FGTS/fund
' apportionment pass. The Final block sets the calculation-security flag, queues eSocial
' termination data, undoes calculations of excluded matrículas and drops the work tables. Failures
' of mandatory reads go to Aborta, which undoes the enabling and security state and returns
' without reaching Final.
Imports SULibrary
Imports VBLibrary

Partial Public Module modCALCULO

  ''' <summary>
  ''' PAcao is passed ByRef and may be rewritten here to "M" (matrícula filter) or "R" (user
  ''' declined recalculating employees that already have a financial record), so the caller sees the
  ''' mode actually used. A pecúnia container passed by the caller is used as the shared object, so
  ''' the cancel flag written below reaches the caller too.
  ''' </summary>
  Public Sub InicioCalculo(ByRef PAcao As String,
                           ByVal PForm As VBLibrary.VB6Form,
                           ByVal POpcao As Short,
                           ByVal PFolhaMensalAnt As Short,
                           ByVal dadosSelecaoFuncionario As Seleciona,
                           Optional ByVal PPContainerPecuniaLicencaPremio As SULibrary.clsContainer = Nothing,
                           Optional ByVal ehCalculoRetroativo As Boolean = False,
                           Optional ByVal usarFaixasSalariaisParametrizadas As Boolean = False,
                           Optional ByVal faixasSalariais As List(Of Global.GP.Dominio.ParametrizacaoFaixasVerbasFuncionario) = Nothing,
                           Optional ByVal verbasSalarioCalcular As List(Of Global.GP.Dominio.ParametrizacaoVerbasSalario) = Nothing,
                           Optional ByVal IdCalculoRetroFuncionario As Integer = 0)
    '---------------------------------------------------------------------------------------
    'Processa o Cálculo da Folha Mensal, Complementar, RESCISÃO....
    '---------------------------------------------------------------------------------------
    _IdCalculoRetroFuncionario = IdCalculoRetroFuncionario
    ' A complementary calculation that transits into the monthly payroll needs the monthly
    ' calculation open. When the check reports it closed, the run stops here before any module
    ' state is changed.
    If GlcTipoCalculo = eCALCULO.eComplementarComTransicao AndAlso glcinTransitaFolhaComp Then
      If VerificaCalculoFechado(0, eCALCULO.eAdiantQuinzena) Then
        supSMsgBox("Cálculo da Folha Mensal " & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & " está Bloqueado." & vbNewLine & "Para realizar o cálculo da Folha Complementar com transição na Folha Mensal, é necessário a abertura do cálculo mensal.", vbExclamation)
        Exit Sub
      End If
    End If
    glbGrupo3370 = LeituraGrupo3370()
    ' The undue-payment movement date is pinned to the calculation date as it is at entry;
    ' glcDataCalculo itself is restored from GlfDataCalculoAux at each Reinicio pass.
    GlcDataCalculoPagamentoIndevidoMovimento = glcDataCalculo
    Call VerificaExisteFixado()
    ' A calculation type of zero means no calculation type was enabled; only a line is written to
    ' file #1 and the routine returns without touching the form or any table.
    If GlcTipoCalculo = 0 Then
      VB6FileMethods.FilePrintLine6(1, "Falta habilitação do cálculo (0)")
      Exit Sub
    End If
    ' Without a caller container a fresh one is built with every flag at zero and both dates
    ' empty, so each later test of inCalculoParcelaPecuniaLicenaPremio evaluates false and a
    ' normal run follows.
    If PPContainerPecuniaLicencaPremio Is Nothing Then
      GlfParametrosCalculoPecuniaLicencaPremio = New SULibrary.clsContainer
      GlfParametrosCalculoPecuniaLicencaPremio.Fields("inCalculoParcelaPecuniaLicenaPremio").AsInteger = 0
      GlfParametrosCalculoPecuniaLicencaPremio.Fields("dtCalculoPecuniaLicencaPremio").AsString = ""
      GlfParametrosCalculoPecuniaLicencaPremio.Fields("dtCalculoAtualPecuniaLicencaPremio").AsString = ""
      GlfParametrosCalculoPecuniaLicencaPremio.Fields("inProcessouParcelaPecuniaLicenaPremio").AsInteger = 0
      GlfParametrosCalculoPecuniaLicencaPremio.Fields("inCancelouCalculoPecuniaLicenaPremio").AsInteger = 0
      GlfParametrosCalculoPecuniaLicencaPremio.Fields("inNaoConsideraMovimentoContrato").AsInteger = 0
    Else
      GlfParametrosCalculoPecuniaLicencaPremio = PPContainerPecuniaLicencaPremio
    End If
    CriaTabelaFundoPrevFuncionarios()
    Call CarregaMotivoAfastamentoCompetencia()
    ' For partial selections of a fortnight advance, a movement check covers the calculation month
    ' from its first day to its last: a calculation date on the 1st of March plus one month is the
    ' 1st of April, minus one day gives the 31st of March.
    If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "T" Then
      If GlcTipoCalculo = eCALCULO.eAdiantQuinzena Then
        If VerificaDataMovimentoFolha(glcDataCalculo, VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glcDataCalculo))) Then
          glbParametro = ""
          If VerificaCalculoFechado(-1, eCALCULO.eAdiantQuinzena) Then
            Exit Sub
          End If
        End If
      End If
    End If
    locGlcDataCalculo = glcDataCalculo
    locCalculoFolhaparaFerias = PFolhaMensalAnt
    '**********************************************************************
    If PAcao <> "I" And (Not PFolhaMensalAnt) And Not GlfParametrosCalculoPecuniaLicencaPremio.Fields("inCalculoParcelaPecuniaLicenaPremio").AsInteger Then
      glbParametro = ""
      ' glbParametro is reused as a scratch string holding a readable description of the filter
      ' for the prompt.
      Select Case dadosSelecaoFuncionario.inOpcaoFiltragem.Value
        Case "T"
          If GlcTipoCalculo = eCALCULO.eAdiantQuinzena And glcDataCalculo = glbDtRef Then
            glbParametro = "Todos" & If(GlcinCalculoTotal, " => Cálculo Total para bloquear a movimentação ", " => Não bloquear a movimentação ")
          Else
            glbParametro = "Todos"
          End If
        Case "O"
          glbParametro = "Lotação"
        Case "I"
          glbParametro = "Indicador Funcional"
        Case "M"
          glbParametro = "Matrícula"
      End Select
      glbParametro1 = ""
      ' Each selection array whose upper bound is above zero (index 0 is not used) appends one " +
      ' ..." part to the description.
      If VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoVinculo, 1) > 0 Then
        glbParametro1 = glbParametro1 & " + Vínculo"
      End If
      If VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoCargo, 1) > 0 Then
        glbParametro1 = glbParametro1 & " + Cargo"
      End If
      If VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoCargoGrupo, 1) > 0 Then
        glbParametro1 = glbParametro1 & " + Grupo Cargo"
      End If
      ' With no main filter text, Mid from position 4 drops the leading " + ": " + Vínculo +
      ' Cargo" becomes "Vínculo + Cargo".
      If glbParametro = "" Then glbParametro1 = Mid(glbParametro1, 4)
      glbParametro = glbParametro & glbParametro1
      ' Retroactive runs never prompt. Declining hides the panel, writes -1 to the container's
      ' cancel flag so the caller can see it, and returns before any work table or counter is
      ' touched.
      If Not ehCalculoRetroativo AndAlso supFMsgBox("Selecionado (" & glbParametro & "). Confirma?", vbYesNo + vbQuestion, 0) <> vbYes Then
        CObj(PForm).pnlFuncionario.Visible = False
        GlfParametrosCalculoPecuniaLicencaPremio.Fields("inCancelouCalculoPecuniaLicenaPremio").AsInteger = -1
        Exit Sub
      Else
        VB6Methods.DoEvents6()
      End If
    End If
    'Inicia Variável com Início das Providências para emissão da Guia
    locInicio = Now
    ' Counters, multi-contract flags and the rateio-recalculation flag are reset here because they
    ' are module-level and keep values from any previous run.
    locQtdeProcessados = 0
    locQtdeProcessadosTotal = 0
    LocInMultiContrato = 0
    LocInMultiContrato_com_CI = 0
    LocInRecalculoRateioGPS = False
    ' Both arrays are cut down to element 0 only; later code fills and reads them from index 1,
    ' and the Final block tests UBound > 0 to know whether anything was collected.
    ReDim locMatriculasExcluiFolha(0)
    ReDim GlcArrayColetaResc(0)
    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
    locSqlSeguranca = glcSQL
    glcAbortaCalculo = 0
    locCancelaCalculo = False
    glcHouveFuncionarioSemCalculo = 0
    ' The run counts as simulated only for a fortnight advance with POpcao 3; a simulated run does
    ' not mark the enabling record closed at the end and passes this flag on to
    ' DeletaCalculoGeral.
    locPSimulado = (GlcTipoCalculo = eCALCULO.eAdiantQuinzena And POpcao = 3)
    GlcTipoCalculoChamado = GlcTipoCalculo

    'exibir as barras informativas
    ExibirBarrasInformativas(ehCalculoRetroativo, PForm)

    ' A failure to refresh verbs and formulas skips the whole calculation and goes straight to
    ' Final.
    If Not AtualizaVerbasFormulas() Then
      GoTo Final
    End If
    ' A false return is reported as another calculation in progress; the routine returns at once
    ' instead of going to Final, so it does not destroy the temporary table it could not create.
    If Not CriaTabelaTempCalculo() Then
      supSMsgBox("Existe cálculo da folha em andamento.", 48)
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
      Exit Sub
    End If
    ' The security flag is set to "N" while the run is in progress; Final sets "S" on completion
    ' or leaves "N" when cancelled, and the abort path sets "S".
    Atualiza_Seguranca_Calculo("N", dadosSelecaoFuncionario)
    locUtilizaTabelasRetroativas = False
    ' History tables (the _Historico tables filtered by nrMes/nrAno) are chosen for
    ' complementary-with-transition options 1 or 2 unless this is a retroactive run without a
    ' monthly record, for termination options 1 or 2, and for any other type when a pecúnia parcel
    ' is being calculated.
    If GlcTipoCalculo = eCALCULO.eComplementarComTransicao Then
      If Not glcCalculoRetroativoSemFichaMes AndAlso (GlcOpcaoCalculo = 1 Or GlcOpcaoCalculo = 2) Then
        locUtilizaTabelasRetroativas = True
      End If
    ElseIf GlcTipoCalculo = eCALCULO.eRescisao Then
      If GlcOpcaoCalculo = 1 Or GlcOpcaoCalculo = 2 Then
        locUtilizaTabelasRetroativas = True
      End If
    Else
      If GlfParametrosCalculoPecuniaLicencaPremio.Fields("inCalculoParcelaPecuniaLicenaPremio").AsInteger Then
        locUtilizaTabelasRetroativas = True
      End If
    End If
    ' Even when chosen, history is used only if Verba_Historico has rows for both the previous
    ' month and the calculation month; for a March calculation it checks February and then March,
    ' and either one empty reverts to the live tables.
    If locUtilizaTabelasRetroativas Then  ' p/ funcionar a Simulação Retroativa (Verbas sem Histórico por estarem inativas)
      glbSQL = "Select cdVerba from Verba_Historico WITH(NOLOCK)"
      glbSQL = glbSQL & "   where nrMes =" & Month(VB6VariantMethods.DateAdd6("m", -1, glcDataCalculo))
      glbSQL = glbSQL & "   and nrAno =" & Year(VB6VariantMethods.DateAdd6("m", -1, glcDataCalculo))
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenStatic, glbPlataforma) Then Exit Sub
      If glbSnapShot.EOF Then
        locUtilizaTabelasRetroativas = False
      Else
        glbSQL = "Select cdVerba from Verba_Historico WITH(NOLOCK)"
        glbSQL = glbSQL & "   where nrMes =" & Month(glcDataCalculo)
        glbSQL = glbSQL & "   and nrAno =" & Year(glcDataCalculo)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenStatic, glbPlataforma) Then Exit Sub
        If glbSnapShot.EOF Then
          locUtilizaTabelasRetroativas = False
        End If
      End If
      Call glbSnapShot.Close()
    End If
    '
    '---------------------------------------------------------------------------------------------------
    locVlrConstante1102 = 0
    If locUtilizaTabelasRetroativas Then  ' p/ funcionar a Simulação Retroativa
      glbSQL = "Select * From ConstanteCalculo_Historico WITH(NOLOCK) "
    Else
      glbSQL = "Select * From ConstanteCalculo WITH(NOLOCK) "
    End If
    glbSQL = glbSQL & " Where cdConstante = 1102"
    If locUtilizaTabelasRetroativas Then  ' p/ funcionar a Simulação Retroativa
      glbSQL = glbSQL & "   and nrMes =" & Month(glcDataCalculo)
      glbSQL = glbSQL & "   and nrAno =" & Year(glcDataCalculo)
    End If
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenStatic, glbPlataforma) Then
      glbSnapShot.Close()
    Else
      If Not glbSnapShot.EOF Then
        locVlrConstante1102 = glbSnapShot("VlConstante").Value
      End If
      glbSnapShot.Close()
    End If
    '
    '---------------------------------------------------------------------------------------------------
    locLiquidoMinimo = 0
    If locUtilizaTabelasRetroativas Then  ' p/ funcionar a Simulação Retroativa
      glbSQL = "Select * From ConstanteCalculo_Historico WITH(NOLOCK) "
    Else
      glbSQL = "Select * From ConstanteCalculo WITH(NOLOCK) "
    End If
    glbSQL = glbSQL & " Where cdConstante = 1003"
    If locUtilizaTabelasRetroativas Then  ' p/ funcionar a Simulação Retroativa
      glbSQL = glbSQL & "   and nrMes =" & Month(glcDataCalculo)
      glbSQL = glbSQL & "   and nrAno =" & Year(glcDataCalculo)
    End If
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenStatic, glbPlataforma) Then
      glbSnapShot.Close()
    Else
      If Not glbSnapShot.EOF Then
        locLiquidoMinimo = glbSnapShot("VlConstante").Value
      End If
      glbSnapShot.Close()
    End If
    '---------------------------------------------------------------------------------------------------
    glbSQL = "SELECT * "
    ' Retroactive runs append fixed literal columns, including inTransitaFolhaComp of '0', so the
    ' installation row exposes those field names without reading HabilitacaoCalculo.
    If ehCalculoRetroativo Then
      glbSQL = glbSQL + ",'2' as cdParametrosFolhaComp, 0 ascdIndEconomico, '2' as inSituacaoEncargosComp, '0' as" & vbTab & "inTransitaFolhaComp, '0'as inPagaCompJuntoFolha, '0' as" & vbTab & "inPagaDifCompAcumulada"
    Else
      ' A complementary payroll also brings the economic index of its enabling record under the
      ' alias IndFolhaCompl.
      If GlcTipoCalculo = eCALCULO.eFolhaComplementar Then
        glbSQL = glbSQL + ", HabilitacaoCalculo.cdIndEconomico as IndFolhaCompl "
      Else
        If Not GlcTipoCalculo = eCALCULO.eFolhaComplementar Or Not (GlcTipoCalculo = eCALCULO.eAdiantQuinzena And VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0)) Then
          glbSQL = glbSQL + ", 0 as inTransitaFolhaComp "
        End If
      End If
    End If
    ' The five installation tables are joined with no condition, so snpInstalacaoGeral is one
    ' combined row made from their rows.
    glbSQL = glbSQL & " FROM Empresa WITH(NOLOCK), InstalacaoGeral WITH(NOLOCK), InstalacaoFolha WITH(NOLOCK), Instalacao13Salario WITH(NOLOCK), InstalacaoRescisao WITH(NOLOCK) "
    ' HabilitacaoCalculo is joined and filtered by competence, tpCalculo 10 and the current
    ' enabling sequence for a non-retroactive complementary payroll, or for a fortnight advance
    ' whose "yyyy/mm" month sorts before glbDtRef's; VB evaluates And before Or, so the pecúnia
    ' test applies only to the second case.
    If (Not ehCalculoRetroativo And GlcTipoCalculo = eCALCULO.eFolhaComplementar) Or (GlcTipoCalculo = eCALCULO.eAdiantQuinzena And VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0)) And Not GlfParametrosCalculoPecuniaLicencaPremio.Fields("inCalculoParcelaPecuniaLicenaPremio").AsInteger Then
      glbSQL = glbSQL & ", HabilitacaoCalculo WITH(NOLOCK) "
      glbSQL = glbSQL & " where dtCompetencia = #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
      glbSQL = glbSQL & "   and HabilitacaoCalculo.tpCalculo = 10"
      glbSQL = glbSQL & "   and sqHabilitacao = " & glcSqHabilitacao
    End If
    ' Failing to read the installation sets the abort flag and jumps to Aborta, which undoes
    ' enabling, security and the temporary table before returning.
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenStatic, glbPlataforma, snpInstalacaoGeral) Then
      glcAbortaCalculo = True
      GoTo Aborta
    End If
    'Necessário para verificar no modCalculoFolhaMovimentoFichaINSSEmpresa, aqui onde foi carregado:
    locinNaoTransitaRescFolha = snpInstalacaoGeral("inNaoTransitaRescFolha").Value

    'Usar o novo objeto com as informações da integração contábil
    locinFeriasAnaliticas = LeituraIntegracaoContabil(glcDataCalculo)

    ' An empty installation row is logged to file #1 and the run ends through Final without
    ' calculating.
    If snpInstalacaoGeral.EOF Then
      VB6FileMethods.FilePrintLine6(1, "Falta Instalação Geral (Empresa, Folha ou 13º Salário)")
      GoTo Final
    End If

    glbSQL = "SELECT * FROM Instalacao14Salario WITH(NOLOCK) "
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenStatic, glbPlataforma, snpInstalacao14s) Then
      glcAbortaCalculo = True
      GoTo Aborta
    End If
    ' The holiday installation tables are read only to prove they have a row; the recordset is
    ' closed right away.
    glbSQL = " Select * from InstalacaoFerias WITH(NOLOCK), InstalacaoAfastamentoFerias WITH(NOLOCK), InstalacaoAusenciaFerias WITH(NOLOCK) "
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenStatic, glbPlataforma, snpWork) Then
      glcAbortaCalculo = True
      GoTo Aborta
    End If
    If snpWork.EOF Then
      VB6FileMethods.FilePrintLine6(1, "Falta Instalação Férias (Afastamentos e Faltas p/ Férias)")
      snpWork.Close()
      GoTo Final
    End If
    snpWork.Close()
    locVlFinalIntervalo = 0 '9176
    locVlLimite = 0 '9176
    ' The IRRF header is joined to its intervals on table code and reference date and ordered by
    ' table, date and sequence, so intervals come in ascending order; the forward-only snpIRRF
    ' stays open until FimLoop closes it.
    glbSQL = "SELECT IR.vlPiso, IR.vlDependente, IR.nrLimiteDependente, "
    glbSQL = glbSQL & " IR.vDeducaoEstatutario65, IntervaloIR.* "
    glbSQL = glbSQL & " FROM IR WITH(NOLOCK), IntervaloIR WITH(NOLOCK) "
    glbSQL = glbSQL & " WHERE IR.cdTabelaIR = IntervaloIR.cdTabelaIR"
    glbSQL = glbSQL & " and IR.DtReferencia = IntervaloIR.DtReferencia"
    glbSQL = glbSQL & " order by IntervaloIR.cdTabelaIR,IntervaloIR.DtReferencia,SqIntervalo"
    If Not supCreateRecordset(glbSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, adOpenForwardOnly, glbPlataforma, snpIRRF) Then
      glcAbortaCalculo = True
      GoTo Aborta
    End If
    ' The maternity absence code is found through the verb configured in InstalacaoGPS: the first
    ' MotivoAfastamentoIntervalo whose hours-per-day verb equals it; with no GPS installation or
    ' no match it stays 0.
    locCdAfastamentoMaternidade = 0
    glbSQL = "SELECT * From InstalacaoGPS WITH(NOLOCK) "
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenStatic, glbPlataforma, snpWork) Then
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
      Exit Sub
    End If
    If Not snpWork.EOF Then
      glbSQL = "SELECT cdAfastamento "
      glbSQL = glbSQL & " From MotivoAfastamentoIntervalo WITH(NOLOCK) "
      glbSQL = glbSQL & " Where cdVerbaHorasDia = " & snpWork("cdVerba").Value
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenStatic, glbPlataforma) Then Exit Sub
      If Not glbSnapShot.EOF Then
        locCdAfastamentoMaternidade = glbSnapShot("cdAfastamento").Value
      End If
      glbSnapShot.Close()
    End If
    snpWork.Close()
    ' The fund-specific maternity code comes from the first MotivoAfastamento flagged -1, or stays
    ' 0 when there is none.
    locCdAfastamentoMatFundoPrev = 0
    glbSQL = "Select * from MotivoAfastamento WITH(NOLOCK) "
    glbSQL = glbSQL & " where inAfastMaternidadeFundoPrev = -1"
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenStatic, glbPlataforma) Then Exit Sub
    If Not glbSnapShot.EOF Then
      locCdAfastamentoMatFundoPrev = glbSnapShot("cdAfastamento").Value
    End If
    glbSnapShot.Close()
    '
    locUtilizarRateioGPS = False
    glbSQL = "SELECT inGeraRateio FROM  TipoIntegracao WITH(NOLOCK) WHERE inIntegracaoPadrao = -1"
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenStatic, glbPlataforma) Then Exit Sub
    If Not glbSnapShot.EOF Then
      If glbSnapShot("inGeraRateio").Value Then
        locUtilizarRateioGPS = True
      End If
    End If
    glbSnapShot.Close()
    '
    Call subCarregaCalendario()
    ' Scales are generated for the previous and the current month; only the last argument differs
    ' between retroactive (False) and normal (True) runs.
    If ehCalculoRetroativo Then
      Call Calendario_A0_GeraEscala(VB6VariantMethods.DateAdd6("m", -1, glcDataCalculo), 0, 0, 0, locUtilizaTabelasRetroativas, False)
      Call Calendario_A0_GeraEscala(glcDataCalculo, 0, 0, 0, locUtilizaTabelasRetroativas, False)
    Else
      Call Calendario_A0_GeraEscala(VB6VariantMethods.DateAdd6("m", -1, glcDataCalculo), 0, 0, 0, locUtilizaTabelasRetroativas, True)
      Call Calendario_A0_GeraEscala(glcDataCalculo, 0, 0, 0, locUtilizaTabelasRetroativas, True)
    End If

    AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Tabela de Verbas", True)
    ' A new INSS calculator is built for the calculation date; its ceiling values are copied into
    ' module fields after Aborta.
    glcCalculadorINSS = New Global.GP.Calculo.CalculadorINSS(glcDataCalculo)
    ' Verb array and formula substitution come from the history variants when history tables are
    ' in use, otherwise from the live ones; the order array first, formulas second is kept in both
    ' branches.
    If locUtilizaTabelasRetroativas Then  ' p/ funcionar a Simulação Retroativa
      CarregaArrayVerbaFolhaComplementar(ehCalculoRetroativo)
      AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Fórmulas", True)
      SubstituiFormulaFolhaComplementar()
    Else
      CarregaArrayVerba()
      AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Fórmulas", True)
      SubstituiFormula()
    End If
    AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Preparando tabelas do cálculo", True)
    ' Only a complementary payroll loads the list of verbs that do not pay a difference.
    If GlcTipoCalculo = eCALCULO.eFolhaComplementar Then
      CarregaArrayVerbaNaoPagaDifFolhaComplementar()
    End If
    ' A batch fortnight advance over all employees refreshes the apportionment movement before
    ' calculating; a failure aborts the run.
    If PAcao <> "I" Then
      If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" And GlcTipoCalculo = eCALCULO.eAdiantQuinzena Then
        If Not AtualizaMovimentoRateio(PForm, glcDataCalculo, ehCalculoRetroativo) Then
          glcAbortaCalculo = True
          GoTo Aborta
        End If
      End If
    End If
    ' A matrícula filter forces PAcao "M". Otherwise, unless this is a previous-month payroll or a
    ' transiting complementary, the user chooses: answering No turns PAcao into "R", answering Yes
    ' keeps the value received.
    If PAcao <> "I" Then
      If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" Then
        PAcao = "M"
      Else
        If PFolhaMensalAnt = 0 AndAlso Not (GlcTipoCalculo = eCALCULO.eComplementarComTransicao AndAlso glcinTransitaFolhaComp) Then
          If supFMsgBox("Recalcular Funcionários COM Ficha Financeira ? ", vbYesNo + vbQuestion, 0) <> vbYes Then
            PAcao = "R"
          End If
        End If
      End If
    End If
    AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, $"Selecionando Funcionários - Início: {VB6Methods.Format6(locInicio, "hh:nn:ss", 0, 0)}", False)
    ' Work table names get Timer6 (seconds since midnight) formatted as six digits, so 45296.7
    ' seconds gives "045297"; the three tables normally share that suffix.
    LocNomeTabelaValida = "WorkValida" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
    LocnmTabelaMultiContrato = "WorkMultiContr" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
    LocTabelaWorkVerbaPessoa = "WorkVerbaPessoa" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
    ' Existing GPS, FGTS and fund apportionments for this calculation type are deleted only for a
    ' full selection with PAcao "N".
    If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" And PAcao = "N" Then
      GPSDeletaRateio(0, 0, GlcTipoCalculo, 0)
    End If
    If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" And PAcao = "N" Then
      FGTSDeletaRateio(0, 0, GlcTipoCalculo, 0)
    End If
    If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" And PAcao = "N" Then
      FundoPrevDeletaRateio(0, 0, GlcTipoCalculo, 0)
    End If
    GlfDataCalculoAux = glcDataCalculo
    ' The enabling record is marked "H" only when the run has not aborted, the selection is total
    ' and the form caption is exactly "Cálculo da Folha".
    If Not glcAbortaCalculo Then
      If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then
        If PForm.Text = "Cálculo da Folha" Then
          Call AtualizaHabilitacaoCalculo("H", dadosSelecaoFuncionario.inOpcaoFiltragem.Value)
        End If
      End If
    End If
    ' The collection of excluded complementary matrículas is emptied once, before Reinicio, so it
    ' keeps what a first pass gathered across a re-run.
    ReDim GlfMatriculasFolhaComplsemFicha(0)
Reinicio:
    ' Reinicio is the target of the multi-contract re-run; the calculation date is restored here
    ' because processing the previous pass may have changed it.
    glcDataCalculo = GlfDataCalculoAux
    Call ExibirEsconderBarraProgresso(ehCalculoRetroativo, PForm, True)
    ' The valid-employee work table is built from PAcao and the selection; the employee query
    ' below joins it by matrícula and contract.
    Call TabelaValidaCria(PAcao, ehCalculoRetroativo)
    If GlcTipoCalculo = eCALCULO.eAdiantQuinzena Then
      ' For two fixed reference months the fortnight advance needs verb-destination 1110
      ' retification data; when it is missing the run is cancelled: panel shown, cancel button
      ' hidden, enabling reverted to "C", security restored, temporary table destroyed, and two
      ' log lines written.
      If glbDtRef = "01/08/2011" Or glbDtRef = "01/09/2011" Then
        If Not GeraRetificacaoVerbaDestino1110() Then
          If Not ehCalculoRetroativo Then
            CObj(PForm).pnlFuncionario.Visible = True
            CObj(PForm).cmdCancela.Enabled = False
            CObj(PForm).cmdCancela.Visible = False
          End If
          Call ExibirEsconderBarraProgresso(ehCalculoRetroativo, PForm, False)
          Call AtualizaHabilitacaoCalculo("C", dadosSelecaoFuncionario.inOpcaoFiltragem.Value)
          Call Atualiza_Seguranca_Calculo("S", dadosSelecaoFuncionario)
          Call DestroiTabelaTempCalculo()
          If Not ehCalculoRetroativo Then
            CObj(PForm).pnlFuncionario.Caption = "Cálculo cancelado.  Faltam informações obrigatórias."
          End If
          VB6FileMethods.FilePrintLine6(1, "Faltou informar a verba para Devolução da Diferença do INSS Descontado a Maior ")
          VB6FileMethods.FilePrintLine6(1, "              *o cálculo não foi executado ")
          Exit Sub
        End If
      End If
    End If
    Call TabelaValidaCarrega(PForm, ehCalculoRetroativo)
    '
    AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando INSS Empresa", True)
    Call CarregaInssEmpresa()
    AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Processando Críticas Iniciais", True)
    Call CriticasIniciais(PForm)
' Aborta is reached both by GoTo and by falling through; it acts only when glcAbortaCalculo is -1
' (True stored numerically), and then returns without passing through Final.
Aborta:
    If glcAbortaCalculo = -1 Then
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
      AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Cálculo cancelado. Faltam informações obrigatórias", True)
      If Not ehCalculoRetroativo Then
        CObj(PForm).pnlFuncionario.Visible = True
        CObj(PForm).pnlPercentual.Visible = False
        CObj(PForm).cmdCancela.Enabled = False
        CObj(PForm).cmdCancela.Visible = False
      End If

      Call AtualizaHabilitacaoCalculo("C", dadosSelecaoFuncionario.inOpcaoFiltragem.Value)
      Call Atualiza_Seguranca_Calculo("S", dadosSelecaoFuncionario)
      Call DestroiTabelaTempCalculo()
      Call FecharJanelaProgresso()
      Exit Sub

    End If
    ' INSS ceiling values are copied from the calculator: the last band's upper bound, the ceiling
    ' amount and the real ceiling rate, the rate also being written to LocMaiorPercentualIR.
    locVlFinalIntervalo = glcCalculadorINSS.FaixasInss.Last.vlFinalIntervalo   '9176
    locVlLimite = glcCalculadorINSS.ValorTetoInss       '9176
    GlfAliquotaINSSTeto = glcCalculadorINSS.AliquotaRealTetoInss
    LocMaiorPercentualINSS = glcCalculadorINSS.AliquotaRealTetoInss
    LocMaiorPercentualIR = glcCalculadorINSS.AliquotaRealTetoInss
    '
    '10860 - criar Verba Percentual de INSS aplicado aos Autônomos - códigos 1368/9002/9004
    glbSQL = "Select max(dtCompetencia) as dtCompetencia from HabilitacaoCalculo WITH(NOLOCK)"
    ' The number of months from the calculation date back to the latest competence with tpCalculo
    ' 9 and status 'E' is written as two digits into positions 11 and 12 of verb 1368's formula; a
    ' March calculation with that competence in January gives DateDiff -2, negated to 2, written
    ' "02".
    glbSQL = glbSQL & " where tpCalculo = 9"
    glbSQL = glbSQL & " and inSituacao = 'E'"
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenStatic, glbPlataforma) Then Exit Sub
    If Not glbSnapShot.EOF Then
      If VB6Methods.IsDate6(glbSnapShot("DtCompetencia").Value) Then
        glbParametro1 = VB6VariantMethods.DateDiff6("m", glcDataCalculo, glbSnapShot("DtCompetencia").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) * -1
        Mid(arrayVerbaSequencia(arrayVerbaApontador(1368).ApontadorVerbaSequencia).dsFormula, 11, 2) = VB6Methods.Format6(glbParametro1, "00", 0, 0)
      End If
    End If
    glbSnapShot.Close()
    AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, $"Preparando Funcionários para Cálculo - Início: {VB6Methods.Format6(locInicio, "hh:nn:ss", 0, 0)}", False)
    glbSQL = "SELECT distinct "
    ' For complementary-with-transition options 1 or 2 the Funcionario columns are listed one by
    ' one so CdEscalaTrabalho comes from the valid table instead of Funcionario; other runs take
    ' Funcionario.*.
    If GlcTipoCalculo = eCALCULO.eComplementarComTransicao And (GlcOpcaoCalculo = 1 Or GlcOpcaoCalculo = 2) Then
      glbSQL = glbSQL & " Funcionario.cdEmpresaDestino, Funcionario.cdEmpresaOrigem, Funcionario.cdEntidade, Funcionario.cdEstruturaSalarial, Funcionario.cdFuncaoCargo, Funcionario.cdGrupoFaixaSalarial, Funcionario.cdGrupoFuncional, Funcionario.cdLocalCCheque, "
      glbSQL = glbSQL & " Funcionario.cdMatriculaDestino, Funcionario.cdMatriculaOrigem, Funcionario.cdMatriculaTitular, Funcionario.cdTabelaIR, Funcionario.cdVerbaSalario,"
      glbSQL = glbSQL & " Funcionario.dtAltFer13s, Funcionario.dtAltFxaTpo, Funcionario.dtCalcRescisao, Funcionario.dtFimCipa, Funcionario.dtInicioCipa, Funcionario.dtTransfDestino,"
      glbSQL = glbSQL & " Funcionario.dtTransfOrigem, Funcionario.inFolhaPonto, Funcionario.inPensaoJudicial, Funcionario.inServicoDestino, Funcionario.inServicoOrigem, Funcionario.nrCartaoValeTransp,"
      glbSQL = glbSQL & " Funcionario.nrConcurso, Funcionario.nrGrupoPagamento, Funcionario.nrInscricaoConcurso, Funcionario.nrSequenciaFaixa, Funcionario.nrSequenciaFaixaLimite, Funcionario.sqContratoDestino,"
      glbSQL = glbSQL & " Funcionario.sqContratoOrigem, Funcionario.sqContratoTitular, Funcionario.sqVaga, Funcionario.cdMatricula, Funcionario.SqContrato, Funcionario.CdPessoa,"
      glbSQL = glbSQL & " Funcionario.DtAdmissao, Funcionario.InPagamentoLiquido, Funcionario.NrBancoCheque, Funcionario.NrAgenciaCheque, Funcionario.NrBancoContaCorrente, Funcionario.dgContaCorrente,"
      glbSQL = glbSQL & " Funcionario.NrAgenciaContaCorrente , Funcionario.cdTipoContaCorrente, Funcionario.NrContaCorrente, Funcionario.InOpcaoFgts, Funcionario.DtOpcaoFgts, Funcionario.NrBancoContaFgts,"
      glbSQL = glbSQL & " Funcionario.NrAgenciaContaFgts, Funcionario.NrContaFgts, Funcionario.CdSindicato, Funcionario.CdVinculoEmpregaticio, Funcionario.CdFilial, Funcionario.CdLocal, Funcionario.CdCargo ,"
      glbSQL = glbSQL & " Funcionario.PcAdiantSalario, Funcionario.InCartaoPonto, Funcionario.TpFolha, Funcionario.InConcurso, Funcionario.DtConcurso, Funcionario.cdHorario, Funcionario.cdTurno,"
      glbSQL = glbSQL & Space(1) & LocNomeTabelaValida & ".CdEscalaTrabalho, Funcionario.CdEscalaRepouso, Funcionario.TpPagamento, Funcionario.InContribuicaoSindical, Funcionario.dtRescisao, Funcionario.dtAvisoPrevio,"
      glbSQL = glbSQL & " Funcionario.DsDescansoRemunerado, Funcionario.CdAdmissao, Funcionario.InFormaPagamento, Funcionario.InParticipaCipa, Funcionario.DsCargoCipa, Funcionario.PcInsalubridade,"
      glbSQL = glbSQL & " Funcionario.PcSAt, Funcionario.PcPericulosidade, Funcionario.DtUltimoExame, Funcionario.DtProximoExame, Funcionario.CdDesligamento, Funcionario.DtReintegracao, Funcionario.inIR,"
      glbSQL = glbSQL & " Funcionario.NrFichaRegistro, Funcionario.DtBaseAqFerias, Funcionario.NrPeriodo, Funcionario.In13Sal, Funcionario.InRais, Funcionario.InFerias, Funcionario.CdTipoFerias,"
      glbSQL = glbSQL & " Funcionario.InAposentado, Funcionario.DtAposentadoria, Funcionario.inSuspendeFaixa, Funcionario.inSuspendeCargo, Funcionario.DtUltPerFerGoz, Funcionario.inConcedeAdtoSalario,"
      glbSQL = glbSQL & " Funcionario.cdAgenteNocivo, Funcionario.cdCI, Funcionario.inContribuiINSS, Funcionario.inContribuiFundoPrev, Funcionario.inSituacaoFuncional, Funcionario.cdTipoAposentadoria,"
      glbSQL = glbSQL & " Funcionario.dtFimContrato, Funcionario.SqCartaoPonto, Funcionario.cdTipoCargoEmprego, Funcionario.DtPosseCargo, Funcionario.dsConselhoRegional, Funcionario.cdSituacaoContrato,"
      glbSQL = glbSQL & " Funcionario.nrNivelCargo, Funcionario.cdMatriculaSupl, Funcionario.sqContratoSupl, Funcionario.dtFimMovtoSupl, Funcionario.cdMatriculaSub, Funcionario.sqContratoSub,"
      glbSQL = glbSQL & " Funcionario.in14Sal, Funcionario.cdTipoContaDOCOP, Funcionario.NrBancoContaCorrenteBanco2, Funcionario.NrAgenciaContaCorrenteBanco2, Funcionario.NrContaCorrenteBanco2, Funcionario.dgContaCorrenteBanco2,"
      glbSQL = glbSQL & " Funcionario.cdTipoContaCorrenteBanco2, Funcionario.cdTipoContaSalario, Funcionario.dtInicioCargo, Funcionario.dtInicioNivel, Funcionario.dtInicioFaixa, Funcionario.dtInicioPeriodo13S,"
      glbSQL = glbSQL & " Funcionario.TpReabilitacao, Funcionario.inPagaDiaDesligamento, Funcionario.inGeraNrFichaRegistro, Funcionario.DtInclusao, Funcionario.dtCopiaContrato,  "
    Else
      glbSQL = glbSQL & " Funcionario.*, "
    End If
    ' Every column selected here becomes a field of sncFuncionario; for instance
    ' nrPeriodosVencidosResc decides the branch taken inside the employee loop.
    glbSQL = glbSQL & " Pessoa.dtNascimento, TemBeneficiario, TemCedencia,"
    glbSQL = glbSQL & " TemFerias, TemDecimo, TemMovFix, TemAfastMatDecimo, TemAfastAno,"
    glbSQL = glbSQL & " TemMovVar, TemMovFaixaTpo, "
    glbSQL = glbSQL & " TemMovAfast, TemMovAfastAnt,"
    glbSQL = glbSQL & " TemMovFalta, TemMovFaltaAnt,"
    glbSQL = glbSQL & " TemDifComplem, TemValeTransp,TemPagtoEntExterna,cdInstalacaoFPAS,"
    glbSQL = glbSQL & " TemMovContrato, TemDemitidoNoMes, TemMovEscala, TemRescisaoOutras, TemFeriasOutras,TemMultiFerias,TemAdtoFeriasAnalitico,inSituacaoAnalitico,TemDepProporcional,"
    glbSQL = glbSQL & " TemMovFixJornada, TemMovVarJornada,TemMultiContrato, TemMultiContratoBene,dtPagaSalFamInicio, TemMediaLicencaPremio, TeminSomenteBaseTpoServ,"
    glbSQL = glbSQL & " dsVinculoEmpregaticio, inFGTS, cdVinculoRais, tpFGTS, tpINSS, cdVinculoEmpresa,dtCompetFerias2100, TemArSd, TemAdtoSal,TemFeriasFechMes,TemFeriasInterr,"
    glbSQL = glbSQL & " tpRegimeContrato, cdCategoriaTrabalhador, cdDirf, vlPiso, vlTeto, TemOutroContrato, dtFolhaCompl, TemMov14s, dtPagaSalFamFim, dtPagto13, cdLotacao, nrPis, "
    glbSQL = glbSQL & " TemPlanoSaude,"
    glbSQL = glbSQL & " TemMovtoCedenciaAberto, "
    glbSQL = glbSQL & " TemDecimoNTransita, TemAlteracaoSlr "
    '
    glbSQL = glbSQL & " , dtPagtoFeriasCI "
    '
    'INICIO SMS7347- Usando o novo padrão de arrays
    glbSQL = glbSQL & ", dsInfoRestituicaoPagtoIndevido "
    'FIM SMS7347
    'Verifica existência de linha no Container
    glbSQL = glbSQL & ", TemParcelaLicencaPecunia "
    '
    glbSQL = glbSQL & ", TemMovtoHorasIntegrado "
    '
    glbSQL = glbSQL & ", cdAfastamentoSaldoFeriasInterrompidas"
    glbSQL = glbSQL & ", TemFeriasOutras2Per"
    'sms 11.472
    glbSQL = glbSQL & ",TemOutrosContratos"
    glbSQL = glbSQL & ",EhUltimaMatriculaPessoa"
    '
    'sms 11.282 - Nr. Períodos Vencidos na Resc 10% Faixa
    glbSQL = glbSQL & ", nrPeriodosVencidosResc"
    glbSQL = glbSQL & ", dtFimMovAfast"
    glbSQL = glbSQL & ",TemFeriasIntegralMesInicio"
    glbSQL = glbSQL & ",TemVerbaVinculocomMediaFerias"


    glbSQL = glbSQL & ",PessoaPossuiFeriasFracionadas"

    ' SMS 222619
    ' Férias em dois períodos
    glbSQL = glbSQL & ",inTemDoisPeriodos"

    ' SMS 222619
    ' Abono Constitucional MP 927
    glbSQL = glbSQL & ",inTemFerias1TercoMPV827"
    glbSQL = glbSQL & ",inTemFerias1TercoMPV827Outras"

    ' SMS 234244
    glbSQL = glbSQL & ",cdGrupoCboCargo"
    glbSQL = glbSQL & ",cdCboCargo "

    ' SMS 248644
    glbSQL = glbSQL & ",(CASE WHEN MG.cdMatricula IS NOT NULL THEN"
    glbSQL = glbSQL & "     1"
    glbSQL = glbSQL & "  ELSE"
    glbSQL = glbSQL & "     0"
    glbSQL = glbSQL & "  END) AS inMolestiaGrave,"

    ' SMS 245806
    glbSQL = glbSQL & " nrSeqCalculoFolhaFerias,"

    'movimento variavel por histórico.

    glbSQL = glbSQL & " TemMovMVin "
    '
    glbSQL = glbSQL & " FROM Pessoa," & LocNomeTabelaValida
    ' With history tables the historical employment link is aliased to the live name so the rest
    ' of the query stays the same, and it is restricted to the calculation month and year.
    If locUtilizaTabelasRetroativas Then  ' p/ funcionar a Simulação Retroativa
      glbSQL = glbSQL & ", VinculoEmpregaticio_Historico as VinculoEmpregaticio"
    Else
      glbSQL = glbSQL & ", VinculoEmpregaticio"
    End If
    glbSQL = glbSQL & ", Cargo, Funcionario"
    ' SMS 248644
    glbSQL = glbSQL & " LEFT JOIN MOLESTIA_GRAVE MG ON MG.cdMatricula = Funcionario.cdMatricula"
    glbSQL = glbSQL & "                            AND MG.sqContrato = Funcionario.sqContrato"
    ' The start of the range is pulled back to the first day of its month (a start on the 17th
    ' gives the 1st), so the whole starting month counts; a missing end date falls back to a
    ' far-future default.
    glbSQL = glbSQL & "                            AND #" & VB6Methods.Format6(glcDataCalculo, "MM/dd/YYYY", 0, 0) & "# BETWEEN DATEADD(dd, -DAY(MG.DATA_INICIO)+1, MG.DATA_INICIO) AND COALESCE(MG.DATA_FIM, '12/30/2099')"
    glbSQL = glbSQL & " Where (Funcionario.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
    glbSQL = glbSQL & " and Funcionario.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
    glbSQL = glbSQL & " and " & LocNomeTabelaValida & ".CdVinculoEmpresa = VinculoEmpregaticio.CdVinculoEmpregaticio"
    glbSQL = glbSQL & " and Funcionario.cdPessoa = Pessoa.cdPessoa"
    glbSQL = glbSQL & " and Funcionario.cdCargo = Cargo.cdCargo"
    If locUtilizaTabelasRetroativas Then  ' p/ funcionar a Simulação Retroativa
      glbSQL = glbSQL & " and VinculoEmpregaticio.nrMes =" & Month(glcDataCalculo)
      glbSQL = glbSQL & " and VinculoEmpregaticio.nrAno =" & Year(glcDataCalculo)
    End If
    ' Partial fortnight advances and ePrimeira exclude persons whose contract has a complementary
    ' termination paid in the calculation month; for the fortnight advance the exclusion applies
    ' only when no termination financial record exists for that payment month.
    If (GlcTipoCalculo = eCALCULO.eAdiantQuinzena And Not GlcinCalculoTotal) Or GlcTipoCalculo = eCALCULO.ePrimeira Then
      '9887/10341 - não deve calcular funcionarioos rescindidos em um lote de cálculo de complementar
      glbSQL = glbSQL & "    AND Pessoa.Cdpessoa     "
      glbSQL = glbSQL & "        NOT IN (SELECT"
      glbSQL = glbSQL & "                  FuncionarioRescComplementar.Cdpessoa"
      glbSQL = glbSQL & "                FROM"
      glbSQL = glbSQL & "                  (SELECT"
      glbSQL = glbSQL & "                    *"
      glbSQL = glbSQL & "                   FROM"
      glbSQL = glbSQL & "                     Historico_rescisao_comp WITH(NOLOCK)"
      glbSQL = glbSQL & "                   WHERE  Year(Dt_pagamento) = " & Year(glcDataCalculo)
      glbSQL = glbSQL & "                     AND Month(Dt_pagamento) = " & Month(glcDataCalculo)
      glbSQL = glbSQL & "                   ) AS Historico_rescisao_comp"
      glbSQL = glbSQL & "                   INNER JOIN Funcionario AS FuncionarioRescComplementar"
      glbSQL = glbSQL & "                   ON  FuncionarioRescComplementar.Cdmatricula = Historico_rescisao_comp.Cd_matricula"
      glbSQL = glbSQL & "                   AND FuncionarioRescComplementar.Sqcontrato = Historico_rescisao_comp.Sq_contrato"
      glbSQL = glbSQL & "                   WHERE FuncionarioRescComplementar.Cdmatricula = " & LocNomeTabelaValida & ".cdMatricula "
      glbSQL = glbSQL & "                     AND FuncionarioRescComplementar.Sqcontrato = " & LocNomeTabelaValida & ".sqContrato "
      If GlcTipoCalculo = eCALCULO.eAdiantQuinzena Then
        glbSQL = glbSQL & "                     AND NOT EXISTS (SELECT TOP 1"
        glbSQL = glbSQL & "                                       FichaFinanceiraRescComplementar.Cdverba"
        glbSQL = glbSQL & "                                     FROM"
        glbSQL = glbSQL & "                                       (SELECT"
        glbSQL = glbSQL & "                                           *"
        glbSQL = glbSQL & "                                        FROM"
        glbSQL = glbSQL & "                                           Fichafinanceira WITH(NOLOCK)"
        glbSQL = glbSQL & "                                         WHERE  Tpcalculo = " & eCALCULO.eRescisao
        glbSQL = glbSQL & "                                       ) AS FichaFinanceiraRescComplementar"
        glbSQL = glbSQL & "                                       WHERE  Year(FichaFinanceiraRescComplementar.Dtcompetencia) = YEAR(Historico_rescisao_comp.Dt_pagamento)"
        glbSQL = glbSQL & "                                         AND Month(FichaFinanceiraRescComplementar.Dtcompetencia) = MONTH(Historico_rescisao_comp.Dt_pagamento)"
        glbSQL = glbSQL & "                                         AND FichaFinanceiraRescComplementar.Cdmatricula = FuncionarioRescComplementar.Cdmatricula"
        glbSQL = glbSQL & "                                         AND FichaFinanceiraRescComplementar.Sqcontrato = FuncionarioRescComplementar.Sqcontrato"
        glbSQL = glbSQL & "                                    )"
      End If
      glbSQL = glbSQL & "               ) "
    End If

    ' The row order fixes the processing order of the loop: complementary option 5 sorts by
    ' dtRescisaoTMP descending; every other run sorts by termination date (descending except
    ' ePrimeira), then holiday sequence, the two-period flag for eFeriasAReceber, holidays first,
    ' CI, matrícula and contract.
    If GlcTipoCalculo = eCALCULO.eFolhaComplementar And GlcOpcaoCalculo = 5 Then
      glbSQL = glbSQL & " order by dtRescisaoTMP Desc, TemFerias Desc, Funcionario.cdMatricula, Funcionario.sqContrato"
    Else
      glbSQL = glbSQL & " order by Funcionario.dtRescisao "

      ' Necessário ordenar para funcionários rescindidos em dezembro/ano base receberem 13o na rescisão e 13o na folha de dezembro.
      If GlcTipoCalculo <> eCALCULO.ePrimeira Then
        glbSQL = glbSQL & " Desc"
      End If

      ' SMS 245806
      glbSQL = glbSQL & ",nrSeqCalculoFolhaFerias"

      ' SMS 222619
      ' Férias em dois períodos
      If GlcTipoCalculo = eCALCULO.eFeriasAReceber Then
        glbSQL = glbSQL & ", inTemDoisPeriodos"
      End If

      'Sem o cd_ci, no cálculo do Mensal, causa diferença nos dias do INSS para cálculos em Lote e individual
      glbSQL = glbSQL & ", TemFerias Desc,  FUNCIONARIO.CDCI ASC,  Funcionario.cdMatricula, Funcionario.sqContrato"

    End If
    ' The work-table substitution in the SQL is skipped for complementary-with-transition option 5
    ' and applied whenever the work table is not Funcionario.
    If GlcTipoCalculo = eCALCULO.eComplementarComTransicao And GlcOpcaoCalculo = 5 Then
      '
    Else
      If locTabelaWorkCalculo <> "Funcionario" Then
        glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWorkCalculo, glbSQL)
      End If
    End If
    ' The same query is opened twice: a static recordset for the loop, whose RecordCount drives
    ' the progress bar, and a forward-only copy.
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenStatic, glbPlataforma, sncFuncionario) Then Exit Sub
    If Not supCreateRecordset(glbSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, adOpenForwardOnly, glbPlataforma, sncFuncionarioCopia) Then Exit Sub

    AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, $"Limpando Tabelas dos Funcionários - Início: {VB6Methods.Format6(locInicio, "hh:nn:ss", 0, 0)}", False)
    ' Earlier results are deleted first: option 3 of a complementary with transition removes only
    ' the variable-movement part, a transiting complementary deletes under its own type and
    ' enabling, otherwise the retroactive monthly type with the retroactive sequence is deleted.
    If GlcTipoCalculo = eCALCULO.eComplementarComTransicao Then
      If GlcOpcaoCalculo = 3 Then
        Call DeletaCalculoComplementarSomenteMovimentoVariavel(PAcao, PForm, glcDataCalculo, glcSqHabilitacao, LocNomeTabelaValida)
      ElseIf glcinTransitaFolhaComp Then
        Call DeletaCalculoGeral(PAcao, PForm, glcDataCalculo, GlcTipoCalculo, glcSqHabilitacao, locPSimulado, False, True, LocNomeTabelaValida, False)
      Else
        Call DeletaCalculoGeral(PAcao, PForm, glcDataCalculo, eCALCULO.eRetroativoFolhaMensal, glcSqRetroativa, locPSimulado, False, True, LocNomeTabelaValida, ehCalculoRetroativo)
      End If
    Else
      ' Outside complementary-with-transition, deletion uses the retroactive monthly type for a
      ' retroactive run without a monthly record or a fortnight advance whose "yyyy/mm/dd" point
      ' period ends before the reference period starts, and the run's own type otherwise.
      If glcCalculoRetroativoSemFichaMes Then
        Call DeletaCalculoGeral(PAcao, PForm, glcDataCalculo, eCALCULO.eRetroativoFolhaMensal, glcSqRetroativa, locPSimulado, False, True, LocNomeTabelaValida, False)
      ElseIf GlcTipoCalculo = eCALCULO.eAdiantQuinzena And VB6Methods.Format6(glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(glcPeriodoDtRefDe, "yyyy/mm/dd", 0, 0) Then
        Call DeletaCalculoGeral(PAcao, PForm, glcDataCalculo, eCALCULO.eRetroativoFolhaMensal, glcSqRetroativa, locPSimulado, False, True, LocNomeTabelaValida, False)
      Else
        Call DeletaCalculoGeral(PAcao, PForm, glcDataCalculo, GlcTipoCalculo, glcSqHabilitacao, locPSimulado, False, True, LocNomeTabelaValida, False)
      End If
    End If

    '---------------------------------------------------------------------------------------------------
    Call AbreArquivoImprimeFichaFinanceiraDuranteCalculo(dadosSelecaoFuncionario)
    ' With no employees, a non-simulated total calculation over all employees still falls through
    ' so the enabling record is marked calculated; any other empty run skips to FimLoop.
    If sncFuncionario.EOF Then
      If locPSimulado = 0 And dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" And GlcinCalculoTotal Then
        '             Resta apenas marcar as referencias da folha como calculadas
      Else
        GoTo FimLoop
      End If
    Else
      locCdEscalaAnt_B0 = 0
      locCdFilialAnt_B0 = 0
      locFilialPgto = 0
      locDtPgtoFilial = ""
      loccdVerbaDestino51 = 0
      locQtdeProcessados = 0
      locTotal = 0
      locContaProces = 0
      locContaTempo = 0
      ' MoveLast before MoveFirst makes RecordCount hold the full count; with 8 employees locConta
      ' is 12.5 per row, so locTotal reaches 100 at the end.
      sncFuncionario.MoveLast(0)
      sncFuncionario.MoveFirst()
      If Not ehCalculoRetroativo Then
        CObj(PForm).pnlFuncionario.Visible = True
      End If
      locTotalFunc = sncFuncionario.RecordCount
      locConta = 100 / sncFuncionario.RecordCount
      Call ZerarBarraProgresso(ehCalculoRetroativo, PForm)
      AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, $"Processando Cálculo - Início: {VB6Methods.Format6(locInicio, "hh:nn:ss", 0, 0)}", False)
      locTempoInicial = 0
      Call AtualizaFiltroCalculo(PForm, dadosSelecaoFuncionario, ehCalculoRetroativo)
      '
      'Ticket 7347
      '
      If Not LocInMultiContrato Then
        subCriaTabelaVerbaPessoa(LocTabelaWorkVerbaPessoa)
      Else
        subAtualizaMaiorMatriculaBasePessoa()
      End If

      ' The open-assignment flag is set to -1 when any valid row has TemMovtoCedenciaAberto = 1;
      ' this routine only sets it and never clears it.
      glbSQL = "Select TemMovtoCedenciaAberto from " & LocNomeTabelaValida
      glbSQL = glbSQL & " where TemMovtoCedenciaAberto = 1"
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenStatic, glbPlataforma) Then Exit Sub
      If Not glbSnapShot.EOF Then
        locinMovtoCedenciaAberto = -1
      End If
      glbSnapShot.Close()


      CalculoMediaSalarial.InicializaContainerMediaSalarial()

      ' DoEvents lets the form's cancel button set locCancelaCalculo, which is tested once per
      ' employee and jumps to FimLoop, so a cancelled run never marks the enabling record closed.
      Do While Not sncFuncionario.EOF
        VB6Methods.DoEvents6()
        If locCancelaCalculo Then GoTo FimLoop
        GlfProcessaFeriasVencidasResc = 0
        GLFsqHabilitacaoFerias = 0
        glfTemVerbaDestino2200_MovtoFixo = False
        GlfNaoGerouMedias = False
        ' ePrimeira employees with vested periods in termination, or who need a salary average, go
        ' through the vested-holiday routine; all other rows go to the general per-employee
        ' processor.
        If ((sncFuncionario.Fields("nrPeriodosVencidosResc").Value > 0 Or
             CalculoMediaSalarial.VerificaFuncionarioparaMedia()) And GlcTipoCalculo = eCALCULO.ePrimeira) Then
          GlfProcessaFeriasVencidasResc = -1
          Call subCalculoFeriasVencidasRescisao(PForm, dadosSelecaoFuncionario)
        Else
          Call subProcessaLoopFuncionario(PForm, dadosSelecaoFuncionario, ehCalculoRetroativo, faixasSalariais, verbasSalarioCalcular, usarFaixasSalariaisParametrizadas)
        End If
        locTotal = locTotal + locConta
        IncrementarBarraProgresso(ehCalculoRetroativo, PForm)
        sncFuncionario.MoveNext()

      Loop
      ' When no total was accumulated elsewhere, the count of processed employees becomes the
      ' total shown at the end.
      If locQtdeProcessadosTotal = 0 Then
        locQtdeProcessadosTotal = locQtdeProcessados
      End If
      Call GravaFichaFinanceiraHeaderCalculo()
      ' Multi-contract bookkeeping runs only on the first pass. Without per-person incidence, rows
      ' marked first or single are deleted; otherwise persons with another contract who are
      ' missing from the table get a single-marker row (skipped for eFeriasAReceber when
      ' TemFerias2Per is 1).
      If LocInMultiContrato = 0 Then
        If locinIncidenciaPessoa = 0 Then
          ' SMS 203667 12078
          glbSQL = " Delete * from " & LocnmTabelaMultiContrato
          glbSQL = glbSQL & " where inPrimeira = 1 or inUnico = 1"
          If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenDynamic, glbPlataforma) Then
          End If
        Else
          ' SMS 199.790 - Rotina para gravar o multicontrato
          glbSQL = "Select distinct codPessoa from " & LocNomeTabelaValida
          glbSQL = glbSQL & " where TemOutroContrato = 1"
          glbSQL = glbSQL & " and not exists(Select * from " & LocnmTabelaMultiContrato
          glbSQL = glbSQL & " where " & LocnmTabelaMultiContrato & ".cdPessoa =" & LocNomeTabelaValida & ".codPessoa)"
          If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenStatic, glbPlataforma) Then
          End If
          Do While Not glbSnapShot.EOF
            If GlcTipoCalculo = eCALCULO.eFeriasAReceber And TemFerias2Per = 1 Then
              glbSnapShot.MoveNext()
              Continue Do
            End If
            glbSQL = "Insert into " & LocnmTabelaMultiContrato
            glbSQL = glbSQL & " (cdPessoa,"
            glbSQL = glbSQL & "dtCompetencia,"
            glbSQL = glbSQL & "tpCalculo,"
            glbSQL = glbSQL & "cdVerba,"
            glbSQL = glbSQL & "VlPercentual,"
            glbSQL = glbSQL & "inPrimeira,"
            glbSQL = glbSQL & "inUnico) Values ("
            glbSQL = glbSQL & glbSnapShot("CodPessoa").Value     ' Cód. Pessoa
            glbSQL = glbSQL & ",#" & locDtCompetFichaDe & "#"      ' Competência da Ficha
            glbSQL = glbSQL & "," & GlcTipoCalculo    ' Tipo de Cálculo
            glbSQL = glbSQL & ", 0"                   ' Código da Verba
            glbSQL = glbSQL & ",0"                   ' Percentual
            glbSQL = glbSQL & ",0"                   ' Primeira Ficha
            glbSQL = glbSQL & ",1"
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenDynamic, glbPlataforma) Then
            End If
            glbSnapShot.MoveNext()
          Loop
          glbSnapShot.Close()
          ' Deletes every person/competence whose rows are all marked first: two rows both with
          ' inprimeira 1 give counts 2 = 2 and are removed, while one first plus one single row
          ' gives 1 against 2 and is kept.
          glbSQL = " delete from " & LocnmTabelaMultiContrato
          glbSQL = glbSQL & "  where "
          glbSQL = glbSQL & "   ( (select count(inprimeira ) as inprimeira from " & LocnmTabelaMultiContrato & " w"
          glbSQL = glbSQL & "  Where W.cdPessoa = " & LocnmTabelaMultiContrato & ".cdPessoa And W.DtCompetencia = " & LocnmTabelaMultiContrato & ".DtCompetencia"
          glbSQL = glbSQL & "  and w.inprimeira = 1 )  = (select count(inprimeira ) as inprimeira from " & LocnmTabelaMultiContrato & " w"
          glbSQL = glbSQL & "  Where W.cdPessoa = " & LocnmTabelaMultiContrato & ".cdPessoa And W.DtCompetencia = " & LocnmTabelaMultiContrato & ".DtCompetencia"
          glbSQL = glbSQL & "   ) )"
          If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenDynamic, glbPlataforma) Then
          End If
        End If
        ' The financial-record consultation table is loaded only on the first pass and never
        ' during the apportionment recalculation.
        If LocInRecalculoRateioGPS = False And LocInMultiContrato = 0 Then
          AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Consulta da Ficha Financeira", True)
          CarregaTabelaConsultaFichaFinanceira(sncFuncionario, GlcTipoCalculo, glcSqHabilitacao, dadosSelecaoFuncionario)
        End If
        ' Rows left in the multi-contract table, or a true result from the INSS-base search, send
        ' the run back to Reinicio with LocInMultiContrato -1; since this block only runs when the
        ' flag is 0, a single pass can cause at most one jump back from here.
        glbSQL = " Select * from " & LocnmTabelaMultiContrato
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenStatic, glbPlataforma) Then
        End If
        If Not glbSnapShot.EOF Then
          LocInMultiContrato = -1
          glbSnapShot.Close()
          sncFuncionario.Close()
          Call ExibirEsconderBarraProgresso(ehCalculoRetroativo, PForm, False)
          funBuscaBaseINSSMatriculasFolhaMensalsemComplementar()
          GoTo Reinicio
        Else
          glbSnapShot.Close()
          If funBuscaBaseINSSMatriculasFolhaMensalsemComplementar() Then
            LocInMultiContrato = -1
            sncFuncionario.Close()
            Call ExibirEsconderBarraProgresso(ehCalculoRetroativo, PForm, False)
            GoTo Reinicio
          End If
        End If
      End If
    End If
    locVerbasparaMedia = ""
    ' Apportionment is recalculated only for a full selection of an advance or fortnight advance
    ' with total calculation, not already in a recalculation and not a payroll for holidays; PAcao
    ' "N" passes -1/True (new run) to the update and calculation routines, any other value
    ' 0/False.
    If Not locCalculoFolhaparaFerias Then
      If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then
        If Not LocInRecalculoRateioGPS And (GlcTipoCalculo = eCALCULO.eAdiantamento Or GlcTipoCalculo = eCALCULO.eAdiantQuinzena) Then
          If GlcinCalculoTotal Then
            AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Calculando Rateio da GPS, do FGTS e Fundo de Previdência", True)
            ZerarBarraProgresso(ehCalculoRetroativo, PForm)
            If PAcao <> "N" Then
              AtualizaValorCaculadoGPS(0, LocNomeTabelaValida, GlcTipoCalculo) 'rp12178
              AtualizaValorCaculadoFGTS(0, LocNomeTabelaValida, GlcTipoCalculo) 'rp12178
              If DeveCalcularRateioRPPS() Then
                AtualizaValorCaculadoFundoPrev(0, LocNomeTabelaValida, GlcTipoCalculo) 'rp12178
              End If
            Else
              AtualizaValorCaculadoGPS(-1, LocNomeTabelaValida, GlcTipoCalculo) 'rp12178
              AtualizaValorCaculadoFGTS(-1, LocNomeTabelaValida, GlcTipoCalculo) 'rp12178
              If DeveCalcularRateioRPPS() Then
                AtualizaValorCaculadoFundoPrev(-1, LocNomeTabelaValida, GlcTipoCalculo) 'rp12178
              End If
            End If
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "T" Then
              GPSCalculaRateio(GlcTipoCalculo, False, LocNomeTabelaValida, glbTabelaInstalacaoFPAS) 'rp12178
              FGTSCalculaRateio(GlcTipoCalculo, False, LocNomeTabelaValida) 'rp12178
              If DeveCalcularRateioRPPS() Then
                FundoPrevCalculaRateio(GlcTipoCalculo, False, LocNomeTabelaValida) 'rp12178
              End If
            Else
              If PAcao <> "N" Then
                GPSCalculaRateio(GlcTipoCalculo, False, LocNomeTabelaValida, glbTabelaInstalacaoFPAS) 'rp12178
                FGTSCalculaRateio(GlcTipoCalculo, False, LocNomeTabelaValida) 'rp12178
                If DeveCalcularRateioRPPS() Then
                  FundoPrevCalculaRateio(GlcTipoCalculo, False, LocNomeTabelaValida) 'rp12178
                End If
              Else
                GPSCalculaRateio(GlcTipoCalculo, True, LocNomeTabelaValida, glbTabelaInstalacaoFPAS) 'rp12178
                FGTSCalculaRateio(GlcTipoCalculo, True, LocNomeTabelaValida) 'rp12178
                If DeveCalcularRateioRPPS() Then
                  FundoPrevCalculaRateio(GlcTipoCalculo, True, LocNomeTabelaValida) 'rp12178
                End If
              End If
            End If
            ' Before handing over, the multi-contract flags are reset and LocInRecalculoRateioGPS
            ' is set so the nested pass skips both the apportionment block and the consultation
            ' load.
            LocInMultiContrato = 0
            LocInMultiContrato_com_CI = 0 ' sms 17954
            LocInRecalculoRateioGPS = True
            glbSQL = " select top 1 * from "
            ' inCompetencia13 is -1 for the advance and 0 for the fortnight advance; the
            ' recalculation is triggered only when at least one GPS, FGTS or fund apportionment
            ' row exists for that competence.
            glbSQL = glbSQL & "(Select vlrateio from GPSRateio WITH(NOLOCK) WHERE inCompetencia13 = " & If(GlcTipoCalculo = eCALCULO.eAdiantamento, -1, 0)
            glbSQL = glbSQL & " union all Select vlrateio from FGTSRateio WITH(NOLOCK) WHERE inCompetencia13 = " & If(GlcTipoCalculo = eCALCULO.eAdiantamento, -1, 0)
            If DeveCalcularRateioRPPS() Then
              glbSQL = glbSQL & " union all Select vlrateio from FundoPrevRateio WITH(NOLOCK) WHERE inCompetencia13 = " & If(GlcTipoCalculo = eCALCULO.eAdiantamento, -1, 0)
            End If
            glbSQL = glbSQL & ") tbRateio "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenStatic, glbPlataforma) Then
            End If
            If Not glbSnapShot.EOF Then
              glbSnapShot.Close()
              sncFuncionario.Close()
              If PAcao <> "N" Then
                CalculoRateioGPSFGTSFundoPrev(PForm, False, LocNomeTabelaValida, dadosSelecaoFuncionario, ehCalculoRetroativo)
              Else
                CalculoRateioGPSFGTSFundoPrev(PForm, True, LocNomeTabelaValida, dadosSelecaoFuncionario, ehCalculoRetroativo)
              End If
            Else
              glbSnapShot.Close()
            End If
          End If
        End If
      End If
    End If
    AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Finalizando o processamento do cálculo.", True)
    VB6Methods.DoEvents6()
    ' The enabling record is marked "C" unless the run is simulated; a previous-month payroll for
    ' holidays uses the "M" filter regardless of the selection.
    If locPSimulado = 0 Then
      If PFolhaMensalAnt Then
        Call AtualizaHabilitacaoCalculo("C", "M")
      Else
        Call AtualizaHabilitacaoCalculo("C", dadosSelecaoFuncionario.inOpcaoFiltragem.Value)
      End If
    End If
' FimLoop is reached on cancellation, an empty selection or normal flow, and closes the IRRF
' recordset opened before the calculation.
FimLoop:
    snpIRRF.Close()
    '---------------------------------------------------------------------------------------
    'Grava fim das providências...
    '---------------------------------------------------------------------------------------
    '
Final:
    ' Final runs after normal completion and the early failures: a cancelled run leaves security
    ' at "N", any other ends at "S".
    If locCancelaCalculo Then
      Atualiza_Seguranca_Calculo("N", dadosSelecaoFuncionario)
    Else
      Atualiza_Seguranca_Calculo("S", dadosSelecaoFuncionario)
    End If
    DeletaFiltroResultadoCalculo()
    'Rotina criada para adionar matrículas ao final do processamento do lote para envio para o Coletor eSocial
    'necessário para ter as matriculas para os calculos do INSS
    If VB6ArrayMethods.UBound6(GlcArrayColetaResc, 1) > 0 Then
      For i = 1 To VB6ArrayMethods.UBound6(GlcArrayColetaResc, 1)
        If funHabilitaeSocial("Eventos", False) Then
          If eSocialFila.eSocial_EnviadoCargaInicialEvento(GARMETIX.eSocial.Layouts.EnumEvento.S2200, 0) Then

            AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, $"Coletando informações para o eSocial. Processando: {i} de {VB6ArrayMethods.UBound6(GlcArrayColetaResc, 1)}", True)

            Call EnviaParaFilaeSocial_Rescisoes(GlcArrayColetaResc(i))
          End If
        End If
      Next
    End If

    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    ' GetTickCount returns milliseconds, so 93500 ms elapsed shows as 93.5 seconds; with no start
    ' tick recorded the time shown is 0.
    If locTempoInicial > 0 Then
      locTempoAtual = (GetTickCount() - locTempoInicial) / 1000
    Else
      locTempoAtual = 0
    End If
    locTempoInicial = GetTickCount()
    If Not locCancelaCalculo Then  ' calculo nao cancelado.. processamento terminou
      AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, $"Processados: {locQtdeProcessadosTotal} Início: {VB6Methods.Format6(locInicio, "hh:nn:ss", 0, 0)} Término: {VB6Methods.Format6(Now, "hh:nn:ss", 0, 0)} Segundos: {locTempoAtual}", False)
    Else
      funTrataCalculoCancelado(PForm, dadosSelecaoFuncionario, ehCalculoRetroativo)
    End If
    Call ExibirEsconderBarraProgresso(ehCalculoRetroativo, PForm, False)
    If Not ehCalculoRetroativo Then
      CObj(PForm).pnlFuncionario.Refresh()
      CObj(PForm).pnlFuncionario.Visible = True
      CObj(PForm).cmdCancela.Enabled = False
      CObj(PForm).cmdCancela.Visible = False
    End If

    ' Calculations of excluded matrículas are undone only outside a pecúnia parcel, when at least
    ' one was collected, for a fortnight advance, and when the installation's
    ' inNaoTransitaRescFolha is true.
    If Not GlfParametrosCalculoPecuniaLicencaPremio.Fields("inCalculoParcelaPecuniaLicenaPremio").AsInteger Then
      If VB6ArrayMethods.UBound6(locMatriculasExcluiFolha, 1) > 0 Then
        If GlcTipoCalculo = eCALCULO.eAdiantQuinzena And snpInstalacaoGeral("inNaoTransitaRescFolha").Value Then

          'Select Funcionarios para desfazer Calculos realizados em Dez/2010.
          For x = 1 To VB6ArrayMethods.UBound6(locMatriculasExcluiFolha, 1)
            Call DeletaCalculoMatricula(-1, locMatriculasExcluiFolha(x).cdMatricula, locMatriculasExcluiFolha(x).Sqcontrato, glcDataCalculo, eCALCULO.eAdiantQuinzena, 1, False, False, False, 0, True, 0)
          Next

          glbSQL = "Select * from HistoricoRescisao, Funcionario "
          ' The range runs from the first day of the previous month to the last day of the
          ' calculation month: a calculation on the 1st of March covers the 1st of February to the
          ' 31st of March, limited to terminations not paid with the payroll that have a tpCalculo
          ' 9 record in the calculation competence and no reintegration.
          glbSQL = glbSQL & " where HistoricoRescisao.dtRescisao between #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, glcDataCalculo), "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glcDataCalculo)), "mm/dd/yyyy", 0, 0) & "#"
          glbSQL = glbSQL & " and InPagtoJuntoFolha = 'N'"
          glbSQL = glbSQL & " and exists(Select FichaFinanceira.cdMatricula from FichaFinanceira"
          glbSQL = glbSQL & "             where FichaFinanceira.cdMatricula = HistoricoRescisao.cdMatricula"
          glbSQL = glbSQL & "               and FichaFinanceira.sqContrato = HistoricoRescisao.sqContrato"
          glbSQL = glbSQL & "               and dtCompetencia = #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
          glbSQL = glbSQL & "               and tpCalculo = 9)"
          ' RESCISQES OCORRIDAS A PARTIR DE 01/01/2011 SAO CONSIDERADAS SEM MOVIMENTO EXISTENTE NA PPREVIA DE DEZEMBRO
          glbSQL = glbSQL & " and Funcionario.cdMatricula = HistoricoRescisao.CdMatricula"
          glbSQL = glbSQL & " and Funcionario.SqContrato = HistoricoRescisao.SqContrato"
          glbSQL = glbSQL & " and Funcionario.DtReintegracao IS NULL"
          If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenStatic, glbPlataforma, snpWork) Then
          End If
          Do While Not snpWork.EOF
            Call DeletaCalculoMatricula(-1, snpWork("cdMatricula").Value, snpWork("Sqcontrato").Value, glcDataCalculo, eCALCULO.eAdiantQuinzena, 1, False, False, False, 0, True, 0)
            snpWork.MoveNext()
          Loop
          snpWork.Close()
        End If
      End If
    End If

    ' From here errors are ignored: recordsets may be closed already (sncFuncionario is closed
    ' before Reinicio and before the apportionment pass) or never opened, and the work tables may
    ' not exist.
    On Error Resume Next

    FecharRecordSet(sncContribuicaoTerceiro)
    FecharRecordSet(sncFuncionario)
    FecharRecordSet(sncInstalacaoFerias)
    FecharRecordSet(snpInstalacaoGeral)
    FecharRecordSet(snpInstalacao14s)

    ' The temporary calculation table and the financial-record print file are released before the
    ' timer-named work tables are dropped.
    Call DestroiTabelaTempCalculo()
    Call FechaArquivoImprimeFichaFinanceiraDuranteCalculo()

    glbSQL = "Drop Table " & LocNomeTabelaValida
    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenDynamic, glbPlataforma) Then
    End If
    glbSQL = "Drop Table " & LocnmTabelaMultiContrato
    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenDynamic, glbPlataforma) Then
    End If
    glbSQL = "Drop Table " & LocTabelaWorkVerbaPessoa
    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenDynamic, glbPlataforma) Then
    End If
    ' The interrupted-holiday work table is dropped only when some step assigned it a name.
    If locTabelaWorkFeriasInterrompidas <> "" Then
      glbSQL = "Drop Table " & locTabelaWorkFeriasInterrompidas
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenDynamic, glbPlataforma) Then
      End If
    End If
  End Sub

End Module
