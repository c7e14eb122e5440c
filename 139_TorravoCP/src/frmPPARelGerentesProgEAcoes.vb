' Lets the user pick one of three manager listings (all managers, managers per program, managers
' per action), optionally narrowed by organ, unit and department codes, and writes the listing to
' a spreadsheet report. Form_Load fills the report-type combo and fixes the plan key and latest
' version that every query and description lookup uses. Each code field is checked on Leave
' against the QueryPPAOrgaoUnidade view plus the suffix set through subSufixoView, and is locked
' once found, so the filters are entered organ first, then unit, then department.
' sbbButtonBar_Imprime builds the SQL from the combo and the filled fields, then walks the
' recordset. It shares the row cursor and the current record with subImprimeCabecalho, which
' prints a group header each time the program or action key changes.
Imports SULibrary
Imports VBLibrary
Imports PL.Utils
Imports GARMETIX.Financeira.PL.Aplicacao
Partial Public Class frmPPARelGerentesProgEAcoes

#Region " DECLARAÇÕES "

    ''' <summary>
    ''' Recordset built by sbbButtonBar_Imprime; subImprimeCabecalho reads the group fields from its
    ''' current record, so it is only usable between the query and the Close at the end of printing.
    ''' </summary>
    Dim snpPPAGerente As DAORecordset

    ''' <summary>
    ''' Current spreadsheet row; it starts at 1 for each report and is moved down through
    ''' supXLSPulaLinha, and subImprimeCabecalho writes at it and shades rows relative to it.
    ''' </summary>
    Dim locLinhaXLS As Integer
    ''' <summary>
    ''' Last column of the organ/unit/department block: 4, or 5 when departments are in use; the two
    ''' date columns and the border width are derived from it.
    ''' </summary>
    Dim locColuna As Int16


    ''' <summary>
    ''' Suffix set through subSufixoView, appended to the QueryPPAOrgaoUnidade name in every
    ''' description lookup and passed to each subConsultaCadastro search.
    ''' </summary>
    Dim glfSufixoView As String
    ''' <summary>
    ''' Plan key used in every WHERE clause and as the first part of every lookup key; 0 when
    ''' Form_Load takes its else branch.
    ''' </summary>
    Dim glfCdChavePrimaria As Integer
    ''' <summary>
    ''' Highest nrVersao for the plan key, the second part of every lookup key; it stays 0 when the
    ''' else branch runs.
    ''' </summary>
    Dim glfVersao As Int16
    Dim glfDtInicio As Int16

    ''' <summary>
    ''' Set at the end of Form_Load so the first Form_Paint clears the form once.
    ''' </summary>
    Dim locPrimeiraVez As Boolean

#End Region

#Region " MÉTODOS "

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' A click goes through the same visibility and focus logic as leaving the combo.
    ''' </summary>
    Private Sub cboTipoRelatorio_Click() Handles cboTipoRelatorio.Click
        cboTipoRelatorio_Leave()
    End Sub

    ''' <summary>
    ''' Index 0 (Gerentes) takes no filters, so the code fields are shown only for the two listings
    ''' whose queries filter by organ, unit and department.
    ''' </summary>
    Private Sub cboTipoRelatorio_Leave() Handles cboTipoRelatorio.Leave

        If cboTipoRelatorio.ListIndex > 0 Then
            mskcdOrgao.Visible = True
            mskcdUnidade.Visible = True

            ' The department field appears only when departments are in use, and takes its caption
            ' from glbDeptoReduzido.
            If glbUsaDepartamento Then
                mskcdDepartamento.Visible = True
                mskcdDepartamento.Caption = glbDeptoReduzido
            End If

            ' Focus goes to the first field still enabled; a field is disabled once its code is
            ' validated, so with all of them locked focus moves on to the button bar.
            If mskcdOrgao.Enabled Then
                supVoltaCampo(mskcdOrgao)
            ElseIf mskcdUnidade.Enabled Then
                supVoltaCampo(mskcdUnidade)
            ElseIf mskcdDepartamento.Enabled And mskcdDepartamento.Visible Then
                supVoltaCampo(mskcdDepartamento)
            Else
                supVoltaCampo(sbbButtonBar)
            End If
        Else
            ' Hiding leaves the field text in place; only the types above 0 read it when printing.
            mskcdOrgao.Visible = False
            mskcdUnidade.Visible = False
            mskcdDepartamento.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Restores the initial state: type 0, fields empty and hidden, and enabled again, since a
    ''' successful Leave validation disables each field.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        cboTipoRelatorio.ListIndex = 0

        mskcdOrgao.Clear()
        mskcdOrgao.Enabled = True
        mskcdOrgao.Visible = False

        mskcdUnidade.Clear()
        mskcdUnidade.Enabled = True
        mskcdUnidade.Visible = False

        mskcdDepartamento.Clear()
        mskcdDepartamento.Enabled = True
        mskcdDepartamento.Visible = False

        supVoltaCampo(cboTipoRelatorio)

    End Sub

    ''' <summary>
    ''' Sets up the report parameters, the type list and the plan key and version that all later
    ''' queries and lookups depend on.
    ''' </summary>
    Private Sub Form_Load()

        'Seta o HelpContexID dos objetos
        subPoeHelpContexIdObjetos(Me)

        'Parâmetros do relatório
        '~~~~~~~~~~~~~~~~~~~~~~~
        funParametrosRelatorio("ORcetil", 702, 126, "I", "Relação Gerentes Programas/Ações PPA", "<@                                           @><@                                                         @>            Folha: " + Chr(14) + "#### ", "<@                                                   @>", " ")

        supAtribuiPermissaoBotoes(Me)

        'Centraliza os Forms filhos na área do Form MDI.
        '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
        supCentralizaForm(Me)

        'Carrega o TipoRelatorio
        '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
        cboTipoRelatorio.Clear()
        ' The order of these items defines the ListIndex values 0, 1 and 2 that the Leave and
        ' Imprime handlers branch on.
        cboTipoRelatorio.AddItem("Gerentes", -1)
        cboTipoRelatorio.AddItem("Gerentes de Programas", -1)
        cboTipoRelatorio.AddItem("Gerentes das Ações", -1)

        cboTipoRelatorio.ListIndex = 0

        ' Only when the PPA module is active and the plan starts before 2010 is the current plan
        ' key used; otherwise key and version are both 0.
        If glbModuloPPA And glbDadosPPA.DataInicial < 2010 Then

            glfCdChavePrimaria = glbDadosPPA.cdPPA

            'Consulta PPAVersao
            '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
            glbSQL = "SELECT max(nrVersao)nrVersao FROM PPAVersao WHERE cdChavePrimaria = " & glfCdChavePrimaria

            'Executa a instrução SQL
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma) Then

                'Libera o mouse ampulheta
                '~~~~~~~~~~~~~~~~~~~~~~~~
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                ' Returning here also skips setting locPrimeiraVez and the Tag at the end of this
                ' method, so the first Paint does not clear the form.
                Exit Sub
            End If

            ' When no row comes back the version keeps its current value.
            If Not glbSnapShot.EOF Then
                glfVersao = glbSnapShot!nrVersao.Value
            End If

            glbSnapShot.Close()

        Else
            glfCdChavePrimaria = 0
            glfVersao = 0
        End If

        locPrimeiraVez = True

        Me.Tag = "#LIMPAR#"

    End Sub

    ''' <summary>
    ''' Has to be called before the user searches or validates a code, because the suffix is read at
    ''' each lookup; while it is unset only the bare view name is used.
    ''' </summary>
    Sub subSufixoView(parsufixoview As String)

        glfSufixoView = parsufixoview

    End Sub

    Private Sub Form_Paint()

        'Executa só uma vez (primeiro Paint do Form)
        If locPrimeiraVez Then

            ' Clearing on the first paint runs after Form_Load has filled the combo and the key
            ' values.
            supLimpaForm(Me)

            locPrimeiraVez = False

        End If

    End Sub

    ''' <summary>
    ''' Opens the organ search; subConsultaCadastro hands the chosen code back in glbItemSelect.
    ''' </summary>
    Private Sub mskCdOrgao_ButtonClick() Handles mskcdOrgao.ButtonClick


        subConsultaCadastro("PPAOrgao", glfSufixoView, 0, False)

        ' Empty means nothing was chosen; otherwise the code is copied, the shared global reset so
        ' the next search starts fresh, and TAB sent so focus leaves the field and
        ' mskCdOrgao_Leave validates it.
        If glbItemSelect <> "" Then
            mskcdOrgao.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Validates the organ against the lookup view keyed by plan, version and organ: for plan 5,
    ''' version 3 and organ 2 the values joined with @ are 5@3@2, matched to
    ''' cdChavePrimaria@nrVersao@cdOrgao.
    ''' </summary>
    Private Sub mskCdOrgao_Leave() Handles mskcdOrgao.Leave

        If supValidaCampo(mskcdOrgao) Then

            ' An empty field is accepted and means no organ filter.
            If mskcdOrgao.Text = "" Then Exit Sub

            mskcdOrgao.Description = funBuscaDescricaoPadrao(glbDataBasePA, glbDataBasePAODBC, "QueryPPAOrgaoUnidade" & glfSufixoView, "cdChavePrimaria@nrVersao@cdOrgao", glfCdChavePrimaria & "@" & CStr(glfVersao) & "@" & mskcdOrgao.Text, "dsOrgaoUnidade")

            If mskcdOrgao.Description = "" Then

                supSMsgBox("Órgão inexistente !", 64)

                ' Unlike unit and department, an unknown organ code is replaced by 0 before focus
                ' returns to the field.
                mskcdOrgao.Text = "0"

                supVoltaCampo(mskcdOrgao)

                Exit Sub
            Else
                ' Locking the organ keeps the unit and department lookups, which reuse its text,
                ' consistent with it; Limpa enables it again.
                mskcdOrgao.Enabled = False
            End If


        End If

    End Sub

    Private Sub mskCdUnidade_ButtonClick() Handles mskcdUnidade.ButtonClick

        ' glbItemSelect also carries input here: the organ code goes in so the unit search can use
        ' it.
        glbItemSelect = mskcdOrgao.Text

        subConsultaCadastro("PPAUnidade", glfSufixoView, 0, False)

        If glbItemSelect <> "" Then
            mskcdUnidade.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Same check as the organ with the unit appended, e.g. 5@3@2@1; since the organ text is part
    ''' of the key, a unit is only found under the organ already entered.
    ''' </summary>
    Private Sub mskCdUnidade_Leave() Handles mskcdUnidade.Leave

        If supValidaCampo(mskcdUnidade) Then

            If mskcdUnidade.Text = "" Then Exit Sub

            mskcdUnidade.Description = funBuscaDescricaoPadrao(glbDataBasePA, glbDataBasePAODBC,
            "QueryPPAOrgaoUnidade" & glfSufixoView,
                                                                "cdChavePrimaria@nrVersao@cdOrgao@cdUnidade", glfCdChavePrimaria & "@" & CStr(glfVersao) & "@" & mskcdOrgao.Text & "@" & mskcdUnidade.Text, "dsOrgaoUnidade")

            If mskcdUnidade.Description = "" Then

                ' An unknown unit keeps its text and focus returns to the field.
                supSMsgBox("Unidade inexistente!", 64)

                supVoltaCampo(mskcdUnidade)

                Exit Sub
            Else
                mskcdUnidade.Enabled = False
            End If

        End If

    End Sub

    Private Sub mskcdDepartamento_ButtonClick() Handles mskcdDepartamento.ButtonClick

        ' Passes organ and unit joined with @ (for example 2@1) as the input of the department
        ' search.
        glbItemSelect = mskcdOrgao.Text & "@" & mskcdUnidade.Text

        subConsultaCadastro("PPADepartamento", glfSufixoView, 0, False)

        If glbItemSelect <> "" Then
            mskcdDepartamento.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Five-part key: plan, version, organ, unit and department, e.g. 5@3@2@1@4.
    ''' </summary>
    Private Sub mskcdDepartamento_Leave() Handles mskcdDepartamento.Leave

        If supValidaCampo(mskcdDepartamento) Then

            If mskcdDepartamento.Text = "" Then Exit Sub

            mskcdDepartamento.Description = funBuscaDescricaoPadrao(glbDataBasePA, glbDataBasePAODBC,
            "QueryPPAOrgaoUnidade" & glfSufixoView,
            "cdChavePrimaria@nrVersao@cdOrgao@cdUnidade@cdDepartamento", glfCdChavePrimaria & "@" & CStr(glfVersao) & "@" & mskcdOrgao.Text & "@" & mskcdUnidade.Text & "@" & mskcdDepartamento.Text, "dsOrgaoUnidade")

            If mskcdDepartamento.Description = "" Then

                supSMsgBox("Unidade Executora inexistente !", 64)

                supVoltaCampo(mskcdDepartamento)

                Exit Sub
            Else
                mskcdDepartamento.Enabled = False
            End If

        End If

    End Sub

    ''' <summary>
    ''' Early exits: a failed query returns at once, an empty result closes the recordset, warns and
    ''' clears the form, and a failed report start closes the recordset and restores the pointer.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        Dim strConfiguraPersonalizada = ""
        Dim locTextoSelecao As String = ""

        ' Type 0 lists every manager of the plan, with no organ, unit or department filter.
        If cboTipoRelatorio.ListIndex = 0 Then

            glbSQL = "SELECT  * FROM PPAGerente"
            ' Each of the three queries is limited to the plan key loaded in Form_Load.
            glbSQL = glbSQL & " WHERE cdChavePrimaria = " & glfCdChavePrimaria

        ElseIf cboTipoRelatorio.ListIndex = 1 Then

            ' The program description is taken by a TOP 1 subquery, giving at most one description
            ' per row without joining PPAPrograma.
            glbSQL = "SELECT PPAGerentePrograma.cdPrograma, "
            glbSQL = glbSQL + " (SELECT TOP 1 dsPrograma FROM PPAPrograma WHERE PPAGerentePrograma.cdChavePrimaria = PPAPrograma.cdChavePrimaria"
            glbSQL = glbSQL + "     AND PPAGerentePrograma.cdPrograma = PPAPrograma.cdPrograma) dsPrograma"

            glbSQL = glbSQL + ", PPAGerentePrograma.cdGerente"
            glbSQL = glbSQL + ", PPAGerente.nmGerente"
            glbSQL = glbSQL + ", PPAGerentePrograma.dtInicial"
            glbSQL = glbSQL + ", PPAGerentePrograma.dtFinal"
            glbSQL = glbSQL + ", PPAGerentePrograma.cdOrgao"
            glbSQL = glbSQL + ", PPAGerentePrograma.cdUnidade"
            glbSQL = glbSQL + ", PPAGerentePrograma.cdDepartamento"
            glbSQL = glbSQL + " FROM PPAGerentePrograma"

            ' The inner join keeps only program assignments whose manager exists under the same
            ' plan key.
            glbSQL = glbSQL + " INNER JOIN PPAGerente ON PPAGerentePrograma.cdChavePrimaria = PPAGerente.cdChavePrimaria and PPAGerente.cdGerente = PPAGerentePrograma.cdGerente"
            glbSQL = glbSQL & " Where PPAGerentePrograma.cdChavePrimaria = " & glfCdChavePrimaria

            ' Each filter is added only when its field has text; Val turns the text into a number,
            ' so 002 becomes 2 and text not starting with digits becomes 0.
            If mskcdOrgao.Text <> "" Then
                glbSQL = glbSQL & " AND PPAGerentePrograma.cdOrgao = " & Val(mskcdOrgao.Text)
            End If

            If mskcdUnidade.Text <> "" Then
                glbSQL = glbSQL & " AND PPAGerentePrograma.cdUnidade = " & Val(mskcdUnidade.Text)
            End If

            If mskcdDepartamento.Text <> "" Then
                glbSQL = glbSQL & " AND PPAGerentePrograma.cdDepartamento = " & Val(mskcdDepartamento.Text)
            End If

            ' Sorting by cdPrograma keeps each program's rows together, which the printing loop
            ' needs to print one group header per program.
            glbSQL = glbSQL + " ORDER BY PPAGerentePrograma.cdPrograma, PPAGerentePrograma.dtInicial, PPAGerentePrograma.dtFinal"

        Else

            ' Action listing: a group is the pair cdDestino and cdProjetoAtividade, and the
            ' description comes from a TOP 1 subquery matching plan, destino and action.
            glbSQL = "SELECT PPAGerenteProjetoAtividade.cdDestino, PPAGerenteProjetoAtividade.cdProjetoAtividade, "
            glbSQL = glbSQL & "     (SELECT TOP 1 dsProjetoAtividade FROM PPAProjetoAtividade"
            glbSQL = glbSQL & "       WHERE PPAGerenteProjetoAtividade.cdChavePrimaria = PPAProjetoAtividade.cdChavePrimaria"
            glbSQL = glbSQL & "         AND PPAGerenteProjetoAtividade.cdDestino = PPAProjetoAtividade.cdDestino"
            glbSQL = glbSQL & "         AND PPAGerenteProjetoAtividade.cdProjetoAtividade = PPAProjetoAtividade.cdProjetoAtividade) dsProjetoAtividade,"
            glbSQL = glbSQL & "      PPAGerenteProjetoAtividade.dtInicial, PPAGerenteProjetoAtividade.dtFinal,"
            glbSQL = glbSQL & "      PPAGerenteProjetoAtividade.cdOrgao, PPAGerenteProjetoAtividade.cdUnidade, PPAGerenteProjetoAtividade.cdDepartamento,"
            glbSQL = glbSQL & "      PPAGerente.cdGerente, PPAGerente.nmGerente"
            glbSQL = glbSQL & "  FROM PPAGerenteProjetoAtividade"
            glbSQL = glbSQL & " INNER JOIN PPAGerente ON (PPAGerente.cdChavePrimaria = PPAGerenteProjetoAtividade.cdChavePrimaria And PPAGerente.cdGerente = PPAGerenteProjetoAtividade.cdGerente)"
            glbSQL = glbSQL & " WHERE PPAGerenteProjetoAtividade.cdChavePrimaria = " & glfCdChavePrimaria

            If mskcdOrgao.Text <> "" Then
                glbSQL = glbSQL & " AND PPAGerenteProjetoAtividade.cdOrgao = " & Val(mskcdOrgao.Text)
            End If

            If mskcdUnidade.Text <> "" Then
                glbSQL = glbSQL & " AND PPAGerenteProjetoAtividade.cdUnidade = " & Val(mskcdUnidade.Text)
            End If

            If mskcdDepartamento.Text <> "" Then
                glbSQL = glbSQL & " AND PPAGerenteProjetoAtividade.cdDepartamento = " & Val(mskcdDepartamento.Text)
            End If

            ' Rows are sorted by destino then action so each group is contiguous for the header
            ' break in the loop.
            glbSQL = glbSQL + " ORDER BY PPAGerenteProjetoAtividade.cdDestino, PPAGerenteProjetoAtividade.cdProjetoAtividade, PPAGerenteProjetoAtividade.dtInicial, PPAGerenteProjetoAtividade.dtFinal"

        End If

        'Executa a instrução SQL
        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, snpPPAGerente) Then
            Exit Sub
        End If

        'Nenhum registro foi selecionado para impressão
        If snpPPAGerente.EOF Then

            snpPPAGerente.Close()

            supSMsgBox("M9999 - Não existem registros a serem impressos!", 64)

            ' With no data the form is reset just as after a finished print.
            supLimpaForm(Me)

            Exit Sub
        End If

        'Posiciona o mouse ampulheta
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Type 0 uses orientation 1, marked Retrato (portrait); the wider program and action
        ' layouts use orientation 2, Paisagem (landscape).
        If cboTipoRelatorio.ListIndex = 0 Then
            strConfiguraPersonalizada = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:1><logo><REPETE:05>" 'Retrato
        Else
            strConfiguraPersonalizada = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><logo><REPETE:05>" 'Paisagem
        End If

        'Cabecalho e rodapé personalizados
        '----------------------------------------------------------------------------------------------
        strConfiguraPersonalizada = strConfiguraPersonalizada + "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & Chr(13) & "<@Data@> <@Hora@>>"
        ' The right header shows current page of last page with date and time; the left footer
        ' text comes from ObterInformacoesRodape.
        strConfiguraPersonalizada = strConfiguraPersonalizada + "<RODAPEESQUERDO=" & ObterInformacoesRodape() & ">>"

        'Guarda o Tag do form MDI
        '----------------------------------------------------------------------------------------------
        Me.Tag = fugMdiPrincipal().Tag

        'Inicializa a impressão
        If Not supXLSInicializaRelatorio(702, strConfiguraPersonalizada, True) Then

            snpPPAGerente.Close()

            'Libera o mouse ampulheta
            '----------------------------------------------------------------------------------------------
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Exit Sub

        End If

        'Inicializa a 1a linha a ser impressa
        '--------------------------------------------------------------------------------------------------
        locLinhaXLS = 1

        'Imprime cabecalho
        '--------------------------------------------------------------------------------------------------
        Dim cdAux = 0

        ' Type 0 is a flat four-column table of code, name, portaria date and portaria number
        ' under one shaded, bordered title row.
        If cboTipoRelatorio.ListIndex = 0 Then

            supXLSImprimeCelula(Trim(glbGenericas.NomeCliente) & " - " & glbUFPrefeitura, locLinhaXLS, 1, "C")
            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 4)
            supXLSPulaLinha(1, locLinhaXLS)

            supXLSImprimeCelula("Relação Cadastral de Gerente PPA", locLinhaXLS, 1, "C")
            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 4)
            supXLSPulaLinha(1, locLinhaXLS)

            supXLSImprimeCelula(locTextoSelecao, locLinhaXLS, 1, "C")
            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 4)
            supXLSPulaLinha(2, locLinhaXLS)

            supXLSImprimeCelula("Código", locLinhaXLS, 1, "C", , , , , , "C")
            supXLSImprimeCelula("Nome Gerente", locLinhaXLS, 2, "C", , , , , , "C")
            supXLSImprimeCelula("Data da Portaria", locLinhaXLS, 3, "C", , , , , , "C")
            supXLSImprimeCelula("Nº da Portaria", locLinhaXLS, 4, "C", , , , , , "C")

            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, 12)
            supXLSPintaCelulas(locLinhaXLS, 1, locLinhaXLS, 4, 15)
            supXLSPulaLinha(1, locLinhaXLS)

            'Repete até chegar ao final do arquivo
            '----------------------------------------------------------------------------------------------
            Do While Not snpPPAGerente.EOF

                'Verifica se foi cancelado
                '------------------------------------------------------------------------------------------
                If glbRelatorioCancelado Then

                    'Saí do Loop
                    '--------------------------------------------------------------------------------------
                    Exit Do

                End If

                'Ajusta largura das colunas
                '-----------------------------------------------------------------------------------------
                supXLSAjustaColuna(1, 8)
                supXLSAjustaColuna(2, 42)
                supXLSAjustaColuna(3, 18)
                supXLSAjustaColuna(4, 15)

                ' Each record fills columns 1 to 4 of the current row, gets its borders, and the
                ' cursor moves one row down.
                supXLSImprimeCelula(snpPPAGerente!cdGerente, locLinhaXLS, 1, "C", , , , , , "C")
                supXLSImprimeCelula(Trim(snpPPAGerente!nmGerente.Value), locLinhaXLS, 2, "E", , , , , , "C", , , True)

                supXLSImprimeCelula(snpPPAGerente!dtPortaria.Value, locLinhaXLS, 3, "C", , , , , , "C", 16, , True)

                supXLSImprimeCelula(Trim(snpPPAGerente!nrPortaria.Value), locLinhaXLS, 4, "C", , , , , , "C", , , True)

                'Pinta borda da célula
                '------------------------------------------------------------------------------------------
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, 11)

                'Pula para a próxima linha
                '------------------------------------------------------------------------------------------
                supXLSPulaLinha(1, locLinhaXLS)

                'Lê próximo registro
                '------------------------------------------------------------------------------------------
                snpPPAGerente.MoveNext()

            Loop

        Else
            ' Program layout: each group opens with subImprimeCabecalho, then one row per manager
            ' with organ and unit descriptions, the department when in use, and the two dates.
            If cboTipoRelatorio.ListIndex = 1 Then

                supXLSImprimeCelula(Trim(glbGenericas.NomeCliente) & " - " & glbUFPrefeitura, locLinhaXLS, 1, "C")
                supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 6)
                supXLSPulaLinha(1, locLinhaXLS)

                supXLSImprimeCelula("Relação Cadastral Gerente de Programa", locLinhaXLS, 1, "C")
                supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
                supXLSPulaLinha(1, locLinhaXLS)

                supXLSImprimeCelula(locTextoSelecao, locLinhaXLS, 1, "C")
                supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
                supXLSPulaLinha(2, locLinhaXLS)

                'Ajusta largura das colunas
                '-----------------------------------------------------------------------------------------
                supXLSAjustaColuna(1, 10)
                supXLSAjustaColuna(2, 30)
                supXLSAjustaColuna(3, 25)
                supXLSAjustaColuna(4, 25)
                supXLSAjustaColuna(5, 25)
                supXLSAjustaColuna(6, 10)
                ' Seven widths are set even when departments are off and only six columns hold
                ' data.
                supXLSAjustaColuna(7, 10)

                'Repete até chegar ao final do arquivo
                '----------------------------------------------------------------------------------------------
                Do While Not snpPPAGerente.EOF

                    'Verifica se foi cancelado
                    '------------------------------------------------------------------------------------------
                    If glbRelatorioCancelado Then

                        'Saí do Loop
                        '--------------------------------------------------------------------------------------
                        Exit Do

                    End If

                    ' cdAux holds the last group key printed; it starts at 0, so the first record
                    ' prints a header unless its program code is 0, and each later change of code
                    ' prints another.
                    If cdAux <> snpPPAGerente!cdPrograma.Value Then
                        subImprimeCabecalho(1)
                        cdAux = snpPPAGerente!cdPrograma.Value
                    End If
                    supXLSImprimeCelula(snpPPAGerente!cdGerente, locLinhaXLS, 1, "D", , , , , , "C", , , True)
                    supXLSImprimeCelula(snpPPAGerente!nmGerente, locLinhaXLS, 2, "E", , , , , , "C", , , True)
                    ' Descriptions are looked up per row with the same keys as the Leave handlers,
                    ' so each row costs two or three lookups.
                    Dim dsOrgao As String = funBuscaDescricaoPadrao(glbDataBasePA, glbDataBasePAODBC, "QueryPPAOrgaoUnidade" & glfSufixoView, "cdChavePrimaria@nrVersao@cdOrgao", glfCdChavePrimaria & "@" & CStr(glfVersao) & "@" & snpPPAGerente!cdOrgao.Value, "dsOrgaoUnidade")
                    supXLSImprimeCelula(dsOrgao, locLinhaXLS, 3, "E", , , , , , "")

                    Dim dsUnidade As String = funBuscaDescricaoPadrao(glbDataBasePA, glbDataBasePAODBC, "QueryPPAOrgaoUnidade" & glfSufixoView, "cdChavePrimaria@nrVersao@cdOrgao@cdUnidade", glfCdChavePrimaria & "@" & CStr(glfVersao) & "@" & snpPPAGerente!cdOrgao.Value & "@" & snpPPAGerente!cdUnidade.Value, "dsOrgaoUnidade")
                    supXLSImprimeCelula(dsUnidade, locLinhaXLS, 4, "E", , , , , , "")

                    ' locColuna is reset per row: with departments the dates land in columns 6 and
                    ' 7, without them in 5 and 6, matching the titles printed by
                    ' subImprimeCabecalho.
                    locColuna = 4

                    If glbUsaDepartamento Then

                        locColuna += 1

                        Dim dsDepto As String = funBuscaDescricaoPadrao(glbDataBasePA, glbDataBasePAODBC, "QueryPPAOrgaoUnidade" & glfSufixoView, "cdChavePrimaria@nrVersao@cdOrgao@cdUnidade@cdDepartamento", glfCdChavePrimaria & "@" & CStr(glfVersao) & "@" & snpPPAGerente!cdOrgao.Value & "@" & snpPPAGerente!cdUnidade.Value & "@" & snpPPAGerente!cdDepartamento.Value, "dsOrgaoUnidade")
                        supXLSImprimeCelula(dsDepto, locLinhaXLS, locColuna, "E", , , , , , "")

                    End If

                    ' A null date leaves its cell empty, while the border below still spans to
                    ' locColuna + 2.
                    If Not IsNull(snpPPAGerente!dtInicial.Value) Then
                        supXLSImprimeCelula(snpPPAGerente!dtInicial.Value, locLinhaXLS, locColuna + 1, "E", , , , , , "C", 16, , True)
                    End If

                    If Not IsNull(snpPPAGerente!dtFinal.Value) Then
                        supXLSImprimeCelula(snpPPAGerente!dtFinal.Value, locLinhaXLS, locColuna + 2, "E", , , , , , "C", 16, , True)
                    End If

                    supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, (locColuna + 2), 11)

                    'Pula para a próxima linha
                    '------------------------------------------------------------------------------------------
                    supXLSPulaLinha(1, locLinhaXLS)

                    'Lê próximo registro
                    '------------------------------------------------------------------------------------------
                    snpPPAGerente.MoveNext()

                Loop
            Else
                ' Action layout: same row structure as the program layout, but grouped by destino
                ' and action and with other alignment arguments for the dates.
                supXLSImprimeCelula(Trim(glbGenericas.NomeCliente) & " - " & glbUFPrefeitura, locLinhaXLS, 1, "C")
                supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
                supXLSPulaLinha(1, locLinhaXLS)

                supXLSImprimeCelula("Relação Cadastral Gerente Projeto Atividades", locLinhaXLS, 1, "C")
                supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
                supXLSPulaLinha(1, locLinhaXLS)

                supXLSImprimeCelula(locTextoSelecao, locLinhaXLS, 1, "C")
                supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
                supXLSPulaLinha(2, locLinhaXLS)

                'Ajusta largura das colunas
                '-----------------------------------------------------------------------------------------
                supXLSAjustaColuna(1, 14)
                supXLSAjustaColuna(2, 25)
                supXLSAjustaColuna(3, 25)
                supXLSAjustaColuna(4, 25)
                supXLSAjustaColuna(5, 25)
                supXLSAjustaColuna(6, 10)
                supXLSAjustaColuna(7, 10)

                'Repete até chegar ao final do arquivo
                '----------------------------------------------------------------------------------------------
                Do While Not snpPPAGerente.EOF

                    'Verifica se foi cancelado
                    '------------------------------------------------------------------------------------------
                    If glbRelatorioCancelado Then

                        'Saí do Loop
                        '--------------------------------------------------------------------------------------
                        Exit Do

                    End If

                    ' The group key is cdDestino followed by cdProjetoAtividade as text, e.g.
                    ' destino 1 and action 2005 give 12005; a change prints the three-line group
                    ' header.
                    If cdAux <> CStr(snpPPAGerente!cdDestino.Value & snpPPAGerente!cdProjetoAtividade.Value) Then
                        subImprimeCabecalho(2)
                        cdAux = snpPPAGerente!cdDestino.Value & snpPPAGerente!cdProjetoAtividade.Value
                    End If
                    supXLSImprimeCelula(snpPPAGerente!cdGerente, locLinhaXLS, 1, "D", , , , , , "C", , , True)
                    supXLSImprimeCelula(snpPPAGerente!nmGerente, locLinhaXLS, 2, "E", , , , , , "C", , , True)

                    Dim dsOrgao As String = funBuscaDescricaoPadrao(glbDataBasePA, glbDataBasePAODBC, "QueryPPAOrgaoUnidade" & glfSufixoView, "cdChavePrimaria@nrVersao@cdOrgao", glfCdChavePrimaria & "@" & CStr(glfVersao) & "@" & snpPPAGerente!cdOrgao.Value, "dsOrgaoUnidade")
                    supXLSImprimeCelula(dsOrgao, locLinhaXLS, 3, "E", , , , , , "")

                    Dim dsUnidade As String = funBuscaDescricaoPadrao(glbDataBasePA, glbDataBasePAODBC, "QueryPPAOrgaoUnidade" & glfSufixoView, "cdChavePrimaria@nrVersao@cdOrgao@cdUnidade", glfCdChavePrimaria & "@" & CStr(glfVersao) & "@" & snpPPAGerente!cdOrgao.Value & "@" & snpPPAGerente!cdUnidade.Value, "dsOrgaoUnidade")
                    supXLSImprimeCelula(dsUnidade, locLinhaXLS, 4, "E", , , , , , "")

                    locColuna = 4

                    If glbUsaDepartamento Then

                        locColuna += 1

                        Dim dsDepto As String = funBuscaDescricaoPadrao(glbDataBasePA, glbDataBasePAODBC, "QueryPPAOrgaoUnidade" & glfSufixoView, "cdChavePrimaria@nrVersao@cdOrgao@cdUnidade@cdDepartamento", glfCdChavePrimaria & "@" & CStr(glfVersao) & "@" & snpPPAGerente!cdOrgao.Value & "@" & snpPPAGerente!cdUnidade.Value & "@" & snpPPAGerente!cdDepartamento.Value, "dsOrgaoUnidade")
                        supXLSImprimeCelula(dsDepto, locLinhaXLS, locColuna, "E", , , , , , "")

                    End If

                    If Not IsNull(snpPPAGerente!dtInicial.Value) Then
                        supXLSImprimeCelula(snpPPAGerente!dtInicial.Value, locLinhaXLS, locColuna + 1, "C", , , , , , "", 16)
                    End If

                    If Not IsNull(snpPPAGerente!dtFinal.Value) Then
                        supXLSImprimeCelula(snpPPAGerente!dtFinal.Value, locLinhaXLS, locColuna + 2, "C", , , , , , "", 16)
                    End If

                    supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, (locColuna + 2), 11)

                    'Pula para a próxima linha
                    '------------------------------------------------------------------------------------------
                    supXLSPulaLinha(1, locLinhaXLS)

                    'Lê próximo registro
                    '------------------------------------------------------------------------------------------
                    snpPPAGerente.MoveNext()

                Loop
            End If
        End If


        ' A cancel through glbRelatorioCancelado also reaches this point, so the page setup and
        ' finish still apply to the rows printed so far.
        supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 0)

        supXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)

        ' The recordset is closed only after the report is finished, since subImprimeCabecalho
        ' reads from its current record during printing.
        supLimpaForm(Me)

        snpPPAGerente.Close()

        'Libera o mouse ampulheta
        '--------------------------------------------------------------------------------------------------
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Prints a group header at locLinhaXLS and leaves the cursor on the first data row. Type 1
    ''' from row 10: Código on 10, Programa on 11, column 1 shaded and bordered over rows 10 to 12,
    ''' titles on 12, data from 13. Type 2 from row 10: labels on 10 to 12, shading 10 to 12, titles
    ''' on 13, data from 14.
    ''' </summary>
    Private Sub subImprimeCabecalho(parTipo As Int16)

        If parTipo = 1 Then
            supXLSImprimeCelula("Código", locLinhaXLS, 1, "E")
            supXLSImprimeCelula(snpPPAGerente!cdPrograma, locLinhaXLS, 2, "E")
            supXLSPulaLinha(1, locLinhaXLS)

            supXLSImprimeCelula("Programa", locLinhaXLS, 1, "E")
            supXLSImprimeCelula(snpPPAGerente!dsPrograma, locLinhaXLS, 2, "E")

            supXLSPintaCelulas(locLinhaXLS - 1, 1, locLinhaXLS + 1, 1, 15)
            supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS + 1, 1, 15, , , 2)
        Else
            supXLSImprimeCelula("Destino", locLinhaXLS, 1, "E")
            supXLSImprimeCelula(snpPPAGerente!cdDestino, locLinhaXLS, 2, "E")
            supXLSPulaLinha(1, locLinhaXLS)

            supXLSImprimeCelula("Cód. Proj. Ativ.", locLinhaXLS, 1, "E")
            supXLSImprimeCelula(snpPPAGerente!cdProjetoAtividade, locLinhaXLS, 2, "E")
            supXLSPulaLinha(1, locLinhaXLS)

            supXLSImprimeCelula("Desc. Proj. Ativ.", locLinhaXLS, 1, "E")
            supXLSImprimeCelula(snpPPAGerente!dsProjetoAtividade, locLinhaXLS, 2, "E")

            supXLSPintaCelulas(locLinhaXLS - 2, 1, locLinhaXLS, 1, 15)
            supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS, 1, 15, , , 2)
        End If

        supXLSPulaLinha(1, locLinhaXLS)
        supXLSImprimeCelula("Código", locLinhaXLS, 1, "E", , , , , , "C")
        supXLSImprimeCelula("Gerente", locLinhaXLS, 2, "E", , , , , , "C")
        supXLSImprimeCelula("Órgão", locLinhaXLS, 3, "E", , , , , , "C")
        supXLSImprimeCelula("Unidade", locLinhaXLS, 4, "E", , , , , , "C")
        ' The column count follows the same rule as the data rows in sbbButtonBar_Imprime, so
        ' titles and values line up.
        locColuna = 4

        If glbUsaDepartamento Then

            locColuna += 1

            supXLSImprimeCelula(glbDeptoReduzido, locLinhaXLS, locColuna, "E", , , , , , "C")

        End If
        supXLSImprimeCelula("Dt. Inicial", locLinhaXLS, locColuna + 1, "C", , , , , , "C")
        supXLSImprimeCelula("Dt. Final", locLinhaXLS, locColuna + 2, "C", , , , , , "C")

        supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, (locColuna + 2), 15)
        supXLSPintaCelulas(locLinhaXLS, 1, locLinhaXLS, (locColuna + 2), 15)

        supXLSPulaLinha(1, locLinhaXLS)

    End Sub

    ''' <summary>
    ''' Only the Configura event is handled; any other event name falls through the Select Case with
    ''' no effect.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try
            'Executa de acordo com o evento passado pela ButtonBar
            '-------------------------------------------------------------------------------
            Select Case parEvento

                ' Clears the report settings, selects report 702, the same number passed in
                ' Form_Load and when the spreadsheet is started, and opens the configuration form
                ' modally.
                Case "Configura"

                    'Limpa as variáveis de configuração de relatório
                    '-----------------------------------------------
                    supLimpaVariaveisRelatorio()

                    'Seta e cd do relatorio correspondente
                    '-----------------------------------------------
                    glbcdRelatorio = 702

                    'Exibe tela de configuração de relatório
                    '-----------------------------------------------
                    supAbreFormModal(supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)(), "", True)

            End Select

        Catch ex As Exception
            ' Any exception is shown as a message built from Err by supRetornaErroTraduzido
            ' instead of being passed up.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

#End Region

End Class
