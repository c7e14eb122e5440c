''' <summary>
''' Classe para deserializar o JSON retornado pela API de postos de atendimento do Banco Central
''' (um item de ODataPostoAtendimento.Value)
''' </summary>
Public Class PostoAtendimentoBacenJson
#Region "Propriedades"
    ''' <summary>
    ''' CNPJ of the bank that runs the post; may come without the trailing digits.
    ''' </summary>
    Public Property Cnpj As String
    Public Property NomePosto As String
    Public Property Endereco As String
    Public Property Numero As String
    Public Property Complemento As String
    Public Property Bairro As String
    Public Property Cep As String
    Public Property MunicipioIbge As Integer
    ''' <summary>
    ''' CNPJ of the entity the post serves, with its mask.
    ''' </summary>
    Public Property CnpjAssist As String
    ''' <summary>
    ''' Date of the data (dd/MM/yyyy), kept as text.
    ''' </summary>
    Public Property Posicao As String
#End Region

End Class
