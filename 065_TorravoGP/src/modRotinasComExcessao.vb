Imports VBLibrary
Imports SULibrary

Public Module modRotinasComExcessao

    ''' <summary>
    ''' Testar a existência de um determinado Registro.
    ''' </summary>
    ''' <param name="parSQL">Comando SQL com a instrução a ser executada.</param>
    ''' <param name="parParametros">Número de parâmetros existentes no comando.</param>
    ''' <returns>True - registro encontrado; False - registro não encontrado.</returns>
    ''' <remarks>
    ''' Chamada pelos forms Sel*******.
    ''' </remarks>
    Public Function funExisteSQLEx(parSQL As String, _
                                   parParametros As Integer, _
                                   parDatabase As DAODatabase) As Boolean
        ' Both "not found" and "failed" come back as False, so the ODBC message is what tells them
        ' apart.
        funExisteSQLEx = supExisteSQL(parSQL, _
                                      parParametros, _
                                      parDatabase)
        ' False with an empty glbMensagemErroODBC is a normal "not found" and returns False. False
        ' with a message throws DataException carrying that text.
        If Not funExisteSQLEx AndAlso Not String.IsNullOrEmpty(glbMensagemErroODBC) Then
            Throw New DataException(glbMensagemErroODBC)
        End If
    End Function

    ''' <summary>
    ''' Executar um determinado comando SQL (Insert, Delete ou Update).
    ''' </summary>
    ''' <param name="parSQL">Comando SQL com a instrução a ser executada.</param>
    ''' <param name="parParametros">Número de parâmetros existentes no comando.</param>
    ''' <returns>True - comando executado com sucesso; False - caso ocorrer erro.</returns>
    Public Function funExecutaSQLEx(parSQL As String, _
                                    Optional parParametros As Integer = 0, _
                                    Optional parDatabase As DAODatabase = Nothing) As Boolean
        funExecutaSQLEx = supExecutaSQL(parSQL, _
                                        parParametros, _
                                        parDatabase)

        ' A failed statement throws only when glbMensagemErroODBC holds text. Otherwise the caller
        ' still gets False and must check it.
        If Not funExecutaSQLEx AndAlso Not String.IsNullOrEmpty(glbMensagemErroODBC) Then
            Throw New DataException(glbMensagemErroODBC)
        End If

    End Function

    ''' <summary>
    ''' Criar um Recordset a partir de um comando SQL.
    ''' </summary>
    ''' <returns>
    '''     True - comando executado com sucesso;
    '''     False - caso ocorrer erro.
    ''' </returns>
    Public Function funCreateRecordsetEx(parSQL As String, _
                                         parParametros As Integer, _
                                         parDatabase As DAODatabase, _
                                         parDatabaseODBC As DAODatabase, _
                                         parRecordSet As TipoRecordset, _
                                         parPlataforma As Integer) As Boolean
        ' Any nonzero result from supCreateRecordset counts as success, and zero as failure.
        funCreateRecordsetEx = (supCreateRecordset(parSQL, _
                                                   parParametros, _
                                                   parDatabase, _
                                                   parDatabaseODBC, _
                                                   parRecordSet, _
                                                   parPlataforma) <> 0)
        If Not funCreateRecordsetEx AndAlso Not String.IsNullOrEmpty(glbMensagemErroODBC) Then
            Throw New DataException(glbMensagemErroODBC)
        End If
    End Function

    Public Function funCreateRecordsetEx(parSQL As String, _
                                         parParametros As Integer, _
                                         parDatabase As DAODatabase, _
                                         parDatabaseODBC As DAODatabase, _
                                         Optional parRecordSet As TipoRecordset = TipoRecordset.dbOpenSnapshot, _
                                         Optional parPlataforma As Integer = 0, _
                                         Optional ByRef parVariavelRecordSet As DAORecordset = Nothing) As Boolean
        ' This works like the overload above, but the created recordset comes back through
        ' parVariavelRecordSet.
        funCreateRecordsetEx = (supCreateRecordset(parSQL, _
                                                   parParametros, _
                                                   parDatabase, _
                                                   parDatabaseODBC, _
                                                   parRecordSet, _
                                                   parPlataforma, _
                                                   parVariavelRecordSet) <> 0)
        If Not funCreateRecordsetEx AndAlso Not String.IsNullOrEmpty(glbMensagemErroODBC) Then
            Throw New DataException(glbMensagemErroODBC)
        End If
    End Function

    ''' <summary>
    ''' Criar um Recordset a partir de um comando SQL.
    ''' </summary>
    ''' <param name="parSQL">Comando SQL com a instrução a ser executada.</param>
    ''' <param name="parParametros">Número de parâmetros existentes no comando.</param>
    ''' <param name="parDatabase">Conexão (Banco de Dados) ativa.</param>
    ''' <returns>
    '''     True - comando executado com sucesso;
    '''     False - caso ocorrer erro.
    ''' </returns>
    Public Function funConsultaSQLEx(parSQL As String, _
                                     parParametros As Integer, _
                                     parDatabase As DAODatabase, _
                                     ByRef parRecordset As DAORecordset) As Boolean
        funConsultaSQLEx = (supConsultaSQL(parSQL, _
                                           parParametros, _
                                           parDatabase, _
                                           parRecordset))
        ' parRecordset is filled ByRef by supConsultaSQL. The exception is raised only after that
        ' call has returned.
        If Not funConsultaSQLEx AndAlso Not String.IsNullOrEmpty(glbMensagemErroODBC) Then
            Throw New DataException(glbMensagemErroODBC)
        End If
    End Function

End Module
