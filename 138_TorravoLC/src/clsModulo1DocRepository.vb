' Reads MODULO_1DOC with plain queries. MontaLista returns ID, CODIGO and DESCRICAO as nested
' clsModulo1Doc records, and RetornaCodigo turns a row ID back into its module code.
Imports [AS].Comum

Public Class clsModulo1DocRepository

    Public Shared Function MontaLista() As List(Of clsModulo1Doc)

        Dim lista As List(Of clsModulo1Doc)

        Using qry As clsQuery = clsQuery.NewRaw()
            qry.Append("SELECT ID")
            qry.Append("     , CODIGO")
            qry.Append("     , DESCRICAO")
            qry.Append("  FROM MODULO_1DOC")

            lista = qry.EnumeraSql(Of clsModulo1Doc)().ToList()

        End Using

        Return lista

    End Function

    ''' <summary>
    ''' Reverses the row ID that clsModulo1DOCService stores as the grid choice value. Example: ID
    ''' 12 gives SELECT CODIGO FROM MODULO_1DOC WHERE ID = 12.
    ''' </summary>
    Public Shared Function RetornaCodigo(id As Int32) As Int16
        Return clsSQL.LerValorAsShort(String.Format("SELECT CODIGO FROM MODULO_1DOC WHERE ID = {0}", id))
    End Function

    Public Class clsModulo1Doc

        Public Property Id As Int32
        Public Property Codigo As Int16
        Public Property Descricao As String

    End Class

End Class
