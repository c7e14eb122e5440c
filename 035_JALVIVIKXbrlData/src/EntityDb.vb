''' <summary>
''' Base class that keeps a caller-supplied connection for derived classes.
''' </summary>
Public MustInherit Class EntityDb

    Protected _Connection As IDbConnection

    Public Sub New(parConnection As IDbConnection)
        Me._Connection = parConnection
    End Sub
End Class
