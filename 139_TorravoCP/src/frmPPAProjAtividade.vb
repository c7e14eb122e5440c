' Builds two spreadsheet reports for the PPA or LDO module: a list of actions with product and
' status, and a per-program "Identificação de Programas" sheet with objective, target public,
' nature, dates and indicators. Form_Load fills the choice list. Unless the data is pre-2010 PPA,
' Form_Load also creates the session views at once; for pre-2010 PPA data the views are created
' only after the version typed in mskNrVersao is validated. glfSufixoView names those views in
' every query and is used again to drop them on unload. Printing first loads the report
' configuration into the loc fields and then dispatches on the chosen list entry. Both report
' routines write cells by moving the shared row cursor locLinhaXLS.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support

Public Class frmPPAProjAtividade

    Private snpPPADefinicao As VBLibrary.DAORecordset
    ''' <summary>
    ''' Main rows of whichever report is running. It is opened by supCreateRecordset in each report
    ''' routine and closed on the empty-result path, on setup failures and at the end of printing.
    ''' </summary>
    Private snpRelatorio As VBLibrary.DAORecordset
    ''' <summary>
    ''' Set by Form_Paint when the form is cleared. The first Leave of cboTabela or mskNrVersao
    ''' consumes it and sends focus back instead of acting.
    ''' </summary>
    Private locPrimeiraVez As Boolean
    ''' <summary>
    ''' Set by sbbButtonBar_Limpa when the version field is reset, so the next mskNrVersao_Leave
    ''' returns focus instead of validating an empty version.
    ''' </summary>
    Private glfLimpouTela As Boolean
    ''' <summary>
    ''' Suffix returned by the view-creation routines and appended to every Query view name used
    ''' here. It is empty until subCriaView runs, and Form_Unload drops the views only when it is
    ''' not blank.
    ''' </summary>
    Private glfSufixoView As String

    ''' <summary>
    ''' Current spreadsheet row. It is set to 1 when a report starts and passed to each
    ''' supXLSPulaLinha call; the cell, merge and border calls that follow address rows relative to
    ''' it.
    ''' </summary>
    Private locLinhaXLS As Integer
    Private locRelatório As String
    ''' <summary>
    ''' Tag string built per report. It is passed through fugPublicaTB and
    ''' FugPublicarAssinantesRelatorio before supXLSInicializaRelatorio receives it.
    ''' </summary>
    Private locParametro As String
    Private locExercicio As String
    ''' <summary>
    ''' Column count handed to fugImprimeInformacaoAdicionalRelatorio by both reports.
    ''' </summary>
    Private Const locColunaXLS As Short = 3

    Private snpConfiguracaoRelatorio As VBLibrary.DAORecordset

    ''' <summary>
    ''' Report code used to read ConfiguracaoRelatorio and to start the spreadsheet. It is assigned
    ''' in sbbButtonBar_Limpa and copied to glbcdRelatorio before the configuration dialog opens.
    ''' </summary>
    Private loccdRelatorio As Short
    ''' <summary>
    ''' Blank rows written before the closing comments. This value, the three comment fields and the
    ''' margins below are filled from the configuration row at print time; when no row exists, the
    ''' values from the last print stay in use.
    ''' </summary>
    Private locnrSaltoLinhas As Short
    Private locdsComentario1 As String
    Private locdsComentario2 As String
    Private locdsComentario3 As String
    ''' <summary>
    ''' S when the configuration's idRodape is 1, N otherwise.
    ''' </summary>
    Private locidImprimeRodape As String
    Private locNrMargemSuperior As Short
    Private locNrMargemEsquerda As Short

    ''' <summary>
    ''' Four-digit program code captured by mskcdPrograma_KeyPress. mskcdPrograma_Change writes it
    ''' back into the field when a fifth character is not the all-programs marker.
    ''' </summary>
    Private glfPrograma As Short
    ''' <summary>
    ''' Date mask for month/year cells, chosen once in Form_Load through ObterMascaraMesAno.
    ''' </summary>
    Private glfMascaraMesAno As String

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Opens the report configuration dialog for this report's code, limited to period selection
    ''' with the management unit locked. Afterwards focus goes to the version field when it is shown
    ''' and still editable, and to the choice list otherwise. glbcdRelatorio is assigned after
    ''' supLimpaVariaveisRelatorio, so the dialog sees this form's report code.
    ''' </summary>
    Private Sub cmdConfigura_Click()

        supLimpaVariaveisRelatorio()
        glbcdRelatorio = loccdRelatorio

        Dim controlador = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        With controlador
            .PeriodoSelecao = enuPeriodoSelecaoNE.sudtPorPeriodo
            .BloqueiaUnidadeGestora = True
        End With
        supAbreFormModal(controlador, "", True)

        If frameVersao.Visible Then
            If mskNrVersao.Enabled = False Then
                supVoltaCampo(cboTabela)
            Else
                supVoltaCampo(mskNrVersao)
            End If
        Else
            supVoltaCampo(cboTabela)
        End If

    End Sub

    ''' <summary>
    ''' Writes up to three configured closing comments below the report body. Nothing happens when
    ''' all three trim to empty. Otherwise locnrSaltoLinhas blank rows are skipped first. Each
    ''' non-blank comment then goes to column 1, merged across columns 1 to 3, one row per comment,
    ''' so a blank comment leaves no gap. This runs only when fugImprimeInformacaoAdicionalRelatorio
    ''' returns False.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()

        ' Concatenating the trimmed comments tests all three at once: the block runs if any one of
        ' them has text.
        If RTrim(Trim(locdsComentario1)) & Trim(locdsComentario2) & Trim(locdsComentario3) <> "" Then
            Dim Maior As Short
            Dim ctrMaior As Short
            Dim ctrMaiorQue As Short

            Maior = Len(RTrim(locdsComentario1))
            Maior = IIf(Maior > Len(RTrim(locdsComentario2)), Maior, Len(RTrim(locdsComentario2)))
            Maior = IIf(Maior > Len(RTrim(locdsComentario3)), Maior, Len(RTrim(locdsComentario3)))

            ctrMaiorQue = 1 + ((6 - Int(Maior / 20)) * 10)

            For ctrMaior = 1 To locnrSaltoLinhas
                supXLSPulaLinha(1, locLinhaXLS)
            Next
            If Trim(locdsComentario1) <> "" Then
                supXLSImprimeCelula(locdsComentario1, locLinhaXLS, 1, "E", 0008, XL_ESTILO.SemEstilo, "", Nothing, Nothing, "", XL_FORMATO.sudtSemFormatação, "", False, 0)
                supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
                supXLSPulaLinha(1, locLinhaXLS)
            End If

            If Trim(locdsComentario2) <> "" Then
                supXLSImprimeCelula(locdsComentario2, locLinhaXLS, 1, "E", 0008, XL_ESTILO.SemEstilo, "", Nothing, Nothing, "", XL_FORMATO.sudtSemFormatação, "", False, 0)
                supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
                supXLSPulaLinha(1, locLinhaXLS)
            End If

            If Trim(locdsComentario3) <> "" Then
                supXLSImprimeCelula(locdsComentario3, locLinhaXLS, 1, "E", 0008, XL_ESTILO.SemEstilo, "", Nothing, Nothing, "", XL_FORMATO.sudtSemFormatação, "", False, 0)
                supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
                supXLSPulaLinha(1, locLinhaXLS)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Row height for a long text cell, worked out from its length. Length divided by 140 gives an
    ''' estimated line count, scaled by 16 when above 3 and by 20 otherwise, with 14 as the floor.
    ''' For example, 700 characters give 5 lines and height 80; 280 give 2 and 40; 50 give about
    ''' 7.1, which is raised to 14. A length of exactly 3000 gets 405 directly.
    ''' </summary>
    Private Function funCalculaAltura(ByVal Expressao As String) As Double

        Dim lc As Integer
        Dim alturalinha As Double

        lc = VB6Methods.Len6(Expressao)
        If lc = 3000 Then
            alturalinha = 405
        Else
            alturalinha = lc / 140
            If alturalinha > 3 Then
                alturalinha = alturalinha * 16
            Else
                alturalinha = alturalinha * 20
            End If
        End If

        If alturalinha < 14 Then
            funCalculaAltura = 14
        Else
            funCalculaAltura = alturalinha
        End If

    End Function

    ''' <summary>
    ''' Builds the Identificação de Programas sheet: one block per row of the program view. Rows are
    ''' limited to programs present in the active module's definition view and, unless 99999 is
    ''' typed, to the program in mskcdPrograma. Each block prints denomination, objective, target
    ''' public, nature with dates, and the program's indicators, read by a second query per row. The
    ''' routine returns without output when the query fails or finds no rows, and leaves the loop
    ''' when glbRelatorioCancelado is set.
    ''' </summary>
    Private Sub subIdentificacaoPrograma()

        Dim intCorte As Short
        Dim cdPrograma As Short
        Dim strdsObjetivo As String

        strdsObjetivo = ""
        ' cdPrograma stays 9999 throughout. This is the value handed to fugPublicaTB,
        ' FugPublicarAssinantesRelatorio and fugImprimeInformacaoAdicionalRelatorio, not the
        ' program typed in the form.
        cdPrograma = 9999
        glbSQL = "SELECT PPAPrograma.cdPrograma, PPAPrograma.dsPrograma, PPAPrograma.dsObjetivo, PPAPrograma.dsPublicoAlvo, "
        glbSQL = glbSQL & " PPAPrograma.inNatureza, PPAPrograma.dtInicial, PPAPrograma.dtFinal "
        glbSQL = glbSQL & " FROM QueryPPAPrograma" & glfSufixoView & " PPAPrograma "
        ' The module decides which definition view restricts the programs; both view names carry
        ' glfSufixoView.
        If glbModuloPPA Then
            glbSQL = glbSQL & " WHERE cdPrograma in (SELECT cdPrograma FROM QueryPPADefinicaoProjAtividade" & glfSufixoView & " ) "
        Else
            glbSQL = glbSQL & " WHERE cdPrograma in (SELECT cdPrograma FROM QueryLDODefinicaoProjAtividade" & glfSufixoView & " ) "
        End If
        ' Only pre-2010 PPA data leaves out rows flagged idOperacao 'E'.
        If glbModuloPPA And glbDadosPPA.DataInicial < 2010 Then
            glbSQL = glbSQL + " And idOperacao <> 'E'"
        End If

        ' 99999 is the all-programs value set by CarregaInformacaoPadrao; any other number filters
        ' the report to one program.
        If Val(mskcdPrograma.Text) <> 99999 Then
            glbSQL = glbSQL & " AND cdPrograma = " & Val(mskcdPrograma.Text)
        End If
        glbSQL = glbSQL & " ORDER BY PPAPrograma.cdPrograma"
        If Not supCreateRecordset(glbSQL, 0, _
                              glbDataBasePA, glbDataBasePAODBC, _
                              sudtForward, glbPlataforma, _
                              snpRelatorio) Then
            Exit Sub
        End If

        ' On an empty result the recordset is closed and a message shown before the hourglass is
        ' set, so the pointer is left as it was.
        If snpRelatorio.EOF Then
            snpRelatorio.Close()
            supSMsgBox("M9999 - Não existem registros a serem impressos!", vbInformation)
            Exit Sub
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        locParametro = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><logo><REPETE:05>"
        locParametro = locParametro & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & Chr(13) & "<@Data@> <@Hora@>>"
        locParametro = locParametro & "<RODAPEESQUERDO=" & ObterInformacoesRodape() & ">>"

        ' Day-first strings give the first and last day of glbExercicio as the period passed to
        ' fugPublicaTB.
        Dim locDataInicial As Date : locDataInicial = VB6Methods.CDate6("01" & "/" & "01" & "/" & CStr(glbExercicio))
        Dim locDataFinal As Date : locDataFinal = VB6Methods.CDate6("31" & "/" & "12" & "/" & CStr(glbExercicio))

        locParametro = fugPublicaTB(locParametro, glbExercicio, 4, 1, 13, locDataInicial, locDataFinal, cdPrograma)

        ' Each setup step must succeed in turn: a False result closes snpRelatorio and ends the
        ' routine before any cell is written.
        If Not FugPublicarAssinantesRelatorio(loccdRelatorio, cdPrograma, enuTipoSaidaRelatorio.sudtPlanilha, locParametro) Then
            snpRelatorio.Close()
            Exit Sub
        End If

        If Not supXLSInicializaRelatorio(loccdRelatorio, locParametro, True) Then
            snpRelatorio.Close()
            Exit Sub
        End If

        ' Four centered title rows, each merged across columns 1 to 3, then one blank row before
        ' the first program.
        locLinhaXLS = 1
        supXLSImprimeCelula(Trim(glbGenericas.NomeCliente) & " - " & glbUFPrefeitura, locLinhaXLS, 1, "C", 0000)
        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
        supXLSPulaLinha(1, locLinhaXLS)

        supXLSImprimeCelula("Plano Plurianual", locLinhaXLS, 1, "C", 0000)
        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
        supXLSPulaLinha(1, locLinhaXLS)

        supXLSImprimeCelula("Identificação de Programas", locLinhaXLS, 1, "C", 0000, XL_ESTILO.sudtNegrito)
        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
        supXLSPulaLinha(1, locLinhaXLS)

        supXLSImprimeCelula(locExercicio, locLinhaXLS, 1, "C", 0000)
        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
        supXLSPulaLinha(2, locLinhaXLS)

        ' intCorte holds the current program code. Each change of cdPrograma starts a new page,
        ' while the first program prints on the page already begun.
        intCorte = snpRelatorio("cdPrograma").Value

        Do While Not snpRelatorio.EOF
            If glbRelatorioCancelado Then
                Exit Do
            End If

            If intCorte <> snpRelatorio("cdPrograma").Value Then
                supXLSNovaPagina(locLinhaXLS)
                intCorte = snpRelatorio("cdPrograma").Value
            End If

            supXLSImprimeCelula("01. Denominação", locLinhaXLS, 1, "E", 0008)
            supXLSPulaLinha(1, locLinhaXLS)

            ' Tabs and line breaks are stripped so the description stays on one merged row of
            ' fixed height 35. The bordered range starts one row up to take in the caption row.
            supXLSImprimeCelula(snpRelatorio("cdPrograma").Value & " - " & Replace(Replace(Replace(Trim(snpRelatorio("dsPrograma").Value), vbTab, ""), vbLf, ""), vbCr, ""), locLinhaXLS, 1, "E", 10, , , , , "S", , , 1)
            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
            supXLSAjustaLinha(locLinhaXLS, 35)
            supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS, 3)

            supXLSPulaLinha(1, locLinhaXLS)

            supXLSImprimeCelula("02. Objetivo", locLinhaXLS, 1, "E", 0008)
            supXLSPulaLinha(1, locLinhaXLS)
            strdsObjetivo = Replace(Replace(Replace(Trim(snpRelatorio("dsObjetivo").Value), vbTab, ""), vbLf, ""), vbCr, "")
            supXLSImprimeCelula(strdsObjetivo, locLinhaXLS, 1, "E", 10, , , , , "S", , , 1)
            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
            ' The objective's row height grows with its length through funCalculaAltura, instead
            ' of the fixed 35 used for the other text blocks.
            supXLSAjustaLinha(locLinhaXLS, funCalculaAltura(strdsObjetivo))
            supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS, 3)

            supXLSPulaLinha(1, locLinhaXLS)

            supXLSImprimeCelula("03. Público-alvo", locLinhaXLS, 1, "E", 0008)
            supXLSPulaLinha(1, locLinhaXLS)
            supXLSImprimeCelula(snpRelatorio("dsPublicoAlvo"), locLinhaXLS, 1, "E", 10, , , , , "S", , , 1)
            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
            supXLSAjustaLinha(locLinhaXLS, 35)
            supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS, 3)

            supXLSPulaLinha(1, locLinhaXLS)

            supXLSImprimeCelula("                            (se temporária preencher os próximos itens):", locLinhaXLS, 1, "E", 0006, XL_ESTILO.SemEstilo, "", Nothing, Nothing, "", XL_FORMATO.sudtSemFormatação, "", False, 0)
            supXLSPulaLinha(1, locLinhaXLS)

            supXLSImprimeCelula("04. Natureza", locLinhaXLS, 1, "E", 0008)
            supXLSImprimeCelula("05. Início Previsto(mm/aaaa)", locLinhaXLS, 2, "E", 0000)
            supXLSImprimeCelula("06. Término Previsto(mm/aaaa)", locLinhaXLS, 3, "E", 0000)
            supXLSPulaLinha(1, locLinhaXLS)

            ' inNatureza 1 ticks Contínua and any other value ticks Temporária. Start and end
            ' dates are printed only for 0, so a value other than 0 or 1 shows Temporária with
            ' empty dates.
            If snpRelatorio("inNatureza").Value = 1 Then
                supXLSImprimeCelula("[x]Contínua        [ ]Temporária", locLinhaXLS, 1, "E", 0010, , , , , "C")
            Else
                supXLSImprimeCelula("[ ]Contínua        [x]Temporária", locLinhaXLS, 1, "E", 0010, , , , , "C")
            End If

            If snpRelatorio("inNatureza").Value = 0 Then
                supXLSImprimeCelula(snpRelatorio("dtInicial"), locLinhaXLS, 2, "E", 10, , , , , "C", XL_FORMATO.sudtFormatoData, glfMascaraMesAno)
                supXLSImprimeCelula(snpRelatorio("dtFinal"), locLinhaXLS, 3, "E", 0000, , , , , "C", XL_FORMATO.sudtFormatoData, glfMascaraMesAno)
            End If
            supXLSAjustaLinha(locLinhaXLS, 35)
            ' Borders span the three rows from the note line down to the values row.
            supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS, 3, , , , XL_BORDAINTERNA.sudtHorizontal, 1, 0)

            supXLSPulaLinha(1, locLinhaXLS)

            supXLSImprimeCelula("07. Indicadores", locLinhaXLS, 1, "E", 0008)
            supXLSPulaLinha(2, locLinhaXLS)
            ' Fetches this program's indicators for the current PPA key and the version typed in
            ' mskNrVersao, excluding idOperacao 'E', in nrSequencial order. The rows are then read
            ' back through glbSnapShot.
            glbSQL = "SELECT PPAIndicadores.dsIndicador, PPAIndicadores.nrIndiceAtual, PPAIndicadores.nmFonte, PPAIndicadores.idApuracao, "
            glbSQL = glbSQL & " PPAIndicadores.nrIndicePrevisto, PPAIndicadores.dtApuracao, PPAIndicadores.nrSequencial"
            glbSQL = glbSQL & " FROM PPAIndicadores"
            glbSQL = glbSQL & " WHERE cdChavePrimaria = " & Val(glbDadosPPA.cdPPA)
            glbSQL = glbSQL & " AND cdPrograma = " & snpRelatorio("cdPrograma").Value
            glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
            glbSQL = glbSQL & " AND idOperacao <> 'E'"
            glbSQL = glbSQL & " ORDER BY nrSequencial"
            If Not supCreateRecordset(glbSQL, 0, _
                                  glbDataBasePA, glbDataBasePAODBC, _
                                  sudtForward, glbPlataforma) Then
                Exit Sub
            End If
            ' With no indicators, headers 08 to 10 and the Fonte block are skipped entirely.
            If Not glbSnapShot.EOF Then
                ' First pass: each indicator description on its own merged row of height 15.
                Do While Not glbSnapShot.EOF

                    supXLSImprimeCelula(glbSnapShot("dsIndicador"), locLinhaXLS, 1, "J", 0010, , , , , "C")
                    supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
                    supXLSAjustaLinha(locLinhaXLS, 15)
                    supXLSPulaLinha(1, locLinhaXLS)

                    glbSnapShot.MoveNext()
                Loop
                ' Rewound so the second pass prints the values of the same indicators in the same
                ' order.
                If glbSnapShot.RecordCount > 0 Then
                    glbSnapShot.MoveFirst()
                End If
                supXLSImprimeCelula("08. Índice mais recente", locLinhaXLS, 1, "E", 0008)
                supXLSImprimeCelula("09. Apurado em (mm/aaaa)", locLinhaXLS, 2, "E", 0000)
                supXLSImprimeCelula("10. Índice desejado ao final do PROGRAMA", locLinhaXLS, 3, "E", 0000)
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS + 1, 3, XL_BORDAEXTERNA.sudtLinhaContinua, 1, 0, XL_BORDAINTERNA.sudtHorizontal, 1, 0)

                supXLSPulaLinha(2, locLinhaXLS)

                Do While Not glbSnapShot.EOF
                    ' idApuracao N prints the current index, its date when not null, and the
                    ' target index. Any other value prints the in-progress text and dashes.
                    If glbSnapShot("idApuracao").Value = "N" Then
                        supXLSImprimeCelula(glbSnapShot("nrIndiceAtual"), locLinhaXLS, 1, "E", 10, , , , , "C")
                        If Not IsNull(glbSnapShot("dtApuracao").Value) Then
                            supXLSImprimeCelula(glbSnapShot("dtApuracao"), locLinhaXLS, 2, "E", 0000, , , , , "C", XL_FORMATO.sudtFormatoData, glfMascaraMesAno)
                        End If
                        supXLSImprimeCelula(glbSnapShot("nrIndicePrevisto"), locLinhaXLS, 3, "E", 0000, , , , , "C")
                    Else
                        supXLSImprimeCelula("Índice em Apuração", locLinhaXLS, 1, "E", 10, , , , , "C")
                        supXLSImprimeCelula(" - ", locLinhaXLS, 2, "E", 0000, , , , , "C", XL_FORMATO.sudtFormatoData, glfMascaraMesAno)
                        supXLSImprimeCelula(" - ", locLinhaXLS, 3, "E", 0000, , , , , "C")
                    End If

                    supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 3, 0, 0, 0, XL_BORDAINTERNA.sudtHorizontal, 1, 0)

                    supXLSPulaLinha(1, locLinhaXLS)
                    glbSnapShot.MoveNext()
                Loop

                ' Rewound again, so the source printed below is taken from the first indicator row
                ' only.
                supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS, 3, XL_BORDAEXTERNA.sudtLinhaOutline, 1, 0, 0, 0, 0)
                If glbSnapShot.RecordCount > 0 Then
                    glbSnapShot.MoveFirst()
                End If
                supXLSImprimeCelula("Fonte", locLinhaXLS, 1, "E", 0008)
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 3, XL_BORDAEXTERNA.sudtLinhaContinua, 1, 0, 0, 0, 0)

                supXLSPulaLinha(2, locLinhaXLS)

                ' The source block is written only when the first indicator's nmFonte is not
                ' blank.
                If Trim(glbSnapShot("nmFonte").Value) <> "" Then
                    supXLSImprimeCelula(glbSnapShot("nmFonte"), locLinhaXLS, 1, "E", 10)
                    supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
                    supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS, 3, XL_BORDAEXTERNA.sudtLinhaOutline, 1, 0, 0, 0, 0)
                    supXLSPulaLinha(1, locLinhaXLS)
                End If
            End If

            ' Closed for every program row, with or without indicators, before the next program is
            ' fetched.
            glbSnapShot.Close()
            snpRelatorio.MoveNext()
        Loop


        ' The key passed is glbCdUgCriacao unless glbTipoInstituicao is 1, in which case it is
        ' cdPrograma (9999). A False result means the closing comments are printed instead.
        If Not fugImprimeInformacaoAdicionalRelatorio(If(glbTipoInstituicao <> 1, glbCdUgCriacao, cdPrograma), loccdRelatorio, enuTipoSaidaRelatorio.sudtPlanilha, VB6Methods.CDate6("01/01/" & CStr(glbExercicio)), VB6Methods.CDate6("31/12/" & CStr(glbExercicio)), locLinhaXLS, locColunaXLS) Then
            ImprimeComentarioFinal()
        End If

        ' Once no more rows are written, locLinhaXLS is reused here as the column index: columns 1
        ' to 3 get width 41.
        For locLinhaXLS = 1 To 3
            supXLSAjustaColuna(locLinhaXLS, 41)
        Next

        supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior _
                        , glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 0)

        supXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)

        snpRelatorio.Close()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


    End Sub
    ''' <summary>
    ''' Builds the Levantamento Preliminar das Ações sheet: a header row, then one row per action
    ''' with code, description, product and status. Actions come from the action view, restricted to
    ''' actions in the active module's definition view and ordered by destination, action and
    ''' sub-action. Products are attached by a left outer join.
    ''' </summary>
    Private Sub subLevantamentoAcoes()

        Dim cdPrograma As Short
        Dim cdPPA As Integer, nrVersao As Integer

        cdPrograma = 9999

        ' Pre-2010 PPA data joins products of the current PPA key and the typed version; in every
        ' other case the join uses key 0 and version 0.
        If glbModuloPPA And glbDadosPPA.DataInicial < 2010 Then
            cdPPA = glbDadosPPA.cdPPA
            nrVersao = mskNrVersao.Text
        Else
            cdPPA = 0
            nrVersao = 0
        End If

        glbSQL = "SELECT Proj.cdDestino, Proj.cdProjetoAtividade, Proj.cdSubprojetoSubatividade, Proj.dsProjetoAtividade, "
        glbSQL = glbSQL & " Proj.inSituacao, Prod.dsProduto"
        glbSQL = glbSQL & " FROM QueryPPAProjetoAtividade" & glfSufixoView & " Proj LEFT OUTER JOIN"
        glbSQL = glbSQL & " PPAProdutos Prod ON Proj.cdProduto = Prod.cdProduto and Prod.cdChaveprimaria = " & cdPPA
        glbSQL = glbSQL & " AND Prod.NrVersao = " & nrVersao
        If glbModuloPPA Then
            glbSQL = glbSQL & " WHERE cdProjetoAtividade in (SELECT cdProjetoAtividade FROM QueryPPADefinicaoProjAtividade" & glfSufixoView & " ) "
        Else
            glbSQL = glbSQL & " WHERE cdProjetoAtividade in (SELECT cdProjetoAtividade FROM QueryLDODefinicaoProjAtividade" & glfSufixoView & " ) "
        End If
        If glbModuloPPA And glbDadosPPA.DataInicial < 2010 Then
            ' Pre-2010 PPA data drops action and product rows flagged 'E'.
            glbSQL = glbSQL + " And Proj.idOperacao <> 'E'"
            glbSQL = glbSQL + " And Prod.idOperacao <> 'E'"
        End If
        ' Se modulo = PPA e Ano >= 2010, buscar sempre última versão para cada ação
        If glbModuloPPA And glbDadosPPA.DataInicial >= 2010 Then
            ' From 2010 on, only the row with the latest dtAlteracao is kept for each destination,
            ' action, sub-action, product and key. Only changes whose year lies between
            ' DataInicial and DataFinal are considered.
            glbSQL = glbSQL + " AND Proj.dtAlteracao = (SELECT max(dtAlteracao)"
            glbSQL = glbSQL + "                        FROM QueryPPAProjetoAtividade" & glfSufixoView & " PA"
            glbSQL = glbSQL + "                       WHERE PA.cdDestino = Proj.cdDestino"
            glbSQL = glbSQL + "                         AND PA.cdProjetoAtividade = Proj.cdProjetoAtividade"
            glbSQL = glbSQL + "                         AND PA.cdSubprojetoSubatividade = Proj.cdSubprojetoSubatividade"
            glbSQL = glbSQL + "                         AND PA.cdProduto = Proj.cdProduto"
            glbSQL = glbSQL + "                         AND PA.cdChaveprimaria = Proj.cdChaveprimaria"
            glbSQL = glbSQL + "                         AND YEAR(PA.dtAlteracao) BETWEEN " & glbDadosPPA.DataInicial & " AND " & glbDadosPPA.DataFinal & ")"
        End If
        glbSQL = glbSQL & " ORDER BY cdDestino, cdProjetoAtividade, cdSubprojetoSubatividade"
        If Not supCreateRecordset(glbSQL, 0, _
                              glbDataBasePA, glbDataBasePAODBC, _
                              sudtForward, glbPlataforma, _
                              snpRelatorio) Then
            Exit Sub
        End If


        If snpRelatorio.EOF Then
            snpRelatorio.Close()
            supSMsgBox("Não existem registros a serem impressos!", vbInformation)
            Exit Sub
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        locParametro = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><logo><REPETE:06>"
        locParametro = locParametro & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & Chr(13) & "<@Data@> <@Hora@>>"
        locParametro = locParametro & "<RODAPEESQUERDO=" & ObterInformacoesRodape() & ">>"

        Dim locDataInicial As Date : locDataInicial = VB6Methods.CDate6("01" & "/" & "01" & "/" & CStr(glbExercicio))
        Dim locDataFinal As Date : locDataFinal = VB6Methods.CDate6("31" & "/" & "12" & "/" & CStr(glbExercicio))

        locParametro = fugPublicaTB(locParametro, glbExercicio, 4, 1, 13, locDataInicial, locDataFinal, cdPrograma)

        ' Same setup chain as in subIdentificacaoPrograma: any failing step closes snpRelatorio
        ' and returns before writing.
        If Not FugPublicarAssinantesRelatorio(loccdRelatorio, cdPrograma, enuTipoSaidaRelatorio.sudtPlanilha, locParametro) Then
            snpRelatorio.Close()
            Exit Sub
        End If

        If Not supXLSInicializaRelatorio(loccdRelatorio, locParametro, True) Then
            snpRelatorio.Close()
            Exit Sub
        End If

        ' Title rows here merge four columns, matching the four report columns.
        locLinhaXLS = 1

        supXLSImprimeCelula(Trim(glbGenericas.NomeCliente) & " - " & glbUFPrefeitura, locLinhaXLS, 1, "C", 0000)
        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 4)
        supXLSPulaLinha(1, locLinhaXLS)

        supXLSImprimeCelula("Plano Plurianual", locLinhaXLS, 1, "C", 0000)
        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 4)
        supXLSPulaLinha(1, locLinhaXLS)

        supXLSImprimeCelula("Levantamento Preliminar das Ações", locLinhaXLS, 1, "C", 0000, XL_ESTILO.sudtNegrito)
        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 4)
        supXLSPulaLinha(1, locLinhaXLS)

        supXLSImprimeCelula(locExercicio, locLinhaXLS, 1, "C", 0000)
        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 4)
        supXLSPulaLinha(2, locLinhaXLS)

        ' Header row, bordered and shaded through supXLSPintaCelulas before the first data row.
        supXLSImprimeCelula("Código", locLinhaXLS, 1, "C", 0000, , , , , "C")
        supXLSImprimeCelula("Descrição da Ação", locLinhaXLS, 2, "C", 0000, , , , , "C")
        supXLSImprimeCelula("Produto", locLinhaXLS, 3, "C", 0000, , , , , "C")
        supXLSImprimeCelula("Situação", locLinhaXLS, 4, "C", 0000, , , , , "C")

        supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, , 1, 0, XL_BORDAINTERNA.sudtHorizontal, 1, 0)
        supXLSPintaCelulas(locLinhaXLS, 1, locLinhaXLS, 4, 15)
        supXLSPulaLinha(1, locLinhaXLS)

        Do While Not snpRelatorio.EOF
            If glbRelatorioCancelado Then
                Exit Do
            End If

            ' The code is cdDestino followed by cdProjetoAtividade padded to three digits:
            ' destination 1 and action 7 give 1007.
            supXLSImprimeCelula(snpRelatorio("cdDestino").Value & VB6Methods.Format6(snpRelatorio("cdProjetoAtividade").Value, "000"), locLinhaXLS, 1, "C", 0000, , , , , "C", XL_FORMATO.sudtFormatoData, "0,000")
            supXLSImprimeCelula(Replace(Replace(Replace(Trim(snpRelatorio("dsProjetoAtividade").Value), vbTab, ""), vbLf, ""), vbCr, ""), locLinhaXLS, 2, "J", 0000, , , , , "C")
            supXLSAjustaColuna(2, 60)
            supXLSImprimeCelula(Trim(snpRelatorio("dsProduto").Value), locLinhaXLS, 3, "E", 0000, , , , , "C")
            ' inSituacao 0 shows Nova; any other value shows Em Andamento.
            supXLSImprimeCelula(If(snpRelatorio("inSituacao").Value = 0, "Nova", "Em Andamento"), locLinhaXLS, 4, "", 0000, , , , , "C")
            supXLSAjustaLinha(locLinhaXLS, 20)
            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, XL_BORDAEXTERNA.sudtLinhaOutline, 1, 0, XL_BORDAINTERNA.sudtHorizontal, 1, 0)
            supXLSPulaLinha(1, locLinhaXLS)

            snpRelatorio.MoveNext()
        Loop


        ' Same key choice and fallback to the closing comments as in subIdentificacaoPrograma.
        If Not fugImprimeInformacaoAdicionalRelatorio(If(glbTipoInstituicao <> 1, glbCdUgCriacao, cdPrograma), loccdRelatorio, enuTipoSaidaRelatorio.sudtPlanilha, VB6Methods.CDate6("01/01/" & CStr(glbExercicio)), VB6Methods.CDate6("31/12/" & CStr(glbExercicio)), locLinhaXLS, locColunaXLS) Then
            ImprimeComentarioFinal()
        End If

        ' Ajuste de colunas
        For locLinhaXLS = 1 To 4
            ' locLinhaXLS again serves as the column index: column 2 gets width 85, the other
            ' three 0.
            If locLinhaXLS = 2 Then
                supXLSAjustaColuna(locLinhaXLS, 85)
            Else
                supXLSAjustaColuna(locLinhaXLS, 0)
            End If
        Next

        supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior _
                        , glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 90)

        supXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)

        snpRelatorio.Close()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Shows the program field only for the Identificação de Programas entry (item data 2) and
    ''' resets it to all programs. The first Leave after a clear only returns focus. For pre-2010
    ''' PPA data nothing happens until a version has been typed.
    ''' </summary>
    Private Sub cboTabela_Leave() Handles cboTabela.Leave
        'Apresentando dependendo da tabela
        If supValidaCampo(cboTabela) <> True Then
            Exit Sub
        End If

        If glbModuloPPA And glbDadosPPA.DataInicial < 2010 Then
            If mskNrVersao.Text = "" Then
                Exit Sub
            End If
        End If

        If locPrimeiraVez Then
            locPrimeiraVez = False
            supVoltaCampo(cboTabela)
            Exit Sub
        End If

        If Val(cboTabela.ItemData(cboTabela.ListIndex)) = 2 Then
            mskcdPrograma.Visible = True
            lbldsPrograma.Visible = True
            CarregaInformacaoPadrao()
        Else
            mskcdPrograma.Visible = False
            lbldsPrograma.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Each activation resets the program filter to all programs.
    ''' </summary>
    Private Sub Form_Activate()

        CarregaInformacaoPadrao()

    End Sub

    Private Sub CarregaInformacaoPadrao()

        mskcdPrograma.Mask = "#####0"
        mskcdPrograma.Text = "99999"
        lbldsPrograma.Caption = "Todos"

    End Sub

    ''' <summary>
    ''' Sets up the report parameters and the two list entries; their item data 1 and 2 drive the
    ''' dispatch in sbbButtonBar_Imprime and cboTabela_Leave. The version frame is shown only for
    ''' pre-2010 PPA data. Otherwise the frame is hidden, the frame below moves into its place, the
    ''' form shrinks by its height and the views are created at once. The Tag marker makes the next
    ''' Form_Paint clear the form.
    ''' </summary>
    Private Sub Form_Load()

        Call funParametrosRelatorio("ORcetil", 636, 126, "I", "Relação Cadastral de Tabelas do PPA", "<@                                           @><@                                                         @>            Folha: " & Chr(14) & "#### ", "<@                                                   @>", " ")

        Call subPoeHelpContexIdObjetos(Me)
        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)
        Call supTornaLabelTransparente(Me)

        cboTabela.AddItem("Levantamento Preliminar das Ações")
        cboTabela.ItemData(cboTabela.NewIndex) = 1

        cboTabela.AddItem("Identificação de Programas")
        cboTabela.ItemData(cboTabela.NewIndex) = 2

        If glbModuloPPA And glbDadosPPA.DataInicial < 2010 Then
            frameVersao.Visible = True
            Me.Caption = "Relação de Tabelas do PPA"
        Else
            frameVersao.Visible = False
            frameOutros.Top = frameVersao.Top
            Me.Height = Me.Height - frameVersao.Height

            If glbModuloLDO Then
                Me.Caption = "Relação das Tabelas da LDO"
            End If
            Call subCriaView()
        End If

        glfMascaraMesAno = ObterMascaraMesAno()

        Me.Tag = "#LIMPAR#"

    End Sub

    ''' <summary>
    ''' Creates the session views and stores their suffix in glfSufixoView. LDO uses its reference
    ''' year, ending on 31 December of that year. PPA ends on 31 December of DataFinal, using the
    ''' typed version before 2010 and version 1 from 2010 on.
    ''' </summary>
    Private Sub subCriaView()

        If glbModuloLDO Then
            glfSufixoView = funCriaViewsLDO(glbDadosLDO.DtAnoReferencia, 1, enuPosicaoDados.sulPosicaoDadosFinal, DateSerial(glbDadosLDO.DtAnoReferencia, 12, 31))
            Exit Sub
        End If

        If glbDadosPPA.DataInicial < 2010 Then
            ' PERIODOS ABAIXO DE DEZ/2010
            glfSufixoView = funCriaViewsPPA(glbDadosPPA.cdPPA, Val(mskNrVersao.Text), enuPosicaoDados.sulPosicaoDadosFinal, DateSerial(glbDadosPPA.DataFinal, 12, 31))
        Else
            ' PERIODO DEZ/2010 EM DIANTE
            glfSufixoView = funCriaViewsPPA(glbDadosPPA.cdPPA, 1, enuPosicaoDados.sulPosicaoDadosFinal, DateSerial(glbDadosPPA.DataFinal, 12, 31))
        End If

    End Sub

    ''' <summary>
    ''' Runs the one-time clearing requested by the #LIMPAR# tag. Emptying the tag stops later
    ''' repaints from touching the fields, and locPrimeiraVez makes the next Leave only return
    ''' focus.
    ''' </summary>
    Private Sub Form_Paint()

        If Me.Tag = "#LIMPAR#" Then
            locPrimeiraVez = True
            supLimpaForm(Me)

            cboTabela.ListIndex = 0

            mskcdPrograma.Visible = True
            Call CarregaInformacaoPadrao()

            Me.Tag = ""

            Me.KeyPreview = True
        End If

    End Sub

    ''' <summary>
    ''' When glbChamadoIGcetil is set, Alt+F4 is sent. Views created by subCriaView are dropped
    ''' through the routine that matches the module.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)

        If glbChamadoIGcetil Then
            Call SendKeys("%{F4}")
        End If

        If Trim(glfSufixoView) <> "" Then
            If glbModuloLDO Then
                Call subExcluiViewsLDO(glfSufixoView)
            Else
                Call subExcluiViewsPPA(glfSufixoView)
            End If
        End If

    End Sub


    Private Sub mskcdPrograma_Change() Handles mskcdPrograma.Change

        Dim locPrg As Short

        If VB6Methods.Len6(mskcdPrograma.Text) > 4 Then
            locPrg = Mid(mskcdPrograma.Text, 5, VB6Methods.Len6(mskcdPrograma.Text))
            If Val(Mid(mskcdPrograma.Text, 1, 4)) = 9999 And locPrg = 9 Then
                lbldsPrograma.Caption = "Todos"
            Else
                mskcdPrograma.Text = CStr(glfPrograma)
                Call mskcdPrograma_Leave()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Once four characters are present, the mask widens to allow a fifth. The first four are saved
    ''' in glfPrograma unless they are 9999 and a 9 is being typed. Below four characters the mask
    ''' stays at four places.
    ''' </summary>
    Private Sub mskcdPrograma_KeyPress(ByRef KeyAscii As Short) Handles mskcdPrograma.KeyPress

        Dim strKeyAscii

        If VB6Methods.Len6(mskcdPrograma.Text) >= 4 Then
            strKeyAscii = VB6VariantMethods.Chr6(KeyAscii)
            mskcdPrograma.Mask = "####0"
            If Mid(mskcdPrograma.Text, 1, 4) = "9999" And strKeyAscii = 9 Then
                lbldsPrograma.Caption = "Todos"
            Else
                glfPrograma = Mid(mskcdPrograma.Text, 1, 4)
            End If
        Else
            mskcdPrograma.Mask = "###0"
        End If

    End Sub

    ''' <summary>
    ''' Opens the program lookup over the suffixed views; for pre-2010 PPA data it is filtered to
    ''' non-E rows of the typed version. A chosen code is written into the field and the selection
    ''' cleared. A TAB is then sent so focus leaves the field and mskcdPrograma_Leave validates the
    ''' code.
    ''' </summary>
    Private Sub mskcdPrograma_ButtonClick() Handles mskcdPrograma.ButtonClick

        If glbModuloPPA And glbDadosPPA.DataInicial < 2010 Then
            glbWhere = " idOperacao <> 'E' and nrVersao = " & Val(mskNrVersao.Text)
        Else
            glbWhere = ""
        End If

        subConsultaCadastro("PPAPrograma", glfSufixoView)

        If glbItemSelect <> "" Then
            mskcdPrograma.Text = glbItemSelect

            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}")
        End If

    End Sub

    ''' <summary>
    ''' Validation gets the current PPA key, or 0 outside the PPA module, together with the version
    ''' field and the view suffix, and fills lbldsPrograma.
    ''' </summary>
    Private Sub mskcdPrograma_Leave() Handles mskcdPrograma.Leave

        If glbModuloPPA Then
            mskcdChavePrimaria.Text = CStr(glbDadosPPA.cdPPA)
        Else
            mskcdChavePrimaria.Text = "0"
        End If
        Call funConsistePrograma(Val(mskcdChavePrimaria.Text), mskNrVersao, glfSufixoView, mskcdPrograma, lbldsPrograma)

    End Sub

    Private Sub mskNrVersao_ButtonClick() Handles mskNrVersao.ButtonClick

        Call funTrataClickButtonNrVersao(mskNrVersao, glbDadosPPA.cdPPA)

    End Sub

    ''' <summary>
    ''' Validates the typed version, except after a clear or on the first visit, when it only
    ''' returns focus. A valid version locks the field and creates the views for that version, which
    ''' the reports and the program lookup query.
    ''' </summary>
    Private Sub mskNrVersao_Leave() Handles mskNrVersao.Leave

        If locPrimeiraVez Then
            locPrimeiraVez = False
            supVoltaCampo(mskNrVersao)
            Exit Sub
        End If

        If glfLimpouTela Then
            glfLimpouTela = False
            supVoltaCampo(mskNrVersao)
            Exit Sub
        End If

        If funConsisteVersao(glbDadosPPA.cdPPA, mskNrVersao, lblStatus) Then
            mskNrVersao.Enabled = False
            Call subCriaView()
        End If

    End Sub

    ''' <summary>
    ''' Loads this report's configuration row and disables the print button. It then runs the report
    ''' matching the chosen entry's item data (1 for actions, 2 for programs) and clears the screen,
    ''' which re-enables the button. With no configuration row, the loc values from the last print
    ''' stay in use.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        If cboTabela.ListIndex = -1 Then
            supSMsgBox("M2100 - Tabela para impressão não informada!", vbExclamation)
            Exit Sub
        End If

        glbSQL = "SELECT * FROM ConfiguracaoRelatorio "
        glbSQL = glbSQL & "WHERE ConfiguracaoRelatorio.cdRelatorio = " & loccdRelatorio
        If Not supCreateRecordset(glbSQL, 0, _
                              glbDataBaseOR, glbDataBaseORODBC, _
                              sudtForward, glbPlataforma, _
                              snpConfiguracaoRelatorio) Then
            ' A failed configuration query resets the pointer and stops before any report runs.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not snpConfiguracaoRelatorio.EOF Then
            locnrSaltoLinhas = snpConfiguracaoRelatorio("nrLinhasSalto").Value
            locdsComentario1 = snpConfiguracaoRelatorio("dsComentario1").Value
            locdsComentario2 = snpConfiguracaoRelatorio("dsComentario2").Value
            locdsComentario3 = snpConfiguracaoRelatorio("dsComentario3").Value
            locidImprimeRodape = IIf(snpConfiguracaoRelatorio("idRodape").Value = 1, "S", "N")
            locNrMargemSuperior = snpConfiguracaoRelatorio("nrLinhasMargemSuperior").Value
            locNrMargemEsquerda = snpConfiguracaoRelatorio("nrEspacosMargemEsquerda").Value
        End If
        snpConfiguracaoRelatorio.Close()
        sbbButtonBar.ButtonEnabled("Imprime") = False
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'Chamando as  Rotinas a serem impressas

        If cboTabela.ListIndex = -1 Then
            supSMsgBox("M2100 - Tabela para impressão não informada!", vbExclamation)
            Exit Sub
        End If
        If Val(cboTabela.ItemData(cboTabela.ListIndex)) = 1 Then
            subLevantamentoAcoes()
        ElseIf Val(cboTabela.ItemData(cboTabela.ListIndex)) = 2 Then
            subIdentificacaoPrograma()
        End If

        Call sbbButtonBar_Limpa()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    'Limpa todos os campos da Tela
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        ' Restores the defaults: report code 636, first list entry, all programs, empty status and
        ' an enabled print button. When the version frame is shown, the version is cleared and
        ' unlocked, and glfLimpouTela makes the coming Leave return focus instead of validating.
        loccdRelatorio = 636
        cboTabela.ListIndex = 0
        mskcdPrograma.Enabled = True
        mskcdPrograma.Visible = True

        Call CarregaInformacaoPadrao()

        lblStatus.Caption = ""

        sbbButtonBar.ButtonEnabled("Imprime") = True

        If frameVersao.Visible Then
            glfLimpouTela = True
            mskNrVersao.Enabled = True
            mskNrVersao.Clear()
            supVoltaCampo(mskNrVersao)
        Else
            cboTabela.SetFocus()
        End If

    End Sub

    ''' <summary>
    ''' Routes the Configura button to cmdConfigura_Click; any exception is shown as a translated
    ''' error message.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try

            Select Case parEvento
                Case "Configura"
                    cmdConfigura_Click()
            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Picks the month/year mask from the authenticated user's spreadsheet type: Antigo gives
    ''' MM/YYYY, and any other type gives MM/AAAA.
    ''' </summary>
    Private Function ObterMascaraMesAno() As String
        Dim tipoPlanilha = CType(New GARMETIX.Financeira.Aplicacao.UsuarioServico(False), IUsuarioServico).ObterTipoPlanilha(glbcdUsuarioAutentica, glbDatabaseMvtoODBC)
        If tipoPlanilha = TipoPlanilhaEnu.Antigo Then
            Return "MM/YYYY"
        Else
            Return "MM/AAAA"
        End If
    End Function

End Class
