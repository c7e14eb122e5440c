Imports GARMETIX.Financeira.Dominio.Core

''' <summary>
''' Nome starts as an empty string, while the other string properties start as Nothing. None of the
''' properties carry a DataMember name.
''' </summary>
Public Class PostoAtendimento
    Inherits EntidadeBase(Of PostoAtendimento)

    ''' <summary>
    ''' CNPJ - Cadastro Nacional de Pessoa Jurídica (CNPJ)
    ''' </summary>
    ''' <remarks></remarks>
    Public Property CnpjBanco() As String
    ''' <summary>
    ''' Código - Código de identificação de um Banco.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property CodigoBanco() As Short
    ''' <summary>
    ''' Nome - Identificação da agencia.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Nome() As String = ""
    ''' <summary>
    ''' Ativo - Indica se o posto de atendimento está ativo ou inativo.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Ativo() As Boolean
    ''' <summary>
    ''' Endereço - Endereço do estabelecimento de atendimento.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Endereco() As String
    ''' <summary>
    ''' Número - Número do estabelecimento de atendimento ao publico.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Numero() As String
    ''' <summary>
    ''' Complemento - Complemento do endereço.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Complemento() As String
    ''' <summary>
    ''' Bairro - Bairro no qual o estabelecimento de atendimento esta localizado.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Bairro() As String
    ''' <summary>
    ''' CEP - Código de endereçamento postal onde o estabelecimento de atendimento esta localizado.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property CEP() As String
    ''' <summary>
    ''' Município - Município onde o estabelecimento de atendimento esta localizado.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Municipio() As Integer
    ''' <summary>
    ''' CNPJ da entidade - Identificação da entidade.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property CnpjEntidade() As String
    ''' <summary>
    ''' Data da Última Importação.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property DataUltimaImportacao As Date
    ''' <summary>
    ''' Data de Inclusão.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property DataInclusao As Date


    ''' <summary>
    ''' No field is checked here. An instance with Nothing for CnpjBanco, CEP or CnpjEntidade and
    ''' zero for CodigoBanco or Municipio still returns True.
    ''' </summary>
    Public Overrides Function EhValido() As Boolean
        Return True

    End Function


End Class
