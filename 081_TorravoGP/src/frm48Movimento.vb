' Generates, for a chosen month, the attendance-premium quadrimester row of each selected employee
' contract, shows it in an in-memory grid, and lets the user save, delete or print it. Each
' contract's yearly period starts on the employee's birthday and is cut into three quadrimesters,
' and a row survives only when one of them ends in the chosen month. LeituraParametroParcela must
' run first: it fills the validity start, the absence group and ArrayParcela, which GerarMovimento
' indexes by quadrimester number. GerarMovimento fills glfGrid. funGravaDados and the delete
' handler then walk that same grid inside one transaction, writing or removing rows in
' ES48_Periodo, ES48_PeriodoQuadrimestre and MovimentoVariavel. funGeraQuadrimestresIniciais seeds
' an empty history by generating and saving the twelve months before the reference month.
Option Strict Off
Option Explicit On
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary

Partial Friend Class frm48Movimento
	'=========================================================================
	' Nome          : frm48Movimento
	' Descricao     : Movimento do Prêmio Assiduidade
	' Data          : 08/03/2000
	'=========================================================================
	' # 1 # 01/06/2005 # BUGFIX : Correção da emissão de data de admissão e/ou data de nascimento alterada durante a geração do movimento, sendo que se
	'   :   :         :   : for efetuada alteração destes dados no cadastro de pessoas e funcionários após a criação do movimento inicial e antes
	'   :   :         :   : da próxima competência, será apresentada a informação de admissão e/ou nascimento alterada
	'-------------------------------------------------------------------------------------------------------------------------------------------------------------------------

	Private dadosSelecaoFuncionario As Seleciona
	''' <summary>
	''' In-memory grid that carries every generated row between GerarMovimento, Imprime,
	''' funGravaDados and the delete handler. Its hidden columns hold the computed dates, parcel,
	''' verba and flags that those methods read back by field name, so the column names defined in
	''' GradeInicializa must stay in step with every FieldByName call.
	''' </summary>
	Private WithEvents glfGrid As clsGridData
	
	''' <summary>
	''' Scratch array rebuilt for each employee in GerarMovimento; only indices 1 to 3 are filled,
	''' one per quadrimester, and index 0 is never used.
	''' </summary>
	Private ArrayQuadrimestre() As typQuadrimestre
	''' <summary>
	''' Parcel table filled by LeituraParametroParcela with room for indices 0 to 3. Each entry sits
	''' at the index equal to its cdParcela, so GerarMovimento can use a quadrimester number
	''' directly as the index of its default parcel.
	''' </summary>
	Private ArrayParcela() As typParcela
	
	''' <summary>
	''' Validity start read from ES48_Parametro. It limits which birthdays enter the first year,
	''' rejects periods that begin before it, and bounds the month the user may pick.
	''' </summary>
	Private glfDtInicioValidadeParametro As String
	Private glfDtFimValidadeParametro As String
	''' <summary>
	''' Absence group passed to VerificaFaltasAfastamentoGrupo; it is assigned only after the group
	''' code is found in GRUPOFALTAAFAST.
	''' </summary>
	Private glfcdGrupoAfastamentoParametro As Short
	''' <summary>
	''' Set to False while a generation, save or delete runs, and set back to True when it ends or
	''' aborts.
	''' </summary>
	Private glfPodeFechar As Boolean
	
	''' <summary>
	''' Builds the grid for PDataMovimento, given as mm/yyyy, with one row per selected contract
	''' whose quadrimester ends in that month. When PGera is True the grid is saved at once through
	''' funGravaDados; otherwise it is shown for review. Any previous grid content is discarded
	''' first. Each row is inserted early and removed again with Delete followed by GoTo
	''' ProximoFuncionario as soon as a rule excludes the contract.
	''' </summary>
	Private Sub GerarMovimento(ByVal PDataMovimento As String, ByVal PGera As Boolean)
		Dim BRst As DAORecordset
		Dim BRstSupplementary As DAORecordset
		Dim BRstAnterior As DAORecordset
		Dim BRetorno As Short
		Dim BSQL As String
		Dim BAnoMovimento As String
		Dim BDataInicioQuadrimestre As String
		Dim BDataFimQuadrimestre As String
		Dim BDtAdmissao As String
		Dim BDtNascimento As String
		Dim BObsAlteracao As String
		Dim BProgresso As New clsProgresso
		' ---
		BSQL = "SELECT Funcionario.*,Pessoa.nmPessoa, Pessoa.DtNascimento,"
		' BAnoMovimento holds the four-digit year as a String. Under Option Strict Off the later
		' comparisons and expressions such as BAnoMovimento - 1 rely on late-bound conversion of
		' this string.
		BAnoMovimento = Year(CDate(PDataMovimento))
		' ---
		glfGrid.Dados.DeleteAll()
		'-----------------------------------------------------
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		'-----------------------------------------------------
		BSQL = BSQL & " coalesce((Select vlMensal from FichaFinanceira"
		BSQL = BSQL & " where cdMatricula = Funcionario.cdMatricula"
		BSQL = BSQL & " and sqContrato = Funcionario.sqContrato"
		' The subquery takes the monthly value already calculated in FichaFinanceira for
		' calculation type 9 on the first day of the movement month, limited to the verbas
		' configured for parcels. COALESCE turns a missing value into 0, so vlCalculado is always
		' numeric and only a positive amount produces the payroll note at the end of the row.
		BSQL = BSQL & " and dtCompetencia = " & Chr(35) & Format6("01/" & PDataMovimento, "mm/dd/yyyy", 0, 0) & Chr(35)
		BSQL = BSQL & " and tpCalculo = 9"
		BSQL = BSQL & " and cdVerba in(Select cdVerba from ES48_ParametroPArcela)),0) as vlCalculado"
		BSQL = BSQL & " FROM Funcionario,Pessoa "
		BSQL = BSQL & " WHERE Funcionario.cdPessoa = Pessoa.cdPessoa "
		' # 1 # Inserida verificação no movimento inicial da correção
		If (Format6(PDataMovimento, "YYYY", 0, 0) = Format6(glfDtInicioValidadeParametro, "YYYY", 0, 0)) Or (Format6(PDataMovimento, "YYYY", 0, 0) - Format6(glfDtInicioValidadeParametro, "YYYY", 0, 0) = 1 And Format6(PDataMovimento, "MM", 0, 0) < Format6(glfDtInicioValidadeParametro, "MM", 0, 0)) Or (Format6(PDataMovimento, "YYYY", 0, 0) - Format6(glfDtInicioValidadeParametro, "YYYY", 0, 0) = 1 And Format6(PDataMovimento, "MM", 0, 0) = Format6(glfDtInicioValidadeParametro, "MM", 0, 0) And Format6(PDataMovimento, "DD", 0, 0) < Format6(glfDtInicioValidadeParametro, "DD", 0, 0)) Then
			' This filter applies while the movement date falls in the validity start year, or
			' before the first anniversary of the validity start in the following year. Only
			' people whose birth month and birth day are each at or after the start's month and
			' day are read. Because month and day are tested separately, a start of 10/03 keeps a
			' birthday of 15/05 but drops one of 05/07.
			BSQL = BSQL & " and DATEPart(MONTH, Pessoa.dtNascimento) >= " & Format6(glfDtInicioValidadeParametro, "MM", 0, 0)
			BSQL = BSQL & " and DATEPart(DAY, Pessoa.dtNascimento) >= " & Format6(glfDtInicioValidadeParametro, "DD", 0, 0)
		End If
		' Contracts terminated before the first day of the movement month are excluded. An empty
		' termination date is replaced by a far-future date, so active contracts always pass.
		BSQL = BSQL & " AND COALESCE(Funcionario.dtRescisao,'12/31/2999') >= " & Chr(35) & Format6("01/" & PDataMovimento, "mm/dd/yyyy", 0, 0) & Chr(35)
		' FunSQLSelecao appends the criteria chosen on the selection form. Ordering by matricula
		' and contract fixes the row order in both the grid and the report.
		BSQL = BSQL & FunSQLSelecao("Funcionario", dadosSelecaoFuncionario) & " ORDER BY cdMatricula, sqContrato"
		'---

		If supCreateRecordset(BSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOpenForwardOnly, glbPlataforma, BRst) Then
			BProgresso.BarraProgressoVisivel = True
			BProgresso.TipoImagem = enuGESTAOPESSOAGrande
			BProgresso.BotaoCancela = False
			BProgresso.Mensagem(1) = "Gerando quadrimestre do mês/ano: " & PDataMovimento
			' The maximum is at least 1, so the progress bar stays valid when no employee is
			' found.
			BProgresso.ValorMaximo = If(BRst.RecordCount = 0, 1, BRst.RecordCount)
			BProgresso.Mensagem(2) = CStr(BRst.RecordCount) & " Funcionários"
			BProgresso.MostraJanela()
			
			Do While Not BRst.EOF
				
				' Looks up the period already stored for this contract and the movement year. When
				' it exists, its stored admission and birth dates are used, so later edits to the
				' person or employee records do not move a period that was already created; the
				' row then only gets a note saying which date changed.
				BSQL = "SELECT * FROM ES48_Periodo "
				BSQL = BSQL & " WHERE cdMatricula = " & BRst("cdMatricula").Value
				BSQL = BSQL & " AND sqContrato = " & BRst("sqContrato").Value
				BSQL = BSQL & " AND nrAno = " & Val(BAnoMovimento)
				
				If Not supCreateRecordset(BSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOpenForwardOnly, glbPlataforma, BRstSupplementary) Then
					Exit Sub
				End If
				' The note is reset for each employee. When both dates differ, only the birth-date
				' note remains, because it is assigned second.
				BObsAlteracao = ""
				If Not BRstSupplementary.EOF Then
					'===============================================
					' # 1 # Correção
					If Format6(BRst("dtAdmissao").Value, "YYYYMMDD", 0, 0) <> Format6(BRstSupplementary("dtAdmissao").Value, "YYYYMMDD", 0, 0) Then
						BObsAlteracao = "Data de Admissão alterada"
					End If
					If Format6(BRst("dtNascimento").Value, "YYYYMMDD", 0, 0) <> Format6(BRstSupplementary("dtNascimento").Value, "YYYYMMDD", 0, 0) Then
						BObsAlteracao = "Data de Nascimento alterada"
					End If
					BDtAdmissao = BRstSupplementary("dtAdmissao").Value
					BDtNascimento = BRstSupplementary("dtNascimento").Value
					' # 1 # FIM
					'===============================================
				Else
					'===============================================
					' # 1 # Correção
					BDtAdmissao = BRst("dtAdmissao").Value
					BDtNascimento = BRst("dtNascimento").Value
					' # 1 # FIM
					'===============================================
				End If
				
				BRstSupplementary.Close()
				'
				'=============================================================
				' # 1 # Correção
				If BAnoMovimento > Format6(glfDtInicioValidadeParametro, "YYYY", 0, 0) OrElse Format6(Format6(BRst("dtNascimento").Value, "DD/MM", 0, 0) & "/" & BAnoMovimento, "YYYYMMDD", 0, 0) >= Format6(Format6(glfDtInicioValidadeParametro, "DD/MM", 0, 0) & "/" & BAnoMovimento, "YYYYMMDD", 0, 0) Then
					'=============================================================
					glfGrid.Dados.Insert()
					' Reaching here requires that the movement year is after the validity start
					' year, or that this year's birthday falls on or after the start's day and
					' month in the same year, compared as yyyymmdd strings. A note about a changed
					' date set here blocks the absence and payroll notes, which are written only
					' into an empty note.
					If BObsAlteracao <> "" Then
						glfGrid.Dados.FieldByName("dsObs").AsString = BObsAlteracao
					End If
					glfGrid.Dados.FieldByName("cdMatricula").AsCurrency = CDec(BRst("cdMatricula").Value)
					glfGrid.Dados.FieldByName("sqContrato").AsInteger = CInt(BRst("sqContrato").Value)
					glfGrid.Dados.FieldByName("nmFuncionario").AsString = BRst("NmPessoa").Value
					'===============
					' # 1 # Correção
					glfGrid.Dados.FieldByName("dtAdmissao").AsDate = BDtAdmissao
					' # 1 # FIM
					'===============
					glfGrid.Dados.FieldByName("dtNascimento").AsDate = BDtNascimento
					glfGrid.Dados.FieldByName("dsQuadrimestre").AsString = ""
					glfGrid.Dados.FieldByName("dsParcela").AsString = ""
					glfGrid.Dados.FieldByName("cdPessoa").AsInteger = CInt(BRst("cdPessoa").Value)
					' 0 means a preceding quadrimester exists. It becomes -1 further on when the
					' predecessor is missing, and funGravaDados uses that flag to skip the row or
					' ask for confirmation.
					glfGrid.Dados.FieldByName("inFaltaQuadrimestreAnterior").AsInteger = 0
					' ---
					' Obtem período do movimento
					' ---
					If Format6(BDtNascimento, "MM", 0, 0) >= Format6(PDataMovimento, "MM", 0, 0) Then
						' The period starts on the birthday. When the birth month is at or after
						' the movement month, this year's birthday has not yet closed the current
						' period, so the period began on last year's birthday and nrAno is last
						' year. Example: birth 15/06 with movement 03/2024 or 06/2024 gives a
						' start of 15/06/2023 and nrAno 2023, and movement 10/2023 gives the same
						' start.
						If Format6(BDtNascimento, "DDMM", 0, 0) = "2902" Then
							' A 29 February birthday starts on 28/02 in a year that is not a leap
							' year, because 29/02 does not exist then.
							If AnoBisexto(CShort(BAnoMovimento - 1)) Then
								BDataInicioQuadrimestre = Format6(BDtNascimento, "dd/mm", 0, 0) & "/" & BAnoMovimento - 1
							Else
								BDataInicioQuadrimestre = "28/02/" & BAnoMovimento - 1
							End If
						Else
							BDataInicioQuadrimestre = Format6(BDtNascimento, "dd/mm", 0, 0) & "/" & BAnoMovimento - 1
						End If
						glfGrid.Dados.FieldByName("nrAno").AsInteger = BAnoMovimento - 1
					Else
						If Format6(BDtNascimento, "DDMM", 0, 0) = "2902" Then
							If AnoBisexto(CShort(BAnoMovimento)) Then
								BDataInicioQuadrimestre = Format6(BDtNascimento, "dd/mm", 0, 0) & "/" & BAnoMovimento
							Else
								BDataInicioQuadrimestre = "28/02/" & BAnoMovimento
							End If
						Else
							BDataInicioQuadrimestre = Format6(BDtNascimento, "dd/mm", 0, 0) & "/" & BAnoMovimento
						End If
						glfGrid.Dados.FieldByName("nrAno").AsInteger = BAnoMovimento
					End If
					' The year period ends the day before the same date one year later, so a start
					' of 15/06/2023 ends on 14/06/2024. For a 29 February birthday whose end year
					' is a leap year, the end becomes the date exactly one year after the start.
					BDataFimQuadrimestre = DateAdd6("d", -1, DateAdd6("YYYY", 1, BDataInicioQuadrimestre))
					If Format6(BDtNascimento, "DDMM", 0, 0) = "2902" Then
						If AnoBisexto(Year(BDataFimQuadrimestre)) Then
							BDataFimQuadrimestre = DateAdd6("YYYY", 1, BDataInicioQuadrimestre)
						End If
					End If
					' Periods that begin in a month before the validity start are discarded.
					If Format6(BDataInicioQuadrimestre, "YYYYMM", 0, 0) < Format6(glfDtInicioValidadeParametro, "YYYYMM", 0, 0) Then
						glfGrid.Dados.Delete()
						GoTo ProximoFuncionario
					End If
					' A fresh array for each employee, so no dates carry over from the previous
					' contract.
					ArrayQuadrimestre = New typQuadrimestre(3) {}
					ArrayQuadrimestre(1).dtInicioQuadrimestre = BDataInicioQuadrimestre
					' The first quadrimester normally ends four months after the start, on the
					' same day number. For start days 01, 29, 30 and 31, when the year four months
					' ahead is a leap year, the end is pulled back one day. Example: a start of
					' 15/06/2023 gives an end of 15/10/2023.
					If Format6(ArrayQuadrimestre(1).dtInicioQuadrimestre, "DD", 0, 0) = "01" Or Format6(ArrayQuadrimestre(1).dtInicioQuadrimestre, "DD", 0, 0) = "31" Or Format6(ArrayQuadrimestre(1).dtInicioQuadrimestre, "DD", 0, 0) = "30" Or Format6(ArrayQuadrimestre(1).dtInicioQuadrimestre, "DD", 0, 0) = "29" Then
						If AnoBisexto(Year(DateAdd6("M", 4, ArrayQuadrimestre(1).dtInicioQuadrimestre))) Then
							ArrayQuadrimestre(1).dtFimQuadrimestre = DateAdd6("D", -1, DateAdd6("M", 4, ArrayQuadrimestre(1).dtInicioQuadrimestre))
						Else
							ArrayQuadrimestre(1).dtFimQuadrimestre = DateAdd6("M", 4, ArrayQuadrimestre(1).dtInicioQuadrimestre)
						End If
					Else
						ArrayQuadrimestre(1).dtFimQuadrimestre = DateAdd6("M", 4, ArrayQuadrimestre(1).dtInicioQuadrimestre)
					End If
					ArrayQuadrimestre(1).dtInicioApuracao = ArrayQuadrimestre(1).dtInicioQuadrimestre
					ArrayQuadrimestre(1).dtFimApuracao = ArrayQuadrimestre(1).dtFimQuadrimestre
					' The second quadrimester begins the day after the first ends and lasts four
					' months less one day. With the dates above it runs from 16/10/2023 to
					' 15/02/2024.
					ArrayQuadrimestre(2).dtInicioQuadrimestre = DateAdd6("D", 1, ArrayQuadrimestre(1).dtFimQuadrimestre)
					ArrayQuadrimestre(2).dtFimQuadrimestre = DateAdd6("D", -1, DateAdd6("M", 4, ArrayQuadrimestre(2).dtInicioQuadrimestre))
					' quando data de nascimento é maior que 28 e o segundo quadrimestre cai em fevereiro porque o segundo quadrimestre
					' inicia em 29/09. Neste caso a data fim de quadrimestre tem que ser ajustado para o dia anterior, como é feito as vezes.
					If CDbl(Format6(BDtNascimento, "DD", 0, 0)) > 28 Then
						' For birth days 29 to 31, when the second end's day number is past the
						' birth day, the end is rebuilt on the birth day of that same month and
						' year and then moved back one day.
						If Format6(ArrayQuadrimestre(2).dtFimQuadrimestre, "DD", 0, 0) > Format6(BDtNascimento, "DD", 0, 0) Then
							Dim BTempData As New DateTime(Year(ArrayQuadrimestre(2).dtFimQuadrimestre), Month(ArrayQuadrimestre(2).dtFimQuadrimestre), Day(BDtNascimento))
							ArrayQuadrimestre(2).dtFimQuadrimestre = DateAdd6("D", -1, BTempData)
						End If
					End If
					ArrayQuadrimestre(2).dtInicioApuracao = ArrayQuadrimestre(2).dtInicioQuadrimestre
					ArrayQuadrimestre(2).dtFimApuracao = ArrayQuadrimestre(2).dtFimQuadrimestre
					' The third quadrimester runs from the day after the second ends to the end of
					' the year period, closing the cycle on the day before the next birthday; with
					' a birth day of 01 its end is pushed one day further. Example: 16/02/2024 to
					' 14/06/2024.
					ArrayQuadrimestre(3).dtInicioQuadrimestre = DateAdd6("D", 1, ArrayQuadrimestre(2).dtFimQuadrimestre)
					If Format6(BRst("dtNascimento").Value, "DD", 0, 0) = "01" Then
						ArrayQuadrimestre(3).dtFimQuadrimestre = DateAdd6("D", 1, BDataFimQuadrimestre)
					Else
						ArrayQuadrimestre(3).dtFimQuadrimestre = BDataFimQuadrimestre
					End If
					' The collection window equals the quadrimester dates, and its end becomes the
					' payment date below.
					ArrayQuadrimestre(3).dtInicioApuracao = ArrayQuadrimestre(3).dtInicioQuadrimestre
					ArrayQuadrimestre(3).dtFimApuracao = ArrayQuadrimestre(3).dtFimQuadrimestre
					' ----------------------------
					' Preparação
					' ----------------------------
					For BRetorno = 1 To 3
						' Verifica o período do funcionário
						If Format6(PDataMovimento, "YYYYMM", 0, 0) = Format6(ArrayQuadrimestre(BRetorno).dtFimQuadrimestre, "YYYYMM", 0, 0) Then
							' The row takes the quadrimester whose end falls in the movement
							' month, compared as yyyymm. With the dates above, movement 10/2023
							' selects the first, 02/2024 the second and 06/2024 the third.
							glfGrid.Dados.FieldByName("cdQuadrimestre").AsInteger = BRetorno
							Select Case BRetorno
								Case 1 : glfGrid.Dados.FieldByName("dsQuadrimestre").AsString = "Primeiro"
								Case 2 : glfGrid.Dados.FieldByName("dsQuadrimestre").AsString = "Segundo"
								Case 3 : glfGrid.Dados.FieldByName("dsQuadrimestre").AsString = "Terceiro"
								Case Else : glfGrid.Dados.FieldByName("dsQuadrimestre").AsString = ""
							End Select
							glfGrid.Dados.FieldByName("dtInicioQuadrimestre").AsDate = ArrayQuadrimestre(BRetorno).dtInicioQuadrimestre
							glfGrid.Dados.FieldByName("dtFimQuadrimestre").AsDate = ArrayQuadrimestre(BRetorno).dtFimQuadrimestre
							glfGrid.Dados.FieldByName("dtPagamento").AsDate = ArrayQuadrimestre(BRetorno).dtFimApuracao
							Exit For
						End If
					Next BRetorno
					' ----------------------------
					' Deleta período do movimento
					' ----------------------------
					If Format6(BDataInicioQuadrimestre, "YYYY", 0, 0) = Format6(BDtAdmissao, "YYYY", 0, 0) Then
						' Contracts admitted after their period started are dropped. In the same
						' year, the birthday (mmdd) must not fall before the admission day; an
						' admission in a later year than the period start always drops the row.
						' Example: a period from 15/06/2023 with admission on 01/08/2023 compares
						' 0615 with 0801, so the row is removed.
						If Format6(BDtNascimento, "MMDD", 0, 0) >= Format6(BDtAdmissao, "MMDD", 0, 0) Then
						Else
							glfGrid.Dados.Delete()
							GoTo ProximoFuncionario
						End If
					ElseIf Format6(BDataInicioQuadrimestre, "YYYY", 0, 0) < Format6(BDtAdmissao, "YYYY", 0, 0) Then
						glfGrid.Dados.Delete()
						GoTo ProximoFuncionario
					End If
					' When termination falls in the same year as the period start, the row stays
					' only if termination is on or after the 15th of the quadrimester's end month;
					' a termination in an earlier year removes it. Example: an end of 15/10/2023
					' gives 1015, so a termination on 20/10/2023 keeps the row and one on
					' 10/10/2023 removes it.
					If Not IsNull(BRst("dtRescisao").Value) Then
						If Format6(BDataInicioQuadrimestre, "YYYY", 0, 0) = Format6(BRst("dtRescisao").Value, "YYYY", 0, 0) Then
							If Format6("15/" & Format6(glfGrid.Dados.FieldByName("dtFimQuadrimestre").AsDate, "mm/yyyy", 0, 0), "MMDD", 0, 0) <= Format6(BRst("dtRescisao").Value, "MMDD", 0, 0) Then
								' MATBR 183226
								' Correção para manter o período se o funcionário foi demitido no mesmo ano do quadrimestre e a data de demissão não
								' é menor do que 15 dos meses do quadrimestre
								' Para deixar melhor de entender, neste caso, se o mês da demissão for, o quadrimestre DEVE existir:
								'  Primeiro: Jan, Fev, Mar, Abr
								' Segundo: Mai, Jun, Jul, Ago
								' Terceiro: Set, Out, Nov, Dez
								' Por exemplo, se foi demitido em abril com dia 15 ou menos o quadrimestre é primeiro, Maio, Junho, Julho ou Agosto
								' o quadrimestre é segundo. etc.
							Else
								glfGrid.Dados.Delete()
								GoTo ProximoFuncionario
							End If
						ElseIf Format6(BDataInicioQuadrimestre, "YYYY", 0, 0) > Format6(BRst("dtRescisao").Value, "YYYY", 0, 0) Then
							glfGrid.Dados.Delete()
							GoTo ProximoFuncionario
						End If
					End If
					' Final filter: the row stays only when the end of its chosen quadrimester
					' lies in the movement month.
					If Format6(PDataMovimento, "YYYYMM", 0, 0) <> Format6(glfGrid.Dados.FieldByName("dtFimQuadrimestre").AsDate, "YYYYMM", 0, 0) Then
						glfGrid.Dados.Delete()
						GoTo ProximoFuncionario
					End If
					Dim BFaltou As Short
					BFaltou = 0
					' Counts the absences of the configured group within the quadrimester dates,
					' using the contract's branch and work schedule. Any positive count loses the
					' parcel.
					BFaltou = VerificaFaltasAfastamentoGrupo(glfGrid.Dados.FieldByName("cdPessoa").AsInteger, CInt(glfGrid.Dados.FieldByName("cdMatricula").AsString), CShort(glfGrid.Dados.FieldByName("sqContrato").AsInteger), glfcdGrupoAfastamentoParametro, glfGrid.Dados.FieldByName("dtInicioQuadrimestre").AsDate, glfGrid.Dados.FieldByName("dtFimQuadrimestre").AsDate, CShort(BRst("cdFilial").Value), CShort(BRst("cdEscalaTrabalho").Value))
					glfGrid.Dados.FieldByName("Faltou").AsInteger = BFaltou
					If glfGrid.Dados.FieldByName("Faltou").AsInteger > 0 Then
						If Trim(glfGrid.Dados.FieldByName("dsObs").AsString) = "" Then
							glfGrid.Dados.FieldByName("dsObs").AsString = "Perdido - Faltas/Afast. = " & glfGrid.Dados.FieldByName("Faltou").AsInteger
						End If
						' A lost quadrimester keeps the verba of its own quadrimester but gets
						' parcel 0. funGravaDados writes no payroll entry for parcel 0, and the
						' next quadrimester restarts at parcel 1 when it finds it.
						glfGrid.Dados.FieldByName("cdParcela").AsInteger = 0
						glfGrid.Dados.FieldByName("dsParcela").AsString = "---"
						glfGrid.Dados.FieldByName("cdVerba").AsInteger = ArrayParcela(glfGrid.Dados.FieldByName("cdQuadrimestre").AsInteger).cdVerba
					Else
						' From the second quadrimester on, the parcel depends on history. The
						' year's period must exist, and the most recent earlier quadrimester
						' stored for the same contract and year decides which parcel applies.
						If glfGrid.Dados.FieldByName("cdQuadrimestre").AsInteger > 1 Then
							' Verifica quadrimestre do contrato anterior
							BSQL = "SELECT TOP 1 * FROM ES48_Periodo "
							BSQL = BSQL & " WHERE cdMatricula = " & BRst("cdMatricula").Value
							BSQL = BSQL & " AND sqContrato = " & BRst("sqContrato").Value
							BSQL = BSQL & " AND nrAno = " & glfGrid.Dados.FieldByName("nrAno").AsInteger
							' ---
							If Not supCreateRecordset(BSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOpenForwardOnly, glbPlataforma, BRstAnterior) Then
								Exit Sub
							End If
							' With no stored period for that year, the row keeps its
							' quadrimester's default parcel and verba, is flagged -1 and skips the
							' payroll note.
							If BRstAnterior.EOF Then
								glfGrid.Dados.FieldByName("dsObs").AsString = "Quadrimestre anterior inexistente"
								glfGrid.Dados.FieldByName("cdVerba").AsInteger = ArrayParcela(glfGrid.Dados.FieldByName("cdQuadrimestre").AsInteger).cdVerba
								glfGrid.Dados.FieldByName("cdParcela").AsInteger = ArrayParcela(glfGrid.Dados.FieldByName("cdQuadrimestre").AsInteger).cdParcela
								glfGrid.Dados.FieldByName("dsParcela").AsString = ArrayParcela(glfGrid.Dados.FieldByName("cdQuadrimestre").AsInteger).dsParcela
								glfGrid.Dados.FieldByName("inFaltaQuadrimestreAnterior").AsInteger = -1
								GoTo ProximoFuncionario
							Else
								BRstAnterior.Close()
								BSQL = "SELECT TOP 1 * FROM ES48_PeriodoQuadrimestre "
								BSQL = BSQL & " WHERE cdMatricula = " & BRst("cdMatricula").Value
								BSQL = BSQL & " AND sqContrato = " & BRst("sqContrato").Value
								BSQL = BSQL & " AND nrAno = " & glfGrid.Dados.FieldByName("nrAno").AsInteger
								BSQL = BSQL & " AND cdQuadrimestre < " & Val(glfGrid.Dados.FieldByName("cdQuadrimestre").AsInteger)
								BSQL = BSQL & " ORDER BY cdQuadrimestre DESC "
								' ---
								If Not supCreateRecordset(BSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOpenForwardOnly, glbPlataforma, BRstAnterior) Then
									Exit Sub
								End If
								' With no earlier quadrimester stored, the row gets verba 0 and
								' its own parcel and is flagged -1. It still reaches the note
								' check below, but the note set here keeps the payroll note out.
								If BRstAnterior.EOF Then
									' ---
									glfGrid.Dados.FieldByName("dsObs").AsString = "Quadrimestre anterior inexistente"
									glfGrid.Dados.FieldByName("cdVerba").AsInteger = 0
									glfGrid.Dados.FieldByName("cdParcela").AsInteger = ArrayParcela(glfGrid.Dados.FieldByName("cdQuadrimestre").AsInteger).cdParcela
									glfGrid.Dados.FieldByName("dsParcela").AsString = ArrayParcela(glfGrid.Dados.FieldByName("cdQuadrimestre").AsInteger).dsParcela
									glfGrid.Dados.FieldByName("inFaltaQuadrimestreAnterior").AsInteger = -1
									' ---
								ElseIf BRstAnterior("cdQuadrimestre").Value = glfGrid.Dados.FieldByName("cdQuadrimestre").AsInteger - 1 Then
									' The predecessor is the immediately preceding quadrimester.
									' If it was lost (parcel 0), the count restarts at parcel 1.
									' If its parcel is below this quadrimester's number minus one,
									' the parcel indexed by the predecessor's number is used.
									' Otherwise the parcel equal to this quadrimester's number
									' applies. Example for the third quadrimester: a previous
									' parcel of 0 gives 1, of 1 gives 2, and of 2 gives 3.
									If BRstAnterior("cdParcela").Value = 0 Then
										glfGrid.Dados.FieldByName("cdVerba").AsInteger = ArrayParcela(1).cdVerba
										glfGrid.Dados.FieldByName("cdParcela").AsInteger = ArrayParcela(1).cdParcela
										glfGrid.Dados.FieldByName("dsParcela").AsString = ArrayParcela(1).dsParcela
									ElseIf CBool(BRstAnterior("cdParcela").Value < ArrayParcela(glfGrid.Dados.FieldByName("cdQuadrimestre").AsInteger).cdParcela - 1 And BRstAnterior("cdQuadrimestre").Value = glfGrid.Dados.FieldByName("cdQuadrimestre").AsInteger - 1) Then
										glfGrid.Dados.FieldByName("cdVerba").AsInteger = ArrayParcela(BRstAnterior("cdQuadrimestre").Value).cdVerba
										glfGrid.Dados.FieldByName("cdParcela").AsInteger = ArrayParcela(BRstAnterior("cdQuadrimestre").Value).cdParcela
										glfGrid.Dados.FieldByName("dsParcela").AsString = ArrayParcela(BRstAnterior("cdQuadrimestre").Value).dsParcela
									Else
										glfGrid.Dados.FieldByName("cdVerba").AsInteger = ArrayParcela(glfGrid.Dados.FieldByName("cdQuadrimestre").AsInteger).cdVerba
										glfGrid.Dados.FieldByName("cdParcela").AsInteger = ArrayParcela(glfGrid.Dados.FieldByName("cdQuadrimestre").AsInteger).cdParcela
										glfGrid.Dados.FieldByName("dsParcela").AsString = ArrayParcela(glfGrid.Dados.FieldByName("cdQuadrimestre").AsInteger).dsParcela
									End If
								Else
									' The latest earlier quadrimester is not the immediate
									' predecessor, for example the third found only the first. The
									' row is treated like a missing predecessor: flagged -1 and
									' left without the payroll note.
									glfGrid.Dados.FieldByName("dsObs").AsString = "Quadrimestre anterior inexistente"
									glfGrid.Dados.FieldByName("cdVerba").AsInteger = 0
									glfGrid.Dados.FieldByName("cdParcela").AsInteger = ArrayParcela(glfGrid.Dados.FieldByName("cdQuadrimestre").AsInteger).cdParcela
									glfGrid.Dados.FieldByName("dsParcela").AsString = ArrayParcela(glfGrid.Dados.FieldByName("cdQuadrimestre").AsInteger).dsParcela
									glfGrid.Dados.FieldByName("inFaltaQuadrimestreAnterior").AsInteger = -1
									GoTo ProximoFuncionario
								End If
								BRstAnterior.Close()
							End If
						Else
							' The first quadrimester always takes parcel 1 and its verba.
							glfGrid.Dados.FieldByName("cdVerba").AsInteger = ArrayParcela(glfGrid.Dados.FieldByName("cdQuadrimestre").AsInteger).cdVerba
							glfGrid.Dados.FieldByName("cdParcela").AsInteger = ArrayParcela(glfGrid.Dados.FieldByName("cdQuadrimestre").AsInteger).cdParcela
							glfGrid.Dados.FieldByName("dsParcela").AsString = ArrayParcela(glfGrid.Dados.FieldByName("cdQuadrimestre").AsInteger).dsParcela
						End If
						' Only when no other note was set, a positive amount already calculated in
						' the monthly payroll for the parcel verbas is shown, with thousands
						' separators and two decimals.
						If glfGrid.Dados.FieldByName("dsObs").AsString = "" Then
							If BRst("vlCalculado").Value > 0 Then
								glfGrid.Dados.FieldByName("dsObs").AsString = "Folha Mensal calculada (R$ " & Format6(BRst("vlCalculado").Value, "###,##0.00", 0, 0) & ")"
							End If
						End If
					End If
				End If
				' --
