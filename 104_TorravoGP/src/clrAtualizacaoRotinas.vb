' Holds the shared state of a batch routine that works across grouped company databases and
' computes yearly figures for DIRF and RAIS. AbreBancoOutrasEmpresas checks that the database of
' the grouped company (LoccdEmpresaOutra) exists on the server, opens it over ODBC and compares
' its version. When the DIRF box is checked, it also refuses to go on if the current company is
' grouped under that other company. Failures are reported through locErroAcesso.
' ApuraHorasRepousoRais calls CarregarEscala to fill locEscalas with the rest and holiday days of
' one calendar and schedule, then sums their hours for one month. It needs snpFunc positioned on
' an employee and locAnoBase set first.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VB = Microsoft.VisualBasic

Partial Public Class clrAtualizacaoRotinas
    Inherits SUControlador
	
    ''' <summary>
    ''' Recordsets held across calls. snpFunc must point at the current employee, because
    ''' ApuraHorasRepousoRais reads dtAdmissao and dtRescisao from it.
    ''' </summary>
    Private snpWk As DAORecordset
    Private snpEmpresasAgrupadas As DAORecordset
    Private snpFunc As DAORecordset
    Private snpTopico As DAORecordset
	
    ''' <summary>
    ''' Base year of the run. It filters the dates in ApuraHorasRepousoRais, the calendar query in
    ''' CarregarEscala and the EmpresaAgrupadaDirf query.
    ''' </summary>
    Private locAnoBase As Short
    Private locData As Object
    Private locPrimeiraVez As Short
    Private locTabelaWork As Object
    Private locdtRescisao As String
	
    Private locCancela As Boolean
    Private locValor As Double
    Private LocDtFim As String
    Private LocDtInicio As String
	
    Private locContador As Double
    Private LocContador1 As Double
    Private locContador2 As Double
    Private locContador3 As Double
	
    Private locqtDep As Double
    Private locCdVerba1142 As Short
    Private locCdVerba1143 As Short
    Private loccdVerba As Short
	
    Private locMes As Short
	
    Private locDtPagtoAnt As String
    Private locDtCompAnt As String
    Private locVl1377 As Double
    Private locVl3120 As Double
    Private LoctpCalculoAnt As Short
    Private LocVlVerbaMes() As Decimal
    Private LocVLMes() As Decimal
    Private LocVLMesTopico31() As Decimal
    Private LocVLMes1377() As Decimal
    Private LocVLMesTopico47() As Decimal
    Private locDtMesAdDecimo As Short
    Private locDtMesDecimo As Short
    Private LocVLDecimo As Decimal
    Private locVlAdDecimo As Decimal
    Private locVlTotal As Decimal
    Private locVlAvisoPrevio As Decimal
    Private locVlSalario As Decimal
    Private locVlFeriasIndenizadas As Decimal
    Private locVlBancoHoras As Decimal
    Private locQtBancoHoras As Short
    Private locVlDissidioColetivo As Decimal
    Private locQtDissidioColetivo As Short
    Private locVlGratificacoes As Decimal
    Private locQtGratificacoes As Short
    Private locVlMultaRescisao As Decimal
    Private locVlContAssociativa1 As Decimal
    Private locVlContAssociativa2 As Decimal
    Private locVlContSindical As Decimal
    Private locVlContAssistencial As Decimal
    Private locVlContConfederativa As Decimal
	
    Private locVlHorasMes() As Short
    Private locMesiniAssociativa1 As Short
    Private locMesIniAssociativa2 As Short
    Private locMesIniSindical As Short
    Private locMesIniAssistencial As Short
    Private locMesIniConfederativa As Short
    Private locMesFimAssociativa1 As Short
    Private locMesFimAssociativa2 As Short
    Private locMesFimSindical As Short
    Private locMesFimAssistencial As Short
    Private locMesFimConfederativa As Short
	
    Private locSQL As String
    Private locTemDirf As Short
    Private locTemRais As Short
    Private locHoraInicio As String
    Private locEmpresaAgrupada() As Short
    Private locEmpresaAgrupadaDirf() As Short
    Private locEmpresaAgrupadaRais() As Short
    Private locinProcesso() As VB6FixedString_1
    Private LoccdEmpresaOutra As Short
    Private LoccdEmpresa As Short
    ''' <summary>
    ''' Set to 0 at the start of AbreBancoOutrasEmpresas and to -1 when the other company's database
    ''' is missing or its version differs.
    ''' </summary>
    Private locErroAcesso As Short
    ''' <summary>
    ''' Workspace and ODBC database handles for the other grouped company, opened and closed inside
    ''' AbreBancoOutrasEmpresas.
    ''' </summary>
    Private locWorkSpaceEmpresa As DAOWorkspace
    Private LocDataBaseEmpresa As DAODatabase
    Private LocDataBaseEmpresaODBC As DAODatabase
    Private locProcessando As String
    Private locAnoRais As Short
    Private locAnoDirf As Short
    Private x As Short
    Private LocNaoTransita13Folha As Object
    Private LocNaoTransitaRescisao As Object
    Private locValor1114IRAdto() As Double
    Private locVl1299() As Double
    Private locVl1158() As Double
    Private locVl1197() As Double
    Private locCdVerba1114 As Short
    Private locArrayCategoria() As VB6FixedString_1
    Private locArraySubTopico() As VB6FixedString_1
	
    Private locVerba13_134 As Short
    Private locVerba13_135 As Short
    Private locVerba13_136 As Short
    Private locVerba13_137 As Short
    Private locVerba13_138 As Short
    Private locVerba13_139 As Short
    Private locVerba13_142 As Short
    Private locVerba13_143 As Short
    Private locVerba13_144 As Short
    Private locVerba13_145 As Short
    Private locVerba13_151 As Short
    Private locTimeFim As String
    Private locTotSeg As Decimal
    Private locTotMin As Decimal
    Private locTotHor As Decimal
    Private locCdPessoaAnt As Double
	
    Private LocDataBaseEmpresaAux As DAODatabase
    Private LocDataBaseEmpresaAuxODBC As DAODatabase
    Private locCount1 As Short
    Private locUser As String
    Private locinTopico1 As Short
    Private LocinTopico2 As Short
    Private LocinTopico3 As Short
    Private LocinTopico4 As Short
    Private LocinTopico5 As Short
    Private LocinTopico7 As Short
    Private LocinTopico8 As Short
    Private LocinTopico9 As Short
    Private LocinTopico10 As Short
    Private LocinTopico11 As Short
    Private LocinTopico12 As Short
    Private LocinTopico13 As Short
    Private LocinTopico14 As Short
    Private LocinTopico15 As Short
    Private LocinTopico16 As Short
    Private LocinTopico17 As Short
    Private snpFicha As DAORecordset
    Private LocControleIndice() As Short
    Private LocIndicador901() As Double
    Private locALES As Short
    Private locAviso As String
    Private LocMantemFormAberto As Boolean
    Private locFichaFinanceiraDirf As Object
    Private locFichaFinanceiraRAIS As Object
    Private locTabelaValidaRAIS As Object
    Private locTabelaValidaDIRF As Object
    Private snpAposent As DAORecordset
	
    Private _Processo As String
    ''' <summary>
    ''' Indexed by calendar (filial), schedule (escala) and a 1-based sequence of days.
    ''' CarregarEscala resizes it for a single filial and escala, so only that pair holds data after
    ''' a load.
    ''' </summary>
    Private locEscalas(,,) As locTipoEscalas
	
    Private loctpRegimeIRCaixa As Boolean
    Private locPassou As Boolean
    Private locErroTopicoAgrupada As Boolean

    Public WithEvents chkDIRF As SUControls.ISUCheckBox
    Public WithEvents lblMensagem As SUControls.ISULabel

    Public Property Processo As String
        Get
            Return _Processo
        End Get
        Set(ByVal value As String)
            _Processo = value
        End Set
    End Property
	
    ' Abre o banco de dados das demais empresas agrupadas
    Private Sub AbreBancoOutrasEmpresas()
        Dim snpVerificaDirf As DAORecordset
		
        locErroAcesso = 0
		
        ' Errors are cleared and then ignored from here on. A failing ChDir or DAO call does not
        ' stop the routine; execution just carries on to the next line.
        VB.Err.Number = 0
        On Error Resume Next
        ' The folder name is the company code padded to four digits, so 12 becomes "0012". A
        ' backslash is added only when the configured path does not already end in one.
        ChDir(glbPathDatabase & If(VB.Right(glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(LoccdEmpresa, "0000", 0, 0))
		
        ' Abre Banco da Empresa a ser agrupada
		
        glbItemSelect = TraduzBancoDadosINI(LoccdEmpresaOutra, "")
        ' Single quotes in the database name are doubled so the name stays inside the SQL literal,
        ' for example O'X becomes 'O''X'. Both sides are upper-cased so the match ignores case.
        glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & UCase(Replace(CStr(glbItemSelect), "'", "''")) & "'"
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then Exit Sub
		
        ' No row in the server catalog means the other company's database does not exist, so
        ' access is flagged as failed.
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            If Not LocDataBaseEmpresa Is Nothing Then LocDataBaseEmpresa.Close()
            locErroAcesso = -1
        Else
            glbSnapShot.Close()
            locWorkSpaceEmpresa = VB6Methods.DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)
			
            If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(CStr(glbItemSelect)), "ODBC", LocDataBaseEmpresaODBC) Then
                Exit Sub
            End If
			
            ' In DAO a QueryTimeout of 0 means queries on this connection never time out.
            LocDataBaseEmpresaODBC.QueryTimeout = 0
			
            ' Verifica a Versao Do Banco de Dados
            If RetornaVersao() <> 5220100 Then
                supSMsgBox("Versão da empresa " & VB6Methods.Format6(LoccdEmpresa, "000", 0, 0) & " é diferente da empresa Agrupadora", 48)
                locErroAcesso = -1
            Else
                If chkDIRF.Value = 1 Then
                    ' Verifica Se a Que esta mandando Dirf não é agrupada na outra a qual ela tambem manda
                    glbSQL = "Select cdEmpresaAgrupada, InEmpresaAgrupadora from EmpresaAgrupadaDirf where " & "dtAnoBase =" & locAnoBase
                    If Not supCreateRecordset(glbSQL, 0, LocDataBaseEmpresa, LocDataBaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, snpVerificaDirf) Then Exit Sub
                    Do While Not snpVerificaDirf.EOF
                        ' A row naming the current company as grouped, while not being the
                        ' grouping company, means the other company controls this company's DIRF.
                        ' The sub then leaves without changing locErroAcesso.
                        If snpVerificaDirf("cdempresaAgrupada").Value = LoccdEmpresa And Not snpVerificaDirf("InEmpresaAgrupadora").Value Then
                            lblMensagem.Caption = "Boqueado"
                            supSMsgBox("Processo DIRF bloqueado porque a empresa está agrupada na " & LTrim(CStr(LoccdEmpresaOutra)) & ". O processo é controlado e efetuado lá.", 16)
                            snpVerificaDirf.Close()
                            Exit Sub
                        End If
                        snpVerificaDirf.MoveNext()
                    Loop 
					
                    snpVerificaDirf.Close()
                End If
				
                ' On the normal path both handles are closed before returning, so this routine
                ' checks access rather than leaving the other database open.
                If Not LocDataBaseEmpresa Is Nothing Then LocDataBaseEmpresa.Close()
                LocDataBaseEmpresaODBC.Close()
            End If
        End If
	End Sub
	
	' ----------------------------------------------------------------------------------------------
	' Procedimento para apurar a quantidade de horas vendidas pelo funcionário devido o repouso
	' semanal remunerado RAIS
	' ----------------------------------------------------------------------------------------------
	Private Function ApuraHorasRepousoRais(ByVal PFilial As Short, ByVal PEscala As Short, ByVal PMes As Short, ByVal PDataDe As String, ByVal PDataAte As String, ByVal PFerias As Boolean) As Double
		Dim i As Short
		Dim LocDataInicio As Short
		Dim LocDataFim As Short
		Dim LocDataAdmissao As Short
		Dim locDataRescisao As Short
		
		' Each date below becomes a day of the month only when it falls in locAnoBase and in PMes.
		' Otherwise it stays 0, meaning "not in this month".
		ApuraHorasRepousoRais = 0
		LocDataInicio = 0
		LocDataFim = 0
		LocDataAdmissao = 0
		locDataRescisao = 0
		
		' Verifica Data de Inicio
		If VB6Methods.IsDate6(PDataDe) Then
			If Year(PDataDe) = locAnoBase And Month(PDataDe) = PMes Then
				LocDataInicio = Day(PDataDe)
			End If
		End If
		
		' Verifica Data Final
		If VB6Methods.IsDate6(PDataAte) Then
			If Year(PDataAte) = locAnoBase And Month(PDataAte) = PMes Then
				LocDataFim = Day(PDataAte)
			End If
		End If
		
		' Se for ferias, coloca datas do mês, pois no caso de ferias rural, não está inclusa
		' no periodo de inicio e fim, e no dia que o funcionario retornar de ferias, não tem
		' direito a um dia de RSR
		If PFerias = True Then
			If LocDataInicio = 0 Then LocDataInicio = 1
			If LocDataFim = 0 Then LocDataFim = 31
		End If
		
		' Verifica Data de Admissao
		If Year(snpFunc("dtAdmissao").Value) = locAnoBase And Month(snpFunc("dtAdmissao").Value) = PMes Then
			LocDataAdmissao = Day(snpFunc("dtAdmissao").Value)
		End If
		
		' Verifica Data de Rescisao
		If Not IsNull(snpFunc("dtRescisao").Value) Then
			If Year(snpFunc("dtRescisao").Value) = locAnoBase And Month(snpFunc("dtRescisao").Value) = PMes Then
				locDataRescisao = Day(snpFunc("dtRescisao").Value)
			End If
		End If
		
		' Resetting to (0,0,0) means that if the calendar query fails, the upper bound stays 0,
		' the loop never runs and the result is 0.
		ReDim locEscalas(0, 0, 0)
		
		CarregarEscala(PFilial, PEscala, locAnoBase)
		
		' Index 0 is skipped because CarregarEscala writes the days from position 1 up to the
		' record count.
		For i = 1 To VB6ArrayMethods.UBound6(locEscalas, 3) Step 1
			With locEscalas(PFilial, PEscala, i)
				If .mes = PMes And .Dia > 0 Then
					If PFerias = True Then
						' In the vacation branch, an admission or rescission day of 0 leaves that
						' side open. Otherwise only days between admission and rescission are
						' counted.
						If (LocDataAdmissao <= .Dia Or LocDataAdmissao = 0) And (locDataRescisao >= .Dia Or locDataRescisao = 0) Then
							If .Dia < LocDataInicio Then
								ApuraHorasRepousoRais = ApuraHorasRepousoRais + .qtHorasDia
							ElseIf .Dia > LocDataFim Then 
								ApuraHorasRepousoRais = ApuraHorasRepousoRais + .qtHorasDia
							End If
						End If
					Else
						' Outside vacations the zero values are compared as they are. A day is
						' added only when it lies between the admission and rescission days
						' computed above.
						If LocDataAdmissao <= .Dia And locDataRescisao >= .Dia Then
							ApuraHorasRepousoRais = ApuraHorasRepousoRais + .qtHorasDia
						End If
					End If
				End If
			End With
		Next i
		
	End Function
	
	' -----------------------------------------------------------------------------------------------
	' Buscar Valor do Historico de Rescisao
	' -----------------------------------------------------------------------------------------------
	Private Function BuscaHistoricoRescisao(ByVal PcdMatricula As Double, ByVal pSqContrato As Short, ByVal PCampo As String) As String
		Dim locSQL As String
		Dim locValor As String
		
		' PCampo is inserted as a column name both in the SELECT and in the Fields lookup, so it
		' must be a single column of HistoricoRescisao.
		locSQL = "SELECT " & PCampo & " FROM HistoricoRescisao "
		
		locValor = ""
		
		' Not of a True result is False, which equals 0, so this branch runs only when the
		' recordset was created. Otherwise the function returns an empty string.
		If (Not supCreateRecordset(locSQL & " WHERE cdMatricula = " & PcdMatricula & " AND sqContrato = " & pSqContrato, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma)) = 0 Then
			If Not glbSnapShot.EOF Then
				' Only the first matching row is read. When no contract matches, the value stays
				' empty.
				locValor = glbSnapShot.Fields(PCampo).Value
			End If
			glbSnapShot.Close()
		End If
		
		BuscaHistoricoRescisao = CStr(locValor)
		
	End Function
	
	' ---------------------------------------------------------------------------------------
	' Carrega as escalas
	' ---------------------------------------------------------------------------------------
	Private Sub CarregarEscala(ByVal PFilial As Short, ByVal PEscala As Short, ByVal pAnoBase As Short)
        Dim snapShot As DAORecordset
		
        ' Selects the days that are rest days (tpDia 'R') or holidays (inFeriado 'S') for one
        ' calendar and schedule in the given year, ordered by date. It uses the shared locSQL
        ' field rather than a local string.
        locSQL = "SELECT DISTINCT tpCalendario AS Filial,sqContrato AS Escala,dtAfastAusen,qtUnicoHorasDia "
        locSQL += " FROM historicocalendariodia"
        locSQL += " WHERE YEAR(dtAfastAusen) = " & pAnoBase
        locSQL += " AND (tpDia = 'R' OR inFeriado = 'S')"
        locSQL += " AND tpCalendario = " & PFilial
        locSQL += " AND sqContrato = " & PEscala
        locSQL += " ORDER BY tpCalendario, sqContrato, dtAfastAusen"
        If (Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, snapShot)) = 0 Then
            Dim i As Double
            ' The third dimension is sized from RecordCount, and the rows fill positions 1 through
            ' n in date order.
            ReDim locEscalas(PFilial, PEscala, snapShot.RecordCount)
			
            i = 0
			
            Do While Not snapShot.EOF
                i = i + 1
					
                ' Only the day and month are kept. The year is already fixed by the query, and
                ' ApuraHorasRepousoRais matches on month and day.
                locEscalas(PFilial, PEscala, i).Dia = Day(snapShot("dtAfastAusen").Value)
                locEscalas(PFilial, PEscala, i).mes = Month(snapShot("dtAfastAusen").Value)
                locEscalas(PFilial, PEscala, i).qtHorasDia = snapShot("qtUnicoHorasDia").Value
					
                snapShot.MoveNext()
            Loop 
				
            snapShot.Close()
        End If
    End Sub

End Class
