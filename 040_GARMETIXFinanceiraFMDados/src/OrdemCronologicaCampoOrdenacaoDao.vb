' Persists the ordering fields of a parent record in ORDEM_CRONOLOGICA_CAMPO_ORDENACAO, where each
' row holds a field code and an ORDEM value under ID_ORDEM_CRONOLOGICA. Queries and commands are
' assembled as strings and run through supEnumeraSQL, supValorSQL or supExecutaSQL on the
' DAODatabase the caller supplies. Adicionar first executes the INSERT, and only when it succeeds
' asks RetornarUltimoIdInserido for the generated key and writes it onto the entity through
' EntidadeBase. All values written here are numeric, with Ordem sent as its integer value via
' CInt.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core

Public Class OrdemCronologicaCampoOrdenacaoDao
    Implements IOrdemCronologicaCampoOrdenacaoDao

    ''' <summary>
    ''' No resources are held, so this overridable hook is empty; the public Dispose calls it and
    ''' suppresses finalization.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Finds the new row's key as the highest ID for the same parent and field code, so it depends
    ''' on later inserts of that pair getting larger IDs; with IDs 4 and 9 present for the pair, a
    ''' fresh row keyed 10 is what it returns.
    ''' </summary>
    Private Function RetornarUltimoIdInserido(parIdOrdemCronologica As Integer, parCodigoCampo As Integer, parDataBasePPA As DAODatabase) As Integer
        Return CInt(supValorSQL(CStr(CType("", AutoStringBuilder) _
                 & "SELECT MAX(ID) AS ID " _
                 & " FROM ORDEM_CRONOLOGICA_CAMPO_ORDENACAO " _
                 & (" WHERE ID_ORDEM_CRONOLOGICA = " & parIdOrdemCronologica) _
                 & (" AND CD_CAMPO = " & parCodigoCampo)) _
              , 512, parDataBasePPA, "ID", -1))
    End Function

    ''' <summary>
    ''' Returns the row with the given key, or Nothing through FirstOrDefault when none exists.
    ''' </summary>
    Public Function Obter(parId As Integer, parDataBasePPA As DAODatabase) As OrdemCronologicaCampoOrdenacao Implements IOrdemCronologicaCampoOrdenacaoDao.Obter
        Return supEnumeraSQL(Of OrdemCronologicaCampoOrdenacao)(CStr(CType("", AutoStringBuilder) _
                 & "SELECT ID, " _
                 & " ID_ORDEM_CRONOLOGICA, " _
                 & " CD_CAMPO, " _
                 & " ORDEM " _
                 & " FROM ORDEM_CRONOLOGICA_CAMPO_ORDENACAO " _
                 & (" WHERE ID = " & parId)) _
              , 512, parDataBasePPA).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Returns all ordering rows of one parent with no guaranteed sequence, since the query has no
    ''' ORDER BY; a parent with no rows yields an empty list.
    ''' </summary>
    Public Function ObterTodos(parIdOrdemCronologica As Integer, parDataBasePPA As DAODatabase) As ICollection(Of OrdemCronologicaCampoOrdenacao) Implements IOrdemCronologicaCampoOrdenacaoDao.ObterTodos
        Return supEnumeraSQL(Of OrdemCronologicaCampoOrdenacao)(CStr(CType("", AutoStringBuilder) _
                 & "SELECT ID, " _
                 & " ID_ORDEM_CRONOLOGICA, " _
                 & " CD_CAMPO, " _
                 & " ORDEM " _
                 & " FROM ORDEM_CRONOLOGICA_CAMPO_ORDENACAO " _
                 & (" WHERE ID_ORDEM_CRONOLOGICA = " & parIdOrdemCronologica)) _
              , 512, parDataBasePPA).ToList()
    End Function

    ''' <summary>
    ''' Builds the INSERT without an ID column so the database assigns the key; returns the passed
    ''' instance, now carrying its Id, or Nothing when supExecutaSQL returns False.
    ''' </summary>
    Public Function Adicionar(parOrdemCronologicaCampoOrdenacao As OrdemCronologicaCampoOrdenacao, parDataBasePPA As DAODatabase) As OrdemCronologicaCampoOrdenacao Implements IOrdemCronologicaCampoOrdenacaoDao.Adicionar
        If supExecutaSQL(CStr(CType("", AutoStringBuilder) _
                     & " INSERT INTO ORDEM_CRONOLOGICA_CAMPO_ORDENACAO " _
                     & " ( " _
                     & "     ID_ORDEM_CRONOLOGICA " _
                     & "   , CD_CAMPO " _
                     & "   , ORDEM " _
                     & " ) " _
                     & "  VALUES " _
                     & " ( " _
                     & ("     " & parOrdemCronologicaCampoOrdenacao.IdOrdemCronologica) _
                     & ("   , " & parOrdemCronologicaCampoOrdenacao.CodigoCampo) _
                     & ("   , " & CInt(parOrdemCronologicaCampoOrdenacao.Ordem)) _
                     & " ) ") _
                     , 0, parDataBasePPA) Then

            ' DirectCast to EntidadeBase(Of OrdemCronologicaCampoOrdenacao) is used to set Id and
            ' throws InvalidCastException for an entity not derived from it; the key lookup reuses
            ' the inserted parent and field code.
            DirectCast(parOrdemCronologicaCampoOrdenacao, EntidadeBase(Of OrdemCronologicaCampoOrdenacao)).Id = RetornarUltimoIdInserido(parOrdemCronologicaCampoOrdenacao.IdOrdemCronologica, parOrdemCronologicaCampoOrdenacao.CodigoCampo, parDataBasePPA)

            Return parOrdemCronologicaCampoOrdenacao
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Changes only CD_CAMPO and ORDEM of the row matching the entity's Id, leaving its parent
    ''' untouched, and returns the instance on success or Nothing on failure.
    ''' </summary>
    Public Function Atualizar(parOrdemCronologicaCampoOrdenacao As OrdemCronologicaCampoOrdenacao, parDataBasePPA As DAODatabase) As OrdemCronologicaCampoOrdenacao Implements IOrdemCronologicaCampoOrdenacaoDao.Atualizar
        If supExecutaSQL(CStr(CType("", AutoStringBuilder) _
                     & " UPDATE ORDEM_CRONOLOGICA_CAMPO_ORDENACAO " _
                     & "  SET " _
                     & ("   CD_CAMPO = " & parOrdemCronologicaCampoOrdenacao.CodigoCampo) _
                     & (" , ORDEM = " & CInt(parOrdemCronologicaCampoOrdenacao.Ordem)) _
                     & (" WHERE ID = " & DirectCast(parOrdemCronologicaCampoOrdenacao, EntidadeBase(Of OrdemCronologicaCampoOrdenacao)).Id)) _
                     , 0, parDataBasePPA) Then

            Return parOrdemCronologicaCampoOrdenacao
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Removes one row by key, returning the Boolean result of supExecutaSQL.
    ''' </summary>
    Public Function Remover(parId As Integer, parDataBasePPA As DAODatabase) As Boolean Implements IOrdemCronologicaCampoOrdenacaoDao.Remover
        Return supExecutaSQL(CStr(CType("DELETE FROM ORDEM_CRONOLOGICA_CAMPO_ORDENACAO WHERE ID = " & parId, AutoStringBuilder)), 0, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Removes all ordering rows of one parent at once, returning the Boolean result of
    ''' supExecutaSQL.
    ''' </summary>
    Public Function RemoverTodos(parIdOrdemCronologica As Integer, parDataBasePPA As DAODatabase) As Boolean Implements IOrdemCronologicaCampoOrdenacaoDao.RemoverTodos
        Return supExecutaSQL(CStr(CType("DELETE FROM ORDEM_CRONOLOGICA_CAMPO_ORDENACAO WHERE ID_ORDEM_CRONOLOGICA = " & parIdOrdemCronologica, AutoStringBuilder)), 0, parDataBasePPA)
    End Function

End Class
