' Returns the first TcMGOrgaoModel that the base ObterTodos yields for table TCMG_ORGAO, or
' Nothing when there is none.
Imports GP.Dominio
Imports VBLibrary

Public Class TcMGOrgaoDAO
    Inherits BaseDAO

    Public Sub New(conexao As DAODatabase)
        MyBase.New(conexao)
    End Sub

    Public Function Buscar() As TcMGOrgaoModel
        Return Me.ObterTodos(Of TcMGOrgaoModel)("TCMG_ORGAO", {"dtConversao"}, "").ToList.FirstOrDefault
    End Function
End Class
