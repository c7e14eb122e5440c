' Loads one PEDIDO_EMPENHO_TIPO row, looked up either by CODIGO from an enuTipoPedidoEmpenhoNovo
' value or by ID, and exposes its ID, CODIGO and DESCRICAO read-only. Both constructors hand their
' SELECT to CarregaDadosDoRecordset, which copies the first returned row into the fields and
' closes the recordset.
Imports [AS].Comum

Public Class clsPedidoEmpenhoDAOTipo

    Private _DESCRICAO As String
    Private _CODIGO As Integer
    Private _ID As Integer

    ''' <summary>
    ''' CInt turns the enum into its numeric value, which is matched against CODIGO.
    ''' </summary>
    Public Sub New(ByVal pCODIGO As enuTipoPedidoEmpenhoNovo)
        CarregaDadosDoRecordset(String.Format(" SELECT ID, CODIGO, DESCRICAO FROM PEDIDO_EMPENHO_TIPO WHERE CODIGO = {0}", CInt(pCODIGO)))
    End Sub

    Private Sub CarregaDadosDoRecordset(ByVal pSql As String)
        Dim lrecRecordset As VBLibrary.DAORecordset

        clsSQL.Consulta(pSql, lrecRecordset, 512)

        Try
            ' With no matching row the fields keep their defaults, ID and CODIGO 0 and DESCRICAO
            ' Nothing, and no error is raised. With several matches only the first is read.
            If Not lrecRecordset.EOF Then
                _ID = CInt(lrecRecordset("ID").Value)
                _CODIGO = CInt(lrecRecordset("CODIGO").Value)
                _DESCRICAO = lrecRecordset("DESCRICAO").Value.ToString
            End If
        Finally
            ' Closes the recordset even if a conversion above throws.
            lrecRecordset.Close()
        End Try

    End Sub

    Public Sub New(ByVal pID As Integer)
        CarregaDadosDoRecordset(String.Format(" SELECT ID, CODIGO, DESCRICAO FROM PEDIDO_EMPENHO_TIPO WHERE ID = {0}", pID))
    End Sub

    Public ReadOnly Property DESCRICAO As String
        Get
            Return _DESCRICAO
        End Get
    End Property

    Public ReadOnly Property CODIGO As Integer
        Get
            Return _CODIGO
        End Get
    End Property

    Public ReadOnly Property ID As Integer
        Get
            Return _ID
        End Get
    End Property
End Class
