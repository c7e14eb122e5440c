' Exports the rows of a chosen VAR_TABELA table from the company database into a text file, either
' delimited by a separator or in fixed-width columns, through a three-tab form. The user picks a
' table and an output file on tab 1; the file is opened for output when the file name box loses
' focus. "Grade" then reads the table's fields into TabTabelaDBArquivo and shows them on tab 2,
' where the user chooses fields, start positions and widths, and tab 3 collects an optional filter
' in TabSelecao. "Executa" validates these settings, opens the filtered recordset and has
' AlimentaTabela write one line per row. Both grids are virtual and are fed from 1-based arrays
' whose index 0 is unused, while snpTabela, the open file number and the two open flags are shared
' across handlers, so Limpa and Unload close whatever is still open.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary


Public Class clrExportacao

    Inherits SUControlador

    ''' <summary>
    ''' Value stored in inExportar to mark a field for export; AlimentaTabela, cmdGrava_Click and
    ''' the header line compare against it by exact text.
    ''' </summary>
    Private Const CN_SIM As String = "Sim"
    Private Const CN_NAO As String = "Não"

    ''' <summary>
    ''' -1 while snpTabela holds the export recordset opened by cmdGrava_Click, so that
    ''' sbbButtonBar_Limpa knows it has to close it.
    ''' </summary>
    Private glbSnapShotAberto As Short
    ''' <summary>
    ''' -1 while locNumeroArquivo is open for output. It is set only by txtNMArquivoIntegracao_Leave
    ''' and reset after an export, a clear or an unload. cmdGradeCampos_Click refuses to build the
    ''' field grid without it.
    ''' </summary>
    Private glbArqIntegracaoAberto As Short
    ''' <summary>
    ''' Rows written by the current export. AlimentaTabela increments it, and cmdGrava_Click shows
    ''' it in the final message.
    ''' </summary>
    Private glbTotalRegistros As Integer
    ''' <summary>
    ''' One row per table field, starting at index 1 in field order, holding the name, type, size,
    ''' export flag, start position and width. It backs the tgrTabelaDB grid.
    ''' </summary>
    Private TabTabelaDBArquivo() As glbCamposTabela
    ''' <summary>
    ''' Shared recordset: the table list on server platforms, then a one-row read for field
    ''' metadata, then the filtered rows being exported.
    ''' </summary>
    Private snpTabela As DAORecordset
    Private locParent As Integer
    ''' <summary>
    ''' -1 until the first Form_Paint, which resets it so the form is cleared only once.
    ''' </summary>
    Private locPrimeiraVez As Short
    ''' <summary>
    ''' File number from FreeFile6 used for every write, close and reopen of the output file.
    ''' </summary>
    Private locNumeroArquivo As Short
    Private locNomeArquivo As String
    Private locProcessoCancelado As Short
    ''' <summary>
    ''' Readable field names parallel to TabTabelaDBArquivo (same 1-based index), written as the
    ''' optional header line.
    ''' </summary>
    Private TabNomesCampos() As String
    Private locnmDiretorio As String
    Private locNmArquivo As String
    Private locnmTabela As String
    ''' <summary>
    ''' Last table selection handled by cboTabela_Leave, so that leaving the combo without changing
    ''' it keeps the file name already typed.
    ''' </summary>
    Private locCboTabela As String
    Private locDsErro As String
    ''' <summary>
    ''' Filter rows for tab 3, starting at index 1. The grid row count equals the upper bound, so
    ''' the last row is often the blank row added by subIncluiLinhaSelecao.
    ''' </summary>
    Private TabSelecao() As glbSelecaoExportacao
    ''' <summary>
    ''' Physical table name, "VAR_TABELA" plus the code behind the chosen display name.
    ''' cmdGradeCampos_Click queries it for metadata, and an unfiltered export opens it directly.
    ''' </summary>
    Private locNomeTabelaBaseDados As String

#Region "Upgrade Support "
    ''' <summary>
    ''' ListIndex 0 is "Texto delimitado" and 1 is "Texto largura fixa" (added in Form_Load). Every
    ''' mode check in this class tests these two indexes.
    ''' </summary>
    Public WithEvents cboTipoFormatacao As SUControls.ISUComboBox
    Public WithEvents chkNmCamposPrimeiraLinha As SUControls.ISUCheckBox
    Public WithEvents txtSeparadorCampo As SUControls.ISUMask
    Public WithEvents cboFormatoData As SUControls.ISUComboBox
    Public WithEvents chkAno4Digitos As SUControls.ISUCheckBox
    Public WithEvents txtinDelimitadorData As SUControls.ISUMask
    ''' <summary>
    ''' Record counter that cmdGrava_Click moves onto the cancel-progress form with SetParent during
    ''' an export and hands back afterwards.
    ''' </summary>
    Public WithEvents panRegistroLido As SUControls.SUSSPanel
    Public WithEvents cboTabela As SUControls.ISUComboBox
    Public WithEvents txtNMArquivoIntegracao As SUControls.ISUMask
    ''' <summary>
    ''' Common dialog driven by Seleciona_Arquivo; its FileName is read back after the dialog
    ''' closes.
    ''' </summary>
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents cmdCamposTabela As SUControls.ISUCommandButton
    ''' <summary>
    ''' Tab control with three pages. The code addresses them as 1 to 3 through subAtivaTabDialog,
    ''' while the control's own Tab property counts from 0.
    ''' </summary>
    Public WithEvents picPrincipal As SUControls.ISUSSTab
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cmdFiltroOrelha As SUControls.ISUCommandButton
    ''' <summary>
    ''' Virtual filter grid: tgrSelecao_Fetch reads cells from TabSelecao, and the CellValidate and
    ''' KeyPress handlers write them back.
    ''' </summary>
    Public WithEvents tgrSelecao As SUControls.ISUGrid
    ''' <summary>
    ''' Virtual field grid backed by TabTabelaDBArquivo; columns 1 to 4 are the readable name,
    ''' export flag, start position and width.
    ''' </summary>
    Public WithEvents tgrTabelaDB As SUControls.ISUGrid
    Public WithEvents cmdOrigemDestino As SUControls.ISUCommandButton
    Public WithEvents Pagina1 As SUControls.ISUPictureBox
    Public WithEvents Pagina2 As SUControls.ISUPictureBox
    Public WithEvents Pagina3 As SUControls.ISUPictureBox
#End Region

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Writes the optional header line and then one line per row of snpTabela to the already open
    ''' locNumeroArquivo. It needs snpTabela open on the filtered rows, and it needs
    ''' TabTabelaDBArquivo and TabNomesCampos built by cmdGradeCampos_Click. It stops early when the
    ''' user confirms a cancel, leaving locProcessoCancelado nonzero for cmdGrava_Click to report.
    ''' </summary>
    Private Sub AlimentaTabela()

        Dim locCmdSQL As String
        Dim locLinhaRegistro As String
        Dim locConteudoCampo As Object
        Dim locFormatoData As String
        Dim locCampoVar As Short


        ' Fixed-width files never get a header line, whatever the checkbox says.
        If Me.cboTipoFormatacao.ListIndex = 1 Then
            Me.chkNmCamposPrimeiraLinha.Value = 0
        End If

        ' Each exported field name is followed by the separator, including the last one, matching
        ' the layout of the data lines. In fixed-width mode the separator box is cleared, so the
        ' pieces are simply joined.
        If Me.chkNmCamposPrimeiraLinha.Value = 1 Then
            If VB6ArrayMethods.UBound6(TabNomesCampos, 1) > 0 Then
                For locCampoVar = 1 To VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
                    If TabTabelaDBArquivo(locCampoVar).inExportar = CN_SIM Then
                        locCmdSQL = locCmdSQL & TabNomesCampos(locCampoVar) & Trim(Me.txtSeparadorCampo.Text)
                    End If
                Next
                VB6FileMethods.FilePrintLine6(locNumeroArquivo, locCmdSQL)
            End If
        End If

        locConteudoCampo = Nothing

        ' Turns the three-letter order (D = day, M = month, A = year) plus the four-digit option
        ' into a format string. For example, "AMD" without four digits gives "yy/mm/dd". An
        ' unexpected text leaves the format empty.
        Select Case Me.cboFormatoData.Text

            Case "DMA"
                If Me.chkAno4Digitos.Value = 1 Then
                    locFormatoData = "dd/mm/yyyy"
                Else
                    locFormatoData = "dd/mm/yy"
                End If

            Case "DAM"
                If Me.chkAno4Digitos.Value = 1 Then
                    locFormatoData = "dd/yyyy/mm"
                Else
                    locFormatoData = "dd/yy/mm"
                End If

            Case "MDA"
                If Me.chkAno4Digitos.Value = 1 Then
                    locFormatoData = "mm/dd/yyyy"
                Else
                    locFormatoData = "mm/dd/yy"
                End If

            Case "MAD"
                If Me.chkAno4Digitos.Value = 1 Then
                    locFormatoData = "mm/yyyy/dd"
                Else
                    locFormatoData = "mm/yy/dd"
                End If

            Case "ADM"
                If Me.chkAno4Digitos.Value = 1 Then
                    locFormatoData = "yyyy/dd/mm"
                Else
                    locFormatoData = "yy/dd/mm"
                End If

            Case "AMD"
                If Me.chkAno4Digitos.Value = 1 Then
                    locFormatoData = "yyyy/mm/dd"
                Else
                    locFormatoData = "yy/mm/dd"
                End If

        End Select

        ' Main loop: one output line per record, with a cancel check and a counter refresh after
        ' each line.
        Do While Not snpTabela.EOF
            glbTotalRegistros = glbTotalRegistros + 1
            locLinhaRegistro = ""

            For locCampoVar = 0 To snpTabela.Fields.Count - 1

                ' Field position i of the recordset maps to grid row i+1. A field is written only
                ' if its name contains the row's nmCampo and the row is marked "Sim".
                If InStr(1, snpTabela.Fields(locCampoVar).Name, TabTabelaDBArquivo(locCampoVar + 1).nmCampo, vbTextCompare) > 0 And TabTabelaDBArquivo(locCampoVar + 1).inExportar = CN_SIM Then
                    ' nrCampoIntegracao holds the row's own 1-based index (set in
                    ' cmdGradeCampos_Click), so minus 1 it selects the same recordset field by
                    ' position.
                    locConteudoCampo = snpTabela(snpTabela.Fields(CShort(TabTabelaDBArquivo(locCampoVar + 1).nrCampoIntegracao) - 1).Name).Value

                    ' Null values are written as empty text, so they still produce a separator or
                    ' padding.
                    If IsNull(locConteudoCampo) Then
                        locConteudoCampo = ""
                    End If

                    ' Type 8 values are formatted with the date format chosen above. Each Mid
                    ' assignment replaces the first "/" still left, so two of them change both
                    ' slashes. For example, "25/03/2024" with delimiter "-" becomes "25-03-2024".
                    If TabTabelaDBArquivo(locCampoVar + 1).tpCampo = 8 Then
                        If locConteudoCampo <> "" Then
                            locConteudoCampo = VB6Methods.Format6(locConteudoCampo, locFormatoData, 0, 0)

                            If Trim(Me.txtinDelimitadorData.Text) <> "" Then
                                Mid(locConteudoCampo, InStr(1, locConteudoCampo, "/", vbTextCompare), 1) = Trim(Me.txtinDelimitadorData.Text)
                                Mid(locConteudoCampo, InStr(1, locConteudoCampo, "/", vbTextCompare), 1) = Trim(Me.txtinDelimitadorData.Text)
                            End If
                        End If
                    End If

                    ' A start position of 0 (set by cmdGrava_Click in delimited mode when none is
                    ' given) writes the value uncut. Otherwise the value is padded to reach
                    ' start+width-1 characters and then cut with Mid.
                    If CShort(TabTabelaDBArquivo(locCampoVar + 1).inPosicaoInicial) > 0 Then
                        If VB6Methods.Len6(locConteudoCampo) < CShort(TabTabelaDBArquivo(locCampoVar + 1).inPosicaoInicial) + _
                            CShort(TabTabelaDBArquivo(locCampoVar + 1).inQtdadeBytes) - 1 Then
                            ' Types 10 and 12 are padded on the right with spaces, and all others
                            ' on the left with zeros. For example, text "ABC" with start 1 and
                            ' width 5 gives "ABC  ", number 42 with width 6 gives "000042", and
                            ' "12345678" with start 3 and width 4 gives "3456".
                            If TabTabelaDBArquivo(locCampoVar + 1).tpCampo = 10 Or TabTabelaDBArquivo(locCampoVar + 1).tpCampo = 12 Then
                                locConteudoCampo = locConteudoCampo & VB6Methods.String6(CShort(TabTabelaDBArquivo(locCampoVar + 1).inPosicaoInicial) + _
                                    CShort(TabTabelaDBArquivo(locCampoVar + 1).inQtdadeBytes) - 1 - VB6Methods.Len6(locConteudoCampo), " ")
                            Else
                                locConteudoCampo = VB6Methods.String6(CShort(TabTabelaDBArquivo(locCampoVar + 1).inPosicaoInicial) + _
                                    CShort(TabTabelaDBArquivo(locCampoVar + 1).inQtdadeBytes) - 1 - VB6Methods.Len6(locConteudoCampo), "0") & locConteudoCampo
                            End If
                        End If
                        locConteudoCampo = Mid(CStr(locConteudoCampo), CShort(TabTabelaDBArquivo(locCampoVar + 1).inPosicaoInicial), CShort(TabTabelaDBArquivo(locCampoVar + 1).inQtdadeBytes))
                    End If

                    ' Every field, the last one included, gets the trimmed separator appended, for
                    ' example "a&b&".
                    locLinhaRegistro = locLinhaRegistro & (locConteudoCampo & Trim(Me.txtSeparadorCampo.Text))
                End If
            Next locCampoVar
            VB6FileMethods.FilePrintLine6(locNumeroArquivo, locLinhaRegistro)

            ' Polls the cancel form once per record. Answering No clears the flag and lets the
            ' form process events before continuing.
            locProcessoCancelado = subVerificaCancelamento(GPForms.frmCancelaProcesso)

            If locProcessoCancelado Then
                Select Case supFMsgBox("Confirma cancelamento?", vbYesNo + vbQuestion + vbDefaultButton2, 0)
                    Case vbYes
                        Exit Do
                    Case Else
                        locProcessoCancelado = 0
                        VB6Methods.DoEvents6()
                End Select
            End If

            ' Refreshes the counter only when the count ends in 0, that is every 10 records, to
            ' limit repainting.
            If Right(CStr(glbTotalRegistros), 1) = "0" Then
                Me.panRegistroLido.Caption = CStr(glbTotalRegistros)
            End If

            snpTabela.MoveNext()
        Loop
    End Sub

    ''' <summary>
    ''' When the table choice changes, clears the file name and derives the physical table name from
    ''' the code that BuscaCodigoTabela returns for the chosen display name.
    ''' </summary>
    Public Sub cboTabela_Leave()

        Dim locCodigoTabela As Integer

        Try
            If Not supValidaCampo(Me.cboTabela) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(Me.cboTabela) Then
                Exit Sub
            End If

            ' Leaving the combo without a new choice keeps the file name already entered.
            If Me.cboTabela.Text = Me.locCboTabela Then
                Exit Sub
            End If

            Me.txtNMArquivoIntegracao.Clear()

            Me.locCboTabela = Me.cboTabela.Text

            locCodigoTabela = BuscaCodigoTabela(Me.cboTabela.Text)

            Me.locNomeTabelaBaseDados = "VAR_TABELA" & CStr(locCodigoTabela)

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Only delimited mode (index 0) allows a separator. Switching modes always empties it, so
    ''' fixed-width lines are written without one.
    ''' </summary>
    Public Sub cboTipoFormatacao_Change()

        Try
            Me.txtSeparadorCampo.Clear()
            Me.txtSeparadorCampo.Enabled = False

            If Me.cboTipoFormatacao.ListIndex = 0 Then
                Me.txtSeparadorCampo.Enabled = True
            End If

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same reset as cboTipoFormatacao_Change, for selection by mouse.
    ''' </summary>
    Public Sub cboTipoFormatacao_Click()

        Try
            Me.txtSeparadorCampo.Clear()
            Me.txtSeparadorCampo.Enabled = False

            If Me.cboTipoFormatacao.ListIndex = 0 Then
                Me.txtSeparadorCampo.Enabled = True
            End If

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The header option applies only to delimited files; choosing fixed width disables and unticks
    ''' it.
    ''' </summary>
    Public Sub cboTipoFormatacao_Leave()

        Try
            If Not supValidaCampo(Me.cboTipoFormatacao) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(Me.cboTipoFormatacao) Then
                Exit Sub
            End If

            Me.chkNmCamposPrimeiraLinha.Enabled = True

            If Me.cboTipoFormatacao.ListIndex = 1 Then
                Me.chkNmCamposPrimeiraLinha.Enabled = False
                Me.chkNmCamposPrimeiraLinha.Value = 0
            End If

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Lets Enter toggle the checkbox, as a space or a click would.
    ''' </summary>
    Public Sub chkAno4Digitos_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try
            If KeyCode = vbKeyReturn Then
                Me.chkAno4Digitos.Value = If(Me.chkAno4Digitos.Value = 1, 0, 1)
            End If

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub chkNmCamposPrimeiraLinha_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try
            If KeyCode = vbKeyReturn Then
                Me.chkNmCamposPrimeiraLinha.Value = If(Me.chkNmCamposPrimeiraLinha.Value = 1, 0, 1)
            End If

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the save dialog with a TXT filter. Only the name is copied here; the file is opened
    ''' later, when txtNMArquivoIntegracao_Leave runs. A cancelled or failed dialog empties the box.
    ''' </summary>
    Public Sub txtNMArquivoIntegracao_ButtonClick()

        Dim locFlags As Integer
        Dim locDefaultExt As String = ""
        Dim locFilename As String = ""
        Dim locDialogTitle As String = ""
        Dim locFilterIndex As Short
        Dim locFilter As String = ""
        Dim locAction As Short

        Try
            VB6Methods.DoEvents6()

            locFlags = 2048
            locDefaultExt = "TXT"
            locFilename = "*.TXT"
            locDialogTitle = "Nome do Arquivo de Integração"
            locFilterIndex = 1
            locFilter = "Arquivo de Integração (*.TXT)"
            ' Seleciona_Arquivo skips its existence check for action 2, so a new file name is
            ' accepted.
            locAction = 2
            If Not Seleciona_Arquivo(locFlags, locDefaultExt, locFilename, _
                                     locDialogTitle, locFilterIndex, locFilter, locAction) Then
                Me.txtNMArquivoIntegracao.Clear()
            Else
                Me.txtNMArquivoIntegracao.Text = Me.cmd.FileName
            End If

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Moves focus to the tab control first, then shows tab 2 (fields).
    ''' </summary>
    Public Sub cmdCamposTabela_Click()

        Try
            VB6Methods.DoEvents6()

            supVoltaCampo(Me.picPrincipal)

            subAtivaTabDialog(0, 0, 2)

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Dispatches the custom toolbar buttons: "Grade" builds the field grid and "Executa" runs the
    ''' export. Errors here show a translated message box instead of going through supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try
            Select Case parEvento
                Case "Grade"
                    cmdGradeCampos_Click()

                Case "Executa"
                    cmdGrava_Click()
            End Select

        Catch ex As System.Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Moves focus to the tab control, then shows tab 3 (filter).
    ''' </summary>
    Public Sub cmdFiltroOrelha_Click()

        Try
            VB6Methods.DoEvents6()

            supVoltaCampo(Me.picPrincipal)

            subAtivaTabDialog(0, 0, 3)

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the chosen table's fields into TabTabelaDBArquivo, fills both grids, and locks the
    ''' table and file choices so they match the open file. It requires a table and a file name. If
    ''' the file is not open yet, it switches to tab 1 and opens it through
    ''' txtNMArquivoIntegracao_Leave, then returns, so Grade must be pressed again.
    ''' </summary>
    Private Sub cmdGradeCampos_Click()

        Dim locColuna As Short
        Dim locColunaDB As Short
        Dim locNomeCampo As String = ""
        Dim locCodigoTabela As String

        Try
            If Not funCampoPreenchido(Me.cboTabela) Then
                Exit Sub
            End If

            If Not funCampoPreenchido(Me.txtNMArquivoIntegracao) Then
                Exit Sub
            End If

            Dim Campos() As glbCamposTabela

            If Not glbArqIntegracaoAberto Then
                subAtivaTabDialog(0, 0, 1)
                txtNMArquivoIntegracao_Leave()
                Exit Sub
            End If

            If Not funCampoPreenchido(Me.cboTipoFormatacao) Then
                Exit Sub
            End If

            ' Delimited mode cannot proceed without a separator.
            If Me.cboTipoFormatacao.ListIndex = 0 AndAlso Not funCampoPreenchido(Me.txtSeparadorCampo) Then
                Exit Sub
            End If

            ReDim TabTabelaDBArquivo(0)


            ' Reads one row only, so that snpTabela exposes the field list with names, types and
            ' sizes. A failure clears the form.
            glbSQL = "SELECT TOP 1 * from " & locNomeTabelaBaseDados
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, sulRecordSetTipoDao, glbPlataforma, snpTabela) Then
                supLimpaForm(Me.Form)
                Exit Sub
            End If
            ReDim Campos(0)

            If glbPlataforma <> 1 Then
                If glbPlataforma = 2 Then
                    glbSQL = "Select syscolumns.NAME as name, systypes.name as Type, syscolumns.length as size, " & _
                             " syscolumns.colstat"
                    glbSQL = glbSQL & " from (syscolumns inner join sysobjects on"
                    glbSQL = glbSQL & " syscolumns.id=sysobjects.id)"
                    glbSQL = glbSQL & " inner join systypes on"
                    glbSQL = glbSQL & " systypes.xtype= syscolumns.xtype and"
                    glbSQL = glbSQL & " systypes.xusertype = syscolumns.xusertype"
                    glbSQL = glbSQL & " where " & " sysobjects.name='" & Replace(cboTabela.Text, "'", "''") & "'"
                    glbSQL = glbSQL & " and sysobjects.type ='U'"
                    glbSQL = glbSQL & " ORDER BY syscolumns.colid"
                Else
                    glbSQL = "select COLUMN_NAME as name, DATA_TYPE as type, DATA_LENGTH as ""size"" from USER_tab_columns WHERE"
                    glbSQL = glbSQL & " TABLE_NAME='" & UCase(Replace(cboTabela.Text, "'", "''")) & "' ORDER BY COLUMN_ID"
                End If

                If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, sulRecordSetTipoDao, glbPlataforma) Then
                    supLimpaForm(Me.Form)
                    Exit Sub
                End If

                Do While Not glbSnapShot.EOF
                    ReDim Preserve Campos(VB6ArrayMethods.UBound6(Campos, 1) + 1)
                    Campos(VB6ArrayMethods.UBound6(Campos, 1)).nmCampo = UCase(glbSnapShot("Name").Value)
                    Campos(VB6ArrayMethods.UBound6(Campos, 1)).nmCampoTraduzido = UCase(glbSnapShot("type").Value)
                    Campos(VB6ArrayMethods.UBound6(Campos, 1)).vlTamanhoCampo = CShort(glbSnapShot("Size").Value)
                    glbSnapShot.MoveNext()
                Loop
                glbSnapShot.Close()
            End If

            ' Builds one grid row per field, in recordset order. Each row starts as exported and
            ' records its own index as nrCampoIntegracao, which AlimentaTabela uses to read the
            ' value.
            For locColunaDB = 0 To snpTabela.Fields.Count - 1
                ReDim Preserve Me.TabTabelaDBArquivo(VB6ArrayMethods.UBound6(Me.TabTabelaDBArquivo, 1) + 1)

                Me.TabTabelaDBArquivo(VB6ArrayMethods.UBound6(Me.TabTabelaDBArquivo, 1)).nmCampo = snpTabela.Fields(locColunaDB).Name
                Me.TabTabelaDBArquivo(VB6ArrayMethods.UBound6(Me.TabTabelaDBArquivo, 1)).tpCampo = CShort(snpTabela.Fields(locColunaDB).Type)
                Me.TabTabelaDBArquivo(VB6ArrayMethods.UBound6(Me.TabTabelaDBArquivo, 1)).vlTamanhoCampo = CShort(snpTabela.Fields(locColunaDB).Size)
                Me.TabTabelaDBArquivo(VB6ArrayMethods.UBound6(Me.TabTabelaDBArquivo, 1)).nrCampoIntegracao = CStr(VB6ArrayMethods.UBound6(Me.TabTabelaDBArquivo, 1))
                Me.TabTabelaDBArquivo(VB6ArrayMethods.UBound6(Me.TabTabelaDBArquivo, 1)).inExportar = CN_SIM
                ' Fixed-width mode pre-fills start 1 and a default width per field type. Types 8,
                ' 22 and 23 get 19, type 10 gets the field size, and unlisted types get 1. The
                ' user edits these values on tab 2.
                If Me.cboTipoFormatacao.ListIndex = 1 Then
                    Me.TabTabelaDBArquivo(VB6ArrayMethods.UBound6(Me.TabTabelaDBArquivo, 1)).inPosicaoInicial = "1"
                    Select Case Me.TabTabelaDBArquivo(VB6ArrayMethods.UBound6(Me.TabTabelaDBArquivo, 1)).tpCampo
                        Case 1
                            Me.TabTabelaDBArquivo(VB6ArrayMethods.UBound6(Me.TabTabelaDBArquivo, 1)).inQtdadeBytes = "1"
                        Case 2
                            Me.TabTabelaDBArquivo(VB6ArrayMethods.UBound6(Me.TabTabelaDBArquivo, 1)).inQtdadeBytes = "3"
                        Case 5
                            Me.TabTabelaDBArquivo(VB6ArrayMethods.UBound6(Me.TabTabelaDBArquivo, 1)).inQtdadeBytes = "21"
                        Case 8
                            Me.TabTabelaDBArquivo(VB6ArrayMethods.UBound6(Me.TabTabelaDBArquivo, 1)).inQtdadeBytes = "19"
                        Case 22
                            Me.TabTabelaDBArquivo(VB6ArrayMethods.UBound6(Me.TabTabelaDBArquivo, 1)).inQtdadeBytes = "19"                          'tp Hora
                        Case 23
                            Me.TabTabelaDBArquivo(VB6ArrayMethods.UBound6(Me.TabTabelaDBArquivo, 1)).inQtdadeBytes = "19"
                        Case 7
                            Me.TabTabelaDBArquivo(VB6ArrayMethods.UBound6(Me.TabTabelaDBArquivo, 1)).inQtdadeBytes = "21"
                        Case 21
                            Me.TabTabelaDBArquivo(VB6ArrayMethods.UBound6(Me.TabTabelaDBArquivo, 1)).inQtdadeBytes = "21"
                        Case 3
                            Me.TabTabelaDBArquivo(VB6ArrayMethods.UBound6(Me.TabTabelaDBArquivo, 1)).inQtdadeBytes = "6"
                        Case 4
                            Me.TabTabelaDBArquivo(VB6ArrayMethods.UBound6(Me.TabTabelaDBArquivo, 1)).inQtdadeBytes = "11"
                        Case 11
                            Me.TabTabelaDBArquivo(VB6ArrayMethods.UBound6(Me.TabTabelaDBArquivo, 1)).inQtdadeBytes = "11"
                        Case 12
                            Me.TabTabelaDBArquivo(VB6ArrayMethods.UBound6(Me.TabTabelaDBArquivo, 1)).inQtdadeBytes = "512"
                        Case 6
                            Me.TabTabelaDBArquivo(VB6ArrayMethods.UBound6(Me.TabTabelaDBArquivo, 1)).inQtdadeBytes = "13"
                        Case 10
                            Me.TabTabelaDBArquivo(VB6ArrayMethods.UBound6(Me.TabTabelaDBArquivo, 1)).inQtdadeBytes = Me.TabTabelaDBArquivo(VB6ArrayMethods.UBound6(Me.TabTabelaDBArquivo, 1)).vlTamanhoCampo
                        Case 19
                            Me.TabTabelaDBArquivo(VB6ArrayMethods.UBound6(Me.TabTabelaDBArquivo, 1)).inQtdadeBytes = "18"
                        Case Else
                            Me.TabTabelaDBArquivo(VB6ArrayMethods.UBound6(Me.TabTabelaDBArquivo, 1)).inQtdadeBytes = "1"
                    End Select
                End If
                locNomeCampo = ""
                ' Builds a readable name from the two-letter prefix plus the rest of the field
                ' name. For example, "dtAdmissao" becomes "Data Admissao", stored in lowercase as
                ' "data admissao".
                Select Case LCase(Mid(snpTabela.Fields(locColunaDB).Name, 1, 2))
                    Case "cd"
                        locNomeCampo = "Código "
                    Case "dt"
                        locNomeCampo = "Data "
                    Case "pc"
                        locNomeCampo = "Percentual "
                    Case "tp"
                        locNomeCampo = "Tipo "
                    Case "ds"
                        locNomeCampo = "Descrição "
                    Case "nr"
                        locNomeCampo = "Número "
                    Case "in"
                        locNomeCampo = "Indicador "
                    Case "nm"
                        locNomeCampo = "Nome "
                    Case "hr"
                        locNomeCampo = "Hora "
                    Case "id"
                        locNomeCampo = "Identificador "
                    Case "vl"
                        locNomeCampo = "Valor "
                    Case "qt"
                        locNomeCampo = "Qtdade "
                    Case "st"
                        locNomeCampo = "Situação "
                    Case "na"
                        locNomeCampo = "Descrição "
                    Case "sg"
                        locNomeCampo = "Sigla "
                End Select

                ' Names without a known prefix in a VAR_TABELA table are looked up with
                ' ProcuraCampoBoletimVar. The table code is taken after "VAR_TABELA", and the
                ' field number comes from the name's characters from the sixth on, which must
                ' convert to a number. A name that is found is shown as "007-name" for field 7;
                ' one that is not found keeps the raw field name.
                If locNomeCampo = "" Then
                    If InStr(1, locNomeTabelaBaseDados, "VAR_TABELA", vbTextCompare) > 0 Then
                        If UCase(snpTabela.Fields(locColunaDB).Name) <> UCase("cdTipoCadastro") AndAlso UCase(snpTabela.Fields(locColunaDB).Name) <> UCase("nrCadastro") Then
                            locCodigoTabela = Mid(locNomeTabelaBaseDados, InStr(locNomeTabelaBaseDados, "VAR_TABELA") + 10)
                            locColuna = CShort(Mid(snpTabela.Fields(locColunaDB).Name, 6))
                            locNomeCampo = ProcuraCampoBoletimVar(locCodigoTabela, locColuna)
                        End If
                        If locNomeCampo = "" Then
                            locNomeCampo = snpTabela.Fields(locColunaDB).Name
                        Else
                            locNomeCampo = VB6Methods.Format6(locColuna, "000", 0, 0) & "-" & locNomeCampo
                        End If
                    Else
                        locNomeCampo = snpTabela.Fields(locColunaDB).Name
                    End If
                Else
                    locNomeCampo = locNomeCampo & Mid(snpTabela.Fields(locColunaDB).Name, 3)
                End If

                Me.TabTabelaDBArquivo(VB6ArrayMethods.UBound6(Me.TabTabelaDBArquivo, 1)).nmCampoTraduzido = LCase(locNomeCampo)

                ' Adds the name to the drop-down list of the filter grid's column 1, so filter
                ' rows can pick only fields of this table.
                Me.tgrSelecao.VListColumn = 1
                Me.tgrSelecao.VListData(locColunaDB + 1) = LCase(locNomeCampo)
            Next locColunaDB

            ' The grid opens on row 1, column 2 (the export flag). A table without fields closes
            ' the output file and resets the form.
            If VB6ArrayMethods.UBound6(Me.TabTabelaDBArquivo, 1) > 0 Then
                With Me.tgrTabelaDB
                    .Rows = VB6ArrayMethods.UBound6(Me.TabTabelaDBArquivo, 1)
                    .RowIndex = 1
                    .ColumnIndex = 2
                    .Refresh(0)
                End With
            Else
                supSMsgBox("Tabela " & Me.cboTabela.Text & " não contém campos definidos!", vbCritical)
                VB6FileMethods.FileClose6(Me.locNumeroArquivo)
                Err.Number = 0
                Me.glbArqIntegracaoAberto = 0
                supLimpaForm(Me.Form)
                Exit Sub
            End If

            ' Header names are rebuilt with the same 1-based index as TabTabelaDBArquivo, which
            ' AlimentaTabela relies on.
            ReDim Me.TabNomesCampos(0)

            For locColunaDB = 1 To VB6ArrayMethods.UBound6(Me.TabTabelaDBArquivo, 1)
                ReDim Preserve Me.TabNomesCampos(VB6ArrayMethods.UBound6(Me.TabNomesCampos, 1) + 1)
                Me.TabNomesCampos(VB6ArrayMethods.UBound6(Me.TabNomesCampos, 1)) = Me.TabTabelaDBArquivo(locColunaDB).nmCampoTraduzido
            Next locColunaDB

            ' Starts the filter with a single blank row.
            ReDim Me.TabSelecao(0)

            subIncluiLinhaSelecao()

            Me.tgrSelecao.Enabled = True

            Me.tgrSelecao.RowIndex = 1
            Me.tgrSelecao.Refresh(0)

            Me.tgrTabelaDB.Enabled = True

            Call subAtivaTabDialog(0, 0, 2)

            Me.sbbButtonBar.Buttons("Executa").Enabled = True

            ' Locking the table and file boxes keeps the field list and the open file from
            ' changing until Limpa.
            Me.cboTabela.Enabled = False
            Me.txtNMArquivoIntegracao.Enabled = False

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Validates the field settings and the filter, builds the WHERE clause, opens the rows and
    ''' calls AlimentaTabela. It then closes the file and recordset and reports the count. Failures
    ''' in the checks go to Grava_Err. From the filter build onward they go to GravaSnapShot_Err,
    ''' and invalid filter values jump to SelecaoInvalida.
    ''' </summary>
    Private Sub cmdGrava_Click()
        Dim loclinTabSelecao As Short
        Dim loclinTabSelecaoExec As Short
        Dim locAbrePar As Short
        Dim locFechaPar As Short
        Dim locFimSelecao As Short
        Dim locCmdSQL As String
        Dim locMsgErro As String

        On Error GoTo Grava_Err

        Dim locConta As Short

        ' -1 if at least one field is marked "Sim"; an export with no fields is refused.
        locConta = 0
        For loclinTabSelecao = 1 To VB6ArrayMethods.UBound6(Me.TabTabelaDBArquivo, 1)
            If Me.TabTabelaDBArquivo(loclinTabSelecao).inExportar = CN_SIM Then
                locConta = -1
                Exit For
            End If
        Next loclinTabSelecao
        If Not locConta Then
            supSMsgBox("Nenhum campo foi selecionado para exportação!", vbExclamation)
            Call subAtivaTabDialog(0, 0, 2)
            Exit Sub
        End If

        For loclinTabSelecao = 1 To VB6ArrayMethods.UBound6(Me.TabTabelaDBArquivo, 1)
            If Me.TabTabelaDBArquivo(loclinTabSelecao).inExportar = CN_SIM Then
                ' In delimited mode, empty widths become "0", and a missing start or a zero width
                ' sets start "0", which tells AlimentaTabela not to cut. Fixed-width mode requires
                ' both values nonzero and moves to the offending cell.
                If Me.cboTipoFormatacao.ListIndex = 0 Then
                    Me.TabTabelaDBArquivo(loclinTabSelecao).inQtdadeBytes = If(Me.TabTabelaDBArquivo(loclinTabSelecao).inQtdadeBytes = "", "0", Me.TabTabelaDBArquivo(loclinTabSelecao).inQtdadeBytes)
                    Me.TabTabelaDBArquivo(loclinTabSelecao).inPosicaoInicial = If(Me.TabTabelaDBArquivo(loclinTabSelecao).inPosicaoInicial = "" Or Me.TabTabelaDBArquivo(loclinTabSelecao).inQtdadeBytes = "0", "0", Me.TabTabelaDBArquivo(loclinTabSelecao).inPosicaoInicial)
                Else
                    If Me.TabTabelaDBArquivo(loclinTabSelecao).inPosicaoInicial = "" Or Me.TabTabelaDBArquivo(loclinTabSelecao).inPosicaoInicial = "0" Then
                        supSMsgBox("Posição inicial inválida!", vbExclamation)
                        Call subAtivaTabDialog(0, 0, 2)
                        Me.tgrTabelaDB.RowIndex = loclinTabSelecao
                        Me.tgrTabelaDB.ColumnIndex = 3
                        Exit Sub
                    End If
                    If Me.TabTabelaDBArquivo(loclinTabSelecao).inQtdadeBytes = "" Or Me.TabTabelaDBArquivo(loclinTabSelecao).inQtdadeBytes = "0" Then
                        supSMsgBox("Largura inválida!", vbExclamation)
                        Call subAtivaTabDialog(0, 0, 2)
                        Me.tgrTabelaDB.RowIndex = loclinTabSelecao
                        Me.tgrTabelaDB.ColumnIndex = 4
                        Exit Sub
                    End If
                End If
            End If
        Next loclinTabSelecao

        ' In a delimited file, a separator equal to the date delimiter would split each date into
        ' several fields.
        If Me.cboTipoFormatacao.ListIndex = 0 Then
            If Trim(Me.txtSeparadorCampo.Text) = Trim(Me.txtinDelimitadorData.Text) Then
                supSMsgBox("Separador de campo deve ser diferente do delimitador de data!", vbExclamation)
                Call subAtivaTabDialog(0, 0, 1)
                supVoltaCampo(Me.txtSeparadorCampo)
                Exit Sub
            End If
        End If

        ' A last filter row with no field is the blank row left for input, so it is ignored.
        If Me.TabSelecao(VB6ArrayMethods.UBound6(Me.TabSelecao, 1)).nmCampo = "" Then
            loclinTabSelecaoExec = VB6ArrayMethods.UBound6(Me.TabSelecao, 1) - 1
        Else
            loclinTabSelecaoExec = VB6ArrayMethods.UBound6(Me.TabSelecao, 1)
        End If

        ' Counts open and close parentheses by condition text. "))" counts 2, and any other ")"
        ' counts 1. For example, rows "e (" and ") fim" give 1 and 1, which balance.
        For loclinTabSelecao = 1 To loclinTabSelecaoExec
            If InStr(1, Me.TabSelecao(loclinTabSelecao).dsCondicao, "(", vbTextCompare) > 0 Then
                locAbrePar = locAbrePar + 1
            End If
            If InStr(1, Me.TabSelecao(loclinTabSelecao).dsCondicao, "))", vbTextCompare) > 0 Then
                locFechaPar = locFechaPar + 2
            ElseIf InStr(1, Me.TabSelecao(loclinTabSelecao).dsCondicao, ")", vbTextCompare) > 0 Then
                locFechaPar = locFechaPar + 1
            End If
            If InStr(1, Me.TabSelecao(loclinTabSelecao).dsCondicao, "fim", vbTextCompare) > 0 Then
                locFimSelecao = locFimSelecao + 1
            End If
        Next loclinTabSelecao

        If locAbrePar <> locFechaPar Then
            supSMsgBox("Quantidade de parênteses incorreto.", vbExclamation)
            Call subAtivaTabDialog(0, 0, 3)
            Exit Sub
        End If

        ' A non-empty filter must contain "fim" exactly once, and it must be in the last counted
        ' row.
        If loclinTabSelecaoExec > 0 And locFimSelecao = 0 Then
            supSMsgBox("Não foi colocado fim na expressão.", vbExclamation)
            Call subAtivaTabDialog(0, 0, 3)
            Exit Sub
        End If

        If locFimSelecao > 1 Then
            supSMsgBox("Expressão possui mais de uma condição de fim.", vbExclamation)
            Call subAtivaTabDialog(0, 0, 3)
            Exit Sub
        End If

        If loclinTabSelecaoExec > 0 And InStr(1, Me.TabSelecao(loclinTabSelecaoExec).dsCondicao, "fim", vbTextCompare) = 0 Then
            supSMsgBox("Expressão não possui fim na última condição.", vbExclamation)
            Call subAtivaTabDialog(0, 0, 3)
            Exit Sub
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        Me.glbSnapShotAberto = 0
        locCmdSQL = ""

        ' From here, errors go through supVerificaErro: result 1 retries the failing line, 2
        ' clears the form, and anything else just leaves.
        On Error GoTo GravaSnapShot_Err

        glbSQL = ""
        For loclinTabSelecao = 1 To loclinTabSelecaoExec
            If Me.TabSelecao(loclinTabSelecao).nmCampo = "" Then
                Exit For
            End If

            ' The operator is the first two characters of the drop-down text, trimmed. For
            ' example, "> Maior" gives ">" and "<> Diferente" gives "<>". Anything else is
            ' rejected.
            If Array.IndexOf(New String() {">", "<", "=", "<>", ">=", "<="}, Trim(Left(TabSelecao(loclinTabSelecao).dsArgumento, 2))) < 0 Then
                GoTo SelecaoInvalida
            End If

            glbSQL = glbSQL & TabSelecao(loclinTabSelecao).nmCampo & " "
            glbSQL = glbSQL & Left(TabSelecao(loclinTabSelecao).dsArgumento, 2) & " "

            ' Type "A" values are quoted with doubled single quotes, and type "D" values must be
            ' dates and are written as #mm/dd/yyyy#.
            If Me.TabSelecao(loclinTabSelecao).tpCampo = "A" Then
                glbSQL = glbSQL & "'"
            End If

            If Me.TabSelecao(loclinTabSelecao).tpCampo = "D" Then
                If Not IsDate(Me.TabSelecao(loclinTabSelecao).DsConteudo) Then
                    GoTo SelecaoInvalida
                End If
                glbSQL = glbSQL & "#"
                glbSQL = glbSQL & VB6Methods.Format6(Me.TabSelecao(loclinTabSelecao).DsConteudo, "mm/dd/yyyy", 0, 0)
            ElseIf Me.TabSelecao(loclinTabSelecao).tpCampo = "N" And Me.TabSelecao(loclinTabSelecao).vlDecimaisCampo > 0 Then
                If InStr(1, Me.TabSelecao(loclinTabSelecao).DsConteudo, ",", vbTextCompare) > 0 Then
                    Mid(Me.TabSelecao(loclinTabSelecao).DsConteudo, InStr(1, Me.TabSelecao(loclinTabSelecao).DsConteudo, ",", vbTextCompare), 1) = "."
                End If
                If Not funValorNumerico(CStr(Me.TabSelecao(loclinTabSelecao).DsConteudo)) Then
                    GoTo SelecaoInvalida
                End If
                glbSQL = glbSQL & Me.TabSelecao(loclinTabSelecao).DsConteudo
            ElseIf InStr(1, Me.TabSelecao(loclinTabSelecao).nmCampo, "nrCadastro", vbTextCompare) > 0 And VB6Methods.Len6(Me.TabSelecao(loclinTabSelecao).DsConteudo) > 1 Then
                If Not funValorNumerico(Left(CStr(Me.TabSelecao(loclinTabSelecao).DsConteudo), VB6Methods.Len6(CStr(Me.TabSelecao(loclinTabSelecao).DsConteudo)) - 1)) Then
                    GoTo SelecaoInvalida
                End If
                glbSQL = glbSQL & Left(CStr(Me.TabSelecao(loclinTabSelecao).DsConteudo), VB6Methods.Len6(CStr(Me.TabSelecao(loclinTabSelecao).DsConteudo)) - 1)
            ElseIf Me.TabSelecao(loclinTabSelecao).tpCampo = "A" Then
                glbSQL = glbSQL & Replace(CStr(Me.TabSelecao(loclinTabSelecao).DsConteudo), "'", "''")
            Else
                If Not funValorNumerico(CStr(Me.TabSelecao(loclinTabSelecao).DsConteudo)) Then
                    GoTo SelecaoInvalida
                End If
                glbSQL = glbSQL & Me.TabSelecao(loclinTabSelecao).DsConteudo
            End If

            If Me.TabSelecao(loclinTabSelecao).tpCampo = "A" Then
                glbSQL = glbSQL & "'"
            End If

            If Me.TabSelecao(loclinTabSelecao).tpCampo = "D" Then
                glbSQL = glbSQL & "#"
            End If

            ' Maps each condition in the column 4 list to SQL connectors. "fim" adds nothing, and
            ' ")) fim" falls to Case Else and adds "))".
            Select Case Me.TabSelecao(loclinTabSelecao).dsCondicao
                Case "e"
                    glbSQL = glbSQL & " and "
                Case "ou"
                    glbSQL = glbSQL & " or "
                Case "e ("
                    glbSQL = glbSQL & " and ("
                Case "ou ("
                    glbSQL = glbSQL & " or ("
                Case ") e"
                    glbSQL = glbSQL & ") and "
                Case ") ou"
                    glbSQL = glbSQL & ") or "
                Case "fim"
                    glbSQL = glbSQL
                Case ") fim"
                    glbSQL = glbSQL & ")"
                Case Else
                    glbSQL = glbSQL & "))"
            End Select
        Next loclinTabSelecao

        ' With no filter, only the table name is passed, so the whole table is opened. Otherwise a
        ' SELECT with the built WHERE clause is used.
        If glbSQL = "" Then
            locCmdSQL = Trim(locNomeTabelaBaseDados)
        Else
            locCmdSQL = "SELECT * FROM " & Trim(Me.cboTabela.Text)
            locCmdSQL = locCmdSQL & " WHERE " & glbSQL
        End If

        If Not supCreateRecordset(locCmdSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, sulRecordSetTipoDao, glbPlataforma, _
                          snpTabela) Then

            supLimpaForm(Me.Form)
            Exit Sub
        End If
        ' Marks the recordset open so that Limpa closes it if the export is interrupted.
        Me.glbSnapShotAberto = -1
        glbTotalRegistros = 0

        ' Fills the cancel-progress form with origin and destination and shows it without
        ' blocking.
        GPForms.frmCancelaProcesso.labnmProcesso.Caption = vbLf & "Exportação de dados."
        GPForms.frmCancelaProcesso.lblPrimeiraLinha0.FontBold = False
        GPForms.frmCancelaProcesso.lblPrimeiraLinha0.Caption = "Origem.: " & Me.cboTabela.Text
        GPForms.frmCancelaProcesso.lblPrimeiraLinha1.FontBold = False
        GPForms.frmCancelaProcesso.lblPrimeiraLinha1.Caption = "Destino: " & Trim(Me.txtNMArquivoIntegracao.Text)
        GPForms.frmCancelaProcesso.lblPrimeiraLinha2.Caption = ""
        GPForms.frmCancelaProcesso.Show(0, Nothing)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Me.panRegistroLido.Left = 350
        Me.panRegistroLido.Top = 1450
        Me.panRegistroLido.Visible = True
        ' Moves the record counter panel into the progress form's window so it shows there during
        ' the export.
        locParent = SetParent(Me.panRegistroLido.hWnd, GPForms.frmCancelaProcesso.hWnd)

        GPForms.frmCancelaProcesso.labnmProcesso.Refresh()
        GPForms.frmCancelaProcesso.lblPrimeiraLinha0.Refresh()
        GPForms.frmCancelaProcesso.lblPrimeiraLinha1.Refresh()
        GPForms.frmCancelaProcesso.lblPrimeiraLinha2.Refresh()

        AlimentaTabela()

        Me.panRegistroLido.Visible = False

        ' On desktop, the counter is given back to this form's window once the export is done.
        If supAmbienteDesktop() Then
            locParent = SetParent(Me.panRegistroLido.hWnd, Me.Form.hWnd)
        End If

        VB6Methods.Unload6(GPForms.frmCancelaProcesso)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' The output file is closed after every export, so a new export needs the file name to be
        ' left again to reopen it.
        VB6FileMethods.FileClose6(Me.locNumeroArquivo)
        Me.glbArqIntegracaoAberto = 0
        snpTabela.Close()
        Me.glbSnapShotAberto = 0

        locMsgErro = ""

        ' locProcessoCancelado is still set from AlimentaTabela when the user confirmed a cancel;
        ' the count shows how many rows were written before that.
        If locProcessoCancelado Then
            locMsgErro = "A exportação para  " & Trim(Me.txtNMArquivoIntegracao.Text) & " está cancelada! " & vbCr & _
                 CStr(glbTotalRegistros) & " registro(s) processado(s)."
        Else
            locMsgErro = "A exportação para  " & Trim(Me.txtNMArquivoIntegracao.Text) & " está completa! " & vbCr & _
                     CStr(glbTotalRegistros) & " registro(s) processado(s)."
        End If

        supSMsgBox(locMsgErro, vbInformation)

        supLimpaForm(Me.Form)

        Exit Sub

