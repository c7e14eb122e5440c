Namespace JalbeniaInfra

    ''' <summary>The environment a service runs in: it opens the module's databases from the
    ''' settings it is given (Inicializa, inside the caller's transaction when one is passed),
    ''' hands them out by their index and closes them (Finaliza).</summary>
    Public Interface IAmbiente
        ''' <summary>The module's database at that index (Nothing outside the indices it serves).</summary>
        Default ReadOnly Property this(ByVal parIndice As Short) As IBancoDados
        Sub Inicializa(ByVal parCaminho As String, Optional ByRef parTransacao As Object = Nothing)
        Sub Finaliza()
    End Interface

    ''' <summary>A database of a service's environment: the connection it wraps (ObjetoNativo)
    ''' and the way to let it go (Desconecta).</summary>
    Public Interface IBancoDados
        Property ObjetoNativo As Object
        Sub Desconecta()
    End Interface

    ''' <summary>An environment's database over a DAO-style connection (VBLibrary.DAODatabase).</summary>
    Public Class BancoDadosDao
        Inherits ObjetoRemoto
        Implements IBancoDados

        Public Property ObjetoNativo As Object Implements IBancoDados.ObjetoNativo

        ''' <summary>Closes the wrapped connection (rolling back what it left open); the wrapper
        ''' keeps pointing at it until the caller clears ObjetoNativo.</summary>
        Public Sub Desconecta() Implements IBancoDados.Desconecta
            Dim banco = TryCast(ObjetoNativo, VBLibrary.DAODatabase)
            If banco IsNot Nothing Then banco.Close()
        End Sub
    End Class

End Namespace
