' Stores and reads currencies in the MOEDA table. Obter and ObterTodas share one pattern: run the
' query, throw a DataException carrying glbMensagemErroODBC on failure, map the recordset to
' Moeda, and close it in Finally. ObterConsultaSql only returns SQL text, listing the currencies
' that use quotation.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports SULibrary
Imports System.Data

Public Class MoedaDao
    Implements IMoedaDao

#Region "IDisposable Support"
    ''' <summary>
    ''' This is an empty hook of the disposable pattern, since there is nothing to release.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose

        Dispose(True)
        GC.SuppressFinalize(Me)

    End Sub
#End Region

#Region "Implementação de IMoedaDao"

    ''' <summary>
    ''' ID is left out of the column list. parUtilizaCotacao is stored as given, and
    ''' ObterConsultaSql lists only rows where it equals 'S'.
    ''' </summary>
    Public Function Adicionar(parNome As String, parSimbolo As String, parUtilizaCotacao As String, parDataBasePPA As DAODatabase) As Boolean Implements IMoedaDao.Adicionar

        Dim sSQL As AutoStringBuilder

        sSQL = $"INSERT INTO MOEDA (
                                     NOME
                                     ,SIMBOLO
                                     ,UTILIZA_COTACAO)
                               VALUES(
                                     {parNome.ToSqlComString}
                                     ,{parSimbolo.ToSqlComString}
                                     ,{parUtilizaCotacao.ToSqlComString})"

        Return supExecutaSQL(sSQL, dbAppLibrary.dblCompact, parDataBasePPA)

    End Function

    Public Function Obter(parCodigo As Integer, parDataBasePPA As DAODatabase) As Dominio.Moeda Implements IMoedaDao.Obter

        Dim sSQL As String
        Dim snp As DAORecordset = Nothing
        Dim objMoeda As Moeda

        sSQL = $"SELECT ID 
                          ,NOME
                          ,SIMBOLO
                          ,UTILIZA_COTACAO
                     FROM MOEDA 
                    WHERE ID ={parCodigo}"

        ' Failure raises instead of returning Nothing, so Nothing from this method means only that
        ' no currency has that ID.
        If Not supConsultaSQL(sSQL, dbAppLibrary.dblCompact, parDataBasePPA, snp) Then
            Throw New DataException(glbMensagemErroODBC)
        End If

        Try

            objMoeda = extDAORecordset.AsEnumerable(Of Moeda)(snp).FirstOrDefault

            Return objMoeda

        Finally
            If Not snp Is Nothing Then
                snp.Close()
            End If
        End Try

    End Function

    Public Function ObterTodas(parDataBasePPA As DAODatabase) As ICollection(Of Moeda) Implements IMoedaDao.ObterTodas

        Dim sSQL As String
        Dim snp As DAORecordset = Nothing

        sSQL = "SELECT ID 
                        ,NOME
                        ,SIMBOLO 
                        ,UTILIZA_COTACAO  
                    FROM MOEDA
                   ORDER BY NOME ASC"

        If Not supConsultaSQL(sSQL, dbAppLibrary.dblCompact, parDataBasePPA, snp) Then
            Throw New DataException(glbMensagemErroODBC)
        End If

        Try

            ' ToList reads all rows, ordered by name, before the Finally closes the recordset.
            Return extDAORecordset.AsEnumerable(Of Moeda)(snp).ToList

        Finally
            If Not snp Is Nothing Then
                snp.Close()
            End If
        End Try

    End Function

    Public Function ObterConsultaSql() As String Implements IMoedaDao.ObterConsultaSql

        ' LIKE with no wildcard matches only the exact value 'S'. ID, NOME and SIMBOLO are the
        ' only columns returned.
        Return "SELECT ID 
                       ,NOME 
                       ,SIMBOLO 
                  FROM MOEDA 
                 WHERE UTILIZA_COTACAO LIKE 'S'
                 ORDER BY NoME ASC"

    End Function


#End Region

End Class
