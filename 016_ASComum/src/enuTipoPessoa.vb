''' <summary>
''' A supplier's inPessoaFisicaJuridica: 1 a person, 2 a company (3 and 4, the foreign ones, have
''' no national number).
''' </summary>
Public Enum enuTipoPessoa
    PessoaFisica = 1
    PessoaJuridica = 2
End Enum
