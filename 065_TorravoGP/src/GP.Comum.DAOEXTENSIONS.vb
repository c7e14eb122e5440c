Imports VBLibrary

Public Module DAODatabaseExtensions

    ''' <summary>
    ''' Obtem o Identity gerado no ultimo Insert, função exclusiva de tabelas que possuem Identity
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Public Function ObterIdentityInserido(database As DAODatabase) As Integer
        Dim rst As DAORecordset = Nothing
        Try
            ' @@IDENTITY returns the last identity produced on this connection in any table, so
            ' this must run right after the Insert, on the same database object.
            funConsultaSQLEx("SELECT @@IDENTITY AS ID", 0, database, rst)
            If Not rst.EOF Then
                ObterIdentityInserido = CInt(rst("ID").Value)
            Else
                ' No row comes back when nothing was inserted; callers get 0 instead of an error.
                ObterIdentityInserido = 0
            End If
        Finally
            ' Runs even when the query throws; rst may still be Nothing here, which
            ' FecharRecordSet ignores.
            DAORecordsetExtensions.FecharRecordSet(rst)
        End Try
    End Function

    <Runtime.CompilerServices.Extension>
    Public Sub CriarIdentificadorUnico(database As DAODatabase, tabela As String)
        ' The NEWID() default fills the new NOT NULL column on existing rows, so the unique
        ' constraint that follows can be created.
        funExecutaSQLEx(String.Format("ALTER TABLE {0} ADD UId UNIQUEIDENTIFIER NOT NULL CONSTRAINT DF_{1}_UID DEFAULT NEWID()", tabela.ToUpper(), tabela.ToUpper()), 512, database)
        funExecutaSQLEx(String.Format("ALTER TABLE {0} ADD CONSTRAINT UK_{1}_UID UNIQUE(UId)", tabela.ToUpper(), tabela.ToUpper()), 512, database)
    End Sub

    ''' <summary>
    ''' Consulta SQL, retornando o DAORecordset
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Public Function ConsultarSql(database As DAODatabase, sql As String) As DAORecordset
        ' The caller owns the returned recordset and must close it, for example with
        ' FecharRecordSet.
        funConsultaSQLEx(sql, 512, database, ConsultarSql)
    End Function
End Module

Public Module DAORecordsetExtensions

    ''' <summary>
    ''' Close no rst isolando o erro dentro do método
    ''' </summary>
    ''' <param name="parRecordSet">parRst.Close do codigo; FecharRecordSet(parRst) pelo modulo ou com nome do modulo DAORecordsetExtensions.FecharRecordSet(parRst)</param>
    <Runtime.CompilerServices.Extension()>
    Public Sub FecharRecordSet(parRecordSet As DAORecordset)

        ' Nothing is ignored, and any error from Close is swallowed.
        If Not parRecordSet Is Nothing Then
            Try
                parRecordSet.Close()
            Catch
            End Try
        End If

    End Sub

    ''' <summary>The recordset's field of that name (rs(name)), as the calculation reads it.</summary>
    <Runtime.CompilerServices.Extension()>
    Public Function datum(parRecordSet As DAORecordset, parCampo As Object) As DAOField
        Return parRecordSet(parCampo)
    End Function

    ''' <summary>The recordset's field of that name (rs(name)).</summary>
    <Runtime.CompilerServices.Extension()>
    Public Function RDField(parRecordSet As DAORecordset, parCampo As Object) As DAOField
        Return parRecordSet(parCampo)
    End Function
End Module
