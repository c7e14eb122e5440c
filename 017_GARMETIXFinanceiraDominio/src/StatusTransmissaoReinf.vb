Imports System.ComponentModel

Public Enum StatusTransmissaoReinf

    <Description("Todos")> Todos = 0
    <Description("Pendente")> Pendente = 1
    <Description("Erro na Transmissão")> ErroTransmissao = 2
    <Description("Transmitido")> Transmitido = 3
    <Description("Processando")> Processando = 4
    <Description("Retorno com Erro")> ErroRetorno = 5
    <Description("Processado")> Processado = 6

    ' Name used by the liquidation documents' service for a processed send.
    Sucesso = Processado
End Enum
