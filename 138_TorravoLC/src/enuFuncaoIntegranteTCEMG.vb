' Integrant roles coded 1 to 8, with display texts. The same role has other codes in the sibling
' role enums: Pregoeiro is 6 here and in TCEPR, 4 in TCEOutros, and 3 in TCERS and TCESP.
Imports [AS].Comum

Public Enum enuFuncaoIntegranteTCEMG
    <EnumValueAttribute("Leiloeiro", "")> Leiloeiro = 1
    <EnumValueAttribute("Membro / Equipe de Apoio", "")> MembroEquipeApoio = 2
    <EnumValueAttribute("Presidente", "")> Presidente = 3
    <EnumValueAttribute("Secretário", "")> Secretario = 4
    <EnumValueAttribute("Servidor Designado", "")> ServidorDesignado = 5
    <EnumValueAttribute("Pregoeiro", "")> Pregoeiro = 6
    <EnumValueAttribute("Agente de contratação", "")> AgenteContratacao = 7
    <EnumValueAttribute("Comissão de contratação", "")> ComissãoContratação = 8
End Enum
