' Rebuilds a dated history of absence reasons and their day intervals in two work tables, then
' loads the version in force on a given date into the ArrayMAI array.
' RefazHistoricoAfastamentoIntervalo_VIGENCIA_5160103 creates and keys both tables in the work
' database. It fills them with the current MotivoAfastamento and MotivoAfastamentoIntervalo rows
' and with chosen snapshots from their _HISTORICO tables, each stamped with a fixed vigência, then
' runs the ANTERIOR routine once per historical vigência.
' RefazHistoricoAfastamentoIntervalo_CarregaArray reads those tables back, so it only finds data
' after the work tables exist and are filled. Both functions report success through a Boolean that
' stays False from the first failed step.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary.modSUSQL
Imports Torravo.Payroll.modComum
Imports Torravo.Payroll.modRotinas

Partial Module SchemaUpgrades3

#Region "Global"

#End Region

    ''' <summary>
    ''' Fills ArrayMAI, indexed directly by cdAfastamento, with the reason settings and intervals of
    ''' the one vigência in force on parData. It returns True only if both queries open. parData
    ''' must be a date string that Format6 can render as mm/dd/yyyy, because it is embedded in the
    ''' SQL as a # date literal.
    ''' </summary>
    Private Function RefazHistoricoAfastamentoIntervalo_CarregaArray(ByVal parData As String) As Boolean
		
		Dim aSQL As String = ""
		Dim SnpAux As DAORecordset
		
		' Stays False on every early exit below, including when the highest-code query returns no
		' row.
		RefazHistoricoAfastamentoIntervalo_CarregaArray = False
		
		' Resetting to a single empty slot first means a failed load leaves ArrayMAI without data
		' from an earlier call.
		ReDim ArrayMAI(0)
		ReDim ArrayMAI(0).Intervalo(0)
		
		' The highest code sizes the array so each code can serve as its own index. It is read
		' from the company database, while the rows come from the work tables.
		aSQL = " Select Max(cdAfastamento) as maiorcodigo From MotivoAfastamento MA"
		
		If Not supCreateRecordset(aSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapShot, glbPlataforma, SnpAux) Then
			Exit Function
		End If
		
		If SnpAux.EOF Then
			SnpAux.Close()
			Exit Function
		End If
		
		' The upper bound equals the highest code, giving slots 0 to max. For a max of 12 there
		' are 13 elements, and slot 12 holds reason 12.
		ReDim ArrayMAI(SnpAux.field("MaiorCodigo").Value)
		
		Dim iAF As Short
		' Each slot starts with one placeholder interval at index 0, so the growth step below
		' always starts from a known bound and the first real interval lands at index 1.
		For iAF = 0 To VB6ArrayMethods.UBound6(ArrayMAI, 1)
			ReDim ArrayMAI(iAF).Intervalo(0)
		Next 
		
		SnpAux.Close()
		
		' Joins each reason header to its intervals on both code and vigência, so intervals from
		' another vigência of the same reason are never mixed in.
		aSQL = "SELECT ma.DT_VIGENCIA,"
		aSQL = aSQL & " ma.cdafastamento,"
		aSQL = aSQL & " ma.nrdiasreincidenciaafast,"
		aSQL = aSQL & " ma.inconsideracidafastamento,"
		aSQL = aSQL & " ma.inauxiliodoencainss,"
		aSQL = aSQL & " mai.sqintervalo,"
		aSQL = aSQL & " mai.nrdiasde,"
		aSQL = aSQL & " mai.NrDiasAte"
		
		aSQL = aSQL & " from " & glbTabelaWork1 & " ma"
        aSQL = aSQL & " inner join " & glbTabelaWork2 & "  mai on (mai.cdafastamento = ma.cdafastamento AND mai.dt_vigencia = ma.dt_vigencia )"
		
		' The subquery takes the newest vigência on or before parData across the whole table, not
		' per code, so every reason is read at that same date. A reason with no row on that date
		' keeps only its placeholder interval.
		aSQL = aSQL & " where ma.dt_vigencia ="
		aSQL = aSQL & " (select top 1 dt_vigencia from " & glbTabelaWork1 & " where dt_vigencia <= #" & VB6Methods.Format6(parData, "mm/dd/yyyy", 0, 0) & "#" & " order by dt_vigencia desc)"
		
		' Ordering by code, then sqIntervalo, makes the append below store each reason's intervals
		' in sequence order.
		aSQL = aSQL & " Order By MA.cdAfastamento, MAI.sqIntervalo"
		
		' Passes Nothing for the database object and uses only the work ODBC connection, since the
		' work tables live in the work database.
		If Not supCreateRecordset(aSQL, 0, Nothing, glbDataBaseWorkODBC, dbOpenSnapShot, glbPlataforma, SnpAux) Then
			Exit Function
		End If
		
		Do While Not SnpAux.EOF
			
			' Header fields are rewritten once for each interval row of the same reason; the
			' values repeat because every such row joins to the same header row.
			ArrayMAI(SnpAux.field("cdAfastamento").Value).cdAfastamento = SnpAux.field("cdAfastamento").Value
			' Null settings become 0, so later code reading these fields never meets Null.
			ArrayMAI(SnpAux.field("cdAfastamento").Value).nrDiasReincidenciaAfast = If(IsNull(SnpAux.field("nrDiasReincidenciaAfast").Value), 0, SnpAux.field("nrDiasReincidenciaAfast").Value)
			ArrayMAI(SnpAux.field("cdAfastamento").Value).inConsideraCIDAfastamento = If(IsNull(SnpAux.field("inConsideraCIDAfastamento").Value), 0, SnpAux.field("inConsideraCIDAfastamento").Value)
			ArrayMAI(SnpAux.field("cdAfastamento").Value).inAuxilioDoencaINSS = If(IsNull(SnpAux.field("inAuxilioDoencaINSS").Value), 0, SnpAux.field("inAuxilioDoencaINSS").Value)
			
			' Grows this reason's Intervalo by one and keeps earlier entries. With two interval
			' rows the bound goes 0, 1, 2, so Intervalo(1) and Intervalo(2) hold them and
			' Intervalo(0) stays empty.
			ReDim Preserve ArrayMAI(SnpAux.field("cdAfastamento").Value).Intervalo(VB6ArrayMethods.UBound6(ArrayMAI(SnpAux.field("cdAfastamento").Value).Intervalo, 1) + 1)
			' iAF is reused from the sizing loop as the index of the slot just added.
			iAF = VB6ArrayMethods.UBound6(ArrayMAI(SnpAux.field("cdAfastamento").Value).Intervalo, 1)
			ArrayMAI(SnpAux.field("cdAfastamento").Value).Intervalo(iAF).sqIntervalo = SnpAux.field("sqIntervalo").Value
			ArrayMAI(SnpAux.field("cdAfastamento").Value).Intervalo(iAF).NrDiasDe = SnpAux.field("NrDiasDe").Value
			ArrayMAI(SnpAux.field("cdAfastamento").Value).Intervalo(iAF).NrDiasAte = SnpAux.field("NrDiasAte").Value
			
			SnpAux.MoveNext()
		Loop 
		
		SnpAux.Close()
		
		' Reached only after every row is read; a query that matches no rows still counts as
		' success.
		RefazHistoricoAfastamentoIntervalo_CarregaArray = True
		
	End Function
	
	''' <summary>
	''' Creates the two vigência work tables and seeds them once. It returns True when the first
	''' table already exists, or when every create, key and copy step ran. The first failing call
	''' ends the nested chain with False.
	''' </summary>
	Function RefazHistoricoAfastamentoIntervalo_VIGENCIA_5160103() As Boolean
		
		Dim SnpAux As DAORecordset
		
		' Looks the first work table up by name among user tables in the SQL Server sysobjects
		' catalog.
		Dim aSQL As String = "Select name from sysobjects where type = 'U' and name = '" & glbTabelaWork1 & "'"
		
		RefazHistoricoAfastamentoIntervalo_VIGENCIA_5160103 = False
		' No recordset argument is passed here, so the result is read from glbSnapShot afterwards.
		If supCreateRecordset(aSQL, 0, Nothing, glbDataBaseWorkODBC, dbOpenSnapShot, glbPlataforma) Then
			' A row means the table exists, and returning True skips creation and seeding on later
			' runs. Only the first table is checked, so once its CREATE has succeeded, a later
			' call returns here whatever happened in the steps after it.
			If Not glbSnapShot.EOF Then
				glbSnapShot.Close()
				RefazHistoricoAfastamentoIntervalo_VIGENCIA_5160103 = True
				Exit Function
			End If
			glbSnapShot.Close()
		End If
		
		' Header table keyed by vigência plus code. inAuxilioDoencaINSS is the only NOT NULL
		' setting, so every copied header row must carry a value for it.
		If supCreateRecordset("CREATE TABLE " & glbTabelaWork1 & " (" &  " DT_VIGENCIA DATE NOT NULL," &  " cdAfastamento int NOT NULL," &  " dsAfastamento varchar (30) NULL," &  " cdTipoMedia int NULL," &  " inSexo varchar (1) NULL," &  " cdVerbaAfastamentoAno int NULL," &  " nrMesCalculo int NULL," &  " inBloqueioMvtoAfast varchar (1) NULL," &  " inPagaSalFamInicio varchar (1) NULL," &  " inAfastMaternidadeFundoPrev int NULL," &  " inMovimentoCedencia smallint NULL," &  " nrOcorrencias smallint NULL," &  " inAcaoOcorrencias smallint NULL," &  " inConsideraCIDAfastamento smallint NULL," &  " inAuxilioDoencaINSS smallint NOT NULL," &  " cdSefipReincidencia varchar (4) NULL," &  " inParticipaSefip  smallint NULL," &  " nrDiasReincidenciaAfast smallint NULL)", 0, Nothing, glbDataBaseWorkODBC, dbExecute, glbPlataforma) Then
			
			' The clustered key on DT_VIGENCIA and cdAfastamento allows one header per reason per
			' vigência and rejects a second one.
			If supCreateRecordset("ALTER TABLE " & glbTabelaWork1 & " WITH NOCHECK ADD" &  " CONSTRAINT PK_" & glbTabelaWork1 & " PRIMARY KEY CLUSTERED" &  " (DT_VIGENCIA,cdAfastamento)" &  " ON [PRIMARY]", 512, Nothing, glbDataBaseWorkODBC, dbExecute, glbPlataforma) Then
				
				' The interval table carries its header's vigência and code plus sqIntervalo, the
				' columns CarregaArray joins and orders on.
				If supCreateRecordset("CREATE TABLE " & glbTabelaWork2 & " (" &  " DT_VIGENCIA DATE NOT NULL," &  " cdAfastamento int NOT NULL," &  " sqIntervalo int NOT NULL," &  " nrDiasDe int NOT NULL," &  " nrDiasAte int NULL," &  " inPagaProporcionalV varchar(1) NULL," &  " inPerdeVAleTransporte varchar(1) NULL," &  " inPerdeTempoServico varchar(1) NULL," &  " inPerdeFerias varchar(1) NULL," &  " inPerde13Sal varchar(1) NULL," &  " inPagaProporcional varchar(1) NULL," &  " inPerdeAdiantamento varchar(1) NULL," &  " inPerdeContribSindical varchar(1) NULL," &  " cdFGTS varchar(4) NULL," &  " inSuspendeFerias varchar(1) NULL," &  " inGeraVacancia varchar(1) NULL," &  " inDeduzHorasTrab varchar(1) NULL," &  " cdRais int NULL," &  " inAvaliacao varchar(1) NULL," &  " inPerde14Sal int NULL," &  " cdFGTSRetorno varchar(4) NULL," &  " inInterrompeFerias varchar(1) NULL," &  " cdVerbaHorasDia int NULL," &  " cdVerbaHorasExced int NULL," &  " cdVerbaHorasNot int NULL," &  " cdVerbaHorasNotExced int NULL," &  " inNaoAlteraPeriodoFerias int NULL," &  " inContaAte31 int NULL," &  " inContaFevAte30 int NULL)", 0, Nothing, glbDataBaseWorkODBC, dbExecute, glbPlataforma) Then
					
					' The key on DT_VIGENCIA, cdAfastamento and sqIntervalo allows one row per
					' interval number within a reason and vigência.
					If supCreateRecordset("ALTER TABLE " & glbTabelaWork2 & " WITH NOCHECK ADD" &  " CONSTRAINT PK_" & glbTabelaWork2 & " PRIMARY KEY CLUSTERED" &  " (DT_VIGENCIA,cdAfastamento, sqIntervalo)" &  " ON [PRIMARY]", 512, Nothing, glbDataBaseWorkODBC, dbExecute, glbPlataforma) Then
						
						'INICIALIZA VIGÊNCIAS 01/01/1900 eXCEÇÕES
						If supCreateRecordset("Select * from motivoAfastamento", 0, Nothing, glbDatabaseEmpresaODBC, dbOpenSnapShot, glbPlataforma, SnpAux) Then
							' The current tables are copied whole under one fixed vigência, the
							' latest of all those seeded here, so CarregaArray picks them for any
							' date from then on.
							RefazHistoricoAfastamentoIntervalo_VIGENCIA_insert(SnpAux, "MotivoAfastamento", "06/18/2015")
							SnpAux.Close()
							' Intervals are copied after their headers and under the same
							' vigência, which the join in CarregaArray requires.
							If supCreateRecordset("Select * from motivoafastamentointervalo", 0, Nothing, glbDatabaseEmpresaODBC, dbOpenSnapShot, glbPlataforma, SnpAux) Then
								RefazHistoricoAfastamentoIntervalo_VIGENCIA_insert(SnpAux, "MotivoAfastamentoIntervalo", "06/18/2015")
								SnpAux.Close()
								'MOTIVOAFASTAMENTO_HISTORICO - selecionada pela vigencia anterior ao ponto de parada
								If supCreateRecordset("Select * from MOTIVOAFASTAMENTO_HISTORICO MAH" &  " Where" &  " MAH.nrAno =" &  " (select top 1 nrAno from MOTIVOAFASTAMENTO_HISTORICO MAIHFEV" &  " Where MAIHFEV.cdAfastamento = MAH.cdAfastamento" &  " AND (((MAIHFEV.nrAno <= 2015) and (MAIHFEV.nrMes < 02)) OR (MAIHFEV.nrAno < 2015))" &  " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)" &  " and MAH.nrMes =" &  " (select top 1 nrMes from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIHFEV" &  " Where MAIHFEV.cdAfastamento = MAH.cdAfastamento" &  " AND (((MAIHFEV.nrAno <= 2015) and (MAIHFEV.nrMes <= 02)) OR (MAIHFEV.nrAno < 2015))" &  " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)", 0, Nothing, glbDatabaseEmpresaODBC, dbOpenSnapShot, glbPlataforma, SnpAux) Then
									' Stamped with the earliest vigência used here, so any parData
									' before the first monthly vigência resolves to this snapshot.
									RefazHistoricoAfastamentoIntervalo_VIGENCIA_insert(SnpAux, "MotivoAfastamento", "01/01/1900")
									SnpAux.Close()
									'MOTIVOAFASTAMENTOINTERVALO_HISTORICO - selecionada pela vigencia anterior ao ponto de parada
									If supCreateRecordset("Select * from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIH" &  " Where" &  " MAIH.nrAno =" &  " (select top 1 nrAno from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIHFEV" &  " Where MAIHFEV.cdAfastamento = MAIH.cdAfastamento" &  " and MAIHFEV.sqIntervalo =  MAIH.sqIntervalo" &  " AND (((MAIHFEV.nrAno <= 2015) and (MAIHFEV.nrMes < 02)) or (MAIHFEV.nrAno < 2015))" &  " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)" &  " and MAIH.nrMes =" &  " (select top 1 nrMes from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIHFEV" &  " Where MAIHFEV.cdAfastamento = MAIH.cdAfastamento" &  " and MAIHFEV.sqIntervalo =  MAIH.sqIntervalo" &  " AND (((MAIHFEV.nrAno <= 2015) and (MAIHFEV.nrMes <= 02)) or (MAIHFEV.nrAno < 2015))" &  " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)", 0, Nothing, glbDatabaseEmpresaODBC, dbOpenSnapShot, glbPlataforma, SnpAux) Then
										RefazHistoricoAfastamentoIntervalo_VIGENCIA_insert(SnpAux, "MotivoAfastamentoIntervalo", "01/01/1900")
										SnpAux.Close()
										'MOTIVOAFASTAMENTO_HISTORICO - selecionada pela primeira vigencia 03/2015 parada
										If supCreateRecordset("Select * from MOTIVOAFASTAMENTO_HISTORICO MAH" &  " Where" &  " MAH.nrAno =" &  " (select top 1 nrAno from MOTIVOAFASTAMENTO_HISTORICO MAIHFEV" &  " Where MAIHFEV.cdAfastamento = MAH.cdAfastamento" &  " AND ((MAIHFEV.nrAno = 2015) and (MAIHFEV.nrMes = 03))" &  " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)" &  " and MAH.nrMes =" &  " (select top 1 nrMes from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIHFEV" &  " Where MAIHFEV.cdAfastamento = MAH.cdAfastamento" &  " AND ((MAIHFEV.nrAno = 2015) and (MAIHFEV.nrMes = 03))" &  " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)", 0, Nothing, glbDatabaseEmpresaODBC, dbOpenSnapShot, glbPlataforma, SnpAux) Then
											' Each monthly snapshot is stamped with the first day
											' of its month, giving steps that the
											' newest-on-or-before rule in CarregaArray moves
											' through.
											RefazHistoricoAfastamentoIntervalo_VIGENCIA_insert(SnpAux, "MotivoAfastamento", "03/01/2015")
											SnpAux.Close()
											'MOTIVOAFASTAMENTOINTERVALO_HISTORICO - selecionada pela primeira vigencia 03/2015 parada
											If supCreateRecordset("Select * from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIH" &  " Where" &  " MAIH.nrAno =" &  " (select top 1 nrAno from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIHFEV" &  " Where MAIHFEV.cdAfastamento = MAIH.cdAfastamento" &  " and MAIHFEV.sqIntervalo =  MAIH.sqIntervalo" &  " AND ((MAIHFEV.nrAno = 2015) and (MAIHFEV.nrMes = 03))" &  " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)" &  " and MAIH.nrMes =" &  " (select top 1 nrMes from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIHFEV" &  " Where MAIHFEV.cdAfastamento = MAIH.cdAfastamento" &  " and MAIHFEV.sqIntervalo =  MAIH.sqIntervalo" &  " AND ((MAIHFEV.nrAno = 2015) and (MAIHFEV.nrMes = 03))" &  " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)", 0, Nothing, glbDatabaseEmpresaODBC, dbOpenSnapShot, glbPlataforma, SnpAux) Then
												RefazHistoricoAfastamentoIntervalo_VIGENCIA_insert(SnpAux, "MotivoAfastamentoIntervalo", "03/01/2015")
												SnpAux.Close()
												'MOTIVOAFASTAMENTO_HISTORICO - selecionada pela primeira vigencia 04/2015 parada
												If supCreateRecordset("Select * from MOTIVOAFASTAMENTO_HISTORICO MAH" &  " Where" &  " MAH.nrAno =" &  " (select top 1 nrAno from MOTIVOAFASTAMENTO_HISTORICO MAIHFEV" &  " Where MAIHFEV.cdAfastamento = MAH.cdAfastamento" &  " AND ((MAIHFEV.nrAno = 2015) and (MAIHFEV.nrMes = 04))" &  " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)" &  " and MAH.nrMes =" &  " (select top 1 nrMes from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIHFEV" &  " Where MAIHFEV.cdAfastamento = MAH.cdAfastamento" &  " AND ((MAIHFEV.nrAno = 2015) and (MAIHFEV.nrMes = 04))" &  " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)", 0, Nothing, glbDatabaseEmpresaODBC, dbOpenSnapShot, glbPlataforma, SnpAux) Then
													RefazHistoricoAfastamentoIntervalo_VIGENCIA_insert(SnpAux, "MotivoAfastamento", "04/01/2015")
													SnpAux.Close()
													'MOTIVOAFASTAMENTOINTERVALO_HISTORICO - selecionada pela primeira vigencia 04/2015 parada
													If supCreateRecordset("Select * from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIH" &  " Where" &  " MAIH.nrAno =" &  " (select top 1 nrAno from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIHFEV" &  " Where MAIHFEV.cdAfastamento = MAIH.cdAfastamento" &  " and MAIHFEV.sqIntervalo =  MAIH.sqIntervalo" &  " AND ((MAIHFEV.nrAno = 2015) and (MAIHFEV.nrMes = 04))" &  " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)" &  " and MAIH.nrMes =" &  " (select top 1 nrMes from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIHFEV" &  " Where MAIHFEV.cdAfastamento = MAIH.cdAfastamento" &  " and MAIHFEV.sqIntervalo =  MAIH.sqIntervalo" &  " AND ((MAIHFEV.nrAno = 2015) and (MAIHFEV.nrMes = 04))" &  " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)", 0, Nothing, glbDatabaseEmpresaODBC, dbOpenSnapShot, glbPlataforma, SnpAux) Then
														RefazHistoricoAfastamentoIntervalo_VIGENCIA_insert(SnpAux, "MotivoAfastamentoIntervalo", "04/01/2015")
														SnpAux.Close()
														'MOTIVOAFASTAMENTO_HISTORICO - selecionada pela primeira vigencia 05/2015 parada
														If supCreateRecordset("Select * from MOTIVOAFASTAMENTO_HISTORICO MAH" &  " Where" &  " MAH.nrAno =" &  " (select top 1 nrAno from MOTIVOAFASTAMENTO_HISTORICO MAIHFEV" &  " Where MAIHFEV.cdAfastamento = MAH.cdAfastamento" &  " AND ((MAIHFEV.nrAno = 2015) and (MAIHFEV.nrMes = 05))" &  " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)" &  " and MAH.nrMes =" &  " (select top 1 nrMes from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIHFEV" &  " Where MAIHFEV.cdAfastamento = MAH.cdAfastamento" &  " AND ((MAIHFEV.nrAno = 2015) and (MAIHFEV.nrMes = 05))" &  " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)", 0, Nothing, glbDatabaseEmpresaODBC, dbOpenSnapShot, glbPlataforma, SnpAux) Then
															RefazHistoricoAfastamentoIntervalo_VIGENCIA_insert(SnpAux, "MotivoAfastamento", "05/01/2015")
															SnpAux.Close()
															'MOTIVOAFASTAMENTOINTERVALO_HISTORICO - selecionada pela primeira vigencia 05/2015 parada
															If supCreateRecordset("Select * from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIH" &  " Where" &  " MAIH.nrAno =" &  " (select top 1 nrAno from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIHFEV" &  " Where MAIHFEV.cdAfastamento = MAIH.cdAfastamento" &  " and MAIHFEV.sqIntervalo =  MAIH.sqIntervalo" &  " AND ((MAIHFEV.nrAno = 2015) and (MAIHFEV.nrMes = 05))" &  " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)" &  " and MAIH.nrMes =" &  " (select top 1 nrMes from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIHFEV" &  " Where MAIHFEV.cdAfastamento = MAIH.cdAfastamento" &  " and MAIHFEV.sqIntervalo =  MAIH.sqIntervalo" &  " AND ((MAIHFEV.nrAno = 2015) and (MAIHFEV.nrMes = 05))" &  " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)", 0, Nothing, glbDatabaseEmpresaODBC, dbOpenSnapShot, glbPlataforma, SnpAux) Then
																RefazHistoricoAfastamentoIntervalo_VIGENCIA_insert(SnpAux, "MotivoAfastamentoIntervalo", "05/01/2015")
																SnpAux.Close()
																'MOTIVOAFASTAMENTO_HISTORICO - selecionada pela primeira vigencia 06/2015 parada
																If supCreateRecordset("Select * from MOTIVOAFASTAMENTO_HISTORICO MAH" &  " Where" &  " MAH.nrAno =" &  " (select top 1 nrAno from MOTIVOAFASTAMENTO_HISTORICO MAIHFEV" &  " Where MAIHFEV.cdAfastamento = MAH.cdAfastamento" &  " AND ((MAIHFEV.nrAno = 2015) and (MAIHFEV.nrMes = 06))" &  " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)" &  " and MAH.nrMes =" &  " (select top 1 nrMes from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIHFEV" &  " Where MAIHFEV.cdAfastamento = MAH.cdAfastamento" &  " AND ((MAIHFEV.nrAno = 2015) and (MAIHFEV.nrMes = 06))" &  " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)", 0, Nothing, glbDatabaseEmpresaODBC, dbOpenSnapShot, glbPlataforma, SnpAux) Then
																	RefazHistoricoAfastamentoIntervalo_VIGENCIA_insert(SnpAux, "MotivoAfastamento", "06/01/2015")
																	SnpAux.Close()
																	'MOTIVOAFASTAMENTOINTERVALO_HISTORICO - selecionada pela primeira vigencia 06/2015 parada
																	If supCreateRecordset("Select * from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIH" &  " Where" &  " MAIH.nrAno =" &  " (select top 1 nrAno from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIHFEV" &  " Where MAIHFEV.cdAfastamento = MAIH.cdAfastamento" &  " and MAIHFEV.sqIntervalo =  MAIH.sqIntervalo" &  " AND ((MAIHFEV.nrAno = 2015) and (MAIHFEV.nrMes = 06))" &  " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)" &  " and MAIH.nrMes =" &  " (select top 1 nrMes from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIHFEV" &  " Where MAIHFEV.cdAfastamento = MAIH.cdAfastamento" &  " and MAIHFEV.sqIntervalo =  MAIH.sqIntervalo" &  " AND ((MAIHFEV.nrAno = 2015) and (MAIHFEV.nrMes = 06))" &  " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)", 0, Nothing, glbDatabaseEmpresaODBC, dbOpenSnapShot, glbPlataforma, SnpAux) Then
																		RefazHistoricoAfastamentoIntervalo_VIGENCIA_insert(SnpAux, "MotivoAfastamentoIntervalo", "06/01/2015")
																		SnpAux.Close()
																		
																		' Runs only after every snapshot is in place, once
																		' per historical vigência in ascending order; the
																		' current-table vigência is not passed. Whatever
																		' these calls return is not checked, so the True
																		' below depends only on the creates and copies.
																		RefazHistoricoAfastamentoIntervalo_VIGENCIA_ANTERIOR_5160103("01/01/1900")
																		RefazHistoricoAfastamentoIntervalo_VIGENCIA_ANTERIOR_5160103("03/01/2015")
																		RefazHistoricoAfastamentoIntervalo_VIGENCIA_ANTERIOR_5160103("04/01/2015")
																		RefazHistoricoAfastamentoIntervalo_VIGENCIA_ANTERIOR_5160103("05/01/2015")
																		RefazHistoricoAfastamentoIntervalo_VIGENCIA_ANTERIOR_5160103("06/01/2015")
																		
																		' Set only in the innermost branch, so any earlier
																		' failed call drops through every End If and leaves
																		' False.
																		RefazHistoricoAfastamentoIntervalo_VIGENCIA_5160103 = True
																		
																	End If
																End If
															End If
														End If
													End If
												End If
											End If
										End If
									End If
								End If
							End If
						End If
						
					End If
				End If
			End If
		End If
		
	End Function
	
End Module
