' Handles the user events of the conversion-import screen: choosing a formatting code and table,
' mapping database fields to positions of an integration text file, and checking the file name and
' field separator. Two grids read their cell text on demand from the shared arrays
' TabArquivoIntegracao and TabTabelaDBArquivo through their Fetch handlers, and edits go back
' through CellValidate and drag-and-drop. A drag starts on column 1 of tgrArquivoIntegracao, which
' moves that grid's current row, and the drop on tgrTabelaDB reads that row. SalvaArrayAnt and
' RetornaArrayAnt copy the field array to and from a snapshot. Errors in most handlers go to
' supTrataErro.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrImportacaoConv
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Re-enabled together with txtSeparadorCampo and cboTipoFormatacao when a rejected separator
    ''' has to be edited again.
    ''' </summary>
    Public WithEvents lblComum_001 As SUControls.ISULabel

    Sub mskcdFormatacao_Leave()

        Try

            If Not supValidaCampo(mskcdFormatacao) Then Exit Sub
            ' Leaving the code for a navigation button or the table combo does not load anything
            ' here, so those controls can act without the formatting being read first.
            If Form.ActiveControl6 Is cmdProximaFormatacao Then Exit Sub
            If Form.ActiveControl6 Is cmdFormatacaoAnterior Then Exit Sub
            If Form.ActiveControl6 Is cmdPrimeiraFormatacao Then Exit Sub
            If Form.ActiveControl6 Is cmdUltimaFormatacao Then Exit Sub
            If Form.ActiveControl6 Is cboTabela Then Exit Sub
            If Not supValidaCampo(mskcdFormatacao) Then Exit Sub
            If Not supCampoPreenchido(mskcdFormatacao) Then Exit Sub

            ' The table name starts at character 5 of the combo text; the entry "Pessoa" is read
            ' under the name "Funcionario", and any other entry is used as shown.
            If Mid(cboTabela.Text, 5, 30) = "Pessoa" Then
                locTabela = "Funcionario"
            Else
                locTabela = Mid(cboTabela.Text, 5, 30)
            End If

            ' Code and table are locked before LeituraFormatacao runs, so they can no longer be
            ' changed for the formatting being loaded.
            mskcdFormatacao.Enabled = False
            cboTabela.Enabled = False
            lblComum_005.Enabled = cboTabela.Enabled

            Y = LeituraFormatacao()

        Catch uErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Takes the text before the first ";+" out of glbItemSelect and shortens the global to what
    ''' follows the delimiter, e.g. "AB;+CD" gives "AB" and leaves "CD". With no delimiter it
    ''' returns "" and leaves the global as it is. With an empty global nothing is assigned, so the
    ''' function returns Nothing.
    ''' </summary>
    Private Function RetiraRetorno() As String


        If glbItemSelect <> "" Then
            If InStr(glbItemSelect, ";+") > 0 Then
                RetiraRetorno = Left(glbItemSelect, InStr(glbItemSelect, ";+") - 1)
                glbItemSelect = Right(glbItemSelect, Len6(glbItemSelect) - InStr(glbItemSelect, ";+") - 1)
            Else
                RetiraRetorno = ""
            End If
        End If

    End Function
    ''' <summary>
    ''' Restores TabTabelaDBArquivo from the snapshot made by SalvaArrayAnt. ReDim without Preserve
    ''' replaces the array, so its size follows the snapshot's upper bound and its contents come
    ''' only from the fields copied below. The Short counter limits the upper bound to 32767.
    ''' </summary>
    Private Sub RetornaArrayAnt()

        Dim intCt As Short
        ReDim TabTabelaDBArquivo(UBound6(TabTabelaDBArquivoAnt, 1))
        For intCt = 0 To UBound6(TabTabelaDBArquivoAnt, 1)
            TabTabelaDBArquivo(intCt).nmCampo = TabTabelaDBArquivoAnt(intCt).nmCampo
            TabTabelaDBArquivo(intCt).cdCampo = TabTabelaDBArquivoAnt(intCt).cdCampo
            TabTabelaDBArquivo(intCt).nmCampoTraduzido = TabTabelaDBArquivoAnt(intCt).nmCampoTraduzido
            TabTabelaDBArquivo(intCt).tpCampo = TabTabelaDBArquivoAnt(intCt).tpCampo
            TabTabelaDBArquivo(intCt).nrCampoIntegracao = TabTabelaDBArquivoAnt(intCt).nrCampoIntegracao
            TabTabelaDBArquivo(intCt).inPosicaoInicial = TabTabelaDBArquivoAnt(intCt).inPosicaoInicial
            TabTabelaDBArquivo(intCt).inQtdadeBytes = TabTabelaDBArquivoAnt(intCt).inQtdadeBytes
            TabTabelaDBArquivo(intCt).dsConteudoInformado = TabTabelaDBArquivoAnt(intCt).dsConteudoInformado
            TabTabelaDBArquivo(intCt).dsConteudoCampo = TabTabelaDBArquivoAnt(intCt).dsConteudoCampo
        Next

    End Sub
    ''' <summary>
    ''' Snapshots TabTabelaDBArquivo into TabTabelaDBArquivoAnt field by field, using the same ReDim
    ''' sizing as RetornaArrayAnt.
    ''' </summary>
    Private Sub SalvaArrayAnt()

        Dim intCt As Short
        ReDim TabTabelaDBArquivoAnt(UBound6(TabTabelaDBArquivo, 1))
        For intCt = 0 To UBound6(TabTabelaDBArquivo, 1)
            TabTabelaDBArquivoAnt(intCt).nmCampo = TabTabelaDBArquivo(intCt).nmCampo
            TabTabelaDBArquivoAnt(intCt).cdCampo = TabTabelaDBArquivo(intCt).cdCampo
            TabTabelaDBArquivoAnt(intCt).nmCampoTraduzido = TabTabelaDBArquivo(intCt).nmCampoTraduzido
            TabTabelaDBArquivoAnt(intCt).tpCampo = TabTabelaDBArquivo(intCt).tpCampo
            TabTabelaDBArquivoAnt(intCt).nrCampoIntegracao = TabTabelaDBArquivo(intCt).nrCampoIntegracao
            TabTabelaDBArquivoAnt(intCt).inPosicaoInicial = TabTabelaDBArquivo(intCt).inPosicaoInicial
            TabTabelaDBArquivoAnt(intCt).inQtdadeBytes = TabTabelaDBArquivo(intCt).inQtdadeBytes
            TabTabelaDBArquivoAnt(intCt).dsConteudoInformado = TabTabelaDBArquivo(intCt).dsConteudoInformado
            TabTabelaDBArquivoAnt(intCt).dsConteudoCampo = TabTabelaDBArquivo(intCt).dsConteudoCampo
        Next

    End Sub
    ''' <summary>
    ''' Opens the dialog held in cmd and returns -1 when a file was accepted. It returns 0 on any
    ''' dialog error (CancelError makes a cancel raise one), on an empty file name, or, when pAction
    ''' is not 2, when Dir6 finds no such file.
    ''' </summary>
    Private Function Seleciona_Arquivo(ByVal pFlags As Object, _
                          ByVal pDefaultExt As Object, _
                          ByVal pFilename As Object, _
                          ByVal pDialogTitle As Object, _
                          ByVal pFilterIndex As Object, _
                          ByVal pFilter As Object, _
                          ByVal pAction As Object) As Short

        Seleciona_Arquivo = -1

