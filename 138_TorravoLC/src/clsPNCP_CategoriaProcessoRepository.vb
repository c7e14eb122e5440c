' Reads PNCP process categories from PNCP_CATEGORIA_PROCESSO: one query maps an enum category to
' its row ID, and another loads every row as clsCategoria items.
Imports [AS].Comum
Imports [AS].Comum.modEnuProcessoLC

Public Class clsPNCP_CategoriaProcessoRepository

    Public Class clsCategoria
        <AttributeCampoCombo(True)>
        Public Property ID As Integer
        Public Property CODIGO As Integer
        <AttributeCampoCombo(False)>
        Public Property DESCRICAO As String
    End Class

    ''' <summary>
    ''' The enum is cast to its integer value and matched against CODIGO, not ID; the result type is
    ''' nullable.
    ''' </summary>
    Public Shared Function RetornaIdCategoria(categoria As enuCategoriaProcessoPNCP) As System.Nullable(Of Integer)

        Dim idCategoria As System.Nullable(Of Integer)

        idCategoria = Global.[AS].Comum.clsSQL.LerValorAsIntegerNullable("SELECT ID FROM PNCP_CATEGORIA_PROCESSO WHERE CODIGO = " & CInt(categoria))

        Return idCategoria
    End Function

    Public Shared Function CarregaListaCategoriaPNCP() As List(Of clsCategoria)

        Return Global.[AS].Comum.clsSQL.EnumeraSql(Of clsCategoria)("SELECT ID, CODIGO, DESCRICAO FROM PNCP_CATEGORIA_PROCESSO").ToList()

    End Function

End Class
