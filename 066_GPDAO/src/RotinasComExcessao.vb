Imports SULibrary

''' <summary>
''' Wrappers over modSUSQL, which signals failure by returning a false result and setting
''' glbMensagemErroODBC. These wrappers turn that pair into a DataException.
''' </summary>
Public Module RotinasComExcessao

    ''' <summary>
    ''' Função que valida se determinado registro existe, disparando uma excessção.
    ''' </summary>
    ''' <param name="parSQL">Texto, em SQL, do comando que será pesquisado </param>
    ''' <param name="parParametros">Parâmetros que serão utilizados na consulta</param>
    ''' <param name="parDatabase">Referencia ao banco de dados</param>
    ''' <returns>Retorna um Boolean que informa o resultado</returns>
    ''' <remarks>
    ''' <include file='../inc/eventos.xml' path='eventos/evento[@nome="funExisteSQLEx"]/*'/></remarks>
    Public Function funExisteSQLEx(parSQL As String, parParametros As Integer, parDatabase As VBLibrary.DAODatabase) As Boolean
        'Cearto executou a pesquisa
        funExisteSQLEx = modSUSQL.supExisteSQL(parSQL, parParametros, parDatabase)

        'Verifica a ocorrencia de erro
        If funExisteSQLEx = False AndAlso Not String.IsNullOrEmpty(modSUSQL.glbMensagemErroODBC) Then
            ' A False result with an empty message is returned as False. For an existence check,
            ' that means no row was found.
            Throw New DataException(modSUSQL.glbMensagemErroODBC)
        End If
    End Function

    ''' <summary>
    ''' Função que executa um comando SQL disparando exceção
    ''' </summary>
    ''' <param name="parSQL">Texto, em SQL, do comando que será pesquisado </param>
    ''' <param name="parParametros">Parâmetros que serão utilizados na consulta</param>
    ''' <param name="parDatabase">Referencia ao banco de dados</param>
    ''' <remarks>
    ''' <include file='../inc/eventos.xml' path='eventos/evento[@nome="funExecutaSQLEx"]/*'/></remarks>
    Public Function funExecutaSQLEx(parSQL As String, Optional parParametros As Integer = 0, Optional parDatabase As VBLibrary.DAODatabase = Nothing) As Boolean
        'Cearto executou a pesquisa
        funExecutaSQLEx = modSUSQL.supExecutaSQL(parSQL, parParametros, parDatabase)

        'Verifica a ocorrencia de erro
        If Not funExecutaSQLEx AndAlso Not String.IsNullOrEmpty(modSUSQL.glbMensagemErroODBC) Then
            ' A False result with an empty message is returned without throwing, so the caller
            ' still has to check the result.
            Throw New DataException(modSUSQL.glbMensagemErroODBC)
        End If
    End Function


    ''' <summary>
    ''' supCreateRecordset returns an integer, and any nonzero value is treated as success.
    ''' </summary>
    Public Function funCreateRecordsetEx(parSQL As String, parParametros As Integer, parDatabase As VBLibrary.DAODatabase, parDatabaseODBC As VBLibrary.DAODatabase, parRecordSet As SULibrary.TipoRecordset, parPlataforma As Integer) As Boolean
        'Cearto executou a pesquisa
        funCreateRecordsetEx = modSUSQL.supCreateRecordset(parSQL, parParametros, parDatabase, parDatabaseODBC, parRecordSet, parPlataforma) <> 0

        'Verifica a ocorrencia de erro
        If funCreateRecordsetEx = False AndAlso Not String.IsNullOrEmpty(modSUSQL.glbMensagemErroODBC) Then
            Throw New DataException(modSUSQL.glbMensagemErroODBC)
        End If
    End Function

    ''' <summary>
    ''' This overload also passes back the created recordset through parVariavelRecordSet. The
    ''' caller closes it.
    ''' </summary>
    Public Function funCreateRecordsetEx(parSQL As String, parParametros As Integer, parDatabase As VBLibrary.DAODatabase, parDatabaseODBC As VBLibrary.DAODatabase, parRecordSet As SULibrary.TipoRecordset, parPlataforma As Integer, ByRef parVariavelRecordSet As VBLibrary.DAORecordset) As Boolean
        'Cearto executou a pesquisa
        funCreateRecordsetEx = modSUSQL.supCreateRecordset(parSQL, parParametros, parDatabase, parDatabaseODBC, parRecordSet, parPlataforma, parVariavelRecordSet) <> 0

        'Verifica a ocorrencia de erro
        If funCreateRecordsetEx = False AndAlso Not String.IsNullOrEmpty(modSUSQL.glbMensagemErroODBC) Then
            Throw New DataException(modSUSQL.glbMensagemErroODBC)
        End If
    End Function

    ''' <summary>
    ''' Função que executa um comando SQL e retorna falso com excessão.
    ''' </summary>
    ''' <param name="parSQL">Texto, em SQL, do comando que será pesquisado </param>
    ''' <param name="parParametros">Parâmetros que serão utilizados na consulta</param>
    ''' <param name="parDatabase">Referencia ao banco de dados</param>
    ''' <param name="parRecordset">A variável que irá receber o registro encontrado</param>
    ''' <returns>Retorna um Boolean que informa o resultado</returns>
    ''' <remarks>
    ''' <include file='../inc/eventos.xml' path='eventos/evento[@nome="funConsultaSQLEx"]/*'/></remarks>
    Public Function funConsultaSQLEx(parSQL As String, parParametros As Integer, parDatabase As VBLibrary.DAODatabase, ByRef parRecordset As VBLibrary.DAORecordset) As Boolean
        'Cearto executou a pesquisa
        funConsultaSQLEx = modSUSQL.supConsultaSQL(parSQL, parParametros, parDatabase, parRecordset)

        'Verifica a ocorrencia de erro
        If funConsultaSQLEx = False AndAlso Not String.IsNullOrEmpty(modSUSQL.glbMensagemErroODBC) Then
            ' Throws only when the result is False and a driver message is present. Otherwise the
            ' result is returned and parRecordset holds whatever supConsultaSQL left there.
            Throw New DataException(modSUSQL.glbMensagemErroODBC)
        End If
    End Function

End Module
