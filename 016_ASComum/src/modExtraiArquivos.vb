' Copies file attachments stored as binary columns of the ARQUIVO table onto disk and reports
' where each one was written. ExtraiArquivosComissao selects the attachments of one commission and
' hands them to fugExtraiArquivos. That function builds the target folder, chooses a file name for
' each row and reads the column through ArquivoBancoDadosLer. For rows flagged as compressed, it
' first writes a temporary zip under DiretorioTemp and then unpacks one entry with
' ArquivoDescompacta. Errors are shown in a message box rather than raised to the caller.
Option Strict Off
Option Explicit On

Imports System.IO
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB

Public Module modExtraiArquivos

	''' <summary>
	''' Replaces accented letters with plain ones, some symbols with look-alike characters, and
	''' other punctuation with underscores, and drops º, ° and the apostrophe. For example,
	''' "Relatório #1.pdf" becomes "Relatorio 31.pdf". Dropping the apostrophe also keeps the name
	''' usable inside the quoted LocateWhere filter in fugExtraiArquivos. On an exception the
	''' message is shown and the function returns Nothing.
	''' </summary>
	Public Function RemoverCaracter(ByVal parNomeArquivo As String) As String
		Try
            RemoverCaracter = Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(parNomeArquivo, "á", "a"), "Á", "A"), "ã", "a"), "Ã", "A"), "À", "A"), "à", "a"), "ä", "a"), "Ä", "A"), "â", "a"), "Â", "A"), "é", "e"), "É", "E"), "È", "E"), "è", "e"), "ê", "e"), "Ê", "E"), "ë", "e"), "Ë", "E"), "í", "i"), "Í", "I"), "Ì", "I"), "ì", "i"), "î", "i"), "Î", "I"), "ï", "i"), "Ï", "I"), "ó", "o"), "Ó", "O"), "Ò", "O"), "ò", "o"), "Ô", "O"), "ô", "o"), "Õ", "O"), "õ", "o"), "Ö", "O"), "ö", "o"), "ú", "u"), "Ú", "u"), "ù", "u"), "Ù", "U"), "ü", "u"), "Ü", "u"), "Û", "U"), "û", "u"), "Ý", "Y"), "ý", "y"), "ÿ", "y"), "ç", "c"), "Ç", "C"), "ñ", "n"), "Ñ", "N"), "@", "a"), "#", "3"), "$", "S"), "%", "5"), "&", "7"), "^", "_"), "~", "_"), "¨", "_"), "´", "_"), "`", "_"), "!", "_"), "º", ""), "°", ""), "'", "")
        Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
		End Try
	End Function

	''' <summary>
	''' Loads every ARQUIVO row linked to the commission through DOCUMENTO_ANEXO and extracts them.
	''' Names keep their original form with "prefix_" in front, and files already in the folder are
	''' not deleted beforehand.
	''' </summary>
	Public Function ExtraiArquivosComissao(ByVal parFK_Comissao As Integer, ByVal parPrefixoArquivo As String, ByVal parDiretorio As String, Optional parNovoDiretorio As String = "") As clsContainer
		Dim lcolResultado As clsContainer
		Dim lcolAnexos As clsContainer
		Dim lstrSQL As String

		lcolResultado = New clsContainer
		lcolAnexos = New clsContainer

		lstrSQL = vbNullString
		lstrSQL = lstrSQL & " SELECT ARQUIVO.* "
		lstrSQL = lstrSQL & "   FROM ARQUIVO "
		lstrSQL = lstrSQL & "  INNER JOIN DOCUMENTO_ANEXO ON DOCUMENTO_ANEXO.FK_ARQUIVO = ARQUIVO.PKID "
		lstrSQL = lstrSQL & "  WHERE DOCUMENTO_ANEXO.FK_COMISSAO = " & CStr(parFK_Comissao)

		lcolAnexos.LoadFromSQL(lstrSQL, Nothing, 0, False)
		lcolResultado = fugExtraiArquivos(lcolAnexos, parDiretorio, parNovoDiretorio, parPrefixoArquivo, False, False)

		ExtraiArquivosComissao = lcolResultado
	End Function

	''' <summary>
	''' Writes every attachment with a non-empty NM_ARQUIVO into parDiretorio, or into its
	''' parNovoDiretorio subfolder. It returns one result row per file written, or Nothing if an
	''' error sends control to Erro.
	''' </summary>
	Public Function fugExtraiArquivos(ByVal parAnexos As clsContainer, ByVal parDiretorio As String, Optional parNovoDiretorio As String = "", Optional parPrefixoArquivo As String = "", Optional parRemoveArquivosDiretorio As Boolean = False, Optional pRenomeiaArquivo As Boolean = False) As clsContainer

		Dim lcolAnexos As clsContainer
		Dim lcolResultado As clsContainer
		Dim lstrArquivoDiretorio As String, lstrSQL As String
		Dim lstrArquivoNovo As String, lstrArquivoSB_ARQUIVO As String
		Dim lstrNomeArquivo As String

		lcolResultado = New clsContainer
		lcolAnexos = New clsContainer
		lstrArquivoDiretorio = ""
		lstrSQL = ""
		lstrArquivoSB_ARQUIVO = ""
		lstrNomeArquivo = ""
		lstrArquivoNovo = ""

		On Error GoTo Erro

		' Result schema: the attachment PKID, the final file name, the path relative to
		' parDiretorio and the absolute path.
		lcolResultado.AddField("PKID", enuContainerDataType.clcTypeLong)
		lcolResultado.AddField("nomeArquivo", enuContainerDataType.clcTypeString)
		lcolResultado.AddField("caminhoArquivo", enuContainerDataType.clcTypeString)
		lcolResultado.AddField("caminhoArquivoCompleto", enuContainerDataType.clcTypeString)
		lcolResultado.AddField("novoDiretorio", enuContainerDataType.clcTypeString)

        ' The path always ends in a backslash so that file names can be appended directly, e.g.
        ' "C:\Saida" with "Com12" gives "C:\Saida\Com12\".
        lstrArquivoDiretorio = parDiretorio & "\"

		' se determinar um subdiretório para salvar os arquivos
        If parNovoDiretorio <> "" Then

            lstrArquivoDiretorio = lstrArquivoDiretorio & parNovoDiretorio & "\"

        End If

        ' Temos que verificar a existência de um diretório temporário para salvar o arquivo, se não houver, o criamos
        If VB6Methods.Dir6(lstrArquivoDiretorio, FileAttribute.Directory) = "" Then

            MkDir(lstrArquivoDiretorio)

        End If

        ' Clears the target folder only on request, and only when Dir6 finds at least one file, so
        ' Kill is never run against an empty match.
        If parRemoveArquivosDiretorio And VB6Methods.Dir6(lstrArquivoDiretorio & "*.*", FileAttribute.Normal) <> String.Empty Then
            Kill(lstrArquivoDiretorio & "*.*")
        End If

        'carrega os anexos
        lcolAnexos.LoadFromContainer(parAnexos, "", False)

        ' The loop walks the copied container from its first row; cursor moves below must be
        ' undone before MoveNext.
        lcolAnexos.MoveFirst()

        Do While Not lcolAnexos.EOF

            'extraindo se o arquivo estiver preenchido
            If lcolAnexos.FieldByName("NM_ARQUIVO").AsString <> "" Then

                ' Temporary zip name built from the tick count. It is regenerated while a file of
                ' that name already exists in the temp folder, because two calls in the same tick
                ' yield the same name.
                Do
                    lstrArquivoNovo = "TEMPLC" & CStr(GetTickCount) & ".zip"
                Loop While File.Exists(DiretorioTemp() & lstrArquivoNovo)

                lstrNomeArquivo = ""

                ' With prefix "COM", a renamed file becomes "COM" plus "." and the extension, e.g.
                ' "COM.pdf". Otherwise it becomes "COM_" plus the cleaned stored name, e.g.
                ' "C:\docs\Relatório.pdf" becomes "COM_Relatorio.pdf".
                If parPrefixoArquivo <> "" Then
                    lstrNomeArquivo = parPrefixoArquivo & If(pRenomeiaArquivo, "", "_")
                End If

                If pRenomeiaArquivo Then
                    lstrNomeArquivo = lstrNomeArquivo & "." & funNomeSemCaminho(lcolAnexos.FieldByName("DS_EXTENSAO").AsString)
                Else
                    lstrNomeArquivo = lstrNomeArquivo & funNomeSemCaminho(RemoverCaracter(lcolAnexos.FieldByName("NM_ARQUIVO").AsString))
                End If

                'aqui verificamos se o nome do arquivo se repete entre os anexos
                lcolAnexos.SaveIndex()
                ' Looks for another attachment whose stored NM_ARQUIVO equals the built name; only
                ' then is a numbered free name chosen. SaveIndex and LoadIndex bracket the search
                ' because LocateWhere moves the cursor the loop depends on.
                If lcolAnexos.LocateWhere("NM_ARQUIVO = '" & lstrNomeArquivo & "' AND PKID <> " & lcolAnexos.FieldByName("PKID").AsInteger, True) Then
                    lstrNomeArquivo = funVerificaArquivoExiste(lstrArquivoDiretorio, lstrNomeArquivo)
                End If

                lcolAnexos.LoadIndex()

                ' Montar uma SQL para a leitura do campo de ARQUIVO do documento atual
                lstrSQL = "SELECT SB_ARQUIVO FROM ARQUIVO WITH (NOLOCK) WHERE " & _
                          "PKID = " & lcolAnexos.FieldByName("PKID").AsInteger

                ' extraindo o arquivo para o destino indicado
                If lcolAnexos.FieldByName("IN_COMPACTADO").AsInteger = True Then

                    ' Leftover copies of the temp zip and the target are removed first; a missing
                    ' file is ignored.
                    On Error Resume Next
                    Kill(DiretorioTemp() & lstrArquivoNovo)
                    Kill(lstrArquivoDiretorio & lstrNomeArquivo)
                    On Error GoTo 0

                    'se arquivo compactado é sb_arquivo
                    lstrArquivoSB_ARQUIVO = ArquivoBancoDadosLer(lstrSQL, "SB_ARQUIVO", DiretorioTemp() & lstrArquivoNovo)

                    ' An empty path means no row, an empty column or a failed read, so nothing is
                    ' unpacked.
                    If lstrArquivoSB_ARQUIVO <> "" Then
                        ' The stored NM_ARQUIVO is the entry name looked up inside the zip.
                        ArquivoDescompacta(lstrArquivoSB_ARQUIVO, lcolAnexos.FieldByName("NM_ARQUIVO").AsString, lstrArquivoDiretorio & lstrNomeArquivo)
                    End If

                Else

                    'extraindo o arquivo sem compactacao
                    ArquivoBancoDadosLer(lstrSQL, "SB_ARQUIVO", lstrArquivoDiretorio & lstrNomeArquivo)

                End If

                'monta retorno
                lcolResultado.Insert()
                lcolResultado.FieldByName("PKID").AsInteger = lcolAnexos.FieldByName("PKID").AsInteger
                lcolResultado.FieldByName("nomeArquivo").AsString = lstrNomeArquivo
                ' Relative path; with no subfolder this yields "\" plus the file name.
                lcolResultado.FieldByName("caminhoArquivo").AsString = parNovoDiretorio & "\" & lstrNomeArquivo
                lcolResultado.FieldByName("caminhoArquivoCompleto").AsString = lstrArquivoDiretorio & lstrNomeArquivo
                lcolResultado.FieldByName("novoDiretorio").AsString = parNovoDiretorio

            End If

            'próximo
            lcolAnexos.MoveNext()

        Loop

        'retornando container
        fugExtraiArquivos = lcolResultado

Finalizar:
        Exit Function

' Shows the error and leaves without assigning the return value, so the caller gets Nothing. Files
' already written stay on disk.
Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Resume Finalizar


    End Function

    ''' <summary>
    ''' The argument is used as an extension, e.g. "zip" deletes "*.zip" in the temp folder. Any
    ''' error, including no match, is ignored.
    ''' </summary>
    Public Sub ExcluiArquivosTemporarios(ByVal parNomeArquivo As String)

        Try
            Kill(DiretorioTemp() & "*." & parNomeArquivo)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the text after the last "\", "/" or ":", e.g. "C:\a/b.txt" gives "b.txt". With no
    ''' separator, LastIndexOfAny returns -1 and the whole string is kept.
    ''' </summary>
    Private Function funNomeSemCaminho(ByVal parNome As String) As String

        If parNome Is Nothing Then
            Return parNome
        End If

        'mantendo apenas o nome, sem pastas ou unidade
        Dim lintPosicao As Integer = parNome.LastIndexOfAny(New Char() {"\"c, "/"c, ":"c})
        Return parNome.Substring(lintPosicao + 1)

    End Function

    ''' <summary>
    ''' Returns the first name not found in parCaminho, adding "_1", "_2" and so on before the
    ''' extension. Each attempt is rebuilt from the original name, so suffixes never stack: "a.pdf"
    ''' leads to "a_1.pdf", then "a_2.pdf". A name without a dot gets the suffix at the end.
    ''' </summary>
    Private Function funVerificaArquivoExiste(ByVal parCaminho As String, ByVal parNomeArquivo As String) As String

        Dim lintContador As Integer
        Dim lstrNomeArquivoReverso As String
        Dim lstrExtensao As String
        Dim lstrNomeArquivo As String
        Dim lblnSemArquivo As Boolean

        'atribuindo o nome do arquivo
        lstrNomeArquivo = parNomeArquivo
        lstrExtensao = ""

        Do While lblnSemArquivo = False
            If VB6Methods.Dir6(parCaminho & lstrNomeArquivo, FileAttribute.Normal) <> "" Then

                lstrNomeArquivoReverso = StrReverse(parNomeArquivo)
                lstrExtensao = Mid(lstrNomeArquivoReverso, 1, InStr(1, lstrNomeArquivoReverso, ".", CompareMethod.Text))
                lstrNomeArquivo = Mid(lstrNomeArquivoReverso, InStr(1, lstrNomeArquivoReverso, ".", CompareMethod.Text) + 1, VB6Methods.Len6(lstrNomeArquivoReverso))

                'invertendo o nome do arquivo
                lstrExtensao = StrReverse(lstrExtensao)
                lstrNomeArquivo = StrReverse(lstrNomeArquivo)

                'incrementando o contador
                lintContador = lintContador + 1
                lstrNomeArquivo = lstrNomeArquivo & "_" & lintContador & lstrExtensao

            Else
                lblnSemArquivo = True
            End If
        Loop

        funVerificaArquivoExiste = lstrNomeArquivo

    End Function

	''' <summary>
	''' Runs parSQL and writes the first row's parCampo column to parNomeArquivo. It returns that
	''' path, or "" when the recordset cannot be created, has no rows or the column is empty.
	''' </summary>
	Public Function ArquivoBancoDadosLer(ByVal parSQL As String, ByVal parCampo As String, ByVal parNomeArquivo As String) As String

		Dim lrecRecordset As DAORecordset = Nothing

		Dim lintLenArquivoBloco As Short

		Dim lintArquivo As Short
		Dim larrArquivoBytes() As Byte
		Dim lintLenBloco As Short

		Dim lngNumeroBlocos As Integer
		Dim lngTamanhoCampo As Integer
		Dim lngResto As Short
		Dim lintPartes As Integer
		Dim lstrArquivoDiretorio As String
		Dim lstrSQL As String

		On Error GoTo Erro

		lstrArquivoDiretorio = ""

		'abrindo conexão com o container
		lstrSQL = parSQL

		'leitura do container, pois sua query pode trazer dados
		ArquivoBancoDadosLer = ""
		If Not supCreateRecordset(lstrSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.clcTipoRecordsetSomenteLeitura, glbPlataforma, lrecRecordset) Then
			Exit Function
		End If

		'checando se tem registros
		If lrecRecordset.EOF Then
			lrecRecordset.Close()
            Exit Function
		End If

		If lrecRecordset(parCampo).FieldSize = 0 Then
            lrecRecordset.Close()
            Exit Function
		End If

		'gravando o arquivo

		On Error Resume Next
        ' The old file is deleted first; Binary mode writes from the start without truncating,
        ' which would leave stale trailing bytes.
        Kill(parNomeArquivo)
		On Error GoTo Erro

		lstrArquivoDiretorio = parNomeArquivo

		lintArquivo = VB6FileMethods.FreeFile6(0)
		VB6FileMethods.FileOpen6(lintArquivo, lstrArquivoDiretorio, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)

		ArquivoBancoDadosLer = lstrArquivoDiretorio

		' The 16384-byte block and the remainder (always below 16384) both fit the Short
		' variables.
		lintLenArquivoBloco = 16384

		lngTamanhoCampo = lrecRecordset(parCampo).FieldSize

		' For 40000 bytes: 2 full blocks and 7232 left, so passes 0 to 2 read 16384, 16384 and
		' 7232 bytes. For exactly 32768 bytes the remainder is 0 and the last pass exits without
		' reading.
		lngNumeroBlocos = lngTamanhoCampo \ lintLenArquivoBloco
		lngResto = lngTamanhoCampo Mod lintLenArquivoBloco

		lintLenBloco = lintLenArquivoBloco

        For lintPartes = 0 To lngNumeroBlocos

            If lintPartes = lngNumeroBlocos Then

                lintLenBloco = lngResto

                If lintLenBloco = 0 Then

                    Exit For

                End If

            End If

			' Each chunk starts at its block number times 16384, so the file is written in the
			' order the column stores it.
			larrArquivoBytes = lrecRecordset(parCampo).GetChunk(lintPartes * lintLenArquivoBloco, lintLenBloco)

            VB6FileMethods.FilePut6(lintArquivo, larrArquivoBytes, -1, False, False)

        Next

        VB6FileMethods.FileClose6(lintArquivo)

        lrecRecordset.Close()

