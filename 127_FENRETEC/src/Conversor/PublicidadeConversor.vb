' Copies a Publicidade record into a PublicidadeLayout. It formats the publication date as
' yyyy-MM-dd and sends a blank vehicle name as Nothing.
Imports FENRETEC.Layout

Namespace Conversor

    Public Class PublicidadeConversor
        Implements IConversor(Of Publicidade, PublicidadeLayout)
        Public Function Converter(Item As Publicidade) As PublicidadeLayout Implements IConversor(Of Publicidade, PublicidadeLayout).Converter
            Dim dadoLayout = New PublicidadeLayout()
            dadoLayout.idRetorno = Item.idRetorno
            dadoLayout.tipoTextoJuridico = Item.tipoTextoJuridico
            dadoLayout.numeroTextoJuridico = Item.numeroTextoJuridico
            ' The publication date is formatted without an unset check, so a default date still
            ' becomes text.
            dadoLayout.dataPublicacao = Format(Item.dataPublicacao, "yyyy-MM-dd")
            dadoLayout.numeroSequencial = Item.numeroSequencial
            dadoLayout.tipoMeioComunicacao = Item.tipoMeioComunicacao
            ' Whitespace-only names become Nothing; any other name is copied with its spaces
            ' intact, not trimmed.
            If Not Item.nomeVeiculoComunicacao.Trim.Length > 0 Then
                dadoLayout.nomeVeiculoComunicacao = Nothing
            Else
                dadoLayout.nomeVeiculoComunicacao = Item.nomeVeiculoComunicacao
            End If

            dadoLayout.indicativoReaberturaPrazo = Item.indicativoReabertura

            Return dadoLayout
        End Function

    End Class

End Namespace
