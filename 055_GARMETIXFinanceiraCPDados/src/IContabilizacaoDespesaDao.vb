' Declares a disposable lookup of one ContabilizacaoDespesa by a Short expense code within a
' managing unit and unit group.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary


Public Interface IContabilizacaoDespesaDao
    Inherits IDisposable

    Function ObterDespesaPorCodigo(ByVal CodigoDespesa As Short, ByVal CodigoUnidadeGestora As Short, ByVal GrupoUnidadeGestora As String, ByVal db As DAODatabase) As ContabilizacaoDespesa

End Interface
