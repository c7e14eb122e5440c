' Integrant roles coded 1 to 10, with display texts. Every name also appears in
' enuFuncaoIntegranteTCEOutros, but only Presidente keeps the same code, so values convert between
' the two only by name.
Imports [AS].Comum

Public Enum enuFuncaoIntegranteTCESP
    <EnumValueAttribute("Presidente", "")> Presidente = 1
    <EnumValueAttribute("Membro", "")> Membro = 2
    <EnumValueAttribute("Pregoeiro", "")> Pregoeiro = 3
    <EnumValueAttribute("Equipe de Apoio", "")> EquipeApoio = 4
    <EnumValueAttribute("Servidor Designado", "")> ServidorDesignado = 5
    <EnumValueAttribute("Leiloeiro", "")> Leiloeiro = 6
    <EnumValueAttribute("Secretário", "")> Secretario = 7
    <EnumValueAttribute("Autoridade Pregão", "")> AutoridadePregao = 8
    <EnumValueAttribute("Responsável", "")> Responsavel = 9
    <EnumValueAttribute("Autoridade Convite", "")> AutoridadeConvite = 10
End Enum
