' Prints a 132-column report of the documents tied to paid commitments: invoices, receipts,
' tickets, per diems, miscellaneous and payroll. It covers either one movement month or a
' payment-date range, limited to a unit group and optionally to one commitment category. The Limpa
' handler sets the defaults, the Leave and spin handlers check the month, dates and unit, and the
' Imprime handler validates, formats the dates, logs the query, loads the report configuration and
' calls ImprimeRelatorio. ImprimeRelatorio runs one UNION query over the six document tables and
' walks the sorted rows once, printing detail lines with subtotals, a grand total and a per-type
' summary. The mode options, locIndice, the parsed dates and the unit group object are form-level
' state that must be set before printing, and Form_Load and Form_Unload switch and restore shared
' database globals.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Public Class frmDoctosEmpPagosConsol
    ''' <summary>
    ''' Result of the document UNION query. It is kept at class level so the Fecha_ImprimeRelatorio
    ''' label can close it whether the report finished, was cancelled or found no rows.
    ''' </summary>
    Dim snpDocumentos As VBLibrary.DAORecordset
    ''' <summary>
    ''' Selected unit group. It supplies the description printed in every page header, the
    ''' Consolidado flag that drops the unit filter, and the IN list appended to each SELECT. It is
    ''' released in Form_Unload.
    ''' </summary>
    Dim clsGrupoUnidadeGestora As New objGrupoUnidadeGestora

    ''' <summary>
    ''' Scratch print line, rebuilt as 132 spaces with String6 and filled column by column through
    ''' supMontaLinha before it is handed to supImprimeLinha.
    ''' </summary>
    Dim locLinha As String = ""
    ''' <summary>
    ''' Month name and year passed to the report header; only the Imprime handler in month mode
    ''' assigns it, so in date mode it keeps whatever it held before.
    ''' </summary>
    Dim locExercicio As String = ""

    ''' <summary>
    ''' Start and end dates. The Leave handlers fill them with parsed values, and the Imprime
    ''' handler then rewrites them as mm/dd/yyyy text for the # date literals in the query.
    ''' </summary>
    Dim locdtInicial As Object
    Dim locdtFinal As Object
    ''' <summary>
    ''' Payment date of the last date-mode row that printed its date column, so each date appears
    ''' only on its first line or after a page header.
    ''' </summary>
    Dim locDataPagamentoAnterior As Object

    ''' <summary>
    ''' Set to -1 (True) at the start and by both header routines so the next detail line repeats
    ''' its commitment and date columns on the new page; the detail code clears it once they are
    ''' printed.
    ''' </summary>
    Dim locQuebrouPagina As Short
    ''' <summary>
    ''' Index of the chosen commitment category option. The value 7 means every category; any other
    ''' value n keeps only commitments whose cdCatEmpenho equals n + 1.
    ''' </summary>
    Dim locIndice As Short

    ''' <summary>
    ''' Fixed-length header texts: the period text holds 30 characters and the category caption 20.
    ''' </summary>
    Dim locPeriodo As New VBLibrary.VB6FixedString(30)
    Dim locCategoriaEmpenho As New VBLibrary.VB6FixedString(20)

    ''' <summary>
    ''' Day, month and year of the previous date-mode row, compared with each new payment date to
    ''' decide when day and month totals are printed.
    ''' </summary>
    Dim locDiaAnterior As Short
    Dim locMesAnterior As Short
    Dim locAnoAnterior As Short
    ''' <summary>
    ''' Unit of the commitment last read from Empenho; combined with cdOrgao it selects the Despesa
    ''' row whose codes fill the sub unit column.
    ''' </summary>
    Dim locCdUG As Short
    ''' <summary>
    ''' Report code, set to 301 by the Limpa handler. It is used to load the report configuration,
    ''' to open the configuration dialog and to start printing.
    ''' </summary>
    Dim loccdRelatorio As Short

    ''' <summary>
    ''' Title texts handed to the configuration dialog through the global title fields.
    ''' </summary>
    Dim locdsTitulo1 As String = ""
    Dim locdsTitulo2 As String = ""

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optTipoRelatorio = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optTipoRelatorio_001, optTipoRelatorio_000})
        optCategoriaEmpenho = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optCategoriaEmpenho_000, optCategoriaEmpenho_002, optCategoriaEmpenho_001, optCategoriaEmpenho_003, optCategoriaEmpenho_004, optCategoriaEmpenho_005, optCategoriaEmpenho_006, optCategoriaEmpenho_007})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Opens the report configuration dialog for this report. The shared report globals are cleared
    ''' first so values left by another report do not carry over; then the report code, both titles
    ''' and their numeric settings are passed through globals. Focus then returns to the first mode
    ''' option.
    ''' </summary>
    Private Sub cmdConfigura_Click()
        supLimpaVariaveisRelatorio()

        glbcdRelatorio = loccdRelatorio
        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 50
        glbdsTitulo2.Value = locdsTitulo2
        glbnrTitulo2 = 80

        ' The dialog is modal, so the focus call below runs only after it is closed.
        Call supAbreFormModal(supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)(), "", True)
        Call supVoltaCampo(optTipoRelatorio(0))
    End Sub

    ''' <summary>
    ''' Applies help IDs, button permissions, centring and label transparency, then marks the form
    ''' so its first paint clears it.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Call subPoeHelpContexIdObjetos(Me)
        Call supAtribuiPermissaoBotoes(Me)

        Call supCentralizaForm(Me)
        Call supTornaLabelTransparente(Me)

        ' Form_Paint looks for this tag and empties it, so the clearing happens only once.
        Me.Tag = "#LIMPAR#"

        ' When SISTEMA_ENTRADA equals the literal checked here, the global database, its name and
        ' its ODBC source point at the CP set while the form is open. Form_Unload restores the IA
        ' set under the same condition, so the two handlers must stay paired.
        If SISTEMA_ENTRADA = "IAcetil" Then
            glbDatabase = glbDatabaseCP
            glbNomeDatabase = glbNomeDataBaseCP
            glbDataBaseODBC = glbDataBaseCPODBC
        End If
    End Sub

    ''' <summary>
    ''' The tag is emptied before supLimpaForm runs, so later repaints skip this block and
    ''' KeyPreview is set only once.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            Call supLimpaForm(Me)
            Me.KeyPreview = True
        End If
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        ' Hides the form, then restores the database globals changed in Form_Load and drops the
        ' unit group object.
        Me.Hide()

        If SISTEMA_ENTRADA = "IAcetil" Then
            glbDatabase = glbDataBaseIA
            glbNomeDatabase = glbNomeDataBaseIA
            glbDataBaseODBC = glbDataBaseIAODBC
        End If

        clsGrupoUnidadeGestora = Nothing
    End Sub

    ''' <summary>
    ''' Prints the date-mode page header: the unit group line, the column titles and a blank line.
    ''' It ends by raising locQuebrouPagina, so a new page never starts with blank date or
    ''' commitment columns.
    ''' </summary>
    Private Sub ImprimeCabecalhoData()
        locLinha = String6(132, " ")
        Call supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
        Call supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 19)

        Call supImprimeLinha(locLinha, "")
        Call supImprimeLinha(locLinha, "")

        ' Title positions match the date-mode detail line: date at 1, commitment at 12, sub unit
        ' at 28, type at 34, number at 44, emitter at 62 and both values right-aligned in 18
        ' characters from columns 94 and 115.
        Call supMontaLinha(locLinha, "Data Pagto Empenho     Sub Unid. Docto     Número            Emitente                             Vl. Documento       Vl. Compromet.", 132, "E", 1)
        Call supImprimeLinha(locLinha, "")

        locLinha = String6(132, " ")
        Call supImprimeLinha(locLinha, "")

        ' -1 is True in Visual Basic; the Or tests in ImprimeRelatorio treat this as a forced
        ' repeat of the key columns.
        locQuebrouPagina = -1
    End Sub

    ''' <summary>
    ''' Month-mode page header. It has the same unit line and blank spacing as the date-mode header,
    ''' but the columns begin with the commitment and include the emission date instead of the
    ''' payment date. It also raises locQuebrouPagina.
    ''' </summary>
    Private Sub ImprimeCabecalhoMes()
        locLinha = String6(132, " ")
        Call supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
        Call supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 19)

        Call supImprimeLinha(locLinha, "")
        Call supImprimeLinha(locLinha, "")

        ' Positions match the month-mode detail line: commitment at 1, sub unit at 18, type at 24,
        ' number at 34, emitter at 52, emission date at 83, values at 94 and 115.
        Call supMontaLinha(locLinha, "Empenho      Sub Unid. Docto     Número            Emitente                       Dt.Emissão      Vl. Documento       Vl. Compromet.", 132, "E", 1)
        Call supImprimeLinha(locLinha, "")

        locLinha = String6(132, " ")
        Call supImprimeLinha(locLinha, "")

        locQuebrouPagina = -1
    End Sub

    ''' <summary>
    ''' Prints up to three closing comments from ConfiguracaoRelatorio as a block sharing one start
    ''' column derived from the longest comment. Nothing is printed when all three are blank.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()
        Dim I As Short
        Dim incx As Short
        Dim incy As Short

        If Not (Trim(ConfiguracaoRelatorio.Comentario1) = "" And Trim(ConfiguracaoRelatorio.Comentario2) = "" And Trim(ConfiguracaoRelatorio.Comentario3) = "") Then
            ' The configured number of blank lines comes before the comments; a value below 1
            ' prints none.
            For I = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
                Call supImprimeLinha(" ", "")
            Next

            ' incx ends as the length of the longest comment after removing trailing spaces only.
            incx = Len6(RTrim(ConfiguracaoRelatorio.Comentario1))
            incx = If(incx > Len6(RTrim(ConfiguracaoRelatorio.Comentario2)), incx, Len6(RTrim(ConfiguracaoRelatorio.Comentario2)))
            incx = If(incx > Len6(RTrim(ConfiguracaoRelatorio.Comentario3)), incx, Len6(RTrim(ConfiguracaoRelatorio.Comentario3)))

            ' Start column is 1 + (6 - Int(incx / 20)) * 10. For a longest comment of 45
            ' characters, Int(2.25) = 2 and the column is 41; for 120 characters it is 1.
            incy = 1 + (6 - Int(incx / 20)) * 10

            ' Keeps the block on one page. With comments 2 and 3 both present and fewer than 3
            ' lines left, a form feed (character 12) starts a new page; with comment 2 but not
            ' comment 3 the threshold is 2 lines. Comment 3 without comment 2 triggers no check.
            If Trim(ConfiguracaoRelatorio.Comentario2) <> "" And Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
                If glbLinhasRestantes < 3 Then
                    Call supImprimeLinha(Chr6(12S), "")
                End If
            Else
                If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
                    If glbLinhasRestantes < 2 Then
                        Call supImprimeLinha(Chr6(12S), "")
                    End If
                End If
            End If

            ' Each comment starts at incy plus its count of leading spaces (RTrim length minus
            ' Trim length), so leading indentation is kept. Example: "  Obs" with incy 41 prints
            ' "Obs" from column 43.
            If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then
                locLinha = String6(132, " ")
                Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario1), Len6(Trim(ConfiguracaoRelatorio.Comentario1)), "E", incy + Len6(RTrim(ConfiguracaoRelatorio.Comentario1)) - Len6(Trim(ConfiguracaoRelatorio.Comentario1)))
                Call supImprimeLinha(locLinha, "")
            End If
            If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
                locLinha = String6(132, " ")
                Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario2), Len6(Trim(ConfiguracaoRelatorio.Comentario2)), "E", incy + Len6(RTrim(ConfiguracaoRelatorio.Comentario2)) - Len6(Trim(ConfiguracaoRelatorio.Comentario2)))
                Call supImprimeLinha(locLinha, "")
            End If
            If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
                locLinha = String6(132, " ")
                Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario3), Len6(Trim(ConfiguracaoRelatorio.Comentario3)), "E", incy + Len6(RTrim(ConfiguracaoRelatorio.Comentario3)) - Len6(Trim(ConfiguracaoRelatorio.Comentario3)))
                Call supImprimeLinha(locLinha, "")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds and runs the document query, then prints one detail line per row that passes the
    ''' category filter. Commitment subtotals and, in date mode, day and month totals are printed as
    ''' the keys change. The report ends with the grand total, the per-type summary, the closing
    ''' comments and the footer. Every break depends on the ORDER BY keeping rows of one commitment,
    ''' and in date mode of one date, together.
    ''' </summary>
    Private Sub ImprimeRelatorio()
        Dim snpEmpenho As VBLibrary.DAORecordset
        Dim snpDespesa As VBLibrary.DAORecordset

        ' Despite the Comprometido names, the plain day and month totals add ValorDocumento and
        ' the Total ones add ValorComprometido. locGeralComprometido and lngQtdeRegistros are the
        ' grand totals of ValorDocumento and ValorComprometido.
        Dim lngComprometidoDia As Decimal
        Dim lngTotalComprometidoDia As Decimal
        Dim lngComprometidoMes As Decimal
        Dim lngTotalComprometidoMes As Decimal
        Dim locGeralComprometido As Decimal
        Dim lngQtdeRegistros As Decimal

        Dim locCatEmpenho As Short
        Dim locSequenciaSubEmpenho As Short

        Dim cdOrgao As Integer

        ' Running totals for the current key (locTotalEmpenho and its C pair) and for all
        ' subcommitment rows of the current commitment (locTotalSubEmpenho and its C pair). The
        ' two counters decide whether a total line is printed.
        Dim locTotalEmpenho As Decimal
        Dim locTotalEmpenhoC As Decimal
        Dim locTotalSubEmpenho As Decimal
        Dim locTotalSubEmpenhoC As Decimal
        Dim locContadorEmpenho As Short
        Dim locContadorSubEmpenho As Short

        ' Key of the last printed commitment: four-digit unit, year, commitment number and
        ' three-digit subsequence in 17 characters. With a four-character year and a six-character
        ' number, characters 1–14 identify the commitment and 15–17 the subsequence. For unit 7
        ' and subsequence 2, the key starts with 0007 and ends with 002.
        Dim locChaveEmpenho As New VBLibrary.VB6FixedString(17)

        ' Per-document-type totals for the closing summary, each pair holding the document value
        ' and the committed value.
        Dim lngTotalNotasFiscais As Decimal
        Dim lngTotalNotasFiscaisComprometido As Decimal
        Dim lngTotalRecibos As Decimal
        Dim lngTotalRecibosComprometido As Decimal
        Dim lngTotalFolhas As Decimal
        Dim lngTotalFolhasComprometido As Decimal
        Dim lngTotalDiarias As Decimal
        Dim lngTotalDiariasComprometido As Decimal
        Dim lngTotalDiversos As Decimal
        Dim lngTotalDiversosComprometido As Decimal
        Dim lngTotalbilhete As Decimal
        Dim lngTotalbilheteComprometido As Decimal

        Dim I As Short

        ' The state picks the table family: RJ_ tables when glbUFPrefeitura is RJ, SC_ tables
        ' otherwise. Each SELECT returns the same column list so the UNION lines up: the key
        ' columns, a literal type name, the payment date, up to three number parts, the emitter,
        ' the emission date, both values and the unit as cdUG.
        If glbUFPrefeitura = "RJ" Then 'Prefeituras do RJ
            'InitNota Fiscal
            glbSQL = "SELECT dtAnoEmpenho, NrEmpenho, NrSequenciaSubempenho, "
            glbSQL += " 'Nota Fisc' AS NomeDocumento, dtPagamento AS DataPagamento, "
            glbSQL += " nrNotaFiscal AS Documento, nrSerieNotaFiscal AS Documento1, "
            glbSQL += " nrSubserieNotaFiscal AS Documento2, nmRazaoSocial AS Emitente, "
            glbSQL += " dtEmissao AS Emissao, vlTotal AS ValorDocumento, vlComprometido AS ValorComprometido "
            glbSQL += ", RJ_DocumentoNotaFiscal.cdUnidadeGestora AS cdUG "
            glbSQL += " FROM RJ_DocumentoNotaFiscal "
            ' Month mode matches dtMesMovimento to the month number in mskDtMes. Date mode uses
            ' BETWEEN with # literals, which Jet reads month first; this is why the Imprime
            ' handler converts the dates to mm/dd/yyyy. Every SELECT repeats the same choice.
            If optTipoRelatorio(0).Value = True Then
                glbSQL = glbSQL & " WHERE dtMesMovimento = " & Val(mskDtMes.Text) & " "
            Else
                glbSQL = glbSQL & " WHERE dtPagamento BETWEEN #" & locdtInicial & "# AND #" & locdtFinal & "# "
            End If
            ' A consolidated group reads every unit; otherwise each SELECT adds the IN list built
            ' by the group object.
            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " AND RJ_DocumentoNotaFiscal.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            'Recibo
            glbSQL += " UNION SELECT dtAnoEmpenho, NrEmpenho, NrSequenciaSubempenho, "
            ' In the RJ family, receipts, tickets, miscellaneous documents and payroll repeat
            ' their document value as the committed value; only invoices read vlComprometido.
            glbSQL += " 'Recibo' AS NomeDocumento,  dtPagamento AS DataPagamento, nrRecibo AS Documento, "
            glbSQL += " ' ' AS Documento1, ' ' AS Documento2, nmEmitente AS Emitente, dtEmissao AS Emissao, "
            glbSQL += " vlRecibo AS ValorDocumento, vlRecibo AS ValorComprometido "
            glbSQL += ", RJ_DocumentoRecibo.cdUnidadeGestora AS cdUG "
            glbSQL += " FROM RJ_DocumentoRecibo "
            If optTipoRelatorio(0).Value = True Then
                glbSQL = glbSQL & " WHERE dtMesMovimento = " & Val(mskDtMes.Text) & " "
            Else
                glbSQL = glbSQL & " WHERE dtPagamento BETWEEN #" & locdtInicial & "# AND #" & locdtFinal & "# "
            End If
            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " AND RJ_DocumentoRecibo.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            'Bilhete
            glbSQL += " UNION SELECT dtAnoEmpenho, NrEmpenho, NrSequenciaSubempenho, "
            glbSQL += " 'Bilhete' AS NomeDocumento,  dtPagamento AS DataPagamento, nrBilhete AS Documento, "
            glbSQL += " ' ' AS Documento1, ' ' AS Documento2, nmRazaoSocial AS Emitente, dtEmissaoBilhete AS Emissao, "
            glbSQL += " vlTotal AS ValorDocumento, vlTotal AS ValorComprometido "
            glbSQL += ", RJ_DocumentoBilhete.cdUnidadeGestora AS cdUG "
            glbSQL += " FROM RJ_DocumentoBilhete "
            If optTipoRelatorio(0).Value = True Then
                glbSQL = glbSQL & " WHERE dtMesMovimento = " & Val(mskDtMes.Text) & " "
            Else
                glbSQL = glbSQL & " WHERE dtPagamento BETWEEN #" & locdtInicial & "# AND #" & locdtFinal & "# "
            End If
            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " AND RJ_DocumentoBilhete.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            'Diarias
            glbSQL += " UNION SELECT dtAnoEmpenho, NrEmpenho, NrSequenciaSubempenho, "
            ' Per diems carry no emission date, so CVDATE(NULL) fills that position with a null
            ' date; their document number is the employee registration.
            glbSQL += " 'Diárias' AS NomeDocumento,  dtPagamento AS DataPagamento, nrMatricula AS Documento, "
            glbSQL += " ' ' AS Documento1, ' ' AS Documento2, nmFuncionario AS Emitente, CVDATE(NULL) AS Emissao, "
            glbSQL += " vlTotal AS ValorDocumento, vlTotal AS ValorComprometido "
            glbSQL += ", RJ_DocumentoDiarias.cdUnidadeGestora AS cdUG "
            glbSQL += " FROM RJ_DocumentoDiarias "
            If optTipoRelatorio(0).Value = True Then
                glbSQL = glbSQL & " WHERE dtMesMovimento = " & Val(mskDtMes.Text) & " "
            Else
                glbSQL = glbSQL & " WHERE dtPagamento BETWEEN #" & locdtInicial & "# AND #" & locdtFinal & "# "
            End If
            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " AND RJ_DocumentoDiarias.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            'Diversos
            glbSQL += " UNION SELECT dtAnoEmpenho, NrEmpenho, NrSequenciaSubempenho, "
            glbSQL += " 'Diversos' AS NomeDocumento,  dtPagamento AS DataPagamento, nrDocumento AS Documento, "
            glbSQL += " ' ' AS Documento1, ' ' AS Documento2, nmFornecedor AS Emitente, dtEmissao AS Emissao, "
            glbSQL += " vlTotal AS ValorDocumento, vlTotal AS ValorComprometido "
            glbSQL += ", RJ_DocumentoDiversos.cdUnidadeGestora AS cdUG "
            glbSQL += " FROM RJ_DocumentoDiversos "
            If optTipoRelatorio(0).Value = True Then
                glbSQL = glbSQL & " WHERE dtMesMovimento = " & Val(mskDtMes.Text) & " "
            Else
                glbSQL = glbSQL & " WHERE dtPagamento BETWEEN #" & locdtInicial & "# AND #" & locdtFinal & "# "
            End If
            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " AND RJ_DocumentoDiversos.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            'Folha de Pagamento
            glbSQL += " UNION SELECT dtAnoEmpenho, NrEmpenho, NrSequenciaSubempenho, "
            ' Payroll rows carry the reference month and year, converted with CSTR to fit the text
            ' number columns, and a blank emitter.
            glbSQL += " 'Fl.Pagto' AS NomeDocumento, dtPagamento AS DataPagamento, "
            glbSQL += " CSTR(dtMesReferenciaFolha) AS Documento, CSTR(dtAnoReferenciaFolha) AS Documento1, "
            glbSQL += " ' ' AS Documento2, ' ' AS Emitente, CVDATE(NULL) AS Emissao, "
            glbSQL += " vlTotal AS ValorDocumento, vlTotal AS ValorComprometido "
            glbSQL += ", RJ_DocumentoFolhaPagto.cdUnidadeGestora AS cdUG "
            glbSQL += " FROM RJ_DocumentoFolhaPagto "
            If optTipoRelatorio(0).Value = True Then
                glbSQL = glbSQL & " WHERE dtMesMovimento = " & Val(mskDtMes.Text) & " "
            Else
                glbSQL = glbSQL & " WHERE dtPagamento BETWEEN #" & locdtInicial & "# AND #" & locdtFinal & "# "
            End If
            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " AND RJ_DocumentoFolhaPagto.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            'End
            If optTipoRelatorio(0).Value = True Then
                ' Month mode orders by unit and commitment. Date mode puts DataPagamento first
                ' because the day and month breaks compare each row with the one before. UNION
                ' also merges rows that are identical in every column.
                glbSQL += " ORDER BY cdUG, dtAnoEmpenho, NrEmpenho, NrSequenciaSubempenho, Documento, Documento1, Documento2 "
            Else
                glbSQL += " ORDER BY DataPagamento, cdUG, dtAnoEmpenho, NrEmpenho, NrSequenciaSubempenho, Documento, Documento1, Documento2 "
            End If
        Else 'Demais Prefeituras
            'InitNota Fiscal
            glbSQL = "SELECT dtAnoEmpenho, NrEmpenho, NrSequenciaSubempenho, "
            glbSQL += " 'Nota Fisc' AS NomeDocumento, dtPagamento AS DataPagamento, "
            glbSQL += " nrNotaFiscal AS Documento, nrSerieNotaFiscal AS Documento1, "
            glbSQL += " nrSubserieNotaFiscal AS Documento2, nmRazaoSocial AS Emitente, "
            glbSQL += " dtEmissao AS Emissao, vlTotal AS ValorDocumento, vlComprometido AS ValorComprometido "
            glbSQL += ", SC_DocumentoNotaFiscal.cdUnidadeGestora AS cdUG "
            glbSQL += " FROM SC_DocumentoNotaFiscal "
            If optTipoRelatorio(0).Value = True Then
                glbSQL = glbSQL & " WHERE dtMesMovimento = " & Val(mskDtMes.Text) & " "
            Else
                glbSQL = glbSQL & " WHERE dtPagamento BETWEEN #" & locdtInicial & "# AND #" & locdtFinal & "# "
            End If
            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " AND SC_DocumentoNotaFiscal.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            'Recibo
            glbSQL += " UNION SELECT dtAnoEmpenho, NrEmpenho, NrSequenciaSubempenho, "
            glbSQL += " 'Recibo' AS NomeDocumento,  dtPagamento AS DataPagamento, nrRecibo AS Documento, "
            glbSQL += " ' ' AS Documento1, ' ' AS Documento2, nmEmitente AS Emitente, dtEmissao AS Emissao, "
            ' Unlike the RJ family, SC receipts, tickets, miscellaneous documents and payroll read
            ' vlComprometido; per diems still repeat vlTotal.
            glbSQL += " vlRecibo AS ValorDocumento, vlComprometido AS ValorComprometido "
            glbSQL += ", SC_DocumentoRecibo.cdUnidadeGestora AS cdUG "
            glbSQL += " FROM SC_DocumentoRecibo "
            If optTipoRelatorio(0).Value = True Then
                glbSQL = glbSQL & " WHERE dtMesMovimento = " & Val(mskDtMes.Text) & " "
            Else
                glbSQL = glbSQL & " WHERE dtPagamento BETWEEN #" & locdtInicial & "# AND #" & locdtFinal & "# "
            End If
            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " AND SC_DocumentoRecibo.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            'Bilhete
            glbSQL += " UNION SELECT dtAnoEmpenho, NrEmpenho, NrSequenciaSubempenho, "
            glbSQL += " 'Bilhete' AS NomeDocumento,  dtPagamento AS DataPagamento, nrBilhete AS Documento, "
            glbSQL += " ' ' AS Documento1, ' ' AS Documento2, nmRazaoSocial AS Emitente, dtEmissaoBilhete AS Emissao, "
            glbSQL += " vlTotal AS ValorDocumento, vlComprometido AS ValorComprometido "
            glbSQL += ", SC_DocumentoBilhete.cdUnidadeGestora AS cdUG "
            glbSQL += " FROM SC_DocumentoBilhete "
            If optTipoRelatorio(0).Value = True Then
                glbSQL = glbSQL & " WHERE dtMesMovimento = " & Val(mskDtMes.Text) & " "
            Else
                glbSQL = glbSQL & " WHERE dtPagamento BETWEEN #" & locdtInicial & "# AND #" & locdtFinal & "# "
            End If
            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " AND SC_DocumentoBilhete.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            'Diarias
            glbSQL += " UNION SELECT dtAnoEmpenho, NrEmpenho, NrSequenciaSubempenho, "
            glbSQL += " 'Diárias' AS NomeDocumento,  dtPagamento AS DataPagamento, nrMatricula AS Documento, "
            glbSQL += " ' ' AS Documento1, ' ' AS Documento2, nmFuncionario AS Emitente, CVDATE(NULL) AS Emissao, "
            glbSQL += " vlTotal AS ValorDocumento, vlTotal AS ValorComprometido "
            glbSQL += ", SC_DocumentoDiarias.cdUnidadeGestora AS cdUG "
            glbSQL += " FROM SC_DocumentoDiarias "
            If optTipoRelatorio(0).Value = True Then
                glbSQL = glbSQL & " WHERE dtMesMovimento = " & Val(mskDtMes.Text) & " "
            Else
                glbSQL = glbSQL & " WHERE dtPagamento BETWEEN #" & locdtInicial & "# AND #" & locdtFinal & "# "
            End If
            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " AND SC_DocumentoDiarias.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            'Diversos
            glbSQL += " UNION SELECT dtAnoEmpenho, NrEmpenho, NrSequenciaSubempenho, "
            glbSQL += " 'Diversos' AS NomeDocumento,  dtPagamento AS DataPagamento, nrDocumento AS Documento, "
            glbSQL += " ' ' AS Documento1, ' ' AS Documento2, nmFornecedor AS Emitente, dtEmissao AS Emissao, "
            glbSQL += " vlTotal AS ValorDocumento, vlComprometido AS ValorComprometido "
            glbSQL += ", SC_DocumentoDiversos.cdUnidadeGestora AS cdUG "
            glbSQL += " FROM SC_DocumentoDiversos "
            If optTipoRelatorio(0).Value = True Then
                glbSQL = glbSQL & " WHERE dtMesMovimento = " & Val(mskDtMes.Text) & " "
            Else
                glbSQL = glbSQL & " WHERE dtPagamento BETWEEN #" & locdtInicial & "# AND #" & locdtFinal & "# "
            End If
            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " AND SC_DocumentoDiversos.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            'Folha de Pagamento
            glbSQL += " UNION SELECT dtAnoEmpenho, NrEmpenho, NrSequenciaSubempenho, "
            glbSQL += " 'Fl.Pagto' AS NomeDocumento, dtPagamento AS DataPagamento, "
            glbSQL += " CSTR(dtMesReferenciaFolha) AS Documento, CSTR(dtAnoReferenciaFolha) AS Documento1, "
            glbSQL += " ' ' AS Documento2, ' ' AS Emitente, CVDATE(NULL) AS Emissao, "
            glbSQL += " vlTotal AS ValorDocumento, vlComprometido AS ValorComprometido "
            glbSQL += ", SC_DocumentoFolhaPagto.cdUnidadeGestora AS cdUG "
            glbSQL += " FROM SC_DocumentoFolhaPagto "
            If optTipoRelatorio(0).Value = True Then
                glbSQL = glbSQL & " WHERE dtMesMovimento = " & Val(mskDtMes.Text) & " "
            Else
                glbSQL = glbSQL & " WHERE dtPagamento BETWEEN #" & locdtInicial & "# AND #" & locdtFinal & "# "
            End If
            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " AND SC_DocumentoFolhaPagto.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            'End
            If optTipoRelatorio(0).Value = True Then
                glbSQL += " ORDER BY cdUG, dtAnoEmpenho, NrEmpenho, NrSequenciaSubempenho, Documento, Documento1, Documento2 "
            Else
                glbSQL += " ORDER BY DataPagamento, cdUG, dtAnoEmpenho, NrEmpenho, NrSequenciaSubempenho, Documento, Documento1, Documento2 "
            End If
        End If

        ' The documents are read through the glbDataBaseTC connection; if the query cannot be
        ' opened, the routine ends before anything is printed.
        If supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.snpContatorBi, glbPlataforma, snpDocumentos) = False Then
            Exit Sub
        End If

        ' With no rows, the user is warned and the recordset is closed without starting the
        ' report.
        If snpDocumentos.EOF Then
            Call supSMsgBox("M1950 - Não existem registros a serem impressos.", vbInformation + vbOKOnly)
            GoTo Fecha_ImprimeRelatorio
        End If

        ' Category text for the header. When every category is chosen it is the full caption;
        ' otherwise it is the caption from its third character on, trimmed, so "X Name" becomes
        ' "Name".
        If locIndice = 7 Then
            locCategoriaEmpenho.Value = optCategoriaEmpenho(7).Caption
        Else
            locCategoriaEmpenho.Value = Trim(Mid(optCategoriaEmpenho(locIndice).Caption, 3, Len6(optCategoriaEmpenho(locIndice).Caption)))
        End If

        ' Starts the report. The header values (state, locExercicio, municipality, category,
        ' period) go in <@ ...@> tags. Zero margin tags come first, then the configured top-line
        ' and left-space margins formatted to two digits, then <SR> when the configuration sets
        ' ImprimeRodape to N. A failure jumps to closing the recordset.
        If supInicializaRelatorio(loccdRelatorio, "<@ " & glbnmEstado & "@><@ " & locExercicio & "@><@ " & glbnmPrefeitura & "@><@ " & locCategoriaEmpenho.Value & "@><@ " & locPeriodo.Value & "@><MS:00><ME:00><MS:" & Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00", 0, 0) & "><ME:" & Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00", 0, 0) & "><1/6>" & If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", ""), Nothing) = False Then
            GoTo Fecha_ImprimeRelatorio
        End If

        'inicializa totais
        lngComprometidoDia = 0
        lngTotalComprometidoDia = 0
        lngComprometidoMes = 0
        lngTotalComprometidoMes = 0
        locGeralComprometido = 0
        lngQtdeRegistros = 0

        lngTotalNotasFiscais = 0
        lngTotalNotasFiscaisComprometido = 0
        lngTotalRecibos = 0
        lngTotalRecibosComprometido = 0
        lngTotalFolhas = 0
        lngTotalFolhasComprometido = 0
        lngTotalDiarias = 0
        lngTotalDiariasComprometido = 0
        lngTotalDiversos = 0
        lngTotalDiversosComprometido = 0
        lngTotalbilhete = 0
        lngTotalbilheteComprometido = 0

        locSequenciaSubEmpenho = 0
        locTotalEmpenho = 0
        locTotalEmpenhoC = 0
        locTotalSubEmpenho = 0
        locTotalSubEmpenhoC = 0
        locContadorEmpenho = 0
        locContadorSubEmpenho = 0

        ' Seeds the key from the first row so that row is not seen as a change; locQuebrouPagina
        ' still forces its commitment columns to print.
        locChaveEmpenho.Value = Format6(snpDocumentos("cdUG").Value, "0000", 0, 0) & snpDocumentos("dtAnoEmpenho").Value & snpDocumentos("nrEmpenho").Value & Format6(snpDocumentos("nrSequenciaSubEmpenho").Value, "000", 0, 0)

        locQuebrouPagina = -1

        ' Date mode seeds the previous day, month, year and date from the first row, so the first
        ' row opens no day or month break.
        If optTipoRelatorio(1).Value = True Then 'Por data
            locDiaAnterior = Day(snpDocumentos("DataPagamento").Value)
            locMesAnterior = Month(snpDocumentos("DataPagamento").Value)
            locAnoAnterior = Year(snpDocumentos("DataPagamento").Value)
            locDataPagamentoAnterior = snpDocumentos("DataPagamento").Value
        End If

        ' Every row is read, but only rows passing the category filter are printed or totalled.
        While Not snpDocumentos.EOF
            locLinha = String6(132, " ")

            ' A cancelled report still goes to the closing block, so the totals gathered so far,
            ' the summary and the footer are printed.
            If glbRelatorioCancelado = True Then
                GoTo Sai_ImprimeRelatorio
            End If

            ' Stored for filtered rows too; after the loop it chooses the label of the final
            ' subtotal.
            locSequenciaSubEmpenho = snpDocumentos("nrSequenciaSubEmpenho").Value

            ' The Empenho lookup runs on a key change or after a page header and reads the expense
            ' code, category and unit. If no row matches, cdOrgao is 0 while locCdUG and
            ' locCatEmpenho keep the previous commitment's values. Rows skipped by the filter do
            ' not update locChaveEmpenho, so each skipped row repeats the lookup.
            If (locChaveEmpenho.Value <> Format6(snpDocumentos("cdUG").Value, "0000", 0, 0) & snpDocumentos("dtAnoEmpenho").Value & snpDocumentos("nrEmpenho").Value & Format6(snpDocumentos("nrSequenciaSubEmpenho").Value, "000", 0, 0)) Or locQuebrouPagina Then
                cdOrgao = 0
                glbSQL = "SELECT cdDespesa, cdCatEmpenho, cdUnidadeGestora FROM Empenho"
                glbSQL = glbSQL & " WHERE dtAnoEmissao = " & snpDocumentos("dtAnoEmpenho").Value
                ' Doubling single quotes keeps the commitment number a valid string literal.
                glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(snpDocumentos("nrEmpenho").Value & "", "'", "''") & "'"
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpDocumentos("cdUG").Value
                If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpContatorBi, glbPlataforma, snpEmpenho) = False Then
                    Exit Sub
                End If
                If Not snpEmpenho.EOF Then
                    cdOrgao = snpEmpenho("cdDespesa").Value
                    locCdUG = snpEmpenho("cdUnidadeGestora").Value
                    locCatEmpenho = snpEmpenho("cdCatEmpenho").Value
                End If

                snpEmpenho.Close()
            End If

            ' Category filter: index 7 lets every row through; otherwise, for example, index 2
            ' passes only category 3. This uses the category read for the current or most recent
            ' commitment.
            If locIndice = 7 Or locCatEmpenho = locIndice + 1 Then
                ' The print library reports a page break through glbSaltouPagina. Checks like this
                ' one follow the print steps so that the new page gets the header for the active
                ' mode.
                If glbSaltouPagina Then
                    If optTipoRelatorio(0).Value = True Then 'Por mês
                        Call ImprimeCabecalhoMes()
                    Else
                        Call ImprimeCabecalhoData()
                    End If
                End If

                ' The key changed, so the previous key is closed before this row is added to any
                ' total.
                If (locChaveEmpenho.Value <> Format6(snpDocumentos("cdUG").Value, "0000", 0, 0) & snpDocumentos("dtAnoEmpenho").Value & snpDocumentos("nrEmpenho").Value & Format6(snpDocumentos("nrSequenciaSubEmpenho").Value, "000", 0, 0)) Then
                    ' The previous key's total is printed only if it had at least two rows. The
                    ' label comes from its subsequence: 000 means a whole commitment, anything
                    ' else a subcommitment.
                    If locContadorSubEmpenho > 1 Then
                        If Val(Mid(locChaveEmpenho.Value, 15, 3)) = 0 Then
                            Call supMontaLinha(locLinha, "Total do Empenho: ", 19, "E", 71)
                        Else
                            Call supMontaLinha(locLinha, "Total do Subempenho: ", 21, "E", 68)
                        End If
                        Call supMontaLinha(locLinha, Format6(locTotalEmpenho, "###,###,###,##0.00", 0, 0), 18, "D", 94)
                        Call supMontaLinha(locLinha, Format6(locTotalEmpenhoC, "###,###,###,##0.00", 0, 0), 18, "D", 115)
                        Call supImprimeLinha(locLinha, "")

                        If glbSaltouPagina Then
                            If optTipoRelatorio(0).Value = True Then 'Por mês
                                Call ImprimeCabecalhoMes()
                            Else
                                Call ImprimeCabecalhoData()
                            End If
                        End If
                    End If

                    ' When the previous key was a subcommitment and the commitment part
                    ' (characters 1–14) changes, the summed subcommitment total may be printed.
                    ' locContadorEmpenho rises by one for each subsequence change inside a
                    ' commitment. With A-001, A-002 and A-003 followed by B it reaches 2 and the
                    ' total prints; with only A-001 and A-002 it stays at 1 and no line prints.
                    If Val(Mid(locChaveEmpenho.Value, 15, 3)) <> 0 Then
                        If (Mid(locChaveEmpenho.Value, 1, 14) <> Format6(snpDocumentos("cdUG").Value, "0000", 0, 0) & snpDocumentos("dtAnoEmpenho").Value & snpDocumentos("nrEmpenho").Value) Then
                            If locContadorEmpenho > 1 Then
                                Call supMontaLinha(locLinha, "Total do Empenho: ", 19, "E", 71)
                                Call supMontaLinha(locLinha, Format6(locTotalSubEmpenho, "###,###,###,##0.00", 0, 0), 18, "D", 94)
                                Call supMontaLinha(locLinha, Format6(locTotalSubEmpenhoC, "###,###,###,##0.00", 0, 0), 18, "D", 115)
                                Call supImprimeLinha(locLinha, "")

                                If glbSaltouPagina Then
                                    If optTipoRelatorio(0).Value = True Then 'Por mês
                                        Call ImprimeCabecalhoMes()
                                    Else
                                        Call ImprimeCabecalhoData()
                                    End If
                                End If

                                locTotalSubEmpenho = 0
                                locTotalSubEmpenhoC = 0
                                locContadorEmpenho = 0
                            Else
                                locTotalSubEmpenho = 0
                                locTotalSubEmpenhoC = 0
                                locContadorEmpenho = 0
                            End If
                        Else
                            locContadorEmpenho = locContadorEmpenho + 1
                        End If
                    Else
                        ' The previous key was a whole commitment, so there is nothing to roll up
                        ' and the subcommitment totals start fresh.
                        locTotalSubEmpenho = 0
                        locTotalSubEmpenhoC = 0
                        locContadorEmpenho = 0
                    End If

                    ' The new key starts its own total and counts this row as its first.
                    locTotalEmpenho = 0
                    locTotalEmpenhoC = 0

                    locContadorSubEmpenho = 1
                Else
                    locContadorSubEmpenho = locContadorSubEmpenho + 1
                End If

                ' Every passing row adds to the key total; only rows with a nonzero subsequence
                ' add to the subcommitment total of the whole commitment.
                locTotalEmpenho = locTotalEmpenho + snpDocumentos("ValorDocumento").Value
                locTotalEmpenhoC = locTotalEmpenhoC + snpDocumentos("ValorComprometido").Value
                If snpDocumentos("nrSequenciaSubEmpenho").Value <> 0 Then
                    locTotalSubEmpenho = locTotalSubEmpenho + snpDocumentos("ValorDocumento").Value
                    locTotalSubEmpenhoC = locTotalSubEmpenhoC + snpDocumentos("ValorComprometido").Value
                End If

                ' Month mode fills the commitment, subsequence and sub unit columns only on the
                ' first row of a key or after a header, so later rows of the same key show just
                ' the document.
                If optTipoRelatorio(1).Value = False Then 'porGeral/mes
                    If (locChaveEmpenho.Value <> Format6(snpDocumentos("cdUG").Value, "0000", 0, 0) & snpDocumentos("dtAnoEmpenho").Value & snpDocumentos("nrEmpenho").Value & Format6(snpDocumentos("nrSequenciaSubEmpenho").Value, "000", 0, 0)) Or locQuebrouPagina Then
                        Call supMontaLinha(locLinha, snpDocumentos("dtAnoEmpenho").Value & "/", 5, "D", 1)
                        Call supMontaLinha(locLinha, snpDocumentos("nrEmpenho").Value, 6, "E", 6)
                        If snpDocumentos("nrSequenciaSubEmpenho").Value > 0 Then
                            Call supMontaLinha(locLinha, snpDocumentos("nrSequenciaSubEmpenho").Value, 4, "D", 13)
                        End If

                        ' Reads the organ and unit codes of the commitment's expense to print them
                        ' as 00.00 in the sub unit column. A missing row leaves the column blank,
                        ' and cdOrgao is 0 when the Empenho lookup found nothing.
                        glbSQL = "SELECT cdOrgao, cdUnidade, cdUnidadeGestora FROM Despesa"
                        glbSQL = glbSQL & " WHERE cdDespesa = " & cdOrgao
                        glbSQL = glbSQL & " AND cdUnidadeGestora = " & locCdUG
                        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpContatorBi, glbPlataforma, snpDespesa) = False Then
                            Exit Sub
                        End If
                        If Not snpDespesa.EOF Then
                            Call supMontaLinha(locLinha, Format6(snpDespesa("cdOrgao").Value, "00", 0, 0), 2, "D", 18)
                            Call supMontaLinha(locLinha, ".", 1, "D", 20)
                            Call supMontaLinha(locLinha, Format6(snpDespesa("cdUnidade").Value, "00", 0, 0), 2, "D", 21)
                        End If
                        snpDespesa.Close()

                        ' Storing the key here marks it as printed; the change tests on the next
                        ' row compare against this value.
                        locQuebrouPagina = False
                        locChaveEmpenho.Value = Format6(snpDocumentos("cdUG").Value, "0000", 0, 0) & snpDocumentos("dtAnoEmpenho").Value & snpDocumentos("nrEmpenho").Value & Format6(snpDocumentos("nrSequenciaSubEmpenho").Value, "000", 0, 0)
                    End If
                    ' The number layout depends on the literal type name from the query. Invoices
                    ' join number, series and subseries in 18 characters. Payroll shows the month
                    ' as two digits, a slash and the year in 7 characters, so month 3 prints as
                    ' 03/ followed by the year. Other types show the number in 15 characters.
                    Call supMontaLinha(locLinha, snpDocumentos("NomeDocumento").Value, 9, "E", 24)
                    If snpDocumentos("NomeDocumento").Value = "Nota Fisc" Then
                        Call supMontaLinha(locLinha, snpDocumentos("Documento").Value & Space(1) & snpDocumentos("Documento1").Value & Space(1) & snpDocumentos("Documento2").Value, 18, "E", 34)
                    Else
                        If snpDocumentos("NomeDocumento").Value = "Fl.Pagto" Then
                            Call supMontaLinha(locLinha, Format6(snpDocumentos("Documento").Value, "00", 0, 0) & "/" & snpDocumentos("Documento1").Value, 7, "E", 34)
                        Else
                            Call supMontaLinha(locLinha, snpDocumentos("Documento").Value, 15, "E", 34)
                        End If
                    End If
                    ' Payroll has no emitter, and per diems and payroll have no emission date. A
                    ' null emission date on any other type prints as 0.
                    If snpDocumentos("NomeDocumento").Value <> "Fl.Pagto" Then
                        Call supMontaLinha(locLinha, Microsoft.VisualBasic.Left(snpDocumentos("Emitente").Value, 30), 30, "E", 52)
                    End If
                    If snpDocumentos("NomeDocumento").Value <> "Diárias" And snpDocumentos("NomeDocumento").Value <> "Fl.Pagto" Then
                        Call supMontaLinha(locLinha, If(IsNull(snpDocumentos("Emissao").Value), 0, snpDocumentos("Emissao").Value), 10, "E", 83)
                    End If
                    ' Values are right-aligned in 18 characters from columns 94 and 115, so the
                    ' second one ends exactly at column 132.
                    Call supMontaLinha(locLinha, Format6(snpDocumentos("ValorDocumento").Value, "###,###,###,##0.00", 0, 0), 18, "D", 94)
                    Call supMontaLinha(locLinha, Format6(snpDocumentos("ValorComprometido").Value, "###,###,###,##0.00", 0, 0), 18, "D", 115)
                    Call supImprimeLinha(locLinha, "")

                    ' The page-break check comes after the line is printed, so the header appears
                    ' before the next row.
                    If glbSaltouPagina Then
                        Call ImprimeCabecalhoMes()
                    End If
                Else 'porData
                    ' Date mode: a new year zeroes the stored day and month so both breaks fire
                    ' even if the day and month numbers repeat.
                    If locAnoAnterior <> Year(snpDocumentos("DataPagamento").Value) Then
                        locDiaAnterior = 0
                        locMesAnterior = 0
                    End If

                    ' Day break: prints the totals of the day just ended, a dashed rule and a
                    ' blank line, then restarts the day totals. Only the day number is compared.
                    If Day(snpDocumentos("DataPagamento").Value) <> locDiaAnterior Then
                        Call supMontaLinha(locLinha, "Total do Dia:      ", 19, "E", 70)
                        Call supMontaLinha(locLinha, Format6(lngComprometidoDia, "###,###,###,##0.00", 0, 0), 18, "D", 94)
                        Call supMontaLinha(locLinha, Format6(lngTotalComprometidoDia, "###,###,###,##0.00", 0, 0), 18, "D", 115)
                        Call supImprimeLinha(locLinha, "")

                        If glbSaltouPagina Then
                            Call ImprimeCabecalhoData()
                        End If
                        Call supImprimeLinha(String6(132, "-"), "<N>")

                        locLinha = String6(132, " ")
                        Call supImprimeLinha(locLinha, "")

                        If glbSaltouPagina Then
                            Call ImprimeCabecalhoData()
                        End If

                        lngComprometidoDia = 0
                        lngTotalComprometidoDia = 0
                        locDiaAnterior = Day(snpDocumentos("DataPagamento").Value)
                    End If

                    ' The month break comes after the day break. It prints the month totals and
                    ' resets both the month and day accumulators.
                    If Month(snpDocumentos("DataPagamento").Value) <> locMesAnterior Then
                        Call supMontaLinha(locLinha, "Total do Mês:      ", 19, "E", 70)
                        Call supMontaLinha(locLinha, Format6(lngComprometidoMes, "###,###,###,##0.00", 0, 0), 18, "D", 94)
                        Call supMontaLinha(locLinha, Format6(lngTotalComprometidoMes, "###,###,###,##0.00", 0, 0), 18, "D", 115)
                        Call supImprimeLinha(locLinha, "")

                        If glbSaltouPagina Then
                            Call ImprimeCabecalhoData()
                        End If
                        Call supImprimeLinha(String6(132, "-"), "<N>")

                        locLinha = String6(132, " ")
                        Call supImprimeLinha(locLinha, "")

                        If glbSaltouPagina Then
                            Call ImprimeCabecalhoData()
                        End If

                        lngComprometidoDia = 0
                        lngComprometidoMes = 0
                        lngTotalComprometidoDia = 0
                        lngTotalComprometidoMes = 0
                        locDiaAnterior = Day(snpDocumentos("DataPagamento").Value)
                        locMesAnterior = Month(snpDocumentos("DataPagamento").Value)
                    End If

                    ' The date column is filled only when the payment date changes or after a
                    ' header.
                    If (locDataPagamentoAnterior <> snpDocumentos("DataPagamento").Value) Or locQuebrouPagina Then
                        Call supMontaLinha(locLinha, snpDocumentos("DataPagamento").Value, 10, "D", 1)
                        locDataPagamentoAnterior = snpDocumentos("DataPagamento").Value
                    End If

                    ' Same key logic as month mode, shifted ten columns right to make room for the
                    ' date. Here locQuebrouPagina is cleared even when the key did not change.
                    If (locChaveEmpenho.Value <> Format6(snpDocumentos("cdUG").Value, "0000", 0, 0) & snpDocumentos("dtAnoEmpenho").Value & snpDocumentos("nrEmpenho").Value & Format6(snpDocumentos("nrSequenciaSubEmpenho").Value, "000", 0, 0)) Or locQuebrouPagina Then
                        Call supMontaLinha(locLinha, snpDocumentos("dtAnoEmpenho").Value & "/", 5, "D", 12)
                        Call supMontaLinha(locLinha, snpDocumentos("nrEmpenho").Value, 6, "E", 17)
                        If snpDocumentos("nrSequenciaSubEmpenho").Value > 0 Then
                            Call supMontaLinha(locLinha, snpDocumentos("nrSequenciaSubEmpenho").Value, 4, "D", 23)
                        End If

                        glbSQL = "SELECT cdOrgao, cdUnidade, cdUnidadeGestora FROM Despesa"
                        glbSQL = glbSQL & " WHERE cdDespesa = " & cdOrgao
                        glbSQL = glbSQL & " AND cdUnidadeGestora = " & locCdUG
                        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpContatorBi, glbPlataforma, snpDespesa) = False Then
                            Exit Sub
                        End If
                        If Not snpDespesa.EOF Then
                            Call supMontaLinha(locLinha, Format6(snpDespesa("cdOrgao").Value, "00", 0, 0), 2, "D", 28)
                            Call supMontaLinha(locLinha, ".", 1, "D", 30)
                            Call supMontaLinha(locLinha, Format6(snpDespesa("cdUnidade").Value, "00", 0, 0), 2, "D", 31)
                        End If
                        snpDespesa.Close()

                        locChaveEmpenho.Value = Format6(snpDocumentos("cdUG").Value, "0000", 0, 0) & snpDocumentos("dtAnoEmpenho").Value & snpDocumentos("nrEmpenho").Value & Format6(snpDocumentos("nrSequenciaSubEmpenho").Value, "000", 0, 0)
                    End If
                    locQuebrouPagina = False

                    ' Date mode prints no emission date; the number and emitter layouts match
                    ' month mode, shifted ten columns.
                    Call supMontaLinha(locLinha, snpDocumentos("NomeDocumento").Value, 9, "E", 34)
                    If snpDocumentos("NomeDocumento").Value = "Nota Fisc" Then
                        Call supMontaLinha(locLinha, snpDocumentos("Documento").Value & Space(1) & snpDocumentos("Documento1").Value & Space(1) & snpDocumentos("Documento2").Value, 18, "E", 44)
                    Else
                        If snpDocumentos("NomeDocumento").Value = "Fl.Pagto" Then
                            Call supMontaLinha(locLinha, Format6(snpDocumentos("Documento").Value, "00", 0, 0) & "/" & snpDocumentos("Documento1").Value, 7, "E", 44)
                        Else
                            Call supMontaLinha(locLinha, snpDocumentos("Documento").Value, 15, "E", 44)
                        End If
                    End If
                    If Not snpDocumentos("NomeDocumento").Value = "Fl.Pagto" Then
                        Call supMontaLinha(locLinha, Microsoft.VisualBasic.Left(snpDocumentos("Emitente").Value, 30), 30, "E", 62)
                    End If
                    Call supMontaLinha(locLinha, Format6(snpDocumentos("ValorDocumento").Value, "###,###,###,##0.00", 0, 0), 18, "D", 94)
                    Call supMontaLinha(locLinha, Format6(snpDocumentos("ValorComprometido").Value, "###,###,###,##0.00", 0, 0), 18, "D", 115)
                    Call supImprimeLinha(locLinha, "")

                    If glbSaltouPagina Then
                        Call ImprimeCabecalhoData()
                    End If
                End If

                ' In both modes the grand totals add ValorDocumento and ValorComprometido; date
                ' mode also feeds the day and month accumulators.
                If optTipoRelatorio(1).Value = True Then 'porData
                    lngComprometidoDia = lngComprometidoDia + snpDocumentos("ValorDocumento").Value
                    lngComprometidoMes = lngComprometidoMes + snpDocumentos("ValorDocumento").Value
                    locGeralComprometido = locGeralComprometido + snpDocumentos("ValorDocumento").Value

                    lngTotalComprometidoDia = lngTotalComprometidoDia + snpDocumentos("ValorComprometido").Value
                    lngTotalComprometidoMes = lngTotalComprometidoMes + snpDocumentos("ValorComprometido").Value
                    lngQtdeRegistros = lngQtdeRegistros + snpDocumentos("ValorComprometido").Value
                Else
                    locGeralComprometido = locGeralComprometido + snpDocumentos("ValorDocumento").Value
                    lngQtdeRegistros = lngQtdeRegistros + snpDocumentos("ValorComprometido").Value
                End If

                ' Summary buckets are chosen by the literal type names from the query, so these
                ' strings must match the SELECT literals exactly; an unmatched name adds to no
                ' bucket.
                If snpDocumentos("NomeDocumento").Value = "Nota Fisc" Then
                    lngTotalNotasFiscais = lngTotalNotasFiscais + snpDocumentos("ValorDocumento").Value
                    lngTotalNotasFiscaisComprometido = lngTotalNotasFiscaisComprometido + snpDocumentos("ValorComprometido").Value
                Else
                    If snpDocumentos("NomeDocumento").Value = "Recibo" Then
                        lngTotalRecibos = lngTotalRecibos + snpDocumentos("ValorDocumento").Value
                        lngTotalRecibosComprometido = lngTotalRecibosComprometido + snpDocumentos("ValorComprometido").Value
                    Else
                        If snpDocumentos("NomeDocumento").Value = "Diversos" Then
                            lngTotalDiversos = lngTotalDiversos + snpDocumentos("ValorDocumento").Value
                            lngTotalDiversosComprometido = lngTotalDiversosComprometido + snpDocumentos("ValorComprometido").Value
                        Else
                            If snpDocumentos("NomeDocumento").Value = "Diárias" Then
                                lngTotalDiarias = lngTotalDiarias + snpDocumentos("ValorDocumento").Value
                                lngTotalDiariasComprometido = lngTotalDiariasComprometido + snpDocumentos("ValorComprometido").Value
                            Else
                                If snpDocumentos("NomeDocumento").Value = "Fl.Pagto" Then
                                    lngTotalFolhas = lngTotalFolhas + snpDocumentos("ValorDocumento").Value
                                    lngTotalFolhasComprometido = lngTotalFolhasComprometido + snpDocumentos("ValorComprometido").Value
                                Else
                                    If snpDocumentos("NomeDocumento").Value = "Bilhete" Then
                                        lngTotalbilhete = lngTotalbilhete + snpDocumentos("ValorDocumento").Value
                                        lngTotalbilheteComprometido = lngTotalbilheteComprometido + snpDocumentos("ValorComprometido").Value
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            snpDocumentos.MoveNext()
        End While
