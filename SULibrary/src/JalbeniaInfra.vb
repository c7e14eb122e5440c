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
        Implements CetilInfra.IBancoDados

        Public Property ObjetoNativo As Object Implements IBancoDados.ObjetoNativo

        ''' <summary>Closes the wrapped connection (rolling back what it left open); the wrapper
        ''' keeps pointing at it until the caller clears ObjetoNativo.</summary>
        Public Sub Desconecta() Implements IBancoDados.Desconecta
            Dim banco = TryCast(ObjetoNativo, VBLibrary.DAODatabase)
            If banco IsNot Nothing Then banco.Close()
        End Sub
    End Class

    ''' <summary>A collection of a service's objects, each with an optional key.</summary>
    Public Interface IColecao
        Inherits IEnumerable
        ''' <summary>Adds parItem under parChave (none when Nothing or "").</summary>
        Sub Adiciona(ByVal parItem As Object, Optional ByVal parChave As String = "")
        Sub Add(ByVal parItem As Object, Optional ByVal parChave As String = Nothing)
        ''' <summary>The object at position parIndice (from 1) or under the key parIndice.</summary>
        Default ReadOnly Property Item(ByVal parIndice As Object) As Object
        ReadOnly Property Count As Integer
        ''' <summary>How many objects it holds (Count).</summary>
        ReadOnly Property Total As Integer
        Sub Clear()
    End Interface

    ''' <summary>The collection of IColecao: the objects in the order added, found by position or key.</summary>
    Public Class Colecao
        Implements CetilInfra.IColecao

        Private ReadOnly _itens As New List(Of Object)
        Private ReadOnly _chaves As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Public Sub Adiciona(ByVal parItem As Object, Optional ByVal parChave As String = "") Implements IColecao.Adiciona
            If Not String.IsNullOrEmpty(parChave) Then _chaves.Add(parChave, parItem)
            _itens.Add(parItem)
        End Sub

        Public Sub Add(ByVal parItem As Object, Optional ByVal parChave As String = Nothing) Implements IColecao.Add
            Adiciona(parItem, parChave)
        End Sub

        Default Public ReadOnly Property Item(ByVal parIndice As Object) As Object Implements IColecao.Item
            Get
                If TypeOf parIndice Is String Then Return _chaves(CStr(parIndice))
                Return _itens(CInt(parIndice) - 1)
            End Get
        End Property

        Public ReadOnly Property Count As Integer Implements IColecao.Count
            Get
                Return _itens.Count
            End Get
        End Property

        Public ReadOnly Property Total As Integer Implements IColecao.Total
            Get
                Return _itens.Count
            End Get
        End Property

        Public Sub Clear() Implements IColecao.Clear
            _itens.Clear()
            _chaves.Clear()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _itens.GetEnumerator()
        End Function
    End Class

End Namespace
