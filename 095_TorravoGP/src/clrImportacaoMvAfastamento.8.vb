' Handles the events of a screen that maps the fields of a text import file to database fields and
' checks imported records against HistoricoAfastamento and MovimentoEscala. Leaving the formatting
' code loads that formatting and unlocks later steps. Leaving the description proposes a file name
' built from cboTabela, and that name is validated when its field loses focus. Two virtual grids
' read the shared arrays TabArquivoIntegracao and TabTabelaDBArquivo, and cell edits or drag-drop
' write back into TabTabelaDBArquivo. The lookup functions build SQL in the shared glbSQL, read
' only the first row, and close their recordset before returning.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SUControls
Imports SULibrary
Imports GP.DAO


Partial Public Class clrImportacaoMvAfastamento
    Inherits SUControlador

    Dim locNomeArquivo As String = ""
    Dim locNomeArquivoErro As String = ""
    Dim locRegistro As String = ""
    ''' <summary>
    ''' Fixed-width buffers of 14 and 5 characters, unlike the variable-length strings around them.
    ''' </summary>
    Dim locNrRegistro As New VB6FixedString(14)
    Dim locNrErro As New VB6FixedString(5)
    Dim locDsErro As String = ""
    Dim locNmDiretorio As String = ""
    Dim locNmArquivo As String = ""
    Dim locCboTabela As String = ""
    Dim locSQL As String = ""
    Dim LocDataInicioApuracao As String = ""
    Dim locDataFimApuracao As String = ""
    Dim locMotivoAfast As String = ""
    Dim locAchouMotivoAfast As String = ""
    Dim LocConverteData As String = ""
    Dim LocDiaConverte As String = ""
    Dim LocMesConverte As String = ""
    Dim LocAnoConverte As String = ""
    Dim locResult As String = ""

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub


    ''' <summary>
    ''' Focus moving to one of the four navigation buttons ends the handler early, so browsing
    ''' formattings does not trigger a reload.
    ''' </summary>
    Public Sub mskcdFormatacao_Leave()

        On Error GoTo TrataErro

        If Not supValidaCampo(mskcdFormatacao) Then
            Exit Sub
        End If
       'Se o botão pressionado for o de Próxima formatação então não executa
        If Me.Form.ActiveControl6 Is cmdProximaFormatacao Then
            Exit Sub
        End If
       'Se o botão pressionado for o de Formatação Anterior então não executa
        If Me.Form.ActiveControl6 Is cmdFormatacaoAnterior Then
            Exit Sub
        End If
       'Se o botão pressionado for o de Primeira formatação então não executa
        If Me.Form.ActiveControl6 Is cmdPrimeiraFormatacao Then
            Exit Sub
        End If
       'Se o botão pressionado for o de Última formatação então não executa
        If Me.Form.ActiveControl6 Is cmdUltimaFormatacao Then
            Exit Sub
        End If
        If Not supValidaCampo(mskcdFormatacao) Then
            Exit Sub
        End If
        If mskcdFormatacao.Text = "" Then
            Call supSMsgBox("Informe Código da Formatação.", vbExclamation + vbOKOnly)
            Call supVoltaCampo(mskcdFormatacao)
            Exit Sub
        End If

        ' The code field is locked once its formatting is loaded. Printing and field editing are
        ' enabled only after this point.
        mskcdFormatacao.Enabled = False
        Y = LeituraFormatacao()
        sbbButtonBar.Buttons.Item("Imprime").Enabled = True
        sbbButtonBar.Buttons.Item("Campos").Enabled = True
        Call supVoltaCampo(txtdsFormatacao)

FechaArquivos:
        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
        ' Any error is reported by supTrataErro, and execution then resumes at FechaArquivos,
        ' which just leaves the handler.
        Resume FechaArquivos
    End Sub
    ''' <summary>
    ''' Proposes a file name only when the field is still empty. It uses the first 8 characters of
    ''' cboTabela, trimmed, plus ".txt", under App6.Path.
    ''' </summary>
    Private Sub PreenchetxtNMArquivoIntegracao()

        Dim locNomeArquivo As String = ""

        If txtNMArquivoIntegracao.Text = "" Then
            locNomeArquivo = ""

            ' When those 8 characters contain a space, the loop builds a copy of the text with all
            ' spaces removed, so "AB CD" becomes "ABCD".
            If InStr(1, Mid(Trim(cboTabela.Text), 1, 8), " ", vbTextCompare) > 0 Then
                Dim index2 As Short = 1
                Dim ParaFim As Short = Len6(Trim(cboTabela.Text))
                Do While index2 <= ParaFim
                    If Mid(cboTabela.Text, index2, 1) <> " " Then
                        If locNomeArquivo = "" Then
                            locNomeArquivo = Mid(cboTabela.Text, index2, 1)
                        Else
                            locNomeArquivo = locNomeArquivo & Mid(Trim(cboTabela.Text), index2, 1)
                        End If
                    End If
                    index2 = index2 + 1
                Loop
            End If

            ' A backslash is added only when App6.Path lacks a trailing one, so the separator is
            ' never doubled.
            If Right(App6.Path, 1) = "\" Then
                txtNMArquivoIntegracao.Text = App6.Path & Trim(Mid(cboTabela.Text, 1, 8)) & ".txt"
            Else
                txtNMArquivoIntegracao.Text = App6.Path & "\" & Trim(Mid(cboTabela.Text, 1, 8)) & ".txt"
            End If

            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Returns the cdEscala of the MovimentoEscala period whose dtInicio..dtFim range contains
    ''' PData for the given matricula and contract. It returns 0 when the date is invalid, nothing
    ''' matches or the query fails.
    ''' </summary>
    Private Function ProcuraEscalaMovimento(ByVal PMatricula As Integer, ByVal PContrato As Short, ByVal PData As String) As Short
        Dim TE As Short = 0

        If IsDate6(PData) Then

            'Monta Select com o nome dos campos que contêm a chave primária da tabela
            glbSQL = "Select Escala.cdEscala from Escala, MovimentoEscala"
            glbSQL = glbSQL & " where (MovimentoEscala.CdMatricula=" & PMatricula
            glbSQL = glbSQL & " and MovimentoEscala.SqContrato=" & PContrato & ")"
           'Acrescenta condição para varrer apenas os registros de movimento de escala que contêm a data do movimento para o funcionário
            glbSQL = glbSQL & " and Escala.cdEscala = MovimentoEscala.cdEscala"
            ' The date is written month-first into the SQL so the BETWEEN test compares it in that
            ' order.
            glbSQL = glbSQL & " and " & Format6(PData, "mm/dd/yyyy", 0, 0) & " between MovimentoEscala.dtInicio"
            glbSQL = glbSQL & " and MovimentoEscala.dtFim"
            ' The branch runs only when Not of the result equals 0, which holds for True or -1; a
            ' result of 0 or 1 skips it and leaves TE at 0.
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_snpDireto, glbPlataforma)) = 0 Then
                If Not glbSnapShot.EOF Then
                    TE = CShort(glbSnapShot.Item("cdEscala").Value)
                End If
                glbSnapShot.Close()
            End If
        End If

        ProcuraEscalaMovimento = TE

    End Function


    ''' <summary>
    ''' Returns -1 when the desktop check fails or when a file is chosen successfully. It returns 0
    ''' when the dialog is cancelled or fails, the name is empty, or, unless pAction is 2, the file
    ''' does not exist.
    ''' </summary>
    Private Function Seleciona_Arquivo(ByVal pFlags As Integer, ByVal pDefaultExt As String, ByVal pFilename As String, ByVal pDialogTitle As String, ByVal pFilterIndex As Short, ByVal pFilter As String, ByVal pAction As Short) As Short
        Dim RetornoControlCmd As Short = -1

        If Not supAmbienteDesktop() Then
            Seleciona_Arquivo = -1
            Exit Function
        End If

        RetornaCmd:
        ' Because CancelError is True, cancelling the dialog raises an error; Resume Next lets the
        ' check at RetornoVerificaArquivoErro turn that error into 0.
        On Error Resume Next 'Diretiva On Error
       ' seleciona arquivo

        cmd.CancelError = True
        cmd.Flags = pFlags
        cmd.DefaultExt = pDefaultExt
        cmd.FileName = pFilename
        cmd.DialogTitle = pDialogTitle
        cmd.FilterIndex = pFilterIndex
        cmd.Filter = pFilter
        cmd.Action = pAction


RetornoVerificaArquivoErro:
        If Err.Number <> 0 Then
            Seleciona_Arquivo = 0
            Exit Function
        Else

            If cmd.FileName = "" Then
                Seleciona_Arquivo = 0
                Exit Function
            End If

        End If


        ' The default extension only has to appear somewhere in the chosen name. Otherwise the
        ' user is told and the dialog reopens through RetornaCmd.
        If InStr(1, cmd.FileName, pDefaultExt, vbTextCompare) > 0 Then
        Else
            Call supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt, vbInformation + vbOKOnly)
            GoTo RetornaCmd
        End If

RetornoFimSelecionaArquivo:
        On Error Resume Next
        ' With pAction 2 the existence check is skipped, so a name that does not exist yet still
        ' returns -1.
        If pAction <> 2 Then
            If Dir6(cmd.FileName, FileAttribute.Normal) = "" Then
                RetornoControlCmd = 0
            End If
        End If
        Seleciona_Arquivo = RetornoControlCmd

    End Function
    ''' <summary>
    ''' Fills one cell of the file-field grid on demand: column 1 shows the field name and column 2
    ''' its integration number, both taken from TabArquivoIntegracao at Row.
    ''' </summary>
    Public Sub tgrArquivoIntegracao_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrArquivoIntegracao.Fetch

        On Error GoTo TrataErro

        Select Case Col
            Case 1
                Value = Trim(TabArquivoIntegracao(Row).nmcampo2)
            Case 2
                Value = Trim(TabArquivoIntegracao(Row).nrcampoIntegracao2)
        End Select

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Public Sub tgrTabelaDB_CellChange()

        On Error GoTo TrataErro

        Call supTGCellChange(tgrTabelaDB)

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Copies the integration number of the selected file-field row onto the current database-field
    ''' row. If that cell already has a value, the user must confirm first; a reply of 7 (No)
    ''' cancels.
    ''' </summary>
    Public Sub tgrTabelaDB_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single)
        Dim i As Short

        On Error GoTo TrataErro

        If tgrTabelaDB.ColumnText(tgrTabelaDB.ColumnIndex) <> "" Then
            glbSQL = "Confirma a alteração do número da parte?"
            If supFMsgBox(glbSQL, vbYesNo + vbQuestion + vbDefaultButton1, Nothing) = 7 Then
                Exit Sub
            End If
        End If

        TabTabelaDBArquivo(tgrTabelaDB.RowIndex).nrCampoIntegracao = TabArquivoIntegracao(tgrArquivoIntegracao.RowIndex).nrcampoIntegracao2

        tgrTabelaDB.Refresh(tgrTabelaDB.RowIndex)

        ' Any other row holding the same number is reset to "0", so each integration number stays
        ' linked to at most one database field. For example, dropping 3 on row 5 clears a 3 on row
        ' 2.
        For i = 1 To UBound6(TabTabelaDBArquivo, 1)

            If (TabTabelaDBArquivo(tgrTabelaDB.RowIndex).nrCampoIntegracao = TabTabelaDBArquivo(i).nrCampoIntegracao) And i <> tgrTabelaDB.RowIndex Then
                TabTabelaDBArquivo(i).nrCampoIntegracao = "0"
            End If

        Next

        tgrTabelaDB.Refresh(0)

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Supplies the five database-grid columns from TabTabelaDBArquivo: translated name,
    ''' integration number, start position, byte count and informed content.
    ''' </summary>
    Public Sub TgrTabelaDB_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrTabelaDB.Fetch

        On Error GoTo TrataErro

        Select Case Col
            Case 1
                Value = Trim(TabTabelaDBArquivo(Row).nmCampoTraduzido)
            Case 2
                Value = Trim(TabTabelaDBArquivo(Row).nrCampoIntegracao)
            Case 3
                Value = Trim(TabTabelaDBArquivo(Row).inPosicaoInicial)
            Case 4
                Value = Trim(TabTabelaDBArquivo(Row).inQtdadeBytes)
            Case 5
                Value = Trim(TabTabelaDBArquivo(Row).dsConteudoInformado)
        End Select

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Public Sub TgrTabelaDB_Enter()

        On Error GoTo TrataErro

        supTGGotFocus(tgrTabelaDB)
        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Writes each edited cell back to TabTabelaDBArquivo.
    ''' </summary>
    Public Sub TgrTabelaDB_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrTabelaDB.CellValidate

        On Error GoTo TrataErro

        If Not supValidaCampo(tgrTabelaDB) Then
            Exit Sub
        End If

NumeroParte:
        Select Case Col
            Case 2
                ' An empty integration number is stored as "0", the same value the drag-drop
                ' handler uses for an unlinked field.
                If Value = "" Then
                    Value = "0"
                End If
                TabTabelaDBArquivo(Row).nrCampoIntegracao = Trim(Value)
            Case 3
                TabTabelaDBArquivo(Row).inPosicaoInicial = Trim(Value)
            Case 4
                ' A width above 255 is refused: Val("300") fails this check while "255" passes.
                ' Cancel keeps the cell in edit mode, and HOME moves the caret to its start.
                If Val(Value) > 255 Then
                    Call supSMsgBox("Largura do campo inválida.", vbInformation + vbOKOnly)
                    SendKeys("{HOME}", False)
                    Cancel = True
                    Exit Sub
                End If
                TabTabelaDBArquivo(Row).inQtdadeBytes = Trim(Value)
            Case 5
                TabTabelaDBArquivo(Row).dsConteudoInformado = Trim(Value)
        End Select

FimTgrTabelaDBCellValidate:
        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
        Resume FimTgrTabelaDBCellValidate

    End Sub

    ''' <summary>
    ''' Once a description is present, proposes the import file name and moves focus to it.
    ''' </summary>
    Public Sub txtdsFormatacao_Leave()

        On Error GoTo TrataErro

        If Not supValidaCampo(txtdsFormatacao) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(txtdsFormatacao) Then
            Exit Sub
        End If

        Call PreenchetxtNMArquivoIntegracao()
        Call supVoltaCampo(txtNMArquivoIntegracao)

        Exit Sub

