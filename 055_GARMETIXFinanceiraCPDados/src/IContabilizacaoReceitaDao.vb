' Declares a disposable lookup of one ContabilizacaoReceita by a String revenue code within a
' managing unit and unit group.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary

Public Interface IContabilizacaoReceitaDao
    Inherits IDisposable

    Function ObterReceitaPorCodigo(CodigoReceita As String, ByVal CodigoUnidadeGestora As Short, ByVal GrupoUnidadeGestora As String, ByVal db As DAODatabase) As ContabilizacaoReceita

End Interface
