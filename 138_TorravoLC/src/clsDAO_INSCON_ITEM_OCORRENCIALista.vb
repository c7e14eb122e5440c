' Reads all INSCON_ITEM_OCORRENCIA rows of one item in a single query and builds each object with
' the ID-taking constructor, so no row causes a further lookup.
Imports System.Collections.Generic
Imports [AS].Comum
Imports VBLibrary

Public Class clsDAO_INSCON_ITEM_OCORRENCIALista

#Region "Métodos"
    Public Function Lista(pIdInsconItem As Integer) As List(Of clsDAO_INSCON_ITEM_OCORRENCIA)
        Dim _listaInsconItemOcorrencia As New List(Of clsDAO_INSCON_ITEM_OCORRENCIA)
        Dim _rs As DAORecordset

        ' A throwaway instance supplies the base SELECT, and the item filter is appended to it.
        clsSQL.Consulta(New clsDAO_INSCON_ITEM_OCORRENCIA().MontaSqlConsulta & " WHERE ID_INSCON_ITEM = " & pIdInsconItem, _rs)

        Try
            Do While Not _rs.EOF
                ' Values are cast in the constructor's argument order. The occurrence ID is read
                ' as Integer and widened to Long.
                _listaInsconItemOcorrencia.Add(New clsDAO_INSCON_ITEM_OCORRENCIA(CInt(_rs("ID").Value), CInt(_rs("ID_INSCON_ITEM").Value), CInt(_rs("ID_INSCON_OCORRENCIA").Value), CDate(_rs("DATA").Value), CDec(_rs("QUANTIDADE").Value), CDec(_rs("VALOR_UNITARIO").Value)))
                _rs.MoveNext()
            Loop
        Finally
            _rs.Close()
        End Try

        Return _listaInsconItemOcorrencia
    End Function

#End Region

End Class