' Reached from the filter build when an operator or value does not fit its type; the user is
' returned to tab 3.
SelecaoInvalida:

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        supSMsgBox("Conteúdo da seleção inválido.", vbExclamation)
        Call subAtivaTabDialog(0, 0, 3)
        Exit Sub

GravaSnapShot_Err:

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.Form)
                Exit Sub
            Case Else
                Exit Sub
        End Select

Grava_Err:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Restores the defaults: delimited mode, DMA dates, separator "&amp;", date delimiter "/", and
    ''' empty grids and arrays. It also closes the recordset and output file if their flags say they
    ''' are open, and returns to tab 1.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        On Error GoTo TrataErro

        Me.cboTabela.Enabled = True
        Me.cboTipoFormatacao.Enabled = True
        Me.cboTipoFormatacao.ListIndex = 0
        Me.cboFormatoData.ListIndex = 0
        Me.txtSeparadorCampo.Text = "&"
        Me.txtinDelimitadorData.Text = "/"
        Me.chkNmCamposPrimeiraLinha.Value = 0
        Me.chkNmCamposPrimeiraLinha.Enabled = True
        Me.txtNMArquivoIntegracao.Enabled = True
        Me.txtNMArquivoIntegracao.Clear()
        Me.sbbButtonBar.Buttons("Executa").Enabled = False
        Me.tgrTabelaDB.Enabled = False

        ReDim Me.TabTabelaDBArquivo(0)
        Me.tgrTabelaDB.Rows = 0
        Me.tgrTabelaDB.Refresh(0)

        ReDim Me.TabSelecao(0)

        Me.tgrSelecao.Rows = 0
        Me.tgrSelecao.Enabled = False

        If Me.glbSnapShotAberto Then
            Me.glbSnapShotAberto = 0
            snpTabela.Close()
        End If

        ' Errors while closing the file are ignored so the reset can finish.
        If Me.glbArqIntegracaoAberto Then
            glbArqIntegracaoAberto = 0
            On Error Resume Next
            VB6FileMethods.FileClose6(Me.locNumeroArquivo)
        End If

        subAtivaTabDialog(0, 0, 1)

        supVoltaCampo(Me.cboTabela)

        Exit Sub

