' Loads a saved laser-receipt formatting definition into the form and builds the two field grids
' from it. mskCdFormatacao_Leave validates the typed code and calls LeituraFormatacao. That
' function runs one joined query on the format header and its field rows, fills the form controls
' from the first row, reads the first line of the integration file to list the source fields in
' TabArquivoIntegracao, and then walks the remaining rows into TabTabelaDBArquivo. Both arrays
' leave index 0 unused, so their upper bound is the grid row count, and tgrArquivoIntegracao_Fetch
' serves cells straight from the array by row. The snpWork recordset, the glf file globals and
' glbQtdCampos are shared with the rest of the class, and Seleciona_Arquivo wraps the common file
' dialog.
Imports VBLibrary
Imports VBLibrary.VB6Constants
Imports VBLibrary.VB6CollectionMethods
Imports VBLibrary.VB6DateMethods
Imports VBLibrary.VB6DirListBoxMethods
Imports VBLibrary.VB6DriveListBoxMethods
Imports VBLibrary.VB6FileListBoxMethods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6FormMethods
Imports VBLibrary.VB6ObjectMethods
Imports VBLibrary.VB6TimerMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VBRUN
Imports SULibrary
Imports GP.Comum
Imports SUControls
Partial Public Class clrParametrosComprovanteLaser

#Region "Classe SUControlador"
    Inherits SUControlador
#End Region

#Region "Código gerado pelo SUDesigner"
#End Region

