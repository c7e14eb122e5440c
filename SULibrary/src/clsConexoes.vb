''' <summary>The framework's database connections window: what it asks the program to do.</summary>
Public Class clsConexoes

    ''' <summary>A maintenance script to run: the handler runs Script and sets Tratado when it did.</summary>
    Public Class ScriptArgs
        Inherits EventArgs

        Public Sub New(ByVal parScript As String)
            Script = parScript
        End Sub

        Public ReadOnly Property Script As String
        Public Property Tratado As Boolean
    End Class
End Class