ProximoFuncionario:
				' Every path, whether the row was kept or removed, continues here with the next
				' employee.
				BRst.MoveNext()
			Loop
			BRst.Close()
			'
			'-----------------------------------------------------
			' 3. GRAVA MOVIMENTO VARIÁVEL
			'-----------------------------------------------------
			If PGera Then
				' Automatic mode, used by funGeraQuadrimestresIniciais: the grid is saved through
				' funGravaDados without being shown.
				BProgresso.Mensagem(1) = "Gravando dados do mês/ano: " & PDataMovimento
				Call funGravaDados()
			Else
				'-----------------------------------------------------
				' 3. CARREGA MOVIMENTO NA TELA
				'-----------------------------------------------------
				BProgresso.Mensagem(1) = "Carregando dados na tela"
				' Review mode: the grid is redrawn with the new rows, and inserting or deleting
				' single rows is turned off so the grid matches what was generated.
				trgGrade.Refresh(0)
				DoEvents6()
				glfGrid.MontaGrid()
				glfGrid.PermiteExcluirRegistros = False
				glfGrid.PermiteInserirRegistros = False
				If glfGrid.Dados.Count > 0 Then
					Dim BPermiteGravar As Boolean
					BPermiteGravar = True
					
					' Save, delete and print stay enabled unless the selected month is the payroll
					' reference month and VerificaCalculoFechado(-1, 9) reports that month's
					' calculation closed.
					If Format6(dadosSelecaoFuncionario.dtAte, "yyyymm", 0, 0) = Format6(glbDtRef, "yyyymm", 0, 0) Then
						If VerificaCalculoFechado(-1, 9) Then
							BPermiteGravar = False
						End If
					End If
					
					sbbButtonBar.ButtonEnabled("Grava") = BPermiteGravar
					sbbButtonBar.ButtonEnabled("Exclui") = BPermiteGravar
					sbbButtonBar.ButtonEnabled("Imprime") = BPermiteGravar
				End If
			End If
			'-----------------------------------------------------
			If glfGrid.Dados.Count = 0 Then
				' Shown in both modes whenever no row survived the filters, so during initial
				' seeding it can appear once for each month.
				supSMsgBox("Não há dados para geração de Período do Prêmio Assiduidade.", vbExclamation + vbOKOnly)
			End If
			' Esconde barra de progresso.
			BProgresso.EscondeJanela()
			'-----------------------------------------------------
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			'-----------------------------------------------------
		End If
	End Sub
	
	''' <summary>
	''' Prints the grid as a report started by supInicializaRelatorio, titled with the company, the
	''' movement month and the payroll reference month. Each row becomes one 132-character line. The
	''' numeric arguments of supMontaLinha line up as width and start position (8 from 2, 2 from 12,
	''' 30 from 16, up to 38 from 95), matching the column header text.
	''' </summary>
	Private Sub Imprime()
		Dim BLinha As String
		'-----------------------------------------------------
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		' ---
		If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@>" & "<@Movimento do Prêmio Assiduidade " & mskDtMov.FormattedText & "@>" & "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & "<@" & "Matricula Seq. Nome                            Admissão  Nascimento Ano  Quadrimestre Parcela Observação" & "@>", Nothing) Then
			glfGrid.Dados.MoveFirst()
			BLinha = Space(132)
			Do While Not glfGrid.Dados.EOF
				' Each line restarts blank, so text from the previous row cannot remain in a
				' shorter field.
				BLinha = Space(132)
				' The mask places a dash before the last digit of the matricula, as in the grid
				' column.
				supMontaLinha(BLinha, Format6(glfGrid.Dados.FieldByName("cdMatricula").AsString, "@@@@@@-@", 0, 0), 8, "d", 2)
				supMontaLinha(BLinha, Format6(glfGrid.Dados.FieldByName("sqContrato").AsInteger, "@@", 0, 0), 2, "d", 12)
				supMontaLinha(BLinha, Trim(Strings.Left(glfGrid.Dados.FieldByName("nmFuncionario").AsString, 30)), 30, "E", 16)
				supMontaLinha(BLinha, Format6(glfGrid.Dados.FieldByName("dtAdmissao").AsDate, "dd/mm/yyyy", 0, 0), 10, "d", 47)
				supMontaLinha(BLinha, Format6(glfGrid.Dados.FieldByName("dtNascimento").AsDate, "dd/mm/yyyy", 0, 0), 10, "d", 58)
				supMontaLinha(BLinha, Format6(glfGrid.Dados.FieldByName("nrano").AsInteger, "####", 0, 0), 4, "d", 69)
				supMontaLinha(BLinha, glfGrid.Dados.FieldByName("dsQuadrimestre").AsString, 8, "E", 74)
				supMontaLinha(BLinha, glfGrid.Dados.FieldByName("dsParcela").AsString, 3, "E", 87)
				supMontaLinha(BLinha, glfGrid.Dados.FieldByName("dsObs").AsString, 38, "E", 95)
				supImprimeLinha(BLinha, "")
				glfGrid.Dados.MoveNext()
			Loop
			supFinalizaRelatorio(Nothing)
		End If
		'-----------------------------------------------------
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		'-----------------------------------------------------
	End Sub
	
	''' <summary>
	''' Loads the parameters GerarMovimento depends on. Returns True only when a parameter row
	''' exists, its absence group is found in GRUPOFALTAAFAST and at least one parcel is configured.
	''' Missing data shows a message, and a failing query returns False silently. ArrayParcela is
	''' reallocated on every call, so a parcel absent from the table stays at default values.
	''' </summary>
	Public Function LeituraParametroParcela() As Boolean
		Dim BRstAfastamento As DAORecordset
		Dim BRst As DAORecordset
		Dim BSQL As String
		Dim BRetorno As Boolean
		' ---
		BRst = Nothing
		BSQL = "SELECT * FROM ES48_Parametro"
		ReDim ArrayParcela(3)
		BRetorno = False
		If supCreateRecordset(BSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOpenForwardOnly, glbPlataforma, BRst) Then
			If Not BRst.EOF Then
				' Only the first row of ES48_Parametro is used.
				glfDtInicioValidadeParametro = BRst("dtInicioValidade").Value
				If Not IsNull(BRst("dtFimValidade").Value) Then
					glfDtFimValidadeParametro = BRst("dtFimValidade").Value
				End If
				If Not supCreateRecordset("select nmGrupo from GRUPOFALTAAFAST where cdGrupo = " & BRst("cdGrupoFaltaAfast").Value.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOpenForwardOnly, glbPlataforma, BRstAfastamento) Then
					Exit Function
				End If
				If Not BRstAfastamento.EOF Then
					glfcdGrupoAfastamentoParametro = CShort(BRst("cdGrupoFaltaAfast").Value)
				Else
					supSMsgBox("Não existe parametrização de Grupo de Faltas/Afastamentos cadastrada. Não será possível gerar o movimento.", vbExclamation)
					Exit Function
				End If
			Else
				supSMsgBox("Não existe parametrização cadastrada. Não será possível gerar o movimento.", vbExclamation)
				Exit Function
			End If
			BRst.Close()
			If supCreateRecordset("SELECT * from ES48_ParametroParcela order by cdParcela", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOpenForwardOnly, glbPlataforma, BRst) Then
				If BRst.EOF Then
					supSMsgBox("Não existe parametrização cadastrada. Não será possível gerar o movimento.", vbExclamation)
					Exit Function
				Else
					Do While Not BRst.EOF
						' Each parcel is stored at the index equal to its cdParcela, which lets
						' GerarMovimento look parcels up by quadrimester number. A cdParcela
						' outside 0 to 3 would not fit the array.
						ArrayParcela(BRst("cdParcela").Value).cdParcela = BRst("cdParcela").Value
						ArrayParcela(BRst("cdParcela").Value).cdVerba = BRst("cdVerba").Value
						ArrayParcela(BRst("cdParcela").Value).dsParcela = BRst("dsParcela").Value
						BRst.MoveNext()
					Loop
				End If
				'
				BRst.Close()
				BRstAfastamento.Close()
				BRetorno = True
			End If
		End If
		LeituraParametroParcela = BRetorno
	End Function
	
	''' <summary>
	''' Writes the grid to the database in one transaction and returns -1 on success or 0 when a
	''' statement fails. The value -1 makes Not on the returned Short give 0 in sbbButtonBar_Grava.
	''' For each written row it refreshes the year period, replaces the quadrimester record and, for
	''' a paid parcel due in the payroll reference month, replaces the matching MovimentoVariavel
	''' entry.
	''' </summary>
	Public Function funGravaDados() As Short
		Dim BRst As DAORecordset
		Dim BFaltaQuadrimestreAnterior As Boolean
		Dim BGravaSemQuadrimestreAnterior As Boolean
		' ---
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		' ---
		BFaltaQuadrimestreAnterior = False
		BGravaSemQuadrimestreAnterior = False
		funGravaDados = -1
		' The first pass only looks for any row flagged -1, so the confirmation below is asked at
		' most once per call and covers every flagged row.
		glfGrid.Dados.MoveFirst()
		' Verifica se existe pessoas que faltam o valor do quadrimestre anterior
		Do While Not glfGrid.Dados.EOF()
			If glfGrid.Dados.FieldByName("inFaltaQuadrimestreAnterior").AsInteger = -1 Then
				BFaltaQuadrimestreAnterior = True
				Exit Do
			End If
			glfGrid.Dados.MoveNext()
		Loop
		' Se existir pessoas sem quadrimestre anterior, pergunta se o movimento deve ser gerado
		'   BFaltaQuadrimestreAnterior = False -   Não existe pessoas sem quadrimestre anterior, logo facilita as coisas porque não será necessário
		'                                          excluir nenhuma informação no banco. Se o movimento estiver sendo criado, será inserido sem falta nenhuma
		'                                          Se o movimento estiver sendo atualizado, será somente necessário atualizar os dados existentes.
		'   BFaltaQuadrimestreAnterior = True  -   Existe pessoas sem quadrimestre anterior, neste caso o usuário será questionado se deseja gerar o movimento.
		'                                          Se o movimento estiver sendo criado, será inserido e permitido atualização.
		'                                          Se o movimento estiver sendo atualizado, será perguntado se devem ser atualizados.
		If BFaltaQuadrimestreAnterior Then
			If supFMsgBox("Deseja gravar movimento sem quadrimestre anterior?", vbQuestion + vbYesNo, 0) = vbYes Then
				BGravaSemQuadrimestreAnterior = True
			End If
		End If
		' ----------------------------
		' Transação
		' ----------------------------
		supBeginTrans()
		' ----------------------------
		glfGrid.Dados.MoveFirst()
		Dim BSQLDelete As String
		Dim BDeletaFimPeriodo As Boolean
		BSQLDelete = ""
		Do While Not glfGrid.Dados.EOF
			' Unflagged rows are always written; flagged rows are written only after the user
			' confirmed.
			If BGravaSemQuadrimestreAnterior OrElse glfGrid.Dados.FieldByName("inFaltaQuadrimestreAnterior").AsInteger <> -1 Then
				' ----------------------------
				' Tabela Período
				' ----------------------------
				If glfGrid.Dados.FieldByName("cdQuadrimestre").AsInteger = 1 Then
					' DELETE PERÍODO
					glbSQL = "DELETE FROM ES48_Periodo"
					' A first quadrimester opens a new year period, so that contract's period row
					' for the year is deleted and inserted again with the admission, birth and
					' quadrimester dates held in the grid.
					glbSQL = glbSQL & " WHERE (cdMatricula = " & CInt(glfGrid.Dados.FieldByName("cdMatricula").AsString)
					glbSQL = glbSQL & " AND sqContrato = " & glfGrid.Dados.FieldByName("sqContrato").AsInteger
					glbSQL = glbSQL & " AND nrAno = " & glfGrid.Dados.FieldByName("nrAno").AsInteger & ")"
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOpenFullDynamic, glbPlataforma) Then
						GoTo Aborta
					End If
					' INSERT PERÍODO
					glbSQL = "INSERT INTO ES48_Periodo ("
					glbSQL = glbSQL & "CdMatricula, "
					glbSQL = glbSQL & "SqContrato, "
					glbSQL = glbSQL & "nrAno, "
					glbSQL = glbSQL & "dtNascimento, "
					glbSQL = glbSQL & "dtAdmissao, "
					glbSQL = glbSQL & "dtInicioPeriodo, "
					glbSQL = glbSQL & "dtFimPeriodo, "
					glbSQL = glbSQL & "dtGravacao) "
					glbSQL = glbSQL & "VALUES ("
					glbSQL = glbSQL & CInt(glfGrid.Dados.FieldByName("cdMatricula").AsString)
					glbSQL = glbSQL & ", " & CStr(CShort(glfGrid.Dados.FieldByName("sqContrato").AsInteger))
					glbSQL = glbSQL & ", " & glfGrid.Dados.FieldByName("nrAno").AsInteger
					glbSQL = glbSQL & ", #" & Format6(glfGrid.Dados.FieldByName("dtNascimento").AsDate, "mm/dd/yyyy", 0, 0) & "#"
					glbSQL = glbSQL & ", #" & Format6(glfGrid.Dados.FieldByName("dtAdmissao").AsDate, "mm/dd/yyyy", 0, 0) & "#"
					glbSQL = glbSQL & ", #" & Format6(glfGrid.Dados.FieldByName("dtInicioQuadrimestre").AsDate, "mm/dd/yyyy", 0, 0) & "#"
					glbSQL = glbSQL & ", #" & Format6(glfGrid.Dados.FieldByName("dtFimQuadrimestre").AsDate, "mm/dd/yyyy", 0, 0) & "#"
					glbSQL = glbSQL & ", #" & Format6(Now, "MM/DD/YYYY hh:mm:ss", 0, 0) & "#"
					glbSQL = glbSQL & ")"
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOpenFullDynamic, glbPlataforma) Then
						GoTo Aborta
					End If
				Else
					' For a later quadrimester the period row is normally left untouched. When the
					' user agreed to write rows without a predecessor, a missing period is
					' created, so the quadrimester is not stored without its year.
					If BGravaSemQuadrimestreAnterior Then
						glbSQL = "SELECT * FROM ES48_Periodo"
						glbSQL = glbSQL & " WHERE (cdMatricula = " & CInt(glfGrid.Dados.FieldByName("cdMatricula").AsString)
						glbSQL = glbSQL & " AND sqContrato = " & glfGrid.Dados.FieldByName("sqContrato").AsInteger
						glbSQL = glbSQL & " AND nrAno = " & glfGrid.Dados.FieldByName("nrAno").AsInteger & ")"
						If Not supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, BRst) Then
							GoTo Aborta
						End If
						' Se não existir o período, insere o período.
						If BRst.EOF Then
							glbSQL = "INSERT INTO ES48_Periodo ("
							glbSQL = glbSQL & "CdMatricula, "
							glbSQL = glbSQL & "SqContrato, "
							glbSQL = glbSQL & "nrAno, "
							glbSQL = glbSQL & "dtNascimento, "
							glbSQL = glbSQL & "dtAdmissao, "
							glbSQL = glbSQL & "dtInicioPeriodo, "
							glbSQL = glbSQL & "dtFimPeriodo, "
							glbSQL = glbSQL & "dtGravacao) "
							glbSQL = glbSQL & "VALUES ("
							glbSQL = glbSQL & CInt(glfGrid.Dados.FieldByName("cdMatricula").AsString)
							glbSQL = glbSQL & ", " & CStr(CShort(glfGrid.Dados.FieldByName("sqContrato").AsInteger))
							glbSQL = glbSQL & ", " & glfGrid.Dados.FieldByName("nrAno").AsInteger
							glbSQL = glbSQL & ", #" & Format6(glfGrid.Dados.FieldByName("dtNascimento").AsDate, "mm/dd/yyyy", 0, 0) & "#"
							glbSQL = glbSQL & ", #" & Format6(glfGrid.Dados.FieldByName("dtAdmissao").AsDate, "mm/dd/yyyy", 0, 0) & "#"
							glbSQL = glbSQL & ", #" & Format6(glfGrid.Dados.FieldByName("dtInicioQuadrimestre").AsDate, "mm/dd/yyyy", 0, 0) & "#"
							glbSQL = glbSQL & ", #" & Format6(glfGrid.Dados.FieldByName("dtFimQuadrimestre").AsDate, "mm/dd/yyyy", 0, 0) & "#"
							glbSQL = glbSQL & ", #" & Format6(Now, "MM/DD/YYYY hh:mm:ss", 0, 0) & "#"
							glbSQL = glbSQL & ")"
							If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
								GoTo Aborta
							End If
						End If
						BRst.Close()
					End If
				End If
				' ----------------------------
				' Tabela Período Quadrimestre
				' ----------------------------
				' DELETE PERÍODO QUADRIMESTRE
				glbSQL = "DELETE FROM ES48_PeriodoQuadrimestre"
				' For a first quadrimester, every quadrimester record of that contract and year is
				' removed as the year restarts. For later ones only the record of the same
				' quadrimester is replaced, keeping the earlier ones that the parcel logic in
				' GerarMovimento reads.
				glbSQL = glbSQL & " WHERE cdMatricula = " & CInt(glfGrid.Dados.FieldByName("cdMatricula").AsString)
				glbSQL = glbSQL & " AND sqContrato = " & glfGrid.Dados.FieldByName("sqContrato").AsInteger
				glbSQL = glbSQL & " AND nrAno = " & glfGrid.Dados.FieldByName("nrAno").AsInteger
				If glfGrid.Dados.FieldByName("cdQuadrimestre").AsInteger > 1 Then
					glbSQL = glbSQL & " AND cdQuadrimestre = " & glfGrid.Dados.FieldByName("cdQuadrimestre").AsInteger
				End If
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOpenFullDynamic, glbPlataforma) Then
					GoTo Aborta
				End If
				' INSERT PERÍODO QUADRIMESTRE
				'--------
				glbSQL = "INSERT INTO ES48_PeriodoQuadrimestre ("
				glbSQL = glbSQL & "CdMatricula, "
				glbSQL = glbSQL & "SqContrato, "
				glbSQL = glbSQL & "nrAno, "
				glbSQL = glbSQL & "cdQuadrimestre, "
				glbSQL = glbSQL & "dtInicioQuadrimestre, "
				glbSQL = glbSQL & "dtFimQuadrimestre, "
				glbSQL = glbSQL & "DtPagamento, "
				glbSQL = glbSQL & "cdParcela, "
				glbSQL = glbSQL & "cdverba, "
				glbSQL = glbSQL & "nrAusencia, "
				glbSQL = glbSQL & "dtGravacao) "
				glbSQL = glbSQL & "VALUES ("
				glbSQL = glbSQL & CInt(glfGrid.Dados.FieldByName("cdMatricula").AsString)
				glbSQL = glbSQL & ", " & CStr(CShort(glfGrid.Dados.FieldByName("sqContrato").AsInteger))
				glbSQL = glbSQL & ", " & glfGrid.Dados.FieldByName("nrAno").AsInteger
				glbSQL = glbSQL & ", " & glfGrid.Dados.FieldByName("cdQuadrimestre").AsInteger
				glbSQL = glbSQL & ", #" & Format6(glfGrid.Dados.FieldByName("dtInicioQuadrimestre").AsDate, "mm/dd/yyyy", 0, 0) & "#"
				glbSQL = glbSQL & ", #" & Format6(glfGrid.Dados.FieldByName("dtFimQuadrimestre").AsDate, "mm/dd/yyyy", 0, 0) & "#"
				glbSQL = glbSQL & ", #" & Format6(glfGrid.Dados.FieldByName("DtPagamento").AsDate, "mm/dd/yyyy", 0, 0) & "#"
				glbSQL = glbSQL & ", " & glfGrid.Dados.FieldByName("cdParcela").AsInteger
				glbSQL = glbSQL & ", " & glfGrid.Dados.FieldByName("cdverba").AsInteger
				' nrAusencia receives the absence count, so a lost quadrimester is stored with
				' parcel 0 together with its count.
				glbSQL = glbSQL & ", " & glfGrid.Dados.FieldByName("Faltou").AsInteger
				glbSQL = glbSQL & ", #" & Format6(Now, "MM/DD/YYYY hh:mm:ss", 0, 0) & "#"
				glbSQL = glbSQL & ")"
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOpenFullDynamic, glbPlataforma) Then
					GoTo Aborta
				End If
				' ----------------------------
				' Tabela Movimento Variável
				' ----------------------------
				BDeletaFimPeriodo = False
				' A payroll entry is written only for a parcel above 0 whose payment date lies in
				' the payroll reference month; lost quadrimesters and other months change only the
				' ES48 tables. Example: a payment on 15/10/2023 with reference 01/10/2023
				' qualifies.
				If glfGrid.Dados.FieldByName("cdParcela").AsInteger > 0 And Format6(glfGrid.Dados.FieldByName("DtPagamento").AsDate, "YYYYMM", 0, 0) = Format6(glbDtRef, "YYYYMM", 0, 0) Then
					BDeletaFimPeriodo = True
				End If
				If BDeletaFimPeriodo Then
					' DELETE MOVIMENTO VARIÁVEL
					glbSQL = "DELETE FROM MovimentoVariavel"
					' The entry with the same key (type 9, sqHabilitacao 1, SqIntegracao 0,
					' SqMovimento 1, retification B, same verba, and competence on the first of
					' the payment month) is deleted first, so saving again replaces it rather than
					' adding a second one.
					glbSQL = glbSQL & " WHERE (cdMatricula = " & CInt(glfGrid.Dados.FieldByName("cdMatricula").AsString)
					glbSQL = glbSQL & " AND sqContrato = " & CShort(glfGrid.Dados.FieldByName("sqContrato").AsInteger) & ")"
					glbSQL = glbSQL & " AND TpCalculo = 9"
					glbSQL = glbSQL & " AND sqHabilitacao = 1"
					glbSQL = glbSQL & " AND SqIntegracao = 0 "
					glbSQL = glbSQL & " AND CdVerba = " & glfGrid.Dados.FieldByName("cdverba").AsInteger
					glbSQL = glbSQL & " AND InRetificacao = " & Chr(34) & "B" & Chr(34)
					glbSQL = glbSQL & " AND SqMovimento = 1"
					glbSQL = glbSQL & " AND DtCompetencia = #" & Format6("01/" & Format6(glfGrid.Dados.FieldByName("DtPagamento").AsDate, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOpenFullDynamic, glbPlataforma) Then
						GoTo Aborta
					End If
					
					' insert movimento variavel
					glbSQL = "INSERT INTO MovimentoVariavel ("
					glbSQL = glbSQL & "CdMatricula, "
					glbSQL = glbSQL & "SqContrato, "
					glbSQL = glbSQL & "TpCalculo, "
					glbSQL = glbSQL & "sqHabilitacao, "
					glbSQL = glbSQL & "SqIntegracao, "
					glbSQL = glbSQL & "SqMovimento, "
					glbSQL = glbSQL & "CdVerba, "
					glbSQL = glbSQL & "InRetificacao, "
					glbSQL = glbSQL & "DtCompetencia, "
					glbSQL = glbSQL & "vlMovimento) "
					glbSQL = glbSQL & "VALUES ("
					glbSQL = glbSQL & CInt(glfGrid.Dados.FieldByName("cdMatricula").AsString)
					glbSQL = glbSQL & ", " & glfGrid.Dados.FieldByName("sqContrato").AsInteger
					glbSQL = glbSQL & ", " & "9"
					glbSQL = glbSQL & ", " & "1"
					glbSQL = glbSQL & ", " & "0"
					glbSQL = glbSQL & ", " & "1"
					glbSQL = glbSQL & ", " & glfGrid.Dados.FieldByName("cdverba").AsInteger
					glbSQL = glbSQL & ", " & Chr(34) & "B" & Chr(34)
					glbSQL = glbSQL & ", #" & Format6("01/" & Format6(glfGrid.Dados.FieldByName("DtPagamento").AsDate, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
					' The amount stored is the parcel description read as an integer, so dsParcela
					' in ES48_ParametroParcela must hold a number for this conversion.
					glbSQL = glbSQL & ", " & glfGrid.Dados.FieldByName("DsParcela").AsInteger
					glbSQL = glbSQL & ")"
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOpenFullDynamic, glbPlataforma) Then
						GoTo Aborta
					End If
					' After the payroll change, DeletaFiltroResultado is called for the contract.
					' When the screen month is the payroll reference month, the contract's type 9
					' calculation for that month is also removed through DeletaCalculoMatricula.
					Call DeletaFiltroResultado(CInt(glfGrid.Dados.FieldByName("cdMatricula").AsString), glfGrid.Dados.FieldByName("sqContrato").AsInteger, "MovimentoVariavel", 0)
					'--------
					' deleta cálculo se existir
					'--------
					If Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy", 0, 0) = Format6(glbDtRef, "mm/dd/yyyy", 0, 0) Then
						Call DeletaCalculoMatricula(glfGrid.Dados.FieldByName("cdPessoa").AsInteger, CInt(glfGrid.Dados.FieldByName("cdMatricula").AsString), glfGrid.Dados.FieldByName("sqContrato").AsInteger, Format6("01/" & mskDtMov.FormattedText, "dd/mm/yyyy", 0, 0), 9, 1, False, False, False, 0, True, 0)
					End If
					BSQLDelete = "INC MOVIMENTO VARIAVEL GPES048 - Matrícula:" & glfGrid.Dados.FieldByName("cdMatricula").AsString
					BSQLDelete = BSQLDelete & ";Contrato:" & glfGrid.Dados.FieldByName("sqContrato").AsInteger
					BSQLDelete = BSQLDelete & ";TpCalculo:" & "9"
					BSQLDelete = BSQLDelete & ";Verba:" & glfGrid.Dados.FieldByName("cdverba").AsInteger
					BSQLDelete = BSQLDelete & ";Retificação:" & "B"
					BSQLDelete = BSQLDelete & ";Valor:" & "0"
					BSQLDelete = BSQLDelete & ";Integração:" & "0"
					' The audit text is cut to 60 characters before logging.
					supLogAtualizacao(sbbButtonBar.Menu, Strings.Left(BSQLDelete, 60))
				End If
			End If
			' --
			glfGrid.Dados.MoveNext()
		Loop
		' ----------------------------
		' Finaliza transação
		' ----------------------------
		supCommitTrans()
		'-----------------------------------------------------
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		' Success leaves here with the -1 set at the start; Aborta only changes the return value
		' to 0.
		Exit Function
Aborta:
		funGravaDados = 0
	End Function
	
	''' <summary>
	''' Seeds the history only when ES48_PeriodoQuadrimestre is empty. It generates and saves each
	''' of the twelve months before glbDtRef in order, so each month finds the periods and
	''' quadrimesters saved by the months before it, then generates the reference month for review.
	''' Returns -1 when seeding ran and 0 otherwise. LeituraParametroParcela must already have run.
	''' Example: reference 05/2024 saves 05/2023 to 04/2024, then shows 05/2024.
	''' </summary>
	Public Function funGeraQuadrimestresIniciais() As Short
		Dim BRetorno As Short
		Dim BDataMovimento As String
		BDataMovimento = ""

		glbSQL = "Select * from ES48_PeriodoQuadrimestre"

		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOpenForwardOnly, glbPlataforma) Then
			' The row count comes through the shared glbSnapShot and is kept in glbParametro, then
			' compared with "0" as text.
			glbParametro = glbSnapShot.RecordCount
			glbSnapShot.Close()
			' ---
			If glbParametro = "0" Then
				supSMsgBox("Aguarde a geração dos quadrimestres inicias do prêmio assiduidade.", vbInformation)
				sbbButtonBar.ButtonEnabled("Seleciona") = False
				' ---
				BRetorno = (-1)
				' Para gerar quadrimestres iniciais, pegar data de 12 meses e ir até o mês inicial
				BDataMovimento = DateAdd6("m", -12, glbDtRef)
				' dtAte is set to the reference date before generating, because the review step in
				' GerarMovimento compares it with glbDtRef.
				dadosSelecaoFuncionario.dtAte = glbDtRef
				' The loop stops once the month counter reaches the reference month, so that month
				' is generated only by the final call, without saving.
				Do
					Call GerarMovimento(Format6(BDataMovimento, "mm/yyyy", 0, 0), True)
					BDataMovimento = DateAdd6("m", 1, BDataMovimento)
				Loop Until DateDiff6("m", BDataMovimento, glbDtRef, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = 0
				mskDtMov.Text = Format6(glbDtRef, "mm/yyyy", 0, 0)
				Call GerarMovimento(mskDtMov.FormattedText, False)
			End If
		End If
		funGeraQuadrimestresIniciais = BRetorno
	End Function
	
	''' <summary>
	''' Applies the standard form settings and builds the empty grid; any error goes to
	''' supTrataErro.
	''' </summary>
	Private Sub Form_Load()
		Try
			Call ajustaPropriedadesPadrao(Me)
			' ---
			'-------------------------------------------
			'==========================
			' Monta Grid da tela
			'------------------------------------
			Call GradeInicializa()
			'------------------------------------
		Catch excecao As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Defines the grid columns once. The first nine are visible and read-only for the user and the
	''' report. The hidden columns carry the quadrimester code, parcel, verba, dates, absence count,
	''' person code and missing-predecessor flag that GerarMovimento fills, and that funGravaDados
	''' and the delete handler read back under the same names.
	''' </summary>
	Private Sub GradeInicializa()
		
		trgGrade.Clear()
		glfGrid = New clsGridData
		glfGrid.Grid = trgGrade
		glfGrid.PermiteInserirRegistros = False
		glfGrid.ExcluirLinhaVaziaAoSair = False
		' --
		glfGrid.AdicionaColuna("cdMatricula", enuGridInteiro, "Matrícula")
		glfGrid.AdicionaColuna("sqContrato", enuGridInteiro, "Seq.")
		glfGrid.AdicionaColuna("nmFuncionario", enuGridTexto, "Nome")
		glfGrid.AdicionaColuna("dtAdmissao", enuGridData, "Data de Admissão")
		glfGrid.AdicionaColuna("dtNascimento", enuGridData, "Data de Nascimento")
		glfGrid.AdicionaColuna("nrAno", enuGridInteiro, "Ano")
		glfGrid.AdicionaColuna("dsQuadrimestre", enuGridTexto, "Quadrimestre")
		glfGrid.AdicionaColuna("dsParcela", enuGridTexto, "Parcela")
		glfGrid.AdicionaColuna("dsObs", enuGridTexto, "Observação")
		glfGrid.AdicionaColuna("cdQuadrimestre", enuGridInteiro, "cdQuadrimestre")
		glfGrid.AdicionaColuna("cdParcela", enuGridInteiro, "cdParcela")
		glfGrid.AdicionaColuna("cdVerba", enuGridInteiro, "cdVerba")
		glfGrid.AdicionaColuna("dtInicioQuadrimestre", enuGridData, "dtInicioQuadrimestre")
		glfGrid.AdicionaColuna("dtFimQuadrimestre", enuGridData, "dtFimQuadrimestre")
		glfGrid.AdicionaColuna("dtPagamento", enuGridData, "dtPagamento")
		glfGrid.AdicionaColuna("Faltou", enuGridInteiro, "Faltou")
		glfGrid.AdicionaColuna("dsCor", enuGridNumero, "dsCor")
		glfGrid.AdicionaColuna("cdPessoa", enuGridInteiro, "cdPessoa")
		glfGrid.AdicionaColuna("inFaltaQuadrimestreAnterior", enuGridNumero, "inFaltaQuadrimestreAnterior")
		' --
		' Matricula
		' --
		glfGrid.ColunaPorNome("cdMatricula").Editavel = False
		glfGrid.ColunaPorNome("cdMatricula").ExibirBotaoConsulta = False
		glfGrid.ColunaPorNome("cdMatricula").Obrigatorio = False
		glfGrid.ColunaPorNome("cdMatricula").Tamanho = 12
		glfGrid.ColunaPorNome("cdMatricula").TipoColuna = enuGridInteiro
		' The mask shows the matricula with a dash before the last digit, as the report prints it.
		glfGrid.ColunaPorNome("cdMatricula").Mascara = "#####-0"
		glfGrid.ColunaPorNome("cdMatricula").AlinhamentoTitulo = SUGridTabelaEsquerda
		glfGrid.ColunaPorNome("cdMatricula").AlinhamentoConteudo = SUGridTabelaEsquerda
		' --
		' Contrato
		' --
		glfGrid.ColunaPorNome("sqContrato").Editavel = False
		glfGrid.ColunaPorNome("sqContrato").ExibirBotaoConsulta = False
		glfGrid.ColunaPorNome("sqContrato").Obrigatorio = False
		glfGrid.ColunaPorNome("sqContrato").Tamanho = 5
		glfGrid.ColunaPorNome("sqContrato").TipoColuna = enuGridInteiro
		glfGrid.ColunaPorNome("sqContrato").Mascara = "##"
		glfGrid.ColunaPorNome("sqContrato").AlinhamentoTitulo = SUGridTabelaEsquerda
		glfGrid.ColunaPorNome("sqContrato").AlinhamentoConteudo = SUGridTabelaEsquerda
		' --
		' Funcionario
		' --
		glfGrid.ColunaPorNome("nmFuncionario").Editavel = False
		glfGrid.ColunaPorNome("nmFuncionario").ExibirBotaoConsulta = False
		glfGrid.ColunaPorNome("nmFuncionario").Obrigatorio = False
		glfGrid.ColunaPorNome("nmFuncionario").TipoColuna = enuGridTexto
		glfGrid.ColunaPorNome("nmFuncionario").Tamanho = 30
		glfGrid.ColunaPorNome("nmFuncionario").AlinhamentoTitulo = SUGridTabelaCentro
		glfGrid.ColunaPorNome("nmFuncionario").AlinhamentoConteudo = SUGridTabelaCentro
		' --
		' dtAdmissao
		' --
		glfGrid.ColunaPorNome("dtAdmissao").Editavel = False
		glfGrid.ColunaPorNome("dtAdmissao").ExibirBotaoConsulta = False
		glfGrid.ColunaPorNome("dtAdmissao").Obrigatorio = False
		glfGrid.ColunaPorNome("dtAdmissao").TipoColuna = enuGridData
		glfGrid.ColunaPorNome("dtAdmissao").Tamanho = 20
		glfGrid.ColunaPorNome("dtAdmissao").AlinhamentoTitulo = SUGridTabelaDireita
		glfGrid.ColunaPorNome("dtAdmissao").AlinhamentoConteudo = SUGridTabelaDireita
		' --
		' Data Nascimento
		' --
		glfGrid.ColunaPorNome("dtNascimento").Editavel = False
		glfGrid.ColunaPorNome("dtNascimento").ExibirBotaoConsulta = False
		glfGrid.ColunaPorNome("dtNascimento").Obrigatorio = False
		glfGrid.ColunaPorNome("dtNascimento").TipoColuna = enuGridData
		glfGrid.ColunaPorNome("dtNascimento").Tamanho = 20
		glfGrid.ColunaPorNome("dtNascimento").AlinhamentoTitulo = SUGridTabelaDireita
		glfGrid.ColunaPorNome("dtNascimento").AlinhamentoConteudo = SUGridTabelaDireita
		' --
		' Ano
		' --
		glfGrid.ColunaPorNome("nrAno").Editavel = False
		glfGrid.ColunaPorNome("nrAno").ExibirBotaoConsulta = False
		glfGrid.ColunaPorNome("nrAno").Obrigatorio = False
		glfGrid.ColunaPorNome("nrAno").Tamanho = 6
		glfGrid.ColunaPorNome("nrAno").TipoColuna = enuGridInteiro
		glfGrid.ColunaPorNome("nrAno").Mascara = "####"
		glfGrid.ColunaPorNome("nrAno").AlinhamentoTitulo = SUGridTabelaEsquerda
		glfGrid.ColunaPorNome("nrAno").AlinhamentoConteudo = SUGridTabelaEsquerda
		' --
		' Quadrimestre
		' --
		glfGrid.ColunaPorNome("dsQuadrimestre").Editavel = False
		glfGrid.ColunaPorNome("dsQuadrimestre").ExibirBotaoConsulta = False
		glfGrid.ColunaPorNome("dsQuadrimestre").Obrigatorio = False
		glfGrid.ColunaPorNome("dsQuadrimestre").Tamanho = 15
		glfGrid.ColunaPorNome("dsQuadrimestre").TipoColuna = enuGridTexto
		glfGrid.ColunaPorNome("dsQuadrimestre").AlinhamentoTitulo = SUGridTabelaCentro
		glfGrid.ColunaPorNome("dsQuadrimestre").AlinhamentoConteudo = SUGridTabelaCentro
		' --
		' Parcela
		' --
		glfGrid.ColunaPorNome("dsParcela").Editavel = False
		glfGrid.ColunaPorNome("dsParcela").ExibirBotaoConsulta = False
		glfGrid.ColunaPorNome("dsParcela").Obrigatorio = False
		glfGrid.ColunaPorNome("dsParcela").Tamanho = 20
		glfGrid.ColunaPorNome("dsParcela").TipoColuna = enuGridTexto
		glfGrid.ColunaPorNome("dsParcela").AlinhamentoTitulo = SUGridTabelaCentro
		glfGrid.ColunaPorNome("dsParcela").AlinhamentoConteudo = SUGridTabelaCentro
		' --
		' Observação
		' --
		glfGrid.ColunaPorNome("dsObs").Editavel = False
		glfGrid.ColunaPorNome("dsObs").ExibirBotaoConsulta = False
		glfGrid.ColunaPorNome("dsObs").Obrigatorio = False
		glfGrid.ColunaPorNome("dsObs").Tamanho = 30
		glfGrid.ColunaPorNome("dsObs").TipoColuna = enuGridTexto
		glfGrid.ColunaPorNome("dsObs").AlinhamentoTitulo = SUGridTabelaCentro
		glfGrid.ColunaPorNome("dsObs").AlinhamentoConteudo = SUGridTabelaCentro
		' --
		' Quadrimestre
		' --
		glfGrid.ColunaPorNome("cdQuadrimestre").Editavel = False
		glfGrid.ColunaPorNome("cdQuadrimestre").Visivel = False
		glfGrid.ColunaPorNome("cdQuadrimestre").ExibirBotaoConsulta = False
		glfGrid.ColunaPorNome("cdQuadrimestre").Obrigatorio = False
		glfGrid.ColunaPorNome("cdQuadrimestre").TipoColuna = enuGridInteiro
		' --
		' Parcela
		' --
		glfGrid.ColunaPorNome("cdParcela").Editavel = False
		glfGrid.ColunaPorNome("cdParcela").Visivel = False
		glfGrid.ColunaPorNome("cdParcela").ExibirBotaoConsulta = False
		glfGrid.ColunaPorNome("cdParcela").Obrigatorio = False
		glfGrid.ColunaPorNome("cdParcela").TipoColuna = enuGridInteiro
		' --
		' Verba
		' --
		glfGrid.ColunaPorNome("cdVerba").Editavel = False
		glfGrid.ColunaPorNome("cdVerba").Visivel = False
		glfGrid.ColunaPorNome("cdVerba").ExibirBotaoConsulta = False
		glfGrid.ColunaPorNome("cdVerba").Obrigatorio = False
		glfGrid.ColunaPorNome("cdVerba").TipoColuna = enuGridInteiro
		' --
		' dtInicioQuadrimestre
		' --
		glfGrid.ColunaPorNome("dtInicioQuadrimestre").Editavel = False
		glfGrid.ColunaPorNome("dtInicioQuadrimestre").Visivel = False
		glfGrid.ColunaPorNome("dtInicioQuadrimestre").ExibirBotaoConsulta = False
		glfGrid.ColunaPorNome("dtInicioQuadrimestre").Obrigatorio = False
		glfGrid.ColunaPorNome("dtInicioQuadrimestre").TipoColuna = enuGridData
		' --
		' dtFimQuadrimestre
		' --
		glfGrid.ColunaPorNome("dtFimQuadrimestre").Editavel = False
		glfGrid.ColunaPorNome("dtFimQuadrimestre").Visivel = False
		glfGrid.ColunaPorNome("dtFimQuadrimestre").ExibirBotaoConsulta = False
		glfGrid.ColunaPorNome("dtFimQuadrimestre").Obrigatorio = False
		glfGrid.ColunaPorNome("dtFimQuadrimestre").TipoColuna = enuGridData
		' --
		' dtPagamento
		' --
		glfGrid.ColunaPorNome("dtPagamento").Editavel = False
		glfGrid.ColunaPorNome("dtPagamento").Visivel = False
		glfGrid.ColunaPorNome("dtPagamento").ExibirBotaoConsulta = False
		glfGrid.ColunaPorNome("dtPagamento").Obrigatorio = False
		glfGrid.ColunaPorNome("dtPagamento").TipoColuna = enuGridData
		' --
		' Faltou
		' --
		glfGrid.ColunaPorNome("Faltou").Editavel = False
		glfGrid.ColunaPorNome("Faltou").Visivel = False
		glfGrid.ColunaPorNome("Faltou").ExibirBotaoConsulta = False
		glfGrid.ColunaPorNome("Faltou").Obrigatorio = False
		glfGrid.ColunaPorNome("Faltou").TipoColuna = enuGridInteiro
		' --
		' dsCor
		' --
		glfGrid.ColunaPorNome("dsCor").Editavel = False
		glfGrid.ColunaPorNome("dsCor").Visivel = False
		glfGrid.ColunaPorNome("dsCor").ExibirBotaoConsulta = False
		glfGrid.ColunaPorNome("dsCor").Obrigatorio = False
		glfGrid.ColunaPorNome("dsCor").TipoColuna = enuGridNumero
		' --
		' cdPessoa
		' --
		glfGrid.ColunaPorNome("cdPessoa").Editavel = False
		glfGrid.ColunaPorNome("cdPessoa").Visivel = False
		glfGrid.ColunaPorNome("cdPessoa").ExibirBotaoConsulta = False
		glfGrid.ColunaPorNome("cdPessoa").Obrigatorio = False
		glfGrid.ColunaPorNome("cdPessoa").TipoColuna = enuGridInteiro
		' --
		' inFaltaQuadrimestreAnterior
		' --
		glfGrid.ColunaPorNome("inFaltaQuadrimestreAnterior").Editavel = False
		glfGrid.ColunaPorNome("inFaltaQuadrimestreAnterior").Visivel = False
		glfGrid.ColunaPorNome("inFaltaQuadrimestreAnterior").ExibirBotaoConsulta = False
		glfGrid.ColunaPorNome("inFaltaQuadrimestreAnterior").Obrigatorio = False
		glfGrid.ColunaPorNome("inFaltaQuadrimestreAnterior").TipoColuna = enuGridNumero
		'
		glfGrid.MontaGrid()
	End Sub
	
	''' <summary>
	''' Deletes the generated movement of every grid row in one transaction. A row is skipped when a
	''' later quadrimester of the same contract is already stored, either in the same year with a
	''' higher number or in a later year, so only the newest quadrimester can be undone. The form is
	''' cleared after the commit.
	''' </summary>
	Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
		Dim BRst As DAORecordset
		Dim BDeletaFimPeriodo As Boolean
		Dim BSQLDelete As String
		BSQLDelete = ""

		' Em caso de erro de SQL o sistema apresentar uma mensagem ao usuário e
		' Ainda em caso de erro de SQL, o sistema desabilitar o botão Grava
		On Error GoTo Aborta

		If supConfirmaExclusao Then
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			' ---
			sbbButtonBar.ButtonEnabled("Grava") = False
			sbbButtonBar.ButtonEnabled("Imprime") = False
			' ---
			glfPodeFechar = False
			Me.Enabled = False
			' ----------------------------
			' Transação
			' ----------------------------
			supBeginTrans()
			' ----------------------------
			' Tabela Período Quadrimestre
			' ----------------------------
			glfGrid.Dados.MoveFirst()
			Do While Not glfGrid.Dados.EOF
				glbSQL = "SELECT TOP 1 * FROM ES48_PeriodoQuadrimestre"
				glbSQL = glbSQL & " WHERE cdMatricula = " & CInt(glfGrid.Dados.FieldByName("cdMatricula").AsString)
				glbSQL = glbSQL & " AND sqContrato = " & glfGrid.Dados.FieldByName("sqContrato").AsInteger
				glbSQL = glbSQL & " AND ( ( nrAno = " & glfGrid.Dados.FieldByName("nrAno").AsInteger
				glbSQL = glbSQL & " AND cdQuadrimestre > " & glfGrid.Dados.FieldByName("cdQuadrimestre").AsInteger & ")"
				glbSQL = glbSQL & " OR ( nrAno > " & glfGrid.Dados.FieldByName("nrAno").AsInteger & ") )"
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOpenForwardOnly, glbPlataforma, BRst) Then
					GoTo Aborta
				End If
				If Not BRst.EOF Then
					GoTo ProximoRegistro
				End If
				' ----------------------------
				If glfGrid.Dados.FieldByName("cdQuadrimestre").AsInteger = 1 Then
					' DELETE PERÍODO
					glbSQL = "DELETE FROM ES48_Periodo"
					' Deleting a first quadrimester also removes its year period, mirroring how
					' funGravaDados creates the period together with the first quadrimester.
					glbSQL = glbSQL & " WHERE (cdMatricula = " & CInt(glfGrid.Dados.FieldByName("cdMatricula").AsString)
					glbSQL = glbSQL & " AND sqContrato = " & glfGrid.Dados.FieldByName("sqContrato").AsInteger
					glbSQL = glbSQL & " AND nrAno = " & glfGrid.Dados.FieldByName("nrAno").AsInteger & ")"
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOpenFullDynamic, glbPlataforma) Then
						GoTo Aborta
					End If
				End If
				' ---
				glbSQL = "DELETE FROM ES48_PeriodoQuadrimestre"
				glbSQL = glbSQL & " WHERE (cdMatricula = " & CInt(glfGrid.Dados.FieldByName("cdMatricula").AsString)
				glbSQL = glbSQL & " AND sqContrato = " & glfGrid.Dados.FieldByName("sqContrato").AsInteger
				glbSQL = glbSQL & " AND nrAno = " & glfGrid.Dados.FieldByName("nrAno").AsInteger
				glbSQL = glbSQL & " AND cdQuadrimestre = " & glfGrid.Dados.FieldByName("cdQuadrimestre").AsInteger & ")"
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOpenFullDynamic, glbPlataforma) Then
					GoTo Aborta
				End If
				BDeletaFimPeriodo = False
				If Format6(glfGrid.Dados.FieldByName("dtNascimento").AsDate, "DD", 0, 0) = "01" Then
					' Se a data de nascimento for dia 01, significa que a data do quadrimestre da parcela foi redimensionada + 1 dia
					' Nesta situação o processo deve verificar o mês e ano da parcela. Caso seja igual ao mês e ano de referência
					' deve excluir as informações do movimento.
					If Format6("01/" & Format6(glfGrid.Dados.FieldByName("DtPagamento").AsDate, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) = Format6(DateAdd6("m", 1, glbDtRef), "mm/dd/yyyy", 0, 0) Then
						BDeletaFimPeriodo = True
					End If
				Else
					' Example: reference 01/10/2023 and payment 15/10/2023 both format as
					' 10/01/2023, so the payroll entry is deleted.
					If Format6("01/" & Format6(glfGrid.Dados.FieldByName("DtPagamento").AsDate, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) = Format6(glbDtRef, "mm/dd/yyyy", 0, 0) Then
						BDeletaFimPeriodo = True
					End If
				End If
				If BDeletaFimPeriodo Then
					' ----------------------------
					' Tabela Movimento Variável
					' ----------------------------
					' DELETE MOVIMENTO VARIÁVEL
					glbSQL = "DELETE FROM MovimentoVariavel"
					' Uses the same key that funGravaDados writes, so exactly the entry created
					' for this parcel and competence is removed.
					glbSQL = glbSQL & " WHERE (cdMatricula = " & CInt(glfGrid.Dados.FieldByName("cdMatricula").AsString)
					glbSQL = glbSQL & " AND sqContrato = " & glfGrid.Dados.FieldByName("sqContrato").AsInteger & ")"
					glbSQL = glbSQL & " AND TpCalculo = 9"
					glbSQL = glbSQL & " AND sqHabilitacao = 1"
					glbSQL = glbSQL & " AND SqIntegracao = 0 "
					glbSQL = glbSQL & " AND CdVerba = " & glfGrid.Dados.FieldByName("cdverba").AsInteger
					glbSQL = glbSQL & " AND InRetificacao = " & Chr(34) & "B" & Chr(34)
					glbSQL = glbSQL & " AND SqMovimento = 1"
					glbSQL = glbSQL & " AND DtCompetencia = #" & Format6("01/" & Format6(glfGrid.Dados.FieldByName("DtPagamento").AsDate, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOpenFullDynamic, glbPlataforma) Then
						GoTo Aborta
					End If
					'
					Call DeletaFiltroResultado(CInt(glfGrid.Dados.FieldByName("cdMatricula").AsString), glfGrid.Dados.FieldByName("sqContrato").AsInteger, "MovimentoVariavel", 0)
					'--------
					' deleta cálculo se existir
					'--------
					If Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy", 0, 0) = Format6(glbDtRef, "mm/dd/yyyy", 0, 0) Then
						Call DeletaCalculoMatricula(glfGrid.Dados.FieldByName("cdPessoa").AsInteger, CInt(glfGrid.Dados.FieldByName("cdMatricula").AsString), glfGrid.Dados.FieldByName("sqContrato").AsInteger, Format6("01/" & mskDtMov.FormattedText, "dd/mm/yyyy", 0, 0), 9, 1, False, False, False, 0, True, 0)
					End If
					' The deletion log records the parcel description as the value.
					BSQLDelete = "EXC MOVIMENTO VARIAVEL GPES048 - Matrícula:" & glfGrid.Dados.FieldByName("cdMatricula").AsString
					BSQLDelete = BSQLDelete & " ;Contrato:" & glfGrid.Dados.FieldByName("sqContrato").AsInteger
					BSQLDelete = BSQLDelete & " ;TpCalculo:" & "9"
					BSQLDelete = BSQLDelete & " ;Verba:" & glfGrid.Dados.FieldByName("cdVerba").AsInteger
					BSQLDelete = BSQLDelete & " ;Retificação:" & "B"
					BSQLDelete = BSQLDelete & " ;Valor:" & glfGrid.Dados.FieldByName("DsParcela").AsInteger
					BSQLDelete = BSQLDelete & " ;Integração:" & "1"
					supLogAtualizacao(sbbButtonBar.Menu, BSQLDelete)
				End If
ProximoRegistro:
				glfGrid.Dados.MoveNext()
			Loop
			Me.Enabled = True
			' ----------------------------
			' Finaliza transação
			' ----------------------------
			supCommitTrans()
			'-----------------------------------------------------
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			sbbButtonBar.ButtonEnabled("Grava") = False
			glfPodeFechar = True
			Call supLimpaForm(Me)
		End If
		Exit Sub

Aborta:
		Me.Enabled = True
		glfPodeFechar = True
		sbbButtonBar.Enabled = True
		sbbButtonBar.Visible = True
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		' supVerificaErro picks the recovery: 1 repeats the failing statement with Resume, and 2
		' clears the form.
		Select Case supVerificaErro(Err)
			Case 1
				Resume
			Case 2
				Call supLimpaForm(Me)
		End Select
	End Sub
	
	''' <summary>
	''' Saves the reviewed grid through funGravaDados with the form locked. On success the form is
	''' cleared and Grava stays disabled until the next generation.
	''' </summary>
	Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
		' Em caso de erro de SQL o sistema apresentar uma mensagem ao usuário e
		' Ainda em caso de erro de SQL, o sistema desabilitar o botão Grava
		On Error GoTo TrataErro
		' ---
		sbbButtonBar.ButtonEnabled("Grava") = False
		sbbButtonBar.ButtonEnabled("Imprime") = False
		' ---
		glfPodeFechar = False
		Me.Enabled = False
		' funGravaDados returns -1 on success, so Not gives 0 and only the 0 result reaches
		' Aborta.
		If Not funGravaDados() Then
			GoTo Aborta
		End If
		Me.Enabled = True
		sbbButtonBar.ButtonEnabled("Grava") = False
		glfPodeFechar = True
		Call supLimpaForm(Me)
		Exit Sub
Aborta:
		Me.Enabled = True
		Call supLimpaForm(Me)
		glfPodeFechar = True
		sbbButtonBar.Enabled = True
		sbbButtonBar.Visible = True
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		' Recovery follows the same codes as in the delete handler: 1 retries with Resume, and 2
		' clears the form.
		Select Case supVerificaErro(Err)
			Case 1
				Resume
			Case 2
				Call supLimpaForm(Me)
				Exit Sub
			Case Else
				Exit Sub
		End Select
TrataErro:
		Call supTrataErro(Err, Nothing)
	End Sub
	
	Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
		Try
			Call Imprime()
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Resets the screen to its state before a selection: empty month and grid, with only Seleciona
	''' enabled.
	''' </summary>
	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		Try
			mskDtMov.Text = ""
			glfGrid.Dados.DeleteAll()
			glfGrid.MontaGrid()
			sbbButtonBar.ButtonEnabled("Seleciona") = True
			sbbButtonBar.ButtonEnabled("Grava") = False
			sbbButtonBar.ButtonEnabled("Exclui") = False
			sbbButtonBar.ButtonEnabled("Imprime") = False
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Only the Seleciona event of the button bar is routed here.
	''' </summary>
	Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
		Try
			Select Case parEvento
				Case "Seleciona" : cmdSeleciona_Click()
			End Select
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Starts an interactive generation. It sets the selection options, loads the parameters and
	''' stops if they are incomplete, shows the selection form, then checks the chosen end date
	''' before asking for confirmation and calling GerarMovimento in review mode.
	''' </summary>
	Private Sub cmdSeleciona_Click()
		Try
			dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
			dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
			dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
			dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
			dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
			dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
			If Not LeituraParametroParcela Then
				Exit Sub
			End If
			GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
			mskDtMov.Text = Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
			' The chosen month may not be after the payroll reference month; for example, 11/2023
			' with reference 10/2023 is refused. The next check compares full dates, so any date
			' before the validity start is refused as well.
			If Format6(dadosSelecaoFuncionario.dtAte, "yyyymm", 0, 0) > Format6(glbDtRef, "yyyymm", 0, 0) Then
				supSMsgBox("Data não pode ser maior do que a data de competência da folha " & Format6(glbDtRef, "mm/yyyy", 0, 0) & ".", vbExclamation)
				Exit Sub
			ElseIf Format6(glfDtInicioValidadeParametro, "yyyymmdd", 0, 0) > Format6(dadosSelecaoFuncionario.dtAte, "yyyymmdd", 0, 0) Then
				supSMsgBox("Data não pode ser menor que a data de início de validade(" & Format6(glfDtInicioValidadeParametro, "dd/mm/yyyy", 0, 0) & ").", vbExclamation)
				Exit Sub
			ElseIf supFMsgBox("Deseja gerar o movimento para prêmio assiduidade conforme dados selecionados?", vbQuestion + vbYesNo, 0) = vbNo Then
				Exit Sub
			End If
			' ---
			sbbButtonBar.ButtonEnabled("Seleciona") = False
			sbbButtonBar.ButtonEnabled("Grava") = False
			sbbButtonBar.ButtonEnabled("Exclui") = False
			sbbButtonBar.ButtonEnabled("Imprime") = False
			' ---
			glfPodeFechar = False
			' Only the month and year of dtAte are passed on, as mm/yyyy in mskDtMov.
			Call GerarMovimento(mskDtMov.FormattedText, False)
			glfPodeFechar = True
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		MyBase.ObjectIsInitializing = False
	End Sub
	
	''' <summary>
	''' One parcel configuration row from ES48_ParametroParcela. cdVerba is the payroll code written
	''' to MovimentoVariavel, and dsParcela is shown in the grid and also written there as the
	''' amount.
	''' </summary>
	Friend Structure typParcela
		Public cdParcela As Short
		Public dsParcela As String
		Public cdVerba As Short
	End Structure
	
	''' <summary>
	''' Start and end dates of one quadrimester and of its collection window, kept as strings;
	''' GerarMovimento makes the window equal to the quadrimester and uses its end as the payment
	''' date.
	''' </summary>
	Friend Structure typQuadrimestre
		Public dtInicioQuadrimestre As String
		Public dtFimQuadrimestre As String
		Public dtInicioApuracao As String
		Public dtFimApuracao As String
	End Structure
End Class
