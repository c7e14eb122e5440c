' Maintains the managers assigned to PPA programs and to actions (a destino plus a
' project/activity code) through a form with two tabs, each holding one grid of the trgGerente
' control array. Entering a program code, or a destino and action code, loads the item's
' description and its stored manager rows into the matching form-level array of typGerente. The
' grid reads its cells from that array in trgGerente_Fetch and writes each validated edit back in
' trgGerente_CellValidate. Saving checks both arrays for duplicate or overlapping assignments,
' then inside a transaction deletes the stored rows for the current program and action and
' reinserts the array contents. Form_Load creates a set of suffixed views that the queries and
' lookups use, Form_Unload drops them, and most steps pass data through globals such as glbSQL and
' glbItemSelect.
Imports PL.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Public Class frmPPAGerentePrograma

    ''' <summary>
    ''' Grid row index recorded at the end of every cell validation that reaches the bottom of
    ''' trgGerente_CellValidate.
    ''' </summary>
    Private locUltimaLinha As Short
    Private locPrimeiraVez As Boolean
    ''' <summary>
    ''' Form-level loop counter shared by sbbButtonBar_Grava and trgGerente_RowDelete. After either
    ''' routine runs it holds that loop's end value, which carries no meaning elsewhere.
    ''' </summary>
    Private locContador As Short
    ''' <summary>
    ''' Version used to filter QueryPPAPrograma. Form_Load sets it to the highest nrVersao of the
    ''' current PPA when the PPA key applies, and to 0 otherwise.
    ''' </summary>
    Private locVersao As Short
    ''' <summary>
    ''' idOperacao of the program loaded last. The save refuses any program manager with a blank
    ''' final date while this is "E".
    ''' </summary>
    Private locOperacao As String
    ''' <summary>
    ''' Last program code loaded. The Leave handler compares against it so that leaving an unchanged
    ''' code does not reload the grid, and sbbButtonBar_Limpa resets it to -1 so the next code
    ''' entered differs and triggers a load.
    ''' </summary>
    Private locCdPrograma As Short
    ''' <summary>
    ''' Last action code loaded, compared in Leave_mskcdProjAtividade the same way;
    ''' sbbButtonBar_Limpa also resets it to -1.
    ''' </summary>
    Private locCdProjAtividade As Short
    ''' <summary>
    ''' Suffix returned when Form_Load creates the views. It is appended to view names such as
    ''' QueryPPAPrograma, handed to lookups and to other forms, and used by Form_Unload to drop the
    ''' same views.
    ''' </summary>
    Private glfSufixoView As String

    ''' <summary>
    ''' The two constants serve as the tab index of TabGerentes and as the index into the trgGerente
    ''' control array, and they are also what the validation helpers receive as Index.
    ''' </summary>
    Private Const TP_PROGRAMA As Short = 0
    Private Const TP_ACAO As Short = 1
    ''' <summary>
    ''' One manager row of either grid. Dates are kept as text, with "" meaning no date, and every
    ''' numeric code uses 0 for "not set". dtPortaria is filled only during cell validation from the
    ''' manager's registry record and serves to reject an earlier start date; it is never saved.
    ''' </summary>
    Friend Structure typGerente
        Dim cdGerente As Short
        Dim nmGerente As String
        Dim cdOrgao As Short
        Dim cdUnidade As Short
        Dim cdDepartamento As Short
        Dim dtInicial As String
        Dim dtFinal As String
        Dim dtPortaria As Date
    End Structure

    ''' <summary>
    ''' Slot 0 of both arrays is a placeholder that is never shown or saved. Grid rows map to slots
    ''' 1..UBound, trgGerente_RowInsert keeps the grid's Rows equal to UBound, and every loop over
    ''' these arrays in this form starts at 1.
    ''' </summary>
    Dim locGerenteProg() As typGerente
    Dim locGerenteAcao() As typGerente

    ''' <summary>
    ''' Opens the generic lookup over manager-to-action assignments, filtered by whatever destino
    ''' and action codes are already typed. A pick fills both codes and runs their Leave logic,
    ''' which loads the action.
    ''' </summary>
    Private Sub cmdAcoes_Click() Handles cmdAcoes.Click
        glbSQL = "Select A.cdDestino, A.cdProjetoAtividade, A.cdOrgao, A.cdUnidade, A.cdDepartamento, A.dtInicial, "
        glbSQL += " A.dtFinal, PPAGerente.nmGerente "
        glbSQL += " FROM PPAGerenteProjetoAtividade A "
        glbSQL += " INNER JOIN PPAGerente ON PPAGerente.cdGerente = A.cdGerente "
        glbSQL += " WHERE (1=1) "
        ' With the PPA module active and a plan starting before 2010, rows are tied to the current
        ' PPA's cdPPA; otherwise only managers stored under key 0 are listed. The same key rule
        ' appears in every query and write below.
        If glbModuloPPA And glbDadosPPA.DataInicial < 2010 Then
            glbSQL += " AND PPAGerente.cdChavePrimaria = " & glbDadosPPA.cdPPA
            glbSQL += " AND PPAGerente.cdChavePrimaria = A.cdChavePrimaria"
        Else
            glbSQL += " AND PPAGerente.cdChavePrimaria = " & 0
        End If

        ' A blank destino adds no filter, and an action code of 0 or blank adds none either, so
        ' the lookup widens to all rows under the key.
        If mskcdDestino.Text <> "" Then
            glbSQL += " AND A.cdDestino = " & Val(mskcdDestino.Text)
        End If

        If Val(mskcdProjAtividade.Text) > 0 Then
            glbSQL += " AND A.cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
        End If

        ' Platform 1 works by database name with an empty connect string; any other platform uses
        ' the ODBC connect string.
        If glbPlataforma <> 1 Then
            glbConnect = glbDataBasePAODBC.Connect
        Else
            glbConnect = ""
            glbNomeDatabase = glbNomeDataBasePA
        End If

        glbTituloConsulta = "Gerentes de Ações de Governo"
        glbNomeTabela = "PPAGerenteProjetoAtividade"
        ' glbCampo lists the columns shown, with "@" marking nmGerente, and glbRetorno names the
        ' two values returned on a pick, in order: destino, then action.
        glbCampo = "cdDestino cdProjetoAtividade @nmGerente cdOrgao cdUnidade cdDepartamento dtInicial dtFinal"
        glbRetorno = "cdDestino cdProjetoAtividade"
        glbNomeColunas = "[Destino] [Ação] [Gerente] [Órgão] [Unidade] [" & glbDeptoReduzido & "] [Data Inicial] [Data Final]"
        glbTamanhoColunas = "7 7 30 7 7 10 10 10"
        sugConsultaTabela(glbSQL, 9500)

        ' The destino is set and described before the action code is assigned because
        ' subCarregaAcoes filters by the destino text. The reverse order would load the action
        ' under the old destino.
        If glbItemSelect <> "" Then
            mskcdDestino.Text = supRetiraRetorno()
            Leave_mskCdDestino()
            mskcdProjAtividade.Text = supRetiraRetorno()
            Leave_mskcdProjAtividade()
            ' glbItemSelect is cleared so a later lookup does not mistake this pick for a new one.
            glbItemSelect = VB6VariantMethods.Null6
            supProximoCampo(Me)
        End If

    End Sub

    ''' <summary>
    ''' Reloads only when the typed action code differs from the one loaded last, and skips a blank
    ''' field. For example, after sbbButtonBar_Limpa sets locCdProjAtividade to -1, entering 12
    ''' differs and calls subCarregaAcoes; leaving 12 again does nothing.
    ''' </summary>
    Private Sub Leave_mskcdProjAtividade()
        If locCdProjAtividade <> mskcdProjAtividade.Text And mskcdProjAtividade.Text <> "" Then
            locCdProjAtividade = CShort(mskcdProjAtividade.Text)
            subCarregaAcoes()
        End If
    End Sub

    ''' <summary>
    ''' Lookup over program-manager assignments; when a program code is typed, only that program's
    ''' rows are listed. A pick writes the code and loads the program directly, without going
    ''' through the Leave handler.
    ''' </summary>
    Private Sub cmdProgramas_Click() Handles cmdProgramas.Click

        glbSQL = "Select PPAGerentePrograma.cdPrograma, PPAGerentePrograma.cdOrgao, "
        glbSQL += " PPAGerentePrograma.cdUnidade, PPAGerentePrograma.cdDepartamento, PPAGerentePrograma.dtInicial, "
        glbSQL += " PPAGerentePrograma.dtFinal, PPAGerente.nmGerente "
        glbSQL += " FROM PPAGerentePrograma "
        glbSQL += " INNER JOIN PPAGerente ON PPAGerente.cdGerente = PPAGerentePrograma.cdGerente "
        glbSQL += " AND PPAGerente.cdChavePrimaria = PPAGerentePrograma.cdChavePrimaria"

        If mskcdPrograma.Text <> "" Then
            glbSQL += " AND cdPrograma = " & Val(mskcdPrograma.Text)
        End If

        If glbPlataforma <> 1 Then
            glbConnect = glbDataBasePAODBC.Connect
        Else
            glbConnect = ""
            glbNomeDatabase = glbNomeDataBasePA
        End If

        glbTituloConsulta = "Gerentes de Programas"
        glbNomeTabela = "PPAGerentePrograma"
        glbCampo = "cdPrograma @nmGerente cdOrgao cdUnidade cdDepartamento dtInicial dtFinal"
        glbRetorno = "cdPrograma"
        glbNomeColunas = "[Programa] [Gerente] [Órgão] [Unidade] [" & glbDeptoReduzido & "] [Data Inicial] [Data Final]"
        glbTamanhoColunas = "10 30 7 7 10 10 10"
        sugConsultaTabela(glbSQL)

        ' Here glbItemSelect is used whole as the program code, since glbRetorno names a single
        ' column.
        If glbItemSelect <> "" Then
            mskcdPrograma.Text = glbItemSelect
            subCarregaProgramas()
            glbItemSelect = VB6VariantMethods.Null6
        End If

    End Sub

    ''' <summary>
    ''' After a valid leave, focus goes to the destino field unless the user moved to the button bar
    ''' or back to the program code.
    ''' </summary>
    Private Sub cmdProgramas_Leave() Handles cmdProgramas.Leave
        If supValidaCampo(cmdProgramas) Then
            If sbbButtonBar IsNot ActiveControl6 AndAlso mskcdPrograma IsNot ActiveControl6 Then supVoltaCampo(mskcdDestino)
        End If

    End Sub

    ''' <summary>
    ''' Without departments in use, column 5 of both grids (the department) is hidden each time the
    ''' form activates.
    ''' </summary>
    Private Sub Form_Activate()
        If Not glbUsaDepartamento Then
            trgGerente(0).ColumnVisible(5) = False
            trgGerente(1).ColumnVisible(5) = False
        End If
    End Sub

    ''' <summary>
    ''' Centers the form, applies help ids and button permissions, creates the views, reads the PPA
    ''' version, and sets whether the department column can be edited.
    ''' </summary>
    Private Sub Form_Load()

        supCentralizaForm(Me)
        supCentralizaForm(Me)

        subPoeHelpContexIdObjetos(Me)

        supTornaLabelTransparente(Me)

        supAtribuiPermissaoBotoes(Me)

        VB6Methods.DoEvents6()

        ' In the LDO module the views are built for the reference year, ending 31 December of that
        ' year. Otherwise they are built for the PPA, ending 31 December of its final year. The
        ' returned suffix is kept for every later query and for Form_Unload.
        If glbModuloLDO Then
            glfSufixoView = funCriaViewsLDO(glbDadosLDO.DtAnoReferencia, 0, enuPosicaoDados.enumPosicaoDados_DataDados, DateSerial(glbDadosLDO.DtAnoReferencia, 12, 31), enuBancoFinanceira.PPA, False)
        Else
            glfSufixoView = funCriaViewsPPA(glbDadosPPA.cdPPA, 0, enuPosicaoDados.enumPosicaoDados_DataDados, DateSerial(glbDadosPPA.DataFinal, 12, 31), enuBancoFinanceira.PPA, False)
        End If

        locPrimeiraVez = True

        ' The version is read only under the same pre-2010 PPA rule that selects the key. An empty
        ' PPAVersao result leaves locVersao at its prior value.
        If glbModuloPPA And glbDadosPPA.DataInicial < 2010 Then
            glbSQL = "SELECT max(nrVersao)nrVersao FROM PPAVersao WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
            ' If the query cannot be opened, the pointer is restored and the rest of Form_Load is
            ' skipped, so the tab enabling and column settings below do not run.
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma) Then VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub

            If Not glbSnapShot.EOF Then
                locVersao = glbSnapShot("nrVersao").Value
            End If

            glbSnapShot.Close()
        Else
            locVersao = 0
        End If

        ' Column 5 is editable only when departments are in use, matching the visibility rule in
        ' Form_Activate.
        TabGerentes.Enabled = True
        sbbButtonBar.ButtonEnabled("Gerentes") = True
        If glbUsaDepartamento Then
            trgGerente(0).ColumnEditable(5) = True
            trgGerente(1).ColumnEditable(5) = True
        Else
            trgGerente(0).ColumnEditable(5) = False
            trgGerente(1).ColumnEditable(5) = False
        End If

    End Sub

    ''' <summary>
    ''' Clears the form on the first paint only; locPrimeiraVez, set in Form_Load, prevents later
    ''' repaints from wiping the user's input.
    ''' </summary>
    Private Sub Form_Paint()
        If locPrimeiraVez Then
            supLimpaForm(Me)
            locPrimeiraVez = False
        End If
    End Sub

    ''' <summary>
    ''' Drops the views created in Form_Load, choosing the LDO or PPA routine by the same module
    ''' test. A blank suffix means no views are known, so nothing is dropped.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        If Trim(glfSufixoView) <> "" Then
            If glbModuloLDO Then
                subExcluiViewsLDO(glfSufixoView)
            Else
                subExcluiViewsPPA(glfSufixoView)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Entering a destino or action field shows the action tab, and entering the program field
    ''' shows the program tab, so the visible grid matches the field in use.
    ''' </summary>
    Private Sub mskcdDestino_Enter() Handles mskcdDestino.Enter
        TabGerentes.Tab = TP_ACAO
    End Sub

    Private Sub mskCdPrograma_Enter() Handles mskcdPrograma.Enter
        TabGerentes.Tab = TP_PROGRAMA
    End Sub

    Private Sub mskcdProjAtividade_Enter() Handles mskcdProjAtividade.Enter
        TabGerentes.Tab = TP_ACAO
    End Sub

    ''' <summary>
    ''' Program lookup over the suffixed views. A pick writes the code and sends TAB so
    ''' mskcdPrograma_Leave loads the program.
    ''' </summary>
    Private Sub mskcdPrograma_ButtonClick() Handles mskcdPrograma.ButtonClick
        subConsultaCadastro("PPAPrograma", glfSufixoView, 0, False)

        If glbItemSelect <> "" Then
            mskcdPrograma.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Loads the program only when validation passes, focus did not move to the button bar or the
    ''' program grid, the field is not blank, and the code differs from locCdPrograma.
    ''' </summary>
    Private Sub mskcdPrograma_Leave() Handles mskcdPrograma.Leave
        If supValidaCampo(mskcdPrograma) Then
            If sbbButtonBar IsNot ActiveControl6 AndAlso trgGerente(0) IsNot ActiveControl6 Then
                If mskcdPrograma.Text <> "" Then
                    ' CDbl of the text is compared with the stored short, so "007" and "7" count
                    ' as the same code and do not reload.
                    If locCdPrograma <> CDbl(mskcdPrograma.Text) Then
                        locCdPrograma = mskcdPrograma.Text
                        subCarregaProgramas()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the program's description, type and objective from the versioned view, then loads its
    ''' stored managers into locGerenteProg and refreshes grid 0 with one blank row appended for new
    ''' entries.
    ''' </summary>
    Private Sub subCarregaProgramas()

        Dim rsPrograma As DAORecordset = Nothing
        Dim wcdChavePrimaria As Integer

        ' The key rule matches the one used in the lookups and in the save, so the rows loaded
        ' here are the same ones the save deletes and rewrites.
        If glbModuloPPA And glbDadosPPA.DataInicial < 2010 Then
            wcdChavePrimaria = glbDadosPPA.cdPPA
        Else
            wcdChavePrimaria = 0
        End If


        glbSQL = "Select dsPrograma, idOperacao, cdTipoPrograma, dsObjetivo from QueryPPAPrograma" & glfSufixoView
        glbSQL += " Where cdChavePrimaria = " & wcdChavePrimaria
        glbSQL += " And nrVersao = " & locVersao
        glbSQL += " And cdPrograma = " & Val(mskcdPrograma.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, rsPrograma) Then VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub

        ' cdTipoPrograma 0, 1 and 2 map to the three captions. Any other value leaves
        ' lbltpPrograma showing whatever it showed before.
        If Not rsPrograma.EOF Then
            lbldsPrograma.Caption = rsPrograma("dsPrograma").Value
            If rsPrograma("cdTipoPrograma").Value = 0 Then
                lbltpPrograma.Caption = "Apoio Administrativo"
            ElseIf rsPrograma("cdTipoPrograma").Value = 1 Then
                lbltpPrograma.Caption = "Finalístico"
            ElseIf rsPrograma("cdTipoPrograma").Value = 2 Then
                lbltpPrograma.Caption = "Operações Especiais"
            End If
            lblObjetivoPrograma.Caption = rsPrograma("dsObjetivo").Value
            ' Stored for the save, which checks it for "E".
            locOperacao = rsPrograma("idOperacao").Value
        Else
            ' An unknown program stops here, before the manager query, so the grid and
            ' locGerenteProg keep their previous contents.
            supSMsgBox("Programa não cadastrado", MsgBoxStyle.Information)
            supVoltaCampo(mskcdPrograma)
            Exit Sub
        End If

        rsPrograma.Close()

        ' The manager rows are read without ordering, so grid order follows the order the database
        ' returns them in. That order becomes nrSequencia on the next save.
        glbSQL = "Select * FROM PPAGerentePrograma "
        glbSQL += " WHERE cdChavePrimaria = " & wcdChavePrimaria
        glbSQL += " AND cdPrograma = " & Val(mskcdPrograma.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, rsPrograma) Then VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub

        ' Truncates the array to the placeholder slot, discarding any rows from a previously
        ' loaded program, before appending one slot per record.
        ReDim Preserve locGerenteProg(0)
        Do While Not rsPrograma.EOF
            ReDim Preserve locGerenteProg(UBound(locGerenteProg) + 1)
            locGerenteProg(UBound(locGerenteProg)).cdGerente = rsPrograma("cdGerente").Value
            ' The manager's name is fetched per row with the composite key
            ' "cdChavePrimaria@cdGerente". For example, key 0 and manager 15 give "0@15".
            locGerenteProg(UBound(locGerenteProg)).nmGerente = funBuscaDescricaoPadrao(glbDataBasePA, glbDataBasePAODBC, "PPAGerente",
                                                                                       "cdChavePrimaria@cdGerente", wcdChavePrimaria & "@" & rsPrograma("cdGerente").Value,
                                                                                       "nmGerente")
            ' Null codes become 0 and null dates become "". The rest of the form treats those
            ' values as "not set", for example an empty dtFinal counts as an active manager.
            locGerenteProg(UBound(locGerenteProg)).cdOrgao = If(IsNull(rsPrograma("cdOrgao").Value), 0, rsPrograma("cdOrgao").Value)
            locGerenteProg(UBound(locGerenteProg)).cdUnidade = If(IsNull(rsPrograma("cdUnidade").Value), 0, rsPrograma("cdUnidade").Value)
            locGerenteProg(UBound(locGerenteProg)).cdDepartamento = If(IsNull(rsPrograma("cdDepartamento").Value), 0, rsPrograma("cdDepartamento").Value)
            locGerenteProg(UBound(locGerenteProg)).dtInicial = If(IsNull(rsPrograma("dtInicial").Value), "", rsPrograma("dtInicial").Value)
            locGerenteProg(UBound(locGerenteProg)).dtFinal = If(IsNull(rsPrograma("dtFinal").Value), "", rsPrograma("dtFinal").Value)
            rsPrograma.MoveNext()
        Loop

        rsPrograma.Close()

        sbbButtonBar.ButtonEnabled("Grava") = True

        ' Appends the blank entry row and sets the grid's row count to UBound, then puts focus in
        ' grid 0.
        trgGerente_RowInsert(0, 1)
        supVoltaCampo(trgGerente(0))

    End Sub

    ''' <summary>
    ''' Leaving the destino field only refreshes its description; it does not reload the action.
    ''' </summary>
    Private Sub mskcdDestino_Leave() Handles mskcdDestino.Leave
        If supValidaCampo(mskcdDestino) Then
            If sbbButtonBar IsNot ActiveControl6 Then Leave_mskCdDestino()
        End If
    End Sub

    ''' <summary>
    ''' Single entry point shared by the leave handler and cmdAcoes_Click.
    ''' </summary>
    Private Sub Leave_mskCdDestino()
        SubPreencherDescricaoDestino()
    End Sub

    ''' <summary>
    ''' Opens the action lookup only when a destino is typed. The destino is placed in glbItemSelect
    ''' before the call as input to the lookup, and a pick sends TAB so mskcdProjAtividade_Leave
    ''' loads the action.
    ''' </summary>
    Private Sub mskcdProjAtividade_ButtonClick() Handles mskcdProjAtividade.ButtonClick

        If mskcdDestino.Text <> "" Then
            glbTituloConsulta = "Ações de Governo"
            glbItemSelect = mskcdDestino.Text
            subConsultaCadastro("PPAProjetoAtividade", glfSufixoView, 0, False)
            If glbItemSelect <> "" Then
                mskcdProjAtividade.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Skipped when focus went to cmdAcoes, since that search sets the codes and loads the action
    ''' itself.
    ''' </summary>
    Private Sub mskcdProjAtividade_Leave() Handles mskcdProjAtividade.Leave
        If supValidaCampo(mskcdProjAtividade) Then
            If ActiveControl6 IsNot cmdAcoes Then
                If supCampoPreenchido(mskcdProjAtividade) Then
                    Leave_mskcdProjAtividade()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the action's description and objective for the typed destino and action code, then
    ''' fills locGerenteAcao from PPAGerenteProjetoAtividade and moves focus to grid 1.
    ''' </summary>
    Private Sub subCarregaAcoes()
        Dim rsAcao As DAORecordset = Nothing

        Dim wcdChavePrimaria As Integer

        If glbModuloPPA And glbDadosPPA.DataInicial < 2010 Then
            wcdChavePrimaria = glbDadosPPA.cdPPA
        Else
            wcdChavePrimaria = 0
        End If

        glbSQL = " SELECT * FROM PPAProjetoAtividade "
        glbSQL += "WHERE cdChavePrimaria = " & wcdChavePrimaria
        glbSQL += " and cdDestino = " & Val(mskcdDestino.Text)
        glbSQL += " And cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
        ' Only the action's own record is read, the one with subproject/subactivity 0.
        glbSQL += " And cdSubprojetoSubatividade = 0"

        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, rsAcao) Then Exit Sub

        ' An unknown action stops here with the previous grid rows kept, and focus returns to the
        ' action code.
        If rsAcao.EOF Then
            supSMsgBox("Projeto/Atividade não cadastrado", MsgBoxStyle.Information)
            supVoltaCampo(mskcdProjAtividade)
            Exit Sub
        End If

        lbldsAcao.Caption = rsAcao("dsProjetoAtividade").Value
        lblObjetivoAcao.Caption = rsAcao("dsObjetivo").Value

        glbSQL = "Select * FROM PPAGerenteProjetoAtividade "
        glbSQL += " WHERE cdChavePrimaria = " & wcdChavePrimaria
        glbSQL += " AND cdDestino = " & Val(mskcdDestino.Text)
        glbSQL += " AND cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, rsAcao) Then VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub

        ' Same reset-and-append pattern as subCarregaProgramas, keeping slot 0 as the placeholder.
        ReDim Preserve locGerenteAcao(0)
        Do While Not rsAcao.EOF
            ReDim Preserve locGerenteAcao(UBound(locGerenteAcao) + 1)
            locGerenteAcao(UBound(locGerenteAcao)).cdGerente = rsAcao("cdGerente").Value
            locGerenteAcao(UBound(locGerenteAcao)).nmGerente = funBuscaDescricaoPadrao(glbDataBasePA, glbDataBasePAODBC, "PPAGerente",
                                                                                       "cdChavePrimaria@cdGerente", wcdChavePrimaria & "@" & rsAcao("cdGerente").Value,
                                                                                       "nmGerente")
            locGerenteAcao(UBound(locGerenteAcao)).cdOrgao = If(IsNull(rsAcao("cdOrgao").Value), 0, rsAcao("cdOrgao").Value)
            locGerenteAcao(UBound(locGerenteAcao)).cdUnidade = If(IsNull(rsAcao("cdUnidade").Value), 0, rsAcao("cdUnidade").Value)
            locGerenteAcao(UBound(locGerenteAcao)).cdDepartamento = If(IsNull(rsAcao("cdDepartamento").Value), 0, rsAcao("cdDepartamento").Value)
            ' Action dates are formatted as dd/mm/yyyy text on load; the save parses them back and
            ' writes them as mm/dd/yyyy.
            locGerenteAcao(UBound(locGerenteAcao)).dtInicial = If(IsNull(rsAcao("dtInicial").Value), "", VB6Methods.Format6(rsAcao("dtInicial").Value, "dd/mm/yyyy", 0, 0))
            locGerenteAcao(UBound(locGerenteAcao)).dtFinal = If(IsNull(rsAcao("dtFinal").Value), "", VB6Methods.Format6(rsAcao("dtFinal").Value, "dd/mm/yyyy", 0, 0))
            rsAcao.MoveNext()
        Loop

        rsAcao.Close()

        ' Appends the blank entry row to grid 1 and sets its row count before focus moves there.
        trgGerente_RowInsert(1, 1)

        trgGerente(1).SetFocus()

        sbbButtonBar.ButtonEnabled("Grava") = True

    End Sub

    ''' <summary>
    ''' Maps an operation code to its caption: A, I, O and E each have one. Any other code leaves
    ''' the result unassigned, so the function returns Nothing.
    ''' </summary>
    Function funBuscaOperacao(ByVal parOperacao As String) As String

        Select Case parOperacao
            Case "A"
                funBuscaOperacao = "Registro Alterado"
            Case "I"
                funBuscaOperacao = "Registro Incluído"
            Case "O"
                funBuscaOperacao = "Registro Inicial"
            Case "E"
                funBuscaOperacao = "Registro Extinto"
        End Select

    End Function

    ''' <summary>
    ''' Saves both grids. The order is: write permission, consistency of the program grid and then
    ''' the action grid, button authorization, begin transaction, multi-user lock, and finally a
    ''' delete-and-reinsert for the program and for the action.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        On Error GoTo TrataErro

        ' No transaction is open yet, so the early exits before sugBeginTrans need no rollback.
        If (Not supPermiteGravacao(Me, False, True)) Then Exit Sub

        ' The program grid is checked first; if it fails, its errors are shown and focus returns
        ' to grid 0 before the action grid is looked at.
        If Not funConsisteDados(0) Then
            supVoltaCampo(trgGerente(0))
            Exit Sub
        End If

        If Not funConsisteDados(1) Then
            supVoltaCampo(trgGerente(1))
            Exit Sub
        End If

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Exit Sub
        End If

        ' Everything from here to sugCommitTrans runs in one transaction, and any failed statement
        ' jumps to TrataErro, which rolls it back.
        sugBeginTrans()

        Call SugBloqueiaAcessoMultiUsuario()

        Dim wcdChavePrimaria As Integer

        ' Same key rule as the loads, so the delete removes exactly the rows the form loaded.
        If glbModuloPPA And glbDadosPPA.DataInicial < 2010 Then
            wcdChavePrimaria = glbDadosPPA.cdPPA
        Else
            wcdChavePrimaria = 0
        End If


        ' With a program code present, its stored managers are all deleted and then rewritten from
        ' locGerenteProg. Grid rows that were removed therefore disappear from the database too.
        If mskcdPrograma.Text <> "" Then

            glbSQL = "DELETE * FROM PPAGerentePrograma "
            glbSQL += " WHERE cdChavePrimaria = " & wcdChavePrimaria
            glbSQL += " AND cdPrograma = " & Val(mskcdPrograma.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 4, glbPlataforma) Then GoTo TrataErro

            ' Slots whose cdGerente is 0, such as the blank entry row, are skipped, so only filled
            ' rows are inserted.
            For locContador = 1 To UBound(locGerenteProg)

                If locGerenteProg(locContador).cdGerente <> 0 Then

                    ' For a program whose operation is "E", any manager left without a final date
                    ' stops the save with a warning. The transaction is ended through
                    ' sugCommitTrans before returning.
                    If locOperacao = "E" Then
                        If locGerenteProg(locContador).dtFinal = "" Then
                            supSMsgBox("Atenção, informe uma data final para o(s) Gerente(s)!", MsgBoxStyle.Exclamation)
                            sugCommitTrans()
                            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        End If
                    End If

                    glbSQL = "INSERT INTO PPAGerentePrograma (cdChavePrimaria, cdPrograma, nrSequencia, "
                    glbSQL += "cdGerente, dtInicial, dtFinal, cdOrgao, cdUnidade, cdDepartamento) "
                    glbSQL += "values ("
                    glbSQL += wcdChavePrimaria & ", "
                    glbSQL += Val(mskcdPrograma.Text) & ","
                    ' nrSequencia is the array slot, so gaps can appear. For example, slots 1
                    ' (manager 5), 2 (blank) and 3 (manager 7) are stored with sequences 1 and 3.
                    glbSQL += locContador & ","
                    glbSQL += locGerenteProg(locContador).cdGerente & ","
                    ' Dates are written as #mm/dd/yyyy# literals and "" becomes Null. For example,
                    ' "05/03/2023" in day-first text is written as #03/05/2023#.
                    If locGerenteProg(locContador).dtInicial <> "" Then
                        glbSQL += "#" & VB6Methods.Format6(locGerenteProg(locContador).dtInicial, "mm/dd/yyyy", 0, 0) & "#,"
                    Else
                        glbSQL += "Null, "
                    End If
                    If locGerenteProg(locContador).dtFinal <> "" Then
                        glbSQL += "#" & VB6Methods.Format6(locGerenteProg(locContador).dtFinal, "mm/dd/yyyy", 0, 0) & "#,"
                    Else
                        glbSQL += "Null,"
                    End If
                    glbSQL += locGerenteProg(locContador).cdOrgao & ","
                    glbSQL += locGerenteProg(locContador).cdUnidade & ","
                    glbSQL += locGerenteProg(locContador).cdDepartamento
                    glbSQL += ")"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 4, glbPlataforma) Then GoTo TrataErro

                End If

            Next locContador

        End If

        ' Val of the action code is used as the condition, so a blank or 0 code skips the action
        ' write; otherwise it follows the same delete-and-reinsert as the program.
        If Val(mskcdProjAtividade.Text) Then

            glbSQL = "DELETE * FROM PPAGerenteProjetoAtividade "
            glbSQL += " WHERE cdChavePrimaria = " & wcdChavePrimaria
            glbSQL += " AND cdDestino = " & Val(mskcdDestino.Text)
            glbSQL += " AND cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 4, glbPlataforma) Then GoTo TrataErro

            For locContador = 1 To UBound(locGerenteAcao)

                If locGerenteAcao(locContador).cdGerente <> 0 Then

                    glbSQL = "INSERT INTO PPAGerenteProjetoAtividade (cdChavePrimaria, cdDestino, "
                    glbSQL += "cdProjetoAtividade, nrSequencia, "
                    glbSQL += "cdGerente, dtInicial, dtFinal, cdOrgao, cdUnidade, cdDepartamento) "
                    glbSQL += "VALUES("
                    glbSQL += wcdChavePrimaria & ", "
                    glbSQL += Val(mskcdDestino.Text) & ","
                    glbSQL += Val(mskcdProjAtividade.Text) & ","
                    glbSQL += locContador & ","
                    glbSQL += locGerenteAcao(locContador).cdGerente & ","
                    If locGerenteAcao(locContador).dtInicial <> "" Then
                        glbSQL += "#" & VB6Methods.Format6(locGerenteAcao(locContador).dtInicial, "mm/dd/yyyy", 0, 0) & "#,"
                    Else
                        glbSQL += "Null, "
                    End If
                    If locGerenteAcao(locContador).dtFinal <> "" Then
                        glbSQL += "#" & VB6Methods.Format6(locGerenteAcao(locContador).dtFinal, "mm/dd/yyyy", 0, 0) & "#,"
                    Else
                        glbSQL += "Null,"
                    End If
                    glbSQL += locGerenteAcao(locContador).cdOrgao & ","
                    glbSQL += locGerenteAcao(locContador).cdUnidade & ","
                    glbSQL += locGerenteAcao(locContador).cdDepartamento
                    glbSQL += ")"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 4, glbPlataforma) Then GoTo TrataErro

                End If

            Next locContador

        End If

        sugCommitTrans()

        supLimpaForm(Me)

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

