''' <summary>
''' Holds one LEI_LICITACAO row. The two-argument constructor serves the combo list, which reads
''' only ID and abbreviation. The empty one builds the result returned for an unknown ID.
''' </summary>
Public Class clsLeiLicitacaoViewModel

    Public Property ID As Integer
    Public Property CODIGO As Integer
    Public Property DESCRICAO As String
    Public Property ABREVIATURA As String

    Public Sub New()
    End Sub

    Public Sub New(ID As Integer, ABREVIATURA As String)
        Me.ID = ID
        Me.ABREVIATURA = ABREVIATURA
    End Sub
    Public Sub New(ID As Integer,
                   CODIGO As Integer,
                   DESCRICAO As String,
                   ABREVIATURA As String)

        Me.ID = ID
        Me.CODIGO = CODIGO
        Me.DESCRICAO = DESCRICAO
        Me.ABREVIATURA = ABREVIATURA
    End Sub
End Class
