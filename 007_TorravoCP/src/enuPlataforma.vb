Public Enum enuPlataforma
    ''' <summary>
    ''' Access is 1 and SQLServer is 2; 0 names neither platform.
    ''' </summary>
    Access = 1
    SQLServer = 2
    ' Other names callers give these members
    enuSQLServer = SQLServer
    eSQLServer = SQLServer
    enuAccess = Access
End Enum
