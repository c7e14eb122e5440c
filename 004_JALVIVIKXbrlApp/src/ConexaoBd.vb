''' <summary>
''' Connection of the XBRL contexts to a database of the system, from the DAO connect string that
''' the program holds for it ("ODBC;DSN=...;DATABASE=..."). GetConnectionString gives it in that
''' DAO form, which the contexts (JALVIVIK.Xbrl.Data) take, dropping the "ODBC" prefix before
''' opening the ODBC connection; a string given without the prefix gets it.
''' </summary>
Public MustInherit Class ConexaoBd
    Private Const cPrefixoOdbc As String = "ODBC;"

    Private _Connect As String

    Protected Sub New(ByVal parConnect As String)
        If String.IsNullOrWhiteSpace(parConnect) Then
            Throw New ArgumentException("Conexão com o banco de dados não informada.", "parConnect")
        End If
        _Connect = parConnect.Trim()
    End Sub

    Public Function GetConnectionString() As String
        If _Connect.StartsWith(cPrefixoOdbc, StringComparison.OrdinalIgnoreCase) Then
            Return _Connect
        End If
        Return cPrefixoOdbc & _Connect
    End Function
End Class

''' <summary>The multi-year plan (PPA) database, which also holds the MSC tables.</summary>
Public Class PPAConexaoBd
    Inherits ConexaoBd

    Public Sub New(ByVal parConnect As String)
        MyBase.New(parConnect)
    End Sub
End Class

''' <summary>The accounting movement (CPE) database of the year.</summary>
Public Class CPEConexaoBd
    Inherits ConexaoBd

    Public Sub New(ByVal parConnect As String)
        MyBase.New(parConnect)
    End Sub
End Class