#Region "Código do programador"

    '------------------------------------------------------------------------------------
    Private Function LeituraFormatacao() As Short
        ' With Resume Next, failing steps carry on silently, so the file-open outcome further down
        ' is judged only by inspecting Err.Number afterwards.
        On Error Resume Next

        Dim wPosicao As Short, WReg2 As Short
        Dim snp2 As DAORecordset
        Dim Nome As String
        Dim nmArquivo As String

        Dim aviso As Boolean

        ' aviso turns False only when the user agrees to continue without the integration file,
        ' and HabilitaCampos receives it at the end.
        aviso = True

        ' Each returned row repeats the header columns of the format (cdTabela fixed to 1) next to
        ' one of its field rows. The first row fills the form, and the loop near the end walks
        ' every row for the field grid. Val turns an empty or non-numeric code into 0.
        Nome = "SELECT ComprovanteLaserFormato.*," & vbNewLine & _
                "ComprovanteLaserCampos.nmCampo,ComprovanteLaserCampos.dsCampo," & vbNewLine & _
                "ComprovanteLaserCampos.nrColuna, ComprovanteLaserCampos.cdCampo," & vbNewLine & _
                "ComprovanteLaserCampos.nrLargura, ComprovanteLaserCampos.nrCampoIntegracao," & vbNewLine & _
                "ComprovanteLaserCampos.tpCampo, ComprovanteLaserCampos.dsConteudoInformado, ComprovanteLaserCampos.dsMascara, ComprovanteLaserCampos.sqClassificacao" & vbNewLine & _
                "FROM ComprovanteLaserFormato, ComprovanteLaserCampos" & vbNewLine & _
                "WHERE ComprovanteLaserFormato.cdFormatacao = " & Val(mskcdFormatacao.Text) & vbNewLine & _
                    "AND ComprovanteLaserFormato.cdTabela = 1" & vbNewLine & _
                    "AND ComprovanteLaserCampos.cdFormatacao = ComprovanteLaserFormato.cdFormatacao" & vbNewLine & _
                    "AND ComprovanteLaserCampos.cdTabela = ComprovanteLaserFormato.cdTabela" & vbNewLine & _
                "ORDER BY ComprovanteLaserCampos.cdCampo"
        ' If the recordset cannot be created, the result is False (0 as Short) and nothing on the
        ' form changes.
        If Not supCreateRecordset(Nome, _
             0, _
             glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
             CType(2, TipoRecordset), _
             glbPlataforma, _
             snpWork) Then

            LeituraFormatacao = False
            GoTo Fim_LeituraFormatacao
        End If

        ' When no row matches the code, the function returns its default 0 and the form is left as
        ' it was.
        If snpWork.EOF = True Then
        Else
            LeituraFormatacao = True
            txtdsFormatacao.Text = snpWork("dsFormatacao").Value
            If (Trim(snpWork("nmArquivo").Value) = "") Then    ' Alterar
                If Trim(txtNMArquivoIntegracao.Text) = "" Then
                    txtNMArquivoIntegracao.Text = snpWork("nmArquivo").Value
                End If
            End If

            ' A blank destination box makes both the destination and the integration boxes take
            ' nmArquivoDestino, which replaces any integration name set just above.
            If (Trim(txtNMArquivoDestino.Text) = "") Then
                txtNMArquivoDestino.Text = snpWork("nmArquivoDestino").Value
                txtNMArquivoIntegracao.Text = snpWork("nmArquivoDestino").Value
            End If

            nmArquivo = snpWork("nmArquivo").Value

            ' tpFormatacao 0 selects entry 0, whose file line is split on txtSeparadorCampo
            ' further down. Any other value selects entry 1, the CSV layout, for which no line is
            ' parsed here.
            If (snpWork("tpFormatacao").Value = 0) Then
                cboTipoFormatacao.ListIndex = 0
            Else
                cboTipoFormatacao.ListIndex = 1
            End If

            txtSeparadorCampo.Text = snpWork("dsSeparadorCampo").Value

            cboFormatoDataO.Clear()
            ' The date-format combo is rebuilt with the stored format as its only entry, and that
            ' entry is then selected.
            cboFormatoDataO.AddItem(snpWork("dsFormatoData").Value, -1)
            cboFormatoDataO.ListIndex = 0

            chkAno4Digitos.Value = snpWork("inAnoQuatroDigitos").Value
            txtinDelimitadorData.Text = snpWork("dsDelimitadorData").Value
            ' The stored header flag may hold -1 (VB True) or 1, and either value ticks the
            ' checkbox.
            If snpWork("inConsideraCabecalho").Value = -1 Or snpWork("inConsideraCabecalho").Value = 1 Then
                chkNmCamposPrimeiraLinha.Value = 1
            Else
                chkNmCamposPrimeiraLinha.Value = 0
            End If


            cboTabela.Clear()
            ' The table combo always holds this single entry, and PreenchetxtNMArquivoIntegracao
            ' builds its suggested file name from the entry's first eight characters.
            cboTabela.AddItem("Comprovante Laser", -1)
            cboTabela.ListIndex = 0

            If Trim(txtNMArquivoIntegracao.Text) <> "" Then
                glfNomeArquivo = txtNMArquivoIntegracao.Text
                ' The file number comes from FreeFile6 and is kept in the globals. Error 380 is
                ' not treated as a missing file. Any other error asks a Yes/No question (style 36
                ' is Yes/No plus the question icon), where No abandons the load and Yes continues
                ' with aviso False.
                glfNumeroArquivo = FreeFile6(0)
                FileOpen6(glfNumeroArquivo, glfNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
                If Err.Number <> 0 Then
                    If Err.Number = 380 Then
                    Else
                        Dim Frase As String
                        Frase = "Arquivo não encontrado: " & glfNomeArquivo & ". Deseja continuar? (não será permitido gravar alterações e não terá nenhuma associação de campos) " & Chr(13) & _
                                "Ao informar outro Arquivo, verifique a posição dos campos associados (Grade)."
                        i = supFMsgBox(Frase, 36, 0)
                        If i = vbNo Then
                            GoTo Fim_LeituraFormatacao2
                        Else
                            aviso = False
                        End If
                    End If
                    ' glfAquivoNovo ends True after any open error that lets the load continue,
                    ' and 0 after a clean open.
                    glfAquivoNovo = True
                Else
                    glfAquivoNovo = 0
                End If
                Screen6.MousePointer = MousePointerConstants.vbHourglass
                glbArqIntegracaoAberto = True
            End If
            ' For the CSV layout the header checkbox is forced off, whatever value was stored.
            If cboTipoFormatacao.ListIndex = 1 Then
                chkNmCamposPrimeiraLinha.Value = 0
            End If
            'Delimitado por Vírgula (CSV)
            If cboTipoFormatacao.ListIndex = 1 Then
            Else    ' Lendo o arquivo
                ' The first line holds field names. Example with separator ";" and line "A;B;C":
                ' the first InStr finds 2, so WReg2=1 and Mid gives "A", and wPosicao becomes
                ' 1+1+1=3. The next InStr finds 4, giving "B", and wPosicao becomes 5. No
                ' separator follows, so the loop stops. Only text that is followed by a separator
                ' becomes an entry.
                If chkNmCamposPrimeiraLinha.Value <> 0 Then
                    If Not EOF6(glfNumeroArquivo) Then
                        glfRegistro = FileLineInput6(glfNumeroArquivo)
                        wPosicao = 1
                        i = 1
                        ' Entry 0 stays empty, so each parsed field lands at the index equal to
                        ' its 1-based position.
                        ReDim TabArquivoIntegracao(0)
                        Do While InStr(wPosicao, glfRegistro, Trim(txtSeparadorCampo.Text)) <> 0
                            ReDim Preserve TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1) + 1)
                            WReg2 = InStr(wPosicao, glfRegistro, Trim(txtSeparadorCampo.Text)) - 1
                            TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nmcampo2 = Mid(glfRegistro, wPosicao, (WReg2 - wPosicao) + 1)
                            TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0

                            ' The saved mapping is looked up by column number and by the header
                            ' name at the same time, with quotes doubled for the SQL literal. When
                            ' nothing matches, the integration number and informed content stay
                            ' blank.
                            Nome = "SELECT *" & vbNewLine & _
                                    "FROM ComprovanteLaserCamposDestino" & vbNewLine & _
                                    "WHERE cdFormatacao = " & Val(mskcdFormatacao.Text) & vbNewLine & _
                                        "AND CdTabela = 1" & vbNewLine & _
                                        "AND nrColuna = " & i & vbNewLine & _
                                        "AND nmcampo = '" & Replace(Trim(TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nmcampo2), "'", "''") & "'"
                            If Not supCreateRecordset(Nome, _
                                 0, _
                                 glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                 CType(2, TipoRecordset), _
                                 glbPlataforma, _
                                 snp2) Then

                                ' If the lookup recordset cannot be created, the whole load stops
                                ' at this point.
                                GoTo Fim_LeituraFormatacao2
                            End If
                            If snp2.EOF = True Then

                            Else
                                TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = snp2("nrCampoIntegracao").Value
                                TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).dsConteudoInformado2 = snp2("dsConteudoInformado").Value
                            End If
                            snp2.Close()
                            ' sqCampo2 stores the 1-based column position that grid column 4
                            ' displays.
                            TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).sqCampo2 = CStr(i)
                            tgrArquivoIntegracao.Rows = UBound6(TabArquivoIntegracao, 1)
                            tgrArquivoIntegracao.RowIndex = UBound6(TabArquivoIntegracao, 1)
                            wPosicao = WReg2 + Len6(Trim(txtSeparadorCampo.Text)) + 1
                            i = i + 1
                            ' glbQtdCampos adds one per parsed field on top of whatever value it
                            ' already holds.
                            glbQtdCampos = glbQtdCampos + 1
                        Loop
                    End If
                    If UBound6(TabArquivoIntegracao, 1) > 0 Then
                        tgrArquivoIntegracao.RowIndex = 1
                        tgrArquivoIntegracao.Refresh(0)
                        DoEvents6()
                    End If

                    ' After the parsed rows, IncluiNovaLinha runs. The grid is then positioned at
                    ' the array's upper bound and scrolled to its last line.
                    IncluiNovaLinha()
                    tgrArquivoIntegracao.RowIndex = Val(UBound6(TabArquivoIntegracao, 1))
                    supTGPosicionaUltimaLinha(tgrArquivoIntegracao)

                Else
                    ' With no header line, the first line is used only to count separators. Each
                    ' field is named "Parte1", "Parte2" and so on, and its integration number
                    ' equals its position, with no database lookup.
                    If Not EOF6(glfNumeroArquivo) Then
                        glfRegistro = FileLineInput6(glfNumeroArquivo)
                        wPosicao = 1
                        i = 1
                        ReDim TabArquivoIntegracao(0)
                        Do While InStr(wPosicao, glfRegistro, Trim(txtSeparadorCampo.Text)) <> 0
                            ReDim Preserve TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1) + 1)
                            WReg2 = InStr(wPosicao, glfRegistro, Trim(txtSeparadorCampo.Text)) - 1
                            TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nmcampo2 = "Parte" & CStr(i)
                            TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                            TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = CStr(i)
                            tgrArquivoIntegracao.Rows = UBound6(TabArquivoIntegracao, 1)
                            tgrArquivoIntegracao.RowIndex = UBound6(TabArquivoIntegracao, 1)
                            wPosicao = WReg2 + Len6(Trim(txtSeparadorCampo.Text)) + 1
                            i = i + 1
                            glbQtdCampos = glbQtdCampos + 1
                        Loop
                        If UBound6(TabArquivoIntegracao, 1) > 0 Then
                            tgrArquivoIntegracao.RowIndex = 1
                            tgrArquivoIntegracao.Refresh(0)
                            DoEvents6()
                        End If
                    End If

                    ' The file is opened again under a new free number. If this open fails, the
                    ' error is reported, the handle is closed, the form is cleared through
                    ' supLimpaForm and the load ends.
                    Err.Number = 0
                    glfNomeArquivo = txtNMArquivoIntegracao.Text
                    glfNumeroArquivo = FreeFile6(0)
                    FileOpen6(glfNumeroArquivo, glfNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

                    If Err.Number <> 0 Then
                        supSMsgBox("Erro na Abertura do Arquivo: " & glfNomeArquivo & ".", 16)
                        FileClose6(glfNumeroArquivo)
                        Err.Number = 0
                        supLimpaForm(Form)
                        GoTo Fim_LeituraFormatacao2
                    End If
                    glbArqIntegracaoAberto = True

                End If
            End If
            ' This closes whichever handle glfNumeroArquivo holds at this point.
            FileClose6(glfNumeroArquivo)

            ' The cursor of snpWork was never advanced, so this loop starts at the first joined
            ' row. It maps nrColuna to inPosicaoInicial, nrLargura to inQtdadeBytes and dsCampo to
            ' nmCampoTraduzido, filling the array from index 1.
            i = 0
            ReDim TabTabelaDBArquivo(0)
            Do While Not snpWork.EOF
                i = i + 1
                ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpWork("nmCampo").Value
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = snpWork("cdCampo").Value
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = snpWork("dsCampo").Value
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpWork("tpCampo").Value
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = snpWork("nrCampoIntegracao").Value
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = snpWork("nrColuna").Value
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = snpWork("nrLargura").Value
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsConteudoInformado = snpWork("dsConteudoInformado").Value
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsMascara = snpWork("dsMascara").Value
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).sqClassificacao = snpWork("sqClassificacao").Value
                ' The row count and current row of the field grid follow the array's upper bound
                ' as entries are added. After the loop the grid returns to row 1 and refreshes.
                tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)
                snpWork.MoveNext()
            Loop
            snpWork.Close()
            tgrTabelaDB.RowIndex = 1
            tgrTabelaDB.Refresh(0)

            'Exclui
            If mskcdFormatacao.Text <> "1" Then
                ' For any code other than the text "1", supPermiteGravacao decides whether Exclui
                ' is enabled. For "1" the button keeps its current state.
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteGravacao(Form, False, False)
            End If

            HabilitaCampos(aviso)

            ' The Campos button is always disabled once a format has been loaded.
            sbbButtonBar.Buttons("Campos").Enabled = False

            Screen6.MousePointer = MousePointerConstants.vbDefault

        End If

