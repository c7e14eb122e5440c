' Kinds of purchase of rural production, told apart by the seller (natural person or special
' insured, or legal entity), by purchase through the PAA, by exempt output and by export. Only the
' first member has an explicit value, 1, and the rest count up from it to 7.
Imports System.ComponentModel

Public Enum TipoAquisicaoProducaoRuralEnumerador

    <Description("Aquisição de produção de produtor rural pessoa física ou segurado especial em geral")>
    PessoaFisicaSeguradoEspecial = 1

    ''' <summary>
    ''' This member and those after it take the previous value plus one, so
    ''' PessoaFisicaSeguradoEspecialPAA is 2. Inserting or reordering a member shifts every stored
    ''' code after it.
    ''' </summary>
    <Description("Aquisição de produção de produtor rural pessoa física ou segurado especial em geral  por entidade executora do Programa de Aquisição de Alimentos - PAA")>
    PessoaFisicaSeguradoEspecialPAA

    <Description("Aquisição de produção de produtor rural pessoa jurídica por entidade executora do PAA")>
    PessoaJuridicaPAA

    <Description("Aquisição de produção de produtor rural pessoa física ou segurado especial em geral - Produção isenta (Lei 13.606/2018)")>
    PessoaFisicaSeguradoEspecialProdIsenta

    <Description("Aquisição de produção de produtor rural pessoa física ou segurado especial em geral por entidade executora do PAA - Produção isenta (Lei 13.606/2018)")>
    PessoaFisicaSeguradoEspecialProdIsentaPAA

    <Description("Aquisição de produção de produtor rural pessoa jurídica por entidade executora do PAA - Produção isenta (Lei 13.606/2018)")>
    PessoaJuridicaProdIsentaPAA

    <Description("Aquisição de produção de produtor rural pessoa física ou segurado especial para fins de exportação")>
    PessoaFisicaSeguradoEspecialExportacao

End Enum
