''' <summary>
''' The program's own routines that the framework calls back: each program (through its
''' clsRotinas) tells how to end itself, where its shared SQL text lives, how to fill its internal
''' fields of a report query and how to add its menus.
''' </summary>
Public MustInherit Class clsSuporteVB6

    ''' <summary>The program's shared SQL text (its glbSQL).</summary>
    Public MustOverride Property VariavelSQL As String

    ''' <summary>Ends the program.</summary>
    Public MustOverride Sub VBEnd()

    ''' <summary>Fills a program-defined field of a report query; returns the program's status code.</summary>
    Public MustOverride Function FDCamposInternos(ByVal parNrIndice As Short, ByVal parNrQuery As Short, ByVal parNmCampo As String, ByRef parRetornoCampo As Object) As Short

    ''' <summary>Adds the program's menus for an option.</summary>
    Public MustOverride Sub IncluiMenus(ByVal parOpcao As String)

    ''' <summary>The program's routines that the framework calls back (the last one set in
    ''' clsGenericas.SuporteVB6); Nothing before the program sets one.</summary>
    Friend Shared Property Atual As clsSuporteVB6
End Class

''' <summary>The database platform a connection reaches.</summary>
Public Enum TipoPlataforma
    Access = enuPlataforma.Access
    SQLServer = enuPlataforma.SQLServer
    Oracle = enuPlataforma.Oracle
    ''' <summary>PostgreSQL, which no database here is.</summary>
    POSTGRES = 4
    ''' <summary>The local database (no connect) and the server's, under other names.</summary>
    dsPlataformaLocal = enuPlataforma.Access
    DataEnvironment = enuPlataforma.Access
    dsPlataformaRemota = enuPlataforma.SQLServer
    MSAccess = enuPlataforma.Access
    MSSQL = enuPlataforma.SQLServer
End Enum
