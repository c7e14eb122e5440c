' Counts the absence and leave days an employee has inside a date period for 13th-salary and
' vacation rules, and reads back the last 13th-salary installment of a year.
' VerificaDiasAusenAfast_AvosDeducao13S clips each absence or leave record to the period and turns
' it into days, mostly through BuscaDiasFaltaAfast. DiasFaltaAfastGrupo_AvosDeducao13S sums that
' over every item of the group set in INSTALACAO13SALARIO and maps the sum through the group's day
' table. VerificaDiasSuspendeFerias clips leaves in the same way, keeping only those flagged for
' the vacation type. VerificaUltimaParcela returns a type letter, but its main output is the
' module-level locVlAnterior, locVlMediaAnterior, locPcAnterior and LocPcMediaAnterior, which
' callers read after it. The SQL is built in the shared glbSQL, and VerificaUltimaParcela reads
' through the shared snpWork, so calls overwrite whatever those held.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Module modFOLHA

    ''' <summary>
    ''' Returns the days of absence (PTipoCalendario 7) or leave (PTipoCalendario 6) with code
    ''' PCodigo that fall between PdtInicioPeriodo and PdtFimPeriodo; any other calendar type
    ''' returns 0. The total is summed as Integer but returned as Short, so it must stay within
    ''' Short range.
    ''' </summary>
    Function VerificaDiasAusenAfast_AvosDeducao13S _
            (PMatricula As Integer, PContrato As Short, PdtInicioPeriodo As String, PdtFimPeriodo As String, PTipoCalendario As Short, PCodigo As Short, PFilial As Short, PEscalaTrabalho As Short) As Short

        Dim RsAfastamento As DAORecordset
        Dim locDiasFaltaAfast As Integer
        Dim locDtInicioPeriodo, locDtFimPeriodo As String
        Dim pCalFeriado As String
        Dim PpFilial, PpEscala As String

        PpFilial = CStr(PFilial)
        PpEscala = CStr(PEscalaTrabalho)
        locDtInicioPeriodo = ""
        locDtFimPeriodo = ""

        ' BuscaInstalacaoFeriado returns the holiday calendar and a flag joined by '@'. A flag of
        ' '0' makes the day count use branch '0' instead of PFilial. The calendar part is cut at
        ' the '@' position, so the returned string is expected to contain one.
        pCalFeriado = BuscaInstalacaoFeriado(CStr(PMatricula), CStr(PContrato), CStr(PFilial))
        If Mid$(pCalFeriado, InStr(pCalFeriado, "@") + 1) = "0" Then
            PpFilial = "0"
        Else
            PpFilial = CStr(PFilial)
        End If
        pCalFeriado = Mid$(pCalFeriado, 1, InStr(pCalFeriado, "@") - 1)

        ' Selects leave intervals that overlap the period: those starting inside it, ending inside
        ' it, open-ended and started by its end, or ending after it and started by its end. That
        ' last test also catches intervals spanning the whole period. Each interval is paired with
        ' its earliest competence row, or with glbDtRef when that minimum is null.
        If PTipoCalendario = 6 Then
            glbSQL = "SELECT HIS.* From HistoricoAfastamentoIntervalo HIS ,MotivoAfastamentoIntervalo_Historico MOT"
            glbSQL = glbSQL & " Where (HIS.CdMatricula=" & PMatricula
            glbSQL = glbSQL & "    and HIS.SqContrato=" & PContrato & ")"
            glbSQL = glbSQL & " and ((HIS.DtInicioIntervalo Between #" & Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & "   or (HIS.DtFimIntervalo Between #" & Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & "   or (HIS.DtFimIntervalo is null"
            glbSQL = glbSQL & "   and HIS.DtInicioIntervalo <= #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & "   or (HIS.DtFimIntervalo >  #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "   and HIS.DtInicioIntervalo <= #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#))"
            glbSQL = glbSQL & "   and (HIS.CdAfastamento = MOT.CdAfastamento AND HIS.CdAfastamento = " & PCodigo
            glbSQL = glbSQL & "   and HIS.sqIntervalo = MOT.sqIntervalo"
            glbSQL = glbSQL & "   AND MOT.dtCompetencia = COALESCE((SELECT MIN (dtCompetencia)"
            glbSQL = glbSQL & "                               FROM motivoafastamentointervalo_historico MOT2"
            glbSQL = glbSQL & "                              WHERE MOT.cdAfastamento = MOT2.cdAfastamento"
            glbSQL = glbSQL & "                                and MOT.sqIntervalo = MOT2.sqIntervalo"
            glbSQL = glbSQL & "),#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & ")"

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, RsAfastamento) Then
                While Not RsAfastamento.EOF

                    locDtInicioPeriodo = RsAfastamento!dtInicioIntervalo.Value

                    ' Dates are compared as yyyy/mm/dd strings, so text order matches calendar
                    ' order. Example: an interval from 15/11 with no end, counted in the period
                    ' 01/01 to 31/12, is clipped to 15/11 to 31/12.
                    If Format6(RsAfastamento!dtInicioIntervalo.Value, "yyyy/mm/dd", 0, 0) < Format6(PdtInicioPeriodo, "yyyy/mm/dd", 0, 0) Then
                        locDtInicioPeriodo = PdtInicioPeriodo
                    End If

                    ' A missing end date means the leave is still open, so it runs to the period
                    ' end.
                    If Not (IsDate6(RsAfastamento!dtFimIntervalo.Value)) Then
                        locDtFimPeriodo = PdtFimPeriodo
                    ElseIf Format6(RsAfastamento!dtFimIntervalo.Value, "yyyy/mm/dd", 0, 0) > Format6(PdtFimPeriodo, "yyyy/mm/dd", 0, 0) Then
                        locDtFimPeriodo = PdtFimPeriodo
                    Else
                        locDtFimPeriodo = RsAfastamento!dtFimIntervalo.Value
                    End If
                    ' Each clipped interval's days are added on their own; overlapping records are
                    ' not merged first.
                    locDiasFaltaAfast = locDiasFaltaAfast + BuscaDiasFaltaAfast(locDtInicioPeriodo, locDtFimPeriodo, PpFilial, PpEscala, PTipoCalendario, pCalFeriado)
                    RsAfastamento.MoveNext()

                End While
                RsAfastamento.Close()
            End If
        End If

        If PTipoCalendario = 7 Then

            ' Reads absence movements for code PCodigo whose start or end date lies in the period,
            ' skipping rows with inSituacao 'S' and codes of 0 or below. A movement that starts
            ' before the period and ends after it passes neither date test and is not read.
            glbSQL = "Select MovimentoFrequencia.* From MovimentoFrequencia, Ausencia "
            glbSQL = glbSQL & " Where (MovimentoFrequencia.CdMatricula =" & PMatricula
            glbSQL = glbSQL & "    and MovimentoFrequencia.SqContrato =" & PContrato & ")"
            glbSQL = glbSQL & "   and ((MovimentoFrequencia.DtInicio Between #" & Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & "     or (MovimentoFrequencia.DtFim Between #" & Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#))"
            glbSQL = glbSQL & "   and (Ausencia.cdAusencia = MovimentoFrequencia.CdAusencia AND Ausencia.cdAusencia = " & PCodigo
            glbSQL = glbSQL & "   and  MovimentoFrequencia.cdAusencia > 0"
            glbSQL = glbSQL & ")"
            glbSQL = glbSQL & "   and  inSituacao <> 'S'"

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, RsAfastamento) Then
                While Not RsAfastamento.EOF

                    locDtInicioPeriodo = RsAfastamento!dtInicio.Value
                    locDtFimPeriodo = RsAfastamento!dtFim.Value
                    'Carrega o conteudo de locDtInicioPeriodo(Menor dos dois) e o conteudo de locDtFimPeriodo(Maior dos dois)

                    Dim FlgPeriodoAjust As Short = -1
                    '-1 =  Padrao
                    '0  =  Ajustado com base no periodo selecionado pelo Usuario
                    If Format6(RsAfastamento!dtInicio.Value, "yyyy/mm/dd", 0, 0) < Format6(PdtInicioPeriodo, "yyyy/mm/dd", 0, 0) Then
                        locDtInicioPeriodo = PdtInicioPeriodo
                        FlgPeriodoAjust = 0
                    End If
                    If Format6(RsAfastamento!dtFim.Value, "yyyy/mm/dd", 0, 0) > Format6(PdtFimPeriodo, "yyyy/mm/dd", 0, 0) Then
                        locDtFimPeriodo = PdtFimPeriodo
                        FlgPeriodoAjust = 0
                    End If

                    ' Hour-based absences are turned into days against the daily hours of the
                    ' scale on the absence's start date. A ratio above 0.5 adds CShort(ratio +
                    ' 0.5); any lower ratio adds nothing. Example: 6 of 8 hours gives 0.75 and
                    ' adds 1; 12 of 8 gives 1.5 and adds 2; 4 of 8 gives exactly 0.5 and adds 0.
                    If RsAfastamento!INSITUACAO.Value = "H" Then 'Hora
                        Dim vHorasLegais = VerificaEscala(RsAfastamento!cdMatricula.Value, RsAfastamento!Sqcontrato.Value, "Dia", Format6(RsAfastamento!dtInicio.Value, "dd/mm/yyyy", 0, 0))
                        If (RsAfastamento!nrHorasDiurnas.Value / vHorasLegais) > 0.5 Then
                            locDiasFaltaAfast = locDiasFaltaAfast + CStr(CShort(RsAfastamento!nrHorasDiurnas.Value / vHorasLegais + 0.5))
                        Else
                            locDiasFaltaAfast = locDiasFaltaAfast + 0
                        End If
                    ElseIf FlgPeriodoAjust <> 0 Then
                        'Menor ou Maior que o periodo original
                        locDiasFaltaAfast = locDiasFaltaAfast + RsAfastamento!nrDias.Value
                    Else
                        ' Only a movement clipped to the period is recounted by
                        ' BuscaDiasFaltaAfast. A movement lying wholly inside the period keeps its
                        ' stored nrDias, taken in the branch above.
                        locDiasFaltaAfast = locDiasFaltaAfast + BuscaDiasFaltaAfast(locDtInicioPeriodo, locDtFimPeriodo, PpFilial, PpEscala, PTipoCalendario, pCalFeriado)
                    End If
                    RsAfastamento.MoveNext()

                End While
                RsAfastamento.Close()
            End If
        End If

        VerificaDiasAusenAfast_AvosDeducao13S = locDiasFaltaAfast

    End Function

    ''' <summary>
    ''' Absence items (tpItem 1) are counted as calendar type 7 and leave items (tpItem 2) as type
    ''' 6. Items of any other type are ignored, and an item listed twice is counted twice.
    ''' </summary>
    Function DiasFaltaAfastGrupo_AvosDeducao13S(PMatricula As Integer, PContrato As Short, PdtInicioPeriodo As String, PdtFimPeriodo As String, PFilial As Short, PEscalaTrabalho As Short) As Short

        ' Nome da Funcao: DiasFaltaAfastGrupo_AvosDeducao13S

        ' Objetivo: Esta fun‡Æo verifica todos as faltas/afastamentos conforme grupo informado.
        '           Desconta a qtde de dias de falta ou afastamento de acordo com a quantidade
        '           de dias informados nos itens dos grupos e a tabela informada 
        '           Exemplo: se 15 faltas = 18 dias descontados dos 30 dias
        '            Tabela     Grupo
        '            Id  Qte    Item  Descricao Tab.  Especif.
        '             1   10     1       10            A
        '             1   15     2       15            A
        '             2   18     3       18            B

        ' Parametros: PMatricula - C¢digo da matricula.
        '             PContrato - Sequencia do contrato.

        ' Retorno: Qtd Dias desconto

        Dim RsGrupoFaltaAfast As DAORecordset
        Dim sSQL As String
        Dim locDiasFaltaAfast As Integer
        Dim nTpItem As Object

        sSQL = "Select * From GRUPOFALTAAFASTITEM"
        ' Stays 0 when the item query fails. It also stays 0 when the day-table query fails, even
        ' after days were summed.
        DiasFaltaAfastGrupo_AvosDeducao13S = 0
        If supConsultaSQL(sSQL & " Where CdGrupo = (Select cdGrupoFaltaAfastDeducao13S " _
                                         & "From INSTALACAO13SALARIO)" _
                                         & " Order By CdGrupo, cdItem, sqIntervalo", 0, glbDatabaseEmpresaODBC, RsGrupoFaltaAfast) = True Then
            locDiasFaltaAfast = 0
            Do While Not RsGrupoFaltaAfast.EOF
                nTpItem = RsGrupoFaltaAfast!tpItem.Value
                If nTpItem = 1 Then 'TIPO DO ITEM  (1-AUSENCIA,2-AFASTAMENTO)
                    locDiasFaltaAfast = locDiasFaltaAfast + VerificaDiasAusenAfast_AvosDeducao13S _
                          (PMatricula, PContrato, PdtInicioPeriodo, PdtFimPeriodo, 7, CShort(RsGrupoFaltaAfast!cdItem.Value), PFilial, PEscalaTrabalho)
                ElseIf nTpItem = 2 Then
                    locDiasFaltaAfast = locDiasFaltaAfast + VerificaDiasAusenAfast_AvosDeducao13S _
                          (PMatricula, PContrato, PdtInicioPeriodo, PdtFimPeriodo, 6, CShort(RsGrupoFaltaAfast!cdItem.Value), PFilial, PEscalaTrabalho)
                End If
                RsGrupoFaltaAfast.MoveNext()
            Loop
            RsGrupoFaltaAfast.Close()

            ' Objetivo: Define o nr de dias a descontar conforme a tabela de dias informada no grupo.

            ' Parametros: nr de dias
            ' Retorno: Qtd Dias desconto

            sSQL = "Select * From GRUPOFALTAAFASTITEMDIA"
            ' Rows are scanned in nrSequencia order, and the first whose NrDiasAte is at least the
            ' sum supplies NrDiasTabela. A row with NrDiasAte of 9999 or more ends the scan and
            ' leaves the raw sum, as does running out of rows. Example: with rows 10→12, 20→25 and
            ' 9999, a sum of 14 becomes 25 and a sum of 30 stays 30. A sum of 0 still maps to the
            ' first row's value.
            If supConsultaSQL(sSQL & " Where CdGrupo = (Select cdGrupoFaltaAfastDeducao13S " _
                                         & "From INSTALACAO13SALARIO)" _
                                         & " Order By CdGrupo, nrSequencia", 0, glbDatabaseEmpresaODBC, RsGrupoFaltaAfast) = True Then
                Do While Not RsGrupoFaltaAfast.EOF
                    If RsGrupoFaltaAfast!NrDiasAte.Value >= 9999 Then Exit Do
                    If locDiasFaltaAfast <= RsGrupoFaltaAfast!NrDiasAte.Value Then
                        locDiasFaltaAfast = RsGrupoFaltaAfast!NrDiasTabela.Value
                        Exit Do
                    End If
                    RsGrupoFaltaAfast.MoveNext()
                Loop
                RsGrupoFaltaAfast.Close()

                DiasFaltaAfastGrupo_AvosDeducao13S = locDiasFaltaAfast
            End If
        End If

    End Function

    ''' <summary>
    ''' Counts the days of leave intervals that overlap the vacation period, keeping only those
    ''' whose afastamento code VerificaPerdeSuspendeAfastamento flags as losing or suspending
    ''' vacation for type pTpFerias. The parameters are untyped, so PMatricula and PContrato enter
    ''' the SQL as whatever text they convert to.
    ''' </summary>
    Function VerificaDiasSuspendeFerias(PMatricula, PContrato, PdtInicioPeriodo, PdtFimPeriodo, PFilial, PEscalaTrabalho, pTpFerias) As Short

        Dim Rsrecordset As DAORecordset
        Dim locDiasFaltaAfast As Integer
        Dim locDtInicioPeriodo, locDtFimPeriodo As String
        Dim pCalFeriado As String
        Dim PpFilial, PpEscala As String
        Dim vFlutFerias As Short
        Dim FlgPerdeAfast, FlgSuspAfast As Boolean

        VerificaDiasSuspendeFerias = 0

        PpFilial = CStr(PFilial)
        PpEscala = CStr(PEscalaTrabalho)
        locDtInicioPeriodo = ""
        locDtFimPeriodo = ""

        ' Splits the holiday calendar and the branch flag as in
        ' VerificaDiasAusenAfast_AvosDeducao13S.
        pCalFeriado = BuscaInstalacaoFeriado(CStr(PMatricula), CStr(PContrato), CStr(PFilial))
        If Mid$(pCalFeriado, InStr(pCalFeriado, "@") + 1) = "0" Then
            PpFilial = "0"
        Else
            PpFilial = CStr(PFilial)
        End If
        pCalFeriado = Mid$(pCalFeriado, 1, InStr(pCalFeriado, "@") - 1)

        ' Uses the same overlap test as the type 6 query above, but for every afastamento code.
        ' Each interval is paired with the competence row whose date is the earliest dtCompetencia
        ' after the leave's start or in the same month and year. With no COALESCE here, an
        ' interval that has no such row is not returned.
        glbSQL = "SELECT HIS.* From HistoricoAfastamentoIntervalo HIS ,MotivoAfastamentoIntervalo_Historico MOT"
        glbSQL = glbSQL & " Where (HIS.CdMatricula=" & PMatricula
        glbSQL = glbSQL & "    and HIS.SqContrato=" & PContrato & ")"
        glbSQL = glbSQL & " and ((HIS.DtInicioIntervalo Between #" & Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "   or (HIS.DtFimIntervalo Between #" & Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "   or (HIS.DtFimIntervalo is null"
        glbSQL = glbSQL & "   and HIS.DtInicioIntervalo <= #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "   or (HIS.DtFimIntervalo >  #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "   and HIS.DtInicioIntervalo <= #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#))"
        glbSQL = glbSQL & "   and (HIS.CdAfastamento = MOT.CdAfastamento"
        glbSQL = glbSQL & "   and HIS.sqIntervalo = MOT.sqIntervalo"
        glbSQL = glbSQL & "   AND MOT.dtCompetencia = ( SELECT MIN (dtCompetencia)"
        glbSQL = glbSQL & "                               FROM motivoafastamentointervalo_historico MOT2"
        glbSQL = glbSQL & "                              WHERE ((MOT2.dtCompetencia > his.dtinicioafastamento) OR"
        glbSQL = glbSQL & "                                     (MONTH(MOT2.dtCompetencia) = MONTH( his.dtinicioafastamento) AND"
        glbSQL = glbSQL & "                                       YEAR(MOT2.dtCompetencia) = YEAR( his.dtinicioafastamento))))"
        glbSQL = glbSQL & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, Rsrecordset) Then
            While Not Rsrecordset.EOF

                Call VerificaPerdeSuspendeAfastamento(Val(pTpFerias), Rsrecordset!cdAfastamento.Value, FlgPerdeAfast, FlgSuspAfast, vFlutFerias, 0)

                ' The condition is true when either flag is set.
                If Not (Not FlgPerdeAfast And Not FlgSuspAfast) Then

                    locDtInicioPeriodo = Rsrecordset!dtInicioIntervalo.Value

                    If Format6(Rsrecordset!dtInicioIntervalo.Value, "yyyy/mm/dd", 0, 0) < Format6(PdtInicioPeriodo, "yyyy/mm/dd", 0, 0) Then
                        locDtInicioPeriodo = PdtInicioPeriodo
                    End If

                    If Not (IsDate6(Rsrecordset!dtFimIntervalo.Value)) Then
                        locDtFimPeriodo = PdtFimPeriodo
                    ElseIf Format6(Rsrecordset!dtFimIntervalo.Value, "yyyy/mm/dd", 0, 0) > Format6(PdtFimPeriodo, "yyyy/mm/dd", 0, 0) Then
                        locDtFimPeriodo = PdtFimPeriodo
                    Else
                        locDtFimPeriodo = Rsrecordset!dtFimIntervalo.Value
                    End If

                    ' Days are always counted with calendar type 6, whatever pTpFerias is.
                    locDiasFaltaAfast = locDiasFaltaAfast + BuscaDiasFaltaAfast(locDtInicioPeriodo, locDtFimPeriodo, PpFilial, PpEscala, 6, pCalFeriado)
                End If
                Rsrecordset.MoveNext()

            End While
            Rsrecordset.Close()
        End If

        VerificaDiasSuspendeFerias = locDiasFaltaAfast

    End Function

    ''' <summary>
    ''' Finds the latest 13th-salary installment of PData's year for the contract that has a
    ''' positive value or average and is not of type 'R'. Returns its Tp13Salario, 'D' when the
    ''' annual values are used, or ' '.
    ''' </summary>
    Function VerificaUltimaParcela(PMatricula, PContrato, PData) As String

        Dim pTpParcela As String = " "
        ' The outputs are reset first, so a failed query or an 'F' installment leaves them at
        ' zero.
        locVlAnterior = 0
        locPcAnterior = 0
        locVlMediaAnterior = 0
        LocPcMediaAnterior = 0

        glbSQL = "Select * From Periodo13SParcelas"
        glbSQL = glbSQL & " Where (cdMatricula = " & PMatricula
        glbSQL = glbSQL & " and sqContrato = " & PContrato & ")"
        glbSQL = glbSQL & " and NrAnoPeriodo =" & Year(PData)
        glbSQL = glbSQL & " and (vlCalculado > 0 or vlMediaCalculado > 0)"
        glbSQL = glbSQL & " and InParcela <> 'R'"
        glbSQL = glbSQL & " order by dtParcela,Tp13Salario "

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, snpWork) Then

            If Not snpWork.EOF Then
                ' Rows are ordered by dtParcela and then Tp13Salario, so the last row is the
                ' latest installment; ties on the same date go to the later type letter.
                snpWork.MoveLast(0)
                ' A final ('F') installment ends the search: the values stay zero, ' ' is returned
                ' and the annual fallback below is skipped.
                If snpWork!Tp13Salario.Value = "F" Then GoTo Fim
                pTpParcela = snpWork!Tp13Salario.Value

                ' For an 'A' installment, a positive global value takes precedence over the stored
                ' one.
                If (snpWork!Tp13Salario.Value = "A") And (Glbvl13sCalculado > 0) Then
                    locVlAnterior = Glbvl13sCalculado
                Else
                    locVlAnterior = snpWork!vlCalculado.Value
                End If

                If (snpWork!Tp13Salario.Value = "A") And (Glbvl13sMediaCalculado > 0) Then
                    locVlMediaAnterior = Glbvl13sMediaCalculado
                Else
                    locVlMediaAnterior = snpWork!VlMediaCalculado.Value
                End If

                ' The carried percentage is the installment's own percentage plus what was carried
                ' before it. Example: a pcAnterior of 0 and a pcVlCalculado of 50 give 50.
                If snpWork!pcVlCalculado.Value = 0 Then
                    locPcAnterior = snpWork!pcAnterior.Value
                Else
                    locPcAnterior = snpWork!pcVlCalculado.Value + snpWork!pcAnterior.Value
                End If

                If snpWork!pcVlMediaCalculado.Value = 0 Then
                    LocPcMediaAnterior = snpWork!pcMediaAnterior.Value
                Else
                    LocPcMediaAnterior = snpWork!pcVlMediaCalculado.Value + snpWork!pcMediaAnterior.Value
                End If
            Else
                ' With no installment, the global values become the previous values and the type
                ' stays ' '.
                locVlAnterior = Glbvl13sCalculado
                locVlMediaAnterior = Glbvl13sMediaCalculado
            End If

            '#Calculo13Salario058A -  13 Anual calculado não ‚ maior que zeros
            If (locVlAnterior = 0 And Glbvl13sAnualCalculado > 0) Or (locVlMediaAnterior = 0 And Glbvl13sMediaAnualCalculado > 0) Then
                ' When either previous value is zero while its annual value is positive, the
                ' annual values are used. The plain value is replaced only if
                ' Glbvl13sAnualCalculado is positive; the average is always replaced. Example: a
                ' previous value of 0, an annual value of 1200, an annual average of 0 and a
                ' previous average of 300 give 1200 and 0.
                locVlAnterior = If(Glbvl13sAnualCalculado > 0, Glbvl13sAnualCalculado, locVlAnterior)
                locVlMediaAnterior = Glbvl13sMediaAnualCalculado
                pTpParcela = "D"
            End If

Fim:
            ' Close sits after the label, so the 'F' jump still closes snpWork.
            snpWork.Close()
        End If

        Return pTpParcela

    End Function

End Module
