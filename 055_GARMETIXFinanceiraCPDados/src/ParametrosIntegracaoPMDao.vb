' Reads and updates the ParametrosIntegracaoPM table. Each method builds SQL text from the entity
' and runs it with supExecutaSQL or supEnumeraSQL on the given DAODatabase. Adicionar writes only
' idIntegracao and dsCaminho, Atualizar targets a row by its ID, and Obter returns the first row
' of the table.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio.Core
Imports VBLibrary


Public Class ParametrosIntegracaoPMDao
    Implements IParametrosIntegracaoPMDAO, IDisposable


#Region "IDisposable Support"

    ''' <summary>
    ''' Empty; it is kept Overridable so a derived class can add cleanup that is reached through
    ''' Dispose.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub


    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
    ''' <summary>
    ''' Writes no ID column; only Integracao, converted with CType so a number is written, and the
    ''' path formatted by the string helper are supplied.
    ''' </summary>
    Public Function Adicionar(parParametro As ParametrosIntegracaoPM, parDatabaseCPC As DAODatabase) As Boolean Implements IParametrosIntegracaoPMDAO.Adicionar

        Return SULibrary.modSUSQL.supExecutaSQL("INSERT INTO ParametrosIntegracaoPM" _
                                                & "(" _
                                                & "   idIntegracao" _
                                                & " , dsCaminho" _
                                                & ")" _
                                                & " VALUES " _
                                                & "(" _
                                                & "   " & CType(parParametro.Integracao, Integer) _
                                                & " , " & FormatacaoStrings.fugAjustaConsultaSQLComString(parParametro.Caminho) _
                                                & ")",
                                                512,
                                                parDatabaseCPC)

    End Function

    ''' <summary>
    ''' Matches the row by parParametro.Id, so the object must carry the stored ID. An ID with no
    ''' matching row updates nothing.
    ''' </summary>
    Public Function Atualizar(parParametro As ParametrosIntegracaoPM, parDatabaseCPC As DAODatabase) As Boolean Implements IParametrosIntegracaoPMDAO.Atualizar
        Return SULibrary.modSUSQL.supExecutaSQL("UPDATE ParametrosIntegracaoPM" _
                                                & " SET " _
                                                & "   idIntegracao = " & CType(parParametro.Integracao, Integer) _
                                                & " , dsCaminho = " & FormatacaoStrings.fugAjustaConsultaSQLComString(parParametro.Caminho) _
                                                & " WHERE ID = " & parParametro.Id,
                                                 512,
                                                 parDatabaseCPC)
    End Function

    ''' <summary>
    ''' Has no WHERE or ORDER BY, so it returns the first row the database yields, or Nothing from
    ''' FirstOrDefault when the table is empty.
    ''' </summary>
    Public Function Obter(parDatabaseCPC As DAODatabase) As ParametrosIntegracaoPM Implements IParametrosIntegracaoPMDAO.Obter
        Return SULibrary.modSUSQL.supEnumeraSQL(Of ParametrosIntegracaoPM)(" SELECT * FROM ParametrosIntegracaoPM",
                                                                           512,
                                                                           parDatabaseCPC).FirstOrDefault
    End Function

End Class
