Imports [AS].Comum

Public Class clsFENRETEC_OperacaoRepository

    Public Shared Function RetornaListaOperacao() As clsListaOperacao

        Dim lista As New clsListaOperacao
        ' Id 0 and code 0 stand for all operations and always come first in the list.
        lista.Add(New clsOperacao(0, 0, "Todos"))
        For Each oper As clsOperacao In clsSQL.EnumeraSql(Of clsOperacao)("SELECT ID, CODIGO, DESCRICAO FROM FENRETEC_TIPO_OPERACAO").ToList()
            lista.Add(oper)
        Next
        Return lista

    End Function

    ''' <summary>
    ''' Unlike the lookups below, this returns only the ID column for an enum code, converted to its
    ''' number with CShort.
    ''' </summary>
    Friend Shared Function RetornaId(codigo As clsESfingeEnumerator.enuTipoOperacao) As Integer
        Return clsSQL.LerValorAsInteger(String.Format("SELECT ID FROM FENRETEC_TIPO_OPERACAO WHERE CODIGO = {0}", CShort(codigo)))
    End Function

    Friend Shared Function RetornaOperacao(id As Integer) As clsOperacao
        Return RetornaOperacao(String.Format("ID = {0}", id))
    End Function

    Friend Shared Function RetornaOperacaoPeloCodigo(codigo As Integer) As clsOperacao
        ' For code 5 this passes "CODIGO = 5", so the query ends with WHERE CODIGO = 5.
        Return RetornaOperacao(String.Format("CODIGO = {0}", codigo))
    End Function

    Private Shared Function RetornaOperacao(qWhere As String) As clsOperacao

        ' The Using block disposes the query even when the Return inside it exits early.
        Using oQ As clsQuery = clsQuery.NewRaw()
            oQ.Append("SELECT ID")
            oQ.Append("     , CODIGO")
            oQ.Append("     , DESCRICAO")
            oQ.Append("  FROM FENRETEC_TIPO_OPERACAO")
            oQ.Append(String.Format(" WHERE {0}", qWhere))
            oQ.Open()
            ' Only the row the query is positioned on after Open is read, and any further matches
            ' are ignored.
            If oQ.HasRecords Then
                Return New clsOperacao(oQ.Field("ID").AsInteger, oQ.Field("CODIGO").AsInteger, oQ.Field("DESCRICAO").AsString)
            End If
        End Using
        ' Nothing means no row matched, so callers must check for it.
        Return Nothing
    End Function

    Public Class clsOperacao

        Public Sub New(id As Integer, codigo As Integer, descricao As String)

            Me.Id = id
            Me.Codigo = codigo
            Me.Descricao = descricao

        End Sub

        Public Sub New()

        End Sub

        Property Id As Integer
        <AttributeCampoCombo(True)> Property Codigo As Integer
        <AttributeCampoCombo(False)> Property Descricao As String

    End Class

    Public Class clsListaOperacao
        Inherits List(Of clsOperacao)
    End Class

End Class
