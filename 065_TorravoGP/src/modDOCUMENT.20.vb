' Builds a per-year service-time table for one registration and contract and stores it in the
' shared array locTabelaTempoCTR. It returns the total days of the linked other-employment history
' periods that carry real dates. Raw periods are first gathered into a local array, one per
' calendar year. They come optionally from linked service-history rows and always from each year
' of the current contract. Periods of the same year that follow each other day by day are then
' merged. Each merged period gets its day count, history-movement adjustments and absence counts,
' using the CTCparametro row and the shared snpFuncionarioHabilita recordset, which must already
' be on the employee.
Imports VB = Microsoft.VisualBasic
Imports Torravo.GP.modComum
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary
Imports Torravo.GP.modIntegraComum
Imports GARMETIX.GP.Utils
Imports System.Reflection
Imports GARMETIX.eSocial
Imports GARMETIX.eSocial.Builder.Deserializacao

Partial Public Module modDOCUMENT

#Region "VARIAVEIS"
    ''' <summary>
    ''' Callers read the table from locTabelaTempoCTR, because the return value only holds the
    ''' other-employment day total. The result is 0 when parOutrosEmpregos is False, when a query
    ''' cannot be opened or when an exception is caught. parTipoCertidao "CTC" or "CTR" selects the
    ''' counting rules. parGrupo and parFev28 only matter for types other than "CTC". A non-date
    ''' PdtRescisao makes the reference date glbDtRef close the last year.
    ''' </summary>
    Function CTR_CriaTabelaTempo(parTipoCertidao As String, ByVal PMatricula As Object, ByVal PContrato As Object, ByVal Pdtadmissao As Object, ByVal PdtRescisao As Object, ByVal PFilial As Object, ByVal PEscala As Object, parOutrosEmpregos As Boolean, parFev28 As Boolean, parGrupo As Object) As Short
        Dim locNrMes As Short
        Dim locNrMesAte As Short
        Dim locNrAno As Short
        Dim locNrdias As Short
        Dim locNrDiasAte As Short
        Dim dbAux As DAORecordset
        ' Inclusive day spans of dated other-employment rows, held as Double and only narrowed to
        ' Short at the end.
        Dim locNrDiasTotal As Double
        Dim locDtDe, locDtAte
        ' Raw periods before merging; ReDim(0) leaves index 0 empty and every entry is appended at
        ' UBound+1, so real data starts at index 1.
        Dim locVetFrequencia() As typFrequencia
        Dim locDtIniMesAno As String
        Dim locDtFinMesAno As String
        Dim locDtIniPeriodoMesAno As String
        Dim locDtDeEmp, locDtAteEmp As String
        Dim locNrDiasEmp As Integer
        Dim locNrDiasEmpAbono As Integer
        Dim locNrDiasEmpOutros As Integer
        'VARIAVEIS LOCAIS
        Dim locIndice As Short
        Dim locDtRescisao As String
        Dim locNrAnoAdm As Short
        Dim locNrAnoRescisao As Short
        Dim locNrMesAdm As Short
        Dim locNrMesRescisao As Short
        Dim locNrDiasFaltas As Short
        Dim locNrDiasLicenca As Short
        Dim locNrDiasLicencaSemVcto As Short
        Dim locNrDiasSuspensoes As Short
        Dim locNrDiasDisponibilidade As Short
        Dim locNrDiasOutros As Short
        Dim locSoma As Object = Nothing
        Dim locSoma2 As Object = Nothing
        Dim locDiff As Object = Nothing
        Dim locDiff2 As Object = Nothing
        Dim locCdAgenteNocivo As Short
        Dim locHistTS As clsHistoricoTSReversao
        Dim locNrDiasReversao As Integer
        Dim locNrDiasReducao As Integer
        Dim locNrDiasTransf As Integer


        Try
            locNrDiasTotal = 0
            ' Set first so that the GoTo exits and the Catch path return 0.
            CTR_CriaTabelaTempo = 0
            ' Supplies the history-movement day counts read for every merged entry further down.
            locHistTS = New clsHistoricoTSReversao

            '* cria tabela auxiliar para salvar as licenças de outros empregos
            ReDim locVetFrequencia(0)

            '-------------VARREDURA COM VERIFICAÇÃO DE FALTAS E AFASTAMENTOS EXISTENTES REGISTRADAS EM OUTROS EMPREGOS---------------
            If parOutrosEmpregos Then
                ' Reads the service-history periods linked to this registration and contract; the
                ' join on cdPessoa, dtDe and nrSequencia pairs each link row with its history row.
                glbSQL = "Select HistoricoTempoServicoContr.cdMatricula, HistoricoTempoServicoContr.sqContrato, "
                glbSQL = glbSQL & " HistoricoTempoServico.dtDe, HistoricoTempoServico.dtAte, HistoricoTempoServico.cdAgenteNocivo, HistoricoTempoServico.nrDias "
                glbSQL = glbSQL & " FROM HistoricoTempoServico, HistoricoTempoServicoContr "
                glbSQL = glbSQL & " where (HistoricoTempoServicoContr.cdMatricula =" & CLng(Val(PMatricula))
                glbSQL = glbSQL & " and HistoricoTempoServicoContr.sqContrato =" & CLng(Val(PContrato)) & ")"
                '* novos filtros de relacionamento
                glbSQL = glbSQL & " and HistoricoTempoServico.cdPessoa =  HistoricoTempoServicoContr.cdPessoa"
                glbSQL = glbSQL & " and HistoricoTempoServico.dtDe = HistoricoTempoServicoContr.dtDe"
                glbSQL = glbSQL & " and HistoricoTempoServico.nrSequencia = HistoricoTempoServicoContr.nrSequencia"
                ' CTR keeps only rows flagged in inRemocao, every other type only rows flagged in
                ' inTempoServico; -1 is the True value these flags are compared with.
                If parTipoCertidao = "CTR" Then
                    glbSQL = glbSQL & " and inRemocao =-1"
                Else
                    glbSQL = glbSQL & " and inTempoServico =-1"
                End If
                ' Start-date order matters because the merge step only joins an entry to the one
                ' directly before it.
                glbSQL = glbSQL & " order by HistoricoTempoServicoContr.dtDe, HistoricoTempoServico.cdAgenteNocivo "
                ' If the query cannot be opened, the function leaves with 0 and locTabelaTempoCTR
                ' untouched.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, dbAux) Then
                    GoTo fimcria
                End If
                '* formata periodo de vigencia
                Do While Not dbAux.EOF
                    'verifica se a data de inicio do historico de vinculo é válida
                    If dbAux("dtDe").Value = "01/01/1900" Then
                        '* situação do ganhador não informou periodo
                        ReDim Preserve locVetFrequencia(UBound6(locVetFrequencia, 1) + 1)
                        ' A row starting on the 01/01/1900 marker has no usable period. It becomes
                        ' a single entry with nrAno 0 and the stored nrDias as nrTempo, and it is
                        ' not added to locNrDiasTotal. Year 0 keeps it from merging with dated
                        ' year entries.
                        locVetFrequencia(UBound6(locVetFrequencia, 1)).cdMatricula = Str6(PMatricula)
                        locVetFrequencia(UBound6(locVetFrequencia, 1)).Sqcontrato = Str6(PContrato)
                        locVetFrequencia(UBound6(locVetFrequencia, 1)).cdAgenteNocivo = dbAux("cdAgenteNocivo").Value
                        locVetFrequencia(UBound6(locVetFrequencia, 1)).nrAno = 0
                        locVetFrequencia(UBound6(locVetFrequencia, 1)).nrTempo = dbAux("nrDias").Value
                        locVetFrequencia(UBound6(locVetFrequencia, 1)).nrFalta = 0
                        locVetFrequencia(UBound6(locVetFrequencia, 1)).nrLicenca = 0
                        locVetFrequencia(UBound6(locVetFrequencia, 1)).nrLicencaSemVcto = 0
                        locVetFrequencia(UBound6(locVetFrequencia, 1)).nrSupenso = 0
                        locVetFrequencia(UBound6(locVetFrequencia, 1)).nrDisponibilidade = 0
                        locVetFrequencia(UBound6(locVetFrequencia, 1)).nrOutros = 0
                        locVetFrequencia(UBound6(locVetFrequencia, 1)).dtDe = dbAux("dtDe").Value
                        locVetFrequencia(UBound6(locVetFrequencia, 1)).dtAte = dbAux("dtAte").Value
                    Else
                        'acumula dias
                        locNrDiasTotal = locNrDiasTotal + (DateDiff6("d", dbAux("dtDe").Value, dbAux("dtAte").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)

                        'este primeiro laço for entre no primeiro ano, depois o proximo ano e daí por diante - +1
                        For locNrAno = CInt(Year(CDate(dbAux("dtDe").Value))) To CInt(Year(CDate(dbAux("dtAte").Value)))

                            'verifica se o periodo de a partir de quando primeiro ano da liquidação ou o mes do da data direito - senão primeiro dia mes
                            locNrMes = If(locNrAno = Year(CDate(dbAux("dtDe").Value)), Month(CDate(dbAux("dtDe").Value)), 1)

                            'verifica dia inicio do periodo
                            locNrdias = If(locNrAno = Year(CDate(dbAux("dtDe").Value)), Day(CDate(dbAux("dtDe").Value)), 1)

                            'verifica dia fim do periodo
                            locNrMesAte = If(locNrAno = Year(CDate(dbAux("dtAte").Value)), Month(CDate(dbAux("dtAte").Value)), 12)
                            ' The slice ends on the real end day and month in the row's final
                            ' year, otherwise on day 31 of month 12; the string "31" is converted
                            ' to Short on assignment.
                            locNrDiasAte = If(locNrAno = Year(CDate(dbAux("dtAte").Value)), Day(CDate(dbAux("dtAte").Value)), "31")

                            ' Each dated row is cut into one entry per calendar year and its
                            ' inclusive span is added to the total. For example, 15/03 of year Y
                            ' to 10/02 of Y+2 gives 15/03/Y–31/12/Y, 1/01/Y+1–31/12/Y+1 and
                            ' 1/01/Y+2–10/02/Y+2. Only the keys, cdAgenteNocivo, nrAno and dates
                            ' are set here; nrTempo and the counters are filled after merging.
                            ReDim Preserve locVetFrequencia(UBound6(locVetFrequencia, 1) + 1)
                            locVetFrequencia(UBound6(locVetFrequencia, 1)).cdMatricula = PMatricula
                            locVetFrequencia(UBound6(locVetFrequencia, 1)).Sqcontrato = PContrato
                            locVetFrequencia(UBound6(locVetFrequencia, 1)).cdAgenteNocivo = dbAux("cdAgenteNocivo").Value
                            locVetFrequencia(UBound6(locVetFrequencia, 1)).nrAno = Format6(locNrAno, "0000", 0, 0)
                            ' The day part is not zero-padded (for example "1/01/Y"), so these
                            ' strings are only read through CDate, Format6 and the date helpers
                            ' below.
                            locVetFrequencia(UBound6(locVetFrequencia, 1)).dtDe = locNrdias & "/" & Format6(locNrMes, "00", 0, 0) & "/" & CStr(locNrAno)
                            locVetFrequencia(UBound6(locVetFrequencia, 1)).dtAte = locNrDiasAte & "/" & Format6(locNrMesAte, "00", 0, 0) & "/" & CStr(locNrAno)

                        Next locNrAno

                    End If

                    dbAux.MoveNext()
                Loop
                dbAux.Close()
            End If

            ' Without a valid termination date the contract runs up to the reference date
            ' glbDtRef, so the last year ends there.
            If IsDate6(PdtRescisao) Then
                locDtRescisao = PdtRescisao
            Else 'senao pega referencia
                locDtRescisao = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
            End If

            '***Apoio inicio para montagem tabela tempo
            locNrAnoAdm = CInt(Year(CDate(Pdtadmissao)))
            locNrAnoRescisao = CInt(Year(CDate(locDtRescisao)))
            ' One entry per calendar year from admission year to end year, appended after any
            ' other-employment entries; no entry is added if the end year is before the admission
            ' year.
            For locNrAno = locNrAnoAdm To locNrAnoRescisao
                ReDim Preserve locVetFrequencia(UBound6(locVetFrequencia, 1) + 1)
                locVetFrequencia(UBound6(locVetFrequencia, 1)).cdMatricula = Str6(PMatricula)
                locVetFrequencia(UBound6(locVetFrequencia, 1)).Sqcontrato = Str6(PContrato)
                locVetFrequencia(UBound6(locVetFrequencia, 1)).nrAno = Format6(locNrAno, "0000", 0, 0)
                ' In the admission year locNrMesAdm is the admission month and otherwise 1. In the
                ' end year locNrMesRescisao is the end month and otherwise 12. This is how inner
                ' years cover whole years.
                locNrMesAdm = If(locNrAno = Year(CDate(Pdtadmissao)), Month(CDate(Pdtadmissao)), 1)
                locNrMesRescisao = If(locNrAno = Year(CDate(locDtRescisao)), Month(CDate(locDtRescisao)), 12)

                ' All branches below apply one rule. The start is the admission date in the
                ' admission year, otherwise the 1st of January. The end is the end date in the end
                ' year, otherwise the day modComum.UltimoDiaMes returns for December. For example,
                ' admission on 10/05/Y and end on 20/03/Y+2 give starts of 10/05/Y, 01/01/Y+1 and
                ' 01/01/Y+2, with the last entry ending 20/03/Y+2.
                If IsDate6(PdtRescisao) Then
                    'se o ano de calculo é o ano da rescisão informada
                    If Year(CDate(PdtRescisao)) = locNrAno Then
                        'verifica se o ano é o ano de admissao do ganhador
                        If locNrAno = Year(CDate(Pdtadmissao)) Then
                            locDtIniMesAno = Format6(Pdtadmissao, "dd/mm/yyyy", 0, 0)
                        Else
                            locDtIniMesAno = "01/" & Format6(locNrMesAdm, "00", 0, 0) & "/" & CStr(locNrAno)
                        End If
                        locDtFinMesAno = Format6(PdtRescisao, "dd/mm/yyyy", 0, 0)

                        'se o ano de calculo é o ano de rescisão
                    ElseIf locNrAno = Year(CDate(locDtRescisao)) Then
                        'verifica se o ano é o ano de admissao do ganhador
                        If locNrAno = Year(CDate(Pdtadmissao)) Then
                            locDtIniMesAno = Format6(Pdtadmissao, "dd/mm/yyyy", 0, 0)
                        Else
                            locDtIniMesAno = "01/" & Format6(locNrMesAdm, "00", 0, 0) & "/" & CStr(locNrAno)
                        End If
                        locDtFinMesAno = locDtRescisao

                        'se o ano de calculo não é o ano de rescisao
                    Else
                        'verifica se o ano é o ano de admissao do ganhador
                        If locNrAno = Year(CDate(Pdtadmissao)) Then
                            locDtIniMesAno = Format6(Pdtadmissao, "dd/mm/yyyy", 0, 0)
                        Else
                            locDtIniMesAno = "01/" & Format6(locNrMesAdm, "00", 0, 0) & "/" & CStr(locNrAno)
                        End If
                        locDtFinMesAno = modComum.UltimoDiaMes(locNrMesRescisao, locNrAno) & "/" & Format6(locNrMesRescisao, "00", 0, 0) & "/" & CStr(locNrAno)
                    End If
                    'se o ano de calculo é o ano de rescisão
                Else
                    If locNrAno = Year(CDate(locDtRescisao)) Then
                        'verifica se o ano é o ano de admissao do ganhador
                        If locNrAno = Year(CDate(Pdtadmissao)) Then
                            locDtIniMesAno = Format6(Pdtadmissao, "dd/mm/yyyy", 0, 0)
                        Else
                            locDtIniMesAno = "01/" & Format6(locNrMesAdm, "00", 0, 0) & "/" & CStr(locNrAno)
                        End If
                        locDtFinMesAno = locDtRescisao
                    Else
                        'verifica se o ano é o ano de admissao do ganhador
                        If locNrAno = Year(CDate(Pdtadmissao)) Then
                            locDtIniMesAno = Format6(Pdtadmissao, "dd/mm/yyyy", 0, 0)
                        Else
                            locDtIniMesAno = "01/" & Format6(locNrMesAdm, "00", 0, 0) & "/" & CStr(locNrAno)
                        End If
                        locDtFinMesAno = modComum.UltimoDiaMes(locNrMesRescisao, locNrAno) & "/" & Format6(locNrMesRescisao, "00", 0, 0) & "/" & CStr(locNrAno)
                    End If
                End If

                ' These entries get only keys, year and dates; cdAgenteNocivo and nrTempo are left
                ' at their defaults until the loop below fills nrTempo.
                locVetFrequencia(UBound6(locVetFrequencia, 1)).dtDe = locDtIniMesAno
                locVetFrequencia(UBound6(locVetFrequencia, 1)).dtAte = locDtFinMesAno
            Next

            '***Apoio fim para montagem tabela tempo

            '* cria tabela auxiliar para imprimir a frequencia dos servidores
            ReDim locTabelaTempoCTR(0)

            '* varre o tempo de servico para acumular os dias, anos e dt_inicial e final, locIndice=1 é pegado o do empregador aual
            If UBound6(locVetFrequencia, 1) > 0 Then
                ' locTabelaTempoCTR is reset to one empty slot just above, so merged entries also
                ' start at index 1; the first raw entry is copied unchanged as the seed.
                ReDim Preserve locTabelaTempoCTR(UBound6(locTabelaTempoCTR, 1) + 1)
                locTabelaTempoCTR(UBound6(locTabelaTempoCTR, 1)) = locVetFrequencia(1)
            End If

            '* varre os anos
            For locIndice = 2 To UBound6(locVetFrequencia, 1)
                ' A raw entry only joins the last merged entry when both share nrAno and its start
                ' is exactly the day after that entry's end. For example, 1/01–30/06 followed by
                ' 1/07–31/12 becomes 1/01–31/12. Overlapping, duplicate or gapped periods open a
                ' new entry.
                If (locTabelaTempoCTR(UBound6(locTabelaTempoCTR, 1)).nrAno = locVetFrequencia(locIndice).nrAno) Then
                    ' If either date fails IsDate6, the entry is appended rather than merged.
                    If IsDate6(locTabelaTempoCTR(UBound6(locTabelaTempoCTR, 1)).dtAte) And IsDate6(locVetFrequencia(locIndice).dtDe) Then
                        '* se a data final é ontem entao atualiza
                        If Format6(DateAdd6("d", 1, locTabelaTempoCTR(UBound6(locTabelaTempoCTR, 1)).dtAte), "dd/mm/yyyy", 0, 0) = Format6(locVetFrequencia(locIndice).dtDe, "dd/mm/yyyy", 0, 0) Then
                            ' Only dtAte is extended, so the merged entry keeps the other fields,
                            ' such as cdAgenteNocivo, of the first entry in the run.
                            locTabelaTempoCTR(UBound6(locTabelaTempoCTR, 1)).dtAte = locVetFrequencia(locIndice).dtAte
                        Else
                            'inclui
                            ReDim Preserve locTabelaTempoCTR(UBound6(locTabelaTempoCTR, 1) + 1)
                            locTabelaTempoCTR(UBound6(locTabelaTempoCTR, 1)) = locVetFrequencia(locIndice)

                        End If
                    Else
                        'inclui
                        ReDim Preserve locTabelaTempoCTR(UBound6(locTabelaTempoCTR, 1) + 1)
                        locTabelaTempoCTR(UBound6(locTabelaTempoCTR, 1)) = locVetFrequencia(locIndice)
                    End If
                Else
                    'inclui
                    ReDim Preserve locTabelaTempoCTR(UBound6(locTabelaTempoCTR, 1) + 1)
                    locTabelaTempoCTR(UBound6(locTabelaTempoCTR, 1)) = locVetFrequencia(locIndice)
                End If
            Next

            '* verifica afastamentos
            glbSQL = "Select * FROM CTCparametro"
            ' Only the current row of CTCparametro is read and it is never advanced, so its group
            ' codes apply to every entry. If it cannot be opened, the function exits with 0 after
            ' the table was already rebuilt with dates only.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, dbAux) Then
                GoTo fimcria
            End If

            ' Fills nrTempo and the absence counters of each merged entry from index 1 up.
            For locIndice = 1 To UBound6(locTabelaTempoCTR, 1)
                locDtIniMesAno = locTabelaTempoCTR(locIndice).dtDe
                locDtFinMesAno = locTabelaTempoCTR(locIndice).dtAte

                ' CTC delegates the base day count to Calcula_NroDias_Padrao_INSS with the
                ' termination date; other types count calendar days inclusively.
                If parTipoCertidao = "CTC" Then
                    locNrdias = Calcula_NroDias_Padrao_INSS(locTabelaTempoCTR(locIndice).dtDe, locTabelaTempoCTR(locIndice).dtAte, PdtRescisao)
                Else
                    ' For example, 10/05 to 31/12 gives a DateDiff of 235, plus 1 for 236 days.
                    locNrdias = DateDiff6("d", locTabelaTempoCTR(locIndice).dtDe, locTabelaTempoCTR(locIndice).dtAte, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                    '* parFev28 = Se deve deconsiderar eventos 29/2 (ano bissexto) do total de faltas
                    If parFev28 Then
                        'excluido o dia do total para nao ser contabilizado
                        If IsDate6("29/02/" & locTabelaTempoCTR(locIndice).nrAno) Then
                            ' When parFev28 is set and "29/02/" plus nrAno parses as a date, one
                            ' day is removed from entries starting before March, with 0 as the
                            ' floor. For example, 01/01–31/12 of a leap year counts 365 instead of
                            ' 366.
                            If Month(CDate(locTabelaTempoCTR(locIndice).dtDe)) < 3 Then
                                locNrdias = locNrdias - 1
                                If locNrdias < 0 Then
                                    locNrdias = 0
                                End If
                            End If
                        End If
                    End If
                End If

                ' Three history-movement day counts over the entry's dates. Go by the enum member
                ' each call receives rather than the variable names.
                ' AdicionaldeTransfdeEmpresaOrgao and ReversaodeLicencaPremio days are added to
                ' nrTempo, and ReducaoPorTransfParaEmpresaOrgao days go to nrOutros.
                locNrDiasReversao = locHistTS.NrDiasTipoMovimento(PMatricula, PContrato, locTabelaTempoCTR(locIndice).dtDe, locTabelaTempoCTR(locIndice).dtAte, Enums.TipoMovtoHistoricoTS.AdicionaldeTransfdeEmpresaOrgao)
                locNrDiasReducao = locHistTS.NrDiasTipoMovimento(PMatricula, PContrato, locTabelaTempoCTR(locIndice).dtDe, locTabelaTempoCTR(locIndice).dtAte, Enums.TipoMovtoHistoricoTS.ReversaodeLicencaPremio)
                locNrDiasTransf = locHistTS.NrDiasTipoMovimento(PMatricula, PContrato, locTabelaTempoCTR(locIndice).dtDe, locTabelaTempoCTR(locIndice).dtAte, Enums.TipoMovtoHistoricoTS.ReducaoPorTransfParaEmpresaOrgao)

                ' For example, 236 base days with 5 and 0 movement days give 241. The non-CTC
                ' branch below overwrites this with the base days alone.
                locTabelaTempoCTR(locIndice).nrTempo = locNrdias + locNrDiasReversao + locNrDiasReducao
                '* calculo faltas
                If parTipoCertidao = "CTC" Then
                    ' With no CTCparametro row every counter is 0 and the transfer-reduction days
                    ' are not added to nrOutros.
                    If dbAux.EOF Then
                        locTabelaTempoCTR(locIndice).nrFalta = 0
                        locTabelaTempoCTR(locIndice).nrLicenca = 0
                        locTabelaTempoCTR(locIndice).nrLicencaSemVcto = 0
                        locTabelaTempoCTR(locIndice).nrSupenso = 0
                        locTabelaTempoCTR(locIndice).nrDisponibilidade = 0
                        locTabelaTempoCTR(locIndice).nrOutros = 0
                    Else
                        '* acumula faltas
                        If dbAux("cdGFTfaltas").Value > 0 Then
                            ' Each of the six counters is filled only when its group code in
                            ' CTCparametro is above 0, and is 0 otherwise. The count comes from
                            ' VerificaFaltasAfastamentoGrupoFaixaTempoFD over the entry's dates,
                            ' with the last argument False. Person, branch and work schedule are
                            ' read from the current row of snpFuncionarioHabilita.
                            locTabelaTempoCTR(locIndice).nrFalta = VerificaFaltasAfastamentoGrupoFaixaTempoFD(snpFuncionarioHabilita("cdPessoa").Value, PMatricula, PContrato, dbAux("cdGFTfaltas").Value, locDtIniMesAno, locDtFinMesAno, snpFuncionarioHabilita("cdFilial").Value, snpFuncionarioHabilita("cdEscalaTrabalho").Value, False)
                        Else
                            locTabelaTempoCTR(locIndice).nrFalta = 0
                        End If
                        '* acumula licencas c/ vencimento
                        If dbAux("cdGFTlicenca").Value > 0 Then
                            locTabelaTempoCTR(locIndice).nrLicenca = VerificaFaltasAfastamentoGrupoFaixaTempoFD(snpFuncionarioHabilita("cdPessoa").Value, PMatricula, PContrato, dbAux("cdGFTlicenca").Value, locDtIniMesAno, locDtFinMesAno, snpFuncionarioHabilita("cdFilial").Value, snpFuncionarioHabilita("cdEscalaTrabalho").Value, False)
                        Else
                            locTabelaTempoCTR(locIndice).nrLicenca = 0
                        End If
                        '* acumula licencas s/ vencimento
                        If dbAux("cdGFTlicencasemvcto").Value > 0 Then
                            locTabelaTempoCTR(locIndice).nrLicencaSemVcto = VerificaFaltasAfastamentoGrupoFaixaTempoFD(snpFuncionarioHabilita("cdPessoa").Value, PMatricula, PContrato, dbAux("cdGFTlicencasemvcto").Value, locDtIniMesAno, locDtFinMesAno, snpFuncionarioHabilita("cdFilial").Value, snpFuncionarioHabilita("cdEscalaTrabalho").Value, False)
                        Else
                            locTabelaTempoCTR(locIndice).nrLicencaSemVcto = 0
                        End If
                        '* acumula suspensoes
                        If dbAux("cdGFTsuspensoes").Value > 0 Then
                            locTabelaTempoCTR(locIndice).nrSupenso = VerificaFaltasAfastamentoGrupoFaixaTempoFD(snpFuncionarioHabilita("cdPessoa").Value, PMatricula, PContrato, dbAux("cdGFTsuspensoes").Value, locDtIniMesAno, locDtFinMesAno, snpFuncionarioHabilita("cdFilial").Value, snpFuncionarioHabilita("cdEscalaTrabalho").Value, False)
                        Else
                            locTabelaTempoCTR(locIndice).nrSupenso = 0
                        End If
                        '* acumula disponibilidades
                        If dbAux("cdGFTdisponibilidade").Value > 0 Then
                            locTabelaTempoCTR(locIndice).nrDisponibilidade = VerificaFaltasAfastamentoGrupoFaixaTempoFD(snpFuncionarioHabilita("cdPessoa").Value, PMatricula, PContrato, dbAux("cdGFTdisponibilidade").Value, locDtIniMesAno, locDtFinMesAno, snpFuncionarioHabilita("cdFilial").Value, snpFuncionarioHabilita("cdEscalaTrabalho").Value, False)
                        Else
                            locTabelaTempoCTR(locIndice).nrDisponibilidade = 0
                        End If
                        '* acumula outros
                        If dbAux("cdGFToutros").Value > 0 Then
                            locTabelaTempoCTR(locIndice).nrOutros = VerificaFaltasAfastamentoGrupoFaixaTempoFD(snpFuncionarioHabilita("cdPessoa").Value, PMatricula, PContrato, dbAux("cdGFToutros").Value, locDtIniMesAno, locDtFinMesAno, snpFuncionarioHabilita("cdFilial").Value, snpFuncionarioHabilita("cdEscalaTrabalho").Value, False)
                        Else
                            locTabelaTempoCTR(locIndice).nrOutros = 0
                        End If
                        '* acumula outros com os dias de transferencia
                        locTabelaTempoCTR(locIndice).nrOutros = locTabelaTempoCTR(locIndice).nrOutros + locNrDiasTransf
                    End If
                Else
                    ' Outside CTC, one count over the caller's group parGrupo, with the last
                    ' argument True, becomes nrFalta.
                    locNrDiasFaltas = VerificaFaltasAfastamentoGrupoFaixaTempoFD(snpFuncionarioHabilita("cdPessoa").Value, PMatricula, PContrato, parGrupo, locDtIniMesAno, locDtFinMesAno, snpFuncionarioHabilita("cdFilial").Value, snpFuncionarioHabilita("cdEscalaTrabalho").Value, True)
                    ' nrTempo reverts to the base day count, so the two added movement types only
                    ' affect CTC.
                    locTabelaTempoCTR(locIndice).nrTempo = locNrdias
                    locTabelaTempoCTR(locIndice).nrFalta = locNrDiasFaltas
                    locTabelaTempoCTR(locIndice).nrLicenca = locNrDiasLicenca
                    locTabelaTempoCTR(locIndice).nrLicencaSemVcto = 0
                    locTabelaTempoCTR(locIndice).nrSupenso = 0
                    locTabelaTempoCTR(locIndice).nrDisponibilidade = 0
                    ' Transfer-reduction days land in nrOutros here as well.
                    locTabelaTempoCTR(locIndice).nrOutros = locNrDiasTransf
                End If

                '*-----------------EFETUA CONTAGEM DE FALTAS E AFASTAMENTOS EXISTENTES REGISTRADAS EM OUTROS EMPREGOS------------
                If parTipoCertidao = "CTR" Then
                    '* calculo com dias de afastamento(dtDeNova ou Admissao)>= com dias de afastamento(dtINiciomesano) < dia 1 e dt ate dia 31 do mes 12
                    If Format6(locTabelaTempoCTR(locIndice).dtDe, "yyyymmdd", 0, 0) >= Format6(Pdtadmissao, "yyyymmdd", 0, 0) Then
                        ' CTR entries starting on or after admission (compared as yyyymmdd text)
                        ' that are not a whole 1 January–31 December year get nrTempo recounted in
                        ' 30-day months. Whole years and earlier entries keep their calendar
                        ' count.
                        If Day(CDate(locTabelaTempoCTR(locIndice).dtDe)) <> 1 Or _
                           Month(CDate(locTabelaTempoCTR(locIndice).dtDe)) <> 1 Or _
                           Day(CDate(locTabelaTempoCTR(locIndice).dtAte)) <> 31 Or _
                           Month(CDate(locTabelaTempoCTR(locIndice).dtAte)) <> 12 Then
                            locDiff2 = 0
                            ' The first and last months count real days, from the entry start or
                            ' from the 1st, with a 31st pulled back to the 30th. Inner months
                            ' count 30 each. For example, 10/03 to 20/06 gives 21 + 30 + 30 + 20 =
                            ' 101.
                            For locNrMes = Month(CDate(locTabelaTempoCTR(locIndice).dtDe)) To Month(CDate(locTabelaTempoCTR(locIndice).dtAte))
                                '* se for o primeiro ou o ultimo mes do periodo
                                If locNrMes = Month(CDate(locTabelaTempoCTR(locIndice).dtDe)) Or locNrMes = Month(CDate(locTabelaTempoCTR(locIndice).dtAte)) Then
                                    '* se for o primeiro mes
                                    If locNrMes = Month(CDate(locTabelaTempoCTR(locIndice).dtDe)) Then
                                        locDiff = locTabelaTempoCTR(locIndice).dtDe
                                        '* se for o ultimo mes
                                        If locNrMes = Month(CDate(locTabelaTempoCTR(locIndice).dtAte)) Then
                                            locSoma = locTabelaTempoCTR(locIndice).dtAte
                                        Else
                                            '* senao é o ultimo dia do mes
                                            locSoma = CalculaNrDiasMes(locTabelaTempoCTR(locIndice).dtDe) & "/" & locNrMes & "/" & CStr(Year(CDate(locTabelaTempoCTR(locIndice).dtDe)))
                                        End If
                                        ' When the first month is not also the last, its end comes
                                        ' from CalculaNrDiasMes for the start date. Only a 31 is
                                        ' pulled back, so a starting February keeps its 28 or 29
                                        ' days while an inner February counts 30.
                                        If Day(CDate(locSoma)) = 31 Then
                                            locSoma = DateAdd6("d", -1, locSoma)
                                        End If
                                        locSoma2 = DateDiff6("d", locDiff, locSoma, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                                        locDiff2 = locDiff2 + locSoma2
                                    ElseIf locNrMes = Month(CDate(locTabelaTempoCTR(locIndice).dtAte)) Then
                                        ' The last month of a multi-month entry is counted from
                                        ' its 1st, built as dd/mm/yyyy.
                                        locDiff = Format6("01/" & Month(CDate(locTabelaTempoCTR(locIndice).dtAte)) & "/" & Year(CDate(locTabelaTempoCTR(locIndice).dtAte)), "dd/mm/yyyy", 0, 0)
                                        locSoma = locTabelaTempoCTR(locIndice).dtAte
                                        If Day(CDate(locSoma)) = 31 Then
                                            locSoma = DateAdd6("d", -1, locSoma)
                                        End If
                                        locSoma2 = DateDiff6("d", locDiff, locSoma, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                                        locDiff2 = locDiff2 + locSoma2
                                    End If
                                Else
                                    '* senão é mes com 30 dias
                                    locDiff2 = locDiff2 + 30
                                End If
                            Next locNrMes
                            ' A single-month entry uses its own start and end. For example,
                            ' 05/04–20/04 counts 16, and 01/07–31/07 counts 30 after the 31st is
                            ' pulled back.
                            locTabelaTempoCTR(locIndice).nrTempo = locDiff2
                        End If
                    End If
                End If

            Next locIndice
            dbAux.Close()

            ' The result is only the dated other-employment days. CShort raises an overflow above
            ' 32767, which the Catch reports, leaving the result at 0.
            CTR_CriaTabelaTempo = CShort(locNrDiasTotal)

            'libera rotina classe Historico do TS
            locHistTS = Nothing
            Exit Function

        Catch excp As Exception
            ' Any exception is shown as a critical message built by supRetornaErroTraduzido from
            ' VB.Err, and the function returns 0.
            supSMsgBox(supRetornaErroTraduzido(VB.Err, True), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        End Try

' Target of the GoTo exits taken when a recordset cannot be opened.
fimcria:
    End Function
#End Region

End Module
