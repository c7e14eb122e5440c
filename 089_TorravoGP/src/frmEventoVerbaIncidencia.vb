' Lets the user pick an accounting event by code and shows, in a grid, the pay items that feed
' that event's formula, with their category and operation, for the current fiscal period; it can
' also print the same data as a report for one event or for all events. Choosing from the lookup
' fills the code field and sends TAB so its Leave handler runs. Leave checks the code, locks the
' field and calls MontaGrid, which loads locTabelaCampo, and the grid's Fetch handler then reads
' each cell from that array. The routines share the global glbSQL, glbParametro1 and glbSnapShot
' variables, so each one sets them again before every query.
Imports VBLibrary
Imports SULibrary

Public Class frmEventoVerbaIncidencia


    Dim snpParametrosIntegracao As DAORecordset
    ''' <summary>
    ''' Backing store for the grid. Element 0 stays empty: Limpa_Form leaves only that element, rows
    ''' are appended after it, and the grid row count is set to UBound, so data rows run from 1 to
    ''' UBound.
    ''' </summary>
    Dim locTabelaCampo() As typQualquer

    Dim locIndice As Short
    Dim LocInIncluir As Short

    Private Sub mskcdEvento_ButtonClick() Handles mskcdEvento.ButtonClick

        On Error GoTo TrataErro

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' These globals configure the shared lookup dialog opened by supConsultaTabela. Column
        ' titles and widths are given in the same order as the fields, and glbRetorno names the
        ' value that comes back in glbItemSelect.
        glbTituloConsulta = "Verba Contábil"
        glbNomeTabela = "ICEvento"
        glbCampo = "cdEvento @dsEvento cdTipoDespesa"
        glbNomeColunas = "[Código] [Descrição] [Tipo de Despesa]"
        glbTamanhoColunas = "7 25 30"
        glbRetorno = "cdEvento"
        glbSQL = "SELECT distinct cdEvento, dsEvento, cdTipoDespesa FROM ICEvento order by dsEvento "
        glbNomeDatabase = ""

        glbConnect = glbDatabaseEmpresaODBC.Connect

        supConsultaTabela("", Nothing)

        If glbItemSelect <> "" Then

            mskcdEvento.Text = glbItemSelect

            'Provoca o Leave da mskcdEvento
            Call modRotinas.SendKeys("{TAB}", False)

            ' Resets the shared selection after it has been used, so the check above does not see
            ' this value again on a later lookup.
            glbItemSelect = VB6VariantMethods.Null6

        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TrataErro:

        supTrataErro(Err, Nothing)
        Exit Sub

    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime


        Dim snpVerbasIncidencia As DAORecordset
        Dim vInCdEvento As Short
        Dim vLinha As String = ""

        On Error GoTo TrataErro

        ' vInCdEvento holds the event code of the previous printed row. A value of 0 means no row
        ' has been printed yet.
        vInCdEvento = 0
        glbParametro1 = ""

        ' The fiscal period comes from the first ICTipo row with status 'A' or 'F', ordered by
        ' year and then month. That row is the earliest such period.
        glbSQL = "Select nrMesExercicio,nrAnoExercicio from ICTipo"
        glbSQL = glbSQL & " where inSituacao in('A','F')"
        glbSQL = glbSQL & " order by nrAnoExercicio, nrMesExercicio"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordsetROR, glbPlataforma) Then

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub

        Else

            If Not glbSnapShot.EOF Then

                ' Builds a day-first date string, e.g. month 3 and year 2024 give "01/03/2024".
                ' Month() and Year() later read this string back to filter the query.
                glbParametro1 = "01/" & VB6Methods.Format6(glbSnapShot!nrMesExercicio.Value, "00", 0, 0) & "/" & glbSnapShot!nrAnoExercicio.Value

            Else

                glbSQL = "Select nrMesExercicio,nrAnoExercicio from ICTipo"
                glbSQL = glbSQL & " where inSituacao in('E')"
                glbSQL = glbSQL & " order by nrAnoExercicio, nrMesExercicio"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordsetROR, glbPlataforma) Then

                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub

                End If

            End If

        End If

        glbSnapShot.Close()

        ' Empty when no period row was read, so the report stops with a message.
        If glbParametro1 = "" Then
            supSMsgBox("Mês e Ano do Exercício não encontrado para seleção de Verbas Contábeis.", vbExclamation)
            Exit Sub
        End If

        ' Verba is the event's own pay item (cdVerba = cdEvento), and BaseFormula lists the
        ' entries of its formula. F1 is the pay item that each entry refers to through cdConteudo,
        ' so each row is one incidence item.
        glbSQL = "SELECT F1.*, BaseFormula.tpOperacao as inOperacao, F1.tpCategoria, ICEvento.cdEvento, dsEvento, dsEvento FROM Verba,BaseFormula, Verba As F1, ICEvento "
        glbSQL = glbSQL & " Where Verba.cdVerba = cdEvento"
        glbSQL = glbSQL & " And BaseFormula.cdFormula = Verba.cdFormula"
        glbSQL = glbSQL & " And F1.cdVerba = BaseFormula.cdConteudo"
        glbSQL = glbSQL & " And Verba.cdVerba = ICEvento.cdEvento"
        ' A code of zero or an empty field adds no filter, so the report lists every event.
        If Val(mskcdEvento.Text) > 0 Then glbSQL = glbSQL & " and cdEvento = " & Val(mskcdEvento.Text)
        glbSQL = glbSQL & " And cdReferencia = 0"
        glbSQL = glbSQL & " And cdEvento = Verba.cdVerba"
        glbSQL = glbSQL & " And nrMesExercicio = " & Month(glbParametro1)
        glbSQL = glbSQL & " And nrAnoExercicio = " & Year(glbParametro1)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordsetROR, glbPlataforma, snpVerbasIncidencia) Then Exit Sub

        If snpVerbasIncidencia.EOF Then

            supSMsgBox("Não existem dados para impressão.", vbExclamation)

        Else

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            supParametrosConfiguracaoRelatorio("C", 0, "EvInc@@@.rel", 0, True, 1)
            frmConfiguracoesRelatorio.Tag = "#PROTEGE#"
            ' The header is split into "<@ ... @>" segments: company name, title, reference month,
            ' and the column-title line. The column-title line is spaced to line up with the
            ' fields built below.
            If supInicializaRelatorio(236, "<@" & glbNomeEmpresa _
                                & "@><@Verbas de Incidência por Verba Contábil @><@" _
                                & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) _
                                & "@><@VERBA CONTÁBIL" _
                                & Space(53) _
                                & "VERBA INCIDÊNCIA" _
                                & Space(21) _
                                & "CATEGORIA" _
                                & Space(11) _
                                & "INCIDE  @>", Nothing) Then

                Do While Not snpVerbasIncidencia.EOF And Not glbRelatorioCancelado

                    ' After a page break, a blank line is printed before the next detail line.
                    If glbSaltouPagina Then
                        supImprimeLinha("", "")
                    End If

                    vLinha = ""

                    ' A new group starts when the event code changes. A blank line separates
                    ' groups, and only the first row of each group shows the event code and
                    ' description.
                    If vInCdEvento = 0 Or vInCdEvento <> snpVerbasIncidencia!cdEvento.Value Then

                        If vInCdEvento > 0 Then supImprimeLinha("", "")

                        vInCdEvento = snpVerbasIncidencia!cdEvento.Value

                        ' Right-aligns the code in 4 characters and pads the description to 40
                        ' plus a space. For example, code 12 gives "  12-", and the prefix is
                        ' 4+1+40+1 = 46 characters wide.
                        vLinha = vLinha & Space(4 - Len(VB6Methods.Format6(snpVerbasIncidencia!cdEvento.Value, "####", 0, 0))) & VB6Methods.Format6(snpVerbasIncidencia!cdEvento.Value, "####", 0, 0) & "-"
                        vLinha = vLinha & Mid$(snpVerbasIncidencia!dsEvento.Value, 1, 40)
                        vLinha = vLinha & Space(40 - Len(Mid$(snpVerbasIncidencia!dsEvento.Value, 1, 40))) & " "

                    Else

                        ' 46 blanks, the same width as the event prefix, so rows that continue a
                        ' group keep their columns aligned.
                        vLinha = vLinha & Space(24 + 22)

                    End If

                    vLinha = vLinha & Space(22)

                    If snpVerbasIncidencia!cdverba.Value > 0 Then

                        ' glbSQL is reused here only as a text buffer for "code-description". That
                        ' text is cut or padded to 36 characters plus one space, which is 37
                        ' characters, the same as the 20+1+16 blanks used when there is no pay
                        ' item.
                        glbSQL = Space(4 - Len(VB6Methods.Format6(snpVerbasIncidencia!cdverba.Value, "####", 0, 0))) & VB6Methods.Format6(snpVerbasIncidencia!cdverba.Value, "####", 0, 0) & "-" & snpVerbasIncidencia!dsVerba.Value
                        vLinha = vLinha & Mid$(glbSQL, 1, 36)
                        vLinha = vLinha & Space(36 - Len(Mid$(glbSQL, 1, 36)))
                        vLinha = vLinha & Space(1)

                    Else

                        vLinha = vLinha & Space(20 + 1 + 16)

                    End If

                    ' Category goes in a column of 4 blanks plus 16 characters, and the operation
                    ' in 2 blanks plus 6 characters.
                    vLinha = vLinha & Space(4) & Trim(snpVerbasIncidencia!TpCategoria.Value)
                    vLinha = vLinha & Space(16 - Len(Trim(snpVerbasIncidencia!TpCategoria.Value)))

                    vLinha = vLinha & Space(2) & Trim(snpVerbasIncidencia!inOperacao.Value)
                    vLinha = vLinha & Space(6 - Len(Trim(snpVerbasIncidencia!inOperacao.Value)))

                    supImprimeLinha(vLinha, "")

                    snpVerbasIncidencia.MoveNext()

                Loop

                supFinalizaRelatorio(Nothing)

            End If

        End If

        ' The recordset is closed whether or not the report was printed.
        snpVerbasIncidencia.Close()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        mskcdEvento.SetFocus()

        Exit Sub

TrataErro:

        supTrataErro(Err, Nothing)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Returns the form to its initial state: the code field is editable again, Grava and Exclui
    ''' are hidden, and focus goes back to the code.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        On Error GoTo TrataErro

        Call Limpa_Form()
        mskcdEvento.Enabled = True
        sbbButtonBar.ButtonVisible("Grava") = False
        sbbButtonBar.ButtonVisible("Exclui") = False

        supVoltaCampo(mskcdEvento)

        Exit Sub

