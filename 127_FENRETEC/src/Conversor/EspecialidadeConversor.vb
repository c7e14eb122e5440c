' Builds the layout record for a contest specialty from an Especialidade. It copies identifiers
' and counts, and formats the homologation date and the expected salary as text.
Imports FENRETEC.Layout

Namespace Conversor

Public Class EspecialidadeConversor
    Implements IConversor(Of Especialidade, FENRETEC.Layout.Especialidade)

    Public Function Converter(Item As Especialidade) As Layout.Especialidade Implements IConversor(Of Especialidade, FENRETEC.Layout.Especialidade).Converter
        Dim EspecialidadeLayout As New Layout.Especialidade()

        EspecialidadeLayout.idRetorno = Item.IdRetorno
        EspecialidadeLayout.numeroEdital = Item.NumeroEdital
        EspecialidadeLayout.numeroEspecialidade = Format(Item.NumeroEspecialidade, "").ToString
        EspecialidadeLayout.tipoQuadro = Format(Item.TipoQuadro, "").ToString
        EspecialidadeLayout.codigoCargo = Item.CodigoCargo
        EspecialidadeLayout.dataInicioVigenciaCargo = Item.DataIniVigCargo
        EspecialidadeLayout.descricaoEspecialidade = Item.DescricaoCargo
        EspecialidadeLayout.quantidadeVagasOferecidas = Item.QuantidadeVagas
        ' An unset date, which equals its default, is sent as Nothing; any other date is written
        ' as yyyy-MM-dd.
        If Item.DataHomologacao = Nothing Then
            EspecialidadeLayout.dataHomologacao = Nothing
        Else
            EspecialidadeLayout.dataHomologacao = Format(Item.DataHomologacao, "yyyy-MM-dd")
        End If
        ' The custom format has no required integer digit, so 1234.5 becomes "1234.50" and 0.5
        ' becomes ".50". The separator follows the current culture.
        EspecialidadeLayout.valorPrevisaoVencimento = Item.ValorPrevisaoVencimento.ToString("#############.00")
        ' This field is always sent empty.
        EspecialidadeLayout.descricaoHabilitacao = Nothing

        Return EspecialidadeLayout
    End Function

End Class

End Namespace
