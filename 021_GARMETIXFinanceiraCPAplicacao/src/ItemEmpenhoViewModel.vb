''' <summary>
''' Plain data carrier for one item line, with identifying fields (unit, year, number, idEmpenho,
''' SubEmpenho, sequence numbers) plus Quantidade, ValorUnitario, Unidade and Descricao. Nothing
''' here computes a total from Quantidade and ValorUnitario, and AnoEmissao and NumeroEmpenho are
''' strings while the other identifiers are numeric.
''' </summary>
Public Class ItemEmpenhoViewModel

        Public Property CodigoUnidadeGestora As Int16
        Public Property AnoEmissao As String
        Public Property NumeroEmpenho As String

        Public Property idEmpenho As Short

        Public Property SubEmpenho As Short

        Public Property NumeroSequenciaItem As Integer

        Public Property NumeroSequenciaMovimento As Integer

        Public Property Identificador As Integer

        Public Property ItemEmpenho As Integer

        Public Property Quantidade As Decimal

        Public Property ValorUnitario As Decimal

        Public Property Unidade As String

        Public Property Descricao As String

End Class
