' Declares two Decimal lookups, one for saúde and one for educação, each taking only a database
' argument.
Imports VBLibrary

Public Interface IPercentualSaudeEducacaoDao
    Inherits IDisposable

    Function ObterPercentualSaude(ByVal parDataBaseMovto As DAODatabase) As Decimal
    Function ObterPercentualEducacao(ByVal parDataBaseMovto As DAODatabase) As Decimal
End Interface
