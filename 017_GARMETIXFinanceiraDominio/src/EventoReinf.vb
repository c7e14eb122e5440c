' Lists the REINF events a transmission can target. Each Description holds the event code and its
' label, for display through System.ComponentModel. Values are sequential and are not the event
' codes, so R2099 is 6 and R2098 is 7.
Imports System.ComponentModel

Public Enum EventoReinf As Integer

    <Description("Todos")> Todos = 0
    <Description("R-1000 Contribuinte Reinf")> R1000 = 1
    <Description("R-1070 Processos Administrativos/Judiciais")> R1070 = 2
    <Description("R-2010 Retenção de Contribuição Previdenciária - Serviços Tomados")> R2010 = 3
    <Description("R-2040 Recursos Repassados para Associação Desportiva")> R2040 = 4
    <Description("R-2055 Aquisição de Produção Rural")> R2055 = 5
    <Description("R-2099 Fechamento dos eventos periódicos")> R2099 = 6
    <Description("R-2098 Reabertura dos eventos periódicos")> R2098 = 7
    <Description("R-5011 Informações de bases e tributos consolidadas")> R5011 = 8
    <Description("R-9000 Exclusão de eventos")> R9000 = 9

    ' Names used by the transmission history. Those of an event above point at it; the others
    ' continue from 10.
    TabelaContribuinte = R1000
    ''' <summary>
    ''' These aliases have no Description and share values with the events above, so Enum.ToString
    ''' on such a value may return either name.
    ''' </summary>
    TabelaProcessos = R1070
    FechamentoEventosPeriodicos = R2099
    ReaberturaEventosPeriodicos = R2098
    <Description("Retenção - Serviços Tomados, Produção Rural e Associação Desportiva")> Retencao_Serv_Tomados_PF_Rural_Assoc_Desp = 10
    <Description("Tabela de Fornecedores")> TabelaFornecedor = 11
    <Description("Tabela de Estabelecimentos")> TabelaEstabelecimentos = 12
    <Description("Eventos Periódicos - IR e Encargos Sociais")> EventosPeriodicosIREncargosSociais = 13
    <Description("Eventos Periódicos - Recursos Recebidos do Exterior")> EventosPeriodicosRecursosRecebidosExterior = 14
End Enum
