' Assigns fixed numeric codes to kinds of cadastral change.
Imports SULibrary
Public Enum enuAlteracaoCadastral
    enuMatricula = 406

    enuDataAdmissao = 408

    enuTrasnferencia = 426

    enuCBO = 427
    enuFuncionario = 999

End Enum
