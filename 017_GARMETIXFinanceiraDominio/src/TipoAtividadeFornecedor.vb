' Supplier activities coded 1 to 3, followed by aliases that reuse those codes under other names.
Imports System.ComponentModel

Public Enum TipoAtividadeFornecedor
    <Description("Outros")>
    Outros = 1
    <Description("Associação Desportiva")>
    AssociacaoDesportiva = 2
    <Description("Produtor Rural")>
    ProdutorRural = 3
    ' Names used by the application services for the same activities.
    OutrasAtividades = Outros
    ''' <summary>
    ''' PrestadorServico is 1, the same value as Outros, so the two cannot be told apart once
    ''' stored.
    ''' </summary>
    PrestadorServico = Outros
    AssociacaoDesportivaSemFinsLucrativos = AssociacaoDesportiva
    ProdutorRuralPessoaFisica = ProdutorRural
    CedenteRural = ProdutorRural
    Assoc_Desportiva_sem_Fins_Lucrativos = AssociacaoDesportiva
    Produtor_Rural = ProdutorRural
End Enum
