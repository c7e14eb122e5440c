Imports System.ComponentModel

''' <summary>
''' Values are list positions, not event numbers: R-2099 is 6 and R-2098 is 7. Zero means all
''' events.
''' </summary>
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

End Enum
