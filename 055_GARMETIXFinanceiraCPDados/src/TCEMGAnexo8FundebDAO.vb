' Builds one aggregate query that sums net collected revenue by revenue nature, for a date range
' and a set of management units. supEnumeraSQL maps the rows into TCEMGAnexo8FundebDTO objects,
' which are returned as a list ordered by nature code.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports SULibrary.modSUSQL

Public Class TCEMGAnexo8FundebDAO
	Implements ITCEMGAnexo8FundebDAO

	Public Function ObterTodos(parListacdUnidadeGestora As String, parDataInicial As Date,
							   parDataFinal As Date, parDatabaseMvto As DAODatabase) As ICollection(Of TCEMGAnexo8FundebDTO) _
		Implements ITCEMGAnexo8FundebDAO.ObterTodos
		Dim sql As String = "SELECT SAL.cdNaturezaReceita, LEFT(REC.dsDetalhadaNaturezaReceita, 250) as dsCategoriaDetalhada, SUM(SAL.vlReceitaLiquida) as vlReceitaLiquida FROM ("
		' The inner query truncates each nature code to 14 characters before summing. For example,
		' '1.7.5.8.01.1.1' is exactly 14 characters long, so all child codes under it are grouped
		' together.
		sql &= "   SELECT LEFT(DataView_Natureza_Receita.cdNaturezaReceita, 14) as cdNaturezaReceita, "
		sql &= "      SUM(COALESCE(DataView_Saldo_Receita.vlReceitaArrecadadaLiquida,0)) AS vlReceitaLiquida "
		sql &= " FROM DataView_Natureza_Receita "
		' The date and unit filters sit in the LEFT JOIN condition, not in WHERE. A matching
		' nature with no movement still produces a row, and COALESCE makes its sum 0.
		sql &= " LEFT JOIN DataView_Saldo_Receita ON (DataView_Natureza_Receita.idNaturezaReceita = DataView_Saldo_Receita.idNaturezaReceita "
		sql &= "   AND (DataView_Saldo_Receita.dtMovimento BETWEEN " + FormatacaoStrings.fugAjustaConsultaSQLComData(parDataInicial) + " AND " + FormatacaoStrings.fugAjustaConsultaSQLComData(parDataFinal) + ")"
		' The unit list is placed straight after IN, so the caller must pass it already
		' parenthesised, for example "(1,2,3)".
		sql &= "   AND (DataView_Saldo_Receita.cdUnidadeGestora IN " + parListacdUnidadeGestora + "))"
		sql &= "   WHERE ( "
		sql &= "      DataView_Natureza_Receita.cdNaturezaReceita LIKE '1.7.5.8.01.1.1%' OR "
		sql &= "      DataView_Natureza_Receita.cdNaturezaReceita LIKE '1.7.1.8.09.1.1%' OR "
		' The cdFonteRecurso restriction applies only to this one prefix. The other three prefixes
		' match regardless of resource source.
		sql &= "      (DataView_Natureza_Receita.cdNaturezaReceita LIKE '1.3.2.1.00.1.1%' and cdFonteRecurso in (118,218,119,219)) OR "
		sql &= "      DataView_Natureza_Receita.cdNaturezaReceita LIKE '1.3.2.1.00.5.1%') "
		sql &= " GROUP BY LEFT(DataView_Natureza_Receita.cdNaturezaReceita, 14)) SAL, DataView_Natureza_Receita REC "
		' Appending '.00.00.00' turns a 14-character prefix back into a full nature code, for
		' example '1.7.5.8.01.1.1.00.00.00'. That lets the outer query fetch its description from
		' REC.
		sql &= "    WHERE CONCAT(SAL.cdNaturezaReceita, '.00.00.00') = REC.cdNaturezaReceita "
		sql &= "    GROUP BY SAL.cdNaturezaReceita, LEFT(REC.dsDetalhadaNaturezaReceita, 250) "
		sql &= " ORDER BY SAL.cdNaturezaReceita "
		Return supEnumeraSQL(Of TCEMGAnexo8FundebDTO)(sql, 512, parDatabaseMvto).ToList()
	End Function

	Public Sub Dispose() Implements ITCEMGAnexo8FundebDAO.Dispose
		GC.SuppressFinalize(Me)
	End Sub
End Class
