' Maps an inactive servant's link record to its layout in one object initializer. The link start
' date is formatted as yyyy-MM-dd, and the registration, CPF, link specification and original
' position name are copied unchanged.
Namespace Conversor
Public Class DadosVinculoInativoConversor
    Implements IConversor(Of DadosVinculoInativo, Layout.DadosVinculoInativoLayout)

    Public Function Converter(Item As DadosVinculoInativo) As Layout.DadosVinculoInativoLayout Implements IConversor(Of DadosVinculoInativo, Layout.DadosVinculoInativoLayout).Converter
        Return New Layout.DadosVinculoInativoLayout With {
            .idRetorno = Item.idRetorno,
            .numeroMatricula = Item.Matricula,
            .numeroCPF = Item.CPF,
            .dataInicioVigenciaSituacaoVinculo = Format(Item.DataVigenciaVinculo, "yyyy-MM-dd"),
            .especificacaoVinculo = Item.EspecificacaoVinculo,
            .nomeCargoOrigem = Item.NomeCargoOrigem
        }
    End Function
End Class
End Namespace
