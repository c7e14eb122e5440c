' Helper routines that build a per-platform SQL expression joining Despesa key columns with "@",
' create temporary file names, and move binary data between DAO fields and disk files in
' 16384-byte chunks, with optional zip compression through the addZIP/addUNZIP routines. The
' routines share module-level globals (glbSQL, glbSnapShot, glbItemSelect, glbPlataforma, glbErro,
' txtTextoZip) rather than passing state. Compression has a fixed call order: subInicializaZip
' binds the zip libraries to a hidden TextBox on a form, subCompactaZIP runs the compression, and
' subFinalizaZip removes that TextBox. funArquivoParaBD follows that order before streaming the
' zipped file into a field.
Imports SULibrary
Imports VBLibrary

Partial Public Module modFuncoesGerais

    ''' <summary>
    ''' Returns a string-concatenation expression made of Despesa columns, each followed by "@", in
    ''' the column order listed in ParametrosMovimento.chCotaDespesa. If the query fails or has no
    ''' row, the function exits without assigning a result, so the caller receives Nothing.
    ''' </summary>
    Function funMontaInnerCotaDespesa() As String
        Dim xSQL As String = ""
        Dim bPrimeiro As Object = True
        Dim xCotaDespesa As String

        glbSQL = "SELECT chCotaDespesa FROM ParametrosMovimento"
        ' Not of a True (-1) result is 0, so the branch runs only when supCreateRecordset reports
        ' success.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TIPO_SNAPSHOT, glbPlataforma)) = 0 Then
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Exit Function
            Else
                ' The parameter text is kept in glbItemSelect because the loops below consume it
                ' through supRetiraRetorno rather than through a local variable.
                glbItemSelect = Trim(CStr(glbSnapShot("ChcotaDespesa").Value))
                glbSnapShot.Close()

                ' Platform 1 concatenates the raw columns, platform 2 wraps each column in
                ' Convert(Varchar, ...), and platform 3 wraps each in TO_CHAR(...). Any other
                ' platform value returns an empty string.
                If glbPlataforma = 1 Then

                    ' An empty parameter falls back to cdDespesa alone, for example `
                    ' Despesa.cdDespesa & "@"`.
                    If glbItemSelect = "" Then
                        xSQL = xSQL & " Despesa.cdDespesa & ""@"""
                    Else
                        ' Each pass takes one column name, and the loop stops only once
                        ' glbItemSelect has become empty.
                        Do Until glbItemSelect = ""

                            xCotaDespesa = supRetiraRetorno()
                            ' The " & " separator goes before every name except the first. For
                            ' cdOrgao then cdUnidade the result is ` Despesa.cdOrgao & "@" &
                            ' Despesa.cdUnidade & "@"`.
                            If bPrimeiro Then
                                bPrimeiro = False
                            Else
                                xSQL = xSQL & " & "
                            End If

                            ' UCase makes the match case-insensitive, so "cdOrgao" and "CDORGAO"
                            ' select the same column.
                            Select Case UCase(xCotaDespesa)
                                Case "CDORGAO"
                                    xSQL = xSQL & " Despesa.cdOrgao & ""@"""
                                Case "CDUNIDADE"
                                    xSQL = xSQL & " Despesa.cdUnidade & ""@"""
                                Case "CDFUNCAO"
                                    xSQL = xSQL & " Despesa.cdFuncao & ""@"""
                                Case "CDPROGRAMA"
                                    xSQL = xSQL & " Despesa.cdPrograma & ""@"""
                                Case "CDSUBPROGRAMA"
                                    xSQL = xSQL & " Despesa.cdSubPrograma & ""@"""
                                Case "CDDESTINO"
                                    xSQL = xSQL & " Despesa.cdDestino & ""@"""
                                Case "CDPROJETOATIVIDADE"
                                    xSQL = xSQL & " Despesa.cdProjetoAtividade & ""@"""
                                Case "CDSUBPROJETOSUBATIVIDADE"
                                    xSQL = xSQL & " Despesa.cdSubProjetoSubAtividade & ""@"""

                                Case "CDCATEGORIANIVEL1"
                                    xSQL = xSQL & " Despesa.cdCategoriaNivel1 & ""@"""
                                Case "CDCATEGORIANIVEL2"
                                    xSQL = xSQL & " Despesa.cdCategoriaNivel2 & ""@"""
                                Case "CDCATEGORIANIVEL3"
                                    xSQL = xSQL & " Despesa.cdCategoriaNivel3 & ""@"""
                                Case "CDCATEGORIANIVEL4"
                                    xSQL = xSQL & " Despesa.cdCategoriaNivel4 & ""@"""
                                Case "CDCATEGORIANIVEL5"
                                    xSQL = xSQL & " Despesa.cdCategoriaNivel5 & ""@"""
                                Case "CDCATEGORIANIVEL6"
                                    xSQL = xSQL & " Despesa.cdCategoriaNivel6 & ""@"""
                                Case "CDCATEGORIANIVEL7"
                                    xSQL = xSQL & " Despesa.cdCategoriaNivel7 & ""@"""
                                Case "CDDESPESA"
                                    xSQL = xSQL & " Despesa.cdDespesa & ""@"""

                            End Select
                        Loop
                    End If
                ElseIf glbPlataforma = 2 Then

                    If glbItemSelect = "" Then
                        xSQL = xSQL & " Convert(Varchar, Despesa.cdDespesa) & ""@"""
                    Else
                        ' This loop matches the platform 1 loop; only the Convert(Varchar, ...)
                        ' wrapping differs.
                        Do Until glbItemSelect = ""

                            xCotaDespesa = supRetiraRetorno()
                            If bPrimeiro Then
                                bPrimeiro = False
                            Else
                                xSQL = xSQL & " & "
                            End If

                            Select Case UCase(xCotaDespesa)
                                Case "CDORGAO"
                                    xSQL = xSQL & " Convert(Varchar, Despesa.cdOrgao) & ""@"""
                                Case "CDUNIDADE"
                                    xSQL = xSQL & " Convert(Varchar, Despesa.cdUnidade) & ""@"""
                                Case "CDFUNCAO"
                                    xSQL = xSQL & " Convert(Varchar, Despesa.cdFuncao) & ""@"""
                                Case "CDPROGRAMA"
                                    xSQL = xSQL & " Convert(Varchar, Despesa.cdPrograma) & ""@"""
                                Case "CDSUBPROGRAMA"
                                    xSQL = xSQL & " Convert(Varchar, Despesa.cdSubPrograma) & ""@"""
                                Case "CDDESTINO"
                                    xSQL = xSQL & " Convert(Varchar, Despesa.cdDestino) & ""@"""
                                Case "CDPROJETOATIVIDADE"
                                    xSQL = xSQL & " Convert(Varchar, Despesa.cdProjetoAtividade) & ""@"""
                                Case "CDSUBPROJETOSUBATIVIDADE"
                                    xSQL = xSQL & " Convert(Varchar, Despesa.cdSubProjetoSubAtividade) & ""@"""

                                Case "CDCATEGORIANIVEL1"
                                    xSQL = xSQL & " Convert(Varchar, Despesa.cdCategoriaNivel1) & ""@"""
                                Case "CDCATEGORIANIVEL2"
                                    xSQL = xSQL & " Convert(Varchar, Despesa.cdCategoriaNivel2) & ""@"""
                                Case "CDCATEGORIANIVEL3"
                                    xSQL = xSQL & " Convert(Varchar, Despesa.cdCategoriaNivel3) & ""@"""
                                Case "CDCATEGORIANIVEL4"
                                    xSQL = xSQL & " Convert(Varchar, Despesa.cdCategoriaNivel4) & ""@"""
                                Case "CDCATEGORIANIVEL5"
                                    xSQL = xSQL & " Convert(Varchar, Despesa.cdCategoriaNivel5) & ""@"""
                                Case "CDCATEGORIANIVEL6"
                                    xSQL = xSQL & " Convert(Varchar, Despesa.cdCategoriaNivel6) & ""@"""
                                Case "CDCATEGORIANIVEL7"
                                    xSQL = xSQL & " Convert(Varchar, Despesa.cdCategoriaNivel7) & ""@"""
                                Case "CDDESPESA"
                                    xSQL = xSQL & " Convert(Varchar, Despesa.cdDespesa) & ""@"""

                            End Select
                        Loop
                    End If
                ElseIf glbPlataforma = 3 Then

                    If glbItemSelect = "" Then
                        xSQL = xSQL & " TO_CHAR(Despesa.cdDespesa) & ""@"""
                    Else
                        ' This loop matches the platform 1 loop; only the TO_CHAR(...) wrapping
                        ' differs.
                        Do Until glbItemSelect = ""

                            xCotaDespesa = supRetiraRetorno()
                            If bPrimeiro Then
                                bPrimeiro = False
                            Else
                                xSQL = xSQL & " & "
                            End If

                            Select Case UCase(xCotaDespesa)
                                Case "CDORGAO"
                                    xSQL = xSQL & " TO_CHAR(Despesa.cdOrgao) & ""@"""
                                Case "CDUNIDADE"
                                    xSQL = xSQL & " TO_CHAR(Despesa.cdUnidade) & ""@"""
                                Case "CDFUNCAO"
                                    xSQL = xSQL & " TO_CHAR(Despesa.cdFuncao) & ""@"""
                                Case "CDPROGRAMA"
                                    xSQL = xSQL & " TO_CHAR(Despesa.cdPrograma) & ""@"""
                                Case "CDSUBPROGRAMA"
                                    xSQL = xSQL & " TO_CHAR(Despesa.cdSubPrograma) & ""@"""
                                Case "CDDESTINO"
                                    xSQL = xSQL & " TO_CHAR(Despesa.cdDestino) & ""@"""
                                Case "CDPROJETOATIVIDADE"
                                    xSQL = xSQL & " TO_CHAR(Despesa.cdProjetoAtividade) & ""@"""
                                Case "CDSUBPROJETOSUBATIVIDADE"
                                    xSQL = xSQL & " TO_CHAR(Despesa.cdSubProjetoSubAtividade) & ""@"""

                                Case "CDCATEGORIANIVEL1"
                                    xSQL = xSQL & " TO_CHAR(Despesa.cdCategoriaNivel1) & ""@"""
                                Case "CDCATEGORIANIVEL2"
                                    xSQL = xSQL & " TO_CHAR(Despesa.cdCategoriaNivel2) & ""@"""
                                Case "CDCATEGORIANIVEL3"
                                    xSQL = xSQL & " TO_CHAR(Despesa.cdCategoriaNivel3) & ""@"""
                                Case "CDCATEGORIANIVEL4"
                                    xSQL = xSQL & " TO_CHAR(Despesa.cdCategoriaNivel4) & ""@"""
                                Case "CDCATEGORIANIVEL5"
                                    xSQL = xSQL & " TO_CHAR(Despesa.cdCategoriaNivel5) & ""@"""
                                Case "CDCATEGORIANIVEL6"
                                    xSQL = xSQL & " TO_CHAR(Despesa.cdCategoriaNivel6) & ""@"""
                                Case "CDCATEGORIANIVEL7"
                                    xSQL = xSQL & " TO_CHAR(Despesa.cdCategoriaNivel7) & ""@"""
                                Case "CDDESPESA"
                                    xSQL = xSQL & " TO_CHAR(Despesa.cdDespesa) & ""@"""

                            End Select
                        Loop
                    End If
                End If

                Return xSQL

            End If

        End If

    End Function
    ''' <summary>
    ''' Builds a unique path in the Windows temp directory with prefix "LG" and replaces the API's
    ''' extension with parExtensao.
    ''' </summary>
    Function funNomeArquivoTemporario(parExtensao As String) As String

        Dim szTempFile As String = ""
        Dim TempName = "LG"

        Dim strTempBuffer = Space(250)

        ' glbErro receives the length of the path that GetTempPath wrote, and 0 means failure. The
        ' buffer is then cut to that length.
        glbErro = GetTempPath(250, strTempBuffer)
        If glbErro = 0 Then

            supSMsgBox("Não foi possível encontrar o diretório temporário.", 0)
        Else

            strTempBuffer = Left(strTempBuffer, glbErro)
        End If

        szTempFile = Space(250)

        On Error Resume Next
        ' With 0 as the unique value, GetTempFileName creates an empty file whose name ends in
        ' ".tmp".
        GetTempFileName(strTempBuffer, TempName, 0, szTempFile)

        szTempFile = Trim$(szTempFile)
        ' Dropping the last four characters removes ".tmp", so parExtensao must include its dot.
        ' For example, LG1A2.tmp with ".zip" becomes LG1A2.zip.
        szTempFile = Left(szTempFile, Len(szTempFile) - 4)
        szTempFile = szTempFile + parExtensao

        funNomeArquivoTemporario = szTempFile

    End Function

    ''' <summary>
    ''' Writes the whole contents of a DAO field to parNomeArquivo, reading it with GetChunk in
    ''' 16384-byte pieces.
    ''' </summary>
    Sub subSalvaCampoParaArquivo(parCampo As DAOField, parNomeArquivo As String)

        Dim vFile As Short

        vFile = VB6FileMethods.FreeFile6(0)

        VB6FileMethods.FileOpen6(vFile, parNomeArquivo, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)

        '------------------------------------------------------------------
        'This is best done within chunks, like this:

        Const TmpSize As Integer = 16384
        Dim TmpBytes() As Byte
        Dim ArraySizeReal As Integer
        Dim FieldOptimal As Integer
        Dim nTmp As Integer
        Dim tmpSize2 As Integer

        ' FieldOptimal counts the whole chunks and ArraySizeReal holds the remainder. For
        ' FieldSize 40000 that gives 2 and 7232, so the loop reads 16384 bytes at offset 0, 16384
        ' at 16384, and 7232 at 32768.
        FieldOptimal = parCampo.FieldSize \ TmpSize
        ArraySizeReal = parCampo.FieldSize Mod TmpSize

        tmpSize2 = TmpSize

        For nTmp = 0 To FieldOptimal
            ' The extra final pass reads only the remainder. When FieldSize is an exact multiple
            ' of 16384, or 0, the remainder is 0 and that pass writes nothing.
            If nTmp = FieldOptimal Then tmpSize2 = ArraySizeReal

            If tmpSize2 > 0 Then
                TmpBytes = parCampo.GetChunk(nTmp * TmpSize, tmpSize2)
                ' Record number -1 writes at the current file position, so the chunks land one
                ' after another.
                VB6FileMethods.FilePut6(vFile, TmpBytes, -1L, False, False)
            End If
        Next

        VB6FileMethods.FileClose6(vFile)

    End Sub
    ''' <summary>
    ''' Returns True only if the file exists and can be opened with an exclusive read/write lock.
    ''' Any error returns False.
    ''' </summary>
    Function funArquivoDisponivel(parArquivo As String) As Boolean

        Try

            ' The date lookup serves as the existence check. A missing file throws here, before
            ' the Binary open below, which would otherwise create the file.
            Dim DateTime As Object = VB6Methods.FileDateTime6(parArquivo)
            Dim Num As Short = VB6FileMethods.FreeFile6(0)

            ' LockReadWrite fails while another process holds the file open, so a file still being
            ' written is reported as unavailable.
            VB6FileMethods.FileOpen6(Num, parArquivo, OpenMode.Binary, OpenAccess.ReadWrite, OpenShare.LockReadWrite, -1)

            VB6FileMethods.FileClose6(Num)

            funArquivoDisponivel = True

        Catch ex As Exception

            ' The cases only classify the error: 53 is not found, 70 and 55 are already open or
            ' denied. Every error number returns False.
            Select Case Err.Number
                Case 53 'Arquivo não encontrado
                Case 70, 55 'Arquivo já aberto 'Permission denied

            End Select

            Return False

        End Try

    End Function

    ''' <summary>
    ''' Runs only once per pairing with subFinalizaZip. While txtTextoZip is set, later calls do
    ''' nothing.
    ''' </summary>
    Sub subInicializaZip(f As VB6Form)

        Try

            If VB6Methods.TypeName6(txtTextoZip) = "Nothing" Then
                ' The key "Zip" must match the one subFinalizaZip removes.
                txtTextoZip = f.Controls6.Add("Vb.TextBox", "Zip", Nothing)
                CType(txtTextoZip, System.Windows.Forms.Control).Visible = False
                addZIP_Initialise()
                addUNZIP_Initialise()
                ' Both libraries get the form as parent window and the hidden TextBox as their own
                ' window handle.
                addZIP_SetParentWindowHandle(f.hWnd)
                addUNZIP_SetParentWindowHandle(f.hWnd)
                addZIP_SetWindowHandle(txtTextoZip.hWnd)
                addUNZIP_SetWindowHandle(txtTextoZip.hWnd)
            End If

        Catch ex As Exception

            VB6Methods.MsgBox6("Erro inicializando bibliotecas ZIP", MsgBoxStyle.OkOnly, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Zips cArq into cArqCompactado at compression level 3. On success cArq is overwritten with
    ''' the archive path, so the caller's variable then names the zip file.
    ''' </summary>
    Sub subCompactaZIP(ByRef cArqCompactado As String, ByRef cArq As String)
        Try
            addZIP_SetCompressionLevel(3)
            addZIP_Include(cArq)
            addZIP_ArchiveName(cArqCompactado)
            addZIP()

            ' This line is reached only if no exception was raised, so on failure cArq still names
            ' the original file.
            cArq = cArqCompactado

        Catch ex As Exception

            ' Errors are shown to the user and not rethrown, so callers carry on after a failed
            ' compression.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    Sub subFinalizaZip(f As VB6Form)

        ' Clearing txtTextoZip after removing the control lets the next subInicializaZip create
        ' the control and initialise the libraries again.
        f.Controls6.Remove("Zip")
        txtTextoZip = Nothing

    End Sub

    ''' <summary>
    ''' Zips parArquivo and appends the archive's bytes to parCampo in 16384-byte chunks. Returns -1
    ''' when the data was appended and 0 when the file is unavailable or an error occurs.
    ''' </summary>
    Function funArquivoParaBD(parForm As VB6Form, parArquivo As String, parCampo As DAOField) As Short

        Dim cmdAppend As String = ""
        Dim qryRegistre As String
        Dim tmpBytes() As Byte
        Dim vFile As Short

        Dim TmpSize As Short, ByteCount As Integer

        funArquivoParaBD = 0

        'Substitui o arquivo por um zipado
        If Not funArquivoDisponivel(parArquivo) Then Exit Function

        ' The last three characters are replaced with "zip", which assumes a three-letter
        ' extension; for example, dados.txt becomes dados.zip.
        cmdAppend = Mid(parArquivo, 1, Len(parArquivo) - 3) & "zip"
        subInicializaZip(parForm)
        ' Because parArquivo is passed ByRef, it names the zip file after this call when
        ' compression succeeds.
        subCompactaZIP(cmdAppend, parArquivo)

        On Error GoTo tag_Erro
        vFile = VB6FileMethods.FreeFile6(0)

        'Open source file and load it into the field

        VB6FileMethods.FileOpen6(vFile, parArquivo, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)

        '------------------------------------------------------------------
        'This is best done within chunks, like this:

        TmpSize = 16384
        ' FileSeek6 is 1-based, so the loop runs until the position passes the byte count.
        ByteCount = VB6FileMethods.LOF6(vFile)

        ' For a 20000-byte file, the first pass at position 1 reads 16384 bytes. The second pass
        ' at 16385 has 3616 bytes left, so it shrinks TmpSize to 3616, and position 20001 ends the
        ' loop. An empty file skips the loop.
        Do Until VB6FileMethods.FileSeek6(vFile) > ByteCount
            If ByteCount - VB6FileMethods.FileSeek6(vFile) + 1 < TmpSize Then TmpSize = ByteCount - VB6FileMethods.FileSeek6(vFile) + 1
            ReDim tmpBytes(TmpSize - 1)
            VB6FileMethods.FileGet6(vFile, tmpBytes, VB6FileMethods.FileSeek6(vFile), False, False)
            ' AppendChunk adds to the field's existing content rather than replacing it.
            parCampo.AppendChunk(tmpBytes)
        Loop

        VB6FileMethods.FileClose6(vFile)

        If Not IsNull(parCampo.Value) Then funArquivoParaBD = -1

        'Apaga arquivo ZIP
        subFinalizaZip(parForm)
        funArquivoParaBD = -1

        qryRegistre = cmdAppend

        On Error Resume Next
        ' The temporary zip is deleted with errors ignored, so a failed delete does not change the
        ' -1 result.
        Kill(qryRegistre)
        Exit Function

' On a read or append error the file and the hidden zip control are released, and the function
' returns the initial 0.
tag_Erro:

        VB6FileMethods.FileClose6(vFile)

        subFinalizaZip(parForm)

    End Function

End Module
