' Lists the rows of the view DATAVIEW_GRUPO_ASSUNTO_NATUREZA_RECEITA for one idNaturezaReceita;
' modSUSQL.supEnumeraSQL maps each row into a GrupoNaturezaReceita.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Public Class GrupoNaturezaReceitaDao : Implements IGrupoNaturezaReceitaDao

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

    End Sub

    Public Sub Dispose() Implements IGrupoNaturezaReceitaDao.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Function ObterTodos(paridNaturezaReceita As Integer, parDataBaseMovto As VBLibrary.DAODatabase) As ICollection(Of GrupoNaturezaReceita) Implements IGrupoNaturezaReceitaDao.ObterTodos

        Dim sql As String = ""

        sql &= "SELECT *"
        sql &= "  FROM DATAVIEW_GRUPO_ASSUNTO_NATUREZA_RECEITA"
        sql &= " WHERE idNaturezaReceita = " & paridNaturezaReceita

        ' ToList reads all matching rows before returning, so the caller gets a finished
        ' collection.
        Return modSUSQL.supEnumeraSQL(Of GrupoNaturezaReceita)(sql, 512, parDataBaseMovto).ToList()

    End Function

End Class
