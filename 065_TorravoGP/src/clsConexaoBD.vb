' Builds ODBC connection strings from INI settings and wraps the create, open and execute cycle
' for OdbcCommand objects. strConexaoODBC picks an INI file through NomeArquivoIni and reads the
' DSN, Database, UID and PWD keys through LeArquivoINI. It then turns the stored password back
' into text with supDescriptografaXOR, using the UID as the key. MontaComandoSQL and MontaSP each
' wrap that string in a new, unopened connection attached to a command; ExecutaSelectDR,
' ExecutaSelectDT and ExecutaAlteracao open that connection and run the command. A caller
' therefore builds a command, adds any parameters, and passes it to one Execute method, since each
' one opens the connection it is given.
Imports System.Data.Odbc
Imports System.Text
Imports System.Runtime.InteropServices

Public Class clsConexaoBD

    ''' <summary>
    ''' Win32 INI reader: copies the value of lpKeyName in section lpApplicationName of lpFileName
    ''' into lpReturnedString, writing at most nSize characters including the terminator, and
    ''' returns lpDefault when the file, section or key is absent.
    ''' </summary>
    Public Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Long
    '==========================================================================================================================================================================
    'Monta as Strings de Conexão com a Base de Dados
    '==========================================================================================================================================================================
    ' 30/05/2012
    ' Corrigido String de conexão para buscar informações no arquivo INI na seção ODBC e se não encontrar na seção ODBC32
    '==========================================================================================================================================================================
    Public Shared Function strConexaoODBC(ByVal Sistema As String, ByVal CaminhoPPACP As String) As String

        Dim strDSN As String
        Dim strDatabase As String
        Dim strUID As String
        Dim strPWD As String

        ' Each read works out the INI path again, and a missing file or key yields the empty
        ' default, so any of these four values may come back empty.
        strDSN = LeArquivoINI(NomeArquivoIni(Sistema, CaminhoPPACP), "ODBC", "DSN", "")
        strDatabase = LeArquivoINI(NomeArquivoIni(Sistema, CaminhoPPACP), "ODBC", "Database", "")
        strUID = LeArquivoINI(NomeArquivoIni(Sistema, CaminhoPPACP), "ODBC", "UID", "")
        strPWD = LeArquivoINI(NomeArquivoIni(Sistema, CaminhoPPACP), "ODBC", "PWD", "")

        ' ODBC32 is used only when all four keys in ODBC came back empty; if even one is set, the
        ' ODBC values are kept as they are and blanks are not filled from ODBC32.
        If strDSN = "" And strDatabase = "" And strUID = "" And strPWD = "" Then
            strDSN = LeArquivoINI(NomeArquivoIni(Sistema, CaminhoPPACP), "ODBC32", "DSN", "")
            strDatabase = LeArquivoINI(NomeArquivoIni(Sistema, CaminhoPPACP), "ODBC32", "Database", "")
            strUID = LeArquivoINI(NomeArquivoIni(Sistema, CaminhoPPACP), "ODBC32", "UID", "")
            strPWD = LeArquivoINI(NomeArquivoIni(Sistema, CaminhoPPACP), "ODBC32", "PWD", "")
        End If

        ' PWD is stored as three-digit decimal groups and the UID serves as the key, so the
        ' decoded password depends on both values; an empty UID or PWD gives an empty password.
        strPWD = supDescriptografaXOR(strPWD, strUID)

        ' The result has the shape DSN=x;DATABASE=y;UID=z;pwd=p, with each value inserted exactly
        ' as read from the INI and without quoting.
        strConexaoODBC = "DSN=" & strDSN & ";" & _
                         "DATABASE=" & strDatabase & ";" & _
                         "UID=" & strUID & ";" & _
                         "pwd=" & strPWD

    End Function
    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    'Define o nome do arquivo INI
    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    Private Shared Function NomeArquivoIni(ByVal Sistema As String, ByVal CaminhoPPACP As String) As String
        ' System "CP" appends the file name straight onto CaminhoPPACP, so that path must already
        ' end with a separator; "GP" uses Path.Combine, which adds one when needed.
        If Sistema = "CP" Then
            NomeArquivoIni = CaminhoPPACP & "PAODBC.INI"
        ElseIf Sistema = "GP" And CaminhoPPACP <> "" Then ' 21/05/2012
            NomeArquivoIni = IO.Path.Combine(CaminhoPPACP, "GPCETIL.INI")
        Else
            ' Any other system, or "GP" with an empty path, uses the application base directory
            ' with the system code as a prefix; for Sistema "GP" and no path, that is the base
            ' directory followed by GPJALBENIA.INI.
            NomeArquivoIni = AppDomain.CurrentDomain.BaseDirectory & Sistema & "JALBENIA.INI"
        End If
    End Function
    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    'Lê o conteúdo do arquivo INI
    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    Private Shared Function LeArquivoINI(ByVal file_name As String, ByVal section_name As String, ByVal key_name As String, ByVal default_value As String) As String
        ' The buffer holds 500 characters and nSize matches it; the API truncates longer values to
        ' fit, so a value longer than 499 characters comes back cut short.
        Dim sb As New StringBuilder(500)
        Dim nSize As Integer = 500
        Call GetPrivateProfileString(section_name, key_name, default_value, sb, nSize, file_name)
        ' The text ends at the terminator the API writes, so ToString gives just the value, or
        ' default_value when nothing was found.
        LeArquivoINI = sb.ToString()
    End Function
    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    'Descriptografa a senha.
    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    Public Shared Function supDescriptografaXOR(ByVal parStringCrypto As String, ByVal parChaveCrypto As String) As String

        'Esta é a função que desencripta a senha.
        'Você igualaria a senha encriptada com a função para que o programa interprete-a.
        'Parâmetros : 1º- Senha (em Texto); 2º- Senha(em Texto)

        Dim strStringCrypto As String, strChaveCrypto As String
        Dim lngSomaChaveCrypto As Long
        Dim i As Integer, strStringNaoCrypto As String

        strStringCrypto = ""
        strChaveCrypto = ""
        lngSomaChaveCrypto = 0

        ' An empty key or an empty cipher text decodes to an empty string, which is what
        ' strConexaoODBC gets when either UID or PWD is missing.
        If Len(parChaveCrypto) = 0 Or Len(parStringCrypto) = 0 Then
            Return ""
        End If

        ' The cipher text is a run of three-character decimal groups, one per plain character, so
        ' any length not divisible by three is rejected with an empty result.
        Dim intMod As Integer = Len(parStringCrypto) Mod 3
        If intMod <> 0 Then
            Return ""
        End If

        strChaveCrypto = parChaveCrypto
        strStringCrypto = parStringCrypto
        ' The whole key collapses to one number: the character codes of the key folded together
        ' with XOR; for key "AB" that is 65 Xor 66 = 3.
        lngSomaChaveCrypto = Asc(Left(strChaveCrypto, 1))

        For i = 2 To Len(strChaveCrypto)
            lngSomaChaveCrypto = lngSomaChaveCrypto Xor Asc(Mid(strChaveCrypto, i, 1))
        Next

        strStringNaoCrypto = ""

        ' Each three-character group is read as a number by Val and XORed with the key number to
        ' give one character; with key "AB", the group "068" gives 68 Xor 3 = 71, which is "G",
        ' and a group Val cannot read counts as 0.
        For i = 1 To Len(strStringCrypto) Step 3
            strStringNaoCrypto = strStringNaoCrypto & _
                 Chr(lngSomaChaveCrypto Xor CInt(Val(Mid(strStringCrypto, i, 3))))
        Next

        Return strStringNaoCrypto

    End Function

    '==========================================================================================================================================================================
    'Monta uma String SQL. a partir de um Select Básico
    '12/07/2010:
    ' Criado Duas rotinas
    '     "MontaComandoSQL" --> Para montagem de scripts SQL que sejam do tipo 'TEXT' no parametro 'CommandType'
    '     "MontaSP"         --> Para montagem de scripts SQL que sejam do tipo 'STORED PROCEDURE' no parametro 'CommandType'
    '==========================================================================================================================================================================
    Public Shared Function MontaSP(ByVal scmdComandoSQL As String, ByVal Sistema As String, Optional ByVal CaminhoPPACP As String = "") As OdbcCommand
        '05/07/2010 20:06
        '==========================================================================================================================================================================
        Try
            Dim conDadosEmpresa As OdbcConnection
            Dim cmdMontaComando As OdbcCommand

            ' Every call creates its own connection and leaves it closed; it is reached later
            ' through the command's Connection property and opened by whichever Execute method
            ' receives the command.
            conDadosEmpresa = New OdbcConnection(strConexaoODBC(Sistema, CaminhoPPACP))
            cmdMontaComando = conDadosEmpresa.CreateCommand
            ' The provider calls the procedure named in scmdComandoSQL, and parameters the caller
            ' adds afterwards are bound in the order they are added.
            cmdMontaComando.CommandType = CommandType.StoredProcedure
            cmdMontaComando.CommandText = scmdComandoSQL
            ' A CommandTimeout of 0 places no limit on how long the command may run.
            cmdMontaComando.CommandTimeout = 0

            Return cmdMontaComando

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Shared Function MontaComandoSQL(ByVal scmdComandoSQL As String, ByVal Sistema As String, Optional ByVal CaminhoPPACP As String = "") As OdbcCommand
        '05/07/2010 20:06
        '==========================================================================================================================================================================
        Try
            Dim conDadosEmpresa As OdbcConnection
            Dim cmdMontaComando As OdbcCommand

            conDadosEmpresa = New OdbcConnection(strConexaoODBC(Sistema, CaminhoPPACP))
            cmdMontaComando = conDadosEmpresa.CreateCommand
            ' The text runs as given; with ODBC, ? placeholders in it are bound by position from
            ' the Parameters collection, not by name.
            cmdMontaComando.CommandType = CommandType.Text
            cmdMontaComando.CommandText = scmdComandoSQL
            cmdMontaComando.CommandTimeout = 0

            Return cmdMontaComando

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    '==========================================================================================================================================================================
    'Executa Comando SQL do Tipo Selects com Retonro em OdbcDataReader
    '==========================================================================================================================================================================
    Public Shared Function ExecutaSelectDR(ByVal scmdComandoSQL As OdbcCommand) As OdbcDataReader
        '05/07/2010 20:06
        '==========================================================================================================================================================================
        Try
            ' Opens the command's own connection and returns a live reader positioned before the
            ' first row; this method does not close that connection, and opening it a second time
            ' while it is open throws.
            scmdComandoSQL.Connection.Open()
            ExecutaSelectDR = scmdComandoSQL.ExecuteReader()
            Exit Function

        Catch ex As Exception
            Throw ex
        End Try

    End Function
    '==========================================================================================================================================================================
    'Executa Comando SQL do Tipo Selects com Retono em DataTable
    '==========================================================================================================================================================================
    Public Shared Function ExecutaSelectDT(ByVal scmdComandoSQL As OdbcCommand) As DataTable
        '05/07/2010 20:06
        '==========================================================================================================================================================================
        Try
            scmdComandoSQL.Connection.Open()
            Dim dr As OdbcDataReader = scmdComandoSQL.ExecuteReader
            Dim dtRetorno As DataTable = New DataTable
            ' Load reads the reader to its end, which is why the connection can be closed right
            ' after it.
            dtRetorno.Load(dr)
            scmdComandoSQL.Connection.Close()
            ExecutaSelectDT = dtRetorno

        Catch exErro As OdbcException
            ' Only OdbcException is caught here: the user sees the message and the function
            ' returns Nothing, while any other exception reaches the caller.
            MsgBox("Erro na execução do comando do banco de dados : " & vbCrLf & vbCrLf & exErro.Message & vbCrLf & vbCrLf & "Para solucionar o erro, favor entrar em contato com o suporte com o print do erro.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "GARMETIX Customizações")
        End Try

    End Function
    '==========================================================================================================================================================================
    'Executa Comando SQL do Tipo Alteração com Retorno da quantidade alterada
    '==========================================================================================================================================================================
    Public Shared Function ExecutaAlteracao(ByVal scmdComandoSQL As OdbcCommand) As Integer
        '05/07/2010 20:06
        '==========================================================================================================================================================================
        Try
            scmdComandoSQL.Connection.Open()
            ' ExecuteNonQuery gives the number of rows changed by UPDATE, INSERT or DELETE, and -1
            ' for other kinds of statement.
            Dim nQuantidadeAlterada As Integer = scmdComandoSQL.ExecuteNonQuery
            scmdComandoSQL.Connection.Close()
            ExecutaAlteracao = nQuantidadeAlterada

        Catch exErro As OdbcException
            ' On an OdbcException the error is shown and the function returns 0, the same value as
            ' a statement that changed no rows.
            MsgBox("Erro na execução do comando do banco de dados : " & vbCrLf & vbCrLf & exErro.Message & vbCrLf & vbCrLf & "Para solucionar o erro, favor entrar em contato com o suporte com o print do erro.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "GARMETIX Customizações")
        End Try

    End Function

    Public Shared Function VerificaExisteObjeto(ByVal Nome As String, ByVal TipoObjeto As String, ByVal constSistema As String, Optional ByVal CaminhoBase As String = "") As Boolean
        Dim sTipoObjeto As String

        ' Maps the type names to SYS.OBJECTS type codes: Tabela to U, Procedure to P and View to
        ' V; any other name leaves sTipoObjeto as Nothing, which is sent below as an empty string.
        Select Case TipoObjeto
            Case "Tabela"
                sTipoObjeto = "U"
            Case "Procedure"
                sTipoObjeto = "P"
            Case "View"
                sTipoObjeto = "V"
            Case Else
        End Select

        Try
            ' Both values are ODBC ? parameters matched by position, so NAME must be added before
            ' TYPE; the names passed to AddWithValue play no part in the matching.
            Dim cmdObjeto As OdbcCommand = MontaComandoSQL("SELECT 1 FROM SYS.OBJECTS WHERE NAME = ? AND TYPE = ?", constSistema, CaminhoBase)
            cmdObjeto.Parameters.AddWithValue("NAME", If(Nome, ""))
            cmdObjeto.Parameters.AddWithValue("TYPE", If(sTipoObjeto, ""))
            ' Read returns True when the query yields at least one row, so the result says whether
            ' an object with that name and type code exists in the database the INI points to.
            VerificaExisteObjeto = ExecutaSelectDR(cmdObjeto).Read()
        Catch ex As Exception
            ' Any failure, including one in opening the connection, is shown to the user and the
            ' function returns False.
            MsgBox("Erro na rotina VerificaExisteObjeto: " & ex.ToString & vbCrLf & vbCrLf & "Não será possivel prosseguir. Entre em contato com o suporte técnico desta Customização.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "GARMETIX Customizações")
        End Try

    End Function

End Class
