' Stores, exports and opens file attachments kept as compressed blobs in the ARQUIVO_ANEXADO table
' of the image database, and adds a report helper that filters revenue and expense natures.
' Inserting a file zips it into the temp folder, makes sure a table row exists, streams the zip
' into the ARQUIVO column and then logs the action. Viewing or extracting reads the blob back to
' the same temp zip, checks every entry path, unpacks into the temp folder and then opens or
' copies the file. Every path goes through the one fixed temp file name, so calls that overlap on
' one machine share that file.
Imports GARMETIX.Financeira.Dominio.Dados
Imports GARMETIX.Financeira.Utils
Imports SULibrary

Partial Public Class frmRelSIOPS
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Returns a fragment that starts with " AND " and goes after an existing WHERE clause, so
    ''' every column is qualified by the caller's alias. Where an alias id is greater than zero, the
    ''' row is kept only when that id equals the nature's latest occurrence with a change year up to
    ''' glbExercicio and idSituacao = 0. Where the id is zero or less, the CASE yields 0, so only
    ''' rows with id 0 pass.
    ''' </summary>
    Private Function funRetornarReceitaEDespesaAtivas(ByVal parNomeAlias As String) As String
        Dim varSQL As String

        varSQL = " AND " & parNomeAlias & ".idNaturezaReceita = case"
        varSQL = varSQL & " when " & parNomeAlias & ".idNaturezaReceita > 0 then ( Select top 1 PPO.idNaturezaReceita"
        varSQL = varSQL & " From " & glbPrefixoPPA & "ppa..PPANaturezaReceitaOcorrencia PPO"
        varSQL = varSQL & " Where idSituacao = 0 And " & parNomeAlias & ".idNaturezaReceita = PPO.idNaturezaReceita And idSituacao = 0"
        ' The inner MAX takes the newest occurrence up to the year whatever its situation. If that
        ' newest one has idSituacao other than 0, the outer select finds no row, returns NULL, and
        ' the comparison drops the row.
        varSQL = varSQL & " AND (YEAR ( dtAlteracao ) <= " & glbExercicio & ") and idNaturezaReceitaOcorrencia in (select max ( idNaturezaReceitaOcorrencia )"
        varSQL = varSQL & "                                                                        from " & glbPrefixoPPA & "ppa..PPANaturezaReceitaOcorrencia PPO2"
        varSQL = varSQL & "                                                                        where PPO.idNaturezaReceita = PPO2.idNaturezaReceita AND"
        varSQL = varSQL & "                                                                        YEAR ( dtAlteracao ) <= " & glbExercicio & " ))"
        varSQL = varSQL & " ELSE 0 End "

        ' Applies the same latest-occurrence rule to the expense nature as to the revenue nature
        ' above.
        varSQL = varSQL & " AND " & parNomeAlias & ".idNaturezaDespesa = case"
        varSQL = varSQL & " when " & parNomeAlias & ".idNaturezaDespesa > 0 then ( Select top 1 idNaturezaDespesa From " & glbPrefixoPPA & "ppa..PPANaturezaDespesaOcorrencia PPO"
        varSQL = varSQL & "                                             Where " & parNomeAlias & ".idNaturezaDespesa = PPO.idNaturezaDespesa And idSituacao = 0"
        varSQL = varSQL & "                                             AND (YEAR ( dtAlteracao ) <= " & glbExercicio & ")"
        varSQL = varSQL & "                                             and idNaturezaDespesaOcorrencia in ( select max ( idNaturezaDespesaOcorrencia )  FROM"
        varSQL = varSQL & "                                             " & glbPrefixoPPA & "ppa..PPANaturezaDespesaOcorrencia PPO2"
        varSQL = varSQL & "                                             Where PPO.idNaturezaDespesa = PPO2.idNaturezaDespesa"
        varSQL = varSQL & "                                             AND YEAR ( PPO2.dtAlteracao ) <= " & glbExercicio & "))"
        varSQL = varSQL & " ELSE 0 END"

        Return varSQL
    End Function

End Class

Public Class AnexaDocumentoSRV
    ''' <summary>
    ''' Binds the ANSI ShellExecute entry point. Its return value is an error code of 32 or less on
    ''' failure, and ChamaAplicativoAssociado reads it that way.
    ''' </summary>
    Private Declare Function ShellExecuteForExplore Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hWnd As Int32, ByVal lpOperation As String, ByVal lpFile As String, ByRef lpParameters As Int32, ByRef lpDirectory As Int32, ByVal nShowCmd As Int32) As Int32

    ''' <summary>
    ''' Size limit in megabytes, multiplied by 1 MB in GravaArquivoBancoDados.
    ''' </summary>
    Private Const glfLimiteArquivo As Double = 5
    ''' <summary>
    ''' Set once in the constructor. Compress, export and extract build their paths on it.
    ''' </summary>
    Private ReadOnly glfDiretorioTemporario As String

    Public Sub New()
        glfDiretorioTemporario = ObterDiretorioTemporario()
    End Sub

    Private Function ObterDiretorioTemporario() As String
        Dim varTamanho As Int32
        Dim varBuffer As String

        ' GetTempPath fills this 250-character space buffer and returns how many characters it
        ' wrote, so Left$ cuts off the padding.
        varBuffer = Space$(250)
        varTamanho = GetTempPath(VBLibrary.VB6Methods.Len6(varBuffer), varBuffer)
        varBuffer = Left$(varBuffer, varTamanho)
        Return varBuffer
    End Function

    Private Function ObterNomeArquivoTemporario() As String
        ' Every operation uses this single fixed name. Each new zip or read deletes or overwrites
        ' whatever an earlier call left there.
        Return glfDiretorioTemporario & "Anexo.zip"
    End Function

    ''' <summary>
    ''' Errors are swallowed, so deleting a file that is missing or locked does nothing.
    ''' </summary>
    Private Sub subExcluiArquivoTemporario(ByVal parArquivoCompactado As String)
        Try
            Kill(parArquivoCompactado)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' A failed copy is ignored, so the caller still returns True.
    ''' </summary>
    Private Sub subCopiaArquivo(ByVal parArquivoOrigem As String, ByVal parArquivoDestino As String)
        Try
            FileCopy(parArquivoOrigem, parArquivoDestino)
        Catch
        End Try
    End Sub

    Private Sub SubVerificaBancoImagensExiste()
        If glbDataBaseImagensODBC Is Nothing Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("O banco de dados de arquivos não foi encontrado.")
        End If
    End Sub

    Private Sub SubVerificaIdInformado(ByVal parID As Int32)
        If parID = 0 Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi informado o identificador do documento anexado.")
        End If
    End Sub

    ''' <summary>
    ''' Zips either every nmArquivo in parListaArquivos or, when the list is Nothing, the single
    ''' parArquivo. An empty parArquivoCompactado is replaced by the temp name and handed back
    ''' through the ByRef argument.
    ''' </summary>
    Private Function CompactarArquivo(ByVal parArquivo As String, ByVal parListaArquivos As clsContainer, ByRef parArquivoCompactado As String) As Boolean
        Dim olAUXZip As clsZIP

        olAUXZip = New clsZIP

        If parArquivoCompactado = "" Then
            parArquivoCompactado = ObterNomeArquivoTemporario()
        End If

        ' Deleting first makes the zip start from nothing instead of adding to an older archive of
        ' the same name.
        subExcluiArquivoTemporario(parArquivoCompactado)

        Try
            olAUXZip.Abre(parArquivoCompactado, enuModoAberturaZip.enuCriar)

            If Not parListaArquivos Is Nothing Then
                ' Rewinds the container so the whole list is added even if the caller left the
                ' cursor elsewhere.
                parListaArquivos.MoveFirst()

                Do While Not parListaArquivos.EOF
                    olAUXZip.Adiciona(parListaArquivos.FieldByName("nmArquivo").AsString, "", -1)
                    parListaArquivos.MoveNext()
                Loop
            Else
                olAUXZip.Adiciona(parArquivo, "", -1)
            End If

            olAUXZip.Fecha()
            olAUXZip = Nothing

            Return True
        Catch ex As Exception
            ' Returns False after passing the message on, so callers check the result too.
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível compactar o arquivo no diretório " & glfDiretorioTemporario)

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks that an archive entry, resolved against the directory, stays inside it. For example,
    ''' with base C:\Temp\ the entry ..\x.txt resolves to C:\x.txt and fails.
    ''' </summary>
    Private Function EntradaDentroDoDiretorio(ByVal parDiretorio As String, ByVal parEntrada As String) As Boolean
        Try
            Dim varBase As String = System.IO.Path.GetFullPath(If(String.IsNullOrEmpty(parDiretorio), ".", parDiretorio))
            ' The trailing separator stops a sibling such as C:\TempX from passing the prefix test
            ' meant for C:\Temp.
            If Not varBase.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) Then
                varBase = varBase & System.IO.Path.DirectorySeparatorChar
            End If
            Dim varCaminho As String = System.IO.Path.GetFullPath(System.IO.Path.Combine(varBase, parEntrada))
            Return varCaminho.StartsWith(varBase, StringComparison.OrdinalIgnoreCase)
        Catch
            ' Any path that can't be resolved, for instance one with invalid characters, counts as
            ' outside.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Unpacks the temp zip into the temp folder and returns the first entry's name in
    ''' parnmArquivo. It returns True only on the explicit success path.
    ''' </summary>
    Private Function DescompactarArquivo(ByVal parArquivoCompactado As String, ByRef parnmArquivo As String, ByRef parMensagem As String) As Boolean
        Dim olAUXZip As clsZIP
        Dim varArquivos() As String
        Dim varDiretorio As String

        ' Any runtime error jumps to the label and leaves the function's default result, False.
        On Error GoTo TratamentoErro

        ' An empty path sets the "not located" message and then falls through to the label. The
        ' label keeps that message, and the result stays False.
        If parArquivoCompactado = "" Then
            parMensagem = "Não foi localizado o documento anexado."
        Else
            olAUXZip = New clsZIP
            olAUXZip.Abre(parArquivoCompactado, enuModoAberturaZip.enuLer)
            varArquivos = olAUXZip.Lista
            varDiretorio = ObterDiretorioTemporario()
            ' All entries are checked before any is written, so one entry that escapes the folder
            ' stops the whole extraction.
            For Each varEntrada As String In varArquivos
                If Not EntradaDentroDoDiretorio(varDiretorio, varEntrada) Then
                    olAUXZip.Fecha()
                    parMensagem = "Não foi possível descompactar o arquivo."
                    Return False
                End If
            Next
            olAUXZip.ExtraiTudo(varDiretorio)
            olAUXZip.Fecha()

            ' Only the first entry is reported back, and callers open or copy just that file.
            parnmArquivo = varArquivos(0)

            Return True
        End If

