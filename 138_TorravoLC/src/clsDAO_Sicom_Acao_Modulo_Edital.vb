' Reads entries of the Sicom_Acao_Modulo_Edital table by ID and translates between an entry's ID
' and its Codigo, without going through the clsBaseDAO base class.
Imports [AS].Comum

Public Class clsDAO_Sicom_Acao_Modulo_Edital
    ''' <summary>
    ''' Shared by the constructor and both lookup functions, so changing it changes all three
    ''' queries.
    ''' </summary>
    Const NOME_TABELA As String = "Sicom_Acao_Modulo_Edital"

    Private _ID As Integer
    Public Property ID() As Integer
        Get
            Return _ID
        End Get
        Set(ByVal value As Integer)
            _ID = value
        End Set
    End Property

    Private _Codigo As Integer
    Public Property Codigo() As Integer
        Get
            Return _Codigo
        End Get
        Set(ByVal value As Integer)
            _Codigo = value
        End Set
    End Property

    Private _Descricao As String
    Public Property Descricao() As String
        Get
            Return _Descricao
        End Get
        Set(ByVal value As String)
            _Descricao = value
        End Set
    End Property

    Public Sub New(ByVal pId As Integer)
        Using qAcao As New clsQuery
            qAcao.QueryFlags = clsQuery.enuQueryFlags.Usar_Cache_DataBase
            qAcao.Open(String.Format("select ID, Codigo, Descricao from {0} where ID={1}", NOME_TABELA, pId))
            ' An unknown ID raises an exception instead of returning an empty object, so a
            ' constructed instance always has all three fields filled.
            If qAcao.Empty Then Throw New Exception("Cadastro da Ação não encontrado")
            _ID = qAcao.Field("ID").AsInteger
            _Codigo = qAcao.Field("Codigo").AsInteger
            _Descricao = qAcao.Field("Descricao").AsString
        End Using
    End Sub

    Public Shared Function GetIDbyCodigo(ByVal codigo As Integer) As Integer
        ' Converts the scalar query result with CInt. GetCodigobyID below is the reverse lookup on
        ' the same table.
        GetIDbyCodigo = CInt(clsSQL.ConsultaScalar(String.Format("select ID from {0} where Codigo={1}", NOME_TABELA, codigo)))
    End Function

    Public Shared Function GetCodigobyID(ByVal id As Integer) As Integer
        GetCodigobyID = CInt(clsSQL.ConsultaScalar(String.Format("select Codigo from {0} where ID={1}", NOME_TABELA, id)))
    End Function

End Class
