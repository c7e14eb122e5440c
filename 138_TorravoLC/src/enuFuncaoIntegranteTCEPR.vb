' Integrant roles coded 1 to 6, with display texts. Codes 1 and 3 to 6 name the same roles as in
' enuFuncaoIntegranteTCEMG.
Imports [AS].Comum

Public Enum enuFuncaoIntegranteTCEPR
    <EnumValueAttribute("Leiloeiro", "")> Leiloeiro = 1
    <EnumValueAttribute("Membro", "")> Membro = 2
    <EnumValueAttribute("Presidente", "")> Presidente = 3
    <EnumValueAttribute("Secretário", "")> Secretario = 4
    <EnumValueAttribute("Servidor Designado", "")> ServidorDesignado = 5
    <EnumValueAttribute("Pregoeiro", "")> Pregoeiro = 6
End Enum
