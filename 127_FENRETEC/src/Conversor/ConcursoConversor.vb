' Converts a public-contest record into its layout, formatting the homologation, validity and
' extension dates as yyyy-MM-dd and the disability-vacancy percentage as text.
Namespace Conversor
Public Class ConcursoConversor
    Implements IConversor(Of Concurso, Layout.Concurso)

    Public Function Converter(Item As Concurso) As Layout.Concurso Implements IConversor(Of Concurso, Layout.Concurso).Converter

        Dim retorno As New Layout.Concurso
        retorno.idRetorno = Item.idRetorno
        retorno.numeroEdital = Item.NumeroEdital
        retorno.tipoEdital = Item.TipoEdital
        retorno.dataHomologacaoResultado = Format(Item.DataHomologacaoResultado, "yyyy-MM-dd")
        retorno.dataValidadeConcurso = Format(Item.DataValidadeConcurso, "yyyy-MM-dd")

        ' An unset extension date is sent as Nothing rather than being formatted.
        If Item.DataProrrogavelConcurso = Nothing Then
            retorno.dataProrrogavelConcurso = Nothing
        Else
            retorno.dataProrrogavelConcurso = Format(Item.DataProrrogavelConcurso, "yyyy-MM-dd")
        End If

        ' The invariant culture gives a dot separator, at least one integer digit and two
        ' decimals, so 5 becomes 5.00 and 12.5 becomes 12.50.
        retorno.valorPercentualVagasPortadorDeficiencia = Item.ValorPercentualPortadorDeficiencia.ToString("##0.00", Globalization.CultureInfo.InvariantCulture.NumberFormat)
        retorno.valorPercentualVagasPortadorDeficiencia = retorno.valorPercentualVagasPortadorDeficiencia.Replace(",", ".")

        Return retorno
    End Function

End Class
End Namespace
