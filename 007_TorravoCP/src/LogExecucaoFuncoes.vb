' Writes an optional timing trace of nested code blocks to a per-user, per-day text file. Iniciar
' reads the LOGEXECUCAOFUNCOES switch from CPODBC.INI and opens the root block. Each AbrirBloco
' raises a depth counter and stores its message and start time under that depth. FecharBloco
' prints the elapsed milliseconds for the current depth and then lowers it, so blocks must close
' in reverse order of opening. All state is shared, so one trace runs per process.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VisualBasic6_Support

Public Class LogExecucaoFuncoes

    Private Class Itens
        Public Property Mensagem As String
        Public Property Tempo As DateTime
    End Class

    Shared glfExecutarLog As Boolean
    Shared glfContador As Integer
    Shared glfTimer As New Dictionary(Of Integer, Itens)
    Shared glfnmArquivo As String = ""

    Private Shared Function VerificarLogHabilitadoIni() As Boolean

        Dim lnmArquivoIni As String = ""
        Dim lerrCodigo As Integer
        Dim lsNmChave As String = ""

        lnmArquivoIni = glbCaminhoDiretorio & "\CPODBC.INI"
        lsNmChave = Space(128)

        ' Returns the number of characters copied into the 128-character buffer; a key value of 1
        ' enables the log, e.g. "1" gives length 1 and CInt 1.
        lerrCodigo = GetPrivateProfileString("LOG", "LOGEXECUCAOFUNCOES", "", lsNmChave, 128, lnmArquivoIni)

        If lerrCodigo > 0 Then
            Return CInt(Left(lsNmChave, lerrCodigo)) = 1
        End If

        Return False

    End Function

    Public Shared Sub Iniciar()

        glfExecutarLog = False
        If VerificarLogHabilitadoIni() Then
            glfContador = 0
            ' The four-digit user code and the day in the name make all runs of one user on one
            ' day append to the same file.
            glfnmArquivo = App6.Path & "\LogUsoSistemaCP_usr" & Format6(glbcdUsuarioAutentica, "0000", 0, 0) & Format6(Now(), "_ddMMyyyy", 0, 0) & ".txt"
            glfExecutarLog = True
            AbrirBloco("Iniciar")
        End If

    End Sub

    Public Shared Sub Finalizar()

        If glfContador > 0 Then
            FecharBloco()
        End If
        glfExecutarLog = False

    End Sub

    Public Shared Sub AbrirBloco(parMensagem As String)
        If glfExecutarLog Then
            glfContador += 1
            If Not glfTimer.ContainsKey(glfContador) Then
                glfTimer.Add(glfContador, New Itens() With {.Mensagem = parMensagem, .Tempo = ObterHorario()})
            End If
            ImprimirMensagem(String.Format("INÍCIO  [{0}] - {1}", glfContador, parMensagem))
        End If
    End Sub

    Public Shared Sub FecharBloco()
        If glfExecutarLog Then
            Dim lIntervalo As TimeSpan = ObterHorario().Subtract(glfTimer(glfContador).Tempo)
            ImprimirMensagem(String.Format("TÉRMINO [{0}] - {1} - {2} milisegundos.", glfContador, glfTimer(glfContador).Mensagem, lIntervalo.TotalMilliseconds))
            glfTimer.Remove(glfContador)
            glfContador -= 1
        End If
    End Sub

    Private Shared Sub ImprimirMensagem(parMsg As String)

        Dim glfnrArquivo As Integer
        glfnrArquivo = FreeFile6(0)
        FileOpen6(glfnrArquivo, glfnmArquivo, OpenMode.Append, OpenAccess.Default, OpenShare.Default, -1)
        ' Lines are indented three spaces per level beyond the first, so depth 3 gets 6 spaces.
        ' The fraction shown is the hundredths of Timer6, taken as the last two digits of its
        ' "#0.00" format.
        FilePrintLine6(glfnrArquivo, Format6(Now(), "DD/MM/YYYY HH:MM:SS", 0, 0) & "." & Right(Format6(Timer6(), "#0.00", 0, 0), 2) & " " & Space((glfContador - 1) * 3) & parMsg)
        FileClose6(glfnrArquivo)

    End Sub

    Private Shared Function ObterHorario() As DateTime
        Return Now()
    End Function

End Class ''*** LogExecucaoFuncoes ***''