TratamentoErro:
        If parMensagem = "" Then
            parMensagem = "Não foi possível descompactar o arquivo."
        End If
    End Function

    ''' <summary>
    ''' Opens the file or URL with its associated program in normal window mode, owned by the form's
    ''' window.
    ''' </summary>
    Public Function ChamaAplicativoAssociado(ByVal Frm As VBLibrary.VB6Form, ByVal URL As Object, ByRef parMensagem As String) As Boolean
        Dim hWnd As Int32
        Dim varResultado As Int16
        Dim varDirectory As Int32

        hWnd = Frm.hWnd

        varResultado = ShellExecuteForExplore(hWnd, "open", CType(URL, String), 0, varDirectory, 1)

        ' ShellExecute codes below 31 are general failures, and 31 means no program is associated
        ' with the extension.
        If varResultado < 31 Then
            parMensagem = " O seu aplicativo está com problemas. " & _
                            "Verifique se o seu aplicativo esta corretamente instalado!" & _
                            "(Error " & CStr(varResultado) & ")"
            Return False
        ElseIf varResultado = 31 Then
            parMensagem = "Não há nenhum aplicativo associado a este formato de arquivo!"
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Writes every attachment into one zip at parArquivoExportado. Each blob is read to the temp
    ''' file and renamed with its ID and functionality code before compression. It returns True when
    ''' there is no image database or no rows, and then writes no zip.
    ''' </summary>
    Public Function ExportaTabela(ByVal parArquivoExportado As String, ByVal parBarraProgresso As SUControls.SUProgressBar, ByRef parMensagem As String) As Boolean
        Dim varSQL As String
        Dim varRecordset As VBLibrary.DAORecordset
        Dim olAUXArquivo As VBLibrary.VB6FileSystemObject
        Dim olTemporaria As clsContainer
        Dim varArquivoTemporario As String
        Dim varArquivoDescompactado As String
        Dim varQuantidadeRegistros As Int32

        varQuantidadeRegistros = 0
        varRecordset = Nothing
        varSQL = "SELECT ID, CD_FUNCIONALIDADE FROM ARQUIVO_ANEXADO"

        Try
            If glbDataBaseImagensODBC Is Nothing Then
                Return True
            End If

            If Not supConsultaSQL(varSQL, enuexecutacons.Sincrona, glbDataBaseImagensODBC, varRecordset) Then
                Return False
            End If

            If Not varRecordset.EOF Then
                olAUXArquivo = New VBLibrary.VB6FileSystemObject
                olTemporaria = New clsContainer
                olTemporaria.AddField("nmArquivo", SULibrary.enuContainerDataType.cdtString)

                ' RecordCount sets the bar's range, and the bar advances once per exported row.
                parBarraProgresso.Max = varRecordset.RecordCount
                parBarraProgresso.Visible = True

                Do While Not varRecordset.EOF
                    varSQL = "SELECT ARQUIVO FROM ARQUIVO_ANEXADO WHERE ID = " & varRecordset("Id").Value
                    varArquivoTemporario = funArquivoBancoDadosLer(varSQL, "ARQUIVO", ObterNomeArquivoTemporario(), glbDataBaseImagensODBC)

                    ' One blob that can't be read stops the export and reports its ID. Files
                    ' already renamed stay in the temp folder.
                    If String.IsNullOrWhiteSpace(varArquivoTemporario) Then
                        parMensagem = String.Format("Erro ao obter arquivos anexados. (ID: {0})", varRecordset("Id").Value)
                        Return False
                    End If

                    ' The new name is ID#CD_FUNCIONALIDADE#original name. For example, ID 15, code
                    ' 3 and Anexo.zip give 15#3#Anexo.zip in the same folder, so each blob keeps
                    ' its own file.
                    varArquivoDescompactado = varRecordset("Id").Value & "#"
                    varArquivoDescompactado = varArquivoDescompactado & (varRecordset("CD_FUNCIONALIDADE").Value & "#")
                    varArquivoDescompactado = varArquivoDescompactado & olAUXArquivo.GetFileName(varArquivoTemporario)

                    varArquivoDescompactado = olAUXArquivo.GetParentFolderName(varArquivoTemporario) & "\" & varArquivoDescompactado

                    ' MoveFile fails when the target exists, so a leftover from an earlier export
                    ' is removed first.
                    If olAUXArquivo.FileExists(varArquivoDescompactado) Then
                        olAUXArquivo.DeleteFile(varArquivoDescompactado, False)
                    End If

                    olAUXArquivo.MoveFile(varArquivoTemporario, varArquivoDescompactado)

                    olTemporaria.Insert()
                    olTemporaria.FieldByName("nmArquivo").AsString = varArquivoDescompactado

                    varQuantidadeRegistros = varQuantidadeRegistros + 1
                    parBarraProgresso.Value = varQuantidadeRegistros

                    ' Lets the UI process messages every tenth row, for example at rows 10, 20 and
                    ' 30, to keep the form responsive without yielding on each record.
                    If varQuantidadeRegistros Mod 10 = 0 Then
                        VBLibrary.VB6Methods.DoEvents6()
                    End If

                    varRecordset.MoveNext()
                Loop

                ' The container holds the renamed paths, so the zip holds one file per row.
                If Not CompactarArquivo("", olTemporaria, parArquivoExportado) Then
                    Return False
                End If
            End If

            Return True
        Catch ex As Exception
            Return False
        Finally
            ' The Finally block closes the recordset on every exit, including the early returns
            ' inside the loop.
            If Not varRecordset Is Nothing Then
                varRecordset.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads attachment parID into the temp zip, unpacks it and opens the first file with its
    ''' associated program.
    ''' </summary>
    Public Function VisualizaArquivo(ByVal parFormulario As VBLibrary.VB6Form, ByVal parID As Int32) As Boolean
        Dim varSQL As String
        Dim varArquivoTemporario As String
        Dim varnmArquivo As String
        Dim varMensagem As String

        Try
            varnmArquivo = ""
            ' Clears the previous temp zip before the read writes a new one under the same name.
            subExcluiArquivoTemporario(ObterNomeArquivoTemporario())
            SubVerificaBancoImagensExiste()
            ' An ID of 0 is rejected before any query is built.
            SubVerificaIdInformado(parID)

            varSQL = "SELECT * FROM ARQUIVO_ANEXADO WHERE ID = " & CStr(parID)
            varArquivoTemporario = funArquivoBancoDadosLer(varSQL, "ARQUIVO", ObterNomeArquivoTemporario(), glbDataBaseImagensODBC)
            If Not DescompactarArquivo(varArquivoTemporario, varnmArquivo, varMensagem) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao(varMensagem)
            End If

            ' GetTempPath ends with a separator, so joining the folder and the bare entry name
            ' gives a full path.
            If Not ChamaAplicativoAssociado(parFormulario, ObterDiretorioTemporario() & varnmArquivo, varMensagem) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao(varMensagem)
            End If

            Return True
        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Unpacks attachment parID and copies its first file into parnmDiretorio, then deletes both
    ''' the temp zip and the unpacked temp file.
    ''' </summary>
    Public Function ExtrairArquivo(ByVal parID As Int32, ByVal parnmDiretorio As String) As Boolean
        Dim varSQL As String
        Dim varArquivoTemporario As String
        Dim varnmArquivo As String
        Dim varMensagem As String

        Try
            varArquivoTemporario = ""
            varnmArquivo = ""
            SubVerificaBancoImagensExiste()

            varSQL = "SELECT * FROM ARQUIVO_ANEXADO WHERE ID = " & CStr(parID)
            varArquivoTemporario = funArquivoBancoDadosLer(varSQL, "ARQUIVO", ObterNomeArquivoTemporario(), glbDataBaseImagensODBC)
            If Not DescompactarArquivo(varArquivoTemporario, varnmArquivo, varMensagem) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao(varMensagem)
            End If
            ' A failed copy is swallowed by subCopiaArquivo, so the method can still return True.
            subCopiaArquivo(glfDiretorioTemporario & "\" & varnmArquivo, parnmDiretorio & "\" & varnmArquivo)
            subExcluiArquivoTemporario(varArquivoTemporario)
            subExcluiArquivoTemporario(glfDiretorioTemporario & "\" & varnmArquivo)

            Return True
        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Creates an empty ARQUIVO_ANEXADO row with a generated ID only when parID is 0. A nonzero
    ''' parID is kept as is and means the existing row gets updated.
    ''' </summary>
    Public Function InsereRegistroVazioTabela(ByVal parCdUnidadeGestora As Int16, ByRef parID As Int32) As Boolean
        Dim olContainer As clsContainerDB

        If parID <> 0 Then
            Return True
        End If

        olContainer = New clsContainerDB
        olContainer.Inicializar("ARQUIVO_ANEXADO", GARMETIX.Financeira.Dominio.enuBancoFinanceira.PlanejamentoOrcamento, TipoParametro.tpInsert)
        olContainer.CampoID = "ID"
        olContainer.GeraId = True
        olContainer.FieldByName("CD_PPAUNIDADEGESTORA").AsInteger = parCdUnidadeGestora
        olContainer.FieldByName("dt_inclusao").AsDate = modCalendario.fugRetornaDataCorrente()

        ' The generated ID is read back from the container only after Executar succeeds.
        If Not olContainer.Executar() Then
            Return False
        Else
            parID = olContainer.FieldByName("ID").AsInteger

            Return True
        End If
    End Function

    ''' <summary>
    ''' Steps run in a fixed order: check the file, check the database, compress, ensure a row,
    ''' write the blob, then log. parID is updated only after every step succeeds.
    ''' </summary>
    Public Function InsereArquivo(ByVal parCdUnidadeGestora As Int16, ByVal parArquivo As String, ByVal parFuncionalidade As GARMETIX.Financeira.Dominio.enuFormulario, ByRef parID As Int32) As Boolean
        Dim varArquivoCompactado As String
        Dim varID As Int32

        varArquivoCompactado = ""
        ' Works on a copy so the caller's parID stays unchanged if a later step fails.
        varID = parID

        Try
            If Not FileExists(parArquivo) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi localizado o arquivo informado.")
            End If

            SubVerificaBancoImagensExiste()

            ' An empty varArquivoCompactado makes CompactarArquivo use the temp name and return it
            ' here.
            If Not CompactarArquivo(parArquivo, Nothing, varArquivoCompactado) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível compactar o arquivo.")
            End If

            If Not InsereRegistroVazioTabela(parCdUnidadeGestora, varID) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível inserir registro na tabela.")
            End If

            ' A brand-new ID from InsereRegistroVazioTabela is used here, so the blob goes into
            ' the row just created.
            If Not GravaArquivoBancoDados(varID, parArquivo, varArquivoCompactado, parFuncionalidade) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar o arquivo.")
            End If

            glbFuncao = "Anexação de Arquivos"
            glbServico = "Inclusão do anexo: " & varID & ", Arquivo: " & parArquivo
            ' "A" is passed as the log action type together with the service text built above.
            If Not funIncluiLog(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A", parFuncionalidade) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível incluir o log.")
            End If

            subExcluiArquivoTemporario(varArquivoCompactado)

            parID = varID
            Return True
        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)

            Return False
        Finally
            ' Runs on every exit, so the temp zip is removed even when a step fails. Deleting it
            ' twice is harmless because subExcluiArquivoTemporario ignores errors.
            subExcluiArquivoTemporario(varArquivoCompactado)
        End Try
    End Function

    ''' <summary>
    ''' Deletes the row directly and returns the database call's success flag. Files on disk are not
    ''' touched.
    ''' </summary>
    Public Function ExcluiArquivo(ByVal parID As Int32) As Boolean
        Dim varSQL As String
        Dim varResultado As Boolean

        SubVerificaBancoImagensExiste()

        varSQL = "DELETE ARQUIVO_ANEXADO WHERE ID = " & CStr(parID)
        varResultado = supExecutaSQL(varSQL, enuexecutacons.Sincrona, glbDataBaseImagensODBC)

        Return varResultado
    End Function

    ''' <summary>
    ''' Builds an OpenFileDialog filter as pairs of description|pattern. Index 1 is the first pair,
    ''' which covers all allowed types.
    ''' </summary>
    Private Function ObterListaTiposArquivosPermitidos() As String
        Dim varlista As String

        varlista = ""
        varlista = varlista & "Todos os tipos permitidos|*.pdf;*.doc;*docx;*.bmp;*.jpg;*.png;*.xls;*xlsx;*.txt;*.rtf;*.xml;*.zip;*.odt"
        varlista = varlista & "|PDF|*.pdf"
        varlista = varlista & "|Word|*.doc;*docx"
        varlista = varlista & "|Imagens|*.bmp;*.jpg;*.png"
        varlista = varlista & "|Excel|*.xls;*xlsx"
        varlista = varlista & "|Texto|*.txt"
        varlista = varlista & "|RTF|*.rtf"
        varlista = varlista & "|XML|*.xml"
        varlista = varlista & "|Arquivo Compactado|*.zip"
        varlista = varlista & "|LibreOffice|*.odt"

        Return varlista
    End Function

    Public Function SelecionaAnexo(ByRef parNomeArquivo As String) As Boolean
        Dim olNavega As System.Windows.Forms.OpenFileDialog

        olNavega = New OpenFileDialog

        'definindo algumas propriedades do objeto
        With olNavega
            .Filter = ObterListaTiposArquivosPermitidos()
            'verifica se o arquivo informado existe
            .CheckFileExists = True
            'verifica se o diretório informado também existe
            .CheckPathExists = True
            .RestoreDirectory = False
            .ReadOnlyChecked = True
            .Title = "Selecione o arquivo"
        End With

        ' Se foi informado algum arquivo, então vamos sugerí-lo
        ' na hora do usuário escolher.
        If parNomeArquivo.Length > 0 Then
            olNavega.FileName = parNomeArquivo
            olNavega.InitialDirectory = System.IO.Path.GetDirectoryName(parNomeArquivo)
            ' Selects the combined "all allowed types" filter whenever a suggested file is given.
            olNavega.FilterIndex = 1
        End If

        ' Cleared before the dialog, so Cancel leaves the argument empty and the method returns
        ' False.
        parNomeArquivo = ""

        If olNavega.ShowDialog() = DialogResult.OK Then
            parNomeArquivo = olNavega.FileName.Trim()
        End If

        Return parNomeArquivo.Length > 0
    End Function

    ''' <summary>
    ''' Streams the compressed file into the ARQUIVO blob in chunks of up to 16384 bytes, then sets
    ''' the date, the file name cut to 120 characters and the functionality code. It edits the row
    ''' if it exists and adds it otherwise.
    ''' </summary>
    Private Function GravaArquivoBancoDados(ByVal paridDocumento As Int32, ByVal parArquivo As String, ByVal parArquivoCompactado As String, ByVal parFuncionalidade As GARMETIX.Financeira.Dominio.enuFormulario) As Boolean
        Dim varSQL As String
        Dim varRecordset As Object
        Dim varFileNum As Short
        Dim varFileOK As Boolean
        Dim varArquivo() As Byte
        Dim varTamArquivo As Double
        Dim varLimiteArquivo As Double
        Dim varbufflen As Short
        Dim varIgnoraMensagem As Boolean

        ' With glfLimiteArquivo at 5, the cap is 5 × 1,048,576 = 5,242,880 bytes.
        varLimiteArquivo = 1024 * 1024 ' 1 Megabyte
        varSQL = "SELECT * FROM ARQUIVO_ANEXADO WHERE ID = " & paridDocumento
        varRecordset = Nothing
        ' The global flag is saved here and restored in Finally, so nested-transaction messages
        ' are suppressed only while this method runs.
        varIgnoraMensagem = glbIgnoraMensagemTransacoesAninhadas

        Try
            glbIgnoraMensagemTransacoesAninhadas = True

            ' The cursor type depends on the platform: a dynamic cursor for SQL Server and a
            ' dynaset otherwise, so the row can be edited.
            If Not supCreateRecordset(varSQL, 0, Nothing, glbDataBaseImagensODBC, If(glbPlataforma = enuPlataformaSQL.SQLServer, TipoRecordset.adOpenDynamic, TipoRecordset.dbOpenDynaset), glbPlataforma, varRecordset) Then
                Return False
            End If

            varFileNum = VBLibrary.VB6FileMethods.FreeFile6(0)
            VBLibrary.VB6FileMethods.FileOpen6(varFileNum, parArquivoCompactado, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)
            ' Marks that the file is open, so Finally closes the file and the recordset only when
            ' both were created.
            varFileOK = True

            If Not varRecordset.EOF Then
                varRecordset.Edit()
            Else
                varRecordset.AddNew()
            End If

            varbufflen = 16384
            varTamArquivo = VBLibrary.VB6FileMethods.LOF6(varFileNum)
            ' For example, a 6,000,000-byte zip gives 6,000,000 / 5,242,880 ≈ 1.14, which is over
            ' 1, and the limit message is raised.
            If varTamArquivo / (varLimiteArquivo * glfLimiteArquivo) > 1 Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("O tamanho máximo permitido para o anexo é de " & glfLimiteArquivo & " megabytes.")
            End If

            ' FileSeek6 is 1-based, so the loop ends once the position passes the length. An empty
            ' file, with position 1 and length 0, writes no chunk.
            While Not (VBLibrary.VB6FileMethods.FileSeek6(varFileNum) > varTamArquivo)
                ' Shrinks the last chunk to what remains. For a 40,000-byte file, chunks of 16384
                ' and 16384 leave the position at 32769, so the last chunk is 40000 − 32769 + 1 =
                ' 7232 bytes.
                If varTamArquivo - VBLibrary.VB6FileMethods.FileSeek6(varFileNum) + 1 < varbufflen Then varbufflen = varTamArquivo - VBLibrary.VB6FileMethods.FileSeek6(varFileNum) + 1
                ReDim varArquivo(varbufflen - 1)
                VBLibrary.VB6FileMethods.FileGet6(varFileNum, varArquivo, VBLibrary.VB6FileMethods.FileSeek6(varFileNum), False, False)
                varRecordset("ARQUIVO").AppendChunk(varArquivo)
            End While

            varRecordset("dt_inclusao").value = modCalendario.fugRetornaDataCorrente()
            varRecordset("NOME").value = Mid$(FuncoesGerais.fugObterNomeArquivo(parArquivo), 1, 120)
            varRecordset("CD_FUNCIONALIDADE").value = parFuncionalidade
            varRecordset.Update()

            Return True
        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)

            Return False
        Finally
            glbIgnoraMensagemTransacoesAninhadas = varIgnoraMensagem

            If varFileOK Then
                VBLibrary.VB6FileMethods.FileClose6(varFileNum)
                varRecordset.Close()
            End If
        End Try
    End Function
End Class
