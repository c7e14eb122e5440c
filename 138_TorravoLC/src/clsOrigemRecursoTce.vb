' Represents one resource-origin entry, holding its ID, federation-unit ID, numeric code and
' description. It can be loaded by ID from ORIGEM_RECURSO_TCE through supConsultaSQL on
' glbDataBaseODBC, or built straight from values as clsOrigemRecursoTceRepository does for each
' row.
Imports System.Text
Imports SULibrary
Imports VBLibrary

Public Class clsOrigemRecursoTce

#Region " Properties "
    Private glfId As Integer

    Public Property Id As Integer
        Get
            Return glfId
        End Get
        Set(value As Integer)
            glfId = value
        End Set
    End Property


    Private glfIdUnidadeFederacao As Integer

    Public Property IdUnidadeFederacao As Integer
        Get
            Return glfIdUnidadeFederacao
        End Get
        Set(value As Integer)
            glfIdUnidadeFederacao = value
        End Set
    End Property


    ''' <summary>
    ''' A Codigo of 9 is what makes a separate description mandatory in clsProcessoLicitatorioTceMg.
    ''' </summary>
    Private glfCodigo As Integer = 0

    Public Property Codigo As Integer
        Get
            Return glfCodigo
        End Get
        Set(value As Integer)
            glfCodigo = value
        End Set
    End Property


    Private glfDescricao As String

    Public Property Descricao As String
        Get
            Return glfDescricao
        End Get
        Set(value As String)
            glfDescricao = value
        End Set
    End Property

#End Region


#Region " Constructors "
    Public Sub New(ByVal pId As Integer)
        Dim xStr As StringBuilder = New StringBuilder(String.Empty)

        Dim xRst As DAORecordset

        xStr.AppendLine(" SELECT ID, ID_UNIDADEFEDERACAO, CODIGO, DESCRICAO ")
        xStr.AppendLine(" FROM ORIGEM_RECURSO_TCE ")
        ' The integer ID is formatted straight into the WHERE clause.
        xStr.AppendLine(String.Format(" WHERE ID = {0}", pId))

        ' If the query fails or finds no row, the fields keep their defaults: 0 for the numbers
        ' and Nothing for Descricao.
        If supConsultaSQL(xStr.ToString, 0, glbDataBaseODBC, xRst) Then
            If Not xRst.EOF Then
                glfId = xRst("ID").Value
                glfIdUnidadeFederacao = xRst("ID_UNIDADEFEDERACAO").Value
                glfCodigo = xRst("CODIGO").Value
                glfDescricao = xRst("DESCRICAO").Value.ToString()
            End If
            ' The recordset is closed only on the branch where the query succeeded.
            xRst.Close()
        End If
    End Sub

    Public Sub New(ByVal pId As Integer, ByVal pIdUnidadeFederacao As Integer, ByVal pCodigo As Integer, ByVal pDescricao As String)
        glfId = pId
        glfIdUnidadeFederacao = pIdUnidadeFederacao
        glfCodigo = pCodigo
        glfDescricao = pDescricao
    End Sub
#End Region

End Class
