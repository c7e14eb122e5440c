' Sends a single-record LC_INF_0029 remote log carrying the version string and validity flag given
' to the constructor. MontaContainer declares the two fields, inserts a record and then fills it.
Imports [AS].Comum
Imports SULibrary

Public Class clsLogRemotoLC_INF_0029
    Inherits clsLogRemoto

    Private Property VersaoSatelite As String
        Get
            Return _VersaoSatelite
        End Get
        Set(value As String)
            _VersaoSatelite = value
        End Set
    End Property

    Private Property Valido As Boolean
        Get
            Return _Valido
        End Get
        Set(value As Boolean)
            _Valido = value
        End Set
    End Property

    Private _VersaoSatelite As String
    Private _Valido As Boolean

    Public Sub New(VersaoSatelite As String,
                   Valido As Boolean)
        MyBase.New("LC_INF_0029")

        ' Me. is needed because VB names ignore case and the parameters shadow the properties, so
        ' without it each parameter would be assigned to itself.
        Me.VersaoSatelite = VersaoSatelite
        Me.Valido = Valido
    End Sub

    Protected Overrides Sub MontaContainer()
        Me.glfContainer.AddField("VersaoSatelite", enuContainerDataType.edtString)
        Me.glfContainer.AddField("Valido", enuContainerDataType.edtBool)
        Me.glfContainer.Insert()

        Me.glfContainer.Fields("VersaoSatelite").AsString = Me.VersaoSatelite
        Me.glfContainer.Fields("Valido").AsBoolean = Me.Valido
    End Sub
End Class
