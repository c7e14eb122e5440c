' Looks up the financial-record entries of one pay item (verba) for a selected employee contract,
' from a chosen start month onward, lists them in a grid and prints them with totals. An employee
' is picked through the clsSelecionarFuncionario object, whose completion event fills the start
' month from the admission date and fills the lotação label. Leaving the verba field then
' validates the month and the item and calls CarregaGrid. CarregaGrid runs the query into
' SnpFichaFinanceira, copies each row into a newly created work-database table and binds the grid
' to the snapshot, and printing walks that same snapshot again from its first record. The glb
' values (matrícula, contract, reference date, selected item, calendar date) are shared with the
' library routines and the calendar form.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT

Public Class frmConsultaFichaPorVerba

    ''' <summary>
    ''' Lotação row read for the selected employee, closed right after its caption is built.
    ''' </summary>
    Dim snpLotacao As DAORecordset
    ''' <summary>
    ''' Query result for the current verba, filled by CarregaGrid, bound to the grid, read by the
    ''' tooltip handler and walked again by the print routine, so it stays open until Limpa_form or
    ''' unload closes it.
    ''' </summary>
    Dim SnpFichaFinanceira As DAORecordset
    Dim snpHabilitacaoCalculo As DAORecordset
    Dim snpTipoCalculo As DAORecordset
    ''' <summary>
    ''' Array grown by IncluiNovaLinha, whose upper bound is handed to the grid as its row count.
    ''' </summary>
    Dim LocFichaFinanceira() As typFichaFinanceira2
    Dim LocMascara As String
    ''' <summary>
    ''' Organogram code read from Empresa in LeituraEmpresa; it selects both the lotação mask and
    ''' the Lotacao rows.
    ''' </summary>
    Dim LoccdOrganograma As Short
    Dim locLen As Short
    Dim locSql As String
    Dim glbSQL As String
    Dim locLinha As String

    Dim locContador As Short
    ''' <summary>
    ''' First-paint flag: Form_Paint clears the form only while it is zero, and Form_Unload sets it
    ''' back to zero.
    ''' </summary>
    Dim locprivez As Short
    Dim locdtRes
    Dim loccdaux
    ''' <summary>
    ''' Name of the work-database table made by CarregaGrid, "TMP" followed by six digits of the
    ''' timer value.
    ''' </summary>
    Dim locNomeTabela As String
    ''' <summary>
    ''' Declared WithEvents so AposSelecaoCompleta is handled at the end of this class.
    ''' </summary>
    WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        Label3 = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label3_001, Label3_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Builds a CREATE TABLE for locNomeTabela whose columns match the INSERTs in CarregaGrid;
    ''' returns -1 when the statement runs and 0 after an error.
    ''' </summary>
    Private Function TabelaTempCria() As Short
        TabelaTempCria = -1
        On Error GoTo L0

        glbSQL = "CREATE TABLE [dbo].[" & locNomeTabela & "] ("
        glbSQL = glbSQL & "[DtCompetencia] [datetime] NOT NULL, "
        glbSQL = glbSQL & "[DsTipoCalculo] [varchar] (30) NOT NULL, "
        glbSQL = glbSQL & "[SqHabilitacao] [smallint] NOT NULL, "
        glbSQL = glbSQL & "[inRetificacao] [varchar] (1) NOT NULL, "
        glbSQL = glbSQL & "[VlComplemento] [varchar] (30) NOT NULL, "
        glbSQL = glbSQL & "[VlMensal] [money] NULL, "
        glbSQL = glbSQL & "[VlIntegral] [money] NULL, "
        glbSQL = glbSQL & "[VlBaseCalculo] [money] NULL, "
        glbSQL = glbSQL & "[DtPagamento] [datetime] NOT NULL) "
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, dbOpenTable, glbPlataforma) Then GoTo L0
        Exit Function

