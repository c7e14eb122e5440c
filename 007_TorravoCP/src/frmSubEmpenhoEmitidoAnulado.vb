' Prints a report of subcommitments, either issued or cancelled, for a date range within the
' movement year, filtered by management unit, organ, unit, department and category. The user fills
' the fields, whose Leave handlers validate them and set the form fields used to build the query.
' The Imprime button handler builds the query and opens snpRelatorio, then calls ImprimeRelatorio.
' ImprimeRelatorio walks the rows through ImprimeEmpenhos, which prints day and month subtotals on
' each date change, using locDia, locMes and the locvl* accumulators. Limpa must run before a
' print, because it resets the date-break state and sets the report code and default filters.
Imports SUControls
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.Dominio.Helper

Partial Public Class frmSubEmpenhoEmitidoAnulado
    Inherits SUForm

    ''' <summary>
    ''' Result set of the current print. The Imprime handler opens and closes it, and all printing
    ''' methods read the current row from it, so it must be positioned on a row while they run.
    ''' </summary>
    Dim snpRelatorio As DAORecordset
    ''' <summary>
    ''' Used only inside mskcdUG_Leave to look up the typed management unit; it is opened and closed
    ''' there.
    ''' </summary>
    Dim snpUnidadeGestora As DAORecordset
    ''' <summary>
    ''' Holds the chosen management-unit group. Its description goes into the header, and its
    ''' Consolidado and inGrupoUnidadeGestora values restrict both queries.
    ''' </summary>
    Dim clsGrupoUnidadeGestora As New objGrupoUnidadeGestora
    ''' <summary>
    ''' Start and end dates, filled by supValidaData from the masked fields. They are used in the
    ''' SQL range, the header and the log text.
    ''' </summary>
    Dim locdtInicial As Object
    Dim locdtFinal As Object
    ''' <summary>
    ''' Day and month of the last printed date line. Limpa sets both to zero so that the first row
    ''' always prints its date. ImprimeDataEmissao updates them, and ImprimeEmpenhos compares them
    ''' to detect day and month breaks.
    ''' </summary>
    Dim locDia As Short
    Dim locMes As Short
    Dim locDataEmissao As Object
    ''' <summary>
    ''' Both are sent as report header parameters. Limpa sets them to empty, and nothing else on the
    ''' form assigns them.
    ''' </summary>
    Dim locTipoEmpenho As String = ""
    Dim locTipoRelatorio As String = ""
    ''' <summary>
    ''' Running sums of the printed values. locvlDia is reset by ImprimeTotalDia. locvlMes is added
    ''' into locvlTotal and then reset by ImprimeTotalMes. locvlTotal feeds the grand total line.
    ''' </summary>
    Dim locvlDia As Decimal
    Dim locvlMes As Decimal
    Dim locvlTotal As Decimal
    ''' <summary>
    ''' Taken from the UnidadeGestora row for units below 9000, and set to 1 otherwise.
    ''' mskcdUG_Leave uses it to choose locCdUG.
    ''' </summary>
    Dim locidFormaContabilizacao As Short
    ''' <summary>
    ''' Management unit matched against QueryFornecedor.cdUnidadeGestora in both queries.
    ''' </summary>
    Dim locCdUG As Integer
    ''' <summary>
    ''' Year of the movement date as text. It restricts dtAnoEmissao in the queries.
    ''' </summary>
    Dim locExercicio As String = ""
    ''' <summary>
    ''' Shared 132-column line buffer. supMontaLinha writes fields into it at given positions, and
    ''' supImprimeLinha emits it.
    ''' </summary>
    Dim locLinha As String = ""
    Dim locAnoMvto As Object
    ''' <summary>
    ''' Selected category option. Indexes 0 to 4 filter cdCatEmpenho to index+1, and 6 filters to 9.
    ''' Any other index, such as the 7 set by Limpa, applies no category filter.
    ''' </summary>
    Dim locIndice As Short
    ''' <summary>
    ''' Set by Limpa from the option text. It selects the report configuration, the header
    ''' publication and the additional information.
    ''' </summary>
    Dim loccdRelatorio As Short
    Dim locdsTitulo1 As String = ""


    ''' <summary>
    ''' The globals for report code, title and title number must be set before the configuration
    ''' form opens, since that form reads them. Daily period selection is requested, and focus then
    ''' returns to the start date.
    ''' </summary>
    Private Sub cmdConfigura_Click()
        Call supLimpaVariaveisRelatorio()
        glbcdRelatorio = loccdRelatorio
        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 23
        Dim frmConfiguraForm = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        frmConfiguraForm.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelDiario
        supAbreFormModal(frmConfiguraForm, "", True)
        Call supVoltaCampo(mskdtInicial)
    End Sub
    ''' <summary>
    ''' Computes the year and the long-form date text (day, month name and year joined by " de ")
    ''' from the movement date. It sizes the unit and department masks from the configured mask
    ''' lengths. Department controls are shown only when departments are in use, and in that case
    ''' their caption is taken from ParametrosOrcamento.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Call subPoeHelpContexIdObjetos(Me)
        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)
        locAnoMvto = Format(VariaveisGlobais.glbDtMovimento, "yyyy")
        locExercicio = Day(VariaveisGlobais.glbDtMovimento) & " de " & Trim(funMesExtenso(Month(VariaveisGlobais.glbDtMovimento))) & " de " & Year(VariaveisGlobais.glbDtMovimento)
        Call supTornaLabelTransparente(Me)
        mskcdUnidade.Mask = IIf(glbTamMascaraUnidade = 2, "#0", "##0")
        Dim snpParametros As DAORecordset
        If glbUsaDepartamento Then
            Me.mskcdDepartamento.Visible = True
            Me.lbldsDepartamento.Visible = True
            Me.lblmskDepartamento.Visible = True
            mskcdDepartamento.Mask = IIf(glbTamMascaraDepartamento = 2, "#0", IIf(glbTamMascaraDepartamento = 3, "##0", "###0"))
            glbSQL = "SELECT * FROM ParametrosOrcamento"
            ' If the parameters query cannot be opened, the load stops early, so Tag is never set
            ' and Form_Paint does not clear the form.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuForwardOnly, glbPlataforma, snpParametros) Then
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If Not snpParametros.EOF Then
                lblmskDepartamento.Caption = funBuscaCabecalhoDepartamento(lblmskDepartamento.Width, snpParametros("dsDepartamento").Value, Me)
            End If
            Call snpParametros.Close()
        Else
            Me.mskcdDepartamento.Visible = False
            Me.lbldsDepartamento.Visible = False
            Me.lblmskDepartamento.Visible = False
        End If
        ' Marks the form for a single clearing on its first paint. Form_Paint then does the
        ' clearing, after the controls can be drawn.
        Me.Tag = "#LIMPAR#"
    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint
        ' Runs only once, because Tag is emptied before supLimpaForm. Later paints therefore do
        ' not wipe what the user typed.
        If (Me.Tag = "#LIMPAR#") Then
            Me.Tag = ""
            Call supLimpaForm(Me)
            Me.KeyPreview = True
        End If
    End Sub

    ''' <summary>
    ''' Hides the form and, when glbChamadoIGcetil is set, sends Alt+F4 through SendKeys. It then
    ''' drops the group helper.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Call Me.Hide()
        If glbChamadoIGcetil Then
            Call modRotinas.SendKeys("%{F4}", False)
        End If
        clsGrupoUnidadeGestora = Nothing
    End Sub

    ''' <summary>
    ''' Prints the page header: the unit group, the date range, and organ, unit and department lines
    ''' that appear only when those filters are not the "all" codes. The column title row follows.
    ''' The organ line reads cdOrgao from the current row, so it depends on snpRelatorio not being
    ''' at EOF. The Cat. and object/cost-centre headings follow the same flags as the row fields in
    ''' ImprimeEmpenhos.
    ''' </summary>
    Private Sub ImprimeCabecalho()
        locLinha = VB6Methods.String6(132, " ")
        supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
        supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 19)
        supImprimeLinha(locLinha, "")
        supImprimeLinha(locLinha, "")
        supMontaLinha(locLinha, "Data Inicial de Emissão ...:", 30, "E", 1)
        supMontaLinha(locLinha, VB6Methods.Format6(locdtInicial, "dd.mm.yyyy", 0, 0), 10, "E", 31)
        supImprimeLinha(locLinha, "")
        supMontaLinha(locLinha, "Data Final de Emissão .....:", 30, "E", 1)
        supMontaLinha(locLinha, VB6Methods.Format6(locdtFinal, "dd.mm.yyyy", 0, 0), 10, "E", 31)
        supImprimeLinha(locLinha, "")
        If Val(mskcdOrgao.Text) <> 99 Then
            If Not snpRelatorio.EOF Then
                supMontaLinha(locLinha, funBuscaCabecalhoOrgaoUnidadeDepto(1, snpRelatorio("cdOrgao").Value, 0, 0, 9999, False), 132, "E", 1)
                supImprimeLinha(locLinha, "")
            End If
            ' The "all" code for unit is 99 with a two-digit mask and 999 otherwise. For
            ' department, the codes are 99, 999 or 9999 by mask length.
            If Val(mskcdUnidade.Text) <> IIf(glbTamMascaraUnidade = 2, 99, 999) Then
                supMontaLinha(locLinha, funBuscaCabecalhoOrgaoUnidadeDepto(2, CInt(Val(mskcdOrgao.Text)), CInt(Val(mskcdUnidade.Text)), 0, CInt(Val(mskcdUG.Text)), False), 132, "E", 1)
                supImprimeLinha(locLinha, "")
            End If
            If glbUsaDepartamento And Val(mskcdDepartamento.Text) <> IIf(glbTamMascaraDepartamento = 2, 99, IIf(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                supMontaLinha(locLinha, funBuscaCabecalhoOrgaoUnidadeDepto(3, CInt(Val(mskcdOrgao.Text)), CInt(Val(mskcdUnidade.Text)), CInt(Val(mskcdDepartamento.Text)), CInt(Val(mskcdUG.Text)), False), 132, "E", 1)
                supImprimeLinha(locLinha, "")
            End If
        End If
        supImprimeLinha(locLinha, "")
        ' Management units of 9000 and above add a UG column to each row, so the title then reads
        ' "Data/UG".
        If Val(mskcdUG.Text) >= 9000 Then
            supMontaLinha(locLinha, "Data/UG Empenho  Desp. P.Compra      Credor                                                       Valor", 107, "E", 1)
        Else
            supMontaLinha(locLinha, "Data    Empenho  Desp. P.Compra      Credor                                                       Valor", 107, "E", 1)
        End If
        If glbidAntecipacaoRecurso = enuidAntecipacaoRecurso.enuUsaAntecipacaoRecurso Or glbUFPrefeitura = "SC" Then
            supMontaLinha(locLinha, "Cat.", 4, "E", 105)
        End If
        ' Three flag combinations give three heading layouts at column 110: object only, object
        ' plus cost centre, or cost centre only. With neither flag set, no heading is printed.
        If glbidUtilizaObjetoDespesa = enuidUtilizaObjetoDespesa.enuUsaObjetoDespesa And glbidUtilizaCentroCusto <> enuidUtilizaCentroCusto.enuCentroCustoEmpenhoUM_UM Then
            supMontaLinha(locLinha, "Objeto da Despesa", 17, "E", 110)
        ElseIf glbidUtilizaObjetoDespesa = enuidUtilizaObjetoDespesa.enuUsaObjetoDespesa And glbidUtilizaCentroCusto = enuidUtilizaCentroCusto.enuCentroCustoEmpenhoUM_UM Then
            supMontaLinha(locLinha, "Obj.Desp.", 9, "E", 110)
            supMontaLinha(locLinha, "Centro Custo", 12, "E", 120)
        ElseIf glbidUtilizaObjetoDespesa = enuidUtilizaObjetoDespesa.enuNaoUsaObjetoDespesa And glbidUtilizaCentroCusto = enuidUtilizaCentroCusto.enuCentroCustoEmpenhoUM_UM Then
            supMontaLinha(locLinha, "Centro de Custo", 17, "E", 110)
        End If

        supImprimeLinha(locLinha, "")
    End Sub

    ''' <summary>
    ''' Prints the configured closing comments, aligned to a shared left offset after the configured
    ''' number of blank lines.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()
        Dim intInd As Short
        Dim stpMensagem As String
        Dim intTamanho As Short
        Dim intDeslocamento As Short

        For intInd = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
            stpMensagem = " "
            Call supImprimeLinha(stpMensagem, "")
        Next

        ' The offset is based on the longest of the three comments after trimming trailing spaces.
        ' Each 20 characters of length moves the start 10 columns left. For example, a longest
        ' length of 45 gives Int(2.25) = 2, so the offset is 1 + (6 - 2) * 10 = 41. An empty set
        ' of comments gives 61.
        intTamanho = Len(RTrim(ConfiguracaoRelatorio.Comentario1))
        intTamanho = IIf(intTamanho > Len(RTrim(ConfiguracaoRelatorio.Comentario2)), intTamanho, Len(RTrim(ConfiguracaoRelatorio.Comentario2)))
        intTamanho = IIf(intTamanho > Len(RTrim(ConfiguracaoRelatorio.Comentario3)), intTamanho, Len(RTrim(ConfiguracaoRelatorio.Comentario3)))

        intDeslocamento = 1 + (6 - Int(intTamanho / 20)) * 10

        ' If the remaining lines on the page cannot hold all the comments, a form feed (Chr(12))
        ' forces a new page first. Three lines are needed when comments 2 and 3 are both present,
        ' and two lines when only comment 2 is present.
        If Trim(ConfiguracaoRelatorio.Comentario2) <> "" And _
            Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
            If glbLinhasRestantes < 3 Then
                stpMensagem = Chr(12)
                Call supImprimeLinha(stpMensagem, "")
            End If
        ElseIf Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
            If glbLinhasRestantes < 2 Then
                stpMensagem = Chr(12)
                Call supImprimeLinha(stpMensagem, "")
            End If
        End If
        If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then
            locLinha = VB6Methods.String6(132, " ")
            ' Each comment is printed trimmed, but its column is moved right by the number of
            ' leading spaces it had (the RTrim length minus the Trim length). Indentation typed in
            ' the configuration is therefore kept.
            Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario1), Len(Trim(ConfiguracaoRelatorio.Comentario1)), "E", intDeslocamento + Len(RTrim(ConfiguracaoRelatorio.Comentario1)) - Len(Trim(ConfiguracaoRelatorio.Comentario1)))
            Call supImprimeLinha(locLinha, "")
        End If
        If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
            locLinha = VB6Methods.String6(132, " ")
            Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario2), Len(Trim(ConfiguracaoRelatorio.Comentario2)), "E", intDeslocamento + Len(RTrim(ConfiguracaoRelatorio.Comentario2)) - Len(Trim(ConfiguracaoRelatorio.Comentario2)))
            Call supImprimeLinha(locLinha, "")
        End If
        If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
            locLinha = VB6Methods.String6(132, " ")
            Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario3), Len(Trim(ConfiguracaoRelatorio.Comentario3)), "E", intDeslocamento + Len(RTrim(ConfiguracaoRelatorio.Comentario3)) - Len(Trim(ConfiguracaoRelatorio.Comentario3)))
            Call supImprimeLinha(locLinha, "")
        End If
    End Sub

    ''' <summary>
    ''' Prints the row's date in the first 10 columns. It records day and month whenever they differ
    ''' from the stored values, or when locDia is zero, which makes the next break checks in
    ''' ImprimeEmpenhos see the date as already printed.
    ''' </summary>
    Private Sub ImprimeDataEmissao()
        If locDia = 0 Or locDia <> Day(snpRelatorio("DataMovto").Value) Or locMes <> Month(snpRelatorio("DataMovto").Value) Then
            Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("DataMovto").Value, "dd.mm.yyyy", 0, 0), 10, "D", 1)
            locDia = Day(snpRelatorio("DataMovto").Value)
            locMes = Month(snpRelatorio("DataMovto").Value)
        Else
            Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("DataMovto").Value, "dd.mm.yyyy", 0, 0), 10, "D", 1)
        End If
        Call supImprimeLinha(locLinha, "")
    End Sub

    ''' <summary>
    ''' Prints one detail row and any control breaks it triggers. On a new page it reprints the
    ''' header, plus the date line if the date did not change. A month change closes the day and
    ''' month totals; a day change closes the day total.
    ''' </summary>
    Private Sub ImprimeEmpenhos()
        Dim stpLinha As String
        If glbSaltouPagina Then
            ImprimeCabecalho()
            If locDia = Day(snpRelatorio("DataMovto").Value) And locMes = Month(snpRelatorio("DataMovto").Value) Then
                ImprimeDataEmissao()
            End If
        End If

        ' The month check runs first. Its ImprimeDataEmissao updates locDia, so the day check
        ' below then finds no change and the date is not printed twice.
        If locMes <> Month(snpRelatorio("DataMovto").Value) Then
            If locvlMes <> 0 Then
                ' Day total, month total and a rule take several lines. With fewer than 5 left, a
                ' form feed and a fresh header are issued, unless the library has just turned the
                ' page.
                If glbLinhasRestantes < 5 Then
                    If Not glbSaltouPagina Then
                        stpLinha = Chr(12)
                        Call supImprimeLinha(stpLinha, "")
                    End If
                    ImprimeCabecalho()
                End If
                ' The day total must be printed before the month total, because ImprimeTotalMes
                ' resets locvlMes while ImprimeTotalDia resets only locvlDia.
                ImprimeTotalDia()
                ImprimeTotalMes()
                stpLinha = "------------------------------------------------------------------------------------------------------------------------------------"
                Call supImprimeLinha(stpLinha, "")
            End If
            ImprimeDataEmissao()
        End If

        ' Day breaks need 4 free lines, for the day total and the rule. The rule and date line are
        ' printed even when the day's sum is zero.
        If locDia <> Day(snpRelatorio("DataMovto").Value) Then
            If locvlDia <> 0 Then
                If glbLinhasRestantes < 4 Then
                    If Not glbSaltouPagina Then
                        stpLinha = Chr(12)
                        Call supImprimeLinha(stpLinha, "")
                    End If
                    ImprimeCabecalho()
                End If
                ImprimeTotalDia()
            End If

            stpLinha = "------------------------------------------------------------------------------------------------------------------------------------"
            Call supImprimeLinha(stpLinha, "")
            ImprimeDataEmissao()
        End If

        ' The fields are written into locLinha, which still holds the date text written by
        ' ImprimeDataEmissao when a break occurred. Columns: UG at 1 for units of 9000 and above,
        ' sequence "0000/" at 6 to 10, then commitment number, expense code, purchase process
        ' (first 13 characters), supplier code and supplier name (first 40 characters).
        If Val(mskcdUG.Text) >= 9000 Then
            Call supMontaLinha(locLinha, Format(snpRelatorio("cdUnidadeGestora").Value, "###0"), 4, "D", 1)
        End If

        Call supMontaLinha(locLinha, Format(snpRelatorio("SequenciaSubempenho").Value, "0000"), 4, "D", 6)
        Call supMontaLinha(locLinha, "/", 1, "E", 10)

        Call supMontaLinha(locLinha, snpRelatorio("nrEmpenho").Value, 6, "E", 11)
        Call supMontaLinha(locLinha, snpRelatorio("cdDespesa").Value, 5, "D", 18)
        Call supMontaLinha(locLinha, Mid(snpRelatorio("nrProcessoCompra").Value, 1, 13), 13, "E", 24)
        Call supMontaLinha(locLinha, snpRelatorio("cdFornecedor").Value, 5, "D", 38)
        Call supMontaLinha(locLinha, Mid(snpRelatorio("nmFornecedor").Value, 1, 40), 50, "E", 44)

        ' Issued reports show and add vlEmpenhado. Cancelled reports show vlMovimento. Type 442 is
        ' marked "- Estorno" and subtracted from the day and month sums, while other types (only
        ' 441 can reach here, given the query) are added.
        If txtTipoOpcao.Text = "Subempenho Emitido" Then
            Call supMontaLinha(locLinha, Format(snpRelatorio("vlEmpenhado").Value, "####,###,###,##0.00"), 19, "D", 85)
            locvlDia += snpRelatorio("vlEmpenhado").Value
            locvlMes += snpRelatorio("vlEmpenhado").Value
        ElseIf txtTipoOpcao.Text = "Subempenho Anulado" Then
            Call supMontaLinha(locLinha, Format(snpRelatorio("vlMovimento").Value, "####,###,###,##0.00"), 19, "D", 85)
            If snpRelatorio("cdTipoMovimento").Value = 442 Then
                Call supMontaLinha(locLinha, "-", 1, "E", 105)
                Call supMontaLinha(locLinha, "Estorno", 7, "E", 107)
                locvlDia -= snpRelatorio("vlMovimento").Value
                locvlMes -= snpRelatorio("vlMovimento").Value
            Else
                locvlDia += snpRelatorio("vlMovimento").Value
                locvlMes += snpRelatorio("vlMovimento").Value
            End If
        End If
        ' The category column defaults to "1" when the row has no category (value 0). It is
        ' printed only under the same flag as the "Cat." heading.
        If glbidAntecipacaoRecurso = enuidAntecipacaoRecurso.enuUsaAntecipacaoRecurso Or glbUFPrefeitura = "SC" Then
            If snpRelatorio("cdCatEmpenho").Value <> 0 Then
                supMontaLinha(locLinha, snpRelatorio("cdCatEmpenho").Value, 2, "D", 106)
            Else
                supMontaLinha(locLinha, "1", 1, "D", 106)
            End If
        End If
        ' The object description is cut to 23 characters and placed at column 110, under the
        ' object heading.
        If glbidUtilizaObjetoDespesa = enuidUtilizaObjetoDespesa.enuUsaObjetoDespesa And snpRelatorio("cdObjetoDespesa").Value <> 0 Then
            Call supMontaLinha(locLinha, Mid(funBuscaObjetoDespesa(snpRelatorio("cdObjetoDespesa").Value, False), 1, 23), 23, "E", 110)
        End If
        supImprimeLinha(locLinha, "")
    End Sub

    ''' <summary>
    ''' Resets the sums, builds the header parameter string, publishes the signers and initializes
    ''' the report. It then prints every row until EOF or until the user cancels. The last day,
    ''' month and grand totals follow, then either the additional information or the closing
    ''' comments, and finally the footer.
    ''' </summary>
    Private Sub ImprimeRelatorio()
        Dim intCodigoUG As Integer
        Dim stpParams As String
        Dim stpDados As String
        Dim stpLinha As String

        intCodigoUG = Val(mskcdUG.Text)
        locvlDia = 0
        locvlMes = 0
        locvlTotal = 0

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' Parameters are tagged tokens: "<@ ...@>" text values for the state, report type, date
        ' text, city and commitment type. MS and ME carry the top margin lines and left margin
        ' spaces as two-digit numbers, and "<SR>" is added when the footer is turned off.
        stpParams = "<@ " & glbnmEstado & "@><@ " & locTipoRelatorio & "@><@ " & locExercicio & "@><@ " & glbnmPrefeitura & "@><@ " & locTipoEmpenho & "@><MS:" & Format(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00") & "><ME:" & Format(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00") & "><1/6>" & IIf(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")
        ' Either setup step failing restores the cursor and prints nothing. The caller still
        ' closes the recordset.
        If Not FugPublicarAssinantesRelatorio(loccdRelatorio, CShort(intCodigoUG), enuTipoSaidaRelatorio.enuTexto, stpParams) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If supInicializaRelatorio(loccdRelatorio, stpParams, Nothing) = False Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' glbRelatorioCancelado is checked on every row, so a cancel stops at the next record.
        Do While Not snpRelatorio.EOF() And glbRelatorioCancelado = False
            ImprimeEmpenhos()
            snpRelatorio.MoveNext()
        Loop

        ' The final break is printed here because the loop only closes a day or month when a later
        ' row starts a new one. This block is skipped when the last month's sum is not above zero.
        If locvlMes > 0 Then
            Call ImprimeTotalDia()
            Call ImprimeTotalMes()
            stpLinha = "------------------------------------------------------------------------------------------------------------------------------------"
            Call supImprimeLinha(stpLinha, "")
            Call supMontaLinha(locLinha, "Total Geral .: ", 15, "E", 60)
            Call supMontaLinha(locLinha, Format(locvlTotal, "####,###,###,##0.00"), 19, "D", 85)
            Call supImprimeLinha(locLinha, "")
        End If

        ' The closing comments are printed only when the additional-information step returns
        ' False.
        If Not fugImprimeInformacaoAdicionalRelatorio(CShort(mskcdUG.Text), loccdRelatorio, enuTipoSaidaRelatorio.enuTexto, VB6Methods.CDate6(mskdtInicial.Text), VB6Methods.CDate6(mskdtFinal.Text), 0, 0, Nothing, 0, SULibrary.enuOrientacao.enuRetrato, False, 0, 0, #12/30/1899#) Then
            ImprimeComentarioFinal()
        End If

        Call ImprimeRodapeRelatorioRel()
        supFinalizaRelatorio(Nothing)
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Prints the day sum at columns 60 and 85 and then zeroes it, so callers must not print it
    ''' twice for the same day.
    ''' </summary>
    Private Sub ImprimeTotalDia()
        Call supMontaLinha(locLinha, "Total do Dia : ", 15, "E", 60)
        Call supMontaLinha(locLinha, Format(locvlDia, "####,###,###,##0.00"), 19, "D", 85)
        Call supImprimeLinha(locLinha, "")
        locvlDia = 0
    End Sub

    ''' <summary>
    ''' Prints the month sum, adds it to the grand total and then zeroes it. It is the only place
    ''' locvlTotal grows.
    ''' </summary>
    Private Sub ImprimeTotalMes()
        Call supMontaLinha(locLinha, "Total do Mes : ", 15, "E", 60)
        Call supMontaLinha(locLinha, Format(locvlMes, "####,###,###,##0.00"), 19, "D", 85)
        Call supImprimeLinha(locLinha, "")
        locvlTotal += locvlMes
        locvlMes = 0
    End Sub

    ''' <summary>
    ''' The department lookup is limited to the chosen organ and unit through glbWhere. A picked
    ''' value fills the field, and a Tab moves focus on so that the Leave validation runs.
    ''' </summary>
    Private Sub mskcdDepartamento_ButtonClick() Handles mskcdDepartamento.ButtonClick
        If supCampoPreenchido(mskcdUnidade) Then
            glbWhere = "AND OrgaoUnidade.cdOrgao = " & Val(mskcdOrgao.Text) & " AND OrgaoUnidade.cdUnidade = " & Val(mskcdUnidade.Text)
            Call funConsultaTabela("Departamento", True)
            If glbItemSelect <> "" Then
                mskcdDepartamento.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                Call modRotinas.SendKeys("{TAB}", False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' When organ is 99 (all), the department must also be its "all" code, and the message names
    ''' the field using its caption without the last character. The "all" code shows "Todas". Any
    ''' other code is looked up, and an empty description rejects the entry.
    ''' </summary>
    Private Sub mskcdDepartamento_Leave() Handles mskcdDepartamento.Leave
        If supValidaCampo(mskcdDepartamento) Then
            If supCampoPreenchido(mskcdOrgao) Then
                If supCampoPreenchido(mskcdDepartamento) Then
                    If Val(mskcdOrgao.Text) = 99 And Val(mskcdDepartamento.Text) <> IIf(glbTamMascaraDepartamento = 2, 99, IIf(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                        Call supSMsgBox("M1213 - " & Strings.Left(lblmskDepartamento.Caption, Len(lblmskDepartamento.Caption) - 1) & " deve ser " & IIf(glbTamMascaraDepartamento = 2, 99, IIf(glbTamMascaraDepartamento = 3, 999, 9999)) & "!", vbExclamation + vbOKOnly)
                        Call supVoltaCampo(mskcdDepartamento)
                    Else
                        If Val(mskcdDepartamento.Text) = IIf(glbTamMascaraDepartamento = 2, 99, IIf(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                            lbldsDepartamento.Caption = "Todas"
                        Else
                            lbldsDepartamento.Caption = funBuscaDepartamento(Val(mskcdOrgao.Text), Val(mskcdUnidade.Text), Val(mskcdDepartamento.Text), CInt(mskcdUG.Text), False)
                            If lbldsDepartamento.Caption = "" Then
                                Call supSMsgBox("M1302 - " & Strings.Left(lblmskDepartamento.Caption, Len(lblmskDepartamento.Caption) - 1) & " não cadastrada!", vbExclamation + vbOKOnly)
                                Call supVoltaCampo(mskcdDepartamento)
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the organ lookup. A picked value fills the field and Tab triggers its validation.
    ''' </summary>
    Private Sub mskCdOrgao_ButtonClick() Handles mskcdOrgao.ButtonClick
        Call funConsultaTabela("Orgao", True)
        If glbItemSelect <> "" Then
            mskcdOrgao.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            Call modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Entering the organ field re-enables unit and department, which choosing organ 99 had
    ''' disabled.
    ''' </summary>
    Private Sub mskCdOrgao_Enter() Handles mskcdOrgao.Enter
        mskcdUnidade.Enabled = True
        If glbUsaDepartamento Then
            mskcdDepartamento.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' A denied organ keeps focus in the field. Organ 99 forces unit and department to their "all"
    ''' codes and disables the dependent fields. Any other code is looked up, and an unknown organ
    ''' is cleared and refocused.
    ''' </summary>
    Private Sub mskCdOrgao_Leave() Handles mskcdOrgao.Leave
        If supValidaCampo(mskcdOrgao) Then
            If supCampoPreenchido(mskcdOrgao) Then
                If funVerificaPermissaoNegadaOrgao(CShort(Val(mskcdOrgao.Text))) Then
                    Call supVoltaCampo(mskcdOrgao)
                ElseIf mskcdOrgao.Text = "99" Then
                    lbldsOrgao.Caption = "Todos"
                    mskcdUnidade.Text = IIf(glbTamMascaraUnidade = 2, 99, 999)
                    lbldsUnidade.Caption = "Todas"
                    Call sugDesabilitaDepois(mskcdUnidade)
                    If glbUsaDepartamento Then
                        mskcdDepartamento.Text = IIf(glbTamMascaraDepartamento = 2, 99, IIf(glbTamMascaraDepartamento = 3, 999, 9999))
                        lbldsDepartamento.Caption = "Todas"
                        mskcdDepartamento.Enabled = False
                    End If
                Else
                    lbldsOrgao.Caption = funBuscaOrgaoUnidade(Val(mskcdOrgao.Text), 0, 9999, False)
                    If lbldsOrgao.Caption = "" Then
                        Call supSMsgBox("M1312 - Órgão inexistente!", vbExclamation)
                        mskcdOrgao.Text = ""
                        Call supVoltaCampo(mskcdOrgao)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the group lookup for all group types, filling mskcdUG.
    ''' </summary>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")
    End Sub

    ''' <summary>
    ''' Applies only when the group check passes. For units below 9000 the UnidadeGestora row is
    ''' read for its accounting form, and a missing row refocuses the field.
    ''' </summary>
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) Then
            If Val(mskcdUG.Text) < 9000 Then
                glbSQL = "SELECT * FROM UnidadeGestora"
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Val(mskcdUG.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuForwardOnly, glbPlataforma, snpUnidadeGestora) Then
                    Exit Sub
                End If
                If snpUnidadeGestora.EOF Then
                    Call supSMsgBox("M1210 - " & "Unidade Gestora não cadastrada!", vbExclamation + vbOKOnly)
                    Call snpUnidadeGestora.Close()
                    Call supVoltaCampo(mskcdUG)
                    Exit Sub
                Else
                    locidFormaContabilizacao = CShort(snpUnidadeGestora("idFormaContabilizacao").Value)
                    Call snpUnidadeGestora.Close()
                End If
            Else
                locidFormaContabilizacao = 1
            End If

            ' Prefeitura installations whose accounting form is 1 match suppliers by the creation
            ' UG. All others use the typed unit.
            If glbTipoInstituicao = enuTipoInstituicao.enuPrefeitura And locidFormaContabilizacao = 1 Then
                locCdUG = CInt(Val(glbCdUgCriacao))
            Else
                locCdUG = CInt(Val(mskcdUG.Text))
            End If

            ' A permission value of 9999 allows any unit. Otherwise the typed unit must equal it.
            If glbPermissaoUG <> 9999 Then
                If Val(mskcdUG.Text) <> glbPermissaoUG Then
                    Call supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)
                    Call supVoltaCampo(mskcdUG)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Passes the organ code as glbWhere to the unit lookup. After the lookup, glbNomeDatabase is
    ''' set to the file matching SISTEMA_ENTRADA, and it is left unchanged when none of the three
    ''' values match.
    ''' </summary>
    Private Sub mskCdUnidade_ButtonClick() Handles mskcdUnidade.ButtonClick
        If supCampoPreenchido(mskcdOrgao) Then
            glbWhere = mskcdOrgao.Text
            Call funConsultaTabela("Unidade", True)
            If glbItemSelect <> "" Then
                mskcdUnidade.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                Call modRotinas.SendKeys("{TAB}", False)
            End If
            If SISTEMA_ENTRADA = "CPcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio & "\CPC.MDB"
            ElseIf SISTEMA_ENTRADA = "STcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio & "\CPT.MDB"
            ElseIf SISTEMA_ENTRADA = "ORcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio & "\CPO.MDB"
            End If
        End If
    End Sub

    Private Sub mskCdUnidade_Leave() Handles mskcdUnidade.Leave
        If supCampoPreenchido(mskcdOrgao) Then
            ' Normalizes the text through Val, so leading zeros are dropped before validation and
            ' lookup.
            mskcdUnidade.Text = Val(mskcdUnidade.Text)
            If supValidaCampo(mskcdUnidade) Then
                If supCampoPreenchido(mskcdUnidade) Then
                    If funVerificaPermissaoNegadaUnidade(CShort(Val(mskcdOrgao.Text)), CShort(Val(mskcdUnidade.Text))) Then
                        Call supVoltaCampo(mskcdUnidade)
                    Else
                        ' The "all" code shows "Todas". Other units are looked up within the organ
                        ' and UG, and an unknown unit keeps focus.
                        If Val(mskcdUnidade.Text) = IIf(glbTamMascaraUnidade = 2, 99, 999) Then
                            lbldsUnidade.Caption = "Todas"
                        Else
                            lbldsUnidade.Caption = funBuscaOrgaoUnidade(Val(mskcdOrgao.Text), Val(mskcdUnidade.Text), Val(mskcdUG.Text), False)
                            If lbldsUnidade.Caption = "" Then
                                Call supSMsgBox("M1302 - " & "Unidade não cadastrada!", vbExclamation + vbOKOnly)
                                Call supVoltaCampo(mskcdUnidade)
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the calendar modally, positioned beside the field. The position is moved 2655 units
    ''' left when it exceeds Screen6.Height. The field is filled only if a valid date comes back.
    ''' </summary>
    Private Sub mskDtFinal_ButtonClick() Handles mskdtFinal.ButtonClick
        glbDtCalendario = locdtFinal
        glbTopCalendario = mskdtFinal.Top + Top + 1260
        glbLeftCalendario = mskdtFinal.Left + mskdtFinal.Width + Left + 270
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If

        CPGeral.frmCalendario.Show(1, Nothing)

        If Not VB6Methods.IsDate6(glbDtCalendario) Then
            Exit Sub
        End If
        mskdtFinal.Text = glbDtCalendario
    End Sub

    ''' <summary>
    ''' Rejects an invalid date, or an end date earlier than locdtInicial (a negative DateDiff in
    ''' days), clearing the field and refocusing it.
    ''' </summary>
    Private Sub mskDtFinal_Leave() Handles mskdtFinal.Leave
        If supValidaCampo(mskdtFinal) Then
            If Not supValidaData(mskdtFinal, locdtFinal) Then
                Call supVoltaCampo(mskdtFinal)
            Else
                If VB6VariantMethods.DateDiff6("d", locdtInicial, locdtFinal, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                    Call supSMsgBox("M1590 - " & "Data Final não pode ser menor que data inicial!", vbExclamation + vbOKOnly)
                    mskdtFinal.Text = ""
                    Call supVoltaCampo(mskdtFinal)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same calendar handling as the end-date button, seeded with and writing to the start date.
    ''' </summary>
    Private Sub mskDtInicial_ButtonClick() Handles mskdtInicial.ButtonClick
        glbDtCalendario = locdtInicial
        glbTopCalendario = mskdtInicial.Top + Top + 1260
        glbLeftCalendario = mskdtInicial.Left + mskdtInicial.Width + Left + 270
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If

        CPGeral.frmCalendario.Show(1, Nothing)

        If Not VB6Methods.IsDate6(glbDtCalendario) Then
            Exit Sub
        End If
        mskdtInicial.Text = glbDtCalendario
    End Sub

    ''' <summary>
    ''' The start year must match the movement year, since both queries filter by that year.
    ''' </summary>
    Private Sub mskDtInicial_Leave() Handles mskdtInicial.Leave
        If supValidaCampo(mskdtInicial) Then
            If Not supValidaData(mskdtInicial, locdtInicial) Then
                Call supVoltaCampo(mskdtInicial)
            Else
                If Year(locdtInicial) <> Year(VariaveisGlobais.glbDtMovimento) Then
                    Call supSMsgBox("M1591 - " & "Data Inicial Inválida!", vbExclamation + vbOKOnly)
                    Call supVoltaCampo(mskdtInicial)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the chosen category index for the query builder.
    ''' </summary>
    Private Sub optCategoriaEmpenho_Click(ByRef Index As Short)
        locIndice = Index
    End Sub

    ''' <summary>
    ''' Validates both dates again, logs the query and loads the report configuration. It then
    ''' disables Imprime, builds and runs the SQL for the chosen option and prints. It ends by
    ''' closing the recordset and clearing the form. Nothing runs if logging fails.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        If supValidaData(mskdtInicial, locdtInicial) = False Then
            Call supVoltaCampo(mskdtInicial)
            Exit Sub
        ElseIf supValidaData(mskdtFinal, locdtFinal) = False Then
            Call supVoltaCampo(mskdtFinal)
            Exit Sub
        End If

        glbFuncao = Me.Caption
        glbServico = "Relatório: data " & VB6Methods.Format6(locdtInicial, "dd/mm/yyyy", 0, 0) & "-" & VB6Methods.Format6(locdtFinal, "dd/mm/yyyy", 0, 0)

        If funIncluiLogConsulta(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") Then
            ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(CStr(loccdRelatorio), glbDataBaseODBC)

            Me.sbbButtonBar.ButtonEnabled("Imprime") = False
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Issued mode reads subcommitments dated in the range, joined to the commitment,
            ' values and supplier rows on year, number, sequence and UG. The Despesa table is
            ' added only when an organ is chosen, and UnidadeGestora only for units of 9000 and
            ' above.
            If txtTipoOpcao.Text = "Subempenho Emitido" Then
                glbSQL = "SELECT Empenho.dtAnoEmissao, Empenho.nrEmpenho, Subempenho.dtEmissaoSubempenho AS DataMovto,"
                glbSQL = glbSQL & " cdCatEmpenho, Empenho.cdTipoEmpenho, Empenho.cdFornecedor,"
                glbSQL = glbSQL & " Empenho.cdDespesa, QueryFornecedor.nmFornecedor, nrProcessoCompra,"
                glbSQL = glbSQL & " ValoresEmpenho.nrSequenciaSubempenho AS SequenciaSubempenho,"
                glbSQL = glbSQL & " vlEmpenhado, vlAnulado, vlLiquidado, vlPago, Empenho.cdObjetoDespesa,"
                glbSQL = glbSQL & " Empenho.cdUnidadeGestora"
                If Val(mskcdOrgao.Text) <> 99 Then
                    glbSQL = glbSQL & ", cdOrgao, cdUnidade, cdDepartamento"
                End If
                glbSQL = glbSQL & " FROM Empenho, QueryFornecedor, ValoresEmpenho, Subempenho"
                If Val(mskcdOrgao.Text) <> 99 Then
                    glbSQL = glbSQL & ", Despesa"
                End If

                If Val(mskcdUG.Text) >= 9000 Then
                    glbSQL = glbSQL & ", UnidadeGestora"
                End If

                ' Jet date literals need the #mm/dd/yyyy# form, whatever the display format used
                ' in the fields.
                glbSQL = glbSQL & " WHERE Empenho.dtAnoEmissao = " & locAnoMvto

                glbSQL = glbSQL & " AND Subempenho.dtEmissaoSubempenho Between #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# And #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " AND Subempenho.nrEmpenho = Empenho.nrEmpenho"
                glbSQL = glbSQL & " AND Subempenho.nrSequenciaSubempenho = ValoresEmpenho.nrSequenciaSubempenho"
                glbSQL = glbSQL & " AND Empenho.cdFornecedor = QueryFornecedor.cdFornecedor"
                glbSQL = glbSQL & " AND Empenho.dtAnoEmissao = Subempenho.dtAnoEmissao"
                glbSQL = glbSQL & " AND Subempenho.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao"
                glbSQL = glbSQL & " AND Empenho.nrEmpenho = ValoresEmpenho.nrEmpenho"
                If Val(mskcdOrgao.Text) <> 99 Then
                    glbSQL = glbSQL & " AND Empenho.cdDespesa = Despesa.cdDespesa AND cdOrgao = " & Val(mskcdOrgao.Text)
                End If
                If Val(mskcdUnidade.Text) <> IIf(glbTamMascaraUnidade = 2, 99, 999) Then
                    glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
                End If
                If glbUsaDepartamento Then
                    If Val(mskcdDepartamento.Text) <> IIf(glbTamMascaraDepartamento = 2, 99, IIf(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                        glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
                    End If
                End If
                glbSQL = glbSQL & " AND ValoresEmpenho.cdUnidadeGestora = Empenho.cdUnidadeGestora"
                glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = Subempenho.cdUnidadeGestora"

                ' For a non-consolidated group, rows are limited to the group's unit list.
                If clsGrupoUnidadeGestora.Consolidado = False Then
                    glbSQL = glbSQL & " AND ValoresEmpenho.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If

                ' For units of 9000 and above, the supplier's UG is chosen per row: the row's own
                ' UG when its accounting form is 2, otherwise locCdUG.
                If Val(mskcdUG.Text) >= 9000 Then
                    glbSQL = glbSQL & " AND ValoresEmpenho.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                    glbSQL = glbSQL & " AND QueryFornecedor.cdUnidadeGestora = "
                    glbSQL = glbSQL & " IIF(UnidadeGestora.idFormaContabilizacao = 2, ValoresEmpenho.cdUnidadeGestora, " & locCdUG & ")"
                Else
                    glbSQL = glbSQL & " AND QueryFornecedor.cdUnidadeGestora = " & locCdUG
                End If

                ' For example, option index 2 adds cdCatEmpenho = 3. Index 6 maps to 9, and
                ' indexes 5 and 7 add no filter.
                If locIndice < 5 Then
                    glbSQL = glbSQL & " AND Empenho.cdCatEmpenho = " & locIndice + 1
                ElseIf locIndice = 6 Then
                    glbSQL = glbSQL & " AND Empenho.cdCatEmpenho = 9"
                End If

                ' The sort order starts with the date so that the day and month breaks in
                ' ImprimeEmpenhos see each date as a single run.
                glbSQL = glbSQL & " ORDER BY Subempenho.dtEmissaoSubempenho, nmFornecedor,"
                glbSQL = glbSQL & " Empenho.nrEmpenho, ValoresEmpenho.nrSequenciaSubempenho"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuForwardOnly, glbPlataforma, snpRelatorio) Then
                    Exit Sub
                End If
            ElseIf txtTipoOpcao.Text = "Subempenho Anulado" Then
                glbSQL = "SELECT Empenho.dtAnoEmissao, Empenho.nrEmpenho, Movimento.dtMovimento AS DataMovto,"
                glbSQL = glbSQL & " cdTipoEmpenho, cdCatEmpenho, Empenho.cdFornecedor, Empenho.cdDespesa,"
                glbSQL = glbSQL & " QueryFornecedor.nmFornecedor, nrProcessoCompra,"
                glbSQL = glbSQL & " ValoresEmpenho.nrSequenciaSubempenho AS SequenciaSubempenho, Movimento.cdTipoMovimento,"
                glbSQL = glbSQL & " Movimento.cdContaContabil, Movimento.vlMovimento, Movimento.nrComplHistorico,"
                glbSQL = glbSQL & " Empenho.cdObjetoDespesa, Empenho.cdUnidadeGestora"
                If Val(mskcdOrgao.Text) <> 99 Then
                    glbSQL = glbSQL & ", cdOrgao, cdUnidade, cdDepartamento"
                End If
                glbSQL = glbSQL & " FROM Movimento, Empenho, QueryFornecedor, ValoresEmpenho"
                If Val(mskcdOrgao.Text) <> 99 Then
                    glbSQL = glbSQL & ", Despesa"
                End If
                If Val(mskcdUG.Text) >= 9000 Then
                    glbSQL = glbSQL & ", UnidadeGestora"
                End If
                glbSQL = glbSQL & " WHERE Movimento.dtAnoEmissao = " & locAnoMvto

                glbSQL = glbSQL & " AND Movimento.dtMovimento Between #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# And #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " And Movimento.idEmpenho = 1"
                glbSQL = glbSQL & " AND (Movimento.cdTipoMovimento = 441 Or Movimento.cdTipoMovimento = 442)"
                glbSQL = glbSQL & " AND Movimento.cdFornecedor = QueryFornecedor.cdFornecedor"
                glbSQL = glbSQL & " AND Empenho.cdFornecedor = QueryFornecedor.cdFornecedor"
                glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora"
                glbSQL = glbSQL & " AND Empenho.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao"
                glbSQL = glbSQL & " AND Empenho.nrEmpenho = ValoresEmpenho.nrEmpenho"
                glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora"
                glbSQL = glbSQL & " AND Movimento.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao"
                glbSQL = glbSQL & " AND Movimento.nrEmpenho = ValoresEmpenho.nrEmpenho"
                glbSQL = glbSQL & " AND Movimento.nrSequenciaSubempenho = ValoresEmpenho.nrSequenciaSubempenho"
                glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = Empenho.cdUnidadeGestora"
                glbSQL = glbSQL & " AND Movimento.dtAnoEmissao = Empenho.dtAnoEmissao"
                glbSQL = glbSQL & " AND Movimento.nrEmpenho = Empenho.nrEmpenho"
                If Val(mskcdOrgao.Text) <> 99 Then
                    glbSQL = glbSQL & " AND Empenho.cdDespesa = Despesa.cdDespesa And cdOrgao = " & Val(mskcdOrgao.Text)
                    glbSQL = glbSQL & " AND Movimento.cdDespesa = Despesa.cdDespesa"
                End If
                If Val(mskcdUnidade.Text) <> IIf(glbTamMascaraUnidade = 2, 99, 999) Then
                    glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
                End If
                If glbUsaDepartamento Then
                    If Val(mskcdDepartamento.Text) <> IIf(glbTamMascaraDepartamento = 2, 99, IIf(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                        glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
                    End If
                End If

                If clsGrupoUnidadeGestora.Consolidado = False Then
                    glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If

                If Val(mskcdUG.Text) >= 9000 Then
                    glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                    glbSQL = glbSQL & " AND QueryFornecedor.cdUnidadeGestora = "
                    glbSQL = glbSQL & " IIF(UnidadeGestora.idFormaContabilizacao = 2, Empenho.cdUnidadeGestora, " & locCdUG & ")"
                Else
                    glbSQL = glbSQL & " AND QueryFornecedor.cdUnidadeGestora = " & locCdUG
                End If

                If locIndice < 5 Then
                    glbSQL = glbSQL & " AND Empenho.cdCatEmpenho = " & locIndice + 1
                ElseIf locIndice = 6 Then
                    glbSQL = glbSQL & " AND Empenho.cdCatEmpenho = 9"
                End If

                ' This is also date-first, on the movement date that the report prints as
                ' DataMovto.
                glbSQL = glbSQL & " ORDER BY Movimento.dtMovimento, nmFornecedor,"
                glbSQL = glbSQL & " Empenho.nrEmpenho, ValoresEmpenho.nrSequenciaSubempenho"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuForwardOnly, glbPlataforma, snpRelatorio) Then
                    Exit Sub
                End If
            End If

            ' An empty result shows a message instead of printing. The cursor, recordset close and
            ' form clear run in both cases.
            If snpRelatorio.EOF Then
                Call supSMsgBox("M1950 - " & "Não possui registros a serem impressos.", vbInformation + vbOKOnly)
            Else
                Call ImprimeRelatorio()
            End If
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Call snpRelatorio.Close()
            Call supLimpaForm(Me)
        End If
    End Sub

    ''' <summary>
    ''' Resets the date-break state and sets both dates to the movement date. It puts every organ,
    ''' unit and department filter on its "all" code and fills the UG from the permission or the
    ''' creation UG, then reads that group. It also picks the report code and title from the option,
    ''' re-enables Imprime and selects category option 7 (no filter).
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        locDia = 0
        locMes = 0
        mskdtInicial.Text = VB6Methods.Format6(VariaveisGlobais.glbDtMovimento, "dd/mm/yyyy", 0, 0)
        If supValidaData(mskdtInicial, locdtInicial) Then
            mskdtFinal.Text = VB6Methods.Format6(VariaveisGlobais.glbDtMovimento, "dd/mm/yyyy", 0, 0)
            If supValidaData(mskdtFinal, locdtFinal) Then
                mskcdOrgao.Text = "99"
                mskcdUnidade.Text = IIf(glbTamMascaraUnidade = 2, 99, 999)
                mskcdDepartamento.Text = IIf(glbTamMascaraDepartamento = 2, 99, IIf(glbTamMascaraDepartamento = 3, 999, 9999))
                lbldsOrgao.Caption = "99 - Todos"
                lbldsUnidade.Caption = IIf(glbTamMascaraUnidade = 2, "99 - Todas", "999 - Todas")
                lbldsDepartamento.Caption = IIf(glbTamMascaraDepartamento = 2, "99 - Todas", IIf(glbTamMascaraDepartamento = 3, "999 - Todas", "9999 - Todas"))
                locTipoEmpenho = ""
                locTipoRelatorio = ""
                If glbPermissaoUG = 9999 Then
                    mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
                    mskcdUG.Description = glbdsUGCriacao
                Else
                    mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
                    mskcdUG.Description = glbdsPermissaoUG
                End If

                ' The group must be read here, since the header description and the query's unit
                ' list come from this record.
                clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = CInt(mskcdUG.Text)
                clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)
                loccdRelatorio = 59
                If txtTipoOpcao.Text = "Subempenho Anulado" Then
                    loccdRelatorio = 61
                End If
                locdsTitulo1 = txtTipoOpcao.Text
                Me.sbbButtonBar.ButtonEnabled("Imprime") = True
                mskcdUnidade.Enabled = True

                If txtTipoOpcao.Text = "Subempenho Emitido" Or _
                    txtTipoOpcao.Text = "Subempenho Anulado" Then
                    optCategoriaEmpenho(7).Value = True
                    locIndice = 7
                End If

                Call supVoltaCampo(mskcdUG)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Routes the Configura toolbar event. Any exception is shown as a translated message instead
    ''' of propagating.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento
                Case "Configura"
                    cmdConfigura_Click()
            End Select
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The option text selects the report mode. Changing it loads the form, sets the caption to
    ''' match, and shows the category frame only under the same flag that prints the category
    ''' column.
    ''' </summary>
    Private Sub txtTipoOpcao_Change() Handles txtTipoOpcao.Change
        VB6Methods.Load6(Me)
        If txtTipoOpcao.Text = "Subempenho Emitido" Then
            Me.Caption = "Subempenhos Emitidos"
        ElseIf txtTipoOpcao.Text = "Subempenho Anulado" Then
            Me.Caption = "Subempenhos Anulados"
        End If
        If glbidAntecipacaoRecurso = enuidAntecipacaoRecurso.enuUsaAntecipacaoRecurso Or glbUFPrefeitura = "SC" Then
            fraCategoriaEmpenho.Visible = True
        Else
            fraCategoriaEmpenho.Visible = False
        End If
    End Sub

End Class
