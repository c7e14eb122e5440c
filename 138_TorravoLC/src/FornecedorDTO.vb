' Serializable data carrier for one supplier record: name and trade name, tax and registration
' numbers, contact details, classification codes, address and the supplier's bank accounts. It has
' no logic beyond its constructor, so every value is set by the code that fills or reads it.
Imports Newtonsoft.Json

<Serializable()>
Public Class FornecedorDTO
    Public Sub New()
        ' The account collection starts empty rather than Nothing, so callers can add accounts
        ' right away without a null check; assigning the property later can still replace it.
        ContasFornecedor = New List(Of ContaCorrenteFornecedorDTO)
    End Sub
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
    Public Property PIS As Decimal
    Public Property CodigoContribuicaoIndividual As Decimal
    Public Property CodigoGrupoCboCargo As Integer
    Public Property CodigoCboCargo As Short
    Public Property CodigoNaturezaCredito As Short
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
    ''' Typed as ICollection, so any collection type can be assigned, but a new instance always
    ''' starts with a List.
    ''' </summary>
    Public Property ContasFornecedor As ICollection(Of ContaCorrenteFornecedorDTO)
    Public Property Comando As String
    Public Property idOperacao As String
End Class
