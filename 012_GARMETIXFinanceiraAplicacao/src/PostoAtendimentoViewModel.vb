' Holds bank, address and import-date data as settable properties, plus a FluentValidation result
' and cascade mode that callers fill in.
Imports FluentValidation

Public Class PostoAtendimentoViewModel

    Public Property Id() As Integer
    Public Property CnpjBanco() As String
    Public Property CodigoBanco() As Short
    ''' <summary>
    ''' Nome is initialised on construction, so it is not Nothing unless assigned; the other strings
    ''' start as Nothing.
    ''' </summary>
    Public Property Nome() As String = ""
    Public Property Ativo() As Boolean
    Public Property Endereco() As String
    Public Property Numero() As String
    Public Property Complemento() As String
    Public Property Bairro() As String
    Public Property CEP() As String
    Public Property Municipio() As Integer
    Public Property CnpjEntidade() As String
    Public Property DataUltimaImportacao() As Date

    Public Property ValidationResult() As FluentValidation.Results.ValidationResult
    Public Property CascadeMode() As FluentValidation.CascadeMode

End Class
