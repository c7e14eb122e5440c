' Answers person lookups from a small fixed set, keyed by person code, CPF and responsible role,
' and creates new PPAPessoa objects on each call. Single lookups return Nothing when nothing
' matches, whereas ObterResponsaveis returns a list that may be empty. Codes 1 to 4 map to the
' same four roles in both responsible lookups, so the single and list forms agree for those roles.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Class PessoaDaoMock : Implements IPessoaDAO

#Region "IDisposable"

    Protected Overridable Sub Dispose(disposing As Boolean)

    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    ''' <summary>
    ''' Code 1 gives a record with only a name. Code 100 gives one with no name but with an e-mail,
    ''' the CPF in raw and formatted form, and IntegradoGD set to S. Any other code gives Nothing.
    ''' </summary>
    Public Function ObterPorCodigo(parcdPessoa As Integer, parDataBasePPA As DAODatabase) As PPAPessoa Implements IPessoaDAO.ObterPorCodigo
        If parcdPessoa = 1 Then
            Return New PPAPessoa With {.cdPessoa = 1, .nmPessoa = "Pessoa"}
        ElseIf parcdPessoa = 100 Then
            Return New PPAPessoa With {.cdPessoa = 100, .dsEnderecoEletronico = "email@email.com.br", .nrCPF = 70801393094, .nrCPFFormatado = "708.013.930-94", .IntegradoGD = "S"}
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' CPF 1 returns the same person as code 1 from ObterPorCodigo. The CPF held by code 100 is not
    ''' matched here and returns Nothing.
    ''' </summary>
    Public Function ObterPorCPF(parCPF As Decimal, parDataBasePPA As DAODatabase) As PPAPessoa Implements IPessoaDAO.ObterPorCPF
        If parCPF = 1 Then
            Return New PPAPessoa With {.cdPessoa = 1, .nmPessoa = "Pessoa"}
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Always 1, so repeated calls hand out the same number.
    ''' </summary>
    Public Function ObterProximaNumeracao(parDataBasePPA As DAODatabase) As Integer Implements IPessoaDAO.ObterProximaNumeracao
        Return 1
    End Function

    ''' <summary>
    ''' Returns the fixed text ObterSQLConsulta for either ordering flag.
    ''' </summary>
    Public Function ObterSQLConsulta(parOrdenaPorCPF As Boolean) As String Implements IPessoaDAO.ObterSQLConsulta
        Return "ObterSQLConsulta"
    End Function

    ''' <summary>
    ''' Chooses the person by role, and reads parUnidadeGestora only for ResponsavelReinf. Any role
    ''' not listed, including PessoaEmissoraDocumento, gets Nothing.
    ''' </summary>
    Public Function ObterResponsavel(parIdentificadorPessoa As TipoIdentificadorPessoaEnum, parUnidadeGestora As Integer, parOrgao As Integer, parUnidade As Integer, parSubUnidade As Integer, parData As Date, parDataBasePPA As VBLibrary.DAODatabase) As PPAPessoa Implements IPessoaDAO.ObterResponsavel
        If parIdentificadorPessoa = TipoIdentificadorPessoaEnum.Prefeito Then
            Return New PPAPessoa With {.cdPessoa = 1, .nmPessoa = "Pessoa Prefeito", .nrCRC = "123456", .nrMatricula = "654321"}
        ElseIf parIdentificadorPessoa = TipoIdentificadorPessoaEnum.Tesoureiro Then
            Return New PPAPessoa With {.cdPessoa = 2, .nmPessoa = "Pessoa Tesoureiro", .nrCRC = "123456", .nrMatricula = "654321"}
        ElseIf parIdentificadorPessoa = TipoIdentificadorPessoaEnum.ContadorPrincipal Then
            Return New PPAPessoa With {.cdPessoa = 3, .nmPessoa = "Pessoa Contador Principal", .nrCRC = "123456", .nrMatricula = "654321"}
        ElseIf parIdentificadorPessoa = TipoIdentificadorPessoaEnum.ContadorSecundario Then
            Return New PPAPessoa With {.cdPessoa = 4, .nmPessoa = "Pessoa Contador Secundário", .nrCRC = "123456", .nrMatricula = "654321"}
        ElseIf parIdentificadorPessoa = TipoIdentificadorPessoaEnum.ResponsavelReinf Then
            ' A unit of -1 gives the Reinf person without phone or e-mail. Any other unit, such as
            ' 5, gives the same code 16 with a mobile number and an e-mail added.
            If parUnidadeGestora = -1 Then
                Return New PPAPessoa With {.cdPessoa = 16, .nmPessoa = "Pessoa Responsável pelo Reinf", .nrCRC = "123456", .nrMatricula = "654321"}
            Else
                Return New PPAPessoa With {.cdPessoa = 16, .nmPessoa = "Pessoa Responsável pelo Reinf", .nrCRC = "123456", .nrMatricula = "654321", .nrTelefoneCelular = "53999663322", .dsEnderecoEletronico = "teste@teste.com.br"}
            End If
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Builds a list by role. Unlike ObterResponsavel it has no ResponsavelReinf branch, so that
    ''' role and any other unlisted role return an empty list, never Nothing.
    ''' </summary>
    Public Function ObterResponsaveis(parIdentificadorPessoa As TipoIdentificadorPessoaEnum, parUnidadeGestora As Integer, parOrgao As Integer, parUnidade As Integer, parSubUnidade As Integer, parData As Date, parDataBasePPA As DAODatabase) As List(Of PPAPessoa) Implements IPessoaDAO.ObterResponsaveis
        Dim listaPessoas As New List(Of PPAPessoa)

        If parIdentificadorPessoa = TipoIdentificadorPessoaEnum.Prefeito Then
            listaPessoas.Add(New PPAPessoa With {.cdPessoa = 1, .nmPessoa = "Pessoa Prefeito", .nrCRC = "123456", .nrMatricula = "654321"})
        ElseIf parIdentificadorPessoa = TipoIdentificadorPessoaEnum.Tesoureiro Then
            listaPessoas.Add(New PPAPessoa With {.cdPessoa = 2, .nmPessoa = "Pessoa Tesoureiro", .nrCRC = "123456", .nrMatricula = "654321"})
        ElseIf parIdentificadorPessoa = TipoIdentificadorPessoaEnum.ContadorPrincipal Then
            listaPessoas.Add(New PPAPessoa With {.cdPessoa = 3, .nmPessoa = "Pessoa Contador Principal", .nrCRC = "123456", .nrMatricula = "654321"})
        ElseIf parIdentificadorPessoa = TipoIdentificadorPessoaEnum.ContadorSecundario Then
            listaPessoas.Add(New PPAPessoa With {.cdPessoa = 4, .nmPessoa = "Pessoa Contador Secundário", .nrCRC = "123456", .nrMatricula = "654321"})
        ElseIf parIdentificadorPessoa = TipoIdentificadorPessoaEnum.PessoaEmissoraDocumento Then
            ' PessoaEmissoraDocumento is the only role with two entries, codes 5 and 6, each with
            ' its own CRC and registration number.
            listaPessoas.Add(New PPAPessoa With {.cdPessoa = 5, .nmPessoa = "Pessoa Emissora de Documento 1", .nrCRC = "1234561", .nrMatricula = "6543211"})
            listaPessoas.Add(New PPAPessoa With {.cdPessoa = 6, .nmPessoa = "Pessoa Emissora de Documento 2", .nrCRC = "1234562", .nrMatricula = "6543212"})
        End If
        Return listaPessoas
    End Function
End Class
