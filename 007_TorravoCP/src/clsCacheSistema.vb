''' <summary>
''' A process-wide two-level cache: values are stored per funcionalidade name and then per key, all
''' in Shared dictionaries, so every instance and caller sees the same entries. Each method first
''' looks up the inner dictionary into the shared glbCacheFuncionalidade field and then works
''' through it. Disposing any instance clears the whole cache.
''' </summary>
Public Class clsCacheSistema
    Implements IDisposable

    Private Shared ReadOnly shaCacheFuncionalidades As Dictionary(Of String, Dictionary(Of String, Object)) = New Dictionary(Of String, Dictionary(Of String, Object))
    Private Shared glbCacheFuncionalidade As Dictionary(Of String, Object)

    ''' <summary>
    ''' Empties the outer map and also the inner dictionary that was looked up most recently.
    ''' </summary>
    Public Shared Sub LimparCacheFuncionalidades()
        shaCacheFuncionalidades.Clear()

        If Not glbCacheFuncionalidade Is Nothing Then glbCacheFuncionalidade.Clear()
    End Sub

    Public Shared Sub LimparCacheFuncionalidade(parFuncionalidade As String)
        If shaCacheFuncionalidades.TryGetValue(parFuncionalidade, glbCacheFuncionalidade) Then
            glbCacheFuncionalidade.Clear()
        End If
    End Sub

    Public Shared Function TryGetValor(parFuncionalidade As String, parChave As String, ByRef parValorRetorno As Object) As Boolean
        TryGetValor = False

        If shaCacheFuncionalidades.TryGetValue(parFuncionalidade, glbCacheFuncionalidade) Then
            TryGetValor = glbCacheFuncionalidade.TryGetValue(parChave, parValorRetorno)
        End If
    End Function

    Public Shared Sub GuardaValor(parFuncionalidade As String, parChave As String, parValor As Object)
        If Not shaCacheFuncionalidades.TryGetValue(parFuncionalidade, glbCacheFuncionalidade) Then
            glbCacheFuncionalidade = New Dictionary(Of String, Object)
            shaCacheFuncionalidades.Add(parFuncionalidade, glbCacheFuncionalidade)
        End If
        ' Dictionary.Add throws ArgumentException when the key is already stored for this
        ' funcionalidade, so a value cannot be replaced without clearing it first.
        glbCacheFuncionalidade.Add(parChave, parValor)
        shaCacheFuncionalidades(parFuncionalidade) = glbCacheFuncionalidade
    End Sub

#Region "IDisposable Support"

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Não altere esse código. Coloque o código de limpeza no método Dispose(bool).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Ignores disposing and clears the shared cache for every caller.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        LimparCacheFuncionalidades()
    End Sub

#End Region
End Class
