' Disposable data access for yearly de-para nature mappings. It inserts using movement and PPA
' databases, deletes them, returns them as DTOs, and checks their use by UF.
Imports VBLibrary

Public Interface IDeParaNaturezaDao
    Inherits IDisposable

    Function InserirDeParaAno(parDatabaseMovto As DAODatabase, parDatabasePPA As DAODatabase) As Boolean
    Function DeletarDeParaAno(parDataBaseMovto As DAODatabase) As Boolean
    Function BuscaDeParaAno(parDataBaseMovto As DAODatabase) As ICollection(Of DeParaNaturezaDTO)
    Function VerificaUsoDePara(parUF As String) As Boolean
End Interface
