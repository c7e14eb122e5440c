Imports System.ComponentModel

Public Enum TipoObrigacaoReinf
    <Description("Todos")>
    Todos = 0
    <Description("Nota Fiscal de Serviço")>
    NFS = 1
    <Description("Recibo Provisório de Serviço")>
    RPS = 2
    <Description("Associação Desportiva")>
    AssociacaoDesportiva = 3
    <Description("Produtor Rural")>
    ProdutorRural = 4
    ' Names used by the REINF retention service.
    Todas = Todos
    PrestacaoServico = NFS
    ' Names of the REINF creditor lookup.
    CredorReinf = Todos
    CredorReinfNFS = NFS
    CredorReinfRPS = RPS
    CredorReinfAssociacaoDesportiva = AssociacaoDesportiva
    CredorReinfProdutorRural = ProdutorRural
End Enum
