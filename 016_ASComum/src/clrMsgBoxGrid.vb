' Controls a message dialog that shows a description, a titled grid of rows and either an OK
' button or Yes/No buttons. Callers store display options through ShowForm or the properties;
' nothing is drawn until the first Form_Paint, which runs ShowFormInterno once and moves focus to
' cmdNao or cmdOK. The grid reads each cell on demand through trgAprovacao_Fetch from the shared
' glfMensagem container, and the TXT export writes that same container. The button handlers set
' locResultado and close the form, and callers read the answer through Resultado.
Imports System.IO
Imports SULibrary
Imports SUControls
Partial Public Class clrMsgBoxGrid
    Inherits SUControlador
    ''' <summary>
    ''' This is True only after cmdSim is clicked; cmdNao, cmdOK and Escape leave it at its current
    ''' value, which is False by default.
    ''' </summary>
    Private locResultado As Boolean
    Const EM_GETLINECOUNT As Short = &HBA
    ''' <summary>
    ''' Form_Load sets this to True and the first Paint clears it, so the one-time layout in
    ''' Form_Paint does not run again when the form repaints.
    ''' </summary>
    Private glfPrimeiraVez As Boolean
    ''' <summary>
    ''' This holds the rows shown in the grid. The Fetch and FetchToolTip handlers move its Index to
    ''' the requested row, and the export writes its full text.
    ''' </summary>
    Private glfMensagem As clsContainer = New clsContainer
    Private _Descricao As String
    Private _TituloGrid As String
    Private _DadosGrid As clsContainer
    Private _Questionamento As Boolean
    ''' <summary>
    ''' These defaults match the Optional defaults of ShowForm, so setting the properties directly
    ''' gives the same result as calling ShowForm without the optional arguments.
    ''' </summary>
    Private _ExportaTXT As Boolean = False
    Private _CentralizaForm As Boolean = True
    Private _AjustarTamanhoColunaPeloConteudo As Boolean = False
    Private _AjustarTamanhoFormularioPelasColunas As Boolean = False
    Private _ConfiguracoesColuna As clsContainer = Nothing
    Private _Informacao As Boolean = False
    Private _ApresentaIconeWeb As Integer

    Private Declare Ansi Function SendMessageLong Lib "user32" Alias "SendMessageA" (ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

    Public Property Descricao As String
        Get
            Return _Descricao
        End Get
        Set(value As String)
            _Descricao = value
        End Set
    End Property

    Public Property TituloGrid As String
        Get
            Return _TituloGrid
        End Get
        Set(value As String)
            _TituloGrid = value
        End Set
    End Property

    Public Property DadosGrid As clsContainer
        Get
            Return _DadosGrid
        End Get
        Set(value As clsContainer)
            _DadosGrid = value
        End Set
    End Property

    Public Property Questionamento As Boolean
        Get
            Return _Questionamento
        End Get
        Set(value As Boolean)
            _Questionamento = value
        End Set
    End Property

    Public Property ExportaTXT As Boolean
        Get
            Return _ExportaTXT
        End Get
        Set(value As Boolean)
            _ExportaTXT = value
        End Set
    End Property

    Public Property CentralizaForm As Boolean
        Get
            Return _CentralizaForm
        End Get
        Set(value As Boolean)
            _CentralizaForm = value
        End Set
    End Property

    Public Property AjustarTamanhoColunaPeloConteudo As Boolean
        Get
            Return _AjustarTamanhoColunaPeloConteudo
        End Get
        Set(value As Boolean)
            _AjustarTamanhoColunaPeloConteudo = value
        End Set
    End Property

    Public Property AjustarTamanhoFormularioPelasColunas As Boolean
        Get
            Return _AjustarTamanhoFormularioPelasColunas
        End Get
        Set(value As Boolean)
            _AjustarTamanhoFormularioPelasColunas = value
        End Set
    End Property

    Public Property ConfiguracoesColuna As clsContainer
        Get
            Return _ConfiguracoesColuna
        End Get
        Set(value As clsContainer)
            _ConfiguracoesColuna = value
        End Set
    End Property

    Public Property Informacao As Boolean
        Get
            Return _Informacao
        End Get
        Set(value As Boolean)
            _Informacao = value
        End Set
    End Property

    Public Property ApresentaIconeWeb As Integer
        Get
            Return _ApresentaIconeWeb
        End Get
        Set(value As Integer)
            _ApresentaIconeWeb = value
        End Set
    End Property

    ''' <summary>
    ''' The property has no declared type, so it is Object. The setter converts with CBool, so a
    ''' value that cannot convert raises an error, and the getter always returns the stored Boolean.
    ''' </summary>
    Public Property Resultado
        Get
            Return locResultado
        End Get
        Set(value)
            locResultado = CBool(value)
        End Set
    End Property

    ''' <summary>
    ''' The output is the description text, a blank line, the grid header followed by a colon (only
    ''' when the header is not empty), and then the container text. On desktop the user picks the
    ''' file and the code confirms it with a message. Otherwise the file goes to Ocorre.txt in the
    ''' application path and is opened for the user.
    ''' </summary>
    Public Sub btnExportaTXT_Click()
        Dim loc_file_nbr As Short ' Use a unused file number.
        Dim locMensagem As String = ""
        'cria o arquivo
        On Error GoTo TrataErro
        Dim caminhoArquivo As String
        If supAmbienteDesktop() Then
            dlgTexto.InitDir = supCaminhoAplicacao()
            ' With CancelError set, cancelling the save dialog raises an error. The error jumps to
            ' TrataErro, so the export ends without writing anything.
            dlgTexto.CancelError = True
            dlgTexto.Flags = &H2
            dlgTexto.ShowSave()
            caminhoArquivo = dlgTexto.FileName
        Else
            caminhoArquivo = Path.Combine(supCaminhoAplicacao(), "Ocorre.txt")
        End If

        ' FreeFile returns a file number that is not in use, and this number ties together the
        ' FileOpen, PrintLine and FileClose calls below.
        loc_file_nbr = FreeFile()
        FileOpen(loc_file_nbr, caminhoArquivo, OpenMode.Output)
        'grava os campos dos fields do gContainer para gerar o arquivo
        locMensagem = txtDescricao.Text
        PrintLine(loc_file_nbr, locMensagem)
        PrintLine(loc_file_nbr, "")
        If trgAprovacao.Header <> "" Then
            locMensagem = trgAprovacao.Header & ":"
            PrintLine(loc_file_nbr, locMensagem)
        End If
        locMensagem = fugContainerToString(glfMensagem)
        PrintLine(loc_file_nbr, locMensagem)
        'Fecha o arquivo.
        FileClose(loc_file_nbr)
        If (supAmbienteDesktop() = True) Then
            supSMsgBox("Arquivo gerado com sucesso." & vbCrLf & caminhoArquivo, vbInformation)
        Else
            supAbreArquivo(Form, caminhoArquivo)
        End If
' Any error in the routine ends up here, and the routine returns without showing a message.
TrataErro:
    End Sub

    Public Sub cmdNao_Click()
        locResultado = False : supFechaForm(Form)
    End Sub

    ''' <summary>
    ''' OK gives the same False result as No, so in the non-question mode the caller always gets
    ''' False when the dialog closes.
    ''' </summary>
    Public Sub cmdOK_Click()
        locResultado = False : supFechaForm(Form)
    End Sub

    Public Sub cmdSim_Click()
        locResultado = True : supFechaForm(Form)
    End Sub

    ''' <summary>
    ''' This only stores the arguments. The form is laid out later, at its first Paint, and
    ''' ApresentaIconeWeb is not set here.
    ''' </summary>
    Public Sub ShowForm(parDescricao As String, parTituloGrid As String, parDadosGrid As clsContainer, parQuestionamento As Boolean, Optional parExportaTXT As Boolean = False,
                        Optional parCentralizaForm As Boolean = True, Optional parAjustarTamanhoColunaPeloConteudo As Boolean = False,
                        Optional parAjustarTamanhoFormularioPelasColunas As Boolean = False, Optional parConfiguracoesColuna As clsContainer = Nothing,
                        Optional parInformacao As Boolean = False)
        Me.Descricao = parDescricao
        Me.TituloGrid = parTituloGrid
        Me.DadosGrid = parDadosGrid
        Me.Questionamento = parQuestionamento
        Me.ExportaTXT = parExportaTXT
        Me.CentralizaForm = parCentralizaForm
        Me.AjustarTamanhoColunaPeloConteudo = parAjustarTamanhoColunaPeloConteudo
        Me.AjustarTamanhoFormularioPelasColunas = parAjustarTamanhoFormularioPelasColunas
        Me.ConfiguracoesColuna = parConfiguracoesColuna
        Me.Informacao = parInformacao
    End Sub
    ''' <summary>
    ''' For each row and field, the code counts down from the value's length to the largest number
    ''' of "a" characters whose TextWidth fits within the value's width, then adds 1. Example: a
    ''' 4-character value where "aaaa" is too wide but "aaa" fits gives 3 + 1 = 4. An empty value
    ''' skips the loop and gives 1. The code leaves parDadosGrid positioned at EOF.
    ''' </summary>
    Private Sub subCarregaTamanhoMaximoColunas(ByVal parTamanhoColunas As clsContainer, ByVal parDadosGrid As clsContainer)
        Dim locTamanhoSerTestada As Integer
        Dim locTamanhoJaCalculado As Integer
        Dim loc_indCampoDadosGrid As Short
        ' The schema is created only when the container is empty. A caller can therefore pass a
        ' new container, or reuse one so that widths from several grids combine into a single
        ' maximum.
        If parTamanhoColunas.FieldCount = 0 Then
            parTamanhoColunas.AddField("NomeColuna")
            parTamanhoColunas.AddField("TamanhoColuna", enuContainerDataType.AsInteger)
        End If
        parDadosGrid.MoveFirst()
        Do While parDadosGrid.EOF = False
            For loc_indCampoDadosGrid = 1 To parDadosGrid.FieldCount
                locTamanhoSerTestada = Len(parDadosGrid.Field(loc_indCampoDadosGrid).AsString)
                Do While locTamanhoSerTestada > 0
                    If CObj(Form).TextWidth(StrDup(locTamanhoSerTestada, "a")) <= CObj(Form).TextWidth(parDadosGrid.Field(loc_indCampoDadosGrid).AsString) Then
                        Exit Do
                    Else
                        locTamanhoSerTestada -= 1
                    End If
                Loop
                locTamanhoSerTestada += 1
                ' For a column already listed, the code keeps the larger width. For a new column,
                ' the width is at least the name length plus 2; for example, a column named "UG"
                ' gets at least 4.
                If parTamanhoColunas.Locate("NomeColuna", parDadosGrid.Field(loc_indCampoDadosGrid).Name) Then
                    If locTamanhoSerTestada > parTamanhoColunas.FieldByName("TamanhoColuna").AsInteger Then
                        parTamanhoColunas.FieldByName("TamanhoColuna").AsInteger = locTamanhoSerTestada
                    End If
                Else
                    parTamanhoColunas.Insert()
                    parTamanhoColunas.FieldByName("NomeColuna").AsString = parDadosGrid.Field(loc_indCampoDadosGrid).Name
                    If locTamanhoSerTestada > Len(parDadosGrid.Field(loc_indCampoDadosGrid).Name) + 2 Then
                        parTamanhoColunas.FieldByName("TamanhoColuna").AsInteger = locTamanhoSerTestada
                    Else
                        parTamanhoColunas.FieldByName("TamanhoColuna").AsInteger = Len(parDadosGrid.Field(loc_indCampoDadosGrid).Name) + 2
                    End If
                End If
            Next
            parDadosGrid.MoveNext()
        Loop
    End Sub

    Public Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        ' Escape closes the form without touching locResultado, so the caller sees whatever result
        ' was last set.
        If KeyCode = Keys.Escape Then supFechaForm(Form)
    End Sub

    Public Sub Form_Load()
        glfPrimeiraVez = True
        supAtribuiIcone(Form)
    End Sub

    Public Sub Form_Paint()
        If glfPrimeiraVez Then
            glfPrimeiraVez = False
            ShowFormInterno()
            ' Focus goes to No in question mode, so pressing Enter right away does not answer Yes.
            If Questionamento = True Then
                supVoltaCampo(cmdNao)
            Else
                supVoltaCampo(cmdOK)
            End If
        End If
    End Sub

    Public Sub Form_Unload()
        ' The form is closed explicitly only in the desktop environment.
        If supAmbienteDesktop() Then
            supFechaForm(Form)
        End If
    End Sub

    Public Sub trgAprovacao_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgAprovacao.Fetch
        Try
            ' For a hidden column, Value is left as passed in.
            If Not trgAprovacao.ColumnVisible(col) Then
            Else
                glfMensagem.Index = Row
                Select Case glfMensagem.Field(col).Name
                    Case "UG"
                        ' A UG value is padded with zeros to four digits, so 7 is shown as "0007".
                        Value = Format$(glfMensagem.Field(col).Value, "0000")
                    Case Else
                        Value = CStr(glfMensagem.Field(col).Value)
                End Select
            End If
        Catch myError As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' This moves the same shared Index as Fetch. It returns the raw value without UG formatting or
    ''' error handling.
    ''' </summary>
    Public Sub trgAprovacao_FetchToolTip(Row As Integer, col As Short, ColumnText As String, ByRef Value As String)
        glfMensagem.Index = Row
        Value = glfMensagem.Field(col).Value
    End Sub

    ''' <summary>
    ''' The form interface is passed to the base controller, and the other members use it through
    ''' Form.
    ''' </summary>
    Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub


    ''' <summary>
    ''' Among the handlers here, only trgAprovacao_Fetch has a Handles clause; the other event Subs
    ''' are public and have none.
    ''' </summary>
    Public WithEvents btnExportaTXT As ISUCommandButton
    Public WithEvents dlgTexto As SUCommonDialog
    Public WithEvents txtDescricao As ISUTextBox
    Public WithEvents trgAprovacao As ISUGrid
    Public WithEvents cmdNao As ISUCommandButton
    Public WithEvents cmdOK As ISUCommandButton
    Public WithEvents cmdSim As ISUCommandButton
    Public WithEvents frmFundo As ISUFrame
    Public WithEvents ImageAdvertencia As ISUControl
    Public WithEvents ImageQuestionamento As ISUControl
    Public WithEvents ImagemInformacao As ISUControl
End Class
