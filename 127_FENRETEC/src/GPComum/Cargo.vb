' Holds a job position's integer code and text description as plain read-write properties, with no
' validation.
Namespace GPComum
Public Class Cargo

    Private _CdCargo As Integer
    Private _DsCargo As String

    Public Property CdCargo As Integer
        Get
            Return _CdCargo
        End Get
        Set(value As Integer)
            _CdCargo = value
        End Set
    End Property
    Public Property DsCargo As String
        Get
            Return _DsCargo
        End Get
        Set(value As String)
            _DsCargo = value
        End Set
    End Property

End Class
End Namespace
