Imports VBLibrary

''' <summary>
''' Helpers over a DAODatabase connection. Any recordset they return must be closed by the caller.
''' </summary>
Public Module DAODatabaseExtensions
    <Runtime.CompilerServices.Extension>
    Public Function ObterIdentityInserido(database As DAODatabase) As Integer
        Dim rs As DAORecordset = Nothing
        Try
            ' @@IDENTITY is the last identity generated on this connection in any scope, so an
            ' insert made by a trigger changes the result. No row gives 0.
            funConsultaSQLEx("SELECT @@IDENTITY AS ID", 0, database, rs)

            If rs.EOF = False Then
                Return rs.Item("ID").Value
            Else
                Return 0
            End If

        Finally
            ' rs is still Nothing if the query threw. FecharRecordSet accepts that.
            rs.FecharRecordSet()
        End Try
    End Function

    <Runtime.CompilerServices.Extension>
    Public Sub CriarIdentificadorUnico(database As DAODatabase, tabela As String)
        ' The same uppercased name is used for the constraint. For example, "pessoa" gives
        ' DF_PESSOA_UID.
        funExecutaSQLEx($"ALTER TABLE {tabela.ToUpper()} ADD UId UNIQUEIDENTIFIER NOT NULL CONSTRAINT DF_{tabela.ToUpper()}_UID DEFAULT NEWID()", 512, database)
    End Sub

    <Runtime.CompilerServices.Extension>
    Public Function ConsultarSql(database As DAODatabase, sql As String) As DAORecordset
        Dim rs As DAORecordset = Nothing
        funConsultaSQLEx(sql, 512, database, rs)

        Return rs
    End Function

    ''' <summary>
    ''' Verifica se existe o banco de dados no servidor passado na conexão de banco de dados.
    ''' </summary>
    ''' <param name="database">Conexão com o banco de dados</param>
    ''' <param name="nmBancoFisico">Nome físico do banco de dados a ser verificado</param>
    <Runtime.CompilerServices.Extension>
    Public Function ExisteBancoDados(database As DAODatabase, ByVal nmBancoFisico As String) As Boolean
        Dim recordSet As DAORecordset = Nothing

        ' Apostrophes are doubled so the name stays a single literal. Only the stored name is
        ' uppercased, and the argument is compared exactly as passed.
        funConsultaSQLEx($"Select TOP 1 1 from master.dbo.sysdatabases where upper(name) = '{Replace(nmBancoFisico, "'", "''")}' ", 512, database, recordSet)

        If recordSet.EOF = False Then
            Return True
        Else
            Return False
        End If
    End Function
End Module
