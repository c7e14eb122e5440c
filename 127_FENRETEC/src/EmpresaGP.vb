' Reads the DtFolha date of the company set in clsBO_ParametrosSistema.codigoEmpresa from the GP
' connection and returns it in a list holding at most one EmpresaGP.
Imports System.Data.SqlClient
Imports JALTENOR.GP.Dominio
Imports Torravo.AdmDados.Common.DAO

Public Class EmpresaGP
    Public Property dataReferencia As Date
End Class
Public Class EmpresaGPDao
    Inherits Torravo.AdmDados.Common.DAO.AbstractDAO(Of EmpresaGP)

    Public Overrides Function Open(Optional Params As Object = Nothing) As List(Of EmpresaGP)

        Dim Lista As List(Of EmpresaGP) = New List(Of EmpresaGP)
        Try
            Dim _sql As String =
                    "Select * FROM EMPRESA where CdEmpresa = " & clsBO_ParametrosSistema.codigoEmpresa
            Dim reader As SqlDataReader = Find(_sql, "GP")
            ' Only the first row is used; with no matching row the list stays empty.
            If reader.Read() Then
                Dim EmpresaGP As EmpresaGP = New EmpresaGP
                EmpresaGP.dataReferencia = reader.GetDateTime("DtFolha")
                Lista.Add(EmpresaGP)
                reader.Close()
            End If
        Catch ex As Exception
            ' Errors are shown in a message box and do not propagate; the list is still returned,
            ' possibly empty.
            MsgBox("ERRO:" & ex.Message)
        End Try
        Return Lista
    End Function


End Class
