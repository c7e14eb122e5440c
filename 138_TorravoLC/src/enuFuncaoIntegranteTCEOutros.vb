' Integrant roles coded 1 to 12, with display texts from EnumValueAttribute. This is the largest
' of the sibling role enums.
Imports [AS].Comum

Public Enum enuFuncaoIntegranteTCEOutros
    <EnumValueAttribute("Presidente", "")> Presidente = 1
    <EnumValueAttribute("Equipe de Apoio", "")> EquipeApoio = 2
    <EnumValueAttribute("Suplente", "")> Suplente = 3
    <EnumValueAttribute("Pregoeiro", "")> Pregoeiro = 4
    <EnumValueAttribute("Leiloeiro", "")> Leiloeiro = 5
    <EnumValueAttribute("Secretário", "")> Secretario = 6
    <EnumValueAttribute("Autoridade do Pregão", "")> AutoridadePregao = 7
    <EnumValueAttribute("Serviço Designado", "")> ServidorDesignado = 8
    ''' <summary>
    ''' Membro is 9 here but 2 in TCEPR and TCESP, and TCEMG has no plain Membro, so a code only has
    ''' meaning together with its enum.
    ''' </summary>
    <EnumValueAttribute("Membro", "")> Membro = 9
    <EnumValueAttribute("Responsável", "")> Responsavel = 10
    <EnumValueAttribute("Autoridade do Convite", "")> AutoridadeConvite = 11
    <EnumValueAttribute("Agente de Contratação", "")> AgenteContratacao = 12
End Enum
