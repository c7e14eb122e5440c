''' <summary>
''' Holds one person's identity, contact and role data, and is the element type of the signer list
''' in IntegracaoGestaoDocumentosViewModel. The CPF is stored twice, once as a Decimal and once as
''' preformatted text, and nothing here keeps the two consistent. The postal code is an Integer, so
''' any leading zeros are lost. IntegradoGD is free text rather than a Boolean. A FluentValidation
''' result and cascade mode can travel with the record.
''' </summary>
Public Class PPAPessoaViewModel
    Public Property cdPessoa As Integer
    Public Property cdUnidadeGestora As Short
    Public Property nrCPF As Decimal
    Public Property nmPessoa As String
    Public Property nrIdentidade As String
    Public Property nmOrgaoEmissor As String
    Public Property dtEmissaoIdentidade As Date
    Public Property nrCRC As String
    Public Property dsEndereco As String
    Public Property dsBairro As String
    Public Property dsCidade As String
    Public Property cdCEP As Integer
    Public Property sgUF As String
    Public Property nrTelefoneResidencial As String
    Public Property nrTelefoneComercial As String
    Public Property nrTelefoneCelular As String
    Public Property dsEnderecoEletronico As String
    Public Property IntegradoGD As String
    Public Property nrCPFFormatado As String
    Public Property nrMatricula As String
    Public Property tipoIdentificadorPessoa As GARMETIX.Financeira.Dominio.TipoIdentificadorPessoaEnum
    Public Property dsCargo As String
    Public Property ValidationResult As FluentValidation.Results.ValidationResult
    Public Property CascadeMode As FluentValidation.CascadeMode

End Class
