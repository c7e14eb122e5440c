' Builds, as text, a SQL query that finds employee contracts whose debit and credit totals in a
' payroll work table do not balance for the current competence month, and declares a record type
' for per-item amounts. The query is assembled in the shared glbSQL field and also returned, so
' whatever glbSQL held before is overwritten. Year and month come from locAnoExercicio and
' locMesExercicio. An optional lotação filter depends on a flag read from locContainerICTipo
' together with the caller's selection. The caller runs the returned text; nothing here touches
' the database.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports System.Text.RegularExpressions
Imports GP.Dominio
Imports GP.Dao
Imports GP.Global
Imports GP.Comum
Imports GP.Calculo
Imports SULibrary.modSULIB
Imports GP.Toast
Imports GP.Extensoes
Imports GP.Extensoes.GPGeneric
Imports GARMETIX.eSocial.eSocialFila
Imports GARMETIX.eSocial.eSocialQueueManager
Imports GARMETIX.eSocial
Imports GARMETIX.eSocial.eSocialEventManager

Partial Public Class clsMovimentoContabil

	''' <summary>
	''' Returns one row per cdmatricula/sqcontrato with the six partial totals, debito, credito and
	''' diferenca, keeping only rows where diferenca is nonzero. The table named by PTabelaWorkFicha
	''' is spliced into the text as given. Example: total1 100, total3 20, total4R 5, total4 90,
	''' total1R 10 and total6 30 give debito 125, credito 130 and diferenca -5, so the contract is
	''' returned.
	''' </summary>
	Private Function FunBuscaSQLDiferencasLiquido(ByVal PTabelaWorkFicha As String, ByVal dadosSelecaoFuncionario As Seleciona, Optional parLocalContabilnoOrderby As Boolean = True) As String
		Dim VTMP As String
		Dim i As Short
		VTMP = ""
		' The outer select sums the six columns across the union rows of each contract. Debito
		' adds total1, total3 and total4R, and credito adds total4, total1R and total6.
		glbSQL = " Select cdmatricula, sqcontrato, "
		glbSQL = glbSQL & "    cast(sum(total1) as money) as total1, cast(sum(total1R) as money) as total1R , CAst(sum(total3) as money) as total3,"
		glbSQL = glbSQL & " cast(sum(total4) as money) as total4, cast( sum(total4R) as money) as total4R, cast(sum(total6)  as money) as total6"
		glbSQL = glbSQL & " , Cast(sum(total1 + total3+ total4R) as money) as debito, Cast(sum(total4 + total1R + total6) as money) as credito, Cast( sum((total1 + total3+ total4R) - (total4 + total1R + total6) ) as Money) as diferenca"
		glbSQL = glbSQL & " from ("
		' Each union branch fills one of the six total columns with sum(vlMensal) and zeros the
		' others, so the outer sums add the branches together without counting any amount twice.
		' This branch takes cdtipodespesa 1 rows not flagged 'D'.
		glbSQL = glbSQL & "     Select  cdmatricula, sqcontrato, "
		glbSQL = glbSQL & "    cdtipodespesa, sum(vlMensal) as total1 , 0  as total1R, 0 as total3, 0 as total4, 0 as total4R , 0 as total6"
		glbSQL = glbSQL & "     From " & PTabelaWorkFicha
		glbSQL = glbSQL & "     where year(dtcompetencia) = " & locAnoExercicio
		glbSQL = glbSQL & "      and month(dtcompetencia) = " & locMesExercicio
		glbSQL = glbSQL & "     and cdtipodespesa = 1"
		glbSQL = glbSQL & "     and inretificacao <> 'D'"

		' The lotação filter is added only when the ICTipo flag is on and the selection uses
		' option 'O'; otherwise every cdLocalcontabil is kept. The same block is repeated in each
		' of the six branches, so a change to it must be made in all six.
		If locContainerICTipo.FieldByName("inAjustaLiquidoLocalDespesaInformada").AsBoolean AndAlso dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "O" Then
			VTMP = ""
			' Builds a quoted, comma-separated list from SelecaoLotacao starting at index 1,
			' trimming each entry and doubling embedded single quotes. For example, entries A and
			' B'C  become 'A','B''C'. Index 0 is not read.
			For i = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)
				If i > 1 Then
					VTMP = VTMP & ","
				End If

				VTMP = VTMP & "'" & Replace(Trim(dadosSelecaoFuncionario.SelecaoLotacao(i)), "'", "''") & "'"
			Next
			' Restricts rows to accounting locals linked to one of the listed lotações, for the
			' same competence month and the selected cdOrganograma. The parenthesis appended after
			' this closes the group opened here.
			glbSQL = glbSQL & " and ( cdLocalcontabil in ( SELECT CDLOCALCONTABIL FROM iclotacaoorganograma"
			glbSQL = glbSQL & "     where year(dtcompetencia) = " & locAnoExercicio
			glbSQL = glbSQL & "      and month(dtcompetencia) = " & locMesExercicio
			glbSQL = glbSQL & "                            AND cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
			glbSQL = glbSQL & "                            AND cdLotacao in (" & VTMP & ") )"

			glbSQL = glbSQL & "  )"
		End If

		glbSQL = glbSQL & "     group by cdmatricula, sqcontrato, "
		glbSQL = glbSQL & "     cdtipodespesa"

		' UNION removes duplicate rows. Rows from different branches differ in cdtipodespesa or in
		' which column holds the sum, so only rows whose sums are both zero can be merged, and the
		' totals are unaffected.
		glbSQL = glbSQL & "     Union"
		glbSQL = glbSQL & "     Select  cdmatricula, sqcontrato, "
		' Type 1 rows flagged 'D' go to total1R, which counts on the credit side, whereas
		' unflagged type 1 rows count as debit.
		glbSQL = glbSQL & " cdtipodespesa, 0 as total1, sum(vlMensal) as total1R,  0 as total3, 0 as total4, 0 as total4R ,0 as total6"
		glbSQL = glbSQL & "     From " & PTabelaWorkFicha
		glbSQL = glbSQL & "     where year(dtcompetencia) = " & locAnoExercicio
		glbSQL = glbSQL & "      and month(dtcompetencia) = " & locMesExercicio
		glbSQL = glbSQL & "     and cdtipodespesa = 1"

		If locContainerICTipo.FieldByName("inAjustaLiquidoLocalDespesaInformada").AsBoolean AndAlso dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "O" Then
			VTMP = ""
			For i = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)
				If i > 1 Then
					VTMP = VTMP & ","
				End If

				VTMP = VTMP & "'" & Replace(Trim(dadosSelecaoFuncionario.SelecaoLotacao(i)), "'", "''") & "'"
			Next
			glbSQL = glbSQL & " and ( cdLocalcontabil in ( SELECT CDLOCALCONTABIL FROM iclotacaoorganograma"
			glbSQL = glbSQL & "     where year(dtcompetencia) = " & locAnoExercicio
			glbSQL = glbSQL & "      and month(dtcompetencia) = " & locMesExercicio
			glbSQL = glbSQL & "                            AND cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
			glbSQL = glbSQL & "                            AND cdLotacao in (" & VTMP & ") )"

			glbSQL = glbSQL & "  )"
		End If

		' This condition follows the optional filter. Every condition is joined by AND, so its
		' position relative to the filter does not change the result.
		glbSQL = glbSQL & "     and inretificacao = 'D'"
		glbSQL = glbSQL & "     group by cdmatricula, sqcontrato, "
		glbSQL = glbSQL & "     cdtipodespesa"
		glbSQL = glbSQL & "     Union"
		glbSQL = glbSQL & "     Select  cdmatricula, sqcontrato, "
		' Type 3 rows are summed regardless of inretificacao and count as debit.
		glbSQL = glbSQL & " cdtipodespesa, 0 as total1, 0 as total1R,  sum(vlMensal) as total3, 0 as total4, 0 as total4R, 0 as total6"
		glbSQL = glbSQL & "     From " & PTabelaWorkFicha
		glbSQL = glbSQL & "     where year(dtcompetencia) = " & locAnoExercicio
		glbSQL = glbSQL & "      and month(dtcompetencia) = " & locMesExercicio
		glbSQL = glbSQL & "     and cdtipodespesa = 3"

		If locContainerICTipo.FieldByName("inAjustaLiquidoLocalDespesaInformada").AsBoolean AndAlso dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "O" Then
			VTMP = ""
			For i = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)
				If i > 1 Then
					VTMP = VTMP & ","
				End If

				VTMP = VTMP & "'" & Replace(Trim(dadosSelecaoFuncionario.SelecaoLotacao(i)), "'", "''") & "'"
			Next
			glbSQL = glbSQL & " and ( cdLocalcontabil in ( SELECT CDLOCALCONTABIL FROM iclotacaoorganograma"
			glbSQL = glbSQL & "     where year(dtcompetencia) = " & locAnoExercicio
			glbSQL = glbSQL & "      and month(dtcompetencia) = " & locMesExercicio
			glbSQL = glbSQL & "                            AND cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
			glbSQL = glbSQL & "                            AND cdLotacao in (" & VTMP & ") )"

			glbSQL = glbSQL & "  )"
		End If

		glbSQL = glbSQL & "     group by cdmatricula, sqcontrato, "
		glbSQL = glbSQL & "     cdtipodespesa"
		glbSQL = glbSQL & "     Union"
		glbSQL = glbSQL & "     Select  cdmatricula, sqcontrato, "
		' Type 4 rows split the opposite way from type 1. Rows not flagged 'C' go to total4 on the
		' credit side, and rows flagged 'C' go to total4R on the debit side.
		glbSQL = glbSQL & "    cdtipodespesa, 0 as total1,0 as total1R,  0 as total3,sum(vlMensal) as total4, 0as total4R,  0 as total6"
		glbSQL = glbSQL & "     From " & PTabelaWorkFicha
		glbSQL = glbSQL & "     where year(dtcompetencia) = " & locAnoExercicio
		glbSQL = glbSQL & "      and month(dtcompetencia) = " & locMesExercicio
		glbSQL = glbSQL & "     and cdtipodespesa = 4"

		If locContainerICTipo.FieldByName("inAjustaLiquidoLocalDespesaInformada").AsBoolean AndAlso dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "O" Then
			VTMP = ""
			For i = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)
				If i > 1 Then
					VTMP = VTMP & ","
				End If

				VTMP = VTMP & "'" & Replace(Trim(dadosSelecaoFuncionario.SelecaoLotacao(i)), "'", "''") & "'"
			Next
			glbSQL = glbSQL & " and ( cdLocalcontabil in ( SELECT CDLOCALCONTABIL FROM iclotacaoorganograma"
			glbSQL = glbSQL & "     where year(dtcompetencia) = " & locAnoExercicio
			glbSQL = glbSQL & "      and month(dtcompetencia) = " & locMesExercicio
			glbSQL = glbSQL & "                            AND cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
			glbSQL = glbSQL & "                            AND cdLotacao in (" & VTMP & ") )"

			glbSQL = glbSQL & "  )"
		End If

		glbSQL = glbSQL & "     and inRetificacao <> 'C'"
		glbSQL = glbSQL & "     group by cdmatricula, sqcontrato, "
		glbSQL = glbSQL & "     cdtipodespesa"
		glbSQL = glbSQL & "     Union"
		glbSQL = glbSQL & "     Select  cdmatricula, sqcontrato, "
		glbSQL = glbSQL & "    cdtipodespesa, 0 as total1,0 as total1R,  0 as total3, 0 as  total4, sum(vlMensal) as total4R,  0 as total6"
		glbSQL = glbSQL & "     From " & PTabelaWorkFicha
		glbSQL = glbSQL & "     where year(dtcompetencia) = " & locAnoExercicio
		glbSQL = glbSQL & "      and month(dtcompetencia) = " & locMesExercicio
		glbSQL = glbSQL & "     and cdtipodespesa = 4"

		If locContainerICTipo.FieldByName("inAjustaLiquidoLocalDespesaInformada").AsBoolean AndAlso dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "O" Then
			VTMP = ""
			For i = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)
				If i > 1 Then
					VTMP = VTMP & ","
				End If

				VTMP = VTMP & "'" & Replace(Trim(dadosSelecaoFuncionario.SelecaoLotacao(i)), "'", "''") & "'"
			Next
			glbSQL = glbSQL & " and ( cdLocalcontabil in ( SELECT CDLOCALCONTABIL FROM iclotacaoorganograma"
			glbSQL = glbSQL & "     where year(dtcompetencia) = " & locAnoExercicio
			glbSQL = glbSQL & "      and month(dtcompetencia) = " & locMesExercicio
			glbSQL = glbSQL & "                            AND cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
			glbSQL = glbSQL & "                            AND cdLotacao in (" & VTMP & ") )"

			glbSQL = glbSQL & "  )"
		End If

		glbSQL = glbSQL & "     and inRetificacao = 'C'"
		glbSQL = glbSQL & "     group by cdmatricula, sqcontrato, "
		glbSQL = glbSQL & "     cdtipodespesa"

		glbSQL = glbSQL & "     Union"
		glbSQL = glbSQL & "     Select  cdmatricula, sqcontrato,"
		' Type 6 rows with any inretificacao go to total6 on the credit side.
		glbSQL = glbSQL & "    cdtipodespesa, 0 as total1, 0 as total1R, 0 as total3, 0 as total4, 0 as total4R,  sum(vlMensal) as total6"
		glbSQL = glbSQL & "     From " & PTabelaWorkFicha
		glbSQL = glbSQL & "     where year(dtcompetencia) = " & locAnoExercicio
		glbSQL = glbSQL & "      and month(dtcompetencia) = " & locMesExercicio
		glbSQL = glbSQL & "     and cdtipodespesa = 6"

		If locContainerICTipo.FieldByName("inAjustaLiquidoLocalDespesaInformada").AsBoolean AndAlso dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "O" Then
			VTMP = ""
			For i = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)
				If i > 1 Then
					VTMP = VTMP & ","
				End If

				VTMP = VTMP & "'" & Replace(Trim(dadosSelecaoFuncionario.SelecaoLotacao(i)), "'", "''") & "'"
			Next
			glbSQL = glbSQL & " and ( cdLocalcontabil in ( SELECT CDLOCALCONTABIL FROM iclotacaoorganograma"
			glbSQL = glbSQL & "     where year(dtcompetencia) = " & locAnoExercicio
			glbSQL = glbSQL & "      and month(dtcompetencia) = " & locMesExercicio
			glbSQL = glbSQL & "                            AND cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
			glbSQL = glbSQL & "                            AND cdLotacao in (" & VTMP & ") )"

			glbSQL = glbSQL & "  )"
		End If

		glbSQL = glbSQL & "     group by "
		glbSQL = glbSQL & "     cdmatricula, sqcontrato, cdtipodespesa"
		glbSQL = glbSQL & "     ) teste"
		' Keeps only contracts that have at least one type 6 row in the work table. This check has
		' no competence filter, so a type 6 row from any month in the table satisfies it.
		glbSQL = glbSQL & " where exists(Select WE.camponivel16 from " & PTabelaWorkFicha & " WE"
		glbSQL = glbSQL & "    Where WE.cdMatricula = teste.cdMatricula"
		glbSQL = glbSQL & "    and WE.sqContrato = teste.sqContrato"
		glbSQL = glbSQL & "    and WE.cdtipodespesa = 6"
		glbSQL = glbSQL & "    group by WE.camponivel16"
		glbSQL = glbSQL & "    having count(*) >= 1)"

		glbSQL = glbSQL & "     group by"
		glbSQL = glbSQL & "     cdmatricula, sqcontrato"

		' The HAVING clause recomputes diferenca from the summed columns. Contracts that balance
		' to zero after the money cast are dropped, and the results are ordered by matricula and
		' contract.
		glbSQL = glbSQL & "     having Cast( sum((total1 + total3+ total4R) - (total4 + total1R + total6) ) as Money) <> 0"
		glbSQL = glbSQL & "     order by "
		glbSQL = glbSQL & "    cdmatricula, sqcontrato"
		' The return value is the same text left in glbSQL, so callers may read either one.
		FunBuscaSQLDiferencasLiquido = glbSQL
	End Function
	''' <summary>
	''' Holds one amount row keyed by matricula, contract, accounting local, event and verba, with
	''' vlVerba and vlSaldo kept as Decimal. Several codes are Short, so assigning a wider integer
	''' above 32767 fails with an overflow.
	''' </summary>
	Friend Structure TypValorVerba
		Dim cdMatricula As Integer
		Dim Sqcontrato As Short
		Dim cdLocalContabil As Short
		Dim cdEvento As Short
		Dim cdCategoriaEconomica As String
		Dim cdverba As Short
		Dim vlVerba As Decimal
		Dim vlSaldo As Decimal
		Dim cdTipoDespesa As Short
		Dim cdReferencia As Short
		''' <summary>
		''' inRetificacao and cdTipoDespesa carry the same codes that the query above uses to route
		''' amounts between the debit and credit sides.
		''' </summary>
		Dim inRetificacao As String
		Dim cdDespesa As Integer
		Dim tpCalculo As Short
		Dim sqHabilitacao As Short
		Dim cdVerba_UltimaUtilizada As Short
	End Structure

End Class
