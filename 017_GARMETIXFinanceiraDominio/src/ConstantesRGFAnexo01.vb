''' <summary>
''' Groups three Integer enums for personnel-expense lines, types and accounts. Line values skip 3
''' and 6. Zero means a registration entry in the type enum and "not applicable" in the account
''' enum.
''' </summary>
Public Module ConstantesRGFAnexo01

    Public Enum EnumLinhaDespesaGastoComPessoal As Integer
        VencimentosVantagensOutras = 1
        ObrigacoesPatronais = 2
        AposentadoriasReservaReformas = 4
        Pensoes = 5
        OutrasDespesasPessoal = 7
        DespesaPessoalNaoExecutadaOrcamentariamente = 8
    End Enum

    Public Enum EnumTipoDespesaComPessoal As Integer
        CadastroDespesa = 0
        Despesa = 1
        Deducao = 2
    End Enum

    Public Enum EnumContaGastosComPessoal As Integer
        NaoSeAplica = 0
        IndenizacoesDemissao = 1
        IncentivosDemissaoVoluntaria = 2
        DespesasJudiciais = 3
        InativosPensionistas = 4
        DespesasAnteriores = 5
    End Enum

End Module
