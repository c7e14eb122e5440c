' Lists three tax classifications whose values are fixed codes (85, 80 and 99) rather than a
' sequence, so each member must keep its explicit value.
Imports System.ComponentModel

Public Enum ClassificacaoTributariaReinf

    <Description("Administração direta da União, Estados, Distrito Federal e Municípios; Autarquias e fundações públicas")> AdministracaoDireta = 85
    <Description("Entidade beneficente de assistência social isenta de contribuições sociais")> EntidadeBeneficente = 80
    <Description("Pessoas jurídicas em geral")> PessoasJuridicas_Geral = 99
End Enum