Finalizar:

        Exit Function

Erro:

        ' Shows the error; the return value stays as assigned at that point.
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        Exit Function

    End Function

    ''' <summary>
    ''' Opens the zip and extracts the entry whose name matches parOrigem exactly. If none matches
    ''' but the zip has entries, it extracts the first one; if the zip is empty, it still tries
    ''' parOrigem.
    ''' </summary>
    Public Sub ArquivoDescompacta(ByVal parArquivoZip, ByVal parOrigem, ByVal parDestino)

        Dim llclsZIP As clsZIP
        Dim lvarArquivoOrigem As Object
        Dim lstrListaArquivos() As String

        lvarArquivoOrigem = Nothing

        Try

            llclsZIP = New clsZIP

            'abrindo o arquivo
            llclsZIP.Abre(parArquivoZip, enuModoAberturaZip.enuAlterar)

            'definindo o arquivo fonte
            lvarArquivoOrigem = parOrigem

            'checando o arquivo na lista de arquivos
            lstrListaArquivos = llclsZIP.Lista()

            'definindo o arquivo
            Dim lblnArquivoPreenchido As Boolean = False
            Dim lblnListaPreenchida As Boolean = False

            'looping para decidir o arquivo
            For Each lstrArquivo As String In lstrListaArquivos

                lblnListaPreenchida = True

                'atribuindo true se achar
                If lstrArquivo = parOrigem Then
                    lblnArquivoPreenchido = True
                    Exit For
                End If

            Next

            'atribuindo o primeiro arquivo da lista caso exista e o arquivo não esteja preenchido
            If lblnArquivoPreenchido = False And lblnListaPreenchida = True Then
                lvarArquivoOrigem = lstrListaArquivos(0)
            End If

            'extraindo o arquivo
            llclsZIP.Extrai(lvarArquivoOrigem, parDestino)

            'fechando conexão com o zip
            llclsZIP.Fecha()
            llclsZIP = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

	''' <summary>
	''' Asks Windows GetTempPath to fill a 250-character buffer, then cuts the buffer to the
	''' returned length. The path ends in a backslash, so callers append names directly.
	''' </summary>
	Public Function DiretorioTemp() As String

		Dim lngTamanho As Integer
		Dim lstrRetorno As String

		lstrRetorno = Space(250)
		lngTamanho = GetTempPath(VB6Methods.Len6(lstrRetorno), lstrRetorno)
		lstrRetorno = Left(lstrRetorno, lngTamanho)

		DiretorioTemp = lstrRetorno

	End Function

End Module
