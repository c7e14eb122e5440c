' Writes a nested timing log to a text file. LOG_Prepara must run first to set the file name,
' frequency and depth. Each LOG_Inicio pushes a counter reading, and a matching LOG_Termino pops
' it.
Imports VBLibrary

Public Module modInstrumentalizacao

  Public Sub subGeraLOGContabilizacao2(pcdOperacao As Int16, Optional pMensagem As String = "", Optional pArquivoPrepara As String = "")
    Try
    Catch ex As Exception

    End Try

  End Sub

  Private locnmArquivo As String = ""

  Public Sub LOG_Print(parMsg As String)
    Dim locGeral As Short

    locGeral = VB6FileMethods.FreeFile6(0)
    VB6FileMethods.FileOpen6(locGeral, locnmArquivo, OpenMode.Append, OpenAccess.Default, OpenShare.Default, -1)

    ' The timestamp gets two fractional digits from Timer. Messages are indented three spaces per
    ' level below 1, so depth 3 gives 6 spaces.
    VB6FileMethods.FilePrintLine6(locGeral, VB6Methods.Format6(Now, "DD/MM/YYYY HH:MM:SS", 0, 0) & "." & Right(VB6Methods.Format6(VB6Methods.Timer6(), "#0.00", 0, 0), 2) & Space((locContador - 1) * 3) & parMsg)

    VB6FileMethods.FileClose6(locGeral)
  End Sub

  Private locFrequencia As Long

  Private Declare Function QueryPerformanceFrequency Lib "kernel32" (ByRef lpPerformanceCount As Long) As Boolean
  Private Declare Function QueryPerformanceCounter Lib "kernel32" (ByRef lpFrequency As Long) As Boolean

  ''' <summary>
  ''' Slot N holds the start reading for depth N, allowing up to 1000 nested levels.
  ''' </summary>
  Private locTimer(1000) As Long
  Private locContador As Short

  Public Sub LOG_Prepara(parMsg As String, parnmArquivo As String)

    locContador = 1
    locnmArquivo = parnmArquivo

    QueryPerformanceFrequency(locFrequencia)

    LOG_Print(parMsg)

  End Sub


  Public Sub LOG_Inicio(parMsg As String)
    locContador = locContador + 1

    QueryPerformanceCounter(locTimer(locContador))

    LOG_Print("INÍCIO  [" & locContador & "] - " & parMsg)

  End Sub

  Public Sub LOG_Termino(Optional parMsg As String = "")
    Dim locContXY As Long
    QueryPerformanceCounter(locContXY)

    ' Elapsed = (now − start) / frequency, rounded to 4 places. For example, 25,000,000 ticks at
    ' 10,000,000 per second gives 2.5000 segundos.
    LOG_Print("TÉRMINO [" & locContador & "] - " & VB6Methods.Format6(VB6Methods.Round6(CDec(locContXY - locTimer(locContador)) / locFrequencia, 4), "0.0000", 0, 0) & " segundos - " & parMsg)

    locContador = locContador - 1
  End Sub


End Module
