''' <summary>
''' The GP's shared routines module, as each of the suite's systems has one: its single instances
''' (glbRotinas, glbGenericas), the last error code, the Win32 declarations the screens call
''' unqualified, and IsNull, SendKeys and supTrataErro under the names the VB6 code used.
''' </summary>
Public Module modRotinas

    ''' <summary>MessageBox's Yes answer, as 016's and 038's modRotinas hold it.</summary>
    Public Const IDYES As Short = 6

    Public glbGenericas As New SULibrary.clsGenericas
    Public glbRotinas As New clsRotinas
    Public glbErro As Integer
    Public glbInd As Short

    Public Declare Function GetComputerName Lib "kernel32" Alias "GetComputerNameA" (ByVal lpBuffer As String, ByRef nSize As Integer) As Integer
    Public Declare Function GetCursorPos Lib "user32" (ByRef lpPoint As POINTAPI) As Integer
    Public Declare Function GetFocus Lib "user32" () As Integer
    Public Declare Function GetKeyState Lib "user32" (ByVal nVirtKey As Integer) As Short
    Public Declare Function GetMenu Lib "user32" (ByVal hWnd As Integer) As Integer
    Public Declare Function GetMenuItemCount Lib "user32" (ByVal hMenu As Integer) As Integer
    Public Declare Function GetMenuString Lib "user32" Alias "GetMenuStringA" (ByVal hMenu As Integer, ByVal wIDItem As Integer, ByVal lpString As String, ByVal nMaxCount As Integer, ByVal wFlag As Integer) As Integer
    Public Declare Function GetSubMenu Lib "user32" (ByVal hMenu As Integer, ByVal nPos As Integer) As Integer
    Public Declare Function GetVersion Lib "kernel32" () As Integer
    Public Declare Function GetWindowLong Lib "user32" Alias "GetWindowLongA" (ByVal hWnd As Integer, ByVal nIndex As Integer) As Integer
    Public Declare Function HtmlHelp Lib "hhctrl.ocx" Alias "HtmlHelpA" (ByVal hwndCaller As Integer, ByVal pszFile As String, ByVal uCommand As Integer, ByVal dwData As Integer) As Integer
    Public Declare Function PeekMessage Lib "user32" Alias "PeekMessageA" (ByRef lpMsg As MSG, ByVal hWnd As Integer, ByVal wMsgFilterMin As Integer, ByVal wMsgFilterMax As Integer, ByVal wRemoveMsg As Integer) As Integer
    Public Declare Function SetParent Lib "user32" (ByVal hWndChild As Integer, ByVal hWndNewParent As Integer) As Integer
    Public Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (ByVal hWnd As Integer, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer

    ''' <summary>VB6's IsNull: True for a database null (or Nothing), through the library's test.</summary>
    Public Function IsNull(ByVal Value As Object) As Boolean
        Return SULibrary.modSUSQL.supIsNull(Value)
    End Function

    ''' <summary>VB's Day, which the Day enum of System.Windows.Forms (imported by the project) would
    ''' hide from the calls Day(date).</summary>
    Public Function Day(ByVal DateValue As Date) As Integer
        Return DateAndTime.Day(DateValue)
    End Function

    ''' <summary>VB's SendKeys, through the library's.</summary>
    Public Sub SendKeys(ByVal parString As String, Optional ByVal parWait As Boolean = False)
        SULibrary.modSULIB.supSendKeys(parString, parWait)
    End Sub

    ''' <summary>The library's error report (shown, logged); True when the caller is to stop.</summary>
    Public Function supTrataErro(ByVal parErr As ErrObject, Optional ByVal parRotina As Object = Nothing) As Boolean
        Return SULibrary.modSULIB.supTrataErro(parErr, parRotina)
    End Function

    ''' <summary>The library's error report of a routine and its message (beside the one above,
    ''' which hides the library's of the same name).</summary>
    Public Function supTrataErro(ByVal parRotina As String, ByVal parMensagem As String) As Boolean
        Return SULibrary.modSULIB.supTrataErro(parRotina, parMensagem)
    End Function

    ''' <summary>
    ''' The value of an entry of a profile (INI) file into lpReturnedString (at most nSize - 1
    ''' characters, then a null), lpDefault when the file, section or entry is missing; returns the
    ''' number of characters copied, as Windows' routine does (over the file itself, as there is no
    ''' kernel32 here; the program's start reads its INI through it).
    ''' </summary>
    Public Function GetPrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String,
                                            ByRef lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
        Dim valor As String = If(lpDefault, "")
        Dim caminho = CaminhoPerfil(lpFileName)
        If System.IO.File.Exists(caminho) Then
            valor = SULibrary.modSUSQL.supRetornaValorEntradaINI(caminho, lpApplicationName, lpKeyName, valor)
        End If
        If nSize <= 0 Then Return 0
        If valor.Length > nSize - 1 Then valor = valor.Substring(0, nSize - 1)
        lpReturnedString = valor & ChrW(0) & New String(" "c, Math.Max(0, nSize - valor.Length - 1))
        Return valor.Length
    End Function

    ''' <summary>
    ''' Writes an entry of a profile (INI) file: replaces its value, or adds it at the end of its
    ''' section, or adds the section; creates the file when it does not exist. Returns 1 when
    ''' written, 0 when the file cannot be written.
    ''' </summary>
    Public Function WritePrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String,
                                              ByVal lpFileName As String) As Integer
        Try
            Dim caminho = CaminhoPerfil(lpFileName)
            Dim linhas As New List(Of String)
            If System.IO.File.Exists(caminho) Then linhas.AddRange(System.IO.File.ReadAllLines(caminho, System.Text.Encoding.Default))
            Dim inicio As Integer = -1
            For i = 0 To linhas.Count - 1
                If String.Equals(linhas(i).Trim(), "[" & lpApplicationName & "]", StringComparison.OrdinalIgnoreCase) Then inicio = i : Exit For
            Next
            If inicio < 0 Then
                linhas.Add("[" & lpApplicationName & "]")
                linhas.Add(lpKeyName & "=" & lpString)
            Else
                Dim fim = inicio + 1
                Dim gravou = False
                Do While fim < linhas.Count AndAlso Not linhas(fim).TrimStart().StartsWith("[")
                    Dim igual = linhas(fim).IndexOf("="c)
                    If igual > 0 AndAlso String.Equals(linhas(fim).Substring(0, igual).Trim(), lpKeyName, StringComparison.OrdinalIgnoreCase) Then
                        linhas(fim) = lpKeyName & "=" & lpString
                        gravou = True
                        Exit Do
                    End If
                    fim += 1
                Loop
                If Not gravou Then linhas.Insert(fim, lpKeyName & "=" & lpString)
            End If
            System.IO.File.WriteAllLines(caminho, linhas, System.Text.Encoding.Default)
            Return 1
        Catch ex As System.IO.IOException
            Return 0
        Catch ex As UnauthorizedAccessException
            Return 0
        End Try
    End Function

    ''' <summary>The profile file's path with the separators of this system.</summary>
    Private Function CaminhoPerfil(ByVal parCaminho As String) As String
        If String.IsNullOrEmpty(parCaminho) Then Return parCaminho
        Return parCaminho.Replace("\"c, System.IO.Path.DirectorySeparatorChar)
    End Function

End Module
