''' <summary>
''' Serializable carrier for a supplier's identity, contact, tax, occupation and address data, with
''' its list of bank accounts and a mock command string.
''' </summary>
<System.Serializable()> _
Public Class FornecedorDTO

    Public Property Nome As String
    Public Property NomeFantasia As String
    Public Property CpfCnpj As String
    Public Property CodigoUnidadeGestora As Integer
    Public Property IdTipoFornecedor As Integer
    Public Property NumeroInscricaoEstadual As String
    Public Property NumeroInscricaMunicipal As String
    Public Property Telefone As String
    Public Property FaxTelex As String
    Public Property Email As String
    Public Property NomeContato As String
    Public Property AnoCriacao As Short
    ''' <summary>
    ''' PIS and the individual contribution code are held as Decimal, not as text.
    ''' </summary>
    Public Property PIS As Decimal
    Public Property CodigoContribuicaoIndividual As Decimal
    Public Property CodigoGrupoCboCargo As Integer
    Public Property CodigoCboCargo As Short
    Public Property CodigoNaturezaCredito As Short
    ''' <summary>
    ''' Unlike the other Id fields, this one is a String.
    ''' </summary>
    Public Property IdTipoFornecimento As String
    Public Property IdAptoReceberRecursosAntecipados As Short
    Public Property IdTipoInstituicaoCredora As Short
    Public Property NumeroLogradouro As String
    Public Property Endereco As String
    Public Property Bairro As String
    Public Property Cidade As String
    Public Property CEP As Integer
    Public Property UF As String
    ''' <summary>
    ''' Initialized to an empty List, so a newly created DTO never has a Nothing account collection.
    ''' </summary>
    Public Property ContasFornecedor As ICollection(Of ContaCorrenteFornecedorDTO) = New List(Of ContaCorrenteFornecedorDTO)
    ''' <summary>
    ''' Usada para guardar o comando de data provider mock, somente para fins de testes
    ''' </summary>
    ''' <returns></returns>
    Public Property Comando As String


End Class
