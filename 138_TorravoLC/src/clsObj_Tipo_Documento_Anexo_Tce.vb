''' <summary>
''' Holds one attachment document type as a numeric key, a text code and a description.
''' </summary>
Public Class clsObj_Tipo_Documento_Anexo_Tce
    Public Property Pkid As Integer

    Public Property Codigo As String
    Public Property Descricao As String

    Public Sub New(pPkid As Integer, pCodigo As String, pDescricao As String)
        Me.Pkid = pPkid
        Me.Codigo = pCodigo
        Me.Descricao = pDescricao
    End Sub

End Class
