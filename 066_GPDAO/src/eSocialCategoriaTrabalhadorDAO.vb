' Returns the DS_DESCRICAO text of an eSocial_Categoria_Trabalhador code, or String.Empty when the
' code has no row.
Imports VBLibrary
Imports SULibrary.modSUSQL
Imports GP.Dominio

Public Class eSocialCategoriaTrabalhadorDAO
    Inherits BaseDAO
    Public Sub New(conexaoBanco As DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    Public Function ObterDescricaoCategoriaTrabalhador(categoria As Integer) As String
        Dim sql As String = $"
SELECT
    DS_DESCRICAO
FROM eSocial_Categoria_Trabalhador
WHERE CD_CATEGORIA_TRABALHADOR = {categoria}"

        ' Only the first matching row is read, and the recordset is closed in Finally on both
        ' return paths.
        Dim rs As DAORecordset = Conexao.ConsultarSql(sql)

        Try
            If Not rs.EOF Then
                Return CStr(rs("DS_DESCRICAO").Value)
            End If

            Return String.Empty

        Finally
            rs.FecharRecordSet
        End Try
    End Function

End Class
