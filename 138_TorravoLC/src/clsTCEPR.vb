' Declares two enumerations of process classifications for the TCE, each member tagged with
' EnumValue text. It also has two lookups that read the finalidade tags through clsEnumValueUtils.
Imports [AS].Comum

Public Class clsTCEPR

    ''' <summary>
    ''' Each attribute's first argument repeats the member's number as text, e.g. COMPRAS_E_SERVICOS
    ''' = 1 with "1", and the second carries its label.
    ''' </summary>
    Public Enum enuFinalidadeProcessoTCE
        <EnumValue("1", "Compras e Serviços")>
        COMPRAS_E_SERVICOS = 1

        <EnumValue("2", "Obras e Serviços de Engenharia")>
        OBRAS_E_SERVICOS_ENGENHARIA = 2

        <EnumValue("3", "Alienação de Bens")>
        ALIENACAO_BENS = 3

        <EnumValue("4", "Concessão de Direito Real de Uso")>
        CONCESSAO_DE_DIREITO_REAL_DE_USO = 4

        <EnumValue("5", "Cessão de Direitos")>
        CESSAO_DE_DIREITOS = 5
    End Enum

    ''' <summary>
    ''' Here the label sits in the first argument and the second is left empty, a different layout
    ''' from enuFinalidadeProcessoTCE. NaoInformado = 0 stands for a regime not yet chosen.
    ''' </summary>
    Public Enum enuRegimeContratacaoTCE

        <EnumValue("Não Informado", "")>
        NaoInformado = 0

        <EnumValue("Obra – Execução Direta", "")>
        ObraExecDireta = 1

        <EnumValue("Obra – Exec. Indireta Empreitada por Preço Global", "")>
        ObraExecIndiretaEmpreitadaPrecoGlobal = 2

        <EnumValue("Obra – Exec. Indireta Empreitada por Preço Unit.", "")>
        ObraExecIndiretaEmpreitadaPrecoUnitario = 3

        <EnumValue("Obra – Execução Indireta Empreitada Integral", "")>
        ObraExecIndiretaEmpreitadaIntegral = 4

        <EnumValue("Tarefa", "")>
        Tarefa = 5

        <EnumValue("Compras", "")>
        Compras = 6

        <EnumValue("Serviços", "")>
        Servicos = 7

        <EnumValue("Alienação de Bens Móveis", "")>
        AlienacaoBensMoveis = 8

        <EnumValue("Alienação de Bens Imóveis", "")>
        AlienacaoBensImoveis = 9

        <EnumValue("Cessão de Direitos", "")>
        CessaoDireitos = 10

        <EnumValue("Concessão de Direito Real de Uso – Bens Públicos", "")>
        ConcessaoDireitoRealUsoBensPublicos = 11

    End Enum

    ''' <summary>
    ''' Both lookups pass the member straight to clsEnumValueUtils. Which attribute argument each
    ''' one returns is settled there, not here.
    ''' </summary>
    Public Shared Function RetornaCodigoFinalidade(ByVal finalidade As enuFinalidadeProcessoTCE) As String
        Return clsEnumValueUtils.BuscaDescricao(finalidade)
    End Function

    Public Shared Function RetornaDescricaoFinalidade(ByVal finalidade As enuFinalidadeProcessoTCE) As String
        Return clsEnumValueUtils.BuscaDescricaoDetalhada(finalidade)
    End Function

End Class
