' Adds amounts already recorded on earlier FichaFinanceira entries of the same person for the
' competence month into the in-memory verba table arrayVerbaFicha, so that a complementary
' calculation carries them. Each target verba is reached through
' arrayVerbaApontador(code).Apontador, receives values read by BuscaValorFicha or
' BuscaEncargosAnterior, and then gets the same block of flags and zeroed quantities. Control
' passes through three queries in turn: the person's contracts with a ficha of the base
' calculation type, one top-ordered contract for two verbas, and the competences of the current
' contract's own complementary type. Each later step runs only when the query before it returned
' 0. The code reads GlcTipoCalculo, GlcOpcaoCalculo, sncFuncionario and snpInstalacaoGeral, and
' overwrites glbSQL.
Imports SULibrary
Imports VBLibrary

Partial Public Module modCALCULO
	
	''' <summary>
	''' Nothing is returned; every result lands in arrayVerbaFicha. sncFuncionario must already be
	''' positioned on the current employee, because its cdMatricula, Sqcontrato and cdPessoa feed
	''' every query, and GlfMatriculasFolhaComplsemFicha must hold any extra matricula/contract
	''' pairs to include.
	''' </summary>
	Public Sub BuscaEncargosFolhaAntComplementar()
		
		'-----------------------------------------------------------------------------------------------
		' Verifica se os verbas não estão sendo calculadas normalmente e existem na(s) ficha(s) anterior(es),
		' para poderem ser tratadas onde é calculada a complementar
		'-----------------------------------------------------------------------------------------------

		Dim rsConsulta As DAORecordset
		' Calculation type used to filter FichaFinanceira: 1 or 9 for the first two queries, then
		' changed to 2 or 10 before the last loop, so its meaning depends on where it is read.
		Dim y_tpCalc As Short
		' The whole value goes to BuscaValorFicha, but the SQL uses only its month and year.
		Dim c_dtCompetencia As String = ""
		' Holds the cdverbaDestino of the 1160 entry while that field is set to 0 for one lookup.
		Dim v_cdVerbadestino As Short
		Dim i1 As Short
		' Where clause built once and reused unchanged by the first and second queries.
		Dim d1_SQL As String = ""


		' A rescission run (type 2) reads fichas of type 1 at the rescission date. Any other type
		' reads fichas of type 9 at the calculation date.
		If GlcTipoCalculo = 2 Then
			y_tpCalc = 1
			c_dtCompetencia = glcDtRescisao
		Else
			y_tpCalc = 9
			c_dtCompetencia = glcDataCalculo
		End If

		' For the current pair 10/1 plus one extra pair 20/2 this yields roughly: where
		' ((cdMatricula = 10 and sqContrato = 1) or (cdMatricula = 20 and sqContrato = 2)).
		d1_SQL = " where "
		d1_SQL = d1_SQL & ("  ((Funcionario.cdMatricula = " & sncFuncionario("cdMatricula").Value)
		d1_SQL = d1_SQL & (" and Funcionario.sqContrato = " & sncFuncionario("Sqcontrato").Value & ")")
		' Starts at 1, so element 0 of the array is never added. When the upper bound is 0 or
		' less, only the current contract is in the clause.
		For i1 = 1 To VB6ArrayMethods.UBound6(GlfMatriculasFolhaComplsemFicha, 1)
			d1_SQL = d1_SQL & " or "
			d1_SQL = d1_SQL & "  (Funcionario.cdMatricula = " & GlfMatriculasFolhaComplsemFicha(i1).cdMatricula
			d1_SQL = d1_SQL & " and Funcionario.sqContrato = " & GlfMatriculasFolhaComplsemFicha(i1).Sqcontrato & ")"
		Next i1
		' Closes the outer parenthesis so the whole OR group is bound before the AND conditions
		' appended next. Without it, those conditions would attach only to the last pair.
		d1_SQL = d1_SQL & ") "

		
		' distinct keeps one row per matricula/contract pair even when a ficha has many lines, so
		' each contract's values are added once per loop pass.
		glbSQL = "Select distinct FichaFinanceira.cdMatricula, FichaFinanceira.sqContrato from FichaFinanceira,Funcionario"
		glbSQL = glbSQL + d1_SQL
		' The cdPessoa filter keeps only pairs that belong to the same person as the current
		' employee, even if the extra array lists others.
		glbSQL = glbSQL & (" and Funcionario.cdPessoa = " & sncFuncionario("cdPessoa").Value)
		glbSQL = glbSQL & " and FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
		glbSQL = glbSQL & " and FichaFinanceira.sqContrato = Funcionario.sqContrato"

		'TRATAMENTO DA COMPETENCIA E ORGAO
		glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(c_dtCompetencia, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & " and tpCalculo = " & y_tpCalc

		' Only a return of 0 lets the method continue. Any other value skips everything below,
		' including the later queries and the BuscaEncargosAnterior additions.
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SmallFirehose, glbPlataforma, rsConsulta) = 0 Then
			
			Do While Not rsConsulta.EOF
				
				' Guard used for most verbas in this loop: in a rescission, if the entry already
				' holds a positive amount equal to the fetched one, nothing is added. For example,
				' 150 held and 150 fetched is skipped, while 150 held and 100 fetched becomes 250.
				' VB's And evaluates every operand, so BuscaValorFicha runs in the test and again
				' for the addition.
				If Not (arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).vlIntegral > 0 And GlcTipoCalculo = 2 And arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).vlIntegral = BuscaValorFicha("B", "VM", rsConsulta("cdMatricula").Value, rsConsulta("Sqcontrato").Value, c_dtCompetencia, y_tpCalc, 1, 3123, "W")) Then
					arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).vlIntegral += BuscaValorFicha("B", "VM", rsConsulta("cdMatricula").Value, rsConsulta("Sqcontrato").Value, c_dtCompetencia, y_tpCalc, 1, 3123, "W")
				End If
				' Each verba this method touches gets these same six assignments after its value
				' is set: recording flag "S", InHabilitadoMovto "S", inHabilitadoProcesso "N",
				' tpHabilitacao "B", and both quantities 0. They run even when the guard skipped
				' the addition.
				arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).inGravaFicha.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).InHabilitadoMovto.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).inHabilitadoProcesso.Value = "N"
				arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).tpHabilitacao.Value = "B"
				arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).qtIntegral = 0
				arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).QtMensal = 0

				' Same guard and flags for verba 1407, fed from 3124.
				If Not (arrayVerbaFicha(arrayVerbaApontador(1407).Apontador).vlIntegral > 0 And GlcTipoCalculo = 2 And arrayVerbaFicha(arrayVerbaApontador(1407).Apontador).vlIntegral = BuscaValorFicha("B", "VM", rsConsulta("cdMatricula").Value, rsConsulta("Sqcontrato").Value, c_dtCompetencia, y_tpCalc, 1, 3124, "W")) Then
					arrayVerbaFicha(arrayVerbaApontador(1407).Apontador).vlIntegral += BuscaValorFicha("B", "VM", rsConsulta("cdMatricula").Value, rsConsulta("Sqcontrato").Value, c_dtCompetencia, y_tpCalc, 1, 3124, "W")
				End If
				arrayVerbaFicha(arrayVerbaApontador(1407).Apontador).inGravaFicha.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1407).Apontador).InHabilitadoMovto.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1407).Apontador).inHabilitadoProcesso.Value = "N"
				arrayVerbaFicha(arrayVerbaApontador(1407).Apontador).tpHabilitacao.Value = "B"
				arrayVerbaFicha(arrayVerbaApontador(1407).Apontador).qtIntegral = 0
				arrayVerbaFicha(arrayVerbaApontador(1407).Apontador).QtMensal = 0

				' Verba 1370 is fed from 1110 under the same guard.
				If Not (arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).vlIntegral > 0 And GlcTipoCalculo = 2 And arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).vlIntegral = BuscaValorFicha("B", "VM", rsConsulta("cdMatricula").Value, rsConsulta("Sqcontrato").Value, c_dtCompetencia, y_tpCalc, 1, 1110, "W")) Then
					arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).vlIntegral += BuscaValorFicha("B", "VM", rsConsulta("cdMatricula").Value, rsConsulta("Sqcontrato").Value, c_dtCompetencia, y_tpCalc, 1, 1110, "W")
					' Adds 1160 into 1370 only when the type is 10, the option is 3, TemFerias is
					' 1 and glcDtRescisao is not a date. Because this sits inside the guard, it is
					' skipped whenever the guard skips. Type 10 is not 2, so y_tpCalc is 9 here.
					If GlcTipoCalculo = 10 And GlcOpcaoCalculo = 3 And sncFuncionario("TemFerias").Value = 1 And Not VB6Methods.IsDate6(glcDtRescisao) Then
						arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).vlIntegral += BuscaValorFicha("B", "VM", rsConsulta("cdMatricula").Value, rsConsulta("Sqcontrato").Value, c_dtCompetencia, y_tpCalc, 1, 1160, "W")
					End If
				End If
				arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).inGravaFicha.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).InHabilitadoMovto.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).inHabilitadoProcesso.Value = "N"
				arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).tpHabilitacao.Value = "B"
				arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).qtIntegral = 0
				arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).QtMensal = 0

				' Verba 1408, fed from 1111, follows the same pattern.
				If Not (arrayVerbaFicha(arrayVerbaApontador(1408).Apontador).vlIntegral > 0 And GlcTipoCalculo = 2 And arrayVerbaFicha(arrayVerbaApontador(1408).Apontador).vlIntegral = BuscaValorFicha("B", "VM", rsConsulta("cdMatricula").Value, rsConsulta("Sqcontrato").Value, c_dtCompetencia, y_tpCalc, 1, 1111, "W")) Then
					arrayVerbaFicha(arrayVerbaApontador(1408).Apontador).vlIntegral += BuscaValorFicha("B", "VM", rsConsulta("cdMatricula").Value, rsConsulta("Sqcontrato").Value, c_dtCompetencia, y_tpCalc, 1, 1111, "W")
				End If
				arrayVerbaFicha(arrayVerbaApontador(1408).Apontador).inGravaFicha.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1408).Apontador).InHabilitadoMovto.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1408).Apontador).inHabilitadoProcesso.Value = "N"
				arrayVerbaFicha(arrayVerbaApontador(1408).Apontador).tpHabilitacao.Value = "B"
				arrayVerbaFicha(arrayVerbaApontador(1408).Apontador).qtIntegral = 0
				arrayVerbaFicha(arrayVerbaApontador(1408).Apontador).QtMensal = 0

				' Only with option 2 does 1470 receive 3205 plus 3190. There is no equality guard,
				' so an amount already held is always added to.
				If GlcOpcaoCalculo = 2 Then
					arrayVerbaFicha(arrayVerbaApontador(1470).Apontador).vlIntegral += BuscaValorFicha("B", "VM", rsConsulta("cdMatricula").Value, rsConsulta("Sqcontrato").Value, c_dtCompetencia, y_tpCalc, 1, 3205, "W")
					arrayVerbaFicha(arrayVerbaApontador(1470).Apontador).vlIntegral += BuscaValorFicha("B", "VM", rsConsulta("cdMatricula").Value, rsConsulta("Sqcontrato").Value, c_dtCompetencia, y_tpCalc, 1, 3190, "W")
					arrayVerbaFicha(arrayVerbaApontador(1470).Apontador).inGravaFicha.Value = "S"
					arrayVerbaFicha(arrayVerbaApontador(1470).Apontador).InHabilitadoMovto.Value = "S"
					arrayVerbaFicha(arrayVerbaApontador(1470).Apontador).inHabilitadoProcesso.Value = "N"
					arrayVerbaFicha(arrayVerbaApontador(1470).Apontador).tpHabilitacao.Value = "B"
					arrayVerbaFicha(arrayVerbaApontador(1470).Apontador).qtIntegral = 0
					arrayVerbaFicha(arrayVerbaApontador(1470).Apontador).QtMensal = 0
				End If

				' The two 1160 lookups below run while the 1160 entry's cdverbaDestino is 0. The
				' saved value is written back right after them, so the entry ends unchanged. The
				' restore must stay after both calls.
				v_cdVerbadestino = arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).cdverbaDestino
				arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).cdverbaDestino = 0
				If Not (arrayVerbaFicha(arrayVerbaApontador(1413).Apontador).vlIntegral > 0 And GlcTipoCalculo = 2 And arrayVerbaFicha(arrayVerbaApontador(1413).Apontador).vlIntegral = BuscaValorFicha("B", "VM", rsConsulta("cdMatricula").Value, rsConsulta("Sqcontrato").Value, c_dtCompetencia, y_tpCalc, 1, 1160, "W")) Then
					arrayVerbaFicha(arrayVerbaApontador(1413).Apontador).vlIntegral += BuscaValorFicha("B", "VM", rsConsulta("cdMatricula").Value, rsConsulta("Sqcontrato").Value, c_dtCompetencia, y_tpCalc, 1, 1160, "W")
				End If
				arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).cdverbaDestino = v_cdVerbadestino
				arrayVerbaFicha(arrayVerbaApontador(1413).Apontador).inGravaFicha.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1413).Apontador).InHabilitadoMovto.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1413).Apontador).inHabilitadoProcesso.Value = "N"
				arrayVerbaFicha(arrayVerbaApontador(1413).Apontador).tpHabilitacao.Value = "B"
				arrayVerbaFicha(arrayVerbaApontador(1413).Apontador).qtIntegral = 0
				arrayVerbaFicha(arrayVerbaApontador(1413).Apontador).QtMensal = 0


				' Verbas 1414 to 1417 are fed from 1309, 1161, 1199 and 1310 with the same guard
				' and flags.
				If Not (arrayVerbaFicha(arrayVerbaApontador(1414).Apontador).vlIntegral > 0 And GlcTipoCalculo = 2 And arrayVerbaFicha(arrayVerbaApontador(1414).Apontador).vlIntegral = BuscaValorFicha("B", "VM", rsConsulta("cdMatricula").Value, rsConsulta("Sqcontrato").Value, c_dtCompetencia, y_tpCalc, 1, 1309, "W")) Then
					arrayVerbaFicha(arrayVerbaApontador(1414).Apontador).vlIntegral += BuscaValorFicha("B", "VM", rsConsulta("cdMatricula").Value, rsConsulta("Sqcontrato").Value, c_dtCompetencia, y_tpCalc, 1, 1309, "W")
				End If
				arrayVerbaFicha(arrayVerbaApontador(1414).Apontador).inGravaFicha.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1414).Apontador).InHabilitadoMovto.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1414).Apontador).inHabilitadoProcesso.Value = "N"
				arrayVerbaFicha(arrayVerbaApontador(1414).Apontador).tpHabilitacao.Value = "B"
				arrayVerbaFicha(arrayVerbaApontador(1414).Apontador).qtIntegral = 0
				arrayVerbaFicha(arrayVerbaApontador(1414).Apontador).QtMensal = 0

				If Not (arrayVerbaFicha(arrayVerbaApontador(1415).Apontador).vlIntegral > 0 And GlcTipoCalculo = 2 And arrayVerbaFicha(arrayVerbaApontador(1415).Apontador).vlIntegral = BuscaValorFicha("B", "VM", rsConsulta("cdMatricula").Value, rsConsulta("Sqcontrato").Value, c_dtCompetencia, y_tpCalc, 1, 1161, "W")) Then
					arrayVerbaFicha(arrayVerbaApontador(1415).Apontador).vlIntegral += BuscaValorFicha("B", "VM", rsConsulta("cdMatricula").Value, rsConsulta("Sqcontrato").Value, c_dtCompetencia, y_tpCalc, 1, 1161, "W")
				End If
				arrayVerbaFicha(arrayVerbaApontador(1415).Apontador).inGravaFicha.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1415).Apontador).InHabilitadoMovto.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1415).Apontador).inHabilitadoProcesso.Value = "N"
				arrayVerbaFicha(arrayVerbaApontador(1415).Apontador).tpHabilitacao.Value = "B"
				arrayVerbaFicha(arrayVerbaApontador(1415).Apontador).qtIntegral = 0
				arrayVerbaFicha(arrayVerbaApontador(1415).Apontador).QtMensal = 0

				If Not (arrayVerbaFicha(arrayVerbaApontador(1416).Apontador).vlIntegral > 0 And GlcTipoCalculo = 2 And arrayVerbaFicha(arrayVerbaApontador(1416).Apontador).vlIntegral = BuscaValorFicha("B", "VM", rsConsulta("cdMatricula").Value, rsConsulta("Sqcontrato").Value, c_dtCompetencia, y_tpCalc, 1, 1199, "W")) Then
					arrayVerbaFicha(arrayVerbaApontador(1416).Apontador).vlIntegral += BuscaValorFicha("B", "VM", rsConsulta("cdMatricula").Value, rsConsulta("Sqcontrato").Value, c_dtCompetencia, y_tpCalc, 1, 1199, "W")
				End If
				arrayVerbaFicha(arrayVerbaApontador(1416).Apontador).inGravaFicha.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1416).Apontador).InHabilitadoMovto.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1416).Apontador).inHabilitadoProcesso.Value = "N"
				arrayVerbaFicha(arrayVerbaApontador(1416).Apontador).tpHabilitacao.Value = "B"
				arrayVerbaFicha(arrayVerbaApontador(1416).Apontador).qtIntegral = 0
				arrayVerbaFicha(arrayVerbaApontador(1416).Apontador).QtMensal = 0

				If Not (arrayVerbaFicha(arrayVerbaApontador(1417).Apontador).vlIntegral > 0 And GlcTipoCalculo = 2 And arrayVerbaFicha(arrayVerbaApontador(1417).Apontador).vlIntegral = BuscaValorFicha("B", "VM", rsConsulta("cdMatricula").Value, rsConsulta("Sqcontrato").Value, c_dtCompetencia, y_tpCalc, 1, 1310, "W")) Then
					arrayVerbaFicha(arrayVerbaApontador(1417).Apontador).vlIntegral += BuscaValorFicha("B", "VM", rsConsulta("cdMatricula").Value, rsConsulta("Sqcontrato").Value, c_dtCompetencia, y_tpCalc, 1, 1310, "W")
				End If
				arrayVerbaFicha(arrayVerbaApontador(1417).Apontador).inGravaFicha.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1417).Apontador).InHabilitadoMovto.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1417).Apontador).inHabilitadoProcesso.Value = "N"
				arrayVerbaFicha(arrayVerbaApontador(1417).Apontador).tpHabilitacao.Value = "B"
				arrayVerbaFicha(arrayVerbaApontador(1417).Apontador).qtIntegral = 0
				arrayVerbaFicha(arrayVerbaApontador(1417).Apontador).QtMensal = 0


				' Advances to the next matricula/contract pair. All additions above repeat per
				' pair, so two contracts each with 30 on 1110 add 60 to 1370.
				rsConsulta.MoveNext()
			Loop
		
			'-----------------------------------------------------------------------------------------------
			glbSQL = "Select FichaFinanceira.cdMatricula, FichaFinanceira.sqContrato from FichaFinanceira,Funcionario"
			glbSQL = glbSQL + d1_SQL
			glbSQL = glbSQL & (" and Funcionario.cdPessoa = " & sncFuncionario("cdPessoa").Value)
			glbSQL = glbSQL & " and FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
			glbSQL = glbSQL & " and FichaFinanceira.sqContrato = Funcionario.sqContrato"

			glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(c_dtCompetencia, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & " and tpCalculo = " & y_tpCalc
			glbSQL = glbSQL & " order by FichaFinanceira.cdMatricula+FichaFinanceira.sqContrato Desc"

			If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SmallFirehose, glbPlataforma, rsConsulta) = 0 Then
				If Not rsConsulta.EOF Then
					' Plain assignment, not accumulation: anything 1409 held before is replaced.
					' If the query returns no rows, 1409 and 1410 keep their earlier values.
					arrayVerbaFicha(arrayVerbaApontador(1409).Apontador).vlIntegral = BuscaValorFicha("B", "VM", rsConsulta("cdMatricula").Value, rsConsulta("Sqcontrato").Value, c_dtCompetencia, y_tpCalc, 1, 1127, "W")
					arrayVerbaFicha(arrayVerbaApontador(1409).Apontador).inGravaFicha.Value = "S"
					arrayVerbaFicha(arrayVerbaApontador(1409).Apontador).InHabilitadoMovto.Value = "S"
					arrayVerbaFicha(arrayVerbaApontador(1409).Apontador).inHabilitadoProcesso.Value = "N"
					arrayVerbaFicha(arrayVerbaApontador(1409).Apontador).tpHabilitacao.Value = "B"
					arrayVerbaFicha(arrayVerbaApontador(1409).Apontador).qtIntegral = 0
					arrayVerbaFicha(arrayVerbaApontador(1409).Apontador).QtMensal = 0

					arrayVerbaFicha(arrayVerbaApontador(1410).Apontador).vlIntegral = BuscaValorFicha("B", "VM", rsConsulta("cdMatricula").Value, rsConsulta("Sqcontrato").Value, c_dtCompetencia, y_tpCalc, 1, 1128, "W")
					arrayVerbaFicha(arrayVerbaApontador(1410).Apontador).inGravaFicha.Value = "S"
					arrayVerbaFicha(arrayVerbaApontador(1410).Apontador).InHabilitadoMovto.Value = "S"
					arrayVerbaFicha(arrayVerbaApontador(1410).Apontador).inHabilitadoProcesso.Value = "N"
					arrayVerbaFicha(arrayVerbaApontador(1410).Apontador).tpHabilitacao.Value = "B"
					arrayVerbaFicha(arrayVerbaApontador(1410).Apontador).qtIntegral = 0
					arrayVerbaFicha(arrayVerbaApontador(1410).Apontador).QtMensal = 0

				End If
				' The recordset is closed here before rsConsulta is reused for the third query.
				rsConsulta.Close()

				' A rescission hands the competence and type 1 to the other-contracts routine.
				' Otherwise the rescinded-contract check gets person, matricula and contract
				' converted to Integer, Integer and Short. Both calls run before the third query.
				If GlcTipoCalculo = 2 Then
					BuscaEncargosFolhaAnteriorOutrosContratosParaComplementar(c_dtCompetencia, y_tpCalc)
				Else
					subVerificaContratoRescindidoMesComplementar(CInt(sncFuncionario("cdPessoa").Value), CInt(sncFuncionario("cdMatricula").Value), CShort(sncFuncionario("Sqcontrato").Value), c_dtCompetencia)
				End If

				' Third query covers only the current contract, not the extra pairs. Without a
				' rescission it is limited to the competence month and type 10. With a rescission
				' it takes type 2 at any competence, so every such month is summed. Testing
				' y_tpCalc = 9 is the same as GlcTipoCalculo not being 2.
				glbSQL = "Select distinct dtCompetencia as dtCompetencia from FichaFinanceira"
				glbSQL = glbSQL & (" where cdMatricula = " & sncFuncionario("cdMatricula").Value)
				glbSQL = glbSQL & (" and sqContrato = " & sncFuncionario("Sqcontrato").Value)
				If y_tpCalc = 9 Then
					glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(c_dtCompetencia, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
					glbSQL = glbSQL + " and tpCalculo = 10"
				Else
					glbSQL = glbSQL + " and tpCalculo = 2"
				End If

				' y_tpCalc is switched only after the query text is built, so the lookups in the
				' loop read the same type the query filtered on: 2 with 2, 10 with 10.
				If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SmallFirehose, glbPlataforma, rsConsulta) = 0 Then
					If GlcTipoCalculo = 2 Then
						y_tpCalc = 2
					Else
						y_tpCalc = 10
					End If
					Do While Not rsConsulta.EOF
						' No equality guard here. Each row's own DtCompetencia is used, so two
						' competences with 40 and 60 on 3123 add 100 to 1367. For 1409 and 1410
						' this loop adds on top of the value assigned from the second query.
						arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).vlIntegral += BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, rsConsulta("DtCompetencia").Value, y_tpCalc, 1, 3123, "W")
						arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).inGravaFicha.Value = "S"
						arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).InHabilitadoMovto.Value = "S"
						arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).inHabilitadoProcesso.Value = "N"
						arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).tpHabilitacao.Value = "B"
						arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).qtIntegral = 0
						arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).QtMensal = 0


						arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).vlIntegral += BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, rsConsulta("DtCompetencia").Value, y_tpCalc, 1, 1110, "W")
						arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).inGravaFicha.Value = "S"
						arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).InHabilitadoMovto.Value = "S"
						arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).inHabilitadoProcesso.Value = "N"
						arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).tpHabilitacao.Value = "B"
						arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).qtIntegral = 0
						arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).QtMensal = 0

						arrayVerbaFicha(arrayVerbaApontador(1407).Apontador).vlIntegral += BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, rsConsulta("DtCompetencia").Value, y_tpCalc, 1, 3124, "W")
						arrayVerbaFicha(arrayVerbaApontador(1407).Apontador).inGravaFicha.Value = "S"
						arrayVerbaFicha(arrayVerbaApontador(1407).Apontador).InHabilitadoMovto.Value = "S"
						arrayVerbaFicha(arrayVerbaApontador(1407).Apontador).inHabilitadoProcesso.Value = "N"
						arrayVerbaFicha(arrayVerbaApontador(1407).Apontador).tpHabilitacao.Value = "B"
						arrayVerbaFicha(arrayVerbaApontador(1407).Apontador).qtIntegral = 0
						arrayVerbaFicha(arrayVerbaApontador(1407).Apontador).QtMensal = 0

						arrayVerbaFicha(arrayVerbaApontador(1408).Apontador).vlIntegral += BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, rsConsulta("DtCompetencia").Value, y_tpCalc, 1, 1111, "W")
						arrayVerbaFicha(arrayVerbaApontador(1408).Apontador).inGravaFicha.Value = "S"
						arrayVerbaFicha(arrayVerbaApontador(1408).Apontador).InHabilitadoMovto.Value = "S"
						arrayVerbaFicha(arrayVerbaApontador(1408).Apontador).inHabilitadoProcesso.Value = "N"
						arrayVerbaFicha(arrayVerbaApontador(1408).Apontador).tpHabilitacao.Value = "B"
						arrayVerbaFicha(arrayVerbaApontador(1408).Apontador).qtIntegral = 0
						arrayVerbaFicha(arrayVerbaApontador(1408).Apontador).QtMensal = 0

						arrayVerbaFicha(arrayVerbaApontador(1409).Apontador).vlIntegral += BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, rsConsulta("DtCompetencia").Value, y_tpCalc, 1, 1127, "W")
						arrayVerbaFicha(arrayVerbaApontador(1409).Apontador).inGravaFicha.Value = "S"
						arrayVerbaFicha(arrayVerbaApontador(1409).Apontador).InHabilitadoMovto.Value = "S"
						arrayVerbaFicha(arrayVerbaApontador(1409).Apontador).inHabilitadoProcesso.Value = "N"
						arrayVerbaFicha(arrayVerbaApontador(1409).Apontador).tpHabilitacao.Value = "B"
						arrayVerbaFicha(arrayVerbaApontador(1409).Apontador).qtIntegral = 0
						arrayVerbaFicha(arrayVerbaApontador(1409).Apontador).QtMensal = 0

						arrayVerbaFicha(arrayVerbaApontador(1410).Apontador).vlIntegral += BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, rsConsulta("DtCompetencia").Value, y_tpCalc, 1, 1128, "W")
						arrayVerbaFicha(arrayVerbaApontador(1410).Apontador).inGravaFicha.Value = "S"
						arrayVerbaFicha(arrayVerbaApontador(1410).Apontador).InHabilitadoMovto.Value = "S"
						arrayVerbaFicha(arrayVerbaApontador(1410).Apontador).inHabilitadoProcesso.Value = "N"
						arrayVerbaFicha(arrayVerbaApontador(1410).Apontador).tpHabilitacao.Value = "B"
						arrayVerbaFicha(arrayVerbaApontador(1410).Apontador).qtIntegral = 0
						arrayVerbaFicha(arrayVerbaApontador(1410).Apontador).QtMensal = 0

						' From here on, 1412 and 1414 to 1417 look up c_dtCompetencia instead of
						' the row's date. 1412 passes "VI" where the other lookups pass "VM".
						arrayVerbaFicha(arrayVerbaApontador(1412).Apontador).vlIntegral += BuscaValorFicha("B", "VI", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, c_dtCompetencia, y_tpCalc, 1, 3190, "W")
						arrayVerbaFicha(arrayVerbaApontador(1412).Apontador).inGravaFicha.Value = "S"
						arrayVerbaFicha(arrayVerbaApontador(1412).Apontador).InHabilitadoMovto.Value = "S"
						arrayVerbaFicha(arrayVerbaApontador(1412).Apontador).inHabilitadoProcesso.Value = "N"
						arrayVerbaFicha(arrayVerbaApontador(1412).Apontador).tpHabilitacao.Value = "B"
						arrayVerbaFicha(arrayVerbaApontador(1412).Apontador).qtIntegral = 0
						arrayVerbaFicha(arrayVerbaApontador(1412).Apontador).QtMensal = 0

						arrayVerbaFicha(arrayVerbaApontador(1414).Apontador).vlIntegral += BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, c_dtCompetencia, y_tpCalc, 1, 1309, "W")
						arrayVerbaFicha(arrayVerbaApontador(1414).Apontador).inGravaFicha.Value = "S"
						arrayVerbaFicha(arrayVerbaApontador(1414).Apontador).InHabilitadoMovto.Value = "S"
						arrayVerbaFicha(arrayVerbaApontador(1414).Apontador).inHabilitadoProcesso.Value = "N"
						arrayVerbaFicha(arrayVerbaApontador(1414).Apontador).tpHabilitacao.Value = "B"
						arrayVerbaFicha(arrayVerbaApontador(1414).Apontador).qtIntegral = 0
						arrayVerbaFicha(arrayVerbaApontador(1414).Apontador).QtMensal = 0

						arrayVerbaFicha(arrayVerbaApontador(1415).Apontador).vlIntegral += BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, c_dtCompetencia, y_tpCalc, 1, 1161, "W")
						arrayVerbaFicha(arrayVerbaApontador(1415).Apontador).inGravaFicha.Value = "S"
						arrayVerbaFicha(arrayVerbaApontador(1415).Apontador).InHabilitadoMovto.Value = "S"
						arrayVerbaFicha(arrayVerbaApontador(1415).Apontador).inHabilitadoProcesso.Value = "N"
						arrayVerbaFicha(arrayVerbaApontador(1415).Apontador).tpHabilitacao.Value = "B"
						arrayVerbaFicha(arrayVerbaApontador(1415).Apontador).qtIntegral = 0
						arrayVerbaFicha(arrayVerbaApontador(1415).Apontador).QtMensal = 0

						arrayVerbaFicha(arrayVerbaApontador(1416).Apontador).vlIntegral += BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, c_dtCompetencia, y_tpCalc, 1, 1199, "W")
						arrayVerbaFicha(arrayVerbaApontador(1416).Apontador).inGravaFicha.Value = "S"
						arrayVerbaFicha(arrayVerbaApontador(1416).Apontador).InHabilitadoMovto.Value = "S"
						arrayVerbaFicha(arrayVerbaApontador(1416).Apontador).inHabilitadoProcesso.Value = "N"
						arrayVerbaFicha(arrayVerbaApontador(1416).Apontador).tpHabilitacao.Value = "B"
						arrayVerbaFicha(arrayVerbaApontador(1416).Apontador).qtIntegral = 0
						arrayVerbaFicha(arrayVerbaApontador(1416).Apontador).QtMensal = 0

						arrayVerbaFicha(arrayVerbaApontador(1417).Apontador).vlIntegral += BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, c_dtCompetencia, y_tpCalc, 1, 1310, "W")
						arrayVerbaFicha(arrayVerbaApontador(1417).Apontador).inGravaFicha.Value = "S"
						arrayVerbaFicha(arrayVerbaApontador(1417).Apontador).InHabilitadoMovto.Value = "S"
						arrayVerbaFicha(arrayVerbaApontador(1417).Apontador).inHabilitadoProcesso.Value = "N"
						arrayVerbaFicha(arrayVerbaApontador(1417).Apontador).tpHabilitacao.Value = "B"
						arrayVerbaFicha(arrayVerbaApontador(1417).Apontador).qtIntegral = 0
						arrayVerbaFicha(arrayVerbaApontador(1417).Apontador).QtMensal = 0
						rsConsulta.MoveNext()
					Loop
					' Closed before the IR regime test so the recordset is not left open past the
					' loop.
					rsConsulta.Close()

					' When tpRegimeIR is not "C", both additions run. When it is "C", they run
					' only if 1409 is still 0. The test reads only 1409 but governs 1410 too: with
					' regime "C", 1409 = 0 and 1410 = 25, both still receive
					' BuscaEncargosAnterior.
					If snpInstalacaoGeral("tpRegimeIR").Value <> "C" Or (snpInstalacaoGeral("tpRegimeIR").Value = "C" And arrayVerbaFicha(arrayVerbaApontador(1409).Apontador).vlIntegral = 0) Then
						' BuscaEncargosAnterior receives GlcTipoCalculo, glcDataCalculo and
						' locDtPagtoFolha rather than c_dtCompetencia, with source verba 1127 and
						' target 1409. The 1410 call mirrors it with 1128.
						arrayVerbaFicha(arrayVerbaApontador(1409).Apontador).vlIntegral += BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha, 1127, 0, 1409, False, False, True)
						arrayVerbaFicha(arrayVerbaApontador(1409).Apontador).inGravaFicha.Value = "S"
						arrayVerbaFicha(arrayVerbaApontador(1409).Apontador).InHabilitadoMovto.Value = "S"
						arrayVerbaFicha(arrayVerbaApontador(1409).Apontador).inHabilitadoProcesso.Value = "N"
						arrayVerbaFicha(arrayVerbaApontador(1409).Apontador).tpHabilitacao.Value = "B"
						arrayVerbaFicha(arrayVerbaApontador(1409).Apontador).qtIntegral = 0
						arrayVerbaFicha(arrayVerbaApontador(1409).Apontador).QtMensal = 0

						arrayVerbaFicha(arrayVerbaApontador(1410).Apontador).vlIntegral += BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha, 1128, 0, 1410, False, False, True)
						arrayVerbaFicha(arrayVerbaApontador(1410).Apontador).inGravaFicha.Value = "S"
						arrayVerbaFicha(arrayVerbaApontador(1410).Apontador).InHabilitadoMovto.Value = "S"
						arrayVerbaFicha(arrayVerbaApontador(1410).Apontador).inHabilitadoProcesso.Value = "N"
						arrayVerbaFicha(arrayVerbaApontador(1410).Apontador).tpHabilitacao.Value = "B"
						arrayVerbaFicha(arrayVerbaApontador(1410).Apontador).qtIntegral = 0
						arrayVerbaFicha(arrayVerbaApontador(1410).Apontador).QtMensal = 0
					End If
				End If
			End If
		End If


	End Sub
End Module
