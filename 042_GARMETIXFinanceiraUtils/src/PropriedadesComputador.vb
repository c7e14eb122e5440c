Public Class PropriedadesComputador

#Region "WIN32"

    ' secur32 and kernel32 are Windows DLLs, which Mono lacks: the two calls that the names need do
    ' the same work over Environment (NameFormat 2 is DOMINIO\usuario), ending the text with Chr(0).
    Private Shared Function GetUserNameEx(ByVal NameFormat As Integer, ByRef lpNameBuffer As String, ByRef nSize As Integer) As Integer
        lpNameBuffer = Environment.UserDomainName & "\" & Environment.UserName & Chr(0)
        nSize = lpNameBuffer.Length - 1
        Return 1
    End Function

    Private Shared Function GetComputerName(ByRef lpBuffer As String, ByRef nSize As Integer) As Integer
        lpBuffer = Environment.MachineName & Chr(0)
        nSize = lpBuffer.Length - 1
        Return 1
    End Function

    Private Declare Function GetComputerNameEx Lib "kernel32" _
Alias "GetComputerNameExA" (ByVal NameType As Integer, ByVal lpBuffer As String, ByRef lpnSize As Integer) As Integer

#End Region

    Private Shared glfNomeComputador As String = ""

    Private Shared glfUsuarioLogado As String = ""

    Private Shared glfDominioJalbenia As String = ""

    Public Shared ReadOnly Property Nome() As String
        Get
            ' An empty result is not cached, so the API is called again on the next read.
            If glfNomeComputador = "" Then
                glfNomeComputador = funObterNomeComputador()
            End If

            Return glfNomeComputador
        End Get
    End Property

    Public Shared ReadOnly Property UsuarioLogado() As String
        Get
            If glfUsuarioLogado = "" Then
                glfUsuarioLogado = funObterLoginUsuarioComputador()
            End If

            Return glfUsuarioLogado
        End Get
    End Property

    Public Shared ReadOnly Property DominioJalbenia() As Boolean
        Get
            If glfDominioJalbenia = "" Then
                ' Cached as "S" or "N" because an empty string marks "not yet computed"; a Boolean
                ' field could not tell false from unset.
                glfDominioJalbenia = IIf(funDominioCetilouDesenvolvimento(), "S", "N")
            End If

            Return glfDominioJalbenia = "S"
        End Get

    End Property

    ''' <summary> Função retorna o Login do Usuário logado no PC </summary>
    Private Shared Function funObterLoginUsuarioComputador() As String

        Dim lfUserName As String = Space(255)
        Dim lfNameFormat As Integer = 2
        Dim lfSize As Integer = 255

        Call PropriedadesComputador.GetUserNameEx(lfNameFormat, lfUserName, lfSize)

        ' Keeps only the text before the first null character the API wrote into the space-padded
        ' buffer.
        lfUserName = Left(lfUserName, InStr(lfUserName, Chr(0)) - 1)

        Return Left(lfUserName, 100)
    End Function

    ''' <summary>
    ''' Função para obter o Nome do computador
    ''' </summary>
    Private Shared Function funObterNomeComputador() As String

        Dim myName As String = Space(255)
        Dim mySize As Integer = 255

        Call PropriedadesComputador.GetComputerName(myName, mySize)

        myName = Left(myName, InStr(myName, Chr(0)) - 1)

        Return Microsoft.VisualBasic.Left(myName, 100)

    End Function

    Private Shared Function funObterDominioComputador() As String

        Dim lfValor As String = Space(255) ' Cria uma string de 255 caracteres;
        Dim lfTamanho As Integer = 255 ' Comprimento da string;

        ' Type 2 asks for the DNS domain; on success lfTamanho holds the copied length. On failure
        ' the 255 spaces trim to "".
        If PropriedadesComputador.GetComputerNameEx(2, lfValor, lfTamanho) <> 0 Then
            ' Funcao executada com sucesso
            lfValor = Microsoft.VisualBasic.Left(lfValor, lfTamanho) ' Extrai nome
        End If

        Return Trim(lfValor) ' Remove espacos.
    End Function

    Private Shared Function funDominioCetilouDesenvolvimento() As Boolean
        ' Development mode also makes this true.
        Return FormatacaoStrings.fugInStr(funObterDominioComputador(), "jalbenia") OrElse FuncoesGerais.fugModoDesenvolvimento()
    End Function

End Class
