' Defines the load, paint and save behaviour of a form that rebuilds fiscal-report relationship
' tables (LRF revenue, education, health, FUNDEB, pension transfers, RCL deductions, LDO targets
' and personnel spending). On load, it shows or hides frames and checkboxes based on the
' institution type, the RPPS management units, the PCASP flag, the entry system and the fiscal
' year. On save, it counts the checked options and asks for confirmation before existing data is
' removed. It then runs each selected table routine in a fixed order. Those routines report
' failure through the shared locidOk field, and a failure stops the remaining steps.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.ConstantesRGFAnexo01
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VisualBasic6_Support

Partial Public Class frmAtualizacaoTabelasLRF
  Inherits SUControls.SUForm

#Region "Declarações Gerais Locais"

  ''' <summary>
  ''' Set to True only when funRetornaUGsRPPS returns a non-empty value. It lets RPPS bases enter
  ''' the pension-visibility block even when glbTipoInstituicao is not 1.
  ''' </summary>
  Dim locBasesRpps As Object

#End Region

  Private Sub Form_Load() Handles MyBase.Load
    ' The button and help-context setup runs first, so the Grava button state below is decided on
    ' an already prepared form.
    supAtribuiPermissaoBotoes(Me)
    subPoeHelpContexIdObjetos(Me)
    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

    ' Defaults are "no RPPS bases" and code "9999" (all management units). The RPPS check below
    ' may replace both.
    locBasesRpps = False

    locCdUG = "9999"    'Todas as Unidades Gestoras - Instituição - CADASTRADO NO ARQUIVO intercf.dba
    Me.Height = 10125

    'Se a UG corrente for do RPPS - só terei UGs de autarquias/fundações, onde será informado a Base tbReceita, tbReceitaFundeb, tbReceitaSaude
    If VB6Methods.Len6(funRetornaUGsRPPS()) > 0 Then
      ' funRetornaUGsRPPS is called a second time here, and its result replaces the "9999" default
      ' that InInt tests further down.
      locCdUG = funRetornaUGsRPPS()
      locBasesRpps = True
    End If
    ' RPPS bases alone pass this test, but the inner check limits the education, health and
    ' non-computed expense frames to glbTipoInstituicao 1. An RPPS-only base therefore gets at
    ' most the pension checkboxes.
    If glbTipoInstituicao = 1 Or locBasesRpps Then  'Autarquias/Fundações
      If glbTipoInstituicao = 1 Then  'Autarquias/Fundações
        chkgastoseducacaoReceita.Visible = True
        chkGastosEducacaoFundebReceita.Visible = True

        fraGastosSaude.Visible = True
        chkGastosSaudeReceita.Visible = True

        fraGastosEducacao.Visible = True
        chkgastossaudeDespesa.Visible = True
        fraGastosFundef.Visible = True

        fraDespesasNaoComputadas.Visible = True
      End If

      If glbUsaPCASP = False Then
        ' The pension options appear only when InInt(9999, locCdUG) is False. With the "9999"
        ' default they stay hidden.
        If InInt(9999, locCdUG) = False Then 'Se tiver Prev no manual, cadastrar na tabela de prev
          ' Before 2008 the pension checkboxes can be ticked. From 2008 on they are shown but
          ' disabled. For example, a movement date in 2010 makes them visible and greyed out.
          If Year(glbDtMovimento) < 2008 Then
            chkreceitasprevidenciarias.Visible = True
            chkdespesasprevidenciarias.Visible = True
          Else
            chkreceitasprevidenciarias.Visible = True
            chkdespesasprevidenciarias.Visible = True

            chkreceitasprevidenciarias.Enabled = False
            chkdespesasprevidenciarias.Enabled = False
          End If
          chkrepassesRecebidosRPPS.Visible = True
        End If
      Else
        ' With PCASP, the pension checkboxes are always shown disabled, whatever the year, and the
        ' RPPS transfers checkbox is not shown.
        If InInt(9999, locCdUG) = False Then 'Se tiver Prev no manual, cadastrar na tabela de prev
          chkreceitasprevidenciarias.Visible = True
          chkdespesasprevidenciarias.Visible = True

          chkreceitasprevidenciarias.Enabled = False
          chkdespesasprevidenciarias.Enabled = False
        End If
      End If

    End If

    ' Under PCASP the whole pension-transfer frame is hidden, including any checkboxes made
    ' visible above.
    If glbUsaPCASP Then
      fraReceitasDespesasPrevidencia.Visible = False  'Repasses Previdenciários
    End If
    ' The caption is set whether or not the frame is visible.
    fraReceitasDespesasPrevidencia.Caption = "Repasses Previdenciários"

    If glbTipoInstituicao <> 1 Then
      fraMetasLDO.Visible = False   'tbmetasldo -> AC08
    End If


    ' In the "ORcetil" entry system, the RCL, revenue relationship, pension and LDO frames are
    ' always hidden. Personnel spending is shown only when glbFormaContabilizacao is not
    ' Autarquia.
    If SISTEMA_ENTRADA = "ORcetil" Then
      Me.Caption = "Atualização de Relacionamentos"

      fraRelacionamentoReceita.Visible = False
      fraReceitasDespesasPrevidencia.Visible = False
      fraRCL.Visible = False
      fraMetasLDO.Visible = False
      fraGastosPessoal.Visible = False
      If glbFormaContabilizacao <> enuTipoBaseDados.Autarquia Then
        fraGastosPessoal.Visible = True
      End If
    Else
      ' Outside "ORcetil", personnel spending follows the same glbTipoInstituicao <> 1 test used
      ' for the LDO frame above.
      If glbTipoInstituicao <> 1 Then fraGastosPessoal.Visible = True
    End If

    If glbFormaContabilizacao = enuTipoBaseDados.Federacao Then
      fraDespesasNaoComputadas.Visible = True
    End If

    ' These year cut-offs run last, so they override any earlier decision to show these frames.
    ' For glbExercicio 2019, both the RCL and the revenue relationship frames end up hidden.
    If glbExercicio >= 2018 Then
      fraRCL.Visible = False
    End If

    If glbExercicio >= 2019 Then
      fraRelacionamentoReceita.Visible = False
    End If

    supTornaLabelTransparente(Me)
    supCentralizaForm(Me)
  End Sub

  Private Sub Form_Paint() Handles Me.Paint
    ' The "#LIMPAR#" tag acts as a one-time marker. Clearing it right away stops later repaints
    ' from re-running AjustaFrames and recentering the form.
    If Me.Tag = "#LIMPAR#" Then
      AjustaFrames()
      supCentralizaForm(Me)
      Me.Tag = ""
    End If
  End Sub

  Private Sub ProgressBar1_MouseDown(Button As Short, Shift As Short, x As Single, y As Single)

  End Sub


  Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
    ' Failed recordset opens and failed transactions also jump to trata_erro, where
    ' supVerificaErro decides whether to retry or reset.
    On Error GoTo trata_erro

    ' locidmsg counts the checked options that can overwrite existing data. Its value chooses
    ' between one combined confirmation and separate per-table confirmations.
    locidmsg = 0
    Dim logPar As Short
    Dim locIdOkPessoal As Short
    Dim logPerc As Short
    'Pergunta se substitui
    If chkRelacionamentoReceita.Value = CheckBoxConstants.vbChecked Then
      locidmsg = locidmsg + 1  'vai perguntar se existe movimento
    End If

    If chkGastosSaudeReceita.Value = CheckBoxConstants.vbChecked Then
      locidmsg = locidmsg + 1  'vai perguntar se existe movimento
    End If

    If chkgastossaudeDespesa.Value = CheckBoxConstants.vbChecked Then
      locidmsg = locidmsg + 1  'vai perguntar se existe movimento
    End If

    If chkreceitasprevidenciarias.Value = CheckBoxConstants.vbChecked Then
      locidmsg = locidmsg + 1  'vai perguntar se existe movimento
    End If

    If chkdespesasprevidenciarias.Value = CheckBoxConstants.vbChecked Then
      locidmsg = locidmsg + 1  'vai perguntar se existe movimento
    End If

    If chkrepassesRecebidosRPPS.Value = CheckBoxConstants.vbChecked Then
      locidmsg = locidmsg + 1  'vai perguntar se existe movimento
    End If

    If chkgastoseducacaoReceita.Value = CheckBoxConstants.vbChecked Then
      locidmsg = locidmsg + 1  'vai perguntar se existe movimento
    End If

    If chkGastosEducacaoFundebReceita.Value = CheckBoxConstants.vbChecked Then
      locidmsg = locidmsg + 1  'vai perguntar se existe movimento
    End If

    If chkDeducaoRCL.Value = CheckBoxConstants.vbChecked Then
      locidmsg = locidmsg + 1  'vai perguntar se existe movimento
    End If

    If chkMetasLDO.Value = CheckBoxConstants.vbChecked Then
      locidmsg = locidmsg + 1  'vai perguntar se existe movimento
    End If

    If chkIndenizacoesDemisssao.Value = CheckBoxConstants.vbChecked Then
      locidmsg = locidmsg + 1  'vai perguntar se existe movimento
    End If

    If chkDespesasJudiciais.Value = CheckBoxConstants.vbChecked Then
      locidmsg = locidmsg + 1  'vai perguntar se existe movimento
    End If

    If chkDespesasAnteriores.Value = CheckBoxConstants.vbChecked Then
      locidmsg = locidmsg + 1  'vai perguntar se existe movimento
    End If

    If chkInativosPensionistas.Value = CheckBoxConstants.vbChecked Then
      locidmsg = locidmsg + 1  'vai perguntar se existe movimento
    End If

    ' With two or more such options, for example revenue relationship plus RCL deduction (locidmsg
    ' = 2), one combined prompt replaces the per-table prompts. Those prompts run only when
    ' locidmsg = 1.
    If locidmsg > 1 Then
      If supFMsgBox("Existem dados cadastrados nas tabelas. " & _
          "Todos os dados serão removidos!" & vbNewLine & vbNewLine & _
          "Confirma a atualização?", vbYesNo + vbQuestion + vbDefaultButton2, 0) = vbNo Then
        GoTo sai_rotina
      End If
    End If

    ' Personnel spending is counted only after the combined prompt. It affects the zero-selection
    ' check and the locidmsg = 1 tests below, but never triggers the combined prompt by itself.
    If chkGastosPessoal.Value = CheckBoxConstants.vbChecked Then
      locidmsg = locidmsg + 1
    End If

    ' Nothing checked: the user is told, the form is cleared and the save ends without touching
    ' any table.
    If locidmsg = 0 Then
      supSMsgBox("Deve ser selecionada pelo menos uma das opções!", vbInformation)
      supLimpaForm(Me)
      GoTo sai_rotina
    End If


    '####################### VERIFICA SE EXISTE O RELACIONAMENTO DE RECEITA LRF
    If chkRelacionamentoReceita.Value = CheckBoxConstants.vbChecked Then
      ' This only tests whether RelLRFRCLAnalitica has any row. Here the prompt is shown only when
      ' this is the single selected option.
      glbSQL = "Select * From RelLRFRCLAnalitica "
      If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SQLLeitura, glbPlataforma, snpTabela) Then
        sugRollback()
        GoTo trata_erro
      End If
      If snpTabela.EOF = False Then
        If locidmsg = 1 Then
          If supFMsgBox("Existem receitas cadastrados na tabela. " & _
              "Todos os dados serão removidos!" & vbNewLine & vbNewLine & _
              "Confirma a atualização?", vbYesNo + vbQuestion + vbDefaultButton2, 0) = vbNo Then
            snpTabela.Close()
            GoTo sai_rotina
          End If
        End If
      End If
      snpTabela.Close()
    End If

    '####################### VERIFICA SE EXISTE A DEDUÇÃO DA RCL
    If chkDeducaoRCL.Value = CheckBoxConstants.vbChecked Then
      ' TOP 1 1 only checks that a row exists for accounts 2 or 4 in the movement year. For
      ' example, a movement date in 2019 gives dtAno=2019, so only that year's deductions are at
      ' stake.
      glbSQL = "SELECT TOP 1 1 FROM RelLRFRCLDeducao " & _
          "WHERE cdConta IN(2,4) AND dtAno=" & Year(glbDtMovimento)

      If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SQLLeitura, glbPlataforma, snpTabela) Then
        sugRollback()
        GoTo trata_erro
      End If
      If snpTabela.EOF = False Then
        If locidmsg = 1 Then
          If supFMsgBox("Existem deduções cadastradas na tabela. " & _
              "Todos os dados de " & Year(glbDtMovimento) & " serão removidos!" & vbNewLine & vbNewLine & _
              "Confirma a atualização?", vbYesNo + vbQuestion + vbDefaultButton2, 0) = vbNo Then
            snpTabela.Close()
            GoTo sai_rotina
          End If
        End If
      End If
      snpTabela.Close()
    End If

    ' Unlike the checks around it, this prompt is not limited to locidmsg = 1. Any of the four
    ' checked sub-options with records for the movement year leads to one shared confirmation.
    If funSelecionouGastosPessoal() Then
      If locidmsg >= 1 Then
        'Verifica se existe alguna UG, caso exista perguntar se deseja deletar
        'o relacionamento existente.
        locIdOkPessoal = 0
        ' Each call asks funPossuiRegistrosGastosPessoal about one account of the Despesa type,
        ' for the movement year and unit 0. locIdOkPessoal counts only the matches.
        If chkIndenizacoesDemisssao.Value = CheckBoxConstants.vbChecked Then    'Indenizações e Demissões
          If funPossuiRegistrosGastosPessoal(0, Year(glbDtMovimento), EnumTipoDespesaComPessoal.Despesa, EnumContaGastosComPessoal.despesacomindenizacoesdemissoes) Then
            locIdOkPessoal = locIdOkPessoal + 1
          End If
        End If

        If chkDespesasJudiciais.Value = CheckBoxConstants.vbChecked Then           'Despesas Judiciais
          If funPossuiRegistrosGastosPessoal(0, Year(glbDtMovimento), EnumTipoDespesaComPessoal.Despesa, EnumContaGastosComPessoal.DespesasJudiciais) Then
            locIdOkPessoal = locIdOkPessoal + 1
          End If
        End If

        If chkDespesasAnteriores.Value = CheckBoxConstants.vbChecked Then           'Despesas de Exercícios Anteriores
          If funPossuiRegistrosGastosPessoal(0, Year(glbDtMovimento), EnumTipoDespesaComPessoal.Despesa, EnumContaGastosComPessoal.despesascomexercicoanterior) Then
            locIdOkPessoal = locIdOkPessoal + 1
          End If
        End If

        If chkInativosPensionistas.Value = CheckBoxConstants.vbChecked Then           'Inativos e Pensionistas
          If funPossuiRegistrosGastosPessoal(0, Year(glbDtMovimento), EnumTipoDespesaComPessoal.Despesa, EnumContaGastosComPessoal.InativosPensionistasCapitalizados) Then
            locIdOkPessoal = locIdOkPessoal + 1
          End If
        End If

        If locIdOkPessoal > 0 Then
          If supFMsgBox("Existem despesas não computadas em gastos com pessoal cadastradas na tabela. " & _
              "Todos os dados serão removidos!" & vbNewLine & vbNewLine & _
              "Confirma a atualização?", vbYesNo + vbQuestion + vbDefaultButton2, 0) = vbNo Then
            GoTo sai_rotina
          End If
        End If
      End If
    End If


    '####################### VERIFICA SE EXISTEM GASTOS COM PESSOAL CADASTRADOS
    If chkGastosPessoal.Value = CheckBoxConstants.vbChecked Then
      ' The existence test is limited to idPoder 1, 2 or 3, idTipo 1 and the movement year. Rows
      ' outside those values do not trigger the prompt.
      glbSQL = "SELECT TOP 1 1 FROM RelLRFDespesaPessoal "
      glbSQL = glbSQL & " WHERE idPoder IN (1,2,3) "
      glbSQL = glbSQL & "   AND idTipo = 1 "
      glbSQL = glbSQL & "   AND dtAno = " & Year(glbDtMovimento)
      If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SQLLeitura, glbPlataforma, snpTabela) Then
        sugRollback()
        GoTo trata_erro
      End If
      If snpTabela.EOF = False Then
        If locidmsg = 1 Then
          If supFMsgBox("Existem Gastos com Pessoal cadastrados na tabela. " & _
              "Todos os dados de " & Year(glbDtMovimento) & " serão removidos!" & vbNewLine & vbNewLine & _
              "Confirma a atualização?", vbYesNo + vbQuestion + vbDefaultButton2, 0) = vbNo Then
            snpTabela.Close()
            GoTo sai_rotina
          End If
        End If
      End If
      snpTabela.Close()
    End If

    Screen6.MousePointer = MousePointerConstants.vbHourglass

    'Verifica se o usuario pode alterar dados no passado.
    If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
      GoTo sai_rotina
    End If

    '####################### REPASSES PREVIDENCIÁRIOS
    If chkreceitasprevidenciarias.Value = CheckBoxConstants.vbChecked Then
      ' Each routine sets the shared locidOk field. Any value above zero shows that step's message
      ' and skips every later step in this sequence.
      subReceitaPrevidenciaria()
      If locidOk > 0 Then
        supSMsgBox("Erro na inicialização da tabela de Repasses Previdenciários!", vbInformation)
        Screen6.MousePointer = MousePointerConstants.vbDefault
        GoTo sai_rotina
      End If
    End If

    '####################### DESPESA PREVIDENCIÁRIAS
    If chkdespesasprevidenciarias.Value = CheckBoxConstants.vbChecked Then
      subDespesaPrevidenciaria()
      If locidOk > 0 Then
        supSMsgBox("Erro na inicialização da tabela de Despesas Previdenciárias!", vbInformation)
        Screen6.MousePointer = MousePointerConstants.vbDefault
        GoTo sai_rotina
      End If
    End If

    '####################### GASTOS C/ EDUCAÇÃO
    If chkgastoseducacaoReceita.Value = CheckBoxConstants.vbChecked Then
      ' From the 2018 fiscal year on, the education, FUNDEB and health revenue steps switch to
      ' their 2018 routines. Earlier years use the original routines.
      If glbExercicio >= 2018 Then
        subGastosComEducacaoReceita2018()
      Else
        subGastosComEducacaoReceita()
      End If

      If locidOk > 0 Then
        supSMsgBox("A tabela de Gastos com Educação - Receita não foi atualizada!", vbInformation)
        Screen6.MousePointer = MousePointerConstants.vbDefault
        GoTo sai_rotina
      End If
    End If

    '####################### GASTOS C/ FUNDEB 60%
    If chkGastosEducacaoFundebReceita.Value = CheckBoxConstants.vbChecked Then
      If glbExercicio >= 2018 Then
        subGastosComEducacaoFundeb2018()
      Else
        subGastosComEducacaoFundeb()     'Gastos com Educação - FUNDEB
      End If
      If locidOk > 0 Then
        supSMsgBox("A tabela de Gastos com Fundeb - Receita não foi atualizada!", vbInformation)
        Screen6.MousePointer = MousePointerConstants.vbDefault
        GoTo sai_rotina
      End If
    End If

    '####################### GASTOS C/ SAÚDE
    If chkGastosSaudeReceita.Value = CheckBoxConstants.vbChecked Then
      If glbExercicio >= 2018 Then
        subGastosComSaudeReceita2018()
      Else
        subGastosComSaudeReceita()
      End If
      If locidOk > 0 Then
        supSMsgBox("A tabela de Gastos com Saúde - Receita não foi atualizada!", vbInformation)
        Screen6.MousePointer = MousePointerConstants.vbDefault
        GoTo sai_rotina
      End If
    End If

    '####################### GASTOS C/ SAÚDE
    If chkgastossaudeDespesa.Value = CheckBoxConstants.vbChecked Then
      subGastosComSaudeDespesa()
      If locidOk > 0 Then
        supSMsgBox("Erro na inicialização da tabela de Gastos com Saúde - Despesa!", vbInformation)
        Screen6.MousePointer = MousePointerConstants.vbDefault
        GoTo sai_rotina
      End If
    End If

    '####################### DEDUÇÃO RCL
    If chkDeducaoRCL.Value = CheckBoxConstants.vbChecked Then
      DeducaoRCL()
      If locidOk > 0 Then
        supSMsgBox("Erro na inicialização da tabela de Dedução RCL!", vbInformation)
        Screen6.MousePointer = MousePointerConstants.vbDefault
        GoTo sai_rotina
      End If
    End If

    '######################## ATUALIZAÇÃO DO RELACIONAMENTO DE RECEITAS X RCL
    If chkRelacionamentoReceita.Value = CheckBoxConstants.vbChecked Then
      ' With logPar = 1, logPerc works out to 100. The checkbox is shown in bold while its table
      ' is rebuilt.
      logPar = 1
      chkRelacionamentoReceita.FontBold = True
      chkRelacionamentoReceita.Refresh()
      logPerc = 100 / logPar
      ' The revenue relationship rebuild runs inside its own transaction. A False result is rolled
      ' back and sent to the error handler instead of the locidOk check.
      sugBeginTrans()
      If Not funRelacionamentoReceita() Then
        supRollback(glbPlataforma)
        GoTo trata_erro
      Else
        sugCommitTrans()
      End If
      chkRelacionamentoReceita.FontBold = False
      chkRelacionamentoReceita.Refresh()
    End If

    '####################### PARÂMETROS DA LDO
    If chkMetasLDO.Value = CheckBoxConstants.vbChecked Then
      ' The choice uses the movement date's year, not glbExercicio. 2020 and earlier use
      ' subMetasFiscaisLDO, and 2021 on use subGravarMetasFiscaisLDO.
      If Year(glbDtMovimento) <= 2020 Then
        subMetasFiscaisLDO()  'Metas Fiscais Consolidadas da LDO
      Else
        subGravarMetasFiscaisLDO()  'Metas Fiscais Consolidadas da LDO - após exercício de 2021 (Resolução TCMRJ nº 430/2020)
      End If
      If locidOk > 0 Then
        supSMsgBox("Erro na inicialização da tabela de Metas Fiscais Consolidadas da LDO!", vbInformation)
        Screen6.MousePointer = MousePointerConstants.vbDefault
        GoTo sai_rotina
      End If
    End If

    ' The personnel routine is picked by fiscal year: 2022 and later, exactly 2021, or any earlier
    ' year. No locidOk check follows this step.
    If funSelecionouGastosPessoal() Then
      If glbExercicio >= 2022 Then
        GastosComPessoal_2022()
      ElseIf glbExercicio = 2021 Then
        GastosComPessoal_2021()
      Else
        GastosComPessoal() 'Todo Gastos com Pessoal e ao final já atualiza o AS01 e o AS02(Cod Contábil)
      End If
    End If

    '####################### GASTOS COM PESSOAL E MASCARA
    If glbExercicio >= 2018 Then
      subInsereGastosPessoal_2019()
    Else
      subInsereGastosPessoal()  'Inserir gastos com pessoal dos exercícios 2016 e 2017
    End If

    '####################### REPASSES RECEBIDOS RPPS
    If chkrepassesRecebidosRPPS.Value = CheckBoxConstants.vbChecked Then
      ' This step runs last, so it only happens when all the earlier selected steps left locidOk
      ' at zero.
      repassesRecebidosRPPS_2013()


      If locidOk > 0 Then
        supSMsgBox("Erro na inicialização da tabela de Repasses Recebidos RPPS!", vbInformation)
        Screen6.MousePointer = MousePointerConstants.vbDefault
        GoTo sai_rotina
      End If
    End If

    Screen6.MousePointer = MousePointerConstants.vbDefault
    supSMsgBox("Atualização das tabelas efetuada com sucesso!", vbInformation)
    ' After success the form is cleared so the same selection cannot be saved again by accident.
    supLimpaForm(Me)
    Exit Sub

trata_erro:
    ' If supVerificaErro returns 1, Resume retries the failing statement. If it returns 2, the
    ' form is cleared and the pointer restored. Any other value falls through to sai_rotina
    ' without either.
    Select Case supVerificaErro(Err)
      Case 1
        Resume
      Case 2
        supLimpaForm(Me)
        Screen6.MousePointer = MousePointerConstants.vbDefault
    End Select

sai_rotina:
  End Sub

End Class