FechaArquivos:
        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
        Resume FechaArquivos

    End Sub

    ''' <summary>
    ''' Keys.D0 to Keys.D9 equal the character codes of '0' to '9'. Setting KeyAscii to 0 discards
    ''' the keystroke, so the date delimiter can never be a digit.
    ''' </summary>
    Public Sub txtinDelimitadorData_KeyPress(ByRef KeyAscii As Short)

        On Error GoTo TrataErro

        Select Case KeyAscii
            Case System.Windows.Forms.Keys.D0 To System.Windows.Forms.Keys.D9
                KeyAscii = 0
        End Select

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Requires a ".txt" name, splits it into directory and file name, and checks that the file
    ''' exists.
    ''' </summary>
    Public Sub txtNMArquivoIntegracao_Leave()
        Dim i As Short

        If Not supValidaCampo(txtNMArquivoIntegracao) Then Exit Sub 'Verifica se o campo é válido (formato, intervalo, etc...).

        If Not supCampoPreenchido(txtNMArquivoIntegracao) Then Exit Sub
        If InStr(1, txtNMArquivoIntegracao.Text, ".txt", vbTextCompare) > 0 Then
        Else
            Call supSMsgBox("Extensão do arquivo difere de .TXT", vbInformation + vbOKOnly)
            Call supVoltaCampo(txtNMArquivoIntegracao)
            Exit Sub
        End If

        locNmDiretorio = ""
        locNmArquivo = ""
        ' Scanning back from the end, InStr starting at i first succeeds at the last backslash. So
        ' "dir\sub\mov.txt" yields locNmDiretorio "dir\sub\" and locNmArquivo "mov.txt".
        For i = Len6(txtNMArquivoIntegracao.Text) To 1 Step -1
            If InStr(i, txtNMArquivoIntegracao.Text, "\") > 0 Then
                locNmDiretorio = Mid(txtNMArquivoIntegracao.Text, 1, InStr(i, txtNMArquivoIntegracao.Text, "\"))
                locNmArquivo = Mid(txtNMArquivoIntegracao.Text, Len6(locNmDiretorio) + 1, Len6(txtNMArquivoIntegracao.Text))
                Exit For
            End If
        Next

        ' A name with no backslash is taken whole as the file name.
        If locNmArquivo = "" Then
            locNmArquivo = txtNMArquivoIntegracao.Text
        End If

        If Left(locNmArquivo, 1) = "." Or Left(locNmArquivo, 2) = "\." Then
            Call supSMsgBox("Nome do arquivo inválido.", vbInformation + vbOKOnly)
            Call supVoltaCampo(txtNMArquivoIntegracao)
            Exit Sub
        End If
        On Error Resume Next
        'Verifica o caminho e arquivo informado é válido
        If Dir6(txtNMArquivoIntegracao.Text, FileAttribute.Normal) = "" Then
            Call supSMsgBox("O caminho e/ou arquivo informado é inválido.", vbInformation + vbOKOnly)
            Call supVoltaCampo(txtNMArquivoIntegracao)
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Like the date delimiter, the field separator rejects digit keystrokes.
    ''' </summary>
    Public Sub txtSeparadorCampo_KeyPress(ByRef KeyAscii As Short)

        On Error GoTo TrataErro

        Select Case KeyAscii
            Case System.Windows.Forms.Keys.D0 To System.Windows.Forms.Keys.D9
                KeyAscii = 0
        End Select

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Public Sub txtSeparadorCampo_Leave()

        On Error GoTo TrataErro

        If Not supValidaCampo(txtSeparadorCampo) Then
            Exit Sub
        End If

        ' A separator is required only when the first formatting type is selected; other types may
        ' leave it blank.
        If cboTipoFormatacao.ListIndex = 0 Then
            If Not supCampoPreenchido(txtSeparadorCampo) Then
                Exit Sub
            End If
        End If

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub
    ''' <summary>
    ''' Returns -1 when HistoricoAfastamento already has a record with the same matricula, contract,
    ''' start date and motive, and 0 otherwise. It returns 0 at once, without querying, while
    ''' glbTotalErros is above zero.
    ''' </summary>
    Private Function VerificaMovAfast(ByVal PMatricula As Integer, ByVal pSqContrato As Short, ByVal pInicioValidade As String, ByVal pMotivoAfastamento As Short) As Short

        VerificaMovAfast = False

        If glbTotalErros > 0 Then
            VerificaMovAfast = False
            Exit Function
        Else
            'Monta Select com o nome dos campos que contêm a chave primária da tabela
            glbSQL = "Select CdMatricula, DtFimAfastamento from HistoricoAfastamento"
            glbSQL = glbSQL & " where CdMatricula =" & PMatricula
            glbSQL = glbSQL & " And SqContrato =" & pSqContrato
            ' pInicioValidade is appended to the SQL exactly as given, so the caller must pass it
            ' already in the form the database expects.
            glbSQL = glbSQL & " And DtInicioAfastamento = " & pInicioValidade
            glbSQL = glbSQL & " And CdMotivoAfastamento = " & pMotivoAfastamento
            glbSQL = glbSQL & " Order By DtFimAfastamento Desc"
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_snpDireto, glbPlataforma, snpWorkMovimentoAfast)) = 0 Then
                With snpWorkMovimentoAfast
                    If Not .EOF Then
                        VerificaMovAfast = True
                    End If
                    .Close()
                End With
            Else
                Exit Function
            End If
        End If

    End Function

    ''' <summary>
    ''' Ordering by DtFimAfastamento descending makes the first row the latest absence. PData
    ''' "Inicial" returns its start date, and any other value returns its end date.
    ''' </summary>
    Private Function VerificaMovAfastUltimoRetorno(ByVal PMatricula As Integer, ByVal pSqContrato As Short, ByVal PData As String) As Object

        'Monta Select com o nome dos campos que contêm a chave primária da tabela
        glbSQL = "Select CdMatricula, DtInicioAfastamento, DtFimAfastamento from HistoricoAfastamento"
        glbSQL = glbSQL & " where CdMatricula =" & PMatricula
        glbSQL = glbSQL & " And SqContrato =" & pSqContrato
        glbSQL = glbSQL & " Order By DtFimAfastamento Desc"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_snpDireto, glbPlataforma, snpWorkMovimentoAfast)) = 0 Then
            With snpWorkMovimentoAfast
                If Not .EOF Then
                    If PData = "Inicial" Then
                        VerificaMovAfastUltimoRetorno = .Item("dtInicioAfastamento").Value
                    Else
                        VerificaMovAfastUltimoRetorno = .Item("dtFimAfastamento").Value
                    End If
                End If
                .Close()
            End With
        Else
            ' When there is no row or the query fails, no value is assigned, so the Object result
            ' is Nothing.
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Cancels the tab change whenever ValidaTab rejects the current tab.
    ''' </summary>
    Public Sub picPrincipal_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)

        On Error GoTo TrataErro

        If Not ValidaTab(Form, picPrincipal) Then
            Cancel = True
        End If

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Both pages stay visible on either tab. Only the focus target changes: the file name on tab 0
    ''' and the database grid on tab 1, each only if that control is enabled.
    ''' </summary>
    Public Sub picPrincipal_Click(ByRef value As Short)

Inicio:
        Select Case picPrincipal.Tab

            Case 0


                Pagina1.Visible = True
                Pagina2.Visible = True

                If txtNMArquivoIntegracao.Enabled Then
                    Call supVoltaCampo(txtNMArquivoIntegracao)
                End If

            Case 1
                Pagina1.Visible = True
                Pagina2.Visible = True

                If tgrTabelaDB.Enabled Then
                    Call supVoltaCampo(tgrTabelaDB)
                End If

            Case Else

                Exit Sub

        End Select

    End Sub

End Class
