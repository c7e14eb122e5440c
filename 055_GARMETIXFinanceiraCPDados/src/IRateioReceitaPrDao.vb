' Declares one Boolean check that takes Integer unit and receita codes plus a database argument.
' Implementers must also implement IDisposable.
Imports VBLibrary
Imports SULibrary
Public Interface IRateioReceitaPRDao
    Inherits IDisposable

    Function VerificaReceitaEhTransferenciaFundeb(ByVal parCodigoUnidadeGestora As Integer,
                                                  ByVal parCodigoReceita As Integer,
                                                  ByVal parDataBaseMovto As DAODatabase) As Boolean
End Interface
