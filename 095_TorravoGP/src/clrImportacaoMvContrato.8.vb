' Loads a stored import layout and shows its database fields next to the columns found in a text
' file. Form_Load fills the option lists, resets the shared open-state flags, and sets field 1 of
' table 1 to type 4 in two layout tables. It then loads lookup arrays and arms the first-time flag
' that Form_Paint consumes once. Leaving the layout-code box runs LeituraFormatacao, which reads
' the layout rows, splits the file's first line into the file grid and fills the database-field
' grid. It then calls HabilitaCampos, which locks the layout settings and sets the button states.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SUControls
Imports SULibrary

Partial Public Class clrImportacaoMvContrato
    Inherits SUControlador

    ''' <summary>
    ''' Both picture boxes are made visible in Form_Load.
    ''' </summary>
    Public WithEvents Pagina1 As SUControls.ISUPictureBox
    Public WithEvents Pagina2 As SUControls.ISUPictureBox

    Public Sub Form_Load()
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ajustaPropriedadesPadrao(Form)

            ' -1 arms the one-time initialisation in Form_Paint, which resets this flag to 0 so
            ' later repaints skip it.
            glfPrimeiraVez = -1

            ' Zeroes the shared open-state and cancel flags, so nothing is treated as open or
            ' cancelled until a layout is read.
            glbDynasetAberto = 0
            glbArqIntegracaoAberto = 0
            glbArqErrosAberto = 0
            glfProcessoCancelado = 0

            ' The list order matters: index 0 is delimited text and index 1 is fixed width, and
            ' HabilitaCampos and LeituraFormatacao test those indexes.
            cboTipoFormatacao.AddItem("Texto delimitado", -1)
            cboTipoFormatacao.AddItem("Texto tamanho fixo", -1)

            Dim tabs(2) As Object
            tabs(0) = Nothing
            tabs(1) = "&Origem/Destino"
            tabs(2) = "&Campos da Tabela"

            cboTabela.AddItem("Movimento Função", -1)

            cboTabela.ListIndex = 0

            cboFormatoDataO.AddItem("DMA", -1)
            cboFormatoDataO.AddItem("DAM", -1)
            cboFormatoDataO.AddItem("MDA", -1)
            cboFormatoDataO.AddItem("MAD", -1)
            cboFormatoDataO.AddItem("ADM", -1)
            cboFormatoDataO.AddItem("AMD", -1)
            cboFormatoDataO.AddItem("AM", -1)
            cboFormatoDataO.AddItem("MA", -1)
            cboFormatoDataO.AddItem("DM", -1)
            cboFormatoDataO.AddItem("MD", -1)

            Pagina1.Visible = True
            Pagina2.Visible = True

            ' Both updates must succeed, because either failure ends the load at once, before the
            ' lookup arrays are filled and the mouse pointer is restored.
            If Not supCreateRecordset("update ImportacaoDestinoCampo set tpCampo = 4 " _
            & "where cdCampo = 1 and cdTabela = 1 ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma) Then Exit Sub

            If Not supCreateRecordset("update ImportacaoOrigemCampoMF set tpCampo = 4 " _
            & "where cdCampo =1 and cdTabela = 1 ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma) Then Exit Sub

            ' The argument is a SQL fragment that the loader appends to its own query.
            CarregaLocArrayInstalacaoCalendario(" not in(1,7)")

            CarregaLocArrayVerba()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Exit Sub

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

            Exit Sub

        End Try

        Exit Sub
    End Sub

    Public Sub Form_Paint()
        Try
            If glfPrimeiraVez = -1 Then
                glfPrimeiraVez = 0

                ' The form is cleared here, on first paint, rather than in Form_Load.
                Call supLimpaForm(Form)

                supTGCellChange(tgrTabelaDB)
                supTGCellChange(tgrArquivoIntegracao)


            End If

            Exit Sub
        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

            Exit Sub

        End Try
    End Sub

    Private Sub HabilitaCampos()

        ' In fixed-width layouts column 2 of the field grid is hidden and the cursor moves to
        ' column 3, so nobody edits a column that does not apply.
        If cboTipoFormatacao.ListIndex = 1 Then
            tgrTabelaDB.ColumnVisible(2) = False
            tgrTabelaDB.ColumnIndex = 3
        Else
            tgrTabelaDB.ColumnVisible(2) = True
            tgrTabelaDB.ColumnStyle(2) = 34
        End If

        sbbButtonBar.Buttons("Importa").Enabled = supPermiteGravacao(Form, False, False)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

        ' Once a layout is loaded, its table, format type, separator and header option are locked.
        ' Only the grids stay editable.
        cboTabela.Enabled = False
        cboTipoFormatacao.Enabled = False
        txtSeparadorCampo.Enabled = False
        chkNmCamposPrimeiraLinha.Enabled = False
        tgrTabelaDB.Enabled = True

        ' The file-column grid is usable only for delimited layouts, matching LeituraFormatacao,
        ' which fills it only in that case.
        tgrArquivoIntegracao.Enabled = (cboTipoFormatacao.ListIndex = 0)


        If Not IsNullOrEmpty(Me.mskcdFormatacao.Text) Then
            sbbButtonBar.Buttons("Imprime").Enabled = True
            sbbButtonBar.Buttons("Campos").Enabled = True
        End If



    End Sub

    Private Function LeituraFormatacao() As Short

        ' Under Resume Next a failing statement, such as assigning a Null column value, is skipped
        ' and leaves the control's previous value in place. Err is checked by hand only around the
        ' file opens.
        On Error Resume Next

        ' Returns 0 when no layout row exists and -1 once one is found. The caller does not act on
        ' the value.
        LeituraFormatacao = 0

        Dim Cont As Short
        Dim posi As Short
        Dim msg As String

        msg = "Select ImportacaoOrigemMC.*, "
        msg = msg & " ImportacaoOrigemCampoMC.nmCampo,ImportacaoOrigemCampoMC.dsCampo,"
        msg = msg & " ImportacaoOrigemCampoMC.nrColuna, ImportacaoOrigemCampoMC.cdCampo,"
        msg = msg & " ImportacaoOrigemCampoMC.nrLargura, ImportacaoOrigemCampoMC.nrCampoIntegracao,"
        msg = msg & " ImportacaoOrigemCampoMC.tpCampo, ImportacaoOrigemCampoMC.dsConteudoInformado from ImportacaoOrigemMC, ImportacaoOrigemCampoMC"

        ' Val turns a non-numeric code into 0. The join returns one row per layout field, and the
        ' header columns repeat on every row, so they are read from the first row only.
        msg = msg & " where ImportacaoOrigemMC.cdFormatacao = " & Val(mskcdFormatacao.Text)
        msg = msg & " and ImportacaoOrigemMC.cdTabela = 1"
        msg = msg & " and ImportacaoOrigemCampoMC.cdFormatacao = ImportacaoOrigemMC.cdFormatacao "
        msg = msg & " and ImportacaoOrigemCampoMC.cdTabela = ImportacaoOrigemMC.cdTabela "
        msg = msg & " Order by ImportacaoOrigemCampoMC.cdCampo"

        If Not supCreateRecordset(msg, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpWork) Then Exit Function

        If snpWork.EOF = False Then

            LeituraFormatacao = -1

            txtdsFormatacao.Text = snpWork("dsFormatacao").Value

            ' A file name the user has already typed takes precedence over the stored name.
            If Trim(txtNMArquivoIntegracao.Text) = "" Then
                txtNMArquivoIntegracao.Text = snpWork("nmArquivo").Value
            End If

            glfNmArquivo = snpWork("nmArquivo").Value

            ' A stored type of 0 selects delimited (index 0); any other value selects fixed width
            ' (index 1).
            If snpWork("tpFormatacao").Value = 0 Then
                cboTipoFormatacao.ListIndex = 0
            Else
                cboTipoFormatacao.ListIndex = 1
            End If

            txtSeparadorCampo.Text = snpWork("dsSeparadorCampo").Value

            ' The date-format list is replaced by the single stored format, so the full option
            ' list from Form_Load is gone until the form is reloaded.
            cboFormatoDataO.Clear()
            cboFormatoDataO.AddItem(snpWork("dsFormatoData").Value, -1)
            cboFormatoDataO.ListIndex = 0

            chkAno4Digitos.Value = snpWork("inAnoQuatroDigitos").Value

            txtinDelimitadorData.Text = snpWork("dsDelimitadorData").Value

            ' Both -1 and 1 count as true for the header flag.
            If snpWork("inConsideraCabecalho").Value = -1 Or snpWork("inConsideraCabecalho").Value = 1 Then
                chkNmCamposPrimeiraLinha.Checked = True
            Else
                chkNmCamposPrimeiraLinha.Checked = False
            End If

            cboTabela.Clear()
            cboTabela.AddItem("MovimentoFuncao", -1)
            cboTabela.ListIndex = 0

            glfNomeArquivo = txtNMArquivoIntegracao.Text
            ' FreeFile6 supplies an unused file number. Error 380 from the open is passed over,
            ' and any other error stops with messages and returns focus to the file-name box.
            glfNumeroArquivo = VB6FileMethods.FreeFile6(0)

            Call VB6FileMethods.FileOpen6(glfNumeroArquivo, glfNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

            If Err.Number <> 0 Then
                If Err.Number = 380 Then

                Else

                    Call supSMsgBox("Arquivo não Encontrado: " & glfNomeArquivo, 16)
                    Call supSMsgBox("Ao Informar outro Arquivo Verifique a Posição dos Campos (Grade) ", 16)
                    Call supVoltaCampo(txtNMArquivoIntegracao)

                    Exit Function

                End If

            End If

            glbArqIntegracaoAberto = -1

            ' A fixed-width layout never uses a header line, so the option is cleared before the
            ' branch below tests it.
            If cboTipoFormatacao.ListIndex = 1 Then   'Tamanho Fixo
                chkNmCamposPrimeiraLinha.Value = 0
            End If

            If cboTipoFormatacao.ListIndex <> 1 Then

                If chkNmCamposPrimeiraLinha.Value <> 0 Then

                    If Not VB6FileMethods.EOF6(glfNumeroArquivo) Then

                        glfRegistro = VB6FileMethods.FileLineInput6(glfNumeroArquivo)

                        posi = 1
                        i = 1

                        ReDim TabArquivoIntegracao(0)

                        ' Each piece before a separator becomes one row, and text after the last
                        ' separator produces none. For "A;B;" with ";", the first find is at 2, so
                        ' Cont=1 and Mid(1,1)="A" and posi becomes 3. The next find is at 4, which
                        ' gives "B" and posi 5. No further separator exists, so the loop ends with
                        ' two rows.
                        Do While InStr(posi, glfRegistro, Trim(txtSeparadorCampo.Text)) <> 0

                            ReDim Preserve TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) + 1)
                            Cont = InStr(posi, glfRegistro, Trim(txtSeparadorCampo.Text)) - 1

                            TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nmcampo2 = Mid(glfRegistro, posi, (Cont - posi + 1))
                            TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                            TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = i

                            ' The grid row count follows the array's upper bound. Index 0 is never
                            ' filled, so grid row n shows element n.
                            tgrArquivoIntegracao.Rows = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
                            tgrArquivoIntegracao.RowIndex = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)

                            posi = Cont + VB6Methods.Len6(Trim(txtSeparadorCampo.Text)) + 1
                            i += 1
                            glbQtdCampos += 1

                        Loop
                    End If

                    If VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) > 0 Then

                        tgrArquivoIntegracao.RowIndex = 1
                        tgrArquivoIntegracao.Refresh(0)
                        VB6Methods.DoEvents6()

                    End If

                Else

                    ' Without a header line the pieces are only counted and named Parte1, Parte2
                    ' and so on, in file order.
                    If Not VB6FileMethods.EOF6(glfNumeroArquivo) Then

                        glfRegistro = VB6FileMethods.FileLineInput6(glfNumeroArquivo)

                        posi = 1
                        i = 1

                        ReDim TabArquivoIntegracao(0)

                        Do While InStr(posi, glfRegistro, Trim(txtSeparadorCampo.Text)) <> 0

                            ReDim Preserve TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) + 1)
                            Cont = InStr(posi, glfRegistro, Trim(txtSeparadorCampo.Text)) - 1

                            TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nmcampo2 = "Parte" & i
                            TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                            TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = i

                            tgrArquivoIntegracao.Rows = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
                            tgrArquivoIntegracao.RowIndex = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)

                            posi = Cont + VB6Methods.Len6(Trim(txtSeparadorCampo.Text)) + 1
                            i += 1
                            glbQtdCampos += 1

                        Loop

                        If VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) > 0 Then

                            tgrArquivoIntegracao.RowIndex = 1
                            tgrArquivoIntegracao.Refresh(0)
                            VB6Methods.DoEvents6()

                        End If
                    End If

                    ' Err is cleared so that the check after the reopen sees only that open's
                    ' error.
                    Err.Number = 0

                    glfNomeArquivo = txtNMArquivoIntegracao.Text

                    glfNumeroArquivo = VB6FileMethods.FreeFile6(0)

                    Call VB6FileMethods.FileOpen6(glfNumeroArquivo, glfNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

                    If Err.Number <> 0 Then

                        Call supSMsgBox("Erro na Abertura do Arquivo: " & glfNomeArquivo, 16)

                        Call VB6FileMethods.FileClose6(glfNumeroArquivo)

                        Err.Number = 0

                        Call supLimpaForm(Form)

                        Exit Function

                    End If

                    glbArqIntegracaoAberto = -1

                End If

            End If

            ' Closes the last opened file number. The recordset is still on its first row, so the
            ' loop below reads every field row, header row included.
            Call VB6FileMethods.FileClose6(glfNumeroArquivo)

            i = 0

            ReDim TabTabelaDBArquivo(0)

            ' Copies each layout field into TabTabelaDBArquivo from index 1, in cdCampo order,
            ' keeping the field-grid row count in step.
            Do While snpWork.EOF = False

                i += 1
                ReDim Preserve TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1) + 1)
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpWork("nmCampo").Value
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).cdCampo = snpWork("cdCampo").Value
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = snpWork("dsCampo").Value
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpWork("tpCampo").Value
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = snpWork("nrCampoIntegracao").Value
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = snpWork("nrColuna").Value
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = snpWork("nrLargura").Value
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).dsConteudoInformado = snpWork("dsConteudoInformado").Value


                tgrTabelaDB.Rows = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
                tgrTabelaDB.RowIndex = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)

                snpWork.MoveNext()
            Loop

            snpWork.Close()

            ' Delete is enabled only after a layout has been read, and then only when writing is
            ' permitted.
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteGravacao(Form, False, False)

            HabilitaCampos()

        End If

    End Function

    Public Sub mskcdFormatacao_Leave()
        Try
            If supValidaCampo(mskcdFormatacao) = False Then Exit Sub

            ' When focus moves to one of the layout navigation buttons, this exits without loading
            ' anything.
            If Form.ActiveControl6 Is cmdProximaFormatacao Then Exit Sub
            If Form.ActiveControl6 Is cmdFormatacaoAnterior Then Exit Sub
            If Form.ActiveControl6 Is cmdPrimeiraFormatacao Then Exit Sub
            If Form.ActiveControl6 Is cmdUltimaFormatacao Then Exit Sub

            If supValidaCampo(mskcdFormatacao) = False Then Exit Sub


            If mskcdFormatacao.Text = "" Then
                supSMsgBox("Informe Código da Formatação", 48)
                supVoltaCampo(mskcdFormatacao)
                Exit Sub
            End If

            ' The code box is disabled before reading, so the loaded layout cannot be swapped by
            ' editing the code.
            mskcdFormatacao.Enabled = False

            Y = LeituraFormatacao()

            ' These two buttons are enabled whatever LeituraFormatacao found.
            sbbButtonBar.Buttons("Imprime").Enabled = True
            sbbButtonBar.Buttons("Campos").Enabled = True

            supVoltaCampo(txtdsFormatacao)


        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try

    End Sub

    Private Sub PreenchetxtNMArquivoIntegracao()
        Dim cAux As String
        cAux = ""

        ' A default is built only when the box is empty. It is the application folder plus the
        ' first eight characters of the table text plus ".txt". For "Movimento Função" that is
        ' "Moviment.txt", and a backslash is added only if the folder path lacks one.
        If txtNMArquivoIntegracao.Text = "" Then

            cAux = ""
            If InStr(1, Mid(Trim(cboTabela.Text), 1, 8), " ", vbTextCompare) > 0 Then
                Dim cont As Short
                For cont = 1 To VB6Methods.Len6(Trim(cboTabela.Text))
                    If Mid(cboTabela.Text, cont, 1) <> " " Then
                        cAux = If(cAux = "", Mid(cboTabela.Text, cont, 1), cAux & Mid(Trim(cboTabela.Text), cont, 1))
                    End If
                Next
            End If

            If Right(VB6Methods.App6.Path, 1) = "\" Then
                txtNMArquivoIntegracao.Text = VB6Methods.App6.Path & Trim(Mid(cboTabela.Text, 1, 8)) & ".txt"
            Else
                txtNMArquivoIntegracao.Text = VB6Methods.App6.Path & "\" & Trim(Mid(cboTabela.Text, 1, 8)) & ".txt"
            End If
        End If

    End Sub

    Private Function Seleciona_Arquivo(ByVal pFlags As Integer, ByVal pDefaultExt As String, ByVal pFilename As String, ByVal pDialogTitle As String, ByVal pFilterIndex As Short, ByVal pFilter As String, ByVal pAction As Short) As Short

        ' Returns -1 when a file is chosen and 0 on cancel, a dialog error, an empty name, or
        ' (outside save mode) a file that does not exist.
        Seleciona_Arquivo = -1

        Do While True

            On Error Resume Next

            ' CancelError makes Cancel raise an error, which the Err check below turns into a
            ' return of 0.
            cmd.CancelError = True
            cmd.Flags = pFlags
            cmd.DefaultExt = pDefaultExt
            cmd.FileName = pFilename
            cmd.DialogTitle = pDialogTitle
            cmd.FilterIndex = pFilterIndex
            cmd.Filter = pFilter
            cmd.Action = pAction


            If Err.Number <> 0 Then Return 0

            If cmd.FileName = "" Then Return 0

            ' The extension test is a case-insensitive substring search over the whole name. A
            ' name without it shows a message and reopens the dialog.
            If InStr(1, cmd.FileName, pDefaultExt, vbTextCompare) <= 0 Then
                Call supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt, 64)
            Else
                Exit Do
            End If
        Loop

        On Error Resume Next

        ' Action 2 is the Save As dialog, where the file may not exist yet, so the existence check
        ' through Dir6 runs only for the other actions.
        If pAction <> 2 Then

            If VB6Methods.Dir6(cmd.FileName, FileAttribute.Normal) = "" Then
                Seleciona_Arquivo = 0
            End If

        End If

    End Function

    Public Sub tgrArquivoIntegracao_ColumnChange()

    End Sub

    Public Sub tgrArquivoIntegracao_CellDrag(ByVal Row As Integer, ByVal Col As Short)
        Try
            ' Only the name column starts a drag. The cell is selected first so the drop target
            ' can read which file column was dragged. Dragging happens only on the desktop.
            If Col = 1 Then
                tgrArquivoIntegracao.RowIndex = Row
                tgrArquivoIntegracao.ColumnIndex = Col
                If supAmbienteDesktop() Then
                    CObj(tgrArquivoIntegracao).Drag(VBRUN.DragConstants.vbBeginDrag)
                End If
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Public Sub tgrArquivoIntegracao_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrArquivoIntegracao.Fetch
        Try
            ' Virtual-grid callback: the row number indexes TabArquivoIntegracao directly. Columns
            ' other than 1 and 2 leave Value unchanged.
            Select Case Col
                Case 1
                    Value = Trim(TabArquivoIntegracao(Row).nmcampo2)
                Case 2
                    Value = Trim(TabArquivoIntegracao(Row).nrcampoIntegracao2)
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Public Sub tgrTabelaDB_CellChange()
        Try
            supTGCellChange(tgrTabelaDB)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

            Exit Sub
        End Try
    End Sub
    Public Sub tgrTabelaDB_ColumnChange()

    End Sub
End Class