' Target of the retry below: a name without the expected extension shows a message and opens the
' dialog again, until the user picks a matching file or cancels.
T_TRATA_ERRO:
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

        ' This is a case-insensitive substring test, not a suffix test, so with pDefaultExt "txt"
        ' both "A.TXT" and "a.txt.bak" pass.
        If InStr(1, cmd.FileName, pDefaultExt, CompareMethod.Text) <= 0 Then
            supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt & ".", 64)
            GoTo T_TRATA_ERRO
        End If

        On Error Resume Next

        If pAction <> 2 Then
            If Dir6(cmd.FileName, FileAttribute.Normal) = "" Then
                Seleciona_Arquivo = 0
                Exit Function
            End If
        End If

    End Function
    ''' <summary>
    ''' Only column 1 starts a drag. The cell is first made current because tgrTabelaDB_DragDrop
    ''' reads the source row from tgrArquivoIntegracao.RowIndex.
    ''' </summary>
    Sub tgrArquivoIntegracao_CellDrag(ByVal Row As Integer, ByVal Col As Short)

        Try
            If Col = 1 Then
                tgrArquivoIntegracao.RowIndex = Row
                tgrArquivoIntegracao.ColumnIndex = Col
                If supAmbienteDesktop() Then
                    CObj(tgrArquivoIntegracao).Drag(VBRUN.DragConstants.vbBeginDrag)
                End If
            End If
        Catch uErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Supplies the grid's cell text from TabArquivoIntegracao: column 1 the name, column 2 the
    ''' integration number. Other columns leave Value unchanged.
    ''' </summary>
    Sub tgrArquivoIntegracao_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrArquivoIntegracao.Fetch

        Try

            Select Case Col
                Case 1 : Value = Trim(TabArquivoIntegracao(Row).nmcampo2)
                Case 2 : Value = Trim(TabArquivoIntegracao(Row).nrcampoIntegracao2)
            End Select

        Catch uErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Sub tgrTabelaDB_CellChange()

        Try

            supTGCellChange(tgrTabelaDB)

        Catch uErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Dropping copies the integration number of the current source row into the current row of
    ''' TabTabelaDBArquivo. If the target cell already has text, a Yes/No question (4 Or 32) is
    ''' asked, and an answer of 7 (No) leaves the row unchanged.
    ''' </summary>
    Sub tgrTabelaDB_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single)

        Try
            If tgrTabelaDB.ColumnText(tgrTabelaDB.ColumnIndex) <> "" Then
                glbSQL = "Confirma a alteração do número da parte?"
                If supFMsgBox(glbSQL, 4 Or 32, 0) = 7 Then
                    Exit Sub
                End If
            End If

            TabTabelaDBArquivo(tgrTabelaDB.RowIndex).nrCampoIntegracao = TabArquivoIntegracao(tgrArquivoIntegracao.RowIndex).nrcampoIntegracao2
            tgrTabelaDB.Refresh(tgrTabelaDB.RowIndex)

            ' Keeps each integration number on one field only: another row holding the dropped
            ' number is reset to "0". For example, dropping "5" on row 2 while row 4 holds "5"
            ' sets row 4 to "0". The loop starts at 1, so row 0 is never reset, and Refresh(0)
            ' then redraws the grid.
            For i = 1 To UBound6(TabTabelaDBArquivo, 1)
                If TabTabelaDBArquivo(tgrTabelaDB.RowIndex).nrCampoIntegracao = TabTabelaDBArquivo(i).nrCampoIntegracao And Not i = tgrTabelaDB.RowIndex Then
                    TabTabelaDBArquivo(i).nrCampoIntegracao = "0"
                End If
            Next

            tgrTabelaDB.Refresh(0)

        Catch uErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Maps the five grid columns to translated name, integration number, start position, byte
    ''' count and informed content of TabTabelaDBArquivo.
    ''' </summary>
    Sub TgrTabelaDB_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrTabelaDB.Fetch

        Try

            Select Case Col
                Case 1 : Value = Trim(TabTabelaDBArquivo(Row).nmCampoTraduzido)
                Case 2 : Value = Trim(TabTabelaDBArquivo(Row).nrCampoIntegracao)
                Case 3 : Value = Trim(TabTabelaDBArquivo(Row).inPosicaoInicial)
                Case 4 : Value = Trim(TabTabelaDBArquivo(Row).inQtdadeBytes)
                Case 5 : Value = Trim(TabTabelaDBArquivo(Row).dsConteudoInformado)
            End Select

        Catch uErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Sub TgrTabelaDB_Enter()

        Try

            supTGGotFocus(tgrTabelaDB)

        Catch uErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Writes an edited cell back to TabTabelaDBArquivo. Nothing is stored when supValidaCampo
    ''' rejects the grid. Blank integration numbers become "0", both when column 2 is edited and
    ''' when a start position is entered.
    ''' </summary>
    Sub TgrTabelaDB_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrTabelaDB.CellValidate

        Try
            If Not supValidaCampo(tgrTabelaDB) Then
                Exit Sub
            End If

            Select Case Col
                Case 2
                    If Value = "" Then
                        Value = "0"
                    End If
                    TabTabelaDBArquivo(Row).nrCampoIntegracao = Trim(Value)
                Case 3 : TabTabelaDBArquivo(Row).inPosicaoInicial = Trim(Value)
                    If Trim(TabTabelaDBArquivo(Row).nrCampoIntegracao) = "" Then
                        TabTabelaDBArquivo(Row).nrCampoIntegracao = "0"
                    End If
                ' The width may not exceed the field's nrTamanhoCampo. With a size of 10, typing
                ' 12 shows the message and cancels the edit, and HOME puts the caret back at the
                ' start. Val turns non-numeric text into 0, which always passes.
                Case 4 : If Val(Value) > TabTabelaDBArquivo(Row).nrTamanhoCampo Then
                        supSMsgBox("Largura do campo inválida! (" & TabTabelaDBArquivo(Row).nrTamanhoCampo & ").", 64)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    Else
                        TabTabelaDBArquivo(Row).inQtdadeBytes = Trim(Value)
                    End If
                Case 5 : TabTabelaDBArquivo(Row).dsConteudoInformado = Trim(Value)
            End Select

        Catch uErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Sub txtdsFormatacao_Leave()

        Try
            If Not supValidaCampo(txtdsFormatacao) Then Exit Sub
            If Not supCampoPreenchido(txtdsFormatacao) Then Exit Sub
        Catch uErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Sub txtinDelimitadorData_KeyPress(ByRef KeyAscii As Short)

        Try
            Select Case KeyAscii
                ' Discards the digits 0-9 (ASCII 48-57) by setting KeyAscii to 0.
                Case 48 To 57 : KeyAscii = 0
            End Select
        Catch uErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Sub txtNMArquivoIntegracao_Enter()

        Dim locNmArquivo As String = ""
        Dim i As Short

        Try

            If txtNMArquivoIntegracao.Text = "" Then
                locNmArquivo = ""
                If InStr(1, Mid(Trim(cboTabela.Text), 1, 8), " ", CompareMethod.Text) > 0 Then
                    For i = 1 To Len6(Trim(cboTabela.Text))
                        If Mid(cboTabela.Text, i, 1) <> " " Then
                            locNmArquivo = If(locNmArquivo = "", Mid(cboTabela.Text, i, 1), locNmArquivo & Mid(Trim(cboTabela.Text), i, 1))
                        End If
                    Next
                End If
                ' When the box is empty it proposes App6.Path plus the first eight characters of
                ' the table combo, trimmed, plus ".txt". The backslash is added only when the path
                ' lacks one, e.g. "C:\App" with "ABC     Cliente" gives "C:\App\ABC.txt".
                If Right(App6.Path, 1) = "\" Then
                    txtNMArquivoIntegracao.Text = App6.Path & Trim(Mid(cboTabela.Text, 1, 8)) & ".txt"
                Else
                    txtNMArquivoIntegracao.Text = App6.Path & "\" & Trim(Mid(cboTabela.Text, 1, 8)) & ".txt"
                End If


            End If

        Catch uErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Sub txtNMArquivoIntegracao_Leave()
        Dim i As Short

        If Not supValidaCampo(txtNMArquivoIntegracao) Then Exit Sub

        ' Only a path longer than 50 characters sends the focus back. The checks after it show
        ' messages but let the user leave the field.
        If Len6(txtNMArquivoIntegracao.Text) > 50 Then
            supSMsgBox("Caminho e nome do arquivo não pode ser maior que 50 posições.", 64)
            supVoltaCampo(txtNMArquivoIntegracao)
            Exit Sub
        End If

        If Not supCampoPreenchido(txtNMArquivoIntegracao) Then Exit Sub

        If InStr(1, txtNMArquivoIntegracao.Text, ".txt", CompareMethod.Text) <= 0 Then
            supSMsgBox("Extensão do arquivo difere de .TXT.", 64)
        End If

        locNmDiretorio = ""
        locNmArquivo = ""
        ' Scans from the end; InStr from position i finds the first backslash at or after i, so
        ' the first hit is the last backslash. "C:\dados\x.txt" gives directory "C:\dados\" and
        ' name "x.txt".
        For i = Len6(txtNMArquivoIntegracao.Text) To 1 Step -1
            If InStr(i, txtNMArquivoIntegracao.Text, "\", CompareMethod.Text) > 0 Then
                locNmDiretorio = Mid(txtNMArquivoIntegracao.Text, 1, InStr(i, txtNMArquivoIntegracao.Text, "\", CompareMethod.Text))
                locNmArquivo = Mid(txtNMArquivoIntegracao.Text, Len6(locNmDiretorio) + 1, Len6(txtNMArquivoIntegracao.Text))
                Exit For
            End If
        Next

        ' With no backslash the whole text is taken as the file name and the directory stays "".
        If locNmArquivo = "" Then locNmArquivo = txtNMArquivoIntegracao.Text
        If Left(locNmArquivo, 1) = "." Or Left(locNmArquivo, 2) = "\." Then
            supSMsgBox("Nome do arquivo inválido.", 64)
        End If

        ' Errors from the Dir6 lookup are ignored; only an empty result produces the message.
        On Error Resume Next
        If Dir6(locNmDiretorio, FileAttribute.Normal) = "" Then
            supSMsgBox("O caminho e/ou arquivo informado é inválido.", 64)
        End If

    End Sub
    Sub txtSeparadorCampo_KeyPress(ByRef KeyAscii As Short)

        Try
            Select Case KeyAscii
                ' Blocks typed single and double quotes (39, 34) and the digits 48-57.
                Case 39, 34 : KeyAscii = 0 '(aspas simples e dupla)
                Case 48 To 57 : KeyAscii = 0 'numéricos
            End Select
        Catch uErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Sub txtSeparadorCampo_Leave()

        Try
            ' An empty separator re-enables the file name box and returns the focus to this field.
            If txtSeparadorCampo.Text = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", 48)
                txtNMArquivoIntegracao.Enabled = True
                supVoltaCampo(txtSeparadorCampo)
                Exit Sub
            End If

            ' KeyPress filters typed keys only, so the text is checked here again for quotes. If
            ' the field was disabled, it is re-enabled together with its label and the type combo
            ' before the focus returns. There is no Exit Sub, so the checks below still run.
            If InStr(1, txtSeparadorCampo.Text, Chr(34), CompareMethod.Binary) > 0 Then 'verifica caracter "
                supSMsgBox("Caractere " & Chr(34) & " não permitido!", 48)
                If txtSeparadorCampo.Enabled = False Then
                    txtSeparadorCampo.Enabled = True
                    lblComum_001.Enabled = True
                    cboTipoFormatacao.Enabled = True
                    supVoltaCampo(txtSeparadorCampo)
                Else
                    supVoltaCampo(txtSeparadorCampo)
                End If
            End If

            If InStr(1, txtSeparadorCampo.Text, Chr(39), CompareMethod.Binary) > 0 Then 'verifica caracter '
                supSMsgBox("Caractere " & Chr(39) & " não permitido!", 48)
                If txtSeparadorCampo.Enabled = False Then
                    txtSeparadorCampo.Enabled = True
                    lblComum_001.Enabled = True
                    cboTipoFormatacao.Enabled = True
                    supVoltaCampo(txtSeparadorCampo)
                Else
                    supVoltaCampo(txtSeparadorCampo)
                End If
            End If

            If Not supValidaCampo(txtSeparadorCampo) Then Exit Sub

            ' The separator counts as a required field only when the first formatting type
            ' (ListIndex 0) is selected.
            If cboTipoFormatacao.ListIndex = 0 Then
                If Not supCampoPreenchido(txtSeparadorCampo) Then Exit Sub
            End If

        Catch uErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
End Class
