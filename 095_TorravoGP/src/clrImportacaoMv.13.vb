' Maps the fields of a delimited or fixed-layout .txt integration file onto database table columns
' and checks the settings used to import it. Two grids share the arrays TabArquivoIntegracao and
' TabTabelaDBArquivo: the grids read from the arrays through their Fetch handlers, and dragging a
' field from tgrArquivoIntegracao onto tgrTabelaDB writes its number into the target row. The
' Leave and KeyPress handlers check the file path, the separator and the date delimiter, and send
' focus back to a field when its value is rejected. The query helpers build SQL in glbSQL. On a
' database failure they set locProcessoCancelado to -1 and return False.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class clrImportacaoMv
	Inherits SUControlador

	Dim locNomeArquivo As String = ""
	Dim locNomeArquivoErro As String = ""
	Dim locNomeArquivoRetorno As String = ""
    Dim locRegistro As String = ""
	Dim locNrRegistro As New VB6FixedString(14)
	Dim locNrErro As New VB6FixedString(5)
	Dim locDsErro As String = ""

    Dim locNmDiretorio As String = ""
    Dim locNmArquivo As String = ""

	Dim locNmDiretorioRetorno As String = ""
	Dim locNmArquivoRetorno As String = ""

    Dim locSQL As String = "" 'Variavel Usada para Manter as instruções SQL.

    Dim LocVerbasFaltas As String = ""

    Dim LocDataInicioApuracao As String = ""
    Dim locDataFimApuracao As String = ""
    Dim LocDtDe As String = ""
    Dim locDtAte As String = ""

    Dim locNomeTabela As String = ""

    Dim locLinha As String = ""

    Dim locTotalNaoCriticado As String = ""
    Dim locRetornoCritica As String = ""
    Dim locComplemento As String = ""
    Dim locAviso As String = ""

	''' <summary>
	''' Declared WithEvents so that handlers in the class can bind to the checkbox's events through
	''' Handles clauses.
	''' </summary>
	Public WithEvents chkConsideraZero As SUControls.ISUCheckBox

	Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Returns -1 when a file containing pDefaultExt is chosen. Returns 0 when the dialog is
    ''' cancelled or fails, when the name is empty, or when the file is missing for any action other
    ''' than 2.
    ''' </summary>
    Private Function Seleciona_Arquivo(ByVal pFlags As Integer, ByVal pDefaultExt As String, ByVal pFilename As String, ByVal pDialogTitle As String, ByVal pFilterIndex As Short, ByVal pFilter As String, ByVal pAction As Short) As Short

        Seleciona_Arquivo = -1
        Do
            ' CancelError makes a cancelled dialog raise an error, and Resume Next lets the
            ' Err.Number test below turn that error into a return of 0.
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

            ' The extension is matched anywhere in the name, ignoring case, so "dados.txt.bak"
            ' passes for "txt". A miss shows a warning and reopens the dialog, and only a match
            ' leaves the loop.
            If InStr(1, cmd.FileName, pDefaultExt, CompareMethod.Text) <= 0 Then
                supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt, vbExclamation)
            Else
                Exit Do
            End If
        Loop

        On Error Resume Next
        ' When the action is not 2, the file must already exist, so a name that Dir6 cannot find
        ' returns 0 even though a name was chosen.
        If Not pAction = 2 Then
            If Dir6(cmd.FileName, vbNormal) = "" Then 'Trecho de programação para verificar o diretório
                Seleciona_Arquivo = 0
            End If
        End If

    End Function

    ''' <summary>
    ''' Only column 1 (the field name) starts a drag. Selecting the row first matters because
    ''' tgrTabelaDB_DragDrop reads the source field number through tgrArquivoIntegracao.RowIndex.
    ''' </summary>
    Public Sub tgrArquivoIntegracao_CellDrag(ByVal Row As Integer, ByVal Col As Short)

        Try
            If Col = 1 Then
                tgrArquivoIntegracao.RowIndex = Row
                tgrArquivoIntegracao.ColumnIndex = Col
                CObj(tgrArquivoIntegracao).Drag(1)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

	''' <summary>
	''' The grid pulls each cell value on demand. Column 1 gives the field name and column 2 its
	''' integration number, and other columns leave Value as it was passed in.
	''' </summary>
	Public Sub tgrArquivoIntegracao_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrArquivoIntegracao.Fetch

        Try
            Select Case Col
                Case 1
                    Value = Trim(TabArquivoIntegracao(Row).nmcampo2)
                Case 2
                    Value = Trim(TabArquivoIntegracao(Row).nrcampoIntegracao2)
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub tgrTabelaDB_CellChange()

        Try
            Call supTGCellChange(tgrTabelaDB)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

	End Sub
    ''' <summary>
    ''' Assigns the dropped field's integration number to the current table row. If the current cell
    ''' already has text, the user is asked to confirm before it is overwritten.
    ''' </summary>
    Public Sub tgrTabelaDB_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single)

        Try
            If tgrTabelaDB.ColumnText(tgrTabelaDB.ColumnIndex) <> "" Then
                glbSQL = "Confirma a alteração do número da parte?"
                If supFMsgBox(glbSQL, vbYesNo + vbQuestion, 0) = vbNo Then
                    Exit Sub
                End If
            End If

            TabTabelaDBArquivo(tgrTabelaDB.RowIndex).nrCampoIntegracao = TabArquivoIntegracao(tgrArquivoIntegracao.RowIndex).nrcampoIntegracao2
            tgrTabelaDB.Refresh(tgrTabelaDB.RowIndex)

            'Zera o nrCampoIntegracao do Coluna Tabela
            For i = 1 To UBound6(TabTabelaDBArquivo, 1)
                If TabTabelaDBArquivo(tgrTabelaDB.RowIndex).nrCampoIntegracao = TabTabelaDBArquivo(i).nrCampoIntegracao And Not i = tgrTabelaDB.RowIndex Then
                    TabTabelaDBArquivo(i).nrCampoIntegracao = "0"
                End If
            Next
            tgrTabelaDB.Refresh(0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Columns 1 to 4 show the translated field name, the integration number, the start position
    ''' and the byte count of each table row.
    ''' </summary>
    Public Sub TgrTabelaDB_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrTabelaDB.Fetch

        Try
            Select Case Col
                Case 1
                    Value = Trim(TabTabelaDBArquivo(Row).nmCampoTraduzido)
                Case 2
                    Value = Trim(TabTabelaDBArquivo(Row).nrCampoIntegracao)
                Case 3
                    Value = Trim(TabTabelaDBArquivo(Row).inPosicaoInicial)
                Case 4
                    Value = Trim(TabTabelaDBArquivo(Row).inQtdadeBytes)
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub TgrTabelaDB_Enter()

        Try
            Call supTGGotFocus(tgrTabelaDB)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' A blank edit becomes "0" before it is stored, so the array never holds empty numbers. Edits
    ''' are ignored when supValidaCampo rejects the grid.
    ''' </summary>
    Public Sub TgrTabelaDB_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrTabelaDB.CellValidate

        Try
            If Not supValidaCampo(tgrTabelaDB) Then
                Exit Sub
            End If

            Select Case Col
                Case 2
                    If Value = "" Then Value = "0"
                    TabTabelaDBArquivo(Row).nrCampoIntegracao = Trim(Value)
                Case 3
                    If Value = "" Then Value = "0"
                    TabTabelaDBArquivo(Row).inPosicaoInicial = Trim(Value)
                Case 4
                    If Value = "" Then Value = "0"
                    ' The maximum width comes from glfTamanhoCampos, keyed by the lower-case field
                    ' name. Example: with a limit of 10, entering 12 shows the message and sets
                    ' Cancel, so the cell stays in edit and inQtdadeBytes is left unchanged.
                    If CDbl(Value) > glfTamanhoCampos.Fields(LCase(TabTabelaDBArquivo(Row).nmCampo)).AsInteger Then
                        supSMsgBox("Largura do campo inválida, não pode ser maior que " & glfTamanhoCampos.Fields(LCase(TabTabelaDBArquivo(Row).nmCampo)).AsInteger, vbExclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    Else
                        TabTabelaDBArquivo(Row).inQtdadeBytes = Trim(Value)
                    End If
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

	''' <summary>
	''' Once a formatting description is entered, the file name field is filled and focus goes back
	''' to it.
	''' </summary>
	Public Sub txtdsFormatacao_Leave()

        Try
            If Not supValidaCampo(txtdsFormatacao) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(txtdsFormatacao) Then
                Exit Sub
            End If

            PreenchetxtNMArquivoIntegracao()

            Call supVoltaCampo(txtNMArquivoIntegracao)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

	End Sub
	''' <summary>
	''' Setting KeyAscii to 0 discards the keystroke, so digits can never be typed as the date
	''' delimiter.
	''' </summary>
	Public Sub txtinDelimitadorData_KeyPress(ByRef KeyAscii As Short)

        Try
            Select Case KeyAscii
                Case 48 To 57 '0 - 9 não deixa digitar número
                    KeyAscii = 0
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

	End Sub
    ''' <summary>
    ''' Requires a non-empty name containing ".txt", splits it into directory and file name, then
    ''' checks the name and whether the file exists. On each failure focus goes back to the field.
    ''' </summary>
    Public Sub txtNMArquivoIntegracao_Leave()

        If Not supValidaCampo(txtNMArquivoIntegracao) Then
            Exit Sub
        End If

        If txtNMArquivoIntegracao.Text = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
            supVoltaCampo(txtNMArquivoIntegracao)
        ElseIf InStr(1, txtNMArquivoIntegracao.Text, ".txt", CompareMethod.Text) <= 0 Then
            supSMsgBox("Extensão do arquivo difere de .TXT", vbExclamation)
            supVoltaCampo(txtNMArquivoIntegracao)
        Else
            locNmDiretorio = ""
            locNmArquivo = ""

            ' Scanning Y downward, the first position with a backslash at or after Y is the last
            ' backslash. Example: for "C:\dados\mov.txt", Y reaches 9, giving directory
            ' "C:\dados\" and file "mov.txt".
            For Y As Short = Len6(txtNMArquivoIntegracao.Text) To 1 Step -1
                If InStr(Y, txtNMArquivoIntegracao.Text, "\", CompareMethod.Text) > 0 Then
                    locNmDiretorio = Mid(txtNMArquivoIntegracao.Text, 1, InStr(Y, txtNMArquivoIntegracao.Text, "\", CompareMethod.Text))
                    locNmArquivo = Mid(txtNMArquivoIntegracao.Text, Len6(locNmDiretorio) + 1, Len6(txtNMArquivoIntegracao.Text))
                    Exit For
                End If
            Next

            ' A path without a backslash leaves the name empty here, so the whole text is used as
            ' the file name.
            If locNmArquivo = "" Then
                locNmArquivo = txtNMArquivoIntegracao.Text
            End If

            If Left(locNmArquivo, 1) = "." Or Left(locNmArquivo, 2) = "\." Then
                supSMsgBox("Nome do arquivo inválido.", vbExclamation)
                supVoltaCampo(txtNMArquivoIntegracao)
                Exit Sub
            Else
                On Error Resume Next

                ' Dir6 returns an empty string when nothing matches the path, which is treated as
                ' a missing or invalid file.
                If Dir6(txtNMArquivoIntegracao.Text, vbNormal) = "" Then
                    supSMsgBox("O caminho e/ou arquivo informado é inválido.", vbExclamation)
                    supVoltaCampo(txtNMArquivoIntegracao)
                End If
            End If
        End If

    End Sub
	''' <summary>
	''' Both quote characters (39 and 34) and digits are discarded, so they cannot be typed as the
	''' field separator.
	''' </summary>
	Public Sub txtSeparadorCampo_KeyPress(ByRef KeyAscii As Short)

        Try
            Select Case KeyAscii
                Case 39, 34 'Aspas não é permitido como separador
                    KeyAscii = 0
                Case 48 To 57 '0 - 9 não deixa digitar número
                    KeyAscii = 0
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

	End Sub
    Public Sub txtSeparadorCampo_Leave()

        Try
            If Not supValidaCampo(txtSeparadorCampo) Then
                Exit Sub
            End If

            ' A separator is mandatory only when the first formatting type (ListIndex 0) is
            ' selected.
            If cboTipoFormatacao.ListIndex = 0 Then
                If txtSeparadorCampo.Text = "" Then
                    supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                    picPrincipal.Tab = 0
                    txtNMArquivoIntegracao.Enabled = True
                    supVoltaCampo(txtSeparadorCampo)
                    Exit Sub
                End If
            End If


            ' Quotes are checked again here because pasted text does not pass through the KeyPress
            ' filter. If the field is disabled, it is re-enabled along with its label and the type
            ' combo so that the user can correct it.
            If InStr(1, txtSeparadorCampo.Text, """") > 0 Then
                supSMsgBox("Caractere "" não Permitido!", vbExclamation)
                If txtSeparadorCampo.Enabled = False Then
                    picPrincipal.Tab = 0
                    txtSeparadorCampo.Enabled = True
                    lblComum1.Enabled = True
                    cboTipoFormatacao.Enabled = True
                    supVoltaCampo(txtSeparadorCampo)
                Else
                    picPrincipal.Tab = 0
                    supVoltaCampo(txtSeparadorCampo)
                End If
            End If

            ' There is no Exit Sub after the double-quote check, so a value containing both quote
            ' types shows both messages.
            If InStr(1, txtSeparadorCampo.Text, "'") > 0 Then
                supSMsgBox("Caractere ' não Permitido!", vbExclamation)
                If txtSeparadorCampo.Enabled = False Then
                    picPrincipal.Tab = 0
                    txtSeparadorCampo.Enabled = True
                    lblComum1.Enabled = True
                    cboTipoFormatacao.Enabled = True
                    supVoltaCampo(txtSeparadorCampo)
                Else
                    picPrincipal.Tab = 0
                    supVoltaCampo(txtSeparadorCampo)
                End If
            End If

            If cboTipoFormatacao.ListIndex = 0 Then
                supCampoPreenchido(txtSeparadorCampo)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when a PeriodoConcessao row for the registration and contract is flagged with
    ''' -1 (Visual Basic True) and starts in the same month and year as dtData. Only the month and
    ''' year of dtData are compared, taken with the "mm" and "yyyy" formats.
    ''' </summary>
    Public Function FuncionarioTemDoisPeriodos(ByVal cdMatricula As Integer, ByVal Sqcontrato As Short, ByVal dtData As String) As Boolean

        Dim logRetorno As Boolean = False

        glbSQL = "SELECT 1 FROM PeriodoConcessao "
        glbSQL = glbSQL & " WHERE cdMatricula = " & cdMatricula
        glbSQL = glbSQL & " AND sqContrato = " & Sqcontrato
        glbSQL = glbSQL & " AND inTemDoisPeriodos = -1 "
        glbSQL = glbSQL & " AND MONTH(DtInicioConcessao) = #" & Format6(dtData, "mm", 0, 0) & "#"
        glbSQL = glbSQL & " AND YEAR(DtInicioConcessao) = #" & Format6(dtData, "yyyy", 0, 0) & "#"

        ' A failed query cancels the process and returns False. Otherwise the result is whether at
        ' least one row came back.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
            locProcessoCancelado = -1
        Else
            logRetorno = (Not glbSnapShot.EOF)
            glbSnapShot.Close()
        End If

        Return logRetorno

    End Function

    Public Function EhTipoCalculoFerias() As Boolean

        ' Reads the first two characters of the caption as a number. Example: a caption beginning
        ' "03" gives Val 3 and True, while one beginning "13" gives False.
        EhTipoCalculoFerias = (Val(Mid(lblTpCalculo.Caption, 1, 2)) = 3)

    End Function

    ''' <summary>
    ''' Returns True only when the enabling record for the competence date, calculation type and
    ''' sequence has inSituacao "E". A missing row or a failed query returns False, and the failure
    ''' also sets locProcessoCancelado.
    ''' </summary>
    Public Function funCalculoComplementarEncerrado(ByVal pardtCompetencia As String, ByVal partpCalculo As Short, ByVal parNrSequencia As Short) As Boolean

        funCalculoComplementarEncerrado = False

        glbSQL = "SELECT TOP 1 inSituacao FROM HABILITACAOCALCULO"

        ' The date is formatted month-first between # signs to form the date literal that this
        ' query syntax expects.
        glbSQL = glbSQL & " WHERE DTCOMPETENCIA = #" & Format6(pardtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND TPCALCULO = " & Val(partpCalculo)
        glbSQL = glbSQL & " AND sqHabilitacao = " & Val(parNrSequencia)

        Dim rs As DAORecordset

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rs) Then
            locProcessoCancelado = -1
        Else
            If Not rs.EOF Then
                If rs("INSITUACAO").Value = "E" Then
                    funCalculoComplementarEncerrado = True
                End If
            End If
            rs.Close()
        End If

    End Function
End Class
