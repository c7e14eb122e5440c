' Exports the checked attachments in glfAnexos to a folder the user picks. Each file is either
' copied from its original path on disk or written from the file stored in the database, and
' stored files flagged as compressed are unzipped first. The form can also reorder glfAnexos by a
' clicked grid column, switching between ascending and descending on repeated clicks, and can draw
' the shell icon of a file into a picture box. After a sort, the dataset's position is reset from
' the active grid's row, so the grid and the dataset stay on the same record.
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports [AS].Comum

Partial Public Class frmAnexosLC
    Inherits SUForm

    Private Sub ArquivoExporta()
        Dim LocNomeDir As String
        Dim locSQL As String
        Dim locDiretorioTempDesk As String

        LocNomeDir = ""
        locSQL = ""
        locDiretorioTempDesk = ""

        ' Any runtime error jumps to Trata_Erro, which shows the translated error and abandons the
        ' remaining rows. Files already written before the error stay in the folder.
        On Error GoTo Trata_Erro

        ' The selection is checked before the confirmation prompt, so the user is never asked to
        ' confirm an empty export.
        If Not ExisteDocumentoSelecionado() Then
            Call supSMsgBox("Nenhum documento selecionado para exportação!", 48)
            Exit Sub
        End If

        If supFMsgBox("Confirma a exportação dos documentos selecionados?", 36, 0) = 7 Then
            Exit Sub
        End If

        ' N counts the checked rows that have a file name, and E counts the ones the user declined
        ' to overwrite. The closing prompt appears only when N > E: with 3 checked and 1 declined
        ' it still offers to open the folder, but with 2 checked and 2 declined it does not.
        Dim N As Integer
        Dim E As Integer

        N = 0
        E = 0

        ' An empty result means no folder was chosen. The backslash is added afterwards so that
        ' every target path is simply the folder plus NM_ARQUIVO.
        LocNomeDir = ArquivoProcuraDiretorio(Me.hWnd, "Exportação dos Documentos Anexados")

        If LocNomeDir = "" Then
            Exit Sub
        End If

        LocNomeDir = LocNomeDir & "\"

        ' The loop rewinds first because the cursor may be on any row the grid last showed. Every
        ' record is visited, but only rows with a name and ASSINALADO equal to 2 are exported.
        glfAnexos.MoveFirst()

        Do While Not glfAnexos.EOF
            If glfAnexos.FieldByName("NM_ARQUIVO").AsString <> "" And glfAnexos.FieldByName("ASSINALADO").AsInteger = 2 Then
                N = N + 1
                ' An empty DT_GRAVACAO sends the row down the disk path, copying from
                ' NM_ARQUIVO_ORIGEM. Any other value takes the content from the database query
                ' below.
                If glfAnexos.FieldByName("DT_GRAVACAO").AsString = "" Then
                    ' When a file of that name already exists, it is replaced only if the dialog
                    ' returns 6. Any other answer counts the row in E and leaves the existing file
                    ' untouched.
                    If Dir6(LocNomeDir & glfAnexos.FieldByName("NM_ARQUIVO").AsString, vbNormal) <> "" Then
                        'Trata de sobrescever
                        If supFMsgBox("Confirma sobrescrever o arquivo " & glfAnexos.FieldByName("NM_ARQUIVO").AsString & " na pasta " & LocNomeDir & "?", 36, 0) = 6 Then
                            FileCopy(glfAnexos.FieldByName("NM_ARQUIVO_ORIGEM").AsString, LocNomeDir & glfAnexos.FieldByName("NM_ARQUIVO").AsString)
                        Else
                            'Se não sobrescreve não esta exportando.
                            E = E + 1
                        End If
                    Else
                        FileCopy(glfAnexos.FieldByName("NM_ARQUIVO_ORIGEM").AsString, LocNomeDir & glfAnexos.FieldByName("NM_ARQUIVO").AsString)
                    End If
                Else
                    ' The query selects the SB_ARQUIVO of the ARQUIVO row linked through
                    ' DOCUMENTO_ANEXO.FK_ARQUIVO, keyed by this row's PKID_Documento. The same
                    ' query text is reused by every read below.
                    locSQL = "  SELECT A.SB_ARQUIVO  "
                    locSQL = locSQL & "  FROM ARQUIVO AS A "
                    locSQL = locSQL & "  INNER JOIN DOCUMENTO_ANEXO AS D  "
                    locSQL = locSQL & "  ON D.FK_ARQUIVO = A.PKID "
                    locSQL = locSQL & " WHERE D.PKID = " & glfAnexos.FieldByName("PKID_Documento").AsInteger

                    If Dir6(LocNomeDir & glfAnexos.FieldByName("NM_ARQUIVO").AsString, vbNormal) <> "" Then
                        'Trata de sobrescever
                        If supFMsgBox("Confirma sobrescrever o arquivo " & glfAnexos.FieldByName("NM_ARQUIVO").AsString & " na pasta " & LocNomeDir & "?", 36, 0) = 6 Then
                            Call ArquivoBancoDadosLer(locSQL, "sb_Arquivo", LocNomeDir & glfAnexos.FieldByName("NM_ARQUIVO").AsString)
                            ' When IN_COMPACTADO is -1, the stored data is written to TEMPLC.zip
                            ' in locDiretorioTEMP. The path returned by ArquivoBancoDadosLer is
                            ' then handed to ArquivoDescompacta together with the file name and
                            ' the target path.
                            If glfAnexos.FieldByName("IN_COMPACTADO").AsInteger = -1 Then
                                'Deleta arquivos anteriores.
                                On Error Resume Next
                                Kill(locDiretorioTEMP & "TEMPLC.zip")
                                Kill(LocNomeDir & glfAnexos.FieldByName("NM_ARQUIVO").AsString)
                                On Error GoTo 0
                                locDiretorioTempDesk = ArquivoBancoDadosLer(locSQL, "sb_Arquivo", locDiretorioTEMP & "TEMPLC.zip")
                                Call ArquivoDescompacta(locDiretorioTempDesk, glfAnexos.FieldByName("NM_ARQUIVO").AsString, LocNomeDir & glfAnexos.FieldByName("NM_ARQUIVO").AsString)
                            Else
                                Call ArquivoBancoDadosLer(locSQL, "sb_Arquivo", LocNomeDir & glfAnexos.FieldByName("NM_ARQUIVO").AsString)
                            End If
                        Else
                            'Se não sobrescreve não esta exportando.
                            E = E + 1
                        End If
                    Else
                        ' In this branch no file of that name exists yet, so it is written without
                        ' asking. A compressed entry still goes through TEMPLC.zip and
                        ' ArquivoDescompacta.
                        If glfAnexos.FieldByName("IN_COMPACTADO").AsInteger = -1 Then
                            'Deleta arquivos anteriores.
                            On Error Resume Next
                            Kill(locDiretorioTEMP & "TEMPLC.zip")
                            On Error GoTo 0
                            locDiretorioTempDesk = ArquivoBancoDadosLer(locSQL, "sb_Arquivo", locDiretorioTEMP & "TEMPLC.zip")
                            Call ArquivoDescompacta(locDiretorioTempDesk, glfAnexos.FieldByName("NM_ARQUIVO").AsString, LocNomeDir & glfAnexos.FieldByName("NM_ARQUIVO").AsString)
                        Else
                            Call ArquivoBancoDadosLer(locSQL, "sb_Arquivo", LocNomeDir & glfAnexos.FieldByName("NM_ARQUIVO").AsString)
                        End If
                    End If
                End If
            End If
            ' The cursor advances for every record, including skipped and declined ones, so the
            ' loop ends at EOF.
            glfAnexos.MoveNext()
        Loop

        If N > E Then
            ' Only a return of 6 opens a new Explorer window on the export folder.
            If supFMsgBox("Término da exportação. Deseja abrir a pasta " & LocNomeDir & "?", 36, 0) = 6 Then
                'Chama a janela EXPLORER do windows.
                Shell("explorer.exe /n /e," & LocNomeDir, vbNormalFocus)
            End If
        End If

        Exit Sub
