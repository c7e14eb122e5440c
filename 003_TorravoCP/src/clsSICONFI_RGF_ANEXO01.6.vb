' Builds the spreadsheet form of the personnel-expense statement (RGF Annex I) for the selected
' period and power. It writes every cell through the subXLS helpers, which all share the current
' sheet row in glfLinhaXLS. ImprimeXLS_Analitico_Padrao first resets the class-wide accumulators
' and, when glfGeracaoRelatorio is set, draws the title and a six-row column header. It then loads
' the report and value containers and runs a fixed sequence of filter-and-sum steps over expense
' types 1 and 2, printing one row per account group. The gross total (I) and the non-computed
' total (II) are kept aside for the net expense, total expense and percentage rows, and
' CalculReceitaCorrenteLiquida supplies the revenue base. Limit rows use per-power indices read
' from RelLRFGestaoFiscalIndice, and the routine ends with notes, page setup and finalising the
' workbook.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VisualBasic6_Support

Partial Public Class clsSICONFI_RGF_ANEXO01

    ''' <summary>
    ''' Takes no parameters. Period months, exercise, power flags, glfValor, UG and the containers
    ''' all come from class-wide fields. Several results stay in class-wide fields after it returns:
    ''' RCL, adjusted RCL, and the alert-limit amount and percent. Because every helper reads and
    ''' moves the shared glfLinhaXLS, the order of print, merge, border and skip calls is what fixes
    ''' the layout.
    ''' </summary>
    Private Sub ImprimeXLS_Analitico_Padrao()

        ' Limit index in percent for the chosen power. It is never assigned when none of the
        ' executive, legislative or consolidated flags is set, so it stays 0 and the limit amounts
        ' stay 0.
        Dim dcmIndice As Decimal
        ' Filled from the pcIndice column of the index query. Stays 0 if no row for that power is
        ' returned.
        Dim dcmIndiceExecutivo As Decimal
        Dim dcmIndiceLegislativo As Decimal

        ' First receives the type-2 sum of Valor. It is overwritten with the maximum-limit index
        ' before any use, so that the alert percentage can be taken as 90% of that index.
        Dim dcmTotalizacao As Decimal

        ' Two-character state code shown in the first title line.
        Dim vaUF As New VB6FixedString(2)
        Dim vaHeader As String = ""
        ' Working sums for the row being printed. Each block overwrites them with the FilterSum
        ' results of its own filter.
        Dim dcmVlLiquidacoesAno As Decimal
        Dim dcmVlLPAno As Decimal
        Dim dcmVlLiqNaoProcAno As Decimal
        ' Scratch value reused in turn for the total-expense percentage and then for each limit
        ' amount.
        Dim dcmTotalReceita As Decimal
        ' Maximum-limit amount, already divided by glfValor and rounded to two places. The alert
        ' amount is taken as 90% of it.
        Dim dcmReceitaCorrenteLiquida As Decimal
        Dim vsLinhaID As String = ""
        ' Sums of gross expense (I). They are kept unchanged until the end for the net-expense,
        ' total-expense and percentage figures.
        Dim dcmVlLiquidacoesAnoInterno As Decimal
        Dim dcmVlLPAnoInterno As Decimal
        Dim dcmVlLiqNaoProcAnoInterno As Decimal
        ' Sums of the non-computed expenses (II), copied from the working sums right after that
        ' total row is printed.
        Dim dcmVlLiquidacoesAntInterno As Decimal
        Dim dcmVlLPAntInterno As Decimal
        Dim dcmVlLiqNaoProcAntInterno As Decimal
        ' Seed passed to funAtualizaParId as the tag of each label row in the limit block. It is
        ' set to 100 before the RCL row.
        Dim vaID As Short = 0
        ' Column cursor for the month captions, running from column 4 to column 9.
        Dim vaColuna As Short

        Dim dtmPeriodoInicial As Date
        Dim dtmPeriodoFinal As Date

        ' Label text for the total and limit rows. The wording and roman numerals depend on the
        ' exercise.
        Dim vsLinhaTotal As String = ""

        ' Any exception raised below ends the routine in the Catch, which only shows a translated
        ' error message.
        Try

            'Tipo de Planilha
            Dim fugTipoPlanilha As TipoPlanilhaEnu = funTipoPlanilha()

            'Zera as somatorias
            dcmVlLPAno = 0
            dcmVlLPAnoInterno = 0

            'Inicio as variaveis da linha do quadro
            glvVlReceitaAtu = 0
            ' The RCL row and all limit rows read glfVlReceitaAno and glfVlReceitaAnt, so values
            ' left from a previous run must not carry into this one.
            glfVlReceitaAnt = 0

            dcmVlLPAntInterno = 0
            dcmVlLiquidacoesAno = 0

            dcmVlLiquidacoesAntInterno = 0
            dcmVlLiquidacoesAnoInterno = 0

            glfVlReceitaAno = 0

            'Listo a ultima conta de revisao
            glfCdContaRevisao = 12

            'Listo o ajuste
            glfAjusteXLS = 0

            dcmVlLiqNaoProcAnoInterno = 0
            dcmVlLiqNaoProcAno = 0
            dcmVlLiqNaoProcAntInterno = 0

            vaID = 0

            'Inicializo o valor das Transferências Obrigatórias da União relativas às emendas Individuais 

            glfVlTransfObrigEmendasIndividuais = 0

            ' Both amendment transfer amounts start at 0 and are later subtracted from the
            ' revenue. Any amount that is not set again before that point subtracts nothing.
            glfVlTransfObrigEmendasBancada = 0

            ' These two fields are assigned only after the RCL rows are printed. Clearing them
            ' here means a failure before that point leaves them at 0 rather than at a previous
            ' report's figures.
            glfVlRCLAjustada = 0

            glfVlRCL = 0

            ' Base font size for most cells. Multi-line headers and the totals use glfFonteXLS -
            ' 1.
            glfFonteXLS = 7

            ' State code comes from glbUFPrefeitura, except that one specific glfNrSerie value
            ' forces ES.
            vaUF.Value = glbUFPrefeitura

            If glfNrSerie.Value = "09852009990" Then
                vaUF.Value = "ES"
            End If

            ' The hourglass is set back to the default pointer on the normal end and on the two
            ' early exits in the heading block.
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' Day-first text (01/month/exercise) gives the first day of glfDtMesInicial; for
            ' example, month 3 of exercise Y gives 01/03/Y.
            dtmPeriodoInicial = VB6Methods.CDate6("01/" & glfDtMesInicial & "/" & glbExercicio)
            ' Last day of glfDtMesFinal, as returned by fugRetornaUltimoDiaMes. Both dates go to
            ' fugPublicaTB, and dtmPeriodoFinal is afterwards reused as the month cursor for the
            ' column captions.
            dtmPeriodoFinal = fugRetornaUltimoDiaMes("01/" & glfDtMesFinal & "/" & glbExercicio)

            ' Page-layout tag string for the report header. Page-number, date and time
            ' placeholders are appended, and fugPublicaTB's result then replaces the whole string.
            vaHeader = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><REPETE:6>"
            vaHeader = vaHeader & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & vbCr & "<@Data@> <@Hora@>>" & "<IMPRESSAOPORPAGINA>"
            ' fugPublicaTB receives the exercise, both period dates and glfCdUG. The header it
            ' returns is the one used by the signer step and by workbook initialisation.
            vaHeader = fugPublicaTB(vaHeader, CShort(glbExercicio), 4, 4, 1, dtmPeriodoInicial, dtmPeriodoFinal, glfCdUG)

            ' Signers, workbook initialisation, titles and the column header are produced only
            ' when glfGeracaoRelatorio is set. The loading and value rows after this block run
            ' either way.
            If glfGeracaoRelatorio Then

                'Publicando Assinantes
                If Not FugPublicarAssinantesRelatorio(glfCdRelatorio, glfCdUG, enuTipoSaidaRelatorio.XLS, vaHeader) Then
                    ' A failed signer step, like a failed initialisation below, restores the
                    ' pointer and leaves before any cell is written.
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If

                'Inicializo o relatorio do Excel
                If Not supXLSInicializaRelatorio(glfCdRelatorio, vaHeader, True) Then

                    Screen6.MousePointer = MousePointerConstants.vbDefault

                    Exit Sub

                End If

                'Trato os eventos da planilha
                supXLSTratadorEventos(New clsXLSTrataEventos)

                ' First title line: client name, state code and, when a single power is selected,
                ' that power's name, all upper-cased.
                vsLinhaID = glbGenericas.NomeCliente & " - " & vaUF.Value

                If glfIsExecutivo Then
                    vsLinhaID = vsLinhaID & " - Poder Executivo"

                ElseIf glfIsLegislativo Then
                    vsLinhaID = vsLinhaID & " - Poder Legislativo"

                End If

                vsLinhaID = UCase(vsLinhaID)

                ' Row numbering starts at 1. From here only subXLSPulaLinha advances glfLinhaXLS,
                ' and every cell, merge and border call reads it.
                glfLinhaXLS = 1

                subXLSImprimeCelula(vsLinhaID, glfLinhaXLS, 1, "E", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0, "")

                ' Title lines are merged over columns 1 to 11, the full width of the grid.
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11, 0, False)

                subXLSPulaLinha(1, glfLinhaXLS)

                subXLSImprimeCelula("RELATÓRIO DE GESTÃO FISCAL", glfLinhaXLS, 1, "E", 0, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0, "")

                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11, 0, False)

                subXLSPulaLinha(1, glfLinhaXLS)

                subXLSImprimeCelula("DEMONSTRATIVO DA DESPESA COM PESSOAL", glfLinhaXLS, 1, "E", 0, XL_ESTILO.XL_ESTILO_ENFASE1, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0, "")

                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11, 0, False)

                subXLSPulaLinha(1, glfLinhaXLS)

                subXLSImprimeCelula("ORÇAMENTOS FISCAL E DA SEGURIDADE SOCIAL", glfLinhaXLS, 1, "E", 0, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0, "")

                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11, 0, False)

                subXLSPulaLinha(1, glfLinhaXLS)

                ' The subtitle covers the twelve months ending with glfDtMesFinal. For December it
                ' runs from January to December. For any other final month it starts the month
                ' after, one year earlier; final month 8 gives month 9 of Y-1 to month 8 of Y. The
                ' split keeps glfDtMesFinal + 1 from reaching 13.
                If glfDtMesFinal = 12 Then

                    ' The year here comes from glbDtMovimento, not from the glbExercicio used for
                    ' the period dates.
                    vsLinhaID = Trim(funMesExtenso(1)) & "/" & Year(VariaveisGlobais.glbDtMovimento) & " a " & Trim(funMesExtenso(glfDtMesFinal)) & "/" & Year(VariaveisGlobais.glbDtMovimento)

                Else

                    vsLinhaID = Trim(funMesExtenso(glfDtMesFinal + 1)) & "/" & Year(VariaveisGlobais.glbDtMovimento) - 1 & " a " & Trim(funMesExtenso(glfDtMesFinal)) & "/" & Year(VariaveisGlobais.glbDtMovimento)

                End If

                subXLSImprimeCelula(UCase(vsLinhaID), glfLinhaXLS, 1, "E", 0, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0, "")

                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11, 0, False)

                subXLSPulaLinha(2, glfLinhaXLS)

                subXLSImprimeCelula("RGF - ANEXO I (LRF, art. 55, inciso I, alínea ""a"")", glfLinhaXLS, 1, "E", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0, "")

                ' The annex label is merged only over columns 1-3, so the unit caption can sit in
                ' column 11 of the same row.
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, 0, False)

                ' A glfChkMilharesValue of 1 prints the thousands caption; any other value prints
                ' the units caption.
                If glfChkMilharesValue = 1 Then
                    subXLSImprimeCelula("R$ Milhares", glfLinhaXLS, 11, "D", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0, "")
                Else
                    subXLSImprimeCelula("R$ 1,00", glfLinhaXLS, 11, "D", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0, "")
                End If

                subXLSPulaLinha(1, glfLinhaXLS)

                ' The managing-unit line is written unless glfCdUG is 9999.
                If glfCdUG <> 9999 Then

                    subXLSImprimeCelula("Unidade Gestora: " & glfDsUG, glfLinhaXLS, 1, "E", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0, "")

                    subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11, 0, False)

                    subXLSPulaLinha(1, glfLinhaXLS)

                End If

                ' The column header starts here. With R as this row: R holds the executed-expenses
                ' caption over columns 4-11, and R+1 holds the twelve-month caption. R+2 holds the
                ' liquidated caption over columns 4-10, and R+3 holds blank shaded cells. R+4
                ' holds the first six month names and R+5 the last six. Later merges reach back to
                ' these rows with negative offsets from glfLinhaXLS.
                subXLSImprimeCelula("DESPESAS EXECUTADAS", glfLinhaXLS, 4, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_ENFASE1, "", enuIndiceCores.SemCor, enuIndiceCores.Cinza, "C", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0, "")

                subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 11, 0, False)

                subXLSPoeBordas(glfLinhaXLS, 4, glfLinhaXLS, 11, XL_BORDAEXTERNA.BORDAEXTERNA_NENHUMA, 0, 0, XL_BORDAINTERNA.BORDAINTERNA_ESQSUP, -4138, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)

                subXLSPulaLinha(1, glfLinhaXLS)

                subXLSImprimeCelula("(Últimos 12 Meses)", glfLinhaXLS, 4, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_ENFASE1, "", enuIndiceCores.SemCor, enuIndiceCores.Cinza, "", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0, "")

                subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 11, 0, False)

                subXLSPulaLinha(1, glfLinhaXLS)

                ' Borders for rows R and R+1 are drawn from two rows back, because the pointer has
                ' already moved past them.
                subXLSPoeBordas(glfLinhaXLS - 2, 4, glfLinhaXLS - 1, 11, XL_BORDAEXTERNA.BORDAEXTERNA_ESQDIR, -4138, 0, XL_BORDAINTERNA.BORDAINTERNA_ESQSUP, -4138, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)

                subXLSPoeBordas(glfLinhaXLS - 2, 4, glfLinhaXLS - 1, 11, XL_BORDAEXTERNA.BORDAEXTERNA_SUPERIOR, -4138, 0, XL_BORDAINTERNA.BORDAINTERNA_NENHUMA, 0, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)

                subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 10, 0, False)

                subXLSImprimeCelula("LIQUIDADAS", glfLinhaXLS, 4, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_ENFASE1, "", enuIndiceCores.SemCor, enuIndiceCores.Cinza, "", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0, "")

                subXLSPoeBordas(glfLinhaXLS, 4, glfLinhaXLS, 10, XL_BORDAEXTERNA.BORDAEXTERNA_TODAS, -4138, 0, XL_BORDAINTERNA.BORDAINTERNA_NENHUMA, 0, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)

                ' Column 11 gets its top border row by row as the pointer advances, because that
                ' column is merged only after the month rows are written.
                subXLSPoeBordas(glfLinhaXLS, 11, glfLinhaXLS, 11, XL_BORDAEXTERNA.BORDAEXTERNA_SUPERIOR, -4138, 0, XL_BORDAINTERNA.BORDAINTERNA_ESQSUP, -4138, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)

                subXLSPulaLinha(1, glfLinhaXLS)

                subXLSPoeBordas(glfLinhaXLS, 11, glfLinhaXLS, 11, XL_BORDAEXTERNA.BORDAEXTERNA_SUPERIOR, -4138, 0, XL_BORDAINTERNA.BORDAINTERNA_ESQSUP, -4138, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)

                subXLSPulaLinha(1, glfLinhaXLS)

                ' The cursor starts eleven months before glfDtMesFinal. Columns 4-9 therefore show
                ' months -11 to -6; for final month 8 that is months 9-12 of Y-1 and months 1-2 of
                ' Y.
                dtmPeriodoFinal = VB6VariantMethods.DateAdd6("m", -11, VB6Methods.CDate6("01/" & glfDtMesFinal & "/" & Year(VariaveisGlobais.glbDtMovimento)))

                vaColuna = 4

                For glbInd = 1 To 6

                    ' Writes an empty shaded cell on the row above each month caption, which is
                    ' row R+3.
                    subXLSImprimeCelula("", glfLinhaXLS - 1, vaColuna, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.Cinza, "", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0, "")

                    subXLSImprimeCelula(funMesExtenso(Month(dtmPeriodoFinal)) & "/" & Year(dtmPeriodoFinal), glfLinhaXLS, vaColuna, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_ENFASE1, "", enuIndiceCores.SemCor, enuIndiceCores.Cinza, "", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0, "")

                    vaColuna = vaColuna + 1

                    dtmPeriodoFinal = VB6VariantMethods.DateAdd6("M", 1, dtmPeriodoFinal)

                Next

                subXLSPoeBordas(glfLinhaXLS, 11, glfLinhaXLS, 11, XL_BORDAEXTERNA.BORDAEXTERNA_SUPERIOR, -4138, 0, XL_BORDAINTERNA.BORDAINTERNA_ESQSUP, -4138, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)

                subXLSPulaLinha(1, glfLinhaXLS)

                ' The second caption row starts five months back, so columns 4-9 show months -5 to
                ' 0. For final month 8 that is months 3 to 8 of Y.
                dtmPeriodoFinal = VB6VariantMethods.DateAdd6("m", -5, VB6Methods.CDate6("01/" & glfDtMesFinal & "/" & Year(VariaveisGlobais.glbDtMovimento)))

                vaColuna = 4

                For glbInd = 1 To 6

                    ' The month name is taken from the cursor plus six days, which stays in the
                    ' same month for a day-01 cursor. The year is taken from the cursor itself.
                    subXLSImprimeCelula(funMesExtenso(Month(VB6Support.DoubleToDate6(VB6Support.DateToDouble6(dtmPeriodoFinal) + 6))) & "/" & Year(dtmPeriodoFinal), glfLinhaXLS, vaColuna, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_ENFASE1, "", enuIndiceCores.SemCor, enuIndiceCores.Cinza, "", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0, "")

                    vaColuna = vaColuna + 1

                    dtmPeriodoFinal = VB6VariantMethods.DateAdd6("M", 1, dtmPeriodoFinal)

                Next

                ' Column 10 is merged from R+3 to R+5 for the twelve-month total caption (a).
                subXLSAgrupaCelulas(glfLinhaXLS - 2, 10, glfLinhaXLS, 10, 0, False)

                subXLSImprimeCelula("TOTAL" & vbLf & "(ÚLTIMOS" & vbLf & "12 MESES)" & vbLf & "(a)", glfLinhaXLS - 2, 10, "C", glfFonteXLS - 1, XL_ESTILO.XL_ESTILO_ENFASE1, "", enuIndiceCores.SemCor, enuIndiceCores.Cinza, "C", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0, "")

                subXLSPoeBordas(glfLinhaXLS, 11, glfLinhaXLS, 11, XL_BORDAEXTERNA.BORDAEXTERNA_SUPERIOR, -4138, 0, XL_BORDAINTERNA.BORDAINTERNA_ESQSUP, -4138, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)

                subXLSPoeBordas(glfLinhaXLS, 11, glfLinhaXLS, 11, XL_BORDAEXTERNA.BORDAEXTERNA_ESQSUP, -4138, 0, XL_BORDAINTERNA.BORDAINTERNA_ESQSUP, -4138, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)

                ' Column 11 is merged from R+2 to R+5 for the non-processed caption (b).
                subXLSAgrupaCelulas(glfLinhaXLS - 3, 11, glfLinhaXLS, 11, 0, False)

                subXLSImprimeCelula("INSCRITAS EM" & vbLf & "RESTOS A PAGAR" & vbLf & "NÃO" & vbLf & "PROCESSADOS" & vbLf & "(b)", glfLinhaXLS - 3, 11, "C", glfFonteXLS - 1, XL_ESTILO.XL_ESTILO_ENFASE1, "", enuIndiceCores.SemCor, enuIndiceCores.Cinza, "C", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0, "")

                ' Columns 1-3 are merged from R down to R+5 into a single row-label header cell.
                subXLSAgrupaCelulas(glfLinhaXLS - 5, 1, glfLinhaXLS, 3, 0, False)

                subXLSImprimeCelula("DESPESA COM PESSOAL", glfLinhaXLS - 5, 1, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_ENFASE1, "", enuIndiceCores.SemCor, enuIndiceCores.Cinza, "C", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0, "")

                subXLSPoeBordas(glfLinhaXLS - 5, 1, glfLinhaXLS, 3, XL_BORDAEXTERNA.BORDAEXTERNA_ESQDIREINF, -4138, 0, XL_BORDAINTERNA.BORDAINTERNA_ESQSUP, -4138, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)

                subXLSPulaLinha(1, glfLinhaXLS)

                subXLSPoeBordas(glfLinhaXLS - 3, 4, glfLinhaXLS - 1, 10, XL_BORDAEXTERNA.BORDAEXTERNA_TODAS, -4138, 0, XL_BORDAINTERNA.BORDAINTERNA_ESQSUP, -4138, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)

                ' In the legislative layout only, row R+2 of column 11 gets an extra left border.
                If fugTipoPlanilha = TipoPlanilhaEnu.Legislativo Then
                    subXLSPoeBordas(glfLinhaXLS - 4, 11, glfLinhaXLS - 4, 11, XL_BORDAEXTERNA.BORDAEXTERNA_ESQUERDA, -4138, 0, XL_BORDAINTERNA.BORDAINTERNA_NENHUMA, -4138, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)
                End If

            End If

            ' The order of loading matters. The month/year and value loaders fill snpRelatorio
            ' first. The report container is then cleared and rebuilt from it, field list first
            ' and then rows. Non-processed amounts are loaded only when the period ends in
            ' December.
            subCarregaAnosMeses()

            subCarregaValores()

            glfClsRelatorio.DeleteAll()

            glfClsRelatorio.LoadFieldsFromRecordset(snpRelatorio)

            glfClsRelatorio.LoadFromRecordset(snpRelatorio, False)

            If glfDtMesFinal = 12 Then subCarregaValoresNaoProcessados()

            'Somatorias Totais

            If snpRelatorio.RecordCount Then snpRelatorio.MoveFirst()

            ' Filter keys include cdConta so that each row can be limited to an account group.
            ' They switch to type only for the non-computed total and are restored afterwards.
            glfClsValores.FilterFields = "cdConta,idTipo,nrMes,nrAno"
            glfClsRelatorio.FilterFields = "idTipo,cdConta"

            ' The quadro number is 3 for the expense rows and is set to 4 before the limit block.
            glfQuadroXLS = 3

            'DEF_INI_XLS_DESPESA_COM_PESSOAL_BRUTA_i

            subTotalizaTipo(1, CStr(glfCdContaRevisao), enuContainerComparisonOperator.conNotLike, True)

            subFiltroRelatorio(1, CStr(glfCdContaRevisao), enuContainerComparisonOperator.conNotLike)

            dcmVlLiquidacoesAnoInterno = glfClsRelatorio.FilterSum("ValorAno")

            dcmVlLPAnoInterno = glfClsRelatorio.FilterSum("ValorAnt")

            dcmVlLiqNaoProcAnoInterno = glfClsRelatorio.FilterSum("vlNaoProcessado")

            'Imprimo o valor

            glfCodigoLinha = "10"

            ' Every row follows the same order: set glfCodigoLinha, print the monthly values, then
            ' print the twelve-month and non-processed cells with a level of 1 or 2. The title and
            ' a row skip come last. Reordering these calls shifts cells, because titles and
            ' borders are placed relative to glfLinhaXLS.
            subImprimeXLSVlLiquidacoesMes()

            subImprimeValorLiqNaoProc(dcmVlLiquidacoesAnoInterno, dcmVlLPAnoInterno, dcmVlLiqNaoProcAnoInterno, 1)

            'Imprimo o titulo

            subImprimeTituloDespesa("DESPESA BRUTA COM PESSOAL (I)", "E", 1)

            subXLSPulaLinha(1, glfLinhaXLS)

            'DEF_FIM_XLS_DESPESA_COM_PESSOAL_BRUTA_i

            'DEF_INI_XLS_PESSOAL_ATIVO_ii

            'Atualizo o array

            subTotalizaTipo(1, "1,2,3", enuContainerComparisonOperator.conLike, False)

            ' Active staff sums accounts 1, 2 and 3 together at level 1. The next three blocks
            ' repeat the filter for each account alone at level 2.
            subFiltroRelatorio(1, "1,2,3", enuContainerComparisonOperator.conLike)

            dcmVlLiquidacoesAno = glfClsRelatorio.FilterSum("ValorAno")

            dcmVlLPAno = glfClsRelatorio.FilterSum("ValorAnt")

            dcmVlLiqNaoProcAno = glfClsRelatorio.FilterSum("vlNaoProcessado")

            'Imprimo o valor

            glfCodigoLinha = "20"

            subImprimeXLSVlLiquidacoesMes()

            subImprimeValorLiqNaoProc(dcmVlLiquidacoesAno, dcmVlLPAno, dcmVlLiqNaoProcAno, 1)

            'Imprimo o titulo

            subImprimeTituloDespesa("Pessoal Ativo", "E", 1)

            subXLSPulaLinha(1, glfLinhaXLS)

            'DEF_FIM_XLS_PESSOAL_ATIVO_ii

            'DEF_INI_XLS_PESSOAL_ATIVO_iia

            'Atualizo o array

            subTotalizaTipo(1, "1", enuContainerComparisonOperator.conLike, False)

            subFiltroRelatorio(1, "1", enuContainerComparisonOperator.conLike)

            dcmVlLiquidacoesAno = glfClsRelatorio.FilterSum("ValorAno")

            dcmVlLPAno = glfClsRelatorio.FilterSum("ValorAnt")

            dcmVlLiqNaoProcAno = glfClsRelatorio.FilterSum("vlNaoProcessado")

            'Imprimo o valor

            glfCodigoLinha = "21"

            subImprimeXLSVlLiquidacoesMes()

            subImprimeValorLiqNaoProc(dcmVlLiquidacoesAno, dcmVlLPAno, dcmVlLiqNaoProcAno, 2)

            'Imprimo o titulo

            subImprimeTituloDespesa("Vencimentos, Vantagens e Outras Despesas Variáveis", "J", 2)

            subXLSPulaLinha(1, glfLinhaXLS)

            'DEF_FIM_XLS_PESSOAL_ATIVO_iia

            'DEF_INI_XLS_PESSOAL_ATIVO_iib

            'Atualizo o array

            subTotalizaTipo(1, "2", enuContainerComparisonOperator.conLike, False)

            subFiltroRelatorio(1, "2", enuContainerComparisonOperator.conLike)

            dcmVlLiquidacoesAno = glfClsRelatorio.FilterSum("ValorAno")

            dcmVlLPAno = glfClsRelatorio.FilterSum("ValorAnt")

            dcmVlLiqNaoProcAno = glfClsRelatorio.FilterSum("vlNaoProcessado")

            'Imprimo o valor

            glfCodigoLinha = "22"

            subImprimeXLSVlLiquidacoesMes()

            subImprimeValorLiqNaoProc(dcmVlLiquidacoesAno, dcmVlLPAno, dcmVlLiqNaoProcAno, 2)

            'Imprimo o titulo

            subImprimeTituloDespesa("Obrigações Patronais", "J", 2)

            subXLSPulaLinha(1, glfLinhaXLS)

            'DEF_FIM_XLS_PESSOAL_ATIVO_iib

            'DEF_INI_XLS_PESSOAL_ATIVO_iii

            subTotalizaTipo(1, "3", enuContainerComparisonOperator.conLike, False)

            subFiltroRelatorio(1, "3", enuContainerComparisonOperator.conLike)

            dcmVlLiquidacoesAno = glfClsRelatorio.FilterSum("ValorAno")

            dcmVlLPAno = glfClsRelatorio.FilterSum("ValorAnt")

            dcmVlLiqNaoProcAno = glfClsRelatorio.FilterSum("vlNaoProcessado")

            'Imprimo o valor

            glfCodigoLinha = "23"

            subImprimeXLSVlLiquidacoesMes()

            subImprimeValorLiqNaoProc(dcmVlLiquidacoesAno, dcmVlLPAno, dcmVlLiqNaoProcAno, 2)

            'Imprimo o titulo

            subImprimeTituloDespesa("Benefícios Previdenciários", "J", 2)

            subXLSPulaLinha(1, glfLinhaXLS)

            'DEF_FIM_XLS_PESSOAL_ATIVO_iii

            'DEF_INI_XLS_PESSOAL_INATIVO_v

            'Atualizo o array

            subTotalizaTipo(1, "4,5,6", enuContainerComparisonOperator.conLike, False)

            ' Inactive staff and pensioners sum accounts 4, 5 and 6 together at level 1. Each of
            ' those accounts then follows alone at level 2.
            subFiltroRelatorio(1, "4,5,6", enuContainerComparisonOperator.conLike)

            dcmVlLiquidacoesAno = glfClsRelatorio.FilterSum("ValorAno")

            dcmVlLPAno = glfClsRelatorio.FilterSum("ValorAnt")

            dcmVlLiqNaoProcAno = glfClsRelatorio.FilterSum("vlNaoProcessado")

            'Imprimo o valor

            glfCodigoLinha = "30"

            subImprimeXLSVlLiquidacoesMes()

            subImprimeValorLiqNaoProc(dcmVlLiquidacoesAno, dcmVlLPAno, dcmVlLiqNaoProcAno, 1)

            'Imprimo o titulo

            subImprimeTituloDespesa("Pessoal Inativo e Pensionistas", "E", 1)

            subXLSPulaLinha(1, glfLinhaXLS)

            'DEF_FIM_XLS_PESSOAL_INATIVO_v

            'DEF_INI_XLS_PESSOAL_INATIVO_va

            'Atualizo o array

            subTotalizaTipo(1, "4", enuContainerComparisonOperator.conLike, False)

            subFiltroRelatorio(1, "4", enuContainerComparisonOperator.conLike)

            dcmVlLiquidacoesAno = glfClsRelatorio.FilterSum("ValorAno")

            dcmVlLPAno = glfClsRelatorio.FilterSum("ValorAnt")

            dcmVlLiqNaoProcAno = glfClsRelatorio.FilterSum("vlNaoProcessado")

            'Imprimo o valor

            glfCodigoLinha = "31"

            subImprimeXLSVlLiquidacoesMes()

            subImprimeValorLiqNaoProc(dcmVlLiquidacoesAno, dcmVlLPAno, dcmVlLiqNaoProcAno, 2)

            'Imprimo o titulo

            subImprimeTituloDespesa("Aposentadorias, Reserva e Reformas", "E", 2)

            subXLSPulaLinha(1, glfLinhaXLS)

            'DEF_FIM_XLS_PESSOAL_INATIVO_va

            'DEF_INI_XLS_PESSOAL_INATIVO_vb

            'Atualizo o array

            subTotalizaTipo(1, "5", enuContainerComparisonOperator.conLike, False)

            subFiltroRelatorio(1, "5", enuContainerComparisonOperator.conLike)

            dcmVlLiquidacoesAno = glfClsRelatorio.FilterSum("ValorAno")

            dcmVlLPAno = glfClsRelatorio.FilterSum("ValorAnt")

            dcmVlLiqNaoProcAno = glfClsRelatorio.FilterSum("vlNaoProcessado")

            'Imprimo o valor

            glfCodigoLinha = "32"

            subImprimeXLSVlLiquidacoesMes()

            subImprimeValorLiqNaoProc(dcmVlLiquidacoesAno, dcmVlLPAno, dcmVlLiqNaoProcAno, 2)

            'Imprimo o titulo

            subImprimeTituloDespesa("Pensões", "E", 2)

            subXLSPulaLinha(1, glfLinhaXLS)

            'DEF_FIM_XLS_PESSOAL_INATIVO_vb

            'DEF_INI_XLS_PESSOAL_INATIVO_vc

            'Atualizo o array

            subTotalizaTipo(1, "6", enuContainerComparisonOperator.conLike, False)

            subFiltroRelatorio(1, "6", enuContainerComparisonOperator.conLike)

            dcmVlLiquidacoesAno = glfClsRelatorio.FilterSum("ValorAno")

            dcmVlLPAno = glfClsRelatorio.FilterSum("ValorAnt")

            dcmVlLiqNaoProcAno = glfClsRelatorio.FilterSum("vlNaoProcessado")

            'Imprimo o valor

            glfCodigoLinha = "33"

            subImprimeXLSVlLiquidacoesMes()

            subImprimeValorLiqNaoProc(dcmVlLiquidacoesAno, dcmVlLPAno, dcmVlLiqNaoProcAno, 2)

            'Imprimo o titulo

            subImprimeTituloDespesa("Outros Benefícios Previdenciários", "E", 2)

            subXLSPulaLinha(1, glfLinhaXLS)

            'DEF_FIM_XLS_PESSOAL_INATIVO_vc

            'DEF_INI_XLS_PESSOAL_INATIVO_vi

            'Atualizo o array

            subTotalizaTipo(1, "7", enuContainerComparisonOperator.conLike, False)

            subFiltroRelatorio(1, "7", enuContainerComparisonOperator.conLike)

            dcmVlLiquidacoesAno = glfClsRelatorio.FilterSum("ValorAno")

            dcmVlLPAno = glfClsRelatorio.FilterSum("ValorAnt")

            dcmVlLiqNaoProcAno = glfClsRelatorio.FilterSum("vlNaoProcessado")

            'Imprimo o valor

            glfCodigoLinha = "40"

            subImprimeXLSVlLiquidacoesMes()
            ' Account 7 alone is printed as a top-level row.
            subImprimeValorLiqNaoProc(dcmVlLiquidacoesAno, dcmVlLPAno, dcmVlLiqNaoProcAno, 1)

            'Imprimo o titulo
            If glbExercicio < 2019 Then
                ' The title wording depends on the exercise. Only the longer wording is followed
                ' by subXLSAjustaLinha with 30 on the current row.
                subImprimeTituloDespesa("Outras Despesas de Pessoal decorrentes de Contratos de Terceirização (" & Chr(167) & " 1º do art. 18 da LRF)", "J", 1)
            Else
                subImprimeTituloDespesa("Outras despesas de pessoal decorrentes de contratos de terceirização ou de contratação de forma indireta (" & Chr(167) & " 1º do art. 18 da LRF)", "J", 1)
                subXLSAjustaLinha(glfLinhaXLS, 30)
            End If
            subXLSPulaLinha(1, glfLinhaXLS)

            'DEF_FIM_XLS_PESSOAL_INATIVO_vi

            'DEF_INI_XLS_DESPESA_NAO_COMPUTADA

            glfClsValores.FilterFields = "idTipo,nrMes,nrAno"
            ' The non-computed total (II) covers all type-2 accounts. cdConta is therefore dropped
            ' from both filter-field lists and an empty account list is passed.
            glfClsRelatorio.FilterFields = "idTipo"

            'Atualizo o array

            subTotalizaTipo(2, "", enuContainerComparisonOperator.conLike, True)

            subFiltroRelatorio(2, "", enuContainerComparisonOperator.conLike)

            dcmTotalizacao = glfClsRelatorio.FilterSum("Valor")

            dcmVlLiquidacoesAno = glfClsRelatorio.FilterSum("ValorAno")

            dcmVlLPAno = glfClsRelatorio.FilterSum("ValorAnt")

            dcmVlLiqNaoProcAno = glfClsRelatorio.FilterSum("vlNaoProcessado")

            'Imprimo o valor
            glfCodigoLinha = "50"

            subImprimeXLSVlLiquidacoesMes()

            subImprimeValorLiqNaoProc(dcmVlLiquidacoesAno, dcmVlLPAno, dcmVlLiqNaoProcAno, 1)

            'Imprimo o titulo

            subXLSImprimeCelula("DESPESAS NÃO COMPUTADAS(II)(" & Chr(167) & " 1º do art. 19 da LRF)", glfLinhaXLS - 1, 1, "J", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "C", glfMascaraXLS, "", False, 0, glfCodigoLinha)

            ' The title and borders of the type-2 rows use glfLinhaXLS - 1, the row the value
            ' calls have just filled, and the title carries glfCodigoLinha as its tag.
            subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS, 11, XL_BORDAEXTERNA.BORDAEXTERNA_ESQUERDA, -4138, 0, XL_BORDAINTERNA.BORDAINTERNA_ESQSUP, -4138, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)

            subXLSPulaLinha(1, glfLinhaXLS)

            'DEF_FIM_XLS_DESPESA_NAO_COMPUTADA

            'DEF_INI_XLS_DIC_ii

            dcmVlLiquidacoesAntInterno = dcmVlLiquidacoesAno

            ' The type-2 totals become the II figures here, before the sub-item blocks overwrite
            ' the working sums. Placing this copy lower would store the last sub-item instead of
            ' the total.
            dcmVlLPAntInterno = dcmVlLPAno

            dcmVlLiqNaoProcAntInterno = dcmVlLiqNaoProcAno

            glfClsValores.FilterFields = "cdConta,idTipo,nrMes,nrAno"
            ' cdConta goes back into the filter fields so the sub-items can select accounts again.
            glfClsRelatorio.FilterFields = "cdConta,idTipo"

            ' Sub-items of II, each at level 2: accounts 1 and 2 together, then 3, then 5, then 4,
            ' in that order.
            subTotalizaTipo(2, "1,2", enuContainerComparisonOperator.conLike, False)

            subFiltroRelatorio(2, "1,2", enuContainerComparisonOperator.conLike)

            dcmVlLiquidacoesAno = glfClsRelatorio.FilterSum("ValorAno")

            dcmVlLPAno = glfClsRelatorio.FilterSum("ValorAnt")

            dcmVlLiqNaoProcAno = glfClsRelatorio.FilterSum("vlNaoProcessado")

            'Imprimo o valor

            glfCodigoLinha = "60"

            subImprimeXLSVlLiquidacoesMes()

            subImprimeValorLiqNaoProc(dcmVlLiquidacoesAno, dcmVlLPAno, dcmVlLiqNaoProcAno, 2)

            subXLSImprimeCelula("Indenizações por Demissão e Incentivos à Demissão Voluntária", glfLinhaXLS - 1, 2, "J", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "C", glfMascaraXLS, "", False, 0, glfCodigoLinha)

            subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS, 11, XL_BORDAEXTERNA.BORDAEXTERNA_ESQUERDA, -4138, 0, XL_BORDAINTERNA.BORDAINTERNA_NENHUMA, -4138, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)

            ' Column 1 is narrowed to width 1, and the inner borders are then drawn from column 2,
            ' where these labels start.
            subXLSAjustaColuna(1, 1)

            subXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS, 11, XL_BORDAEXTERNA.BORDAEXTERNA_NENHUMA, -4138, 0, XL_BORDAINTERNA.BORDAINTERNA_ESQSUP, -4138, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)

            subXLSPulaLinha(1, glfLinhaXLS)

            'DEF_FIM_XLS_DIC_ii

            'DEF_INI_XLS_DIC_iii

            subTotalizaTipo(2, "3", enuContainerComparisonOperator.conLike, False)

            subFiltroRelatorio(2, "3", enuContainerComparisonOperator.conLike)

            dcmVlLiquidacoesAno = glfClsRelatorio.FilterSum("ValorAno")

            dcmVlLPAno = glfClsRelatorio.FilterSum("ValorAnt")

            dcmVlLiqNaoProcAno = glfClsRelatorio.FilterSum("vlNaoProcessado")

            'Imprimo o valor

            glfCodigoLinha = "70"

            subImprimeXLSVlLiquidacoesMes()

            subImprimeValorLiqNaoProc(dcmVlLiquidacoesAno, dcmVlLPAno, dcmVlLiqNaoProcAno, 2)

            subXLSImprimeCelula("Decorrentes de Decisão Judicial de período anterior ao da apuração", glfLinhaXLS - 1, 2, "J", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "C", glfMascaraXLS, "", False, 0, glfCodigoLinha)

            subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS, 11, XL_BORDAEXTERNA.BORDAEXTERNA_ESQUERDA, -4138, 0, XL_BORDAINTERNA.BORDAINTERNA_NENHUMA, -4138, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)

            subXLSAjustaColuna(1, 1)

            subXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS, 11, XL_BORDAEXTERNA.BORDAEXTERNA_NENHUMA, -4138, 0, XL_BORDAINTERNA.BORDAINTERNA_ESQSUP, -4138, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)

            subXLSPulaLinha(1, glfLinhaXLS)

            'DEF_FIM_XLS_DIC_iii

            'DEF_INI_XLS_DIC_v

            subTotalizaTipo(2, "5", enuContainerComparisonOperator.conLike, False)

            subFiltroRelatorio(2, "5", enuContainerComparisonOperator.conLike)

            dcmVlLiquidacoesAno = glfClsRelatorio.FilterSum("ValorAno")

            dcmVlLPAno = glfClsRelatorio.FilterSum("ValorAnt")

            dcmVlLiqNaoProcAno = glfClsRelatorio.FilterSum("vlNaoProcessado")

            'Imprimo o valor

            glfCodigoLinha = "80"

            subImprimeXLSVlLiquidacoesMes()

            subImprimeValorLiqNaoProc(dcmVlLiquidacoesAno, dcmVlLPAno, dcmVlLiqNaoProcAno, 2)

            subXLSImprimeCelula("Despesas de Exercícios Anteriores de período anterior ao da apuração", glfLinhaXLS - 1, 2, "J", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "C", glfMascaraXLS, "", False, 0, glfCodigoLinha)

            subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS, 11, XL_BORDAEXTERNA.BORDAEXTERNA_ESQUERDA, -4138, 0, XL_BORDAINTERNA.BORDAINTERNA_NENHUMA, -4138, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)

            subXLSAjustaColuna(1, 1)

            subXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS, 11, XL_BORDAEXTERNA.BORDAEXTERNA_NENHUMA, -4138, 0, XL_BORDAINTERNA.BORDAINTERNA_ESQSUP, -4138, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)

            subXLSPulaLinha(1, glfLinhaXLS)

            'DEF_FIM_XLS_DIC_v

            'DEF_INI_XLS_DIC_vi

            subTotalizaTipo(2, "4", enuContainerComparisonOperator.conLike, False)

            subFiltroRelatorio(2, "4", enuContainerComparisonOperator.conLike)

            dcmVlLiquidacoesAno = glfClsRelatorio.FilterSum("ValorAno")

            dcmVlLPAno = glfClsRelatorio.FilterSum("ValorAnt")

            dcmVlLiqNaoProcAno = glfClsRelatorio.FilterSum("vlNaoProcessado")

            'Imprimo o valor

            glfCodigoLinha = "90"

            subImprimeXLSVlLiquidacoesMes()

            subImprimeValorLiqNaoProc(dcmVlLiquidacoesAno, dcmVlLPAno, dcmVlLiqNaoProcAno, 2)

            subXLSImprimeCelula("Inativos e Pensionistas com Recursos Vinculados", glfLinhaXLS - 1, 2, "J", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "C", glfMascaraXLS, "", False, 0, glfCodigoLinha)

            subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS, 11, XL_BORDAEXTERNA.BORDAEXTERNA_ESQUERDA, -4138, 0, XL_BORDAINTERNA.BORDAINTERNA_NENHUMA, -4138, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)

            subXLSAjustaColuna(1, 1)

            subXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS, 11, XL_BORDAEXTERNA.BORDAEXTERNA_NENHUMA, -4138, 0, XL_BORDAINTERNA.BORDAINTERNA_ESQSUP, -4138, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)

            subXLSPulaLinha(1, glfLinhaXLS)

            'DEF_FIM_XLS_DIC_vi

            dcmVlLPAno = 0

            dcmVlLiquidacoesAno = 0

            dcmVlLiqNaoProcAno = 0

            'DEF_INI_ANO_ANT_XLS_DESPESA_COM_PESSOAL_LIQUIDA_iv

            'Desloco o ponteiro para o primeiro registro

            If snpRelatorio.RecordCount > 1 Then snpRelatorio.MoveFirst()

            ' The recordset is rewound when it has more than one record, then subImprimeTotaisMes
            ' prints the monthly values of the net row (III).
            glfCodigoLinha = "100"

            'Imprimo o total

            subImprimeTotaisMes()

            subXLSImprimeCelula("DESPESA LÍQUIDA COM PESSOAL (III) = (I - II)", glfLinhaXLS - 1, 1, "E", glfFonteXLS - 1, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "C", glfMascaraXLS, "", False, 0, glfCodigoLinha)

            'DEF_DIC_XLS_DESPESA_LIQUIDA_COM_PESSOAL_iv

            If glfDtMesFinal <> 12 Then
                ' Before December, the twelve-month column adds the ValorAnt sums to liquidations;
                ' in December only liquidations count. Example with I = 1000 liquidated, 200
                ' ValorAnt, 50 non-processed and II = 100, 20, 5. Month 8 gives (1000+200) -
                ' (100+20) = 1080. December gives 1000 - 100 = 900.
                subXLSImprimeCelula((dcmVlLiquidacoesAnoInterno + dcmVlLPAnoInterno - (dcmVlLiquidacoesAntInterno + dcmVlLPAntInterno)) / glfValor, glfLinhaXLS - 1, 10, "D", glfFonteXLS - 1, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "C", glfMascaraXLS, "", False, 0, "")
            Else
                subXLSImprimeCelula((dcmVlLiquidacoesAnoInterno - dcmVlLiquidacoesAntInterno) / glfValor, glfLinhaXLS - 1, 10, "D", glfFonteXLS - 1, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "C", glfMascaraXLS, "", False, 0, "")
            End If

            subXLSAgrupaCelulas(glfLinhaXLS - 1, 10, glfLinhaXLS, 10, 0, False)

            subXLSImprimeCelula((dcmVlLiqNaoProcAnoInterno - dcmVlLiqNaoProcAntInterno) / glfValor, glfLinhaXLS - 1, 11, "D", glfFonteXLS - 1, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "C", glfMascaraXLS, "", False, 0, "")

            subXLSAgrupaCelulas(glfLinhaXLS - 1, 11, glfLinhaXLS, 11, 0, False)

            subXLSAgrupaCelulas(glfLinhaXLS - 1, 1, glfLinhaXLS, 3, 0, False)

            subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS, 11, XL_BORDAEXTERNA.BORDAEXTERNA_ESQUERDA, -4138, 0, XL_BORDAINTERNA.BORDAINTERNA_ESQSUP, -4138, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)

            subXLSPulaLinha(1, glfLinhaXLS)

            'DEF_FIM_ANO_ANT_XLS_DESPESA_COM_PESSOAL_LIQUIDA_iv

            Dim vlDespesaLiquidada As Decimal = 0
            Dim vlDespesaNaoProcessada As Decimal = 0

            ' Inputs for the total-expense percentage. The liquidated difference is 900 in the
            ' example. The other input is (200-20) + (50-5) = 225 before December, and 45 in
            ' December.
            vlDespesaLiquidada = dcmVlLiquidacoesAnoInterno - dcmVlLiquidacoesAntInterno

            If (glfDtMesFinal < 12) Then
                vlDespesaNaoProcessada = (dcmVlLPAnoInterno - dcmVlLPAntInterno) + (dcmVlLiqNaoProcAnoInterno - dcmVlLiqNaoProcAntInterno)
            Else
                vlDespesaNaoProcessada = dcmVlLiqNaoProcAnoInterno - dcmVlLiqNaoProcAntInterno
            End If


            'DEF_INI_XLS_APURACAO_DO_LIMITE_LEGAL
            glfQuadroXLS = 4

            'DEF_INI_XLS_DESPESA_COM_PESSOAL_LIQUIDA_iv
            subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 11, XL_BORDAEXTERNA.BORDAEXTERNA_ESQUERDA, -4138, 0, XL_BORDAINTERNA.BORDAINTERNA_NENHUMA, -4138, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)
            ' The limit block starts on a new bordered row, with its header split into a label
            ' (columns 1-6), an amount (7-9) and a percentage (10-11).
            subXLSPulaLinha(1, glfLinhaXLS)

            subXLSImprimeCelula("APURAÇÃO DO CUMPRIMENTO DO LIMITE LEGAL", glfLinhaXLS, 1, "C", glfFonteXLS - 1, XL_ESTILO.XL_ESTILO_ENFASE1, "", enuIndiceCores.SemCor, enuIndiceCores.Cinza, "", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0, "")

            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 0, 6, 0, False)

            subXLSImprimeCelula("VALOR", glfLinhaXLS, 7, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_ENFASE1, "", enuIndiceCores.SemCor, enuIndiceCores.Cinza, "", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0, "")

            subXLSAgrupaCelulas(glfLinhaXLS, 7, glfLinhaXLS + 0, 9, 0, False)

            subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS + 0, 11, 0, False)

            ' The percentage header mentions the adjusted RCL only from the 2020 exercise on.
            If glbExercicio >= 2020 Then
                subXLSImprimeCelula("% SOBRE A RCL AJUSTADA", glfLinhaXLS, 10, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_ENFASE1, "", enuIndiceCores.SemCor, enuIndiceCores.Cinza, "", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0, "")
            Else
                subXLSImprimeCelula("% SOBRE A RCL", glfLinhaXLS, 10, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_ENFASE1, "", enuIndiceCores.SemCor, enuIndiceCores.Cinza, "", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0, "")
            End If


            subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS + 0, 11, XL_BORDAEXTERNA.BORDAEXTERNA_ESQUERDA, -4138, 0, XL_BORDAINTERNA.BORDAINTERNA_NENHUMA, -4138, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)

            subXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS + 0, 11, XL_BORDAEXTERNA.BORDAEXTERNA_NENHUMA, 0, 0, XL_BORDAINTERNA.BORDAINTERNA_ESQSUP, -4138, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)

            subXLSPulaLinha(1, glfLinhaXLS)

            'DEF_INI_XLS_RECEITA_CORRENTE_LIQUIDA_RCL_iv

            vaID = 100

            ' Each label row in this block passes funAtualizaParId(vaID) as its tag, starting from
            ' the seed 100.
            subXLSImprimeCelula("RECEITA CORRENTE LÍQUIDA - RCL (IV)", glfLinhaXLS, 1, "E", glfFonteXLS - 1, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0, funAtualizaParId(vaID))

            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 0, 6, 0, False)

            'Imprimo o valor
            'Total da receita Anterior + o quadro de Receita corrente do mês atual
            CalculReceitaCorrenteLiquida()

            'Incluo a linha de despesa
            subXLSImprimeCelula((glfVlReceitaAno + glfVlReceitaAnt) / glfValor,
                                     glfLinhaXLS, 7, "D", glfFonteXLS - 1, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "C", glfMascaraXLS, "", False, 0, "")

            ' CalculReceitaCorrenteLiquida must run before the amount cell above. The RCL shown is
            ' (glfVlReceitaAno + glfVlReceitaAnt) / glfValor, and its percentage cell is written
            ' as 0.
            subXLSAgrupaCelulas(glfLinhaXLS, 7, glfLinhaXLS + 0, 9, 0, False)

            subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS + 0, 11, 0, False)

            subXLSImprimeCelula(0, glfLinhaXLS, 10, "D", glfFonteXLS - 1, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "C", glfMascaraXLS, "", False, 0, "")

            subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS + 0, 11, XL_BORDAEXTERNA.BORDAEXTERNA_ESQUERDA, -4138, 0, XL_BORDAINTERNA.BORDAINTERNA_NENHUMA, -4138, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)

            subXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS + 0, 11, XL_BORDAEXTERNA.BORDAEXTERNA_NENHUMA, 0, 0, XL_BORDAINTERNA.BORDAINTERNA_ESQSUP, -4138, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)

            subXLSPulaLinha(1, glfLinhaXLS)

            ' The individual-amendment label text comes from
            ' glfLinhaTransferenciasObrigatoriasUniao, and its amount from
            ' glfVlTransfObrigEmendasIndividuais.
            subXLSImprimeCelula(glfLinhaTransferenciasObrigatoriasUniao, glfLinhaXLS, 1, "E", glfFonteXLS - 1, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0, funAtualizaParId(vaID))
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 0, 6, 0, False)
            'Incluo a linha de despesa
            subXLSImprimeCelula(glfVlTransfObrigEmendasIndividuais, glfLinhaXLS, 7, "D", glfFonteXLS - 1, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "C", glfMascaraXLS, "", False, 0, "")
            subXLSAgrupaCelulas(glfLinhaXLS, 7, glfLinhaXLS + 0, 9, 0, False)
            subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS + 0, 11, 0, False)
            subXLSImprimeCelula(0, glfLinhaXLS, 10, "D", glfFonteXLS - 1, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "C", glfMascaraXLS, "", False, 0, "")

            subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS + 0, 11, XL_BORDAEXTERNA.BORDAEXTERNA_ESQUERDA, -4138, 0, XL_BORDAINTERNA.BORDAINTERNA_NENHUMA, -4138, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)
            subXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS + 0, 11, XL_BORDAEXTERNA.BORDAEXTERNA_NENHUMA, 0, 0, XL_BORDAINTERNA.BORDAINTERNA_ESQSUP, -4138, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)
            subXLSPulaLinha(1, glfLinhaXLS)

            ' The bancada-amendment row is printed only when glbExercicio is above 2019.
            If glbExercicio > 2019 Then
                subXLSImprimeCelula(" (-) Transferências obrigatórias da União relativas às emendas de bancada (art. 166, " & Chr(167) & " 16 da CF) (VI)", glfLinhaXLS, 1, "E", glfFonteXLS - 1, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0, funAtualizaParId(vaID))
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 0, 6, 0, False)
                'Incluo a linha de despesa
                subXLSImprimeCelula(glfVlTransfObrigEmendasBancada, glfLinhaXLS, 7, "D", glfFonteXLS - 1, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "C", glfMascaraXLS, "", False, 0, "")
                subXLSAgrupaCelulas(glfLinhaXLS, 7, glfLinhaXLS + 0, 9, 0, False)
                subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS + 0, 11, 0, False)
                subXLSImprimeCelula(0, glfLinhaXLS, 10, "D", glfFonteXLS - 1, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "C", glfMascaraXLS, "", False, 0, "")

                subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS + 0, 11, XL_BORDAEXTERNA.BORDAEXTERNA_ESQUERDA, -4138, 0, XL_BORDAINTERNA.BORDAINTERNA_NENHUMA, -4138, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)
                subXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS + 0, 11, XL_BORDAEXTERNA.BORDAEXTERNA_NENHUMA, 0, 0, XL_BORDAINTERNA.BORDAINTERNA_ESQSUP, -4138, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)
                subXLSPulaLinha(1, glfLinhaXLS)
            End If

            ' glfVlRCL keeps glfVlReceitaAno before deductions, and both amendment amounts are
            ' then subtracted in every exercise. Example: 1,000,000 minus 30,000 and 20,000 leaves
            ' 950,000 in glfVlRCLAjustada. From here glfVlReceitaAno holds the adjusted value, so
            ' the adjusted row and every limit use it.
            glfVlRCL = glfVlReceitaAno

            glfVlReceitaAno -= glfVlTransfObrigEmendasIndividuais

            glfVlReceitaAno -= glfVlTransfObrigEmendasBancada

            glfVlRCLAjustada = glfVlReceitaAno

            ' Adjusted RCL row: (adjusted glfVlReceitaAno + glfVlReceitaAnt) / glfValor, with 0 in
            ' the percentage column.
            subXLSImprimeCelula(glfLinhaRCLAjustada, glfLinhaXLS, 1, "E", glfFonteXLS - 1, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0, funAtualizaParId(vaID))

            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 0, 6, 0, False)

            'Imprimo o valor
            'Total da receita Anterior + o quadro de Receita corrente do mês atual
            subXLSImprimeCelula((glfVlReceitaAno + glfVlReceitaAnt) / glfValor,
                                     glfLinhaXLS, 7, "D", glfFonteXLS - 1, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "C", glfMascaraXLS, "", False, 0, "")

            subXLSAgrupaCelulas(glfLinhaXLS, 7, glfLinhaXLS + 0, 9, 0, False)

            subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS + 0, 11, 0, False)

            subXLSImprimeCelula(0, glfLinhaXLS, 10, "D", glfFonteXLS - 1, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "C", glfMascaraXLS, "", False, 0, "")

            subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS + 0, 11, XL_BORDAEXTERNA.BORDAEXTERNA_ESQUERDA, -4138, 0, XL_BORDAINTERNA.BORDAINTERNA_NENHUMA, -4138, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)

            subXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS + 0, 11, XL_BORDAEXTERNA.BORDAEXTERNA_NENHUMA, 0, 0, XL_BORDAINTERNA.BORDAINTERNA_ESQSUP, -4138, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)

            ' The row adjustment with 20 runs only when the report is being generated and the
            ' exercise is 2020 or later.
            If glfGeracaoRelatorio AndAlso glbExercicio >= 2020 Then
                supXLSAjustaLinha(glfLinhaXLS, 20)
            End If

            subXLSPulaLinha(1, glfLinhaXLS)

            'DEF_FIM_XLS_RECEITA_CORRENTE_LIQUIDA_RCL_iv


            'DEF_INI_XLS_DESPESA_TOTAL_COM_PESSOAL_DTP_iv
            If glbExercicio >= 2020 Then
                vsLinhaTotal = "DESPESA TOTAL COM PESSOAL - DTP (VIII) = (IIIa + IIIb)"
            Else
                vsLinhaTotal = "DESPESA TOTAL COM PESSOAL - DTP (VII) = (IIIa + IIIb)"
            End If
            subXLSImprimeCelula(vsLinhaTotal, glfLinhaXLS, 1, "E", glfFonteXLS - 1, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.Cinza, "", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0, funAtualizaParId(vaID))
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 0, 6, 0, False)

            If glfDtMesFinal <> 12 Then
                ' The total-expense amount mirrors the net row. Before December it is the
                ' liquidated, ValorAnt and non-processed differences: 900 + 180 + 45 = 1125 in the
                ' example. In December it is the liquidated and non-processed differences: 945.
                subXLSImprimeCelula(((dcmVlLiquidacoesAnoInterno - dcmVlLiquidacoesAntInterno) + (dcmVlLPAnoInterno - dcmVlLPAntInterno) + (dcmVlLiqNaoProcAnoInterno - dcmVlLiqNaoProcAntInterno)) / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS - 1, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.Cinza, "", glfMascaraXLS, "", False, 0, "")
            Else
                subXLSImprimeCelula(((dcmVlLiquidacoesAnoInterno - dcmVlLiquidacoesAntInterno) + (dcmVlLiqNaoProcAnoInterno - dcmVlLiqNaoProcAntInterno)) / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS - 1, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.Cinza, "", glfMascaraXLS, "", False, 0, "")
            End If

            subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 11, XL_BORDAEXTERNA.BORDAEXTERNA_ESQUERDA, -4138, 0, XL_BORDAINTERNA.BORDAINTERNA_ESQSUP, -4138, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)

            subXLSAgrupaCelulas(glfLinhaXLS, 7, glfLinhaXLS, 9, 0, False)

            subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)

            ' funObterPercentualDespesaTotal turns the two differences computed earlier into the
            ' figure shown in column 10 with percent format.
            dcmTotalReceita = funObterPercentualDespesaTotal(vlDespesaLiquidada, vlDespesaNaoProcessada)
            subXLSImprimeCelula(dcmTotalReceita, glfLinhaXLS, 10, "D", glfFonteXLS - 1, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.Cinza, "C", XL_FORMATO.XL_FORMATO_PERCENTUAL, "", False, 0, "")

            subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 11, XL_BORDAEXTERNA.BORDAEXTERNA_ESQUERDA, -4138, 0, XL_BORDAINTERNA.BORDAINTERNA_ESQSUP, -4138, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)

            'DEF_FIM_XLS_DESPESA_TOTAL_COM_PESSOAL_DTP_iv
            If (glfIsExecutivo) Then

                ' The query depends on the power: idPoder 1 for executive, 3 for legislative, and
                ' both otherwise, ordered by idPoder.
                glbSQL = "SELECT * FROM RelLRFGestaoFiscalIndice WHERE idPoder = 1 And cdConta = 1 ORDER BY idPoder"

            ElseIf (glfIsLegislativo) Then

                glbSQL = "SELECT * FROM RelLRFGestaoFiscalIndice WHERE idPoder = 3 And cdConta = 1 ORDER BY idPoder"

            Else

                glbSQL = "SELECT * FROM RelLRFGestaoFiscalIndice WHERE (idPoder = 1 OR idPoder = 3) And cdConta = 1 ORDER BY idPoder"

            End If


            ' If the recordset cannot be opened the routine stops here. All rows above are already
            ' written, and no limit rows are printed.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.recForwardOnly, glbPlataforma) Then
                Exit Sub
            End If

            ' Rows are read forward only. If several rows share a power, the last one read sets
            ' that power's index.
            While Not glbSnapShot.EOF

                'DEF_INI_XLS_RESULTADO_DA_APURACAO

                If glbSnapShot("idPoder").Value = 1 Then
                    dcmIndiceExecutivo = glbSnapShot("pcIndice").Value
                End If

                If glbSnapShot("idPoder").Value = 3 Then
                    dcmIndiceLegislativo = glbSnapShot("pcIndice").Value
                End If

                glbSnapShot.MoveNext()

            End While

            glbSnapShot.Close()

            'Montando os limites

            'DEF_INI_XLS_LIMITE_MAXIMO_viii
            'Verifica se é OFS, Consolidado, Exec ou Legisl
            If glfIsExecutivo Then
                ' The executive or legislative index is used alone, or their sum when
                ' consolidated. With none of these flags set, dcmIndice stays 0.
                dcmIndice = dcmIndiceExecutivo

            ElseIf glfIsLegislativo Then
                dcmIndice = dcmIndiceLegislativo

            ElseIf glfIsConsolidado Then
                dcmIndice = dcmIndiceExecutivo + dcmIndiceLegislativo

            End If

            dcmTotalReceita = 0

            'Imprimo o percentual do limite
            If (glfVlReceitaAno + glfVlReceitaAnt <> 0) And (dcmIndice <> 0) Then
                ' Maximum limit = (adjusted RCL total x index) / 100, computed only when both are
                ' nonzero. Example: 950,000 with index 50 gives 475,000. The next line divides it
                ' by glfValor and rounds it to two places.
                dcmTotalReceita = ((glfVlReceitaAno + glfVlReceitaAnt) * dcmIndice) / 100
            End If
            dcmReceitaCorrenteLiquida = funArredondarPerc(dcmTotalReceita / glfValor, 2)

            'Imprimo o valor do limite
            dcmTotalizacao = dcmIndice

            If glbExercicio >= 2020 Then
                vsLinhaTotal = "LIMITE MÁXIMO (IX) (incisos I,II e III, art. 20 da LRF)"
            Else
                vsLinhaTotal = "LIMITE MÁXIMO (VIII) (incisos I,II e III, art. 20 da LRF)"
            End If

            'Incluo a linha de despesa
            subXLSPulaLinha(1, glfLinhaXLS)
            subXLSImprimeCelula(vsLinhaTotal, glfLinhaXLS, 1, "E", glfFonteXLS - 1, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "C", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0, funAtualizaParId(vaID))

            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 0, 6, 0, False)

            ' The amount comes from dcmReceitaCorrenteLiquida. The index itself, kept in
            ' dcmTotalizacao, goes in the percentage column.
            subXLSImprimeCelula(dcmReceitaCorrenteLiquida, glfLinhaXLS, 7, "D", glfFonteXLS - 1, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "C", glfMascaraXLS, "", False, 0, "")
            subXLSAgrupaCelulas(glfLinhaXLS, 7, glfLinhaXLS + 0, 9, 0, False)

            subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS + 0, 11, 0, False)
            subXLSImprimeCelula(dcmIndice, glfLinhaXLS, 10, "D", 0, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "", XL_FORMATO.XL_FORMATO_PERCENTUAL, "", False, 0, "")

            subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS + 0, 11, XL_BORDAEXTERNA.BORDAEXTERNA_ESQUERDA, -4138, 0, XL_BORDAINTERNA.BORDAINTERNA_ESQSUP, -4138, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)

            subXLSPulaLinha(1, glfLinhaXLS)

            'DEF_FIM_XLS_LIMITE_MAXIMO_viii

            'DEF_INI_XLS_LIMITE_PRUDENCIAL_ix
            'Verifica se é OFS, Consolidado, Exec ou Legisl
            If glfIsExecutivo Then
                ' The prudential index is 95% of the same index; 50 becomes 47.5.
                dcmIndice = dcmIndiceExecutivo * 95 / 100
            ElseIf glfIsLegislativo Then
                dcmIndice = dcmIndiceLegislativo * 95 / 100
            ElseIf glfIsConsolidado Then
                dcmIndice = (dcmIndiceExecutivo + dcmIndiceLegislativo) * 95 / 100
            End If

            dcmTotalReceita = 0
            'Imprimo o percentual do limite Prudencial
            If (glfVlReceitaAno + glfVlReceitaAnt <> 0) And (dcmIndice <> 0) Then
                ' Prudential amount: 950,000 x 47.5 / 100 = 451,250. It is rounded here first and
                ' divided by glfValor only when printed.
                dcmTotalReceita = ((glfVlReceitaAno + glfVlReceitaAnt) * dcmIndice) / 100
            End If
            dcmTotalReceita = funArredondarPerc(dcmTotalReceita, 2)
            If glbExercicio >= 2020 Then
                vsLinhaTotal = "LIMITE PRUDENCIAL (X) = (0,95 x IX) (parágrafo único do art. 22 da LRF)"
            Else
                vsLinhaTotal = "LIMITE PRUDENCIAL (IX) = (0,95 * VIII) (parágrafo único do art. 22 da LRF)"
            End If
            subXLSImprimeCelula(vsLinhaTotal, glfLinhaXLS, 1, "E", glfFonteXLS - 1, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "C", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0, funAtualizaParId(vaID))

            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 0, 6, 0, False)

            subXLSImprimeCelula(dcmTotalReceita / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS - 1, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "C", glfMascaraXLS, "", False, 0, "")
            subXLSAgrupaCelulas(glfLinhaXLS, 7, glfLinhaXLS + 0, 9, 0, False)

            subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS + 0, 11, 0, False)

            subXLSImprimeCelula(dcmIndice, glfLinhaXLS, 10, "D", 0, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "", XL_FORMATO.XL_FORMATO_PERCENTUAL, "", False, 0, "")
            subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS + 0, 11, XL_BORDAEXTERNA.BORDAEXTERNA_ESQUERDA, -4138, 0, XL_BORDAINTERNA.BORDAINTERNA_ESQSUP, -4138, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)
            subXLSPulaLinha(1, glfLinhaXLS)
            'DEF_FIM_XLS_LIMITE_PRUDENCIAL_ix

            'DEF_INI_XLS_LIMITE_SEM_ALERTA_x
            'Imprimo o valor
            If glbExercicio >= 2020 Then
                vsLinhaTotal = "LIMITE DE ALERTA (XI) = (0,90 x IX) (inciso II do §1º do art. 59 da LRF)"
            Else
                vsLinhaTotal = "LIMITE DE ALERTA (X) = (0,90 * VIII) (inciso II do § 1º do art. 59 da LRF)"
            End If

            ' The alert amount is 90% of the maximum amount, which is already divided and rounded:
            ' 475,000 x 0.9 = 427,500, rounded again to two places and not divided by glfValor a
            ' second time.
            dcmTotalReceita = funArredondarPerc((dcmReceitaCorrenteLiquida * 0.9), 2)

            subXLSImprimeCelula(vsLinhaTotal, glfLinhaXLS, 1, "E", glfFonteXLS - 1, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "C", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0, funAtualizaParId(vaID))

            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 6, 0, False)

            subXLSImprimeCelula((dcmTotalReceita), glfLinhaXLS, 7, "D", glfFonteXLS - 1, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "C", glfMascaraXLS, "", False, 0, "")
            subXLSAgrupaCelulas(glfLinhaXLS, 7, glfLinhaXLS + 0, 9, 0, False)

            subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS + 0, 11, 0, False)

            ' The alert percentage is 90% of the maximum index held in dcmTotalizacao; 50 gives
            ' 45.
            subXLSImprimeCelula(dcmTotalizacao * 0.9, glfLinhaXLS, 10, "D", 0, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "", XL_FORMATO.XL_FORMATO_PERCENTUAL, "", False, 0, "")
            subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS + 0, 11, XL_BORDAEXTERNA.BORDAEXTERNA_ESQUERDA, -4138, 0, XL_BORDAINTERNA.BORDAINTERNA_ESQSUP, -4138, 0, enuIndiceCores.SemCor, enuIndiceCores.SemCor)
            subXLSPulaLinha(1, glfLinhaXLS)
            'DEF_FIM_XLS_LIMITE_SEM_ALERTA_x

            'DEF_FIM_XLS_APURACAO_DO_LIMITE_LEGAL
            'DEF_INI_XLS_AJUSTE_LARGURA

            glfDespesaComPessoalValorLimiteAlerta = dcmTotalReceita

            ' The alert amount and percentage stay in class-wide fields after the routine ends.
            glfDespesaComPessoalPercentualLimiteAlerta = dcmTotalizacao * 0.9
            'Imprimo o rodape do relatório
            subXLSImprimeCelula(ObterInformacoesRodape(), glfLinhaXLS, 1, "E", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0, "")
            ' The footer text from ObterInformacoesRodape is merged over the full width of the
            ' grid.
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11, 0, False)
            subXLSPulaLinha(1, glfLinhaXLS)

            subXLSAjustaColuna(1, 1)

            ' Column 2 is width 13 in the legislative layout and 12 otherwise. Columns 3-10 get
            ' 11.2, and columns 10 and 11 are then set to 12, replacing the width just given to
            ' column 10.
            If fugTipoPlanilha = TipoPlanilhaEnu.Legislativo Then
                subXLSAjustaColuna(2, 13)
            Else
                subXLSAjustaColuna(2, 12)
            End If
            For glbInd = 3 To 10
                subXLSAjustaColuna(glbInd, 11.2)
            Next

            subXLSAjustaColuna(10, 12)
            subXLSAjustaColuna(11, 12)

            'DEF_FIM_XLS_AJUSTE_LARGURA
            'DEF_INI_XLS_JUSTIFICATIVA

            ImprimeJustificativa()

            'DEF_INI_XLS_PONTO_1
            subXLSImprimeCelula("1.Nos demonstrativos elaborados no primeiro e no segundo quadrimestre de cada exercício, os valores de restos a pagar não processados incritos em 31 de dezembro do exercício anterior continuarão a ser informados nesse campo.", glfLinhaXLS, 1, "E", 7, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0, "")
            ' The explanatory notes use font size 7 and are merged over columns 1 to 11.
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11, 0, False)
            subXLSPulaLinha(1, glfLinhaXLS)

            subXLSImprimeCelula("Nota:", glfLinhaXLS, 1, "E", 7, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.SemCor, enuIndiceCores.SemCor, "", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0, "")
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11, 0, False)
            subXLSPulaLinha(1, glfLinhaXLS)
            'DEF_FIM_XLS_PONTO_1

            If Not fugImprimeInformacaoAdicionalRelatorio(glfCdUG, glfCdRelatorio, enuTipoSaidaRelatorio.XLS, VB6Methods.CDate6("01/" & glfDtMesInicial & "/" & glbExercicio), fugRetornaUltimoDiaMes("01/" & glfDtMesFinal & "/" & glbExercicio), glfLinhaXLS, 11, Nothing, 0, enuOrientacao.Retrato, False, 0, 0, #1/1/1900#) Then
                ' Runs only when fugImprimeInformacaoAdicionalRelatorio returns False, so the
                ' closing comments here replace the additional information.
                ImprimeComentarioFinal2011()
            End If
            'DEF_FIM_XLS_JUSTIFICATIVA
            subXLSAjustaPagina(glbnrMargemEsquerda + 1, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 0)

            ' Page setup uses the shared margins with one added to the left margin. The workbook
            ' is then finalised using glbQuebraPagina.
            subXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)

            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            ' Errors from any step above end here. The message text comes from
            ' supRetornaErroTraduzido applied to Err and is shown with style 16.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

End Class
