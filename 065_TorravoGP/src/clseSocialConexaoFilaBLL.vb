' Configures and checks the connection to the extractor queue database by delegating to
' eSocialFila. It saves settings, reads them back, validates and tests them, and checks whether
' the database exists or creates it. DeduzirDadosAPartirDoINI builds suggested settings from the
' ODBC section of the glbCaminhoArquivoINI file. PossuiDadosValidos is the common gate, requiring
' all four connection fields to be non-empty.
Imports GARMETIX.eSocial.Layouts

Public Class clseSocialConexaoFilaBLL

  Public Function Salvar(ByVal nomeServidor As String,
                        ByVal nomeBanco As String,
                        ByVal usuario As String,
                        ByVal senha As String,
                        ByVal senhaCriptografada As Boolean) As Boolean

    ' Returns the library's result unchanged.
    Return eSocialFila.ConfigurarAcessoAoBancoExtrator(nomeServidor, nomeBanco, usuario, senha, senhaCriptografada)

  End Function

  ''' <summary>
  ''' True only when all four stored connection fields are non-empty.
  ''' </summary>
  Public Function PossuiDadosSalvos() As Boolean
    Dim dados As New ParametrosDLLeSocial

    dados = ObterDadosConexao()

    Return PossuiDadosValidos(dados)

  End Function

  Public Function ObterNomePadraoBancoExtrator() As String
    Return eSocialFila.ObterNomePadraoBancoExtrator()
  End Function

  Public Function ObterDadosConexao() As ParametrosDLLeSocial
    Dim dados As New ParametrosDLLeSocial

    dados = eSocialFila.ObterParametrosConexaoExtrator()

    Return dados
  End Function

  ''' <summary>
  '''  Deduz por procedimentos com base no GAT/GIA um palpite para os dados iniciais
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function DeduzirDadosAPartirDoINI() As ParametrosDLLeSocial
    Dim dados As New ParametrosDLLeSocial
    Dim origemServidor As String
    Dim origemUsuario As String
    Dim origemSenha As String
    Dim origemNomeBanco As String

    ' Reads keys DSN, UID, PWD and Database from the [ODBC] section. A missing key yields "",
    ' which later fails PossuiDadosValidos.
    origemServidor = ObterValorDoINI("ODBC", "DSN")
    origemUsuario = ObterValorDoINI("ODBC", "UID")
    origemSenha = ObterValorDoINI("ODBC", "PWD")
    origemNomeBanco = ObterValorDoINI("ODBC", "Database")

    ' The library resolves the server name from the DSN rather than using the DSN string directly.
    dados.ServidorBancoFila = eSocialFila.ObterServerNameDoDSN(origemServidor)
    dados.NomeBancoFila = ObterSugestaoNomeBancoExtrator(origemNomeBanco)
    dados.UsuarioBancoFila = origemUsuario
    dados.SenhaBancoFila = origemSenha

    Return dados
  End Function

  Public Function ObterSugestaoNomeBancoExtrator(ByVal nomeBancoGPG As String) As String
    Dim origemEsocial As String
    Dim origemGPG As String

    origemEsocial = eSocialFila.ObterNomePadraoBancoExtrator()
    origemGPG = nomeBancoGPG

    ' If the library default is N and the database is D, the result is "N_D". An empty database
    ' name gives a result ending in "_".
    Return origemEsocial & "_" & origemGPG
  End Function

  Public Function TestarConexao(ByVal pParametrosConexao As ParametrosDLLeSocial) As Boolean
    Dim conexaoOK As Boolean = False

    ' With any field empty, the library is not called and the result is False.
    If PossuiDadosValidos(pParametrosConexao) Then
      conexaoOK = eSocialFila.TestarConexaoBancoExtrator(pParametrosConexao.ServidorBancoFila, pParametrosConexao.NomeBancoFila, pParametrosConexao.UsuarioBancoFila, pParametrosConexao.SenhaBancoFila, True)
    End If

    Return conexaoOK
  End Function

  ''' <summary>
  ''' Obtém valor de chave do arquivo INI
  ''' </summary>
  ''' <param name="pGrupo">Grupo do arquivo INI que será obtido o valor</param>
  ''' <param name="pChave">Chave do arquivo INI que será obtido o valor</param>
  ''' <returns>Valor da CHAVE/GRUPO</returns>
  ''' <remarks></remarks>
  Private Function ObterValorDoINI(ByVal pGrupo As String, ByVal pChave As String) As String

    Dim strRetorno As String = ""
    Dim strBuffer As String
    Dim iLen As Integer

    iLen = 0
    ' With a 128-character buffer, the Win32 call copies at most 127 characters plus its
    ' terminator, so longer values come back truncated.
    strBuffer = Space(128)
    iLen = GetPrivateProfileString(pGrupo, pChave, "", strBuffer, 128, glbCaminhoArquivoINI)

    ' The API's return value is the count of characters copied, and Left with a count of 0 gives
    ' "", so a missing key or an empty value returns "".
    If Left(strBuffer, iLen) = "" Then
      strRetorno = ""
    Else
      strRetorno = Left(strBuffer, iLen)
    End If

    Return strRetorno

  End Function

  Public Function PossuiDadosValidos(ByVal pParametrosConexao As ParametrosDLLeSocial) As Boolean
    ' Uses And rather than AndAlso, so all four comparisons run. A Nothing field compares equal to
    ' "" in VB and counts as empty.
    Return ((pParametrosConexao.ServidorBancoFila <> "") And (pParametrosConexao.NomeBancoFila <> "") And (pParametrosConexao.UsuarioBancoFila <> "") And (pParametrosConexao.SenhaBancoFila <> ""))
  End Function

  Public Function ExisteDatabaseExtrator(ByVal parametrosConnExtrator As ParametrosDLLeSocial) As Boolean
    Dim connString As String

    ' The connection string is built from the same four fields used to test and save.
    connString = eSocialFila.MontarConnectionString(parametrosConnExtrator.ServidorBancoFila, parametrosConnExtrator.NomeBancoFila, parametrosConnExtrator.UsuarioBancoFila, parametrosConnExtrator.SenhaBancoFila, True)

    Return eSocialFila.ExisteDatabase2(connString)
  End Function

  Public Function CriaDatabaseExtrator(ByVal parametrosConnExtrator As ParametrosDLLeSocial) As Boolean
    Dim connString As String

    connString = eSocialFila.MontarConnectionString(parametrosConnExtrator.ServidorBancoFila, parametrosConnExtrator.NomeBancoFila, parametrosConnExtrator.UsuarioBancoFila, parametrosConnExtrator.SenhaBancoFila, True)

    Return eSocialFila.CriaDatabase2(connString)

  End Function
End Class
