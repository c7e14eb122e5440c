' Closes the external notifications window when the last module is shut, and records notifications
' through NotificacaoServico. subFinalizaNotificacoes finds that window by its title. It then
' rebuilds the module-level list of module captions through subListAllModules and subAddModule. It
' posts WM_CLOSE only when no other module window from that list is found. The finalizing routines
' query NOTIFICACAO for entries nobody has closed yet and, for each one, send a new notification
' through subEnviarNotificacao whose finalize id points at it; no notification is written for
' exercise years before 2016.
Imports System.Runtime.InteropServices
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary.modSUSQL

Public Module modNotificacoes
    Private Const NOTIFICACOES_WINDOW_TITLE As String = "CPNotificacoes"
    Private Const WM_CLOSE As Short = &H10S
    Private Const SYNCHRONIZE As Integer = &H100000
    ''' <summary>
    ''' Captions of the module main windows, rebuilt on each check; slot 0 is left empty, so real
    ''' entries start at index 1.
    ''' </summary>
    Dim glfModulesCaptions() As String
    Private Declare Function OpenProcess Lib "kernel32" (ByVal dwDesiredAccess As Integer, ByVal bInheritHandle As Integer, ByVal dwProcessID As Integer) As Integer
    Private Declare Function GetWindowThreadProcessId Lib "user32" (ByVal hWnd As Integer, ByRef lpdwProcessId As Integer) As Integer
    Private Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
    Private Declare Function PostMessage Lib "user32" Alias "PostMessageA" (ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As Integer) As Integer
    Private Declare Function GetWindowText Lib "user32" Alias "GetWindowTextA" (ByVal hWnd As Integer, ByVal lpString As String, ByVal cch As Integer) As Integer

    ''' <summary>
    ''' Looks up a top-level window by exact title with any class and returns 0 when none exists,
    ''' because the function result is only set on a hit. Callers pass a literal for hWindow, so
    ''' only the return value carries the handle.
    ''' </summary>
    Private Function GetWindowsHandle(ByRef WindowName As String, ByRef hWindow As Integer) As Integer
        Try
            hWindow = FindWindow(vbNullString, WindowName)
            If hWindow = 0 Then Exit Function
            GetWindowsHandle = hWindow
        Catch ex As Exception
            MsgBox6("O aplicativo CPNotificacoes.exe não foi localizado.", vbExclamation, Nothing)
        End Try
    End Function
    ''' <summary>
    ''' Asks the window with the given title to close by posting WM_CLOSE, which returns without
    ''' waiting for the other process; DoEvents6 then lets pending messages be processed.
    ''' </summary>
    Private Sub TerminateTask(ByRef app_name As String)
        Dim hWindow As Integer
        Dim hProcess As Integer
        Dim ProcID As Integer
        Dim RC As Integer

        hWindow = GetWindowsHandle(app_name, 0)
        If hWindow > 0 Then
            RC = GetWindowThreadProcessId(hWindow, ProcID)
            hProcess = OpenProcess(SYNCHRONIZE, False, ProcID)
            RC = PostMessage(hWindow, WM_CLOSE, 0, 0)
            DoEvents6()
        End If
    End Sub
    Public Sub subInicializaNotificacoes()
        Try
        Catch ex As Exception
            MsgBox6("Não foi possível inicializar o aplicativo de Notificações do CP." & vbNewLine & vbNewLine & "Erro: " & Err.Description, vbExclamation, Nothing)
        End Try
    End Sub

    Private Sub subListAllModules()
        Dim strNomeModulo As String

        ' Resets the list to one empty slot so that repeated checks don't accumulate captions.
        ReDim glfModulesCaptions(0)
        Call subAddModule(funRetornaNomeMDIPrincipal("CPCETIL"))
        Call subAddModule(funRetornaNomeMDIPrincipal("IACETIL"))
        Call subAddModule(funRetornaNomeMDIPrincipal("ORCETIL"))
        ' The caption added after each sugRetornaDadosModulo call is whatever strNomeModulo holds
        ' once that call returns.
        Call sugRetornaDadosModulo(enumModulo.DFCETIL, strNomeModulo, "", "", 0)
        Call subAddModule(strNomeModulo)
        Call sugRetornaDadosModulo(enumModulo.BCO, strNomeModulo, "", "", 0)
        Call subAddModule(strNomeModulo)
        Call sugRetornaDadosModulo(enumModulo.REINFCP, strNomeModulo, "", "", 0)
        Call subAddModule(strNomeModulo)
        Call subAddModule(funRetornaNomeMDIPrincipal("RFCETIL"))
        Call subAddModule(funRetornaNomeMDIPrincipal("STCETIL"))
        Call subAddModule(funRetornaNomeMDIPrincipal("CPADM"))
    End Sub

    ''' <summary>
    ''' Grows the array by one and stores the caption at the new last index, optionally with a
    ''' suffix; for example, caption "X" with the flag set and glbnmPrefeitura "  Y " gives "X - Y".
    ''' </summary>
    Private Sub subAddModule(parModuleCaption As String, Optional parAddPrefeitura As Boolean = False)
        ReDim Preserve glfModulesCaptions(UBound6(glfModulesCaptions, 1) + 1)
        glfModulesCaptions(UBound6(glfModulesCaptions, 1)) = parModuleCaption & If(parAddPrefeitura, " - " & Trim(glbnmPrefeitura), "")
    End Sub
    Public Sub subFinalizaNotificacoes(parMDICaption As String)
        If GetWindowsHandle(NOTIFICACOES_WINDOW_TITLE, 0) <> 0 Then
            ' The window is closed only outside development mode, under a client licence, and when
            ' the caller's module is the last one open.
            If (Not fugModoDesenvolvimento()) AndAlso (fugLicencaUsoCliente()) Then
                If uniqueModuleOpened(parMDICaption) Then
                    Call TerminateTask(NOTIFICACOES_WINDOW_TITLE)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True unless some listed caption other than the caller's own matches an open window.
    ''' For example, closing one module while another listed module is still open yields False, and
    ''' the notifications window stays open.
    ''' </summary>
    Private Function uniqueModuleOpened(parMDICaption As String) As Boolean
        Dim srt_ModuleCaption As String
        Dim Count As Short

        srt_ModuleCaption = parMDICaption
        uniqueModuleOpened = True
        Call subListAllModules()

        For Count = LBound6(glfModulesCaptions, 1) To UBound6(glfModulesCaptions, 1)
            If glfModulesCaptions(Count) <> srt_ModuleCaption Then
                ' Empty entries, including slot 0 and any name lookup that gave nothing, are
                ' skipped so they never match a window.
                If glfModulesCaptions(Count) <> "" And GetWindowsHandle(glfModulesCaptions(Count), 0) > 0 Then
                    uniqueModuleOpened = False
                    Exit For
                End If
            End If
        Next
    End Function
    Public Sub subFinalizaNotificacoesGeraisEmAberto()
        Dim rstRecordSet As DAORecordset
        Dim Id As Long
        ' There is nothing to finalize for exercises before 2016, which matches
        ' subEnviarNotificacao skipping inserts for those years.
        If glbExercicio < 2016 Then
            Exit Sub
        End If

        ' Selects notifications that no other row finalizes and that are not finalizers
        ' themselves, excluding the Action type; if the query fails, the routine simply returns.
        If Not supConsultaSQL("SELECT id, inTipo FROM NOTIFICACAO" &
                " WHERE (SELECT TOP 1 1 FROM NOTIFICACAO FINALIZADOR WHERE FINALIZADOR.cdFinalizaId = NOTIFICACAO.id) IS NULL" &
                "   AND cdFinalizaId IS NULL" &
                "   AND inTipo <> " & EToolTipType.Action,
                0, glbDataBasePAODBC, rstRecordSet) Then Exit Sub
        With rstRecordSet

            Do Until .EOF
                ' Closes each open notification by inserting one of the same type whose finalize
                ' id is its id; the new id returned in Id is not used.
                Call subEnviarNotificacao(.Item("inTipo").Value, "GARMETIX CP - Atualização de Informações finalizada", "Atualização de release do sistema.", .Item("Id").Value, "", Id)
                .MoveNext()
            Loop

            .Close()
        End With
    End Sub
    Public Sub subFinalizaNotificacoesContabilizacaoEmAberto()
        Dim rstRecordSet As DAORecordset
        Dim Id As Long
        If glbExercicio < 2016 Then
            Exit Sub
        End If

        ' Works like the general routine but only for Action notifications, and only when the
        ' notification's user has no row in CONTABILIZACAO_FILA with status 2.
        If Not supConsultaSQL("SELECT id, inTipo, DS_USUARIO FROM NOTIFICACAO" &
                " WHERE (SELECT TOP 1 1 FROM NOTIFICACAO FINALIZADOR WHERE FINALIZADOR.cdFinalizaId = NOTIFICACAO.id) IS NULL" &
                "   AND cdFinalizaId IS NULL" &
                "   AND inTipo = " & EToolTipType.Action &
                "   AND NOT EXISTS (SELECT 1 FROM CONTABILIZACAO_FILA Fila " &
                "                    WHERE Fila.DS_USUARIO = NOTIFICACAO.DS_USUARIO" &
                "                      AND Fila.STATUS = " & 2 &
                "                  )",
                0, glbDataBasePAODBC, rstRecordSet) Then Exit Sub
        With rstRecordSet

            Do Until .EOF
                ' The user is carried over, so the closing notification belongs to the same user
                ' as the one it finalizes.
                Call subEnviarNotificacao(.Item("inTipo").Value, "Encerramento de Notificação", "Atualização de release do sistema.", .Item("Id").Value, .Item("DS_USUARIO").Value, Id)
                .MoveNext()
            Loop

            .Close()

        End With
    End Sub

    'Central de Notificação do Portal
    Public Function subEnviarNotificacao(parTipo As GARMETIX.Financeira.Dominio.EToolTipType,
                                         parTitulo As String, parTexto As String, parFinalizaId As Integer,
                                         parUsuario As String,
                                         ByRef parIDNotificacao As Long) As Boolean

        ' Cleared first so callers see 0 whenever no notification is recorded, including the
        ' pre-2016 early return that still reports success.
        parIDNotificacao = 0

        If glbExercicio < 2016 Then Return True

        Dim notificacao As NotificacaoViewModel
        notificacao = New NotificacaoViewModel(parTipo, parTitulo, parTexto, parFinalizaId, parUsuario)

        Try

            Dim servicoNotificacao = New NotificacaoServico(False)

            If Not servicoNotificacao.Adicionar(notificacao, glbDataBasePAODBC) Then
                Return False
            End If

            Dim notifixacaoUltimaDIncluida As NotificacaoViewModel
            ' The new id is read back as the most recently inserted notification rather than taken
            ' from Adicionar, so it relies on no other insert landing between the two calls.
            notifixacaoUltimaDIncluida = servicoNotificacao.ObterUltimaNotificacaoInserida(glbDataBasePAODBC)
            If notifixacaoUltimaDIncluida Is Nothing OrElse notifixacaoUltimaDIncluida.id = 0 Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi inserida nenhuma notificação.")
            End If

            parIDNotificacao = notifixacaoUltimaDIncluida.id
            Return True

        Catch ex As Exception
            ' Any exception from the service is reported through sugTrataMensagensSistema and
            ' turned into a False result.
            sugTrataMensagensSistema(ex)
            Return False
        End Try

    End Function

End Module
