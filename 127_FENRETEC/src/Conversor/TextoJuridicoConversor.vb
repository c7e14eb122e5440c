' Copies a TextoJuridico record into a TextoJuridicoLayout. A non-positive authorizing-law number
' and an unset authorizing-law date are sent as Nothing, and a set date is formatted as
' yyyy-MM-dd.
Imports FENRETEC.Layout

Namespace Conversor

    Public Class TextoJuridicoConversor
        Implements IConversor(Of TextoJuridico, TextoJuridicoLayout)
        Public Function Converter(Item As TextoJuridico) As TextoJuridicoLayout Implements IConversor(Of TextoJuridico, TextoJuridicoLayout).Converter
            Dim dadoLayout = New TextoJuridicoLayout()
            dadoLayout.idRetorno = Item.idRetorno
            dadoLayout.tipoTextoJuridico = Item.tipoTextoJuridico
            dadoLayout.numeroTextoJuridico = Item.numeroTextoJuridico
            dadoLayout.naturezaTextoJuridico = Item.naturezaTextoJuridico
            dadoLayout.descricaoEmenta = Item.descricaoEmenta


            dadoLayout.indicativoLeiOriginal = Item.indicativoLeiOriginal
            ' Zero or negative means no authorizing law was informed.
            If Item.numeroLeiAutorizativa > 0 Then
                dadoLayout.numeroLeiAutorizativa = Item.numeroLeiAutorizativa
            Else
                dadoLayout.numeroLeiAutorizativa = Nothing
            End If

            ' Comparing with Nothing tests for the type's default, so an unset date gives Nothing
            ' and 2020-07-01 gives "2020-07-01".
            If Item.dataLeiAutorizativa = Nothing Then
                dadoLayout.dataLeiAutorizativa = Nothing
            Else
                dadoLayout.dataLeiAutorizativa = Format(Item.dataLeiAutorizativa, "yyyy-MM-dd")
            End If


            Return dadoLayout
        End Function

    End Class

End Namespace
