''' <summary>The kind of person of a supplier or representative, by the code the person-kind combo
''' keeps as ItemData (and FORNECEDOR.inPessoaFisicaJuridica stores): 1 and 2 carry a CPF or CNPJ,
''' 3 and 4 a foreign document.</summary>
Public Enum enuPessoaFisicaJuridica As Short
    Fisica = 1
    Juridica = 2
    Estrangeiro_Fisica = 3
    Estrangeiro_Juridica = 4
End Enum
