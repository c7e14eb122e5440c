' Lets the user map the fields of an integration text file onto the columns of a database table,
' and checks the file path and layout options entered on the form. Two arrays hold the mapping.
' TabArquivoIntegracao lists the file's fields and TabTabelaDBArquivo lists the table's columns,
' and the two grid Fetch handlers read them to draw each cell. Edits flow back into
' TabTabelaDBArquivo in two ways: dragging a file field onto a table row, or typing into a table
' cell. Leave, KeyPress and tab events check the text boxes and move focus between the two tab
' pages.
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports SULibrary.modSULIB
Imports GarmeTix.senior.sci
Imports GarmeTix.senior.sci.gp
Imports GarmeTix.senior.sci.gp.web.usercontrols

Partial Public Class clrImportacaoMvFixo
    Inherits SUControlador

    Dim locNomeArquivo As String = ""
    Dim locNomeArquivoErro As String = ""
    Dim locRegistro As String = ""
    Dim locNrRegistro As New VB6FixedString(14)
    Dim locNrErro As New VB6FixedString(5)
    Dim locDsErro As String = ""
    Dim locNmDiretorio As String = ""
    Dim locNmArquivo As String = ""
    Dim locCboTabela As String = ""
    Dim locSQL As String = ""
    Dim LocVerbasFaltas As String = ""
    Dim LocDataInicioApuracao As String = ""
    Dim locDataFimApuracao As String = ""
    Dim locVerbas As String = ""
    Dim locAchouVerba As String = ""
    Dim locAviso As String = ""

    ''' <summary>
    ''' Proposes a default file path only while the path box is still empty, so a path the user
    ''' typed is never overwritten. Example: combo text "R034FUN Funcionarios" gives "R034FUN " as
    ''' its first eight characters, which trims to the application folder plus "R034FUN.txt".
    ''' </summary>
    Private Sub PreenchetxtNMArquivoIntegracao()

        Dim locNmTabela, locConteudoBytes As String
        Dim Y As Short
        locNmTabela = ""

        If txtNMArquivoIntegracao.Text <> "" Then Exit Sub

        locConteudoBytes = ""
        ' Gathers the non-blank characters of the combo text into locConteudoBytes, but only when
        ' a space falls within the first eight characters.
        If InStr(1, Mid(Trim(cboTabela.Text), 1, 8), " ", CompareMethod.Text) > 0 Then
            For Y = 1 To VB6Methods.Len6(Trim(cboTabela.Text))
                If Mid(cboTabela.Text, Y, 1) <> " " Then
                    If locConteudoBytes = "" Then
                        locConteudoBytes = Mid(cboTabela.Text, Y, 1)
                    Else
                        locConteudoBytes = locConteudoBytes + Mid(Trim(cboTabela.Text), Y, 1)
                    End If
                End If
            Next Y
        End If

        ' Adds a backslash only when the application path lacks one, so a root folder such as
        ' "C:\" does not get a doubled separator.
        If Right(VB6Methods.App6.Path, 1) = "\" Then
            txtNMArquivoIntegracao.Text = VB6Methods.App6.Path & Trim(Mid(cboTabela.Text, 1, 8)) & ".txt"
        Else
            txtNMArquivoIntegracao.Text = VB6Methods.App6.Path & "\" & Trim(Mid(cboTabela.Text, 1, 8)) & ".txt"
        End If
    End Sub

    ''' <summary>
    ''' Result codes: it stays -1 when not running on the desktop and after a dialog pass that is
    ''' accepted. It becomes 0 when the dialog raises an error, returns an empty name, or, for any
    ''' pAction other than 2, names a file Dir cannot find.
    ''' </summary>
    Private Function Seleciona_Arquivo(ByVal pFlags As Integer, ByVal pDefaultExt As String, ByVal pFilename As String, ByVal pDialogTitle As String, ByVal pFilterIndex As Short, ByVal pFilter As String, ByVal pAction As Short) As Short

        Seleciona_Arquivo = -1
        If supAmbienteDesktop Then
            ' Shows the dialog again each time the chosen name lacks pDefaultExt. The check looks
            ' for pDefaultExt anywhere in the name, so with "txt" a name like "a.txt.bak" is
            ' accepted.
            Do While True

                On Error Resume Next
                ' CancelError makes a cancelled dialog raise an error. Under Resume Next this
                ' shows up as a nonzero Err.Number and ends the loop with result 0.
                cmd.CancelError = True
                cmd.Flags = pFlags
                cmd.DefaultExt = pDefaultExt
                cmd.Filename = pFilename
                cmd.DialogTitle = pDialogTitle 'CAIXA DE DIÁLOGO
                cmd.FilterIndex = pFilterIndex
                cmd.Filter = pFilter
                cmd.Action = pAction    'ABRIR

                If Err.Number <> 0 Then
                    Seleciona_Arquivo = 0
                    Exit Do
                Else
                    If cmd.Filename = "" Then
                        Seleciona_Arquivo = 0
                        Exit Do
                    Else
                        If InStr(1, cmd.Filename, pDefaultExt) <= 0 Then
                            supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt, 64)
                        Else
                            Exit Do
                        End If
                    End If
                End If
            Loop

            On Error Resume Next
            If pAction <> 2 Then
                If Dir(cmd.Filename) = "" Then
                    Seleciona_Arquivo = 0
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Column 1 shows the file field's name and column 2 its field number. Any other column leaves
    ''' Value as the grid passed it.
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

            supTGCellChange(tgrTabelaDB)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the field number of the row selected in the file grid into the row selected in the
    ''' table grid. If the target cell already holds a value, the user must confirm first.
    ''' </summary>
    Public Sub tgrTabelaDB_DragDrop(ByRef Source As Control, ByRef x As Single, ByRef Y As Single)

        Try

            'verifica se já existe arquivo gerado
            If tgrTabelaDB.ColumnText(tgrTabelaDB.ColumnIndex) <> "" Then
                glbSQL = "Confirma a alteração do número da parte?"
                If supFMsgBox(glbSQL, vbYesNo + vbQuestion + vbDefaultButton2) = vbNo Then Exit Sub
            End If

            TabTabelaDBArquivo(tgrTabelaDB.RowIndex).nrCampoIntegracao = TabArquivoIntegracao(tgrArquivoIntegracao.RowIndex).nrcampoIntegracao2
            tgrTabelaDB.Refresh(tgrTabelaDB.RowIndex)

            ' Resets to "0" every other table row holding the same number, so a file field stays
            ' mapped to at most one table column. The scan starts at index 1.
            For i = 1 To UBound(TabTabelaDBArquivo)
                If (TabTabelaDBArquivo(tgrTabelaDB.RowIndex).nrCampoIntegracao = TabTabelaDBArquivo(i).nrCampoIntegracao) And i <> tgrTabelaDB.RowIndex Then
                    TabTabelaDBArquivo(i).nrCampoIntegracao = "0"
                End If
            Next
            tgrTabelaDB.Refresh(0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Columns 1 to 5 show the translated column name, field number, start position, byte count and
    ''' informed content of the table row.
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
                Case 5
                    Value = Trim(TabTabelaDBArquivo(Row).dsConteudoInformado)
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub TgrTabelaDB_Enter()
        Try

            supTGGotFocus(tgrTabelaDB)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Writes an edited cell back into TabTabelaDBArquivo after supValidaCampo accepts the grid.
    ''' Columns outside 2 to 5 change nothing.
    ''' </summary>
    Public Sub TgrTabelaDB_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrTabelaDB.CellValidate

        Try

            If Not supValidaCampo(tgrTabelaDB) Then Exit Sub

            'alteração do nr campo no arquivo
            Select Case Col
                Case 2
                    If Value = "" Then
                        ' An empty field number is stored as "0", the same value the drag-drop
                        ' handler uses for an unmapped column.
                        Value = "0"
                    End If
                    TabTabelaDBArquivo(Row).nrCampoIntegracao = Trim(Value)
                Case 3
                    TabTabelaDBArquivo(Row).inPosicaoInicial = Trim(Value)
                Case 4
                    ' Val returns 0 for non-numeric text, so only numbers above 255 are rejected
                    ' here. Setting Cancel keeps the cell in edit so the user can correct it.
                    If Val(Value) > 255 Then 'valor maior que varchar do banco
                        supSMsgBox("Largura do campo inválida.", 64)
                        modRotinas.SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If
                    TabTabelaDBArquivo(Row).inQtdadeBytes = Trim(Value)
                Case 5
                    TabTabelaDBArquivo(Row).dsConteudoInformado = Trim(Value)
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Once the formatting field is valid and filled, proposes the default file path and hands
    ''' txtNMArquivoIntegracao to supVoltaCampo.
    ''' </summary>
    Public Sub txtdsFormatacao_Leave()
        Try

            If Not supValidaCampo(txtdsFormatacao) Then Exit Sub
            If Not supCampoPreenchido(txtdsFormatacao) Then Exit Sub

            PreenchetxtNMArquivoIntegracao()
            supVoltaCampo(txtNMArquivoIntegracao)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtinDelimitadorData_KeyPress(ByRef KeyAscii As Short)

        Try

            ' Setting KeyAscii to 0 discards the key, so digits can never be typed into the date
            ' delimiter.
            Select Case KeyAscii
                Case Asc("0") To Asc("9")
                    KeyAscii = 0
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtNMArquivoIntegracao_Leave()

        If Not supValidaCampo(txtNMArquivoIntegracao) Then Exit Sub
        If Not supCampoPreenchido(txtNMArquivoIntegracao) Then Exit Sub

        ' The ".txt" test is a case-sensitive substring match, so a name ending in ".TXT" is
        ' reported as having the wrong extension.
        If InStr(1, txtNMArquivoIntegracao.Text, ".txt") <= 0 Then
            supSMsgBox("Extensão do arquivo difere de .TXT", 64)
            supVoltaCampo(txtNMArquivoIntegracao)
        Else
            'captura o path e nome do arquivo para verificar a existência
            locNmDiretorio = ""
            locNmArquivo = ""
            ' Walks backwards from the end. The first i at which InStr still finds a backslash
            ' marks the last backslash. Example: "C:\dados\R034.txt" splits into "C:\dados\" and
            ' "R034.txt".
            For i = Len(txtNMArquivoIntegracao.Text) To 1 Step -1
                If InStr(i, txtNMArquivoIntegracao.Text, "\") > 0 Then
                    locNmDiretorio = Mid(txtNMArquivoIntegracao.Text, 1, InStr(i, txtNMArquivoIntegracao.Text, "\"))
                    locNmArquivo = Mid(txtNMArquivoIntegracao.Text, Len(locNmDiretorio) + 1, Len(txtNMArquivoIntegracao.Text))
                    Exit For
                End If
            Next

            ' A path without any backslash is treated entirely as the file name.
            If locNmArquivo = "" Then locNmArquivo = txtNMArquivoIntegracao.Text
            If Left(locNmArquivo, 1) = "." Or Left(locNmArquivo, 2) = "\." Then
                supSMsgBox("Nome do arquivo inválido.", 64)
                supVoltaCampo(txtNMArquivoIntegracao)
            Else

                On Error Resume Next

                On Error Resume Next
                ' Dir returns an empty string when nothing matches the full path, so a missing
                ' folder or file is reported and focus goes back to the path box.
                If Dir(txtNMArquivoIntegracao.Text) = "" Then
                    supSMsgBox("O caminho e/ou arquivo informado é inválido.", 64)
                    supVoltaCampo(txtNMArquivoIntegracao)
                End If
            End If
        End If
    End Sub

    Public Sub txtSeparadorCampo_KeyPress(ByRef KeyAscii As Short)
        Try

            ' Digits are dropped here too, so a number can never be used as the field separator.
            Select Case KeyAscii
                Case Asc("0") To Asc("9")
                    KeyAscii = 0
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtSeparadorCampo_Leave()

        Try

            If Not supValidaCampo(txtSeparadorCampo) Then Exit Sub

            ' The separator must be filled only when the first formatting type is selected. The
            ' other types accept an empty separator.
            If cboTipoFormatacao.ListIndex = 0 Then
                If Not supCampoPreenchido(txtSeparadorCampo) Then Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub picPrincipal_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        Try

            ' Leaving the current tab is blocked while ValidaTab rejects its fields.
            If Not ValidaTab(MyBase.Form, picPrincipal) Then
                Cancel = True

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub picPrincipal_Click(ByRef value As Short)


        ' Both pages stay visible on either tab. Only the field that receives focus changes, and
        ' only when that control is enabled.
        Select Case picPrincipal.Tab
            Case 0
                Pagina1.Visible = True
                Pagina2.Visible = True
                If txtNMArquivoIntegracao.Enabled Then
                    supVoltaCampo(txtNMArquivoIntegracao)
                End If

            Case 1
                Pagina1.Visible = True
                Pagina2.Visible = True
                If tgrTabelaDB.Enabled Then
                    supVoltaCampo(tgrTabelaDB)
                End If

        End Select
    End Sub

    Public Sub frmImportacaoMvFixo_Activate()
        Try


            ' The switch to the first tab happens only while locPrimeiraVez is True.
            If locPrimeiraVez = True Then
                TrocaTab(picPrincipal, 0)
            End If


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the owning form to SUControlador, the base class.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)

        MyBase.New(parForm)

    End Sub

    Public WithEvents chkConsideraZero As ISUCheckBox



    Public WithEvents Pagina1 As ISUPictureBox

    Public WithEvents Pagina2 As ISUPictureBox

End Class
