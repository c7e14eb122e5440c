' Carries web-service settings, plus a DAO that loads them in two queries on the "GPG" connection.
' The first query looks up the company's physical database name; the second reads every row of the
' parameters table in that database. Each row becomes one object tagged with the database name.
' Any error is shown in a message box and the list built so far is returned, so callers may get an
' empty or partial list.
Imports Torravo.AdmDados.Common.DAO
Imports Torravo.AdmDados.Common

''' <summary>
''' Web-service settings read from DORVOLIX_PARAMETROS in the company's payroll database. NomeDB
''' records which database they came from.
''' </summary>
Public Class ParametrosGP
    Private _unidadeGestora As String
    Private _senha As String
    Private _usuario As String
    Private _enderecoWS As String
    Private _linhasBloco As Integer
    Private _NomeDB As String
    Private _EnderecoArquivoXML As String
    ''' <summary>
    ''' Stored as Object and cast back in the getter; the setter only accepts List(Of String), so
    ''' the cast matches, and Nothing comes back as Nothing.
    ''' </summary>
    Private _listBimestres As Object
    Private _listUnidadeGestora As Object
    Private [Async] As Object

    Public Property Senha As String
        Get
            Return _senha
        End Get
        Set(value As String)
            _senha = value
        End Set
    End Property

    Public Property Usuario As String
        Get
            Return _usuario
        End Get
        Set(value As String)
            _usuario = value
        End Set
    End Property

    Public Property EnderecoWS As String
        Get
            Return _enderecoWS
        End Get
        Set(value As String)
            _enderecoWS = value
        End Set
    End Property

    Public Property LinhasBloco As Integer
        Get
            Return _linhasBloco
        End Get
        Set(value As Integer)
            _linhasBloco = value
        End Set
    End Property

    Public Property NomeDB As String
        Get
            Return _NomeDB
        End Get
        Set(value As String)
            _NomeDB = value
        End Set
    End Property

    Public Property EnderecoArquivoXML As String
        Get
            Return _EnderecoArquivoXML
        End Get
        Set(value As String)
            _EnderecoArquivoXML = value
        End Set
    End Property

    Public Property listBimestres As List(Of String)
        Get
            Return DirectCast(_listBimestres, List(Of String))
        End Get
        Set(value As List(Of String))
            _listBimestres = value
        End Set
    End Property


End Class

Public Class ParametrosGPDao
    Inherits AbstractDAO(Of ParametrosGP)

    Public Overrides Function Open(Optional ByVal Params As Object = Nothing) As System.Collections.Generic.List(Of ParametrosGP)
        Dim nomedb As String = String.Empty
        Dim ret As New List(Of ParametrosGP)

        Try
            ' Depends on clsBO_ParametrosSistema.codigoEmpresa being set before Open is called.
            Dim strSql As String = "Select nmFisicoDB FROM ROLEMPRESAS where CdEmpresa = " & clsBO_ParametrosSistema.codigoEmpresa

            ' "GPG" is the plan-database connection that BeforeLoadGP adds.
            Dim dr As SqlClient.SqlDataReader = Me.Find(strSql, "GPG")

            ' Only the first matching row is used; with no row, nomedb stays empty and the second
            ' query is skipped.
            If dr.Read Then
                nomedb = dr.GetValue(Of String)("nmFisicoDB")
                dr.Close()
            End If

            If Not String.IsNullOrEmpty(nomedb) Then
                ' The database name is bracket-quoted with "]" doubled, so a name such as a]b
                ' becomes [a]]b] and stays a single identifier.
                strSql = "Select DS_URL_WEB_SERVICE, DS_USUARIO, DS_SENHA, DS_LINHAS_BLOCOS, DS_PATH_XML FROM [" & nomedb.Replace("]", "]]") & "].dbo.DORVOLIX_PARAMETROS"

                Dim drReader As System.Data.SqlClient.SqlDataReader = Me.Find(strSql, "GPG")
                While drReader.Read
                    Dim parametro As New ParametrosGP()
                    parametro.EnderecoWS = drReader.GetValue(Of String)("DS_URL_WEB_SERVICE")
                    parametro.Usuario = drReader.GetValue(Of String)("DS_USUARIO")
                    parametro.Senha = drReader.GetValue(Of String)("DS_SENHA")
                    ' Read as Integer, even though the column name suggests text.
                    parametro.LinhasBloco = drReader.GetValue(Of Integer)("DS_LINHAS_BLOCOS")
                    parametro.EnderecoArquivoXML = drReader.GetValue(Of String)("DS_PATH_XML")
                    parametro.NomeDB = nomedb
                    ret.Add(parametro)
                End While
                drReader.Close()
            End If
        Catch ex As Exception
            ' An error partway through the loop keeps the rows already added in the returned list.
            MsgBox("ERRO:" & ex.Message)
        End Try

        Return ret
    End Function

End Class
