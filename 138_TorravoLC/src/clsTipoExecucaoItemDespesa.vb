' Holds one TIPO_EXECUCAO row. The constructors choose the column to look up by, and Inicializa
' copies the matching row into the fields.
Imports [AS].Comum

Imports VBLibrary

Public Class clsTipoExecucaoItemDespesa

    Private _DESCRICAO As String
    Private _CODIGO As enuTipoExecucaoItem
    Private _ID As Integer


    Public Sub New()

    End Sub


    ''' <summary>
    ''' Passing an enuTipoExecucaoItem selects this overload and searches by CODIGO; a plain Integer
    ''' selects the ID overload instead.
    ''' </summary>
    Public Sub New(pCODIGO As enuTipoExecucaoItem)

        Inicializa(String.Format(String.Format(" SELECT ID, CODIGO, DESCRICAO FROM TIPO_EXECUCAO WHERE CODIGO = {0}", CInt(pCODIGO))))

    End Sub


    Public Sub New(pID As Integer)
        Inicializa(String.Format(String.Format(" SELECT ID, CODIGO, DESCRICAO FROM TIPO_EXECUCAO WHERE ID = {0}", pID)))
    End Sub


    Private Sub Inicializa(pSql As String)

        Dim rsTEMP As DAORecordset

        clsSQL.Consulta(pSql, rsTEMP)

        Try
            ' With no matching row, the fields keep their defaults: 0 for ID and CODIGO, and
            ' Nothing for DESCRICAO.
            If Not rsTEMP.EOF Then
                _ID = rsTEMP("ID").Value
                _CODIGO = rsTEMP("CODIGO").Value
                _DESCRICAO = rsTEMP("DESCRICAO").Value.ToString
            End If
        Finally
            ' The recordset is closed whether or not reading the columns fails.
            rsTEMP.Close()
        End Try
    End Sub


    ''' <summary> Descrição do tipo de execução.</summary>
    ''' <value>Aceita qualquer valor</value>
    Public Property DESCRICAO As String
        Get
            Return _DESCRICAO
        End Get
        Set(value As String)
            _DESCRICAO = value
        End Set
    End Property


    '''<summary>Código único</summary>
    Public Property CODIGO As enuTipoExecucaoItem
        Get
            Return _CODIGO
        End Get
        Set(value As enuTipoExecucaoItem)
            _CODIGO = value
        End Set
    End Property


    '''<summary>Código único</summary>
    Public Property ID As Integer
        Get
            Return _ID
        End Get
        Set(value As Integer)
            _ID = value
        End Set
    End Property

End Class
