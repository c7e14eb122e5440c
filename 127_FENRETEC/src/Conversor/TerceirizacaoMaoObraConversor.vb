' Builds the outsourced-labour layout record from a TerceirizacaoMaoObra record. It derives the
' year-month from the payment date and sends unset values as Nothing or zero.
Imports FENRETEC.TerceirizacaoMaoObra
Imports FENRETEC.Layout

Namespace Conversor
Public Class TerceirizacaoMaoObraConversor
    Implements IConversor(Of FENRETEC.TerceirizacaoMaoObra.TerceirizacaoMaoObra, FENRETEC.Layout.terceirizacaoMaoObra)

    Public Function Converter(Item As FENRETEC.TerceirizacaoMaoObra.TerceirizacaoMaoObra) As FENRETEC.Layout.terceirizacaoMaoObra Implements IConversor(Of FENRETEC.TerceirizacaoMaoObra.TerceirizacaoMaoObra, FENRETEC.Layout.terceirizacaoMaoObra).Converter
        Dim dadoLayout = New FENRETEC.Layout.terceirizacaoMaoObra

        dadoLayout.idRetorno = Item.IdRetorno

        If Item.DtPagamento <> Nothing Then
            ' The result is the year followed by the two-digit month, so a payment on 2023-03-15
            ' gives "202303".
            dadoLayout.anoMes = (Item.DtPagamento).Year.ToString + (Item.DtPagamento).Month.ToString("00")
        Else
            dadoLayout.anoMes = Nothing
        End If

        ' VB treats a Nothing string as equal to String.Empty here, so both become Nothing, while
        ' whitespace-only names are copied as they are.
        If Item.NomePosto <> String.Empty Then
            dadoLayout.nomePosto = Item.NomePosto
        Else
            dadoLayout.nomePosto = Nothing
        End If

        ' For a numeric count, Nothing stands for zero, so a zero count is sent as 0 on either
        ' branch.
        If Item.QuantidadePostos <> Nothing Then
            dadoLayout.quantidadePostos = Item.QuantidadePostos
        Else
            dadoLayout.quantidadePostos = 0
        End If

        If Item.ValorDespesaLiquidada <> Nothing Then
            dadoLayout.valorDespesaLiquidada = Item.ValorDespesaLiquidada
        Else
            dadoLayout.valorDespesaLiquidada = Nothing
        End If

        Return dadoLayout
    End Function
End Class
End Namespace
