' Maps TIPO_OPERACAO_ITEM_DET_TERMO, a lookup of operation types made of a Short code and a
' description. Besides plain construction, the code-only constructor queries the table by CODIGO
' and copies the matching row's ID and description into the object.
Imports [AS].Comum

Public Class clsDAO_TIPO_OPERACAO_ITEM_DET_TERMO
    Inherits Global.[AS].Comum.clsBaseDAO

    Overrides ReadOnly Property NomeTabela As String
        Get
            Return "TIPO_OPERACAO_ITEM_DET_TERMO"
        End Get
    End Property

    ''' <summary>
    ''' Short, so codes are limited to -32768..32767.
    ''' </summary>
    Private _CODIGO As Short
    Private _DESCRICAO As String

#Region "Propriedades"
    <AttributeCampoGravaExclui()> Public Property CODIGO() As Short
        Get
            Return _CODIGO
        End Get
        Set(value As Short)
            _CODIGO = value
        End Set
    End Property

    <AttributeCampoGravaExclui()> Public Property DESCRICAO() As String
        Get
            Return _DESCRICAO
        End Get
        Set(value As String)
            _DESCRICAO = value
        End Set
    End Property
#End Region

#Region "Construtores"
    Sub New()

    End Sub

    Sub New(
           pCODIGO As Short,
           pDESCRICAO As String
           )

        Me.CODIGO = pCODIGO
        Me.DESCRICAO = pDESCRICAO
    End Sub

    Sub New(
           pCODIGO As Short
           )

        Me.CODIGO = pCODIGO

        ' The base SELECT from MontaSqlConsulta is extended with the code, so CODIGO 2 becomes
        ' "<base select> WHERE CODIGO = 2".
        Dim vSQL As String = String.Format("{0} WHERE CODIGO = {1}", MontaSqlConsulta("", ""), Me.CODIGO)

        ' Using disposes the query even if reading a field throws.
        Using q As New Global.[AS].Comum.clsQuery(vSQL, Nothing)
            q.Open("", -1)
            ' With no match, ID and DESCRICAO keep their defaults while CODIGO keeps the requested
            ' value. With several matches, only the current record is read.
            If (q.HasRecords = True) Then
                Me.ID = q.Field("ID").AsInteger
                Me.DESCRICAO = q.Field("DESCRICAO").AsString
            End If
        End Using
    End Sub

#End Region

End Class
