' Plain data holder for a creditor: unit and supplier codes, name, type, raw and formatted tax
' number, street fields and a nested address.
Imports VBLibrary.VB6Methods
Imports GARMETIX.Financeira.Aplicacao
Imports SULibrary

Public Class CredorDTO

    Public cdUnidadeGestora As Int16
    Public cdFornecedor As Integer
    Public nmFornecedor As String = ""
    Public idTipoFornecedor As Int16
    Public nrCGCCPF As String = ""
    Public nrCGCCPF_Formatado As String = ""
    Public cdLogradouro As Integer
    Public nrSegmento As Integer

    Public Endereco As New EnderecoCredorDTO

End Class
