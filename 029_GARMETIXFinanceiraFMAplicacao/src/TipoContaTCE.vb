''' <summary>
''' Os códigos do tipo de conta do TCE de cada estado (PPATipoContaTCE.cdCodigoTCE), como
''' TipoContaTCEServico os descreve: o número que abre cada texto é o código.
''' </summary>
Public NotInheritable Class TipoContaTCE

    Public Enum RS
        PoderExecutivo = 1
        PoderLegislativo = 2
        Outros = 9
    End Enum

    Public Enum RJ
        ContaBancaria = 1
        ContaDespesa = 2
        ContaReceita = 3
        Outros = 9
    End Enum

    Public Enum ES
        MovimentoComum = 1
        MovimentoComumVinculada = 2
        AplicacaoComum = 3
        AplicacaoVinculada = 4
    End Enum

    Public Enum SP
        ContaComumMovimento = 1
        ContaVinculada = 2
        ContaAplicacao = 3
        ContaUnica = 4
        ContaC = 5
    End Enum

    ''' <summary>
    ''' Os textos do PR não trazem número: os códigos seguem a ordem em que o serviço os lista.
    ''' </summary>
    Public Enum PR
        ConsignacoeseaReceber = 1
        CreditosDiversos = 2
        DevedoresporReceitaaRealizar = 3
        EntidadesDevedoras = 4
        RestosaReceber = 5
        ValoresaRecuperar = 6
    End Enum

    Public Enum DemaisEstados
        Bancaria = 1
        Poupanca = 2
        FundosInvestimento = 3
        NaoBancaria = 9
    End Enum

End Class
