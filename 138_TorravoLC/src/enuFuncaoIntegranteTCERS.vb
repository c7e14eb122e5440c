' Integrant roles coded 1 to 8, with display texts. The order differs from the sibling enums:
' Presidente is 6 here, 3 in TCEMG and TCEPR, and 1 in TCESP and TCEOutros.
Imports [AS].Comum

Public Enum enuFuncaoIntegranteTCERS
    <EnumValueAttribute("Equipe de Apoio", "")> Equipe_de_Apoio = 1
    <EnumValueAttribute("Servidor Designado", "")> Servidor_Designado = 2
    <EnumValueAttribute("Pregoeiro", "")> Pregoeiro = 3
    <EnumValueAttribute("Leiloeiro", "")> Leiloeiro = 4
    <EnumValueAttribute("Membro/Suplente", "")> Membro_Suplente = 5
    <EnumValueAttribute("Presidente", "")> Presidente = 6
    <EnumValueAttribute("Secretário", "")> Secretario = 7
    <EnumValueAttribute("Agente de Contratação", "")> AgenteContratacao = 8
End Enum
