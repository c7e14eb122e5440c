' Builds the data for one employee's service-time report in two per-user work tables, then gives
' one of them to the report as a snapshot. subAlimentaTempoSeparado loads the person's
' prior-service history into the shared array glfMtzHistoricoTempo and zeroes the shared day
' totals. subVerificaDiasConcomitantes counts the days where those periods overlap and accumulates
' gross, overlapping and net totals. Query_50 combines those totals with the period table
' LocTabelaTempo and converts day counts into years, months and days through module globals. It
' then writes detail rows to FDWORK50 and one summary row to FDWORK51, so it expects the history
' to have been loaded first.
Imports GP.Calculo
Imports GARMETIX.eSocial.eSocialFila
Imports GARMETIX.GP.AcessoDados
Imports GP.Classes
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.SUTReport
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6Methods

Partial Module modDOCUMENT


#Region "Relatórios INCOMPLETO "

#Region "Documento Personalizável"

    ''' <summary>
    ''' parNrQuery picks which work table is returned: 50 gives the per-period rows and 51 the
    ''' single summary row. Any other value still rebuilds both tables but stores no snapshot.
    ''' </summary>
    Private Sub Query_50(ByVal parNrQuery As Short, ByVal parContagemDiasPadraoINSS As Boolean, ByVal parIdImprimeSeparadoTS As Boolean, dadosSelecaoFuncionario As Seleciona)
        Dim almRegistro As Short
        Dim rs50 As DAORecordset

        Dim lcrExtenso1 As String = ""
        Dim lcrExtenso2 As String = ""
        Dim lcrAuxiliar As String = ""
        Dim lcrTotalDias As Integer

        Dim loc_nrDiasPeriodo As Integer
        Dim loc_dtPMResc As Date
        Dim loc_dtPMAdmis As Date

        ' Day count returned by CTS_CriaTabelaTempo; it is later subtracted from the admission
        ' date to push the start of the window back.
        Dim serviçoAnterior As Integer 'Esta variavel foi criada para receber os dias que o funcionario trabalhou na administracao anterior


        Dim lcr_nrTotalDias As Integer
        Dim lcrSomaNrDias As Integer

        Dim lcrDsTotalLiquidoDescritivo As String = ""
        Dim lcrDsTotalAposentadoriaDescritivo As String = ""
        Dim lcrDsTotalAposentadoriaDescritivoExt As String = ""

        Try
            ' The work tables are named per user, so users do not share rows. A table is created
            ' only when the database check reports it missing; otherwise the existing table is
            ' reused.
            If Not AuditaBaseDados_AuditaDB("GP", "FDWORK50_" & glbCdUsuario, "", "", 0) Then
                Call supCreateRecordset("CREATE TABLE FDWORK50_" & glbCdUsuario & " (" &
                                        "nmEmpresa varchar(100)," &
                                        "dtDe DATETIME," &
                                        "dtAte DATETIME," &
                                        "nrDias INT," &
                                        "nrConcomitante INT," &
                                        "nrLiquido INT, " &
                                        "NrDiasTempoAnterior DOUBLE, " &
                                        "NrMesesTempoAnterior DOUBLE, " &
                                        "nrAnosTempoAnterior DOUBLE, " &
                                        "nrTotalDiasTempoAnterior DOUBLE " &
                                        ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

            End If
            ' The table is emptied on every run, so each report shows only the current employee's
            ' rows.
            Call supCreateRecordset("Delete * FROM FDWORK50_" & glbCdUsuario, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
            '-------

            If Not AuditaBaseDados_AuditaDB("GP", "FDWORK51_" & glbCdUsuario, "", "", 0) Then

                Call supCreateRecordset("CREATE TABLE FDWORK51_" & glbCdUsuario & " (" &
                                        "nrTotalDias INT," &
                                        "nrTotalConcomitante INT," &
                                        "nrTotalLiquido INT," &
                                        "dsTotalLiquidoExtenso VARCHAR(200),  " &
                                        "dsTotalLiquidoDescritivo VARCHAR(200)," &
                                        "nrTotalAposentadoria INT, " &
                                        "dsTotalAposentadoriaDescritivo VARCHAR(200), " &
                                        "dsTotalAposentadoriaDescritivoExt VARCHAR(200)" &
                                        ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
            End If
            ' The summary table is also cleared, so it ends up holding the single row inserted
            ' below.
            Call supCreateRecordset("Delete * FROM FDWORK51_" & glbCdUsuario, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

            ' LocTabelaTempo is reset to an empty array before CTS_CriaTabelaTempo refills it.
            ' Both loops below start at index 1, so slot 0 is never read.
            ReDim LocTabelaTempo(0)
            lcr_nrTotalDias = 0


            'Essa funcao retorna a variavel global LocTabelaTempo preenchida com os dados
            serviçoAnterior = CTS_CriaTabelaTempo(snpFuncionarioHabilita("cdMatricula").Value, snpFuncionarioHabilita("Sqcontrato").Value, snpFuncionarioHabilita("dtAdmissao").Value, snpFuncionarioHabilita("dtRescisao").Value, snpFuncionarioHabilita("cdFilial").Value, snpFuncionarioHabilita("cdEscalaTrabalho").Value, True, parContagemDiasPadraoINSS, dadosSelecaoFuncionario, parIdImprimeSeparadoTS)

            'SEPARACAO DE TEMPO
            Call subVerificaDiasConcomitantes()

            lcrAuxiliar = ""
            ' The number-to-words text is cut just before the first "rea" and the character in
            ' front of it. For example, if "rea" starts at position 5, Mid$ keeps characters 1 to
            ' 3.
            lcrExtenso2 = glbGenericas.NumeroPorExtenso(glfNrDiasLiquidoSeparado, True)
            lcrExtenso1 = lcrAuxiliar & Mid$(lcrExtenso2, 1, InStr(lcrExtenso2, "rea") - 2)

            'CALCULA TEMPO SEPARADO PARA GRAVAR EM RELREL
            If UBound6(glfMtzHistoricoTempo, 1) > 0 Then
                ' The separated period is anchored at the first history row's start date and spans
                ' the net separated days. subCalculaTempoAnosMesesDias reads these globals and
                ' sets glfNrAnos, glfNrMeses and glfnrDias.
                glfdtInicioPeriodo = glfMtzHistoricoTempo(1).dtInicial
                glfdtFimPeriodo = DateAdd6("d", glfNrDiasLiquidoSeparado, glfdtInicioPeriodo)
                glfNrDiasCalcular = glfNrDiasLiquidoSeparado
                Call subCalculaTempoAnosMesesDias(parContagemDiasPadraoINSS)
            Else
                ' Without history rows the separated time is zero years, months and days, so the
                ' description below stays empty.
                glfNrAnos = 0
                glfnrDias = 0
                glfNrMeses = 0
            End If

            If glbConsiderarRegraINSSCalculoTempoServico Then

                ' When the INSS rule is on, the years, months and days are recomputed from the net
                ' day count. This replaces whatever the branch above produced.
                PopularGlobaisTempoTempoUsandoRegraINSS(glfNrDiasLiquidoSeparado)

            End If

            ' Zero parts are left out and singular or plural is chosen per part. For example, 1
            ' year, 3 months and 5 days gives "1 ano 3 meses 5 dias", and 2 months alone gives "2
            ' meses ".
            lcrDsTotalLiquidoDescritivo = ""
            If (glfNrAnos > 0) Then
                lcrDsTotalLiquidoDescritivo &= glfNrAnos
                If (glfNrAnos > 1) Then
                    lcrDsTotalLiquidoDescritivo &= " anos "
                Else
                    lcrDsTotalLiquidoDescritivo &= " ano "
                End If
            End If
            If (glfNrMeses > 0) Then
                lcrDsTotalLiquidoDescritivo &= glfNrMeses
                If (glfNrMeses > 1) Then
                    lcrDsTotalLiquidoDescritivo &= " meses "
                Else
                    lcrDsTotalLiquidoDescritivo &= " mês "
                End If
            End If
            If (glfnrDias > 0) Then
                lcrDsTotalLiquidoDescritivo &= glfnrDias
                If (glfnrDias > 1) Then
                    lcrDsTotalLiquidoDescritivo &= " dias"
                Else
                    lcrDsTotalLiquidoDescritivo &= " dia "
                End If
            End If

            ' Start of the counting window: the admission date moved back by the prior-service
            ' days. A value of 0 keeps the admission date itself.
            loc_dtPMAdmis = DateAdd6("d", serviçoAnterior * -1, snpFuncionarioHabilita("dtAdmissao").Value)

            If IsDate6(snpFuncionarioHabilita("dtRescisao").Value) Then
                ' Without a termination date, the window ends at the start date of the employee
                ' selection instead.
                loc_dtPMResc = Format6(snpFuncionarioHabilita("dtRescisao").Value, "dd/mm/yyyy", 0, 0)
            Else
                loc_dtPMResc = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
            End If

            'PRIMEIRO CALCULA O TEMPO DE PERIODO   
            lcrTotalDias = 0
            For almRegistro = 1 To UBound6(LocTabelaTempo, 1)
                ' Sums fields campo5, campo6 and campo13 of every period row. The total is then
                ' taken off the window end on the next step.
                lcrTotalDias = lcrTotalDias + (Val(LocTabelaTempo(almRegistro).campo5) + Val(LocTabelaTempo(almRegistro).campo6 + Val(LocTabelaTempo(almRegistro).campo13)))
            Next almRegistro

            loc_dtPMResc = DateAdd6("d", (0 - lcrTotalDias), loc_dtPMResc)

            ' Both dates are compared as yyyy/mm/dd strings, which sort the same way as the dates.
            ' This keeps the shifted end date from falling before the window start.
            If (Format6(loc_dtPMResc, "yyyy/mm/dd", 0, 0)) < (Format6(loc_dtPMAdmis, "yyyy/mm/dd", 0, 0)) Then
                loc_dtPMResc = loc_dtPMAdmis
            End If

            ' segunda vez, para contabilizar os dias para percorrer os afastamentos na tabela relacionada, criado aqui para trazer certinho os dias amuada
            '--------------------------------------
            lcr_nrTotalDias = 0
            For almRegistro = 1 To UBound6(LocTabelaTempo, 1)
                ' Net days per period are campo4 minus (campo5 + campo6), minus campo13, plus
                ' campo12 and campo14. For example, 365 - (10 + 5) - 3 + 0 + 2 = 349.
                loc_nrDiasPeriodo = Val(LocTabelaTempo(almRegistro).campo13) * -1

                loc_nrDiasPeriodo = loc_nrDiasPeriodo + Val(LocTabelaTempo(almRegistro).campo12)

                loc_nrDiasPeriodo = loc_nrDiasPeriodo + Val(LocTabelaTempo(almRegistro).campo14)


                lcr_nrTotalDias = (lcr_nrTotalDias + (Val(LocTabelaTempo(almRegistro).campo4) - (Val(LocTabelaTempo(almRegistro).campo5) + (Val(LocTabelaTempo(almRegistro).campo6))) + (loc_nrDiasPeriodo)))
            Next almRegistro

            ' Grand total used for the retirement figure: the days from the period table plus the
            ' net separated history days.
            lcrSomaNrDias = lcr_nrTotalDias + glfNrDiasLiquidoSeparado

            For almRegistro = 1 To UBound6(glfMtzHistoricoTempo, 1)                                                                                                             'Adicionei aqui a selecao do campo empresa, para trazer nos dias anteriores
                ' Only periods flagged to print separately get a detail row. Every row repeats the
                ' same years, months and days of the separated total computed above.
                If glfMtzHistoricoTempo(almRegistro).InImprimeSeparado Then
                    Call supCreateRecordset("INSERT INTO FDWORK50_" & glbCdUsuario & " (" &
                                            "nmEmpresa," &
                                            "dtDe," &
                                            "dtAte," &
                                            "nrDias," &
                                            "nrConcomitante," &
                                            "nrLiquido," &
                                            "NrDiasTempoAnterior , " &
                                            "NrMesesTempoAnterior, " &
                                            "nrAnosTempoAnterior , " &
                                            "nrTotalDiasTempoAnterior" &
                                            ") Values (" &
                                            """" & supDuplicaAspas(glfMtzHistoricoTempo(almRegistro).nmOrgaoEmpresa) & """, " &
                                            "#" & Format6(glfMtzHistoricoTempo(almRegistro).dtInicial, "mm/dd/yyyy", 0, 0) & "#, " &
                                            "#" & Format6(glfMtzHistoricoTempo(almRegistro).dtFinal, "mm/dd/yyyy", 0, 0) & "#, " &
                                            "" & glfMtzHistoricoTempo(almRegistro).nrDiasBruto & ", " &
                                            "" & glfMtzHistoricoTempo(almRegistro).nrDiasComcomitantes & ", " &
                                            "" & glfMtzHistoricoTempo(almRegistro).nrDiasLiquido & ", " &
                                            "" & glfnrDias & ", " &
                                            "" & glfNrMeses & ", " &
                                            "" & glfNrAnos & ", " &
                                            "" & glfMtzHistoricoTempo(almRegistro).nrDiasBruto &
                                            ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
                End If
            Next almRegistro

            'CALCULA TEMPO TOTAL PARA GRAVAR EM RELREL
            If UBound6(glfMtzHistoricoTempo, 1) > 0 Then
                ' The total period starts at the first history date. The end date is the start
                ' plus the total minus 1, because both ends count as days.
                glfdtInicioPeriodo = glfMtzHistoricoTempo(1).dtInicial                          'soma o periodo

                glfdtFimPeriodo = DateAdd6("d", lcrSomaNrDias - 1, glfdtInicioPeriodo)          'calcula ultima data que somou lcr_nrTotalDias menos 1 para pegar a ultima

                glfNrDiasCalcular = lcrSomaNrDias                                               'Atribui a "glfNrDiasCalcular" os dias do período cadastrados na base

            Else
                ' Without history rows the window from the shifted admission date to the shifted
                ' end date is used, with only the period-table days.
                glfdtInicioPeriodo = loc_dtPMAdmis
                glfdtFimPeriodo = loc_dtPMResc
                glfNrDiasCalcular = lcr_nrTotalDias
            End If

            Call subCalculaTempoAnosMesesDias(parContagemDiasPadraoINSS)

            ' Unlike the separated description, all three parts are always written here, zeros
            ' included.
            lcrDsTotalAposentadoriaDescritivo = CStr(glfNrAnos) & " anos " & CStr(glfNrMeses) & " meses " & CStr(glfnrDias) & " dias"            'Ano Tempo

            lcrAuxiliar = ""
            lcrExtenso2 = glbGenericas.NumeroPorExtenso(lcrSomaNrDias, True)
            lcrDsTotalAposentadoriaDescritivoExt = lcrAuxiliar & Mid$(lcrExtenso2, 1, InStr(lcrExtenso2, "rea") - 2)     'Ano por extenso

            ' One summary row pairs the separated totals (gross, overlapping, net and their texts)
            ' with the grand total and its texts. If the insert fails, no snapshot is stored.
            If Not supCreateRecordset(
            "INSERT INTO FDWORK51_" & glbCdUsuario & " (" &
                "nrTotalDias," &
                "nrTotalConcomitante," &
                "nrTotalLiquido," &
                "dsTotalLiquidoExtenso,  " &
                "dsTotalLiquidoDescritivo," &
                "nrTotalAposentadoria, " &
                "dsTotalAposentadoriaDescritivo, " &
                "dsTotalAposentadoriaDescritivoExt" &
                ") VALUES ( " &
                "" & glfNrDiasBrutoSeparado & ", " &                        'Dias realmente separados
                "" & glfNrDiasConcomitantes & ", " &
                "" & glfNrDiasLiquidoSeparado & ", " &
                """" & supDuplicaAspas(lcrExtenso1) & """, " &
                """" & supDuplicaAspas(lcrDsTotalLiquidoDescritivo) & """, " &
                "" & lcrSomaNrDias & ", " &                                 'Todos os dias somados
                """" & supDuplicaAspas(lcrDsTotalAposentadoriaDescritivo) & """, " &
                """" & supDuplicaAspas(lcrDsTotalAposentadoriaDescritivoExt) & """" &
                ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma
            ) Then Exit Sub

            Select Case parNrQuery
                Case 50
                    ' The read-only recordset goes into the global snapshot array at index
                    ' UBoundGlbMatrizSnapShot for the report to read.
                    If supCreateRecordset(
                                "Select * FROM FDWORK50_" & (glbCdUsuario), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, rs50
                    ) Then
                        glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = rs50
                    End If
                Case 51
                    If supCreateRecordset(
                                "Select * FROM FDWORK51_" & glbCdUsuario, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, rs50
                    ) Then
                        glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = rs50
                    End If
            End Select

        Catch ex As Exception
            ' Any error is shown as a translated message box with style 16, the critical icon, and
            ' the routine ends without storing a snapshot.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Uses glfMtzHistoricoTempo as filled by subAlimentaTempoSeparado. The counters are added to
    ''' here and not reset, so they are correct only after that loader has zeroed them.
    ''' </summary>
    Private Sub subVerificaDiasConcomitantes()
        Dim locAlmProximo As Short
        Dim locAlmRegistro As Short

        Dim locDtData As Date
        Dim locNrDiasConcomitantes As Integer

        Try
            If UBound6(glfMtzHistoricoTempo, 1) > 0 Then
                For locAlmRegistro = 1 To UBound6(glfMtzHistoricoTempo, 1)
                    If (glfMtzHistoricoTempo(locAlmRegistro).InImprimeSeparado) Then
                        locNrDiasConcomitantes = 0
                        ' Each flagged period is compared only with the periods after it, flagged
                        ' or not, so an overlapping pair is charged to the earlier row only. For
                        ' example, row 1 from the 1st to the 10th and row 2 from the 5th to the
                        ' 20th give row 1 six overlapping days and row 2 none.
                        For locAlmProximo = locAlmRegistro + 1 To UBound6(glfMtzHistoricoTempo, 1)
                            locDtData = glfMtzHistoricoTempo(locAlmRegistro).dtInicial
                            ' Days are walked one at a time, so the cost grows with the period
                            ' length times the number of later rows. A day covered by two later
                            ' rows counts twice.
                            Do While locDtData <= glfMtzHistoricoTempo(locAlmRegistro).dtFinal
                                If locDtData >= glfMtzHistoricoTempo(locAlmProximo).dtInicial And _
                                locDtData <= glfMtzHistoricoTempo(locAlmProximo).dtFinal Then
                                    locNrDiasConcomitantes = locNrDiasConcomitantes + 1
                                End If
                                locDtData = DateAdd6("d", 1, locDtData)
                            Loop
                        Next locAlmProximo
                        glfMtzHistoricoTempo(locAlmRegistro).nrDiasComcomitantes = locNrDiasConcomitantes
                    End If
                Next locAlmRegistro

                For locAlmRegistro = 1 To UBound6(glfMtzHistoricoTempo, 1)
                    If (glfMtzHistoricoTempo(locAlmRegistro).InImprimeSeparado) Then
                        ' The net days of a period are its gross days minus its overlaps. The
                        ' running totals include flagged rows only.
                        glfMtzHistoricoTempo(locAlmRegistro).nrDiasLiquido = glfMtzHistoricoTempo(locAlmRegistro).nrDiasBruto - glfMtzHistoricoTempo(locAlmRegistro).nrDiasComcomitantes
                        glfNrDiasBrutoSeparado = glfNrDiasBrutoSeparado + glfMtzHistoricoTempo(locAlmRegistro).nrDiasBruto
                        glfNrDiasConcomitantes = glfNrDiasConcomitantes + glfMtzHistoricoTempo(locAlmRegistro).nrDiasComcomitantes
                    End If
                Next locAlmRegistro
                ' Net separated days = gross total - overlap total. Query_50 uses this value for
                ' both the separated and the grand totals.
                glfNrDiasLiquidoSeparado = glfNrDiasBrutoSeparado - glfNrDiasConcomitantes
            End If
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

#End Region

#Region "Globais"

#End Region

#Region "Tempo de Serviço Separado"

    ''' <summary>
    ''' Loads every history row of the person into glfMtzHistoricoTempo, starting at index 1, and
    ''' zeroes the three shared totals. Rows not flagged to print separately keep their dates but
    ''' get zero days, so they still count as overlap targets in subVerificaDiasConcomitantes.
    ''' </summary>
    Private Sub subAlimentaTempoSeparado(ByVal parcdPessoa As Integer)
        Dim lclAlmItens As DAORecordset
        Dim lclAlmCont As Integer

        Try
            ReDim glfMtzHistoricoTempo(0)
            glfNrDiasBrutoSeparado = 0
            glfNrDiasConcomitantes = 0
            glfNrDiasLiquidoSeparado = 0
            ' COALESCE turns missing day counts and flags into 0. Ordering by sequence and then
            ' start date fixes which row is "first" and which rows count as later.
            If Not supCreateRecordset(
                "SELECT HistoricoTempoServico.nrSequencia as NrSequencia, HistoricoTempoServico.nmEmpresa, " &
                "HistoricoTempoServico.dtDe as dtDe, HistoricoTempoServico.dtAte, " &
                "COALESCE(HistoricoTempoServico.NrDias, 0) AS NrDias, " &
                "COALESCE(HistoricoTempoServico.InImprimeSeparado, 0) AS InImprimeSeparado " &
                "FROM HistoricoTempoServico " &
                " WHERE HistoricoTempoServico.CdPessoa = " & parcdPessoa &
                " ORDER BY nrSequencia, dtDe", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, lclAlmItens
            ) Then
                ' If the query fails, the array stays empty and the totals stay zero.
                Exit Sub
            End If
            Do While Not lclAlmItens.EOF
                ' The array grows by one slot per record with ReDim Preserve, so the entries
                ' already loaded are kept.
                lclAlmCont = UBound6(glfMtzHistoricoTempo, 1) + 1
                ReDim Preserve glfMtzHistoricoTempo(lclAlmCont)
                glfMtzHistoricoTempo(lclAlmCont).dtInicial = lclAlmItens("dtDe").Value
                glfMtzHistoricoTempo(lclAlmCont).dtFinal = lclAlmItens("dtAte").Value
                glfMtzHistoricoTempo(lclAlmCont).nmOrgaoEmpresa = lclAlmItens("nmEmpresa").Value
                glfMtzHistoricoTempo(lclAlmCont).InImprimeSeparado = lclAlmItens("InImprimeSeparado").Value
                If lclAlmItens("InImprimeSeparado").Value Then
                    glfMtzHistoricoTempo(lclAlmCont).nrDiasComcomitantes = 0
                    If glbConsiderarRegraINSSCalculoTempoServico Then
                        ' Under the INSS rule, gross and net days are computed from the two dates
                        ' rather than taken from the stored day count.
                        glfMtzHistoricoTempo(lclAlmCont).nrDiasBruto = GetDiasEntreDatasUsandoRegraINSS(lclAlmItens("dtDe").Value, lclAlmItens("dtAte").Value)
                        glfMtzHistoricoTempo(lclAlmCont).nrDiasLiquido = GetDiasEntreDatasUsandoRegraINSS(lclAlmItens("dtDe").Value, lclAlmItens("dtAte").Value)
                    Else
                        Dim NrOcorrenciasFevereiro As Int16 = 0
                        ' Caso esteja marcado os 28 dias para mês de fevereiro em caso de ano bisexto, pega a quantidade de ocorrencias de Fevereiro e subtrai
                        If glbConsiderar28DiasFevereiroBisexto Then
                            ' When the 28-day-February option is set, the number of such
                            ' Februaries between the dates is subtracted from the stored day
                            ' count.
                            NrOcorrenciasFevereiro = GetNumeroOcorrenciasFevereiro28DiasEntreDuasDatas(lclAlmItens("dtDe").Value, lclAlmItens("dtAte").Value)
                        End If
                        glfMtzHistoricoTempo(lclAlmCont).nrDiasBruto = (lclAlmItens("nrDias").Value - NrOcorrenciasFevereiro)
                        glfMtzHistoricoTempo(lclAlmCont).nrDiasLiquido = (lclAlmItens("nrDias").Value - NrOcorrenciasFevereiro)
                    End If

                Else
                    glfMtzHistoricoTempo(lclAlmCont).nrDiasBruto = 0
                    glfMtzHistoricoTempo(lclAlmCont).nrDiasComcomitantes = 0
                    glfMtzHistoricoTempo(lclAlmCont).nrDiasLiquido = 0
                End If
                lclAlmItens.MoveNext()
            Loop
            ' The recordset is closed only on the normal path; if an error occurs, the catch shows
            ' the message instead.
            lclAlmItens.Close()
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

#End Region

#End Region

End Module
