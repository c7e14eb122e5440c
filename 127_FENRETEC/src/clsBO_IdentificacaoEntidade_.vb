' Exposes three fixed read-only identification strings, a user name, a password and a unit code,
' with no state or logic behind them.
Imports System.Data.SqlClient
Imports System.ServiceModel.Channels
Public Class clsBO_IdentificacaoEntidade_

    Public ReadOnly Property UserName() As String
        Get
            Return "<USUARIO>"
        End Get
    End Property

    Public ReadOnly Property Password() As String
        Get
            Return "<SENHA>"
        End Get
    End Property

    Public ReadOnly Property CodigoUG() As String
        Get
            Return "12025"
        End Get
    End Property

End Class
