' Wraps one table of stored files: it loads rows into a record container, exposes the current
' row's fields as properties, and copies files between disk and the table. A clsArquivoDAL
' instance does the loading, saving and deleting. The container filled at construction, or
' refilled by Obtem, is the cursor that the navigation members and field properties all act on.
' Grava first fills name, extension, size and dates from the disk file named in CaminhoArquivo,
' then saves. ArquivoDownload and ArquivoVisualiza read the SB_ARQUIVO column in chunks into a
' disk file, and ArquivoVisualiza then opens that file with the program associated to it through
' ShellExecute.
Option Strict Off
Option Explicit On

Imports System.Drawing.Imaging
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Public Class clsArquivoBLL
    ''' <summary>
    ''' Created in New before Inicializa runs, because Inicializa and every data method call into
    ''' it.
    ''' </summary>
    Private glfArquivoDAL As clsArquivoDAL

    ''' <summary>
    ''' Current record set; the cursor members and field properties read and write its current row,
    ''' and Obtem replaces it entirely.
    ''' </summary>
    Private glfDados As SULibrary.clsContainer


    ''' <summary>
    ''' Last failure message, copied from the DAL or built here. Besides New, only Inicializa clears
    ''' it, so TemErro stays True after a failure until the object is reinitialized.
    ''' </summary>
    Private glfErro As String

    ''' <summary>
    ''' True when glfErro holds any text, meaning the last data call that failed has left its
    ''' message there.
    ''' </summary>
    Public Function TemErro() As Boolean
        If glfErro <> "" Then
            TemErro = True
        Else
            TemErro = False
        End If
    End Function

    Public Function ObtemErro() As String
        ObtemErro = glfErro
    End Function

    ''' <summary>
    ''' Called only from New, after the DAL exists, to load the initial record set.
    ''' </summary>
    Private Sub Class_Initialize_VB6()


        Inicializa()

    End Sub

    ''' <summary>
    ''' Fills glfDados by calling the DAL's Obtem with no ID. On a DAL error the message is copied
    ''' to glfErro and False is returned, leaving glfDados as the DAL returned it.
    ''' </summary>
    Private Function Inicializa() As Boolean
        glfErro = ""

        Inicializa = False

        glfDados = glfArquivoDAL.Obtem()
        If glfArquivoDAL.TemErro Then
            glfErro = glfArquivoDAL.ObtemErro
            Inicializa = False
            Exit Function
        End If

        Inicializa = True

    End Function
    ''' <summary>
    ''' Cursor state and movement pass straight through to glfDados, so they act on whichever set
    ''' Obtem or Inicializa loaded last.
    ''' </summary>
    Public ReadOnly Property EOF() As Boolean
        Get
            EOF = glfDados.EOF
        End Get
    End Property

    Public Property Index() As Integer
        Get
            Index = glfDados.Index
        End Get
        Set(ByVal value As Integer)
            glfDados.Index = value
        End Set
    End Property


    Public ReadOnly Property Count() As Integer
        Get
            Count = glfDados.Count
        End Get
    End Property
    Public Sub MoveFirst()
        Call glfDados.MoveFirst()

    End Sub
    Public Sub MoveLast()
        Call glfDados.MoveLast()

    End Sub
    Public Sub MoveNext()
        Call glfDados.MoveNext()

    End Sub
    Public Sub MovePrevious()
        Call glfDados.MovePrevious()

    End Sub
    ''' <summary>
    ''' Adds a row to glfDados only; nothing reaches the table until Grava.
    ''' </summary>
    Public Sub Insert()
        Call glfDados.Insert()
    End Sub
    ''' <summary>
    ''' Each field property reads or writes the named column of glfDados' current row, relying on
    ''' late binding under Option Strict Off to convert the value.
    ''' </summary>
    Public Property ID() As Double
        Get
            ID = glfDados.Fields("ID").Value
        End Get
        Set(ByVal value As Double)
            glfDados.Fields("ID").Value = value
        End Set
    End Property
    Public Property NM_ARQUIVO() As String
        Get
            NM_ARQUIVO = glfDados.Fields("NM_ARQUIVO").Value
        End Get
        Set(ByVal value As String)
            glfDados.Fields("NM_ARQUIVO").Value = value
        End Set
    End Property
    Public Property DS_EXTENSAO() As String
        Get
            DS_EXTENSAO = glfDados.Fields("DS_EXTENSAO").Value
        End Get
        Set(ByVal value As String)
            glfDados.Fields("DS_EXTENSAO").Value = value
        End Set
    End Property
    Public Property NR_SIZE() As Integer
        Get
            NR_SIZE = glfDados.Fields("NR_SIZE").Value
        End Get
        Set(ByVal value As Integer)
            glfDados.Fields("NR_SIZE").Value = value
        End Set
    End Property
    Public Property DT_ARQUIVO() As Date
        Get
            DT_ARQUIVO = glfDados.Fields("DT_ARQUIVO").Value
        End Get
        Set(ByVal value As Date)
            glfDados.Fields("DT_ARQUIVO").Value = value
        End Set
    End Property
    Public Property DS_ARQUIVO() As String
        Get
            DS_ARQUIVO = glfDados.Fields("DS_ARQUIVO").Value
        End Get
        Set(ByVal value As String)
            glfDados.Fields("DS_ARQUIVO").Value = value
        End Set
    End Property
    Public Property IN_COMPACTADO() As Short
        Get
            IN_COMPACTADO = glfDados.Fields("IN_COMPACTADO").Value
        End Get
        Set(ByVal value As Short)
            glfDados.Fields("IN_COMPACTADO").Value = value
        End Set
    End Property
    Public Property SB_ARQUIVO() As String
        Get
            SB_ARQUIVO = glfDados.Fields("SB_ARQUIVO").Value
        End Get
        Set(ByVal value As String)
            glfDados.Fields("SB_ARQUIVO").Value = value
        End Set
    End Property
    Public Property DT_GRAVACAO() As Date
        Get
            DT_GRAVACAO = glfDados.Fields("DT_GRAVACAO").Value
        End Get
        Set(ByVal value As Date)
            glfDados.Fields("DT_GRAVACAO").Value = value
        End Set
    End Property
    ''' <summary>
    ''' Disk path of the file to store; MontaRegistroDoArquivo reads it to fill the other fields
    ''' before Grava saves.
    ''' </summary>
    Public Property CaminhoArquivo() As String
        Get
            CaminhoArquivo = glfDados.Fields("CaminhoArquivo").Value
        End Get
        Set(ByVal value As String)
            glfDados.Fields("CaminhoArquivo").Value = value
        End Set
    End Property
    ''' <summary>
    ''' Passes the whole container to the DAL for deletion and copies the DAL's message into glfErro
    ''' on failure.
    ''' </summary>
    Public Function Exclui() As Boolean

        If Not glfArquivoDAL.Exclui(glfDados) Then
            glfErro = glfArquivoDAL.ObtemErro
            Exclui = False
            Exit Function
        End If

        Exclui = True
    End Function

    ''' <summary>
    ''' Deletes by ID without touching glfDados, so the loaded rows still include the deleted one
    ''' until Obtem is called again.
    ''' </summary>
    Public Function ExcluiArquivoPorID(ByVal parID As Double) As Boolean
        If Not glfArquivoDAL.ExcluiArquivoPorID(parID) Then
            glfErro = glfArquivoDAL.ObtemErro
            ExcluiArquivoPorID = False
            Exit Function
        End If

        ExcluiArquivoPorID = True
    End Function
    ''' <summary>
    ''' Replaces glfDados with the DAL's result for parID. For a non-zero ID an empty result counts
    ''' as failure with a "not registered" message; with 0 the EOF check is skipped, so whatever the
    ''' DAL returns is accepted.
    ''' </summary>
    Public Function Obtem(ByVal parID As Integer) As Boolean


        Obtem = False

        glfDados = glfArquivoDAL.Obtem(parID)
        If glfArquivoDAL.TemErro Then
            glfErro = glfArquivoDAL.ObtemErro
            Obtem = False
            Exit Function
        End If

        If parID <> 0 Then
            If glfDados.EOF Then
                glfErro = "Arquivo " & parID & " não cadastrado."
                Obtem = False
                Exit Function
            End If
        End If

        Obtem = True
    End Function
    ''' <summary>
    ''' Field filling must succeed before the DAL save, so a missing file stops Grava without
    ''' reaching the database.
    ''' </summary>
    Public Function Grava() As Boolean
        If Not MontaRegistroDoArquivo() Then
            Grava = False
            Exit Function
        End If

        If Not glfArquivoDAL.Grava(glfDados) Then
            glfErro = glfArquivoDAL.ObtemErro
            Grava = False
            Exit Function
        End If

        Grava = True
    End Function

    ''' <summary>
    ''' Derives the record's descriptive fields from the file in CaminhoArquivo. It returns False
    ''' with a message when the file is missing, and False without a message when the path trims to
    ''' nothing.
    ''' </summary>
    Private Function MontaRegistroDoArquivo() As Boolean
        Dim objDialogos As New SULibrary.clsDialogos
        Dim intInStr As Short
        Dim strNomeCompletoArquivo As String = ""
        Dim strPath As String = CaminhoArquivo
        Dim strExtensao As String = ""
        Dim strTamanho As String
        Dim strData As String = ""
        Dim sngSize As Double


        ' The existence check runs on the raw path, before embedded null characters are turned
        ' into spaces and the result trimmed.
        If Dir6(strPath, FileAttribute.Normal) = "" Then
            glfErro = "Arquivo " & strPath & " não encontrado."
            MontaRegistroDoArquivo = False
            Exit Function
        End If

        strPath = Replace(strPath, Chr(0), " ")
        strPath = Trim(strPath)
        If strPath = "" Then
            MontaRegistroDoArquivo = False
            Exit Function
        End If

        ' Date and size are read from disk; the date comes back as text and is converted with
        ' CDate further down.
        strData = VBLibrary.VB6Methods.FileDateTime6(strPath)
        sngSize = FileLen(strPath)
        ' Walks back from the last character to the last dot. For "C:\docs\relatorio.final.pdf" it
        ' stops at the dot before "pdf", so the extension is "pdf".
        If InStr(strPath, ".") > 0 Then
            '"Obtendo extensao"
            intInStr = VBLibrary.VB6Methods.Len6(strPath)
            Do While intInStr >= 0
                If Mid(strPath, intInStr, 1) = "." Then Exit Do
                intInStr -= 1
            Loop
            strExtensao = Mid(strPath, intInStr + 1)
        Else
            strExtensao = ""
        End If

        ' Walks back to the last backslash and keeps what follows it. For "C:\docs\a.pdf" this
        ' gives "a.pdf"; with no backslash the loop ends at 0 and the whole string is kept.
        strNomeCompletoArquivo = strPath
        '"Obtendo nome do arquivo"
        intInStr = VBLibrary.VB6Methods.Len6(strNomeCompletoArquivo)
        Do While intInStr > 0
            If Mid(strNomeCompletoArquivo, intInStr, 1) = "\" Then Exit Do
            intInStr -= 1
        Loop
        strPath = Mid(strNomeCompletoArquivo, intInStr + 1)


        ' Writes into the current row of glfDados, so a row must already exist, for example one
        ' added with Insert. IN_COMPACTADO is always 0 here and DT_GRAVACAO takes the current
        ' time.
        NM_ARQUIVO = strPath
        DS_EXTENSAO = strExtensao
        NR_SIZE = sngSize
        DT_ARQUIVO = CDate(strData)
        IN_COMPACTADO = 0
        DT_GRAVACAO = Now

        MontaRegistroDoArquivo = True

    End Function

    ''' <summary>
    ''' Lets the user pick a folder, then writes the stored file there under its saved name and
    ''' returns the full path. It returns an empty string for ID 0, a cancelled choice, or a refused
    ''' overwrite.
    ''' </summary>
    Public Function ArquivoDownload(ByVal parID As Double) As String
        Dim objDialogos As New SULibrary.clsDialogos
        Dim strArquivoOrigem As String = ""
        Dim strArquivoDestino As String = ""
        Dim strInstrucaoSQL As String = ""
        

        ArquivoDownload = ""

        If parID = 0 Then : Exit Function : End If

        ' The Obtem result is not checked, so the name and extension used below come from whatever
        ' row is current afterwards.
        Obtem(parID)
        objDialogos.Titulo = "Selecione a pasta de destino"
        ' With no stored extension a fixed list of types is offered; otherwise the filter is
        ' limited to the stored one.
        If DS_EXTENSAO = "" Then
            objDialogos.Filtro = "*.pdf, *.txt, *.jpg, *.bmp"
        Else
            objDialogos.Filtro = "*." & DS_EXTENSAO
        End If
        ' When NM_ARQUIVO is empty only the origin is set and the destination stays empty, so the
        ' check after this block returns an empty string.
        If NM_ARQUIVO = "" Then
            strArquivoOrigem = objDialogos.SelecionaArquivo(0)
        Else
            strArquivoOrigem = objDialogos.SelecionaPasta(0)
            If strArquivoOrigem = "" Then : Exit Function : End If
            strArquivoDestino = strArquivoOrigem & "\" & NM_ARQUIVO
        End If
        If strArquivoDestino = "" Then : Exit Function : End If

        ' Asks before overwriting an existing file; the answer value 7 leaves without writing.
        If Dir6(strArquivoDestino, FileAttribute.Normal) <> "" Then
            If supFMsgBox("Existe o arquivo " & strArquivoDestino & Chr(13) & "Deseja sobreescrever?", 36, 0) = 7 Then
                'Sair
                Exit Function
            End If
        End If

        strInstrucaoSQL = "SELECT SB_ARQUIVO" & " FROM " & "ARQUIVO"
        strInstrucaoSQL = strInstrucaoSQL & " WHERE ID = " & CStr(parID)

        ' The returned path is not checked; the destination is returned even if the read showed an
        ' error message.
        zzzArquivoBancoDadosLer(strInstrucaoSQL, "SB_ARQUIVO", strArquivoDestino)

        ArquivoDownload = strArquivoDestino

    End Function

    ''' <summary>
    ''' Opens a stored file in its associated program. The file sits in glbDiretorioTemp under
    ''' parArquivo, and a copy already there is reused instead of being read from the table again.
    ''' </summary>
    Public Sub ArquivoVisualiza(ByVal parFrm As VBLibrary.VB6Form, ByVal parID As Double, ByVal parArquivo As String)
        Dim strNomeCompletoArquivo As String = ""
        Dim strInstrucaoSQL As String = ""

        If parID = 0 Then : Exit Sub : End If

        strInstrucaoSQL = "SELECT SB_ARQUIVO" & " FROM " & "ARQUIVO"
        strInstrucaoSQL = strInstrucaoSQL & " WHERE ID = " & CStr(parID)
        ' From here on errors are ignored, so a failed read still leads to the launch attempt
        ' below.
        On Error Resume Next
        If Dir6(glbDiretorioTemp & parArquivo, FileAttribute.Normal) = "" Then
            strNomeCompletoArquivo = zzzArquivoBancoDadosLer(strInstrucaoSQL, "SB_ARQUIVO", glbDiretorioTemp & parArquivo)
        Else
            strNomeCompletoArquivo = glbDiretorioTemp & parArquivo
        End If

        ' The hourglass pointer covers only the ShellExecute call and is reset right after.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        zzzChamaAplicativoAssociado(parFrm, strNomeCompletoArquivo, 0)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub


    ''' <summary>
    ''' Runs parSQL, takes the binary column parCampo from its first row and writes it to
    ''' parNomeArquivo. It returns that path, or an empty string when there is no row, the field is
    ''' empty, or the recordset cannot be created. Errors after the handler is set show a translated
    ''' message box.
    ''' </summary>
    Private Function zzzArquivoBancoDadosLer(ByVal parSQL As String, ByVal parCampo As String, ByVal parNomeArquivo As String) As String

        On Error GoTo zzzArquivoBancoDadosLer_Erro

        ' Size of each GetChunk read, in bytes.
        Const zzMaxChunk As Short = 16384

        '"Cria a fonte de dados"
        Dim rdoDados As VBLibrary.DAORecordset
        Dim strArquivo As String
        Dim sqlDados As String
        Dim bytArquivo() As Byte
        Dim intOpen As Short
        Dim lngSizeArquivo As Integer
        Dim intChunks As Integer
        Dim intLoop As Integer
        Dim intChunkSizeFinal As Short
        Dim intChunkSize As Short

        sqlDados = parSQL

        zzzArquivoBancoDadosLer = ""

        If Not supCreateRecordset(sqlDados, 0, Nothing, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Instantaneo, glbPlataforma, rdoDados) Then : Exit Function : End If

        ' No row or an empty field ends the read before any file is touched, so an existing file
        ' at parNomeArquivo is kept in those cases.
        If rdoDados.EOF Then
            rdoDados.Close()
            Exit Function
        Else
            If rdoDados.Item(parCampo).FieldSize = 0 Then : Exit Function : End If
        End If

        '"Grava arquivo em disco para ser acessado pelas aplicações do Windows."
        '"Apagando arquivo para evitar erro de compartilhamento de arquivo."
        On Error Resume Next
        ' Any older file is deleted first, ignoring errors if it does not exist, so that the
        ' binary write does not append to or mix with old content.
        Kill(parNomeArquivo)
        On Error GoTo zzzArquivoBancoDadosLer_Erro
        strArquivo = parNomeArquivo

        '"Grava arquivo no disco."
        intOpen = FreeFile6(0)
        FileOpen6(intOpen, strArquivo, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)
        zzzArquivoBancoDadosLer = strArquivo

        ' Retrieve the data in 16K chunks until all the data is retrieved
        intChunkSize = zzMaxChunk
        lngSizeArquivo = rdoDados.Item(parCampo).FieldSize
        ' Splits the field into full chunks plus a remainder. For 40000 bytes: 40000 \ 16384 = 2
        ' and 40000 Mod 16384 = 7232, so the loop reads 16384 at 0, 16384 at 16384 and 7232 at
        ' 32768.
        intChunks = lngSizeArquivo \ intChunkSize
        intChunkSizeFinal = lngSizeArquivo Mod intChunkSize
        intChunkSize = zzMaxChunk
        ' The loop runs intChunks + 1 times; the last pass uses the remainder, which is 0 when the
        ' size is an exact multiple of 16384.
        For intLoop = 0 To intChunks
            If intLoop = intChunks Then
                intChunkSize = intChunkSizeFinal
            End If
            bytArquivo = rdoDados.Item(parCampo).GetChunk(intLoop * zzMaxChunk, intChunkSize)
            ' Each chunk is appended at the current file position, so chunks must be written in
            ' offset order.
            FilePut6(intOpen, bytArquivo, -1L, False, False)
        Next intLoop

        FileClose6((intOpen)) '"Fecha arquivo"

        rdoDados.Close()


        Exit Function


zzzArquivoBancoDadosLer_Erro:

        supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)

    End Function
    ''' <summary>
    ''' Asks the Windows shell to "open" the file or URL with the form as owner window. It returns
    ''' True when ShellExecute reports success, and otherwise shows a message for the code and
    ''' returns False.
    ''' </summary>
    Public Function zzzChamaAplicativoAssociado(ByVal Frm As VBLibrary.VB6Form, ByVal URL As Object, ByVal WindowStyle As Object) As Object

        Dim leHWND As Integer
        Dim leReturn As Short
        Dim tmpAction As String
        Dim tmpURL As String
        Dim tmpNull As Integer

        leHWND = Frm.hWnd
        tmpAction = "open"

        tmpURL = URL
        tmpNull = 0
        'chama a aplicação
        leReturn = ShellExecuteForExplore(leHWND, tmpAction, tmpURL, tmpNull, tmpNull, AppWinStyle.NormalFocus)
        zzzChamaAplicativoAssociado = False

        ' ShellExecute returns a value above 32 on success, so 32 itself still falls into the
        ' error cases below.
        If leReturn < 0 Or leReturn > 32 Then
            zzzChamaAplicativoAssociado = True
            Exit Function
        Else
            ' The codes match the SE_ERR_ and ERROR_ constants declared further down; any code not
            ' listed gets a generic message that includes the number.
            Select Case leReturn
                Case 0
                    supSMsgBox("Não há espaço em memória para abrir o aplicativo.", 48 + 0)
                    Exit Function

                Case 2
                    supSMsgBox("Arquivo não encontrado.", 48 + 0)
                    Exit Function

                Case 3
                    supSMsgBox("Diretório não encontrado.", 48 + 0)
                    Exit Function

                Case 11
                    supSMsgBox("Arquivo inválido ou corrompido.", 48 + 0)
                    Exit Function

                Case 5
                    supSMsgBox("Sem permissão de acesso ao arquivo ou pasta.", 48 + 0)
                    Exit Function

                Case 27
                    supSMsgBox("Não há nenhum aplicativo associado a este formato de arquivo.", 48 + 0)
                    Exit Function

                Case 30
                    supSMsgBox("O arquivo não pode ser aberto porque está em uso.", 48 + 0)
                    Exit Function

                Case 29
                    supSMsgBox("O arquivo não pode ser aberto, ocorreu erro de DDE.", 48 + 0)
                    Exit Function

                Case 28
                    supSMsgBox("O arquivo não pode ser aberto, esgotou o tempo de espera.", 48 + 0)
                    Exit Function

                Case 32
                    supSMsgBox("O arquivo não pode ser aberto, dynamic-link library não foi encontrada.", 48 + 0)
                    Exit Function

                Case 31
                    supSMsgBox("Não há nenhum aplicativo associado a este formato de arquivo.", 48 + 0)
                    Exit Function

                Case 8
                    supSMsgBox("Não há espaço em memória para abrir o aplicativo.", 48 + 0)
                    Exit Function

                Case 26
                    supSMsgBox("Ocorreu violação de compartilhamento de memória.", 48 + 0)
                    Exit Function

                Case Else
                    supSMsgBox(" O seu aplicativo está com problemas. Verifique se o seu aplicativo esta corretamente instalado!(Error " & CStr(leReturn) & ")", 48 + 0)
                    Exit Function
            End Select
        End If


    End Function
    ''' <summary>
    ''' ANSI shell and image-list calls used by zzzCarregaIcone to draw a file type's icon.
    ''' </summary>
    Private Declare Function SHGetFileInfo Lib "shell32" Alias "SHGetFileInfoA" (ByVal pszPath As String, ByVal dwFileAttributes As Integer, ByRef pSHInfo As SHFILEINFO, ByVal cbFileInfo As Integer, ByVal uFlags As Integer) As Integer
    Private Declare Function ImageList_Draw Lib "comctl32.dll" (ByVal himl As Integer, ByVal i As Integer, ByVal hDCDest As Integer, ByVal x As Integer, ByVal Y As Integer, ByVal Flags As Integer) As Integer
    ''' <summary>
    ''' Managed layout of the shell's SHFILEINFO. Both name fields must be fixed-length buffers
    ''' (MAX_PATH and 80 characters) so the native call can write into them.
    ''' </summary>
    Friend Structure SHFILEINFO
        Implements System.ICloneable
        Dim hIcon As Integer ' : icon
        Dim iIcon As Integer ' : icon index
        Dim dwAttributes As Integer ' : SFGAO_ flags
        Dim szDisplayName As VBLibrary.VB6FixedString
        Dim szTypeName As VBLibrary.VB6FixedString

        ''' <summary>
        ''' A structure cannot declare a parameterless constructor, so a dummy Boolean argument is
        ''' used to run InitializeUDT.
        ''' </summary>
        Public Sub New(ByVal dummyArg As Boolean)
            InitializeUDT()
        End Sub

        Public Sub InitializeUDT()
            szDisplayName = New VBLibrary.VB6FixedString(MAX_PATH)
            szTypeName = New VBLibrary.VB6FixedString(80)
        End Sub

        ''' <summary>
        ''' Copies the structure and then swaps in cloned fixed-string fields, so the copy gets its
        ''' own buffers.
        ''' </summary>
        Public Function Clone() As SHFILEINFO
            Dim objCopia As SHFILEINFO = Me
            objCopia.szDisplayName = szDisplayName.Clone()
            objCopia.szTypeName = szTypeName.Clone()
            Return objCopia
        End Function

        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
            Return Clone()
        End Function
    End Structure
    Const MAX_PATH As Short = 260
    Const ILD_TRANSPARENT As Short = 1
    Const SHGFI_DISPLAYNAME As Short = &H200
    Const SHGFI_EXETYPE As Short = &H2000
    Const SHGFI_SYSICONINDEX As Short = &H4000
    Const SHGFI_LARGEICON As Short = &H0
    Const SHGFI_SMALLICON As Short = &H1
    Const SHGFI_SHELLICONSIZE As Short = &H4
    Const SHGFI_TYPENAME As Short = &H400
    Const SHGFI_USEFILEATTRIBUTES As Short = &H10
    ''' <summary>
    ''' Flag set passed with SHGFI_USEFILEATTRIBUTES. SHGFI_SMALLICON is not included, and
    ''' SHGFI_LARGEICON is 0, so large icons are requested.
    ''' </summary>
    Const BASIC_SHGFI_FLAGS As Integer = SHGFI_DISPLAYNAME Or SHGFI_EXETYPE Or SHGFI_SYSICONINDEX Or SHGFI_SHELLICONSIZE Or SHGFI_TYPENAME
    ''' <summary>
    ''' Creates an empty file named TEMPicon with the given extension in glbDiretorioTemp, replacing
    ''' any earlier one, and returns its path. Errors are ignored, so the path is returned even if
    ''' creation failed.
    ''' </summary>
    Function zzzCriaArquivoIcone(ByVal parExtensao As String) As String
        Dim intArquivo As Short
        Dim strArquivo As String

        On Error Resume Next
        zzzCriaArquivoIcone = ""
        intArquivo = FreeFile6(0)
        strArquivo = glbDiretorioTemp & "TEMPicon." & parExtensao
        Kill(strArquivo)
        FileOpen6(intArquivo, strArquivo, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)
        FileClose6((intArquivo)) '"Fecha arquivo"
        zzzCriaArquivoIcone = strArquivo
    End Function
    ''' <summary>
    ''' Clears the picture box, asks the shell for the system icon index of parArquivo's type, and
    ''' draws that icon at 0,0 on the box's device context. It returns the box's resulting image.
    ''' </summary>
    Function zzzCarregaIcone(ByRef parArquivo As String, ByVal parPicture As VBLibrary.VB6PictureBox) As Image
        Dim vlrRet As Integer
        Dim leSHGetFileInfo As New SHFILEINFO(True)
        parPicture.Picture = VBLibrary.VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
        ' With SHGFI_SYSICONINDEX the return value is the system image list handle, which is then
        ' passed to ImageList_Draw together with iIcon.
        vlrRet = SHGetFileInfo(parArquivo, 0, leSHGetFileInfo, VBLibrary.VB6Methods.Len6(leSHGetFileInfo), BASIC_SHGFI_FLAGS Or SHGFI_USEFILEATTRIBUTES)
        vlrRet = ImageList_Draw(vlrRet, leSHGetFileInfo.iIcon, parPicture.hDC, 0, 0, ILD_TRANSPARENT)
        zzzCarregaIcone = parPicture.Image
    End Function


    ''' <summary>
    ''' Named ShellExecute and system error codes matching the numbers handled in
    ''' zzzChamaAplicativoAssociado.
    ''' </summary>
    Private Const cMAX_PATH As Short = 260
    Private Const ERROR_NOASSOC As Short = 31
    Private Const ERROR_FILE_NOT_FOUND As Integer = 2
    Private Const ERROR_PATH_NOT_FOUND As Integer = 3
    Private Const ERROR_BAD_FORMAT As Integer = 11
    Private Const ERROR_OUT_OF_MEM As Short = 0
    Private Const SE_ERR_ACCESSDENIED As Short = 5
    Private Const SE_ERR_ASSOCINCOMPLETE As Short = 27
    Private Const SE_ERR_DDEBUSY As Short = 30
    Private Const SE_ERR_DDEFAIL As Short = 29
    Private Const SE_ERR_DDETIMEOUT As Short = 28
    Private Const SE_ERR_DLLNOTFOUND As Short = 32
    Private Const SE_ERR_FNF As Short = 2
    Private Const SE_ERR_NOASSOC As Short = 31
    Private Const SE_ERR_PNF As Short = 3
    Private Const SE_ERR_OOM As Short = 8
    Private Const SE_ERR_SHARE As Short = 26
    Private Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" (ByVal nBufferLength As Integer, ByVal lpBuffer As String) As Integer
    Private Declare Function FindExecutable Lib "shell32.dll" Alias "FindExecutableA" (ByVal lpFile As String, ByVal lpDirectory As String, ByVal lpResult As String) As Integer
    Private Declare Function CreateProcessA Lib "kernel32" (ByVal lpApplicationName As String, ByVal lpCommandLine As String, ByVal lpProcessAttributes As Integer, ByVal lpThreadAttributes As Integer, ByVal bInheritHandles As Integer, ByVal dwCreationFlags As Integer, ByVal lpEnvironment As Integer, ByVal lpCurrentDirectory As String, ByRef lpStartupInfo As STARTUPINFO, ByRef lpProcessInformation As PROCESS_INFORMATION) As Integer

    ''' <summary>
    ''' Same ANSI ShellExecute entry point declared twice. This form takes parameters and directory
    ''' as ByRef Integer, so the caller's zero-valued variables are passed by address instead of as
    ''' strings.
    ''' </summary>
    Private Declare Function ShellExecuteForExplore Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByRef lpParameters As Integer, ByRef lpDirectory As Integer, ByVal nShowCmd As Integer) As Integer
    Private Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer


    ''' <summary>
    ''' The DAL must be created before Class_Initialize_VB6, because the initial load calls it.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        glfArquivoDAL = New clsArquivoDAL
        glfErro = ""

        Call Class_Initialize_VB6()

    End Sub


End Class
