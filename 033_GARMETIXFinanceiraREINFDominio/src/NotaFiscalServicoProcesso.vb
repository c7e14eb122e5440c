' Pairs a service-invoice id with a REINF process id, type, number and suspension id. Validation
' adds no rules of its own, so EhValido reports only what the base Validate finds.
Imports GARMETIX.Financeira.Dominio.Core

Public Class NotaFiscalServicoProcesso
    Inherits EntidadeBase(Of NotaFiscalServicoProcesso)

    Public Property ID_NOTA_FISCAL_SERVICO As Integer
    Public Property ID_PROCESSO_REINF As Integer
    Public Property TIPO_PROCESSO As Integer
    Public Property NR_PROCESSO As String
    Public Property ID_SUSPENSAO As String

#Region "Métodos"
    Private Sub Validar()
        ' Runs the base Validate on this instance and keeps the result for EhValido.
        ValidationResult = Validate(Me)
    End Sub

    Public Overrides Function EhValido() As Boolean
        Validar()
        Return ValidationResult.IsValid
    End Function
#End Region
End Class
