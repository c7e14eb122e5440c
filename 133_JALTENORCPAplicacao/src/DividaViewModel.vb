' Data holder for one record plus its attached files, kept as DocumentoDividaViewModel items; it
' has no logic of its own.
Imports System.Collections.Generic
Public Class DividaViewModel

    Public Property NUMERO_LEI_AUTORIZADORA As String
    Public Property NUMERO_CNPJ_CPF_CONTRATADO As Short
    Public Property TIPO_DIVIDA As Integer
    Public Property NUMERO_CONTRATO As String
    Public Property DATA_CONTRATO As Date
    Public Property VALOR_AUTORIZADO As Decimal
    Public Property VALOR_CONTRATO As Decimal
    Public Property DATA_LEI_AUTORIZATIVA As Date
    Public Property DESCRICAO_EMENTA As String
    ''' <summary>
    ''' The list is created for each new instance, so callers can add documents without first
    ''' checking for Nothing.
    ''' </summary>
    Public Property DOCUMENTOS As New List(Of DocumentoDividaViewModel)

End Class