TrataErro:

        supTrataErro(Err, Nothing)
        Exit Sub

    End Sub

    Private Sub Form_Load()

        On Error GoTo TrataErro

        Call ajustaPropriedadesPadrao(Me)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        sbbButtonBar.ButtonVisible("Grava") = False
        sbbButtonBar.ButtonVisible("Exclui") = False

        Call Limpa_Form()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TrataErro:

        supTrataErro(Err, Nothing)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Appends an empty element marked "+" in campo5. The row count follows UBound, so the new
    ''' element becomes the last grid row.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        ReDim Preserve locTabelaCampo(UBound(locTabelaCampo) + 1)
        locTabelaCampo(UBound(locTabelaCampo)).campo5 = "+"
        tgrnrCampo.Rows = UBound(locTabelaCampo)
        tgrnrCampo.Refresh(0)

    End Sub

    Private Sub Limpa_Form()

        On Error GoTo TrataErro

        mskcdEvento.Text = ""
        lbldsEventoContabil.Caption = ""

        ' Keeps only the placeholder element 0, which leaves the grid with no data rows.
        ReDim locTabelaCampo(0)

        tgrnrCampo.Clear()

        Exit Sub

TrataErro:

        supTrataErro(Err, Nothing)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Looks up the fiscal period the same way as the report, then reloads locTabelaCampo with the
    ''' incidence items of the event typed in mskcdEvento.
    ''' </summary>
    Private Sub MontaGrid()

        glbParametro1 = ""

        glbSQL = "Select nrMesExercicio,nrAnoExercicio from ICTipo"
        glbSQL = glbSQL & " where inSituacao in('A','F')"
        glbSQL = glbSQL & " order by nrAnoExercicio, nrMesExercicio"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordsetROR, glbPlataforma) Then

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub

        Else

            If Not glbSnapShot.EOF Then

                glbParametro1 = "01/" & VB6Methods.Format6(glbSnapShot!nrMesExercicio.Value, "00", 0, 0) & "/" & glbSnapShot!nrAnoExercicio.Value

            Else

                glbSQL = "Select nrMesExercicio,nrAnoExercicio from ICTipo"
                glbSQL = glbSQL & " where inSituacao in('E')"
                glbSQL = glbSQL & " order by nrAnoExercicio, nrMesExercicio"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordsetROR, glbPlataforma) Then
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

            End If

        End If

        glbSnapShot.Close()

        If glbParametro1 = "" Then
            supSMsgBox("Mês e Ano do Exercício não encontrado para seleção de Verbas Contábeis.", vbExclamation)
            Exit Sub
        End If

        glbSQL = "SELECT F1.*, BaseFormula.tpOperacao as inOperacao, F1.tpCategoria, ICEvento.cdEvento, dsEvento, dsEvento FROM Verba,BaseFormula, Verba As F1, ICEvento "

        glbSQL = glbSQL & " where BaseFormula.cdFormula = Verba.cdFormula"
        glbSQL = glbSQL & " And F1.cdVerba = BaseFormula.cdConteudo"
        glbSQL = glbSQL & " And Verba.cdVerba = ICEvento.cdEvento"
        ' Unlike the report, this query always filters by the typed code.
        glbSQL = glbSQL & " and cdEvento = " & Val(mskcdEvento.Text)
        glbSQL = glbSQL & " And cdReferencia = 0"
        glbSQL = glbSQL & " And nrMesExercicio = " & Month(glbParametro1)
        glbSQL = glbSQL & " And nrAnoExercicio = " & Year(glbParametro1)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordsetROR, glbPlataforma, snpWork) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The array is rebuilt on each call, so rows from a previous event are dropped.
        ReDim locTabelaCampo(0)

        While Not snpWork.EOF

            ReDim Preserve locTabelaCampo(UBound(locTabelaCampo) + 1)

            ' campo1 shows "code - description", with the description read from the Verba table.
            ' campo4 is not filled here.
            locTabelaCampo(UBound(locTabelaCampo)).campo1 = snpWork!cdverba.Value & " - " & BuscaDescricao("Verba", snpWork!cdverba.Value, "cdVerba", "dsVerba", "")
            locTabelaCampo(UBound(locTabelaCampo)).campo2 = snpWork!TpCategoria.Value
            locTabelaCampo(UBound(locTabelaCampo)).campo3 = snpWork!inOperacao.Value

            snpWork.MoveNext()

        End While

        tgrnrCampo.Rows = UBound(locTabelaCampo)
        tgrnrCampo.Refresh(0)

    End Sub

    Private Sub mskcdEvento_Leave() Handles mskcdEvento.Leave

        On Error GoTo TrataErro

        ' Nothing happens if the field fails validation or is empty.
        If Not supValidaCampo(mskcdEvento) Then Exit Sub
        If Not supCampoPreenchido(mskcdEvento) Then Exit Sub

        ' A blank description means the code is not registered in ICEvento.
        lbldsEventoContabil.Caption = BuscaDescricao("ICEvento", mskcdEvento.Text, "cdEvento", "dsEvento", "")
        If Trim(lbldsEventoContabil.Caption) = "" Then
            supSMsgBox("Verba Contábil não cadastrado.", vbExclamation)
            supVoltaCampo(mskcdEvento)
            Exit Sub
        End If

        ' Once a valid code is accepted, the field is locked so the grid stays tied to that event
        ' until the form is cleared.
        mskcdEvento.Enabled = False

        Call MontaGrid()

        Exit Sub

TrataErro:

        supTrataErro(Err, Nothing)
        Exit Sub

    End Sub

    ''' <summary>
    ''' The grid asks for each cell by row and column. Columns 1 to 5 map to campo1 to campo5 of
    ''' locTabelaCampo(Row), and any other column leaves Value unchanged.
    ''' </summary>
    Private Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrnrCampo.Fetch

        On Error GoTo TrataErro

        Select Case col

            Case 1
                Value = Trim(locTabelaCampo(Row).campo1)
            Case 2
                Value = locTabelaCampo(Row).campo2
            Case 3
                Value = locTabelaCampo(Row).campo3

            Case 4
                Value = locTabelaCampo(Row).campo4
            Case 5
                Value = locTabelaCampo(Row).campo5

        End Select

        Exit Sub

TrataErro:

        supTrataErro(Err, Nothing)
        Exit Sub

    End Sub

    ''' <summary>
    ''' A row inserted in the grid adds a matching element to the backing array through
    ''' IncluiNovaLinha.
    ''' </summary>
    Private Sub tgrnrCampo_RowInsert(Row As Integer) Handles tgrnrCampo.RowInsert

        On Error GoTo TrataErro

        Call IncluiNovaLinha()

        Exit Sub

TrataErro:

        supTrataErro(Err, Nothing)
        Exit Sub

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava


    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
