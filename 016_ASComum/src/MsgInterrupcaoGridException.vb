' Exception that passes its message and optional focus object to FocusControlException, and also
' carries a title, a clsContainer of data and a text-export flag.
Imports SULibrary

Public Class MsgInterrupcaoGridException
    Inherits FocusControlException

    Public Sub New(ByVal msg As String, ByVal titulo As String, ByVal dados As SULibrary.clsContainer, Optional ByVal objetoFoco As Object = Nothing, Optional ByVal exportaTXT As Boolean = False)
        MyBase.New(msg, objetoFoco)
        Me.titulo = titulo
        Me.dados = dados
        Me.exportaTXT = exportaTXT
    End Sub

    Public Property titulo As String
    Public Property dados As SULibrary.clsContainer
    ''' <summary>
    ''' False unless the constructor is given True.
    ''' </summary>
    Public Property exportaTXT As Boolean

End Class