' Both labels lead to the same exit. A matching record sets the result to True (-1 as Short)
' before any file step, so a load abandoned later still returns that value.
Fim_LeituraFormatacao2:
Fim_LeituraFormatacao:

        Exit Function
    End Function
    '-----------------------------------------------------------------------------------------------
    Public Sub mskCdFormatacao_Leave()

        'Saúde
        Try

            ' The code is validated first. Leaving the box toward one of the four navigation
            ' buttons then returns before any load runs.
            If supValidaCampo(mskcdFormatacao) = False Then
                Exit Sub
            End If

            If Form.ActiveControl6 Is cmdProximaFormatacao Then
                Exit Sub
            End If

            If Form.ActiveControl6 Is cmdFormatacaoAnterior Then
                Exit Sub
            End If

            If Form.ActiveControl6 Is cmdPrimeiraFormatacao Then
                Exit Sub
            End If

            If Form.ActiveControl6 Is cmdUltimaFormatacao Then
                Exit Sub
            End If

            If supValidaCampo(mskcdFormatacao) = False Then
                Exit Sub
            End If

            ' An empty code shows a warning and sends focus back to the box.
            If (mskcdFormatacao.Text = "") Then
                supSMsgBox("Informe o código da formatação!", 48)
                supVoltaCampo(mskcdFormatacao)
                Exit Sub
            End If

            ' The code box is disabled before loading, whatever LeituraFormatacao then returns.
            mskcdFormatacao.Enabled = False

            Y = LeituraFormatacao()

            ' When the load left no destination name, a default one is suggested.
            If Trim(txtNMArquivoDestino.Text) = "" Then
                PreenchetxtNMArquivoIntegracao()
            End If
            ' Focus moves to the source-field grid only when at least one field was parsed from
            ' the file.
            If UBound6(TabArquivoIntegracao, 1) > 0 Then
                supVoltaCampo(tgrArquivoIntegracao)
            End If

        Catch ex As Exception

            ' Any exception is passed to supTrataErro together with the VB Err object.
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    '-----------------------------------------------------------------------------------------------
    Private Sub PreenchetxtNMArquivoIntegracao()
        ' Runs only when the destination box is blank and always disables cmdOrigemDestino. The
        ' name is the application path, a backslash when the path lacks one, the trimmed first
        ' eight characters of the table combo, and ".txt". With "Comprovante Laser" this gives
        ' "Comprova.txt" in the application folder.
        Dim Nome As String, WTexto As String
        Dim i As Short
        ' Para já ter sugestão de nome e local do arquivo a importar
        cmdOrigemDestino.Enabled = False
        Nome = ""
        If Trim(txtNMArquivoDestino.Text) = "" Then
            WTexto = ""
            If InStr(1, Mid(Trim(cboTabela.Text), 1, 8), " ", CompareMethod.Text) > 0 Then
                For i = 1 To Len6(Trim(cboTabela.Text))
                    If Mid(cboTabela.Text, i, 1) <> " " Then
                        If WTexto = "" Then
                            WTexto = Mid(cboTabela.Text, i, 1)
                        Else
                            WTexto = WTexto & Mid(Trim(cboTabela.Text), i, 1)
                        End If
                    End If
                Next i
                Nome = WTexto
            End If
            If Right(App6.Path, 1) = "\" Then
                txtNMArquivoDestino.Text = App6.Path & Trim(Mid(cboTabela.Text, 1, 8)) & ".txt"
            Else
                txtNMArquivoDestino.Text = App6.Path & "\" & Trim(Mid(cboTabela.Text, 1, 8)) & ".txt"
            End If
            Exit Sub
        End If
    End Sub


    Public Sub picPrincipal_Click(ByRef PreviousTab As Short)
        'Integração
        Try

            ' Tab 0 returns focus to the integration file box when it is enabled. Tab 1 builds the
            ' field grid through GradeCampos only while TabTabelaDBArquivo is empty (upper bound
            ' 0), so a grid that is already loaded is kept.
            Select Case picPrincipal.Tab
                Case 0
                    If txtNMArquivoIntegracao.Enabled Then
                        supVoltaCampo(txtNMArquivoIntegracao)
                    End If
                Case 1
                    If UBound6(TabTabelaDBArquivo, 1) = 0 Then
                        GradeCampos()
                    End If
            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '--------------------------------------------------------------------------------
    Private Function Seleciona_Arquivo(ByVal pFlags As Integer, ByVal pDefaultExt As String, ByVal pFilename As String, ByVal pDialogTitle As String, ByVal pFilterIndex As Short, ByVal pFilter As String, ByVal pAction As Short) As Short

        'Saúde

        Seleciona_Arquivo = -1

        ' Returns -1 outside the desktop environment and 0 on cancel, an empty name or a missing
        ' file. It returns 1 on success. With CancelError set, a cancel raises an error that
        ' Resume Next turns into a nonzero Err.Number.
        If supAmbienteDesktop() = False Then
            Exit Function
        End If

        ' The dialog reopens until the chosen name contains pDefaultExt anywhere, ignoring case,
        ' so "dados.txt.bak" is accepted when the extension is "txt".
        Do
            On Error Resume Next
            cmd.CancelError = True
            cmd.Flags = pFlags
            cmd.DefaultExt = pDefaultExt
            cmd.FileName = pFilename
            cmd.DialogTitle = pDialogTitle
            cmd.FilterIndex = pFilterIndex
            cmd.Filter = pFilter
            cmd.Action = pAction
            If Err.Number <> 0 Then
                Seleciona_Arquivo = 0
                Exit Function
            End If
            If cmd.FileName = "" Then
                Seleciona_Arquivo = 0
                Exit Function
            End If
            If InStr(1, cmd.FileName, pDefaultExt, CompareMethod.Text) > 0 Then
                Exit Do
            Else
                supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt & "!", 64)
            End If
        Loop

        'Saúde
        On Error Resume Next

        If pAction <> 2 Then 'Só verifica o nome do arquivo se não for a caixa "Salvar Como"
            ' Dir6 returns an empty string when the chosen file does not exist, and in that case
            ' the result is 0.
            If Dir6(cmd.FileName, FileAttribute.Normal) = "" Then
                Seleciona_Arquivo = 0
                GoTo Fim
            End If
        End If

        Seleciona_Arquivo = 1

