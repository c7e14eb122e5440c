Imports VBLibrary

''' <summary>
''' The contract of ContabilizacaoDespesaServico, as its members implement it.
''' </summary>
Public Interface IContabilizacaoDespesaServico
    Inherits IDisposable

    Function ObterDespesaPorCodigo(CodigoDespesa As Short, CodigoUnidadeGestora As Short, GrupoUnidadeGestora As String, db As DAODatabase) As ContabilizacaoDespesaViewModel

End Interface