' Rolls back, shows the system's error message, and clears the form, so any unsaved grid edits are
' lost.
TrataErro:

        sugRollback()

        sugTrataMensagensSistema()

        supLimpaForm(Me)

    End Sub

    ''' <summary>
    ''' Opens the manager report with the same view suffix.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        PLGeral.frmPPARelGerentesProgEAcoes.subSufixoView(glfSufixoView)
        PLGeral.frmPPARelGerentesProgEAcoes.Show(0, Nothing)

    End Sub

    ''' <summary>
    ''' Resets both tabs: fields are cleared and re-enabled, labels are blanked, and both arrays
    ''' return to the placeholder slot only.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        mskcdPrograma.Clear()
        mskcdPrograma.Enabled = True
        lbldsPrograma.Caption = ""
        lbltpPrograma.Caption = ""
        lblObjetivoPrograma.Caption = ""

        mskcdDestino.Clear()
        mskcdDestino.Enabled = True
        mskcdProjAtividade.Clear()
        mskcdProjAtividade.Enabled = True
        lbldsAcao.Caption = ""
        lblObjetivoAcao.Caption = ""

        ' -1 makes the next typed code differ from the stored one, so the Leave handlers reload.
        locCdPrograma = -1
        locCdProjAtividade = -1

        ReDim locGerenteProg(0)
        ReDim locGerenteAcao(0)

        ' Column 5 is titled with the configured department label each time the form is cleared.
        trgGerente(0).ColumnName(5) = glbDeptoReduzido
        trgGerente(1).ColumnName(5) = glbDeptoReduzido

        ' Both grids are set to zero rows, so nothing is fetched until a program or action loads
        ' and appends rows.
        trgGerente(0).Rows = 0
        trgGerente(0).Refresh(0)
        trgGerente(1).Rows = 0
        trgGerente(1).Refresh(0)

        TabGerentes.Tab = TP_PROGRAMA

        supVoltaCampo(mskcdPrograma)

    End Sub
    ''' <summary>
    ''' The "Gerentes" button opens the manager registry form with this form's view suffix. Any
    ''' exception is shown as a translated error message instead of propagating.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try

            If parEvento = "Gerentes" Then
                frmPPAGerente.subSufixoView(glfSufixoView)
                frmPPAGerente.Show(0, Nothing)
            End If

        Catch excErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Spin-down on the destino. From 9 it always steps to 8. Otherwise, in glbPortaria42 mode 2 it
    ''' stops at 0, and in other modes it stops at 1. For example, in mode 2 a value of 0 stays 0,
    ''' while in other modes 1 stays 1.
    ''' </summary>
    Private Sub SpncdDestino_DownClick() Handles SpncdDestino.DownClick
        If mskcdDestino.Enabled = True Then
            If Val(mskcdDestino.Text) = 9 Then
                mskcdDestino.Text = Val(mskcdDestino.Text) - 1
                supVoltaCampo(mskcdDestino)
            ElseIf glbPortaria42 = 2 Then
                If Val(mskcdDestino.Text) > 0 Then
                    mskcdDestino.Text = Val(mskcdDestino.Text) - 1
                    supVoltaCampo(mskcdDestino)
                End If
            Else
                If Val(mskcdDestino.Text) > 1 Then
                    mskcdDestino.Text = Val(mskcdDestino.Text) - 1
                    supVoltaCampo(mskcdDestino)
                End If
            End If

            ' The description is refreshed even when the value did not change.
            SubPreencherDescricaoDestino()
        End If
    End Sub

    ''' <summary>
    ''' Spin-up on the destino, capped at 9; a value of 9 is rewritten as 9 and stays there.
    ''' </summary>
    Private Sub SpncdDestino_UpClick() Handles SpncdDestino.UpClick
        If mskcdDestino.Enabled = True Then
            If Val(mskcdDestino.Text) = 9 Then
                mskcdDestino.Text = 9
                supVoltaCampo(mskcdDestino)
            ElseIf Val(mskcdDestino.Text) < 9 Then
                mskcdDestino.Text = Val(mskcdDestino.Text) + 1
                supVoltaCampo(mskcdDestino)
            End If
            SubPreencherDescricaoDestino()
        End If

    End Sub

    ''' <summary>
    ''' Describes the destino digit. 1, 3, 5, 7 and 9 are "Projeto"; in glbPortaria42 mode 2, 0 (or
    ''' any text Val reads as 0) is "Operações Especiais"; everything else is "Atividade". For
    ''' example, "4" becomes Atividade in either mode, and "0" becomes Atividade outside mode 2.
    ''' </summary>
    Private Sub SubPreencherDescricaoDestino()
        If glbPortaria42 = 2 Then
            If Val(mskcdDestino.Text) = 0 Then
                mskcdDestino.Description = "Operações Especiais"
            ElseIf mskcdDestino.Text = "1" OrElse mskcdDestino.Text = "3" OrElse
                    mskcdDestino.Text = "5" OrElse mskcdDestino.Text = "7" OrElse
                    mskcdDestino.Text = "9" Then
                mskcdDestino.Description = "Projeto"
            Else
                mskcdDestino.Description = "Atividade"
            End If
        Else
            If mskcdDestino.Text = "1" OrElse mskcdDestino.Text = "3" OrElse
                        mskcdDestino.Text = "5" OrElse mskcdDestino.Text = "7" OrElse
                        mskcdDestino.Text = "9" Then
                mskcdDestino.Description = "Projeto"
            Else
                mskcdDestino.Description = "Atividade"
            End If
        End If
    End Sub

    ''' <summary>
    ''' A click on the grid moves to its last row.
    ''' </summary>
    Private Sub trgGerente_Click(ByRef Index As Short)
        supTGPosicionaUltimaLinha(trgGerente(Index))
    End Sub

    ''' <summary>
    ''' Lookup buttons in the grid cells. Column 1 picks a manager, 3 an órgão, 4 a unidade and 5 a
    ''' department; column 2 (the name) has no lookup. Each pick is written into the cell and TAB is
    ''' sent so the cell goes through validation.
    ''' </summary>
    Private Sub trgGerente_ButtonClick(ByRef Index As Short)

        Select Case trgGerente(Index).ColumnIndex

            Case 1

                funConsultaTabela("PPAGerente", True)

                If glbItemSelect <> "" Then
                    trgGerente(Index).ColumnText(1) = glbItemSelect
                    modRotinas.SendKeys("{TAB}", False)
                End If

            Case 3

                subConsultaCadastro("PPAOrgao", glfSufixoView, 0, False)

                If glbItemSelect <> "" Then
                    trgGerente(Index).ColumnText(3) = glbItemSelect
                    modRotinas.SendKeys("{TAB}", False)
                End If

            Case 4

                ' The unidade lookup is seeded with the órgão of the array's last slot, not of the
                ' current row.
                If Index = TP_PROGRAMA Then
                    glbItemSelect = locGerenteProg(UBound(locGerenteProg)).cdOrgao
                Else
                    glbItemSelect = locGerenteAcao(UBound(locGerenteAcao)).cdOrgao
                End If
                subConsultaCadastro("PPAUnidade", glfSufixoView, 0, False)

                If glbItemSelect <> "" Then
                    trgGerente(Index).ColumnText(4) = glbItemSelect
                    modRotinas.SendKeys("{TAB}", False)
                End If

            Case 2

            Case 5

                ' The department lookup is seeded with "label@órgão@unidade" taken from the
                ' array's last slot. For example, label Depto, órgão 2 and unidade 1 give
                ' "Depto@2@1".
                If Index = TP_PROGRAMA Then
                    glbItemSelect = glbDeptoReduzido & "@" & locGerenteProg(UBound(locGerenteProg)).cdOrgao & "@" & locGerenteProg(UBound(locGerenteProg)).cdUnidade
                Else
                    glbItemSelect = glbDeptoReduzido & "@" & locGerenteAcao(UBound(locGerenteAcao)).cdOrgao & "@" & locGerenteAcao(UBound(locGerenteAcao)).cdUnidade
                End If
                subConsultaCadastro("PPADepartamento", glfSufixoView, 0, False)

                If glbItemSelect <> "" Then
                    trgGerente(Index).ColumnText(5) = glbItemSelect
                    modRotinas.SendKeys("{TAB}", False)
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Removes the selected row by copying each later slot down one place and shrinking the array.
    ''' For example, with UBound 4 and RowIndex 2, slot 3 is copied to 2 and slot 4 to 3, and the
    ''' array shrinks to 3.
    ''' </summary>
    Private Sub trgGerente_RowDelete(ByRef Index As Short, ByVal Row As Integer)

        Dim locIni As Short
        Dim locFin As Short

        ' Program grid rows above 0 take this branch; every other case, including row 0 of the
        ' program grid, runs the identical shift on locGerenteAcao.
        If (trgGerente(Index).RowIndex > 0) And (Index = TP_PROGRAMA) Then
            locIni = trgGerente(Index).RowIndex + 1
            locFin = trgGerente(Index).Rows
            For locContador = locIni To locFin
                locGerenteProg(locContador - 1).cdGerente = locGerenteProg(locContador).cdGerente
                locGerenteProg(locContador - 1).nmGerente = locGerenteProg(locContador).nmGerente
                locGerenteProg(locContador - 1).cdOrgao = locGerenteProg(locContador).cdOrgao
                locGerenteProg(locContador - 1).cdUnidade = locGerenteProg(locContador).cdUnidade
                locGerenteProg(locContador - 1).cdDepartamento = locGerenteProg(locContador).cdDepartamento
                locGerenteProg(locContador - 1).dtInicial = locGerenteProg(locContador).dtInicial
                locGerenteProg(locContador - 1).dtFinal = locGerenteProg(locContador).dtFinal
            Next

            ' If the last row was removed, a blank row is appended at once so the grid never sits
            ' at zero rows after a delete.
            ReDim Preserve locGerenteProg(UBound(locGerenteProg) - 1)
            If UBound(locGerenteProg) = 0 Then
                trgGerente_RowInsert(Index, 1)
                Exit Sub
            End If

            ' Rows follows UBound so the grid stops fetching the removed slot.
            trgGerente(Index).Rows = UBound(locGerenteProg)
            trgGerente(Index).Refresh(0)

        Else

            locIni = trgGerente(Index).RowIndex + 1
            locFin = trgGerente(Index).Rows
            For locContador = locIni To locFin
                locGerenteAcao(locContador - 1).cdGerente = locGerenteAcao(locContador).cdGerente
                locGerenteAcao(locContador - 1).nmGerente = locGerenteAcao(locContador).nmGerente
                locGerenteAcao(locContador - 1).cdOrgao = locGerenteAcao(locContador).cdOrgao
                locGerenteAcao(locContador - 1).cdUnidade = locGerenteAcao(locContador).cdUnidade
                locGerenteAcao(locContador - 1).cdDepartamento = locGerenteAcao(locContador).cdDepartamento
                locGerenteAcao(locContador - 1).dtInicial = locGerenteAcao(locContador).dtInicial
                locGerenteAcao(locContador - 1).dtFinal = locGerenteAcao(locContador).dtFinal
            Next

            ReDim Preserve locGerenteAcao(UBound(locGerenteAcao) - 1)
            If UBound(locGerenteAcao) = 0 Then
                trgGerente_RowInsert(Index, 1)
                Exit Sub
            End If

            trgGerente(Index).Rows = UBound(locGerenteAcao)
            trgGerente(Index).Refresh(0)
        End If


    End Sub

    ''' <summary>
    ''' Supplies each cell's text from the matching array. Row is used directly as the array index,
    ''' and column 1 is the manager code, 2 the name, 3 the órgão, 4 the unidade, 5 the department,
    ''' 6 the start date and 7 the end date.
    ''' </summary>
    Private Sub trgGerente_Fetch(ByRef Index As Short, ByRef Row As Integer,
                                 ByRef Col As Short, ByRef Value As String)

        If Index = TP_PROGRAMA Then

            Select Case Col
                Case 1
                    Value = locGerenteProg(Row).cdGerente
                Case 2
                    Value = locGerenteProg(Row).nmGerente
                Case 3
                    Value = locGerenteProg(Row).cdOrgao
                Case 4
                    Value = locGerenteProg(Row).cdUnidade
                Case 5
                    Value = locGerenteProg(Row).cdDepartamento
                Case 6
                    Value = locGerenteProg(Row).dtInicial
                Case 7
                    Value = locGerenteProg(Row).dtFinal
            End Select

        Else

            Select Case Col
                Case 1
                    Value = locGerenteAcao(Row).cdGerente
                Case 2
                    Value = locGerenteAcao(Row).nmGerente
                Case 3
                    Value = locGerenteAcao(Row).cdOrgao
                Case 4
                    Value = locGerenteAcao(Row).cdUnidade
                Case 5
                    Value = locGerenteAcao(Row).cdDepartamento
                Case 6
                    Value = locGerenteAcao(Row).dtInicial
                Case 7
                    Value = locGerenteAcao(Row).dtFinal
            End Select

        End If

    End Sub

    ''' <summary>
    ''' Appends one empty slot to the chosen array and sets the grid's Rows to the new UBound; the
    ''' Row argument is not used.
    ''' </summary>
    Private Sub trgGerente_RowInsert(ByRef Index As Short, ByVal Row As Integer)

        If Index = TP_PROGRAMA Then
            ReDim Preserve locGerenteProg(UBound(locGerenteProg) + 1)
            trgGerente(0).Rows = UBound(locGerenteProg)
        Else
            ReDim Preserve locGerenteAcao(UBound(locGerenteAcao) + 1)
            trgGerente(1).Rows = UBound(locGerenteAcao)
        End If
        trgGerente(Index).Refresh(0)

    End Sub

    ''' <summary>
    ''' Reads the manager's registry record and returns False when nmGerente contains "@". The field
    ''' lookups on this form join values with "@". A missing manager returns True, so it is caught
    ''' later by the empty-name check in trgGerente_CellValidate.
    ''' </summary>
    Private Function funCarregaGerente(ByVal parcdChavePrimaria As Integer, parCdGerente As Object) As Boolean
        glbSQL = "SELECT nmGerente, nrPortaria FROM PPAGERENTE WHERE cdChavePrimaria = " & parcdChavePrimaria & " AND cdGerente = " & Val(parCdGerente)

        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma) Then Exit Function
        If Not glbSnapShot.EOF Then
            If InStr(1, glbSnapShot("nmGerente").Value, "@") > 0 Then
                funCarregaGerente = False
            ElseIf InStr(1, glbSnapShot("nmGerente").Value, "@") > 0 Then
                funCarregaGerente = False
            Else
                funCarregaGerente = True
            End If
        Else
            funCarregaGerente = True
        End If

        glbSnapShot.Close()

    End Function

    ''' <summary>
    ''' Returns whether QueryPPAOrgaoUnidade (through the suffixed view) has at least one row for
    ''' the given órgão and unidade and department.
    ''' </summary>
    Private Function FunExisteOrgaoUnidadeDepartamento(ByVal parcdOrgao As Short, ByVal parcdUnidade As Short, ByVal parcdDepartamento As Short) As Boolean

        Dim locSQL As String

        locSQL =
             "SELECT TOP 1 1 "
        locSQL &= " FROM QueryPPAOrgaoUnidade" & glfSufixoView
        locSQL &= String.Format(" WHERE cdOrgao = {0}", parcdOrgao)
        locSQL &= String.Format("   AND cdUnidade = {0}", parcdUnidade)

        ' A department of 0 or more must match exactly, so (5, 0, 0) asks for a row with unidade 0
        ' and department 0. A negative value asks instead whether any department above 0 exists
        ' for that órgão and unidade.
        If parcdDepartamento >= 0 Then
            locSQL &= String.Format("   AND cdDepartamento = {0}", parcdDepartamento)
        Else
            locSQL &= "    AND cdDepartamento > 0"
        End If

        ' Under the pre-2010 PPA rule, the check is also limited to rows whose dtExercicio equals
        ' the PPA's start year.
        If glbModuloPPA AndAlso glbDadosPPA.DataInicial < 2010 Then
            locSQL &= String.Format(" AND dtExercicio = {0}", glbDadosPPA.DataInicial)
        End If

        FunExisteOrgaoUnidadeDepartamento =
                supExisteSQL(locSQL, 512, glbDataBasePAODBC)

    End Function

    ''' <summary>
    ''' Validates one grid cell and copies the accepted value into the array slot for that row. A
    ''' rejection shows a message, sends HOME, flags glbErroValidate, and in most branches sets
    ''' Cancel so the edit is refused.
    ''' </summary>
    Private Sub trgGerente_CellValidate(ByRef Index As Short, ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        Dim wdtInicio As Integer
        Dim wdtTermino As Integer

        ' glbErroValidate is cleared for each cell, so it reflects only the last validation.
        glbErroValidate = 0

        Dim wChavePrimaria As Integer

        If glbModuloPPA And glbDadosPPA.DataInicial < 2010 Then
            wChavePrimaria = glbDadosPPA.cdPPA
        Else
            wChavePrimaria = 0
        End If

        Select Case Col
            ' Manager code. A name containing "@" blocks the entry, and the user may open the
            ' manager registry with this code prefilled. Shift+TAB moves focus back, and the
            ' routine exits without setting Cancel or storing anything.
            Case 1
                If (funCarregaGerente(wChavePrimaria, Value)) Then
                    ' Requests both the name and the portaria date in one lookup. The two
                    ' supRetiraRetorno calls below take them in that order.
                    glbItemSelect = funBuscaDescricaoPadrao(glbDataBasePA, glbDataBasePAODBC, "PPAGerente",
                                                "cdChavePrimaria@cdGerente", wChavePrimaria & "@" & Value, "nmGerente@dtPortaria")
                Else
                    If (supFMsgBox("O gerente informado possui o carácter (@) inválido em seu cadastro. Para prosseguir é necessário realizar alteração!" & vbCrLf &
                               "Deseja alterar o cadastro agora?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, 0) = vbYes) Then
                        Torravo.CP.frmPPAGerente.mskcdGerente.Text = Value
                        Torravo.CP.frmPPAGerente.subSufixoView(glfSufixoView)
                        Torravo.CP.frmPPAGerente.Show(0, Nothing)
                    End If
                    modRotinas.SendKeys("+{TAB}", False)
                    Exit Sub
                End If

                If Index = TP_PROGRAMA Then
                    locGerenteProg(Row).cdGerente = Val(Value)
                    ' The code is stored before the name check, so a rejected unknown code stays
                    ' in the slot while the grid shows the cell again.
                    locGerenteProg(Row).nmGerente = supRetiraRetorno()

                    If glbItemSelect <> "" Then
                        locGerenteProg(Row).dtPortaria = ((supRetiraRetorno()))
                    End If

                    If locGerenteProg(Row).nmGerente = "" Then
                        supSMsgBox("Gerente não cadastrado!", MsgBoxStyle.Exclamation)
                        modRotinas.SendKeys("{HOME}", False)
                        glbErroValidate = True
                        Cancel = True
                        Exit Sub
                    End If
                Else
                    locGerenteAcao(Row).cdGerente = Val(Value)
                    locGerenteAcao(Row).nmGerente = supRetiraRetorno()

                    If glbItemSelect <> "" Then
                        locGerenteAcao(Row).dtPortaria = (supRetiraRetorno())
                    End If

                    If locGerenteAcao(Row).nmGerente = "" Then
                        supSMsgBox("Gerente não cadastrado!", MsgBoxStyle.Exclamation)
                        modRotinas.SendKeys("{HOME}", False)
                        glbErroValidate = True
                        Cancel = True
                        Exit Sub
                    End If
                End If

                ' With parCompleta False, any other row with an active manager and no órgão
                ' counts. An active manager here means one with an empty dtFinal. For example, row
                ' 1 with manager 3, órgão 0 and no end date makes a second row's manager entry
                ' fail.
                If funTemGerenteUnico(Index, Row, False) Then
                    supSMsgBox("O programa não pode ter mais de um Gerente ativo cadastrado!", MsgBoxStyle.Exclamation)
                    modRotinas.SendKeys("{HOME}", False)
                    glbErroValidate = True
                    Cancel = True
                    Exit Sub
                End If

            ' Órgão. A value above 0 must exist with unidade 0 and department 0. A value of 0 is
            ' refused only when another row already holds an active manager with an órgão, so
            ' órgão-scoped and general managers are not mixed while active.
            Case 3
                If (Val(Value) > 0) Then
                    If Not (FunExisteOrgaoUnidadeDepartamento(Value, 0, 0)) Then
                        supSMsgBox("Órgão não cadastrado!", MsgBoxStyle.Exclamation)
                        modRotinas.SendKeys("{HOME}", False)
                        glbErroValidate = True
                        Cancel = True
                        Exit Sub
                    End If
                Else
                    If funTemGerenteMultiplo(Index, Row, False) Then
                        Cancel = True
                    End If

                    If Cancel Then
                        supSMsgBox("Ao cadastrar mais de um Gerente os campos Órgão/Unidade são obrigatórios!", MsgBoxStyle.Exclamation)
                        modRotinas.SendKeys("{HOME}", False)
                        glbErroValidate = True
                        Exit Sub
                    End If
                End If

                If Index = TP_PROGRAMA Then
                    locGerenteProg(Row).cdOrgao = Value
                Else
                    locGerenteAcao(Row).cdOrgao = Value
                End If

            ' Unidade. A value above 0 must exist under the órgão currently shown in column 3. A
            ' value of 0 is refused when the row already has an órgão.
            Case 4

                If (Val(Value) > 0) Then
                    If Not (FunExisteOrgaoUnidadeDepartamento(CShort(trgGerente(Index).ColumnText(3)), Value, 0)) Then
                        supSMsgBox("Unidade não cadastrada!", MsgBoxStyle.Exclamation)
                        modRotinas.SendKeys("{HOME}", False)
                        glbErroValidate = True
                        Cancel = True
                        Exit Sub
                    End If
                Else
                    ' The row's stored órgão is checked here, not the text in column 3, so a
                    ' rejected órgão edit does not count.
                    If Index = TP_PROGRAMA Then
                        If locGerenteProg(Row).cdOrgao <> 0 Then
                            Cancel = True
                        End If
                    Else
                        If locGerenteAcao(Row).cdOrgao <> 0 Then
                            Cancel = True
                        End If
                    End If

                    If Cancel Then
                        supSMsgBox("Ao cadastrar Gerentes por Órgão/Unidade este campo é obrigatório!", MsgBoxStyle.Exclamation)
                        modRotinas.SendKeys("{HOME}", False)
                        glbErroValidate = True
                        Exit Sub
                    End If
                End If

                If Index = TP_PROGRAMA Then
                    locGerenteProg(Row).cdUnidade = Value
                Else
                    locGerenteAcao(Row).cdUnidade = Value
                End If

            ' Department. A value above 0 must exist for the órgão and unidade in columns 3 and 4.
            Case 5

                If (Val(Value) > 0) Then
                    If Not (FunExisteOrgaoUnidadeDepartamento(CShort(trgGerente(Index).ColumnText(3)), CShort(trgGerente(Index).ColumnText(4)), Value)) Then
                        supSMsgBox(glbDeptoReduzido & " não cadastrado(a)!", MsgBoxStyle.Exclamation)
                        modRotinas.SendKeys("{HOME}", False)
                        glbErroValidate = True
                        Cancel = True
                        Exit Sub
                    End If
                Else
                    ' A 0 department is refused when the unidade is set and the view lists any
                    ' department above 0 for that órgão and unidade. For example, órgão 2 and
                    ' unidade 1 with a department 3 on file forces a department to be chosen.
                    If Val(trgGerente(Index).ColumnText(4)) <> 0 Then
                        If FunExisteOrgaoUnidadeDepartamento(CShort(trgGerente(Index).ColumnText(3)), CShort(trgGerente(Index).ColumnText(4)), -1) Then
                            Cancel = True
                        End If
                    End If

                    If Cancel Then
                        supSMsgBox("Ao cadastrar Gerentes por Órgão/Unidade este campo é obrigatório!", MsgBoxStyle.Exclamation)
                        modRotinas.SendKeys("{HOME}", False)
                        glbErroValidate = True
                        Exit Sub
                    End If
                End If

                If Index = TP_PROGRAMA Then
                    locGerenteProg(Row).cdDepartamento = Value
                Else
                    locGerenteAcao(Row).cdDepartamento = Value
                End If

            ' Start date. In the PPA module its year must fall within the plan's first and last
            ' years. For example, a plan of 2022 to 2025 rejects 15/03/2026.
            Case 6

                If (glbModuloPPA) Then
                    wdtInicio = glbDadosPPA.DataInicial
                    wdtTermino = glbDadosPPA.DataFinal

                    If (Year(Value) > wdtTermino Or Year(Value) < wdtInicio) Then
                        supSMsgBox("Data Inicial não corresponde a vigência do PPA!", MsgBoxStyle.Exclamation)
                        modRotinas.SendKeys("{HOME}", False)
                        glbErroValidate = True
                        Cancel = True
                        Exit Sub
                    End If
                End If

                ' The start date may not be earlier than the manager's portaria date read when the
                ' manager code was validated.
                If Index = TP_PROGRAMA Then
                    If (Not IsNull(locGerenteProg(Row).dtPortaria)) And (VB6Methods.CDate6(Value) < locGerenteProg(Row).dtPortaria) Then
                        supSMsgBox("Data Inicial não pode ser inferior a Data da Portaria no cadastro do Gerente!", MsgBoxStyle.Exclamation)
                        modRotinas.SendKeys("{HOME}", False)
                        glbErroValidate = True
                        Cancel = True
                        Exit Sub
                    End If

                    locGerenteProg(Row).dtInicial = Value
                Else
                    If Not IsNull(locGerenteAcao(Row).dtPortaria) And VB6Methods.CDate6(Value) < locGerenteAcao(Row).dtPortaria Then
                        supSMsgBox("Data Inicial não pode ser inferior a Data da Portaria no cadastro do Gerente!", MsgBoxStyle.Exclamation)
                        modRotinas.SendKeys("{HOME}", False)
                        glbErroValidate = True
                        Cancel = True
                        Exit Sub
                    End If

                    locGerenteAcao(Row).dtInicial = Value
                End If

            ' End date. A blank value is accepted and leaves the manager active. Any other value
            ' must pass the same PPA year check and must not be before the row's start date.
            Case 7

                If (Value <> "") Then
                    If (glbModuloPPA) Then
                        wdtInicio = glbDadosPPA.DataInicial
                        wdtTermino = glbDadosPPA.DataFinal

                        If (Year(Value) > wdtTermino Or Year(Value) < wdtInicio) Then
                            supSMsgBox("Data Final não corresponde a vigência do PPA!", MsgBoxStyle.Exclamation)
                            modRotinas.SendKeys("{HOME}", False)
                            glbErroValidate = True
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    ' Compares with the start date already stored in the slot. For example, a
                    ' start of 10/05/2023 and an end of 01/05/2023 are rejected.
                    If Index = TP_PROGRAMA Then
                        If VB6Methods.CDate6(locGerenteProg(Row).dtInicial) > VB6Methods.CDate6(Value) Then
                            Cancel = True
                        End If
                    Else
                        If VB6Methods.CDate6(locGerenteAcao(Row).dtInicial) > VB6Methods.CDate6(Value) Then
                            Cancel = True
                        End If
                    End If

                    If Cancel Then
                        supSMsgBox("Data Final menor que data inicial!", MsgBoxStyle.Exclamation)
                        modRotinas.SendKeys("{HOME}", False)
                        glbErroValidate = True
                        Cancel = True
                        Exit Sub
                    End If
                End If

                If Index = TP_PROGRAMA Then
                    locGerenteProg(Row).dtFinal = Value
                Else
                    locGerenteAcao(Row).dtFinal = Value
                End If

        End Select

        ' Repaints the grid from the arrays and records the current row.
        trgGerente(Index).Refresh(0)

        locUltimaLinha = trgGerente(Index).RowIndex

    End Sub

    ''' <summary>
    ''' Returns True when a row other than parRow holds a manager with no órgão and no end date.
    ''' That is, it detects another active general manager.
    ''' </summary>
    Private Function funTemGerenteUnico(ByVal Index As Short, ByVal parRow As Integer, ByVal parCompleta As Boolean) As Boolean
        Dim locContador As Short
        funTemGerenteUnico = False

        ' In complete mode, a parRow that has no manager, or has an órgão, returns False before
        ' scanning. A parRow of 0 never exits early.
        If parCompleta Then
            Select Case Index
                Case TP_PROGRAMA
                    If (parRow <> 0) AndAlso (locGerenteProg(parRow).cdGerente = 0 Or locGerenteProg(parRow).cdOrgao <> 0) Then Exit Function
                Case TP_ACAO
                    If (parRow <> 0) AndAlso (locGerenteAcao(parRow).cdGerente = 0 Or locGerenteAcao(parRow).cdOrgao <> 0) Then Exit Function
            End Select

        End If

        ' The scan stops at the first match, so the result says only whether such a row exists,
        ' not how many.
        Select Case Index
            Case TP_PROGRAMA
                For locContador = 1 To UBound(locGerenteProg)
                    If ((locContador <> parRow) And (locGerenteProg(locContador).cdGerente <> 0) And
                        (locGerenteProg(locContador).cdOrgao = 0) And locGerenteProg(locContador).dtFinal = "") Then
                        funTemGerenteUnico = True
                        Exit Function
                    End If
                Next
            Case TP_ACAO
                For locContador = 1 To UBound(locGerenteAcao)
                    If ((locContador <> parRow) And (locGerenteAcao(locContador).cdGerente <> 0) And
                        (locGerenteAcao(locContador).cdOrgao = 0) And locGerenteAcao(locContador).dtFinal = "") Then
                        funTemGerenteUnico = True
                        Exit Function
                    End If
                Next
        End Select

    End Function

    ''' <summary>
    ''' Mirror of funTemGerenteUnico for órgão-scoped managers. It returns True when a row other
    ''' than parRow holds a manager with an órgão and no end date.
    ''' </summary>
    Private Function funTemGerenteMultiplo(ByVal Index As Short, ByVal parRow As Integer, ByVal parCompleta As Boolean) As Boolean
        Dim locContador As Short
        funTemGerenteMultiplo = False

        ' In complete mode, a parRow with no manager or no órgão returns False, so only
        ' órgão-scoped rows are counted by funConsisteDados.
        If parCompleta Then
            Select Case Index
                Case TP_PROGRAMA
                    If (parRow <> 0) AndAlso (locGerenteProg(parRow).cdGerente = 0 Or locGerenteProg(parRow).cdOrgao = 0) Then Exit Function
                Case TP_ACAO
                    If (parRow <> 0) AndAlso (locGerenteAcao(parRow).cdGerente = 0 Or locGerenteAcao(parRow).cdOrgao = 0) Then Exit Function
            End Select

        End If

        Select Case Index
            Case TP_PROGRAMA
                For locContador = 1 To UBound(locGerenteProg)
                    If ((locContador <> parRow) And (locGerenteProg(locContador).cdGerente <> 0) And
                        (locGerenteProg(locContador).cdOrgao <> 0) And locGerenteProg(locContador).dtFinal = "") Then
                        funTemGerenteMultiplo = True
                        Exit Function
                    End If
                Next
            Case TP_ACAO
                For locContador = 1 To UBound(locGerenteAcao)
                    If ((locContador <> parRow) And (locGerenteAcao(locContador).cdGerente <> 0) And
                        (locGerenteAcao(locContador).cdOrgao <> 0) And locGerenteAcao(locContador).dtFinal = "") Then
                        funTemGerenteMultiplo = True
                        Exit Function
                    End If
                Next
        End Select

    End Function

    ''' <summary>
    ''' Returns False when two different rows with a manager and an órgão, both open-ended, share
    ''' the same órgão, unidade and department. The manager codes are not required to match.
    ''' </summary>
    Private Function funValidaMultiplos(ByVal Index As Short) As Boolean
        Dim locContador1 As Short
        Dim locContador2 As Short


        funValidaMultiplos = True

        Select Case Index
            Case TP_PROGRAMA
                For locContador1 = 1 To UBound(locGerenteProg)
                    If locGerenteProg(locContador1).cdGerente <> 0 And locGerenteProg(locContador1).cdOrgao <> 0 Then
                        For locContador2 = 1 To UBound(locGerenteProg)
                            If (locContador1 <> locContador2) And locGerenteProg(locContador2).cdGerente <> 0 AndAlso
                                locGerenteProg(locContador2).cdOrgao <> 0 Then
                                ' The first half of the Or also requires equal manager codes, so
                                ' any pair it accepts is also accepted by the second half. For
                                ' example, órgão 2 and unidade 1 with department 0 on two open
                                ' rows fails whether the managers are 5 and 5 or 5 and 7.
                                If ((locGerenteProg(locContador2).cdGerente = locGerenteProg(locContador1).cdGerente) And
                                    (locGerenteProg(locContador2).cdOrgao = locGerenteProg(locContador1).cdOrgao) And
                                    (locGerenteProg(locContador2).cdUnidade = locGerenteProg(locContador1).cdUnidade) And
                                    (locGerenteProg(locContador2).cdDepartamento = locGerenteProg(locContador1).cdDepartamento) And
                                    locGerenteProg(locContador2).dtFinal = "" And locGerenteProg(locContador1).dtFinal = "") Or
                                (((locGerenteProg(locContador2).cdOrgao = locGerenteProg(locContador1).cdOrgao) And
                                    (locGerenteProg(locContador2).cdUnidade = locGerenteProg(locContador1).cdUnidade) And
                                    (locGerenteProg(locContador2).cdDepartamento = locGerenteProg(locContador1).cdDepartamento) And
                                    locGerenteProg(locContador2).dtFinal = "" And locGerenteProg(locContador1).dtFinal = "")) Then
                                    funValidaMultiplos = False
                                    Exit Function
                                End If
                            End If
                        Next
                    End If
                Next
            Case TP_ACAO
                For locContador1 = 1 To UBound(locGerenteAcao)
                    If locGerenteAcao(locContador1).cdGerente <> 0 And locGerenteAcao(locContador1).cdOrgao <> 0 Then
                        For locContador2 = 1 To UBound(locGerenteAcao)
                            If (locContador1 <> locContador2) And locGerenteAcao(locContador2).cdGerente <> 0 AndAlso
                                locGerenteAcao(locContador2).cdOrgao <> 0 Then
                                If ((locGerenteAcao(locContador2).cdGerente = locGerenteAcao(locContador1).cdGerente) And
                                    (locGerenteAcao(locContador2).cdOrgao = locGerenteAcao(locContador1).cdOrgao) And
                                    (locGerenteAcao(locContador2).cdUnidade = locGerenteAcao(locContador1).cdUnidade) And
                                    (locGerenteAcao(locContador2).cdDepartamento = locGerenteAcao(locContador1).cdDepartamento) And
                                    locGerenteAcao(locContador2).dtFinal = "" And locGerenteAcao(locContador1).dtFinal = "") Or
                                (((locGerenteAcao(locContador2).cdOrgao = locGerenteAcao(locContador1).cdOrgao) And
                                    (locGerenteAcao(locContador2).cdUnidade = locGerenteAcao(locContador1).cdUnidade) And
                                    (locGerenteAcao(locContador2).cdDepartamento = locGerenteAcao(locContador1).cdDepartamento) And
                                    locGerenteAcao(locContador2).dtFinal = "" And locGerenteAcao(locContador1).dtFinal = "")) Then
                                    funValidaMultiplos = False
                                    Exit Function
                                End If
                            End If
                        Next
                    End If
                Next
        End Select

    End Function

    ''' <summary>
    ''' Returns False when more than one open-ended general manager exists, or when a row's dates
    ''' fall inside the period of another, closed row in an overlapping scope.
    ''' </summary>
    Private Function funDadosValidos(ByVal Index As Short) As Boolean
        Dim locContador1 As Short
        Dim locContador2 As Short
        Dim locCont As Short

        locCont = 0
        funDadosValidos = True

        Select Case Index
            Case TP_PROGRAMA
                For locContador1 = 1 To UBound(locGerenteProg)
                    If locGerenteProg(locContador1).cdGerente <> 0 Then
                        ' Open-ended rows without an órgão are counted; a second one ends the scan
                        ' with False.
                        If locGerenteProg(locContador1).cdOrgao = 0 Then
                            If locGerenteProg(locContador1).dtFinal = "" Then
                                locCont = locCont + 1
                            End If

                            If locCont > 1 Then
                                funDadosValidos = False
                                Exit For
                            End If
                        End If

                        ' Only other rows that have a manager and an end date serve as the closed
                        ' period being compared against.
                        For locContador2 = 1 To UBound(locGerenteProg)
                            If ((locContador1 <> locContador2) And locGerenteProg(locContador2).cdGerente <> 0 And locGerenteProg(locContador2).dtFinal <> "") Then
                                ' For an open row, its start date must not fall within the other
                                ' row's start..end range. For example, another row from 01/01/2020
                                ' to 31/12/2021 with a start of 01/06/2021 fails. The scopes
                                ' overlap when both rows lack an órgão, when this row has an órgão
                                ' and the other does not, or when órgão, unidade and department
                                ' all match.
                                If ((locGerenteProg(locContador1).dtInicial <> "") And (locGerenteProg(locContador1).dtFinal = "")) AndAlso
                                        ((VB6Methods.CDate6(locGerenteProg(locContador1).dtInicial) >= VB6Methods.CDate6(locGerenteProg(locContador2).dtInicial)) And
                                        (VB6Methods.CDate6(locGerenteProg(locContador1).dtInicial) <= VB6Methods.CDate6(locGerenteProg(locContador2).dtFinal))) AndAlso
                                        ((locGerenteProg(locContador1).cdOrgao = 0 And locGerenteProg(locContador2).cdOrgao = 0) Or
                                            (locGerenteProg(locContador1).cdOrgao <> 0 And locGerenteProg(locContador2).cdOrgao = 0) Or
                                            (locGerenteProg(locContador1).cdOrgao <> 0 And locGerenteProg(locContador1).cdOrgao = locGerenteProg(locContador2).cdOrgao And
                                            locGerenteProg(locContador1).cdUnidade = locGerenteProg(locContador2).cdUnidade And
                                            locGerenteProg(locContador1).cdDepartamento = locGerenteProg(locContador2).cdDepartamento)) Then

                                    funDadosValidos = False
                                    Exit Function
                                End If
                                ' For a closed row, either of its dates falling inside the other
                                ' row's range fails, under the same scope rule. A row that fully
                                ' encloses the other is not caught, because only its own endpoints
                                ' are tested.
                                If ((locGerenteProg(locContador1).dtInicial <> "") And (locGerenteProg(locContador1).dtFinal <> "")) AndAlso
                                        (((VB6Methods.CDate6(locGerenteProg(locContador1).dtInicial) >= VB6Methods.CDate6(locGerenteProg(locContador2).dtInicial)) And
                                        (VB6Methods.CDate6(locGerenteProg(locContador1).dtInicial) <= VB6Methods.CDate6(locGerenteProg(locContador2).dtFinal))) Or
                                         ((VB6Methods.CDate6(locGerenteProg(locContador1).dtFinal) >= VB6Methods.CDate6(locGerenteProg(locContador2).dtInicial)) And
                                        (VB6Methods.CDate6(locGerenteProg(locContador1).dtFinal) <= VB6Methods.CDate6(locGerenteProg(locContador2).dtFinal)))) AndAlso
                                        ((locGerenteProg(locContador1).cdOrgao = 0 And locGerenteProg(locContador2).cdOrgao = 0) Or
                                            (locGerenteProg(locContador1).cdOrgao <> 0 And locGerenteProg(locContador2).cdOrgao = 0) Or
                                            (locGerenteProg(locContador1).cdOrgao <> 0 And locGerenteProg(locContador1).cdOrgao = locGerenteProg(locContador2).cdOrgao And
                                            locGerenteProg(locContador1).cdUnidade = locGerenteProg(locContador2).cdUnidade And
                                            locGerenteProg(locContador1).cdDepartamento = locGerenteProg(locContador2).cdDepartamento)) Then

                                    funDadosValidos = False
                                    Exit Function
                                End If
                            End If
                        Next
                    End If
                Next
            ' Same checks applied to locGerenteAcao.
            Case TP_ACAO
                For locContador1 = 1 To UBound(locGerenteAcao)
                    If locGerenteAcao(locContador1).cdGerente <> 0 Then
                        If locGerenteAcao(locContador1).cdOrgao = 0 Then
                            If locGerenteAcao(locContador1).dtFinal = "" Then
                                locCont = locCont + 1
                            End If

                            If locCont > 1 Then
                                funDadosValidos = False
                                Exit For
                            End If
                        End If

                        For locContador2 = 1 To UBound(locGerenteAcao)
                            If ((locContador1 <> locContador2) And locGerenteAcao(locContador2).cdGerente <> 0 And locGerenteAcao(locContador2).dtFinal <> "") Then
                                If ((locGerenteAcao(locContador1).dtInicial <> "") And (locGerenteAcao(locContador1).dtFinal = "")) AndAlso
                                        ((VB6Methods.CDate6(locGerenteAcao(locContador1).dtInicial) >= VB6Methods.CDate6(locGerenteAcao(locContador2).dtInicial)) And
                                        (VB6Methods.CDate6(locGerenteAcao(locContador1).dtInicial) <= VB6Methods.CDate6(locGerenteAcao(locContador2).dtFinal))) AndAlso
                                        ((locGerenteAcao(locContador1).cdOrgao = 0 And locGerenteAcao(locContador2).cdOrgao = 0) Or
                                            (locGerenteAcao(locContador1).cdOrgao <> 0 And locGerenteAcao(locContador2).cdOrgao = 0) Or
                                            (locGerenteAcao(locContador1).cdOrgao <> 0 And locGerenteAcao(locContador1).cdOrgao = locGerenteAcao(locContador2).cdOrgao And
                                            locGerenteAcao(locContador1).cdUnidade = locGerenteAcao(locContador2).cdUnidade And
                                            locGerenteAcao(locContador1).cdDepartamento = locGerenteAcao(locContador2).cdDepartamento)) Then

                                    funDadosValidos = False
                                    Exit Function
                                End If
                                If ((locGerenteAcao(locContador1).dtInicial <> "") And (locGerenteAcao(locContador1).dtFinal <> "")) AndAlso
                                        (((VB6Methods.CDate6(locGerenteAcao(locContador1).dtInicial) >= VB6Methods.CDate6(locGerenteAcao(locContador2).dtInicial)) And
                                        (VB6Methods.CDate6(locGerenteAcao(locContador1).dtInicial) <= VB6Methods.CDate6(locGerenteAcao(locContador2).dtFinal))) Or
                                         ((VB6Methods.CDate6(locGerenteAcao(locContador1).dtFinal) >= VB6Methods.CDate6(locGerenteAcao(locContador2).dtInicial)) And
                                        (VB6Methods.CDate6(locGerenteAcao(locContador1).dtFinal) <= VB6Methods.CDate6(locGerenteAcao(locContador2).dtFinal)))) AndAlso
                                        ((locGerenteAcao(locContador1).cdOrgao = 0 And locGerenteAcao(locContador2).cdOrgao = 0) Or
                                            (locGerenteAcao(locContador1).cdOrgao <> 0 And locGerenteAcao(locContador2).cdOrgao = 0) Or
                                            (locGerenteAcao(locContador1).cdOrgao <> 0 And locGerenteAcao(locContador1).cdOrgao = locGerenteAcao(locContador2).cdOrgao And
                                            locGerenteAcao(locContador1).cdUnidade = locGerenteAcao(locContador2).cdUnidade And
                                            locGerenteAcao(locContador1).cdDepartamento = locGerenteAcao(locContador2).cdDepartamento)) Then

                                    funDadosValidos = False
                                    Exit Function
                                End If
                            End If
                        Next
                    End If
                Next
        End Select

    End Function

    ''' <summary>
    ''' Runs all save-time checks for one grid and shows a single summary message listing the
    ''' possible problems when any check fails.
    ''' </summary>
    Private Function funConsisteDados(ByVal Index As Short) As Boolean

        Dim locX As Integer
        Dim locMensagem As String
        Dim locGerenteMultiplo As Short

        locGerenteMultiplo = 0
        locMensagem = ""
        funConsisteDados = True

        Select Case Index

            Case TP_PROGRAMA
                For locX = 1 To UBound(locGerenteProg)
                    ' Counts rows that are órgão-scoped and have at least one other open
                    ' órgão-scoped row. Two such rows give a count of 2.
                    If funTemGerenteMultiplo(Index, locX, True) Then
                        locGerenteMultiplo = locGerenteMultiplo + 1
                    End If
                Next locX
            Case TP_ACAO
                For locX = 1 To UBound(locGerenteAcao)
                    If funTemGerenteMultiplo(Index, locX, True) Then
                        locGerenteMultiplo = locGerenteMultiplo + 1
                    End If
                Next locX
        End Select

        ' A count above 1 is accepted when funValidaMultiplos finds no two open rows with the same
        ' órgão, unidade and department. For example, órgão 2 with unidades 1 and 3 passes, while
        ' unidade 1 twice does not.
        If locGerenteMultiplo > 1 And funValidaMultiplos(Index) Then
            locGerenteMultiplo = 0
        End If

        If locGerenteMultiplo > 1 Then
            funConsisteDados = False
        End If

        ' funDadosValidos runs even when the multiple-manager check has already failed, but the
        ' message is shown only once.
        If Not funDadosValidos(Index) Then
            funConsisteDados = False
        End If

        If Not funConsisteDados Then

            locMensagem = ""

            Select Case Index
                Case TP_PROGRAMA
                    locMensagem = "Atenção, existem inconsistências nos dados dos Gerentes do Programa. Verifique os itens abaixo:"
                    locMensagem += vbCr & vbCr
                    locMensagem += "1 - Mais de um gerente pode estar definido sem a data final." & vbCr
                    locMensagem += "2 - A data inicial ou final de um gerente pode estar no intervalo de datas de outra gerência." & vbCr
                    locMensagem += "3 - Os dados de Órgão/Unidade de um gerente podem estar repetidos."

                Case TP_ACAO
                    locMensagem = "Atenção, existem inconsistências nos dados dos Gerentes da Ação. Verifique os itens abaixo:"
                    locMensagem += vbCr & vbCr
                    locMensagem += "1 - Mais de um gerente pode estar definido sem a data final." & vbCr
                    locMensagem += "2 - A data inicial ou final de um gerente pode estar no intervalo de datas de outra gerência." & vbCr
                    locMensagem += "3 - Os dados de Órgão/Unidade de um gerente podem estar repetidos."
            End Select

            If locMensagem <> "" Then
                supSMsgBox(locMensagem, MsgBoxStyle.Exclamation)
            End If
        End If

    End Function

    ''' <summary>
    ''' Looks up the PPA whose start and end years include the LDO reference year and returns both
    ''' years through the ByRef parameters. The values come from the first row the query returns,
    ''' and a failed query leaves the parameters unchanged.
    ''' </summary>
    Private Sub subCarregaDataPPA(ByRef parAnoInicial As Integer, ByRef parAnoFinal As Integer)

        Dim rsGerence As DAORecordset = Nothing

        glbSQL = " SELECT dtInicioPPA, dtFinalPPA FROM PPA "
        glbSQL += "WHERE dtInicioPPA <= " & glbDadosLDO.DtAnoReferencia & "  AND dtFinalPPA >= " & glbDadosLDO.DtAnoReferencia

        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, rsGerence) Then Exit Sub

        parAnoFinal = rsGerence("dtFinalPPA").Value
        parAnoInicial = rsGerence("dtInicioPPA").Value
        rsGerence.Close()

    End Sub

End Class
