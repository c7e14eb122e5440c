' Phases and menu groups of the process script, each with the display text EnumValueAttribute
' gives it. The codes are explicit and not contiguous.
Imports [AS].Comum

Public Enum enuFaseRoteiro
    <EnumValueAttribute("Fase Interna", "")> FaseInterna = 1
    <EnumValueAttribute("Fase Externa", "")> FaseExterna = 2
    <EnumValueAttribute("Menu Auxiliar", "")> MenuAuxiliar = 3
    <EnumValueAttribute("Menu Impressão", "")> Impressao = 4
    <EnumValueAttribute("Painel", "")> Painel = 5
    <EnumValueAttribute("Pedido de Empenho", "")> PedidoEmpenho = 6
    <EnumValueAttribute("Reserva de Recurso", "")> ReservaRecurso = 7
    <EnumValueAttribute("Contrato", "")> Contrato = 8
    <EnumValueAttribute("Autorizações", "")> Autorizacoes = 9
    <EnumValueAttribute("Suspenção e Cancelamento", "")> SuspensaoCancelamento = 10
    <EnumValueAttribute("Certidão", "")> Certidao = 11
    ''' <summary>
    ''' From here to 18 the codes follow the stages one by one, from FasePreparatoria through
    ''' Encerramento.
    ''' </summary>
    <EnumValueAttribute("Fase Preparatória", "")> FasePreparatoria = 12
    <EnumValueAttribute("Divulgação Edital Licitação", "")> DivulgacaoEditalLicitacao = 13
    <EnumValueAttribute("Apresentação de Propostas", "")> ApresentacaoProposta = 14
    <EnumValueAttribute("Julgamento", "")> Julgamento = 15
    <EnumValueAttribute("Habilitação", "")> Habilitacao = 16
    <EnumValueAttribute("Recursal", "")> Recursal = 17
    <EnumValueAttribute("Encerramento", "")> Encerramento = 18
    ''' <summary>
    ''' The code jumps to 31 and then to 99, so 19 to 30 and 32 to 98 have no member.
    ''' </summary>
    <EnumValueAttribute("Relatório de Obras", "")> ObrasRelatorios = 31
    <EnumValueAttribute("Menu", "")> Menu = 99
End Enum
