' Computes an average for the verba code PVerba over the months from PDataInicio to PDataFim and
' leaves the result in module-level globals instead of returning it. Settings come from the
' current row of snpWorkCalculo, the employee from sncFuncionario, and per-verba in-memory values
' from arrayVerbaFicha, indexed through arrayVerbaApontador. The routine first seeds running
' totals from the in-memory value of glcDataCalculo's month. It then reads matching
' FichaFinanceira rows, either directly, from a temporary work table, or through a filter on the
' cached snpFichaMedia, and walks them newest first. Rows are grouped by competence date,
' sqHabilitacao and tpCalculo, and each finished group is handed to CalculaMediaVerba_Base.
' Finally it picks a divisor, forms the signed total and the average, and may post extra figures
' back into arrayVerbaFicha.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.ApplicationServices
Imports GP.Dominio
Imports GP.DAO
Partial Module modCALCULO
    ''' <summary>
    ''' Results are left in globals: glcValorAux2 holds the signed total, glcValorAux1 the divisor,
    ''' glcValorAux the average truncated to two decimals, and glcValorAuxDSR the inMediaDSR share.
    ''' snpWorkCalculo must already sit on the configuration row for the verba, and sncFuncionario
    ''' and arrayVerbaFicha must be loaded, because every branch reads them. Each month count below
    ''' is DateDiff in months plus one, so both ends of the range are included.
    ''' </summary>
    Public Sub CalculaMediaVerba(ByVal PVerba As Short, ByVal PDataInicio As String, ByVal PDataFim As String, ByVal PCalcProvisao As Short, ByVal dadosSelecaoFuncionario As Seleciona)
        Dim locSqHabilitacao As Short
        Dim locTipoCalculoProcesso As Short
        Dim locValorMediaFicha As Double
        Dim locQtHorasMediaPer As Double
        Dim locQtPeriodosFerias As Short
        Dim snpHabilitacao As VBLibrary.DAORecordset
        Dim locValorAux As Double
        Dim locInRetificacao As Short
        Dim locValorAuxDsr As Double
        Dim locregistros As Short
        Dim TabelaFicha As String = ""
        ' Filled only when inDesprezaMesFerias is set. Its Count is later taken off the divisor,
        ' and its MesInicio/AnoInicio pairs decide which rows the main loop skips.
        Dim sncPeriodoFerias As New SULibrary.clsContainer
        Dim locListaHabilitacao As String

        ' The main loop treats a non-date value here as "no group opened yet", so clearing it
        ' makes the first accepted row open the first group.
        locDtCompetVerbaMedia = ""
        ' Sizes the per-month slots from the range length. For example, a start in month 3 and an
        ' end in month 8 give DateDiff 5, so ReDim(6) creates slots 0 to 6.
        ReDim MatrizMediaValorAtual(VBLibrary.VB6VariantMethods.DateDiff6("m", PDataInicio, PDataFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)
        ' Totals (glcValorAux2*), per-row values (glcValorAux3*), seeds (glcValorAux4*) and the
        ' text snapshots are module-level, so they are zeroed here to drop values left by the
        ' previous call. Names ending in D hold items whose TpCategoria is "D" and names ending in
        ' P hold all other items. An extra C or D suffix marks rows whose inRetificacao is C or D.
        glcValorAux2P = 0
        glcValorAux2PC = 0
        glcValorAux2PD = 0
        glcValorAux2D = 0
        glcValorAux2DC = 0
        glcValorAux2DD = 0
        glcValorAux3P = 0
        glcValorAux3PC = 0
        glcValorAux3PD = 0
        glcValorAux3D = 0
        glcValorAux3DC = 0
        glcValorAux3DD = 0
        glcValorAux4P = 0
        glcValorAux4PC = 0
        glcValorAux4PD = 0
        glcValorAux4D = 0
        glcValorAux4DC = 0
        glcValorAux4DD = 0
        locValorAux5P = " "
        locValorAux5PC = " "
        locValorAux5PD = " "
        locvlBaseValorHora = 0
        glcCotacaoFinal = 0
        glcUltimoValorMedia = 0
        LocBaseHoraAux = 0
        ' A null or True setting lets every row kind in; otherwise each query below adds
        ' inRetificacao = 'B'. locInRetificacao is a Short, so True is stored as -1 and Not turns
        ' it into 0.
        If IsNull(snpWorkCalculo("inRetificacao").Value) Or snpWorkCalculo("inRetificacao").Value = True Then
            locInRetificacao = True
        Else
            locInRetificacao = False
        End If

        ' Seeding happens only when the range reaches glcDataCalculo's month; yyyy/mm strings
        ' compare correctly as text. Items whose inMovtoVarNormal is "M" are not seeded.
        If VBLibrary.VB6Methods.Format6(PDataFim, "yyyy/mm", 0, 0) >= VBLibrary.VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) AndAlso arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).inMovtoVarNormal.Value <> "M" Then
            ' With inConsiderarDiasLancados "S", an item with under half its days is not seeded.
            ' For example, qtIntegral 30 and QtMensal 14 fail, because 14 is less than 15.
            If Not (snpWorkCalculo("inConsiderarDiasLancados").Value = "S" AndAlso arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).QtMensal < arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).qtIntegral / 2) Then
                ' inRefBaseMedia chooses the base. Modes 1, 3 and 5 seed from vlIntegral and its
                ' C/D variants; modes 2 and 4 seed from a monthly figure.
                Select Case snpWorkCalculo("inRefBaseMedia").Value
                    Case 1, 3, 5
                        If arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).TpCategoria.Value = "D" Then
                            glcValorAux4D = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlIntegral
                            glcValorAux4DC = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlIntegralC
                            glcValorAux4DD = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlIntegralD
                        ElseIf Not (GlcTipoCalculo = 1 And arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlMensal = 0 And arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlIntegral > 0) Then
                            ' Non-D items are seeded here unless GlcTipoCalculo is 1 with vlMensal
                            ' 0 and vlIntegral positive; in that case only the FichaFinanceira
                            ' rows count.
                            glcValorAux4P = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlIntegral
                            glcValorAux4PC = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlIntegralC
                            glcValorAux4PD = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlIntegralD
                        End If
                    Case 2, 4
                        ' When GlcTipoCalculo is not 10 and inHabilitadoProcesso is "S",
                        ' vlMesdoCalculoparaMedia is used if it is positive and
                        ' GlfRecalculoparaMedias is set; otherwise vlTemporario is used.
                        If GlcTipoCalculo <> 10 And arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).inHabilitadoProcesso.Value = "S" Then
                            If arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).TpCategoria.Value = "D" Then
                                If arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlMesdoCalculoparaMedia > 0 And GlfRecalculoparaMedias Then
                                    glcValorAux4P = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlMesdoCalculoparaMedia
                                Else
                                    glcValorAux4P = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlTemporario
                                End If
                                glcValorAux4DC = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlIntegralC
                                glcValorAux4DD = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlIntegralD
                            Else
                                If arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlMesdoCalculoparaMedia > 0 And GlfRecalculoparaMedias Then
                                    glcValorAux4P = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlMesdoCalculoparaMedia
                                Else
                                    glcValorAux4P = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlTemporario
                                End If
                                glcValorAux4PC = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlIntegralC
                                glcValorAux4PD = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlIntegralD
                            End If
                        ElseIf arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).TpCategoria.Value = "D" Then
                            ' Otherwise D items take vlMensal. Other items take vlMensal, or
                            ' vlMesdoCalculoparaMedia under the same recalculation rule.
                            glcValorAux4D = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlMensal
                            glcValorAux4DC = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlIntegralC
                            glcValorAux4DD = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlIntegralD
                        Else
                            If arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlMesdoCalculoparaMedia > 0 And GlfRecalculoparaMedias Then
                                glcValorAux4P = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlMesdoCalculoparaMedia
                            Else
                                glcValorAux4P = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlMensal
                            End If
                            glcValorAux4PC = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlIntegralC
                            glcValorAux4PD = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlIntegralD
                        End If
                End Select
                ' With inCorrecao U or V, the seed is also stored in MatrizMediaValorAtual. The
                ' slot is the number of months from PDataInicio to glcDataCalculo plus one, and a
                ' negative slot falls back to 0. For example, a start in month 3 and a calculation
                ' in month 5 give slot 3.
                If snpWorkCalculo("inCorrecao").Value = "U" Or snpWorkCalculo("inCorrecao").Value = "V" Then
                    If VBLibrary.VB6VariantMethods.DateDiff6("m", PDataInicio, glcDataCalculo, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1 < 0 Then
                        MatrizMediaValorAtual(0).dtMediaValorAtual = glcDataCalculo
                        MatrizMediaValorAtual(0).vlMediaValorAtual = glcValorAux4P + glcValorAux4D
                    Else
                        MatrizMediaValorAtual(VBLibrary.VB6VariantMethods.DateDiff6("m", PDataInicio, glcDataCalculo, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1).dtMediaValorAtual = glcDataCalculo
                        MatrizMediaValorAtual(VBLibrary.VB6VariantMethods.DateDiff6("m", PDataInicio, glcDataCalculo, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1).vlMediaValorAtual = glcValorAux4P + glcValorAux4D
                    End If
                End If
                ' A positive seed becomes the opening total and counts as one month (glcValorAux1
                ' = 1), unless inMaiorBase is "S". Because the seed is nonzero, the loop later
                ' leaves glcUltimoValorMedia alone.
                If glcValorAux4P + glcValorAux4PC + glcValorAux4PD + glcValorAux4D + glcValorAux4DC + glcValorAux4DD > 0 AndAlso snpWorkCalculo("inMaiorBase").Value <> "S" Then
                    glcValorAux1 = 1
                    glcUltimoValorMedia = glcValorAux4P + glcValorAux4D
                    glcValorAux2D = glcValorAux4D
                    glcValorAux2DC = glcValorAux4DC
                    glcValorAux2DD = glcValorAux4DD
                    glcValorAux2P = glcValorAux4P
                    glcValorAux2PC = glcValorAux4PC
                    glcValorAux2PD = glcValorAux4PD
                End If
            End If
        End If

        ' Collects the periods of this matricula and contract that fall inside the range.
        If snpWorkCalculo("inDesprezaMesFerias").Value Then
            subVerificaFeriasPeriodo(sncPeriodoFerias, CInt(sncFuncionario("cdMatricula").Value), CShort(sncFuncionario("Sqcontrato").Value), PDataInicio, PDataFim)
            locQtPeriodosFerias = sncPeriodoFerias.Count
        End If

        If snpWorkCalculo("inCorrecao").Value = "H" Then
            SULibrary.modSULIB.glbSQL = "SELECT * FROM FichaFinanceira"
            SULibrary.modSULIB.glbSQL &= " Where (cdMatricula = " & sncFuncionario("cdMatricula").Value
            SULibrary.modSULIB.glbSQL &= "    and sqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
            SULibrary.modSULIB.glbSQL &= "  and ((dtCompetencia "
            ' Dates go between # signs in mm/dd/yyyy order, the month-first literal form of this
            ' SQL dialect. The same pattern repeats in every query below.
            SULibrary.modSULIB.glbSQL &= "      Between #" & VBLibrary.VB6Methods.Format6(PDataInicio, "mm/dd/yyyy", 0, 0) & "#"
            SULibrary.modSULIB.glbSQL &= "          and #" & VBLibrary.VB6Methods.Format6(PDataFim, "mm/dd/yyyy", 0, 0) & "#)"
            SULibrary.modSULIB.glbSQL &= "  and tpCalculo = 9 and sqHabilitacao = 1)"
            SULibrary.modSULIB.glbSQL &= " and (cdVerba = " & PVerba & " and (vlMensal > 0 or vlMedia > 0))"
            If Not locInRetificacao Then
                SULibrary.modSULIB.glbSQL &= " and inRetificacao = 'B'"
            End If
            SULibrary.modSULIB.glbSQL &= " ORDER BY dtCompetencia Desc, inRetificacao DESC"
            ' If the query fails, the routine returns before any average is produced.
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, SULibrary.modSUSQL.glbPlataforma) Then
                Exit Sub
            End If
            SULibrary.modSULIB.glbItemSelect = SULibrary.modSUSQL.glbSnapShot.RecordCount
            SULibrary.modSUSQL.glbSnapShot.Close()
            ' Resets GlbMatrizHistoricoSalarial to seven rows and one column before it may be
            ' rebuilt. It is rebuilt only when the count query found at least one qualifying row.
            ReDim GlbMatrizHistoricoSalarial(6, 0)
            If SULibrary.modSULIB.glbItemSelect > 0 Then
                ' The window runs in whole months, from the first day of GlcDataInicio's month to
                ' the first day of GlcDataFim's month, not over PDataInicio/PDataFim.
                GeraTabelaHistoricoSalarial(sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, VBLibrary.VB6Methods.Format6("01/" & Month(CDate(GlcDataInicio)) & "/" & Year(CDate(GlcDataInicio)), "dd/mm/yyyy", 0, 0), VBLibrary.VB6Methods.Format6("01/" & Month(CDate(GlcDataFim)) & "/" & Year(CDate(GlcDataFim)), "dd/mm/yyyy", 0, 0), glcDataCalculo, snpWorkCalculo("inConsideraMovtoContr").Value)
            End If
        End If

        locListaHabilitacao = ""
        ' Runs with PCalcProvisao set, or with GlcOpcaoCalculo 5, query the database directly. All
        ' other runs filter the cached snpFichaMedia recordset.
        If PCalcProvisao Or GlcOpcaoCalculo = 5 Then
            TabelaFicha = "FichaFinanceira"
            ' With inConsideraHorasMesFerias, a work table named with a suffix from the formatted
            ' Timer value is filled by funAtualizaGeraFichaWork and read instead of
            ' FichaFinanceira. It is dropped after the loop.
            If snpWorkCalculo("inConsideraHorasMesFerias").Value Then
                TabelaFicha = "WorkFichaMediaVerba" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Timer6(), "HHMMSSHH", 0, 0)
                funAtualizaGeraFichaWork(CInt(sncFuncionario("cdMatricula").Value), CShort(sncFuncionario("Sqcontrato").Value), TabelaFicha)
            End If
            SULibrary.modSULIB.glbSQL = "SELECT * FROM " & TabelaFicha
            SULibrary.modSULIB.glbSQL &= " Where (cdMatricula = " & sncFuncionario("cdMatricula").Value
            SULibrary.modSULIB.glbSQL &= "    and sqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
            SULibrary.modSULIB.glbSQL &= "  and ((dtCompetencia "
            SULibrary.modSULIB.glbSQL &= "      Between #" & VBLibrary.VB6Methods.Format6(PDataInicio, "mm/dd/yyyy", 0, 0) & "#"
            SULibrary.modSULIB.glbSQL &= "          and #" & VBLibrary.VB6Methods.Format6(PDataFim, "mm/dd/yyyy", 0, 0) & "#)"
            SULibrary.modSULIB.glbSQL &= "  and tpCalculo = 9 and sqHabilitacao = 1)"
            SULibrary.modSULIB.glbSQL &= " and (cdVerba = " & PVerba & " and (vlMensal > 0 or vlMedia > 0))"
            If Not locInRetificacao Then
                SULibrary.modSULIB.glbSQL &= " and inRetificacao = 'B'"
            End If
            SULibrary.modSULIB.glbSQL &= " ORDER BY dtCompetencia Desc, inRetificacao DESC"
            ' Rows land in snpWork ordered newest dtCompetencia first and, within a month, by
            ' inRetificacao descending (D, C, then B). The grouping loop depends on this order.
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, SULibrary.modSUSQL.glbPlataforma, snpWork) Then
                Exit Sub
            End If
        Else
            ' snpFichaMedia is built once by subGeraFichaMedia and reused. Here glbSQL becomes a
            ' filter expression rather than a full statement, and it begins with the date range.
            If snpFichaMedia Is Nothing Then
                subGeraFichaMedia()
            End If
            SULibrary.modSULIB.glbSQL = "  dtCompetencia "
            SULibrary.modSULIB.glbSQL &= "      Between #" & VBLibrary.VB6Methods.Format6(PDataInicio, "mm/dd/yyyy", 0, 0) & "#"
            SULibrary.modSULIB.glbSQL &= "          and #" & VBLibrary.VB6Methods.Format6(PDataFim, "mm/dd/yyyy", 0, 0) & "#"
            ' Starting the list with "0" keeps the IN clause below from being empty when the query
            ' returns no rows.
            locListaHabilitacao = "0"
            ' Gathers sqHabilitacao values from tpCalculo 10 rows for PVerba in the range. A row
            ' qualifies when its HABILITACAOCALCULO entry has INTRANSITAFOLHACOMP = 0 and its
            ' verba is in TipoMediaIncidencia or equals 1017.
            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT FF.sqHabilitacao " & " FROM   FichaFinanceira FF" & " inner join HABILITACAOCALCULO HC ON (HC.TPCALCULO = FF.TPCALCULO AND HC.DTCOMPETENCIA = FF.DTCOMPETENCIA and HC.sqHabilitacao = FF.sqHabilitacao)" & " Where FF.cdMatricula = " & sncFuncionario("cdMatricula").Value & " AND FF.sqContrato = " & sncFuncionario("Sqcontrato").Value & " AND ( FF.cdVerba IN (SELECT cdVerba" & " FROM   TipoMediaIncidencia)" & " OR FF.cdVerba = 1017 )" & " and FF.cdVerba = " & PVerba & " and (FF.vlMensal > 0 or FF.vlMedia > 0)" & " and FF.tpcalculo = 10 " & " and HC.INTRANSITAFOLHACOMP = 0 " & " and ff.dtCompetencia Between #" & VBLibrary.VB6Methods.Format6(PDataInicio, "mm/dd/yyyy", 0, 0) & "#" & "     and #" & VBLibrary.VB6Methods.Format6(PDataFim, "mm/dd/yyyy", 0, 0) & "#" & " ORDER  BY FF.dtCompetencia DESC," & " FF.inRetificacao Desc", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, SULibrary.modSUSQL.glbPlataforma, snpHabilitacao) Then
                Exit Sub
            End If
            Do While Not snpHabilitacao.EOF
                If Trim(locListaHabilitacao) <> "" Then
                    locListaHabilitacao &= ","
                End If
                locListaHabilitacao &= snpHabilitacao("sqHabilitacao").Value
                snpHabilitacao.MoveNext()
            Loop
            snpHabilitacao.Close()
            ' And binds tighter than Or, so the test reads (GlcTipoCalculo 10 and GlcOpcaoCalculo
            ' 2) or a non-empty list.
            If GlcTipoCalculo = 10 And GlcOpcaoCalculo = 2 Or Trim(locListaHabilitacao) <> "" Then
                ' Accepts tpCalculo 9 rows with sqHabilitacao 1, or tpCalculo 10 rows whose
                ' sqHabilitacao is in the list.
                SULibrary.modSULIB.glbSQL &= " and ( (tpCalculo = " & 9
                SULibrary.modSULIB.glbSQL &= "         and sqHabilitacao = 1) "
                SULibrary.modSULIB.glbSQL &= " OR  ((tpCalculo =  " & 10
                ' For the enuFeriasPeriodoAberto type under GlcTipoCalculo 9, when
                ' locdtInicioConcessao falls after glcDataCalculo's month, tpCalculo 3 rows dated
                ' exactly PDataFim join the second group.
                If snpWorkCalculo("cdTipoMedia").Value = enuTipoMedia.enuFeriasPeriodoAberto And GlcTipoCalculo = 9 AndAlso IsDate(locdtInicioConcessao) AndAlso VBLibrary.VB6Methods.Format6(locdtInicioConcessao, "yyy/mm", 0, 0) > VBLibrary.VB6Methods.Format6(glcDataCalculo, "yyy/mm", 0, 0) Then
                    SULibrary.modSULIB.glbSQL &= " or (tpCalculo = " & 3 & " and dtCompetencia = #" & VBLibrary.VB6Methods.Format6(PDataFim, "mm/dd/yyyy", 0, 0) & "#)"
                End If
                SULibrary.modSULIB.glbSQL &= ")         and sqHabilitacao in (" & Trim(locListaHabilitacao) & "))"
                SULibrary.modSULIB.glbSQL &= "     )"
            Else
                SULibrary.modSULIB.glbSQL &= " and tpCalculo = 9 "
                SULibrary.modSULIB.glbSQL &= " and sqHabilitacao = 1"
            End If
            SULibrary.modSULIB.glbSQL &= " and cdVerba = " & PVerba
            SULibrary.modSULIB.glbSQL &= " and (vlMensal > 0 or vlMedia > 0)"
            If Not locInRetificacao Then
                SULibrary.modSULIB.glbSQL &= " and inRetificacao = 'B'"
            End If
            SULibrary.modSULIB.glbSQL &= " ORDER BY dtCompetencia Desc, inRetificacao DESC"
            ' A DAO Filter affects only recordsets opened from it afterwards, so it has to be set
            ' before OpenRecordset.
            snpFichaMedia.Filter = SULibrary.modSULIB.glbSQL
            snpWork = snpFichaMedia.OpenRecordset(Nothing, VBLibrary.DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
        End If

        ' MoveLast followed by MoveFirst fills the DAO RecordCount, which is read as locregistros
        ' after the loop.
        If Not snpWork.EOF Then
            snpWork.MoveLast(0)
            snpWork.MoveFirst()
            ' nrOcorrencias is a minimum number of "B" rows, and glcValorAux2P serves as the
            ' counter. If there are too few, the set is closed and the routine exits without an
            ' average. For example, nrOcorrencias 3 with only 2 B rows returns early.
            If snpWorkCalculo("nrOcorrencias").Value > 0 Then
                Do While Not snpWork.EOF
                    If snpWork("inRetificacao").Value = "B" Then
                        glcValorAux2P += 1
                    End If
                    snpWork.MoveNext()
                Loop
                snpWork.MoveFirst()
                If glcValorAux2P < snpWorkCalculo("nrOcorrencias").Value Then
                    glcValorAux2P = 0
                    snpWork.Close()
                    Exit Sub
                End If
                glcValorAux2P = 0
            End If
        End If

        ' Main loop: a row may be skipped because of a period month or too few days; otherwise it
        ' joins the current group.
        Do While Not snpWork.EOF
            ' LocateWhere checks the row's month and year against the periods collected from
            ' subVerificaFeriasPeriodo.
            If Not (snpWorkCalculo("inDesprezaMesFerias").Value AndAlso sncPeriodoFerias.LocateWhere(" MesInicio = " & Month(snpWork("DtCompetencia").Value) & " and AnoInicio = " & Year(snpWork("DtCompetencia").Value), True)) Then
                If Not (snpWorkCalculo("inConsiderarDiasLancados").Value = "S" AndAlso snpWork("QtMensal").Value < snpWork("qtIntegral").Value / 2) Then
                    ' The first accepted row opens the first group. Its key (date, sqHabilitacao,
                    ' tpCalculo) is stored and CalculaMediaVerba_ValorAtual runs once. When
                    ' cdVerbaBase is set, LocBaseHoraAux is loaded from BuscaSalarioHora for that
                    ' month.
                    If Not VBLibrary.VB6Methods.IsDate6(locDtCompetVerbaMedia) Then
                        locDtCompetVerbaMedia = snpWork("DtCompetencia").Value
                        locSqHabilitacao = snpWork("sqHabilitacao").Value
                        locTipoCalculoProcesso = snpWork("tpCalculo").Value
                        ' When PCalcProvisao is set and this row falls in glcDataCalculo's month,
                        ' the row's vlIntegral overwrites the in-memory vlIntegral of the
                        ' configured verba.
                        If PCalcProvisao And VBLibrary.VB6Methods.Format6(glcDataCalculo, "mm/yyyy", 0, 0) = VBLibrary.VB6Methods.Format6(snpWork("DtCompetencia").Value, "mm/yyyy", 0, 0) Then
                            arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlIntegral = snpWork("vlIntegral").Value
                        End If
                        CalculaMediaVerba_ValorAtual(dadosSelecaoFuncionario)
                        If Not IsNull(snpWorkCalculo("cdVerbaBase").Value) Then
                            LocBaseHoraAux = BuscaSalarioHora(CInt(snpWork("cdMatricula").Value), CShort(snpWork("Sqcontrato").Value), CStr(snpWork("DtCompetencia").Value), 9, 1, CShort(snpWorkCalculo("cdVerbaBase").Value), glcDataCalculo)
                        End If
                    End If
                    ' A change of key means the previous group is complete. CalculaMediaVerba_Base
                    ' gets that group's date and the last locValorMediaFicha, and then the key
                    ' moves to this row. The final group is flushed after the loop.
                    If snpWork("DtCompetencia").Value <> locDtCompetVerbaMedia Or snpWork("sqHabilitacao").Value <> locSqHabilitacao Or snpWork("tpCalculo").Value <> locTipoCalculoProcesso Then
                        CalculaMediaVerba_Base(PDataInicio, CStr(locDtCompetVerbaMedia), PVerba, locValorMediaFicha, arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).inOpcoesVerba(4), PCalcProvisao, dadosSelecaoFuncionario)
                        locDtCompetVerbaMedia = snpWork("DtCompetencia").Value
                        locSqHabilitacao = snpWork("sqHabilitacao").Value
                        locTipoCalculoProcesso = snpWork("tpCalculo").Value
                    End If
                    ' Runs for every accepted row. The quantities and the
                    ' locValorSlrHoraAnt/locValorSlrHoraMes values used below are module-level
                    ' fields read right after this call.
                    CalculaMediaVerba_1017(PVerba, PCalcProvisao, dadosSelecaoFuncionario)
                    locQtIntegralMedia = TruncaDecimal(locQtIntegralMedia, 2)
                    locQtMensalMedia = TruncaDecimal(locQtMensalMedia, 2)
                    ' With no monthly quantity, it is derived from the integral one. For example,
                    ' locQtIntegralMedia 10, locValorSlrMesAnt 2000 and a verba 2200 destination
                    ' value of 1500 give 1500 * 10 / 2000 = 7.5. If locValorSlrMesAnt is not
                    ' greater, the integral quantity is copied.
                    If locQtIntegralMedia > 0 And locQtMensalMedia = 0 Then
                        locQtMensalMedia = TruncaDecimal(locQtIntegralMedia * locValorSlrHoraAnt, 2)
                        locValorVerbaSalario = BuscaValorFicha("B", "VM", snpWork("cdMatricula").Value, snpWork("Sqcontrato").Value, snpWork("DtCompetencia").Value, 9, 1, arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).cdverbaDestino, locTipoFicha)
                        If locValorSlrMesAnt > locValorVerbaSalario Then
                            locQtMensalMedia = locValorVerbaSalario * locQtIntegralMedia / locValorSlrMesAnt
                            locQtMensalMedia = TruncaDecimal(locQtMensalMedia, 2)
                        Else
                            locQtMensalMedia = locQtIntegralMedia
                        End If
                    End If
                    ' Modes 3 and 4 divide by, or scale with, the two SlrHora values, so they
                    ' continue only when both are nonzero. Modes 1, 2 and 5 always continue.
                    If Not (snpWorkCalculo("inRefBaseMedia").Value = 3 Or snpWorkCalculo("inRefBaseMedia").Value = 4) OrElse (locValorSlrHoraAnt <> 0 AndAlso locValorSlrHoraMes <> 0) Then
                        ' Only when nothing was seeded does each row overwrite
                        ' glcUltimoValorMedia. Rows arrive newest first, so the earliest month
                        ' that gets this far is the value that remains.
                        If glcValorAux4P + glcValorAux4D = 0 Then
                            glcUltimoValorMedia = snpWork("vlIntegral").Value
                        End If
                        ' C and D rows are restated as vlIntegral / locValorSlrHoraAnt *
                        ' locValorSlrHoraMes; for example, 200 / 10 * 12 = 240. A zero
                        ' locValorSlrHoraAnt writes a line with matricula, contract and date to
                        ' file number 1, which must be open, and skips the row.
                        If snpWork("inRetificacao").Value = "C" Then
                            If locValorSlrHoraAnt = 0 Then
                                VBLibrary.VB6FileMethods.FilePrintLine6(1, VBLibrary.VB6Methods.Str6(sncFuncionario("cdMatricula").Value) & "/" & VBLibrary.VB6Methods.Str6(sncFuncionario("Sqcontrato").Value) & " Slr.Hora Calc.Média não encontrado(Verba 1017 ou 1198) Data=" & snpWork("DtCompetencia").Value)
                                GoTo ProximoRegistro
                            End If
                            If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).TpCategoria.Value = "D" Then
                                glcValorAux3DC = snpWork("vlIntegral").Value / locValorSlrHoraAnt * locValorSlrHoraMes
                            Else
                                glcValorAux3PC = snpWork("vlIntegral").Value / locValorSlrHoraAnt * locValorSlrHoraMes
                            End If
                        ElseIf snpWork("inRetificacao").Value = "D" Then
                            If locValorSlrHoraAnt = 0 Then
                                VBLibrary.VB6FileMethods.FilePrintLine6(1, VBLibrary.VB6Methods.Str6(sncFuncionario("cdMatricula").Value) & "/" & VBLibrary.VB6Methods.Str6(sncFuncionario("Sqcontrato").Value) & " Slr.Hora Calc.Média não encontrado(Verba 1017 ou 1198) Data=" & snpWork("DtCompetencia").Value)
                                GoTo ProximoRegistro
                            End If
                            If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).TpCategoria.Value = "D" Then
                                glcValorAux3DD = snpWork("vlIntegral").Value / locValorSlrHoraAnt * locValorSlrHoraMes
                            Else
                                glcValorAux3PD = snpWork("vlIntegral").Value / locValorSlrHoraAnt * locValorSlrHoraMes
                            End If
                        End If
                        ' Holds the row's vlMedia, or 0 when it is null; the next
                        ' CalculaMediaVerba_Base flush receives it.
                        locValorMediaFicha = 0
                        If Not IsNull(snpWork("vlMedia").Value) Then
                            locValorMediaFicha = snpWork("vlMedia").Value
                        End If
                        locValorAux = 0
                        ' Each case writes this row's figure into one glcValorAux3 slot, chosen by
                        ' inRetificacao and TpCategoria. The slots are overwritten on every row,
                        ' not summed here.
                        Select Case snpWorkCalculo("inRefBaseMedia").Value
                            ' Mode 1 takes vlIntegral, or vlMedia when that is positive. For C and
                            ' D rows this replaces the scaled value set just above.
                            Case 1
                                locValorAux = snpWork("vlIntegral").Value
                                If Not IsNull(snpWork("vlMedia").Value) AndAlso snpWork("vlMedia").Value > 0 Then
                                    locValorAux = snpWork("vlMedia").Value
                                End If
                                If snpWork("inRetificacao").Value = "C" Then
                                    If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).TpCategoria.Value = "D" Then
                                        glcValorAux3DC = locValorAux
                                    Else
                                        glcValorAux3PC = locValorAux
                                    End If
                                ElseIf snpWork("inRetificacao").Value = "D" Then
                                    If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).TpCategoria.Value = "D" Then
                                        glcValorAux3DD = locValorAux
                                    Else
                                        glcValorAux3PD = locValorAux
                                    End If
                                ElseIf arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).TpCategoria.Value = "D" Then
                                    glcValorAux3D = locValorAux
                                Else
                                    glcValorAux3P = locValorAux
                                End If
                            ' Mode 2 works the same way as mode 1 but starts from vlMensal.
                            Case 2
                                locValorAux = snpWork("vlMensal").Value
                                If Not IsNull(snpWork("vlMedia").Value) AndAlso snpWork("vlMedia").Value > 0 Then
                                    locValorAux = snpWork("vlMedia").Value
                                End If
                                If snpWork("inRetificacao").Value = "C" Then
                                    If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).TpCategoria.Value = "D" Then
                                        glcValorAux3DC = locValorAux
                                    Else
                                        glcValorAux3PC = locValorAux
                                    End If
                                ElseIf snpWork("inRetificacao").Value = "D" Then
                                    If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).TpCategoria.Value = "D" Then
                                        glcValorAux3DD = locValorAux
                                    Else
                                        glcValorAux3PD = locValorAux
                                    End If
                                ElseIf arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).TpCategoria.Value = "D" Then
                                    glcValorAux3D = locValorAux
                                Else
                                    glcValorAux3P = locValorAux
                                End If
                            ' Mode 3 derives hour counts when they are still zero, at the
                            ' locValorSlrHoraAnt rate; for example, vlMensal 300 at 10 gives 30.
                            ' It then multiplies by locValorSlrHoraMes, using monthly hours for D
                            ' items and integral hours for others. All six slots are truncated to
                            ' two decimals.
                            Case 3
                                If locQtHorasMensal = 0 Then
                                    locQtHorasMensal = snpWork("vlMensal").Value / locValorSlrHoraAnt
                                End If
                                If locqtHorasIntegral = 0 Then
                                    locqtHorasIntegral = snpWork("vlIntegral").Value / locValorSlrHoraAnt
                                End If
                                If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).TpCategoria.Value = "D" Then
                                    glcValorAux3D = locQtHorasMensal * locValorSlrHoraMes
                                Else
                                    glcValorAux3P = locqtHorasIntegral * locValorSlrHoraMes
                                End If
                                glcValorAux3P = TruncaDecimal(glcValorAux3P, 2)
                                glcValorAux3PC = TruncaDecimal(glcValorAux3PC, 2)
                                glcValorAux3PD = TruncaDecimal(glcValorAux3PD, 2)
                                glcValorAux3D = TruncaDecimal(glcValorAux3D, 2)
                                glcValorAux3DC = TruncaDecimal(glcValorAux3DC, 2)
                                glcValorAux3DD = TruncaDecimal(glcValorAux3DD, 2)
                            ' Mode 4 multiplies locQtHorasMensal by locValorSlrHoraMes. When
                            ' locQtHorasMensal is zero for C and D rows, it is first derived from
                            ' vlIntegral. C and D rows get the same zero-rate logging and skip as
                            ' above.
                            Case 4
                                If snpWork("inRetificacao").Value = "C" Then
                                    If locValorSlrHoraAnt = 0 Then
                                        VBLibrary.VB6FileMethods.FilePrintLine6(1, VBLibrary.VB6Methods.Str6(sncFuncionario("cdMatricula").Value) & "/" & VBLibrary.VB6Methods.Str6(sncFuncionario("Sqcontrato").Value) & " Slr.Hora Calc.Média não encontrado(Verba 1017 ou 1198) Data=" & snpWork("DtCompetencia").Value)
                                        GoTo ProximoRegistro
                                    End If
                                    If locQtHorasMensal = 0 Then
                                        locQtHorasMensal = snpWork("vlIntegral").Value / locValorSlrHoraAnt
                                    End If
                                    If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).TpCategoria.Value = "D" Then
                                        glcValorAux3DC = locQtHorasMensal * locValorSlrHoraMes
                                    Else
                                        glcValorAux3PC = locQtHorasMensal * locValorSlrHoraMes
                                    End If
                                ElseIf snpWork("inRetificacao").Value = "D" Then
                                    If locValorSlrHoraAnt = 0 Then
                                        VBLibrary.VB6FileMethods.FilePrintLine6(1, VBLibrary.VB6Methods.Str6(sncFuncionario("cdMatricula").Value) & "/" & VBLibrary.VB6Methods.Str6(sncFuncionario("Sqcontrato").Value) & " Slr.Hora Calc.Média não encontrado(Verba 1017 ou 1198) Data=" & snpWork("DtCompetencia").Value)
                                        GoTo ProximoRegistro
                                    End If
                                    If locQtHorasMensal = 0 Then
                                        locQtHorasMensal = snpWork("vlIntegral").Value / locValorSlrHoraAnt
                                    End If
                                    If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).TpCategoria.Value = "D" Then
                                        glcValorAux3DD = locQtHorasMensal * locValorSlrHoraMes
                                    Else
                                        glcValorAux3PD = locQtHorasMensal * locValorSlrHoraMes
                                    End If
                                ElseIf arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).TpCategoria.Value = "D" Then
                                    glcValorAux3D = locQtHorasMensal * locValorSlrHoraMes
                                Else
                                    glcValorAux3P = locQtHorasMensal * locValorSlrHoraMes
                                End If
                                glcValorAux3P = TruncaDecimal(glcValorAux3P, 2)
                                glcValorAux3PC = TruncaDecimal(glcValorAux3PC, 2)
                                glcValorAux3PD = TruncaDecimal(glcValorAux3PD, 2)
                                glcValorAux3D = TruncaDecimal(glcValorAux3D, 2)
                                glcValorAux3DC = TruncaDecimal(glcValorAux3DC, 2)
                                glcValorAux3DD = TruncaDecimal(glcValorAux3DD, 2)
                            ' Mode 5 counts only B rows. It multiplies vlAuxiliar, or the numeric
                            ' value of vlComplemento when vlAuxiliar is 0, by glcCotacaoFinal; for
                            ' example, 100 * 1.5 = 150.00.
                            Case 5
                                If snpWork("inRetificacao").Value = "B" Then
                                    If snpWork("vlAuxiliar").Value = 0 Then
                                        glcValorAux = Val(snpWork("vlComplemento").Value)
                                    Else
                                        glcValorAux = snpWork("vlAuxiliar").Value
                                    End If
                                    glcValorAux = TruncaDecimal(glcCotacaoFinal * glcValorAux, 2)
                                    If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).TpCategoria.Value = "D" Then
                                        glcValorAux3D = glcValorAux
                                    Else
                                        glcValorAux3P = glcValorAux
                                    End If
                                End If
                        End Select
                        ' For inMesInicioPeriodo 4 or 6 under GlcTipoCalculo 3, the row in
                        ' glbDtRef's month is kept as the text "value@QtMensal@qtHorasMensal@" for
                        ' its row kind, along with locValorSlrHoraMes. This happens only when
                        ' PDataFim reaches that month and glcDataCalculo's month is later.
                        If (snpWorkCalculo("inMesInicioPeriodo").Value = 4 Or snpWorkCalculo("inMesInicioPeriodo").Value = 6) And VBLibrary.VB6Methods.Format6(snpWork("DtCompetencia").Value, "mm/yyyy", 0, 0) = VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) And (VBLibrary.VB6Methods.Format6(PDataFim, "mm/yyyy", 0, 0) = VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or VBLibrary.VB6Methods.Format6(PDataFim, "mm/yyyy", 0, 0) > VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/yyyy", 0, 0)) And VBLibrary.VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) > VBLibrary.VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) And GlcTipoCalculo = 3 Then
                            If snpWork("inRetificacao").Value = "B" Then
                                locValorAux5P = glcValorAux3P & "@" & snpWork("QtMensal").Value & "@" & snpWork("qtHorasMensal").Value & "@"
                            ElseIf snpWork("inRetificacao").Value = "C" Then
                                locValorAux5PC = glcValorAux3PC & "@" & snpWork("QtMensal").Value & "@" & snpWork("qtHorasMensal").Value & "@"
                            Else
                                locValorAux5PD = glcValorAux3PD & "@" & snpWork("QtMensal").Value & "@" & snpWork("qtHorasMensal").Value & "@"
                            End If
                            locvlBaseValorHora = locValorSlrHoraMes
                        End If
                        ' Sums qtHorasIntegral over the rows that got this far; the sum feeds the
                        ' hours per month posted to verba 1447 at the end.
                        locQtHorasMediaPer += snpWork("qtHorasIntegral").Value
                    End If
                End If
            End If
' Rows skipped for a zero locValorSlrHoraAnt jump here so that the cursor still moves on.
ProximoRegistro:
            snpWork.MoveNext()
        Loop

        ' RecordCount includes skipped rows. This count becomes the divisor when
        ' inMesesTrabSemAfast is set.
        locregistros = snpWork.RecordCount
        snpWork.Close()
        sncPeriodoFerias = Nothing
        ' The work table exists only when its name differs from FichaFinanceira, so only then is
        ' it dropped.
        If (PCalcProvisao Or GlcOpcaoCalculo = 5) AndAlso TabelaFicha <> "FichaFinanceira" Then
            SULibrary.modSULIB.glbSQL = "Drop Table " & TabelaFicha
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, SULibrary.modSUSQL.glbPlataforma) Then
                Exit Sub
            End If
        End If
        ' Flushes the last open group, keyed by the date still held in locDtCompetVerbaMedia.
        CalculaMediaVerba_Base(PDataInicio, CStr(locDtCompetVerbaMedia), PVerba, locValorMediaFicha, arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inOpcoesVerba(4), PCalcProvisao, dadosSelecaoFuncionario)
        ' If the totals sum to zero, there is no average and the three outputs are zeroed.
        If glcValorAux2P + glcValorAux2PC + glcValorAux2PD + glcValorAux2D + glcValorAux2DC + glcValorAux2DD = 0 Then
            glcValorAux1 = 0
            glcValorAux2 = 0
            glcValorAux = 0
            Exit Sub
        End If

        ' The first rule that applies sets the divisor: a fixed nrDivisorMedia; the row count; the
        ' year-based rules; the quantity ratios; months up to glcDtRescisao; nrAvosProp from
        ' arrayDataTipoMedia; otherwise months in the range.
        If snpWorkCalculo("nrDivisorMedia").Value > 0 Then
            glcValorAux1 = snpWorkCalculo("nrDivisorMedia").Value
        ElseIf snpWorkCalculo("inMesesTrabSemAfast").Value Then
            glcValorAux1 = locregistros
        ElseIf snpWorkCalculo("inAnoCalculo").Value = "S" Or snpWorkCalculo("cdTipoMedia").Value = 3 Then
            If snpWorkCalculo("inMesesOcorrido").Value = "S" Or GlcTipoCalculo = 1 Then
                If arrayDataTipoMedia(snpWorkCalculo("cdTipoMedia").Value).nrAvosProp > 0 Then
                    glcValorAux1 = arrayDataTipoMedia(snpWorkCalculo("cdTipoMedia").Value).nrAvosProp
                Else
                    glcValorAux1 = VBLibrary.VB6VariantMethods.DateDiff6("m", PDataInicio, PDataFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                End If
            ElseIf snpWorkCalculo("inAnoCalculo").Value = "S" Then
                If arrayDataTipoMedia(snpWorkCalculo("cdTipoMedia").Value).nrAvosProp > 0 Then
                    glcValorAux1 = arrayDataTipoMedia(snpWorkCalculo("cdTipoMedia").Value).nrAvosProp
                ElseIf snpWorkCalculo("inMesInicioPeriodo").Value = 2 Then
                    glcValorAux1 = VBLibrary.VB6VariantMethods.DateDiff6("m", PDataInicio, PDataFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                ElseIf GlcTipoCalculo = 2 And (snpWorkCalculo("cdTipoMedia").Value = 1 Or snpWorkCalculo("cdTipoMedia").Value = 3) Then
                    glcValorAux1 = VBLibrary.VB6VariantMethods.DateDiff6("m", PDataInicio, PDataFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                Else
                    ' Counts months from PDataInicio through December of PDataFim's year; for
                    ' example, a start in month 4 gives 9.
                    glcValorAux1 = VBLibrary.VB6VariantMethods.DateDiff6("m", PDataInicio, "31/12/" & Year(CDate(PDataFim)), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                End If
            Else
                glcValorAux1 = VBLibrary.VB6VariantMethods.DateDiff6("m", PDataInicio, PDataFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
            End If
        ElseIf snpWorkCalculo("inMesesOcorrido").Value = "S" And snpWorkCalculo("cdTipoMedia").Value = 1 Then
            ' Divisor = QtMensal / (qtIntegral / months in range), truncated. For example,
            ' qtIntegral 30 over 12 months gives 2.5, so QtMensal 20 yields 8. With no matching
            ' row, glcValorAux1 keeps the value it already had.
            If PCalcProvisao Then
                SULibrary.modSULIB.glbSQL = "Select * from FichaFinanceira"
                SULibrary.modSULIB.glbSQL &= " where cdMatricula =" & sncFuncionario("cdMatricula").Value
                SULibrary.modSULIB.glbSQL &= " and  sqContrato =" & sncFuncionario("Sqcontrato").Value
                SULibrary.modSULIB.glbSQL &= " and  dtCompetencia =#" & VBLibrary.VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
                SULibrary.modSULIB.glbSQL &= " and  tpCalculo = 9"
                SULibrary.modSULIB.glbSQL &= " and  cdVerba = 1077"
                If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, SULibrary.modSUSQL.glbPlataforma) Then
                    Exit Sub
                End If
                If Not SULibrary.modSUSQL.glbSnapShot.EOF Then
                    glcValorAux = SULibrary.modSUSQL.glbSnapShot("qtIntegral").Value / (VBLibrary.VB6VariantMethods.DateDiff6("m", PDataInicio, PDataFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)
                    glcValorAux1 = TruncaDecimal(SULibrary.modSUSQL.glbSnapShot("QtMensal").Value / glcValorAux, 0)
                End If
                SULibrary.modSUSQL.glbSnapShot.Close()
            ElseIf snpWorkCalculo("cdTipoMedia").Value = 1 Then
                If arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).qtIntegral > 0 Then
                    glcValorAux = arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).qtIntegral / (VBLibrary.VB6VariantMethods.DateDiff6("m", PDataInicio, PDataFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)
                    glcValorAux1 = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).QtMensal / glcValorAux, 0)
                End If
            ElseIf arrayVerbaFicha(arrayVerbaApontador(1077).Apontador).qtIntegral > 0 Then
                glcValorAux = arrayVerbaFicha(arrayVerbaApontador(1077).Apontador).qtIntegral / (VBLibrary.VB6VariantMethods.DateDiff6("m", PDataInicio, PDataFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)
                glcValorAux1 = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(1077).Apontador).QtMensal / glcValorAux, 0)
            End If
        ElseIf GlcTipoCalculo = 1 And snpWorkCalculo("cdTipoMedia").Value = 1 Then
            ' Counts months from PDataInicio to glcDtRescisao, both included.
            glcValorAux1 = VBLibrary.VB6VariantMethods.DateDiff6("m", PDataInicio, glcDtRescisao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
        ElseIf arrayDataTipoMedia(snpWorkCalculo("cdTipoMedia").Value).nrAvosProp > 0 Then
            glcValorAux1 = arrayDataTipoMedia(snpWorkCalculo("cdTipoMedia").Value).nrAvosProp
        Else
            glcValorAux1 = VBLibrary.VB6VariantMethods.DateDiff6("m", PDataInicio, PDataFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
        End If

        ' Only computed divisors lose one month per collected period, with a floor of 0. A fixed
        ' nrDivisorMedia is kept as it is.
        If snpWorkCalculo("nrDivisorMedia").Value = 0 Then
            glcValorAux1 -= locQtPeriodosFerias
            If glcValorAux1 < 0 Then
                glcValorAux1 = 0
            End If
        End If

        If glcValorAux1 > 0 Then
            ' Signed total = P + PC − PD for non-D items plus D + DD − DC for D items, then
            ' divided. For example, P 300, PC 50 and PD 20 with no D values give 330, and a
            ' divisor of 6 gives 55.00.
            glcValorAux2 = TruncaDecimal(glcValorAux2P + glcValorAux2PC - glcValorAux2PD + (glcValorAux2D + glcValorAux2DD - glcValorAux2DC), 2)
            glcValorAux = TruncaDecimal(glcValorAux2 / glcValorAux1, 2)
            glcValorAuxDSR = 0
            ' The inMediaDSR share applies only to cdTipoMedia 1 to 3. Type 1 takes average / 6;
            ' other types take average * qtIntegral(1015) / qtIntegral(1014). For example, 55 / 6
            ' = 9.1666 is stored as 9.16 in glcValorAuxDSR. The cdVerbaMediaDSR entry gets the
            ' untruncated amount added to vlIntegral and vlMensal and is flagged to be written.
            If snpWorkCalculo("inMediaDSR").Value And snpWorkCalculo("inTipoDSR").Value > 0 AndAlso (snpWorkCalculo("cdTipoMedia").Value = 1 Or snpWorkCalculo("cdTipoMedia").Value = 2 Or snpWorkCalculo("cdTipoMedia").Value = 3) Then
                If snpWorkCalculo("inTipoDSR").Value = 1 Then
                    locValorAuxDsr = glcValorAux / 6
                Else
                    locValorAuxDsr = glcValorAux / arrayVerbaFicha(arrayVerbaApontador(1014).Apontador).qtIntegral * arrayVerbaFicha(arrayVerbaApontador(1015).Apontador).qtIntegral
                End If
                glcValorAuxDSR = TruncaDecimal(locValorAuxDsr, 2)
                arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerbaMediaDSR").Value).Apontador).qtIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerbaMediaDSR").Value).Apontador).QtMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerbaMediaDSR").Value).Apontador).vlIntegral += locValorAuxDsr
                arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerbaMediaDSR").Value).Apontador).vlMensal += locValorAuxDsr
                arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerbaMediaDSR").Value).Apontador).vlComplemento.Value = ""
                arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerbaMediaDSR").Value).Apontador).vlAuxiliar = 0
                arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerbaMediaDSR").Value).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerbaMediaDSR").Value).Apontador).InHabilitadoMovto.Value = "S"
            End If
            ' With inMaiorValor "S", the result of ApuraValorAtualVerba, passed as text through
            ' glbParametro, replaces the average when it is larger.
            If snpWorkCalculo("inMaiorValor").Value = "S" Then
                glbParametro = ApuraValorAtualVerba()
                If CDbl(glbParametro) > glcValorAux Then
                    glcValorAux = CDbl(glbParametro)
                End If
            End If
            ' Applies to runs without PCalcProvisao under GlcTipoCalculo 9, when the verba
            ' originates from 2200, hours were gathered, and QtMensal of 1093 times nrDias_1 is
            ' positive. Verba 1447 then gets locQtHorasMediaPer / divisor as hours, that figure
            ' scaled by nrDias_1 over qtIntegral of 1060 as the monthly quantity, and the average
            ' as vlIntegral.
            If Not PCalcProvisao AndAlso (GlcTipoCalculo = 9 And snpWorkCalculo("inConsideraHorasMesFerias").Value And arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).cdverbaOrigem = 2200 And locQtHorasMediaPer > 0 And arrayVerbaFicha(arrayVerbaApontador(1093).Apontador).QtMensal * MatrizInstalacaoCalendario(5).nrDias_1 > 0) Then
                arrayVerbaFicha(arrayVerbaApontador(1447).Apontador).qtIntegral = locQtHorasMediaPer / glcValorAux1
                arrayVerbaFicha(arrayVerbaApontador(1447).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1447).Apontador).qtIntegral / arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).qtIntegral * MatrizInstalacaoCalendario(5).nrDias_1
                arrayVerbaFicha(arrayVerbaApontador(1447).Apontador).qtHorasIntegral = arrayVerbaFicha(arrayVerbaApontador(1447).Apontador).qtIntegral
                arrayVerbaFicha(arrayVerbaApontador(1447).Apontador).qtHorasMensal = arrayVerbaFicha(arrayVerbaApontador(1447).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(1447).Apontador).vlIntegral = glcValorAux
                arrayVerbaFicha(arrayVerbaApontador(1447).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1447).Apontador).InHabilitadoMovto.Value = "S"
                Exit Sub
            End If
        Else
            ' A zero divisor, for example when collected periods remove every month, yields a zero
            ' total and average instead of a division.
            glcValorAux2 = 0
            glcValorAux = 0
        End If
    End Sub
End Module
