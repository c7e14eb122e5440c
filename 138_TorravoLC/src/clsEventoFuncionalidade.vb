' Represents one row of the EVENTO_FUNCIONALIDADE table. The constructor that takes a code loads
' ID, CODIGO and DESCRICAO from the first row with that code. If there is no match or the query
' fails, the fields keep their defaults, and errors go to supTrataErro. The shared RetornaID
' fetches only the ID for a code through clsSQL.LerValorAsInteger, without building an instance.
Imports System.Text
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB
Imports [AS].Comum

Public Class clsEventoFuncionalidade

    Private glfID As Integer
    Private glfCodigo As Integer
    Private glfDescricao As String


    Public Property Descricao As String
        Get
            Return glfDescricao
        End Get
        Set(value As String)
            glfDescricao = value
        End Set
    End Property

    Public Property Codigo As Integer
        Get
            Return glfCodigo
        End Get
        Set(value As Integer)
            glfCodigo = value
        End Set
    End Property

    Public Property ID As Integer
        Get
            Return glfID
        End Get
        Set(value As Integer)
            glfID = value
        End Set
    End Property

    Public Sub New()
    End Sub

    Public Sub New(pCodigo As Integer)


        Dim oRsRecurso As DAORecordset

        Try
            Dim sSQL As StringBuilder
            sSQL = New StringBuilder(String.Empty)

            sSQL.Clear()
            sSQL.AppendLine(" SELECT ID, CODIGO, DESCRICAO ")
            sSQL.AppendLine(" FROM EVENTO_FUNCIONALIDADE ")
            sSQL.AppendLine(String.Format(" WHERE CODIGO = {0} ", pCodigo))

            If Not supConsultaSQL(sSQL.ToString, dbVazio, modSUSQL.glbDataBaseODBC, oRsRecurso) Then Exit Sub

            With oRsRecurso

                ' Only the first matching row is copied, and any others are ignored.
                If Not .EOF Then
                    glfID = .Item("ID").Value
                    glfCodigo = .Item("CODIGO").Value
                    glfDescricao = .Item("DESCRICAO").Value.ToString()
                End If

                .Close()

            End With

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Shared Function RetornaID(codigo As Short) As Integer
        ' COALESCE turns a NULL ID in a matching row into 0 before the value is read as an
        ' integer.
        Return clsSQL.LerValorAsInteger(String.Format("SELECT COALESCE(ID, 0) AS ID FROM EVENTO_FUNCIONALIDADE WHERE CODIGO = {0}", codigo))
    End Function

End Class
