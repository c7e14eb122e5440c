' Builds and reads a dated snapshot of absence-reason settings and their day intervals.
' RefazHistoricoAfastamentoIntervalo_VIGENCIA creates the two work tables named by glbTabelaWork1
' and glbTabelaWork2 in the work database. It copies the current reason and interval rows into
' them under one vigência date and selected history rows under five earlier dates, then calls
' RefazHistoricoAfastamentoIntervalo_VIGENCIA_ANTERIOR for each earlier date.
' RefazHistoricoAfastamentoIntervalo_CarregaArray later reads those tables back for a given date
' and fills the module-level ArrayMAI, indexed by reason code, so it depends on the build having
' run first.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Data.Odbc
Imports GP.SISTEMA.SEGURANCA.MODELO
Imports System.Linq
Imports GP.DAO
Imports GP.Dominio
Imports SULibrary
Imports VBLibrary


Partial Public Module modGPLIB
	
	''' <summary>
	''' Fills ArrayMAI from the work tables for the vigência in force on parData, and returns False
	''' as soon as either query cannot be opened. Each array slot is addressed directly by
	''' cdAfastamento, so the array is first sized to the highest code that exists in either the
	''' live or the history reason table.
	''' </summary>
	Private Function RefazHistoricoAfastamentoIntervalo_CarregaArray(ByVal parData As String) As Boolean
		Dim strSQL As String
        ' The UNION of the two MAX values lets one outer MAX pick the larger, so a code that
        ' survives only in the history table still gets a slot in ArrayMAI.
        strSQL = "Select MAX(cdAfastamento) AS MaiorCodigo" & vbNewLine & _
                 "FROM (" & vbNewLine & _
                 "	SELECT Max(cdAfastamento) AS cdAfastamento FROM MotivoAfastamento" & vbNewLine & _
                 "	UNION" & vbNewLine & _
                 "	SELECT Max(cdAfastamento) AS cdAfastamento FROM MOTIVOAFASTAMENTO_HISTORICO" & vbNewLine & _
                 "	) AS MA"

        Dim rdoAfa As DAORecordset
        ' This sizing query runs against the company database, while the later data query runs
        ' against the work database.
        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rdoAfa) Then
            Return False
        End If


        ' With no row the array keeps a single slot, index 0.
        If rdoAfa.EOF = True Then
            ReDim ArrayMAI(0)
        Else
            ' ReDim to the highest code gives indexes 0 through that code. For example, a maximum
            ' of 42 yields 43 entries, so code 42 maps straight to ArrayMAI(42).
            ReDim ArrayMAI(CInt(rdoAfa("MaiorCodigo").Value))
        End If
        rdoAfa.Close()
		Dim iSub As Short
		' Every slot's Intervalo array is reset to the single index 0. The append logic below then
		' places the first real interval at index 1, leaving index 0 unused for each code.
		For iSub = 0 To VB6ArrayMethods.UBound6(ArrayMAI, 1)
			ReDim ArrayMAI(iSub).Intervalo(0)
		Next 
		
		' Joins each reason row to its interval rows on both code and vigência date, so intervals
		' from another vigência never mix in.
		strSQL = "SELECT ma.DT_VIGENCIA,"
		strSQL = strSQL & " ma.cdafastamento,"
		strSQL = strSQL & " ma.nrdiasreincidenciaafast,"
		strSQL = strSQL & " ma.inconsideracidafastamento,"
		strSQL = strSQL & " ma.inauxiliodoencainss,"
        strSQL = strSQL & " mai.sqintervalo,"
        strSQL = strSQL & " mai.nrdiasde,"
        strSQL = strSQL & " mai.NrDiasAte,"
        strSQL = strSQL & " mai.inContaAte31"
		strSQL = strSQL & " from " & glbTabelaWork1 & " ma"
		' The table names come from glbTabelaWork1 and glbTabelaWork2, the same tables that
		' RefazHistoricoAfastamentoIntervalo_VIGENCIA creates and fills.
		strSQL = strSQL & " inner join " & glbTabelaWork2 & "  mai on (mai.cdafastamento = ma.cdafastamento AND mai.dt_vigencia = ma.dt_vigencia )"
		strSQL = strSQL & " where ma.dt_vigencia ="
		' The subquery takes the single newest dt_vigencia not after parData across the whole
		' table, so every code is loaded from that same date. For example, with vigências
		' 01/01/1900, 03/01/2015 … 06/18/2015 and parData 05/20/2015, only the 05/01/2015 rows are
		' read. parData is reformatted as mm/dd/yyyy inside # delimiters to form the date literal.
		strSQL = strSQL & " (select top 1 dt_vigencia from " & glbTabelaWork1 & " where dt_vigencia <= #" & VB6Methods.Format6(parData, "mm/dd/yyyy", 0, 0) & "# order by dt_vigencia desc)"
        ' Ordering by interval sequence within each code makes the appended Intervalo entries come
        ' out in sqIntervalo order.
        strSQL = strSQL & " Order By MA.cdAfastamento, MAI.sqIntervalo"

        Dim rdoHist As DAORecordset
        If Not supCreateRecordset(strSQL, 0, Nothing, glbDataBaseWorkODBC, 2, glbPlataforma, rdoHist) Then
            Return False
        End If

        ' A code with no rows in the chosen vigência keeps its reset slot: default fields and an
        ' Intervalo array holding only index 0.
        Do While Not rdoHist.EOF
            ' The row's code selects the slot. A code larger than the size found by the first
            ' query would fall outside the array.
            With ArrayMAI(CInt(rdoHist("cdAfastamento").Value))
                .cdAfastamento = CShort(rdoHist("cdAfastamento").Value)
                ' Reason-level fields repeat on every interval row of the same code, so they are
                ' simply reassigned on each row. NULLs become 0 for these three flags.
                .nrDiasReincidenciaAfast = If(IsNull(rdoHist("nrDiasReincidenciaAfast").Value), 0, rdoHist("nrDiasReincidenciaAfast").Value)
                .inConsideraCIDAfastamento = If(IsNull(rdoHist("inConsideraCIDAfastamento").Value), 0, rdoHist("inConsideraCIDAfastamento").Value)
                .inAuxilioDoencaINSS = If(IsNull(rdoHist("inAuxilioDoencaINSS").Value), 0, rdoHist("inAuxilioDoencaINSS").Value)
                ' The next free index is one past the current upper bound, so the first interval
                ' of a code goes to index 1, the second to 2, and so on.
                iSub = CShort(VB6ArrayMethods.UBound6(ArrayMAI(CInt(rdoHist("cdAfastamento").Value)).Intervalo, 1) + 1)
                ' Preserve keeps the intervals already appended for this code while the array
                ' grows by one.
                ReDim Preserve .Intervalo(iSub)
                .Intervalo(iSub).sqIntervalo = CShort(rdoHist("sqIntervalo").Value)
                .Intervalo(iSub).NrDiasDe = CShort(rdoHist("NrDiasDe").Value)
                .Intervalo(iSub).NrDiasAte = CShort(rdoHist("NrDiasAte").Value)
                .Intervalo(iSub).inContaAte31 = CShort(rdoHist("inContaAte31").Value)

            End With
            rdoHist.MoveNext()
        Loop
        rdoHist.Close()

        ' Reaching here means both queries opened; it says nothing about whether any rows were
        ' found for parData.
        Return True

    End Function
	
	
	
	''' <summary>
	''' Builds the two vigência work tables once and fills them. Returns True if the first table
	''' already exists, or when the whole build completes. Returns False when a create, alter or
	''' source query fails.
	''' </summary>
	Function RefazHistoricoAfastamentoIntervalo_VIGENCIA() As Boolean
        Dim strSQL As String
        ' Looks the name up among user tables in sysobjects. The result is read from glbSnapShot,
        ' since no recordset variable is passed.
        strSQL = "Select name from sysobjects where type = 'U' and name = '" & glbTabelaWork1 & "'"
		' Assigning the function name first means every Exit Function below returns False.
		RefazHistoricoAfastamentoIntervalo_VIGENCIA = False
        If supCreateRecordset(strSQL, 0, Nothing, glbDataBaseWorkODBC, 2, glbPlataforma) Then
            ' Any row means the first work table already exists, and the whole rebuild is skipped.
            ' Changes to the table layouts below therefore only take effect where that table is
            ' absent. Only glbTabelaWork1 is checked, not glbTabelaWork2.
            If glbSnapShot.EOF = False Then
                glbSnapShot.Close()
                RefazHistoricoAfastamentoIntervalo_VIGENCIA = True
                Exit Function
            End If
            glbSnapShot.Close()
		End If
		
		' Reason-level work table, one row per vigência date and reason code. inAuxilioDoencaINSS
		' is the only NOT NULL column beyond the key, so the source rows must supply it.
		strSQL = "CREATE TABLE " & glbTabelaWork1 & " ("
		strSQL = strSQL & " DT_VIGENCIA DATE NOT NULL,"
		strSQL = strSQL & " cdAfastamento int NOT NULL,"
		strSQL = strSQL & " dsAfastamento varchar (30) NULL,"
		strSQL = strSQL & " cdTipoMedia int NULL,"
		strSQL = strSQL & " inSexo varchar (1) NULL,"
		strSQL = strSQL & " cdVerbaAfastamentoAno int NULL,"
		strSQL = strSQL & " nrMesCalculo int NULL,"
		strSQL = strSQL & " inBloqueioMvtoAfast varchar (1) NULL,"
		strSQL = strSQL & " inPagaSalFamInicio varchar (1) NULL,"
		strSQL = strSQL & " inAfastMaternidadeFundoPrev int NULL,"
		strSQL = strSQL & " inMovimentoCedencia smallint NULL,"
        strSQL = strSQL & " nrOcorrencias smallint NULL,"
        strSQL = strSQL & " inAcaoOcorrencias smallint NULL,"
        strSQL = strSQL & " inConsideraCIDAfastamento smallint NULL,"
        strSQL = strSQL & " inAuxilioDoencaINSS smallint NOT NULL,"
        strSQL = strSQL & " cdSefipReincidencia varchar (4) NULL,"
        strSQL = strSQL & " inParticipaSefip  smallint NULL,"
        strSQL = strSQL & " nrDiasReincidenciaAfast smallint NULL)"
		
		
        ' Returning here leaves any table created so far in place. A later call would then find
        ' glbTabelaWork1 and skip the build.
        If Not supCreateRecordset(strSQL, 0, Nothing, glbDataBaseWorkODBC, 4, glbPlataforma) Then
            Exit Function
		End If
		
		' The primary key on (DT_VIGENCIA, cdAfastamento) rejects a second row for the same code
		' and date. This is what makes the insert batches below conflict if two of them use the
		' same vigência date for one code.
		strSQL = "ALTER TABLE " & glbTabelaWork1 & " WITH NOCHECK ADD"
        strSQL = strSQL & " CONSTRAINT PK_" & glbTabelaWork1 & " PRIMARY KEY CLUSTERED"
		strSQL = strSQL & " (DT_VIGENCIA,cdAfastamento)"
		strSQL = strSQL & " ON [PRIMARY]"
		
        If Not supCreateRecordset(strSQL, 512, Nothing, glbDataBaseWorkODBC, 4, glbPlataforma) Then
            Exit Function
		End If
		
		' Interval-level work table, keyed by vigência date, reason code and interval sequence. It
		' matches the join and ordering used by RefazHistoricoAfastamentoIntervalo_CarregaArray.
		strSQL = "CREATE TABLE " & glbTabelaWork2 & " ("
		strSQL = strSQL & " DT_VIGENCIA DATE NOT NULL,"
		strSQL = strSQL & " cdAfastamento int NOT NULL,"
		strSQL = strSQL & " sqIntervalo int NOT NULL,"
		strSQL = strSQL & " nrDiasDe int NOT NULL,"
        strSQL = strSQL & " nrDiasAte int NULL,"
        strSQL = strSQL & " inPagaProporcionalV varchar(1) NULL,"
		strSQL = strSQL & " inPerdeVAleTransporte varchar(1) NULL,"
		strSQL = strSQL & " inPerdeTempoServico varchar(1) NULL,"
		strSQL = strSQL & " inPerdeFerias varchar(1) NULL,"
		strSQL = strSQL & " inPerde13Sal varchar(1) NULL,"
		strSQL = strSQL & " inPagaProporcional varchar(1) NULL,"
		strSQL = strSQL & " inPerdeAdiantamento varchar(1) NULL,"
		strSQL = strSQL & " inPerdeContribSindical varchar(1) NULL,"
		strSQL = strSQL & " cdFGTS varchar(4) NULL,"
		strSQL = strSQL & " inSuspendeFerias varchar(1) NULL,"
		strSQL = strSQL & " inGeraVacancia varchar(1) NULL,"
		strSQL = strSQL & " inDeduzHorasTrab varchar(1) NULL,"
		strSQL = strSQL & " cdRais int NULL,"
		strSQL = strSQL & " inAvaliacao varchar(1) NULL,"
		strSQL = strSQL & " cdFGTSRetorno varchar(4) NULL,"
		strSQL = strSQL & " inInterrompeFerias varchar(1) NULL,"
		strSQL = strSQL & " cdVerbaHorasDia int NULL,"
		strSQL = strSQL & " cdVerbaHorasExced int NULL,"
		strSQL = strSQL & " cdVerbaHorasNot int NULL,"
        strSQL = strSQL & " cdVerbaHorasNotExced int NULL,"
        strSQL = strSQL & " inNaoAlteraPeriodoFerias int NULL,"
        strSQL = strSQL & " inContaAte31 int NULL,"
        strSQL = strSQL & " inContaFevAte30 int NULL)"
		
		
        If Not supCreateRecordset(strSQL, 0, Nothing, glbDataBaseWorkODBC, 4, glbPlataforma) Then
            Exit Function
		End If
		
		' The three-part key allows many intervals per code and date, but only one row per
		' sqIntervalo.
		strSQL = "ALTER TABLE " & glbTabelaWork2 & " WITH NOCHECK ADD"
        strSQL = strSQL & " CONSTRAINT PK_" & glbTabelaWork2 & " PRIMARY KEY CLUSTERED"
		strSQL = strSQL & " (DT_VIGENCIA,cdAfastamento, sqIntervalo)"
		strSQL = strSQL & " ON [PRIMARY]"
		
        If Not supCreateRecordset(strSQL, 512, Nothing, glbDataBaseWorkODBC, 4, glbPlataforma) Then
            Exit Function
        End If

        Dim rdoHistorico As DAORecordset
        ' The live reason rows are copied under 06/18/2015, the newest vigência, so any date from
        ' then on loads the current settings.
        If Not supCreateRecordset("Select * from motivoAfastamento", 0, Nothing, glbDatabaseEmpresaODBC, 2, glbPlataforma, rdoHistorico) Then
            Return False
        End If
        ' The helper's result is not checked, so an insert problem does not stop the build or
        ' change the return value.
        RefazHistoricoAfastamentoIntervalo_VIGENCIA_insert(rdoHistorico, "MotivoAfastamento", "06/18/2015")
        rdoHistorico.Close()

        If Not supCreateRecordset("Select * from motivoafastamentointervalo", 0, Nothing, glbDatabaseEmpresaODBC, 2, glbPlataforma, rdoHistorico) Then
            Return False
        End If
        RefazHistoricoAfastamentoIntervalo_VIGENCIA_insert(rdoHistorico, "MotivoAfastamentoIntervalo", "06/18/2015")
        rdoHistorico.Close()

        'Para aqueles que não tem histórico - usa a tabela Motivo historico com data de 01/02/2015           
        strSQL = "Select * from MOTIVOAFASTAMENTO_HISTORICO MAH" & _
                 " Where" & _
                 " MAH.nrAno =" & _
                 " (select top 1 nrAno from MOTIVOAFASTAMENTO_HISTORICO MAIHFEV" & _
                 " Where MAIHFEV.cdAfastamento = MAH.cdAfastamento" & _
                 " AND (((MAIHFEV.nrAno <= 2015) and (MAIHFEV.nrMes < 02)) OR (MAIHFEV.nrAno < 2015))" & _
                 " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)" & _
                 " and MAH.nrMes =" & _
                 " (select top 1 nrMes from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIHFEV" & _
                 " Where MAIHFEV.cdAfastamento = MAH.cdAfastamento" & _
                 " AND (((MAIHFEV.nrAno <= 2015) and (MAIHFEV.nrMes <= 02)) OR (MAIHFEV.nrAno < 2015))" & _
                 " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)"
        ' For the 01/01/1900 vigência, each code takes its newest history row dated before the
        ' March cutoff. The year and the month are each picked by a separate TOP 1 subquery
        ' ordered newest first. The year is limited to months before 02, and the month to months
        ' up to 02.
        If Not supCreateRecordset(strSQL, 0, Nothing, glbDatabaseEmpresaODBC, 2, glbPlataforma, rdoHistorico) Then
            Return False
        End If
        ' 01/01/1900 serves as the earliest vigência, so any parData before 03/01/2015 resolves to
        ' these rows.
        RefazHistoricoAfastamentoIntervalo_VIGENCIA_insert(rdoHistorico, "MotivoAfastamento", "01/01/1900")
        rdoHistorico.Close()

        ' Worked case: for one code and interval with history rows 2014/11, 2015/01 and 2015/03,
        ' the year subquery drops 2015/03 and returns 2015. The month subquery returns 01, so the
        ' 2015/01 row is copied. With only 2014/11 present, that row is copied.
        strSQL = "Select * from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIH" & _
                 " Where" & _
                 " MAIH.nrAno =" & _
                 " (select top 1 nrAno from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIHFEV" & _
                 " Where MAIHFEV.cdAfastamento = MAIH.cdAfastamento" & _
                 " and MAIHFEV.sqIntervalo =  MAIH.sqIntervalo" & _
                 " AND (((MAIHFEV.nrAno <= 2015) and (MAIHFEV.nrMes < 02)) or (MAIHFEV.nrAno < 2015))" & _
                 " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)" & _
                 " and MAIH.nrMes =" & _
                 " (select top 1 nrMes from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIHFEV" & _
                 " Where MAIHFEV.cdAfastamento = MAIH.cdAfastamento" & _
                 " and MAIHFEV.sqIntervalo =  MAIH.sqIntervalo" & _
                 " AND (((MAIHFEV.nrAno <= 2015) and (MAIHFEV.nrMes <= 02)) or (MAIHFEV.nrAno < 2015))" & _
                 " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)"
        ' The interval subqueries also match on sqIntervalo, so each interval of a code is chosen
        ' on its own history.
        If Not supCreateRecordset(strSQL, 0, Nothing, glbDatabaseEmpresaODBC, 2, glbPlataforma, rdoHistorico) Then
            Return False
        End If
        ' Interval rows use the same 01/01/1900 date as their reason rows, so the loader's join on
        ' cdAfastamento and dt_vigencia pairs them.
        RefazHistoricoAfastamentoIntervalo_VIGENCIA_insert(rdoHistorico, "MotivoAfastamentoIntervalo", "01/01/1900")
        rdoHistorico.Close()

        'Para aqueles com vigencia em MAR/2015
        strSQL = "Select * from MOTIVOAFASTAMENTO_HISTORICO MAH" & _
                 " Where" & _
                 " MAH.nrAno =" & _
                 " (select top 1 nrAno from MOTIVOAFASTAMENTO_HISTORICO MAIHFEV" & _
                 " Where MAIHFEV.cdAfastamento = MAH.cdAfastamento" & _
                 " AND ((MAIHFEV.nrAno = 2015) and (MAIHFEV.nrMes = 03))" & _
                 " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)" & _
                 " and MAH.nrMes =" & _
                 " (select top 1 nrMes from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIHFEV" & _
                 " Where MAIHFEV.cdAfastamento = MAH.cdAfastamento" & _
                 " AND ((MAIHFEV.nrAno = 2015) and (MAIHFEV.nrMes = 03))" & _
                 " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)"
        ' For March 2015, only history rows dated exactly 2015/03 qualify. A code with no such row
        ' contributes nothing to this vigência.
        If Not supCreateRecordset(strSQL, 0, Nothing, glbDatabaseEmpresaODBC, 2, glbPlataforma, rdoHistorico) Then
            Return False
        End If
        ' Each month from March to June 2015 becomes the vigência starting on the first day of
        ' that month.
        RefazHistoricoAfastamentoIntervalo_VIGENCIA_insert(rdoHistorico, "MotivoAfastamento", "03/01/2015")
        rdoHistorico.Close()

        strSQL = "Select * from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIH" & _
                 " Where" & _
                 " MAIH.nrAno =" & _
                 " (select top 1 nrAno from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIHFEV" & _
                 " Where MAIHFEV.cdAfastamento = MAIH.cdAfastamento" & _
                 " and MAIHFEV.sqIntervalo =  MAIH.sqIntervalo" & _
                 " AND ((MAIHFEV.nrAno = 2015) and (MAIHFEV.nrMes = 03))" & _
                 " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)" & _
                 " and MAIH.nrMes =" & _
                 " (select top 1 nrMes from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIHFEV" & _
                 " Where MAIHFEV.cdAfastamento = MAIH.cdAfastamento" & _
                 " and MAIHFEV.sqIntervalo =  MAIH.sqIntervalo" & _
                 " AND ((MAIHFEV.nrAno = 2015) and (MAIHFEV.nrMes = 03))" & _
                 " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)"

        ' Same exact-month filter applied per interval, copied under 03/01/2015.
        If Not supCreateRecordset(strSQL, 0, Nothing, glbDatabaseEmpresaODBC, 2, glbPlataforma, rdoHistorico) Then
            Return False
        End If
        RefazHistoricoAfastamentoIntervalo_VIGENCIA_insert(rdoHistorico, "MotivoAfastamentoIntervalo", "03/01/2015")
        rdoHistorico.Close()

        'Para aqueles com vigencia em ABR/2015
        strSQL = "Select * from MOTIVOAFASTAMENTO_HISTORICO MAH" & _
                 " Where" & _
                 " MAH.nrAno =" & _
                 " (select top 1 nrAno from MOTIVOAFASTAMENTO_HISTORICO MAIHFEV" & _
                 " Where MAIHFEV.cdAfastamento = MAH.cdAfastamento" & _
                 " AND ((MAIHFEV.nrAno = 2015) and (MAIHFEV.nrMes = 04))" & _
                 " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)" & _
                 " and MAH.nrMes =" & _
                 " (select top 1 nrMes from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIHFEV" & _
                 " Where MAIHFEV.cdAfastamento = MAH.cdAfastamento" & _
                 " AND ((MAIHFEV.nrAno = 2015) and (MAIHFEV.nrMes = 04))" & _
                 " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)"
        ' The April batch repeats the March pattern with month 04.
        If Not supCreateRecordset(strSQL, 0, Nothing, glbDatabaseEmpresaODBC, 2, glbPlataforma, rdoHistorico) Then
            Return False
        End If
        RefazHistoricoAfastamentoIntervalo_VIGENCIA_insert(rdoHistorico, "MotivoAfastamento", "04/01/2015")
        rdoHistorico.Close()

        strSQL = "Select * from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIH" & _
                 " Where" & _
                 " MAIH.nrAno =" & _
                 " (select top 1 nrAno from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIHFEV" & _
                 " Where MAIHFEV.cdAfastamento = MAIH.cdAfastamento" & _
                 " and MAIHFEV.sqIntervalo =  MAIH.sqIntervalo" & _
                 " AND ((MAIHFEV.nrAno = 2015) and (MAIHFEV.nrMes = 04))" & _
                 " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)" & _
                 " and MAIH.nrMes =" & _
                 " (select top 1 nrMes from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIHFEV" & _
                 " Where MAIHFEV.cdAfastamento = MAIH.cdAfastamento" & _
                 " and MAIHFEV.sqIntervalo =  MAIH.sqIntervalo" & _
                 " AND ((MAIHFEV.nrAno = 2015) and (MAIHFEV.nrMes = 04))" & _
                 " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)"

        If Not supCreateRecordset(strSQL, 0, Nothing, glbDatabaseEmpresaODBC, 2, glbPlataforma, rdoHistorico) Then
            Return False
        End If
        RefazHistoricoAfastamentoIntervalo_VIGENCIA_insert(rdoHistorico, "MotivoAfastamentoIntervalo", "04/01/2015")
        rdoHistorico.Close()

        'Para aqueles com vigencia em MAI/2015
        strSQL = "Select * from MOTIVOAFASTAMENTO_HISTORICO MAH" & _
                 " Where" & _
                 " MAH.nrAno =" & _
                 " (select top 1 nrAno from MOTIVOAFASTAMENTO_HISTORICO MAIHFEV" & _
                 " Where MAIHFEV.cdAfastamento = MAH.cdAfastamento" & _
                 " AND ((MAIHFEV.nrAno = 2015) and (MAIHFEV.nrMes = 05))" & _
                 " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)" & _
                 " and MAH.nrMes =" & _
                 " (select top 1 nrMes from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIHFEV" & _
                 " Where MAIHFEV.cdAfastamento = MAH.cdAfastamento" & _
                 " AND ((MAIHFEV.nrAno = 2015) and (MAIHFEV.nrMes = 05))" & _
                 " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)"
        ' The May batch repeats the pattern with month 05.
        If Not supCreateRecordset(strSQL, 0, Nothing, glbDatabaseEmpresaODBC, 2, glbPlataforma, rdoHistorico) Then
            Return False
        End If
        RefazHistoricoAfastamentoIntervalo_VIGENCIA_insert(rdoHistorico, "MotivoAfastamento", "05/01/2015")
        rdoHistorico.Close()

        strSQL = "Select * from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIH" & _
                 " Where" & _
                 " MAIH.nrAno =" & _
                 " (select top 1 nrAno from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIHFEV" & _
                 " Where MAIHFEV.cdAfastamento = MAIH.cdAfastamento" & _
                 " and MAIHFEV.sqIntervalo =  MAIH.sqIntervalo" & _
                 " AND ((MAIHFEV.nrAno = 2015) and (MAIHFEV.nrMes = 05))" & _
                 " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)" & _
                 " and MAIH.nrMes =" & _
                 " (select top 1 nrMes from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIHFEV" & _
                 " Where MAIHFEV.cdAfastamento = MAIH.cdAfastamento" & _
                 " and MAIHFEV.sqIntervalo =  MAIH.sqIntervalo" & _
                 " AND ((MAIHFEV.nrAno = 2015) and (MAIHFEV.nrMes = 05))" & _
                 " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)"

        If Not supCreateRecordset(strSQL, 0, Nothing, glbDatabaseEmpresaODBC, 2, glbPlataforma, rdoHistorico) Then
            Return False
        End If
        RefazHistoricoAfastamentoIntervalo_VIGENCIA_insert(rdoHistorico, "MotivoAfastamentoIntervalo", "05/01/2015")
        rdoHistorico.Close()

        'Para aqueles com vigencia em JUN/2015
        strSQL = "Select * from MOTIVOAFASTAMENTO_HISTORICO MAH" & _
                 " Where" & _
                 " MAH.nrAno =" & _
                 " (select top 1 nrAno from MOTIVOAFASTAMENTO_HISTORICO MAIHFEV" & _
                 " Where MAIHFEV.cdAfastamento = MAH.cdAfastamento" & _
                 " AND ((MAIHFEV.nrAno = 2015) and (MAIHFEV.nrMes = 06))" & _
                 " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)" & _
                 " and MAH.nrMes =" & _
                 " (select top 1 nrMes from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIHFEV" & _
                 " Where MAIHFEV.cdAfastamento = MAH.cdAfastamento" & _
                 " AND ((MAIHFEV.nrAno = 2015) and (MAIHFEV.nrMes = 06))" & _
                 " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)"
        ' The June batch repeats the pattern with month 06, under 06/01/2015. This sits before the
        ' 06/18/2015 copy of the live tables.
        If Not supCreateRecordset(strSQL, 0, Nothing, glbDatabaseEmpresaODBC, 2, glbPlataforma, rdoHistorico) Then
            Return False
        End If
        RefazHistoricoAfastamentoIntervalo_VIGENCIA_insert(rdoHistorico, "MotivoAfastamento", "06/01/2015")
        rdoHistorico.Close()

        strSQL = "Select * from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIH" & _
                 " Where" & _
                 " MAIH.nrAno =" & _
                 " (select top 1 nrAno from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIHFEV" & _
                 " Where MAIHFEV.cdAfastamento = MAIH.cdAfastamento" & _
                 " and MAIHFEV.sqIntervalo =  MAIH.sqIntervalo" & _
                 " AND ((MAIHFEV.nrAno = 2015) and (MAIHFEV.nrMes = 06))" & _
                 " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)" & _
                 " and MAIH.nrMes =" & _
                 " (select top 1 nrMes from MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAIHFEV" & _
                 " Where MAIHFEV.cdAfastamento = MAIH.cdAfastamento" & _
                 " and MAIHFEV.sqIntervalo =  MAIH.sqIntervalo" & _
                 " AND ((MAIHFEV.nrAno = 2015) and (MAIHFEV.nrMes = 06))" & _
                 " order by MAIHFEV.nrAno desc, MAIHFEV.nrMes desc)"

        If Not supCreateRecordset(strSQL, 0, Nothing, glbDatabaseEmpresaODBC, 2, glbPlataforma, rdoHistorico) Then
            Return False
        End If
        RefazHistoricoAfastamentoIntervalo_VIGENCIA_insert(rdoHistorico, "MotivoAfastamentoIntervalo", "06/01/2015")
        rdoHistorico.Close()

        ' Called once for each dated history batch, oldest first. 06/18/2015 is not passed. As
        ' with the insert helper, the return values are not checked.
        RefazHistoricoAfastamentoIntervalo_VIGENCIA_ANTERIOR("01/01/1900")
        RefazHistoricoAfastamentoIntervalo_VIGENCIA_ANTERIOR("03/01/2015")
        RefazHistoricoAfastamentoIntervalo_VIGENCIA_ANTERIOR("04/01/2015")
        RefazHistoricoAfastamentoIntervalo_VIGENCIA_ANTERIOR("05/01/2015")
        RefazHistoricoAfastamentoIntervalo_VIGENCIA_ANTERIOR("06/01/2015")

        ' True is returned whether or not any history rows were found for the dated batches.
        Return True

    End Function

End Module
