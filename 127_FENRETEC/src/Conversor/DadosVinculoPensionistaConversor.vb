' Maps a pensioner's link record to its layout in one object initializer. The link start date is
' formatted as yyyy-MM-dd, and the registration, CPF, link specification and the pension founder's
' CPF and name are copied unchanged.
Namespace Conversor
Public Class DadosVinculoPensionistaConversor
    Implements IConversor(Of DadosVinculoPensionista, Layout.DadosVinculoPensionistaLayout)

    Public Function Converter(Item As DadosVinculoPensionista) As Layout.DadosVinculoPensionistaLayout Implements IConversor(Of DadosVinculoPensionista, Layout.DadosVinculoPensionistaLayout).Converter
        Return New Layout.DadosVinculoPensionistaLayout With {
            .idRetorno = Item.idRetorno,
            .numeroMatricula = Item.Matricula,
            .numeroCPF = Item.CPF,
            .dataInicioVigenciaSituacaoVinculo = Format(Item.DataVigenciaVinculo, "yyyy-MM-dd"),
            .especificacaoVinculo = Item.EspecificacaoVinculo,
            .numeroCPFInstituidorPensao = Item.CPFInstPensao,
            .nomeInstituidorPensao = Item.NomeInstPensao
            }
    End Function
End Class
End Namespace
