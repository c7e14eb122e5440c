''' <summary>
''' Inherits IDisposable, so whoever creates an implementation must dispose it, for example with
''' Using. The database connections are passed in on each call.
''' </summary>
Public Interface IDeParaNaturezasServico
    Inherits IDisposable

    ''' <summary>
    ''' Transfere os dados da tabela DeParaNatureza para o exercício seguinte. 
    ''' </summary>
    ''' <param name="parDataBaseCPE">Banco de dados do sistema.</param>
    ''' <param name="parDataBasePPA">Banco de Dados do PPA</param>
    ''' <returns>True=Transferência executada com sucesso, False=Transferência executada com erro.</returns>
    Function InserirDeParaAno(ByVal parDataBaseCPE As VBLibrary.DAODatabase,
                              ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean

    ''' <summary>
    ''' Exclui os relacionamentos do De-Para no exercício posterior
    ''' </summary>
    Function DeletarDeParaAno(ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean

    ''' <summary>
    ''' verifica se de-para está sendo utilizado
    ''' </summary>
    Function VerificaUsoDePara(ByVal parUF As String) As Boolean

    ''' <summary>
    ''' Busca as naturezas de-para dos anos
    ''' </summary>
    Function BuscaDeParaAno(ByVal parDatabaseMovto As VBLibrary.DAODatabase) As ICollection(Of DeParaNaturezaDTO)

End Interface
