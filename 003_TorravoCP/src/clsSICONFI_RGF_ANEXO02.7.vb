' Builds the pieces of the debt consolidation report: SQL text for its fixed report lines and for
' an actuarial liability branch, plus an in-memory tree of report levels with their accounting
' rules. ObterLinhasSICONFI and ObterLinhasSICONFI_2022 each return an open " full JOIN (" derived
' table of rows (nrlinha, ImprimeZero, dslinha) that the caller must close and join.
' funRetornaSQLPassivoAturialRPPS returns a UNION ALL branch that is appended after a SELECT with
' the same columns. FunIncluirNivelEstrutura appends a level to the shared tabEstrutura array and
' returns its code. SubIncluirRegraRelacao and SubIncluirRegraContaContabil attach account rules
' to a level, so that level must be created first, as analytic.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary
Imports CP.Geral

Partial Public Class clsSICONFI_RGF_ANEXO02
	
	Private Function ObterLinhasSICONFI() As String
		
		' The text opens a parenthesis it never closes, so the caller must append the closing
		' parenthesis, an alias and the join condition after this result.
		ObterLinhasSICONFI = " full JOIN ("
		
		' Each row gives a report line number, an ImprimeZero flag of 1 or 0, and its label. Only
		' the first row has no "union all", so later rows can be added or removed without changing
		' it.
		ObterLinhasSICONFI = ObterLinhasSICONFI & " select           22 nrlinha ,1 ImprimeZero , 'Dívida Mobiliária'                                                      dslinha"
		ObterLinhasSICONFI = ObterLinhasSICONFI & " union all select 25 nrlinha ,1 ImprimeZero , 'Internos'                                                               dslinha"
		ObterLinhasSICONFI = ObterLinhasSICONFI & " union all select 26 nrlinha ,1 ImprimeZero , 'Externos'                                                               dslinha"
		ObterLinhasSICONFI = ObterLinhasSICONFI & " union all select 27 nrlinha ,1 ImprimeZero , 'Reestruturação da Dívida de Estados e Municípios'                       dslinha"
		ObterLinhasSICONFI = ObterLinhasSICONFI & " union all select 29 nrlinha ,1 ImprimeZero , 'Internos'                                                               dslinha"
		ObterLinhasSICONFI = ObterLinhasSICONFI & " union all select 30 nrlinha ,1 ImprimeZero , 'Externos'                                                               dslinha"
		ObterLinhasSICONFI = ObterLinhasSICONFI & " union all select 32 nrlinha ,1 ImprimeZero , 'De Tributos'                                                            dslinha"
		ObterLinhasSICONFI = ObterLinhasSICONFI & " union all select 33 nrlinha ,1 ImprimeZero , 'De Contribuições Previdenciárias'                                       dslinha"
		ObterLinhasSICONFI = ObterLinhasSICONFI & " union all select 34 nrlinha ,1 ImprimeZero , 'De Demais Contribuições Sociais'                                        dslinha"
		ObterLinhasSICONFI = ObterLinhasSICONFI & " union all select 35 nrlinha ,1 ImprimeZero , 'Do FGTS'                                                                dslinha"
		ObterLinhasSICONFI = ObterLinhasSICONFI & " union all select 36 nrlinha ,1 ImprimeZero , 'Com Instituição Não Financeira'                                         dslinha"
		ObterLinhasSICONFI = ObterLinhasSICONFI & " union all select 37 nrlinha ,1 ImprimeZero , 'Demais Dívidas Contratuais'                                             dslinha"
		ObterLinhasSICONFI = ObterLinhasSICONFI & " union all select 38 nrlinha ,1 ImprimeZero , 'Precatórios Posteriores a 05/05/2000 (inclusive) Vencidos e Não Pagos'  dslinha"
		ObterLinhasSICONFI = ObterLinhasSICONFI & " union all select 39 nrlinha ,1 ImprimeZero , 'Outras Dívidas'                                                         dslinha"
		ObterLinhasSICONFI = ObterLinhasSICONFI & " union all select 42 nrlinha ,1 ImprimeZero , 'Disponibilidade de Caixa Bruta'                                         dslinha"
		ObterLinhasSICONFI = ObterLinhasSICONFI & " union all select 43 nrlinha ,1 ImprimeZero , '(-) Restos a Pagar Processados'                                         dslinha"
		ObterLinhasSICONFI = ObterLinhasSICONFI & " union all select 44 nrlinha ,1 ImprimeZero , 'Demais Haveres Financeiros'                                             dslinha"
		
		' Before 2020 the precatórios and actuarial liability lines are numbered 52 to 54, with
		' Passivo Atuarial flagged 0. From 2020 the same labels move up by two, to 54 to 56, all
		' flagged 1.
		If glbExercicio < 2020 Then
			ObterLinhasSICONFI = ObterLinhasSICONFI & " union all select 52 nrlinha ,1 ImprimeZero , 'Precatórios Anteriores a 05/05/2000'                                    dslinha"
			ObterLinhasSICONFI = ObterLinhasSICONFI & " union all select 53 nrlinha ,1 ImprimeZero , 'Precatórios Posteriores a 05/05/2000 (Não incluídos na DC)'             dslinha"
			ObterLinhasSICONFI = ObterLinhasSICONFI & " union all select 54 nrlinha ,0 ImprimeZero , 'Passivo Atuarial'                                                       dslinha"
		Else
			ObterLinhasSICONFI = ObterLinhasSICONFI & " union all select 54 nrlinha ,1 ImprimeZero , 'Precatórios Anteriores a 05/05/2000'                                    dslinha"
			ObterLinhasSICONFI = ObterLinhasSICONFI & " union all select 55 nrlinha ,1 ImprimeZero , 'Precatórios Posteriores a 05/05/2000 (Não incluídos na DC)'             dslinha"
			ObterLinhasSICONFI = ObterLinhasSICONFI & " union all select 56 nrlinha ,1 ImprimeZero , 'Passivo Atuarial'                                                       dslinha"
		End If
		
		' Lines from 56 on depend on the year. Up to 2017 there are three rows, 56 to 58. For 2018
		' and 2019 there are four rows, 56 to 59, with a longer deposits label and the PPP line.
		' From 2020 the same four labels are numbered 58 to 61 and flagged 1.
		If glbExercicio <= 2017 Then

			ObterLinhasSICONFI = ObterLinhasSICONFI & " union all select 56 nrlinha ,0 ImprimeZero , 'Depósitos'                                                           dslinha"
			ObterLinhasSICONFI = ObterLinhasSICONFI & " union all select 57 nrlinha ,0 ImprimeZero , 'RP Não-Processados'                                                  dslinha"
			ObterLinhasSICONFI = ObterLinhasSICONFI & " union all select 58 nrlinha ,0 ImprimeZero , 'Antecipações de Receita Orçamentária - ARO'                          dslinha"
		Else
			If glbExercicio < 2020 Then
				ObterLinhasSICONFI = ObterLinhasSICONFI & " union all select 56 nrlinha ,0 ImprimeZero , 'Depósitos e Consignações Sem Contrapartida'                          dslinha"
				ObterLinhasSICONFI = ObterLinhasSICONFI & " union all select 57 nrlinha ,0 ImprimeZero , 'RP Não-Processados'                                                  dslinha"
				ObterLinhasSICONFI = ObterLinhasSICONFI & " union all select 58 nrlinha ,0 ImprimeZero , 'Antecipações de Receita Orçamentária - ARO'                          dslinha"
				ObterLinhasSICONFI = ObterLinhasSICONFI & " union all select 59 nrlinha ,0 ImprimeZero , 'Dívida Contratual de PPP'                                            dslinha"
			Else
				ObterLinhasSICONFI = ObterLinhasSICONFI & " union all select 58 nrlinha ,1 ImprimeZero , 'Depósitos e Consignações Sem Contrapartida'                          dslinha"
				ObterLinhasSICONFI = ObterLinhasSICONFI & " union all select 59 nrlinha ,1 ImprimeZero , 'RP Não-Processados'                                                  dslinha"
				ObterLinhasSICONFI = ObterLinhasSICONFI & " union all select 60 nrlinha ,1 ImprimeZero , 'Antecipações de Receita Orçamentária - ARO'                          dslinha"
				ObterLinhasSICONFI = ObterLinhasSICONFI & " union all select 61 nrlinha ,1 ImprimeZero , 'Dívida Contratual de PPP'                                            dslinha"
			End If

			If glbExercicio >= 2020 Then
				ObterLinhasSICONFI = ObterLinhasSICONFI & " union all select 62 nrlinha ,1 ImprimeZero , 'Apropriação de Depósitos Judiciais'                    dslinha"
			Else
				ObterLinhasSICONFI = ObterLinhasSICONFI & " union all select 60 nrlinha ,0 ImprimeZero , 'Apropriação de Depósitos Judiciais - LC 151/2015'                    dslinha"
			End If
        End If


	End Function
	Private Function ObterLinhasSICONFI_2022() As String
		ObterLinhasSICONFI_2022 = " full JOIN ("

		ObterLinhasSICONFI_2022 = ObterLinhasSICONFI_2022 & " select           22 nrlinha ,1 ImprimeZero , 'Dívida Mobiliária'                                                      dslinha"
		ObterLinhasSICONFI_2022 = ObterLinhasSICONFI_2022 & " union all select 25 nrlinha ,1 ImprimeZero , 'Internos'                                                               dslinha"
		ObterLinhasSICONFI_2022 = ObterLinhasSICONFI_2022 & " union all select 26 nrlinha ,1 ImprimeZero , 'Externos'                                                               dslinha"
		ObterLinhasSICONFI_2022 = ObterLinhasSICONFI_2022 & " union all select 27 nrlinha ,1 ImprimeZero , 'Reestruturação da Dívida de Estados e Municípios'                       dslinha"
		ObterLinhasSICONFI_2022 = ObterLinhasSICONFI_2022 & " union all select 29 nrlinha ,1 ImprimeZero , 'Internos'                                                               dslinha"
		ObterLinhasSICONFI_2022 = ObterLinhasSICONFI_2022 & " union all select 30 nrlinha ,1 ImprimeZero , 'Externos'                                                               dslinha"
		ObterLinhasSICONFI_2022 = ObterLinhasSICONFI_2022 & " union all select 32 nrlinha ,1 ImprimeZero , 'De Tributos'                                                            dslinha"
		ObterLinhasSICONFI_2022 = ObterLinhasSICONFI_2022 & " union all select 33 nrlinha ,1 ImprimeZero , 'De Contribuições Previdenciárias'                                       dslinha"
		ObterLinhasSICONFI_2022 = ObterLinhasSICONFI_2022 & " union all select 34 nrlinha ,1 ImprimeZero , 'De Demais Contribuições Sociais'                                        dslinha"
		ObterLinhasSICONFI_2022 = ObterLinhasSICONFI_2022 & " union all select 35 nrlinha ,1 ImprimeZero , 'Do FGTS'                                                                dslinha"
		ObterLinhasSICONFI_2022 = ObterLinhasSICONFI_2022 & " union all select 36 nrlinha ,1 ImprimeZero , 'Com Instituição Não Financeira'                                         dslinha"
		ObterLinhasSICONFI_2022 = ObterLinhasSICONFI_2022 & " union all select 37 nrlinha ,1 ImprimeZero , 'Demais Dívidas Contratuais'                                             dslinha"
		ObterLinhasSICONFI_2022 = ObterLinhasSICONFI_2022 & " union all select 38 nrlinha ,1 ImprimeZero , 'Precatórios Posteriores a 05/05/2000 (inclusive) Vencidos e Não Pagos'  dslinha"
		ObterLinhasSICONFI_2022 = ObterLinhasSICONFI_2022 & " union all select 39 nrlinha ,1 ImprimeZero , 'Outras Dívidas'                                                         dslinha"
		ObterLinhasSICONFI_2022 = ObterLinhasSICONFI_2022 & " union all select 42 nrlinha ,1 ImprimeZero , 'Disponibilidade de Caixa Bruta'                                         dslinha"
		ObterLinhasSICONFI_2022 = ObterLinhasSICONFI_2022 & " union all select 43 nrlinha ,1 ImprimeZero , '(-) Restos a Pagar Processados'                                         dslinha"
		ObterLinhasSICONFI_2022 = ObterLinhasSICONFI_2022 & " union all select 44 nrlinha ,1 ImprimeZero , '(-) Depósitos Restituíveis e Valores Vinculados'                                             dslinha"
		ObterLinhasSICONFI_2022 = ObterLinhasSICONFI_2022 & " union all select 45 nrlinha ,1 ImprimeZero , 'Demais Haveres Financeiros'                                             dslinha"
		ObterLinhasSICONFI_2022 = ObterLinhasSICONFI_2022 & " union all select 55 nrlinha ,1 ImprimeZero , 'Precatórios Anteriores a 05/05/2000'                                    dslinha"
		ObterLinhasSICONFI_2022 = ObterLinhasSICONFI_2022 & " union all select 56 nrlinha ,1 ImprimeZero , 'Precatórios Posteriores a 05/05/2000 (Não incluídos na DC)'             dslinha"
		ObterLinhasSICONFI_2022 = ObterLinhasSICONFI_2022 & " union all select 57 nrlinha ,1 ImprimeZero , 'Passivo Atuarial'                                                       dslinha"
		ObterLinhasSICONFI_2022 = ObterLinhasSICONFI_2022 & " union all select 58 nrlinha ,1 ImprimeZero , 'RP Não-Processados'                                                     dslinha"
		ObterLinhasSICONFI_2022 = ObterLinhasSICONFI_2022 & " union all select 59 nrlinha ,1 ImprimeZero , 'Antecipações de Receita Orçamentária - ARO'                             dslinha"
		ObterLinhasSICONFI_2022 = ObterLinhasSICONFI_2022 & " union all select 60 nrlinha ,1 ImprimeZero , 'Dívida Contratual de PPP'                                               dslinha"
		ObterLinhasSICONFI_2022 = ObterLinhasSICONFI_2022 & " union all select 61 nrlinha ,1 ImprimeZero , 'Apropriação de Depósitos Judiciais'                                     dslinha"


	End Function
	''' <summary>
	''' Returns Nothing when glbExercicio is 2017 or earlier. Otherwise it returns a branch starting
	''' with " UNION ALL " whose columns must line up with the SELECT it follows: dtAno, nrLinha,
	''' vlSaldoAnterior, vlQuadrimestre1 to 3, vlSemestre1 and 2.
	''' </summary>
	Private Function funRetornaSQLPassivoAturialRPPS(parinUGRPPS As String, parMesInicial As Short, parMesFinal As Short, parImprimeBimestral As Boolean) As String
		
		Dim strSQL As String
		
		Dim strUNION As String
		
		strSQL = Nothing
		Dim vlNumeroLinha = CStr(RetornaNumeroLinha(CShort(IIf(glbExercicio < 2020, LINHA_PASSIVOATUARIAL, (LINHA_PASSIVOATUARIAL + 2)))))
		
		'UNIONPASSIVO ATUARIAL  RPPS
		If glbExercicio > 2017 Then
			strUNION = " UNION ALL " & vbNewLine
			
			strUNION = strUNION & " SELECT " & CStr(glbExercicio) & " AS dtAno," & vlNumeroLinha & " as nrLinha,"
			
			' Rows with dtmesmovimento = 0 feed the opening balance and give 0 in this column for
			' every other row. The sign depends on the first digit of cdnivelcontabil: for 1, 3, 5
			' or 7 the value is debit minus credit, and for any other digit it is credit minus
			' debit.
			strUNION = strUNION & "             CASE" & "                  WHEN dtmesmovimento = 0 THEN CASE WHEN left(a.cdnivelcontabil,1) IN (1,3,5,7) THEN vlDebitoLiquido - vlCreditoLiquido ELSE vlcreditoliquido - vldebitoliquido END" & "                  ELSE 0" & "                END vlSaldoAnterior,"
			
			' In bimonthly mode the first two columns are cumulative up to the requested period.
			' With parMesInicial 5 and parMesFinal 6, vlQuadrimestre1 sums months 1 to 4 and
			' vlQuadrimestre2 sums months 1 to 6. Otherwise they are fixed cumulative cut-offs at
			' months 4 and 8.
			If parImprimeBimestral = True Then
				strUNION = strUNION & "                CASE" & "                  WHEN MONTH(dtMovimento) < " & parMesInicial & " THEN CASE WHEN left(a.cdnivelcontabil,1) IN (1,3,5,7) THEN vlDebitoLiquido - vlCreditoLiquido ELSE vlcreditoliquido - vldebitoliquido END" & "                  ELSE 0" & "                END vlQuadrimestre1,"
				strUNION = strUNION & "                CASE" & "                  WHEN MONTH(dtMovimento) <=" & parMesFinal & " THEN CASE WHEN left(a.cdnivelcontabil,1) IN (1,3,5,7) THEN vlDebitoLiquido - vlCreditoLiquido ELSE vlcreditoliquido - vldebitoliquido END" & "                  ELSE 0" & "                END vlQuadrimestre2,"
			Else
				strUNION = strUNION & "                CASE" & "                  WHEN MONTH(dtMovimento) <= 4 THEN CASE WHEN left(a.cdnivelcontabil,1) IN (1,3,5,7) THEN vlDebitoLiquido - vlCreditoLiquido ELSE vlcreditoliquido - vldebitoliquido END" & "                  ELSE 0" & "                END vlQuadrimestre1,"
				strUNION = strUNION & "                CASE" & "                  WHEN MONTH(dtMovimento) <= 8 THEN CASE WHEN left(a.cdnivelcontabil,1) IN (1,3,5,7) THEN vlDebitoLiquido - vlCreditoLiquido ELSE vlcreditoliquido - vldebitoliquido END" & "                  ELSE 0" & "                END vlQuadrimestre2,"
			End If
			
			' Every column is cumulative from January. Together with the WHERE limit on
			' parMesFinal, any column whose cut-off lies past the final month repeats the total up
			' to that month. For example, with parMesFinal 8, vlQuadrimestre3 and vlSemestre2 both
			' equal the sum for months 1 to 8.
			strUNION = strUNION & "                CASE" & "                  WHEN MONTH(dtMovimento) <= 12 THEN CASE WHEN left(a.cdnivelcontabil,1) IN (1,3,5,7) THEN vlDebitoLiquido - vlCreditoLiquido ELSE vlcreditoliquido - vldebitoliquido END" & "                  ELSE 0" & "                END vlQuadrimestre3,"
			strUNION = strUNION & "                CASE" & "                  WHEN MONTH(dtMovimento) <= 6 THEN CASE WHEN left(a.cdnivelcontabil,1) IN (1,3,5,7) THEN vlDebitoLiquido - vlCreditoLiquido ELSE vlcreditoliquido - vldebitoliquido END" & "                  ELSE 0" & "                END vlSemestre1,"
			strUNION = strUNION & "                CASE" & "                  WHEN MONTH(dtMovimento) <= 12 THEN CASE WHEN left(a.cdnivelcontabil,1) IN (1,3,5,7) THEN vlDebitoLiquido - vlCreditoLiquido ELSE vlcreditoliquido - vldebitoliquido END" & "                  ELSE 0" & "                END vlSemestre2"

            ' The account prefix filter sits in the ON clause of an inner join, so it drops
            ' non-matching rows just as a WHERE condition would.
            strUNION = strUNION & "         FROM   DATAVIEW_SALDO_CONTA_CONTABIL A INNER JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO "
            strUNION = strUNION & "                ON A.CDCONTACONTABIL = DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO.CDCONTACONTABIL"
            strUNION = strUNION & "                AND A.cdNivelContabil LIKE '2.2.7.2%' "
            strUNION = strUNION & " WHERE MONTH(dtMovimento) <= " & CStr(Val(parMesFinal))
            ' parinUGRPPS is placed inside IN (...) as written, so it must already be a
            ' comma-separated list of unit codes. An empty string yields "IN ()", which the
            ' database rejects.
            strUNION = strUNION & " AND A.cdUnidadeGestora IN (" & parinUGRPPS & ")"

			strSQL = strUNION
			
		End If
		
		funRetornaSQLPassivoAturialRPPS = strSQL
		
	End Function
	
	''' <summary>
	''' Appends one level to tabEstrutura and returns the code taken from FunProximoCodigoEstrutura.
	''' Callers use that code as parCodNivelSuperior for child levels and as parCodigoNivel when
	''' adding rules. The stored description is the prefix FunControleEspacoNiveis returns for the
	''' parent, followed by parDescNivel.
	''' </summary>
	Private Function FunIncluirNivelEstrutura(parDescNivel As String, parCodNivelSuperior As Short, parGrupo As String, parOperacaoNivel As Short, parAnalitico As Boolean, Optional parDeducao As Boolean = False, Optional parUsaBorda As Boolean = False, Optional parFundoCinza As Boolean = False, Optional parApenasDescricao As Boolean = False, Optional ByVal paridRegistro As String = "IDREGISTRO DEFAULT") As Short
		
		Dim parCodigoNivel As Short
		parCodigoNivel = FunProximoCodigoEstrutura
		
		Dim iCount As Short
		' The new entry goes one past the current upper bound. If UBound is 0, the entry is
		' written at index 1 and the array grows to two slots.
		iCount = UBound(tabEstrutura) + 1
		ReDim Preserve tabEstrutura(iCount)
		
		tabEstrutura(iCount).cdNivel = parCodigoNivel
		tabEstrutura(iCount).cdNivelSuperior = parCodNivelSuperior
		tabEstrutura(iCount).cdGrupo = parGrupo
		tabEstrutura(iCount).lgAnalitico = parAnalitico
        tabEstrutura(iCount).dsNivel = FunControleEspacoNiveis(parCodNivelSuperior) & parDescNivel
        tabEstrutura(iCount).Operacao = parOperacaoNivel
		tabEstrutura(iCount).lgUsaBorda = parUsaBorda
		tabEstrutura(iCount).lgFundoCinza = parFundoCinza
		tabEstrutura(iCount).lgApenasDescricao = parApenasDescricao
		tabEstrutura(iCount).idRegistro = paridRegistro
		
		' Only analytic levels get an account list. It starts with one empty slot, so the UBound
		' call in SubIncluirRegraContaContabil works and the first rule lands at index 1. Adding
		' rules to a non-analytic level has no list created here to extend.
		If parAnalitico Then
			ReDim tabEstrutura(iCount).tabContasContabeis(0)
		End If
		
		' Only positions 1 to 3 of the value arrays and the two balances are reset, leaving the
		' level with zero totals before any rule is applied.
		tabEstrutura(iCount).Valores(1) = 0
		tabEstrutura(iCount).Valores(2) = 0
		tabEstrutura(iCount).Valores(3) = 0
		
		tabEstrutura(iCount).SaldoAnterior = 0
		
		tabEstrutura(iCount).ValoresAdicionais(1) = 0
		tabEstrutura(iCount).ValoresAdicionais(2) = 0
		tabEstrutura(iCount).ValoresAdicionais(3) = 0
		
		tabEstrutura(iCount).SaldoAdicional = 0
		
		FunIncluirNivelEstrutura = parCodigoNivel
		
	End Function
	
	''' <summary>
	''' Reads account codes from RelLRFDividaConsol and turns each one into a rule on the level via
	''' SubIncluirRegraContaContabil. A value of 99 for poder, tipo or nivel skips that filter. For
	''' example, parPoder 99, parTipo 2 and parNivel 99 give "SELECT cdContaContabil FROM
	''' RelLRFDividaConsol  WHERE idTipo = 2". If all three are 99 and no extra filter is given,
	''' every account in the table is added.
	''' </summary>
	Private Sub SubIncluirRegraRelacao(parCodigoNivel As Short, parOperacao As enuRegraOperacao, parPoder As Short, parTipo As Short, parNivel As Short, parNatureza As Short, Optional parUsarUGRPPS As Boolean = False, Optional parFiltroSQLRelacao As String = "", Optional parFiltroSQLContabil As String = "")
		
		Dim objRsRELACAO As DAORecordset
		Dim SqlString As String
		
		SqlString = "SELECT cdContaContabil FROM RelLRFDividaConsol "
		
		If parPoder <> 99 Then
			
			SqlString = SqlString & " WHERE idPoder = " & parPoder
			
		End If
		
		If parTipo <> 99 Then
			
			' A case-insensitive search for "WHERE" in the text built so far decides whether this
			' condition is joined with AND or starts the WHERE clause.
			SqlString = SqlString & IIf(InStr(1, SqlString, "WHERE", CompareMethod.Text) > 0, " AND ", " WHERE ") & "idTipo = " & parTipo
			
		End If
		
		If parNivel <> 99 Then
			
			SqlString = SqlString & IIf(InStr(1, SqlString, "WHERE", CompareMethod.Text) > 0, " AND ", " WHERE ") & "idNivel = " & parNivel
			
		End If
		
		'AJUSTE_CONTA_CSE
		If Trim(parFiltroSQLRelacao) <> "" Then
			
			' The extra relation filter is appended as raw SQL, so it must be a complete boolean
			' condition.
			SqlString = SqlString & IIf(InStr(1, SqlString, "WHERE", CompareMethod.Text) > 0, " AND ", " WHERE ") & parFiltroSQLRelacao
			
		End If
		
		' If the recordset cannot be opened, the sub returns without adding any rule, and the
		' level keeps whatever rules it already had.
		If supCreateRecordset(SqlString, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, objRsRELACAO) = False Then
			Return
		End If
		
		While objRsRELACAO.EOF = False
			
			' Every account from the relation table is added with group assunto 0, and RP não
			' processado is left at its default of False.
			SubIncluirRegraContaContabil(parCodigoNivel, parOperacao, objRsRELACAO("cdContaContabil").Value, 0, parNatureza, parUsarUGRPPS, parFiltroSQLContabil)
			
			objRsRELACAO.MoveNext()
			
		End While
		
	End Sub
	
	''' <summary>
	''' Uses parCodigoNivel directly as the index into tabEstrutura, so the code must match the
	''' position where FunIncluirNivelEstrutura stored the level. Each call grows that level's
	''' account list by one and copies the operation, nature, RPPS flag, SQL filter and RP não
	''' processado flag into the new slot. Calling it twice with the same account adds two separate
	''' rules.
	''' </summary>
	Private Sub SubIncluirRegraContaContabil(parCodigoNivel As Short, parOperacao As enuRegraOperacao, parContaContabil As Integer, parGrupoAssunto As Integer, parNatureza As Short, Optional parUsarUGRPPS As Boolean = False, Optional parFiltroSQLContabil As String = "", Optional parRpNaoProcessado As Boolean = False)
		
		Dim iCount As Short
		iCount = UBound(tabEstrutura(parCodigoNivel).tabContasContabeis) + 1
		ReDim Preserve tabEstrutura(parCodigoNivel).tabContasContabeis(iCount)
		
		tabEstrutura(parCodigoNivel).tabContasContabeis(iCount).cdContaContabil = parContaContabil
		tabEstrutura(parCodigoNivel).tabContasContabeis(iCount).cdGrupoAssunto = parGrupoAssunto
		tabEstrutura(parCodigoNivel).tabContasContabeis(iCount).Operacao = parOperacao
		tabEstrutura(parCodigoNivel).tabContasContabeis(iCount).FiltroSQL = parFiltroSQLContabil
		tabEstrutura(parCodigoNivel).tabContasContabeis(iCount).idNatureza = parNatureza
		tabEstrutura(parCodigoNivel).tabContasContabeis(iCount).UsarUGRPPS = parUsarUGRPPS
		tabEstrutura(parCodigoNivel).tabContasContabeis(iCount).RpNaoProcessado = parRpNaoProcessado
		
	End Sub
	
End Class
