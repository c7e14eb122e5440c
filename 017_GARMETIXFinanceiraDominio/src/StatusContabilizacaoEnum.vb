Imports System.ComponentModel

''' <summary>
''' Zero is Pendente; values are not in processing order, since EmProcessamento is 4.
''' </summary>
Public Enum StatusContabilizacaoEnum
    <Description("Pendente")> Pendente = 0
    <Description("Processado")> Processado = 1
    <Description("Processado com erro")> ProcessadoComErro = 2
    <Description("Reprocessado")> Reprocessado = 3
    <Description("Em processamento")> EmProcessamento = 4
    ' Name used by the accounting notification for a processing with error.
    Erro = ProcessadoComErro
End Enum
