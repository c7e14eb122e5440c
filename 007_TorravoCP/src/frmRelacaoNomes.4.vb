' Drives a report-selection form. On load it registers print parameters for the active entry
' system: report code, flags, titles, page-header templates and column headers. It then fills
' cboTabelas with table labels whose ItemData hold table codes. On configure it turns the chosen
' code into a report code and title, publishes them to globals and opens the modal
' report-configuration form. Form_Load must run before cmdConfigura_Click, because the combo is
' empty until then. The remapped report codes 503, 504, 901 and 902 are registered there.
' Form_Load also leaves Tag set to "#LIMPAR#", which the first Paint consumes to clear the fields
' once.
Option Explicit On

Imports GARMETIX.Financeira.Dominio
Imports SULibrary

Partial Public Class frmRelacaoNomes
    Inherits SUControls.SUForm

    'DEPARTAMENTO
    '
    'DECLARAcon DE VARIAVEIS LOCAIS
    '
    '

    Private Sub cmdConfigura_Click()

        '
        'Dispara o retorno de chamadas pendentes na fila de mensagens do Windows.
        '
        VBLibrary.VB6Methods.DoEvents6()
        '
        'VERIFICA PREENCHIMENTO DA TABELA A SER IMPRESSA
        '
        If cboTabelas.ListIndex = -1 Then
            ' Both ItemData and List are indexed by ListIndex further down, so an empty selection
            ' (ListIndex -1) is stopped here before any global is touched or cleared.
            supSMsgBox("M2100 - Tabela para impressão não informada!", vbExclamation)
            Exit Sub
        End If
        '
        'LIMPA VARIÁVEIS GLOBAIS
        '
        supLimpaVariaveisRelatorio()
        '
        loccdRelatorio = Val(cboTabelas.ItemData(cboTabelas.ListIndex))
        ' By default the report code is the ItemData code itself and the title is the visible
        ' combo text. Val turns the stored value into a number, so picking "Fonte de Recursos"
        ' (ItemData 12) asks for report 12 under its own label. The chain below overrides both
        ' values for a few codes.
        locdsTitulo1 = cboTabelas.List(cboTabelas.ListIndex)
        '
        If Val(cboTabelas.ItemData(cboTabelas.ListIndex)) = 21 Then
            ' Codes 21 and 22 become report codes 23 and 24 with fixed titles. Each branch of this
            ' chain replaces both the number and the combo-text title together.
            loccdRelatorio = 23
            locdsTitulo1 = "Evento"
        ElseIf Val(cboTabelas.ItemData(cboTabelas.ListIndex)) = 22 Then
            loccdRelatorio = 24
            locdsTitulo1 = "Evento com Lançamentos"
        ElseIf Val(cboTabelas.ItemData(cboTabelas.ListIndex)) = 24 Then
            ' Code 24 is the "Campos do Formatador de Formulários" entry loaded for the
            ' public-accounting system; it is sent as report 39 with a longer fixed title.
            loccdRelatorio = 39
            locdsTitulo1 = "Relação Geral de Campos p/ Formatação de Formulários"
        ElseIf Val(cboTabelas.ItemData(cboTabelas.ListIndex)) = 31 Then
            ' Worked example: choosing "Unidade Gestora" (ItemData 31) gives loccdRelatorio 503
            ' and title "Relação Unidade Gestora". Form_Load registered that same report number
            ' with funParametrosRelatorio for both systems. Code 32 likewise becomes 504.
            loccdRelatorio = 503
            locdsTitulo1 = "Relação Unidade Gestora"
        ElseIf Val(cboTabelas.ItemData(cboTabelas.ListIndex)) = 32 Then
            loccdRelatorio = 504
            locdsTitulo1 = "Relação Unidade Gestora, Órgão e Unidade"
        ElseIf Val(cboTabelas.ItemData(cboTabelas.ListIndex)) = 42 Then
            ' Code 42 becomes 901, again a report code that Form_Load registers for both systems.
            loccdRelatorio = 901
            locdsTitulo1 = "Grupo de Fonte de Recursos"
        ElseIf Val(cboTabelas.ItemData(cboTabelas.ListIndex)) = 43 Then
            ' Code 43 always becomes 902, but its title follows glbidUtilizaAplicacao. The same
            ' flag chose the combo label and the 'A' parameter row for 902 in Form_Load, so label,
            ' title and registered header stay in step.
            loccdRelatorio = 902
            If glbidUtilizaAplicacao = enuidAplicacao.Aplicacao Then
                locdsTitulo1 = "Grupo do Código de Aplicação"
            ElseIf glbidUtilizaAplicacao = enuidAplicacao.DetalhamentoFonte_Recursos Then
                ' If glbidUtilizaAplicacao matches neither value, locdsTitulo1 keeps the combo
                ' text taken above.
                locdsTitulo1 = "Grupo de Detalhamento da Fonte de Recursos"
            End If
        End If
        '
        'PRO-9189 - Se COMPETENCIA financeira positiva, FONTE de RECURSOS por ESPECIFICAÇÃO e POR IDENTIFICADOR DE USO e solicitadas no menu Relação de Nomes
        'não está funcionando.

        glbcdRelatorio = loccdRelatorio
        '
        'ALTERA PARÂMETROS DOS TÍTULOS
        '
        If loccdRelatorio < 4 Or loccdRelatorio > 5 Then
            ' Codes 4 and 5 skip this block, so glbdsTitulo1 and glbnrTitulo1 keep whatever
            ' supLimpaVariaveisRelatorio left in them. Any other code, such as 503, gets the
            ' chosen title with 50 in glbnrTitulo1. The headers Form_Load registers for 4 and 5
            ' carry extra placeholder runs instead of a fixed title.
            glbdsTitulo1.Value = locdsTitulo1
            glbnrTitulo1 = 50
        End If
        ' The second title is written on every path, copying locdsTitulo2 with 80 in glbnrTitulo2.
        ' Nothing in this routine assigns locdsTitulo2.
        glbdsTitulo2.Value = locdsTitulo2
        glbnrTitulo2 = 80
        '
        '----
        '> Chamar módulo para configurar relatório e passar o nome do
        'objeto que será chamado para imprimir o relatório e as variável
        'globais contendo o nome da tabela e os demais parâmetros.
        '----
        '
        supAbreFormModal(supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)(), "", True)
        ' Runs once the configuration form call has returned, handing cboTabelas to supVoltaCampo
        ' so another table can be chosen.
        supVoltaCampo(cboTabelas)

    End Sub

    ''' <summary>
    ''' Order matters here. Report parameters are registered first, then help ids and button
    ''' permissions, then the optional department read. Only after that is the combo filled. A
    ''' failed department read leaves through sugRollback before the combo and Tag are set.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        '- Desativa os botões para o Form.
        '
        supAtribuiPermissaoBotoes(Me)
        '
        ' ---- Centraliza o formulário.
        '
        supCentralizaForm(Me)
        '----
        'DEFAULT SISTEMA CONTABILIDADE PÚBLICA
        '----
        If SISTEMA_ENTRADA = "CPcetil" Then
            '
            'PARÂMETROS INICIAIS
            '
            funParametrosRelatorio("CPcetil", 503, 14, "I", "Relatório da Unidade Gestora", "<@                                      @> Relatório da Unidade Gestora                                               Folha: " & Chr(14) & "####", "<@                                      @>", " ")
            ' Each call registers one report for the public-accounting system. Its arguments are
            ' the system name, the report code, a numeric value, an 'I' or 'A' flag, a short
            ' title, a page-header template with "<@ ... @>" and "####" placeholder runs, a second
            ' template and a column header. This call and the one before it register 503 and 504,
            ' the codes cmdConfigura_Click maps 31 and 32 to.
            funParametrosRelatorio("CPcetil", 504, 14, "I", "Relatório da Unidade Gestora e Órgão", "<@                                      @> Relatório da Unidade Gestora e Órgão                                 Folha: " & Chr(14) & "####", "<@                                      @>", " ")
            funParametrosRelatorio("CPcetil", 608, 14, "I", "Relatório de Grupo de Unidade Gestora", "<@                                      @> Relatório de Grupo de Unidade Gestora                                Folha: " & Chr(14) & "####", "<@                                      @>", " ")
            ' Reports 814, 815 and 899 are registered unconditionally for this system, whereas the
            ' budget branch below gates them by the movement year.
            funParametrosRelatorio("CPcetil", 814, 12, "I", "Relatório de Gastos com Educação", "<@                                      @> Relatório de Gastos com Educação                                Folha: " & Chr(14) & "####", "<@                                      @>", " ")
            funParametrosRelatorio("CPcetil", 815, 12, "I", "Relatório de Gastos com Saúde", "<@                                      @> Relatório de Gastos com Saúde                                Folha: " & Chr(14) & "####", "<@                                      @>", " ")
            funParametrosRelatorio("CPcetil", 899, 12, "I", "Relatório de Gastos com Pessoal", "<@                                      @> Relatório de Gastos com Pessoal                                Folha: " & Chr(14) & "####", "<@                                      @>", " ")
            '
            If Year(VariaveisGlobais.glbDtMovimento) >= 2010 Then
                ' Gated by the year of glbDtMovimento, the same gate that adds the "Gastos com
                ' Alienação de Ativos" combo entry further down.
                funParametrosRelatorio("CPcetil", 806, 12, "I", "Relatório Gastos c/ Alienação Ativos", "<@                                      @> Relatório de Gastos com Alienação de Ativos                          Folha: ####", "<@                                      @>", " ")
            End If
            '
            If Year(VariaveisGlobais.glbDtMovimento) >= 2016 Then
                ' Registered only under the later year gate, the same condition under which the
                ' combo gains the entry with code 44. The short title is padded with trailing
                ' spaces.
                funParametrosRelatorio("CPcetil", 817, 12, "I", "Rendimentos de Aplicações Financeiras              ", "<@                                      @> Rendimentos de Aplicações Financeiras                                               Folha: " & Chr(14) & "####", "<@                                      @>", " ")
            End If
            '
            funParametrosRelatorio("CPcetil", 901, 12, "I", "Relatório de Grupo de Fonte de Recursos", "<@                                      @> Relatório de Grupo de Fonte de Recursos                                Folha: " & Chr(14) & "####", "<@                                      @>", " ")
            ' Report 902 is first registered with the 'I' flag under the detail title. The block
            ' below adds a second 902 row with 'A', whose title depends on glbidUtilizaAplicacao.
            funParametrosRelatorio("CPcetil", 902, 12, "I", "Rel. de Grupo do Det. Fonte de Recursos", "<@                                      @> Relatório de Grupo do detalhamento da Fonte de Recursos                                Folha: " & Chr(14) & "####", "<@                                      @>", " ")
            'OSW-653
            If glbidUtilizaAplicacao = enuidAplicacao.Aplicacao Then
                ' In application-code mode the 'A' row gets the application title. The Boolean
                ' result is tested, but both outcomes continue the same way.
                If Not funParametrosRelatorio("CPcetil", 902, 12, "A", "Rel. de Grupo do Código de Aplicação", "<@                                      @> Relatório de Grupo do Código de Aplicação                                Folha: " & Chr(14) & "####", "<@                                      @>", " ") Then
                End If
            ElseIf glbidUtilizaAplicacao = enuidAplicacao.DetalhamentoFonte_Recursos Then
                'PRO-9189 - Se COMPETENCIA financeira positiva, FONTE de RECURSOS por ESPECIFICAÇÃO e POR IDENTIFICADOR DE USO e solicitadas no menu Relação de Nomes
                'não está funcionando.
                funParametrosRelatorio("CPcetil", 902, 12, "A", "Rel. de Grupo do Det. Fonte de Recursos", "<@                                      @> Relatório de Grupo do detalhamento da Fonte de Recursos                                Folha: " & Chr(14) & "####", "<@                                      @>", " ")
            End If
        End If
        '----
        'DEFAULT SISTEMA ORÇAMENTO
        '----
        If SISTEMA_ENTRADA = "ORcetil" Then
            '
            'PARÂMETROS INICIAIS
            '
            funParametrosRelatorio("ORcetil", 503, 32, "I", "Relatório da Unidade Gestora", "<@                                      @> Relatório da Unidade Gestora                                               Folha: " & Chr(14) & "####", "<@                                      @>", " ")
            ' The budget system registers the same 503, 504 and 608 reports as the
            ' public-accounting branch, with 32 instead of 14 as the third argument.
            funParametrosRelatorio("ORcetil", 504, 32, "I", "Relatório da Unidade Gestora e Órgão", "<@                                      @> Relatório da Unidade Gestora e Órgão                                 Folha: " & Chr(14) & "####", "<@                                      @>", " ")
            funParametrosRelatorio("ORcetil", 608, 32, "I", "Relatório de Grupo de Unidade Gestora", "<@                                      @> Relatório de Grupo de Unidade Gestora                                Folha: " & Chr(14) & "####", "<@                                      @>", " ")
            If Year(VariaveisGlobais.glbDtMovimento) >= 2010 Then
                ' Same movement-year gate as in the other branch for the alienation report.
                funParametrosRelatorio("ORcetil", 806, 12, "I", "Relatório Gastos c/ Alienação Ativos", "<@                                      @> Relatório de Gastos com Alienação de Ativos                          Folha:####", "<@                                      @>", " ")
            End If
            ' Reports 901 and 902 follow the other branch's pattern: an 'I' row here, and an 'A'
            ' row for 902 chosen by glbidUtilizaAplicacao below.
            funParametrosRelatorio("ORcetil", 901, 12, "I", "Relatório de Grupo de Fonte de Recursos", "<@                                      @> Relatório de Grupo de Fonte de Recursos                          Folha: " & Chr(14) & "####", "<@                                      @>", " ")
            funParametrosRelatorio("ORcetil", 902, 12, "I", "Rel. de Grupo do Det. Fonte de Recursos", "<@                                      @> Relatório de Grupo do detalhamento da Fonte de Recursos                          Folha: " & Chr(14) & "####", "<@                                      @>", " ")
            'OSW-653

            If glbidUtilizaAplicacao = enuidAplicacao.Aplicacao Then
                ' Mirrors the public-accounting branch: the application title for the 'A' row,
                ' with the result tested but ignored.
                If Not funParametrosRelatorio("ORcetil", 902, 12, "A", "Rel. de Grupo do Código de Aplicação", "<@                                      @> Relatório de Grupo do Código de Aplicação                          Folha: " & Chr(14) & "####", "<@                                      @>", " ") Then
                End If
            ElseIf glbidUtilizaAplicacao = enuidAplicacao.DetalhamentoFonte_Recursos Then
                funParametrosRelatorio("ORcetil", 902, 12, "A", "Rel. de Grupo do Det. Fonte de Recursos", "<@                                      @> Relatório de Grupo do detalhamento da Fonte de Recursos                          Folha: " & Chr(14) & "####", "<@                                      @>", " ")
            End If
            '
            If Year(VariaveisGlobais.glbDtMovimento) >= 2010 Then
                ' The precatórios report 867 shares its year gate with the combo entry of code 40,
                ' which only the budget system adds.
                funParametrosRelatorio("ORcetil", 867, 12, "I", "Gastos com Precatórios              ", "<@                                      @> Gastos com Precatórios                                               Folha: " & Chr(14) & "####", "<@                                      @>", " ")
            End If
            '
            If Year(VariaveisGlobais.glbDtMovimento) >= 2016 Then
                funParametrosRelatorio("ORcetil", 817, 12, "I", "Rendimentos de Aplicações Financeiras              ", "<@                                      @> Rendimentos de Aplicações Financeiras                                               Folha: " & Chr(14) & "####", "<@                                      @>", " ")
            End If
            '
            If Year(VariaveisGlobais.glbDtMovimento) >= 2009 Then

                ' In this system the education, health and personnel reports need the
                ' movement-year gate, unlike the public-accounting branch, which registers them
                ' always.
                funParametrosRelatorio("ORcetil", 814, 12, "I", "Relatório de Gastos com Educação", "<@                                      @> Relatório de Gastos com Educação                                Folha: " & Chr(14) & "####", "<@                                      @>", " ")
                funParametrosRelatorio("ORcetil", 815, 12, "I", "Relatório de Gastos com Saúde", "<@                                      @> Relatório de Gastos com Saúde                                Folha: " & Chr(14) & "####", "<@                                      @>", " ")
                funParametrosRelatorio("ORcetil", 899, 12, "I", "Relatório de Gastos com Pessoal", "<@                                      @> Relatório de Gastos com Pessoal                                Folha: " & Chr(14) & "####", "<@                                      @>", " ")
            End If

            ' Both conditions must hold: glbUFPrefeitura equal to "PR" and the movement year at
            ' the threshold or later.
            If glbUFPrefeitura = "PR" And Year(VariaveisGlobais.glbDtMovimento) >= 2004 Then
                ' Reports 588, 589 and 590 pass a column header in the last argument instead of
                ' the blank used elsewhere.
                funParametrosRelatorio("ORcetil", 588, 6, "A", "Rol de Projetos                     ", "<@                                      @> Rol de Projetos                                                      Folha: " & Chr(14) & "####", "<@                                      @>", "Destino Código     Vinc.  Descrição ")
                funParametrosRelatorio("ORcetil", 589, 7, "A", "Rol de Atividades                   ", "<@                                      @> Rol de Atividades                                                    Folha: " & Chr(14) & "####", "<@                                      @>", "Destino Código     Vinc.  Descrição ")
                funParametrosRelatorio("ORcetil", 590, 394, "A", "Rol de Operações Especiais          ", "<@                                      @> Rol de Operações Especiais                                           Folha: " & Chr(14) & "####", "<@                                      @>", "Destino Código     Vinc.  Descrição ")
            End If
            '
            If glbPortaria42 = 2 Then
                ' With glbPortaria42 equal to 2, report 4 is titled Subfunção and report 5
                ' Programas. The combo uses the same pairing for ItemData 4 and 5 further down.
                ' These header templates hold three placeholder runs, which fits
                ' cmdConfigura_Click leaving glbdsTitulo1 untouched for codes 4 and 5.
                funParametrosRelatorio("ORcetil", 4, 4, "A", "Relação de Subfunção", "<@                                      @><@                      @>                         <@                      @> Folha: " & Chr(14) & "####", "<@                                      @>", "     Código   Especificação")
                If Not funParametrosRelatorio("ORcetil", 5, 5, "A", "Relação de Programas", "<@                                      @><@                      @>                         <@                      @> Folha: " & Chr(14) & "####", "<@                                      @>", "     Código   Especificação") Then
                End If
            Else
                ' Any other glbPortaria42 value registers reports 4 and 5 as Programas and
                ' Subprogramas.
                funParametrosRelatorio("ORcetil", 4, 4, "A", "Relação de Programas", "<@                                      @><@                      @>                         <@                      @> Folha: " & Chr(14) & "####", "<@                                      @>", "     Código   Especificação")
                funParametrosRelatorio("ORcetil", 5, 5, "A", "Relação de Subprogramas", "<@                                      @><@                      @>                         <@                      @> Folha: " & Chr(14) & "####", "<@                                      @>", "     Código   Especificação")
            End If
            '
        End If
        '
        'Coloca o HelpContextIDs nos Objetos do Form.
        '
        subPoeHelpContexIdObjetos(Me)
        '
        ' ---- Desativa os botões para o Form.
        '
        supAtribuiPermissaoBotoes(Me)
        '
        'LE PARAMETRO DE DEPARTAMENTO
        '
        locdsDepartamento = ""
        ' Recordset handle for the single ParametrosOrcamento read. locdsDepartamento stays blank
        ' unless glbUsaDepartamento is set and a row exists.
        Dim loccddr1 As VBLibrary.DAORecordset = Nothing
        '
        If glbUsaDepartamento = True Then
            '
            glbSQL = "SELECT * FROM ParametrosOrcamento"
            ' If the recordset cannot be opened, sugRollback runs and the whole Load ends here.
            ' The combo then stays empty and Tag is never set, so the first-paint clean-up does
            ' not run.
            If Not supCreateRecordset(glbSQL, _
                                      0, _
                                      glbDatabaseMvto, _
                                      glbDatabaseMvtoODBC, _
                                      rdOpenDynamic, _
                                      glbPlataforma, _
                                      loccddr1) Then Call sugRollback : Exit Sub
            ' Only the first row is read; an empty table leaves locdsDepartamento blank.
            If loccddr1.EOF = False Then
                locdsDepartamento = Trim(loccddr1!dsDepartamento.Value)
            End If
            ' Reached only after a successful open, so the recordset is always open when closed
            ' here.
            loccddr1.Close()
            '
        End If
        '
        'CARREGA CODIGOS DE TABELAS NO COMBO
        '
        If SISTEMA_ENTRADA = "ORcetil" Then
            '
            cboTabelas.AddItem("Órgão", -1) : cboTabelas.ItemData(cboTabelas.NewIndex) = 1
            '
            cboTabelas.AddItem("Unidade", -1) : cboTabelas.ItemData(cboTabelas.NewIndex) = 2
            '
            cboTabelas.AddItem("Unidade com Campo de Atuação e Legislação", -1) : cboTabelas.ItemData(cboTabelas.NewIndex) = 33
            '
            cboTabelas.AddItem("Função", -1) : cboTabelas.ItemData(cboTabelas.NewIndex) = 3
            '
            If glbPortaria42 = 1 Then
                ' Label and code are set separately. The label depends on glbPortaria42 (Programa
                ' for 1, Subfunção for 2), while the following statement sets ItemData on
                ' NewIndex, the item just added, to 4 either way.
                cboTabelas.AddItem("Programa", -1)
            ElseIf glbPortaria42 = 2 Then
                cboTabelas.AddItem("Subfunção", -1)
            End If
            cboTabelas.ItemData(cboTabelas.NewIndex) = 4
            '
            If glbPortaria42 = 1 Then
                ' Same split for code 5: Subprograma when glbPortaria42 is 1, Programa when it is
                ' 2.
                cboTabelas.AddItem("Subprograma ", -1)
            ElseIf glbPortaria42 = 2 Then
                cboTabelas.AddItem("Programa", -1)
            End If
            cboTabelas.ItemData(cboTabelas.NewIndex) = 5
            '
            cboTabelas.AddItem("Projeto", -1) : cboTabelas.ItemData(cboTabelas.NewIndex) = 6
            ' Plain and "com Objetivo" variants get separate codes (6 to 9), each passed through
            ' cmdConfigura_Click unchanged.
            cboTabelas.AddItem("Atividade", -1) : cboTabelas.ItemData(cboTabelas.NewIndex) = 7
            cboTabelas.AddItem("Projeto com Objetivo", -1) : cboTabelas.ItemData(cboTabelas.NewIndex) = 8
            cboTabelas.AddItem("Atividade com Objetivo", -1) : cboTabelas.ItemData(cboTabelas.NewIndex) = 9
            '
            If glbPortaria42 = 2 Then
                ' The Operações Especiais entries, codes 29 and 30, exist only when glbPortaria42
                ' is 2.
                cboTabelas.AddItem("Operações Especiais", -1) : cboTabelas.ItemData(cboTabelas.NewIndex) = 29
                cboTabelas.AddItem("Operações Especiais com Objetivo", -1) : cboTabelas.ItemData(cboTabelas.NewIndex) = 30
            End If
            '
            If Year(VariaveisGlobais.glbDtMovimento) >= 2010 Then
                ' Code 40 is budget-only and year-gated, like the registration of report 867
                ' above.
                cboTabelas.AddItem("Gastos com Precatórios", -1) : cboTabelas.ItemData(cboTabelas.NewIndex) = 40
            End If
            '
        End If
        '
        If SISTEMA_ENTRADA = "CPcetil" Or SISTEMA_ENTRADA = "ORcetil" Then
            If Year(VariaveisGlobais.glbDtMovimento) >= 2010 Then
                ' Entries are appended, so combo position follows the order of these blocks.
                ' cmdConfigura_Click reads only ItemData, never the position, so reordering blocks
                ' does not change which report is asked for.
                cboTabelas.AddItem("Gastos com Alienação de Ativos", -1) : cboTabelas.ItemData(cboTabelas.NewIndex) = 39
            End If
            ' Fonte de Recursos (12) is added for both systems without a year gate.
            cboTabelas.AddItem("Fonte de Recursos", -1) : cboTabelas.ItemData(cboTabelas.NewIndex) = 12
            'PRO-7309
            If Year(VariaveisGlobais.glbDtMovimento) > 2004 Then
                ' Codes 34 and 35 need a movement year strictly above the threshold, not equal to
                ' it. cmdConfigura_Click passes them on with their own codes.
                cboTabelas.AddItem("Fonte de Recursos por Especificação", -1) : cboTabelas.ItemData(cboTabelas.NewIndex) = 34
                cboTabelas.AddItem("Fonte de Recursos por Identificador de Uso", -1) : cboTabelas.ItemData(cboTabelas.NewIndex) = 35
            End If

        End If
        '
        If SISTEMA_ENTRADA = "CPcetil" Then
            ' Public-accounting-only tables, codes 13 to 17, all passed through cmdConfigura_Click
            ' unchanged.
            cboTabelas.AddItem("Atividade de Credor", -1) : cboTabelas.ItemData(cboTabelas.NewIndex) = 13
            cboTabelas.AddItem("Grupo Contábil", -1) : cboTabelas.ItemData(cboTabelas.NewIndex) = 14
            cboTabelas.AddItem("Banco e Agência", -1) : cboTabelas.ItemData(cboTabelas.NewIndex) = 15
            cboTabelas.AddItem("Objeto da Despesa", -1) : cboTabelas.ItemData(cboTabelas.NewIndex) = 16
            cboTabelas.AddItem("Item de Empenho Padrão", -1) : cboTabelas.ItemData(cboTabelas.NewIndex) = 17
        End If
        '
        If SISTEMA_ENTRADA = "CPcetil" Or _
           SISTEMA_ENTRADA = "STcetil" Or _
           SISTEMA_ENTRADA = "ORcetil" Then
            ' Histórico Padrão (18) is the only entry added for each of the three entry systems
            ' tested here.
            cboTabelas.AddItem("Histórico Padrão", -1) : cboTabelas.ItemData(cboTabelas.NewIndex) = 18
        End If
        '
        If SISTEMA_ENTRADA = "CPcetil" Then
            '
            cboTabelas.AddItem("Logradouro", -1) : cboTabelas.ItemData(cboTabelas.NewIndex) = 19
            cboTabelas.AddItem("Bairro", -1) : cboTabelas.ItemData(cboTabelas.NewIndex) = 20
            ' Code 24 is the one cmdConfigura_Click sends as report 39.
            cboTabelas.AddItem("Campos do Formatador de Formulários", -1) : cboTabelas.ItemData(cboTabelas.NewIndex) = 24
            ' Codes 25 and 26 reach cmdConfigura_Click without remapping.
            cboTabelas.AddItem("Igualdades Contábeis", -1) : cboTabelas.ItemData(cboTabelas.NewIndex) = 25
            cboTabelas.AddItem("Lançamento de Igualdades Contábeis", -1) : cboTabelas.ItemData(cboTabelas.NewIndex) = 26
            '
        End If
        '
        If SISTEMA_ENTRADA = "STcetil" Then
            ' The third entry system gets Banco e Agência with the same code 15 as the
            ' public-accounting system, so both ask for the same report number.
            cboTabelas.AddItem("Banco e Agência", -1) : cboTabelas.ItemData(cboTabelas.NewIndex) = 15
        End If
        '
        If SISTEMA_ENTRADA = "CPcetil" Or SISTEMA_ENTRADA = "ORcetil" Then
            ' Codes 31 and 32 become 503 and 504 on configure; code 36 passes through as is.
            cboTabelas.AddItem("Unidade Gestora", -1) : cboTabelas.ItemData(cboTabelas.NewIndex) = 31
            cboTabelas.AddItem("Unidade Gestora e Órgão", -1) : cboTabelas.ItemData(cboTabelas.NewIndex) = 32
            cboTabelas.AddItem("Grupo de Unidade Gestora", -1) : cboTabelas.ItemData(cboTabelas.NewIndex) = 36
            '

            cboTabelas.AddItem("Gastos com Educação", -1) : cboTabelas.ItemData(cboTabelas.NewIndex) = 37
            cboTabelas.AddItem("Gastos com Saúde", -1) : cboTabelas.ItemData(cboTabelas.NewIndex) = 38
            ' Education, health and personnel entries use codes 37, 38 and 41.
            cboTabelas.AddItem("Gastos com Pessoal", -1) : cboTabelas.ItemData(cboTabelas.NewIndex) = 41


            ' Code 42 is sent as report 901.
            cboTabelas.AddItem("Grupo de Fonte de Recursos", -1) : cboTabelas.ItemData(cboTabelas.NewIndex) = 42
            ' Code 43 gets one of two labels by glbidUtilizaAplicacao. If neither value is set, no
            ' entry with code 43 is added at all.
            If glbidUtilizaAplicacao = enuidAplicacao.Aplicacao Then
                cboTabelas.AddItem("Grupo do Código de Aplicação", -1) : cboTabelas.ItemData(cboTabelas.NewIndex) = 43
            ElseIf glbidUtilizaAplicacao = enuidAplicacao.DetalhamentoFonte_Recursos Then
                cboTabelas.AddItem("Grupo de Detalhamento da Fonte de Recursos", -1) : cboTabelas.ItemData(cboTabelas.NewIndex) = 43
            End If

            If Year(VariaveisGlobais.glbDtMovimento) >= 2016 Then
                ' Added under the same movement-year gate as the 817 registration in both system
                ' branches.
                cboTabelas.AddItem("Rendimentos de Aplicações Financeiras", -1) : cboTabelas.ItemData(cboTabelas.NewIndex) = 44
            End If
            '

        End If
        '
        Tag = "#LIMPAR#"
        '
    End Sub

    ''' <summary>
    ''' Paint fires repeatedly. The Tag set at the end of a complete Form_Load makes the clean-up
    ''' run only once, on the first paint after loading.
    ''' </summary>
    Private Sub Form_Paint() Handles Me.Paint

        '- Executa a funçao de limpeza dos campos
        If Tag = "#LIMPAR#" Then
            ' Tag is cleared before supLimpaForm runs, so later repaints skip this block.
            Tag = ""
            '
            supLimpaForm(Me)
            ' KeyPreview lets the form receive key events before the focused control does.
            KeyPreview = True
        End If

    End Sub

End Class
