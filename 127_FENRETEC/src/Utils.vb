' Shared helpers for dates, connection strings and network paths. Dates become month/day/year text
' or the month's last day, and a ConnectionDatabase is turned into a SQL Server connection string.
' The path helpers look up mapped drive letters under the current user's Network registry key to
' tell UNC paths from mapped ones and convert between them.
Imports System.IO
Imports Microsoft.Win32
Imports Torravo.AdmDados.Common
Imports Torravo.AdmDados.Common.DAO

Public Class Utils

#Region " Vars "

#End Region

    Public Shared Function BuscarStringDataSQL(ByVal data As DateTime) As String

        ' No zero padding: day 5 of month 3 gives "3/5/" followed by the year.
        Return String.Format("{0}/{1}/{2}", data.Month, data.Day, data.Year)

    End Function

    Public Shared Function ObterStringConexaoParaDapper(ByVal conn As ConnectionDatabase) As String

        Return String.Format("Server={0};Database={1};User Id={2};Password={3};MultipleActiveResultSets=True ",
                             conn.ConfigConnection.DataSource,
                             conn.ConfigConnection.Database,
                             conn.ConfigConnection.User,
                             conn.ConfigConnection.Password)

    End Function

    Public Shared Function ObterNumeroMatricula(ByVal cdEmpresa As Integer, cdMatricula As Integer, sqContrato As Integer) As String


        Return ""

    End Function

    Public Shared Function BuscarDataUltimoDiaMes(ByVal Data As DateTime) As DateTime
        ' DaysInMonth accounts for leap years, so February of a leap year gives day 29. The time
        ' of day is dropped.
        Return New DateTime(Data.Year, Data.Month, DateTime.DaysInMonth(Data.Year, Data.Month))
    End Function

#Region "Métodos Relacionados a Conversão Caminho UNC - Caminho Mapeado"

    Public Shared Function GetUNCPath(ByVal mappedPath As String) As String
        If (Not String.IsNullOrWhiteSpace(mappedPath) AndAlso Not mappedPath.StartsWith("\\")) Then
            ' Each mapped drive letter has a subkey whose RemotePath value holds the share. A
            ' missing key means the letter is not mapped, and the path is returned unchanged.
            Using key As RegistryKey = Registry.CurrentUser.OpenSubKey("Network\" & mappedPath.Chars(0))
                If key Is Nothing Then
                    Return mappedPath
                End If

                If mappedPath.Length > 2 Then
                    ' The drive letter and colon are dropped: "Z:\dados" with RemotePath
                    ' "\\srv\share" gives "\\srv\share\dados", while a bare "Z:" gives
                    ' "\\srv\share\".
                    Return key.GetValue("RemotePath").ToString() + mappedPath.Remove(0, 2).ToString()
                Else
                    Return key.GetValue("RemotePath").ToString() + "\"
                End If
            End Using
        End If

        Return mappedPath
    End Function

    Public Shared Function IsMappedDrive(ByVal caminho As String) As Boolean

        Dim blnRet As Boolean = False

        If (Not String.IsNullOrWhiteSpace(caminho) AndAlso
            Not caminho.StartsWith("\\")) Then

            Dim drive As DriveInfo = New DriveInfo(Path.GetFullPath(caminho))

            If drive.DriveType = DriveType.Network Then blnRet = True

            If (Not String.IsNullOrWhiteSpace(caminho)) Then
                ' The result follows whether the drive letter has a mapping in the current user's
                ' registry.
                Using key As RegistryKey = Registry.CurrentUser.OpenSubKey("Network\" & caminho.Chars(0))
                    If key Is Nothing Then
                        blnRet = False
                    Else
                        blnRet = True
                    End If
                End Using
            End If

        End If

        Return blnRet

    End Function

    Public Shared Function IsUNCPath(caminho As String) As Boolean

        ' GetPathRoot returns the server and share for UNC input, so a "\\" prefix in it marks a
        ' UNC path.
        If Path.GetPathRoot(caminho).StartsWith("\\") Then Return True Else Return False

    End Function

#End Region

End Class
