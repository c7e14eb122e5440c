' Rebuilds one employee contract's vacation acquisition periods, from the last period that can be
' kept up to a limit month, and writes them back to PeriodoAquisicao. It works on the shared
' glbFerias array. It first picks a restart point by scanning backwards over granted periods,
' truncates the array there and deletes the stored rows from that point's start date. It then
' appends new periods one acquisition length at a time, stretching or cutting each by the leaves
' that RefazPeriodoFeriasAfastamento reports. Abono figures of the deleted rows are saved first
' and restored by period number at the end. It relies on sncFuncionario already holding the
' employee and on glbDtRef as the reference month.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods

Partial Public Module modCALCULO


   ''' <summary>
   ''' pDataLimite caps generation by month and falls back to glbDtRef, and a rescission date always
   ''' replaces it. incluirNovoPeriodoEmAberto lets only the first generated period start after the
   ''' limit month. Results go to glbFerias, to the PeriodoAquisicao table and to
   ''' glcNrDiasSuspensaoFerias.
   ''' </summary>
   Public Sub RefazPeriodosFerias(PMatricula As Integer, pSqContrato As Short, pDataLimite As Object, Optional incluirNovoPeriodoEmAberto As Boolean = False)

      Dim SQL As String = ""
      Dim PtrPerAq As Integer
      Dim snc As DAORecordset
      Dim i As Short
      Dim PtrInicioSalvo As Integer
      Dim vPeriodosPerdidosDeSaldo() As typPeriodoPerdido

      Dim vcdRegimeContrato As Short
      Dim glcNrPeriodoDias As Short
      Dim vcdTipoFerias As Short
      Dim dtInicioPeriodo As Object = Nothing
      Dim dtFimPeriodo As Object = Nothing
      Dim dtFimPeriodoAux As Object = Nothing
      Dim DtInicioSuspensaoProx As Object = Nothing
      Dim dtBase As Object = Nothing
      Dim DTInicio As Object = Nothing
      Dim DTFim As Object = Nothing
      Dim DtInicioSuspensaoFalta As Object = Nothing
      Dim strNovoAfastamento As String = ""

      Dim vNrDiasSuspensao As Double = Nothing
      Dim vTpOcorrencia As String = ""
      Dim NaoAfastamento As Boolean
      Dim FlagPeriodoPerdidoDeSaldo As Boolean

      Dim RegimeContrato As Short

      Dim flagPeriodoMudaRegime As Boolean

      Dim PtrInicio As Integer

      Dim DtFimPeriodoAfastParcial As Object = Nothing


      ' Reset because the generation loop's exit test adds this day count to a carried suspension
      ' start, and a value left from an earlier call would shift that test.
      glcNrDiasSuspensaoFerias = 0
      If IsDate6(pDataLimite) = False Then
         pDataLimite = glbDtRef
      End If

      ' A rescission date wins even over a valid caller date, so generation stops at the
      ' rescission month.
      If IsDate6(sncFuncionario.Item("dtRescisao").Value) Then
         pDataLimite = sncFuncionario.Item("dtRescisao").Value
      End If

      ' Looks for a function movement whose vacation type differs from the employee's and whose
      ' range covers the last day of the reference month (glbDtRef plus one month minus one day,
      ' so a glbDtRef on the 1st gives that month's last day).
      SQL$ = "Select dtInicio, dtFim, cdTipoFerias, cdVinculoEmpregaticio from MovimentoFuncao"
      SQL$ = SQL$ & " where cdMatricula =" & PMatricula
      SQL$ = SQL$ & "   And sqContrato =" & pSqContrato
      SQL$ = SQL$ & "   And Not(cdTipoFerias Is null)"
      SQL$ = SQL$ & "   And cdTipoFerias > 0"
      SQL$ = SQL$ & "   And cdTipoFerias <> " & sncFuncionario.Item("cdTipoFerias").Value
      SQL$ = SQL$ & "   And #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy") & "#"
      SQL$ = SQL$ & "   between dtInicio And dtFim"


      ' The rebuild runs only when this query succeeds. An empty result keeps the employee's own
      ' vacation type, and vcdRegimeContrato stays 0.
      If funConsultaSQLEx(SQL$, 0, glbDatabaseEmpresaODBC, snc) Then 'det0220
         vcdTipoFerias = sncFuncionario.Item("cdTipoFerias").Value
         If snc.EOF = False Then
            vcdTipoFerias = snc.Item("cdTipoFerias").Value
            If snc.Item("cdVinculoEmpregaticio").Value > 0 Then
               vcdRegimeContrato = snc.Item("cdVinculoEmpregaticio").Value
            End If
         End If
         snc.Close()
         locDtAtualizaFerias = glcDataCalculo


         ' Called with the employee's own vacation type; the movement's type held in vcdTipoFerias
         ' is only stamped on newly generated periods.
         RefazPeriodosFeriasCarregaArray(PMatricula, pSqContrato, sncFuncionario.Item("cdTipoFerias").Value)


         PtrInicio = 0
         FlagPeriodoPerdidoDeSaldo = False
         NaoAfastamento = False
         DtInicioSuspensaoProx = ""
         glfPeriodoAquisicaoFaltaAfast = New tyfPeriodoFaltaAfast(0) {}

         ' Walks backwards over periods that have a concession start. If the newest granted period
         ' has no days left, the scan ends and the rebuild starts just after it. If it still has
         ' days left, the scan moves on to the next granted period, whatever its balance, and
         ' starts after that one. Example: with indexes 0 to 4, index 3 granted with 5 days left
         ' and index 1 granted gives PtrInicio 2. With no granted period, PtrInicio stays 0.
         For PtrPerAq = UBound6(glbFerias, 1) To 0 Step -1
            dtInicioPeriodo = glbFerias(PtrPerAq).A_DtInicioPeriodo
            dtFimPeriodo = glbFerias(PtrPerAq).A_DtFimPeriodo
            If IsDate6(glbFerias(PtrPerAq).C_DtInicioConcessao) Then

               If FlagPeriodoPerdidoDeSaldo Then
                  PtrInicio = PtrPerAq + 1
                  Exit For
               End If

               ' Remaining days are the entitlement minus programmed and calculated vacation and
               ' abono days; any positive remainder sets the flag.
               If glbFerias(PtrPerAq).A_NrDiasFeriasDireito - (glbFerias(PtrPerAq).A_NrDiasFeriasProgramadas + glbFerias(PtrPerAq).A_NrDiasAbonoProgramadas + glbFerias(PtrPerAq).A_NrDiasFeriasCalculadas + glbFerias(PtrPerAq).A_NrDiasAbonoCalculadas) > 0 Then
                  FlagPeriodoPerdidoDeSaldo = True
                  PtrInicio = PtrPerAq + 1
               Else
                  PtrInicio = PtrPerAq + 1
                  Exit For
               End If
            End If
         Next PtrPerAq


         ' Keeps only the periods before PtrInicio and puts the start of the first dropped period
         ' in DTInicio, which bounds the select and delete below. When every period is kept,
         ' DTInicio is one month after the newest period's start, so that period's stored row is
         ' not matched.
         If PtrInicio <= UBound6(glbFerias, 1) Then
            If PtrInicio = 0 Then
               ' With nothing to keep, a very early date makes the select and delete cover every
               ' stored period of the contract; element 0 survives only as a seed that is
               ' overwritten below.
               DTInicio = "01/01/1900"
               ReDim Preserve glbFerias(0)
            Else
               DTInicio = glbFerias(PtrInicio).A_DtInicioPeriodo
               ReDim Preserve glbFerias(PtrInicio - 1)
            End If
         Else
            DTInicio = DateAdd6("m", 1, glbFerias(UBound6(glbFerias, 1)).A_DtInicioPeriodo)
         End If


         'geração das datas a partir do periodo perdido de saldo'
         '--------------------------------------------------------------'

         SQL$ = "Select QtDiasFerias, qtMesesAquisicao, nrMesesPrescricao, NR_DIASMESCELETISTA, NR_DIASMESESTATUTARIO, tpRegimeContrato From InstalacaoFerias inner join InstalacaoAusenciaFerias On "
         SQL$ = SQL$ & " InstalacaoAusenciaFerias.cdTipoFerias = Instalacaoferias.cdTipoFerias"
         'INFR0005-Verificar Multiplos Vinculos Empregaticios
         SQL$ = SQL$ & " And InstalacaoAusenciaFerias.SqAusencia = 1"
         SQL$ = SQL$ & ", Funcionario inner join VinculoEmpregaticio "
         ' A regime found on the movement replaces the employee's own VinculoEmpregaticio link in
         ' the join.
         If vcdRegimeContrato > 0 Then
            SQL$ = SQL$ & " On VinculoEmpregaticio.cdVinculoEmpregaticio = " & vcdRegimeContrato
         Else
            SQL$ = SQL$ & " On VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio"
         End If
         SQL$ = SQL$ & " Where InstalacaoFerias.cdTipoFerias =" & sncFuncionario.Item("cdTipoFerias").Value
         SQL$ = SQL$ & "   And Funcionario.cdMatricula = " & PMatricula
         SQL$ = SQL$ & "   And Funcionario.sqContrato = " & pSqContrato
         If funConsultaSQLEx(SQL$, 0, glbDatabaseEmpresaODBC, sncInstalacaoRefazFerias) Then 'det0220 'det0373
            ' Without a setup row nothing is rebuilt, although glbFerias has already been
            ' truncated.
            If sncInstalacaoRefazFerias.EOF Then
               sncInstalacaoRefazFerias.Close()
               Exit Sub
            End If

            Dim qtDiasFerias As Short = sncInstalacaoRefazFerias.Item("QtDiasFerias").Value


            ' Used as a number of months when each period's end is computed.
            glcNrPeriodoDias = sncInstalacaoRefazFerias.Item("qtMesesAquisicao").Value
            ' RegimeContrato takes the days-per-month figure for regime C or E and stays 0 for any
            ' other code. It is passed to every RefazPeriodosFeriasGrava call.
            If sncInstalacaoRefazFerias.Item("tpRegimeContrato").Value = "C" Then
               RegimeContrato = sncInstalacaoRefazFerias.Item("NR_DIASMESCELETISTA").Value
            ElseIf sncInstalacaoRefazFerias.Item("tpRegimeContrato").Value = "E" Then
               RegimeContrato = sncInstalacaoRefazFerias.Item("NR_DIASMESESTATUTARIO").Value
            End If

            'correção das datas do primeiro período, quando for o único existente, considerando que acima, 
            'caso dtInicio seja maior que pDataLimite, a array glbFerias é redimensionada com 0 registro
            If UBound6(glbFerias) = 0 Then
               ' Makes element 0 a seed whose end is the day before the chosen start. The first
               ' generated period then begins on the admission date, or on DtUltPerFerGoz when
               ' that is a date and no lost balance was flagged.
               If FlagPeriodoPerdidoDeSaldo Then
                  glbFerias(0).A_DtInicioPeriodo = sncFuncionario.Item("dtAdmissao").Value
                  glbFerias(0).A_DtFimPeriodo = DateAdd6("d", -1, sncFuncionario.Item("dtAdmissao").Value)
               Else
                  If IsDate6(sncFuncionario.Item("DtUltPerFerGoz").Value) Then
                     glbFerias(0).A_DtInicioPeriodo = sncFuncionario.Item("DtUltPerFerGoz").Value
                     glbFerias(0).A_DtFimPeriodo = DateAdd6("d", -1, sncFuncionario.Item("DtUltPerFerGoz").Value)
                  Else
                     glbFerias(0).A_DtInicioPeriodo = sncFuncionario.Item("dtAdmissao").Value
                     glbFerias(0).A_DtFimPeriodo = DateAdd6("d", -1, sncFuncionario.Item("dtAdmissao").Value)
                  End If
               End If
               ' The seed sits at index 0, so generation continues after it.
               PtrInicio = 1
            End If
            ' Reads the rows about to be deleted so their abono figures can be written back once
            ' the periods are regenerated.
            SQL = "Select NrPeriodo , NrDiasSaldoAbonoPeriodo , NrDiasAbonoAusencia, NrDiasAbonoAfastamento FROM PeriodoAquisicao"
            SQL = SQL & " Where (PeriodoAquisicao.CdMatricula = " & PMatricula & " And PeriodoAquisicao.sqContrato = " & pSqContrato & ")"
            SQL = SQL & " And PeriodoAquisicao.dtInicioPeriodo >= #" & Format6(DTInicio, "mm/dd/yyyy") & "#"

            If funConsultaSQLEx(SQL, 0, glbDatabaseEmpresaODBC, snc) Then
               ' mas no entando manter o saldo de abono de períodos excluidos para não resetar o saldo de abono indevido
               ' salvar o saldo destes periodos perdidos por causa da prescrisão e colocá-los de volta
               i = 1
               ' Index 0 stays empty. The array grows by one per row, so each row lands at i,
               ' which equals the new upper bound, and the restore loop starts at 1.
               ReDim vPeriodosPerdidosDeSaldo(0)
               Do While Not snc.EOF
                  ReDim Preserve vPeriodosPerdidosDeSaldo(UBound6(vPeriodosPerdidosDeSaldo) + 1)
                  vPeriodosPerdidosDeSaldo(i).NrDiasSaldoAbonoPeriodo = snc.Item("NrDiasSaldoAbonoPeriodo").Value
                  vPeriodosPerdidosDeSaldo(i).NrDiasAbonoAusencia = snc.Item("NrDiasAbonoAusencia").Value
                  vPeriodosPerdidosDeSaldo(i).NrDiasAbonoAfastamento = snc.Item("NrDiasAbonoAfastamento").Value
                  vPeriodosPerdidosDeSaldo(i).NrPeriodo = snc.Item("NrPeriodo").Value
                  i = i + 1
                  snc.MoveNext()
               Loop
               snc.Close()
               ' Deletes the same range that was just read; generation runs only if the delete
               ' succeeds.
               SQL = "Delete from PeriodoAquisicao"
               SQL = SQL & " Where (PeriodoAquisicao.CdMatricula = " & PMatricula & " And PeriodoAquisicao.sqContrato = " & pSqContrato & ")"
               SQL = SQL & " And PeriodoAquisicao.dtInicioPeriodo >= #" & Format6(DTInicio, "mm/dd/yyyy") & "#"
               If funExecutaSQLEx(SQL, 0, glbDatabaseEmpresaODBC) Then
                  ' Generation resumes after the end of the last kept period. When
                  ' AlteracaoDtUltPerFerGoz returns true, it instead resumes on DtUltPerFerGoz
                  ' itself, because the end is set to the day before. Only dtFimPeriodo matters
                  ' here, since the loop recomputes the start.
                  If AlteracaoDtUltPerFerGoz(glbFerias(PtrInicio - 1).A_DtFimPeriodo) Then
                     dtInicioPeriodo = DateAdd6("d", -1, sncFuncionario.Item("DtUltPerFerGoz").Value)
                     dtFimPeriodo = dtInicioPeriodo
                  Else
                     dtInicioPeriodo = glbFerias(PtrInicio - 1).A_DtFimPeriodo
                     dtFimPeriodo = glbFerias(PtrInicio - 1).A_DtFimPeriodo
                  End If

                  ' From here PtrInicio counts period numbers instead of array indexes; the saved
                  ' index is restored for the write-back pass.
                  PtrInicioSalvo = PtrInicio
                  PtrInicio = glbFerias(PtrInicio - 1).A_NrPeriodo

                  Do While True
                     ' Each period starts the day after the previous end and lasts
                     ' glcNrPeriodoDias months less a day. With 12 months and a start on the 10th,
                     ' it ends on the 9th of the same month one year later.
                     dtInicioPeriodo = DateAdd6("d", 1, dtFimPeriodo)
                     dtFimPeriodo = DateAdd6("d", -1, DateAdd6("m", glcNrPeriodoDias, dtInicioPeriodo))

                     dtFimPeriodoAux = dtFimPeriodo
                     dtBase = dtInicioPeriodo
                     ' Stops when the start passes the rescission date, when a suspension carried
                     ' from the previous period plus glcNrDiasSuspensaoFerias days reaches a month
                     ' after the limit, or when the start month is after the limit month. The
                     ' yyyymm strings compare correctly as text because they have a fixed width.
                     If (IsDate6(sncFuncionario.Item("dtRescisao").Value) AndAlso Format6(dtInicioPeriodo, "yyyymmdd") > Format6(sncFuncionario.Item("dtRescisao").Value, "yyyymmdd")) _
                        OrElse (IsDate6(DtInicioSuspensaoProx) AndAlso Format6(DateAdd6("d", glcNrDiasSuspensaoFerias, DtInicioSuspensaoProx), "yyyymm") > Format6(pDataLimite, "yyyymm")) _
                        OrElse (Format6(dtInicioPeriodo, "yyyymm") > Format6(pDataLimite, "yyyymm") And incluirNovoPeriodoEmAberto = False) Then
                        Exit Do
                     End If
                     ' The open-period option is used up by the first pass, so at most one period
                     ' starting after the limit month is added.
                     incluirNovoPeriodoEmAberto = False
                     PtrInicio = PtrInicio + 1
                     ' Each generated period is appended as the new last element, and all writes
                     ' below target UBound6(glbFerias).
                     ReDim Preserve glbFerias(UBound6(glbFerias) + 1)
                     RefazPeriodosFeriasCarregaArray_CarregaGrupo(sncFuncionario.Item("cdTipoFerias").Value)


                     ' Cleared per period, so a suspension start recorded in this period only
                     ' reaches the next period's exit test and the end adjustment after the inner
                     ' loop.
                     DtInicioSuspensaoProx = ""
                     flagPeriodoMudaRegime = False
                     While True
                        DTFim = dtFimPeriodo
                        ' Asks for leaves between the period start and the current end. The answer
                        ' is an @-separated string of suspension start, partial-leave end,
                        ' occurrence type, suspension days and a flag. An empty answer leaves the
                        ' values from the previous call in place.
                        strNovoAfastamento = RefazPeriodoFeriasAfastamento(PMatricula, pSqContrato, dtBase, DTFim, sncFuncionario.Item("cdTipoFerias").Value, flagPeriodoMudaRegime)
                        If strNovoAfastamento <> "" Then
                           DtInicioSuspensaoFalta = Mid(strNovoAfastamento, 1, InStr(strNovoAfastamento, "@") - 1)
                           strNovoAfastamento = Mid(strNovoAfastamento, InStr(strNovoAfastamento, "@") + 1)
                           dtFimPeriodoAfastParcial = Mid(strNovoAfastamento, 1, InStr(strNovoAfastamento, "@") - 1)
                           strNovoAfastamento = Mid(strNovoAfastamento, InStr(strNovoAfastamento, "@") + 1)
                           vTpOcorrencia = Mid(strNovoAfastamento, 1, InStr(strNovoAfastamento, "@") - 1)
                           strNovoAfastamento = Mid(strNovoAfastamento, InStr(strNovoAfastamento, "@") + 1)
                           vNrDiasSuspensao = Mid(strNovoAfastamento, 1, InStr(strNovoAfastamento, "@") - 1)
                           strNovoAfastamento = Mid(strNovoAfastamento, InStr(strNovoAfastamento, "@") + 1)
                           NaoAfastamento = strNovoAfastamento
                        End If
                        ' A suspension of zero days changes nothing, so it is handled like no
                        ' leave.
                        If vNrDiasSuspensao = 0 And vTpOcorrencia = "Suspende" Then
                           vTpOcorrencia = "Sem Afastamento"
                        End If
                        ' A leave without return closes the period at the end of the reference
                        ' month and leaves the outer loop, so no later period is generated. Type
                        ' and number are set here because the common code after the inner loop is
                        ' skipped.
                        If vTpOcorrencia = "Sem Retorno" Then
                           dtFimPeriodo = DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef))
                           glbFerias(UBound6(glbFerias)).A_DtInicioSuspensao = DtInicioSuspensaoFalta
                           glbFerias(UBound6(glbFerias)).A_DtInicioPeriodo = dtInicioPeriodo
                           glbFerias(UBound6(glbFerias)).A_DtFimPeriodo = dtFimPeriodo
                           If Format6(glbFerias(UBound6(glbFerias)).A_DtFimSuspensao, "YYYYMMDD") < Format6(glbFerias(UBound6(glbFerias)).A_DtInicioSuspensao, "YYYYMMDD") Then
                              glbFerias(UBound6(glbFerias)).A_DtFimSuspensao = dtFimPeriodo
                           End If
                           DTFim = dtFimPeriodo
                           glbFerias(UBound6(glbFerias)).A_cdTipoFerias = vcdTipoFerias
                           If glbFerias(UBound6(glbFerias)).A_NrPeriodo = 0 Then
                              glbFerias(UBound6(glbFerias)).A_NrPeriodo = PtrInicio
                           End If
                           Exit Do
                        End If
                        ' With no leave, the period keeps its computed start, and its stored end
                        ' only grows, never dropping below a date already held in the array.
                        If vTpOcorrencia = "Sem Afastamento" Or vTpOcorrencia = "" Then
                           glbFerias(UBound6(glbFerias)).A_DtInicioPeriodo = dtInicioPeriodo
                           If Format6(glbFerias(UBound6(glbFerias)).A_DtFimPeriodo, "YYYYMMDD") < Format6(dtFimPeriodo, "YYYYMMDD") Then
                              glbFerias(UBound6(glbFerias)).A_DtFimPeriodo = dtFimPeriodo
                           End If
                        End If
                        ' An interruption cuts the period at the end of the partial leave, and
                        ' setting DTFim to the same date ends the inner loop.
                        If vTpOcorrencia = "Interrompe" Then
                           dtFimPeriodo = dtFimPeriodoAfastParcial
                           glbFerias(UBound6(glbFerias)).A_DtInicioPeriodo = dtInicioPeriodo
                           glbFerias(UBound6(glbFerias)).A_DtFimPeriodo = dtFimPeriodo
                           DTFim = dtFimPeriodo
                           glbFerias(UBound6(glbFerias)).A_DtFimSuspensao = dtFimPeriodoAfastParcial
                        End If
                        ' A losing leave cuts the period the same way, unless the returned flag is
                        ' true, in which case the computed end stays.
                        If vTpOcorrencia = "Perde" Then
                           If NaoAfastamento = False Then
                              dtFimPeriodo = dtFimPeriodoAfastParcial
                           End If
                           glbFerias(UBound6(glbFerias)).A_DtInicioPeriodo = dtInicioPeriodo
                           glbFerias(UBound6(glbFerias)).A_DtFimPeriodo = dtFimPeriodo
                           DTFim = dtFimPeriodo
                        End If
                        If vTpOcorrencia = "Suspende" Then
                           glbFerias(UBound6(glbFerias)).A_DtFimPeriodo = dtFimPeriodo
                           ' The extension is counted from the original end in dtFimPeriodoAux,
                           ' not from the last extended end, so repeated answers do not pile up.
                           dtFimPeriodo = DateAdd6("d", vNrDiasSuspensao, dtFimPeriodoAux)
                           glbFerias(UBound6(glbFerias)).A_DtInicioPeriodo = dtInicioPeriodo
                           If Not IsDate6(DtInicioSuspensaoProx) Then
                              glbFerias(UBound6(glbFerias)).A_DtInicioSuspensao = DtInicioSuspensaoFalta
                           Else
                              glbFerias(UBound6(glbFerias)).A_DtInicioSuspensao = DtInicioSuspensaoProx
                           End If
                           glbFerias(UBound6(glbFerias)).A_DtFimSuspensao = dtFimPeriodoAfastParcial
                        End If
                        ' The loop ends when the end just queried is still the end; otherwise the
                        ' query runs again over the longer window. Example: a 30-day suspension
                        ' moves the end 30 days past the original. If the query over that window
                        ' again returns 30, the new end equals DTFim and the loop stops.
                        If DTFim = dtFimPeriodo Then
                           Exit While
                        End If
                        ' The first suspension records its start for the next period. On later
                        ' rounds the stored end takes the new end, or has the days added again
                        ' when it is already later. It is then moved to the day after the
                        ' suspension end if it is still earlier.
                        If vTpOcorrencia = "Suspende" Then
                           glcNrDiasSuspensaoFerias = vNrDiasSuspensao
                           If Not IsDate6(DtInicioSuspensaoProx) Then
                              DtInicioSuspensaoProx = DtInicioSuspensaoFalta
                           Else
                              glbFerias(UBound6(glbFerias)).A_DtFimPeriodo = If(Format6(glbFerias(UBound6(glbFerias)).A_DtFimPeriodo, "YYYYMMDD") < Format6(dtFimPeriodo, "YYYYMMDD"), dtFimPeriodo, DateAdd6("D", vNrDiasSuspensao, dtFimPeriodo))
                              If Format6(glbFerias(UBound6(glbFerias)).A_DtFimPeriodo, "YYYYMMDD") < Format6(glbFerias(UBound6(glbFerias)).A_DtFimSuspensao, "YYYYMMDD") Then
                                 glbFerias(UBound6(glbFerias)).A_DtFimPeriodo = DateAdd6("d", 1, glbFerias(UBound6(glbFerias)).A_DtFimSuspensao)
                              End If
                           End If
                        End If
                        ' After any suspension, the flag passed to the next query stays true for
                        ' the rest of this period.
                        If vNrDiasSuspensao > 0 Then
                           flagPeriodoMudaRegime = True
                        End If
                     End While

                     ' When a suspension was recorded, the next period starts after the end stored
                     ' in the array, which may differ from dtFimPeriodo after the adjustments
                     ' above.
                     If IsDate6(DtInicioSuspensaoProx) Then
                        dtFimPeriodo = glbFerias(UBound6(glbFerias)).A_DtFimPeriodo
                     End If

                     glbFerias(UBound6(glbFerias)).A_cdTipoFerias = vcdTipoFerias
                     ' Numbers continue sequentially from the last kept period's number, and only
                     ' fill elements that have none yet.
                     If glbFerias(UBound6(glbFerias)).A_NrPeriodo = 0 Then
                        glbFerias(UBound6(glbFerias)).A_NrPeriodo = PtrInicio
                     End If

                  Loop

                  ' Back to an array index, clamped to the last element. Its period number splits
                  ' the write-back into new periods and older ones.
                  PtrInicio = PtrInicioSalvo
                  If PtrInicio > UBound6(glbFerias) Then
                     PtrInicio = UBound6(glbFerias)
                  End If
                  ' Index 0 is never written.
                  For PtrPerAq = 1 To UBound6(glbFerias)
                     If glbFerias(PtrPerAq).A_NrPeriodo >= glbFerias(PtrInicio).A_NrPeriodo Then

                        ' A period at or after the split point is written when it has a start date
                        ' but no concession.
                        If Not (IsDate6(glbFerias(PtrPerAq).C_DtInicioConcessao)) And IsDate6(glbFerias(PtrPerAq).A_DtInicioPeriodo) Then
                           RefazPeriodosFeriasGrava(PtrPerAq, RegimeContrato)
                        End If
                        ' It is also written when it ends on or after glbDtRef and still has days
                        ' left, even if it was already written just above.
                        If Format6(glbFerias(PtrPerAq).A_DtFimPeriodo, "yyyy/mm/dd") >= Format6(glbDtRef, "yyyy/mm/dd") And glbFerias(PtrPerAq).A_NrDiasSaldoFeriasPeriodo > 0 Then
                           RefazPeriodosFeriasGrava(PtrPerAq, RegimeContrato)
                        End If
                     Else
                        ' An older period is written only when it is granted and has a start date,
                        ' and its concession starts on or after the limit date or it still has
                        ' days left.
                        If IsDate6(glbFerias(PtrPerAq).C_DtInicioConcessao) Then
                           If (Format6(glbFerias(PtrPerAq).C_DtInicioConcessao, "yyyy/mm/dd") >= Format6(pDataLimite, "yyyy/mm/dd") Or glbFerias(PtrPerAq).A_NrDiasSaldoFeriasPeriodo > 0) Then
                              If IsDate6(glbFerias(PtrPerAq).A_DtInicioPeriodo) Then
                                 RefazPeriodosFeriasGrava(PtrPerAq, RegimeContrato)
                              End If
                           End If
                        End If

                     End If
                  Next PtrPerAq

                  'atualizar o saldo de abono destes periodos, excluidos por causa da prescrição
                  For i = 1 To UBound6(vPeriodosPerdidosDeSaldo)
                     ' Rows are matched by NrPeriodo, so a saved balance comes back only where a
                     ' rebuilt period got the same number; a number that was not regenerated
                     ' updates no row.
                     SQL = "UPDATE PeriodoAquisicao Set"
                     SQL = SQL & " NrDiasSaldoAbonoPeriodo = " & vPeriodosPerdidosDeSaldo(i).NrDiasSaldoAbonoPeriodo
                     SQL = SQL & " ,NrDiasAbonoAfastamento = " & vPeriodosPerdidosDeSaldo(i).NrDiasAbonoAfastamento
                     SQL = SQL & " ,NrDiasAbonoAusencia = " & vPeriodosPerdidosDeSaldo(i).NrDiasAbonoAusencia
                     SQL = SQL & " Where (PeriodoAquisicao.CdMatricula = " & PMatricula & " And PeriodoAquisicao.sqContrato = " & pSqContrato & ")"
                     SQL = SQL & " And NrPeriodo = " & vPeriodosPerdidosDeSaldo(i).NrPeriodo
                     ' The first failed update ends the routine and skips the remaining restores.
                     If funExecutaSQLEx(SQL, 0, glbDatabaseEmpresaODBC) = False Then 'det0220
                        Exit Sub
                     End If
                  Next
                  '--------------------------------------------------------------'
                  sncInstalacaoRefazFerias.Close()
               End If
            End If
         End If
      End If
   End Sub

End Module
