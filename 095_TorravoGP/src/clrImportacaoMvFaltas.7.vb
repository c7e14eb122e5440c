' Loads a stored import layout and lets the user pair each part of the integration file with a
' database field. mskcdFormatacao_Leave validates the layout code and calls LeituraFormatacao.
' That method fills the form from the layout rows, reads the file's first line to build
' TabArquivoIntegracao, and loads the layout fields into TabTabelaDBArquivo. Both grids take their
' cell values from these arrays through their Fetch handlers, indexed by row from 1, so slot 0 of
' each array is left empty. A name dragged from tgrArquivoIntegracao and dropped on tgrTabelaDB
' copies its part number into that field's row; the counter i, Y, snpWork2 and the loc file
' variables are class state shared by these methods.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports VBLibrary

Partial Public Class clrImportacaoMvFaltas
    Inherits SULibrary.SUControlador

    'Tabela com quais campos deverao ser importados.

    'TAB que sera () com o arquivo de integracao.

    Private Function LeituraFormatacao() As Short
        'em TIPO retorno (-1) = tudo Ok.
        '                        0  = Falha

        'Aqui Posiciona nos Campos do Arquivo p/ Integracao do Ano do Mes que esta sendo processado.
        On Error Resume Next

        ' On Error Resume Next is in force, so every failing step below falls through to the next
        ' line, and only the explicit Err.Number checks stop the method.
        Dim SQL As String
        Dim h As Short
        Dim x As Short

        ' The result stays 0 unless the query returns a row; it becomes True (-1) at the first row
        ' and keeps that value on every later exit, including the file-open failure below.
        LeituraFormatacao = 0

        ' Joins the layout header with its field rows for table 1 in cdCampo order, so the first
        ' row carries the header columns used to fill the form and every row is one layout field.
        SQL = "Select ImportacaoOrigemMvtoFalta.*, "
        SQL = SQL + " ImportacaoOrigemCampoMvtoFalta.nmCampo,ImportacaoOrigemCampoMvtoFalta.dsCampo,"
        SQL = SQL + " ImportacaoOrigemCampoMvtoFalta.nrColuna, ImportacaoOrigemCampoMvtoFalta.cdCampo,"
        SQL = SQL + " ImportacaoOrigemCampoMvtoFalta.nrLargura, ImportacaoOrigemCampoMvtoFalta.nrCampoIntegracao,"
        SQL = SQL + " ImportacaoOrigemCampoMvtoFalta.tpCampo, ImportacaoOrigemCampoMvtoFalta.dsConteudoInformado from ImportacaoOrigemMvtoFalta, ImportacaoOrigemCampoMvtoFalta"
        ' Val turns non-numeric text into 0 and Str gives a leading space for positive numbers, so
        ' the filter is always a numeric literal, e.g. "12a" becomes " 12".
        SQL = SQL + " where ImportacaoOrigemMvtoFalta.cdFormatacao = " & Str(Val(mskcdFormatacao.Text))
        SQL = SQL + " and ImportacaoOrigemMvtoFalta.cdTabela = 1"
        SQL = SQL + " and ImportacaoOrigemCampoMvtoFalta.cdFormatacao = ImportacaoOrigemMvtoFalta.cdFormatacao "
        SQL = SQL + " and ImportacaoOrigemCampoMvtoFalta.cdTabela = ImportacaoOrigemMvtoFalta.cdTabela "
        SQL = SQL + " Order by ImportacaoOrigemCampoMvtoFalta.cdCampo"

        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SqLsRdoOpenForwardOnly, SULibrary.modSUSQL.glbPlataforma, snpWork2) Then
            Exit Function
        End If

        If Not snpWork2.EOF Then

            LeituraFormatacao = True

            ' The header values are read from the first joined row; the recordset is not advanced
            ' here, so that same row is loaded again as the first field in the loop further down.
            txtdsFormatacao.Text = snpWork2("dsFormatacao").Value

            ' A file name the user has already typed is kept; only an empty box takes the layout's
            ' stored file name, while locNmArquivo always receives the stored one.
            If Trim(txtNMArquivoIntegracao.Text) = "" Then

                txtNMArquivoIntegracao.Text = snpWork2("nmArquivo").Value
            End If

            locNmArquivo = snpWork2("nmArquivo").Value

            ' tpFormatacao 0 selects list entry 0, any other value selects entry 1, and entry 1 is
            ' treated below as fixed width.
            If snpWork2("tpFormatacao").Value = 0 Then

                cboTipoFormatacao.ListIndex = 0
            Else

                cboTipoFormatacao.ListIndex = 1
            End If

            txtSeparadorCampo.Text = CStr(snpWork2("dsSeparadorCampo").Value)

            cboFormatoDataO.Clear()

            cboFormatoDataO.AddItem(snpWork2("dsFormatoData").Value)
            cboFormatoDataO.ListIndex = 0

            chkAno4Digitos.Value = CInt(snpWork2("inAnoQuatroDigitos").Value)

            txtinDelimitadorData.Text = snpWork2("dsDelimitadorData").Value

            ' A stored value of either -1 or 1 counts as "header line present".
            chkNmCamposPrimeiraLinha.Checked = (snpWork2("inConsideraCabecalho").Value = -1 Or snpWork2("inConsideraCabecalho").Value = 1)

            With cboTabela

                .Clear()
                ' Only one table is offered, so cboTabela always ends up on this single entry.
                .AddItem("MovimentoFrequencia")

                cboTabela.ListIndex = 0
            End With

            locNomeArquivo = txtNMArquivoIntegracao.Text

            ' The file is opened here to check that it exists, and it is closed at the end of the
            ' file section; any error other than 380 reports the missing file, returns focus to
            ' the file name box and leaves the method.
            locNumeroArquivo = VB6FileMethods.FreeFile6(0)

            VB6FileMethods.FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

            If Err.Number <> 0 Then

                If (Err.Number <> 380) Then

                    'Erro na abertura do Arq. de Integracao.
                    supSMsgBox("Arquivo não encontrado: " & locNomeArquivo, 48)
                    supSMsgBox("Ao Informar outro arquivo, verifique a posição dos campos (Grade). ", 48)
                    supVoltaCampo(txtNMArquivoIntegracao)

                    Exit Function

                End If
            End If

            glbArqIntegracaoAberto = True
            'Criado esta condição pq se o tipo de formatação for de tamanho fixo o chle de campos nao devera estar
            'marcado.
            If cboTipoFormatacao.ListIndex = 1 Then
                ' Fixed-width files are not split by separator, so the header option is cleared
                ' and the branch below reads no line from the file.
                chkNmCamposPrimeiraLinha.Checked = False
            End If

            'Se for tipo formatacao = tamanho fixo nao considera CHKNMCAMPOSPRIMEIRALINHA

            If cboTipoFormatacao.ListIndex = 1 Then
                '-----------------------------Tamamho fixo
                'Se escolheu o formato de tamanho fixo

            ElseIf chkNmCamposPrimeiraLinha.Value <> 0 Then
                'Se arquivo possui nome dos campos no cabecalho 
                If Not VB6FileMethods.EOF6(locNumeroArquivo) Then
                    'Le a Primeira Linha p/ obter os nomes dos campos(Cabecalho)
                    locRegistro = VB6FileMethods.FileLineInput6(locNumeroArquivo)

                    ' h is the start of the current piece; i numbers the pieces and is a
                    ' class-level counter, not a local.
                    h = 1
                    i = 1

                    ' Resetting to a single empty slot makes the first piece land at index 1,
                    ' matching grid row 1.
                    ReDim TabArquivoIntegracao(0)

                    ' A piece is added only when a separator follows it, so text after the last
                    ' separator adds no entry; with ";" and "Nome;Data;" the first pass finds ";"
                    ' at 5, x=4, takes "Nome", then h=6; the next finds 10 and takes "Data", then
                    ' h=11 and the loop ends.
                    While InStr(h, locRegistro, Trim(txtSeparadorCampo.Text)) <> 0

                        ReDim Preserve TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) + 1)

                        x = InStr(h, locRegistro, Trim(txtSeparadorCampo.Text)) - 1

                        TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nmcampo2 = Mid(locRegistro, h, x - h + 1)
                        TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                        TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = CStr(i)

                        ' The virtual grid's row count follows the array size on each pass, and
                        ' Fetch reads the new entry by that row number.
                        Me.tgrArquivoIntegracao.Rows = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
                        Me.tgrArquivoIntegracao.RowIndex = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)

                        ' Skips past the whole separator, so separators of more than one character
                        ' also work.
                        h = x + VB6Methods.Len6(Trim(txtSeparadorCampo.Text)) + 1
                        i += 1
                        ' glbQtdCampos is only added to here, never reset, so it keeps counting
                        ' across repeated loads.
                        glbQtdCampos += 1
                    End While
                End If

                ' The grid is moved back to row 1 and redrawn only when at least one piece was
                ' found.
                If VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) > 0 Then

                    'Posiciona na primeira linha  da tab para carga dos campos
                    Me.tgrArquivoIntegracao.RowIndex = 1
                    Me.tgrArquivoIntegracao.Refresh(0)

                    VB6Methods.DoEvents6()
                End If
            Else
                'Se arquivo nao possui nome dos campos no cabecalho
                If Not VB6FileMethods.EOF6(locNumeroArquivo) Then
                    'Le a Primeira Linha p/ obter a qde de campos
                    locRegistro = VB6FileMethods.FileLineInput6(locNumeroArquivo)

                    ' Same split as the header case, but the pieces are named Parte1, Parte2, …
                    ' because the first line holds data, not names.
                    h = 1
                    i = 1

                    ReDim TabArquivoIntegracao(0)

                    While InStr(h, locRegistro, Trim(txtSeparadorCampo.Text)) <> 0

                        ReDim Preserve TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) + 1)

                        x = InStr(h, locRegistro, Trim(txtSeparadorCampo.Text)) - 1

                        TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nmcampo2 = "Parte" & CStr(i)
                        TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                        TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = CStr(i)

                        Me.tgrArquivoIntegracao.Rows = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
                        Me.tgrArquivoIntegracao.RowIndex = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)

                        h = x + VB6Methods.Len6(Trim(txtSeparadorCampo.Text)) + 1
                        i += 1
                        glbQtdCampos += 1
                    End While

                    If VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) > 0 Then

                        'Posiciona na primeira linha  da tab para carga dos campos
                        Me.tgrArquivoIntegracao.RowIndex = 1
                        Me.tgrArquivoIntegracao.Refresh(0)

                        VB6Methods.DoEvents6()
                    End If
                End If

                '************************************************************************************************
                Err.Number = 0
                ' The file is opened again under a new file number; if that fails, the user gets
                ' an error, the form is cleared and the method exits.
                locNomeArquivo = txtNMArquivoIntegracao.Text

                locNumeroArquivo = VB6FileMethods.FreeFile6(0)

                VB6FileMethods.FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

                If Err.Number <> 0 Then

                    'Erro na abertura do Arq. de Integracao.
                    supSMsgBox("Erro na Abertura do Arquivo: " & locNomeArquivo, vbCritical)
                    VB6FileMethods.FileClose6(locNumeroArquivo)
                    Err.Number = 0
                    supLimpaForm(Me.Form)

                    Exit Function
                End If
                glbArqIntegracaoAberto = True
            End If

            ' Only the number held in locNumeroArquivo at this point is closed.
            VB6FileMethods.FileClose6(locNumeroArquivo)

            '        '****************************************************************
            '
            '        'le a Tabela com os campos p/ integracao

            i = 0

            ' Each joined row becomes one entry from index 1 up, in cdCampo order, holding the
            ' field's name, caption, type, assigned part number, fixed-width start column, width
            ' and any given content.
            ReDim TabTabelaDBArquivo(0)
            While (Not snpWork2.EOF)

                i += 1
                ReDim Preserve TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1) + 1)
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpWork2("nmCampo").Value
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).cdCampo = snpWork2("cdCampo").Value
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = snpWork2("dsCampo").Value
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpWork2("tpCampo").Value
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = snpWork2("nrCampoIntegracao").Value
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = snpWork2("nrColuna").Value
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = snpWork2("nrLargura").Value
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).dsConteudoInformado = snpWork2("dsConteudoInformado").Value

                'Data nao selecionada
                tgrTabelaDB.Rows = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
                ' Setting Rows to the current count lets TgrTabelaDB_Fetch show each field as it
                ' is added.
                tgrTabelaDB.RowIndex = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)

                snpWork2.MoveNext()

            End While

            snpWork2.Close()

            ' Delete is enabled only when supPermiteGravacao allows saving on this form.
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteGravacao(Me.Form)

            HabilitaCampos()

        End If

        Exit Function

    End Function

    ''' <summary>
    ''' Returns True when the given contract has a concession period with granted days above zero
    ''' that overlaps the date range; it returns False otherwise.
    ''' </summary>
    Private Function LeituraProgramacaoFerias(ByVal pcdMatricula As Integer, ByVal pSqContrato As Short, ByVal PDtInicio As String, ByVal PdtFim As String)
        'em retorno = Falso ou logico=TRUE.
        Dim SQL As String
        Dim snpSelect As VBLibrary.DAORecordset

        LeituraProgramacaoFerias = False

        SQL = "SELECT *  FROM PeriodoConcessao "
        SQL = SQL & " WHERE (PeriodoConcessao.CdMatricula =" & pcdMatricula
        SQL = SQL & " AND PeriodoConcessao.SqContrato =" & pSqContrato & ")"
        SQL = SQL & " AND ((PeriodoConcessao.DtInicioConcessao "
        ' The dates are joined into the SQL as given, so callers must pass them already written as
        ' date literals for the database in use.
        SQL = SQL & " Between " & PDtInicio & " And " & PdtFim & ") "
        ' AND binds tighter than OR, so a row matches when its start falls in the range, when its
        ' end falls in the range and it starts by PdtFim, or when it ends after PdtFim and starts
        ' by PdtFim.
        SQL = SQL & " OR (PeriodoConcessao.DtFimConcessao "
        SQL = SQL & " Between " & PDtInicio & " And " & PdtFim & ") "
        SQL = SQL & " AND PeriodoConcessao.DtInicioConcessao <= " & PdtFim
        SQL = SQL & " OR (PeriodoConcessao.DtFimConcessao > " & PdtFim
        SQL = SQL & " AND PeriodoConcessao.DtInicioConcessao <= " & PdtFim & "))"
        SQL = SQL & " and PERIODOCONCESSAO.NRDIASFERIASCONCEDIDAS > 0 "
        SQL = SQL & " order by DtInicioConcessao"

        ' Not of the Boolean result equals 0 only when the recordset was created, so the row check
        ' runs only on success.
        If (Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SqLsRdoOpenForwardOnly, SULibrary.modSUSQL.glbPlataforma, snpSelect)) = 0 Then

            'Existe contrato efetivo no perido.
            If Not snpSelect.EOF Then

                LeituraProgramacaoFerias = True

            End If
        End If

    End Function

    ''' <summary>
    ''' Loads the layout when the code field is left with a valid, filled value, unless focus is
    ''' moving to one of the four navigation buttons.
    ''' </summary>
    Public Sub mskcdFormatacao_Leave()

        Try

            If Not supValidaCampo(mskcdFormatacao) Then

                Exit Sub
            End If

            'Alterado  27/02/98 09:52

            If Me.Form.ActiveControl6 Is cmdProximaFormatacao Then

                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is cmdFormatacaoAnterior Then

                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is cmdPrimeiraFormatacao Then

                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is cmdUltimaFormatacao Then

                Exit Sub
            End If

            'Tem de ser feito duas vezes, pois ao pressionar enter, quando
            'existe mais de um registro de busca (tabela) deve-se, paralelamente,
            'validar-se três mascaras
            If Not supValidaCampo(mskcdFormatacao) Then

                Exit Sub
            End If

            If Not supCampoPreenchido(mskcdFormatacao) Then

                Exit Sub
            End If

            ' The code box is locked once a layout is loaded, so the code cannot change under the
            ' loaded grids.
            mskcdFormatacao.Enabled = False


            '    '********************************************************************************
            '    '* Monta Form a partir dos registros do DB                                       *
            '    '********************************************************************************

            Y = LeituraFormatacao()

            ' Print and Campos are enabled whatever LeituraFormatacao returned, because Y is not
            ' checked.
            sbbButtonBar.Buttons("Imprime").Enabled = True
            sbbButtonBar.Buttons("Campos").Enabled = True

            supVoltaCampo(txtdsFormatacao)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the file name box only when it is empty, using the application folder plus the first
    ''' eight characters of the table name; e.g. "MovimentoFrequencia" gives "Moviment.txt" in that
    ''' folder.
    ''' </summary>
    Private Sub PreenchetxtNMArquivoIntegracao()

        Dim locNomeArquivoIntegracao As String
        Dim i As Short

        locNomeArquivoIntegracao = ""

        If txtNMArquivoIntegracao.Text = "" Then

            locNomeArquivoIntegracao = ""

            ' When the first eight characters contain a space, the non-space characters of the
            ' table name are collected into locNomeArquivoIntegracao.
            If InStr(1, Mid(Trim(cboTabela.Text), 1, 8), " ", CompareMethod.Text) > 0 Then

                For i = 1 To VB6Methods.Len6(Trim(cboTabela.Text))

                    If Mid(cboTabela.Text, i, 1) <> " " Then

                        If locNomeArquivoIntegracao = "" Then

                            locNomeArquivoIntegracao = Mid(cboTabela.Text, i, 1)
                        Else

                            locNomeArquivoIntegracao = locNomeArquivoIntegracao + Mid(Trim(cboTabela.Text), i, 1)
                        End If
                    End If
                Next i
            End If


            ' A backslash is added only when App.Path does not already end with one.
            If Right(VB6Methods.App6.Path, 1) = "\" Then

                txtNMArquivoIntegracao.Text = VB6Methods.App6.Path & Trim(Mid(cboTabela.Text, 1, 8)) & ".txt"
            Else

                txtNMArquivoIntegracao.Text = VB6Methods.App6.Path & "\" & Trim(Mid(cboTabela.Text, 1, 8)) & ".txt"
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows the common dialog and returns True (-1) when a usable file is chosen, or False on
    ''' cancel, on any dialog error, on an empty name, or on a missing file.
    ''' </summary>
    Private Function Seleciona_Arquivo(ByVal pFlags As Integer, ByVal pDefaultExt As String, ByVal pFilename As String, ByVal pDialogTitle As String, ByVal pFilterIndex As Short, ByVal pFilter As String, ByVal pAction As Short) As Short

        Seleciona_Arquivo = True

TrataLoop:

        On Error Resume Next

        ' With CancelError set, Cancel raises an error, which the Err check below turns into a
        ' False result.
        cmd.CancelError = True      'Habilita opcao de CANCELAR
        cmd.Flags = pFlags
        cmd.DefaultExt = pDefaultExt
        cmd.FileName = pFilename
        cmd.DialogTitle = pDialogTitle
        cmd.FilterIndex = CInt(pFilterIndex)
        cmd.Filter = pFilter
        cmd.Action = pAction

        If Err.Number <> 0 Then

            Seleciona_Arquivo = False
            Exit Function
        End If

        'Arquivo nao informado
        If cmd.FileName = "" Then

            Seleciona_Arquivo = False
            Exit Function
        End If

        ' The test is a case-insensitive substring search, so the extension text may appear
        ' anywhere in the name; if it is absent, the user is told and the dialog is shown again.
        If InStr(1, cmd.FileName, pDefaultExt, CompareMethod.Text) <= 0 Then

            supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt, vbInformation)
            GoTo TrataLoop
        End If

        On Error Resume Next

        ' For any action other than 2, the chosen file must already exist.
        If pAction <> 2 Then

            If VB6Methods.Dir6(cmd.FileName, FileAttribute.Normal) = "" Then

                Seleciona_Arquivo = False
            End If
        End If

        Exit Function

    End Function

    Public Sub tgrArquivoIntegracao_ColumnChange()


    End Sub

    ''' <summary>
    ''' Only column 1 (the part name) can start a drag; it selects that cell first so
    ''' TgrTabelaDB_DragDrop can read the dragged entry from tgrArquivoIntegracao.RowIndex.
    ''' </summary>
    Public Sub tgrArquivoIntegracao_CellDrag(ByVal Row As Integer, ByVal Col As Short)

        Try

            'quando pressionar o botão esquerdo do mouse com o cursor
            'na área da grid, a respectiva linha/coluna lá
            'selecionada fica marcada como azul  - não perdendo o "foco"
            If Col = 1 Then

                Me.tgrArquivoIntegracao.RowIndex = Row
                Me.tgrArquivoIntegracao.ColumnIndex = Col

                If supAmbienteDesktop() Then

                    ' Drag is started only in the desktop environment.
                    CObj(Me.tgrArquivoIntegracao).Drag(VBLibrary.VBRUN.DragConstants.vbBeginDrag)
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Supplies the file grid's cells from TabArquivoIntegracao by row: column 1 gives the name and
    ''' column 2 the part number, while other columns leave Value as passed in.
    ''' </summary>
    Public Sub tgrArquivoIntegracao_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrArquivoIntegracao.Fetch

        Try

            If Col = 1 Then
                Value = Trim(TabArquivoIntegracao(Row).nmcampo2)
            ElseIf Col = 2 Then
                Value = Trim(TabArquivoIntegracao(Row).nrcampoIntegracao2)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Cell changes are handled by the shared supTGCellChange routine.
    ''' </summary>
    Public Sub tgrTabelaDB_CellChange()


        Try

            supTGCellChange(tgrTabelaDB)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub tgrTabelaDB_ColumnChange()


    End Sub

    ''' <summary>
    ''' If the current column of the target row already has text, the user must confirm before it is
    ''' replaced.
    ''' </summary>
    Public Sub tgrTabelaDB_DragDrop(ByRef Source As Control, ByRef x As Single, ByRef Y As Single)
        '*** Objetivo: carrega o a coluna nr_campo_integracao com o conteudo de qual campo vindo do Arq Integracao.
        Try


            'onde arrastado questiona exclusão se já possuir conteúdo
            If Me.tgrTabelaDB.ColumnText(Me.tgrTabelaDB.ColumnIndex) <> "" Then

                If supFMsgBox("Confirma a alteração do número da parte?", vbQuestion + vbYesNo, 0) = vbNo Then

                    Exit Sub
                End If
            End If

            ' Copies the dragged part's number into the field row that has the grid's current row
            ' index.
            TabTabelaDBArquivo(Me.tgrTabelaDB.RowIndex).nrCampoIntegracao = TabArquivoIntegracao(Me.tgrArquivoIntegracao.RowIndex).nrcampoIntegracao2
            'Carrega a coluna Part
            Me.tgrTabelaDB.Refresh(Me.tgrTabelaDB.RowIndex)

            ' Any other field that held the same part number is reset to "0", so each part maps to
            ' at most one field; e.g. dropping part 3 on row 2 while row 5 holds "3" sets row 5 to
            ' "0".
            For i = 1 To VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)

                If TabTabelaDBArquivo(Me.tgrTabelaDB.RowIndex()).nrCampoIntegracao = TabTabelaDBArquivo(i).nrCampoIntegracao And Not (i = Me.tgrTabelaDB.RowIndex) Then

                    TabTabelaDBArquivo(i).nrCampoIntegracao = "0"
                End If
            Next i
            Me.tgrTabelaDB.Refresh(0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies the field grid's cells from TabTabelaDBArquivo: caption, part number, start column,
    ''' width and given content for columns 1 to 5, while other columns leave Value unchanged.
    ''' </summary>
    Public Sub TgrTabelaDB_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrTabelaDB.Fetch


        Try

            Select Case Col

                Case 1
                    Value = Trim(TabTabelaDBArquivo(Row).nmCampoTraduzido) 'nome do campo
                Case 2
                    Value = Trim(TabTabelaDBArquivo(Row).nrCampoIntegracao)
                Case 3
                    Value = Trim(TabTabelaDBArquivo(Row).inPosicaoInicial)
                Case 4
                    Value = Trim(TabTabelaDBArquivo(Row).inQtdadeBytes)
                Case 5
                    Value = Trim(TabTabelaDBArquivo(Row).dsConteudoInformado)

            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Focus handling is passed to the shared supTGGotFocus routine.
    ''' </summary>
    Public Sub TgrTabelaDB_Enter()


        Try

            supTGGotFocus(tgrTabelaDB)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
