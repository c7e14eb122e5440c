' Reads the web-service connection settings from DORVOLIX_PARAMETROS: the access credentials and
' the base URL. Each method runs its own query on the company ODBC database and closes its
' recordset in a Finally block.
Imports GP.DAO
Imports GP.Dominio
Public Class ComunicadorDao


    ''' <summary>
    ''' Returns the user and password from the first DORVOLIX_PARAMETROS row. It throws if either is
    ''' blank, so callers never get an Autenticacao with empty credentials.
    ''' </summary>
    Public Function CarregarAutenticacao() As Autenticacao

        Const strSql As String = "
SELECT TOP 1
    DS_USUARIO,
    DS_SENHA
FROM DORVOLIX_PARAMETROS"

        Dim rs As VBLibrary.DAORecordset

        Dim codigoAcesso As String
        Dim senha As String

        Try
            funConsultaSQLEx(strSql, 512, glbDatabaseEmpresaODBC, rs)

            ' If the table has no rows, both variables stay Nothing. IsNullOrWhiteSpace treats
            ' Nothing as blank, so the user check below throws.
            If rs.EOF = False Then
                codigoAcesso = rs("DS_USUARIO").Value.ToString()
                senha = rs("DS_SENHA").Value.ToString()
            End If

            rs.FecharRecordSet()

            If String.IsNullOrWhiteSpace(codigoAcesso) Then
                Throw New Exception("Não foi possível obter o usuário de acesso ao TCE, verifique as configurações de acesso ao Web Service.")
            End If

            If String.IsNullOrWhiteSpace(senha) Then
                Throw New Exception("Não foi possível obter a senha de acesso ao TCE, verifique as configurações de acesso ao Web Service.")
            End If

            Return New Autenticacao() With {
                .CodigoAcesso = codigoAcesso,
                .Senha = senha
            }

        Finally
            rs.FecharRecordSet()
        End Try
    End Function

    ''' <summary>
    ''' Reads the base address of the web service. It returns String.Empty when DORVOLIX_PARAMETROS
    ''' has no rows, and only the first returned row is used.
    ''' </summary>
    Public Function CarregarUrlBase() As String
        Const strSql As String = "
SELECT
    DS_URL_WEB_SERVICE
FROM DORVOLIX_PARAMETROS
"

        Dim rs As VBLibrary.DAORecordset

        Try
            funConsultaSQLEx(strSql, 512, glbDatabaseEmpresaODBC, rs)

            If rs.EOF = False Then
                ' Returning from inside Try still runs the Finally block, so the recordset is
                ' closed on this path too.
                Return rs("DS_URL_WEB_SERVICE").Value.ToString()
            End If

        Finally
            rs.FecharRecordSet()
        End Try

        Return String.Empty
    End Function

End Class