Trata_Erro:

        Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Sub

    ''' <summary>
    ''' parCol is mapped to a field name, and the mapping depends on which tab is active. The same
    ''' column number sorts different fields on each tab, for example 2 is CD_TIPO_DOCUMENTO on tab
    ''' 0 and DS_FASE on the other tab.
    ''' </summary>
    Private Sub ClassificaArray(ByVal parCol As Short)
        Dim varTipoOrdem As String
        Dim varCampo As String

        ' An empty dataset leaves both the order and the grid Tags unchanged.
        If Not glfAnexos.Count = 0 Then

            varTipoOrdem = ""
            varCampo = ""

            If tabPrincipal.Tab = 0 Then

                ' The grid's Tag holds the last ascending column. A first click on column 9 stores
                ' 9 and sorts ascending, a second click on 9 sorts DESC and clears the Tag, and a
                ' third click sorts ascending again.
                If Val(trgDocumentos.Tag) = parCol Then
                    varTipoOrdem = " DESC"
                    trgDocumentos.Tag = ""
                Else
                    trgDocumentos.Tag = parCol
                    varTipoOrdem = ""
                End If

                varCampo = vbNullString
                Select Case parCol
                    Case 1
                        varCampo = "ASSINALADO"
                    Case 2
                        varCampo = "CD_TIPO_DOCUMENTO"
                    Case 3
                        varCampo = "DS_TIPO_DOCUMENTO"
                    Case 4
                        varCampo = "DS_FASE_TCE"
                    Case 7
                        varCampo = "CD_FORNECEDOR"
                    Case 5
                        varCampo = "FK_EVENTO"
                    Case 6
                        varCampo = "DS_EVENTO"
                    Case 8
                        varCampo = "DS_DOCUMENTO"
                    Case 9
                        varCampo = "NM_ARQUIVO"
                    Case 10
                        varCampo = "DS_EXTENSAO"
                    Case 11
                        varCampo = "DT_ARQUIVO"
                    Case 12
                        varCampo = "NR_TAMANHO"
                    Case 13
                        varCampo = "DT_INCLUSAO"
                    Case 14
                        varCampo = "NM_ARQUIVO_ORIGEM"
                    Case 15
                        varCampo = "CD_USUARIO"
                    Case 16
                        varCampo = "DT_GRAVACAO"
                    Case 17
                        varCampo = "IN_PUBLICA_TB"
                    Case 18
                        varCampo = "FL_ENVIAR_TCE"
                    Case 19
                        varCampo = "STATUS"
                End Select

                ' Column numbers without a case, such as 11 to 13 on the consult tab, leave
                ' varCampo empty and skip the sort. The Tag has still been toggled above.
                If varCampo <> String.Empty Then

                    glfAnexos.OrderBy(varCampo & varTipoOrdem)
                    ' After reordering, the dataset index is set to the grid's current row so that
                    ' the record under the cursor follows the new order. The grid text is then
                    ' taken from that record's DS_DOCUMENTO.
                    glfAnexos.Index = trgDocumentos.RowIndex

                    trgDocumentos.Text = glfAnexos.FieldByName("DS_DOCUMENTO").AsString
                    trgDocumentos.Refresh(0)

                End If
            Else
                ' The second grid keeps its own toggle in trgConsulta.Tag, independent of
                ' trgDocumentos.
                If Val(trgConsulta.Tag) = parCol Then
                    varTipoOrdem = " DESC"
                    trgConsulta.Tag = ""
                Else
                    trgConsulta.Tag = parCol
                    varTipoOrdem = ""
                End If
                varCampo = vbNullString
                Select Case parCol
                    Case 1
                        varCampo = "ASSINALADO"
                    Case 2
                        varCampo = "DS_FASE"
                    Case 3
                        varCampo = "CD_TIPO_DOCUMENTO"
                    Case 4
                        varCampo = "CD_FORNECEDOR"
                    Case 5
                        varCampo = "FK_EVENTO"
                    Case 6
                        varCampo = "DS_DOCUMENTO"
                    Case 7
                        varCampo = "NM_ARQUIVO"
                    Case 8
                        varCampo = "DT_ARQUIVO"
                    Case 9
                        varCampo = "NR_TAMANHO"
                    Case 10
                        varCampo = "DT_INCLUSAO"
                    Case 14
                        varCampo = "IN_PUBLICA_TB"
                    Case 15
                        varCampo = "FL_ENVIAR_TCE"
                End Select

                If varCampo <> String.Empty Then

                    glfAnexos.OrderBy(varCampo & varTipoOrdem)
                    glfAnexos.Index = trgConsulta.RowIndex

                    trgConsulta.Text = glfAnexos.FieldByName("DS_DOCUMENTO").AsString
                    trgConsulta.Refresh(0)

                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' The picture is cleared before drawing so that a failed lookup leaves no stale icon.
    ''' SHGetFileInfo returns the image list handle and fills iIcon with the index for parArquivo,
    ''' and ImageList_Draw paints that icon at the picture's top-left corner.
    ''' </summary>
    Private Function funCarregaIcone(ByRef parArquivo As String, ByVal parPicture As VB6PictureBox) As Image
        Dim hImaglist As Integer
        Dim locSHInfo As SHFILEINFO

        'Inicializa a variavel
        locSHInfo = New SHFILEINFO(True)

        'Limpa o objeto PICTURE
        parPicture.Picture = LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)

        'Retorna o handle e o indice da imagem para uma variavel.
        hImaglist = SHGetFileInfo(parArquivo, 0, locSHInfo, Len6(locSHInfo), 26132)

        'Carrega a imagem no Picture
        ImageList_Draw(hImaglist, locSHInfo.iIcon, parPicture.hDC, 0, 0, 1)

        ' The returned Image is whatever the picture box holds after the draw.
        funCarregaIcone = parPicture.Image
    End Function

End Class
