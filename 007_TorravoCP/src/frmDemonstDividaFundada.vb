' Builds and exports to a spreadsheet a report titled "Demonstração da Dívida Fundada": account
' balances for a date range and a group of management units, with previous balance, debits,
' credits and next balance per account. The button bar's Limpa handler sets defaults and loads the
' unit group, the field Leave handlers validate input, and the Imprime handler checks the period,
' logs the request, reads the stored report configuration and calls ImprimeContasXLS.
' ImprimeContasXLS assembles one SQL statement from four fragment builders: the account filter,
' visual level, analytic/synthetic flag and movement sums. It then walks the recordset, writing
' one row per account plus a total row. Form-level fields carry the selected unit group, the
' maximum plan level and the report configuration between these handlers.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN
Imports VisualBasic6_Support

Partial Public Class frmDemonstDividaFundada
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Holds the main report query result; opened and closed inside ImprimeContasXLS and read row
    ''' by row there.
    ''' </summary>
    Dim snpContaContabil As DAORecordset
    ''' <summary>
    ''' Holds the ConfigurationRelatorio row for this report; opened in sbbButtonBar_Imprime and
    ''' closed immediately after its fields are copied into the loc* fields below.
    ''' </summary>
    Dim snpConfiguracaoRelatorio As DAORecordset
    ''' <summary>
    ''' Selected unit group, shared by the UG field handlers, Limpa, Imprime and the report header;
    ''' its Consolidado flag decides whether the SQL adds an IN filter built from
    ''' inGrupoUnidadeGestora.
    ''' </summary>
    Dim clsGrupoUnidadeGestora As New objGrupoUnidadeGestora
    ''' <summary>
    ''' Deepest account level in the plan, read once in Form_Load; it caps the up spin button,
    ''' serves as the level when the analytic list is checked, and always bounds the account set
    ''' used for movement sums.
    ''' </summary>
    Dim locNivelMaximo As Short


    ''' <summary>
    ''' Report code, titles, line skip, comments, footer flag and margins: Limpa resets them to
    ''' defaults, and Imprime overwrites them from ConfiguracaoRelatorio when a row exists for
    ''' loccdRelatorio, so the defaults survive only when no configuration row is found.
    ''' </summary>
    Dim loccdRelatorio As Short
    Dim locdsTitulo1 As String = ""
    Dim locdsTitulo2 As String = ""
    Dim locnrSaltoLinhas As Short
    Dim locdsComentario1 As String = ""
    Dim locdsComentario2 As String = ""
    Dim locdsComentario3 As String = ""
    Dim locidImprimeRodape As String = ""
    Dim locnrMargemSuperior As Short
    Dim locnrMargemEsquerda As Short

    ''' <summary>
    ''' Opens the report configuration dialog for this report; the report globals are cleared first
    ''' so values from another report do not leak into the dialog.
    ''' </summary>
    Private Sub cmdConfigura_Click()
        supLimpaVariaveisRelatorio()

        ' The dialog identifies the report through these globals, so they must be set before
        ' supInicializaFormModal creates its controller.
        glbcdRelatorio = loccdRelatorio

        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 50

        glbdsTitulo2.Value = locdsTitulo2
        glbnrTitulo2 = 80

        Dim locControlador As clrConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        ' Monthly period selection is set on the controller before the form is shown, so the
        ' dialog opens in that mode.
        locControlador.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensal

        supAbreFormModal(DirectCast(locControlador, SUControlador), "", True)

        ' After the modal dialog closes, focus returns to the initial date field.
        supVoltaCampo(mskDtMesInicial)

    End Sub

    ''' <summary>
    ''' Applies help ids, button permissions, centring and transparent labels, then reads the plan's
    ''' maximum level once for the rest of the form's life.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        subPoeHelpContexIdObjetos(Me)

        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        supTornaLabelTransparente(Me)

        chkListaAnalitico.Value = CheckBoxConstants.vbUnchecked

        ' funRetornaLimiteNivel returns 0 if its query fails and 6 if the table has no row, so
        ' locNivelMaximo is never left unset here.
        locNivelMaximo = funRetornaLimiteNivel()

        ' Marks the form so the first Paint clears it; clearing is deferred to Paint rather than
        ' done here.
        Me.Tag = "#LIMPAR#"
    End Sub

    ''' <summary>
    ''' Runs on every paint, but the tag check makes the clear happen only once: the tag is emptied
    ''' before supLimpaForm so later repaints skip this block.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint

        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            supLimpaForm(Me)
            KeyPreview = True
        End If
    End Sub

    ''' <summary>
    ''' Builds the report SQL, checks for data, prepares the spreadsheet and writes header, one row
    ''' per account and a total row, then optional trailing comments; every early exit restores the
    ''' mouse pointer, and snpContaContabil is closed only on the no-data path and at the normal
    ''' end.
    ''' </summary>
    Private Sub ImprimeContasXLS(ByVal parDataInicialFormatoBrasileiro As String, ByVal pardataFinalFormatoBrasileiro As String, ByVal parExcluiEstornos As Boolean, _
                                    ByVal parExcluiIntraOFSS As Boolean, ByVal parImprimeSemMovimento As Boolean, ByVal parDetalharNivelAte As Short, ByVal parGrupoUnidadeGestora As objGrupoUnidadeGestora)
        Dim locSql As String = ""

        ' The account filter is built for the detail level the user chose, so the report rows stop
        ' at that level.
        Dim locSqlCcDesdobrada As String = funGetSqlCdContaContabil(parDetalharNivelAte, parExcluiIntraOFSS)
        ' The movement subquery is padded with spaces on both sides because it is spliced between
        ' other SQL text without separators.
        Dim locSqlSmvt As String = "  " & funGetSqlMovimento(parDataInicialFormatoBrasileiro, pardataFinalFormatoBrasileiro, parExcluiEstornos, parGrupoUnidadeGestora, parExcluiIntraOFSS) & "  "

        ' Column 1 holds the description and is merged with column 2 on every row, giving a wide
        ' title cell; columns 3 to 6 hold the four money values.
        Const COLUNADESCRICAOFIM As Short = 1
        Const COLUNADESCRICAOINICIO As Short = 2
        Const COLUNASALDOANTERIOR As Short = 3
        Const COLUNADEBITO As Short = 4
        Const COLUNACREDITO As Short = 5
        Const COLUNASALDOSEGUINTE As Short = 6

        Dim locQuebraPeriodoDeApuracao As String = ""

        Dim locLinhaParaImpressao As Integer
        Dim locNomeFonte As String = ""
        Dim locFonte As Short
        Dim locFormatoNegritoItalicoDetalhe As String = ""

        ' Per-row values are recomputed for each record, while locValSeguinte, locTotalDebito and
        ' locTotalCredito accumulate across the loop for the total row; they start at zero as
        ' Decimal locals.
        Dim locValAnterior As Decimal
        Dim locValDebito As Decimal
        Dim locValCredito As Decimal
        Dim locValSeguinte As Decimal
        Dim locTotalDebito As Decimal
        Dim locTotalCredito As Decimal


        Dim locContador As Short
        Dim locLoop As Short

        ' Parsed once for fugPublicaTB and the period text; they are parsed again before the
        ' additional-information call further down.
        Dim locDataInicial As Date = CDate6(parDataInicialFormatoBrasileiro)
        Dim locDataFinal As Date = CDate6(pardataFinalFormatoBrasileiro)

        ' Each SQL line ends in padding spaces plus a newline so keywords never run together when
        ' fragments are concatenated.
        locSql = locSql & "                                                                                           " & vbNewLine
        locSql = locSql & "                                                                                           " & vbNewLine
        locSql = locSql & "     select                                                                                " & vbNewLine
        locSql = locSql & "            DWCCTS.cdNivelContabil                                                         " & vbNewLine
        locSql = locSql & "          , DWCCTS.dsConta                                                                 " & vbNewLine
        locSql = locSql & "          , NivelVisual.nrNivelVisual                                                      " & vbNewLine
        locSql = locSql & "          , AnaliticoVisual.SinteticoAnaliticoVisual                                       " & vbNewLine
        locSql = locSql & "          , coalesce(Mov.SomaSaldoAnterior,0)     SomaSaldoAnterior                        " & vbNewLine
        locSql = locSql & "          , Coalesce(Mov.SomaDebito       ,0)     SomaDebito                               " & vbNewLine
        locSql = locSql & "          , Coalesce(Mov.SomaCredito      ,0)     SomaCredito                              " & vbNewLine
        locSql = locSql & "       from                                                                                " & vbNewLine
        locSql = locSql & "            DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO DWCCTS                                   " & vbNewLine
        locSql = locSql & "       join                                                                                " & vbNewLine
        locSql = locSql & "            (                                                                              " & vbNewLine
        ' NivelVisual gives each account its depth among the filtered accounts; it is an inner
        ' join, so accounts outside the filter disappear from the report.
        locSql = locSql & "               " & funGetSqlNrNivelVisual(locSqlCcDesdobrada) & "                                " & vbNewLine
        locSql = locSql & "            ) NivelVisual                                                                  " & vbNewLine
        locSql = locSql & "         on DWCCTS.cdcontacontabil = NivelVisual.cdContaContabil                           " & vbNewLine
        locSql = locSql & "       join                                                                                " & vbNewLine
        locSql = locSql & "            (                                                                              " & vbNewLine
        ' AnaliticoVisual flags each filtered account as 'A' or 'S'; also an inner join, so an
        ' account must appear in both subqueries to be listed.
        locSql = locSql & "               " & funGetSqlAnaliticoVisual(locSqlCcDesdobrada) & "                              " & vbNewLine
        locSql = locSql & "            ) AnaliticoVisual                                                              " & vbNewLine
        locSql = locSql & "         on DWCCTS.cdcontacontabil = AnaliticoVisual.cdcontacontabil                       " & vbNewLine
        ' LEFT join keeps accounts with no movement at all, and the coalesce calls above turn
        ' their missing sums into 0 so the row filter later can hide or show them.
        locSql = locSql & "     LEFT join                                                                                " & vbNewLine
        locSql = locSql & "            (                                                                              " & vbNewLine
        locSql = locSql & "               " & locSqlSmvt & "                                                " & vbNewLine
        locSql = locSql & "            )Mov                                                                           " & vbNewLine
        locSql = locSql & "         on DWCCTS.cdcontacontabil  = Mov.cdContaContabil                                  " & vbNewLine
        locSql = locSql & "      where 1=1                                                                            " & vbNewLine
        locSql = locSql & "                                                                                           " & vbNewLine
        locSql = locSql & "                                                                                           " & vbNewLine


        ' For a non-consolidated group, rows are limited to accounts tied to the group's units,
        ' plus accounts whose cdUGVinculada is 9999 and whose own unit equals the creation unit;
        ' for a consolidated group no unit filter is added.
        If Not parGrupoUnidadeGestora.Consolidado Then
            locSql = locSql & "       and (                                                                                          " & vbNewLine
            locSql = locSql & "                DWCCTS.cdUGVinculada IN " & parGrupoUnidadeGestora.inGrupoUnidadeGestora & "          " & vbNewLine
            locSql = locSql & "             OR (                                                                                     " & vbNewLine
            locSql = locSql & "                      DWCCTS.cdUGVinculada = 9999                                                     " & vbNewLine
            locSql = locSql & "                  AND DWCCTS.cdUnidadeGestora = " & Val(glbCdUgCriacao) & "                           " & vbNewLine
            locSql = locSql & "                )                                                                                     " & vbNewLine
            locSql = locSql & "           )                                                                                          " & vbNewLine
        End If

        ' Ordering by cdNivelContabil puts parents before their children, which the indentation in
        ' the description column relies on.
        glbSQL = locSql & "ORDER BY DWCCTS.cdNivelContabil"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snpContaContabil) Then
            Exit Sub
        End If

        With snpContaContabil
            ' With no rows the user is warned and the routine leaves before any spreadsheet is
            ' created.
            If .EOF Then
                supSMsgBox("M1950 - Não existem registros a serem impressos!", vbExclamation)
                snpContaContabil.Close()
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
        End With

        ' Page setup directives for the spreadsheet layer, including the first page number typed
        ' in mskNrPaginaInicial, a page x of y header and a footer built from
        ' ObterInformacoesRodape.
        locQuebraPeriodoDeApuracao = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><REPETE:04><PGINICIAL=" & Val(mskNrPaginaInicial.Text) & ">"""
        locQuebraPeriodoDeApuracao = locQuebraPeriodoDeApuracao & "<CABECALHODIREITO=&""Arial,Normal""&6Página: <@PaginaAtual@> de <@PaginaFinal@>>"
        locQuebraPeriodoDeApuracao = locQuebraPeriodoDeApuracao & ("<RODAPEESQUERDO=") & ObterInformacoesRodape() & (">>")


        ' The directive string passes through fugPublicaTB with the exercise, the period dates and
        ' the unit code; the result replaces the string used from here on.
        locQuebraPeriodoDeApuracao = fugPublicaTB(locQuebraPeriodoDeApuracao, glbExercicio, 4, 6, 15, CStr(locDataInicial), CStr(locDataFinal), CShort(mskcdUG.Text))

        ' The signatory step must succeed before the spreadsheet is started; on failure the
        ' routine stops with nothing written.
        If Not FugPublicarAssinantesRelatorio(loccdRelatorio, Val(mskcdUG.Text), enuTipoSaidaRelatorio.enuExcel, locQuebraPeriodoDeApuracao) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Starts the spreadsheet for this report code with the directive string; every supXLS call
        ' below depends on this having succeeded.
        If Not supXLSInicializaRelatorio(loccdRelatorio, locQuebraPeriodoDeApuracao, False) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Writing starts at row 1; locLinhaParaImpressao is advanced by supXLSPulaLinha, which
        ' receives it and moves it on.
        locLinhaParaImpressao = 1

        locFonte = 6
        locNomeFonte = "Arial"

        ' Column widths are set before any cell is written; the description column is widest to
        ' fit indented account names.
        supXLSAjustaColuna(COLUNADESCRICAOFIM, 58)
        supXLSAjustaColuna(COLUNADESCRICAOINICIO, 10)
        supXLSAjustaColuna(COLUNASALDOANTERIOR, 14)
        supXLSAjustaColuna(COLUNADEBITO, 14)
        supXLSAjustaColuna(COLUNACREDITO, 14)
        supXLSAjustaColuna(COLUNASALDOSEGUINTE, 14)

        ' The municipality name comes from the Parametros table in the CP database, not from the
        ' movement database used for the report query.
        glbSQL = "Select nmCidadePrefeitura as NomePrefeitura from Parametros"

        ' supCreateRecordset is compared with -1, VB's True, and all remaining output, including
        ' the account rows, happens only inside this branch.
        If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, 2, glbPlataforma) = -1 Then
            If Not glbSnapShot.EOF Then
                supXLSImprimeCelula("Município: " & glbSnapShot("NomePrefeitura").Value, locLinhaParaImpressao, COLUNADESCRICAOFIM, "E", locFonte, XL_ESTILO.XL_NORMAL, locNomeFonte, enuIndiceCores.NENHUM, enuIndiceCores.NENHUM, "", 0, "", False, 0)
                glbSnapShot.Close()
            End If
            ' UF is written on the same row as the municipality but in column 3, and columns 2 to
            ' 3 of that row are merged next.
            supXLSImprimeCelula("UF: " & UCase(glbnmEstado), locLinhaParaImpressao, COLUNASALDOANTERIOR, "E", locFonte, XL_ESTILO.XL_NORMAL, locNomeFonte, enuIndiceCores.NENHUM, enuIndiceCores.NENHUM, "", 0, "", False, 0)

            supXLSAgrupaCelulas(locLinhaParaImpressao, COLUNADESCRICAOINICIO, locLinhaParaImpressao, COLUNASALDOANTERIOR, 0, False)
            locLinhaParaImpressao = locLinhaParaImpressao + 1

            ' Title row: two points larger than the body font, bold, centred and merged across all
            ' six columns.
            supXLSImprimeCelula("Demonstração da Dívida Fundada", locLinhaParaImpressao, COLUNADESCRICAOFIM, "C", locFonte + 2, XL_ESTILO.XL_NEGRITO, locNomeFonte, enuIndiceCores.NENHUM, enuIndiceCores.NENHUM, "", 0, "", False, 0)
            supXLSAgrupaCelulas(locLinhaParaImpressao, COLUNADESCRICAOFIM, locLinhaParaImpressao, COLUNASALDOSEGUINTE, 0, False)

            supXLSPulaLinha(1, locLinhaParaImpressao)

            ' fugRetornaDescricaoPeriodo turns the start and end dates into the period text shown
            ' under the title.
            supXLSImprimeCelula(fugRetornaDescricaoPeriodo(CDate6(parDataInicialFormatoBrasileiro), CDate6(pardataFinalFormatoBrasileiro)), locLinhaParaImpressao, COLUNADESCRICAOFIM, "E", locFonte, XL_ESTILO.XL_NORMAL, locNomeFonte, enuIndiceCores.NENHUM, enuIndiceCores.NENHUM, "", 0, "", False, 0)

            supXLSPulaLinha(1, locLinhaParaImpressao)
            ' The unit line uses the group loaded into clsGrupoUnidadeGestora, with its code
            ' padded to four digits, e.g. 7 shows as 0007.
            supXLSImprimeCelula("Unidade Gestora: " & Format6(clsGrupoUnidadeGestora.cdGrupoUnidadeGestora, "0000", 0, 0) & " - " & Trim(clsGrupoUnidadeGestora.dsGrupoUnidadeGestora), locLinhaParaImpressao, COLUNADESCRICAOFIM, "E", locFonte, XL_ESTILO.XL_NORMAL, locNomeFonte, enuIndiceCores.NENHUM, enuIndiceCores.NENHUM, "", 0, "", False, 0)

            supXLSPulaLinha(1, locLinhaParaImpressao)

            ' First header row: columns 1 and 2 are merged for "Títulos", then each value column
            ' gets its caption, grey fill (colour index 15) and borders.
            supXLSAgrupaCelulas(locLinhaParaImpressao, COLUNADESCRICAOFIM, locLinhaParaImpressao, COLUNADESCRICAOINICIO, 0, False)

            supXLSImprimeCelula("Títulos", locLinhaParaImpressao, COLUNADESCRICAOFIM, "C", locFonte, XL_ESTILO.XL_NORMAL, locNomeFonte, enuIndiceCores.NENHUM, enuIndiceCores.NENHUM, "C", 0, "", False, 0)
            ' The caption is chosen by a text comparison, so "Saldos do Exercício" appears only
            ' when the start date text is exactly "01/01/" followed by the exercise year; any
            ' other start date gives "Saldos do Período".
            supXLSImprimeCelula(If(parDataInicialFormatoBrasileiro = "01/01/" & glbExercicio, "Saldos do Exercício", "Saldos do Período"), locLinhaParaImpressao, COLUNASALDOANTERIOR, "C", locFonte, XL_ESTILO.XL_NORMAL, locNomeFonte, enuIndiceCores.NENHUM, enuIndiceCores.NENHUM, "C", 0, "", False, 0)
            supXLSImprimeCelula("Débitos", locLinhaParaImpressao, COLUNADEBITO, "C", locFonte, XL_ESTILO.XL_NORMAL, locNomeFonte, enuIndiceCores.NENHUM, enuIndiceCores.NENHUM, "C", 0, "", False, 0)
            supXLSImprimeCelula("Créditos", locLinhaParaImpressao, COLUNACREDITO, "C", locFonte, XL_ESTILO.XL_NORMAL, locNomeFonte, enuIndiceCores.NENHUM, enuIndiceCores.NENHUM, "C", 0, "", False, 0)
            ' Same rule for the end: the text must equal "31/12/" plus the exercise year to read
            ' "Saldos para o Exercício".
            supXLSImprimeCelula(If(pardataFinalFormatoBrasileiro = "31/12/" & glbExercicio, "Saldos para o Exercício", "Saldos para o Período"), locLinhaParaImpressao, COLUNASALDOSEGUINTE, "C", locFonte, XL_ESTILO.XL_NORMAL, locNomeFonte, enuIndiceCores.NENHUM, enuIndiceCores.NENHUM, "C", 0, "", False, 0)
            supXLSPintaCelulas(locLinhaParaImpressao, COLUNADESCRICAOFIM, locLinhaParaImpressao, COLUNASALDOSEGUINTE, 15, 0)
            supXLSPoeBordas(locLinhaParaImpressao, COLUNADESCRICAOFIM, locLinhaParaImpressao, COLUNASALDOSEGUINTE, 7, 2, 0, 1, 2, 0, enuIndiceCores.NENHUM, enuIndiceCores.NENHUM)

            supXLSPulaLinha(1, locLinhaParaImpressao)

            ' Second header row completes the captions of columns 3 and 6, with the same fill and
            ' a different border set.
            supXLSAgrupaCelulas(locLinhaParaImpressao, COLUNADESCRICAOFIM, locLinhaParaImpressao, COLUNADESCRICAOINICIO, 0, False)
            supXLSImprimeCelula("Anterior", locLinhaParaImpressao, COLUNASALDOANTERIOR, "C", locFonte, XL_ESTILO.XL_NORMAL, locNomeFonte, enuIndiceCores.NENHUM, enuIndiceCores.NENHUM, "C", 0, "", False, 0)
            supXLSImprimeCelula("Seguinte", locLinhaParaImpressao, COLUNASALDOSEGUINTE, "C", locFonte, XL_ESTILO.XL_NORMAL, locNomeFonte, enuIndiceCores.NENHUM, enuIndiceCores.NENHUM, "C", 0, "", False, 0)
            supXLSPintaCelulas(locLinhaParaImpressao, COLUNADESCRICAOFIM, locLinhaParaImpressao, COLUNASALDOSEGUINTE, 15, 0)
            supXLSPoeBordas(locLinhaParaImpressao, COLUNADESCRICAOFIM, locLinhaParaImpressao, COLUNASALDOSEGUINTE, 11, 2, 0, 1, 2, 0, enuIndiceCores.NENHUM, enuIndiceCores.NENHUM)

            supXLSPulaLinha(1, locLinhaParaImpressao)

            ' Format code passed to every money cell below as the number format argument of
            ' supXLSImprimeCelula.
            locFormatoNegritoItalicoDetalhe = 11
            ' locContador starts at 1 and is incremented before the parity test, so the first
            ' record gets 2 and is not shaded, the second gets 3 and is shaded, and so on.
            snpContaContabil.MoveFirst()
            locContador = 1
            Do While Not snpContaContabil.EOF

                ' A cancel flag set elsewhere stops the loop, but the total row and the finishing
                ' steps below still run.
                If glbRelatorioCancelado Then Exit Do


                locContador = locContador + 1

                ' The shade is applied at the current line whether or not the record is printed
                ' below, and the counter advances for every record, including ones filtered out.
                If (locContador Mod 2) = 1 Then
                    supXLSPintaCelulas(locLinhaParaImpressao, COLUNADESCRICAOFIM, locLinhaParaImpressao, COLUNASALDOSEGUINTE, 15, 0)
                End If

                ' Null sums become 0; the coalesce in the SQL already does this, so this is a
                ' second guard at the recordset level.
                locValAnterior = If(IsNull(snpContaContabil("SomaSaldoAnterior").Value), 0, snpContaContabil("SomaSaldoAnterior").Value)
                ' The stored previous balance is negated for display, e.g. a SomaSaldoAnterior of
                ' -1000 is shown as 1000.
                locValAnterior = locValAnterior * -1
                locValDebito = If(IsNull(snpContaContabil("SomaDebito").Value), 0, snpContaContabil("SomaDebito").Value)
                locValCredito = If(IsNull(snpContaContabil("SomaCredito").Value), 0, snpContaContabil("SomaCredito").Value)

                ' Only 'A' rows feed the totals; 'S' rows already include their descendants'
                ' amounts through the hierarchy grouping, so adding them would count the same
                ' movement twice. Totals are summed even for rows hidden by the filter below.
                If snpContaContabil("SinteticoAnaliticoVisual").Value = "A" Then
                    locValSeguinte = locValSeguinte + locValAnterior
                    locTotalDebito = locTotalDebito + locValDebito
                    locTotalCredito = locTotalCredito + locValCredito
                End If


                ' A row is printed when "print without movement" is checked, or when any of the
                ' previous balance, debit or credit is non-zero.
                If parImprimeSemMovimento Or ((Not parImprimeSemMovimento) And (locValAnterior <> 0 Or locValDebito <> 0 Or locValCredito <> 0)) Then

                    ' Indentation is four spaces per visual level above the first, e.g.
                    ' nrNivelVisual 3 gives 8 leading spaces before dsConta.
                    supXLSImprimeCelula(String6((snpContaContabil("nrNivelVisual").Value - 1) * 4, " ") & snpContaContabil("dsConta").Value, locLinhaParaImpressao, COLUNADESCRICAOFIM, "E", locFonte, XL_ESTILO.XL_NORMAL, locNomeFonte, enuIndiceCores.NENHUM, enuIndiceCores.NENHUM, "", 0, "", False, 0)
                    supXLSAgrupaCelulas(locLinhaParaImpressao, COLUNADESCRICAOFIM, locLinhaParaImpressao, COLUNADESCRICAOINICIO, 0, False)
                    supXLSImprimeCelula(locValAnterior, locLinhaParaImpressao, COLUNASALDOANTERIOR, "D", locFonte, XL_ESTILO.XL_NORMAL, locNomeFonte, enuIndiceCores.NENHUM, enuIndiceCores.NENHUM, "", locFormatoNegritoItalicoDetalhe, "", False, 0)
                    supXLSImprimeCelula(locValDebito, locLinhaParaImpressao, COLUNADEBITO, "D", locFonte, XL_ESTILO.XL_NORMAL, locNomeFonte, enuIndiceCores.NENHUM, enuIndiceCores.NENHUM, "", locFormatoNegritoItalicoDetalhe, "", False, 0)
                    supXLSImprimeCelula(locValCredito, locLinhaParaImpressao, COLUNACREDITO, "D", locFonte, XL_ESTILO.XL_NORMAL, locNomeFonte, enuIndiceCores.NENHUM, enuIndiceCores.NENHUM, "", locFormatoNegritoItalicoDetalhe, "", False, 0)
                    ' Next balance = previous - debit + credit, e.g. 1000 - 200 + 50 = 850.
                    supXLSImprimeCelula(locValAnterior - locValDebito + locValCredito, locLinhaParaImpressao, COLUNASALDOSEGUINTE, "D", locFonte, XL_ESTILO.XL_NORMAL, locNomeFonte, enuIndiceCores.NENHUM, enuIndiceCores.NENHUM, "", locFormatoNegritoItalicoDetalhe, "", False, 0)
                    supXLSPoeBordas(locLinhaParaImpressao, COLUNADESCRICAOFIM, locLinhaParaImpressao, COLUNASALDOSEGUINTE, 3, 2, 0, 1, 2, 0, enuIndiceCores.NENHUM, enuIndiceCores.NENHUM)
                    supXLSPulaLinha(1, locLinhaParaImpressao)
                End If
                snpContaContabil.MoveNext()
            Loop
            ' After the loop the current line is the empty line following the last account; it
            ' gets merged description cells and borders as a separator.
            supXLSAgrupaCelulas(locLinhaParaImpressao, COLUNADESCRICAOFIM, locLinhaParaImpressao, COLUNADESCRICAOINICIO, 0, False)
            supXLSPoeBordas(locLinhaParaImpressao, COLUNADESCRICAOFIM, locLinhaParaImpressao, COLUNASALDOSEGUINTE, 3, 2, 0, 1, 2, 0, enuIndiceCores.NENHUM, enuIndiceCores.NENHUM)

            ' Total row: grey fill, "TOTAL" in the merged description cells, then the four totals.
            supXLSPulaLinha(1, locLinhaParaImpressao)
            supXLSPoeBordas(locLinhaParaImpressao, COLUNADESCRICAOFIM, locLinhaParaImpressao, COLUNASALDOSEGUINTE, 3, 2, 0, 1, 2, 0, enuIndiceCores.NENHUM, enuIndiceCores.NENHUM)
            supXLSPintaCelulas(locLinhaParaImpressao, COLUNADESCRICAOFIM, locLinhaParaImpressao, COLUNASALDOSEGUINTE, 15, 0)
            supXLSImprimeCelula("TOTAL", locLinhaParaImpressao, COLUNADESCRICAOFIM, "C", locFonte, XL_ESTILO.XL_NORMAL, locNomeFonte, enuIndiceCores.NENHUM, enuIndiceCores.NENHUM, "", 0, "", False, 0)
            supXLSAgrupaCelulas(locLinhaParaImpressao, COLUNADESCRICAOFIM, locLinhaParaImpressao, COLUNADESCRICAOINICIO, 0, False)

            ' locValSeguinte holds the sum of previous balances of 'A' rows, so it is printed
            ' under the previous-balance column.
            supXLSImprimeCelula(locValSeguinte, locLinhaParaImpressao, COLUNASALDOANTERIOR, "D", locFonte, XL_ESTILO.XL_NORMAL, locNomeFonte, enuIndiceCores.NENHUM, enuIndiceCores.NENHUM, "", locFormatoNegritoItalicoDetalhe, "", False, 0)
            supXLSImprimeCelula(locTotalDebito, locLinhaParaImpressao, COLUNADEBITO, "D", locFonte, XL_ESTILO.XL_NORMAL, locNomeFonte, enuIndiceCores.NENHUM, enuIndiceCores.NENHUM, "", locFormatoNegritoItalicoDetalhe, "", False, 0)
            supXLSImprimeCelula(locTotalCredito, locLinhaParaImpressao, COLUNACREDITO, "D", locFonte, XL_ESTILO.XL_NORMAL, locNomeFonte, enuIndiceCores.NENHUM, enuIndiceCores.NENHUM, "", locFormatoNegritoItalicoDetalhe, "", False, 0)
            ' Applies the same formula as the detail rows to the totals, e.g. 5000 - 1200 + 300 =
            ' 4100.
            supXLSImprimeCelula(locValSeguinte - locTotalDebito + locTotalCredito, locLinhaParaImpressao, COLUNASALDOSEGUINTE, "D", locFonte, XL_ESTILO.XL_NORMAL, locNomeFonte, enuIndiceCores.NENHUM, enuIndiceCores.NENHUM, "", locFormatoNegritoItalicoDetalhe, "", False, 0)

            supXLSPoeBordas(locLinhaParaImpressao, COLUNADESCRICAOFIM, locLinhaParaImpressao, COLUNASALDOSEGUINTE, 15, 2, 0, 1, 2, 0, enuIndiceCores.NENHUM, enuIndiceCores.NENHUM)

            locDataInicial = CDate6(parDataInicialFormatoBrasileiro)
            locDataFinal = CDate6(pardataFinalFormatoBrasileiro)

            ' The note and the configured comments are printed only when
            ' fugImprimeInformacaoAdicionalRelatorio returns False; otherwise that call's own
            ' output ends the report.
            If Not fugImprimeInformacaoAdicionalRelatorio(CShort(mskcdUG.Text), loccdRelatorio, enuTipoSaidaRelatorio.enuExcel, locDataInicial, locDataFinal, locLinhaParaImpressao, COLUNASALDOSEGUINTE, Nothing, 0, 1, False, 0, 0, #12/30/1899#) Then
                Call ImprimiNotaFinal(locLinhaParaImpressao, locFonte, locNomeFonte)
                ' The empty Then branch means: if all three comments are blank, print nothing
                ' more.
                If Trim(locdsComentario1) = "" And Trim(locdsComentario2) = "" And Trim(locdsComentario3) = "" Then
                Else
                    ' The configured number of empty lines (nrLinhasSalto, or 0 by default) goes
                    ' before the comments; a value of 0 makes the loop run zero times.
                    For locLoop = 1 To locnrSaltoLinhas
                        supXLSPulaLinha(1, locLinhaParaImpressao)
                    Next

                    ' Each non-blank comment takes its own row, merged across all six columns, and
                    ' blank ones are skipped without leaving a gap.
                    If Trim(locdsComentario1) <> "" Then
                        supXLSImprimeCelula(locdsComentario1, locLinhaParaImpressao, COLUNADESCRICAOFIM, "E", locFonte, XL_ESTILO.XL_NORMAL, locNomeFonte, enuIndiceCores.NENHUM, enuIndiceCores.NENHUM, "", 0, "", False, 0)
                        supXLSAgrupaCelulas(locLinhaParaImpressao, COLUNADESCRICAOFIM, locLinhaParaImpressao, COLUNASALDOSEGUINTE, 0, False)
                        supXLSPulaLinha(1, locLinhaParaImpressao)

                    End If

                    If Trim(locdsComentario2) <> "" Then
                        supXLSImprimeCelula(locdsComentario2, locLinhaParaImpressao, COLUNADESCRICAOFIM, "E", locFonte, XL_ESTILO.XL_NORMAL, locNomeFonte, enuIndiceCores.NENHUM, enuIndiceCores.NENHUM, "", 0, "", False, 0)
                        supXLSAgrupaCelulas(locLinhaParaImpressao, COLUNADESCRICAOFIM, locLinhaParaImpressao, COLUNASALDOSEGUINTE, 0, False)
                        supXLSPulaLinha(1, locLinhaParaImpressao)

                    End If

                    If Trim(locdsComentario3) <> "" Then
                        supXLSImprimeCelula(locdsComentario3, locLinhaParaImpressao, COLUNADESCRICAOFIM, "E", locFonte, XL_ESTILO.XL_NORMAL, locNomeFonte, enuIndiceCores.NENHUM, enuIndiceCores.NENHUM, "", 0, "", False, 0)
                        supXLSAgrupaCelulas(locLinhaParaImpressao, COLUNADESCRICAOFIM, locLinhaParaImpressao, COLUNASALDOSEGUINTE, 0, False)
                        supXLSPulaLinha(1, locLinhaParaImpressao)

                    End If
                End If
            End If

            ' Page margins, header margins and orientation come from globals, then the spreadsheet
            ' is finalised with the page break global.
            supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 0)
            supXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)

            ' The recordset is closed only here on the normal path, after the workbook is
            ' finished.
            snpContaContabil.Close()
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End If
    End Sub

    ''' <summary>
    ''' Advances one line through the ByRef locLinhaXLS, so the caller's line counter moves too,
    ''' then writes the explanatory note in column 1.
    ''' </summary>
    Private Sub ImprimiNotaFinal(ByRef locLinhaXLS As Integer, ByVal parFonteXLS As Short, ByVal parNomeFonte As String)
        supXLSPulaLinha(1, locLinhaXLS)

        ' The note wording follows chkConsideraOFSS at print time, which is the same checkbox
        ' whose unchecked state made ImprimeContasXLS exclude Intra OFSS accounts.
        If chkConsideraOFSS.Value = CheckBoxConstants.vbChecked Then
            supXLSImprimeCelula("Nota Explicativa: Os valores apresentados consideram a movimentação das contas Intra OFSS.", locLinhaXLS, 1, "E", parFonteXLS, XL_ESTILO.XL_NORMAL, parNomeFonte, enuIndiceCores.NENHUM, enuIndiceCores.NENHUM, "", 0, "", False, 0)
        Else
            supXLSImprimeCelula("Nota Explicativa: Os valores apresentados não consideram a movimentação das contas Intra OFSS.", locLinhaXLS, 1, "E", parFonteXLS, XL_ESTILO.XL_NORMAL, parNomeFonte, enuIndiceCores.NENHUM, enuIndiceCores.NENHUM, "", 0, "", False, 0)
        End If
    End Sub

    ''' <summary>
    ''' Returns a subquery with one row per parent account in PPAHierarquiaPlanoConta, summing
    ''' movements of all its hierarchy children into previous balance, debit and credit for the
    ''' given period.
    ''' </summary>
    Private Function funGetSqlMovimento(ByVal parDataInicialFormatoBrasileiro As String, _
                                        ByVal pardataFinalFormatoBrasileiro As String, _
                                        ByVal parExcluiEstornos As Boolean, _
                                        ByVal parGrupoUnidadeGestora As objGrupoUnidadeGestora, _
                                        ByVal parExcluiIntraOFSS As Boolean) As String
        Dim locRT As String = ""

        ' Dates are converted by funSQLAjustaData into literals for the SQL dialect and embedded
        ' directly into the text.
        Dim locDataInicial As String = funSQLAjustaData(parDataInicialFormatoBrasileiro)
        Dim locDataFinal As String = funSQLAjustaData(pardataFinalFormatoBrasileiro)

        locRT = locRT & "                                                                                                          " & vbNewLine
        locRT = locRT & "                                                                                                          " & vbNewLine
        locRT = locRT & "         SELECT                                                                                           " & vbNewLine
        ' Grouping by cdContaContabilPai and exposing it as cdcontacontabil lets the outer query
        ' join each account to the totals of everything beneath it in the hierarchy table.
        locRT = locRT & "                cdContaContabilPai     cdcontacontabil                                                    " & vbNewLine
        ' Previous balance = movement types 460 and 463, plus 464 dated before the start, minus
        ' types 462 and 461, plus 465 dated before the start; all of these add vlMovimento
        ' regardless of date except 464 and 465.
        locRT = locRT & "              , (SUM(CASE WHEN (      cdTipoMovimento IN (460, 463)                                       " & vbNewLine
        locRT = locRT & "                                 OR ( cdTipoMovimento = 464 AND (dtMovimento) < " & locDataInicial & " )    " & vbNewLine
        locRT = locRT & "                               )                                                                          " & vbNewLine
        locRT = locRT & "                          THEN vlMovimento                                                                " & vbNewLine
        locRT = locRT & "                          ELSE 0                                                                          " & vbNewLine
        locRT = locRT & "                     END                                                                                  " & vbNewLine
        locRT = locRT & "                    )                                                                                     " & vbNewLine
        locRT = locRT & "              - SUM(CASE WHEN (      cdTipoMovimento IN (462, 461)                                        " & vbNewLine
        locRT = locRT & "                                 OR ( cdTipoMovimento = 465 AND (dtMovimento) < " & locDataInicial & " )    " & vbNewLine
        locRT = locRT & "                              )                                                                           " & vbNewLine
        locRT = locRT & "                         THEN vlMovimento                                                                 " & vbNewLine
        locRT = locRT & "                         ELSE 0                                                                           " & vbNewLine
        locRT = locRT & "                    END                                                                                   " & vbNewLine
        locRT = locRT & "                   )                                                                                      " & vbNewLine
        locRT = locRT & "                ) AS SomaSaldoAnterior                                                                    " & vbNewLine
        ' Debits and credits count only movements dated inside the period, inclusive at both ends
        ' through BETWEEN, and never the four types used in the opening balance.
        locRT = locRT & "              , SUM(CASE WHEN     (dtMovimento) BETWEEN " & locDataInicial & " AND " & locDataFinal & "       " & vbNewLine
        locRT = locRT & "                              AND NOT cdTipoMovimento IN (460, 463, 462, 461)                             " & vbNewLine
        locRT = locRT & "                         THEN vlDebitoBruto                                                               " & vbNewLine
        locRT = locRT & "                         ELSE 0                                                                           " & vbNewLine
        locRT = locRT & "                    END                                                                                   " & vbNewLine
        locRT = locRT & "                   ) AS SomaDebito                                                                        " & vbNewLine
        locRT = locRT & "              , SUM(CASE WHEN     (dtMovimento) BETWEEN " & locDataInicial & " AND " & locDataFinal & "       " & vbNewLine
        locRT = locRT & "                              AND NOT cdTipoMovimento IN (460, 463, 462, 461)                             " & vbNewLine
        locRT = locRT & "                         THEN VlCreditoBruto                                                              " & vbNewLine
        locRT = locRT & "                         ELSE 0                                                                           " & vbNewLine
        locRT = locRT & "                    END                                                                                   " & vbNewLine
        locRT = locRT & "                   ) AS SomaCredito                                                                       " & vbNewLine
        locRT = locRT & "          FROM                                                                                            " & vbNewLine
        ' Movements come from the balance view joined to the hierarchy table, so one movement row
        ' appears once per ancestor of its account.
        locRT = locRT & "               DATAVIEW_SALDO_CONTA_CONTABIL_TODA_SITUACAO dsct                                           " & vbNewLine
        locRT = locRT & "          JOIN                                                                                            " & vbNewLine
        locRT = locRT & "               " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaPlanoConta hTS                                   " & vbNewLine
        locRT = locRT & "            ON                                                                                            " & vbNewLine
        locRT = locRT & "               dsct.cdContaContabil = hts.cdContaContabil                                                 " & vbNewLine
        locRT = locRT & "          JOIN                                                                                            " & vbNewLine
        locRT = locRT & "            (                                                                                             " & vbNewLine
        ' The account set is built for locNivelMaximo, not the user's detail level, so movements
        ' on accounts deeper than the printed rows still roll up into their printed parents.
        locRT = locRT & "               " & funGetSqlCdContaContabil(locNivelMaximo, parExcluiIntraOFSS) & "                       " & vbNewLine
        locRT = locRT & "            ) NivelVisual                                                                                 " & vbNewLine
        locRT = locRT & "         on dsct.cdcontacontabil = NivelVisual.cdContaContabil                                            " & vbNewLine

        ' Rows whose idBCTEFINANCEIRO is 'P' or 'F' are always left out.
        locRT = locRT & "         WHERE dsct.idBCTEFINANCEIRO NOT IN ('P', 'F')                                                    " & vbNewLine
        ' With exclusion on, rows with idEstorno = 1 are dropped from every sum.
        If parExcluiEstornos Then
            locRT = locRT & "       AND dsct.idEstorno <> 1                                                                        " & vbNewLine
        End If
        ' The same unit filter as the outer query, applied here to the movement's own
        ' cdunidadegestora.
        If Not parGrupoUnidadeGestora.Consolidado Then
            locRT = locRT & "       AND dsct.cdunidadegestora IN " & parGrupoUnidadeGestora.inGrupoUnidadeGestora & "              " & vbNewLine
        End If
        locRT = locRT & "                                                                                                          " & vbNewLine
        locRT = locRT & "      GROUP BY hts.cdContaContabilPai                                                                     " & vbNewLine
        locRT = locRT & "                                                                                                          " & vbNewLine
        locRT = locRT & "                                                                                                          " & vbNewLine

        ' Newlines are stripped so the fragment can be embedded inside parentheses of another
        ' statement; the trailing spaces on every line keep tokens separated.
        Return Replace(locRT, vbNewLine, "")
    End Function

    ''' <summary>
    ''' Returns a SELECT of account codes in grupo assunto 41 whose plan level is above 2 and at
    ''' most parDetalharNivelAte, optionally dropping Intra OFSS accounts; it is the shared account
    ''' filter for the other three builders.
    ''' </summary>
    Private Function funGetSqlCdContaContabil(ByVal parDetalharNivelAte As Short, ByVal parExcluiIntraOFSS As Boolean) As String
        ' Starts with a space so the fragment can follow any preceding text without merging with
        ' it.
        Dim locRT As String = " "

        locRT = locRT & "                                                                  " & vbNewLine
        locRT = locRT & "                                                                  " & vbNewLine
        locRT = locRT & "  SELECT                                                          " & vbNewLine
        locRT = locRT & "         a.cdContaContabil                                        " & vbNewLine
        locRT = locRT & "    FROM                                                          " & vbNewLine
        locRT = locRT & "         dataview_grupo_assunto a                                 " & vbNewLine
        locRT = locRT & "    join                                                          " & vbNewLine
        locRT = locRT & "         DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO c                  " & vbNewLine
        locRT = locRT & "      on                                                          " & vbNewLine
        locRT = locRT & "         a.cdcontacontabil = c.cdContaContabil                    " & vbNewLine
        locRT = locRT & "    JOIN                                                          " & vbNewLine
        locRT = locRT & "         " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaNivel NV       " & vbNewLine
        locRT = locRT & "      ON                                                          " & vbNewLine
        locRT = locRT & "         NV.idPlanoContaNivel = C.idPlanoContaNivel               " & vbNewLine
        locRT = locRT & "   WHERE 1=1                                                      " & vbNewLine
        ' The optional condition sits inside the parentheses opened here, so it is combined with
        ' the group test by AND.
        locRT = locRT & "     and (    cdGrupoAssunto = " & 41 & "       " & vbNewLine
        ' When Intra OFSS is excluded, accounts for which dbo.Funretornanivel(cdNivelContabil, 5)
        ' returns 2 are removed.
        If parExcluiIntraOFSS Then
            locRT = locRT & "          and dbo.Funretornanivel(C.cdNIvelContabil, 5) not IN(2) " & vbNewLine
        End If
        locRT = locRT & "         )                                                        " & vbNewLine
        ' Levels 1 and 2 are never listed; this is why the down spin button stops at 3.
        locRT = locRT & "     and nv.nrNivel >  2                                          " & vbNewLine
        ' The upper bound is the user's level, or locNivelMaximo when called from
        ' funGetSqlMovimento, e.g. with parDetalharNivelAte = 4 only levels 3 and 4 pass.
        locRT = locRT & "     and nv.nrNivel <= " & parDetalharNivelAte & "                " & vbNewLine
        locRT = locRT & "                                                                  " & vbNewLine
        locRT = locRT & "                                                                  " & vbNewLine
        Return Replace(locRT, vbNewLine, "")
    End Function

    ''' <summary>
    ''' For each account in the hierarchy table, counts how many of the filtered accounts appear as
    ''' its parent; that count is the visual depth used for indentation, and a count of 1 is
    ''' labelled 'Root'.
    ''' </summary>
    Private Function funGetSqlNrNivelVisual(ByVal parSqlCdContaContabil As String) As String
        Dim locRT As String = ""

        locRT = locRT & "                                                                        " & vbNewLine
        locRT = locRT & "     SELECT                                                             " & vbNewLine
        locRT = locRT & "            h.cdcontacontabil                                           " & vbNewLine
        ' Example: an account whose parent entries include two filtered accounts gets
        ' nrNivelVisual 2 and is indented by four spaces in the report.
        locRT = locRT & "          , COUNT(*) nrNivelVisual                                      " & vbNewLine
        locRT = locRT & "          , CASE                                                        " & vbNewLine
        locRT = locRT & "                WHEN COUNT(*) = 1                                       " & vbNewLine
        locRT = locRT & "                THEN 'Root'                                             " & vbNewLine
        locRT = locRT & "                ELSE 'nó'                                               " & vbNewLine
        locRT = locRT & "            END      PaiDeTodos                                         " & vbNewLine
        locRT = locRT & "      FROM                                                              " & vbNewLine
        locRT = locRT & "            " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaPlanoConta h      " & vbNewLine
        locRT = locRT & "      JOIN                                                              " & vbNewLine
        ' The filter subquery is embedded as text in parentheses; it must produce a
        ' cdContaContabil column for this join to work.
        locRT = locRT & "           (" & parSqlCdContaContabil & ") g                            " & vbNewLine
        locRT = locRT & "        ON                                                              " & vbNewLine
        locRT = locRT & "           g.cdContaContabil = h.cdContaContabilPai                     " & vbNewLine
        locRT = locRT & "  GROUP BY                                                              " & vbNewLine
        locRT = locRT & "           h.cdcontacontabil                                            " & vbNewLine
        locRT = locRT & "                                                                        " & vbNewLine
        locRT = locRT & "                                                                        " & vbNewLine

        Return Replace(locRT, vbNewLine, "")
    End Function
    ''' <summary>
    ''' For each parent account, counts how many filtered accounts list it as parent; exactly one
    ''' gives 'A', more than one gives 'S', and the report totals only 'A' rows.
    ''' </summary>
    Private Function funGetSqlAnaliticoVisual(ByVal parSqlCdContaContabil As String) As String
        Dim locRT As String = ""

        locRT = locRT & "                                                                           " & vbNewLine
        locRT = locRT & "                                                                           " & vbNewLine
        locRT = locRT & "        SELECT                                                             " & vbNewLine
        ' Exposing cdcontacontabilpai as cdcontacontabil is what lets the outer query join this
        ' result by account code.
        locRT = locRT & "               cdcontacontabilpai cdcontacontabil                          " & vbNewLine
        locRT = locRT & "             , COUNT(*) ContadorParaConferencia                            " & vbNewLine
        locRT = locRT & "             , CASE                                                        " & vbNewLine
        ' ContadorParaConferencia carries the same count, so the 'A'/'S' decision can be checked
        ' against it in the result set.
        locRT = locRT & "                   WHEN COUNT(*) = 1                                       " & vbNewLine
        locRT = locRT & "                   THEN 'A'                                                " & vbNewLine
        locRT = locRT & "                   ELSE 'S'                                                " & vbNewLine
        locRT = locRT & "               END      SinteticoAnaliticoVisual                           " & vbNewLine
        locRT = locRT & "          FROM                                                             " & vbNewLine
        locRT = locRT & "               " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaPlanoConta H      " & vbNewLine
        locRT = locRT & "          JOIN                                                             " & vbNewLine
        locRT = locRT & "               (" & parSqlCdContaContabil & ") FiltroDeContas              " & vbNewLine
        locRT = locRT & "               ON                                                          " & vbNewLine
        locRT = locRT & "                  FiltroDeContas.cdContaContabil = H.cdContaContabil       " & vbNewLine
        locRT = locRT & "               GROUP BY                                                    " & vbNewLine
        locRT = locRT & "                        H.cdcontacontabilpai                               " & vbNewLine
        locRT = locRT & "                                                                           " & vbNewLine
        locRT = locRT & "                                                                           " & vbNewLine

        Return Replace(locRT, vbNewLine, "")
    End Function

    ''' <summary>
    ''' Hides the form and drops the reference to the unit group object on unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Me.Hide()
        clsGrupoUnidadeGestora = Nothing
    End Sub

    ''' <summary>
    ''' Opens the lookup of unit groups; users whose permission is not 9999 see only their own group
    ''' through glbWhere.
    ''' </summary>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        If glbPermissaoUG <> 9999 Then
            glbWhere = " cdGrupoUnidadeGestora = " & glbPermissaoUG & " "
        End If

        funConsultaTabela("GrupoUnidadeGestora", True)

        ' glbItemSelect is filled by the lookup only when the user picks a row, so an empty value
        ' means the lookup was dismissed.
        If glbItemSelect <> "" Then
            mskcdUG.Text = glbItemSelect
            ' Left-pads the chosen code with zeros to four characters, e.g. "7" becomes "0007".
            mskcdUG.Text = String6(4 - Len6(Trim(mskcdUG.Text)), "0") & Trim(mskcdUG.Text)
            ' The selection global is reset so the next lookup starts empty, and TAB moves focus
            ' out of the field so its Leave handler validates the choice.
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Validates the unit group field and loads the group into clsGrupoUnidadeGestora; focus is
    ''' sent back to the field when the group cannot be read or the user is not allowed to use it.
    ''' </summary>
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        If supValidaCampo(mskcdUG) = False Then
            Exit Sub
        End If

        ' An empty field falls back to the creation unit code before formatting.
        If Trim(mskcdUG.Text) = "" Then
            mskcdUG.Text = glbCdUgCriacao
        End If


        ' Normalises the text to four digits, e.g. "12" becomes "0012", and the same text is then
        ' used as the group key.
        mskcdUG.Text = Format6(Val(mskcdUG.Text), "0000", 0, 0)
        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = mskcdUG.Text

        ' When the group read fails, the description label keeps its previous text and focus
        ' returns to the field.
        If clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(True, enuTipoGrupoUnidadeGestora.Todas) = False Then
            supVoltaCampo(mskcdUG)
            Exit Sub
        End If

        lbldsUnidadeGestora.Caption = clsGrupoUnidadeGestora.dsGrupoUnidadeGestora

        'Se tiver permissão para selecionar todas as UG's, o CDUG não sera igual a 9999 e
        '.Val(mskcdUG.Text) ta for diferente da permissão do usuário vai dar erro.
        If glbPermissaoUG <> 9999 AndAlso Val(mskcdUG.Text) <> glbPermissaoUG Then
            supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)
            supVoltaCampo(mskcdUG)
        End If

    End Sub

    ''' <summary>
    ''' Opens the calendar for the final date, seeding it with the field value or, when the field
    ''' does not hold a valid date, with the movement date.
    ''' </summary>
    Private Sub mskdtMesFinal_ButtonClick() Handles mskDtMesFinal.ButtonClick
        Dim locData As Date

        If IsDate6(mskDtMesFinal.Text) = False Then
            locData = VariaveisGlobais.glbDtMovimento
            mskDtMesFinal.Text = locData
            ' supValidaData runs on the filled-in default; if it rejects the value the calendar is
            ' not shown.
            If supValidaData(mskDtMesFinal, locData) = False Then
                Exit Sub
            End If
        Else
            locData = CDate6(mskDtMesFinal.Text)
        End If

        glbDtCalendario = locData
        ' The calendar position is passed through globals as the field's position plus fixed
        ' offsets, and the left value is pulled back by 2655 when it exceeds the bound tested
        ' below.
        glbTopCalendario = (mskDtMesFinal.Top + Me.Top + 1260)
        glbLeftCalendario = (mskDtMesFinal.Left + mskDtMesFinal.Width + Me.Left + 270)

        If glbLeftCalendario > Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If

        ' Shown modally, so execution continues only after the calendar closes and has written
        ' glbDtCalendario.
        CPGeral.frmCalendario.Show(1, Nothing)

        ' The field is updated only when the calendar returned a valid date, so cancelling keeps
        ' the previous text.
        If IsDate6(glbDtCalendario) Then
            mskDtMesFinal.Text = glbDtCalendario
            locData = CDate6(mskDtMesFinal.Text)
        End If
    End Sub

    ''' <summary>
    ''' Checks the final date: both dates must be filled, the final date must not be before the
    ''' initial one, and its year must equal the exercise.
    ''' </summary>
    Private Sub mskdtMesFinal_Leave() Handles mskDtMesFinal.Leave

        If supValidaCampo(mskDtMesFinal) = False Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskDtMesInicial) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskDtMesFinal) Then
            Exit Sub
        End If

        ' On an inverted range focus goes to the initial date, not the final one, so the start can
        ' be corrected.
        If CDate6(mskDtMesFinal.Text) < CDate6(mskDtMesInicial.Text) Then
            supSMsgBox("M1628 - Data Final menor que Data Inicial!", vbExclamation)
            supVoltaCampo(mskDtMesInicial)
            Exit Sub
        End If

        If Year(CDate(mskDtMesFinal.Text)) <> glbExercicio Then
            supSMsgBox("Ano Inválido!", vbInformation)
            supVoltaCampo(mskDtMesFinal)
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the final date button, but the default seed is the first of January of the
    ''' exercise year.
    ''' </summary>
    Private Sub mskdtMesInicial_ButtonClick() Handles mskDtMesInicial.ButtonClick
        Dim locData As Date

        If IsDate6(mskDtMesInicial.Text) = False Then
            locData = CDate6("01/01/" & glbExercicio)
            mskDtMesInicial.Text = locData
            If supValidaData(mskDtMesInicial, locData) = False Then
                Exit Sub
            End If
        Else
            locData = CDate6(mskDtMesInicial.Text)
        End If

        glbDtCalendario = locData
        glbTopCalendario = (mskDtMesInicial.Top + Me.Top + 1260)
        glbLeftCalendario = (mskDtMesInicial.Left + mskDtMesInicial.Width + Me.Left + 270)

        If glbLeftCalendario > Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If

        CPGeral.frmCalendario.Show(1, Nothing)

        If IsDate6(glbDtCalendario) Then
            mskDtMesInicial.Text = glbDtCalendario
            locData = CDate6(mskDtMesInicial.Text)
        End If
    End Sub

    ''' <summary>
    ''' Checks that the initial date is filled and falls in the exercise year; the range check
    ''' against the final date is done in the final date handler.
    ''' </summary>
    Private Sub mskdtMesInicial_Leave() Handles mskDtMesInicial.Leave

        If supValidaCampo(mskDtMesInicial) = False Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskDtMesInicial) Then
            Exit Sub
        End If


        If Year(CDate(mskDtMesInicial.Text)) <> glbExercicio Then
            supSMsgBox("Ano Inválido!", vbInformation)
            supVoltaCampo(mskDtMesInicial)
        End If
    End Sub

    ''' <summary>
    ''' Only enforces that the starting page number is filled; its value is read by ImprimeContasXLS
    ''' through Val.
    ''' </summary>
    Private Sub mskNrPaginaInicial_Leave() Handles mskNrPaginaInicial.Leave

        If Not supCampoPreenchido(mskNrPaginaInicial) Then
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Print handler; the order matters because ImprimeContasXLS reads the loc* configuration
    ''' fields and may use the database globals swapped in below.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Dim locnrMes As Short
        Dim loccdUG As Short
        Dim locImprimeElim As Boolean
        Dim locPeriodoDeApuracao As String = ""

        Dim locnrNivolFinal As Short

        If Not supCampoPreenchido(mskDtMesInicial) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskDtMesFinal) Then
            Exit Sub
        End If

        ' An empty unit field falls back to the creation unit and its description.
        If Trim(mskcdUG.Text) = "" Then
            mskcdUG.Text = glbCdUgCriacao
            lbldsUnidadeGestora.Caption = glbdsUGCriacao
        End If

        loccdUG = Val(mskcdUG.Text)
        ' The month of the final date is what fugEncerramentoMensalPodeEmitirRelatorio checks, so
        ' only the end of the range decides whether the report may be issued.
        locnrMes = Month(mskDtMesFinal.Text)
        locImprimeElim = False


        ' Printing stops when that check fails; locPeriodoDeApuracao and locImprimeElim are passed
        ' to it but not used afterwards here.
        If fugEncerramentoMensalPodeEmitirRelatorio(loccdUG, locnrMes, locImprimeElim, locPeriodoDeApuracao, False, False) = False Then
            Exit Sub
        End If

        ' The print button is disabled before the work starts to prevent a second run while the
        ' report is being built.
        sbbButtonBar.ButtonEnabled("Imprime") = False

        ' For this entry system the generic database globals point to the CP database during
        ' printing and are switched back at the end.
        If SISTEMA_ENTRADA = "IAcetil" Then
            glbDatabase = glbDatabaseCP
            glbNomeDatabase = glbNomeDataBaseCP
            glbDataBaseODBC = glbDataBaseCPODBC
        End If

        ' Inclui log de acesso
        glbFuncao = Me.Caption
        ' The log text records the month range, e.g. a single month is logged with a trailing
        ' space and a range as "initial a final".
        glbServico = "Relatório: mês " & mskDtMesInicial.Text
        If mskDtMesFinal.Text <> mskDtMesInicial.Text Then
            glbServico = glbServico & " a " & mskDtMesFinal.Text
        Else
            glbServico = glbServico & " "
        End If
        ' A failed log insert cancels printing, and in that case the button stays disabled.
        If Not funIncluiLogConsulta(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") Then
            Exit Sub
        End If

        ' Loads this report's stored configuration by loccdRelatorio, which is set in Limpa.
        glbSQL = "SELECT * FROM ConfiguracaoRelatorio "
        glbSQL = glbSQL & "WHERE ConfiguracaoRelatorio.cdRelatorio = " & loccdRelatorio

        ' Chooses the database the configuration is read from based on the entry system text.
        If SISTEMA_ENTRADA = "IAcetil " Then
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, 2, glbPlataforma, snpConfiguracaoRelatorio) Then
                Exit Sub
            End If
        Else
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snpConfiguracaoRelatorio) Then
                Exit Sub
            End If
        End If

        With snpConfiguracaoRelatorio
            ' Fields are copied only when a row exists; otherwise the defaults set in Limpa are
            ' kept.
            If Not .EOF Then
                locnrSaltoLinhas = !nrLinhasSalto.Value
                locdsComentario1 = !dsComentario1.Value
                locdsComentario2 = !dsComentario2.Value
                locdsComentario3 = !dsComentario3.Value
                ' idRodape 1 maps to "S", any other value to "N".
                locidImprimeRodape = If(!idRodape.Value = 1, "S", "N")
                locnrMargemSuperior = !nrLinhasMargemSuperior.Value
                locnrMargemEsquerda = !nrEspacosMargemEsquerda.Value
            End If
            ' The configuration recordset is closed right away, because all needed values now live
            ' in the loc* fields.
            .Close()
        End With

        ' "List analytic" uses the plan's maximum level; otherwise the level typed in mskAteNivel
        ' is used.
        If chkListaAnalitico.Value = CheckBoxConstants.vbChecked Then
            locnrNivolFinal = locNivelMaximo
        Else
            locnrNivolFinal = CShort(mskAteNivel.Text)
        End If

        ' Checkbox meanings are inverted into exclusion flags: unchecked "consider estorno"
        ' excludes reversals, and unchecked "consider OFSS" excludes Intra OFSS accounts.
        Call ImprimeContasXLS(mskDtMesInicial.Text, mskDtMesFinal.Text, chkConsideraEstorno.Value = CheckBoxConstants.vbUnchecked, chkConsideraOFSS.Value = CheckBoxConstants.vbUnchecked, chkContaSemMovimento.Value = CheckBoxConstants.vbChecked, locnrNivolFinal, clsGrupoUnidadeGestora)

        ' The form is cleared after the report, whatever the outcome inside ImprimeContasXLS.
        supLimpaForm(Me)

        ' Restores the IA database globals that were replaced before printing.
        If SISTEMA_ENTRADA = "IAcetil" Then
            glbDatabase = glbDataBaseIA
            glbNomeDatabase = glbNomeDataBaseIA
            glbDataBaseODBC = glbDataBaseIAODBC
        End If

    End Sub

    ''' <summary>
    ''' Resets every input to its default and reloads the unit group, the report code and the report
    ''' configuration defaults.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        mskDtMesInicial.Text = "01/01/" & glbExercicio
        ' Level defaults to 3, the lowest level the account filter allows, and the level controls
        ' start disabled until "usa desdobramento" is checked.
        mskAteNivel.Text = "3"
        mskDtMesFinal.Text = VariaveisGlobais.glbDtMovimento
        chkUsaDesdobramento.Value = CheckBoxConstants.vbUnchecked

        mskAteNivel.Enabled = False
        Label5.Enabled = False
        SpndAteNivel.Enabled = False

        chkListaAnalitico.Value = CheckBoxConstants.vbUnchecked
        chkConsideraEstorno.Value = CheckBoxConstants.vbUnchecked

        ' After these assignments both "consider OFSS" and "consider estorno" end up checked, so
        ' by default neither reversals nor Intra OFSS accounts are excluded.
        chkConsideraOFSS.Value = CheckBoxConstants.vbChecked
        chkConsideraEstorno.Value = CheckBoxConstants.vbChecked

        ' Users with permission 9999 default to the creation unit, and others default to their
        ' permitted unit, formatted to four digits.
        If glbPermissaoUG = 9999 Then
            mskcdUG.Text = Format6(glbCdUgCriacao, "0000", 0, 0)
            lbldsUnidadeGestora.Caption = glbdsUGCriacao
        Else
            mskcdUG.Text = Format6(glbPermissaoUG, "0000", 0, 0)
            lbldsUnidadeGestora.Caption = glbdsPermissaoUG
        End If

        ' The group is read without the lookup's validation and its result is not checked, so a
        ' failed read leaves the object as the read left it.
        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = mskcdUG.Text
        clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

        ' Report code used for the configuration lookup, the signatories, the spreadsheet setup
        ' and the additional information; the titles are handed to the configuration dialog.
        loccdRelatorio = 115
        locdsTitulo1 = "Demonstrativo da Dívida Fundada"
        locdsTitulo2 = "Anexo 16"
        locnrSaltoLinhas = 0
        locdsComentario1 = ""
        locdsComentario2 = ""
        locdsComentario3 = ""
        locidImprimeRodape = "S"
        locnrMargemSuperior = 0
        locnrMargemEsquerda = 0
        ' Page numbering starts at 1 unless the user changes it.
        mskNrPaginaInicial.Text = "1"

        ' Re-enables the print button that sbbButtonBar_Imprime disables.
        sbbButtonBar.ButtonEnabled("Imprime") = True

        chkContaSemMovimento.Value = CheckBoxConstants.vbUnchecked

        supVoltaCampo(mskcdUG)
    End Sub

    ''' <summary>
    ''' Routes extra button bar events; only "Configura" is handled, and any exception is shown as a
    ''' translated error message.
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
    ''' Lowers the level by one but never below 3, since values under 4 are left unchanged.
    ''' </summary>
    Private Sub SpndAteNivel_DownClick() Handles SpndAteNivel.DownClick
        If Val(mskAteNivel.Text) < 4 Then
            mskAteNivel.Text = mskAteNivel.Text
            Exit Sub
        End If

        mskAteNivel.Text = Val(mskAteNivel.Text) - 1

    End Sub

    ''' <summary>
    ''' Raises the level by one until it equals locNivelMaximo, e.g. with a maximum of 6 the value
    ''' stops at 6.
    ''' </summary>
    Private Sub SpndAteNivel_UpClick() Handles SpndAteNivel.UpClick
        If Val(mskAteNivel.Text) = locNivelMaximo Then
            mskAteNivel.Text = mskAteNivel.Text
            Exit Sub
        End If

        mskAteNivel.Text = Val(mskAteNivel.Text) + 1

    End Sub
    ''' <summary>
    ''' Checking "list analytic" locks the level controls, resets the level to 3 and disables "usa
    ''' desdobramento"; unchecking only re-enables that box.
    ''' </summary>
    Private Sub chkListaAnalitico_Click() Handles chkListaAnalitico.Click

        If chkListaAnalitico.Value = CheckBoxConstants.vbChecked Then
            mskAteNivel.Enabled = False
            SpndAteNivel.Enabled = False
            Label5.Enabled = False
            ' The level text is reset although it is not used while this box is checked, because
            ' Imprime then uses locNivelMaximo.
            mskAteNivel.Text = "3"
            chkUsaDesdobramento.Enabled = False
        Else
            chkUsaDesdobramento.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' "Usa desdobramento" and "list analytic" are mutually exclusive: checking this one clears and
    ''' locks the other and unlocks the level controls.
    ''' </summary>
    Private Sub chkUsaDesdobramento_Click() Handles chkUsaDesdobramento.Click
        If chkUsaDesdobramento.Value = CheckBoxConstants.vbChecked Then
            chkListaAnalitico.Value = CheckBoxConstants.vbUnchecked
            chkListaAnalitico.Enabled = False
            mskAteNivel.Enabled = True
            Label5.Enabled = True
            chkUsaDesdobramento.Enabled = True

            SpndAteNivel.Enabled = True
        Else
            ' Unchecking restores the analytic box, locks the level controls again and resets the
            ' level to 3.
            chkListaAnalitico.Value = CheckBoxConstants.vbUnchecked
            chkListaAnalitico.Enabled = True
            mskAteNivel.Enabled = False
            SpndAteNivel.Enabled = False
            Label5.Enabled = False
            mskAteNivel.Text = "3"
        End If

    End Sub


    ''' <summary>
    ''' Reads nrNivel of the PPAPlanoContaNivel row with the highest idPlanoContaNivel and treats it
    ''' as the plan's deepest level.
    ''' </summary>
    Private Function funRetornaLimiteNivel() As Short

        Dim locnrNivelMaximo As Short

        ' Uses the highest id rather than the highest nrNivel, so the result depends on the
        ' deepest level having the largest id.
        glbSQL = "select nrNivel from " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaNivel  "
        glbSQL = glbSQL & " where idPlanoContaNivel = (select max(idPlanoContaNivel) FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaNivel) "

        ' If the query fails, locnrNivelMaximo keeps its default of 0 and that value is returned.
        If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, 2, glbPlataforma) = -1 Then
            If Not glbSnapShot.EOF Then
                locnrNivelMaximo = glbSnapShot("NrNivel").Value
            Else
                ' An empty table gives 6.
                locnrNivelMaximo = 6
            End If

            glbSnapShot.Close()
        End If

        ' The value goes into locNivelMaximo in Form_Load and bounds the level spin button and the
        ' account filters.
        Return locnrNivelMaximo

    End Function

End Class
