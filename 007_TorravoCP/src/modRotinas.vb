Imports System.IO

''' <summary>
''' CP's shared routines module, as each of the suite's systems has one: its single instances
''' (glbRotinas, glbGenericas), the last error code, IsNull and SendKeys under the names the VB6
''' code used, and the profile (INI) and temporary-file routines the screens call as VB6 called
''' Windows, here over the files themselves so that they also work where Windows is not there.
''' </summary>
Public Module modRotinas

    Public glbGenericas As New SULibrary.clsGenericas
    Public glbRotinas As New clsRotinas
    Public glbErro As Integer
    Public glbInd As Short
    ' Uma mensagem está sendo mostrada (a validação que a mostrou segura a saída do campo)
    Public glbMsgBoxAtivo As Boolean
    ' A configuração do relatório (os campos compartilhados de ConfiguracaoRelatorio) pelo nome global com que relatórios a leem
    Public ReadOnly glbConfiguracaoRelatorio As New ConfiguracaoRelatorio
    ' VB6's Empty: callers compare texts with it and pass it where no value is given.
    Public ReadOnly Empty As Object = Nothing

    ''' <summary>VB6's IsNull: True for a database null (or Nothing), through the library's test.</summary>
    Public Function IsNull(ByVal Value As Object) As Boolean
        Return SULibrary.modSUSQL.supIsNull(Value)
    End Function

    ''' <summary>VB's Day(data): the day of the month. The project imports System.Windows.Forms, whose
    ''' Day enum would otherwise take the callers' Day(...).</summary>
    Public Function Day(ByVal parData As Date) As Integer
        Return DateAndTime.Day(parData)
    End Function

    ''' <summary>VB's SendKeys, through the library's.</summary>
    Public Sub SendKeys(ByVal parString As String, Optional ByVal parWait As Boolean = False)
        SULibrary.modSULIB.supSendKeys(parString, parWait)
    End Sub

    ''' <summary>
    ''' The value of an entry of a profile (INI) file into lpReturnedString (at most nSize - 1
    ''' characters, then a null), lpDefault when the file, section or entry is missing; returns the
    ''' number of characters copied, as Windows' routine does.
    ''' </summary>
    Public Function GetPrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String,
                                            ByRef lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
        Dim valor As String = If(lpDefault, "")
        Dim caminho = CaminhoPerfil(lpFileName)
        If File.Exists(caminho) Then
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
            If File.Exists(caminho) Then linhas.AddRange(File.ReadAllLines(caminho, System.Text.Encoding.Default))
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
            File.WriteAllLines(caminho, linhas, System.Text.Encoding.Default)
            Return 1
        Catch ex As IOException
            Return 0
        Catch ex As UnauthorizedAccessException
            Return 0
        End Try
    End Function

    ''' <summary>The temporary folder into lpBuffer (ending in a separator); returns its length.</summary>
    Public Function GetTempPath(ByVal nBufferLength As Integer, ByRef lpBuffer As String) As Integer
        Dim pasta = Path.GetTempPath()
        lpBuffer = pasta & ChrW(0) & New String(" "c, Math.Max(0, nBufferLength - pasta.Length - 1))
        Return pasta.Length
    End Function

    ''' <summary>
    ''' Creates an empty file with a new name made of the prefix and a number in the folder given,
    ''' into lpTempFileName; returns that number (0 when it cannot be created).
    ''' </summary>
    Public Function GetTempFileName(ByVal lpszPath As String, ByVal lpPrefixString As String, ByVal wUnique As Integer, ByRef lpTempFileName As String) As Integer
        Dim pasta = CaminhoPerfil(If(lpszPath, "").TrimEnd(ChrW(0), " "c))
        Dim prefixo = Left(If(lpPrefixString, ""), 3)
        Dim numero = If(wUnique <> 0, wUnique And &HFFFF, Environment.TickCount And &HFFFF)
        For tentativa = 0 To &HFFFF
            Dim nome = Path.Combine(pasta, prefixo & Hex(numero) & ".tmp")
            If wUnique <> 0 OrElse Not File.Exists(nome) Then
                Try
                    If wUnique = 0 Then File.WriteAllBytes(nome, New Byte() {})
                    lpTempFileName = nome
                    Return numero
                Catch ex As IOException
                    Return 0
                End Try
            End If
            numero = (numero + 1) And &HFFFF
        Next
        Return 0
    End Function

    ''' <summary>The window handle of the control that has the focus (0 when none has).</summary>
    Public Function GetFocus() As Integer
        Dim janela = Form.ActiveForm
        Do While janela IsNot Nothing AndAlso janela.ActiveMdiChild IsNot Nothing
            janela = janela.ActiveMdiChild
        Loop
        If janela Is Nothing Then Return 0
        Dim controle As Control = janela.ActiveControl
        Do While TypeOf controle Is ContainerControl AndAlso DirectCast(controle, ContainerControl).ActiveControl IsNot Nothing
            controle = DirectCast(controle, ContainerControl).ActiveControl
        Loop
        Return If(controle Is Nothing, janela.Handle.ToInt32(), controle.Handle.ToInt32())
    End Function

    ''' <summary>A profile file's path with the Windows separators this machine may not take.</summary>
    Private Function CaminhoPerfil(ByVal parCaminho As String) As String
        If String.IsNullOrEmpty(parCaminho) Then Return parCaminho
        Return parCaminho.Replace("\"c, Path.DirectorySeparatorChar)
    End Function

End Module
