' Shows the eSocial extractor log entries returned by an interop object in a read-only grid and
' can export them to a semicolon-separated text file. Form_Load disables the save and delete
' buttons and builds the grid columns. The first Form_Paint then fills the grid, guarded by
' glfidPrimeiravez. The grid's dataset, glfGrid.Dados, is the shared state: loading fills it, the
' Limpa button empties it, and the export walks it from the first record to the last. This means
' the grid must be created in Form_Load before any load or export runs.
#Region " Imports "
Imports Microsoft.VisualBasic.FileIO.FileSystem


Imports SysDataAccess
Imports SUFW
Imports SuTelas
Imports SULibrary.SUConsts
Imports SULibrary
Imports SUControls
Imports SuSeguranca
Imports SuGlobalRN
Imports GPLib
Imports GPLIBNET
Imports GARMETIX.eSocial.Model
Imports GARMETIX.Commons
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Methods

Imports GARMETIX.eSocial.eSocialFila.ExtratorLog

#End Region


Public Class frmeSocialExtrator_log
    Inherits frmBase

#Region "Variáveis"
    Private glftpInscricaoEmpresaAtual As Short
    Private glfnrInscricaoEmpresaAtual As Double
    Private glfEmpresaAgrupadora As Short
    ''' <summary>
    ''' Set in Form_Load and cleared on the first paint, so the log is fetched only once and not on
    ''' every repaint.
    ''' </summary>
    Private glfidPrimeiravez As Boolean
    ''' <summary>
    ''' The grid wrapper whose Dados dataset holds the displayed rows; loading, clearing and
    ''' exporting all work on this one instance.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData
    ''' <summary>
    ''' A new interop instance is created on each call to CarregaGridExtrator_Log.
    ''' </summary>
    Private eSocialExtratorLogDLL As eSocialExtratorLog_Interop

#End Region

