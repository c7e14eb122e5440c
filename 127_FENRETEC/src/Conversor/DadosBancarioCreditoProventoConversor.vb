' Builds the bank-details layout for crediting a servant's pay in one object initializer. Each
' source value is copied across under its layout name with no conversion, trimming or checks.
Namespace Conversor
Public Class DadosBancarioCreditoProventoConversor
    Implements IConversor(Of DadosBancarioCreditoProvento, Layout.DadoBancarioCreditoProventoLayout)

    Public Function Converter(Item As DadosBancarioCreditoProvento) As Layout.DadoBancarioCreditoProventoLayout Implements IConversor(Of DadosBancarioCreditoProvento, Layout.DadoBancarioCreditoProventoLayout).Converter
        ' Source fields are renamed on the way: numeroCPF fills numeroCPFServidor and anoMesFolha
        ' fills anoMes, so a renamed source property must be updated here.
        Return New Layout.DadoBancarioCreditoProventoLayout With {
            .idRetorno = Item.idRetorno,
            .numeroCPFServidor = Item.numeroCPF,
            .numeroMatricula = Item.numeroMatricula,
            .anoMes = Item.anoMesFolha,
            .codigoTipoFolhaPagamento = Item.tipoFolha,
            .numeroSequencial = Item.numeroSequencialFolha,
            .indicativoContaBancaria = Item.indicativoContaBancaria,
            .codigoBancoDepositoProvento = Item.codigoBanco,
            .codigoAgenciaBancariaDepositoProvento = Item.codigoAgencia,
            .codigoContaBancariaDepositoProvento = Item.codigoContaBancaria,
            .codigoUnidadeOrcamentariaPagadoraProvento = Item.codigoUnidadeOrcamentaria
        }
    End Function
End Class
End Namespace
