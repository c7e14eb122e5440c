' Compares a person's current registration data with proposed data, shown row by row in a grid,
' and lets the user edit rows and send the Aprovar and Reprovar button-bar events. Double-clicking
' a row opens an editor for that row's group and subgroup. Group 5 also needs a nationality check
' first. The cell-attribute handler colors rows with two user-chosen colors, which the picture-box
' handlers pick and save. Leaving the street-code field looks up the street and its position rows
' and fills neighborhood, street type, postal code and segment into glfPessoaDadosEdicao.
' Attachments in a second grid are copied from the database into a temporary file in chunks, then
' opened with the application associated with the file.
Imports Torravo.Comum

Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6SupportDeclarations
Imports VBLibrary.VB6Methods
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Support
Imports SULibrary.modSUFiliais
Imports VBLibrary.VB6Button
Imports VBLibrary.VB6FileMethods

Imports Torravo.Comum.modGPLIB


Partial Public Class frmPortalAtualizaCadastro
    Inherits frmBase

    ''' <summary>
    ''' Runs when the street-code field at parIndex loses focus. An empty or zero code clears the
    ''' stored code and stops. Otherwise the code is stored, and the street name is looked up by
    ''' country, state, municipality and code; an unknown code sends focus back to the field.
    ''' Position rows for the street then supply neighborhood, street type, postal code and segment.
    ''' A single row is used directly, and when there are several the user picks a segment through
    ''' ConsultaPosicaoLogradouro.
    ''' </summary>
    Private Sub zzzLogradouro_Leave(ByVal parIndex As Short)
        Try

            Dim wIndexLogradouro As Short
            Dim wIndexBairro As Short
            Dim wIndexTipoLogradouro As Short
            Dim WIndexCEP As Short
            Dim wNrSegmento As Short
            Dim wRst As DAORecordset

            ' The target controls are found by their tag, so the looked-up values go into the
            ' right mskCampo entries wherever the editor placed them.
            wIndexLogradouro = zzzCampoPorTagIndex("NM_LOGRADOURO")
            wIndexBairro = zzzCampoPorTagIndex("NM_BAIRRO")
            wIndexTipoLogradouro = zzzCampoPorTagIndex("DS_TIPOLOGRADOURO")
            WIndexCEP = zzzCampoPorTagIndex("NR_CEP")

            ' Blank text becomes "0" so the Val test below takes the clearing path: "" turns into
            ' "0", then both code fields are set to 0.
            If mskCampo(parIndex).Text = "" Then
                mskCampo(parIndex).Text = "0"
            End If

            If Val(mskCampo(parIndex).Text) = 0 Then
                glfPessoaDadosEdicao.FieldByName("cdLogradouro").AsInteger = 0
                glfPessoaDadosEdicao.FieldByName("CD_LOGRADOURO").AsInteger = 0
                Exit Sub
            End If

            ' Both spellings of the code field get the same value here and in the zero branch, so
            ' they stay equal.
            glfPessoaDadosEdicao.FieldByName("cdLogradouro").AsInteger = Val(mskCampo(parIndex).Text)
            glfPessoaDadosEdicao.FieldByName("CD_LOGRADOURO").AsInteger = Val(mskCampo(parIndex).Text)

            mskCampo(wIndexLogradouro).Text = zzzProcuraLogradouro(glfPessoaDadosEdicao.FieldByName("cdPais").AsInteger, glfPessoaDadosEdicao.FieldByName("cdUF").AsInteger, glfPessoaDadosEdicao.FieldByName("cdMunicipio").AsInteger, Val(mskCampo(parIndex).Text))

            ' An empty name comes back both when the street has no row and when the query could
            ' not be created, so both cases are reported as an unregistered street.
            If mskCampo(wIndexLogradouro).Text = "" Then
                supSMsgBox("Logradouro não Cadastrado.", vbOKOnly + vbExclamation)
                supVoltaCampo(mskCampo(parIndex))
                Exit Sub
            End If

            glbSQL = "Select * from " + glfUser + ".dbo.PosicaoLogradouro "
            glbSQL = glbSQL & " where CdPais = " & glfPessoaDadosEdicao.FieldByName("cdPais").AsInteger
            glbSQL = glbSQL & " and cdUf = " & glfPessoaDadosEdicao.FieldByName("cdUF").AsInteger
            glbSQL = glbSQL & " and cdMunicipio = " & glfPessoaDadosEdicao.FieldByName("cdMunicipio").AsInteger
            glbSQL = glbSQL & " and CdLogradouro = " & Val(mskCampo(parIndex).Text)
            ' If the recordset cannot be created the handler returns quietly and keeps the street
            ' code already stored.
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDataBaseODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma, wRst) <> True Then Exit Sub
            ' With no position rows, neighborhood, postal code and segment are left as they were.
            ' Otherwise the first row's segment is kept, and the cursor is advanced to tell a
            ' single row from several.
            If wRst.EOF = False Then
                wNrSegmento = wRst("nrSegmento").Value
                wRst.MoveNext()
                ' A second row means the street has several segments. The user's choice comes back
                ' in glbItemSelect, and an empty value (nothing chosen) sets the segment to 0 so
                ' focus returns to the field.
                If wRst.EOF = False Then
                    ConsultaPosicaoLogradouro(glfPessoaDadosEdicao.FieldByName("cdPais").AsInteger, glfPessoaDadosEdicao.FieldByName("cdUF").AsInteger, glfPessoaDadosEdicao.FieldByName("cdMunicipio").AsInteger, mskCampo(parIndex).Text)
                    If glbItemSelect <> "" Then
                        wNrSegmento = glbItemSelect

                        ' wRst is reopened on just the chosen segment, so the reads below use that
                        ' segment's row.
                        glbSQL = "SELECT * FROM " & glfUser & ".dbo.PosicaoLogradouro"
                        glbSQL = glbSQL & " WHERE CdPais = " & glfPessoaDadosEdicao.FieldByName("cdPais").AsInteger
                        glbSQL = glbSQL & " AND cdUf = " & glfPessoaDadosEdicao.FieldByName("cdUF").AsInteger
                        glbSQL = glbSQL & " AND cdMunicipio = " & glfPessoaDadosEdicao.FieldByName("cdMunicipio").AsInteger
                        glbSQL = glbSQL & " AND CdLogradouro = " & Val(mskCampo(parIndex).Text)
                        glbSQL = glbSQL & " AND NrSegmento = " & wNrSegmento

                        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDataBaseODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma, wRst) <> True Then
                            Exit Sub
                        End If
                        glfPessoaDadosEdicao.FieldByName("CD_BAIRRO").AsInteger = wRst("cdBairro").Value
                        mskCampo(wIndexBairro).Text = ProcuraBairro(glfPessoaDadosEdicao.FieldByName("cdPais").AsInteger, glfPessoaDadosEdicao.FieldByName("cdUF").AsInteger, glfPessoaDadosEdicao.FieldByName("cdMunicipio").AsInteger, wRst("cdBairro").Value)
                        glfPessoaDadosEdicao.FieldByName("CD_TIPOLOGRADOURO").AsInteger = wRst("cdTipoLogradouro").Value
                        glfPessoaDadosEdicao.FieldByName("CD_TIPOLOGRADOURO").AsInteger = wRst("cdTipoLogradouro").Value
                        mskCampo(wIndexTipoLogradouro).Text = ProcuraTpLogradouro(wRst("cdTipoLogradouro").Value)
                        mskCampo(WIndexCEP).Text = wRst("cdCep").Value
                        glfPessoaDadosEdicao.FieldByName("nrSegmento").AsInteger = wRst("nrSegmento").Value
                    Else
                        wNrSegmento = 0
                    End If
                Else
                    ' With exactly one row the cursor goes back to it, so the shared block below
                    ' reads that row.
                    wRst.MoveFirst()
                End If
                ' Runs for a single row and again for a chosen segment. A zero segment, from no
                ' choice or from a row whose nrSegmento is 0, sends focus back to the code field
                ' instead.
                If wNrSegmento <> 0 Then
                    glfPessoaDadosEdicao.FieldByName("CD_BAIRRO").AsInteger = wRst("cdBairro").Value
                    mskCampo(wIndexBairro).Text = zzzProcuraBairro(glfPessoaDadosEdicao.FieldByName("cdPais").AsInteger, glfPessoaDadosEdicao.FieldByName("cdUF").AsInteger, glfPessoaDadosEdicao.FieldByName("cdMunicipio").AsInteger, wRst("cdBairro").Value)
                    mskCampo(WIndexCEP).Text = wRst("cdCep").Value
                    glfPessoaDadosEdicao.FieldByName("nrSegmento").AsInteger = wRst("nrSegmento").Value
                    glfPessoaDadosEdicao.FieldByName("CD_TIPOLOGRADOURO").AsInteger = wRst("cdTipoLogradouro").Value
                    mskCampo(wIndexTipoLogradouro).Text = ProcuraTpLogradouro(wRst("cdTipoLogradouro").Value)
                Else
                    supVoltaCampo(mskCampo(parIndex))
                End If
                wRst.Close()
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the neighborhood name for the country, state, municipality and neighborhood codes.
    ''' Returns an empty string when the recordset cannot be created or has no row. The parameters
    ''' are untyped and joined into the SQL as they are; the shown callers pass numeric codes.
    ''' </summary>
    Public Function zzzProcuraBairro(ByVal PPais, ByVal PUF, ByVal PMunicipio, ByVal PBairro) As String
        Dim wRstBairro As DAORecordset
        zzzProcuraBairro = ""
        glbSQL = "SELECT NmBairro FROM " & glfUser & ".dbo.Bairro where "
        glbSQL = glbSQL & "cdPais=" & PPais
        glbSQL = glbSQL & " and cdUF=" & PUF
        glbSQL = glbSQL & " and cdMunicipio=" & PMunicipio
        glbSQL = glbSQL & " and cdBairro = " & PBairro
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDataBaseODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma, wRstBairro) <> True Then Exit Function
        If wRstBairro.EOF = False Then
            zzzProcuraBairro = wRstBairro("NmBairro").Value
        End If
        wRstBairro.Close()
    End Function

    ''' <summary>
    ''' Returns the street name from the NaLogradouro column for the four-part key, or an empty
    ''' string on a failed query or no row. zzzLogradouro_Leave treats that empty result as an
    ''' unregistered street.
    ''' </summary>
    Public Function zzzProcuraLogradouro(ByVal PPais, ByVal PUF, ByVal PMunicipio, ByVal PLogradouro) As String
        Dim wRstLogra As DAORecordset
        zzzProcuraLogradouro = ""
        glbSQL = "SELECT NaLogradouro FROM " & glfUser & ".dbo.Logradouro where " & "cdPais=" & PPais
        glbSQL = glbSQL & " and cdUF=" & PUF
        glbSQL = glbSQL & " and cdMunicipio=" & PMunicipio
        glbSQL = glbSQL & " and cdLogradouro = " & PLogradouro
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDataBaseODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma, wRstLogra) <> True Then Exit Function

        If wRstLogra.EOF = False Then
            zzzProcuraLogradouro = wRstLogra("NaLogradouro").Value
        End If
        wRstLogra.Close()
    End Function

    ''' <summary>
    ''' Picks the color for rows that have a Critica. A cancelled dialog gives an empty result and
    ''' changes nothing. Otherwise the color is applied, the grid is redrawn so FetchAttributes uses
    ''' the new color, and the preference is saved. glbItemSelect is shared with other pickers and
    ''' is overwritten here.
    ''' </summary>
    Private Sub picCritica_Click() Handles picCritica.Click
        Try

            glbItemSelect = zzzColorDialog()
            If glbItemSelect <> "" Then
                CType(picCritica, VB6PictureBox).BackColor = FromOleColor6(glbItemSelect)

                glfGrid.Atualiza()

                Call zzzPreferenciaUsuarioGrava()
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the Critica color, but for rows whose current and proposed values differ.
    ''' </summary>
    Private Sub picDivergencia_Click() Handles picDivergencia.Click
        Try

            glbItemSelect = zzzColorDialog()
            If glbItemSelect <> "" Then
                CType(picDivergencia, VB6PictureBox).BackColor = FromOleColor6(glbItemSelect)

                glfGrid.Atualiza()

                Call zzzPreferenciaUsuarioGrava()
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Any event name other than Aprovar or Reprovar is ignored.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try

            Select Case parEvento
                Case "Aprovar"
                    Aprovar()

                Case "Reprovar"
                    Reprovar()
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the attachment data to the clicked row before reading its ID and file name. The
    ''' temporary name joins glfnrCPF, a Timer6 value formatted as "000000" and the stored file name
    ''' with underscores, which keeps copies from different views apart.
    ''' </summary>
    Private Sub trgAnexos_DblClick() Handles trgAnexos.DblClick
        Try

            glfGridAnexos.Dados.Index = trgAnexos.RowIndex
            zzzArquivoVisualiza(glfGridAnexos.Dados.FieldByName("ID").AsString _
                        , CStr(glfnrCPF) & "_" & Format6(Timer6(), "000000", 0, 0) & "_" & glfGridAnexos.Dados.FieldByName("Arquivo").AsString)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies the picture for column 1 only. An icon file is created for the row's extension and
    ''' its associated icon is extracted as a bitmap. Rows with no extension get no picture.
    ''' </summary>
    Private Sub trgAnexos_FetchPicture(ByVal Row As Integer, ByVal Col As Short, ByRef wPicture As Image) Handles trgAnexos.FetchPicture
        Dim wArquivoIcone As String

        wArquivoIcone = ""
        Try

            glfGridAnexos.Dados.Index = Row
            If Col = 1 Then
                If glfGridAnexos.Dados.FieldByName("Extensao").AsString <> "" Then
                    wArquivoIcone = zzzCriaArquivoIcone(glfGridAnexos.Dados.FieldByName("Extensao").AsString)
                    wPicture = System.Drawing.Icon.ExtractAssociatedIcon(wArquivoIcone).ToBitmap
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens an attachment by ID. An empty ID or file name does nothing. Path.GetFileName strips
    ''' any directory part, so the file always lands directly in glbDiretorioTemp.
    ''' </summary>
    Private Sub zzzArquivoVisualiza(ByVal parID As String, ByVal parArquivo As String)
        Dim wArquivoSaida As String
        Dim wSql As String

        wArquivoSaida = ""
        wSql = ""

        If parID = "" Then Exit Sub

        parArquivo = System.IO.Path.GetFileName(parArquivo)
        If parArquivo = "" Then Exit Sub

        wSql = "SELECT SB_ARQUIVO FROM PORTAL_PESSOA_ARQUIVO"
        wSql = wSql & " WHERE ID = " & parID

        ' From here on, errors are skipped, so the open is still attempted with whatever path was
        ' obtained.
        On Error Resume Next

        ' A temp file with this name already present is reused; only a missing file is read from
        ' the database.
        If Dir6(glbDiretorioTemp & parArquivo, FileAttribute.Normal) = "" Then
            wArquivoSaida = zzzArquivoBancoDadosLer(wSql, "SB_ARQUIVO", glbDiretorioTemp & parArquivo)
        Else
            wArquivoSaida = glbDiretorioTemp & parArquivo
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        zzzChamaAplicativoAssociado(Me, wArquivoSaida, 0)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Opens the editor for the clicked row's group and subgroup; rows in group 0 do nothing. Group
    ''' 5 opens only when the proposed nationality has inNacionalidadeBrasileira "N" in the
    ''' Nacionalidade table. No proposed or looked-up value asks for the nationality, and any other
    ''' flag blocks editing with a message.
    ''' </summary>
    Private Sub trgGrade_DblClick() Handles trgGrade.DblClick
        Dim wNacionalidadeBrasileira As String

        wNacionalidadeBrasileira = ""

        Try

            glfGrid.Dados.Index = trgGrade.RowIndex

            If glfGrid.Dados.FieldByName("Grupo").AsInteger <> 0 Then
                If glfGrid.Dados.FieldByName("Grupo").AsInteger = 5 Then
                    wNacionalidadeBrasileira = ""
                    ' The scan moves the shared cursor, so the clicked row is restored after the
                    ' loop, before its group and subgroup are read.
                    glfGrid.Dados.MoveFirst
                    While glfGrid.Dados.EOF = False
                        If glfGrid.Dados.FieldByName("nmCampo").AsString = "DS_NACIONALIDADE" _
                        AndAlso glfGrid.Dados.Fields("DadosPropostos").AsString <> "" Then
                            ' Single quotes in the proposed text are doubled for the SQL literal:
                            ' a'b is sent as a''b.
                            wNacionalidadeBrasileira = BuscaInformacaoTabela("GPG", "Nacionalidade", "dsNacionalidade = '" & Replace(glfGrid.Dados.Fields("DadosPropostos").AsString, "'", "''") & "' ", "inNacionalidadeBrasileira")
                            Exit While
                        End If
                        glfGrid.Dados.MoveNext()
                    End While

                    glfGrid.Dados.Index = trgGrade.RowIndex

                    If wNacionalidadeBrasileira = "N" Then
                        zzzMontaEdicao(glfGrid.Dados.FieldByName("Grupo").AsInteger, glfGrid.Dados.FieldByName("SubGrupo").AsInteger)
                    Else
                        If wNacionalidadeBrasileira = "" Then
                            supSMsgBox("Informe a Nacionalidade.", vbOKOnly + vbExclamation)
                        Else
                            supSMsgBox("Nacionalidade Brasileira não permite a edição das informações de estrangeiro.", vbOKOnly + vbExclamation)
                        End If
                    End If
                Else
                    zzzMontaEdicao(glfGrid.Dados.FieldByName("Grupo").AsInteger, glfGrid.Dados.FieldByName("SubGrupo").AsInteger)
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets colors for one grid row. Later checks override earlier ones, so the Critica color beats
    ''' the divergence color, which beats the Detalhe background; the strikethrough style stays
    ''' either way. The Detalhe check reads the record that is current before the index moves to
    ''' Row.
    ''' </summary>
    Private Sub trgGrade_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgGrade.FetchAttributes
        Try

            trgGrade.RefreshRow = Row

            If glfGrid.Dados.Fields("Detalhe").AsString = "1" Then
                FgColor = vbBlack
                BgColor = &H8000000F
                FontStyle = SUControls.SUGridFontStyle.ugStrikeThrough
            End If

            glfGrid.Dados.Index = Row

            ' Trimmed values are compared, so values that differ only in leading or trailing
            ' spaces are not marked as divergent.
            If Trim(glfGrid.Dados.FieldByName("DadosAtuais").AsString) <> Trim(glfGrid.Dados.FieldByName("DadosPropostos").AsString) Then
                FgColor = vbBlack
                BgColor = ToOleColor6(CType(picDivergencia, VB6PictureBox).BackColor)
            End If

            If glfGrid.Dados.Fields("Critica").AsString <> "" Then
                FgColor = vbBlack
                BgColor = ToOleColor6(CType(picCritica, VB6PictureBox).BackColor)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Blanks the current, proposed and critique values in every grid row, then reloads them
    ''' through CarregaDados for the same glfnrCPF.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glfGrid.Dados.MoveFirst()
            While glfGrid.Dados.EOF = False
                glfGrid.Dados.Fields("DadosAtuais").AsString = ""
                glfGrid.Dados.Fields("DadosPropostos").AsString = ""
                glfGrid.Dados.Fields("Critica").AsString = ""
                glfGrid.Dados.MoveNext()
            End While

            Call CarregaDados(glfnrCPF)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the binary column parCampo of the first row returned by parSql to parNomeArquivo and
    ''' returns that path. Returns an empty string when the recordset fails, is empty or the field
    ''' has zero size. Errors are shown as a translated message, not raised. The path is set as the
    ''' result before writing, so a write error still returns it.
    ''' </summary>
    Public Function zzzArquivoBancoDadosLer(ByVal parSql As String, ByVal parCampo As String, ByVal parNomeArquivo As String) As String
        On Error GoTo Trata_Erro

        Dim wNomeArquivo As String
        Dim wRst As DAORecordset
        Dim wSql As String
        Dim wArquivo As Short
        Dim wBuffer() As Byte
        Dim wBytesUltimoLoop As Short
        Dim wLoops As Integer
        Dim wQuantidadeLoops As Integer
        Dim wTamanhoArquivo As Integer
        Dim wTamanho As Short
        Dim wBytesLoop As Short

        wNomeArquivo = ""
        wSql = parSql

        zzzArquivoBancoDadosLer = ""

        If supCreateRecordset(wSql, 0, Nothing, glbDataBaseODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma, wRst) <> True Then Exit Function

        If wRst.EOF Then
            wRst.Close()
            Exit Function
        End If

        ' A zero-length field creates no file, and the result stays empty.
        If wRst(parCampo).FieldSize = 0 Then
            Exit Function
        End If

        ' Any old file with this name is deleted first, ignoring the error if none exists, because
        ' binary mode writes over an existing file without truncating it.
        On Error Resume Next
        Kill(parNomeArquivo)

        On Error GoTo Trata_Erro
        wNomeArquivo = parNomeArquivo
        wArquivo = FreeFile6(0)
        FileOpen6(wArquivo, wNomeArquivo, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)
        zzzArquivoBancoDadosLer = wNomeArquivo

        ' The file is read in 16384-byte chunks. For 40000 bytes: 40000 \ 16384 = 2 and 40000 Mod
        ' 16384 = 7232. The loop runs 0 to 2 at offsets 0, 16384 and 32768, and the last pass
        ' reads 7232 bytes. When the size is an exact multiple, the last pass asks for zero bytes.
        wTamanho = 16384
        wTamanhoArquivo = wRst(parCampo).FieldSize
        wQuantidadeLoops = wTamanhoArquivo \ wTamanho
        wBytesUltimoLoop = wTamanhoArquivo Mod wTamanho

        wBytesLoop = wTamanho

        For wLoops = 0 To wQuantidadeLoops

            If wLoops = wQuantidadeLoops Then
                wBytesLoop = wBytesUltimoLoop
            End If

            wBuffer = wRst(parCampo).GetChunk((wLoops * wTamanho), wBytesLoop)

            ' Each chunk is written at the current file position, so chunks land in order.
            FilePut6(wArquivo, wBuffer, -1, False, False)
        Next
        FileClose6(New Integer() {wArquivo})

        wRst.Close()
        GoTo Fim

Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        GoTo Fim

Fim:
    End Function


    ''' <summary>
    ''' Asks the shell to open URL with its associated application, under the form's window handle.
    ''' Returns True on success and False otherwise.
    ''' </summary>
    Public Function zzzChamaAplicativoAssociado(ByVal Frm As VBLibrary.VB6Form, ByVal URL As Object, ByVal WindowStyle As Object) As Object

        Dim wRetorno As Short
        Dim WindowHandle As Integer
        Dim Operation As String
        Dim sFile As String
        Dim WindowState As Integer

        zzzChamaAplicativoAssociado = True

        WindowHandle = Frm.hWnd
        Operation = "open"
        sFile = URL
        WindowState = 0
        wRetorno = ShellExecuteForExplore(WindowHandle, Operation, sFile, 0, 0, 1)

        zzzChamaAplicativoAssociado = False
        ' Results below 0 or above 32 count as success. The listed codes get specific Portuguese
        ' messages, and any other code in 0 to 32 gets a generic message that includes the number.
        If (wRetorno < 0) Or (wRetorno > 32) Then
            zzzChamaAplicativoAssociado = True
        Else
            Select Case wRetorno
                Case 0
                    supSMsgBox("Não há espaço em memória para abrir o aplicativo.", vbExclamation + vbOKOnly)
                Case 2
                    supSMsgBox("Arquivo não encontrado.", vbExclamation + vbOKOnly)
                Case 3
                    supSMsgBox("Diretório não encontrado.", vbExclamation + vbOKOnly)
                Case 11
                    supSMsgBox("Arquivo inválido ou corrompido.", vbExclamation + vbOKOnly)
                Case 5
                    supSMsgBox("Sem permissão de acesso ao arquivo ou pasta.", vbExclamation + vbOKOnly)
                Case 27
                    supSMsgBox("Não há nenhum aplicativo associado a este formato de arquivo.", vbExclamation + vbOKOnly)
                Case 30
                    supSMsgBox("O arquivo não pode ser aberto porque está em uso.", vbExclamation + vbOKOnly)
                Case 29
                    supSMsgBox("O arquivo não pode ser aberto, ocorreu erro de DDE.", vbExclamation + vbOKOnly)
                Case 28
                    supSMsgBox("O arquivo não pode ser aberto, esgotou o tempo de espera.", vbExclamation + vbOKOnly)
                Case 32
                    supSMsgBox("O arquivo não pode ser aberto, dynamic-link library não foi encontrada.", vbExclamation + vbOKOnly)
                Case 31
                    supSMsgBox("Não há nenhum aplicativo associado a este formato de arquivo.", vbExclamation + vbOKOnly)
                Case 8
                    supSMsgBox("Não há espaço em memória para abrir o aplicativo.", vbExclamation + vbOKOnly)
                Case 26
                    supSMsgBox("Ocorreu violação de compartilhamento de memória.", vbExclamation + vbOKOnly)

                Case Else
                    supSMsgBox(" O seu aplicativo está com problemas. Verifique se o seu aplicativo esta corretamente instalado!(Error " & CStr(wRetorno) & ")", vbExclamation + vbOKOnly)
            End Select

            zzzChamaAplicativoAssociado = False
        End If

    End Function
End Class