TrataErro:

        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Moves focus to the tab control, then shows tab 1 (origin and destination).
    ''' </summary>
    Public Sub cmdOrigemDestino_Click()

        Try
            VB6Methods.DoEvents6()

            supVoltaCampo(Me.picPrincipal)

            subAtivaTabDialog(0, 0, 1)

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Prepares the grids' drop-down lists and combos and the desktop layout, then lists the
    ''' exportable tables.
    ''' </summary>
    Public Sub Form_Load()

        Try
            'Contexto
            glbContextIDFuncao = 9040000

            'Toda vez que for abrir um form, colocar esta linha de comando
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Esta função formata nome e cor do botão de formulário conforme 'configuração feita no cadastro de empresa
            Call ajustaPropriedadesPadrao(Me.Form)

            Me.locPrimeiraVez = -1
            Me.glbSnapShotAberto = 0
            Me.glbArqIntegracaoAberto = 0
            Me.locProcessoCancelado = 0

            Me.tgrSelecao.VListColumn = 1
            Me.tgrSelecao.VListStyle = 1

            ' Operator texts for column 2. cmdGrava_Click reads their first two characters, so
            ' each must start with the operator.
            Me.tgrSelecao.VListColumn = 2
            Me.tgrSelecao.VListStyle = 1
            Me.tgrSelecao.VListData(1) = "> Maior"
            Me.tgrSelecao.VListData(2) = "< Menor"
            Me.tgrSelecao.VListData(3) = "= Igual"
            Me.tgrSelecao.VListData(4) = "<> Diferente"
            Me.tgrSelecao.VListData(5) = ">= Maior ou Igual"
            Me.tgrSelecao.VListData(6) = "<= Menor ou Igual"

            If supAmbienteDesktop() Then
                Me.tgrSelecao.ColumnDoNotFormat(3) = True
            End If

            ' Condition texts for column 4. cmdGrava_Click matches these exact strings to build
            ' the WHERE clause and counts their parentheses and "fim".
            Me.tgrSelecao.VListColumn = 4
            Me.tgrSelecao.VListStyle = 1
            Me.tgrSelecao.VListData(1) = "e"
            Me.tgrSelecao.VListData(2) = "ou"
            Me.tgrSelecao.VListData(3) = "e ("
            Me.tgrSelecao.VListData(4) = "ou ("
            Me.tgrSelecao.VListData(5) = ") e"
            Me.tgrSelecao.VListData(6) = ") ou"
            Me.tgrSelecao.VListData(7) = "fim"
            Me.tgrSelecao.VListData(8) = ") fim"
            Me.tgrSelecao.VListData(9) = ")) fim"

            If supAmbienteDesktop() Then

                '   Posição e Tamanho do Form

                Me.picPrincipal.Left = 60
                Me.picPrincipal.Top = 760
                Me.picPrincipal.Width = 8730
                Me.picPrincipal.Height = 3615

                Me.Pagina1.Width = 8475
                Me.Pagina1.Height = 3150
                Me.Pagina1.BorderStyle = 0

                Me.Pagina2.Width = 8475
                Me.Pagina2.Height = 3150
                Me.Pagina2.BorderStyle = 0

                Me.tgrTabelaDB.Top = 280
                Me.tgrTabelaDB.Left = 60

                Me.Pagina3.Width = 8475
                Me.Pagina3.Height = 3150
                Me.Pagina3.BorderStyle = 0

                Me.tgrSelecao.Top = 280
                Me.tgrSelecao.Left = 60

            End If

            Me.Pagina1.Visible = True
            Me.Pagina2.Visible = True
            Me.Pagina3.Visible = True

            ' The order matters: ListIndex 0 is delimited and 1 is fixed width throughout the
            ' class.
            Me.cboTipoFormatacao.AddItem("Texto delimitado", -1)
            Me.cboTipoFormatacao.AddItem("Texto largura fixa", -1)

            'add os items na combo
            Me.cboFormatoData.AddItem("DMA", -1)
            Me.cboFormatoData.AddItem("DAM", -1)
            Me.cboFormatoData.AddItem("MDA", -1)
            Me.cboFormatoData.AddItem("MAD", -1)
            Me.cboFormatoData.AddItem("ADM", -1)
            Me.cboFormatoData.AddItem("AMD", -1)

            '--- traz nos campos o nome que esta no boletim (Conforme rotina 2.2.4.1)
            MontaNomeTabelas()

            'Toda vez que for abrir um form, colocar esta linha de comando
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the form clear on the first paint only, then applies the field grid's cell-change
    ''' handling.
    ''' </summary>
    Public Sub Form_Paint()

        Try
            If Me.locPrimeiraVez = -1 Then
                locPrimeiraVez = 0
                supLimpaForm(Me.Form)

                supTGCellChange(Me.tgrTabelaDB)
            End If
        Catch Erro As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Releases the shared recordset and the output file when the form closes.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)

        Try
            If Not (snpTabela Is Nothing) Then
                snpTabela.Close()
            End If

            Me.glbSnapShotAberto = 0
            Me.glbArqIntegracaoAberto = 0
            VB6FileMethods.FileClose6(Me.locNumeroArquivo)

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' True only for text Decimal.TryParse accepts in the invariant culture: optional surrounding
    ''' spaces, a sign and a point as decimal mark. For example, "-12.5" passes, while "1,5" and
    ''' "1.500" with a thousands mark do not.
    ''' </summary>
    Private Function funValorNumerico(ByVal parTexto As String) As Boolean

        Dim locValor As Decimal

        Return Decimal.TryParse(parTexto, Globalization.NumberStyles.AllowLeadingWhite Or Globalization.NumberStyles.AllowTrailingWhite Or _
                                Globalization.NumberStyles.AllowLeadingSign Or Globalization.NumberStyles.AllowDecimalPoint, _
                                Globalization.CultureInfo.InvariantCulture, locValor)

    End Function

    ''' <summary>
    ''' Returns True (-1) or False as a Short. Empty text, or numeric text equal to 0 (such as "0"),
    ''' counts as not filled. In that case it warns, switches to tab 1 and puts focus back on the
    ''' control.
    ''' </summary>
    Private Function funCampoPreenchido(ByVal parCampo As Object) As Short

        funCampoPreenchido = True
        glbErro = False

        If Trim(parCampo.Text) = "" Then
            glbErro = -1
        Else
            If VB6Methods.IsNumeric6(parCampo.Text) Then
                If CDbl(parCampo.Text) = 0 Then
                    glbErro = -1
                End If
            End If
        End If

        If glbErro Then
            supSMsgBox("Campo com conteúdo obrigatório!", vbExclamation)
            funCampoPreenchido = False
            subAtivaTabDialog(0, 0, 1)
            supVoltaCampo(parCampo)
        End If

    End Function

    ''' <summary>
    ''' Fills the table combo with the display names, from ProcuraNomeTabela, of tables whose name
    ''' starts with VAR_TABELA followed by a digit, and selects the first one.
    ''' </summary>
    Private Sub MontaNomeTabelas()

        Dim locIndiceTabela As Short

        Me.cboTabela.ListIndex = -1
        Me.cboTabela.Clear()

        ' Platform 1 reads the database's TableDefs directly. Tables with any attribute bit of the
        ' mask set, names starting with MSYS and tables whose Connect string is not empty are left
        ' out.
        If glbPlataforma = 1 Then
            For locIndiceTabela = 0 To glbDataBaseEmpresa.TableDefs.Count - 1
                If Not (glbDataBaseEmpresa.TableDefs(locIndiceTabela).Attributes And -2147483646) _
                And Not UCase(glbDataBaseEmpresa.TableDefs(locIndiceTabela).Name) Like "MSYS*" Then

                    If glbDataBaseEmpresa.TableDefs(locIndiceTabela).Connect = "" Then
                        If UCase(Mid(glbDataBaseEmpresa.TableDefs(locIndiceTabela).Name, 1, 10)) = "VAR_TABELA" And VB6Methods.IsNumeric6(Mid(glbDataBaseEmpresa.TableDefs(locIndiceTabela).Name, 11, 1)) Then
                            Me.cboTabela.AddItem(ProcuraNomeTabela(Mid(glbDataBaseEmpresa.TableDefs(locIndiceTabela).Name, 11)), -1)
                        End If
                    End If
                End If
            Next locIndiceTabela
        Else
            ' Other platforms list tables from the system catalog into snpTabela. The query
            ' returns attributes 0 and tabletype 1, so only the name test below filters them.
            If glbPlataforma = 2 Then
                glbSQL = "SELECT table_name as name, 1 as tabletype, 0 as attributes FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_TYPE= 'BASE TABLE' AND TABLE_NAME NOT LIKE 'USUARIO%' ORDER BY table_name"
            Else
                glbSQL = "select table_name as name, 1 as tabletype, 0 as attributes from USER_all_tables " & _
                         "WHERE TABLE_NAME NOT LIKE 'USUARIO%' AND INSTR(TABLE_NAME ,'VAR_TABELA',1,1)>0 ORDER BY table_name"
            End If
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, sulRecordSetTipoDao, glbPlataforma, _
                                  snpTabela) Then
                supLimpaForm(Me.Form)
                Exit Sub
            End If

        End If

        If glbPlataforma <> 1 Then
            Do While Not snpTabela.EOF
                If (snpTabela("attributes").Value And (-2147483646)) = 0 And snpTabela("TableType").Value = 1 Then
                    If UCase(Mid(CStr(snpTabela("Name").Value), 1, 10)) = "VAR_TABELA" And VB6Methods.IsNumeric6(Mid(CStr(snpTabela("Name").Value), 11, 1)) Then
                        Me.cboTabela.AddItem(ProcuraNomeTabela(Mid(CStr(snpTabela("Name").Value), 11)), -1)
                    End If
                End If
                snpTabela.MoveNext()
            Loop
        End If

        ' With no matching tables the combo stays empty and the user is told so.
        If Me.cboTabela.ListCount = 0 Then
            supSMsgBox("O banco de dados não tem tabela(s) definida(s).", vbInformation)
            Exit Sub
        End If

        Me.cboTabela.ListIndex = 0

    End Sub

    ''' <summary>
    ''' Converts the control's 0-based tab number to the 1-based number subAtivaTabDialog expects,
    ''' so focus follows a clicked tab.
    ''' </summary>
    Public Sub picPrincipal_Click(ByRef PreviousTab As Short)

        Try
            Call subAtivaTabDialog(0, 0, Me.picPrincipal.Tab + 1)

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    '-------------------------------------------------------------------------------------------------
    Private Function Seleciona_Arquivo(ByVal pFlags As Integer, ByVal pDefaultExt As String, _
                                       ByVal pFilename As String, ByVal pDialogTitle As String, _
                                       ByVal pFilterIndex As Short, ByVal pFilter As String, _
                                       ByVal pAction As Short) As Short

        ' Shows the dialog until the chosen name contains the default extension anywhere,
        ' case-insensitively. Cancel (CancelError set) or an empty name returns False. For actions
        ' other than 2, the file must also exist.
        Seleciona_Arquivo = True

        Do
            On Error Resume Next
            Me.cmd.CancelError = True
            Me.cmd.Flags = pFlags
            Me.cmd.DefaultExt = pDefaultExt
            Me.cmd.FileName = pFilename
            Me.cmd.DialogTitle = pDialogTitle
            Me.cmd.FilterIndex = pFilterIndex
            Me.cmd.Filter = pFilter
            Me.cmd.Action = pAction

            If Err.Number Then
                Seleciona_Arquivo = False
                Exit Function
            End If

            If Me.cmd.FileName = "" Then
                Seleciona_Arquivo = False
                Exit Function
            End If

            If InStr(1, Me.cmd.FileName, pDefaultExt, vbTextCompare) <= 0 Then
                supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt, vbInformation)
            Else
                Exit Do
            End If
        Loop

        On Error Resume Next
        If pAction <> 2 Then
            If VB6Methods.Dir6(Me.cmd.FileName, FileAttribute.Normal) = "" Then
                Seleciona_Arquivo = False
            End If
        End If
    End Function

    ''' <summary>
    ''' Switches to page pTabAtivo (1 to 3) and focuses that page's first control if it is enabled.
    ''' A Button value of 9999 skips the switch and sets pTabAtivo from Shift instead.
    ''' </summary>
    Private Sub subAtivaTabDialog(ByVal Button As Short, ByVal Shift As Short, ByRef pTabAtivo As Short, Optional ByVal pX As Single = 0.0!, Optional ByVal pY As Single = 0.0!)

        If Button = 9999 Then
            pTabAtivo = Shift
        Else
            Call TrocaTab(Me.picPrincipal, pTabAtivo - 1)
        End If

        Select Case pTabAtivo

            Case 1
                If Me.cboTabela.Enabled Then
                    supVoltaCampo(Me.cboTabela)
                End If

            Case 2
                If Me.tgrTabelaDB.Enabled Then
                    supVoltaCampo(Me.tgrTabelaDB)
                End If

            Case 3
                If Me.tgrSelecao.Enabled Then
                    supVoltaCampo(Me.tgrSelecao)
                    Me.tgrSelecao.ColumnIndex = 1
                End If

        End Select

    End Sub

    ''' <summary>
    ''' After a field is picked in filter column 1, finds the first TabTabelaDBArquivo row with the
    ''' same readable name. It copies that row's real field name and sets the value type, size and
    ''' decimals that the content column and the WHERE builder use.
    ''' </summary>
    Private Sub subAtualizaParametrosCampo()

        Dim locCampos As Short

        For locCampos = 1 To VB6ArrayMethods.UBound6(Me.TabTabelaDBArquivo, 1)
            If Me.TabSelecao(Me.tgrSelecao.RowIndex).nmCampoTraduzido = Me.TabTabelaDBArquivo(locCampos).nmCampoTraduzido Then
                Exit For
            End If
        Next locCampos

        Me.TabSelecao(Me.tgrSelecao.RowIndex).nmCampo = Me.TabTabelaDBArquivo(locCampos).nmCampo


        Select Case Me.TabTabelaDBArquivo(locCampos).tpCampo

            Case 3
                Me.TabSelecao(Me.tgrSelecao.RowIndex).tpCampo = "N"
                Me.TabSelecao(Me.tgrSelecao.RowIndex).vlTamanhoCampo = 4
                Me.TabSelecao(Me.tgrSelecao.RowIndex).vlDecimaisCampo = 0

            Case 4
                Me.TabSelecao(Me.tgrSelecao.RowIndex).tpCampo = "N"
                Me.TabSelecao(Me.tgrSelecao.RowIndex).vlTamanhoCampo = 8
                Me.TabSelecao(Me.tgrSelecao.RowIndex).vlDecimaisCampo = 0

            Case 5
                Me.TabSelecao(Me.tgrSelecao.RowIndex).tpCampo = "N"
                Me.TabSelecao(Me.tgrSelecao.RowIndex).vlTamanhoCampo = 21
                Me.TabSelecao(Me.tgrSelecao.RowIndex).vlDecimaisCampo = 4

            Case 6
                Me.TabSelecao(Me.tgrSelecao.RowIndex).tpCampo = "N"
                Me.TabSelecao(Me.tgrSelecao.RowIndex).vlTamanhoCampo = 4
                Me.TabSelecao(Me.tgrSelecao.RowIndex).vlDecimaisCampo = 0

            ' Field nrCadastro is treated as a whole number of up to 16 digits; other fields of
            ' these types get 21 digits with 6 decimals.
            Case 7, 21
                Me.TabSelecao(Me.tgrSelecao.RowIndex).tpCampo = "N"
                If UCase(Me.TabSelecao(Me.tgrSelecao.RowIndex).nmCampo) = "NRCADASTRO" Then
                    Me.TabSelecao(Me.tgrSelecao.RowIndex).vlTamanhoCampo = 16
                    Me.TabSelecao(Me.tgrSelecao.RowIndex).vlDecimaisCampo = 0
                Else
                    Me.TabSelecao(Me.tgrSelecao.RowIndex).vlTamanhoCampo = 21
                    Me.TabSelecao(Me.tgrSelecao.RowIndex).vlDecimaisCampo = 6
                End If

            Case 8, 22, 23

                Me.TabSelecao(Me.tgrSelecao.RowIndex).tpCampo = "D"
                Me.TabSelecao(Me.tgrSelecao.RowIndex).vlTamanhoCampo = 10
                Me.TabSelecao(Me.tgrSelecao.RowIndex).vlDecimaisCampo = 0

            Case 10, 12

                Me.TabSelecao(Me.tgrSelecao.RowIndex).tpCampo = "A"
                Me.TabSelecao(Me.tgrSelecao.RowIndex).vlTamanhoCampo = TabTabelaDBArquivo(locCampos).vlTamanhoCampo
                Me.TabSelecao(Me.tgrSelecao.RowIndex).vlDecimaisCampo = 0

            Case 19, 20

                Me.TabSelecao(Me.tgrSelecao.RowIndex).tpCampo = "N"
                Me.TabSelecao(Me.tgrSelecao.RowIndex).vlTamanhoCampo = TabTabelaDBArquivo(locCampos).vlTamanhoCampo
                Me.TabSelecao(Me.tgrSelecao.RowIndex).vlDecimaisCampo = 0

            Case Else
                Me.TabSelecao(Me.tgrSelecao.RowIndex).tpCampo = "A"
                Me.TabSelecao(Me.tgrSelecao.RowIndex).vlTamanhoCampo = 1
                Me.TabSelecao(Me.tgrSelecao.RowIndex).vlDecimaisCampo = 0

        End Select

        ' Picking a field resets the value: 0 for whole numbers, or "0," plus zeros for decimals
        ' (4 decimals give "0,0000"), and empty for the other types.
        Me.TabSelecao(Me.tgrSelecao.RowIndex).DsConteudo = ""

        If Me.TabSelecao(Me.tgrSelecao.RowIndex).tpCampo = "N" Then
            Me.TabSelecao(Me.tgrSelecao.RowIndex).DsConteudo = If(Me.TabSelecao(Me.tgrSelecao.RowIndex).vlDecimaisCampo = 0, _
                       CObj(0), _
                       "0," & VB6Methods.String6(CInt(Me.TabSelecao(Me.tgrSelecao.RowIndex).vlDecimaisCampo), "0"))
        End If

    End Sub

    ''' <summary>
    ''' Removes the current filter row by shifting later rows up one place and shrinking the array.
    ''' If that leaves no rows, a blank one is added back so the grid is never empty.
    ''' </summary>
    Private Sub subExcluiLinhaSelecao()

        Dim loclinSelecao As Short

        If Me.tgrSelecao.RowIndex <= 0 Then
            Exit Sub
        End If

        For loclinSelecao = Me.tgrSelecao.RowIndex + 1 To Me.tgrSelecao.Rows
            Me.TabSelecao(loclinSelecao - 1).nmCampoTraduzido = Me.TabSelecao(loclinSelecao).nmCampoTraduzido
            Me.TabSelecao(loclinSelecao - 1).nmCampo = Me.TabSelecao(loclinSelecao).nmCampo
            Me.TabSelecao(loclinSelecao - 1).tpCampo = Me.TabSelecao(loclinSelecao).tpCampo
            Me.TabSelecao(loclinSelecao - 1).vlTamanhoCampo = Me.TabSelecao(loclinSelecao).vlTamanhoCampo
            Me.TabSelecao(loclinSelecao - 1).vlDecimaisCampo = Me.TabSelecao(loclinSelecao).vlDecimaisCampo
            Me.TabSelecao(loclinSelecao - 1).dsArgumento = Me.TabSelecao(loclinSelecao).dsArgumento
            Me.TabSelecao(loclinSelecao - 1).DsConteudo = Me.TabSelecao(loclinSelecao).DsConteudo
            Me.TabSelecao(loclinSelecao - 1).dsCondicao = Me.TabSelecao(loclinSelecao).dsCondicao
        Next loclinSelecao

        ReDim Preserve Me.TabSelecao(VB6ArrayMethods.UBound6(Me.TabSelecao, 1) - 1)

        If VB6ArrayMethods.UBound6(Me.TabSelecao, 1) = 0 Then
            subIncluiLinhaSelecao()
            Exit Sub
        End If

        Me.tgrSelecao.Rows = VB6ArrayMethods.UBound6(Me.TabSelecao, 1)
        Me.tgrSelecao.Refresh(0)

    End Sub

    ''' <summary>
    ''' Appends one blank filter row and matches the grid row count to the new upper bound.
    ''' </summary>
    Private Sub subIncluiLinhaSelecao()

        ReDim Preserve Me.TabSelecao(VB6ArrayMethods.UBound6(Me.TabSelecao, 1) + 1)

        Me.tgrSelecao.Rows = VB6ArrayMethods.UBound6(Me.TabSelecao, 1)
        Me.tgrSelecao.Refresh(0)

    End Sub

    ''' <summary>
    ''' On entering column 3, sets that cell's type, mask and length from the row's field. A number
    ''' with size 21 and 6 decimals gets fourteen "#" plus "0.000000", and size 4 with none gets
    ''' "###0". Dates use DD/MM/YYYY.
    ''' </summary>
    Public Sub tgrSelecao_CellChange()

        Try
            If Me.tgrSelecao.RowIndex = 0 Then
                Exit Sub
            End If

            Select Case Me.tgrSelecao.ColumnIndex
                Case 3
                    Me.tgrSelecao.VListColumn = 3

                    Select Case Me.TabSelecao(Me.tgrSelecao.RowIndex).tpCampo
                        Case "N"
                            Me.tgrSelecao.Column(Me.tgrSelecao.ColumnIndex).DataType = sulGridColDataNumeric
                            Me.tgrSelecao.Column(Me.tgrSelecao.ColumnIndex).Mask = If(Me.TabSelecao(Me.tgrSelecao.RowIndex).vlDecimaisCampo = 0, _
                                                                                       VB6Methods.String6(Me.TabSelecao(Me.tgrSelecao.RowIndex).vlTamanhoCampo - 1, "#") & "0", _
                                                                                       VB6Methods.String6((Me.TabSelecao(Me.tgrSelecao.RowIndex).vlTamanhoCampo - Me.TabSelecao(Me.tgrSelecao.RowIndex).vlDecimaisCampo) - 1, "#") & "0." & VB6Methods.String6(CInt(Me.TabSelecao(Me.tgrSelecao.RowIndex).vlDecimaisCampo), "0"))

                        Case "D"
                            Me.tgrSelecao.Column(Me.tgrSelecao.ColumnIndex).DataType = sulGridColDataDate
                            Me.tgrSelecao.Column(Me.tgrSelecao.ColumnIndex).Mask = "DD/MM/YYYY"

                        Case Else
                            Me.tgrSelecao.Column(Me.tgrSelecao.ColumnIndex).DataType = sulGridColDataChar
                            Me.tgrSelecao.Column(Me.tgrSelecao.ColumnIndex).Mask = ""
                    End Select

                    Me.tgrSelecao.Column(Me.tgrSelecao.ColumnIndex).Required = True

                    If supAmbienteDesktop() Then
                        Me.tgrSelecao.ColumnEditAttributes(Me.tgrSelecao.ColumnIndex, sulEditDisplayLeft) = True
                    End If

                    Me.tgrSelecao.Column(Me.tgrSelecao.ColumnIndex).Length = CInt(Me.TabSelecao(Me.tgrSelecao.RowIndex).vlTamanhoCampo)

            End Select

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Supplies the filter grid's cell text from TabSelecao, by row and by column 1 to 4.
    ''' </summary>
    Public Sub tgrSelecao_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrSelecao.Fetch

        Try
            If Me.tgrSelecao.RowIndex = 0 Then
                Exit Sub
            End If

            Select Case Col
                Case 1
                    Value = Me.TabSelecao(Row).nmCampoTraduzido

                Case 2
                    Value = Me.TabSelecao(Row).dsArgumento

                Case 3
                    Value = CStr(Me.TabSelecao(Row).DsConteudo)

                Case 4
                    Value = Me.TabSelecao(Row).dsCondicao

            End Select

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub tgrSelecao_RowInsert(ByVal Row As Integer)

        Try
            subIncluiLinhaSelecao()

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub tgrSelecao_RowDelete(ByVal Row As Integer)

        Try
            subExcluiLinhaSelecao()

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Columns 1, 2 and 4 are chosen from lists, so typed keys are discarded. The row is refreshed
    ''' and the cell's current text is copied into TabSelecao (column 1 recomputes the field
    ''' parameters). In column 3, typed letters are changed to uppercase.
    ''' </summary>
    Public Sub tgrSelecao_KeyPress(ByRef KeyAscii As Short)

        Dim locKeyAscii As Short

        Try
            If Me.tgrSelecao.ColumnIndex = 1 Or Me.tgrSelecao.ColumnIndex = 2 Or Me.tgrSelecao.ColumnIndex = 4 Then
                locKeyAscii = KeyAscii
                KeyAscii = 0
            End If

            If locKeyAscii Then
                Me.tgrSelecao.Refresh(Me.tgrSelecao.RowIndex)

                If Me.tgrSelecao.ColumnIndex = 1 Then
                    subAtualizaParametrosCampo()
                ElseIf Me.tgrSelecao.ColumnIndex = 2 Then
                    Me.TabSelecao(Me.tgrSelecao.RowIndex).dsArgumento = Me.tgrSelecao.ColumnText(CShort(Me.tgrSelecao.ColumnIndex))
                Else
                    Me.TabSelecao(Me.tgrSelecao.RowIndex).dsCondicao = Me.tgrSelecao.ColumnText(CShort(Me.tgrSelecao.ColumnIndex))
                End If
            Else
                If Me.tgrSelecao.ColumnIndex = 3 Then
                    KeyAscii = Asc(UCase(VB6VariantMethods.Chr6(KeyAscii)))
                End If
            End If

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Stores edited cells in TabSelecao. A new field in column 1 recomputes the type and resets
    ''' the value, so the row is redrawn.
    ''' </summary>
    Public Sub tgrSelecao_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrSelecao.CellValidate

        Try
            If Not supValidaCampo(Me.tgrSelecao) Then
                Exit Sub
            End If

            Select Case Col

                Case 1
                    If Me.TabSelecao(Row).nmCampoTraduzido = Value Then
                        Exit Sub
                    End If

                    Me.TabSelecao(Row).nmCampoTraduzido = Value

                    subAtualizaParametrosCampo()
                    Me.tgrSelecao.Refresh(Row)

                Case 2
                    Me.TabSelecao(Row).dsArgumento = Value

                Case 3
                    Me.TabSelecao(Row).DsConteudo = Value

                Case 4
                    Me.TabSelecao(Row).dsCondicao = Value

            End Select

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Column 1 (readable name) is skipped; the cursor moves on to the export flag.
    ''' </summary>
    Public Sub tgrTabelaDB_CellChange()

        Try
            If Me.tgrTabelaDB.ColumnIndex = 1 Then
                Me.tgrTabelaDB.ColumnIndex = 2
            End If

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Supplies the field grid's cell text from TabTabelaDBArquivo: name, export flag, start
    ''' position and width.
    ''' </summary>
    Public Sub TgrTabelaDB_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrTabelaDB.Fetch

        Try
            If Me.tgrTabelaDB.RowIndex = 0 Then
                Exit Sub
            End If

            Select Case Col
                Case 1
                    Value = Trim(Me.TabTabelaDBArquivo(Row).nmCampoTraduzido)

                Case 2
                    Value = Me.TabTabelaDBArquivo(Row).inExportar

                Case 3
                    Value = Me.TabTabelaDBArquivo(Row).inPosicaoInicial

                Case 4
                    Value = Me.TabTabelaDBArquivo(Row).inQtdadeBytes

            End Select

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Writes back only the start position (column 3) and width (column 4). Widths above 255 are
    ''' refused by setting Cancel, so "300" keeps the old value.
    ''' </summary>
    Public Sub TgrTabelaDB_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrTabelaDB.CellValidate

        Try
            If Not supValidaCampo(Me.tgrTabelaDB) Then
                Exit Sub
            End If

            Select Case Col
                Case 3
                    Me.TabTabelaDBArquivo(Row).inPosicaoInicial = Trim(Value)

                Case 4
                    If Val(Value) > 255 Then
                        supSMsgBox("Largura do campo inválida.", vbInformation)
                        Cancel = True
                        Exit Sub
                    End If
                    Me.TabTabelaDBArquivo(Row).inQtdadeBytes = Trim(Value)

            End Select

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Digits are refused as the date delimiter.
    ''' </summary>
    Public Sub txtinDelimitadorData_KeyPress(ByRef KeyAscii As Short)

        Try
            Select Case KeyAscii

                Case 48 To 57

                    KeyAscii = 0

            End Select

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' When empty, proposes a file in the application folder named after the first 8 characters of
    ''' the table's display name, trimmed. For example, "Folha Pagamento" gives "Folha Pa.txt".
    ''' </summary>
    Public Sub txtNMArquivoIntegracao_Enter()

        Dim locPosicao As Short

        Try
            If Me.txtNMArquivoIntegracao.Text = "" Then
                Me.locnmTabela = ""

                If InStr(1, Mid(Trim(Me.cboTabela.Text), 1, 8), " ", vbTextCompare) > 0 Then
                    For locPosicao = 1 To VB6Methods.Len6(Trim(Me.cboTabela.Text))
                        If Mid(Me.cboTabela.Text, locPosicao, 1) <> " " Then
                            locnmTabela = If(locnmTabela = "", Mid(Me.cboTabela.Text, locPosicao, 1), locnmTabela & Mid(Trim(Me.cboTabela.Text), locPosicao, 1))
                        End If
                    Next locPosicao
                End If

                If Right(VB6Methods.App6.Path, 1) = "\" Then
                    Me.txtNMArquivoIntegracao.Text = VB6Methods.App6.Path & Trim(Mid(Me.cboTabela.Text, 1, 8)) & ".txt"
                Else
                    Me.txtNMArquivoIntegracao.Text = VB6Methods.App6.Path & "\" & Trim(Mid(Me.cboTabela.Text, 1, 8)) & ".txt"
                End If
            End If

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Lets through backspace, tab, ".", digits and ":", letters and "\" (ASCII codes); every other
    ''' key, including space, is discarded.
    ''' </summary>
    Public Sub txtNMArquivoIntegracao_KeyPress(ByRef KeyAscii As Short)

        Try
            Select Case KeyAscii

                Case 8, 9, 46

                Case 48 To 58

                Case 65 To 90

                Case 92

                Case 97 To 122

                Case Else

                    KeyAscii = 0

            End Select

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Checks the name, splits off the folder, confirms before overwriting an existing file, and
    ''' leaves it open for output as locNumeroArquivo with glbArqIntegracaoAberto set to -1. This
    ''' open file is what cmdGradeCampos_Click waits for.
    ''' </summary>
    Public Sub txtNMArquivoIntegracao_Leave()

        Dim locPosicao As Short

        On Error GoTo VerificaArquivo_Err

        If Not supValidaCampo(Me.txtNMArquivoIntegracao) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(Me.txtNMArquivoIntegracao) Then
            Exit Sub
        End If

        If InStr(1, Me.txtNMArquivoIntegracao.Text, ".txt", vbTextCompare) <= 0 Then
            supSMsgBox("Extensão do arquivo difere de .TXT", vbInformation)
            supVoltaCampo(Me.txtNMArquivoIntegracao)
            Exit Sub
        End If

        Me.locnmDiretorio = ""
        Me.locNmArquivo = ""

        ' Scanning back from the end, the first position that still finds a "\" yields the last
        ' backslash. For example, "C:\Dados\saida.txt" splits into "C:\Dados\" and "saida.txt".
        For locPosicao = VB6Methods.Len6(Me.txtNMArquivoIntegracao.Text) To 1 Step -1
            If InStr(locPosicao, Me.txtNMArquivoIntegracao.Text, "\", vbTextCompare) > 0 Then
                Me.locnmDiretorio = Mid(Me.txtNMArquivoIntegracao.Text, 1, InStr(locPosicao, Me.txtNMArquivoIntegracao.Text, "\", vbTextCompare))
                Me.locNmArquivo = Mid(Me.txtNMArquivoIntegracao.Text, VB6Methods.Len6(Me.locnmDiretorio) + 1, VB6Methods.Len6(Me.txtNMArquivoIntegracao.Text))
                Exit For
            End If
        Next locPosicao

        If Me.locNmArquivo = "" Then
            Me.locNmArquivo = Me.txtNMArquivoIntegracao.Text
        End If

        If Left(Me.locNmArquivo, 1) = "." Or Left(Me.locNmArquivo, 2) = "\." Then
            supSMsgBox("Nome do arquivo inválido.", vbInformation)
            supVoltaCampo(Me.txtNMArquivoIntegracao)
            Exit Sub
        End If

        On Error Resume Next
        If VB6Methods.Dir6(Me.locnmDiretorio, FileAttribute.Normal) = "" Then
            supSMsgBox("O caminho informado é inválido.", vbInformation)
            supVoltaCampo(Me.txtNMArquivoIntegracao)
            Exit Sub
        End If

        ' From here, file errors are read from Err.Number instead of jumping, so each open attempt
        ' can branch on its own result.
        On Error Resume Next
        Me.glbArqIntegracaoAberto = 0

        Me.locNomeArquivo = Me.txtNMArquivoIntegracao.Text

        VB6FileMethods.FileClose6(Me.locNumeroArquivo)
        Me.locNumeroArquivo = VB6FileMethods.FreeFile6(0)

        ' An open for input that succeeds means the file already exists, so the user is asked
        ' whether to replace it.
        VB6FileMethods.FileOpen6(Me.locNumeroArquivo, Me.locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        If Err.Number = 0 Then
            If supFMsgBox("Arquivo: " & Me.locNomeArquivo & " já existe. Deseja substituí-lo?", vbQuestion + vbYesNo, 0) = vbYes Then
                VB6FileMethods.FileClose6(Me.locNumeroArquivo)
                Err.Number = 0
                ' Reopening for output replaces the old contents. Error 70 is reported as the file
                ' being held exclusively by another user.
                VB6FileMethods.FileOpen6(Me.locNumeroArquivo, Me.locNomeArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                If Err.Number = 0 Then
                    GoTo AbreArquivoOK
                End If

                If Err.Number = 70 Then
                    glbMsg = "Arquivo: " & Me.locNomeArquivo
                    glbMsg = glbMsg & vbLf & " já está sendo utilizado em modo exclusivo por outro usuário."
                    supSMsgBox(glbMsg, vbCritical)
                Else
                    supSMsgBox("Erro na criação do arquivo " & Me.locNomeArquivo, vbOKOnly)
                End If
                supVoltaCampo(Me.txtNMArquivoIntegracao)
                Exit Sub
            Else
                ' Declining the overwrite closes the probe and sends focus back to the file name.
                VB6FileMethods.FileClose6(Me.locNumeroArquivo)
                supVoltaCampo(Me.txtNMArquivoIntegracao)
                Exit Sub
            End If
        Else
            ' A failed input open means a new file; it is created by opening for output.
            VB6FileMethods.FileClose6(Me.locNumeroArquivo)
            Err.Number = 0
            VB6FileMethods.FileOpen6(Me.locNumeroArquivo, Me.locNomeArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            If Err.Number = 0 Then
                GoTo AbreArquivoOK
            End If

            If Err.Number = 70 Then
                glbMsg = "Arquivo: " & Me.locNomeArquivo
                glbMsg = glbMsg & vbLf & " já está sendo utilizado em modo exclusivo por outro usuário."
                supSMsgBox(glbMsg, vbCritical)
            Else
                supSMsgBox("Erro na criação do arquivo " & Me.locNomeArquivo, vbOKOnly)
            End If
            supVoltaCampo(Me.txtNMArquivoIntegracao)
            Exit Sub
        End If

AbreArquivoOK:

        glbArqIntegracaoAberto = -1

        Exit Sub

VerificaArquivo_Err:

        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Digits are refused as the field separator.
    ''' </summary>
    Public Sub txtSeparadorCampo_KeyPress(ByRef KeyAscii As Short)

        Try
            Select Case KeyAscii
                Case 48 To 57
                    KeyAscii = 0
            End Select

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' In delimited mode, the separator is required, and "@" triggers a warning that e-mail
    ''' addresses in the data would break a later import.
    ''' </summary>
    Public Sub txtSeparadorCampo_Leave()

        Try
            If Not supValidaCampo(Me.txtSeparadorCampo) Then
                Exit Sub
            End If

            If Me.cboTipoFormatacao.ListIndex = 0 Then
                If Not supCampoPreenchido(Me.txtSeparadorCampo) Then
                    Exit Sub
                End If

                If Me.txtSeparadorCampo.Text = "@" Then
                    'Ver tela 6.2.1 da Súmula e Rotina 2.2.5.1 - passo 7
                    locDsErro = "Alerta:" & vbLf
                    locDsErro = locDsErro & "Caso você esteja exportando dados de uma Tabela "
                    locDsErro = locDsErro & "que contenha um campo com o endereço de Internet (Ex: nnnnn@pppppp.com.br), "
                    locDsErro = locDsErro & "este separador de campo não é indicado (A posterior importação desses dados "
                    locDsErro = locDsErro & "se processará de forma incorreta, podendo ou não gerar "
                    locDsErro = locDsErro & "o arquivo de erros)."
                    supSMsgBox(locDsErro, vbInformation)
                End If
            End If

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Blocks leaving the current tab when ValidaTab rejects its contents.
    ''' </summary>
    Public Sub picPrincipal_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)

        Try
            If Not ValidaTab(Me.Form, Me.picPrincipal) Then
                Cancel = True
            End If

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
