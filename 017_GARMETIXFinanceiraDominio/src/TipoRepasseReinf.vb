' Kinds of transfer (sponsorship, licensing, advertising, propaganda, broadcast), numbered 1 to 5,
' each with a display Description.
Imports System.ComponentModel

Public Enum TipoRepasseReinf
    <Description("Patrocínio")>
    Patrocinio = 1
    <Description("Licenciamento de marcas e símbolos")>
    LicenciamentoMarcasSimbolos = 2
    <Description("Publicidade")>
    Publicidade = 3
    <Description("Propaganda")>
    Propaganda = 4
    <Description("Transmissão de espetáculos")>
    TransmissaoEspetaculos = 5
End Enum
