Imports System.IO
Imports System.Windows.Forms
Imports VBLibrary

''' <summary>The framework's routines for a program's session (the password given, the support
''' tables, whether it is alone on the database), its forms' height, values in a connect string,
''' files kept in a database column and the small helpers the programs share.</summary>
Partial Public Module modSULIB

    ''' <summary>1 once the user gave the password in this session (supOKSenha), else 0.</summary>
    Public glbInformouSenha As Short
    ''' <summary>Whether the program logs the use of its functions (read from its parameters).</summary>
    Public glbInUtilizacaoLog As Boolean
    ''' <summary>The routine running, as supTrataErro reports it.</summary>
    Public glbErroRotina As String = ""
    ''' <summary>Set by the programs while a text is edited in the general editor.</summary>
    Public glbEditGeral As Boolean

    ''' <summary>After a failed save: rolls back the transaction still open (its locks go with
    ''' it) and gives the user the normal mouse pointer back.</summary>
    Public Sub supSubLiberaGravacao()
        If modSUSQL.glbInTransacao Then modSUSQL.supRollback()
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>True when no other connection is open on the program's database (the program
    ''' may then do what needs it alone); else False, the user told when parMensagem.</summary>
    Public Function supUnicoUsuario(ByVal parPrograma As String, Optional ByVal parMensagem As Boolean = True) As Boolean
        Dim outros As Integer
        Try
            outros = CInt(modSUSQL.supValorSQL("SELECT COUNT(*) FROM sys.sysprocesses WHERE dbid = DB_ID() AND spid <> @@SPID", 128, Nothing, Nothing, 1))
        Catch ex As Exception
            outros = 1
        End Try
        If outros > 0 AndAlso parMensagem Then supSMsgBox("Há outros usuários utilizando o sistema" & If(String.IsNullOrEmpty(parPrograma), "", " (" & parPrograma & ")") & ".", MsgBoxStyle.Exclamation)
        Return outros = 0
    End Function

    ''' <summary>Creates the framework's tables (SULibrary.sql) missing from the program's
    ''' database; parAtualizou True when one was created. False, the user told, when it failed.</summary>
    Public Function supAtualizacaoTabelasSuporte(ByRef parAtualizou As Boolean) As Boolean
        parAtualizou = False
        Dim texto As String
        Using leitor As New StreamReader(GetType(modSULIB).Assembly.GetManifestResourceStream("SULibrary.sql"))
            texto = leitor.ReadToEnd()
        End Using
        Dim linhas = texto.Split({vbCrLf, vbLf}, StringSplitOptions.None).Where(Function(l) Not l.TrimStart().StartsWith("--"))
        For Each comando In String.Join(vbLf, linhas).Split(";"c).Select(Function(c) c.Trim()).Where(Function(c) c <> "")
            Dim tabela = System.Text.RegularExpressions.Regex.Match(comando, "CREATE TABLE\s+(\w+)", System.Text.RegularExpressions.RegexOptions.IgnoreCase).Groups(1).Value
            Try
                Using cmd = modSUSQL.ComandoComParametros(Nothing, "SELECT COUNT(*) FROM " & tabela & " WHERE 1 = 0")
                    cmd.ExecuteScalar()
                End Using
            Catch
                Try
                    Using cmd = modSUSQL.ComandoComParametros(Nothing, comando)
                        cmd.ExecuteNonQuery()
                    End Using
                    parAtualizou = True
                Catch ex As Exception
                    supSMsgBox("Não foi possível criar a tabela " & tabela & ": " & ex.Message, MsgBoxStyle.Critical)
                    Return False
                End Try
            End Try
        Next
        Return True
    End Function

    ''' <summary>The licence's expiry date: it always refuses (no licence is had here, glbDtExpiracao
    ''' stays expired), telling the user.</summary>
    Public Function supAtribuiDataExpiracao() As Boolean
        supSMsgBox("Não há licença de uso válida para este sistema.", MsgBoxStyle.Critical)
        Return False
    End Function

    ''' <summary>Marks the password as given in this session and shows the user on the main
    ''' window's status bar.</summary>
    Public Sub supOKSenha()
        glbInformouSenha = 1
        Dim principal = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.IsMdiContainer)
        If principal Is Nothing Then Exit Sub
        Dim barra = principal.Controls.OfType(Of StatusStrip)().FirstOrDefault()
        If barra IsNot Nothing AndAlso barra.Items.Count > 0 Then barra.Items(0).Text = glbnmUsuario
    End Sub

    ''' <summary>Sets the form's height (twips), no taller than the screen's working area.</summary>
    Public Sub supFormHeight(ByVal parForm As Form, ByVal parAltura As Integer)
        parForm.Height = Math.Min(VB6Support.TwipsToPixelsY(parAltura), Screen.FromControl(parForm).WorkingArea.Height)
    End Sub

    ''' <summary>The connect string with KEY=value set (replaced, or added at the end).</summary>
    Public Function supGravaParametro(ByVal parConexao As String, ByVal parChave As String, ByVal parValor As String) As String
        Dim partes = If(parConexao, "").Split(";"c).Where(Function(p) p.Trim() <> "").ToList()
        Dim novo = parChave & "=" & parValor
        Dim i = partes.FindIndex(Function(p) p.Contains("=") AndAlso String.Equals(p.Substring(0, p.IndexOf("="c)).Trim(), parChave, StringComparison.OrdinalIgnoreCase))
        If i >= 0 Then partes(i) = novo Else partes.Add(novo)
        Return String.Join(";", partes)
    End Function

    ''' <summary>The connect string as a table attached through ODBC takes it ("ODBC;" first).</summary>
    Public Function supTrataStringConexao(ByVal parConexao As String) As String
        parConexao = If(parConexao, "").Trim()
        Return If(parConexao.StartsWith("ODBC;", StringComparison.OrdinalIgnoreCase), parConexao, "ODBC;" & parConexao)
    End Function

    ''' <summary>The modulo 11 check digit of the number's digits (weights 2 to 9 from the right;
    ''' 10 and 11 give 0). A number with no digits gives -1, the user told when parDeveDarErro.</summary>
    Public Function supCalculaDigitoModulo11(ByVal parNumero As Object, Optional ByVal parDeveDarErro As Short = 0) As Short
        Dim digitos = New String(Convert.ToString(parNumero).Where(Function(c) Char.IsDigit(c)).ToArray())
        If digitos = "" Then
            If parDeveDarErro <> 0 Then supSMsgBox("Número inválido para o cálculo do dígito verificador.", MsgBoxStyle.Exclamation)
            Return -1
        End If
        Dim soma = 0, peso = 2
        For i = digitos.Length - 1 To 0 Step -1
            soma += (AscW(digitos(i)) - 48) * peso
            peso = If(peso = 9, 2, peso + 1)
        Next
        Dim digito = 11 - soma Mod 11
        Return CShort(If(digito >= 10, 0, digito))
    End Function

    ''' <summary>A value as text in SQL's form (a number with a point, no leading space).</summary>
    Public Function supStr(ByVal parValor As Object) As String
        Return Convert.ToString(parValor, Globalization.CultureInfo.InvariantCulture).Trim()
    End Function

    ''' <summary>Waits parMilissegundos, the windows still answering meanwhile.</summary>
    Public Sub supDelay(ByVal parMilissegundos As Integer)
        Dim relogio = Stopwatch.StartNew()
        Do While relogio.ElapsedMilliseconds < parMilissegundos
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>supSMsgBox for a long message: its title as given ("" or a number is the system's name).</summary>
    Public Function supSMsgBoxEx(ByVal parMensagem As String, Optional ByVal parEstilo As Integer = 0, Optional ByVal parTitulo As Object = Nothing) As MsgBoxResult
        Return supSMsgBox(parMensagem, parEstilo, If(TypeOf parTitulo Is String, CStr(parTitulo), ""))
    End Function

    ''' <summary>Puts the file's bytes in the (binary) column of the recordset's current row.
    ''' False, the user told, when the file cannot be read.</summary>
    Public Function supGravaArquivoBanco(ByVal parArquivo As String, ByVal parCampo As DAOField) As Boolean
        Try
            parCampo.Value = File.ReadAllBytes(parArquivo)
            Return True
        Catch ex As Exception
            supSMsgBox("Não foi possível ler o arquivo " & parArquivo & ": " & ex.Message, MsgBoxStyle.Exclamation)
            Return False
        End Try
    End Function

    ''' <summary>Writes the (binary or text) column's value to the file. False, the user told,
    ''' when the column is empty or the file cannot be written.</summary>
    Public Function supLeArquivoBanco(ByVal parArquivo As String, ByVal parCampo As DAOField) As Boolean
        Dim valor = parCampo.Value
        If valor Is Nothing OrElse IsDBNull(valor) Then Return False
        Try
            If TypeOf valor Is Byte() Then File.WriteAllBytes(parArquivo, CType(valor, Byte())) Else File.WriteAllText(parArquivo, CStr(valor))
            Return True
        Catch ex As Exception
            supSMsgBox("Não foi possível gravar o arquivo " & parArquivo & ": " & ex.Message, MsgBoxStyle.Exclamation)
            Return False
        End Try
    End Function
End Module
