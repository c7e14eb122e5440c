' Backs a screen that sets up a laser receipt layout and its text integration files. A grid reads
' each cell from the in-memory array TabTabelaDBArquivo in Fetch and writes edits back to it in
' CellValidate. Text-box handlers check the integration file names. txtNMArquivoIntegracao_Leave
' records in glfAquivoNovo whether the integration file already exists, and Fetch reads that flag.
' IncluiNovosTopicosComprovanteLaser2010 copies DIRF topic rows into two layout tables. Tab
' changes are allowed only when ValidaTab accepts the current tab.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrParametrosComprovanteLaser
    Inherits SULibrary.SUControlador

    Dim glfNomeArquivo As String = ""
    Dim glfRegistro As String = ""

#Region " Controles "
    Public WithEvents picTabs As SUControls.ISUSSTab
    ''' <summary>
    ''' Common dialog whose FileName is copied into txtNMArquivoDestino after a file is picked in
    ''' txtNMArquivoDestino_ButtonClick.
    ''' </summary>
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents cmdCamposTabela As SUControls.ISUCommandButton

#End Region

    ''' <summary>
    ''' Supplies each grid cell's text on demand: the column number picks a field of
    ''' TabTabelaDBArquivo(Row), which is trimmed. Columns outside 1 to 6 leave Value as the grid
    ''' passed it. The column map must match the one in TgrTabelaDB_CellValidate.
    ''' </summary>
    Public Sub TgrTabelaDB_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrTabelaDB.Fetch
        Try
            ' glfAquivoNovo is -1 when txtNMArquivoIntegracao_Leave found the integration file on
            ' disk. Together with glfDropando = 1, this case leaves the cell without a value.
            If glfDropando = 1 And glfAquivoNovo = -1 Then Exit Sub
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
            Case 6  'dsMascara 
                Value = Trim(TabTabelaDBArquivo(Row).dsMascara)
            End Select

        Catch objErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub TgrTabelaDB_Enter()
        Try
            supTGGotFocus(tgrTabelaDB)
        Catch objErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Stores an edited cell into the same array slot Fetch reads, so the grid shows the stored
    ''' value on the next fetch. Column 1 is display-only and is never written back.
    ''' </summary>
    Public Sub TgrTabelaDB_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrTabelaDB.CellValidate
        Try
            If Not supValidaCampo(tgrTabelaDB) Then Exit Sub
            Select Case Col
            Case 2
                ' An emptied integration number is stored as "0". If the stored value is
                ' unchanged, the method returns without writing.
                If Value = "" Then Value = "0"
                If TabTabelaDBArquivo(Row).nrCampoIntegracao = Trim(Value) Then Exit Sub
                TabTabelaDBArquivo(Row).nrCampoIntegracao = Trim(Value)
            Case 3
                TabTabelaDBArquivo(Row).inPosicaoInicial = Trim(Value)
            Case 4
                ' Val reads the leading number, so "300" is rejected while "abc" gives 0 and
                ' passes. Cancel = True keeps the cell in edit mode and leaves the array
                ' untouched.
                If Val(Value) > 255 Then
                    supSMsgBox("Largura do campo inválida.", vbInformation + vbOKOnly)
                    Cancel = True
                    Exit Sub
                End If
                TabTabelaDBArquivo(Row).inQtdadeBytes = Trim(Value)
            Case 5
                TabTabelaDBArquivo(Row).dsConteudoInformado = Trim(Value)
            Case 6
                TabTabelaDBArquivo(Row).dsMascara = Trim(Value)
            End Select
        Catch objErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Codes 48 to 57 are the digits '0' to '9'. Setting KeyAscii to 0 discards the keystroke, so
    ''' the date delimiter cannot be a digit.
    ''' </summary>
    Public Sub txtinDelimitadorData_KeyPress(ByRef KeyAscii As Short)
        Try
            Select Case KeyAscii
            Case 48 To 57
                KeyAscii = 0
            End Select
        Catch objErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' cmdOrigemDestino is enabled before any check, so it stays enabled even when the name is
    ''' rejected below.
    ''' </summary>
    Public Sub txtNMArquivoIntegracao_Leave()
        cmdOrigemDestino.Enabled = True

        If Not supValidaCampo(txtNMArquivoIntegracao) Then Exit Sub
        If Trim(txtNMArquivoIntegracao.Text) = "" Then Exit Sub


        ' The test only requires ".txt" somewhere in the text, compared case-insensitively, so
        ' "DADOS.TXT" passes.
        If InStr(1, txtNMArquivoIntegracao.Text, ".txt", vbTextCompare) <= 0 Then
            supSMsgBox("Extensão do arquivo difere de .TXT!", vbInformation)
            supVoltaCampo(txtNMArquivoIntegracao)
            Exit Sub
        End If

        Dim intI As Short
        Dim NMDiretorio As String = ""
        Dim NMArquivo As String = ""

        'retirar o caminho do diretório
        For intI = VB6Methods.Len6(txtNMArquivoIntegracao.Text) To 1 Step -1
             ' Scanning backwards, InStr finds the first backslash at or after intI, so the first
             ' hit is the last backslash. For "C:\dir\a.txt" the loop stops at intI = 7, giving
             ' NMDiretorio "C:\dir\" and NMArquivo "a.txt".
             If InStr(intI, txtNMArquivoIntegracao.Text, "\", vbTextCompare) > 0 Then
                NMDiretorio = Mid(txtNMArquivoIntegracao.Text, 1, InStr(intI, txtNMArquivoIntegracao.Text, "\", vbTextCompare))
                NMArquivo = Mid(txtNMArquivoIntegracao.Text, VB6Methods.Len6(NMDiretorio) + 1, VB6Methods.Len6(txtNMArquivoIntegracao.Text))
                Exit For
            End If
        Next intI

        ' With no backslash, the whole text is taken as the file name.
        If NMArquivo = "" Then NMArquivo = txtNMArquivoIntegracao.Text

        ' Rejects a name starting with a dot, such as ".txt", and returns focus to the field.
        If Left(NMArquivo, 1) = "." Or Left(NMArquivo, 2) = "\." Then
            supSMsgBox("Nome do arquivo inválido.", vbInformation)
            supVoltaCampo(txtNMArquivoIntegracao)
            Exit Sub
        End If


        Try
            ' An empty Dir6 result means no such file exists, so the file is new (flag 0);
            ' otherwise the flag is -1. Any error from Dir6 is ignored and the flag keeps its
            ' previous value.
            If VB6Methods.Dir6(txtNMArquivoIntegracao.Text, FileAttribute.Normal) = "" Then
                glfAquivoNovo = 0
            Else
                glfAquivoNovo = -1
            End If
        Catch
        End Try
    End Sub

    Public Sub txtNMArquivoDestino_ButtonClick()

        Dim intFlags As Integer
        Dim strDefaultExt As String = ""
        Dim strFilter As String = ""
        Dim strDialogTitle As String = ""
        Dim shtFilterIndex As Short
        Dim strInitDir As String = ""

        Try
            intFlags = 2048
            strDefaultExt = "TXT"
            strFilter = "*.TXT"
            strDialogTitle = "Nome do Arquivo de Integração Destino"
            shtFilterIndex = 1
            strInitDir = "Arquivo de Integração (*.TXT)"

            ' The field copy and the enabling of the Grava button happen only when
            ' Seleciona_Arquivo returns False. The field is filled only in the desktop
            ' environment. Focus returns to the field in every case.
            If Not Seleciona_Arquivo(intFlags, strDefaultExt, strFilter, strDialogTitle, shtFilterIndex, strInitDir, 1) Then
                If supAmbienteDesktop() Then txtNMArquivoDestino.Text = cmd.FileName
                sbbButtonBar.Buttons("Grava").Enabled = True
            End If
            supVoltaCampo(txtNMArquivoDestino)
        Catch objErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the same extension and file-name checks as txtNMArquivoIntegracao_Leave, but does not
    ''' test whether the file exists and does not touch glfAquivoNovo.
    ''' </summary>
    Public Sub txtNMArquivoDestino_Leave()
        If Not supValidaCampo(txtNMArquivoDestino) Then Exit Sub

        If InStr(1, txtNMArquivoDestino.Text, ".txt", vbTextCompare) <= 0 Then
            supSMsgBox("Extensão do arquivo difere de .TXT!", vbInformation)
            supVoltaCampo(txtNMArquivoDestino)
            Exit Sub
        End If

        Dim intI As Short
        Dim NMDiretorio As String = ""
        Dim NMArquivo As String = ""

        'retirar o caminho do diretório
        For intI = VB6Methods.Len6(txtNMArquivoDestino.Text) To 1 Step -1
             If InStr(intI, txtNMArquivoDestino.Text, "\", vbTextCompare) > 0 Then
                NMDiretorio = Mid(txtNMArquivoDestino.Text, 1, InStr(intI, txtNMArquivoDestino.Text, "\", vbTextCompare))
                NMArquivo = Mid(txtNMArquivoDestino.Text, VB6Methods.Len6(NMDiretorio) + 1, VB6Methods.Len6(txtNMArquivoDestino.Text))
                Exit For
            End If
        Next intI

        If NMArquivo = "" Then NMArquivo = txtNMArquivoDestino.Text

        If Left(NMArquivo, 1) = "." Or Left(NMArquivo, 2) = "\." Then
            supSMsgBox("Nome do arquivo inválido.", vbInformation)
            supVoltaCampo(txtNMArquivoDestino)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Discards digit keystrokes, as txtinDelimitadorData_KeyPress does, so a digit cannot be the
    ''' field separator.
    ''' </summary>
    Public Sub txtSeparadorCampo_KeyPress(ByRef KeyAscii As Short)
        Try
            Select Case KeyAscii
            Case 48 To 57
                KeyAscii = 0
            End Select
        Catch objErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtSeparadorCampo_Leave()
        Try
            If Not supValidaCampo(txtSeparadorCampo) Then Exit Sub
            ' With the first formatting type selected (ListIndex 0), a separator is required.
            If cboTipoFormatacao.ListIndex = 0 Then supCampoPreenchido(txtSeparadorCampo)
        Catch objErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Finds a starting field code and column, then inserts one row per matching DIRFTOPICO record
    ''' into both ComprovanteLaserOrigem and ComprovanteLaserCampos. The empty Catch swallows any
    ''' error. Rows already inserted before a failure stay in place.
    ''' </summary>
    Private Sub IncluiNovosTopicosComprovanteLaser2010()

        Dim rdc As DAORecordset = Nothing
        Dim rdcDIRFTopico As DAORecordset = Nothing
        Dim cdCampo As Short
        Dim nrPosicaoColuna As Short
        Dim mvdContr As Short
        Dim dsCampoTraduzido As String = ""
        Try
            ' The new codes continue after the highest code among rows whose dsCampo starts with
            ' TOPICO_4.8.
            If Not supCreateRecordset("SELECT max(cdCampo) as cdCampo FROM ComprovanteLaserOrigem WHERE dsCampo like 'TOPICO_4.8%' ", 0, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, tbOpenDynaset, glbPlataforma, rdc) Then Exit Sub
            If rdc.EOF Then
                cdCampo = rdc("cdCampo").Value
            Else
                ' When no such row exists, the maximum is Null, so numbering falls back to the
                ' highest code in the whole table.
                If Not IsNull(rdc("cdCampo").Value) Then
                    cdCampo = rdc("cdCampo").Value
                Else
                    If Not supCreateRecordset("SELECT max(cdCampo) as cdCampo FROM ComprovanteLaserOrigem ", 0, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC, tbOpenDynaset, glbPlataforma, rdc) Then Exit Sub
                    If Not rdc.EOF Then
                        cdCampo = rdc("cdCampo").Value
                    Else
                        Exit Sub
                    End If

                End If
            End If
            rdc.Close()

            ' The first inserted row reuses the current highest column. If no row is returned, the
            ' column stays 0.
            If Not supCreateRecordset("SELECT max(nrColuna) as nrPosicaoColuna FROM ComprovanteLaserOrigem ", 0, glbDataBaseEmpresa,
                                      glbDatabaseEmpresaODBC, tbOpenDynaset, glbPlataforma, rdc) Then Exit Sub
            If Not rdc.EOF Then
                nrPosicaoColuna = rdc("nrPosicaoColuna").Value
            End If
            rdc.Close()


            ' Any existing row above the starting code means the topics were already added, so
            ' nothing is inserted and a second run adds no duplicates.
            If Not supCreateRecordset("SELECT TOP 1 *
                    FROM ComprovanteLaserOrigem
                    WHERE cdCampo > " & cdCampo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbOpenDynaset, glbPlataforma, rdc) Then Exit Sub

            If rdc.EOF Then
                If Not supCreateRecordset("SELECT *
                        FROM DIRFTOPICO
                        WHERE (cdTopico = 4 AND cdSubTopico > 7) OR (cdTopico = 6 AND cdSubTopico > 1)
                            AND inImpressao = 'S' AND dtAnoBase = 2010", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbOpenDynaset,
                                      glbPlataforma, rdcDIRFTopico) Then Exit Sub

                Do While Not rdcDIRFTopico.EOF

                    ' Each topic takes the next code, which is also written as its integration
                    ' number.
                    cdCampo += 1
                    mvdContr = 0
                    dsCampoTraduzido = ""

                    dsCampoTraduzido = CStr(rdcDIRFTopico("naTopico").Value)

                    ' Replaces the first space, then the loop replaces each remaining one. For
                    ' example, "Rendimento isento total" becomes "Rendimento_isento_total".
                    mvdContr = InStr(1, dsCampoTraduzido, " ", vbBinaryCompare)
                    If mvdContr > 0 Then
                        dsCampoTraduzido = Left(dsCampoTraduzido, mvdContr - 1) & "_" & Right(dsCampoTraduzido, VB6Methods.Len6(dsCampoTraduzido) - mvdContr)
                    End If

                    mvdContr = InStr(1, dsCampoTraduzido, " ", vbBinaryCompare)

                    Do While mvdContr <> 0
                        If mvdContr > 0 Then
                            dsCampoTraduzido = Left(dsCampoTraduzido, mvdContr - 1) & "_" & Right(dsCampoTraduzido, VB6Methods.Len6(dsCampoTraduzido) - mvdContr)
                        End If

                        mvdContr = InStr(1, dsCampoTraduzido, " ", vbBinaryCompare)
                    Loop


                    ' nmCampo joins the topic and subtopic numbers: topic 4, subtopic 9 gives
                    ' 'cdsubtopico49' and dsCampo 'TOPICO_4.9_=_<name>'. Single quotes in the name
                    ' are doubled so the SQL literal stays intact. Width is 14 with a currency
                    ' mask.
                    supCreateRecordset("INSERT INTO ComprovanteLaserOrigem(
                            cdFormatacao,
                            cdTabela,
                            cdCampo,
                            nmCampo,
                            dsCampo,
                            nrColuna,
                            nrLargura,
                            tpCampo,
                            nrCampoIntegracao,
                            dsConteudo,
                            dsConteudoInformado,
                            dsMascara,
                            sqClassificacao)
                        VALUES(
                            1,
                            1,
                            " & cdCampo & ",
                            'cdsubtopico" & rdcDIRFTopico("cdTopico").Value & rdcDIRFTopico("cdSubTopico").Value & "',
                            'TOPICO_" & rdcDIRFTopico("cdTopico").Value & "." & rdcDIRFTopico("cdSubTopico").Value & "_=_" & Replace(dsCampoTraduzido, "'", "''") & "',
                            " & nrPosicaoColuna & ",
                            14,
                            10,
                            " & cdCampo & ",
                            ' ',
                            ' ',
                            '###,###,##0.00',
                            0)", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbExecuteSQL, glbPlataforma)

                    ' Writes the identical row into ComprovanteLaserCampos, so both tables hold
                    ' matching entries for the same code.
                    supCreateRecordset("INSERT INTO ComprovanteLaserCampos(
                            cdFormatacao,
                            cdTabela,
                            cdCampo,
                            nmCampo,
                            dsCampo,
                            nrColuna,
                            nrLargura,
                            tpCampo,
                            nrCampoIntegracao,
                            dsConteudo,
                            dsConteudoInformado,
                            dsMascara,
                            sqClassificacao)
                        VALUES(
                            1,
                            1,
                            " & cdCampo & ",
                            'cdsubtopico" & rdcDIRFTopico("cdTopico").Value & rdcDIRFTopico("cdSubTopico").Value & "',
                            'TOPICO_" & rdcDIRFTopico("cdTopico").Value & "." & rdcDIRFTopico("cdSubTopico").Value & "_=_" & Replace(dsCampoTraduzido, "'", "''") & "',
                            " & nrPosicaoColuna & ",
                            14,
                            10,
                            " & cdCampo & ",
                            ' ',
                            ' ',
                            '###,###,##0.00',
                            0)", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbExecuteSQL, glbPlataforma)

                    ' Columns advance by the width of 14, so a start of 100 gives 100, 114, 128
                    ' and so on.
                    nrPosicaoColuna += 14

                    rdcDIRFTopico.MoveNext()
                Loop
            End If
        Catch
        Finally
            ' Both recordsets are closed on every exit path, including after errors swallowed by
            ' the empty Catch.
            If rdc IsNot Nothing Then rdc.Close()
            If rdcDIRFTopico IsNot Nothing Then rdcDIRFTopico.Close()

        End Try

    End Sub

    ''' <summary>
    ''' Cancelling the change keeps the user on the current tab until ValidaTab accepts its fields.
    ''' </summary>
    Public Sub picPrincipal_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        Try
            If Not ValidaTab(Me.Form, picPrincipal) Then Cancel = True
        Catch objErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        Try
            If Not ValidaTab(Me.Form, picTabs) Then Cancel = True
        Catch objErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the owning form to the SUControlador base constructor.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)

    End Sub
End Class
