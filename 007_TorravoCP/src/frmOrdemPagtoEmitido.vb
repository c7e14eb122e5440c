' Builds a 132-column text report of payment orders for one management unit over a date range.
' Rows are grouped by day and month, with subtotals per order, day, month and optionally creditor,
' and grand totals at the end. The Limpa handler seeds defaults, the Leave handlers validate unit,
' creditor and dates, and the Imprime handler fills snpRelatorio and hands off to
' ImprimeRelatorio. ImprimeRelatorio walks the recordset once, sharing module fields (locLinha,
' locDia, locMes, running totals) that ImprimeCabecalho, ImprimeDataEmissao, ImprimeTotalDia and
' ImprimeTotalMes read and reset. optRelatorio chooses the filtering date; due-date mode also
' changes sorting, grouping and totals.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmOrdemPagtoEmitido

    ''' <summary>
    ''' Result set of the report query, opened and later closed in sbbButtonBar_Imprime, and read
    ''' through its shared cursor by ImprimeRelatorio and ImprimeDataEmissao.
    ''' </summary>
    Dim snpRelatorio As VBLibrary.DAORecordset

    ''' <summary>
    ''' Start and end of the selected range, declared as Object and handed to supValidaData with
    ''' their fields; ImprimeRelatorio re-reads locdtInicial from the mask text before the
    ''' additional-information step.
    ''' </summary>
    Dim locdtInicial, locdtFinal As Object
    Dim locExercicio As String = ""
    Dim locLinha As String = ""
    ''' <summary>
    ''' Detail lines printed since the last day break; ImprimeTotalDia prints a day total only when
    ''' this exceeds 1, then resets it.
    ''' </summary>
    Dim locContador As Int16
    ''' <summary>
    ''' Report-wide totals; the net line prints locVlTotalGeral minus locVlTotalRetencao, and
    ''' locVlRetencao is zeroed after every record.
    ''' </summary>
    Dim locVlTotalGeral, locVlTotalRetencao, locVlRetencao As Decimal
    ''' <summary>
    ''' Running sums of vlEmpenho for the current day and month, cleared by ImprimeTotalDia and
    ''' ImprimeTotalMes respectively.
    ''' </summary>
    Dim locvlDia, locvlMes As Decimal
    ''' <summary>
    ''' Day and month of the date last written as a group heading by ImprimeDataEmissao; 0 means
    ''' nothing grouped yet, so the first record always opens a new month and day.
    ''' </summary>
    Dim locDia, locMes As Int16

    ''' <summary>
    ''' Report code, set to 398 by sbbButtonBar_Limpa and passed to the configuration screen,
    ''' ConfiguracaoRelatorio, the publishing check and supInicializaRelatorio.
    ''' </summary>
    Dim loccdRelatorio As Int16
    Dim locdsTitulo1 As String = ""
    Dim locdsTitulo2 As String = ""

    ''' <summary>
    ''' Construction defers control setup to InitializeComponents, which builds the optRelatorio and
    ''' optOpcao control arrays that every handler indexes by position.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optRelatorio = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optRelatorio_002, optRelatorio_001, optRelatorio_000})
        optOpcao = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optOpcao_003, optOpcao_002, optOpcao_001, optOpcao_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    Private Sub cmdConfigura_Click()
        ' Clears the report globals first, then fills them with this form's report code and titles
        ' before the configuration screen reads them.
        supLimpaVariaveisRelatorio()

        glbcdRelatorio = loccdRelatorio

        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 50

        glbdsTitulo2.Value = locdsTitulo2
        glbnrTitulo2 = 80

        Dim mfrmConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        ' The configuration screen opens with daily period selection, in line with this report's
        ' day-by-day grouping.
        mfrmConfiguracaoRelatorio.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelDiario
        supAbreFormModal(mfrmConfiguracaoRelatorio)

        ' Focus returns to the first report option once the modal screen closes.
        supVoltaCampo(optRelatorio(0))
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        subPoeHelpContexIdObjetos((Me))

        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm((Me))

        supTornaLabelTransparente(Me)
        ' Hides the payment-date and due-date report types, leaving the emission-date report as
        ' the only visible choice.
        optRelatorio(1).Visible = False
        optRelatorio(2).Visible = False

        ' Marks the form so its first Paint runs supLimpaForm once; Form_Paint clears the tag
        ' before that, so later repaints skip the reset.
        Me.Tag = "#LIMPAR#"
    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""

            supLimpaForm((Me))
            KeyPreview = True
        End If
    End Sub

    ''' <summary>
    ''' Writes the mode title with its date range, a blank line and the column headings;
    ''' ImprimeRelatorio calls it after every page jump and forced form feed.
    ''' </summary>
    Private Sub ImprimeCabecalho()
        Dim locConta As String

        ' In each branch the date column is two past the label width (26 gives 28, 25 gives 27, 30
        ' gives 32), so a label and its date position must change together.
        If optRelatorio(1).Value Then
            ' Throughout this file the fourth argument is "E" for text and "D" for dates and
            ' amounts, and the last number is the starting column.
            supMontaLinha(locLinha, "Pagas", 25, "E", 44)
            supMontaLinha(locLinha, "Data inicial de pagamento:", 26, "E")
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locdtInicial, "dd.mm.yyyy"), 10, "D", 28)
            supImprimeLinha(locLinha, "")

            supMontaLinha(locLinha, "Data final de pagamento .:", 26, "E")
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locdtFinal, "dd.mm.yyyy"), 10, "D", 28)
        ElseIf optRelatorio(0).Value Then
            supMontaLinha(locLinha, "Emitidas", 30, "E", 44)
            supMontaLinha(locLinha, "Data inicial de emissão :", 25, "E")
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locdtInicial, "dd.mm.yyyy"), 10, "D", 27)
            supImprimeLinha(locLinha, "")

            supMontaLinha(locLinha, "Data final de emissão ..:", 25, "E")
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locdtFinal, "dd.mm.yyyy"), 10, "D", 27)
        ElseIf optRelatorio(2).Value Then
            supMontaLinha(locLinha, "A Pagar", 30, "E", 44)
            supMontaLinha(locLinha, "Data inicial de vencimento :", 30, "E")
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locdtInicial, "dd.mm.yyyy"), 10, "D", 32)
            supImprimeLinha(locLinha, "")

            supMontaLinha(locLinha, "Data final de vencimento ..:", 30, "E")
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locdtFinal, "dd.mm.yyyy"), 10, "D", 32)
        End If

        supImprimeLinha(locLinha)

        ' An empty string is printed as a separator line between the range and the headings.
        locConta = ""
        supImprimeLinha(locConta)

        ' Due-date mode heads the due date first and emission second; the other modes swap them,
        ' matching the two date columns ImprimeRelatorio writes at 1 and 12.
        If optRelatorio(2).Value Then
            supMontaLinha(locLinha, "Vencimento Emissão", 18, "E", 4)
        Else
            supMontaLinha(locLinha, "Emissão Vencimento", 18, "E", 4)
        End If

        supMontaLinha(locLinha, "Nº OP Empenho", 13, "E", 26)

        supMontaLinha(locLinha, "Credor", 6, "E", 56)
        ' "Valor" at 117 with width 5 ends at 121, the same right edge as the amounts written at
        ' 103 with width 19.
        supMontaLinha(locLinha, "Valor", 5, "E", 117)

        supImprimeLinha(locLinha, "")
    End Sub

    Private Sub ImprimeComentarioFinal()
        Dim i As Int16

        ' Prints NumeroLinhasSalto single-space lines before the comments; a count of 0 or less
        ' prints none.
        For i = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
            Dim s As String = " "
            supImprimeLinha(s)
        Next

        ' A comment is printed only if it has non-blank text.
        If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then
            locLinha = VBLibrary.VB6Methods.String6(132, " ")
            ' Keeps the comment's leading indentation: column is 1 plus the count of leading
            ' spaces and width is the LTrim length, so "   Obs" lands at column 1+6-3 = 4 with
            ' width 3.
            supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario1), VBLibrary.VB6Methods.Len6(LTrim(ConfiguracaoRelatorio.Comentario1)), "E", 1 + VBLibrary.VB6Methods.Len6(ConfiguracaoRelatorio.Comentario1) - VBLibrary.VB6Methods.Len6(LTrim(ConfiguracaoRelatorio.Comentario1)))
            supImprimeLinha(locLinha)
        End If

        If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
            locLinha = VBLibrary.VB6Methods.String6(132, " ")
            supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario2), VBLibrary.VB6Methods.Len6(LTrim(ConfiguracaoRelatorio.Comentario2)), "E", 1 + VBLibrary.VB6Methods.Len6(ConfiguracaoRelatorio.Comentario2) - VBLibrary.VB6Methods.Len6(LTrim(ConfiguracaoRelatorio.Comentario2)))
            supImprimeLinha(locLinha)
        End If
    End Sub

    ''' <summary>
    ''' Refills locLinha (132 spaces) with group date, order number, commitment reference and
    ''' creditor without printing it; callers add the amount and print, or overwrite it.
    ''' </summary>
    Private Sub ImprimeDataEmissao()
        locLinha = VBLibrary.VB6Methods.String6(132, " ")

        ' Emission and payment modes both group on dtEmissaoOP here; only due-date mode groups on
        ' dtVencimentoOP.
        If optRelatorio(0).Value Or optRelatorio(1).Value Then
            ' Both branches write the same date text; only this one records its day and month in
            ' locDia and locMes, so ImprimeRelatorio sees no fresh break for the same record.
            ' Format6 text is converted to a number for comparison with the Int16 fields.
            If locDia = 0 Or locDia <> VBLibrary.VB6Methods.Format6(snpRelatorio("dtEmissaoOP").Value, "dd") Or locMes <> VBLibrary.VB6Methods.Format6(snpRelatorio("dtEmissaoOP").Value, "mm") Then
                supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpRelatorio("dtEmissaoOP").Value, "dd.mm.yyyy"), 10, "D", 1)
                locDia = VBLibrary.VB6Methods.Format6(snpRelatorio("dtEmissaoOP").Value, "dd")
                locMes = VBLibrary.VB6Methods.Format6(snpRelatorio("dtEmissaoOP").Value, "mm")
            Else
                supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpRelatorio("dtEmissaoOP").Value, "dd.mm.yyyy"), 10, "D", 1)
            End If
        ElseIf optRelatorio(2).Value Then
            If locDia = 0 Or locDia <> VBLibrary.VB6Methods.Format6(snpRelatorio("dtVencimentoOP").Value, "dd") Or locMes <> VBLibrary.VB6Methods.Format6(snpRelatorio("dtVencimentoOP").Value, "mm") Then
                supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpRelatorio("dtVencimentoOP").Value, "dd.mm.yyyy"), 10, "D", 1)
                locDia = VBLibrary.VB6Methods.Format6(snpRelatorio("dtVencimentoOP").Value, "dd")
                locMes = VBLibrary.VB6Methods.Format6(snpRelatorio("dtVencimentoOP").Value, "mm")
            Else
                supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpRelatorio("dtVencimentoOP").Value, "dd.mm.yyyy"), 10, "D", 1)
            End If
        End If

        supMontaLinha(locLinha, snpRelatorio("nrOP").Value, 7, "D", 24)

        ' idEmpenho 1 with a year other than the movement year is "Restos", with the movement year
        ' "Orçam."; any other idEmpenho is "Extra".
        If snpRelatorio("idEmpenho").Value = 1 Then
            If snpRelatorio("dtAnoEmissao").Value <> Year(glbDtMovimento) Then
                supMontaLinha(locLinha, "Restos", 6, "E", 32)
            Else
                supMontaLinha(locLinha, "Orçam.", 6, "E", 32)
            End If
        Else
            supMontaLinha(locLinha, "Extra", 6, "E", 32)
        End If
        ' Year at 39 with width 4 ends at 42, so the slash goes at 43 and the commitment number
        ' starts at 44.
        supMontaLinha(locLinha, snpRelatorio("dtAnoEmissao").Value, 4, "D", 39)
        supMontaLinha(locLinha, "/", 1, "E", 43)
        supMontaLinha(locLinha, snpRelatorio("nrEmpenho").Value, 6, "E", 44)
        ' A sub-commitment sequence is appended only when positive, e.g. 3 becomes "/0003"
        ' starting at column 51.
        If snpRelatorio("nrSequenciaSubEmpenho").Value > 0 Then
            supMontaLinha(locLinha, "/", 1, "E", 50)
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpRelatorio("nrSequenciaSubEmpenho").Value, "0000"), 4, "D", 51)
        End If

        supMontaLinha(locLinha, snpRelatorio("cdCredor").Value, 5, "D", 56)
        ' Supplier name is cut to 40 characters to fit the column that starts at 62.
        supMontaLinha(locLinha, Mid(snpRelatorio("nmFornecedor").Value, 1, 40), 40, "E", 62)
    End Sub

    ''' <summary>
    ''' Prints every row of snpRelatorio in query order. It emits month and day headings when the
    ''' grouping date changes, creditor subtotals in opções 0 and 2, and totals for orders with more
    ''' than one item. It ends with grand totals, closing text and the footer.
    ''' </summary>
    Private Sub ImprimeRelatorio()
        Dim locVlTotalCredor As Decimal
        Dim locTotalOP As Decimal

        ' Break keys for order and creditor; 0 means none seen yet, so the first record never
        ' closes a previous total.
        Dim locOPAnterior As Integer
        Dim locSequenciaAnterior As Short
        Dim locCredorAnterior As Integer

        Dim locUg As Integer
        ' Short used as a flag: assigned True (-1) or False (0) and tested for non-zero.
        Dim locReiniciaPagina As Short
        Dim locDataFinal As Date

        ' Every accumulator is reset here, so a second print from the same form does not carry
        ' over totals or break keys.
        locTotalOP = 0
        locOPAnterior = 0
        locSequenciaAnterior = 0
        locCredorAnterior = 0
        ' Unit code from the mask; Val gives 0 for text that is not numeric.
        locUg = CInt(Val(mskcdUG.Text))
        locContador = 0
        locVlRetencao = 0
        locVlTotalGeral = 0
        locVlTotalRetencao = 0
        locvlDia = 0
        locvlMes = 0
        locDia = 0
        locMes = 0
        ' Date line for the header, built from the movement day, the month name from funMesExtenso
        ' and the year, joined by "de".
        locExercicio = Day(glbDtMovimento) & " de " & Trim(funMesExtenso(CShort(Month(glbDtMovimento)))) & " de " & Year(glbDtMovimento)

        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        Dim strConfiguracao As String
        ' Directives for the report engine: glbnmEstado, the date line and glbnmPrefeitura in <@
        ' ...@> tags, top and left margins as two digits each, <1/6>, and <SR> only when
        ' ImprimeRodape is "N".
        strConfiguracao = "<@ " & glbnmEstado & "@><@ " & locExercicio & "@><@ " & glbnmPrefeitura & "@><MS:" & VBLibrary.VB6Methods.Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00") & "><ME:" & VBLibrary.VB6Methods.Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00") & "><1/6>" & If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")

        ' Both the publishing check and the engine start must succeed; on either failure the
        ' cursor is restored and nothing prints.
        If Not FugPublicarAssinantesRelatorio(loccdRelatorio, locUg, enuTipoSaidaRelatorio.enuTexto, strConfiguracao) Then
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not supInicializaRelatorio(loccdRelatorio, strConfiguracao) Then
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Do While Not snpRelatorio.EOF
            ' Cancelling stops reading rows but still runs the totals and finalisation below the
            ' loop.
            If glbRelatorioCancelado Then Exit Do
            locLinha = VBLibrary.VB6Methods.String6(132, " ")

            ' After a page jump the header is reprinted; if the current record continues the day
            ' already in progress, its date/order prefix is rebuilt into locLinha.
            If glbSaltouPagina <> 0 Then
                ImprimeCabecalho()

                If optRelatorio(2).Value Then
                    If locDia = VBLibrary.VB6Methods.Format6(snpRelatorio("dtVencimentoOP").Value, "dd") And locMes = VBLibrary.VB6Methods.Format6(snpRelatorio("dtVencimentoOP").Value, "mm") Then
                        ImprimeDataEmissao()
                    End If
                ElseIf locDia = VBLibrary.VB6Methods.Format6(snpRelatorio("dtEmissaoOP").Value, "dd") And locMes = VBLibrary.VB6Methods.Format6(snpRelatorio("dtEmissaoOP").Value, "mm") Then
                    ImprimeDataEmissao()
                End If
            End If

            ' Creditor subtotals only in opções 0 and 2, whose ORDER BY keeps a creditor's rows
            ' together by name or code, and never in due-date mode.
            If Not optRelatorio(2).Value And (optOpcao(0).Value Or optOpcao(2).Value) Then
                If locCredorAnterior <> snpRelatorio("cdCredor").Value Then
                    ' The first creditor has no predecessor, so no subtotal is printed for it.
                    If locCredorAnterior > 0 Then
                        supMontaLinha(locLinha, "Total Credor", 12, "E", 89)
                        supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlTotalCredor, "####,###,###,##0.00"), 19, "D", 103)
                        supImprimeLinha(locLinha, "")
                        supImprimeLinha(locLinha, "")
                    End If
                    locVlTotalCredor = 0
                End If
            End If

            ' A month change, including the first record where locMes is 0, starts a new group.
            If optRelatorio(2).Value Then
                If locMes <> Month(snpRelatorio("dtVencimentoOP").Value) Then
                    locReiniciaPagina = True
                End If
            ElseIf locMes <> Month(snpRelatorio("dtEmissaoOP").Value) Then
                locReiniciaPagina = True
            End If
            If locReiniciaPagina Then
                ' With fewer than 4 lines left, a form feed (Chr 12) is sent unless the page has
                ' just been jumped, then the header starts the new page, so a group does not begin
                ' at a page's foot.
                If glbLinhasRestantes < 4 Then
                    If Not glbSaltouPagina Then
                        Dim s As String = VBLibrary.VB6VariantMethods.Chr6(CShort(12))
                        supImprimeLinha(s)
                    End If
                    ImprimeCabecalho()
                End If

                ' In due-date mode the previous day and month totals close before the divider; on
                ' the first record ImprimeTotalMes returns at once (locMes 0) and ImprimeTotalDia
                ' prints nothing (locContador 0).
                If optRelatorio(2).Value Then
                    ImprimeTotalDia()
                    ImprimeTotalMes()
                    Dim s As String = "------------------------------------------------------------------------------------------------------------------------------------"
                    supImprimeLinha(s)
                End If

                ' ImprimeDataEmissao updates locDia and locMes here, so the day test below finds
                ' no change for this same record.
                ImprimeDataEmissao()
                locReiniciaPagina = False
            End If
            ' A day change inside the same month, e.g. locDia 4 and a record dated the 5th, raises
            ' the flag again.
            If optRelatorio(2).Value Then
                If locDia <> Day(snpRelatorio("dtVencimentoOP").Value) Then
                    locReiniciaPagina = True
                End If
            ElseIf locDia <> Day(snpRelatorio("dtEmissaoOP").Value) Then
                locReiniciaPagina = True
            End If
            If locDia = 24 Then
                locDia = locDia ' para colocar breakpoint
            End If
            If locReiniciaPagina Then
                If glbLinhasRestantes < 4 Then
                    If Not glbSaltouPagina Then
                        Dim s As String = VBLibrary.VB6VariantMethods.Chr6(CShort(12))
                        supImprimeLinha(s)
                    End If
                    ImprimeCabecalho()
                End If

                If optRelatorio(2).Value Then
                    ImprimeTotalDia()

                    Dim s As String = "------------------------------------------------------------------------------------------------------------------------------------"
                    supImprimeLinha(s)
                End If

                ' The heading date goes into locLinha, and locContador restarts so the next day
                ' total counts only this day's lines.
                ImprimeDataEmissao()
                locReiniciaPagina = False
                locContador = 0
            End If

            ' If a page jump happened during the steps above, header and line prefix are reprinted
            ' on the new page.
            If glbSaltouPagina Then
                ImprimeCabecalho()
                ImprimeDataEmissao()
            End If

            ' New order: close the previous one with a total only if it had more than one item
            ' (locSequenciaAnterior counts them), then rebuild the prefix for this order.
            If locOPAnterior <> snpRelatorio("nrOP").Value Then
                If locSequenciaAnterior > 1 Then
                    locLinha = VBLibrary.VB6Methods.String6(132, " ")
                    supMontaLinha(locLinha, "Total da Ordem de Pagamento", 30, "E", 70)
                    supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTotalOP, "####,###,###,##0.00"), 19, "D", 103)
                    supImprimeLinha(locLinha, "")
                    supImprimeLinha(locLinha, "")
                End If

                ImprimeDataEmissao()
                locSequenciaAnterior = 0
                locTotalOP = 0

                ' Second date column at 12: emission date in due-date mode, due date otherwise, in
                ' the order the header names them.
                If optRelatorio(2).Value Then
                    supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpRelatorio("dtEmissaoOP").Value, "dd/mm/yyyy"), 10, "D", 12)
                Else
                    supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpRelatorio("dtVencimentoOP").Value, "dd/mm/yyyy"), 10, "D", 12)
                End If

                supMontaLinha(locLinha, snpRelatorio("nrOP").Value, 7, "D", 24)
                locOPAnterior = snpRelatorio("nrOP").Value
            End If

            ' For further items of the same order locLinha still holds the 132 spaces set at the
            ' loop start, so their date and order columns stay blank.
            If snpRelatorio("idEmpenho").Value = 1 Then
                If snpRelatorio("dtAnoEmissao").Value <> Year(glbDtMovimento) Then
                    supMontaLinha(locLinha, "Restos", 6, "E", 32)
                Else
                    supMontaLinha(locLinha, "Orçam.", 6, "E", 32)
                End If
            Else
                supMontaLinha(locLinha, "Extra", 6, "E", 32)
            End If

            supMontaLinha(locLinha, snpRelatorio("dtAnoEmissao").Value, 4, "D", 39)
            supMontaLinha(locLinha, "/", 1, "E", 43)
            supMontaLinha(locLinha, snpRelatorio("nrEmpenho").Value, 6, "E", 44)

            If snpRelatorio("nrSequenciaSubEmpenho").Value > 0 Then
                supMontaLinha(locLinha, "/", 1, "E", 50)
                supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpRelatorio("nrSequenciaSubEmpenho").Value, "0000"), 4, "D", 51)
            End If

            supMontaLinha(locLinha, snpRelatorio("cdCredor").Value, 5, "D", 56)
            supMontaLinha(locLinha, Mid(snpRelatorio("nmFornecedor").Value, 1, 40), 40, "E", 62)
            ' Stored after the line is built, so the next row's creditor test compares against
            ' this one.
            locCredorAnterior = snpRelatorio("cdCredor").Value

            ' Amount right-aligned in columns 103 to 121 and payment date in 123 to 132, the last
            ' column of the 132-wide line.
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpRelatorio("vlEmpenho").Value, "####,###,###,##0.00"), 19, "D", 103)
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpRelatorio("dtPagamentoOP").Value, "dd/mm/yyyy"), 10, "D", 123)
            supImprimeLinha(locLinha, "")

            locContador += 1

            locSequenciaAnterior += 1

            ' Each vlEmpenho feeds all five running totals; each total is cleared at its own
            ' break.
            locVlTotalGeral += snpRelatorio("vlEmpenho").Value
            locvlMes += snpRelatorio("vlEmpenho").Value
            locvlDia += snpRelatorio("vlEmpenho").Value
            locTotalOP += snpRelatorio("vlEmpenho").Value
            locVlTotalCredor += snpRelatorio("vlEmpenho").Value

            If locVlRetencao > 0 Then
                If glbSaltouPagina Then
                    ImprimeCabecalho()
                End If
                supMontaLinha(locLinha, "Total", 5, "E", 95)
                supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpRelatorio("vlEmpenho").Value - locVlRetencao, "####,###,###,##0.00"), 19, "D", 103)
                supImprimeLinha(locLinha, "")
                supImprimeLinha(locLinha, "")
            End If

            locVlRetencao = 0

            snpRelatorio.MoveNext()
        Loop

        If glbSaltouPagina Then
            ImprimeCabecalho()
        End If

        ' Due-date mode closes the last day and month; ImprimeTotalDia repeats the locContador > 1
        ' test itself.
        If optRelatorio(2).Value Then
            If locContador > 1 Then
                ImprimeTotalDia()
            End If
            ImprimeTotalMes()
        End If

        If glbSaltouPagina Then
            ImprimeCabecalho()
        End If

        ' Closes the last creditor, whose subtotal the loop never prints because no later creditor
        ' follows it.
        If Not optRelatorio(2).Value And (optOpcao(0).Value Or optOpcao(2).Value) Then
            supMontaLinha(locLinha, "Total Credor", 12, "E", 89)
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlTotalCredor, "####,###,###,##0.00"), 19, "D", 103)
            supImprimeLinha(locLinha, "")
            supImprimeLinha(locLinha, "")
        End If

        ' Same page-fit rule as inside the loop, so the grand totals are not split from the
        ' header.
        If glbLinhasRestantes < 4 Then
            If Not glbSaltouPagina Then
                Dim s As String = VBLibrary.VB6VariantMethods.Chr6(CShort(12))
                supImprimeLinha(s)
            End If
            ImprimeCabecalho()
        End If

        Dim s1 As String = "------------------------------------------------------------------------------------------------------------------------------------"
        supImprimeLinha(s1)

        supMontaLinha(locLinha, "Total Geral ....:", 17, "E", 80)
        supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlTotalGeral, "####,###,###,##0.00"), 19, "D", 103)
        supImprimeLinha(locLinha, "")

        supMontaLinha(locLinha, "Total Retenção .:", 17, "E", 80)
        supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlTotalRetencao, "####,###,###,##0.00"), 19, "D", 103)
        supImprimeLinha(locLinha, "")

        ' Net total is the gross total minus the retention total.
        supMontaLinha(locLinha, "Total Líquido ..:", 17, "E", 80)
        supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlTotalGeral - locVlTotalRetencao, "####,###,###,##0.00"), 19, "D", 103)
        supImprimeLinha(locLinha, "")

        ' Dates are parsed again from the masks' text for the additional-information call.
        locdtInicial = VBLibrary.VB6Methods.CDate6(mskdtInicial.Text)
        locDataFinal = VBLibrary.VB6Methods.CDate6(mskdtFinal.Text)

        ' The closing comments print only when the additional-information routine returns False.
        If Not fugImprimeInformacaoAdicionalRelatorio(locUg, loccdRelatorio, enuTipoSaidaRelatorio.enuTexto, locdtInicial, locDataFinal) Then
            ImprimeComentarioFinal()
        End If

        ' The footer is written before supFinalizaRelatorio ends the output.
        ImprimeRodapeRelatorioRel()

        supFinalizaRelatorio()

        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' A day with a single line gets no total, since that line already shows its amount; counter
    ''' and day sum are cleared either way so the next day starts at zero.
    ''' </summary>
    Private Sub ImprimeTotalDia()
        If locContador > 1 Then
            locLinha = VBLibrary.VB6Methods.String6(132, " ")
            supMontaLinha(locLinha, "Total do Dia ...:", 17, "E", 80)
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locvlDia, "####,###,###,##0.00"), 19, "D", 103)
            supImprimeLinha(locLinha, "")
        End If
        locContador = 0
        locvlDia = 0
    End Sub

    Private Sub ImprimeTotalMes()
        ' Nothing has been grouped yet when locMes is 0, so no month total is printed and locvlMes
        ' stays as it is.
        If locMes = 0 Then Exit Sub

        If glbSaltouPagina Then
            ImprimeCabecalho()
        End If

        supMontaLinha(locLinha, "Total do Mes ...:", 17, "E", 80)
        supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locvlMes, "####,###,###,##0.00"), 19, "D", 103)
        supImprimeLinha(locLinha, "")
        locvlMes = 0
    End Sub

    Private Sub mskCdCredor_ButtonClick() Handles mskcdCredor.ButtonClick
        Dim locNmTabela As String
        ' Lookup table name is "Fornecedor" followed by the unit text, e.g. "Fornecedor0001".
        locNmTabela = "Fornecedor" & mskcdUG.Text
        funConsultaTabela(locNmTabela)

        ' A selection fills the field, clears glbItemSelect and tabs on, so the field's Leave
        ' handler validates it.
        If glbItemSelect <> "" Then
            mskcdCredor.Text = glbItemSelect
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            SendKeys("{TAB}")
        End If
    End Sub

    Private Sub mskCdCredor_Leave() Handles mskcdCredor.Leave
        If supValidaCampo((mskcdCredor)) Then
            ' 99999 means every creditor and skips the name lookup; sbbButtonBar_Imprime adds no
            ' creditor filter for it.
            If Val(mskcdCredor.Text) <> 99999 Then
                lbldsCredor.Caption = funBuscaFornecedor(CInt(mskcdCredor.Text), CInt(mskcdUG.Text))
                ' An empty name means the creditor was not found for this unit, so focus goes back
                ' to the field.
                If lbldsCredor.Caption = "" Then
                    supVoltaCampo((mskcdCredor))
                Else
                    ' With one creditor chosen the sort options are hidden and opção 3, commitment
                    ' order, is selected.
                    optOpcao(3).Value = True
                    fraOpcao.Visible = False
                End If
            Else
                lbldsCredor.Caption = "Todos"
            End If
        End If
    End Sub

    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        Dim locNmTabela As String

        ' For institution type 1 the lookup shows type-1 units plus other types with
        ' idFormaContabilizacao 1; in every case codes from 9998 up are excluded.
        If glbTipoInstituicao = 1 Then
            glbWhere = " (idTipoInstituicao = 1"
            glbWhere = glbWhere & " OR (idTipoInstituicao <> 1 AND idFormaContabilizacao = 1))"
            glbWhere = glbWhere & " AND cdUnidadeGestora < 9998"
        Else
            glbWhere = " cdUnidadeGestora < 9998"
        End If

        ' 9999 means the user may use any unit; otherwise the lookup is limited to the permitted
        ' one.
        If glbPermissaoUG <> 9999 Then
            glbWhere = glbWhere & " AND cdUnidadeGestora = " & CStr(glbPermissaoUG)
        End If

        locNmTabela = "UnidadeGestora"
        funConsultaTabela(locNmTabela)
        mskcdUG.Enabled = True
        ' Cleared before the check, so a cancelled lookup leaves the field empty and mskcdUG_Leave
        ' then substitutes glbCdUgCriacao.
        mskcdUG.Text = ""

        If glbItemSelect <> "" Then
            mskcdUG.Text = glbItemSelect
            ' Left-pads the chosen code with zeros to four digits, e.g. "7" becomes "0007".
            mskcdUG.Text = VBLibrary.VB6Methods.String6(4 - VBLibrary.VB6Methods.Len6(Trim(mskcdUG.Text)), "0") & Trim(mskcdUG.Text)
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            SendKeys("{TAB}")
        End If
    End Sub

    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        If supValidaCampo((mskcdUG)) = True Then
            If Trim(mskcdUG.Text) = "" Then
                mskcdUG.Text = glbCdUgCriacao
            End If

            ' Normalised to four digits; text that is not numeric becomes "0000".
            mskcdUG.Text = VBLibrary.VB6Methods.Format6(Val(mskcdUG.Text), "0000")

            ' Codes from 9998 up are refused, matching the < 9998 filter of the lookup.
            If Val(mskcdUG.Text) > 9997 Then
                supSMsgBox("M1200 - Unidade gestora inválida!", vbExclamation)
                supVoltaCampo((mskcdUG))
            Else
                ' The unit must exist under the same institution-type rule the lookup applies.
                glbSQL = "SELECT * FROM UnidadeGestora "
                glbSQL = glbSQL & "WHERE cdUnidadeGestora = " & Val(mskcdUG.Text)
                If glbTipoInstituicao = 1 Then
                    glbSQL = glbSQL & " AND (idTipoInstituicao = 1"
                    glbSQL = glbSQL & " OR  (idTipoInstituicao <> 1 AND idFormaContabilizacao = 1))"
                End If

                If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuSnapShot, glbPlataforma) = True Then
                    If glbSnapShot.EOF Then
                        supSMsgBox("M1210 - Unidade Gestora não cadastrada!", vbExclamation)
                        glbSnapShot.Close()
                        supVoltaCampo(mskcdUG)
                    Else
                        lbldsUnidadeGestora.Caption = glbSnapShot("dsUnidadeGestora").Value

                        glbSnapShot.Close()

                        ' The permission check runs after the description is shown, so a refused
                        ' unit still shows its name while focus returns.
                        If glbPermissaoUG <> 9999 Then
                            If Val(mskcdUG.Text) <> glbPermissaoUG Then
                                supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)
                                supVoltaCampo(mskcdUG)
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Seeds the calendar with the current final date and places it below the field and past its
    ''' right edge: 1260 added to the top and 270 past the right edge, both offset by the form's
    ''' position.
    ''' </summary>
    Private Sub mskDtFinal_ButtonClick() Handles mskdtFinal.ButtonClick
        glbDtCalendario = locdtFinal
        glbTopCalendario = mskdtFinal.Top + MyBase.Top + 1260
        glbLeftCalendario = mskdtFinal.Left + mskdtFinal.Width + MyBase.Left + 270

        If glbLeftCalendario > Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655 ' Não cabe na tela mostra para a esquerda
        End If

        ' Show(1) is modal, so glbDtCalendario holds the choice when it returns; only a value that
        ' IsDate6 accepts is copied back.
        CPGeral.frmCalendario.Show(1)

        If VBLibrary.VB6Methods.IsDate6(glbDtCalendario) Then
            mskdtFinal.Text = glbDtCalendario
        End If
    End Sub

    ''' <summary>
    ''' Checks in order: a valid date, the movement year, not after the movement date except in
    ''' due-date mode, where future due dates are allowed, and not before the start date.
    ''' </summary>
    Private Sub mskDtFinal_Leave() Handles mskdtFinal.Leave
        If supValidaCampo((mskdtFinal)) = True Then
            If supValidaData((mskdtFinal), locdtFinal) = False Then
                supVoltaCampo((mskdtFinal))
            Else
                If Year(CDate(locdtFinal)) <> Year(glbDtMovimento) Then
                    supSMsgBox("M1601 - Ano Inválido!", vbExclamation)
                    supVoltaCampo((mskdtFinal))
                Else
                    If (Not optRelatorio(2).Value) Then
                        If locdtFinal > glbDtMovimento Then
                            supSMsgBox("M1624 - Data Inválida!", vbExclamation)
                            supVoltaCampo((mskdtFinal))
                            Exit Sub
                        End If
                    End If

                    ' Day difference from start to end; a negative value means the end comes
                    ' first, and the field is cleared.
                    If VBLibrary.VB6VariantMethods.DateDiff6("d", locdtInicial, locdtFinal) < 0 Then
                        supSMsgBox("M1625 - Data Final Inválida!", vbExclamation)
                        mskdtFinal.Text = ""
                        supVoltaCampo((mskdtFinal))
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub mskDtInicial_ButtonClick() Handles mskdtInicial.ButtonClick
        glbDtCalendario = locdtInicial
        glbTopCalendario = mskdtInicial.Top + MyBase.Top + 1260
        glbLeftCalendario = mskdtInicial.Left + mskdtInicial.Width + MyBase.Left + 270

        If glbLeftCalendario > Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655 ' Não cabe na tela mostra para a esquerda
        End If

        CPGeral.frmCalendario.Show(1)

        If VBLibrary.VB6Methods.IsDate6(glbDtCalendario) Then
            mskdtInicial.Text = glbDtCalendario
        End If
    End Sub

    ''' <summary>
    ''' Same checks as mskDtFinal_Leave except the start-before-end rule, which mskDtFinal_Leave and
    ''' sbbButtonBar_Imprime apply.
    ''' </summary>
    Private Sub mskDtInicial_Leave() Handles mskdtInicial.Leave
        If supValidaCampo((mskdtInicial)) = True Then
            If supValidaData((mskdtInicial), locdtInicial) = False Then
                supVoltaCampo((mskdtInicial))
            Else
                If Year(CDate(locdtInicial)) <> Year(glbDtMovimento) Then
                    supSMsgBox("M1601 - Ano Inválido!", vbExclamation)
                    supVoltaCampo((mskdtInicial))
                Else
                    If (Not optRelatorio(2).Value) Then
                        If locdtInicial > glbDtMovimento Then
                            supSMsgBox("M1624 - Data Inválida!", vbExclamation)
                            supVoltaCampo((mskdtInicial))
                            Exit Sub
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Relabels the date fields for the chosen report type and builds their help IDs by appending a
    ''' suffix to the form's own: with form ID 50, emission gives 501/502, payment 5021/5022, due
    ''' date 5031/5032.
    ''' </summary>
    Private Sub optRelatorio_Click(ByRef Index As Short)
        If optRelatorio(0).Value Then
            mskdtInicial.Caption = "Data Inicial de Emissão:"
            mskdtFinal.Caption = "Data Final de Emissão:"

            mskdtInicial.HelpContextID = Val(VBLibrary.VB6Methods.Format6(MyBase.HelpContextID, "#") & "1")
            mskdtFinal.HelpContextID = Val(VBLibrary.VB6Methods.Format6(MyBase.HelpContextID, "#") & "2")

            fraOpcao.Visible = True
        ElseIf optRelatorio(1).Value Then
            mskdtInicial.Caption = "Data Inicial de Pagamento:"
            mskdtFinal.Caption = "Data Final de Pagamento:"

            mskdtInicial.HelpContextID = Val(VBLibrary.VB6Methods.Format6(MyBase.HelpContextID, "#") & "21")
            mskdtFinal.HelpContextID = Val(VBLibrary.VB6Methods.Format6(MyBase.HelpContextID, "#") & "22")

            fraOpcao.Visible = True
        ElseIf optRelatorio(2).Value Then
            mskdtInicial.Caption = "Data Inicial de Vencimento:"
            mskdtFinal.Caption = "Data Final de Vencimento:"

            mskdtInicial.HelpContextID = Val(VBLibrary.VB6Methods.Format6(MyBase.HelpContextID, "#") & "31")
            mskdtFinal.HelpContextID = Val(VBLibrary.VB6Methods.Format6(MyBase.HelpContextID, "#") & "32")

            ' The sort frame is hidden in due-date mode because that query always orders by due
            ' date.
            fraOpcao.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Repeats optRelatorio_Click's assignments when an option loses focus, so captions and help
    ''' IDs follow whichever option is selected at that time.
    ''' </summary>
    Private Sub optRelatorio_Leave(ByRef Index As Short)
        If optRelatorio(0).Value Then
            mskdtInicial.Caption = "Data Inicial de Emissão:"
            mskdtFinal.Caption = "Data Final de Emissão:"

            mskdtInicial.HelpContextID = Val(VBLibrary.VB6Methods.Format6(MyBase.HelpContextID, "#") & "1")
            mskdtFinal.HelpContextID = Val(VBLibrary.VB6Methods.Format6(MyBase.HelpContextID, "#") & "2")

            fraOpcao.Visible = True
        ElseIf optRelatorio(1).Value Then
            mskdtInicial.Caption = "Data Inicial de Pagamento:"
            mskdtFinal.Caption = "Data Final de Pagamento:"

            mskdtInicial.HelpContextID = Val(VBLibrary.VB6Methods.Format6(MyBase.HelpContextID, "#") & "21")
            mskdtFinal.HelpContextID = Val(VBLibrary.VB6Methods.Format6(MyBase.HelpContextID, "#") & "22")

            fraOpcao.Visible = True
        ElseIf optRelatorio(2).Value Then
            mskdtInicial.Caption = "Data Inicial de Vencimento:"
            mskdtFinal.Caption = "Data Final de Vencimento:"

            mskdtInicial.HelpContextID = Val(VBLibrary.VB6Methods.Format6(MyBase.HelpContextID, "#") & "31")
            mskdtFinal.HelpContextID = Val(VBLibrary.VB6Methods.Format6(MyBase.HelpContextID, "#") & "32")

            fraOpcao.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Revalidates both dates and their order, logs the query, loads the configuration, builds and
    ''' runs the query, then prints or says that no rows match.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        If supValidaData((mskdtInicial), locdtInicial) = False Then
            supVoltaCampo((mskdtInicial))
        ElseIf supValidaData((mskdtFinal), locdtFinal) = False Then
            supVoltaCampo((mskdtFinal))
        ElseIf VBLibrary.VB6VariantMethods.DateDiff6("d", locdtInicial, locdtFinal) < 0 Then
            supSMsgBox("M1625 - Data Final Inválida!", vbExclamation)
            mskdtFinal.Text = ""
            supVoltaCampo((mskdtFinal))
        Else
            ' An empty unit falls back to the creation unit and its description.
            If Trim(mskcdUG.Text) = "" Then
                mskcdUG.Text = glbCdUgCriacao
                lbldsUnidadeGestora.Caption = glbdsUGCriacao
            End If

            glbFuncao = MyBase.Caption
            glbServico = "Relatório: data " & VBLibrary.VB6Methods.Format6(locdtInicial, "dd/mm/yyyy") & "-" & VBLibrary.VB6Methods.Format6(locdtFinal, "dd/mm/yyyy")

            ' Nothing is queried unless the log entry is written.
            If funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") Then
                ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(CStr(loccdRelatorio), glbDataBaseODBC)

                ' Within this file the button is enabled again only by sbbButtonBar_Limpa.
                sbbButtonBar.ButtonEnabled("Imprime") = False

                Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

                ' Joins each order with its items and the supplier query, matching items on both
                ' order number and unit.
                glbSQL = "SELECT OrdemPagamento.nrOrdemPagto AS nrOP, dtPagamentoOP, "
                glbSQL = glbSQL & "dtEmissaoOP, dtVencimentoOP, OrdemPagamento.cdFornecedor AS cdCredor, nmFornecedor, "
                glbSQL = glbSQL & "vlEmpenho, idEmpenho, dtAnoEmissao, nrEmpenho, nrSequenciaSubempenho "
                glbSQL = glbSQL & "FROM OrdemPagamento, ItensOrdemPagamento, QueryFornecedor "
                glbSQL = glbSQL & "WHERE OrdemPagamento.nrOrdemPagto = ItensOrdemPagamento.nrOrdemPagto"
                glbSQL = glbSQL & " AND OrdemPagamento.cdFornecedor = QueryFornecedor.cdFornecedor"
                glbSQL = glbSQL & " AND OrdemPagamento.cdUnidadeGestora = ItensOrdemPagamento.cdUnidadeGestora"

                ' For institution type 1 suppliers come from the creation unit's register;
                ' otherwise from the selected unit's.
                If glbTipoInstituicao = 1 Then
                    glbSQL = glbSQL & " AND QueryFornecedor.cdUnidadeGestora = " & glbCdUgCriacao
                Else
                    glbSQL = glbSQL & " AND QueryFornecedor.cdUnidadeGestora = " & Val(mskcdUG.Text)
                End If

                glbSQL = glbSQL & " AND OrdemPagamento.cdUnidadeGestora = " & Val(mskcdUG.Text)

                ' Dates go in as #mm/dd/yyyy# literals; payment mode also requires a payment date,
                ' and due-date mode keeps only orders that have none.
                If optRelatorio(1).Value Then
                    glbSQL = glbSQL & " AND dtPagamentoOP Between #" & VBLibrary.VB6Methods.Format6(locdtInicial, "mm/dd/yyyy") & "# And #" & VBLibrary.VB6Methods.Format6(locdtFinal, "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & " AND NOT dtPagamentoOP is null"
                ElseIf optRelatorio(0).Value Then
                    glbSQL = glbSQL & " AND dtEmissaoOP Between #" & VBLibrary.VB6Methods.Format6(locdtInicial, "mm/dd/yyyy") & "# And #" & VBLibrary.VB6Methods.Format6(locdtFinal, "mm/dd/yyyy") & "#"
                ElseIf optRelatorio(2).Value Then
                    glbSQL = glbSQL & " AND dtVencimentoOP Between #" & VBLibrary.VB6Methods.Format6(locdtInicial, "mm/dd/yyyy") & "# And #" & VBLibrary.VB6Methods.Format6(locdtFinal, "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & " AND dtPagamentoOP is null"
                End If

                If mskcdCredor.Text <> "99999" Then
                    glbSQL = glbSQL & " And OrdemPagamento.cdFornecedor = " & Val(mskcdCredor.Text)
                End If

                ' Due-date mode always sorts by due date; otherwise optOpcao picks the order, and
                ' the creditor subtotals in ImprimeRelatorio rely on opções 0 and 2 keeping a
                ' creditor's rows together.
                If optRelatorio(2).Value Then
                    glbSQL = glbSQL & " ORDER BY dtVencimentoOP, OrdemPagamento.nrOrdemPagto, OrdemPagamento.cdFornecedor"
                ElseIf optOpcao(0).Value Then
                    glbSQL = glbSQL & " ORDER BY nmFornecedor, OrdemPagamento.nrOrdemPagto, dtEmissaoOP"
                ElseIf optOpcao(1).Value Then
                    glbSQL = glbSQL & " Order By OrdemPagamento.nrOrdemPagto, dtEmissaoOP, nmFornecedor"
                ElseIf optOpcao(2).Value Then
                    glbSQL = glbSQL & " Order By OrdemPagamento.cdFornecedor, OrdemPagamento.nrOrdemPagto, dtEmissaoOP"
                ElseIf optOpcao(3).Value Then
                    glbSQL = glbSQL & " Order By idEmpenho, dtAnoEmissao, nrEmpenho, nrSequenciaSubempenho, OrdemPagamento.nrOrdemPagto, OrdemPagamento.cdFornecedor, dtEmissaoOP"
                End If

                ' If the query cannot be opened, the cursor is restored and the button stays
                ' disabled.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuSnapShot, glbPlataforma, snpRelatorio) Then
                    Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If snpRelatorio.EOF Then
                    supSMsgBox("M1950 - Não possui registros a serem impressos.", vbInformation)
                Else
                    ImprimeRelatorio()
                End If

                Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

                ' The recordset is closed and the form reset whether or not rows were found.
                snpRelatorio.Close()
                supLimpaForm((Me))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Restores defaults: both dates to the movement date, all creditors (99999), sort opção 0, and
    ''' the permitted unit, or the creation unit when access is unrestricted (9999).
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        mskdtInicial.Text = VBLibrary.VB6Methods.Format6(glbDtMovimento, "dd/mm/yyyy")
        mskdtFinal.Text = VBLibrary.VB6Methods.Format6(glbDtMovimento, "dd/mm/yyyy")

        mskcdCredor.Text = "99999"
        lbldsCredor.Caption = "99999 - Todos"

        fraOpcao.Visible = True
        optOpcao(0).Value = True

        If glbPermissaoUG = 9999 Then
            mskcdUG.Text = VBLibrary.VB6Methods.Format6(glbCdUgCriacao, "0000")
            lbldsUnidadeGestora.Caption = glbdsUGCriacao
        Else
            mskcdUG.Text = VBLibrary.VB6Methods.Format6(glbPermissaoUG, "0000")
            lbldsUnidadeGestora.Caption = glbdsPermissaoUG
        End If

        ' Report code and titles used by the configuration screen and by the print run.
        loccdRelatorio = 398
        locdsTitulo1 = "Relação de Ordens de Pagamento"
        locdsTitulo2 = ""

        sbbButtonBar.ButtonEnabled("Imprime") = True

        supVoltaCampo(optRelatorio(0))
    End Sub

    ''' <summary>
    ''' Only the "Configura" event is handled; any exception is shown as a translated critical
    ''' message rather than propagating.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento

                Case "Configura"

                    cmdConfigura_Click()
            End Select

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try
    End Sub

End Class
