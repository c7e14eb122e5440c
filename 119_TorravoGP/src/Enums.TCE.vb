Imports System.ComponentModel
Partial Public Module Enums
    ''' <summary>
    ''' Zero is QuantidadeCaracteresEmpresa, so an unset value selects it.
    ''' </summary>
    Public Enum TipoSeparadorEmpresaCodigoCsvTce
        <Description("Quantidade de caracteres da empresa")> QuantidadeCaracteresEmpresa = 0
        <Description("Quantidade de caracteres do código")> QuantidadeCaracteresCodigo = 1
        <Description("Espaço em branco")> EspacoEmBranco = 2
        ''' <summary>
        ''' For the character options, the Description is the literal separator text.
        ''' </summary>
        <Description(".")> Ponto = 3
        <Description("/")> Barra = 4
        <Description("-")> Traco = 5
        ' Under the names the CSV importer uses: the company's characters at the start, the code's at the end.
        QuantidadeCaracteresInicio = QuantidadeCaracteresEmpresa
        QuantidadeCaracteresFim = QuantidadeCaracteresCodigo
        Espaco = EspacoEmBranco
    End Enum

    Public Enum TipoVinculoVerbaTCE
        HoraExtra = 107
        FeriasIndenizadas = 123
        LicencaPremioIndenizada = 124
    End Enum
End Module
