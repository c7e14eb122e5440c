' Supports the payroll calculation with several steps. It rebuilds and resets the absence-group
' table held in the last glbFerias entry. For multi-contract employees, it moves a rounding gap of
' up to 0.10 into verba 1110 or 1160 and spreads the same amount into the linked accounting
' verbas. It prepares the calendar matrices and the day id for glcDataCalculo, and it stops the
' run when double-vacation verbas have no configuration. The routines share module-wide state:
' glbFerias, arrayVerbaFicha reached through arrayVerbaApontador by verba code, sncFuncionario for
' the current employee, and the glbSQL text that most queries are built in.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary

Partial Module modCALCULO
	
	''' <summary>
	''' Zeroes the day counters of the groups in the last glbFerias entry so they can be recounted
	''' without reloading the groups. Slot 0 of A_Grupo and of each Motivo array is a placeholder
	''' and is skipped. The group counters and A_NrDiasAfastamento are cleared inside the inner
	''' loop, so they are reset only for groups whose Motivo array has an element above index 0.
	''' </summary>
	Private Function Refaz_Zera_Grupo() As Object
		Dim locGlfCt As Short
		Dim LocBnCtGrupo As Short
		Dim LocBnCtMotivoItem As Short
		
		locGlfCt = VB6ArrayMethods.UBound6(glbFerias, 1)
		For LocBnCtGrupo = 1 To VB6ArrayMethods.UBound6(glbFerias(locGlfCt).A_Grupo, 1)
			For LocBnCtMotivoItem = 1 To VB6ArrayMethods.UBound6(glbFerias(locGlfCt).A_Grupo(LocBnCtGrupo).Motivo, 1) Step 1
				glbFerias(locGlfCt).A_Grupo(LocBnCtGrupo).Motivo(LocBnCtMotivoItem).nrDias = 0
				glbFerias(locGlfCt).A_NrDiasAfastamento = 0
				glbFerias(locGlfCt).A_Grupo(LocBnCtGrupo).NrDiasPerde = 0
				glbFerias(locGlfCt).A_Grupo(LocBnCtGrupo).NrDiasSuspende = 0
			Next LocBnCtMotivoItem
		Next LocBnCtGrupo
		
	End Function
	
	''' <summary>
	''' Rebuilds A_Grupo of the last glbFerias entry from the group configuration for the given
	''' vacation type, using control breaks over the sorted rows. A new group slot opens when
	''' cdGrupo changes, and a new Motivo slot opens when the group/type/item/interval combination
	''' changes. Example: rows (5,A,10,1), (5,A,10,2), (7,B,3,1) give A_Grupo(1) = group 5 with
	''' Motivo(1) and Motivo(2), and A_Grupo(2) = group 7 with Motivo(1).
	''' </summary>
	Private Sub RefazPeriodosFeriasCarregaArray_CarregaGrupo(ByVal parTipoFerias As Object)
		
		Dim SnpGrupo As DAORecordset
		Dim locRefGrupo As Short
		Dim locRefItem As String
		Dim LocBnCtPerAgrupador As Short
		Dim LocBnCtPerGrupoItens As Short
		Dim LocBnCtPerMotivoItens As Short
		
		locRefItem = ""
		LocBnCtPerAgrupador = VB6ArrayMethods.UBound6(glbFerias, 1)
		LocBnCtPerGrupoItens = 0
		LocBnCtPerMotivoItens = 0
		' Resets to placeholder slot 0 before loading, so a failed or empty query leaves no groups
		' from an earlier call.
		ReDim glbFerias(LocBnCtPerAgrupador).A_Grupo(0)
		ReDim glbFerias(LocBnCtPerAgrupador).A_Grupo(0).Motivo(0)
		
		' The ORDER BY is what makes the control breaks work, because rows of one group arriving
		' apart would open several slots for it. parTipoFerias is concatenated directly into the
		' join condition.
		If funConsultaSQLEx("Select G.CdGrupo, GI.tpItem, " & " GI.cdItem, GI.sqIntervalo, I.inPerde, I.inSuspende " & " From GRUPOFALTAAFAST G" & " Inner Join GRUPOFALTAAFASTITEM GI on (GI.CdGrupo = G.CdGrupo)" & " Inner Join InstalacaoFeriasGrupoAfast I on (I.cdGrupo = G.CdGrupo And I.cdTipoFerias = " & parTipoFerias & ")" & " Order By G.cdGrupo, GI.tpItem, GI.cdItem, GI.sqIntervalo", 0, glbDatabaseEmpresaODBC, SnpGrupo) = True Then
			' locRefGrupo starts at 0, so a first row whose cdGrupo is 0 opens no group slot, and
			' its items are appended under the placeholder A_Grupo(0).
			locRefGrupo = 0
			locRefItem = ""
			Do While Not SnpGrupo.EOF
				If locRefGrupo <> SnpGrupo("cdGrupo").Value Then
					locRefGrupo = SnpGrupo("cdGrupo").Value
					ReDim Preserve glbFerias(LocBnCtPerAgrupador).A_Grupo(LocBnCtPerGrupoItens + 1)
					LocBnCtPerGrupoItens = VB6ArrayMethods.UBound6(glbFerias(LocBnCtPerAgrupador).A_Grupo, 1)
					glbFerias(LocBnCtPerAgrupador).A_Grupo(LocBnCtPerGrupoItens).Grupo = SnpGrupo("cdGrupo").Value
                    ' The configured flags are read as numbers: 1 sets inPerde or inSuspende, and
                    ' an inSuspende of -1 sets inNaoAlteraPeriodo instead; any other inSuspende
                    ' value leaves both of its flags False.
                    glbFerias(LocBnCtPerAgrupador).A_Grupo(LocBnCtPerGrupoItens).inPerde = IIf(SnpGrupo("inPerde").Value = 1, True, False)
                    glbFerias(LocBnCtPerAgrupador).A_Grupo(LocBnCtPerGrupoItens).inSuspende = IIf(SnpGrupo("inSuspende").Value = 1, True, False)
                    glbFerias(LocBnCtPerAgrupador).A_Grupo(LocBnCtPerGrupoItens).inNaoAlteraPeriodo = IIf(SnpGrupo("inSuspende").Value = -1, True, False)
                    glbFerias(LocBnCtPerAgrupador).A_Grupo(LocBnCtPerGrupoItens).nrDias = 0
                    glbFerias(LocBnCtPerAgrupador).A_Grupo(LocBnCtPerGrupoItens).NrDiasPerde = 0
                    glbFerias(LocBnCtPerAgrupador).A_Grupo(LocBnCtPerGrupoItens).NrDiasSuspende = 0
                    glbFerias(LocBnCtPerAgrupador).A_Grupo(LocBnCtPerGrupoItens).PERDEU = False
                    ' Each new group starts with its own placeholder Motivo(0), so Motivo indexes
                    ' restart at 1 for every group.
                    ReDim glbFerias(LocBnCtPerAgrupador).A_Grupo(LocBnCtPerGrupoItens).Motivo(0)
				End If
				' The key joins the four fields with '#', so item 1 with interval 23 and item 12
				' with interval 3 give different keys. Consecutive rows with the same key add no
				' second Motivo.
				If locRefItem <> SnpGrupo("cdGrupo").Value & "#" & SnpGrupo("tpItem").Value & "#" & SnpGrupo("cdItem").Value & "#" & SnpGrupo("sqIntervalo").Value & "#" Then
                    locRefItem = SnpGrupo("cdGrupo").Value & "#" & SnpGrupo("tpItem").Value & "#" & SnpGrupo("cdItem").Value & "#" & SnpGrupo("sqIntervalo").Value & "#"
                    ReDim Preserve glbFerias(LocBnCtPerAgrupador).A_Grupo(LocBnCtPerGrupoItens).Motivo(VB6ArrayMethods.UBound6(glbFerias(LocBnCtPerAgrupador).A_Grupo(LocBnCtPerGrupoItens).Motivo, 1) + 1)
                    LocBnCtPerMotivoItens = VB6ArrayMethods.UBound6(glbFerias(LocBnCtPerAgrupador).A_Grupo(LocBnCtPerGrupoItens).Motivo, 1)
                    glbFerias(LocBnCtPerAgrupador).A_Grupo(LocBnCtPerGrupoItens).Motivo(LocBnCtPerMotivoItens).Tipo = SnpGrupo("tpItem").Value
                    glbFerias(LocBnCtPerAgrupador).A_Grupo(LocBnCtPerGrupoItens).Motivo(LocBnCtPerMotivoItens).Item = SnpGrupo("cdItem").Value
                    glbFerias(LocBnCtPerAgrupador).A_Grupo(LocBnCtPerGrupoItens).Motivo(LocBnCtPerMotivoItens).Intervalo = SnpGrupo("sqIntervalo").Value
                    glbFerias(LocBnCtPerAgrupador).A_Grupo(LocBnCtPerGrupoItens).Motivo(LocBnCtPerMotivoItens).nrDias = 0
                End If
                SnpGrupo.MoveNext()
            Loop 
            SnpGrupo.Close()
        End If
    End Sub
  
    ''' <summary>
    ''' Applies only to an employee with several contracts whose verbas 1213 and 1195 add up to
    ''' 1209. It compares the calculation base of 1209 with the sum of 1110, 1160 and 1309 across
    ''' all of the person's contracts. When the base exceeds that sum by more than 0 and at most
    ''' 0.10, it adds the gap to one verba so the totals match.
    ''' </summary>
    Public Sub subAjustaVerba1110()
        Dim valorDiferenca As Double
        Dim valorSomatoria1110_1160_1309 As Double
        Dim verbaAjuste As Object

        ' The sum of 1213 and 1195 is passed through Decimal before it is compared with the
        ' monthly value of 1209.
        If _
            (sncFuncionario("TemMultiContrato").Value <> 0 And
             CDbl(CDec(arrayVerbaFicha(arrayVerbaApontador(1213).Apontador).vlMensal +
             arrayVerbaFicha(arrayVerbaApontador(1195).Apontador).vlMensal)) =
             arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).vlMensal) Then
            ' Sums the stored monthly values of 1110, 1160 and 1309 in FichaFinanceira for every
            ' contract with the same cdPessoa in this competence, calculation type and
            ' habilitação. The in-memory values of the current calculation are added afterwards.
            glbSQL = "Select sum(vlMensal) as vlMensal from FichaFinanceira inner join Funcionario "
            glbSQL = glbSQL & " on Funcionario.cdMatricula = FichaFinanceira.cdMatricula"
            glbSQL = glbSQL & " and Funcionario.sqContrato = FichaFinanceira.sqContrato"
            glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpCalculo =" & GlcTipoCalculo
            glbSQL = glbSQL & " and sqHabilitacao = " & glcSqHabilitacao
            glbSQL = glbSQL & " and cdVerba in(1110,1160,1309)"
            glbSQL = glbSQL & (" and cdPessoa =" & sncFuncionario("cdPessoa").Value)
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) = -1 Then
                If glbSnapShot.EOF = False Then
                    ' The total is truncated, not rounded, to 2 decimals. If the query returns no
                    ' row, the total stays 0, so the difference equals the whole 1209 base and the
                    ' 0.10 window skips any base above 0.10.
                    valorSomatoria1110_1160_1309 = TruncaDecimal(TrataNulo(glbSnapShot("vlMensal").Value, "V") + arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).vlMensal + arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).vlMensal + arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).vlMensal, 2)
                End If
                glbSnapShot.Close()
                ' Example: a base of 1000.00 and a sum of 999.95 give a difference of 0.05, which
                ' falls inside the window.
                valorDiferenca = CDbl(CDec(arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).vlBaseCalculo - valorSomatoria1110_1160_1309))

                If valorDiferenca > 0 And valorDiferenca <= 0.1 Then
                    If CDec(valorDiferenca + valorSomatoria1110_1160_1309) = CDec(arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).vlBaseCalculo) Then
                        ' The gap goes to 1110 when the verba that 1110 points to through
                        ' cdverbaDestino has a positive monthly value; otherwise it goes to 1160.
                        verbaAjuste = IIf(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).cdverbaDestino).Apontador).vlMensal > 0, 1110, 1160)
                        ' vlIntegral and vlMensal of the chosen verba and of its destination verba
                        ' are all set to the adjusted value, e.g. 300.00 + 0.05 = 300.05. The same
                        ' 0.05 is then passed on to the accounting verbas built on that
                        ' destination.
                        arrayVerbaFicha(arrayVerbaApontador(verbaAjuste).Apontador).vlIntegral = valorDiferenca + arrayVerbaFicha(arrayVerbaApontador(verbaAjuste).Apontador).vlMensal
                        arrayVerbaFicha(arrayVerbaApontador(verbaAjuste).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(verbaAjuste).Apontador).vlIntegral
                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(verbaAjuste).Apontador).cdverbaDestino).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(verbaAjuste).Apontador).vlMensal
                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(verbaAjuste).Apontador).cdverbaDestino).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(verbaAjuste).Apontador).vlMensal
                        ajustaVerbasdaIntegracaoContabilRateioINSS(valorDiferenca, arrayVerbaFicha(arrayVerbaApontador(verbaAjuste).Apontador).cdverbaDestino)
                    End If
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Adds valorRateio to each accounting verba (category 'F', process type 5 or 8) whose formula
    ''' uses codigoVerba as a content in BASEFORMULA. It then copies each one's vlIntegral into
    ''' vlMensal so both carry the adjusted amount. DISTINCT stops a verba linked through both
    ''' process types from receiving the amount twice.
    ''' </summary>
    Private Sub ajustaVerbasdaIntegracaoContabilRateioINSS(ByVal valorRateio As Double, ByVal codigoVerba As Integer)
        Dim rsVerbasIntegracaoContabil As DAORecordset

        funCreateRecordsetEx("Select distinct V.cdverba from verba V " & _
                           vbCrLf & "            inner join VERBATIPOPROCESSO VTP on (vtp.cdverba = v.cdverba) " & _
                           vbCrLf & "            where v.CDFORMULA IN (" & _
                           vbCrLf & "                Select  CDFORMULA from BASEFORMULA " & _
                           vbCrLf & "                where CdConteudo  = " & codigoVerba & " )" & _
                           vbCrLf & "            And vtp.cdTipoProcesso In ( 5,8)" & _
                           vbCrLf & "            And v.TpCategoria = 'F' ", 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rsVerbasIntegracaoContabil)

        While Not rsVerbasIntegracaoContabil.EOF
            arrayVerbaFicha(arrayVerbaApontador(CInt(rsVerbasIntegracaoContabil("cdVerba").Value)).Apontador).vlIntegral += valorRateio
            arrayVerbaFicha(arrayVerbaApontador(CInt(rsVerbasIntegracaoContabil("cdVerba").Value)).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(CInt(rsVerbasIntegracaoContabil("cdVerba").Value)).Apontador).vlIntegral
            rsVerbasIntegracaoContabil.MoveNext()

        End While

        rsVerbasIntegracaoContabil.Close()

    End Sub


    ''' <summary>
    ''' Rebuilds the scale and calendar matrices only when GlbRefazerMatrizEscala is set, clearing
    ''' the flag first so later calls reuse them. It then computes the working period for the
    ''' employee's branch and scale between locGlcDataCalculo and glcDataCalculo.
    ''' </summary>
    Public Sub subAtribuiCalendarioInicioCalculo()
		
        If GlbRefazerMatrizEscala <> 0 Then
            GlbRefazerMatrizEscala = 0
            Calendario_A0_MatrizEscala(glcDataCalculo, 0)
            Calendario_A0_MatrizCalend()
        End If

        Calendario_B0_PeriodoDeAte(sncFuncionario("cdFilial").Value, sncFuncionario("cdEscalaTrabalho").Value, locGlcDataCalculo, glcDataCalculo)

    End Sub
	
	''' <summary>
	''' Looks up the calendar day id for glcDataCalculo in the main database rather than the company
	''' one. When no row matches, GlfID_DIAMESANO keeps the value it already held.
	''' </summary>
	Public Sub subCarregaCalendario()
		glbSQL = "Select ID_DIAMESANO from CALENDARIO WITH(NOLOCK) "
        glbSQL = glbSQL & " where DT_DIAMESANO = #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) = -1 Then
            If glbSnapShot.EOF = False Then
                GlfID_DIAMESANO = glbSnapShot("ID_DIAMESANO").Value
            End If
            glbSnapShot.Close()
        End If
    End Sub
	
	''' <summary>
	''' Sets glcAbortaCalculo to -1 when the query cannot run. It also does so when a contract has a
	''' concession period flagged for double-vacation payment in the month from glcDataCalculo, and
	''' neither its employment link nor link 0 has a double-vacation verba configured; in that case
	''' a message is also written to file number 1.
	''' </summary>
	Public Sub subCriticaVerbasFeriasDobro()
		glbSQL = "Select Funcionario.cdMatricula, Funcionario.sqContrato from PeriodoConcessao WITH(NOLOCK), Funcionario WITH(NOLOCK) "
		glbSQL = glbSQL & " where Funcionario.cdMatricula = PeriodoConcessao.cdMatricula"
		glbSQL = glbSQL & " and Funcionario.sqContrato = PeriodoConcessao.sqContrato"
		' The window runs from glcDataCalculo to one month later minus a day, e.g. 03/01 to 03/31,
		' or 03/15 to 04/14 for a mid-month date.
		glbSQL = glbSQL & " and dtInicioConcessao between #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glcDataCalculo)), "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & " and InPagtoFeriasDobro = -1"
		glbSQL = glbSQL & " and not exists (Select CD_VERBA_FERIAS_DOBRO from VINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS WITH(NOLOCK) "
		glbSQL = glbSQL & "                   where CD_VINCULO_EMPREGATICIO = Funcionario.cdVinculoEmpregaticio)"
		' Any row configured for link 0 makes this condition false for every employee, so nothing
		' is reported.
		glbSQL = glbSQL & " and not exists (Select CD_VERBA_FERIAS_DOBRO from VINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS WITH(NOLOCK)"
		glbSQL = glbSQL & "                   where CD_VINCULO_EMPREGATICIO = 0)"
		
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWorkCalculo) <> -1 Then
            glcAbortaCalculo = -1
            Return
        End If
		
		' Only whether a row exists matters; the matricula and contract values are not written to
		' the log.
		If snpWorkCalculo.EOF = False Then
			VB6FileMethods.FilePrintLine6(1, " ")
			VB6FileMethods.FilePrintLine6(1, " Verbas de Férias em Dobro não parametrizadas em Verbas por Vínculo Empregatício")
			VB6FileMethods.FilePrintLine6(1, " na Guia Férias em Dobro.")
            glcAbortaCalculo = -1
            snpWorkCalculo.Close()
            Return
        End If
		snpWorkCalculo.Close()
		
	End Sub
End Module
