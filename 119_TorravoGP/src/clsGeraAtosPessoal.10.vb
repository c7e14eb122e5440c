' Builds the monthly placement XML for public agents, held in two trees. It runs blocking checks
' first. In a normal run, any pending placement closures are written first and the function
' re-enters itself once with a reactivation competence. Otherwise it reads one recordset of
' placement rows and walks it twice: the first pass writes each row's current placement and keeps
' the initial-load table, and the second writes dated history entries (start, change, leave,
' return, end) to the main tree, plus prior-cargo and other-remuneration intervals to a second
' tree owned by cAtoPessoal2. Every write is tagged with one idBaixaLogica and runs inside a
' single transaction that is committed at the end or rolled back in controleerro.
Option Strict Off
Option Explicit On

Imports GP.DAO
Imports GP.Dominio
Imports SULibrary
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports System.Xml
Imports System.IO

Partial Friend Class clsGeraAtosPessoal

    ''' <summary>
    ''' Returns True only when the file was generated. parCompetenciaReativacao left at its default
    ''' (Nothing becomes Date.MinValue for a Date) marks a normal run. Any other value marks the
    ''' re-entrant reactivation run, which skips the closure lookup and PodeGerarArquivo, reads rows
    ''' from the reactivation date and reuses parIdBaixaLogica instead of creating a baixa lógica.
    ''' encerramentoReativacao is set to True whenever pending closures sent this call into the
    ''' re-entrant run.
    ''' </summary>
    Public Function mGeraArquivoLotacaoAgentePublico(ByVal parExercicio As Short, ByVal parMes As Short, ByRef encerramentoReativacao As Boolean, Optional ByVal parCompetenciaReativacao As Date = Nothing, Optional ByVal parIdBaixaLogica As Integer = 0) As Boolean

        ' Main tree. xmlTAB_LOTACAO is the root from mGeraCabecalhoLotacaoAgentePublico, and
        ' xmlARQ_LOTACAO takes the element returned by each generator call. Both are still Nothing
        ' when they are handed to GerarEncerramentoLotacoes, because the trees are only built
        ' after validation.
        Dim xmlTAB_LOTACAO, xmlARQ_LOTACAO As System.Xml.XmlElement
        ' Second tree, built and saved by cAtoPessoal2. It only receives prior-cargo entries and
        ' other-remuneration intervals, and it is saved with the _SEQ2 suffix.
        Dim xmlTAB_LOTACAO2, xmlARQ_LOTACAO2 As System.Xml.XmlElement
        Dim xmlTAB_LOTACAO_HIST, xmlREG_LOTACAO_HIST As System.Xml.XmlElement
        ' Tested for Nothing before the second file is saved. It is therefore expected to be
        ' filled by the cAtoPessoal2 history calls, and stays Nothing when none of them wrote
        ' anything.
        Dim xmlREG_LOTACAO_HIST2 As System.Xml.XmlElement
        ' Int16, so the Integer parIdBaixaLogica is narrowed with CShort in the reactivation run.
        ' An id above 32767 raises there and ends in controleerro.
        Dim idBaixaLogica As Int16
        Dim rsPesquisa As DAORecordset
        Dim rsHistCargoLocal As DAORecordset
        Dim rsVerificaIntervalo As DAORecordset
        Dim rsVerificaAfast As DAORecordset
        ' Day after the row's closure competence. It is not reset per row, but vReativado only
        ' reads it after the current row's closure date parsed above Date.MinValue, and that same
        ' test assigns it first, so a value left from another row is never used.
        Dim dataCompetEncerramentoMaisUm As Date
        ' Flag that means "write the pending entry". It is recomputed many times per history
        ' event, and each GerarXMLHistoricoLotacaoAgentePublico call that follows is guarded by
        ' its current value.
        Dim gravouAlteracao As Boolean
        Dim gravou As Boolean = False
        Dim CompAtual As String = ""
        Dim dtreferencia As String = ""
        Dim MudaRefDep As String = ""
        ' Set to -1 when the alteration block already wrote a start entry for the row. For rows
        ' without an initial-load record, that blocks one of the catch-all start conditions at the
        ' end of the row.
        Dim GeraTipo8 As Short
        Dim TipoCargo As String = ""
        Dim dtrescisao As String = ""
        Dim absmotivo2 As String = ""
        ' Reused for three different meanings: whether the alteration and the closure share a
        ' month, whether the current event is the last one in the event recordset, and whether the
        ' current afastamento interval is the last one.
        Dim geraLog As Boolean
        Dim inSituacaoAposTCE As Short
        ' Per event: set when an afastamento runs up to or past the event's Datafim. That skips
        ' the reference-9 end and the generic return for that event.
        Dim ColaboradorEncerrado As Boolean
        ' Per row: set by a non-ceded type 2 event or by interval codes 10 and 11. It skips the
        ' per-event reintegration step and one of the catch-all start conditions.
        Dim ColaboradorEncerradoNoMes As Boolean
        ' Leave length in days. A type 3 event only gets its generic return when this count
        ' exceeds 15.
        Dim vNrDiasDe As Short
        Dim PrimeiroDiaMesAnterior As Date
        Dim UltimoDiaMesAnterior As Date
        Dim mensagemProgresso As String
        ' Starts False and is passed to every generator call. Its value after both passes decides
        ' between the success message and "Sem movimento", and whether gravou becomes True.
        Dim todasLotacoesAgentesPublicosOK As Boolean = False

        Dim cAtoPessoal As New clsGeraAtosPessoal
        ' Separate instance so the second tree has its own root, descriptor and mSalvaXML call.
        ' Before its descriptor is built it receives this instance's Entidade, Critica,
        ' BaixaLogica and EmpresaAgrupada.
        Dim cAtoPessoal2 As New clsGeraAtosPessoal
        Dim vCPF As String = ""
        Dim mensagemCriticaBaixaLogica As String = ""

        ' Day 1 of the competence month as text. For parMes 3 this becomes day 1 of month 3 of
        ' parExercicio.
        Dim dtIniGeracaoArquivo As String = Format6("01/" & parMes & "/" & parExercicio, "dd/mm/yyyy", 0, 0)
        Dim empresaCargoAnterior As String = ""
        ' CompetenciaArquivo keeps day 1 of the competence. dtIniGeracaoArquivo moves to day 1 of
        ' the next month and is only used later as the end point when counting leave days.
        Dim CompetenciaArquivo As Date = CDate(dtIniGeracaoArquivo)
        dtIniGeracaoArquivo = DateAdd6("m", 1, dtIniGeracaoArquivo)

        Dim dtIniPesq2 As String = ""
        ' Text form of the competence start. Throughout both passes it is compared as YYYYMM to
        ' decide whether a date falls in this competence.
        Dim dtIniCompetencia As String = CStr(CompetenciaArquivo)
        Dim CompAtual2 As String = DateAdd6("m", 1, dtIniCompetencia)
        Dim empresaCargoA As String = ""
        Dim gravaReintegracao As String = ""

        ' One month ahead minus one day gives the last day of the competence month. For month 2 of
        ' a leap year, day 1 of month 3 minus one day is day 29. This is the upper bound for every
        ' "on or before this competence" test below.
        CompAtual2 = DateAdd6("d", -1, CompAtual2)

        ' From here on, runtime errors go to controleerro, including CShort overflow and a query
        ' failure routed there by GoTo. controleerro rolls back, shows the message and returns
        ' gravou.
        On Error GoTo controleerro
        glfLayout = Critica.LOTACAO_AGENTES_PUBLICOS
        ' Starts True so the checks below can only clear it. All of them run before the single
        ' exit, so every blocking criticism is recorded, not just the first.
        mGeraArquivoLotacaoAgentePublico = True
        ''''''''''''''Inicio verificaªões de possiveis crĶticas impeditivas para gerar o arquivo

        'conta - VERIFICA SE EXISTE AGENTE POLITICO COM CARGO CONFIGURADO
        If Critica.ExisteAgentePoliticoCargosConfigurado(Critica.LOTACAO_AGENTES_PUBLICOS) = False Then
            mGeraArquivoLotacaoAgentePublico = False
        End If

        'conta - VERIFICA SE EXISTE LOTAŪŪO POR FUNŪŪO DE GOVERNO
        If Critica.ExisteLotacaoPorFuncaoDeGorverno(Critica.LOTACAO_AGENTES_PUBLICOS) = False Then
            mGeraArquivoLotacaoAgentePublico = False
        End If

        'VERIFICA SE PODE GERAR ESTA COMPET╩NCIA
        If parCompetenciaReativacao = Date.MinValue Then
            ' Only a normal run asks BaixaLogica whether this competence may be generated. The
            ' re-entrant run skips the check because its caller already passed it.
            If BaixaLogica.PodeGerarArquivo(CompetenciaArquivo, BaixaLogica.LOTACAO_AGENTES_PUBLICOS, mensagemCriticaBaixaLogica) = False Then
                mGeraArquivoLotacaoAgentePublico = False
                gravou = False
                Critica.AddCriticaImpeditiva(Critica.LOTACAO_AGENTES_PUBLICOS, mensagemCriticaBaixaLogica)
            End If
        End If

        ' Single exit for all failed blocking checks, placed before any query or transaction.
        If mGeraArquivoLotacaoAgentePublico = False Then Exit Function
        '''''''''Fim verificaªões de possiveis crĶticas impeditivas para gerar o arquivo

        If parCompetenciaReativacao = Date.MinValue Then
            Dim dataComp As Date = CDate(Format6("01/" & parMes & "/" & parExercicio, "dd/mm/yyyy", 0, 0))

            Dim daoEncerramento As New Global.GP.DAO.TceSpImportacaoCsvLotacoesEncerrarDAO(glbDatabaseEmpresaODBC)
            Dim cmoEncerramentos As List(Of TceSpEmpresaAgrupadaDTO) = EmpresaAgrupada.ObterListaEmpresasAgrupadas()

            ' Closures imported for this competence that have not been sent yet, collected across
            ' every company in the grouping returned by EmpresaAgrupada.
            Dim lotacoesEncerramento As List(Of TceSpImportacaoCsvLotacaoEncerrar) = daoEncerramento.ObterLotacoesEncerrarNaoEnviadas(dataComp, cmoEncerramentos)

            ' When closures are pending, they are written first and the function re-enters itself
            ' for the month after the closure. The rest of this call is then skipped, because the
            ' re-entrant run produces the lotação file.
            If lotacoesEncerramento.Count > 0 Then

                ' Only the first item's CompetenciaEncerramento is used, so all pending closures
                ' are handled as one competence. A closure on day 17 of month 4 gives daocompEnc
                ' as day 1 of month 4 and daocompEncMaisUm as day 1 of month 5.
                Dim dataComp2 As Date = lotacoesEncerramento.Item(0).CompetenciaEncerramento

                Dim daocompEnc As Date = New DateTime(dataComp2.Year, dataComp2.Month, 1)
                Dim daocompEncMaisUm As Date = daocompEnc.AddMonths(1)

                ' Writes the closure entries through cAtoPessoal2. idBaixaLogica is handed in, and
                ' the re-entrant call below receives the same variable, so both write under one
                ' baixa lógica.
                GerarEncerramentoLotacoes(parExercicio, parMes, cAtoPessoal2, xmlARQ_LOTACAO, xmlTAB_LOTACAO, xmlTAB_LOTACAO_HIST, xmlARQ_LOTACAO2, xmlTAB_LOTACAO2, xmlREG_LOTACAO_HIST2, idBaixaLogica, todasLotacoesAgentesPublicosOK, dataComp, lotacoesEncerramento, Organograma)

                ' The closures are marked as generated before the re-entrant run. If that run
                ' fails, DesfazerEncerramentoLotacoes is called with the same idBaixaLogica.
                daoEncerramento.MarcarLotacoesComoXMLGerado(dataComp)

                ' This call passes a non-empty parCompetenciaReativacao, so it cannot reach this
                ' block again and the recursion stays one level deep.
                Dim Result As Boolean = mGeraArquivoLotacaoAgentePublico(parExercicio, parMes, encerramentoReativacao, daocompEncMaisUm, idBaixaLogica)
                ' Set whatever the outcome, so the caller learns that the closure path ran.
                encerramentoReativacao = True
                If Result = False Then
                    Call DesfazerEncerramentoLotacoes(idBaixaLogica)
                    ' Deletes the closure file for this competence so a failed run leaves no
                    ' partial output. The name is built from the directory, a four-digit year and
                    ' a two-digit month.
                    Call File.Delete(String.Format("{0}AUDESP_LOTACAOAGENTEPUBLICO_{1}-{2}_SEQ2_ENCERRAMENTO.XML", glfDiretorio, Format6(parExercicio, "0000", 0, 0), Format6(parMes, "00", 0, 0)))
                    Return False
                Else
                    Return Result
                End If

            End If
        End If

        ' The query window is the whole competence month in a normal run. In the re-entrant run it
        ' runs from the reactivation date to the last day of that month: day 1 of month 5 gives
        ' days 1 to 31 of month 5.
        PrimeiroDiaMesAnterior = CDate(dtIniCompetencia)
        UltimoDiaMesAnterior = CDate(CompAtual2)
        If parCompetenciaReativacao <> Date.MinValue Then
            PrimeiroDiaMesAnterior = parCompetenciaReativacao
            UltimoDiaMesAnterior = New DateTime(parCompetenciaReativacao.Year, parCompetenciaReativacao.Month, DateTime.DaysInMonth(parCompetenciaReativacao.Year, parCompetenciaReativacao.Month))
        End If

        'MONTAGEM DO ARQUIVO ATUAL (TIPO = 1) ------------------------------------
        If Not supCreateRecordset(EmpresaAgrupada.BuscarSQLotacaoAgentePublico(PrimeiroDiaMesAnterior.ToString(), UltimoDiaMesAnterior.ToString(), Organograma, Nivel, BuscarTamanhoMascara()), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSomenteLeitura, glbPlataforma, rsPesquisa) Then
            GoTo controleerro
        End If

        ' An empty window is a blocking criticism. The recordset is closed on each early exit,
        ' because no transaction has been opened yet.
        If rsPesquisa.EOF = True Then
            mGeraArquivoLotacaoAgentePublico = False
            Critica.AddCriticaImpeditiva(Critica.LOTACAO_AGENTES_PUBLICOS, mensagemLayoutDados)
            rsPesquisa.Close()
            Exit Function
        Else
            ' Duplicate CPFs block the whole file. The per-row checks in
            ' AddCriticaLotacaoAgentePublico only run when the layout has no criticism yet, and
            ' any criticism they add also blocks.
            Critica.AddCriticaCPFRepetido(rsPesquisa, Critica.LOTACAO_AGENTES_PUBLICOS)
            If Critica.LayoutPossuiCriticas(Critica.LOTACAO_AGENTES_PUBLICOS) Then
                mGeraArquivoLotacaoAgentePublico = False
                rsPesquisa.Close()
                Exit Function
            Else
                Call Critica.AddCriticaLotacaoAgentePublico(rsPesquisa)
                If Critica.ExisteCritica(Critica.LOTACAO_AGENTES_PUBLICOS) Then
                    mGeraArquivoLotacaoAgentePublico = False
                    rsPesquisa.Close()
                    Exit Function
                End If
            End If
        End If

        ' Both trees are built only after validation passes, each with the same exercise header
        ' and descriptor text.
        xmlTAB_LOTACAO = mGeraCabecalhoLotacaoAgentePublico(parExercicio)
        xmlARQ_LOTACAO = mGeraDescritor(xmlTAB_LOTACAO, "Lotação Agente Público", parExercicio, 0, "")

        xmlTAB_LOTACAO2 = cAtoPessoal2.mGeraCabecalhoLotacaoAgentePublico(parExercicio)
        ' Sharing Critica, BaixaLogica and EmpresaAgrupada makes the second instance record its
        ' criticisms and baixa lógica data in the same objects as this one.
        cAtoPessoal2.Entidade = Entidade
        cAtoPessoal2.Critica = Critica
        cAtoPessoal2.BaixaLogica = BaixaLogica
        cAtoPessoal2.EmpresaAgrupada = EmpresaAgrupada
        xmlARQ_LOTACAO2 = cAtoPessoal2.mGeraDescritor(xmlTAB_LOTACAO2, "Lotação Agente Público", parExercicio, 0, "")

        ' Everything after this point is committed together at the end or undone in controleerro:
        ' the initial-load cleanup, the baixa lógica data and the generator writes.
        supBeginTrans()

        If parCompetenciaReativacao = Date.MinValue Then
            ' If the previous month has no baixa lógica, its initial-load rows are discarded as
            ' well. The current month's rows are always cleared, so a rerun rebuilds them in the
            ' first pass.
            If Not BaixaLogica.ExisteCompetenciaAtual(DateAdd6("m", -1, dtIniCompetencia), BaixaLogica.LOTACAO_AGENTES_PUBLICOS, idBaixaLogica) Then
                ApagarCargaInicialLotAgentePublico(DateAdd6("m", -1, dtIniCompetencia))
            End If

            ApagarCargaInicialLotAgentePublico(CDate(dtIniCompetencia))

            'cria a baixa lógica
            If Not BaixaLogica.ExisteCompetenciaAtual(CompetenciaArquivo, BaixaLogica.LOTACAO_AGENTES_PUBLICOS, idBaixaLogica) Then
                idBaixaLogica = BaixaLogica.InsertBaixaLogica(CompetenciaArquivo, False, BaixaLogica.LOTACAO_AGENTES_PUBLICOS, False)
            Else
                BaixaLogica.DeletaBaixaLogicaDados(idBaixaLogica)
            End If
        Else

            ' The re-entrant run writes into the baixa lógica that its caller was already using.
            idBaixaLogica = CShort(parIdBaixaLogica)

        End If


        ' The doubled braces come out of String.Format as {0}, leaving a template for the row
        ' counter. With 250 rows the text ends in "{0} de 250", and each row fills it with
        ' AbsolutePosition + 1.
        mensagemProgresso = String.Format("Gerando arquivo Lotação de Agentes Públicos{0}{{0}} de {1}", Environment.NewLine, rsPesquisa.RecordCount)

        rsPesquisa.MoveFirst()
        ' Marks the entries from the first pass as normal data. The second pass switches to
        ' history data before it starts.
        BaixaLogica.SetDadosCompentenciaAnterior(CompetenciaArquivo, BaixaLogica.LOTACAO_AGENTES_PUBLICOS, BaixaLogica.TIPO_DADO_NORMAL)

        ' First pass: one current-placement entry per row goes to the main tree, and tpReg 1 rows
        ' also update the initial-load table.
        Do While rsPesquisa.EOF = False

            zzzNotifica(String.Format(mensagemProgresso, rsPesquisa.AbsolutePosition + 1))

            ' A cargo without a forma de provimento adds a criticism for the row, but processing
            ' continues.
            If rsPesquisa("CdFormaProvimentoCargoTCE").Value = 0 Then
                Critica.AddCritica(CType(rsPesquisa("cdEmpresa").Value, Short), glfLayout, rsPesquisa("nrCPF").Value, "formaProvimento", "Forma de Provimento não informada no cargo " & rsPesquisa("cdCargo").Value)
            End If

            Dim dtIniPesq As String = ""
            ' Default start date: dtIni, or the month after the last alteration competence when
            ' there is one.
            If (IsNull(rsPesquisa("dtCompetAlt").Value)) Then
                dtIniPesq = rsPesquisa("dtIni").Value
            Else
                dtIniPesq = DateAdd6("m", 1, rsPesquisa("dtCompetAlt").Value)
            End If

            Dim dataencerramentoColaborador As Date

            ' A missing or unparseable closure leaves dataencerramentoColaborador at
            ' Date.MinValue, which every test below reads as "no closure".
            Date.TryParse(rsPesquisa("CompetenciaEncerramento").Value, dataencerramentoColaborador)
            If dataencerramentoColaborador > Date.MinValue Then
                dataCompetEncerramentoMaisUm = dataencerramentoColaborador.AddDays(1)
            End If

            ' Reactivated only in the re-entrant run, for rows with a closure whose next day is
            ' not before the default start. A closure on day 30 of a 30-day month 4 gives day 1 of
            ' month 5, which is not before a start on day 1 of month 5, so that row restarts at
            ' the reactivation date.
            Dim vReativado As Boolean = (parCompetenciaReativacao <> Date.MinValue AndAlso dataencerramentoColaborador > Date.MinValue AndAlso Not (dataCompetEncerramentoMaisUm < CDate(dtIniPesq)))

            If vReativado Then
                dtIniPesq = parCompetenciaReativacao
            ElseIf Not IsNull(rsPesquisa("dtCompetAlt").Value) Then
                dtIniPesq = DateAdd6("m", 1, rsPesquisa("dtCompetAlt").Value)
            Else
                dtIniPesq = rsPesquisa("dtIni").Value
            End If

            ' Outside reactivation, an other-remuneration period can move the start. It moves to
            ' dtIniOutRem when that began by the competence month and after the current start,
            ' then to the month after dtFimOutRem when that ended before the competence month. The
            ' YYYYMM and YYYYMMDD texts sort like dates because they have fixed width and the year
            ' comes first.
            If Not vReativado AndAlso Not IsNull(rsPesquisa("dtIniOutRem").Value) Then
                If Format6(dtIniCompetencia, "YYYYMM", 0, 0) >= Format6(rsPesquisa("dtIniOutRem").Value, "YYYYMM", 0, 0) Then
                    If Format6(rsPesquisa("dtIniOutRem").Value, "YYYYMMDD", 0, 0) > Format6(dtIniPesq, "YYYYMMDD", 0, 0) Then
                        dtIniPesq = rsPesquisa("dtIniOutRem").Value
                    End If
                End If

                If IsNull(rsPesquisa("dtFimOutRem").Value) = False Then
                    If Format6(dtIniCompetencia, "YYYYMM", 0, 0) > Format6(rsPesquisa("dtFimOutRem").Value, "YYYYMM", 0, 0) _
                       AndAlso Format6(rsPesquisa("dtFimOutRem").Value, "YYYYMMDD", 0, 0) >= Format6(dtIniPesq, "YYYYMMDD", 0, 0) Then
                        dtIniPesq = DateAdd6("m", 1, rsPesquisa("dtFimOutRem").Value)
                    End If
                End If
            End If

            ' Taken raw here but formatted as DD/MM/YYYY in the second pass. It is passed to every
            ' generator call alongside dtIniPesq.
            dtIniPesq2 = rsPesquisa("dtIni2").Value

            inSituacaoAposTCE = rsPesquisa("inSituacaoRemuneracao").Value

            ' A reintegration date replaces the computed start date for this entry.
            If Not IsNull(rsPesquisa("dtReintegracao").Value) Then
                gravaReintegracao = rsPesquisa("dtReintegracao").Value
                GeraLotacaoAgentePublico(xmlARQ_LOTACAO, xmlTAB_LOTACAO_HIST, rsPesquisa("cdEmpresa").Value, rsPesquisa("cdCargo").Value, rsPesquisa("nrCPF").Value, gravaReintegracao, rsPesquisa("tpCargo").Value, inSituacaoAposTCE, rsPesquisa("dsLocal").Value, rsPesquisa("funcaoGoverno").Value, rsPesquisa("CdFormaProvimentoCargoTCE").Value, dtIniPesq2, rsPesquisa("cdMatricula").Value, rsPesquisa("sqContrato").Value, idBaixaLogica, xmlTAB_LOTACAO, todasLotacoesAgentesPublicosOK, rsPesquisa("cdCargoImpTce").Value, True)
            Else
                gravaReintegracao = ""
                GeraLotacaoAgentePublico(xmlARQ_LOTACAO, xmlTAB_LOTACAO_HIST, rsPesquisa("cdEmpresa").Value, rsPesquisa("cdCargo").Value, rsPesquisa("nrCPF").Value, dtIniPesq, rsPesquisa("tpCargo").Value, inSituacaoAposTCE, rsPesquisa("dsLocal").Value, rsPesquisa("funcaoGoverno").Value, rsPesquisa("CdFormaProvimentoCargoTCE").Value, dtIniPesq2, rsPesquisa("cdMatricula").Value, rsPesquisa("sqContrato").Value, idBaixaLogica, xmlTAB_LOTACAO, todasLotacoesAgentesPublicosOK, rsPesquisa("cdCargoImpTce").Value, True)
            End If

            ' For tpReg 1 rows, the initial-load table gets this competence, the computed start
            ' and the cargo/local. The record is inserted when the row has no DtCargIni yet and
            ' updated otherwise.
            If rsPesquisa("tpReg").Value = 1 Then
                If IsNull(rsPesquisa("DtCargIni").Value) Then
                    InserirCargaInicialLotAgentePublico(rsPesquisa("cdEmpresa").Value, rsPesquisa("cdMatricula").Value, rsPesquisa("sqContrato").Value, dtIniCompetencia, dtIniPesq, rsPesquisa("cdCargo").Value, rsPesquisa("cdlocal").Value)
                Else
                    AlterarCargaInicialLotAgentePublico(rsPesquisa("cdEmpresa").Value, rsPesquisa("cdMatricula").Value, rsPesquisa("sqContrato").Value, dtIniCompetencia, dtIniPesq, rsPesquisa("cdCargo").Value, rsPesquisa("cdlocal").Value)
                End If
            End If

            rsPesquisa.MoveNext()
        Loop

        ' From here on, entries written go to BaixaLogica as history data.
        BaixaLogica.SetDadosCompentenciaAnterior(CompetenciaArquivo, BaixaLogica.LOTACAO_AGENTES_PUBLICOS, BaixaLogica.TIPO_DADO_HISTORICO)

        'FAZER HISTÓRICO DE CARGO/LOCAL (TIPO = 2) ------------------------------------
        rsPesquisa.MoveFirst()
        Do While rsPesquisa.EOF = False

            vCPF = rsPesquisa("cdMatricula").Value
            zzzNotifica(String.Format(mensagemProgresso, rsPesquisa.AbsolutePosition + 1))

            ' Per-row state is reset here. encerramentoReativo records whether a start or return
            ' entry was already written for the row, so the catch-all at the end of the row does
            ' not repeat it.
            empresaCargoAnterior = ""
            TipoCargo = ""
            absmotivo2 = "0"
            dtreferencia = ""
            CompAtual = ""
            MudaRefDep = ""
            GeraTipo8 = 0
            Dim encerramentoReativo As Boolean = False

            ' empresaCargoA identifies the current cargo in the main-tree entries.
            ' empresaCargoAnterior holds the prior cargo for the second tree.
            empresaCargoA = ConcatenaEmpresaCargo(rsPesquisa("cdEmpresa").Value, rsPesquisa("cdCargo").Value)
            Dim dtIniPesq As String = ""

            If (IsNull(rsPesquisa("dtCompetAlt").Value)) Then
                dtIniPesq = rsPesquisa("dtIni").Value
            Else
                dtIniPesq = DateAdd6("m", 1, rsPesquisa("dtCompetAlt").Value)
            End If

            Dim dataencerramentoColaborador As Date

            Date.TryParse(rsPesquisa("CompetenciaEncerramento").Value, dataencerramentoColaborador)
            If dataencerramentoColaborador > Date.MinValue Then
                dataCompetEncerramentoMaisUm = dataencerramentoColaborador.AddDays(1)
            End If

            ' Same reactivation rule as in the first pass, recomputed because the loop variables
            ' are local to each pass.
            Dim vReativado As Boolean = (parCompetenciaReativacao <> Date.MinValue AndAlso dataencerramentoColaborador > Date.MinValue AndAlso Not (dataCompetEncerramentoMaisUm < CDate(dtIniPesq)))

            dtIniPesq2 = Format6(rsPesquisa("dtIni2").Value, "DD/MM/YYYY", 0, 0)


            ' Without an alteration, an other-remuneration period produces a second-tree interval
            ' with reference 6. It runs from the start to the day before that period began or,
            ' once the period ended before this competence, to one month after its end minus a day
            ' (an end on day 15 of month 4 gives day 14 of month 5). It is only written when that
            ' end is not before the start.
            If IsNull(rsPesquisa("dtCompetAlt").Value) = True Then
                dtIniPesq = rsPesquisa("dtIni").Value
                CompAtual = rsPesquisa("dtIni").Value

                If Not IsNull(rsPesquisa("dtIniOutRem").Value) Then
                    If Format6(dtIniCompetencia, "YYYYMM", 0, 0) >= Format6(rsPesquisa("dtIniOutRem").Value, "YYYYMM", 0, 0) Then
                        If Format6(rsPesquisa("dtIniOutRem").Value, "YYYYMMDD", 0, 0) > Format6(dtIniPesq, "YYYYMMDD", 0, 0) Then
                            dtIniPesq = rsPesquisa("dtIniOutRem").Value
                        End If
                    End If
                    CompAtual = DateAdd6("d", -1, rsPesquisa("dtIniOutRem").Value)

                    If Not IsNull(rsPesquisa("dtFimOutRem").Value) Then
                        If Format6(dtIniCompetencia, "YYYYMM", 0, 0) > Format6(rsPesquisa("dtFimOutRem").Value, "YYYYMM", 0, 0) Then
                            CompAtual = DateAdd6("m", 1, rsPesquisa("dtFimOutRem").Value)
                            CompAtual = DateAdd6("d", -1, CompAtual)
                        End If
                    End If
                    If Format6(CompAtual, "YYYYMMDD", 0, 0) >= Format6(dtIniPesq, "YYYYMMDD", 0, 0) Then
                        dtreferencia = "6"
                        xmlARQ_LOTACAO2 = cAtoPessoal2.GerarXMLHistoricoLotacaoAgentePublico(xmlREG_LOTACAO_HIST2, rsPesquisa("cdEmpresa").Value, rsPesquisa("cdMatricula").Value, rsPesquisa("sqContrato").Value, rsPesquisa("nrCPF").Value, dtIniPesq2, dtIniPesq, empresaCargoA, rsPesquisa("tpCargo").Value, CompAtual, dtreferencia, "0", "0", "0", idBaixaLogica, todasLotacoesAgentesPublicosOK, xmlTAB_LOTACAO2, rsPesquisa("cdCargoImpTce").Value)
                    End If
                    ' After the interval is written, the start moves into the other-remuneration
                    ' period, and past it when that period ended before the competence month.
                    dtIniPesq = rsPesquisa("dtIniOutRem").Value
                    If Not IsNull(rsPesquisa("dtFimOutRem").Value) Then
                        If Format6(dtIniCompetencia, "YYYYMM", 0, 0) > Format6(rsPesquisa("dtFimOutRem").Value, "YYYYMM", 0, 0) Then
                            If Format6(rsPesquisa("dtFimOutRem").Value, "YYYYMMDD", 0, 0) >= Format6(dtIniPesq, "YYYYMMDD", 0, 0) Then
                                dtIniPesq = DateAdd6("m", 1, rsPesquisa("dtFimOutRem").Value)
                            End If
                        End If
                    End If
                End If
            ElseIf Not IsNull(rsPesquisa("dtCompetAlt").Value) Then
                dtIniPesq = DateAdd6("m", 1, rsPesquisa("dtCompetAlt").Value)
                geraLog = False

                Dim dataCompetAlt As Date = CDate(rsPesquisa("dtCompetAlt").Value)
                Dim dataEncerramentoAlt As Date
                Date.TryParse(rsPesquisa("CompetenciaEncerramento").Value, dataEncerramentoAlt)
                If dataEncerramentoAlt > Date.MinValue Then
                    geraLog = dataCompetAlt.Year = dataEncerramentoAlt.Year AndAlso dataCompetAlt.Month = dataEncerramentoAlt.Month
                End If

                ' Looks up the cargo/local held before dtCompetAlt. When found, that earlier
                ' interval and cargo are written to the second tree.
                If supConsultaSQL(EmpresaAgrupada.BuscarSQLHistoricoCargoLocalAnterior(rsPesquisa("cdEmpresa").Value, rsPesquisa("cdMatricula").Value, rsPesquisa("sqContrato").Value, rsPesquisa("dtCompetAlt").Value), 0, glbDatabaseEmpresaODBC, rsHistCargoLocal) Then
                    If rsHistCargoLocal.RecordCount > 0 Then
                        ' Start of the earlier interval: the reactivation date; otherwise dtIni
                        ' when the earlier record has no alteration or the initial load is newer;
                        ' otherwise the month after the earlier alteration.
                        If vReativado Then
                            dtIniPesq = parCompetenciaReativacao
                        ElseIf IsNull(rsHistCargoLocal("dtCompetAlt").Value) OrElse rsPesquisa("DtCargIni").Value > rsHistCargoLocal("dtCompetAlt").Value Then
                            dtIniPesq = rsPesquisa("dtIni").Value
                        Else
                            dtIniPesq = DateAdd6("m", 1, Format6(rsHistCargoLocal("dtCompetAlt").Value, "DD/MM/YYYY", 0, 0))
                        End If

                        ' CompAtual becomes dtIni, with reference 1, when the lotação changed on
                        ' reactivation or, outside reactivation, when the alteration and the
                        ' closure share a month. Otherwise it is one month after dtCompetAlt minus
                        ' one day, with reference 6.
                        If rsPesquisa("TrocouLotacaoNaReativacao").Value = "S" OrElse (Not vReativado AndAlso geraLog <> False) Then
                            CompAtual = rsPesquisa("dtIni").Value
                        Else
                            CompAtual = DateAdd6("d", -1, DateAdd6("m", 1, Format6(rsPesquisa("dtCompetAlt").Value, "DD/MM/YYYY", 0, 0)))
                        End If

                        empresaCargoAnterior = ConcatenaEmpresaCargo(rsPesquisa("cdEmpresa").Value, rsHistCargoLocal("cdCargo").Value)
                        TipoCargo = rsHistCargoLocal("tpCargo").Value
                    End If
                End If

                ' Both values are only set when the prior-cargo query returned rows, so
                ' rsHistCargoLocal still holds that row when its cdCargoImpTce is read below.
                If empresaCargoAnterior <> "" Or TipoCargo <> "" Then
                    If rsPesquisa("TrocouLotacaoNaReativacao").Value = "S" OrElse (Not vReativado AndAlso geraLog <> False) Then
                        dtreferencia = "1"
                    Else
                        dtreferencia = "6"
                    End If

                    xmlARQ_LOTACAO2 = cAtoPessoal2.GerarXMLHistoricoLotacaoAgentePublico(xmlREG_LOTACAO_HIST2, rsPesquisa("cdEmpresa").Value, rsPesquisa("cdMatricula").Value, rsPesquisa("sqContrato").Value, rsPesquisa("nrCPF").Value, dtIniPesq2, dtIniPesq, empresaCargoAnterior, TipoCargo, CompAtual, dtreferencia, "0", "0", "0", idBaixaLogica, todasLotacoesAgentesPublicosOK, xmlTAB_LOTACAO2, rsHistCargoLocal("cdCargoImpTce").Value)
                    ' After the second-tree entry, the start goes back to the month after
                    ' dtCompetAlt for the main-tree entries that follow.
                    dtIniPesq = DateAdd6("m", 1, Format6(rsPesquisa("dtCompetAlt").Value, "DD/MM/YYYY", 0, 0))
                End If

            End If

            ' An alteration entry is due when dtCompetAlt falls on or before the last day of the
            ' competence, or when a row without an alteration is reactivated.
            gravouAlteracao = False
            If Not IsNull(rsPesquisa("dtCompetAlt").Value) Then
                If Format6(rsPesquisa("dtCompetAlt").Value, "YYYYMMDD", 0, 0) <= Format6(CompAtual2, "YYYYMMDD", 0, 0) Then
                    gravouAlteracao = True
                End If
            ElseIf vReativado Then
                gravouAlteracao = True
            End If

            If gravouAlteracao Then
                absmotivo2 = "0"
                ' MudaRefDep keeps the reference chosen for the second tree (6, 1 or empty). A
                ' pending 6 later forces the catch-all start entry unless a reference-1 return
                ' cancels it.
                MudaRefDep = dtreferencia

                dtreferencia = "1"

                ' Date of the alteration entry: the reactivation date; otherwise dtIni, moved by
                ' any other-remuneration period, when there is no alteration or the initial load
                ' is newer; otherwise the month after dtCompetAlt.
                If vReativado = True Then
                    dtIniPesq = parCompetenciaReativacao
                    CompAtual = parCompetenciaReativacao
                ElseIf IsNull(rsPesquisa("dtCompetAlt").Value) = True OrElse rsPesquisa("DtCargIni").Value > rsPesquisa("dtCompetAlt").Value Then
                    CompAtual = rsPesquisa("dtIni").Value
                    'Primeiro dia no organograma com o cargo/local desse empregado
                    If Not IsNull(rsPesquisa("dtIniOutRem").Value) Then
                        If Format6(dtIniCompetencia, "YYYYMM", 0, 0) >= Format6(rsPesquisa("dtIniOutRem").Value, "YYYYMM", 0, 0) Then
                            If Format6(rsPesquisa("dtIniOutRem").Value, "YYYYMMDD", 0, 0) > Format6(CompAtual, "YYYYMMDD", 0, 0) Then
                                CompAtual = rsPesquisa("dtIniOutRem").Value
                            End If
                        End If
                        If Not IsNull(rsPesquisa("dtFimOutRem").Value) Then
                            If Format6(dtIniCompetencia, "YYYYMM", 0, 0) > Format6(rsPesquisa("dtFimOutRem").Value, "YYYYMM", 0, 0) Then
                                If Format6(rsPesquisa("dtFimOutRem").Value, "YYYYMMDD", 0, 0) >= Format6(CompAtual, "YYYYMMDD", 0, 0) Then
                                    CompAtual = DateAdd6("m", 1, rsPesquisa("dtFimOutRem").Value)
                                End If
                            End If
                        End If
                    End If
                ElseIf Not IsNull(rsPesquisa("dtCompetAlt").Value) Then
                    CompAtual = DateAdd6("m", 1, Format6(rsPesquisa("dtCompetAlt").Value, "DD/MM/YYYY", 0, 0))
                Else
                    CompAtual = rsPesquisa("dtIni").Value
                End If

                ' Reactivated or open-ended placements get a reference-1 entry now. That sets
                ' encerramentoReativo and GeraTipo8, which hold back the catch-all start entry at
                ' the end of the row.
                If vReativado OrElse IsNull(rsPesquisa("dtFim").Value) Then
                    encerramentoReativo = True

                    xmlARQ_LOTACAO = GerarXMLHistoricoLotacaoAgentePublico(xmlREG_LOTACAO_HIST, rsPesquisa("cdEmpresa").Value, rsPesquisa("cdMatricula").Value, rsPesquisa("sqContrato").Value, rsPesquisa("nrCPF").Value, dtIniPesq2, dtIniPesq, empresaCargoA, rsPesquisa("tpCargo").Value, CompAtual, dtreferencia, CStr(0), CStr(0), CStr(0), idBaixaLogica, todasLotacoesAgentesPublicosOK, xmlTAB_LOTACAO, rsPesquisa("cdCargoImpTce").Value)
                    GeraTipo8 = -1
                ElseIf rsPesquisa("tpReg").Value = 2 And Format6(rsPesquisa("dtFim").Value, "YYYYMMDD", 0, 0) <= Format6(CompAtual2, "YYYYMMDD", 0, 0) Then
                    If Not (rsPesquisa("tpReg").Value = 2 And Format6(rsPesquisa("dtIni").Value, "YYYYMM", 0, 0) = Format6(rsPesquisa("dtFim").Value, "YYYYMM", 0, 0)) Then
                        dtreferencia = "7"
                        CompAtual = Format6(rsPesquisa("dtFim").Value, "DD/MM/YYYY", 0, 0)
                        xmlARQ_LOTACAO = GerarXMLHistoricoLotacaoAgentePublico(xmlREG_LOTACAO_HIST, rsPesquisa("cdEmpresa").Value, rsPesquisa("cdMatricula").Value, rsPesquisa("sqContrato").Value, rsPesquisa("nrCPF").Value, dtIniPesq2, dtIniPesq, empresaCargoA, rsPesquisa("tpCargo").Value, CompAtual, dtreferencia, CStr(0), CStr(0), CStr(0), idBaixaLogica, todasLotacoesAgentesPublicosOK, xmlTAB_LOTACAO, rsPesquisa("cdCargoImpTce").Value)
                    End If
                ElseIf IsNull(rsPesquisa("dtFim").Value) And Format6(CompAtual2, "YYYYMM", 0, 0) = Format6(rsPesquisa("dtIni").Value, "YYYYMM", 0, 0) Then
                    'o mĻs do ato foi o mĻs que entrou em atividade no cadastro
                    xmlARQ_LOTACAO = GerarXMLHistoricoLotacaoAgentePublico(xmlREG_LOTACAO_HIST, rsPesquisa("cdEmpresa").Value, rsPesquisa("cdMatricula").Value, rsPesquisa("sqContrato").Value, rsPesquisa("nrCPF").Value, dtIniPesq2, dtIniPesq, empresaCargoA, rsPesquisa("tpCargo").Value, CompAtual, dtreferencia, CStr(0), CStr(0), CStr(0), idBaixaLogica, todasLotacoesAgentesPublicosOK, xmlTAB_LOTACAO, rsPesquisa("cdCargoImpTce").Value)
                    GeraTipo8 = -1
                End If
            End If

            ' Reset per row before the events are read; any event of this row may set it.
            ColaboradorEncerradoNoMes = False

            ' Reads this contract's events within the competence into rsHistCargoLocal, reusing
            ' the recordset from the prior-cargo lookup. Each event's Tipo chooses the reference
            ' code and the date written for it below.
            If Not supCreateRecordset(EmpresaAgrupada.BuscarSQLHistoricoLotacaoPublico(rsPesquisa("cdEmpresa").Value, rsPesquisa("cdMatricula").Value, rsPesquisa("sqContrato").Value, If(IsNull(rsPesquisa("DtCargIni").Value), "", rsPesquisa("DtCargIni").Value), dtIniCompetencia, CompAtual2, Organograma, Nivel, BuscarTamanhoMascara()), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSomenteLeitura, glbPlataforma, rsHistCargoLocal) Then
                GoTo controleerro
            End If

            Do While rsHistCargoLocal.EOF = False

                ' An event that starts before CompAtual cancels the pending entry. That entry
                ' comes from the alteration block on the first event and from the end of the
                ' previous event after that.
                If Format6(rsHistCargoLocal("DataIni").Value, "YYYYMMDD", 0, 0) < Format6(CompAtual, "YYYYMMDD", 0, 0) Then
                    gravouAlteracao = False
                End If

                ' Writes the pending entry with the current cargo, the current motive and the
                ' event's cdCargoImpTce.
                If gravouAlteracao Then
                    encerramentoReativo = True

                    xmlARQ_LOTACAO = GerarXMLHistoricoLotacaoAgentePublico(xmlREG_LOTACAO_HIST, rsPesquisa("cdEmpresa").Value, rsPesquisa("cdMatricula").Value, rsPesquisa("sqContrato").Value, rsPesquisa("nrCPF").Value, dtIniPesq2, dtIniPesq, empresaCargoA, rsPesquisa("tpCargo").Value, CompAtual, dtreferencia, CStr(0), CStr(0), absmotivo2, idBaixaLogica, todasLotacoesAgentesPublicosOK, xmlTAB_LOTACAO, rsHistCargoLocal("cdCargoImpTce").Value)

                End If

                vCPF = rsPesquisa("cdMatricula").Value

                ' A non-ceded type 2 event marks the contract as ended in this month.
                If rsHistCargoLocal("Tipo").Value = 2 And rsHistCargoLocal("incedido").Value = 0 Then
                    ColaboradorEncerradoNoMes = True
                End If

                ' dtIniPesq is reset for each event, and gravouAlteracao is set so the event is
                ' written unless a rule below clears it.
                If Not IsNull(rsPesquisa("dtCompetAlt").Value) Then
                    dtIniPesq = DateAdd6("m", 1, rsPesquisa("dtCompetAlt").Value)
                Else
                    dtIniPesq = rsPesquisa("dtIni").Value
                End If
                gravouAlteracao = True

                'recuperar dados do afastamento do período caso exista
                If rsHistCargoLocal("Tipo").Value = 3 AndAlso Not IsNull(rsHistCargoLocal("cdTCE").Value) Then
                    If Not supCreateRecordset(EmpresaAgrupada.BuscarSQLHistoricoAfastamentoIntervalo(rsHistCargoLocal("DataIni").Value, rsPesquisa("cdMatricula").Value, rsPesquisa("sqContrato").Value), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSomenteLeitura, glbPlataforma, rsVerificaIntervalo) Then
                        GoTo controleerro
                    End If
                    If (rsHistCargoLocal("cdTCE").Value = 10 OrElse rsHistCargoLocal("cdTCE").Value = 11) AndAlso Format6(dtIniPesq, "YYYYMMDD", 0, 0) < Format6(rsHistCargoLocal("DataIni").Value, "YYYYMMDD", 0, 0) Then
                        If rsVerificaIntervalo.EOF = False Then
                            If Format6(rsVerificaIntervalo("dtInicioIntervalo").Value, "YYYYMM", 0, 0) = Format6(dtIniCompetencia, "YYYYMM", 0, 0) Then
                                xmlARQ_LOTACAO = GerarXMLHistoricoLotacaoAgentePublico(xmlREG_LOTACAO_HIST, rsPesquisa("cdEmpresa").Value, rsPesquisa("cdMatricula").Value, rsPesquisa("sqContrato").Value, rsPesquisa("nrCPF").Value, dtIniPesq2, dtIniPesq, empresaCargoA, rsPesquisa("tpCargo").Value, rsVerificaIntervalo("dtInicioIntervalo").Value, rsHistCargoLocal("cdTCE").Value, CStr(0), CStr(0), CStr(0), idBaixaLogica, todasLotacoesAgentesPublicosOK, xmlTAB_LOTACAO, rsPesquisa("cdCargoImpTce").Value)
                                gravouAlteracao = False
                            End If
                            ColaboradorEncerradoNoMes = True
                        ElseIf Format6(dtIniPesq, "YYYYMM", 0, 0) = Format6(rsHistCargoLocal("DataIni").Value, "YYYYMM", 0, 0) Then
                            ColaboradorEncerradoNoMes = True
                        Else
                            gravouAlteracao = False
                        End If

                    ElseIf (rsHistCargoLocal("Tipo").Value = 3 OrElse rsHistCargoLocal("Tipo").Value = 4) AndAlso (rsHistCargoLocal("cdTCE").Value = 10 OrElse rsHistCargoLocal("cdTCE").Value = 11) AndAlso Format6(dtIniPesq, "YYYYMM", 0, 0) = Format6(rsHistCargoLocal("DataIni").Value, "YYYYMM", 0, 0) Then
                        ColaboradorEncerradoNoMes = True
                        CompAtual = dtIniPesq
                    ElseIf Format6(dtIniCompetencia, "YYYYMM", 0, 0) <> Format6(CompAtual, "YYYYMM", 0, 0) Then
                        gravouAlteracao = False
                    End If
                End If

                ' Type 2: the entry is dated at DataIni, with reference 4 when the event is not
                ' ceded and 3 when it is.
                If rsHistCargoLocal("Tipo").Value = 2 Then
                    CompAtual = If(IsNull(rsHistCargoLocal("DataIni").Value), "", rsHistCargoLocal("DataIni").Value)
                    dtreferencia = If(rsHistCargoLocal("incedido").Value = 0, "4", "3")
                ElseIf rsHistCargoLocal("Tipo").Value = 3 Then

                    ' rsVerificaIntervalo is Nothing unless this event queried it, because it is
                    ' cleared after each event. sqIntervalo 1 dates the entry at the afastamento
                    ' start and 2 at the interval start, each only when that falls in the
                    ' competence. Any other value skips the entry.
                    If Not rsVerificaIntervalo Is Nothing Then
                        If rsVerificaIntervalo.EOF = False Then
                            vNrDiasDe = rsVerificaIntervalo("NrDiasDe").Value
                            If rsVerificaIntervalo("sqIntervalo").Value = 1 Then
                                If Format6(dtIniCompetencia, "YYYYMM", 0, 0) = Format6(rsVerificaIntervalo("dtInicioAfastamento").Value, "YYYYMM", 0, 0) Then
                                    CompAtual = If(IsNull(rsVerificaIntervalo("dtInicioAfastamento").Value), "", rsVerificaIntervalo("dtInicioAfastamento").Value)
                                Else
                                    gravouAlteracao = False
                                End If
                            ElseIf rsVerificaIntervalo("sqIntervalo").Value = 2 Then
                                If Format6(dtIniCompetencia, "YYYYMM", 0, 0) = Format6(rsVerificaIntervalo("dtInicioIntervalo").Value, "YYYYMM", 0, 0) Then
                                    CompAtual = If(IsNull(rsVerificaIntervalo("dtInicioIntervalo").Value), "", rsVerificaIntervalo("dtInicioIntervalo").Value)
                                Else
                                    gravouAlteracao = False
                                End If
                            Else
                                gravouAlteracao = False
                            End If
                        Else
                            ' Without interval rows, the month check runs against the previous
                            ' CompAtual before the date falls back to dtIniPesq.
                            If Format6(dtIniCompetencia, "YYYYMM", 0, 0) <> Format6(CompAtual, "YYYYMM", 0, 0) Then
                                gravouAlteracao = False
                            End If
                            CompAtual = dtIniPesq
                        End If
                    Else
                        ' Without an interval query, DataIni is only used when nothing has set
                        ' CompAtual yet.
                        If CompAtual = "" Then
                            CompAtual = If(IsNull(rsHistCargoLocal("DataIni").Value), "", rsHistCargoLocal("DataIni").Value)
                        End If
                    End If
                    dtreferencia = If(IsNull(rsHistCargoLocal("cdTCE").Value), "", rsHistCargoLocal("cdTCE").Value)

                    'AVALIA«√O PARA AS RESCIS√ES PARA FINALIZAR A LOTA«√O
                ElseIf rsHistCargoLocal("Tipo").Value = 4 OrElse rsHistCargoLocal("Tipo").Value = 5 OrElse rsHistCargoLocal("Tipo").Value = 6 Then
                    dtreferencia = If(IsNull(rsHistCargoLocal("cdTCE").Value), "", rsHistCargoLocal("cdTCE").Value)

                    If rsHistCargoLocal("Tipo").Value = 5 AndAlso rsHistCargoLocal("cdTipoAposentTCSP").Value > 0 Then
                        absmotivo2 = If(IsNull(rsHistCargoLocal("cdTipoAposentTCSP").Value), "", rsHistCargoLocal("cdTipoAposentTCSP").Value)
                    Else
                        absmotivo2 = If(IsNull(rsHistCargoLocal("cdTipoAposentadoria").Value), "", rsHistCargoLocal("cdTipoAposentadoria").Value)
                    End If
                    If rsHistCargoLocal("Tipo").Value = 5 AndAlso absmotivo2 > 0 Then
                        dtreferencia = "2"
                    ElseIf rsHistCargoLocal("Tipo").Value = 5 AndAlso absmotivo2 = "0" Then
                        gravouAlteracao = False
                    End If

                    CompAtual = Format6(rsPesquisa("dtFim").Value, "DD/MM/YYYY", 0, 0)

                ElseIf rsHistCargoLocal("Tipo").Value <> 3 Then
                    dtreferencia = "1"
                    If Not empresaCargoAnterior = "" Then
                        CompAtual = DateAdd6("m", 1, Format6(rsPesquisa("dtCompetAlt").Value, "DD/MM/YYYY", 0, 0))
                    End If
                End If

                'VERIFICA SE EXISTE PROXIMO REGISTRO
                If rsHistCargoLocal.EOF = False Then

                    ' Peeks one row ahead to learn whether this is the last event, then steps back
                    ' so the MoveNext at the end of the loop lands on the right row.
                    rsHistCargoLocal.MoveNext()
                    geraLog = rsHistCargoLocal.EOF
                    rsHistCargoLocal.MovePrevious()

                Else
                    geraLog = True
                End If

                If gravouAlteracao = True Then

                    ' Writes the event with its municipality and entity codes, 0 when null.
                    ' Clearing geraLog suppresses the later return for type 2 events, whose branch
                    ' below does not recompute it.
                    xmlARQ_LOTACAO = GerarXMLHistoricoLotacaoAgentePublico(xmlREG_LOTACAO_HIST, rsHistCargoLocal("cdEmpresa").Value, rsHistCargoLocal("cdMatricula").Value, rsHistCargoLocal("sqContrato").Value, rsHistCargoLocal("nrCPF").Value, dtIniPesq2, dtIniPesq, empresaCargoA, rsHistCargoLocal("tpCargo").Value, CompAtual, dtreferencia, If(IsNull(rsHistCargoLocal("cdMunicipioTCE").Value), 0, rsHistCargoLocal("cdMunicipioTCE").Value), If(IsNull(rsHistCargoLocal("cdEntidadeTCE").Value), 0, rsHistCargoLocal("cdEntidadeTCE").Value), absmotivo2, idBaixaLogica, todasLotacoesAgentesPublicosOK, xmlTAB_LOTACAO, rsHistCargoLocal("cdCargoImpTce").Value)
                    geraLog = False
                End If

                ColaboradorEncerrado = False
                If rsHistCargoLocal("Tipo").Value = 2 Then
                    ' For type 2 events, the afastamentos between the event's DataIni and Datafim
                    ' within this competence are walked. Each one gets a reference-9 end before
                    ' it, an entry with its own cdTCE, and a return after it.
                    Dim mSqlAfastamentoRetorno As String = EmpresaAgrupada.BuscarSQLAfastamentoPeriodo(rsPesquisa("cdEmpresa").Value, rsPesquisa("cdMatricula").Value, rsPesquisa("sqContrato").Value, rsHistCargoLocal("DataIni").Value, rsHistCargoLocal("Datafim").Value, dtIniCompetencia, CompAtual2, False)
                    ' Sentinel end that lies before any afastamento, so the first afastamento
                    ' always counts as separated by more than 2 days.
                    Dim dtFimAfast As String = "01/01/1900"

                    If supConsultaSQL(mSqlAfastamentoRetorno, 0, glbDatabaseEmpresaODBC, rsVerificaAfast) Then
                        '--Define os dados de retorno do Afastamento
                        Do While rsVerificaAfast.EOF = False
                            ' Afastamentos at most 2 days apart are chained. An end on day 10 and
                            ' a next start on day 12 differ by 2, so no reference-9 end and no
                            ' return are written between them. A next start on day 14 differs by
                            ' 4, so both are written.
                            If DateDiff6("d", dtFimAfast, rsVerificaAfast("dtIniAfast").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 2 Then
                                If Format6(rsVerificaAfast("dtIniAfast").Value, "YYYYMMDD", 0, 0) >= Format6(dtIniCompetencia, "YYYYMMDD", 0, 0) And Format6(rsVerificaAfast("dtIniAfast").Value, "YYYYMMDD", 0, 0) <= Format6(CompAtual2, "YYYYMMDD", 0, 0) Then
                                    dtreferencia = "9" 'AFASTADO
                                    CompAtual = DateAdd6("d", -1, rsVerificaAfast("dtIniAfast").Value)
                                    xmlARQ_LOTACAO = GerarXMLHistoricoLotacaoAgentePublico(xmlREG_LOTACAO_HIST, rsHistCargoLocal("cdEmpresa").Value, rsHistCargoLocal("cdMatricula").Value, rsHistCargoLocal("sqContrato").Value, rsHistCargoLocal("nrCPF").Value, dtIniPesq2, dtIniPesq, empresaCargoA, rsHistCargoLocal("tpCargo").Value, CompAtual, dtreferencia, If(IsNull(rsHistCargoLocal("cdMunicipioTCE").Value), 0, rsHistCargoLocal("cdMunicipioTCE").Value), If(IsNull(rsHistCargoLocal("cdEntidadeTCE").Value), 0, rsHistCargoLocal("cdEntidadeTCE").Value), "0", idBaixaLogica, todasLotacoesAgentesPublicosOK, xmlTAB_LOTACAO, rsHistCargoLocal("cdCargoImpTce").Value)
                                End If
                            End If
                            ' Written for every afastamento, dated at its start with its own cdTCE
                            ' as the reference.
                            dtreferencia = rsVerificaAfast("cdTCE").Value
                            CompAtual = rsVerificaAfast("dtIniAfast").Value

                            'Aqui deve sair sempre uma entrada por afastamento.
                            xmlARQ_LOTACAO = GerarXMLHistoricoLotacaoAgentePublico(xmlREG_LOTACAO_HIST, rsHistCargoLocal("cdEmpresa").Value, rsHistCargoLocal("cdMatricula").Value, rsHistCargoLocal("sqContrato").Value, rsHistCargoLocal("nrCPF").Value, dtIniPesq2, dtIniPesq, empresaCargoA, rsHistCargoLocal("tpCargo").Value, CompAtual, dtreferencia, "0", "0", "0", idBaixaLogica, todasLotacoesAgentesPublicosOK, xmlTAB_LOTACAO, rsHistCargoLocal("cdCargoImpTce").Value)
                            If Not IsNull(rsVerificaAfast("DtFimAfast").Value) Then

                                ' Look-ahead: a return is due after the last afastamento, or when
                                ' the next one starts more than 2 days after this end. The cursor
                                ' is stepped back so the loop's MoveNext reads the next row.
                                dtFimAfast = rsVerificaAfast("DtFimAfast").Value
                                rsVerificaAfast.MoveNext()
                                gravouAlteracao = rsVerificaAfast.EOF 'Testa ultimo registro deve ficar como executado.
                                If gravouAlteracao = False Then
                                    gravouAlteracao = DateDiff6("d", dtFimAfast, rsVerificaAfast("dtIniAfast").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 2
                                End If
                                rsVerificaAfast.MovePrevious()

                                If gravouAlteracao Then
                                    gravouAlteracao = False
                                    dtFimAfast = rsVerificaAfast("DtFimAfast").Value

                                    'VERIFICA SE É UMA ANOMALIA DE CADASTRO, O FIM DO AFASTAMENTO MENOR QUE O INICIO DO AFASTAMENTO, 
                                    'NESSE CASO O SISTEMA NAO DEVE FICAR DOIDO, ELE DEVE SEGUIR COM A LÓGICA ORIGINAL. SE GRAVARIA O FIM, AGORA GRAVA O RETORNO. "FEITO EM 25/03/2014"
                                    If rsVerificaAfast("DtFimAfast").Value < rsHistCargoLocal("Datafim").Value Then
                                        If Format6(rsVerificaAfast("DtFimAfast").Value, "YYYYMMDD", 0, 0) >= Format6(dtIniCompetencia, "YYYYMMDD", 0, 0) And Format6(rsVerificaAfast("DtFimAfast").Value, "YYYYMMDD", 0, 0) <= Format6(CompAtual2, "YYYYMMDD", 0, 0) Then
                                            gravouAlteracao = True
                                            dtreferencia = If(rsHistCargoLocal("incedido").Value = "0", "4", "3")
                                        End If
                                    Else

                                        ColaboradorEncerrado = True
                                        'Gera uma Entrada...
                                        If Format6(rsVerificaAfast("DtFimAfast").Value, "YYYYMMDD", 0, 0) >= Format6(dtIniCompetencia, "YYYYMMDD", 0, 0) And Format6(rsVerificaAfast("DtFimAfast").Value, "YYYYMMDD", 0, 0) <= Format6(CompAtual2, "YYYYMMDD", 0, 0) Then
                                            gravouAlteracao = True
                                            dtreferencia = "1"
                                        End If

                                    End If

                                End If

                                If gravouAlteracao Then
                                    ' The return entry is dated the day after the afastamento
                                    ' ends.
                                    CompAtual = DateAdd6("d", 1, rsVerificaAfast("DtFimAfast").Value)
                                    xmlARQ_LOTACAO = GerarXMLHistoricoLotacaoAgentePublico(xmlREG_LOTACAO_HIST, rsHistCargoLocal("cdEmpresa").Value, rsHistCargoLocal("cdMatricula").Value, rsHistCargoLocal("sqContrato").Value, rsHistCargoLocal("nrCPF").Value, dtIniPesq2, dtIniPesq, empresaCargoA, rsHistCargoLocal("tpCargo").Value, CompAtual, dtreferencia, If(IsNull(rsHistCargoLocal("cdMunicipioTCE").Value), 0, rsHistCargoLocal("cdMunicipioTCE").Value), If(IsNull(rsHistCargoLocal("cdEntidadeTCE").Value), 0, rsHistCargoLocal("cdEntidadeTCE").Value), "0", idBaixaLogica, todasLotacoesAgentesPublicosOK, xmlTAB_LOTACAO, rsHistCargoLocal("cdCargoImpTce").Value)
                                End If

                            End If
                            rsVerificaAfast.MoveNext()
                        Loop

                    End If

                End If

                dtrescisao = ""

                ' A rescission only counts when it is on or before the competence end.
                If Not IsNull(rsHistCargoLocal("dtrescisao").Value) AndAlso Format6(rsHistCargoLocal("dtrescisao").Value, "YYYYMMDD", 0, 0) <= Format6(CompAtual2, "YYYYMMDD", 0, 0) Then
                    dtrescisao = rsHistCargoLocal("dtrescisao").Value
                End If

                gravouAlteracao = False
                ' When no afastamento ended the event, a type 2 event whose Datafim is in this
                ' competence gets a reference-9 entry at Datafim. Otherwise, a rescission in this
                ' competence gets one on the day before the rescission.
                If Not ColaboradorEncerrado Then
                    If rsHistCargoLocal("Tipo").Value = 2 Then

                        gravouAlteracao = Format6(rsHistCargoLocal("Datafim").Value, "YYYYMM", 0, 0) = Format6(CompAtual2, "YYYYMM", 0, 0)

                        If gravouAlteracao Then
                            dtreferencia = "9"
                            CompAtual = rsHistCargoLocal("Datafim").Value
                        Else

                            If Not (dtrescisao = "") Then
                                gravouAlteracao = Format6(dtrescisao, "YYYYMM", 0, 0) = Format6(CompAtual2, "YYYYMM", 0, 0)
                                dtreferencia = "9"
                                CompAtual = DateAdd6("d", -1, Format6(dtrescisao, "MM/DD/YYYY", 0, 0))
                            End If
                        End If

                        If gravouAlteracao Then
                            xmlARQ_LOTACAO = GerarXMLHistoricoLotacaoAgentePublico(xmlREG_LOTACAO_HIST, rsHistCargoLocal("cdEmpresa").Value, rsHistCargoLocal("cdMatricula").Value, rsHistCargoLocal("sqContrato").Value, rsHistCargoLocal("nrCPF").Value, dtIniPesq2, dtIniPesq, empresaCargoA, rsHistCargoLocal("tpCargo").Value, CompAtual, dtreferencia, If(IsNull(rsHistCargoLocal("cdMunicipioTCE").Value), 0, rsHistCargoLocal("cdMunicipioTCE").Value), If(IsNull(rsHistCargoLocal("cdEntidadeTCE").Value), 0, rsHistCargoLocal("cdEntidadeTCE").Value), "0", idBaixaLogica, todasLotacoesAgentesPublicosOK, xmlTAB_LOTACAO, rsHistCargoLocal("cdCargoImpTce").Value)
                        End If
                    End If

                    gravouAlteracao = False
                    ' Next comes the generic return. For type 2 it is due when the day after
                    ' Datafim falls in this competence, and it is dated that day with reference 1.
                    If rsHistCargoLocal("Tipo").Value = 2 Then
                        gravouAlteracao = Format6(DateAdd6("d", 1, rsHistCargoLocal("Datafim").Value), "YYYYMM", 0, 0) = Format6(CompAtual2, "YYYYMM", 0, 0)
                        dtreferencia = "1"
                        CompAtual = DateAdd6("d", 1, rsHistCargoLocal("Datafim").Value)
                    ElseIf rsHistCargoLocal("Tipo").Value = 3 AndAlso Not IsNull(rsHistCargoLocal("Datafim").Value) Then
                        geraLog = False
                        If Not (rsVerificaIntervalo Is Nothing) Then
                            If Not rsVerificaIntervalo.EOF Then
                                rsVerificaIntervalo.MoveNext()
                                geraLog = rsVerificaIntervalo.EOF
                                rsVerificaIntervalo.MovePrevious()
                                vNrDiasDe = rsVerificaIntervalo("NrDiasDe").Value
                            Else
                                vNrDiasDe = DateDiff6("d", rsHistCargoLocal("DataIni").Value, dtIniGeracaoArquivo, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                            End If
                        Else
                            vNrDiasDe = DateDiff6("d", rsHistCargoLocal("DataIni").Value, dtIniGeracaoArquivo, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                        End If
                        gravouAlteracao = geraLog And Format6(DateAdd6("d", 1, rsHistCargoLocal("Datafim").Value), "YYYYMM", 0, 0) = Format6(CompAtual2, "YYYYMM", 0, 0) And vNrDiasDe > 15
                        dtreferencia = "1"
                        If Not (rsVerificaIntervalo Is Nothing) Then
                            If Not rsVerificaIntervalo.EOF Then
                                If Not IsNull(rsVerificaIntervalo("dtFimIntervalo").Value) Then
                                    ' When an interval end exists, a return dated the day after it
                                    ' is written at once, provided that day is in this competence
                                    ' and no start or return entry exists yet for the row.
                                    CompAtual = DateAdd6("d", 1, rsVerificaIntervalo("dtFimIntervalo").Value)
                                    If Format6(CompAtual, "YYYYMM", 0, 0) = Format6(dtIniCompetencia, "YYYYMM", 0, 0) And encerramentoReativo = False Then
                                        encerramentoReativo = True
                                        xmlARQ_LOTACAO = GerarXMLHistoricoLotacaoAgentePublico(xmlREG_LOTACAO_HIST, rsHistCargoLocal("cdEmpresa").Value, rsHistCargoLocal("cdMatricula").Value, rsHistCargoLocal("sqContrato").Value, rsHistCargoLocal("nrCPF").Value, dtIniPesq2, dtIniPesq, empresaCargoA, rsHistCargoLocal("tpCargo").Value, CompAtual, dtreferencia, If(IsNull(rsHistCargoLocal("cdMunicipioTCE").Value), 0, rsHistCargoLocal("cdMunicipioTCE").Value), If(IsNull(rsHistCargoLocal("cdEntidadeTCE").Value), 0, rsHistCargoLocal("cdEntidadeTCE").Value), absmotivo2, idBaixaLogica, todasLotacoesAgentesPublicosOK, xmlTAB_LOTACAO, rsHistCargoLocal("cdCargoImpTce").Value)
                                    End If
                                End If
                            Else
                                If Format6(CompAtual, "YYYYMM", 0, 0) = Format6(CompAtual2, "YYYYMM", 0, 0) Then
                                    gravouAlteracao = True
                                End If
                            End If
                        Else
                            ' Without an interval query, a leave that ends in dtIniPesq's month
                            ' forces the return.
                            If Format6(dtIniPesq, "YYYYMM", 0, 0) = Format6(rsHistCargoLocal("Datafim").Value, "YYYYMM", 0, 0) Then
                                gravouAlteracao = True
                                geraLog = True
                            End If

                        End If
                        ' The generic return is dated the day after the event's Datafim.
                        CompAtual = DateAdd6("d", 1, rsHistCargoLocal("Datafim").Value)
                    End If

                    ' Writes the generic return at most once per row. A reference-1 return clears
                    ' a pending reference 6, so the catch-all does not add another start.
                    If gravouAlteracao And geraLog And Not encerramentoReativo Then
                        encerramentoReativo = False
                        xmlARQ_LOTACAO = GerarXMLHistoricoLotacaoAgentePublico(xmlREG_LOTACAO_HIST, rsHistCargoLocal("cdEmpresa").Value, rsHistCargoLocal("cdMatricula").Value, rsHistCargoLocal("sqContrato").Value, rsHistCargoLocal("nrCPF").Value, dtIniPesq2, dtIniPesq, empresaCargoA, rsHistCargoLocal("tpCargo").Value, CompAtual, dtreferencia, "0", "0", "0", idBaixaLogica, todasLotacoesAgentesPublicosOK, xmlTAB_LOTACAO, rsHistCargoLocal("cdCargoImpTce").Value)

                        If dtreferencia = "1" And MudaRefDep = "6" Then
                            MudaRefDep = ""
                        End If
                    End If
                End If

                If Not ColaboradorEncerradoNoMes Then
                    ' gravaReintegracao is refreshed from the row here and is read again by the
                    ' entries written after the event loop.
                    If Not IsNull(rsPesquisa("dtReintegracao").Value) Then
                        gravaReintegracao = rsPesquisa("dtReintegracao").Value
                    Else
                        gravaReintegracao = ""
                    End If

                    gravouAlteracao = False
                    If Not IsNull(rsHistCargoLocal("Datafim").Value) Then
                        gravouAlteracao = Format6(DateAdd6("d", 1, rsHistCargoLocal("Datafim").Value), "YYYYMM", 0, 0) = Format6(CompAtual2, "YYYYMM", 0, 0) And rsHistCargoLocal.EOF
                    End If

                    If gravouAlteracao Then
                        xmlARQ_LOTACAO = GerarXMLHistoricoLotacaoAgentePublico(xmlREG_LOTACAO_HIST, rsPesquisa("cdEmpresa").Value, rsPesquisa("cdMatricula").Value, rsPesquisa("sqContrato").Value, rsPesquisa("nrCPF").Value, dtIniPesq2, If(gravaReintegracao = "", dtIniPesq, gravaReintegracao), empresaCargoA, rsPesquisa("tpCargo").Value, If(gravaReintegracao = "", CompAtual, gravaReintegracao), dtreferencia, CStr(0), CStr(0), absmotivo2, idBaixaLogica, todasLotacoesAgentesPublicosOK, xmlTAB_LOTACAO, rsPesquisa("cdCargoImpTce").Value)
                    End If
                End If

                rsHistCargoLocal.MoveNext()
                ' Cleared so that the next event's Nothing checks only see intervals it fetched
                ' itself.
                rsVerificaIntervalo = Nothing
            Loop


            ' A reintegration in this competence adds an entry that uses the reintegration date
            ' both as the start and as the entry date. It carries the reference and motive left by
            ' the event loop.
            If Not IsNull(rsPesquisa("dtReintegracao").Value) Then
                If Format6(rsPesquisa("dtReintegracao").Value, "YYYYMM", 0, 0) = Format6(dtIniCompetencia, "YYYYMM", 0, 0) Then
                    gravaReintegracao = rsPesquisa("dtReintegracao").Value
                    xmlARQ_LOTACAO = GerarXMLHistoricoLotacaoAgentePublico(xmlREG_LOTACAO_HIST, rsPesquisa("cdEmpresa").Value, rsPesquisa("cdMatricula").Value, rsPesquisa("sqContrato").Value, rsPesquisa("nrCPF").Value, dtIniPesq2, If(gravaReintegracao = "", dtIniPesq, gravaReintegracao), empresaCargoA, rsPesquisa("tpCargo").Value, If(gravaReintegracao = "", CompAtual, gravaReintegracao), dtreferencia, CStr(0), CStr(0), absmotivo2, idBaixaLogica, todasLotacoesAgentesPublicosOK, xmlTAB_LOTACAO, rsPesquisa("cdCargoImpTce").Value)

                End If
            End If

            ' A tpReg 2 contract that ended by the competence end always gets a reference-7 entry
            ' at dtFim. When it also began in that month, a reference-1 entry dated dtIniPesq2 (or
            ' the reintegration date) is written first.
            If rsPesquisa("tpReg").Value = 2 And Format6(rsPesquisa("dtFim").Value, "YYYYMMDD", 0, 0) <= Format6(CompAtual2, "YYYYMMDD", 0, 0) Then

                If rsPesquisa("tpReg").Value = 2 And Format6(rsPesquisa("dtIni").Value, "YYYYMM", 0, 0) = Format6(rsPesquisa("dtFim").Value, "YYYYMM", 0, 0) Then

                    dtreferencia = "1"

                    xmlARQ_LOTACAO = GerarXMLHistoricoLotacaoAgentePublico(xmlREG_LOTACAO_HIST, rsPesquisa("cdEmpresa").Value, rsPesquisa("cdMatricula").Value, rsPesquisa("sqContrato").Value, rsPesquisa("nrCPF").Value, dtIniPesq2, If(gravaReintegracao = "", dtIniPesq, gravaReintegracao), empresaCargoA, rsPesquisa("tpCargo").Value, If(gravaReintegracao = "", dtIniPesq2, gravaReintegracao), dtreferencia, CStr(0), CStr(0), absmotivo2, idBaixaLogica, todasLotacoesAgentesPublicosOK, xmlTAB_LOTACAO, rsPesquisa("cdCargoImpTce").Value)

                End If
                dtreferencia = "7"
                CompAtual = Format6(rsPesquisa("dtFim").Value, "DD/MM/YYYY", 0, 0)

                xmlARQ_LOTACAO = GerarXMLHistoricoLotacaoAgentePublico(xmlREG_LOTACAO_HIST, rsPesquisa("cdEmpresa").Value, rsPesquisa("cdMatricula").Value, rsPesquisa("sqContrato").Value, rsPesquisa("nrCPF").Value, dtIniPesq2, dtIniPesq, empresaCargoA, rsPesquisa("tpCargo").Value, CompAtual, dtreferencia, CStr(0), CStr(0), CStr(0), idBaixaLogica, todasLotacoesAgentesPublicosOK, xmlTAB_LOTACAO, rsPesquisa("cdCargoImpTce").Value)

            ElseIf ((Not ColaboradorEncerradoNoMes) And dtreferencia = "" And IsNull(rsPesquisa("DtCargIni").Value) = True) OrElse (IsNull(rsPesquisa("DtCargIni").Value) = True And Not GeraTipo8 = -1) OrElse (MudaRefDep = "6") Then


                dtreferencia = "1"
                ' A reintegration in this competence replaces both dates of the start entry.
                ' Without a reintegration, both dates are dtIniPesq.
                If Not IsNull(rsPesquisa("dtReintegracao").Value) Then
                    If Format6(rsPesquisa("dtReintegracao").Value, "YYYYMM", 0, 0) = Format6(dtIniCompetencia, "YYYYMM", 0, 0) Then
                        gravaReintegracao = rsPesquisa("dtReintegracao").Value
                    End If
                Else
                    gravaReintegracao = ""
                End If

                If encerramentoReativo = False Then
                    xmlARQ_LOTACAO = GerarXMLHistoricoLotacaoAgentePublico(xmlREG_LOTACAO_HIST, rsPesquisa("cdEmpresa").Value, rsPesquisa("cdMatricula").Value, rsPesquisa("sqContrato").Value, rsPesquisa("nrCPF").Value, dtIniPesq2, If(gravaReintegracao = "", dtIniPesq, gravaReintegracao), empresaCargoA, rsPesquisa("tpCargo").Value, If(gravaReintegracao = "", dtIniPesq, gravaReintegracao), dtreferencia, CStr(0), CStr(0), absmotivo2, idBaixaLogica, todasLotacoesAgentesPublicosOK, xmlTAB_LOTACAO, rsPesquisa("cdCargoImpTce").Value)
                End If

            End If

            rsPesquisa.MoveNext()
        Loop

        ' Both passes are done. Nothing below reads the recordset again.
        rsPesquisa.Close()

        ' The success message goes through AddCriticaImpeditiva. The second file is saved only
        ' when cAtoPessoal2 wrote at least one entry, under the same prefix with _SEQ2.
        If todasLotacoesAgentesPublicosOK Then

            Critica.AddCriticaImpeditiva(Critica.LOTACAO_AGENTES_PUBLICOS, "Arquivo gerado com sucesso na pasta " & Diretorio)

            If xmlREG_LOTACAO_HIST2 Is Nothing = False Then

                cAtoPessoal2.Diretorio = glfDiretorio
                cAtoPessoal2.mSalvaXML("AUDESP_LOTACAOAGENTEPUBLICO_", parExercicio, parMes, 0, 0, "", "_SEQ2")
            End If

            gravou = True
        Else
            ' When no lotação was flagged OK, "Sem movimento" is recorded and the function returns
            ' False, but the transaction is still committed.
            Critica.AddCriticaImpeditiva(Critica.LOTACAO_AGENTES_PUBLICOS, "Sem movimento para o exercício " & Format6(CompetenciaArquivo, "mm/yyyy", 0, 0))
            gravou = False
        End If

        mGeraArquivoLotacaoAgentePublico = gravou
        supCommitTrans()

        Exit Function
' Error path: rolls back the transaction, shows the error text and returns gravou, which is False
' unless it was set before the error.
controleerro:
        supRollback()
        MsgBox6(Err.Description, MsgBoxStyle.OkOnly, Nothing)
        Return gravou

    End Function

End Class