' Reached when the loop ends or the report is cancelled. Date mode closes the last day and month
' here without any test, since no later row will trigger those breaks.
Sai_ImprimeRelatorio:
        ' Fim do relatório
        If optTipoRelatorio(1).Value = True Then 'porData/dia
            Call supMontaLinha(locLinha, "Total do Dia:      ", 19, "E", 70)
            Call supMontaLinha(locLinha, Format6(lngComprometidoDia, "###,###,###,##0.00", 0, 0), 18, "D", 94)
            Call supMontaLinha(locLinha, Format6(lngTotalComprometidoDia, "###,###,###,##0.00", 0, 0), 18, "D", 115)
            Call supImprimeLinha(locLinha, "")

            If glbSaltouPagina Then
                Call ImprimeCabecalhoData()
            End If
            Call supImprimeLinha(String6(132, "-"), "<N>")

            If glbSaltouPagina Then
                Call ImprimeCabecalhoData()
            End If
            locLinha = String6(132, " ")
            Call supImprimeLinha(locLinha, "")

            If glbSaltouPagina Then
                Call ImprimeCabecalhoData()
            End If

            Call supMontaLinha(locLinha, "Total do Mês:      ", 19, "E", 70)
            Call supMontaLinha(locLinha, Format6(lngComprometidoMes, "###,###,###,##0.00", 0, 0), 18, "D", 94)
            Call supMontaLinha(locLinha, Format6(lngTotalComprometidoMes, "###,###,###,##0.00", 0, 0), 18, "D", 115)
            Call supImprimeLinha(locLinha, "")

            Call supImprimeLinha(String6(132, "-"), "<N>")
            If glbSaltouPagina Then
                Call ImprimeCabecalhoData()
            End If
        End If

        ' Closes the final key if it had two or more printed rows. The label uses the last row
        ' read, which may be one the filter skipped.
        If locContadorSubEmpenho > 1 Then
            If locSequenciaSubEmpenho = 0 Then
                Call supMontaLinha(locLinha, "Total do Empenho: ", 19, "E", 70)
            Else
                Call supMontaLinha(locLinha, "Total do Subempenho: ", 21, "E", 68)
            End If
            Call supMontaLinha(locLinha, Format6(locTotalEmpenho, "###,###,###,##0.00", 0, 0), 18, "D", 94)
            Call supMontaLinha(locLinha, Format6(locTotalEmpenhoC, "###,###,###,##0.00", 0, 0), 18, "D", 115)
            Call supImprimeLinha(locLinha, "")

            If glbSaltouPagina Then
                If optTipoRelatorio(0).Value = True Then 'Por mês
                    Call ImprimeCabecalhoMes()
                Else
                    Call ImprimeCabecalhoData()
                End If
            End If
        End If
        ' Blank separator; a page break here reprints the header for the active mode.
        locLinha = String6(132, " ")
        Call supImprimeLinha(locLinha, "")

        If glbSaltouPagina Then
            If glbSaltouPagina Then
                If optTipoRelatorio(0).Value = True Then 'Por mês
                    Call ImprimeCabecalhoMes()
                Else
                    Call ImprimeCabecalhoData()
                End If
            End If
        End If

        ' Grand total of document and committed values in the same columns as the detail values.
        Call supMontaLinha(locLinha, "Total Geral ....: ", 18, "E", 70)
        Call supMontaLinha(locLinha, Format6(locGeralComprometido, "###,###,###,##0.00", 0, 0), 18, "D", 94)
        Call supMontaLinha(locLinha, Format6(lngQtdeRegistros, "###,###,###,##0.00", 0, 0), 18, "D", 115)
        Call supImprimeLinha(locLinha, "")

        ' The summary starts on a new page unless at least 17 lines remain; in that case five
        ' blank lines separate it from the totals.
        If glbLinhasRestantes < 17 Then
            Call supImprimeLinha(Chr6(12S), "")
        Else
            For I = 1 To 5
                locLinha = String6(132, " ")
                Call supImprimeLinha(locLinha, "")
            Next I
        End If

        ' Summary block: one row per document type with the document and committed totals at
        ' columns 70 and 95, followed by the grand totals again.
        Call supMontaLinha(locLinha, "---------------------- Resumo Geral dos Documentos ----------------------", 73, "E", 40)
        Call supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        Call supImprimeLinha(locLinha, "")

        If glbSaltouPagina Then
            If glbSaltouPagina Then
                If optTipoRelatorio(0).Value = True Then 'Por mês
                    Call ImprimeCabecalhoMes()
                Else
                    Call ImprimeCabecalhoData()
                End If
            End If
        End If

        Call supMontaLinha(locLinha, "Total Documento       Total Comprometido", 41, "E", 73)
        Call supImprimeLinha(locLinha, "")

        Call supMontaLinha(locLinha, "Notas Fiscais.......:", 21, "E", 40)
        Call supMontaLinha(locLinha, Format6(lngTotalNotasFiscais, "###,###,###,##0.00", 0, 0), 18, "D", 70)
        Call supMontaLinha(locLinha, Format6(lngTotalNotasFiscaisComprometido, "###,###,###,##0.00", 0, 0), 18, "D", 95)
        Call supImprimeLinha(locLinha, "")

        Call supMontaLinha(locLinha, "Recibos ............:", 21, "E", 40)
        Call supMontaLinha(locLinha, Format6(lngTotalRecibos, "###,###,###,##0.00", 0, 0), 18, "D", 70)
        Call supMontaLinha(locLinha, Format6(lngTotalRecibosComprometido, "###,###,###,##0.00", 0, 0), 18, "D", 95)
        Call supImprimeLinha(locLinha, "")

        Call supMontaLinha(locLinha, "Bilhetes de Passagem:", 21, "E", 40)
        Call supMontaLinha(locLinha, Format6(lngTotalbilhete, "###,###,###,##0.00", 0, 0), 18, "D", 70)
        Call supMontaLinha(locLinha, Format6(lngTotalbilheteComprometido, "###,###,###,##0.00", 0, 0), 18, "D", 95)
        Call supImprimeLinha(locLinha, "")

        Call supMontaLinha(locLinha, "Folha de Pagamento .:", 21, "E", 40)
        Call supMontaLinha(locLinha, Format6(lngTotalFolhas, "###,###,###,##0.00", 0, 0), 18, "D", 70)
        Call supMontaLinha(locLinha, Format6(lngTotalFolhasComprometido, "###,###,###,##0.00", 0, 0), 18, "D", 95)
        Call supImprimeLinha(locLinha, "")

        Call supMontaLinha(locLinha, "Diárias ............:", 21, "E", 40)
        Call supMontaLinha(locLinha, Format6(lngTotalDiarias, "###,###,###,##0.00", 0, 0), 18, "D", 70)
        Call supMontaLinha(locLinha, Format6(lngTotalDiariasComprometido, "###,###,###,##0.00", 0, 0), 18, "D", 95)
        Call supImprimeLinha(locLinha, "")

        Call supMontaLinha(locLinha, "Documentos Diversos :", 21, "E", 40)
        Call supMontaLinha(locLinha, Format6(lngTotalDiversos, "###,###,###,##0.00", 0, 0), 18, "D", 70)
        Call supMontaLinha(locLinha, Format6(lngTotalDiversosComprometido, "###,###,###,##0.00", 0, 0), 18, "D", 95)
        Call supImprimeLinha(locLinha, "")

        locLinha = String6(132, " ")
        Call supImprimeLinha(locLinha, "")

        If glbSaltouPagina Then
            If glbSaltouPagina Then
                If optTipoRelatorio(0).Value = True Then 'Por mês
                    Call ImprimeCabecalhoMes()
                Else
                    Call ImprimeCabecalhoData()
                End If
            End If
        End If

        ' Repeats the grand totals under the summary columns, so they should equal the sum of the
        ' six type rows.
        Call supMontaLinha(locLinha, "Total Geral ........:", 21, "E", 40)
        Call supMontaLinha(locLinha, Format6(locGeralComprometido, "###,###,###,##0.00", 0, 0), 18, "D", 70)
        Call supMontaLinha(locLinha, Format6(lngQtdeRegistros, "###,###,###,##0.00", 0, 0), 18, "D", 95)
        Call supImprimeLinha(locLinha, "")

        ' Closing comments, footer and finalisation run only when printing gets this far.
        Call ImprimeComentarioFinal()

        Call ImprimeRodapeRelatorioRel()

        Call supFinalizaRelatorio(Nothing)
