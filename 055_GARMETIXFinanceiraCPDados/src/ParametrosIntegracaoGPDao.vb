' Maintains ParametrosIntegracaoGP, a table the code treats as a single set of parameters. No
' statement filters by a key, so reads take whichever row comes first and writes apply to the
' whole table. Each method sends SQL text built from the entity to supExecutaSQL or supEnumeraSQL
' on the given DAODatabase.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

Public Class ParametrosIntegracaoGPDao
    Implements IParametrosIntegracaoGPDAO

    ''' <summary>
    ''' Only suppresses finalization; nothing is held to release.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        System.GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Inserts a row with six columns. idIntegracao, idFormaAtualizacao and
    ''' idFormaGeracaoDoctoExtra go through CType to Integer, and dsCaminho goes through the string
    ''' helper. nrVersao and idFormaEmissaoDoctoExtra are concatenated as they stand. Nothing here
    ''' checks whether a row already exists.
    ''' </summary>
    Public Function Adicionar(parParametro As ParametrosIntegracaoGP, parDatabaseCPC As DAODatabase) As Boolean Implements IParametrosIntegracaoGPDAO.Adicionar

        Return SULibrary.modSUSQL.supExecutaSQL("INSERT INTO ParametrosIntegracaoGP" _
                                                & "(" _
                                                & "   idIntegracao" _
                                                & " , dsCaminho" _
                                                & " , nrVersao" _
                                                & " , idFormaAtualizacao" _
                                                & " , idFormaGeracaoDoctoExtra" _
                                                & " , idFormaEmissaoDoctoExtra" _
                                                & ")" _
                                                & " VALUES " _
                                                & "(" _
                                                & "   " & CType(parParametro.idIntegracao, Integer) _
                                                & " , " & FormatacaoStrings.fugAjustaConsultaSQLComString(parParametro.dsCaminho) _
                                                & " , " & parParametro.nrVersao _
                                                & " , " & CType(parParametro.idFormaAtualizacao, Integer) _
                                                & " , " & CType(parParametro.idFormaGeracaoDoctoExtra, Integer) _
                                                & " , " & parParametro.idFormaEmissaoDoctoExtra _
                                                & ")",
                                                512,
                                                parDatabaseCPC)

    End Function

    ''' <summary>
    ''' Has no WHERE clause, so every row in the table receives these six values.
    ''' </summary>
    Public Function Atualizar(parParametro As ParametrosIntegracaoGP, parDatabaseCPC As DAODatabase) As Boolean Implements IParametrosIntegracaoGPDAO.Atualizar
        Return SULibrary.modSUSQL.supExecutaSQL("UPDATE ParametrosIntegracaoGP" _
                                                & " SET " _
                                                & "   idIntegracao = " & CType(parParametro.idIntegracao, Integer) _
                                                & " , dsCaminho = " & FormatacaoStrings.fugAjustaConsultaSQLComString(parParametro.dsCaminho) _
                                                & " , nrVersao = " & parParametro.nrVersao _
                                                & " , idFormaAtualizacao = " & CType(parParametro.idFormaAtualizacao, Integer) _
                                                & " , idFormaGeracaoDoctoExtra = " & CType(parParametro.idFormaGeracaoDoctoExtra, Integer) _
                                                & " , idFormaEmissaoDoctoExtra = " & parParametro.idFormaEmissaoDoctoExtra,
                                                 512,
                                                 parDatabaseCPC)
    End Function

    ''' <summary>
    ''' Returns the first row the database yields, or Nothing when the table is empty; no ORDER BY
    ''' is given.
    ''' </summary>
    Public Function Obter(parDatabaseCPC As DAODatabase) As ParametrosIntegracaoGP Implements IParametrosIntegracaoGPDAO.Obter
        Return SULibrary.modSUSQL.supEnumeraSQL(Of ParametrosIntegracaoGP)(" SELECT * FROM ParametrosIntegracaoGP",
                                                                           512,
                                                                           parDatabaseCPC).FirstOrDefault
    End Function

    ''' <summary>
    ''' Lets the database add one to nrVersao in every row in a single statement, so no read is
    ''' needed first; for example, a stored 3 becomes 4. An object the caller already holds keeps
    ''' its old nrVersao.
    ''' </summary>
    Public Function IncrementarVersao(parDatabaseCPC As DAODatabase) As Boolean Implements IParametrosIntegracaoGPDAO.IncrementarVersao

        Return SULibrary.modSUSQL.supExecutaSQL("UPDATE ParametrosIntegracaoGP SET nrVersao = nrVersao + 1",
                                                512,
                                                parDatabaseCPC)

    End Function

End Class
