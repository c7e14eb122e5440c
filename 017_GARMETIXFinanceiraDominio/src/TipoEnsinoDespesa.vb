' Education levels a spending item is tied to, numbered 1 to 6, each with a display Description.
Imports System.ComponentModel

Public Enum TipoEnsinoDespesa
    ''' <summary>
    ''' Nenhum is 0, the value an unassigned enum field holds by default.
    ''' </summary>
    <Description("")>
    Nenhum = 0
    <Description("Ensino Fundamental")>
    EnsinoFundamental = 1
    <Description("Educação Infantil em Creches")>
    EduInfantilCreche = 2
    <Description("Educação Infantil em Pré-escolas")>
    EduInfantilPreEscola = 3
    <Description("Ensino Médio")>
    EnsinoMedio = 4
    <Description("Ensino Profissional")>
    EnsinoProfissional = 5
    <Description("Ensino Superior")>
    EnsinoSuperior = 6
End Enum
