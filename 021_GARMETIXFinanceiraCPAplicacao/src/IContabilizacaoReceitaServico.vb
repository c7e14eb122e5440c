Imports VBLibrary

''' <summary>
''' The contract of ContabilizacaoReceitaServico, as its members implement it.
''' </summary>
Public Interface IContabilizacaoReceitaServico
    Inherits IDisposable

    Function ObterReceitaPorCodigo(CodigoReceita As String, CodigoUnidadeGestora As Short, GrupoUnidadeGestora As String, db As DAODatabase) As ContabilizacaoReceitaViewModel

End Interface
