' Builds MANAD export records for the employee on which snpFuncionario is positioned.
' Gera_K250_Folha_Adiantamento assembles one separator-delimited K250 line from employee data,
' lookups and form-level totals, keeps it in LocRegistro_250 and inserts it into the work table.
' The two funGeraK250_K300 functions read FichaFinanceira for a period and net the B, C and D
' entries per month and verba. They then walk the rows, calling a K300 generator for each row and
' a K250 generator each time the month changes, plus once at the end. State passes through
' form-level fields such as locRegistro, glbSQL, snpFuncionario and snpFichaFinanceira, so the
' employee recordset must be positioned before any of these routines is called.
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Friend Class frmMANADGeracao
    Inherits frmBase

	'=========================================================================
	' Tipos, Variaveis e Constantes
	'=========================================================================


    '*************************************************************************************
    '* Função....: Gera_K250_Folha_Adiantamento
    '*
    '* Parametros:
    '*
    '* Retorno...:
    '*
    '* Observação: Gera Tipagem K250 Folha de Adiantamento de Salario
    '*
    '**************************************************************************************
    Private Sub Gera_K250_Folha_Adiantamento()
        ' The record starts with its type code, and every field after it is appended followed by
        ' LocSeparador, so the field order below is the layout of the line.
        locRegistro = "K250" & LocSeparador.Value

        ' With the tomador option checked, an extra query looks for external entities the employee
        ' is assigned to in the selected period, but both of its outcomes append the same company
        ' and branch inscription as the unchecked path.
        If chkIncluirTomador.Value Then
            glbSQL = "Select EntidadeExterna.cdEntidade, EntidadeExterna.nmEntidade, EntidadeExterna.nrInscricao "
            glbSQL = glbSQL & " from HistoricoCedencia, EntidadeExterna "
            glbSQL = glbSQL & " where EntidadeExterna.cdEntidade = HistoricoCedencia.cdEntidade"
            glbSQL = glbSQL & " and inPagamento = 0"

            glbSQL = glbSQL & " AND inCedido = 0"
            glbSQL = glbSQL & " AND HistoricoCedencia.cdMatricula = " & snpFuncionario("cdMatricula").Value
            glbSQL = glbSQL & " AND HistoricoCedencia.sqContrato = " & snpFuncionario("sqContrato").Value

            ' The period end is one month after dtAte minus one day, which is the last day of that
            ' month when dtAte is the first of a month; dates are written mm/dd/yyyy between #
            ' signs as the SQL date literal.
            glbSQL = glbSQL & " and ((HistoricoCedencia.DtInicio Between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy") & "#)"
            glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim Between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy") & "#)"
            ' An assignment with no end date only has to start by the end of the dtDe month, not
            ' the dtAte month.
            glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim is null and HistoricoCedencia.DtInicio <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtDe)), "mm/dd/yyyy") & "#)"
            ' This last alternative catches assignments that start before the period and end after
            ' its start, covering the whole range.
            glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim >= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# and HistoricoCedencia.DtInicio <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy") & "#))"

            glbSQL = glbSQL & " group by EntidadeExterna.cdEntidade,EntidadeExterna.nrInscricao, nmEntidade"
            glbSQL = glbSQL & " order by EntidadeExterna.cdEntidade,EntidadeExterna.nmEntidade"
            ' If the query fails the routine exits with locRegistro half built and nothing
            ' inserted.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                TipoRecordset.snpResultset, glbPlataforma, _
                snpWork) Then
                Exit Sub
            End If
            If snpWork.EOF Then
                ' The inscription field is the company number padded to 14 digits cut to its first
                ' 8, followed by the first 6 characters of the branch number padded to 6; for
                ' example 1234567 gives "00000001", and a branch of "12" gives "000012".
                locRegistro = locRegistro & Mid(VB6Methods.Format6(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000"), 1, 8) & VB6Methods.Format6(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000") & LocSeparador.Value
            Else
                locRegistro = locRegistro & Mid(VB6Methods.Format6(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000"), 1, 8) & VB6Methods.Format6(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000") & LocSeparador.Value
            End If
        Else
            locRegistro = locRegistro & Mid(VB6Methods.Format6(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000"), 1, 8) & VB6Methods.Format6(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000") & LocSeparador.Value
        End If

        ' Maps internal payroll type 8 to its MANAD code; Val plus the "0" format turns an empty
        ' or non-numeric lookup into 0.
        glbItemSelect = BuscaDescricao("ManardCgTipofolha", CStr(8), "cdTipoFolha", "cdTipoFolhaManard", "")
        locRegistro = locRegistro & VB6Methods.Format6(Val(CStr(glbItemSelect)), "0") & LocSeparador.Value

        locRegistro = locRegistro & Trim(snpFuncionario("cdLotacao").Value) & LocSeparador.Value
        ' The registration field joins matricula and contract with a slash, such as "1520/1".
        locRegistro = locRegistro & snpFuncionario("cdMatricula").Value & "/" & snpFuncionario("sqContrato").Value & LocSeparador.Value

        ' When the selection covers more than one month the competence comes from locDtControle;
        ' otherwise it is the month of dtDe, written as MMYYYY.
        If VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy") <> VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") Then
            locRegistro = locRegistro & VB6Methods.Format6(locDtControle, "MMYYYY") & LocSeparador.Value
        Else
            locRegistro = locRegistro & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "MMYYYY") & LocSeparador.Value
        End If

        ' Without a payment date the field stays empty but its separator is still written so later
        ' fields keep their positions.
        If LocDtPagto <> "" Then
            locRegistro = locRegistro & VB6Methods.Format6(LocDtPagto, "DDMMYYYY") & LocSeparador.Value
        Else
            locRegistro = locRegistro & LocSeparador.Value
        End If

        ' The key is taken at this point, so it holds only the fields up to the payment date and
        ' not the cargo, value and base fields added afterwards.
        TiraEnter()
        locchave.Value = locRegistro

        'Grupo/ Tipo Cargo
        glbSQL = "SELECT A.cdCargo, B.cdGrupoCboCargo, B.CdCboCargo FROM "
        glbSQL = glbSQL & "Funcionario A, Cargo B "
        glbSQL = glbSQL & " Where A.CdMatricula = " & snpFuncionario("cdMatricula").Value
        glbSQL = glbSQL & " and A.sqContrato = " & snpFuncionario("sqContrato").Value
        glbSQL = glbSQL & " And A.CdCargo = B.CdCargo"
        ' Looks up the CBO group and code of the employee's cargo; on failure the mouse pointer is
        ' reset and the routine exits before the insert.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
            TipoRecordset.snpResultset, glbPlataforma, _
            snpWorkManard) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        If snpWorkManard.EOF = False Then
            ' The CBO field is the group padded to 4 digits followed by the code padded to 2;
            ' group 12 with code 3 gives "001203".
            locRegistro = locRegistro & VB6Methods.Format6(snpWorkManard("cdGrupoCboCargo").Value, "0000") & VB6Methods.Format6(snpWorkManard("cdCboCargo").Value, "00") & LocSeparador.Value
        Else
            locRegistro = locRegistro & LocSeparador.Value
        End If
        snpWorkManard.Close()

        ' The harmful-agent code is padded to two digits.
        locRegistro = locRegistro & VB6Methods.Format6(snpFuncionario("cdAgenteNocivo").Value, "00") & LocSeparador.Value

        locRegistro = locRegistro & Trim(snpFuncionario("dsCargo").Value) & LocSeparador.Value

        ' The values appended next are read from LocVlDepIR, LocVlDepSF, LocBaseIRRF and LocBasePS
        ' after these two calls, so the calls must stay ahead of the fields that use them.
        Call LeituraBase_Folha_Adiantamento()

        'Verifica se há benef. de dependentes
        Call LeDep(8)

        '11) Valor de dedução de dependentes - imposto de renda retido de terceiro, conforme inclusão content control 3530.

        If LocVlDepIR > 0 Then
            ' The dependent deduction is appended as it stands, with no number format; zero or
            ' negative values are written as "0".
            locRegistro = locRegistro & LocVlDepIR & LocSeparador.Value
        Else
            locRegistro = locRegistro & "0" & LocSeparador.Value
        End If

        '12) Valor de dedução de dependentes - contribuição previdenciária retida de terceiro, conforme inclusão content
        'control 3606.
        If LocVlDepSF > 0 Then
            locRegistro = locRegistro & LocVlDepSF & LocSeparador.Value
        Else
            locRegistro = locRegistro & "0" & LocSeparador.Value
        End If

        '        13) Base de cálculo do imposto de renda devido - rendimentos tributáveis recebidos de pessoas jurídicas
        '        ou governos estrangeiros, conforme inclusão content control 3531
        If LocBaseIRRF > 0 Then
            ' The bases use two decimals; the literal "0,00" in the else branch uses a comma as
            ' the decimal mark, so it matches Format output only under a locale that uses a comma.
            locRegistro = locRegistro & VB6Methods.Format6(LocBaseIRRF, "######0.00") & LocSeparador.Value
        Else
            locRegistro = locRegistro & "0,00" & LocSeparador.Value
        End If

        '        14) Base de cálculo da contribuição previdenciária ou de previdência social devida-rendimentos tributáveis
        '        recebidos de pessoas jurídicas ou governos estrangeiros, conforme inclusão content control 3607.
        If LocBasePS > 0 Then
            ' This is the last field, so no separator follows it.
            locRegistro = locRegistro & VB6Methods.Format6(LocBasePS, "######0.00")
        Else
            locRegistro = locRegistro & "0,00"
        End If

        ' The social-security base is copied to LocBasePSAnt, and the finished line is kept in
        ' LocRegistro_250 for the K300 step.
        LocBasePSAnt = LocBasePS
        TiraEnter()
        'guardo o registro para gerar o registro 300
        LocRegistro_250 = locRegistro


        'Insere a Tabela de Trabalho
        glbSQL = " INSERT INTO " & locTabelaWorkManad1 & " (cdChave,CdRegistro,cdMatricula,sqContrato,DsConteudo,"
        ' Text values are wrapped in double quotes with supDuplicaAspas doubling inner quotes,
        ' while the ids, the 14-digit inscription and cdPessoa go in unquoted as numbers; the
        ' competence stored is dtDe.
        glbSQL = glbSQL & "NrInscricao, CdPessoa,nmFuncionario, DtCompetencia ) " & " VALUES ( "
        glbSQL = glbSQL & """" & supDuplicaAspas(locchave.Value) & """" & ","
        glbSQL = glbSQL & """" & supDuplicaAspas("K250") & """" & ","
        glbSQL = glbSQL & snpFuncionario("cdMatricula").Value & ","
        glbSQL = glbSQL & snpFuncionario("sqContrato").Value & ","
        glbSQL = glbSQL & """" & supDuplicaAspas(locRegistro) & """" & ","
        glbSQL = glbSQL & Mid(VB6Methods.Format6(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000"), 1, 8) & VB6Methods.Format6(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000") & ","
        glbSQL = glbSQL & snpFuncionario("cdPessoa").Value & ","
        glbSQL = glbSQL & """" & supDuplicaAspas(snpFuncionario("nmFuncionario").Value) & """" & ","
        glbSQL = glbSQL & "#" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & ")"
        ' A failed insert is not reported here, and the routine ends normally.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
            TipoRecordset.snpExecute, glbPlataforma) Then
        End If
    End Sub

    Private Function funGeraK250_K300_Complementar(ByVal parDataDE As String, ByVal parDataATE As String) As Boolean
        Dim UltimaCompetencia As String
        Dim ValorVerba As Double
        UltimaCompetencia = ""

        funGeraK250_K300_Complementar = False

        ' The outer select nets each month and verba into one positive valor by category; for D,
        ' vlMes 100, C 30, D 10 gives 110 > 30, so 100 - 30 + 10 = 80; for others, vlMes 10, C 0,
        ' D 50 fails the test and gives 50 - 10 + 0 = 40.
        glbSQL = " SELECT Query.*, V1.TpCategoria,"
        glbSQL = glbSQL & "       Case V1.TpCategoria"
        glbSQL = glbSQL & "          WHEN 'D' THEN"
        glbSQL = glbSQL & "                         Case WHEN(vlMes + vlRetificadoD) > vlRetificadoC"
        glbSQL = glbSQL & "                         THEN"
        glbSQL = glbSQL & "                              vlMes - vlRetificadoC + vlRetificadoD"
        glbSQL = glbSQL & "                         Else"
        glbSQL = glbSQL & "                              vlRetificadoC - vlMes - vlRetificadoD"
        glbSQL = glbSQL & "                         End"
        glbSQL = glbSQL & "          Else"
        glbSQL = glbSQL & "                   Case WHEN(vlMes + vlRetificadoC) > vlRetificadoD"
        glbSQL = glbSQL & "                   THEN"
        glbSQL = glbSQL & "                         vlMes + vlRetificadoC - vlRetificadoD"
        glbSQL = glbSQL & "                   Else"
        glbSQL = glbSQL & "                         vlRetificadoD - vlMes + vlRetificadoC"
        glbSQL = glbSQL & "                   End"
        glbSQL = glbSQL & "       END As valor, M2.inBaseIRRF , M2.inBasePS "
        glbSQL = glbSQL & " From"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " SELECT"
        glbSQL = glbSQL & " F.dtCompetencia, F.cdVerba,"
        ' The inner query totals vlMensal per competence and verba into three buckets by
        ' inRetificacao: B as the month value, C and D as the two kinds of rectification.
        glbSQL = glbSQL & " SUM(case inRetificacao when 'B' then vlMensal else 0 end) vlMes,"
        glbSQL = glbSQL & " SUM(case inRetificacao when 'C' then vlMensal else 0 end) vlRetificadoC,"
        glbSQL = glbSQL & " SUM(case inRetificacao when 'D' then vlMensal else 0 end) vlRetificadoD"
        glbSQL = glbSQL & " FROM  FichaFinanceira F,Verba V, ManardVerbasProvDesc M"
        glbSQL = glbSQL & " Where F.cdMatricula = " & snpFuncionario("cdMatricula").Value
        glbSQL = glbSQL & " And F.sqContrato = " & snpFuncionario("sqContrato").Value
        glbSQL = glbSQL & " and F.dtCompetencia BETWEEN #" & VB6Methods.Format6(parDataDE, "mm/dd/yyyy") & "# AND #" & VB6Methods.Format6(parDataATE, "mm/dd/yyyy") & "#"
        ' Only rows with calculation type 10, a positive sqHabilitacao and a verba mapped in
        ' ManardVerbasProvDesc with inParticipa 'S' are counted.
        glbSQL = glbSQL & " and F.tpCalculo = 10"
        glbSQL = glbSQL & " and F.sqHabilitacao > 0"
        glbSQL = glbSQL & " and (F.cdVerba = M.cdVerbaManard)"
        glbSQL = glbSQL & " and (V.cdVerba = F.cdVerba)"
        glbSQL = glbSQL & " and M.inParticipa = 'S'"

        glbSQL = glbSQL & " Group by F.cdMatricula, F.dtCompetencia, F.cdVerba"
        glbSQL = glbSQL & " ) as Query"
        glbSQL = glbSQL & " INNER JOIN VERBA V1 ON(V1.CdVerba = Query.CdVerba)"
        glbSQL = glbSQL & "     INNER JOIN  manardverbasprovdesc m2"
        glbSQL = glbSQL & "     ON (QUERY.cdverba = m2.cdverbamanard )"

        ' If the query fails, or returns no rows, no K250 or K300 is generated.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
            TipoRecordset.snpResultset, glbPlataforma, _
            snpFichaFinanceira) = True Then
            UltimaCompetencia = ""
            If snpFichaFinanceira.EOF = False Then
                ' Seeding UltimaCompetencia with the first row's month stops the loop from
                ' emitting a K250 before that month's first K300.
                UltimaCompetencia = snpFichaFinanceira("DtCompetencia").Value
                ValorVerba = snpFichaFinanceira("Valor").Value
                Do While snpFichaFinanceira.EOF = False
                    ' A change of month emits the K250 for the month just finished before the new
                    ' month's first K300, so each K250 follows its own K300 rows; this needs rows
                    ' of one month to arrive together.
                    If UltimaCompetencia <> snpFichaFinanceira("DtCompetencia").Value Then
                        Gera_K250_Complementar()
                        UltimaCompetencia = snpFichaFinanceira("DtCompetencia").Value
                    End If
                    Gera_K300_Complementar()
                    snpFichaFinanceira.MoveNext()
                Loop
                ' The last month has no following change to trigger it, so its K250 is emitted
                ' here after the loop.
                Gera_K250_Complementar()
                snpFichaFinanceira.Close()
            End If
        End If
    End Function

    ''' <summary>
    ''' Does the same month-by-month K250/K300 walk as the complementary routine, but for
    ''' calculation type 6 and with a filter on the employee's rescission date.
    ''' </summary>
    Private Function funGeraK250_K300_13_Anual(ByVal parDataDE As String, ByVal parDataATE As String) As Boolean
        Dim UltimaCompetencia As String
        UltimaCompetencia = ""

        funGeraK250_K300_13_Anual = False

        glbSQL = " SELECT Query.*, V1.TpCategoria,"
        glbSQL = glbSQL & "       Case V1.TpCategoria"
        glbSQL = glbSQL & "          WHEN 'D' THEN"
        glbSQL = glbSQL & "                         Case WHEN(vlMes + vlRetificadoD) > vlRetificadoC"
        glbSQL = glbSQL & "                         THEN"
        glbSQL = glbSQL & "                              vlMes - vlRetificadoC + vlRetificadoD"
        glbSQL = glbSQL & "                         Else"
        glbSQL = glbSQL & "                              vlRetificadoC - vlMes - vlRetificadoD"
        glbSQL = glbSQL & "                         End"
        glbSQL = glbSQL & "          Else"
        glbSQL = glbSQL & "                   Case WHEN(vlMes + vlRetificadoC) > vlRetificadoD"
        glbSQL = glbSQL & "                   THEN"
        glbSQL = glbSQL & "                         vlMes + vlRetificadoC - vlRetificadoD"
        glbSQL = glbSQL & "                   Else"
        glbSQL = glbSQL & "                         vlRetificadoD - vlMes + vlRetificadoC"
        glbSQL = glbSQL & "                   End"
        glbSQL = glbSQL & "       END As valor, M2.inBaseIRRF , M2.inBasePS "
        glbSQL = glbSQL & " From"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " SELECT"
        glbSQL = glbSQL & " F.dtCompetencia, F.cdVerba,"
        glbSQL = glbSQL & " SUM(case inRetificacao when 'B' then vlMensal else 0 end) vlMes,"
        glbSQL = glbSQL & " SUM(case inRetificacao when 'C' then vlMensal else 0 end) vlRetificadoC,"
        glbSQL = glbSQL & " SUM(case inRetificacao when 'D' then vlMensal else 0 end) vlRetificadoD"
        glbSQL = glbSQL & " FROM  FichaFinanceira F,Verba V, ManardVerbasProvDesc M, Funcionario FU"
        glbSQL = glbSQL & " Where F.cdMatricula = " & snpFuncionario("cdMatricula").Value
        glbSQL = glbSQL & " And F.sqContrato = " & snpFuncionario("sqContrato").Value
        ' A row is kept when there is no rescission, or when the rescission is after the
        ' competence and in a different month or year; a competence in the same month as the
        ' rescission is dropped.
        glbSQL = glbSQL & " AND (FU.dtRescisao is null or (FU.dtRescisao > F.dtcompetencia AND (MONTH(FU.dtRescisao) <> MONTH(F.dtcompetencia) OR YEAR(FU.dtRescisao) <> YEAR(F.dtcompetencia))))"
        glbSQL = glbSQL & " AND FU.cdMatricula = F.cdMatricula AND FU.SqContrato = F.sqContrato"
        glbSQL = glbSQL & " and F.dtCompetencia BETWEEN #" & VB6Methods.Format6(parDataDE, "mm/dd/yyyy") & "# AND #" & VB6Methods.Format6(parDataATE, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " and F.tpCalculo = 6"
        glbSQL = glbSQL & " and F.sqHabilitacao > 0"
        glbSQL = glbSQL & " and (F.cdVerba = M.cdVerbaManard)"
        glbSQL = glbSQL & " and (V.cdVerba = F.cdVerba)"
        glbSQL = glbSQL & " and M.inParticipa = 'S'"


        glbSQL = glbSQL & " Group by F.cdMatricula, F.dtCompetencia, F.cdVerba"
        glbSQL = glbSQL & " ) as Query"
        glbSQL = glbSQL & " INNER JOIN VERBA V1 ON(V1.CdVerba = Query.CdVerba)"
        glbSQL = glbSQL & "     INNER JOIN  manardverbasprovdesc m2"
        glbSQL = glbSQL & "     ON (QUERY.cdverba = m2.cdverbamanard )"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
            TipoRecordset.snpResultset, glbPlataforma, _
            snpFichaFinanceira) = True Then
            UltimaCompetencia = ""
            If snpFichaFinanceira.EOF = False Then
                ' Seeding with the first month again keeps the first K250 from firing before any
                ' K300 has been written.
                UltimaCompetencia = snpFichaFinanceira("DtCompetencia").Value
            End If

            If snpFichaFinanceira.EOF = False Then
                Do While snpFichaFinanceira.EOF = False
                    If UltimaCompetencia <> snpFichaFinanceira("DtCompetencia").Value Then
                        ' When the month changes, the K250 for the finished month is written
                        ' before the next month's K300 rows begin.
                        Gera_K250_13_Anual()
                        UltimaCompetencia = snpFichaFinanceira("DtCompetencia").Value
                    End If
                    Call Gera_K300_13_Anual()
                    snpFichaFinanceira.MoveNext()
                Loop
                ' The final month's K250 is written after the loop, since no later month change
                ' triggers it.
                Call Gera_K250_13_Anual()
                snpFichaFinanceira.Close()
            End If
        End If
    End Function

End Class
