' Prints a signature sheet: each selected employee's registration/contract, name, CPF and a blank
' signature line, grouped by the organizational unit (lotação) hierarchy with per-level counts and
' page breaks. The print handler selects employees with a built SQL query. ProcessaFuncionarios
' copies each employee with their unit code into a temporary work table. The handler then reads
' that table sorted by unit prefix, advancing a parallel cursor over the unit list so that
' Analisar_Quebra_De_Nivel can detect level changes, roll counts up through locTabNiveis and print
' totals. The level-break routines share the form-level flags and counters, which the handler
' resets before the detail loop.
Option Strict Off
Option Explicit On

Imports SUControls
Imports System.Windows.Forms
Imports SULibrary
Imports VBLibrary
Imports GPForms
Imports GP.Main

Partial Public Class frmFolhaAssinatura
    Inherits frmBase

    ''' <summary>
    ''' Selection criteria shared with the selection screen (frmSeleciona); it is filled by
    ''' cmdSeleciona_Click and Form_Load and read by every query builder here.
    ''' </summary>
    Private dadosSelecaoFuncionario As Seleciona
    Private locCdCargoAnterior As Short
    Private locVlrTotalCargo As Double
    ''' <summary>
    ''' Short fields such as this one act as booleans: True is stored as -1 and 0 means False.
    ''' </summary>
    Private locSaltarDePagina As Short
    Private locQuebrouCargo As Short
    ''' <summary>
    ''' Cursor over the Lotacao rows of the chosen organogram, ordered by cdLotacao; its current row
    ''' is the unit being printed and supplies nrNivel for the break logic.
    ''' </summary>
    Private snpControleQuebra As DAORecordset
    Private snpTipoCalculo As DAORecordset
    Private snpFuncionario As DAORecordset
    Private SnpRelatorio As DAORecordset
    ''' <summary>
    ''' Per-level accumulators: slot 0 holds the grand total, and slots 1..locNivelCabecalho hold
    ''' the current unit at each hierarchy depth.
    ''' </summary>
    Private locTabNiveis() As GlbTotais
    ''' <summary>
    ''' Deepest slot of locTabNiveis currently in use.
    ''' </summary>
    Private locIndNivel As Short
    Private locMascara As String
    ''' <summary>
    ''' Set after a detail line is printed so that the next total block starts with a blank
    ''' separator line.
    ''' </summary>
    Private locImprimeTotal As Short
    Private locImprimeCabecalho As Short
    ''' <summary>
    ''' Length of a unit code truncated at the header level; units are grouped by comparing code
    ''' prefixes of this length.
    ''' </summary>
    Private LocTamanhoMascara As Short
    Private locNivelCabecalho As Short
    Private locLinha As String
    Private LocSQL As String
    ''' <summary>
    ''' Name of the temporary work table, built in the print handler and used by CriaTabelaTemp,
    ''' ProcessaFuncionarios and DestroiTabelaTemp.
    ''' </summary>
    Private locNomeTabela As String
    Private locCancela As Boolean
    Private LocTotalFuncFolha As Short
    Private LocTotalFuncgeral As Short

    ''' <summary>
    ''' Ends a job-title (cargo) group when the code changes. If any employees were counted, it
    ''' prints the title's total, decides whether a page skip is due, then records the new title and
    ''' resets the count.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)
        If locCdCargoAnterior <> CargoLido Then
            If locVlrTotalCargo > 0 Then
                locQuebrouCargo = True
                Call supImprimeLinha("", "")
                locImprimeTotal = 0
                Call supImprimeLinha("                   Total do Cargo ", "<CR>")
                ' Format "@@@@" right-aligns the count in four characters, so a count of 7 prints
                ' as "   7" after 61 spaces.
                Call supImprimeLinha(VB6Methods.String6(61, " ") & "Quantidade ==> " & VB6Methods.Format6(locVlrTotalCargo, "@@@@", 0, 0), "")
            End If
            ' A skip is requested when the current unit level is at or above the configured skip
            ' depth, or when title changes always skip, unless a page was just skipped.
            If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not glbSaltouPagina Then
                locSaltarDePagina = True
            End If
            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0
        End If
    End Sub

    ''' <summary>
    ''' Compares the level of the newly reached unit with the deepest active slot. A deeper unit
    ''' opens the next slot. A sibling at the same level first adds its count into the parent,
    ''' prints it and replaces it. A shallower unit closes every slot from the deepest up to that
    ''' level. Example: locIndNivel 3 and NivelLido 1 close slots 3, 2 and 1, roll each into its
    ''' parent, blank slots 3 and 2, reload slot 1 from the current unit, and leave locIndNivel at
    ''' 1.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
        Dim Nivel As Short
        Dim Y As Short
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            locIndNivel += 1
            Call Inicializar_Array_De_Niveis(locIndNivel)
        ElseIf locTabNiveis(locIndNivel).Nivel = NivelLido Then
            ' Same depth but a different unit code means the previous sibling is finished; an
            ' unchanged code needs no action.
            If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
                locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
                For Y = VB6ArrayMethods.LBound6(locTabNiveis(NivelLido).Valor, 1) To VB6ArrayMethods.UBound6(locTabNiveis(NivelLido).Valor, 1)
                    locTabNiveis(locIndNivel - 1).Valor(Y) = locTabNiveis(locIndNivel - 1).Valor(Y) + locTabNiveis(locIndNivel).Valor(Y)
                Next Y
                Call Imprimir_Totais_Por_Nivel(locIndNivel)
                Call Inicializar_Array_De_Niveis(locIndNivel)
            End If
        Else
            ' The loop runs downward so that each child is added into its parent before the parent
            ' itself is printed and added further up.
            For Nivel = locIndNivel To NivelLido Step -1
                ' Slot 0 has no parent, so when NivelLido is 0 the grand total is printed without
                ' rolling up further.
                If Nivel > 0 Then
                    locTabNiveis(Nivel - 1).reglidos = locTabNiveis(Nivel - 1).reglidos + locTabNiveis(Nivel).reglidos
                    For Y = VB6ArrayMethods.LBound6(locTabNiveis(NivelLido).Valor, 1) To VB6ArrayMethods.UBound6(locTabNiveis(NivelLido).Valor, 1)
                        locTabNiveis(Nivel - 1).Valor(Y) = locTabNiveis(Nivel - 1).Valor(Y) + locTabNiveis(Nivel).Valor(Y)
                    Next Y
                End If
                Call Imprimir_Totais_Por_Nivel(Nivel)
                ' Slots below the target level are blanked, because no unit at those depths is
                ' current yet; the target slot takes the identity of the current control row.
                If Nivel > NivelLido Then
                    Call Inicializar_Array_De_Niveis(Nivel, True)
                Else
                    Call Inicializar_Array_De_Niveis(Nivel)
                End If
            Next Nivel
            ' After a Step -1 loop, Nivel ends at NivelLido - 1, so this restores locIndNivel to
            ' NivelLido. For the final call with 0, Nivel ends at -1 and the index becomes 0.
            locIndNivel = CShort(If(Nivel >= 0, Nivel + 1, 0))
        End If
    End Sub

    ''' <summary>
    ''' Column titles use the same start positions (1, 23, 65, 85) as the detail line assembled in
    ''' the print loop, so the headings line up with the data.
    ''' </summary>
    Private Sub Cabecalho()
        Call supImprimeLinha(VB6Methods.String6(132, "-"), "")

        Call supMontaLinha(locLinha, "Matrícula/Contrato", 18, "D", 1)
        Call supMontaLinha(locLinha, "Nome", 25, "E", 23)
        Call supMontaLinha(locLinha, "CPF", 3, "E", 65)
        Call supMontaLinha(locLinha, "Assinatura", 20, "E", 85)

        Call supImprimeLinha(locLinha, "")
        Call supImprimeLinha(VB6Methods.String6(132, "-"), "")
    End Sub

    ''' <summary>
    ''' Routes the custom button-bar events; only "Seleciona" is handled, and it opens the selection
    ''' screen.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try

            Select Case parEvento
                Case "Seleciona"
                    Call cmdSeleciona_Click()
            End Select
        Catch e As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the whole report: validates the title, builds the employee query, fills the work table,
    ''' then walks it in unit order and prints details and level totals. Every normal exit after the
    ''' form is disabled goes through label 51010, which closes cursors and drops the temporary
    ''' tables.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        On Error GoTo Erro
        pnlAviso.Visible = True

        ' The title is embedded later in the report header between "<@" and "@>" markers, so angle
        ' brackets in it are rejected.
        If InStr(1, txtdsFinalidade.Text, "<") <> 0 Then
            Call supSMsgBox("Caracter inválido '<' no campo Título do Cabeçalho.", vbInformation)
            Call supVoltaCampo(txtdsFinalidade)
            Exit Sub
        ElseIf InStr(1, txtdsFinalidade.Text, ">") <> 0 Then
            Call supSMsgBox("Caracter inválido '>' no campo Título do Cabeçalho.", vbInformation)
            Call supVoltaCampo(txtdsFinalidade)
            Exit Sub
        End If

        ' Timer returns the seconds since midnight, so the name is "TMP" followed by six digits,
        ' for example "TMP045123".
        locNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

        If Not CriaTabelaTemp() Then Exit Sub

        glbSQL = "Select * from InstalacaoGeral"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supSQLSnapshot, glbPlataforma, snpInstalacaoGeral) Then Exit Sub


        ' Toggles the form off while processing; the cleanup path and the error path toggle it
        ' back, so the two toggles must stay paired.
        Me.Enabled = Not Me.Enabled
        pnlAviso.Caption = "Aguarde... Selecionando Funcionários."

        VB6Methods.DoEvents6()

        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        locMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
        ' The header level is the deeper of the totalization and page-skip levels. For example,
        ' totalization 2 and skip 1 give 2, so unit names down to level 2 head each group.
        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
        LocTamanhoMascara = 0
        ' The measured length is that of a unit code formatted down to the header level, so only
        ' that many leading characters decide the grouping.
        If locNivelCabecalho > 0 Then LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If locNivelCabecalho > 0 Then
            ' The array is indexed 0..header level; when no level is chosen, slots 0 and 1 still
            ' exist for the grand total.
            VB6ArrayMethods.Redim6(Of GlbTotais)(locTabNiveis, 0, locNivelCabecalho)
        Else
            VB6ArrayMethods.Redim6(Of GlbTotais)(locTabNiveis, 0, 1)
        End If

        'Seleciona Funcionários
        Dim NomeTabelaFuncionario
        'Se mes/ano referencia atual <> mes/ano ate digitado na tela de seleção -> Mostrar Selecao Demitidos  
        NomeTabelaFuncionario = "Funcionario"
        ' A temporary copy of the employee data is built when the period differs from the
        ' reference month or when secondment (cedência) or function filters are on. The SQL is
        ' later rewritten to point at it.
        If (VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            NomeTabelaFuncionario = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
            Call subTabWorkFuncionarioCriacao(NomeTabelaFuncionario, dadosSelecaoFuncionario, False, False, False)
        End If

        LocSQL = "SELECT Funcionario.cdMatricula, Funcionario.sqContrato,"
        LocSQL = LocSQL & " Pessoa.cdPessoa, Pessoa.nmFuncionario, Lotacao.cdLotacao, nrCpf, "
        LocSQL = LocSQL & " Funcionario.CdCargo, Funcionario.CdLocal, Funcionario.CdVinculoEmpregaticio"

        ' Organograms with codes above 100 take each employee's unit from
        ' TMPSELECAOMATRICULAQUEBRA; lower codes link employee and unit through cdLocal, as in the
        ' else branch further down.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            LocSQL = LocSQL & ", cdLotacaoQuebra "
        End If

        LocSQL = LocSQL & " FROM Funcionario, Pessoa, Lotacao"

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            LocSQL = LocSQL & " , TMPSELECAOMATRICULAQUEBRA "
        End If

        LocSQL = LocSQL & " WHERE Pessoa.cdPessoa = Funcionario.cdPessoa"
        LocSQL = LocSQL & " AND   Lotacao.cdOrganograma =" & dadosSelecaoFuncionario.cdOrganograma

        If Not dadosSelecaoFuncionario.inDemitidosMes Then
            ' The cutoff is one month after dtAte minus one day, written as a mm/dd/yyyy # date
            ' literal. For example, dtAte 01/03 gives 31/03, so employees whose termination falls
            ' after that day are still listed.
            LocSQL = LocSQL & " AND (Funcionario.dtRescisao is null OR Funcionario.dtRescisao > #" & VB6Methods.Format6(VB6Support.DateToDouble6(VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)) - 1, "mm/dd/yyyy", 0, 0) & "#) "
        End If

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            ' This fills the per-user break table that the join below filters by cdUsuario and
            ' nrUsuario, so it must run before the query is executed.
            Call GERATMPSELECAOMATRICULAQUEBRA(NomeTabelaFuncionario, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
        End If

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            LocSQL = LocSQL & " AND cdMatriculaTMP = Funcionario.cdMatricula"
            LocSQL = LocSQL & " AND sqContratoTMP = Funcionario.sqContrato"
            LocSQL = LocSQL & " AND cdUsuario =" & glbCdUsuario
            LocSQL = LocSQL & " AND nrUsuario =" & glbNrUsuario
        End If
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            LocSQL = LocSQL & " AND   lotacao.CdLotacao = cdLotacaoQuebra "
        Else
            LocSQL = LocSQL & " AND   Lotacao.CdLocal = Funcionario.cdLocal "
        End If
        LocSQL = LocSQL & funSQLSelecao(NomeTabelaFuncionario, dadosSelecaoFuncionario)

        If ((dadosSelecaoFuncionario.inOpcaoQuebraCargo) And (dadosSelecaoFuncionario.inSeqCargoLotacao)) Then LocSQL = LocSQL & "Funcionario.CdCargo,"

        LocSQL = LocSQL & " order by "

        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            LocSQL = LocSQL & "Pessoa.nmFuncionario, Funcionario.cdMatricula,Funcionario.sqContrato "
        Else
            LocSQL = LocSQL & "Funcionario.cdMatricula,Funcionario.sqContrato "
        End If

        ' Replaces references to the Funcionario table with the temporary copy, when one was
        ' created.
        If NomeTabelaFuncionario <> "Funcionario" Then LocSQL = subTabWorkFuncionarioSubstituicao(NomeTabelaFuncionario, LocSQL)

        If Not supCreateRecordset(LocSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supSQLSnapshot, glbPlataforma, snpFuncionario) Then Exit Sub

        ' An empty selection skips to the cleanup label, which still drops the temporary table
        ' created above.
        If snpFuncionario.EOF Then
            Call supSMsgBox("Não existem dados para impressão.", vbExclamation)
            GoTo 51010
        End If
        'seleciona Controle_de_Quebra por Organograma e Nivel

        glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

        ' Only units down to the header level are loaded; ordering by code puts each parent before
        ' its children, matching the prefix order of the report query.
        If locNivelCabecalho > 0 Then
            glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & locNivelCabecalho
        End If

        glbSQL = glbSQL & " order by Lotacao.CdLotacao"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supSQLSnapshot, glbPlataforma, snpControleQuebra) Then Exit Sub

        If snpControleQuebra.EOF Then
            Call snpControleQuebra.Close()
            Call supSMsgBox("Não existe lotação para classificação.", vbExclamation)
            GoTo 51010
        End If

        ' Copies every selected employee into the work table before anything is printed.
        Call ProcessaFuncionarios(True)

        If locCancela Then
            Call supSMsgBox("Impressão cancelada pelo usuário.", vbInformation)
            GoTo 51010
        End If

        If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@" & txtdsFinalidade.Text & "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@  @>", Nothing) Then GoTo 51010

        ' Sorting by the code prefix groups employees by their header-level unit, then by name
        ' ("A") or by registration and contract.
        glbSQL = "SELECT * FROM " & locNomeTabela & " ORDER BY "
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then '        ALF
            If locNivelCabecalho > 0 Then
                glbSQL = glbSQL & " left(cdLotacao, " & LocTamanhoMascara & "), "
                glbSQL = glbSQL & " nmFuncionario"
            Else
                glbSQL = glbSQL & " nmFuncionario "
            End If
        Else
            If locNivelCabecalho > 0 Then
                glbSQL = glbSQL & " left(cdLotacao, " & LocTamanhoMascara & "), "
                glbSQL = glbSQL & " cdMatricula, sqContrato "
            Else
                glbSQL = glbSQL & " cdMatricula, sqContrato "
            End If
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, supSQLSnapshot, glbPlataforma, SnpRelatorio) Then Exit Sub
        locLinha = Space(132)

        LocTotalFuncFolha = 0
        LocTotalFuncgeral = 0

        ' Slot 0 is reset by hand because Inicializar_Array_De_Niveis would take its name from the
        ' control cursor.
        locTabNiveis(0).Nivel = 0
        locTabNiveis(0).cdLotacao = ""
        locTabNiveis(0).nome = "Total Geral"
        locTabNiveis(0).ValAtu = 0
        locTabNiveis(0).reglidos = 0

        ' Opens the slot for the first unit in the control cursor before any employee is read.
        Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)

        While Not SnpRelatorio.EOF
            If glbRelatorioCancelado Then Exit While
            'salta para novo nivel
            Do Until (Strings.Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara) = Strings.Left(SnpRelatorio("cdLotacao").Value, LocTamanhoMascara)) Or locNivelCabecalho = 0
                Call snpControleQuebra.MoveNext()
                Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
            Loop
            If locNivelCabecalho > 0 Then
                If locSaltarDePagina Then
                    ' Character 12 is a form feed, which starts a new page.
                    Call supImprimeLinha(CStr(VB6VariantMethods.Chr6(CShort(12))), "")
                    glbSaltouPagina = True
                    locSaltarDePagina = 0
                    locImprimeCabecalho = True
                End If
            End If
            '
            If glbRelatorioCancelado Then Exit While
            '
            If (glbSaltouPagina Or locImprimeCabecalho) Then
                locImprimeCabecalho = 0
                If glbSaltouPagina = 0 Then
                    Call supImprimeLinha("", "")
                    Call supImprimeLinha("", "")
                End If
            End If
            '
            If glbRelatorioCancelado Then Exit While
            '
            If (glbSaltouPagina Or locImprimeCabecalho) Then
                ' If fewer lines remain than the unit name lines plus three, a new page is started
                ' so the unit names do not end up alone at the bottom.
                If locImprimeCabecalho And (glbLinhasRestantes < locNivelCabecalho + 3) Then
                    Call supImprimeLinha(CStr(VB6VariantMethods.Chr6(CShort(12))), "")
                End If

                locImprimeCabecalho = 0
                If glbSaltouPagina Then
                    'Imprimir Cabeçalho
                    Call Cabecalho()

                Else
                    Call supImprimeLinha("", "")
                End If

                'Imprimir Nome da Lotações
                Call ImprimeNomeLotacoes(locNivelCabecalho)
            End If

            '
            ' Monta linha de Detalhe
            '
            Call supMontaLinha(locLinha, (VB6Methods.Format6(SnpRelatorio("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/") & SnpRelatorio("sqContrato").Value, 18, "D", 1)

            Call supMontaLinha(locLinha, SnpRelatorio("nmFuncionario").Value, 30, "E", 23)

            ' The CPF number is padded and punctuated, so 12345678901 prints as "123.456.789-01".
            Call supMontaLinha(locLinha, VB6Methods.Format6(SnpRelatorio("nrCPF").Value, "000\.000\.000\-00", 0, 0), 14, "E", 65)

            Call supMontaLinha(locLinha, VB6Methods.String6(40, "_"), 40, "E", 85)
            ' The same assembled line is sent twice, so each employee takes two printed lines.
            Call supImprimeLinha(locLinha, "")
            Call supImprimeLinha(locLinha, "")

            locVlrTotalCargo += 1
            locImprimeTotal = True
            ' The employee is counted in the slot for the current control unit's level, and later
            ' level breaks roll that count up to the parents.
            locTabNiveis(snpControleQuebra("nrNivel").Value).Valor(1) += 1
            locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos += 1
            LocTotalFuncFolha += 1
            LocTotalFuncgeral += 1

            SnpRelatorio.MoveNext()
        End While

        ' A break to level 0 closes every open slot and prints the totals up to "Total Geral".
        Call Analisar_Quebra_De_Nivel(0)

        Call supFinalizaRelatorio(Nothing)

51010:
        'FIM DA IMPRESSÃO =======================================================================================================
        On Error Resume Next
        ' Errors are ignored here because some recordsets may never have been opened on the
        ' early-exit paths.
        pnlAviso.Visible = False
        SnpRelatorio.Close()
        snpFuncionario.Close()
        snpInstalacaoGeral.Close()

        If NomeTabelaFuncionario <> "Funcionario" Then
            Call subTabWorkFuncionarioDelecao(NomeTabelaFuncionario)
        End If

        On Error GoTo 0
        Call DestroiTabelaTemp()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Me.Enabled = Not Me.Enabled
        Call supVoltaCampo(txtdsFinalidade)
        Me.SetFocus()
        Exit Sub

' The error path restores the cursor and the form state, but does not drop the temporary tables.
Erro:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Me.Enabled = Not Me.Enabled
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Call supVoltaCampo(txtdsFinalidade)
        Me.SetFocus()
    End Sub

    ''' <summary>
    ''' Restores the default report title.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try

            txtdsFinalidade.Text = "Folha de Assinatura"
            Call supVoltaCampo(txtdsFinalidade)
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the flags that decide which options the selection screen shows (terminated employees,
    ''' secondment, function, other screens, but not the date range) before passing it the shared
    ''' criteria.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            frmSeleciona.Show(dadosSelecaoFuncionario)
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Defaults the selection's end date to the global reference date.
    ''' </summary>
    Private Sub Form_Load()
        Try

            Call ajustaPropriedadesPadrao(Me)
            dadosSelecaoFuncionario.dtAte = glbDtRef
            dadosSelecaoFuncionario.inOrganogramaQuebra = True
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Drops the temporary table named in locNomeTabela; option 128 and supSQLEmpty mark a command
    ''' that returns no rows.
    ''' </summary>
    Public Sub DestroiTabelaTemp()
        glbSQL = "Drop Table " & locNomeTabela
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, supSQLEmpty, glbPlataforma) Then Exit Sub
    End Sub

    ''' <summary>
    ''' Empties the work table and, for each selected employee, looks up their unit in the chosen
    ''' organogram and inserts one row with registration, contract, name, unit code and CPF.
    ''' Employees with no matching unit are skipped. The loop stops on cancel or on any failed
    ''' query.
    ''' </summary>
    Public Sub ProcessaFuncionarios(ByVal parTodos As Short)
        glbSQL = "Delete from " & locNomeTabela
        Dim snpNrSeq As DAORecordset
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, supSQLEmpty, glbPlataforma) Then Exit Sub
        Call snpFuncionario.MoveFirst()

        While Not snpFuncionario.EOF
            pnlAviso.Caption = snpFuncionario("cdMatricula").Value & " - " & snpFuncionario("nmFuncionario").Value
            If locCancela Then Exit While

            VB6Methods.DoEvents6()

            glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                ' Double quotes in the text value are doubled so the value stays inside the quoted
                ' literal.
                glbSQL = glbSQL & " and cdLotacao = """ & supDuplicaAspas(snpFuncionario("cdLotacaoQuebra").Value) & """"
            Else
                glbSQL = glbSQL & " and cdLocal = " & snpFuncionario("cdlocal").Value
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supSQLSnapshot, glbPlataforma, snpNrSeq) Then Exit While

            ' With no unit found, the insert is skipped and the loop continues at proximo.
            If snpNrSeq.EOF Then
                GoTo proximo
            End If
            ' Insere Lançamento de Valores Analiticos
            glbSQL = "INSERT INTO " & locNomeTabela & " ("
            glbSQL = glbSQL & "CdMatricula, "
            glbSQL = glbSQL & "sqContrato, "

            glbSQL = glbSQL & "nmFuncionario, "
            glbSQL = glbSQL & "cdLotacao, "
            glbSQL = glbSQL & "nrCpf "
            glbSQL = glbSQL & ")"
            glbSQL = glbSQL & " VALUES ("
            glbSQL = glbSQL & snpFuncionario("cdMatricula").Value
            glbSQL = glbSQL & ", " & snpFuncionario("sqContrato").Value
            glbSQL = glbSQL & ", """ & supDuplicaAspas(snpFuncionario("nmFuncionario").Value) & """"
            ' The unit code goes in single quotes with embedded apostrophes doubled; appending ""
            ' turns a Null into an empty string.
            glbSQL = glbSQL & ", '" & Replace(snpNrSeq("cdLotacao").Value & "", "'", "''") & "'"

            glbSQL = glbSQL & ", " & snpFuncionario("nrCPF").Value
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, supSQLEmpty, glbPlataforma) Then Exit While
            snpNrSeq.Close()
            If snpFuncionario.EOF Then Exit While
proximo:
            If snpFuncionario.EOF Then Exit While
            snpFuncionario.MoveNext()

        End While


    End Sub

    ''' <summary>
    ''' Creates the work table whose five columns match the INSERT in ProcessaFuncionarios. The CPF
    ''' is stored as DOUBLE so that eleven-digit numbers fit.
    ''' </summary>
    Public Function CriaTabelaTemp() As Short
        Dim LocSQLCriacao As String

        LocSQLCriacao = "CREATE TABLE " & locNomeTabela & " ("
        LocSQLCriacao = LocSQLCriacao & "cdLotacao VARCHAR (50)  NULL,"

        LocSQLCriacao = LocSQLCriacao & "cdMatricula INT  NULL,"
        LocSQLCriacao = LocSQLCriacao & "sqContrato SMALLINT NULL,"
        LocSQLCriacao = LocSQLCriacao & "nmFuncionario VARCHAR (50) NULL,"

        LocSQLCriacao = LocSQLCriacao & "NrCpf DOUBLE  NULL" & ")"

        CriaTabelaTemp = True

        If Not supCreateRecordset(LocSQLCriacao, 128, glbDatabaseWork, glbDataBaseWorkODBC, supSQLEmpty, glbPlataforma) Then Exit Function

        ' On the ODBC SQL platform the table definitions are refreshed so the new table is visible
        ' to later queries.
        If glbPlataforma = supODBCSQL Then
            glbDatabaseWork.TableDefs.Refresh()
        End If
    End Function

    ''' <summary>
    ''' Sets the organogram-break flag on the shared criteria as the form closes.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Try

            dadosSelecaoFuncionario.inOrganogramaQuebra = True
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Prints "code - description" for a job title with the "&lt;N&gt;" option, then clears the
    ''' title-break flag.
    ''' </summary>
    Private Sub ImprimeNomeCargo(ByVal parcdCargo As Short, ByVal parDsCargo As String)
        glbSQL = parcdCargo & " - " & parDsCargo
        Call supImprimeLinha(glbSQL, "<N>")
        Call supImprimeLinha("", "")
        locQuebrouCargo = False
    End Sub

    ''' <summary>
    ''' Prints the names of units from level 1 to the given level, each indented by as many spaces
    ''' as its level number.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
        Dim Nivel As Short
        If parNivel = 0 Then Exit Sub
        For Nivel = 1 To parNivel
            glbSQL = VB6Methods.String6(locTabNiveis(Nivel).Nivel, " ") & locTabNiveis(Nivel).nome
            Call supImprimeLinha(glbSQL, "<N>")
        Next Nivel
        Call supImprimeLinha("", "")
    End Sub

    ''' <summary>
    ''' Prints the count line for one level, but only for levels within the totalization depth and
    ''' only when that level read any records. It can also request a page skip and always asks for
    ''' the unit headers to be reprinted.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)
        If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then
            If locTabNiveis(Nivel).reglidos = 0 Then Exit Sub
            If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina) And (Not glbSaltouPagina) Then locSaltarDePagina = True
            If locImprimeTotal Then
                Call supImprimeLinha("", "")
                locImprimeTotal = 0
            End If
            If locTabNiveis(Nivel).Valor(1) > 0 Then
                locLinha = Space(132)
                If Nivel > 0 Then
                    ' Level totals pad the unit name with dots and cut it to 60 characters; level
                    ' 0 prints "Total Geral :" instead.
                    Call supMontaLinha(locLinha, Strings.Left("Total " & locTabNiveis(Nivel).nome & (VB6Methods.String6(16, ".")), 60), 60, "E", 14)
                Else
                    Call supMontaLinha(locLinha, Strings.Left("Total Geral : " & (VB6Methods.String6(16, " ")), 60), 60, "E", 14)
                End If
                ' The count appears in parentheses with digit grouping, so 1234 prints as
                ' "(1,234)", right-aligned in eight columns from position 75.
                Call supMontaLinha(locLinha, "(" & VB6Methods.Format6(locTabNiveis(Nivel).Valor(1), "##,##0", 0, 0) & ")", 8, "D", 75)
                Call supImprimeLinha(locLinha, "")
            End If
            locImprimeCabecalho = True
        End If
    End Sub

    ''' <summary>
    ''' Resets a slot's counters to zero. With ZeraNivel it also blanks the slot's identity;
    ''' otherwise it loads the level, code and masked code plus name from the current control-cursor
    ''' row.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, Optional ByVal ZeraNivel As Short = False)
        If ZeraNivel Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""
        Else
            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, locMascara) & "-" & snpControleQuebra("nmLotacao").Value
        End If
        locTabNiveis(Nivel).reglidos = 0
        Dim X As Short
        For X = VB6ArrayMethods.LBound6(locTabNiveis(Nivel).Valor, 1) To VB6ArrayMethods.UBound6(locTabNiveis(Nivel).Valor, 1)
            locTabNiveis(Nivel).Valor(X) = 0
        Next X
    End Sub

    Private Sub txtdsFinalidade_KeyPress(ByRef KeyAscii As Short) Handles txtdsFinalidade.KeyPress
        Try

            ' Key codes 60 and 62 are "<" and ">"; setting KeyAscii to 0 drops the keystroke.
            If KeyAscii = 60 Or KeyAscii = 62 Then
                KeyAscii = 0
            End If

        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub txtdsFinalidade_Leave() Handles txtdsFinalidade.Leave
        Try
            ' Repeats the angle-bracket check for text that bypasses KeyPress, such as pasted
            ' text, and returns focus to the field.
            If supValidaCampo(txtdsFinalidade) Then
                If InStr(1, txtdsFinalidade.Text, "<") <> 0 Then
                    Call supSMsgBox("Caracter inválido '<' no campo Título do Cabeçalho.", vbInformation)
                    Call supVoltaCampo(txtdsFinalidade)
                    Exit Sub
                ElseIf InStr(1, txtdsFinalidade.Text, ">") <> 0 Then
                    Call supSMsgBox("Caracter inválido '>' no campo Título do Cabeçalho.", vbInformation)
                    Call supVoltaCampo(txtdsFinalidade)
                    Exit Sub
                End If
            End If
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