L0:
        TabelaTempCria = 0

        Resume Next

    End Function

    Private Sub CarregaGrid()

        Dim sql As String

        ' Timer6 counts seconds since midnight, so a value of 45296.7 formatted "000000" gives the
        ' name "TMP045297".
        locNomeTabela = "TMP" & Format6(Timer6(), "000000", 0, 0)

        TabelaTempCria()

        ' A matrícula typed with a check-digit dash is compacted by dropping the character just
        ' before the last one: "1234-5" has length 6, so Mid(1, 4) gives "1234" and Mid(6, 1)
        ' gives "5", producing "12345".
        If InStr(txtCdMatricula.Text, "-") Then
            glbCdMatricula = Trim(Mid(txtCdMatricula.Text, 1, Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, Len6(txtCdMatricula.Text), 1))
        Else
            glbCdMatricula = Trim(txtCdMatricula.Text)
        End If

        ' Selects the verba's rows for the matrícula and contract from the first day of the start
        ' month, with habilitação above zero, ordered by competence, calculation type and
        ' habilitação; the extra "teste" column shows inRetificacao blank when it is 'B'.
        glbSQL = "SELECT FichaFinanceira.*, Verba.CdVerba, TipoCalculo.dsTipoCalculo,"
        glbSQL = glbSQL & " Case fichafinanceira.inRetificacao when 'B' then '' else inRetificacao end as teste"
        glbSQL = glbSQL & " FROM  FichaFinanceira, TipoCalculo, Verba "
        glbSQL = glbSQL & " WHERE FichaFinanceira.tpCalculo = TipoCalculo.cdTipoCalculo"
        glbSQL = glbSQL & " AND   FichaFinanceira.cdVerba = Verba.CdVerba"
        glbSQL = glbSQL & " AND   Verba.CdVerba= " & Val(mskCdVerba.Text)
        ' The start month is prefixed with day "01" and rewritten month-first inside # delimiters,
        ' the date-literal form these queries use.
        glbSQL = glbSQL & " AND   FichaFinanceira.dtCompetencia >= #" & Format6("01/" & mskDtInicio.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND   FichaFinanceira.cdVerba = " & Val(mskCdVerba.Text)
        glbSQL = glbSQL & " AND   FichaFinanceira.cdMatricula = " & Val(glbCdMatricula)
        glbSQL = glbSQL & " AND   FichaFinanceira.sqContrato = " & Val(mskSqContrato.Text)
        glbSQL = glbSQL & " AND   FichaFinanceira.sqHabilitacao > 0"
        glbSQL = glbSQL & " ORDER BY FichaFinanceira.dtCompetencia, FichaFinanceira.tpCalculo, FichaFinanceira.sqHabilitacao, FichaFinanceira.cdVerba;"

        ' Without a result the form closes itself by sending Ctrl+F4; SendKeys with False does not
        ' wait, so the EOF test below still runs.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, SnpFichaFinanceira) Then
            SendKeys("^{F4}", False)
        End If

        ' An empty result keeps printing disabled and sends focus back to the verba code.
        If SnpFichaFinanceira.EOF Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supSMsgBox("Não existe a verba informada para este período.", vbExclamation)
            supVoltaCampo(mskCdVerba)
            sbbButtonBar.ButtonEnabled("Imprime") = False
            Exit Sub
        Else
            sbbButtonBar.ButtonEnabled("Imprime") = True
        End If

        ' Copies each row into the work table: numbers pass through
        ' supConverteNumeroFormatoAmericano so the decimal separator suits the SQL text, text goes
        ' in double quotes with its quotes doubled by supDuplicaAspas, and dates are month-first
        ' inside # delimiters.
        Do Until SnpFichaFinanceira.EOF

            sql = "INSERT INTO " & locNomeTabela & " ("
            sql = sql & "DtCompetencia, "
            sql = sql & "DsTipoCalculo, "
            sql = sql & "sqHabilitacao, "
            sql = sql & "inRetificacao, "
            sql = sql & "VlComplemento, "
            sql = sql & "vlBaseCalculo, "
            sql = sql & "vlIntegral, "
            sql = sql & "vlMensal, "
            sql = sql & "dtPagamento) "
            sql = sql & "VALUES ("
            sql = sql & "#" & Format6(SnpFichaFinanceira!DtCompetencia.Value, "mm/dd/yyyy", 0, 0) & "#"
            ' The calculation-type description is looked up again by code for each row rather than
            ' taken from the joined column.
            sql = sql & ", " & Chr(34) & supDuplicaAspas(BuscaDescricao("TipoCalculo", SnpFichaFinanceira!tpCalculo.Value, "cdTipoCalculo", "dsTipoCalculo", "")) & Chr(34)
            sql = sql & ", " & SnpFichaFinanceira!sqHabilitacao.Value
            sql = sql & ", '" & SnpFichaFinanceira!inRetificacao.Value & "'"
            sql = sql & ", " & Chr(34) & supDuplicaAspas(SnpFichaFinanceira!vlComplemento.Value) & Chr(34)
            sql = sql & ", " & supConverteNumeroFormatoAmericano(SnpFichaFinanceira!vlBaseCalculo.Value)
            sql = sql & ", " & supConverteNumeroFormatoAmericano(SnpFichaFinanceira!VlIntegral.Value)
            sql = sql & ", " & supConverteNumeroFormatoAmericano(SnpFichaFinanceira!VlMensal.Value)
            sql = sql & ", #" & Format6(SnpFichaFinanceira!DtPagamento.Value, "mm/dd/yyyy", 0, 0) & "#"
            sql = sql & ")"

            ' A failed insert jumps to the end, leaving the grid unbound, the start month editable
            ' and the mouse pointer unchanged.
            If Not supCreateRecordset(sql, 0, glbDatabaseWork, glbDataBaseWorkODBC, dbOpenTable, glbPlataforma) Then
                GoTo L0
            End If

            SnpFichaFinanceira.MoveNext()
        Loop

        trgFichaFinanceira.MarqueeStyle = SUControls.SUGridMarqueeStyle.HighlightRowRaiseCell
        ' The grid is bound to the snapshot itself, which the loop has left at EOF; the print
        ' routine moves it back to the first record.
        trgFichaFinanceira.Recordset = SnpFichaFinanceira
        trgFichaFinanceira.Refresh(0)

        ' The start month is locked once data is loaded; Limpa_form unlocks it.
        mskDtInicio.Enabled = False
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

L0:

    End Sub

    ''' <summary>
    ''' Resets the form for a new query. The snapshot is closed under Resume Next because it may
    ''' never have been opened. If both employee fields are enabled they are emptied and focus goes
    ''' to the name; otherwise they are re-enabled and focus goes to the matrícula. The shared glb
    ''' employee values are cleared so queries and headers do not reuse the previous employee.
    ''' </summary>
    Private Sub Limpa_form()
        On Error Resume Next
        SnpFichaFinanceira.Close()
        On Error GoTo 0

        If txtCdMatricula.Enabled And txtNmFuncionario.Enabled Then
            txtNmFuncionario.Text = ""
            txtCdMatricula.Text = ""
            mskSqContrato.Text = ""
            txtNmFuncionario.Enabled = True
            supVoltaCampo(txtNmFuncionario)
        Else
            txtNmFuncionario.Enabled = True
            txtCdMatricula.Enabled = True
            supVoltaCampo(txtCdMatricula)
        End If

        mskDtInicio.Enabled = True
        mskDtInicio.Text = ""
        mskCdVerba.Text = ""

        lblDsVerba.Caption = ""
        lblDtAdmissao.Caption = ""
        lblDtRescisao.Caption = ""
        lblLotacao.Caption = ""

        glbCdAtivo = 0
        glbCdMatricula = ""
        glbSqContrato = 0
        trgFichaFinanceira.Clear()
        trgFichaFinanceira.Refresh(0)
    End Sub


    ''' <summary>
    ''' Runs Limpa_form on the first paint only, guarded by locprivez.
    ''' </summary>
    Private Sub Form_Paint()
        Try

            If Not locprivez Then
                locprivez = True
                Limpa_form()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Entering the verba code first requires the matrícula to be filled.
    ''' </summary>
    Private Sub mskCdVerba_Enter() Handles mskCdVerba.Enter
        Try
            supCampoPreenchido(txtCdMatricula)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The column 4 tooltip reads inRetificacao from the snapshot's current record: "C" shows a
    ''' credit correction, "D" a debit correction, and other codes leave the tooltip as given.
    ''' </summary>
    Private Sub trgFichaFinanceira_FetchToolTip(ByVal Row As Integer, ByVal col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgFichaFinanceira.FetchToolTip
        Try
            If col = 4 And SnpFichaFinanceira("inRetificacao").Value = "C" Then
                Value = "Retificação a Crédito"
            End If
            If col = 4 And SnpFichaFinanceira("inRetificacao").Value = "D" Then
                Value = "Retificação a Débito"
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the calendar modally (Show(1)) just below the field, passing the month through
    ''' glbdtCalendario as a day-first date; a returned "0" means no date was chosen, otherwise the
    ''' date comes back as "mmyyyy" and focus moves on to the verba.
    ''' </summary>
    Private Sub mskDtInicio_ButtonClick() Handles mskDtInicio.ButtonClick
        Try

            DoEvents6()

            glbdtCalendario = Format6(mskDtInicio.FormattedText, "dd/mm/yyyy", 0, 0)
            glbTopCalendario = mskDtInicio.Top + Me.Top + 1600
            glbLeftCalendario = mskDtInicio.Left + Me.Left - 100
            GPForms.frmCalendario.Show(1, Nothing)

            If glbdtCalendario = "0" Then
                supVoltaCampo(mskDtInicio)
            Else
                mskDtInicio.Text = Format6(glbdtCalendario, "mmyyyy", 0, 0)
                supVoltaCampo(mskCdVerba)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Opens the verba lookup list; a non-empty glbItemSelect is the chosen code, which is
    ''' validated and loaded straight away.
    ''' </summary>
    Private Sub mskcdVerba_ButtonClick() Handles mskCdVerba.ButtonClick
        Try

            DoEvents6()
            ConsultaTabela("Verba", "")

            If glbItemSelect <> "" Then

                mskCdVerba.Text = glbItemSelect
                Consiste_Verba()
                CarregaGrid()

            Else
                supVoltaCampo(mskCdVerba)
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Prints one line per record with a nonzero VlMensal, then a total line. locsoma sums VlMensal
    ''' and locsoma2 sums only numeric complements, so a non-numeric complement is printed as text
    ''' and left out of the total.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Dim locsoma, locsoma2, locComplemento As Double
        Dim locComplemento2 As String = ""

        Try

            If Not supCampoPreenchido(mskCdVerba) Then Exit Sub
            If SnpFichaFinanceira.EOF Then Exit Sub

            ' The title is passed as four <@ @> segments: company name, report title, reference
            ' month and a blank.
            If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@RELATÓRIO DE TOTALIZAÇÃO DE VERBAS POR COMPETÊNCIA@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@ @>", Nothing) Then Exit Sub

            ImprimeCabecalho()

            locsoma = 0
            locsoma2 = 0
            locComplemento = 0

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            SnpFichaFinanceira.MoveFirst()
            Do Until SnpFichaFinanceira.EOF
                locComplemento2 = ""

                ' Rows with a zero monthly value are skipped entirely, neither printed nor summed.
                If Not SnpFichaFinanceira("VlMensal").Value = 0 Then

                    locComplemento = 0
                    If Not Trim(SnpFichaFinanceira("vlComplemento").Value) = "" Then
                        If Not IsNumeric6(Trim(SnpFichaFinanceira("vlComplemento").Value)) Then

                            locComplemento2 = Trim(SnpFichaFinanceira("vlComplemento").Value)

                        Else

                            locComplemento = CDbl(Trim(SnpFichaFinanceira("vlComplemento").Value))

                        End If
                    End If

                    glbSQL = Strings.Right(Trim(SnpFichaFinanceira("vlComplemento").Value), 10)

                    ' Layout: month/year, the complement right-aligned in 15 characters, then the
                    ' monthly value right-aligned in 15; the "@" placeholders fill from the right,
                    ' so VlMensal 1234.5 becomes "1,234.50" (locale separators) padded on the left
                    ' to 15 characters.
                    locLinha = "              " & Format6(SnpFichaFinanceira("DtCompetencia").Value, "MM", 0, 0) & "/" & Format6(SnpFichaFinanceira("DtCompetencia").Value, "yyyy", 0, 0) & Space(17) & Strings.Right(Format6(If(Trim(locComplemento2) = "", Format6(locComplemento, "####,###,##0.00", 0, 0), locComplemento2), "@@@@@@@@@@@@@@@", 0, 0), 15) & Space(23) & Strings.Right(Format6(Format6(SnpFichaFinanceira("VlMensal").Value, "####,###,##0.00", 0, 0), "@@@@@@@@@@@@@@@", 0, 0), 15)
                    locsoma += SnpFichaFinanceira("VlMensal").Value
                    If IsNumeric6(Trim(SnpFichaFinanceira("vlComplemento").Value)) Then
                        locsoma2 += locComplemento
                    End If
                    supImprimeLinha(locLinha, "")
                    ' When supImprimeLinha has started a new page, the header is repeated before
                    ' the next line.
                    If glbSaltouPagina Then
                        ImprimeCabecalho()
                    End If

                End If
                SnpFichaFinanceira.MoveNext()
            Loop

            ' With fewer than two lines left, a form feed (Chr 12) moves the blank line and the
            ' total together onto the next page.
            If glbLinhasRestantes < 2 Then
                supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
            End If
            If glbSaltouPagina Then
                ImprimeCabecalho()
            End If
            supImprimeLinha("", "")
            ' The complement total column stays blank when the numeric complements add up to zero.
            locLinha = "              T O T A L" & Space(15) & Strings.Right(If(locsoma2 = 0, Space(15), Format6(Format6(locsoma2, "####,###,##0.00", 0, 0), "@@@@@@@@@@@@@@@", 0, 0)), 15) & Space(23) & Strings.Right(Format6(Format6(locsoma, "####,###,##0.00", 0, 0), "@@@@@@@@@@@@@@@", 0, 0), 15)
            supImprimeLinha(locLinha, "")
            supFinalizaRelatorio(Nothing)
            ' Printing stays disabled until CarregaGrid loads data again.
            sbbButtonBar.ButtonEnabled("Imprime") = False

            Me.SetFocus()

            mskCdVerba.SetFocus()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Clear button: resets the form and disables printing until new data is loaded.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            Limpa_form()

            sbbButtonBar.ButtonEnabled("Imprime") = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Sets lblDsVerba to the verba description, or leaves it blank and shows a message; callers
    ''' test for the blank caption to decide whether to load the grid. Without a recordset argument
    ''' supCreateRecordset fills the shared glbSnapShot, which is closed here.
    ''' </summary>
    Private Sub Consiste_Verba()
        Try
            'Consiste Verba
            lblDsVerba.Caption = ""
            glbSQL = "SELECT DsVerba, TpCategoria FROM Verba WHERE cdVerba = " & Val(mskCdVerba.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then Exit Sub
            If Not glbSnapShot.EOF Then
                lblDsVerba.Caption = glbSnapShot("dsVerba").Value
            Else
                supSMsgBox("Verba não cadastrada.", vbExclamation)
            End If
            glbSnapShot.Close()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Creates the employee selector over the name, matrícula and contract fields, reads the
    ''' company's organogram code, derives the lotação mask from it and defaults the start month to
    ''' the reference month.
    ''' </summary>
    Private Sub Form_Load()
        Try

            SelecaoFuncionario = New clsSelecionarFuncionario(Me, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", True)
            ajustaPropriedadesPadrao(Me)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            LeituraEmpresa()

            LocMascara = ProcuraMascaraLotacao(LoccdOrganograma)
            mskDtInicio.Text = Format6(glbDtRef, "mmyyyy", 0, 0)

            glbCdAtivo = 0
            sbbButtonBar.ButtonEnabled("Imprime") = False

            trgFichaFinanceira.Clear()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Cleanup runs under Resume Next because the selector or the snapshot may not be set.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        locprivez = 0
        On Error Resume Next
        SelecaoFuncionario.Finalize()
        SnpFichaFinanceira.Close()
    End Sub

    ''' <summary>
    ''' Prints the page header: a rule of 132 underscores, the period from the start month to
    ''' glbDtRef, the vínculo code and description, lotação, matrícula/contract with name, and
    ''' column titles. Its text comes from the form's labels and fields, so it reflects the employee
    ''' and verba on screen; glbItemSelect is overwritten here.
    ''' </summary>
    Private Sub ImprimeCabecalho()

        '       atribui a linha o preenchimento do caractere "_" 132 vezes, também há outras funções de repetição no VB
        locLinha = String6(132, "_")
        '               imprime esta linha de sublinhado
        supImprimeLinha(locLinha, "")

        locLinha = "       RELAÇÃO da verba " & UCase(lblDsVerba.Caption) & " de " & Format6(CDate6("01/" & mskDtInicio.FormattedText), "MM", 0, 0) & "/" & Format6(CDate6("01/" & mskDtInicio.FormattedText), "YYYY", 0, 0) & " a " & Format6(glbDtRef, "MM", 0, 0) & "/" & Format6(glbDtRef, "YYYY", 0, 0)
        supImprimeLinha(locLinha, "")

        supImprimeLinha("", "")

        loccdaux = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "cdVinculoEmpregaticio")
        glbItemSelect = BuscaDescricao("VinculoEmpregaticio", loccdaux, "cdVinculoEmpregaticio", "dsVinculoEmpregaticio", "")

        locLinha = "Vínculo: " & loccdaux & " - " & UCase(CStr(glbItemSelect))
        supImprimeLinha(locLinha, "")

        locLinha = "Lotação: " & UCase(lblLotacao.Caption)
        supImprimeLinha(locLinha, "")
        locLinha = "Matrícula: " & txtCdMatricula.Text & "/" & glbSqContrato & " " & UCase(txtNmFuncionario.Text)
        supImprimeLinha(locLinha, "")
        supImprimeLinha("", "")
        locLinha = "              COMPETÊNCIA                 COMPLEMENTO                                 VALOR"
        supImprimeLinha(locLinha, "")
        locLinha = "          --------------------------------------------------------------------------------------"
        supImprimeLinha(locLinha, "")

    End Sub

    ''' <summary>
    ''' Grows the array by one element, keeping its contents, and sets the grid's row count to the
    ''' new upper bound.
    ''' </summary>
    Private Sub IncluiNovaLinha()
        ' Aumenta o tamanho do Array de Consulta
        ReDim Preserve LocFichaFinanceira(UBound6(LocFichaFinanceira, 1) + 1)

        ' Informa para o Tab a alteração da quantidade de linhas
        trgFichaFinanceira.Rows = UBound6(LocFichaFinanceira, 1)
        trgFichaFinanceira.Refresh(0)

    End Sub

    ''' <summary>
    ''' Reads the first Empresa row and closes the form with Ctrl+F4 when the query fails, no row
    ''' exists or dtFolha is not a date; because SendKeys does not wait, the organogram code is
    ''' still read when dtFolha is invalid.
    ''' </summary>
    Private Sub LeituraEmpresa()
        glbSQL = "SELECT * FROM Empresa"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            SendKeys("^{F4}", False)
        End If

        If Not glbSnapShot.EOF Then
            If Not IsDate6(glbSnapShot("dtFolha").Value) Then
                SendKeys("^{F4}", False)
            End If
            LoccdOrganograma = glbSnapShot("cdOrganograma").Value
        Else
            SendKeys("^{F4}", False)
        End If
        glbSnapShot.Close()
    End Sub

    Private Sub mskcdVerba_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskCdVerba.KeyDown
        Try

            Select Case KeyCode

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Checks run in order: field valid, field filled, start month present and a valid date with
    ''' day 01, then a nonzero code is validated and the grid loaded. A blank code only clears the
    ''' description.
    ''' </summary>
    Private Sub mskcdVerba_Leave() Handles mskCdVerba.Leave
        'Consiste Verba e altera Tab
        Try

            'Valida Campo
            If Not supValidaCampo(mskCdVerba) Then Exit Sub
            If Not supCampoPreenchido(mskCdVerba) Then
                lblDsVerba.Caption = ""
                Exit Sub
            End If

            If mskDtInicio.Text <> "" Then
                If Not IsDate6("01/" & mskDtInicio.FormattedText) Then
                    supSMsgBox("Data inválida " & mskDtInicio.FormattedText & ".", vbExclamation)
                    supVoltaCampo(mskDtInicio)
                    Exit Sub
                End If
            Else
                supSMsgBox("Informe a data de início.", vbExclamation)
                supVoltaCampo(mskDtInicio)
                Exit Sub

            End If

            'Valida Campo
            If Not supValidaCampo(mskCdVerba) Then Exit Sub

            If mskCdVerba.Text <> "" And Val(mskCdVerba.Text) <> 0 Then

                'Consiste Verba
                Consiste_Verba()
                If lblDsVerba.Caption = "" Then
                    supVoltaCampo(mskCdVerba)
                Else
                    CarregaGrid()
                End If

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The start month needs a matrícula first; a blank month defaults to the reference month.
    ''' </summary>
    Private Sub mskDtInicio_Enter() Handles mskDtInicio.Enter
        Try
            'Consiste a Data de início
            'Verifica se o campo está preenchido
            If Not supCampoPreenchido(txtCdMatricula) Then Exit Sub

            If mskDtInicio.Text = "" Then
                mskDtInicio.Text = Format6(glbDtRef, "mmyyyy", 0, 0)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Moving back to the matrícula or contract field skips these checks, so the user can change
    ''' the employee.
    ''' </summary>
    Private Sub mskDtInicio_Leave() Handles mskDtInicio.Leave
        'Verifica a data de início
        Try

            'Se estiver com a pilula na listagem de resultados
            If Me.ActiveControl6 Is txtCdMatricula Then Exit Sub
            If Me.ActiveControl6 Is mskSqContrato Then Exit Sub


            'Valida Campo
            If Not supValidaCampo(mskDtInicio) Then Exit Sub

            If mskDtInicio.Text <> "" Then

                'Verifica se a data é menor que 01/1753
                If CDbl(Format6("01/" & Format6(mskDtInicio.Text, "00/0000", 0, 0), "yyyymm", 0, 0)) < 175302 Then
                    supSMsgBox("Data Inicial não pode ser menor que 01/1753 (" & Format6(mskDtInicio.Text, "00/0000", 0, 0) & ").", vbExclamation)
                    supVoltaCampo(mskDtInicio)
                    Exit Sub
                End If

                'Verifica se o ano é menor que 1753
                If CDbl(Mid(Format6(mskDtInicio.Text, "00/0000", 0, 0), 4)) < 1753 Then
                    supSMsgBox("Data Inicial não pode ser menor que 01/1753 (" & Format6(mskDtInicio.Text, "00/0000", 0, 0) & ").", vbExclamation)
                    supVoltaCampo(mskDtInicio)
                    Exit Sub
                End If

            Else
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(mskDtInicio)
                Exit Sub

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' After an employee is chosen: the start month comes from the admission date, the rescisão
    ''' label is set only when that date exists, and the lotação is found by organogram code and the
    ''' employee's cdLocal, shown as masked code and name, or blank when the query fails or finds no
    ''' row.
    ''' </summary>
    Private Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        Try
            mskDtInicio.Text = Format6(SelecaoFuncionario.InformacaoDoFuncionario("dtAdmissao"), "mmyyyy", 0, 0)
            lblDtAdmissao.Caption = Format6(SelecaoFuncionario.InformacaoDoFuncionario("dtAdmissao"), "dd/mm/yyyy", 0, 0)
            If Not IsNullOrEmpty(SelecaoFuncionario.InformacaoDoFuncionario("dtRescisao")) Then
                lblDtRescisao.Caption = SelecaoFuncionario.InformacaoDoFuncionario("dtRescisao")
            End If

            glbSQL = "SELECT * FROM Lotacao WHERE cdOrganograma = " & LoccdOrganograma & " and cdLocal = " & BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "cdLocal")

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snpLotacao) Then
                lblLotacao.Caption = ""
                Exit Sub
            End If

            If Not snpLotacao.EOF Then
                lblLotacao.Caption = supEditaMascara(snpLotacao!cdLotacao.Value, LocMascara) & " - " & snpLotacao!nmLotacao.Value
            Else
                lblLotacao.Caption = ""
            End If
            snpLotacao.Close()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
