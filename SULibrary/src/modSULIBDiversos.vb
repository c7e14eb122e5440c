Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Windows.Forms

''' <summary>The framework's routines for starting a program (its INI, its database, its release),
''' look-ups over the shared query or over a container, and the messages of the framework's errors.</summary>
Partial Public Module modSULIB

    ''' <summary>The program's full release ("5.22.01.00"), set when it starts.</summary>
    Public glbVersaoRelease As String = ""

    ''' <summary>The error of a text (VB's description) as the user reads it.</summary>
    Public Function supRetornaErroTraduzido(ByVal parDescricao As String, Optional ByVal parDetalhado As Boolean = False) As String
        Return If(parDescricao, "")
    End Function

    ''' <summary>Finds the program's INI file: parArquivoINI as given, or the file of that name in
    ''' the program's folder; parArquivoINI then holds the full path. False (and the user told,
    ''' unless parMensagem is False) when there is none.</summary>
    Public Function supLePathSistema(ByVal parBanco As String, ByRef parArquivoINI As String, Optional ByVal parMensagem As Boolean = True) As Boolean
        Dim candidatos = {parArquivoINI, Path.Combine(supCaminhoAplicacao(), Path.GetFileName(If(parArquivoINI, "")))}
        For Each c In candidatos
            If Not String.IsNullOrEmpty(c) AndAlso File.Exists(c) Then
                parArquivoINI = Path.GetFullPath(c)
                Return True
            End If
        Next
        If parMensagem Then supSMsgBox("Arquivo de configuração não encontrado: " & parArquivoINI, MsgBoxStyle.Exclamation)
        Return False
    End Function

    ''' <summary>Opens the look-up window over the shared query (glbSQL, or glbNomeTabela's rows);
    ''' True when the user picked a row (its values in glbItemSelect).</summary>
    Public Function supConsultaTabela(Optional ByVal parNome As Object = Nothing, Optional ByVal parBanco As Object = Nothing) As Boolean
        Return supConsultaTabela2(If(parNome Is Nothing, "", CStr(parNome)), glbSQL, 0, TryCast(parBanco, VBLibrary.DAODatabase))
    End Function

    ''' <summary>Opens the look-up window over a container's rows (parLargura twips wide, 0 for the
    ''' window's width); True when the user picked a row (its glbRetorno values in glbItemSelect).</summary>
    Public Function supConsultaTabelaContainer(ByVal parContainer As clsContainer, Optional ByVal parLargura As Single = 0) As Boolean
        glbItemSelect = ""
        Using frm = modSUFORMS.frmConsultaTabela
            frm.Carrega(parContainer.ComoTabela(), parLargura)
            Return frm.ShowDialog() = DialogResult.OK
        End Using
    End Function
End Module

Partial Public Module modSUSQL

    ''' <summary>Opens the program's database (glbDataBaseODBC, also glbDatabase) from the [ODBC32]
    ''' section of its INI file; True when it opened.</summary>
    Public Function supAbreBancoDadosODBC(ByVal parArquivoINI As String) As Boolean
        Return supAbreBancoDadosODBC(parArquivoINI, "ODBC32")
    End Function

    ''' <summary>The same, from the named section of the INI file.</summary>
    Public Function supAbreBancoDadosODBC(ByVal parArquivoINI As String, ByVal parSecao As String) As Boolean
        Dim banco As VBLibrary.DAODatabase = Nothing
        Try
            If Not supAbreBancoDadosODBC(parArquivoINI, parSecao, banco) Then Return False
        Catch ex As Exception
            glbMensagemErroODBC = ex.Message
            supSMsgBox("Não foi possível abrir o banco de dados: " & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try
        glbDataBaseODBC = banco
        glbDatabase = banco
        Return True
    End Function
End Module

Partial Public Module modSUCRYPTO

    ''' <summary>Encrypts a text the way supDescriptografaXOR reads it: each character becomes the
    ''' 3-digit code of its XOR with the XOR of the key's characters.</summary>
    Public Function supCriptografaXOR(ByVal parTexto As String, ByVal parChaveCrypto As String) As String
        If String.IsNullOrEmpty(parChaveCrypto) OrElse String.IsNullOrEmpty(parTexto) Then Return ""
        Dim chave = 0
        For Each c In parChaveCrypto
            chave = chave Xor Asc(c)
        Next
        Dim sb As New StringBuilder()
        For Each c In parTexto
            sb.Append((Asc(c) Xor chave).ToString("000"))
        Next
        Return sb.ToString()
    End Function

    ''' <summary>Encrypts a text with a key (TripleDES whose key is the key's MD5), as Base64: the same
    ''' text and key give the same result, and supDescriptografaMD5 reads it back.</summary>
    Public Function supCriptografaMD5(ByVal parTexto As String, ByVal parChave As String) As String
        Using cifra = TripleDESDaChave(parChave), transformacao = cifra.CreateEncryptor()
            Dim bytes = Encoding.UTF8.GetBytes(If(parTexto, ""))
            Return Convert.ToBase64String(transformacao.TransformFinalBlock(bytes, 0, bytes.Length))
        End Using
    End Function

    ''' <summary>The text that supCriptografaMD5 encrypted with the same key ("" for an empty text).</summary>
    Public Function supDescriptografaMD5(ByVal parTexto As String, ByVal parChave As String) As String
        If String.IsNullOrEmpty(parTexto) Then Return ""
        Using cifra = TripleDESDaChave(parChave), transformacao = cifra.CreateDecryptor()
            Dim bytes = Convert.FromBase64String(parTexto)
            Return Encoding.UTF8.GetString(transformacao.TransformFinalBlock(bytes, 0, bytes.Length))
        End Using
    End Function

    Private Function TripleDESDaChave(ByVal parChave As String) As TripleDESCryptoServiceProvider
        Using md5 = System.Security.Cryptography.MD5.Create()
            Return New TripleDESCryptoServiceProvider With {.Key = md5.ComputeHash(Encoding.UTF8.GetBytes(If(parChave, ""))), .Mode = CipherMode.ECB, .Padding = PaddingMode.PKCS7}
        End Using
    End Function
End Module

''' <summary>The framework's signatures of texts and files.</summary>
Public Class clsSeguranca

    ''' <summary>The MD5 of a text, in hexadecimal.</summary>
    Public Function AssinaturaMD5EmString(ByVal parTexto As String) As String
        Using md5 = System.Security.Cryptography.MD5.Create()
            Return String.Concat(md5.ComputeHash(Encoding.UTF8.GetBytes(If(parTexto, ""))).Select(Function(b) b.ToString("X2")))
        End Using
    End Function

    ''' <summary>Raised before a user is deleted (the program removes its rows; Cancela keeps the user).</summary>
    Public Event ExcluiUsuario(ByVal parUsuario As Short, ByRef parCancela As Boolean)

    ''' <summary>The users and groups window: the users are the maker's sign-in, a plain stand-in
    ''' here, so there are none to administer (the user is told).</summary>
    Public Sub AdministraGruposeUsuarios()
        supSMsgBox("A administração de usuários e grupos não está disponível nesta instalação.", MsgBoxStyle.Information)
    End Sub

    ''' <summary>The licence check: it always refuses (no licence is had here), telling the user unless parSilencioso.</summary>
    Public Function VerificaLicencaUso(Optional ByVal parSilencioso As Boolean = False) As Boolean
        Return supVerificaLicencaUso(parSilencioso)
    End Function

    ''' <summary>Configuring the licence: nothing is registered here and every licence check keeps refusing; the user is told unless parSilencioso.</summary>
    Public Sub ConfiguraLicencaUso(Optional ByVal parSilencioso As Boolean = False)
        If Not parSilencioso Then supSMsgBox("Não há licença de uso válida para este sistema.", MsgBoxStyle.Critical)
    End Sub

    ''' <summary>Registering a licence key: no key is registered here and every licence check keeps
    ''' refusing; the user is told unless parSilencioso.</summary>
    Public Sub ConfiguraLicencaUsoChavePublica(ByVal parSilencioso As Boolean, ByVal parForm As Object)
        If Not parSilencioso Then supSMsgBox("Não há licença de uso válida para este sistema.", MsgBoxStyle.Critical)
    End Sub
End Class

''' <summary>The program's "about" window and its release notes.</summary>
Public Class clsSobre

    ''' <summary>Shows the release notes file (in the program's folder unless a path is given); a
    ''' missing file is reported.</summary>
    Public Sub MostraJanelaNovidades(ByVal parNomeArquivo As String, Optional ByVal parContextID As Integer = 0, Optional ByVal parExercicio As Integer = 0,
                                     Optional ByVal parUF As String = Nothing, Optional ByVal parExibeTodas As Boolean = False)
        Dim arquivo = If(Path.IsPathRooted(If(parNomeArquivo, "")), parNomeArquivo, Path.Combine(supCaminhoAplicacao(), If(parNomeArquivo, "")))
        If Not File.Exists(arquivo) Then
            supSMsgBox("Notas de distribuição não encontradas: " & arquivo, MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim impressao As New clsImpressao With {.NomeArquivo = arquivo}
        impressao.ApresentaVisualizacaoRelatorio()
    End Sub

    ''' <summary>The "about" window: the system, its release and the client.</summary>
    Public Sub MostraJanelaSobre()
        supSMsgBox(glbnmSistema & vbCrLf & "Versão " & glbVersaoRelease, MsgBoxStyle.Information, "Sobre")
    End Sub
End Class

Partial Public Module modSULIB

    ''' <summary>Shows a message (as supSMsgBox).</summary>
    Public Function supMsgBox(ByVal parMensagem As String, Optional ByVal parEstilo As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal parTitulo As String = "") As MsgBoxResult
        Return supSMsgBox(parMensagem, parEstilo, parTitulo)
    End Function

    Private _progresso As clsProgresso

    ''' <summary>Shows the framework's "please wait" window with a message (one at a time).</summary>
    Public Sub supMostraProgresso(ByVal parMensagem As String, Optional ByVal parTitulo As String = "")
        If _progresso Is Nothing Then _progresso = New clsProgresso With {.BarraProgressoVisivel = False}
        _progresso.Titulo = parTitulo
        _progresso.Mensagem(1) = parMensagem
        _progresso.MostraJanela()
    End Sub

    ''' <summary>Closes the "please wait" window.</summary>
    Public Sub supEscondeProgresso()
        If _progresso IsNot Nothing Then _progresso.EscondeJanela()
        _progresso = Nothing
    End Sub

    ''' <summary>The keys a numeric field treats specially: the keypad's decimal point and the
    ''' full stop type the decimal comma (once); the key is then consumed (KeyCode 0) and True
    ''' returned. False for the other keys, left as they are.</summary>
    Public Function supVerificaTeclasEspeciais(ByVal parCampo As Object, ByRef KeyCode As Short) As Boolean
        If KeyCode <> Keys.Decimal AndAlso KeyCode <> Keys.OemPeriod Then Return False
        Dim caixa As TextBox = If(TypeOf parCampo Is SUControls.SUMask, CType(parCampo, SUControls.SUMask).TextBox, TryCast(parCampo, TextBox))
        KeyCode = 0
        If caixa Is Nothing OrElse caixa.ReadOnly OrElse caixa.Text.Contains(",") Then Return True
        Dim pos = caixa.SelectionStart
        caixa.Text = caixa.Text.Remove(pos, caixa.SelectionLength).Insert(pos, ",")
        caixa.SelectionStart = pos + 1
        Return True
    End Function

    ''' <summary>The licence check: it always refuses (no licence is had here), telling the user unless parSilencioso.</summary>
    Public Function supVerificaLicencaUso(Optional ByVal parSilencioso As Boolean = False, Optional ByVal parBloqueiaVencida As Boolean = True) As Boolean
        If Not parSilencioso Then supSMsgBox("Não há licença de uso válida para este sistema.", MsgBoxStyle.Critical)
        Return False
    End Function

    ''' <summary>The second licence check: like supVerificaLicencaUso it always refuses (no licence is had here), telling the user unless parSilencioso.</summary>
    Public Function supVerificaLicencaUso2(Optional ByVal parSilencioso As Boolean = False, Optional ByVal parBloqueiaVencida As Boolean = True) As Boolean
        If Not parSilencioso Then supSMsgBox("Não há licença de uso válida para este sistema.", MsgBoxStyle.Critical)
        Return False
    End Function

    ''' <summary>The licence of module parModulo: it always refuses (no module is licensed here), telling the user when parMensagem.</summary>
    Public Function supLeLicencaModulos(ByVal parModulo As Integer, Optional ByVal parMensagem As Boolean = True) As Boolean
        If parMensagem Then supSMsgBox("Não há licença de uso para o módulo " & parModulo & ".", MsgBoxStyle.Critical)
        Return False
    End Function

    ''' <summary>Records, for sending to the maker, what the program reports under parOpcao: the
    ''' container's rows (as JSON) go to LogRemoto with the user and the time. False when the row
    ''' could not be written.</summary>
    Public Function supLogRemoto(ByVal parOpcao As String, ByVal parContainer As clsContainer) As Boolean
        If modSUSQL.glbDataBaseODBC Is Nothing OrElse parContainer Is Nothing Then Return False
        Dim linhas As New List(Of String)
        For Each linha As DataRow In parContainer.ComoTabela().Rows
            linhas.Add("{" & String.Join(",", linha.Table.Columns.Cast(Of DataColumn)().Select(Function(c) """" & c.ColumnName & """:""" & Convert.ToString(linha(c), Globalization.CultureInfo.InvariantCulture).Replace("\", "\\").Replace("""", "\""") & """")) & "}")
        Next
        Try
            Using cmd = modSUSQL.ComandoComParametros(Nothing, "INSERT INTO LogRemoto (dsOpcao, cdUsuario, dtOcorrencia, dsConteudo) VALUES (?, ?, ?, ?)",
                                                       If(parOpcao, ""), glbCdUsuario, Now, "[" & String.Join(",", linhas) & "]")
                cmd.ExecuteNonQuery()
            End Using
            Return True
        Catch ex As Exception
            modSUSQL.glbMensagemErroODBC = ex.Message
            Return False
        End Try
    End Function
End Module