#Region "Métodos"
    ''' <summary>
    ''' Writes a header line, then one line per dataset record with the fields joined by "; ".
    ''' Output mode replaces any existing eSocialExtratorLog.txt. The "#########0" mask prints the
    ''' id without padding, so id 7 becomes "7; " followed by the date and the remaining fields.
    ''' </summary>
    Private Sub GravaArquivoExtrator_Log()
        Dim linha, CaminhoArquivo As String
        Try
            ' The file goes into the directory returned by RetornaDiretorioEmpresa, and that same
            ' path is shown to the user afterwards.
            CaminhoArquivo = RetornaDiretorioEmpresa()

            Dim arq As Short
            arq = FreeFile6(0)
            FileOpen6(arq, CaminhoArquivo & ("\eSocialExtratorLog.txt"), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

            ' Loading leaves the cursor on the last record. Without this rewind, the loop would
            ' write only that record before hitting EOF.
            glfGrid.Dados.MoveFirst()

            ' The header columns follow the same order as the fields appended in the loop below.
            linha = "Id ; Data; Tipo; Mensagem; ServeName; Log; Callsite; Exception"
            FilePrintLine6(arq, linha)
            Do While Not glfGrid.Dados.EOF
                linha = Format6(glfGrid.Dados.FieldByName("id").AsInteger, "#########0", 0, 0)
                linha = linha & "; " & Format6(glfGrid.Dados.FieldByName("Data").AsString, "dd/MM/yyyy hh:mm:ss", 0, 0)
                linha = linha & "; " & glfGrid.Dados.FieldByName("Tipo").AsString
                linha = linha & "; " & glfGrid.Dados.FieldByName("Mensagem").AsString
                linha = linha & "; " & glfGrid.Dados.FieldByName("ServerName").AsString
                linha = linha & "; " & glfGrid.Dados.FieldByName("Log").AsString
                linha = linha & "; " & glfGrid.Dados.FieldByName("Callsite").AsString
                linha = linha & "; " & glfGrid.Dados.FieldByName("Exception").AsString

                FilePrintLine6(arq, linha)
                glfGrid.Dados.MoveNext()
            Loop
            FileClose6(arq)
            supSMsgBox("Arquivo eSocialExtratorLog.txt, salvo na pasta: " & CaminhoArquivo, vbExclamation)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Clears the grid and refills it from ObterListaExtratorLog, copying one model's properties
    ''' into each inserted row. The grid is cleared before the empty check, so an empty list leaves
    ''' the grid blank. In that case the user sees a message, the wait panel is hidden and the
    ''' pointer is restored before exiting.
    ''' </summary>
    Private Sub CarregaGridExtrator_Log()
        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        eSocialExtratorLogDLL = New eSocialExtratorLog_Interop()
        pnlMsg.Visible = True
        Try
            pnlMsg.Caption = "Aguarde... Processando"
            ' Yields to the message loop so the panel caption repaints before the fetch blocks the
            ' UI thread.
            DoEvents6()

            Dim listaLog As List(Of ExtratorLogModel) = eSocialExtratorLogDLL.ObterListaExtratorLog()
            glfGrid.Dados.DeleteAll()

            If listaLog.Count <= 0 Then
                supSMsgBox("Não existe dados para Consultar!", vbExclamation)
                pnlMsg.Visible = False
                Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            For Each registroLog As ExtratorLogModel In listaLog
                ' The caption shows the current record's ID and is repainted on each pass, giving
                ' progress feedback during long loads.
                pnlMsg.Caption = "Aguarde... Carregando Registro Número: " & registroLog.ID
                DoEvents6()

                glfGrid.Dados.Insert()
                glfGrid.Dados.FieldByName("id").AsInteger = registroLog.ID
                glfGrid.Dados.FieldByName("Data").AsDate = Format6(registroLog.Logged, "dd/MM/yyyy hh:mm:ss", 0, 0)
                glfGrid.Dados.FieldByName("Tipo").AsString = registroLog.Level
                glfGrid.Dados.FieldByName("Mensagem").AsString = registroLog.Message
                glfGrid.Dados.FieldByName("ServerName").AsString = registroLog.ServerName
                glfGrid.Dados.FieldByName("Log").AsString = registroLog.Logger
                glfGrid.Dados.FieldByName("Callsite").AsString = registroLog.Callsite
                glfGrid.Dados.FieldByName("Exception").AsString = registroLog.Exception
            Next

            ' Ends positioned on the last inserted row, which is why the export has to call
            ' MoveFirst.
            glfGrid.Dados.MoveLast()
            glfGrid.MontaGrid()
            glfGrid.Atualiza()
            pnlMsg.Visible = False
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the read-only column layout: inserting and deleting rows are disabled, and every
    ''' column is non-editable. The column names here must match the FieldByName keys used by the
    ''' load and the export, or those lookups will not find their fields.
    ''' </summary>
    Private Sub GradeInicializa()
        glfGrid = New clsGridData
        glfGrid.Grid = trgGrade
        glfGrid.PermiteExcluirRegistros = False
        glfGrid.PermiteInserirRegistros = False
        glfGrid.ExcluirLinhaVaziaAoSair = False

        glfGrid.AdicionaColuna("id", enuGridColumnType.gdrInteger, "ID")
        With glfGrid.ColunaPorNome("id")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 10
            .TipoColuna = enuGridColumnType.gdrInteger
            .Mascara = ("####")
            .AlinhamentoTitulo = SUGridAlignment.Center
            .AlinhamentoConteudo = SUGridAlignment.Center
        End With

        glfGrid.AdicionaColuna("Data", enuGridColumnType.gdrDate, "Data")
        With glfGrid.ColunaPorNome("Data")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 30
            .AlinhamentoTitulo = SUGridAlignment.Left
            .AlinhamentoConteudo = SUGridAlignment.Left
        End With

        glfGrid.AdicionaColuna("Tipo", enuGridColumnType.gdrInteger, "Tipo")
        With glfGrid.ColunaPorNome("Tipo")
            .Editavel = False
            .Visivel = True
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Largura = 10
            .AlinhamentoConteudo = SUGridAlignment.Center
            .AlinhamentoTitulo = SUGridAlignment.Center
        End With

        glfGrid.AdicionaColuna("Mensagem", enuGridColumnType.gdrDate, "Mensagem")
        With glfGrid.ColunaPorNome("Mensagem")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 300
            .AlinhamentoTitulo = SUGridAlignment.Auto
            .AlinhamentoConteudo = SUGridAlignment.Auto
        End With

        glfGrid.AdicionaColuna("ServerName", enuGridColumnType.gdrDate, "Server Name")
        With glfGrid.ColunaPorNome("ServerName")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 30
            .AlinhamentoTitulo = SUGridAlignment.Auto
            .AlinhamentoConteudo = SUGridAlignment.Auto
        End With

        glfGrid.AdicionaColuna("Log", enuGridColumnType.gdrDate, "Log")
        With glfGrid.ColunaPorNome("Log")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 300
            .AlinhamentoTitulo = SUGridAlignment.Auto
            .AlinhamentoConteudo = SUGridAlignment.Auto
        End With

        glfGrid.AdicionaColuna("Callsite", enuGridColumnType.gdrDate, "Callsite")
        With glfGrid.ColunaPorNome("Callsite")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 150
            .AlinhamentoTitulo = SUGridAlignment.Auto
            .AlinhamentoConteudo = SUGridAlignment.Auto
        End With

        glfGrid.AdicionaColuna("Exception", enuGridColumnType.gdrDate, "Exception")
        With glfGrid.ColunaPorNome("Exception")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 150
            .AlinhamentoTitulo = SUGridAlignment.Auto
            .AlinhamentoConteudo = SUGridAlignment.Auto
        End With


        ' Renders the empty grid so the columns are visible before the first paint loads any data.
        glfGrid.MontaGrid()
        glfGrid.Atualiza()
    End Sub

    ''' <summary>
    ''' Turns off the delete and save buttons, matching what Form_Load sets.
    ''' </summary>
    Private Sub Habilita()
        sbbButtonBar.ButtonEnabled("Exclui") = False
        sbbButtonBar.ButtonEnabled("Grava") = False
    End Sub


#End Region

#Region "Eventos Form"

    Private Sub Form_Load()
        Try
            glfidPrimeiravez = True
            ajustaPropriedadesPadrao(Me)
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
            Call GradeInicializa()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loading is deferred to the first paint so the form is already on screen while the wait panel
    ''' and hourglass are shown.
    ''' </summary>
    Private Sub Form_Paint()
        Try
            If glfidPrimeiravez Then
                glfidPrimeiravez = False
                supLimpaForm(Me)
                ' Forces the cleared form to redraw before the blocking load starts.
                Me.Refresh()

                Call CarregaGridExtrator_Log()
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

    End Sub

    ''' <summary>
    ''' Empties only the grid's dataset. A later export would then write just the header line, and
    ''' the data comes back only if the form is reopened, because the first-paint flag is already
    ''' cleared.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            glfGrid.Dados.DeleteAll()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Dispatches on the result of supVerificaErro. daIgnora resumes by retrying the failing
    ''' statement, daAborta clears the form, and daAbortaSub takes no action here.
    ''' </summary>
    Private Sub subTrataErro()

        Select Case supVerificaErro(Err)
            Case daErros.daIgnora
                Resume
            Case daErros.daAborta
                supLimpaForm(Me)
            Case daErros.daAbortaSub
        End Select

    End Sub


#End Region

#Region "Eventos Extratos"

    ''' <summary>
    ''' Custom toolbar buttons are routed by their caption string, and only the export caption is
    ''' handled. Any other caption, or one that differs in spelling, falls through without effect.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento
                Case ("Exportar para Arquivo TXT")
                    GravaArquivoExtrator_Log()
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region
End Class
