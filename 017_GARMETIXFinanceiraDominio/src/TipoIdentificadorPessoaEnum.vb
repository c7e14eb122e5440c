' Roles a person holds, such as ordering officer, accountant, liquidation and payment officers,
' internal control, treasurer and the REINF responsible, coded 1 to 17. Code 18 is a natural
' person and 19 is the management unit itself. Most later members are aliases that reuse a role's
' value, so several names map to one stored code. Principal and secondary roles are separate
' codes, not a flag pair.
Imports System.ComponentModel

Public Enum TipoIdentificadorPessoaEnum

    <Description("Ordenador Principal")>
    OrdenadorPrincipal = 1
    <Description("Contador Principal")>
    ContadorPrincipal = 2
    <Description("Responsável pela Liquidação Principal")>
    ResponsavelLiquidacaoPrincipal = 3
    <Description("Prefeito")>
    Prefeito = 4
    <Description("Controle Interno Principal")>
    ControleInternoPrincipal = 5
    <Description("Ordenador Secundário")>
    OrdenadorSecundario = 6
    <Description("Contador Secundário")>
    ContadorSecundario = 7
    <Description("Responsável pela Liquidação Secundário")>
    ResponsavelLiquidacaoSecundario = 8
    <Description("Responsável pelo Pagamento Principal")>
    ResponsavelPagamentoPrincipal = 9
    <Description("Responsável pelo Pagamento Secundário")>
    ResponsavelPagamentoSecundario = 10
    <Description("Controle Interno Secundário")>
    ControleInternoSecundario = 11
    <Description("Tesoureiro")>
    Tesoureiro = 12
    <Description("Responsável pela Elaboração")>
    ResponsavelElaboracao = 13
    <Description("Responsável pelo Setor Contábil")>
    ResponsavelSetorContabil = 14
    <Description("Emissor de Documento")>
    EmissorDocumento = 15
    <Description("Responsável pelo EFD-Reinf")>
    ResponsavelPeloReinf = 16
    <Description("Responsável pelo Orçamento Municipal")>
    ResponsavelPeloOrcamentoMunicipal = 17
    ' Names used by the movement's people (MovimentoPessoa) and the REINF layer for the roles above;
    ' natural persons, with no role of their own, continue from 18.
    CTASNBMOrdenadorprincipalLiquidacao = OrdenadorPrincipal
    ''' <summary>
    ''' An alias has no Description of its own, so a Description lookup through one of these names
    ''' finds none, while the target member's field still has it.
    ''' </summary>
    CTASNBMOrdenadorSecundarioLiquidante = OrdenadorSecundario
    CTASNBMResponsavelporLiquidarprincipal = ResponsavelLiquidacaoPrincipal
    CTASNBMResponsavelporLiquidarSecundario = ResponsavelLiquidacaoSecundario
    CTASNBMResponsavelporPagarPrincipal = ResponsavelPagamentoPrincipal
    CTASNBMResponsavelporPagarSecundario = ResponsavelPagamentoSecundario
    CTASNBMContadorPrincipal = ContadorPrincipal
    CTASNBMContadorSecundario = ContadorSecundario
    CTASNBMControleInternoprincipal = ControleInternoPrincipal
    SIGTBMControleInternoSecundarioPorUG = ControleInternoSecundario
    ''' <summary>
    ''' CTASNBMorgaoSuperior maps to Prefeito (4), so code that tests for Prefeito also matches it.
    ''' </summary>
    CTASNBMorgaoSuperior = Prefeito
    CTASNBMTesoureiroPortaria = Tesoureiro
    CTASNBMRespElaboracao = ResponsavelElaboracao
    CTASNBMRespSetorContabil = ResponsavelSetorContabil
    CTASNBMEmissor = EmissorDocumento
    PessoaEmissoraDocumento = EmissorDocumento
    ResponsavelReinf = ResponsavelPeloReinf
    <Description("Pessoa Física")>
    PESSOA_FISICA = 18
    ' The unit's own responsible (a lookup with no organ, unit or subunit) continues from 19.
    CPF_RESPONSAVEL_UG_REINF_COMO_GABARITO = ResponsavelPeloReinf
    ''' <summary>
    ''' UnidadeGestora needs its explicit 19. Left bare, it would take the previous member's value
    ''' plus one: 16 + 1 = 17, which is the code of ResponsavelPeloOrcamentoMunicipal.
    ''' </summary>
    <Description("Unidade Gestora")>
    UnidadeGestora = 19
    ' The report signers' names (cdCampoGerador blocks of ModFuncoesGerais.19) for the roles above.
    <Description("Ordenador Principal")>
    Ordenador = OrdenadorPrincipal
    ''' <summary>
    ''' These aliases repeat their targets' Description, so a lookup through either name yields the
    ''' same text.
    ''' </summary>
    <Description("Ordenador Secundário")>
    OrdenadorSuplente = OrdenadorSecundario
    <Description("Contador Principal")>
    Contador = ContadorPrincipal
    <Description("Controle Interno Principal")>
    ControleInterno = ControleInternoPrincipal
End Enum
