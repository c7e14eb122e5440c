''' <summary>
''' Implements ICodigoExclusaoDAO by returning one fixed CodigoExclusao from ObterPorCodigo,
''' whatever the arguments, db included. Dispose only suppresses finalization, since nothing is
''' held.
''' </summary>
Public Class CodigoExclusaoDaoMock
    Implements ICodigoExclusaoDAO

    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    Public Function ObterPorCodigo(cdControleExclusao As Short, unidadeGestora As Short,
                                   cdUgCriacao As Short, tipoInstituicao As Short,
                                   db As VBLibrary.DAODatabase) As Dominio.CodigoExclusao Implements ICodigoExclusaoDAO.ObterPorCodigo
        Return New Dominio.CodigoExclusao(52, 10, 1, 1, 5, "0001", 9)
    End Function

End Class
