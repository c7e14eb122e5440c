' Pension spending by branch: 0 when it does not apply, 1 for executive, 2 for legislative.
Imports System.ComponentModel

Public Enum TipoDespesaRPPS
    <Description("Não se aplica")>
    NaoSeAplica = 0
    <Description("Benefícios Previdenciários do Poder Executivo")>
    PoderExecutivo = 1
    <Description("Benefícios Previdenciários do Poder Legislativo")>
    POderLegislativo = 2
End Enum
