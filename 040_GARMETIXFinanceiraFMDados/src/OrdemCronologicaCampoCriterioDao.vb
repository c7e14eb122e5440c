' Reads and writes rows of ORDEM_CRONOLOGICA_CAMPO_CRITERIO, each tying a field code, a content
' and a description to a parent identified by ID_ORDEM_CRONOLOGICA. Every method builds its SQL
' text by concatenation and passes it, with the caller's DAODatabase, to supEnumeraSQL,
' supValorSQL or supExecutaSQL, so the caller owns the connection. Adicionar runs the INSERT, and
' only if it succeeds calls RetornarUltimoIdInserido to read back the new key and store it on the
' entity. Text values pass through FormatacaoStrings.fugAjustaConsultaSQLComString, while numeric
' values are concatenated as they are.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core

Public Class OrdemCronologicaCampoCriterioDao
    Implements IOrdemCronologicaCampoCriterioDao

    ''' <summary>
    ''' The class holds no resources, so this overridable hook does nothing; the public Dispose
    ''' still calls it and suppresses finalization to keep the standard disposal pattern.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Recovers the key of the row just inserted by taking MAX(ID) among rows with the same parent
    ''' and field code, so it relies on a newer row of that pair having a larger ID; for example,
    ''' with IDs 7 and 12 already stored for that pair, a new row keyed 13 makes it return 13.
    ''' </summary>
    Private Function RetornarUltimoIdInserido(parIdOrdemCronologica As Integer, parCodigoCampo As Integer, parDataBasePPA As DAODatabase) As Integer
        Return CInt(supValorSQL(CStr(CType("", AutoStringBuilder) _
                 & "SELECT MAX(ID) AS ID " _
                 & " FROM ORDEM_CRONOLOGICA_CAMPO_CRITERIO " _
                 & (" WHERE ID_ORDEM_CRONOLOGICA = " & parIdOrdemCronologica) _
                 & (" AND CD_CAMPO = " & parCodigoCampo)) _
              , 512, parDataBasePPA, "ID", -1))
    End Function

    ''' <summary>
    ''' Looks up one row by its key; FirstOrDefault makes the result Nothing when no row matches.
    ''' </summary>
    Public Function Obter(parId As Integer, parDataBasePPA As DAODatabase) As OrdemCronologicaCampoCriterio Implements IOrdemCronologicaCampoCriterioDao.Obter
        Return supEnumeraSQL(Of OrdemCronologicaCampoCriterio)(CStr(CType("", AutoStringBuilder) _
                 & "SELECT ID, " _
                 & " ID_ORDEM_CRONOLOGICA, " _
                 & " CD_CAMPO, " _
                 & " CONTEUDO, " _
                 & " DESCRICAO " _
                 & " FROM ORDEM_CRONOLOGICA_CAMPO_CRITERIO " _
                 & (" WHERE ID = " & parId)) _
              , 512, parDataBasePPA).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Loads every criterion of one parent and materializes them with ToList, giving an empty list
    ''' rather than Nothing when the parent has none.
    ''' </summary>
    Public Function ObterTodos(parIdOrdemCronologica As Integer, parDataBasePPA As DAODatabase) As ICollection(Of OrdemCronologicaCampoCriterio) Implements IOrdemCronologicaCampoCriterioDao.ObterTodos
        Return supEnumeraSQL(Of OrdemCronologicaCampoCriterio)(CStr(CType("", AutoStringBuilder) _
                 & "SELECT ID, " _
                 & " ID_ORDEM_CRONOLOGICA, " _
                 & " CD_CAMPO, " _
                 & " CONTEUDO, " _
                 & " DESCRICAO " _
                 & " FROM ORDEM_CRONOLOGICA_CAMPO_CRITERIO " _
                 & (" WHERE ID_ORDEM_CRONOLOGICA = " & parIdOrdemCronologica)) _
              , 512, parDataBasePPA).ToList()
    End Function

    ''' <summary>
    ''' Inserts the entity without an ID column, leaving the key to the database, and returns the
    ''' same instance with its Id filled in, or Nothing when supExecutaSQL reports failure.
    ''' </summary>
    Public Function Adicionar(parOrdemCronologicaCampoCriterio As OrdemCronologicaCampoCriterio, parDataBasePPA As DAODatabase) As OrdemCronologicaCampoCriterio Implements IOrdemCronologicaCampoCriterioDao.Adicionar
        If supExecutaSQL(CStr(CType("", AutoStringBuilder) _
                     & " INSERT INTO ORDEM_CRONOLOGICA_CAMPO_CRITERIO " _
                     & " ( " _
                     & "     ID_ORDEM_CRONOLOGICA " _
                     & "   , CD_CAMPO " _
                     & "   , CONTEUDO " _
                     & "   , DESCRICAO " _
                     & " ) " _
                     & "  VALUES " _
                     & " ( " _
                     & ("     " & parOrdemCronologicaCampoCriterio.IdOrdemCronologica) _
                     & ("   , " & parOrdemCronologicaCampoCriterio.CodigoCampo) _
                     & ("   , " & FormatacaoStrings.fugAjustaConsultaSQLComString(parOrdemCronologicaCampoCriterio.Conteudo)) _
                     & ("   , " & FormatacaoStrings.fugAjustaConsultaSQLComString(parOrdemCronologicaCampoCriterio.Descricao)) _
                     & " ) ") _
                     , 0, parDataBasePPA) Then

            ' The Id is assigned through EntidadeBase(Of OrdemCronologicaCampoCriterio), and
            ' DirectCast throws InvalidCastException if the entity does not derive from it; the
            ' lookup reuses the inserted parent and field code, so those must match the row just
            ' written.
            DirectCast(parOrdemCronologicaCampoCriterio, EntidadeBase(Of OrdemCronologicaCampoCriterio)).Id = RetornarUltimoIdInserido(parOrdemCronologicaCampoCriterio.IdOrdemCronologica, parOrdemCronologicaCampoCriterio.CodigoCampo, parDataBasePPA)

            Return parOrdemCronologicaCampoCriterio
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Rewrites the field code, content and description of the row keyed by the entity's Id, while
    ''' the parent ID_ORDEM_CRONOLOGICA is left unchanged; returns the same instance on success and
    ''' Nothing otherwise.
    ''' </summary>
    Public Function Atualizar(parOrdemCronologicaCampoCriterio As OrdemCronologicaCampoCriterio, parDataBasePPA As DAODatabase) As OrdemCronologicaCampoCriterio Implements IOrdemCronologicaCampoCriterioDao.Atualizar
        If supExecutaSQL(CStr(CType("", AutoStringBuilder) _
                     & " UPDATE ORDEM_CRONOLOGICA_CAMPO_CRITERIO " _
                     & "  SET " _
                     & ("   CD_CAMPO = " & parOrdemCronologicaCampoCriterio.CodigoCampo) _
                     & (" , CONTEUDO = " & FormatacaoStrings.fugAjustaConsultaSQLComString(parOrdemCronologicaCampoCriterio.Conteudo)) _
                     & (" , DESCRICAO = " & FormatacaoStrings.fugAjustaConsultaSQLComString(parOrdemCronologicaCampoCriterio.Descricao)) _
                     & (" WHERE ID = " & DirectCast(parOrdemCronologicaCampoCriterio, EntidadeBase(Of OrdemCronologicaCampoCriterio)).Id)) _
                     , 0, parDataBasePPA) Then

            Return parOrdemCronologicaCampoCriterio
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Deletes a single row by key and passes through the Boolean from supExecutaSQL.
    ''' </summary>
    Public Function Remover(parId As Integer, parDataBasePPA As DAODatabase) As Boolean Implements IOrdemCronologicaCampoCriterioDao.Remover
        Return supExecutaSQL(CStr(CType("DELETE FROM ORDEM_CRONOLOGICA_CAMPO_CRITERIO WHERE ID = " & parId, AutoStringBuilder)), 0, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Deletes every criterion belonging to one parent in a single statement and passes through the
    ''' Boolean from supExecutaSQL.
    ''' </summary>
    Public Function RemoverTodos(parIdOrdemCronologica As Integer, parDataBasePPA As DAODatabase) As Boolean Implements IOrdemCronologicaCampoCriterioDao.RemoverTodos
        Return supExecutaSQL(CStr(CType("DELETE FROM ORDEM_CRONOLOGICA_CAMPO_CRITERIO WHERE ID_ORDEM_CRONOLOGICA = " & parIdOrdemCronologica, AutoStringBuilder)), 0, parDataBasePPA)
    End Function

End Class
