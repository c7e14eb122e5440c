' Persists FonteRecursoDEPARA rows, each pairing a source funding code with a target code for one
' exercise year. Adicionar inserts one pairing and Remover deletes every pairing of a year.
' ObterFonteConsignacao lists the pairings whose target code matches the given code. Each call
' builds its SQL and runs it through the SULibrary helpers on the database it is given.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports VBLibrary
Imports SULibrary.modSUSQL

''' <summary>
''' 	Classe de dados da entidade FonteRecursoDEPARA
''' </summary>
Public Class FonteRecursoDEPARADao
	Implements IFonteRecursoDEPARADao
       ''' <summary>
       ''' There is nothing to release, so this method does nothing and the public Dispose only
       ''' suppresses finalization.
       ''' </summary>
       Protected Overridable Sub Dispose(disposing As Boolean)

       End Sub
       Public Sub Dispose() Implements IDisposable.Dispose
           Dispose(True)
           GC.SuppressFinalize(Me)
       End Sub

       Public Function Adicionar(parFonteRecursoDEPARA As FonteRecursoDEPARA, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IFonteRecursoDEPARADao.Adicionar
		Dim strSQL As AutoStringBuilder

		' The values are placed into the SQL text as written, with no quoting, so each of the
		' three columns receives a bare literal.
		strSQL = "INSERT INTO FONTE_RECURSO_DE_PARA"
		strSQL &= "("
		strSQL &= "    EXERCICIO"
		strSQL &= "  , CD_FONTE_RECURSO_DE"
		strSQL &= "  , CD_fONTE_RECURSO_PARA"
		strSQL &= ")"
		strSQL &= " VALUES "
		strSQL &= "("
		strSQL &= String.Format("   {0}", parFonteRecursoDEPARA.Exercicio)
		strSQL &= String.Format(" , {0}", parFonteRecursoDEPARA.cdFonteRecursoDE)
		strSQL &= String.Format(" , {0}", parFonteRecursoDEPARA.cdFonterecursoPARA)
		strSQL &= ")"

		Return supExecutaSQL(strSQL, , parDataBasePPA)
	End Function


	''' <summary>
	''' remove registros do PPA sendo este destinado ao Exercicio ref.Param parExercicio
	''' </summary>
	''' <param name="parExercicio"> </param>
	Public Function Remover(parExercicio As Short, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IFonteRecursoDEPARADao.Remover
		Dim strSQL As AutoStringBuilder

		' This deletes every pairing of the year in one statement, not a single row.
		strSQL = "DELETE FROM FONTE_RECURSO_DE_PARA" & " WHERE EXERCICIO = " & parExercicio
		Return supExecutaSQL(strSQL, , parDataBasePPA)
	End Function

	Public Function ObterFonteConsignacao(parExercicio As Short, parcdFonteConsignacao As Integer, parPrefixoSql As String, parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of FonteRecursoDEPARA) Implements IFonteRecursoDEPARADao.ObterFonteConsignacao
		Dim strSQL As AutoStringBuilder
		' The two codes are given aliases, and supEnumeraSQL maps the resulting columns onto
		' FonteRecursoDEPARA objects.
		strSQL = "SELECT FONTE_RECURSO_DE_PARA.ID, EXERCICIO, " &
		" CD_FONTE_RECURSO_DE AS CDFONTERECURSO_DE, CD_FONTE_RECURSO_PARA AS CDFONTERECURSO_PARA "

		strSQL &= " FROM FONTE_RECURSO_DE_PARA "

		strSQL &= " WHERE EXERCICIO = " & parExercicio
		strSQL &= " AND CD_FONTE_RECURSO_PARA = " & parcdFonteConsignacao
		Dim rst = supEnumeraSQL(Of FonteRecursoDEPARA)(strSQL, , parDataBasePPA)
		' ToList pulls all rows into memory before the method returns.
		Return rst.ToList
	End Function

End Class