Fim:
        Exit Function
    End Function
    '--------------------------------------------------------------------------------------------------------------
    Public Sub tgrArquivoIntegracao_CellDrag(ByVal Row As Integer, ByVal Col As Short)

        'Saúde
        Try

            ' Dragging starts only from column 1, the field name. The row and column indexes are
            ' first moved to the dragged cell so that the current cell identifies it.
            If supAmbienteDesktop() = False Then
                Exit Sub
            End If

            If Col = 1 Then
                tgrArquivoIntegracao.RowIndex = Row
                tgrArquivoIntegracao.ColumnIndex = Col
                CObj(tgrArquivoIntegracao).Drag(DragConstants.vbBeginDrag)
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '-------------------------------------------------------------------------------------------
    Public Sub tgrArquivoIntegracao_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrArquivoIntegracao.Fetch
        'Saúde
        Try

            ' The grid asks for each cell on demand. Columns 1 to 5 map to fields of the array
            ' entry at index Row, which needs no offset because entry 0 is unused. Any other
            ' column leaves Value unchanged.
            Select Case Col
                Case 1
                    Value = Trim(TabArquivoIntegracao(Row).nmcampo2)
                Case 2
                    Value = Trim(TabArquivoIntegracao(Row).nrcampoIntegracao2)
                Case 3
                    Value = Trim(TabArquivoIntegracao(Row).dsConteudoInformado2)
                Case 4
                    Value = Trim(TabArquivoIntegracao(Row).sqCampo2)
                Case 5
                    Value = Trim(TabArquivoIntegracao(Row).inAviso2)

            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '----------------------------------------------------------------------------------------------
    Public Sub tgrTabelaDB_CellChange()

        'Saúde
        Try

            ' Cell changes on the field grid are handed entirely to supTGCellChange.
            supTGCellChange(tgrTabelaDB)

        Catch ex As Exception

            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

End Class
