' Builds the annual budget report for Article 2, item X. The user picks one of eight
' classifications (one revenue, seven expense) and a management unit code, then prints a
' Stimulsoft report. On Print, ImprimeStimulSoft normalises the unit through mskcdUG_Leave and
' writes a query log entry. It then loads rows through funCarregaDados, which runs the SQL that
' funMontaSQL builds. Finally it picks a title, report code and layout file from the selected
' option and fills the report variables. Control passes through shared globals such as glbSQL,
' glbItemSelect and glbWhere. funMontaSQL reads the option array and mskcdUG.Text at the moment it
' is called, so both must be settled before data is loaded.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmAnexoTCUIncisoX
    Dim locDsCaminho As String = ""
    ''' <summary>
    ''' Report code for the selected classification. sbbButtonBar_Limpa, cmdConfigura_Click and
    ''' ImprimeStimulSoft each set it from the same option-to-code mapping.
    ''' </summary>
    Dim loccdRelatorio As Short
    ''' <summary>
    ''' Title text assigned only in sbbButtonBar_Limpa and handed to glbdsTitulo1 when the
    ''' configuration form is opened.
    ''' </summary>
    Dim locdsTitulo1 As String = ""

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        optClassificacao = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optClassificacao_007, optClassificacao_006, optClassificacao_005, optClassificacao_004, optClassificacao_003, optClassificacao_002, optClassificacao_001, optClassificacao_000})
        Me.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Clears the report globals first, then selects a report code, publishes it and the title
    ''' through globals, and opens the report configuration form modally with annual period
    ''' selection.
    ''' </summary>
    Private Sub cmdConfigura_Click()
        supLimpaVariaveisRelatorio()

        ' Index 0 is optClassificacao_007, because InitializeComponents builds the control array
        ' in reverse control order. Index 0 is the revenue option throughout this form. If no
        ' option is true, loccdRelatorio keeps its previous value.
        If optClassificacao(0).Value Then
            loccdRelatorio = 258
        ElseIf optClassificacao(1).Value Then
            loccdRelatorio = 251
        ElseIf optClassificacao(2).Value Then
            loccdRelatorio = 252
        ElseIf optClassificacao(3).Value Then
            loccdRelatorio = 255
        ElseIf optClassificacao(4).Value Then
            loccdRelatorio = 256
        ElseIf optClassificacao(5).Value Then
            loccdRelatorio = 257
        ElseIf optClassificacao(6).Value Then
            loccdRelatorio = 253
        ElseIf optClassificacao(7).Value Then
            loccdRelatorio = 254
        End If

        ' The configuration form receives the selected code only through this global.
        glbcdRelatorio = loccdRelatorio

        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 2000
        Dim frm As clrConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        ' Annual selection matches the whole-year date range that ImprimeStimulSoft passes to the
        ' report.
        frm.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelAnual

        supAbreFormModal(frm, "", True)
        ' Returns focus to the first option once the modal form closes.
        supVoltaCampo(optClassificacao(0))

    End Sub

    Private Sub Form_Load() Handles MyBase.Load


        ' With glbPortaria42 = 2, options 4 and 5 are relabelled Subfunção and Programa, matching
        ' the alternative titles ImprimeStimulSoft chooses for those options.
        If glbPortaria42 = 2 Then
            optClassificacao(4).Caption = "&Subfunção"
            optClassificacao(5).Caption = "Progra&ma"
            optClassificacao(0).HelpContextID = 8
            optClassificacao(1).HelpContextID = 8
            optClassificacao(2).HelpContextID = 8
            optClassificacao(3).HelpContextID = 8
            optClassificacao(4).HelpContextID = 8
            optClassificacao(5).HelpContextID = 8
            optClassificacao(6).HelpContextID = 8
            optClassificacao(7).HelpContextID = 8
        End If
        subPoeHelpContexIdObjetos(Me)
        mskcdUG.HelpContextID = 880000003
        ' Runs after the generic help assignment, so when SISTEMA_ENTRADA equals "IAcetil" the
        ' form and all eight options end with help id 4232.
        If SISTEMA_ENTRADA = "IAcetil" Then
            Me.HelpContextID = 4232

            optClassificacao(0).HelpContextID = 4232
            optClassificacao(1).HelpContextID = 4232
            optClassificacao(2).HelpContextID = 4232
            optClassificacao(3).HelpContextID = 4232
            optClassificacao(4).HelpContextID = 4232
            optClassificacao(5).HelpContextID = 4232
            optClassificacao(6).HelpContextID = 4232
            optClassificacao(7).HelpContextID = 4232
        End If
        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        supTornaLabelTransparente(Me)
        ' Marker consumed by the first Form_Paint, so the form is cleared once after it is first
        ' drawn.
        Me.Tag = "#LIMPAR#"
        ' Disabled here and in sbbButtonBar_Limpa, and nothing in this form enables it.
        sbbButtonBar.ButtonEnabled("Gerahtml") = False
    End Sub


    Private Sub Form_Paint() Handles MyBase.Paint

        ' Tag is reset before clearing, so later repaints skip this block and the form is cleared
        ' only once.
        If (Me.Tag = "#LIMPAR#") Then
            Me.Tag = ""
            supLimpaForm(Me)
            Me.KeyPreview = True
        End If

    End Sub


    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        ' When glbChamadoIGcetil is nonzero, unloading sends Alt+F4 to whatever window is active
        ' next.
        If glbChamadoIGcetil <> 0 Then
            SendKeys("%{F4}", False)
        End If

    End Sub


    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

        ' Users limited to one unit only see that unit in the lookup, through the glbWhere filter.
        ' A permission of 9999 leaves the lookup unfiltered.
        If glbPermissaoUG <> 9999 Then
            glbWhere = " cdUnidadeGestora = " & CStr(glbPermissaoUG) & " "
        End If
        funConsultaTabela("UnidadeGestora", True)

        ' funConsultaTabela reports the chosen key through glbItemSelect. An empty value means
        ' nothing was picked, and the field is left untouched.
        If glbItemSelect <> "" Then
            mskcdUG.Text = glbItemSelect
            ' Left-pads to four digits, for example "12" gives String6(2, "0") & "12" = "0012".
            mskcdUG.Text = VBLibrary.VB6Methods.String6((4 - VBLibrary.VB6Methods.Len6(Trim(mskcdUG.Text))), "0") & Trim(mskcdUG.Text)
            ' Reset so a later lookup cannot reuse a stale selection.
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            ' Moving focus on triggers mskcdUG_Leave, which validates the chosen unit.
            SendKeys("{TAB}", False)
        End If

    End Sub


    ''' <summary>
    ''' Validates the unit code. ImprimeStimulSoft also calls it directly, to normalise the code and
    ''' refresh the description label before the code is read.
    ''' </summary>
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

        If (supValidaCampo(mskcdUG) = True) Then
            ' A blank field falls back to the user's creation unit.
            If Trim(mskcdUG.Text) = "" Then mskcdUG.Text = glbCdUgCriacao

            ' Normalises to four digits, for example "7" becomes "0007", so later comparisons with
            ' "9999" and the report variable use one format.
            mskcdUG.Text = VBLibrary.VB6Methods.Format6(Val(mskcdUG.Text), "0000", 0, 0)
            lbldsUnidadeGestora.Caption = funBuscaUG(mskcdUG.Text, True, "")
            ' An empty description means the unit lookup failed, so focus returns to the field.
            If lbldsUnidadeGestora.Caption = "" Then
                supVoltaCampo(mskcdUG)
                Exit Sub
            End If

            ' A permission other than 9999 allows only that single unit code.
            If glbPermissaoUG <> 9999 Then
                If (Val(mskcdUG.Text)) <> glbPermissaoUG Then
                    supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)
                    supVoltaCampo(mskcdUG)
                    Exit Sub
                End If
            End If
        End If
    End Sub


    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        ImprimeStimulSoft()

    End Sub

    ''' <summary>
    ''' Restores defaults: the revenue option, its report code and title, Print enabled, and the
    ''' starting unit.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        loccdRelatorio = 258
        locdsTitulo1 = "Orçamentos Anuais (Art. 2º, Inciso X) - Receitas Previstas"

        sbbButtonBar.ButtonEnabled("Imprime") = True
        sbbButtonBar.ButtonEnabled("Gerahtml") = False
        optClassificacao(0).Value = True


        ' When glbTipoInstituicao is 1 the default unit is 9999, which funMontaSQL treats as no
        ' unit filter and which the report labels CONSOLIDADO.
        If glbTipoInstituicao = 1 Then
            mskcdUG.Text = "9999"
        Else
            mskcdUG.Text = glbCdUgCriacao
        End If
        lbldsUnidadeGestora.Caption = funBuscaUG(mskcdUG.Text, True, "")

        ' A restricted user always gets their own unit and its stored description, overriding the
        ' default chosen above.
        If glbPermissaoUG <> 9999 Then
            mskcdUG.Text = VBLibrary.VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
            lbldsUnidadeGestora.Caption = glbdsPermissaoUG
        End If

        supVoltaCampo(optClassificacao(0))

    End Sub

    ''' <summary>
    ''' Only the "Configura" event is handled; any exception it raises is shown as a translated
    ''' error message instead of propagating.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try
            Select Case parEvento

                Case "Configura"
                    Call cmdConfigura_Click()

            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub


    Private Sub ImprimeStimulSoft()


        Dim report As clsRelatorioDesenvolvimento
        Dim locDtInicial, locDtFinal As Date
        Dim locdsTitulo As String = ""
        Dim locdsArquivoRelatorio As String

        Try

            ' The dates are built as day/month strings, covering the whole exercise year.
            locDtInicial = VBLibrary.VB6Methods.CDate6("01/01/" & glbExercicio)
            locDtFinal = VBLibrary.VB6Methods.CDate6("31/12/" & glbExercicio)

            ' An empty unit falls back to the creation unit before validation.
            If (String.IsNullOrWhiteSpace(mskcdUG.Text)) Then
                mskcdUG.Text = glbCdUgCriacao
                mskcdUG.Description = glbdsUGCriacao
            End If

            mskcdUG_Leave()

            glbFuncao = Me.Caption

            ' If the log entry cannot be written, printing stops before any button or cursor
            ' change.
            If Not funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") Then
                Exit Sub
            End If

            ' Only sbbButtonBar_Limpa in this form sets Print back to enabled.
            sbbButtonBar.ButtonEnabled("Imprime") = False
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            Dim locCarregaDados As clsContainer = funCarregaDados()

            ' With no rows, a message is shown, the cursor is restored and nothing is printed.
            If locCarregaDados.Count = 0 Then

                supSMsgBox("Não existem dados a serem impressos para os filtros informados.", vbExclamation)
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' Same option-to-code mapping as cmdConfigura_Click. Only the revenue option uses its
            ' own layout file; all seven expense options share the _Orgao layout because their
            ' queries return the same column aliases.
            If optClassificacao(0).Value Then
                locdsTitulo = "(ART.2º, INCISO X) - RECEITAS PREVISTAS"
                loccdRelatorio = 258
                locdsArquivoRelatorio = "OrcamentosAnuaisIncisoX.mrt"
            ElseIf optClassificacao(1).Value Then
                locdsTitulo = "(ART.2º, INCISO X) - DESPESA FIXADA POR ORGÃO"
                loccdRelatorio = 251
                locdsArquivoRelatorio = "OrcamentosAnuaisIncisoX_Orgao.mrt"
            ElseIf optClassificacao(2).Value Then
                locdsTitulo = "(ART.2º, INCISO X) - DESPESA FIXADA POR UNIDADE ORCAMENTÁRIA"
                loccdRelatorio = 252
                locdsArquivoRelatorio = "OrcamentosAnuaisIncisoX_Orgao.mrt"
            ElseIf optClassificacao(3).Value Then
                locdsTitulo = "(ART.2º, INCISO X) - DESPESA FIXADA POR FUNÇÃO"
                loccdRelatorio = 255
                locdsArquivoRelatorio = "OrcamentosAnuaisIncisoX_Orgao.mrt"
            ElseIf optClassificacao(4).Value Then
                ' For option 4 the title depends on glbPortaria42, which also decides how
                ' funMontaSQL pads the program code.
                If glbPortaria42 = 1 Then
                    locdsTitulo = "(ART.2º, INCISO X) - DESPESA FIXADA POR PROGRAMA"
                Else
                    locdsTitulo = "(ART.2º, INCISO X) - DESPESA FIXADA POR SUBFUNÇÃO"
                End If
                loccdRelatorio = 256
                locdsArquivoRelatorio = "OrcamentosAnuaisIncisoX_Orgao.mrt"
            ElseIf optClassificacao(5).Value Then
                loccdRelatorio = 257
                If glbPortaria42 = 1 Then
                    locdsTitulo = "(ART.2º, INCISO X) - DESPESA FIXADA POR SUBPROGRAMA"
                Else
                    locdsTitulo = "(ART.2º, INCISO X) - DESPESA FIXADA POR PROGRAMA"
                End If
                locdsArquivoRelatorio = "OrcamentosAnuaisIncisoX_Orgao.mrt"
            ElseIf optClassificacao(6).Value Then
                loccdRelatorio = 253
                locdsArquivoRelatorio = "OrcamentosAnuaisIncisoX_Orgao.mrt"
                locdsTitulo = "(ART.2º, INCISO X) - DESPESA FIXADA POR FONTE DE RECURSO"
            ElseIf optClassificacao(7).Value Then
                loccdRelatorio = 254
                locdsArquivoRelatorio = "OrcamentosAnuaisIncisoX_Orgao.mrt"
                locdsTitulo = "(ART.2º, INCISO X) - DESPESA FIXADA POR GRUPO DE DESPESA"
            End If

            Dim locTituloRelatorio As String = fugRelatorioTitulo(loccdRelatorio, locdsTitulo)

            report = fugCreateDevReport(loccdRelatorio, locdsArquivoRelatorio, mskcdUG.Text, locDtInicial, locDtFinal, "", enuOrientacao.Retrato, False, 0, 0, #1/1/1900#)


            ' Attaches the report signers. If this fails, the report is not shown.
            If Not FugPublicarAssinantesRelatorio(report, loccdRelatorio, mskcdUG.Text, "") Then
                Exit Sub
            End If

            report.ConfiguraVariavel("cdUG", mskcdUG.Text)
            ' The consolidated code 9999 has no single unit description, so a fixed label is used
            ' instead.
            If mskcdUG.Text = "9999" Then
                report.ConfiguraVariavel("dsUnidadeGestora", "CONSOLIDADO")
            Else
                report.ConfiguraVariavel("dsUnidadeGestora", lbldsUnidadeGestora.Caption)
            End If
            report.ConfiguraVariavel("dsPeriodo", glbExercicio)
            report.ConfiguraVariavel("dsTipo", locdsTitulo)
            ' Database name for the plan, built from the global SQL prefix.
            report.ConfiguraVariavel("nmBancoPPA", glbPrefixoSql & "PPA")
            report.ConfiguraVariavel("nrPaginaInicial", 1)
            report.ConfiguraVariavel("dsTitulo", locTituloRelatorio)
            report.ConfiguraVariavel("nmEstadoPrefeitura", glbnmEstado)
            report.ConfiguraVariavel("nmCidadePrefeitura", glbnmCidadePrefeitura)
            report.ConfiguraVariavel("dsFonte", ObterInformacoesRodape())

            ' The container is named and rewound before being attached, so the report reads from
            ' the first row. The same data source name serves every classification.
            locCarregaDados.Name = "ORCAMENTOSANUAIS"
            locCarregaDados.MoveFirst()
            report.AdicionaContainer("OrcamentosAnuaisIncisoX_Orgao", locCarregaDados)

            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            report.MostraRelatorio()

            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            ' Clears the form after the report window is shown.
            supLimpaForm(Me)

        Catch ex As Exception
            sugTrataMensagensSistema(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Looks up the explanatory note for a unit group, report code, exercise year and exact start
    ''' and end dates. The note text is returned only through parStrRetorno.
    ''' </summary>
    Public Function funNotaExplicativa(parCdGrupoUG As Short, parCdRelatorio As Short, pardtInicial As Date,
                                        pardtFinal As Date, Optional ByRef parLinhaXLS As Integer = 0,
                                        Optional parColFim As Short = 0, Optional ByRef parStrRetorno As String = "",
                                        Optional parTamanhoLinhaExcel As Short = 0)

        Dim locContainerNEJustificativa = New clsContainer

        On Error GoTo Trata_Erro

        glbSQL = "SELECT NE.dsNotaExplicativa " & _
                 " FROM NotaExplicativa NE" & _
                 " WHERE NE.cdGrupoUnidadeGestora = " & parCdGrupoUG & _
                 "   AND NE.cdRelatorio = " & parCdRelatorio & _
                 "   AND NE.dtAnoExercicio = " & glbExercicio & _
                 "   AND NE.dtInicial = " & funSQLAjustaData(pardtInicial) & _
                 "   AND NE.dtFinal = " & funSQLAjustaData(pardtFinal)

        locContainerNEJustificativa.LoadFromSQL(glbSQL, glbDataBasePAODBC, 0, False)

        ' With no matching note, the function returns and parStrRetorno keeps whatever the caller
        ' passed in.
        If locContainerNEJustificativa.EOF = True Then
            Exit Function
        End If

        ' Three line breaks, a "NOTA EXPLICATIVA:" header line, then the first row's text.
        parStrRetorno = VBLibrary.VB6Methods.String6(3, vbNewLine)
        parStrRetorno = parStrRetorno & "NOTA EXPLICATIVA:" & vbNewLine
        parStrRetorno = parStrRetorno & locContainerNEJustificativa.FieldByName("dsNotaExplicativa").AsString

        Exit Function

' Database errors are shown to the user here instead of being raised to the caller.
Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Exit Function


    End Function

    ''' <summary>
    ''' Shows a non-cancellable progress window while the funMontaSQL query runs against the
    ''' movement database, then returns the rewound container.
    ''' </summary>
    Public Function funCarregaDados() As clsContainer

        On Error GoTo Trata_Erro

        Dim locBarraProresso As New clsProgresso
        Dim locContainerPPA As New clsContainer
        Dim locContainerDados As New clsContainer

        locBarraProresso.BotaoCancela = False
        locBarraProresso.TipoImagem = enuImagemProgresso.Saida
        locBarraProresso.Titulo = "Aguarde"
        locBarraProresso.Mensagem(1) = "Carregando Dados..."
        locBarraProresso.MostraJanela()

        ' Both masks are computed for the movement date before the query runs.
        fugRetornaMascara(enuMascara.enumsk_fonterecurso, VBLibrary.VB6Methods.CDate6(glbDtMovimento))
        fugRetornaMascara(enuMascara.enumsk_codigoaplicacao, VBLibrary.VB6Methods.CDate6(glbDtMovimento))
        locContainerDados.LoadFromSQL(funMontaSQL(), glbDatabaseMvtoODBC, 0, False)
        locContainerDados.MoveFirst()
        locBarraProresso.EscondeJanela()

        funCarregaDados = locContainerDados

        GoTo Finaliza

' Re-raises with the same number, source and description, so ImprimeStimulSoft's Catch reports the
' failure.
Trata_Erro:
        Err.Raise(Err.Number, Err.Source, Err.Description)

Finaliza:
        locBarraProresso = Nothing

    End Function


    ''' <summary>
    ''' Builds the query for the selected classification and leaves it in glbSQL. Unit filter: 9998
    ''' restricts to institution types 1, 2 and 7, 9999 applies no filter, and any other code
    ''' filters by that unit.
    ''' </summary>
    Private Function funMontaSQL() As String

        On Error GoTo Trata_Erro

        Dim locFROM As String = ""
        Dim locWHERE As String = ""
        funMontaSQL = ""

        If optClassificacao(0).Value = True Then
            ' The revenue subquery already joins UnidadeGestora, so unlike the expense branch it
            ' needs no extra FROM entry for the 9998 case.
            If Val(mskcdUG.Text) = 9998 Then
                locWHERE = " AND idTipoInstituicao IN (1,2,7) "
            ElseIf Val(mskcdUG.Text) <> 9999 Then
                locWHERE = " AND Receita.cdUnidadeGestora = " & Val(mskcdUG.Text)
            End If

            ' Revenue: the inner query totals each leaf nature. Joining through Hierarquia credits
            ' each child's totals to its parent nature, so a child with 100 adds 100 to every
            ' parent row that lists it.
            glbSQL = "SELECT Natureza.cdNaturezaReceita, Natureza.dsNaturezaReceita, Natureza.idNaturezaReceita,"
            glbSQL = glbSQL & " Sum(vlReceita) vlReceita, Nivel.nrNivel, SUM(vlDeducao) vlDeducao"
            glbSQL = glbSQL & " FROM DATAVIEW_NATUREZA_RECEITA Natureza,"
            glbSQL = glbSQL & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceitaNivel Nivel,"
            glbSQL = glbSQL & glbPrefixoPPA & "PPA.DBO.PPAHierarquiaNaturezaReceita Hierarquia,"
            ' Each leaf's forecast is gross forecast minus vlCO_ReceitaMenosEstorno, alongside the
            ' forecast deductions.
            glbSQL = glbSQL & " (SELECT Receita.idNaturezaReceita, SUM(vlReceitaPrevistaBruta - vlCO_ReceitaMenosEstorno) vlReceita, SUM(vlReceitaPrevistaDeducao) vlDeducao"
            glbSQL = glbSQL & " FROM DATAVIEW_SALDO_RECEITA Saldo, Receita, UnidadeGestora"
            glbSQL = glbSQL & " WHERE Saldo.cdReceita = Receita.cdReceita"
            ' Only January movement rows are read; the expense branches likewise use
            ' dtMesMovimento = 1.
            glbSQL = glbSQL & " AND Month (dtMovimento) = 1"
            glbSQL = glbSQL & " AND Saldo.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora" & locWHERE
            glbSQL = glbSQL & " GROUP BY Receita.idNaturezaReceita) SaldoFilhos"

            glbSQL = glbSQL & " WHERE Hierarquia.idNaturezaReceitaPai = Natureza.idNaturezaReceita"
            glbSQL = glbSQL & " AND Hierarquia.idNaturezaReceita = SaldoFilhos.idNaturezaReceita"
            glbSQL = glbSQL & " AND Nivel.idNaturezaReceitaNivel = Natureza.idNaturezaReceitaNivel"
            glbSQL = glbSQL & " GROUP BY Natureza.cdNaturezaReceita,"
            glbSQL = glbSQL & " Natureza.dsNaturezaReceita,"
            glbSQL = glbSQL & " Natureza.idNaturezaReceita,"
            glbSQL = glbSQL & " Nivel.nrNivel"
            ' Drops natures whose revenue and deduction totals are both zero.
            glbSQL = glbSQL & " HAVING Sum(vlReceita) <> 0 OR SUM(vlDeducao) <> 0"
            glbSQL = glbSQL & " ORDER BY Natureza.cdNaturezaReceita"
        Else
            If Val(mskcdUG.Text) = 9998 Then
                ' For 9998 on expenses, UnidadeGestora must be added to FROM, because
                ' idTipoInstituicao is read through the join to Despesa.
                locFROM = ", UnidadeGestora "
                locWHERE = " AND Despesa.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora AND idTipoInstituicao IN (1,2,7) "
            ElseIf Val(mskcdUG.Text) <> 9999 Then
                locWHERE = " AND SaldoDespesa.cdUnidadeGestora = " & Val(mskcdUG.Text)
            End If

            ' Every expense branch joins SaldoDespesa to Despesa on expense and unit, and aliases
            ' its output as cdOrgao, dsOrgaoUnidade and Orcado, so one report layout serves all
            ' seven.
            If optClassificacao(1).Value = True Then
                glbSQL = "SELECT Despesa.cdOrgao, dsOrgaoUnidade, Sum(vlOrcado) AS Orcado " & _
                        " FROM SaldoDespesa, " & _
                        "DATAVIEW_DESPESA Despesa, " & _
                        "OrgaoUnidade " & locFROM
                glbSQL = glbSQL & " WHERE SaldoDespesa.cdDespesa = Despesa.cdDespesa" & _
                        " AND SaldoDespesa.cdUnidadeGestora = Despesa.cdUnidadeGestora" & _
                        " AND dtMesMovimento = 1 " & locWHERE
                glbSQL = glbSQL & " AND Despesa.cdOrgao = OrgaoUnidade.cdOrgao"
                ' Unit 0 selects the organ-level description row, giving one description per
                ' organ.
                glbSQL = glbSQL & " AND OrgaoUnidade.cdunidade = 0"
                glbSQL = glbSQL & " GROUP BY Despesa.cdOrgao, dsOrgaoUnidade ORDER BY Despesa.cdOrgao"

            ElseIf optClassificacao(2).Value Then
                ' Builds a dotted code padded to two digits per part, for example organ 3 and unit
                ' 1 give "03.01".
                glbSQL = "SELECT " & _
                        " REPLICATE('0', 2 - LEN(Despesa.cdOrgao)) + RTrim(Despesa.cdOrgao) + '.' + REPLICATE('0', 2 - LEN(Despesa.cdUnidade)) + RTrim(Despesa.cdUnidade) AS cdOrgao,  "
                glbSQL = glbSQL & " dsOrgaoUnidade, Sum(vlOrcado) AS Orcado" & _
                        " FROM SaldoDespesa, " & _
                        "DATAVIEW_DESPESA Despesa, " & _
                        "OrgaoUnidade " & locFROM
                glbSQL = glbSQL & " WHERE SaldoDespesa.cdDespesa = Despesa.cdDespesa" & _
                        " AND SaldoDespesa.cdUnidadeGestora = Despesa.cdUnidadeGestora" & _
                        " AND dtMesMovimento = 1 " & locWHERE
                glbSQL = glbSQL & " AND Despesa.cdOrgao = OrgaoUnidade.cdOrgao"
                glbSQL = glbSQL & " And Despesa.cdUnidade = OrgaoUnidade.cdUnidade"
                ' Department 0 selects the unit-level description row.
                glbSQL = glbSQL & " And OrgaoUnidade.CDDEPARTAMENTO = 0"
                glbSQL = glbSQL & " GROUP BY Despesa.cdOrgao, Despesa.cdUnidade, dsOrgaoUnidade"
                glbSQL = glbSQL & " ORDER BY Despesa.cdOrgao, Despesa.cdUnidade"

            ElseIf optClassificacao(3).Value Then
                glbSQL = "SELECT REPLICATE('0', 2 - LEN( Despesa.cdFuncao)) + RTrim( Despesa.cdFuncao) As cdOrgao, " & _
                        " F.dsFuncao As dsOrgaoUnidade, Sum(vlOrcado) As Orcado "
                glbSQL = glbSQL & " FROM SaldoDespesa, " & _
                        "DATAVIEW_DESPESA Despesa, " & _
                        glbPrefixoSql & "CPC.dbo.Funcao F " & locFROM
                glbSQL = glbSQL & " WHERE SaldoDespesa.cdDespesa = Despesa.cdDespesa" & _
                        " AND SaldoDespesa.cdUnidadeGestora = Despesa.cdUnidadeGestora" & _
                        " AND dtMesMovimento = 1 " & locWHERE
                glbSQL = glbSQL & " And Despesa.cdFuncao = F.cdFuncao "
                ' Function descriptions are taken only for the active glbPortaria42 value.
                glbSQL = glbSQL & " And idPortaria42 = " & glbPortaria42
                glbSQL = glbSQL & " GROUP BY Despesa.cdFuncao,  F.dsFuncao ORDER BY Despesa.cdFuncao"

            ElseIf optClassificacao(4).Value Then
                ' The program code is padded to two digits under Portaria 1 and three under
                ' Portaria 2, so "5" gives "05" or "005".
                glbSQL = "SELECT CASE P.idPortaria42 WHEN 1 THEN" & _
                        " REPLICATE('0', 2 - LEN( Despesa.cdPrograma)) + RTrim( Despesa.cdPrograma) "
                glbSQL = glbSQL & " WHEN  2 THEN " & _
                        " REPLICATE('0', 3 - LEN( Despesa.cdPrograma)) + RTrim( Despesa.cdPrograma) END as cdOrgao," & _
                        " p.dsPrograma as dsOrgaoUnidade, Sum(vlOrcado) AS Orcado "
                glbSQL = glbSQL & " FROM SaldoDespesa, " & _
                        "DATAVIEW_DESPESA Despesa, " & _
                        glbPrefixoSql & "CPC.dbo.Programa p " & locFROM
                glbSQL = glbSQL & " WHERE SaldoDespesa.cdDespesa = Despesa.cdDespesa" & _
                        " AND SaldoDespesa.cdUnidadeGestora = Despesa.cdUnidadeGestora" & _
                        " AND dtMesMovimento = 1 " & locWHERE
                glbSQL = glbSQL & " And Despesa.cdPrograma = P.cdPrograma" & _
                        " And P.idPortaria42 = " & glbPortaria42
                glbSQL = glbSQL & " GROUP BY Despesa.cdPrograma, p.dsPrograma, P.idPortaria42 ORDER BY Despesa.cdPrograma"

            ElseIf optClassificacao(5).Value Then
                glbSQL = "SELECT Despesa.cdSubprograma As cdOrgao, dsSubprograma AS dsOrgaoUnidade, " & _
                          " Sum(vlOrcado) As Orcado" & _
                          " FROM SaldoDespesa, " & _
                          "DATAVIEW_DESPESA Despesa, "
                glbSQL = glbSQL & glbPrefixoSql & "CPC.DBO.Subprograma S  " & locFROM
                glbSQL = glbSQL & " WHERE SaldoDespesa.cdDespesa = Despesa.cdDespesa" & _
                        " AND SaldoDespesa.cdUnidadeGestora = Despesa.cdUnidadeGestora" & _
                        " AND dtMesMovimento = 1 " & locWHERE
                ' Subprogram descriptions are filtered by the active glbPortaria42 value, like
                ' functions and programs.
                glbSQL = glbSQL & " And S.idPortaria42 = " & glbPortaria42 & _
                        " And Despesa.cdSubprograma = S.cdSubPrograma" & _
                        " GROUP BY Despesa.cdSubprograma, dsSubprograma ORDER BY Despesa.cdSubprograma"

            ElseIf optClassificacao(6).Value Then
                glbSQL = "SELECT Despesa.cdFonteRecurso As cdOrgao, F.dsFonteRecurso AS dsOrgaoUnidade, " & _
                          " Sum(vlOrcado) As Orcado " & _
                          " FROM SaldoDespesa, " & _
                          "DATAVIEW_DESPESA Despesa, " & glbPrefixoSql & "CPC.DBO.FonteRecurso f " & locFROM
                glbSQL = glbSQL & " WHERE SaldoDespesa.cdDespesa = Despesa.cdDespesa" & _
                        " AND SaldoDespesa.cdUnidadeGestora = Despesa.cdUnidadeGestora" & _
                        " AND dtMesMovimento = 1 " & locWHERE
                glbSQL = glbSQL & " And Despesa.cdFonteRecurso = f.cdFonteRecurso" & _
                        " GROUP BY Despesa.cdFonteRecurso, F.dsFonteRecurso ORDER BY Despesa.cdFonteRecurso"
            ElseIf optClassificacao(7).Value Then
                ' No lookup table is joined here; code and description both come from the expense
                ' view.
                glbSQL = "SELECT cdNaturezaDespesa As cdOrgao, dsNaturezaDespesa  AS dsOrgaoUnidade, Sum(vlOrcado) As Orcado" & _
                        " From SaldoDespesa, " & _
                        "DATAVIEW_DESPESA Despesa " & locFROM
                glbSQL = glbSQL & " WHERE SaldoDespesa.cdDespesa = Despesa.cdDespesa" & _
                        " AND SaldoDespesa.cdUnidadeGestora = Despesa.cdUnidadeGestora" & _
                        " AND dtMesMovimento = 1 " & locWHERE
                glbSQL = glbSQL & " GROUP BY cdNaturezaDespesa, dsNaturezaDespesa ORDER BY cdNaturezaDespesa"
            End If
        End If

        funMontaSQL = glbSQL

        Exit Function

' Any error while building the string is re-raised unchanged to funCarregaDados.
Trata_Erro:

        Err.Raise(Err.Number, Err.Source, Err.Description)
        Exit Function

    End Function
End Class
