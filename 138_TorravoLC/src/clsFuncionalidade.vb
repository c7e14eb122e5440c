' Represents one row of the FUNCIONALIDADE table, and its only constructor takes a code. That
' constructor queries ID, CODIGO and DESCRICAO for the code and copies the first matching row into
' the fields. If nothing matches or the query fails, the fields stay at their defaults, with ID
' and Codigo at 0 and Descricao as Nothing. Exceptions are caught and passed to supTrataErro.
Imports System.Text
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB
Imports [AS].Comum

Public Class clsFuncionalidade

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


    ''' <summary>
    ''' The class has no parameterless constructor, so every instance is created by running this
    ''' query.
    ''' </summary>
    Public Sub New(pCodigo As Integer)


        Dim oRsRecurso As DAORecordset

        Try
            Dim sSQL As StringBuilder
            sSQL = New StringBuilder(String.Empty)

            sSQL.Clear()
            sSQL.AppendLine(" SELECT ID, CODIGO, DESCRICAO ")
            sSQL.AppendLine(" FROM FUNCIONALIDADE ")
            sSQL.AppendLine(String.Format(" WHERE CODIGO = {0} ", pCodigo))

            If Not supConsultaSQL(sSQL.ToString, dbVazio, modSUSQL.glbDataBaseODBC, oRsRecurso) Then Exit Sub

            With oRsRecurso

                ' Only the first row is read, and later matches are ignored.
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

End Class