Fecha_ImprimeRelatorio:
        snpDocumentos.Close()
    End Sub

    ''' <summary>
    ''' Opens the unit group search for the code field.
    ''' </summary>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        Call clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")
    End Sub

    ''' <summary>
    ''' Validates the typed group and stores its code in glbcdUGArgumento.
    ''' </summary>
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) = False Then Exit Sub

        glbcdUGArgumento = Val(mskcdUG.Text)

        ' A permission of 9999 skips this check; any other permission accepts only its own unit
        ' code and sends focus back to the field.
        If glbPermissaoUG <> 9999 Then
            If (Val(mskcdUG.Text) <> glbPermissaoUG) Then
                Call supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation + vbOKOnly)
                Call supVoltaCampo(mskcdUG)
                Exit Sub
            End If
        End If
    End Sub


    ''' <summary>
    ''' Calendar picker. It starts at the movement date and places the calendar from the field's
    ''' position plus fixed offsets. The chosen value is copied back only if it is a date.
    ''' </summary>
    Private Sub mskDtFinal_ButtonClick() Handles mskDtFinal.ButtonClick
        glbDtCalendario = glbDtMovimento

        glbTopCalendario = mskDtFinal.Top + Me.Top + 1260
        glbLeftCalendario = mskDtFinal.Left + mskDtFinal.Width + Me.Left + 270

        ' When the computed left position exceeds Screen6.Height, the calendar is moved 2655 to
        ' the left.
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If

        CPGeral.frmCalendario.Show(vbModal, Nothing)

        If IsDate6(glbDtCalendario) Then
            mskDtFinal.Text = glbDtCalendario
        End If
    End Sub

    Private Sub mskdtFinal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDtFinal.KeyDown
        Select Case KeyCode
        End Select
    End Sub

    ''' <summary>
    ''' Checks the field, parses it into locdtFinal and refuses an end date earlier than
    ''' locdtInicial, which the start-date Leave handler must already have filled.
    ''' </summary>
    Private Sub mskDtFinal_Leave() Handles mskDtFinal.Leave
        If Not supValidaCampo(mskDtFinal) Then Exit Sub
        If Not supCampoPreenchido(mskDtFinal) Then Exit Sub
        If Not supValidaData(mskDtFinal, locdtFinal) Then
            Call supVoltaCampo(mskDtFinal)
            Exit Sub
        End If

        ' DateDiff6 in days is negative only when the start date falls after the end date; equal
        ' dates are accepted.
        If DateDiff6("d", locdtInicial, locdtFinal, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
            Call supSMsgBox("M1696 - Data Inicial maior que a Data Final!", vbExclamation + vbOKOnly)
            Call supVoltaCampo(mskDtFinal)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Same picker as the end-date field, placed from the start-date field.
    ''' </summary>
    Private Sub mskDtInicial_ButtonClick() Handles mskdtInicial.ButtonClick
        glbDtCalendario = glbDtMovimento

        glbTopCalendario = mskdtInicial.Top + Me.Top + 1260
        glbLeftCalendario = mskdtInicial.Left + mskdtInicial.Width + Me.Left + 270

        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If

        CPGeral.frmCalendario.Show(vbModal, Nothing)

        If IsDate6(glbDtCalendario) Then
            mskdtInicial.Text = glbDtCalendario
        End If
    End Sub

    Private Sub mskdtInicial_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskdtInicial.KeyDown
        Select Case KeyCode
        End Select
    End Sub

    ''' <summary>
    ''' Parses the start date into locdtInicial; the range check against the end date happens in the
    ''' end-date handler.
    ''' </summary>
    Private Sub mskDtInicial_Leave() Handles mskdtInicial.Leave
        If Not supValidaCampo(mskdtInicial) Then Exit Sub
        If Not supCampoPreenchido(mskdtInicial) Then Exit Sub
        If Not supValidaData(mskdtInicial, locdtInicial) Then
            Call supVoltaCampo(mskdtInicial)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Accepts months 1 to 12 only.
    ''' </summary>
    Private Sub mskdtMes_Leave() Handles mskDtMes.Leave
        If Not supValidaCampo(mskDtMes) Then Exit Sub
        If Not supCampoPreenchido(mskDtMes) Then Exit Sub
        If Val(mskDtMes.Text) < 1 Or Val(mskDtMes.Text) > 12 Then
            Call supSMsgBox("M1604 - Mês Inválido!", vbExclamation + vbOKOnly)
            Call supVoltaCampo(mskDtMes)
            Exit Sub
        End If

        ' The label pairs the month name with the year of the movement date, not a typed year.
        lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskDtMes.Text))) & "/" & Year(glbDtMovimento)
    End Sub

    ''' <summary>
    ''' Remembers the chosen category option; ImprimeRelatorio reads locIndice for the filter and
    ''' the header caption.
    ''' </summary>
    Private Sub optCategoriaEmpenho_Click(ByRef Index As Short)
        locIndice = Index
    End Sub

    Private Sub optCategoriaEmpenho_KeyDown(ByRef Index As Short, ByRef KeyCode As Short, ByRef Shift As Short)
        locIndice = Index
    End Sub

    ''' <summary>
    ''' Index 0 shows the month inputs and hides the date range; any other index does the reverse.
    ''' ImprimeRelatorio and the Imprime handler read the same option to choose the mode.
    ''' </summary>
    Private Sub optTipoRelatorio_Click(ByRef Index As Short)
        If Index = 0 Then
            lblMes.Visible = True
            mskDtMes.Visible = True
            lblDsMesExtenso.Visible = True
            SpndtMes.Visible = True

            lblDataInicial.Visible = False
            mskdtInicial.Visible = False
            lblDataFinal.Visible = False
            mskDtFinal.Visible = False
        Else
            lblMes.Visible = False
            mskDtMes.Visible = False
            lblDsMesExtenso.Visible = False
            SpndtMes.Visible = False

            lblDataInicial.Visible = True
            mskdtInicial.Visible = True
            lblDataFinal.Visible = True
            mskDtFinal.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Same toggle on a key press, except that lblDsMesExtenso is left unchanged.
    ''' </summary>
    Private Sub optTipoRelatorio_KeyDown(ByRef Index As Short, ByRef KeyCode As Short, ByRef Shift As Short)
        If Index = 0 Then
            lblMes.Visible = True
            mskDtMes.Visible = True
            SpndtMes.Visible = True

            lblDataInicial.Visible = False
            mskdtInicial.Visible = False
            lblDataFinal.Visible = False
            mskDtFinal.Visible = False
        Else
            lblMes.Visible = False
            mskDtMes.Visible = False
            SpndtMes.Visible = False

            lblDataInicial.Visible = True
            mskdtInicial.Visible = True
            lblDataFinal.Visible = True
            mskDtFinal.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Print entry point. All three date fields must be filled and both dates valid in either mode,
    ''' since the query and the log text use them.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        If Not supCampoPreenchido(mskDtMes) Then Exit Sub
        If Not supCampoPreenchido(mskdtInicial) Then Exit Sub

        If Not supValidaData(mskdtInicial, locdtInicial) Then
            Call supVoltaCampo(mskdtInicial)
            Exit Sub
        End If

        If Not supCampoPreenchido(mskDtFinal) Then Exit Sub
        If Not supValidaData(mskDtFinal, locdtFinal) Then
            Call supVoltaCampo(mskDtFinal)
            Exit Sub
        End If

        ' locExercicio is refreshed only in month mode and locPeriodo only in date mode; both feed
        ' the header. With ten-character dates the period text is 29 characters, within its
        ' 30-character field.
        If optTipoRelatorio(0).Value = True Then
            lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskDtMes.Text))) & "/" & Year(glbDtMovimento)
            locExercicio = Trim(funMesExtenso(Val(mskDtMes.Text))) & " de " & Year(glbDtMovimento)
        End If

        If optTipoRelatorio(1).Value = True Then
            locPeriodo.Value = "De: " & locdtInicial & "  a: " & locdtFinal
        End If

        ' Rewrites the dates as mm/dd/yyyy strings for the query; from here on, locdtInicial and
        ' locdtFinal hold text rather than the parsed values.
        locdtInicial = Format6(locdtInicial, "mm/dd/yyyy", 0, 0)
        locdtFinal = Format6(locdtFinal, "mm/dd/yyyy", 0, 0)

        ' Printing disables the button; the Limpa handler turns it back on.
        sbbButtonBar.ButtonEnabled("Imprime") = False

        glbFuncao = Me.Caption
        glbServico = "Relatório: data " & Format6(locdtInicial, "dd/mm/yyyy", 0, 0) & " a " & Format6(locdtFinal, "dd/mm/yyyy", 0, 0)
        ' A failed query-log write stops printing before the configuration is loaded.
        If funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") = False Then Exit Sub

        ' Under the same entry-system value that Form_Load checks, the configuration is read from
        ' the CP ODBC source, otherwise from the default one. ImprimeRelatorio and
        ' ImprimeComentarioFinal read its margins, footer flag, spacing and comments.
        If SISTEMA_ENTRADA = "IAcetil" Then
            Call ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(loccdRelatorio, glbDataBaseCPODBC)
        Else
            Call ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(loccdRelatorio, glbDataBaseODBC)
        End If

        ' The hourglass cursor covers the whole print run and is reset when ImprimeRelatorio
        ' returns.
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        Call ImprimeRelatorio()
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        ' The form is cleared once printing returns.
        Call supLimpaForm(Me)
    End Sub

    ''' <summary>
    ''' Sets the defaults: the current movement month and date, report 301 with its title, month
    ''' mode and every category (index 7).
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        mskDtMes.Text = Month(glbDtMovimento)
        mskdtInicial.Text = glbDtMovimento
        mskDtFinal.Text = glbDtMovimento

        lblDsMesExtenso.Caption = ""
        locPeriodo.Value = ""

        ' Users with permission 9999 start on the creation unit; any other user starts on the
        ' permitted unit.
        If glbPermissaoUG = 9999 Then
            mskcdUG.Text = Format6(glbCdUgCriacao, "0000", 0, 0)
            mskcdUG.Description = glbdsUGCriacao
        Else
            mskcdUG.Text = Format6(glbPermissaoUG, "0000", 0, 0)
            mskcdUG.Description = glbdsPermissaoUG
        End If

        ' Loads the group so its description, Consolidado flag and IN list are ready before
        ' printing.
        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = mskcdUG.Text
        clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

        ' Report code used by the configuration dialog, the configuration load and
        ' supInicializaRelatorio.
        loccdRelatorio = 301
        locdsTitulo1 = "Documentos de Empenhos Pagos - Consolidado"
        locdsTitulo2 = ""

        sbbButtonBar.ButtonEnabled("Imprime") = True

        optTipoRelatorio(0).Value = True
        lblMes.Visible = True
        mskDtMes.Visible = True
        SpndtMes.Visible = True

        lblDataInicial.Visible = False
        mskdtInicial.Visible = False
        lblDataFinal.Visible = False
        mskDtFinal.Visible = False

        ' Index 7 is the option ImprimeRelatorio treats as every category; locIndice is set
        ' directly to match the selected option.
        optCategoriaEmpenho(7).Value = True
        locIndice = 7

        Call supVoltaCampo(mskcdUG)
    End Sub

    ''' <summary>
    ''' Routes the Configura button and shows any error as a translated message box, so it does not
    ''' escape the event.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento
                Case "Configura"
                    Call cmdConfigura_Click()
            End Select
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Down arrow: a value above 12 is clamped to 12; otherwise it decreases while above 1, so 1
    ''' stays 1.
    ''' </summary>
    Private Sub SpndtMes_DownClick() Handles SpndtMes.DownClick
        If Val(mskDtMes.Text) > 12 Then
            mskDtMes.Text = "12"
        Else
            If Val(mskDtMes.Text) > 1 Then
                mskDtMes.Text = Val(mskDtMes.Text) - 1
            End If
        End If

        lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskDtMes.Text))) & "/" & Year(glbDtMovimento)
    End Sub

    ''' <summary>
    ''' Up arrow: the value increases while below 12 and anything larger is clamped to 12, so 12
    ''' stays 12.
    ''' </summary>
    Private Sub SpndtMes_UpClick() Handles SpndtMes.UpClick
        If Val(mskDtMes.Text) < 12 Then
            mskDtMes.Text = Val(mskDtMes.Text) + 1
        End If

        If Val(mskDtMes.Text) > 12 Then
            mskDtMes.Text = "12"
        End If

        lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskDtMes.Text))) & "/" & Year(glbDtMovimento)
    End Sub
End Class
