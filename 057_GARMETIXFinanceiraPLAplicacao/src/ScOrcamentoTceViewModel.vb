' Holds a budget record's legal basis and legislative protocol. The send and return dates are
' Nullable and may be left empty.
Imports FluentValidation.Results

Public Class ScOrcamentoTceViewModel
    Public Property Id() As Integer

    Public Property IdFundamentoLegal() As Integer

    Public Property DataEnvioLegislativo() As Nullable(Of Date)

    Public Property NumeroProtocoloLegislativo() As String

    Public Property DataDevolucaoLegislativo() As Nullable(Of Date)
End Class
