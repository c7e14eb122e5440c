Namespace AcessoDados

    ''' <summary>
    ''' The database platforms glbPlataforma holds, as the version routines test them
    ''' (modVersaoTempAposUnificacao.14: an Access base refreshes its table definitions, a SQL
    ''' Server base creates the tables by its own script).
    ''' </summary>
    Public Enum TipoBancoDados
        Access = SULibrary.enuPlataforma.Access
        SqlServer = SULibrary.enuPlataforma.SQLServer
        Oracle = SULibrary.enuPlataforma.Oracle
    End Enum

End Namespace
