' Nets the vlMensal values of snpFicha rows with cdTopico 12 to 16 and dtCompetencia between
' LocDtInicio and LocDtFim into five per-topic totals, each with the lowest and highest month that
' fed it, then adds the totals to locVlTotal. A first pass counts category "D" verbas from
' tpCalculo 9, falling back to tpCalculo 1 under a dtRescisao condition. A second pass counts
' category "P" verbas from tpCalculo 1 when snpFunc's dtRescisao and dtCalcRescisao differ. Both
' passes share the accumulators, the month clamp and the sign rule, and reuse glbSQL and snpWk.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary.modSULIB

Partial Public Class clrAtualizacaoRotinas
 Inherits SULibrary.SUControlador

 ''' <summary>
 ''' Nothing is returned; results stay in the locVlCont*, locMesIni* and locMesFim* fields and in
 ''' locVlTotal. The method reads the current snpFunc row and expects LocDtInicio, LocDtFim,
 ''' locAnoBase and locArrayCategoria to be set before it is called.
 ''' </summary>
 Private Sub ApuraContribuicaoSindicatos()
  'Limpar campos
  locVlContAssociativa1 = 0
  locVlContAssociativa2 = 0
  locVlContSindical = 0
  locVlContAssistencial = 0
  locVlContConfederativa = 0
  ' A month field at zero means no month recorded yet. Every update below tests for zero, so the
  ' first counted row sets both start and end. Example: counted months 4, 2 and 6 leave start 2
  ' and end 6.
  locMesiniAssociativa1 = 0
  locMesIniAssociativa2 = 0
  locMesIniSindical = 0
  locMesIniAssistencial = 0
  locMesIniConfederativa = 0
  locMesFimAssociativa1 = 0
  locMesFimAssociativa2 = 0
  locMesFimSindical = 0
  locMesFimAssistencial = 0
  locMesFimConfederativa = 0

  'Ficha
  glbSQL = "  (cdTopico IN(12,13,14,15,16)) "
  ' tpCalculo 9 is read first; tpCalculo 1 is used only as the fallback below and as the source of
  ' the second pass.
  glbSQL = glbSQL & "  and (tpCalculo = 9)"
  ' Dates are written as #mm/dd/yyyy# literals, the Jet SQL form, which is read month-first
  ' whatever the locale, so this format string must not follow regional settings. BETWEEN includes
  ' both ends.
  glbSQL = glbSQL & "  and (dtCompetencia between #" & VB6Methods.Format6(LocDtInicio, "mm/dd/yyyy", 0, 0) & "# and " & "#" & VB6Methods.Format6(LocDtFim, "mm/dd/yyyy", 0, 0) & "#) "
  ' The Filter only shapes recordsets opened from snpFicha afterwards, so it must be assigned
  ' before OpenRecordset.
  snpFicha.Filter = glbSQL
  snpWk = snpFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

  ' MoveLast then MoveFirst makes DAO populate the whole snapshot and leaves the cursor on the
  ' first row. It is skipped when the snapshot is empty, where moving would raise an error.
  If Not snpWk.EOF Then
   snpWk.MoveLast(0)
   snpWk.MoveFirst()
  End If

  ' Falls back to tpCalculo 1 only when the tpCalculo 9 snapshot is empty and dtRescisao's year is
  ' locAnoBase or locAnoBase - 1. AndAlso stops before Year is applied to a null dtRescisao. In
  ' every other case the tpCalculo 9 snapshot, empty or not, is what the loop reads.
  If snpWk.EOF AndAlso Not IsNull(snpFunc("dtRescisao").value) AndAlso (Year(snpFunc("dtRescisao").value) = locAnoBase Or Year(snpFunc("dtRescisao").value) = locAnoBase - 1) Then
   ' The empty snapshot is closed before snpWk is pointed at the replacement.
   snpWk.Close()
   glbSQL = "  (cdTopico IN(12,13,14,15,16)) "
   glbSQL = glbSQL & "  and (tpCalculo = 1)"
   glbSQL = glbSQL & "  and (dtCompetencia between #" & VB6Methods.Format6(LocDtInicio, "mm/dd/yyyy", 0, 0) & "# and " & "#" & VB6Methods.Format6(LocDtFim, "mm/dd/yyyy", 0, 0) & "#) "
   snpFicha.Filter = glbSQL
   snpWk = snpFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
   If Not snpWk.EOF Then
    snpWk.MoveLast(0)
    snpWk.MoveFirst()
   End If
  End If

  ' A row contributes only when its category is "D", its nrMes is 0 or equals the possibly clamped
  ' month, and its cdTopico picks an accumulator.
  Do While Not snpWk.EOF
   ' locArrayCategoria is indexed directly by cdVerba, so it needs an entry for every cdVerba this
   ' filter can return.
   locTpCategoria.Value = locArrayCategoria(snpWk("cdVerba").value).value
   locMes = CShort(Month(snpWk("DtCompetencia").value))

   ' Clamp rule: when dtRescisao is in locAnoBase or the year before, the row's month is after
   ' dtRescisao's month, and dtCalcRescisao is set and differs from dtRescisao, the row is booked
   ' to dtRescisao's month. Example: dtRescisao in month 3 and a row in month 5 give locMes 3,
   ' which then drives the nrMes test and the month range. The nested Ifs keep the IsNull checks
   ' ahead of Year, Month and CDate6.
   If Not IsNull(snpFunc("dtRescisao").value) Then
    If (Year(snpFunc("dtRescisao").value) = locAnoBase Or Year(snpFunc("dtRescisao").value) = locAnoBase - 1) Then
     If locMes > Month(snpFunc("dtRescisao").value) Then
      If Not IsNull(snpFunc("dtCalcRescisao").value) Then
       If VB6Methods.CDate6(snpFunc("dtRescisao").value) <> VB6Methods.CDate6(snpFunc("dtCalcRescisao").value) Then
        locMes = CShort(Month(snpFunc("dtRescisao").value))
       End If
      End If
     End If
    End If
   End If

   ' Only category "D" rows count in this pass, and the second pass counts only "P". A tpCalculo 1
   ' row read by both the fallback and the second pass is therefore added at most once. Rows of
   ' any other category are read and ignored.
   If locTpCategoria.Value = "D" Then
    ' nrMes 0 applies the row whatever its month. A nonzero nrMes applies it only when it matches
    ' locMes, and any other nrMes skips the row.
    If snpWk("nrMes").value = 0 Then
     ' Sign rule, repeated in every branch: a null inOperacao, or any value other than "-", adds
     ' vlMensal, and "-" subtracts it. Example: rows of 100, 40 marked "-" and 25 with any other
     ' mark leave 85.
     If IsNull(snpWk("inOperacao").value) Then
      ' cdTopico picks the accumulator: 12 goes to locVlContAssociativa1, 13 to
      ' locVlContAssociativa2, 14 to locVlContSindical, 15 to locVlContAssistencial and 16 to
      ' locVlContConfederativa. The filter admits no other topic, so no Case Else is needed.
      Select Case snpWk("cdTopico").value
       Case 12
        locVlContAssociativa1 += snpWk("vlMensal").value
        If locMes < locMesIniAssociativa1 Or locMesIniAssociativa1 = 0 Then locMesIniAssociativa1 = locMes
        If locMes > locMesFimAssociativa1 Or locMesFimAssociativa1 = 0 Then locMesFimAssociativa1 = locMes
       Case 13
        locVlContAssociativa2 += snpWk("vlMensal").value
        If locMes < locMesIniAssociativa2 Or locMesIniAssociativa2 = 0 Then locMesIniAssociativa2 = locMes
        If locMes > locMesFimAssociativa2 Or locMesFimAssociativa2 = 0 Then locMesFimAssociativa2 = locMes
       Case 14
        locVlContSindical += snpWk("vlMensal").value
        If locMes < locMesIniSindical Or locMesIniSindical = 0 Then locMesIniSindical = locMes
        If locMes > locMesFimSindical Or locMesFimSindical = 0 Then locMesFimSindical = locMes
       Case 15
        locVlContAssistencial += snpWk("vlMensal").value
        If locMes < locMesIniAssistencial Or locMesIniAssistencial = 0 Then locMesIniAssistencial = locMes
        If locMes > locMesFimAssistencial Or locMesFimAssistencial = 0 Then locMesFimAssistencial = locMes
       Case 16
        locVlContConfederativa += snpWk("vlMensal").value
        If locMes < locMesIniConfederativa Or locMesIniConfederativa = 0 Then locMesIniConfederativa = locMes
        If locMes > locMesFimConfederativa Or locMesFimConfederativa = 0 Then locMesFimConfederativa = locMes
      End Select
     ElseIf snpWk("inOperacao").value = "-" Then
      Select Case snpWk("cdTopico").value
       Case 12
        ' A subtracted row still widens the month range, so start and end cover every month with a
        ' counted row, positive or negative.
        locVlContAssociativa1 -= snpWk("vlMensal").value
        If locMes < locMesIniAssociativa1 Or locMesIniAssociativa1 = 0 Then locMesIniAssociativa1 = locMes
        If locMes > locMesFimAssociativa1 Or locMesFimAssociativa1 = 0 Then locMesFimAssociativa1 = locMes
       Case 13
        locVlContAssociativa2 -= snpWk("vlMensal").value
        If locMes < locMesIniAssociativa2 Or locMesIniAssociativa2 = 0 Then locMesIniAssociativa2 = locMes
        If locMes > locMesFimAssociativa2 Or locMesFimAssociativa2 = 0 Then locMesFimAssociativa2 = locMes
       Case 14
        locVlContSindical -= snpWk("vlMensal").value
        If locMes < locMesIniSindical Or locMesIniSindical = 0 Then locMesIniSindical = locMes
        If locMes > locMesFimSindical Or locMesFimSindical = 0 Then locMesFimSindical = locMes
       Case 15
        locVlContAssistencial -= snpWk("vlMensal").value
        If locMes < locMesIniAssistencial Or locMesIniAssistencial = 0 Then locMesIniAssistencial = locMes
        If locMes > locMesFimAssistencial Or locMesFimAssistencial = 0 Then locMesFimAssistencial = locMes
       Case 16
        locVlContConfederativa -= snpWk("vlMensal").value
        If locMes < locMesIniConfederativa Or locMesIniConfederativa = 0 Then locMesIniConfederativa = locMes
        If locMes > locMesFimConfederativa Or locMesFimConfederativa = 0 Then locMesFimConfederativa = locMes
      End Select
     Else
      ' Any inOperacao other than null or "-" is handled exactly like null and added.
      Select Case snpWk("cdTopico").value
       Case 12
        locVlContAssociativa1 += snpWk("vlMensal").value
        If locMes < locMesIniAssociativa1 Or locMesIniAssociativa1 = 0 Then locMesIniAssociativa1 = locMes
        If locMes > locMesFimAssociativa1 Or locMesFimAssociativa1 = 0 Then locMesFimAssociativa1 = locMes
       Case 13
        locVlContAssociativa2 += snpWk("vlMensal").value
        If locMes < locMesIniAssociativa2 Or locMesIniAssociativa2 = 0 Then locMesIniAssociativa2 = locMes
        If locMes > locMesFimAssociativa2 Or locMesFimAssociativa2 = 0 Then locMesFimAssociativa2 = locMes
       Case 14
        locVlContSindical += snpWk("vlMensal").value
        If locMes < locMesIniSindical Or locMesIniSindical = 0 Then locMesIniSindical = locMes
        If locMes > locMesFimSindical Or locMesFimSindical = 0 Then locMesFimSindical = locMes
       Case 15
        locVlContAssistencial += snpWk("vlMensal").value
        If locMes < locMesIniAssistencial Or locMesIniAssistencial = 0 Then locMesIniAssistencial = locMes
        If locMes > locMesFimAssistencial Or locMesFimAssistencial = 0 Then locMesFimAssistencial = locMes
       Case 16
        locVlContConfederativa += snpWk("vlMensal").value
        If locMes < locMesIniConfederativa Or locMesIniConfederativa = 0 Then locMesIniConfederativa = locMes
        If locMes > locMesFimConfederativa Or locMesFimConfederativa = 0 Then locMesFimConfederativa = locMes
      End Select
     End If
    ElseIf snpWk("nrMes").value = locMes Then
     ' This branch is a copy of the nrMes 0 handling, reached only when nrMes equals locMes.
     ' Example: nrMes 3 on a row from month 5 counts when the clamp has set locMes to 3. If the
     ' branches are edited, keep them in step.
     If IsNull(snpWk("inOperacao").value) Then
      Select Case snpWk("cdTopico").value
       Case 12
        locVlContAssociativa1 += snpWk("vlMensal").value
        If locMes < locMesIniAssociativa1 Or locMesIniAssociativa1 = 0 Then locMesIniAssociativa1 = locMes
        If locMes > locMesFimAssociativa1 Or locMesFimAssociativa1 = 0 Then locMesFimAssociativa1 = locMes
       Case 13
        locVlContAssociativa2 += snpWk("vlMensal").value
        If locMes < locMesIniAssociativa2 Or locMesIniAssociativa2 = 0 Then locMesIniAssociativa2 = locMes
        If locMes > locMesFimAssociativa2 Or locMesFimAssociativa2 = 0 Then locMesFimAssociativa2 = locMes
       Case 14
        locVlContSindical += snpWk("vlMensal").value
        If locMes < locMesIniSindical Or locMesIniSindical = 0 Then locMesIniSindical = locMes
        If locMes > locMesFimSindical Or locMesFimSindical = 0 Then locMesFimSindical = locMes
       Case 15
        locVlContAssistencial += snpWk("vlMensal").value
        If locMes < locMesIniAssistencial Or locMesIniAssistencial = 0 Then locMesIniAssistencial = locMes
        If locMes > locMesFimAssistencial Or locMesFimAssistencial = 0 Then locMesFimAssistencial = locMes
       Case 16
        locVlContConfederativa += snpWk("vlMensal").value
        If locMes < locMesIniConfederativa Or locMesIniConfederativa = 0 Then locMesIniConfederativa = locMes
        If locMes > locMesFimConfederativa Or locMesFimConfederativa = 0 Then locMesFimConfederativa = locMes
      End Select
     ElseIf snpWk("inOperacao").value = "-" Then
      Select Case snpWk("cdTopico").value
       Case 12
        locVlContAssociativa1 -= snpWk("vlMensal").value
        If locMes < locMesIniAssociativa1 Or locMesIniAssociativa1 = 0 Then locMesIniAssociativa1 = locMes
        If locMes > locMesFimAssociativa1 Or locMesFimAssociativa1 = 0 Then locMesFimAssociativa1 = locMes
       Case 13
        locVlContAssociativa2 -= snpWk("vlMensal").value
        If locMes < locMesIniAssociativa2 Or locMesIniAssociativa2 = 0 Then locMesIniAssociativa2 = locMes
        If locMes > locMesFimAssociativa2 Or locMesFimAssociativa2 = 0 Then locMesFimAssociativa2 = locMes
       Case 14
        locVlContSindical -= snpWk("vlMensal").value
        If locMes < locMesIniSindical Or locMesIniSindical = 0 Then locMesIniSindical = locMes
        If locMes > locMesFimSindical Or locMesFimSindical = 0 Then locMesFimSindical = locMes
       Case 15
        locVlContAssistencial -= snpWk("vlMensal").value
        If locMes < locMesIniAssistencial Or locMesIniAssistencial = 0 Then locMesIniAssistencial = locMes
        If locMes > locMesFimAssistencial Or locMesFimAssistencial = 0 Then locMesFimAssistencial = locMes
       Case 16
        locVlContConfederativa -= snpWk("vlMensal").value
        If locMes < locMesIniConfederativa Or locMesIniConfederativa = 0 Then locMesIniConfederativa = locMes
        If locMes > locMesFimConfederativa Or locMesFimConfederativa = 0 Then locMesFimConfederativa = locMes
      End Select
     Else
      Select Case snpWk("cdTopico").value
       Case 12
        locVlContAssociativa1 += snpWk("vlMensal").value
        If locMes < locMesIniAssociativa1 Or locMesIniAssociativa1 = 0 Then locMesIniAssociativa1 = locMes
        If locMes > locMesFimAssociativa1 Or locMesFimAssociativa1 = 0 Then locMesFimAssociativa1 = locMes
       Case 13
        locVlContAssociativa2 += snpWk("vlMensal").value
        If locMes < locMesIniAssociativa2 Or locMesIniAssociativa2 = 0 Then locMesIniAssociativa2 = locMes
        If locMes > locMesFimAssociativa2 Or locMesFimAssociativa2 = 0 Then locMesFimAssociativa2 = locMes
       Case 14
        locVlContSindical += snpWk("vlMensal").value
        If locMes < locMesIniSindical Or locMesIniSindical = 0 Then locMesIniSindical = locMes
        If locMes > locMesFimSindical Or locMesFimSindical = 0 Then locMesFimSindical = locMes
       Case 15
        locVlContAssistencial += snpWk("vlMensal").value
        If locMes < locMesIniAssistencial Or locMesIniAssistencial = 0 Then locMesIniAssistencial = locMes
        If locMes > locMesFimAssistencial Or locMesFimAssistencial = 0 Then locMesFimAssistencial = locMes
       Case 16
        locVlContConfederativa += snpWk("vlMensal").value
        If locMes < locMesIniConfederativa Or locMesIniConfederativa = 0 Then locMesIniConfederativa = locMes
        If locMes > locMesFimConfederativa Or locMesFimConfederativa = 0 Then locMesFimConfederativa = locMes
      End Select
     End If
    End If
   End If

   ' MoveNext sits outside every category and nrMes test, so skipped rows still advance. Moving it
   ' inside a condition would leave the loop stuck on the first skipped row.
   snpWk.MoveNext()
  Loop

  ' Closed before the second pass reassigns snpWk.
  snpWk.Close()

  ' Second pass: runs only when dtRescisao and dtCalcRescisao are both set and differ, and
  ' dtCalcRescisao's year is not after locAnoBase. It runs whether or not the first pass used the
  ' fallback. Its rows go into the same accumulators, so each total is the sum of both passes.
  If Not IsNull(snpFunc("dtRescisao").value) Then
   If Not IsNull(snpFunc("dtCalcRescisao").value) Then
    If VB6Methods.CDate6(snpFunc("dtRescisao").value) <> VB6Methods.CDate6(snpFunc("dtCalcRescisao").value) Then
     If Year(snpFunc("dtCalcRescisao").value) <= locAnoBase Then

      glbSQL = "  (cdTopico IN(12,13,14,15,16)) "
      glbSQL = glbSQL & "  and (tpCalculo = 1)"
      ' Same period and topics as the first pass, but always tpCalculo 1.
      glbSQL = glbSQL & "  and (dtCompetencia between #" & VB6Methods.Format6(LocDtInicio, "mm/dd/yyyy", 0, 0) & "# and " & "#" & VB6Methods.Format6(LocDtFim, "mm/dd/yyyy", 0, 0) & "#) "
      snpFicha.Filter = glbSQL
      ' snpWk can be reused here because the first pass's snapshot was closed above.
      snpWk = snpFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

      ' Populate-then-rewind, as in the first pass, only when rows exist.
      If Not snpWk.EOF Then
       snpWk.MoveLast(0)
       snpWk.MoveFirst()
      End If

      Do While Not snpWk.EOF
       ' Same cdVerba lookup as the first pass, with the same need for an entry per verba.
       locTpCategoria.Value = locArrayCategoria(snpWk("cdVerba").value).value
       locMes = CShort(Month(snpWk("DtCompetencia").value))

       ' Same clamp as the first pass, so a row dated after dtRescisao's month is booked to that
       ' month in both passes alike. Inside this branch the two dates are already known to differ,
       ' so only the year and month tests can still stop it.
       If Not IsNull(snpFunc("dtRescisao").value) Then
        If (Year(snpFunc("dtRescisao").value) = locAnoBase Or Year(snpFunc("dtRescisao").value) = locAnoBase - 1) Then
         If locMes > Month(snpFunc("dtRescisao").value) Then
          If Not IsNull(snpFunc("dtCalcRescisao").value) Then
           If VB6Methods.CDate6(snpFunc("dtRescisao").value) <> VB6Methods.CDate6(snpFunc("dtCalcRescisao").value) Then
            locMes = CShort(Month(snpFunc("dtRescisao").value))
           End If
          End If
         End If
        End If
       End If

       ' Only category "P" rows count here, the complement of the first pass's "D".
       If locTpCategoria.Value = "P" Then
        ' nrMes rule as before: 0 always applies, a nonzero value applies only when it equals
        ' locMes, and any other value skips the row.
        If snpWk("nrMes").value = 0 Then
         If IsNull(snpWk("inOperacao").value) Then
          ' The topic mapping and the start/end month updates match the first pass, so a month
          ' seen in either pass widens the same range.
          Select Case snpWk("cdTopico").value
           Case 12
            locVlContAssociativa1 += snpWk("vlMensal").value
            If locMes < locMesIniAssociativa1 Or locMesIniAssociativa1 = 0 Then locMesIniAssociativa1 = locMes
            If locMes > locMesFimAssociativa1 Or locMesFimAssociativa1 = 0 Then locMesFimAssociativa1 = locMes
           Case 13
            locVlContAssociativa2 += snpWk("vlMensal").value
            If locMes < locMesIniAssociativa2 Or locMesIniAssociativa2 = 0 Then locMesIniAssociativa2 = locMes
            If locMes > locMesFimAssociativa2 Or locMesFimAssociativa2 = 0 Then locMesFimAssociativa2 = locMes
           Case 14
            locVlContSindical += snpWk("vlMensal").value
            If locMes < locMesIniSindical Or locMesIniSindical = 0 Then locMesIniSindical = locMes
            If locMes > locMesFimSindical Or locMesFimSindical = 0 Then locMesFimSindical = locMes
           Case 15
            locVlContAssistencial += snpWk("vlMensal").value
            If locMes < locMesIniAssistencial Or locMesIniAssistencial = 0 Then locMesIniAssistencial = locMes
            If locMes > locMesFimAssistencial Or locMesFimAssistencial = 0 Then locMesFimAssistencial = locMes
           Case 16
            locVlContConfederativa += snpWk("vlMensal").value
            If locMes < locMesIniConfederativa Or locMesIniConfederativa = 0 Then locMesIniConfederativa = locMes
            If locMes > locMesFimConfederativa Or locMesFimConfederativa = 0 Then locMesFimConfederativa = locMes
          End Select
         ElseIf snpWk("inOperacao").value = "-" Then
          ' "-" subtracts here too; a net total can go below zero when subtractions exceed
          ' additions.
          Select Case snpWk("cdTopico").value
           Case 12
            locVlContAssociativa1 -= snpWk("vlMensal").value
            If locMes < locMesIniAssociativa1 Or locMesIniAssociativa1 = 0 Then locMesIniAssociativa1 = locMes
            If locMes > locMesFimAssociativa1 Or locMesFimAssociativa1 = 0 Then locMesFimAssociativa1 = locMes
           Case 13
            locVlContAssociativa2 -= snpWk("vlMensal").value
            If locMes < locMesIniAssociativa2 Or locMesIniAssociativa2 = 0 Then locMesIniAssociativa2 = locMes
            If locMes > locMesFimAssociativa2 Or locMesFimAssociativa2 = 0 Then locMesFimAssociativa2 = locMes
           Case 14
            locVlContSindical -= snpWk("vlMensal").value
            If locMes < locMesIniSindical Or locMesIniSindical = 0 Then locMesIniSindical = locMes
            If locMes > locMesFimSindical Or locMesFimSindical = 0 Then locMesFimSindical = locMes
           Case 15
            locVlContAssistencial -= snpWk("vlMensal").value
            If locMes < locMesIniAssistencial Or locMesIniAssistencial = 0 Then locMesIniAssistencial = locMes
            If locMes > locMesFimAssistencial Or locMesFimAssistencial = 0 Then locMesFimAssistencial = locMes
           Case 16
            locVlContConfederativa -= snpWk("vlMensal").value
            If locMes < locMesIniConfederativa Or locMesIniConfederativa = 0 Then locMesIniConfederativa = locMes
            If locMes > locMesFimConfederativa Or locMesFimConfederativa = 0 Then locMesFimConfederativa = locMes
          End Select
         Else
          ' Any other inOperacao value adds, as in the first pass.
          Select Case snpWk("cdTopico").value
           Case 12
            locVlContAssociativa1 += snpWk("vlMensal").value
            If locMes < locMesIniAssociativa1 Or locMesIniAssociativa1 = 0 Then locMesIniAssociativa1 = locMes
            If locMes > locMesFimAssociativa1 Or locMesFimAssociativa1 = 0 Then locMesFimAssociativa1 = locMes
           Case 13
            locVlContAssociativa2 += snpWk("vlMensal").value
            If locMes < locMesIniAssociativa2 Or locMesIniAssociativa2 = 0 Then locMesIniAssociativa2 = locMes
            If locMes > locMesFimAssociativa2 Or locMesFimAssociativa2 = 0 Then locMesFimAssociativa2 = locMes
           Case 14
            locVlContSindical += snpWk("vlMensal").value
            If locMes < locMesIniSindical Or locMesIniSindical = 0 Then locMesIniSindical = locMes
            If locMes > locMesFimSindical Or locMesFimSindical = 0 Then locMesFimSindical = locMes
           Case 15
            locVlContAssistencial += snpWk("vlMensal").value
            If locMes < locMesIniAssistencial Or locMesIniAssistencial = 0 Then locMesIniAssistencial = locMes
            If locMes > locMesFimAssistencial Or locMesFimAssistencial = 0 Then locMesFimAssistencial = locMes
           Case 16
            locVlContConfederativa += snpWk("vlMensal").value
            If locMes < locMesIniConfederativa Or locMesIniConfederativa = 0 Then locMesIniConfederativa = locMes
            If locMes > locMesFimConfederativa Or locMesFimConfederativa = 0 Then locMesFimConfederativa = locMes
          End Select
         End If
        ElseIf snpWk("nrMes").value = locMes Then
         ' Copy of the nrMes 0 branch for rows whose nrMes matches locMes; keep it in step with
         ' the three other copies.
         If IsNull(snpWk("inOperacao").value) Then
          Select Case snpWk("cdTopico").value
           Case 12
            locVlContAssociativa1 += snpWk("vlMensal").value
            If locMes < locMesIniAssociativa1 Or locMesIniAssociativa1 = 0 Then locMesIniAssociativa1 = locMes
            If locMes > locMesFimAssociativa1 Or locMesFimAssociativa1 = 0 Then locMesFimAssociativa1 = locMes
           Case 13
            locVlContAssociativa2 += snpWk("vlMensal").value
            If locMes < locMesIniAssociativa2 Or locMesIniAssociativa2 = 0 Then locMesIniAssociativa2 = locMes
            If locMes > locMesFimAssociativa2 Or locMesFimAssociativa2 = 0 Then locMesFimAssociativa2 = locMes
           Case 14
            locVlContSindical += snpWk("vlMensal").value
            If locMes < locMesIniSindical Or locMesIniSindical = 0 Then locMesIniSindical = locMes
            If locMes > locMesFimSindical Or locMesFimSindical = 0 Then locMesFimSindical = locMes
           Case 15
            locVlContAssistencial += snpWk("vlMensal").value
            If locMes < locMesIniAssistencial Or locMesIniAssistencial = 0 Then locMesIniAssistencial = locMes
            If locMes > locMesFimAssistencial Or locMesFimAssistencial = 0 Then locMesFimAssistencial = locMes
           Case 16
            locVlContConfederativa += snpWk("vlMensal").value
            If locMes < locMesIniConfederativa Or locMesIniConfederativa = 0 Then locMesIniConfederativa = locMes
            If locMes > locMesFimConfederativa Or locMesFimConfederativa = 0 Then locMesFimConfederativa = locMes
          End Select
         ElseIf snpWk("inOperacao").value = "-" Then
          Select Case snpWk("cdTopico").value
           Case 12
            locVlContAssociativa1 -= snpWk("vlMensal").value
            If locMes < locMesIniAssociativa1 Or locMesIniAssociativa1 = 0 Then locMesIniAssociativa1 = locMes
            If locMes > locMesFimAssociativa1 Or locMesFimAssociativa1 = 0 Then locMesFimAssociativa1 = locMes
           Case 13
            locVlContAssociativa2 -= snpWk("vlMensal").value
            If locMes < locMesIniAssociativa2 Or locMesIniAssociativa2 = 0 Then locMesIniAssociativa2 = locMes
            If locMes > locMesFimAssociativa2 Or locMesFimAssociativa2 = 0 Then locMesFimAssociativa2 = locMes
           Case 14
            locVlContSindical -= snpWk("vlMensal").value
            If locMes < locMesIniSindical Or locMesIniSindical = 0 Then locMesIniSindical = locMes
            If locMes > locMesFimSindical Or locMesFimSindical = 0 Then locMesFimSindical = locMes
           Case 15
            locVlContAssistencial -= snpWk("vlMensal").value
            If locMes < locMesIniAssistencial Or locMesIniAssistencial = 0 Then locMesIniAssistencial = locMes
            If locMes > locMesFimAssistencial Or locMesFimAssistencial = 0 Then locMesFimAssistencial = locMes
           Case 16
            locVlContConfederativa -= snpWk("vlMensal").value
            If locMes < locMesIniConfederativa Or locMesIniConfederativa = 0 Then locMesIniConfederativa = locMes
            If locMes > locMesFimConfederativa Or locMesFimConfederativa = 0 Then locMesFimConfederativa = locMes
          End Select
         Else
          Select Case snpWk("cdTopico").value
           Case 12
            locVlContAssociativa1 += snpWk("vlMensal").value
            If locMes < locMesIniAssociativa1 Or locMesIniAssociativa1 = 0 Then locMesIniAssociativa1 = locMes
            If locMes > locMesFimAssociativa1 Or locMesFimAssociativa1 = 0 Then locMesFimAssociativa1 = locMes
           Case 13
            locVlContAssociativa2 += snpWk("vlMensal").value
            If locMes < locMesIniAssociativa2 Or locMesIniAssociativa2 = 0 Then locMesIniAssociativa2 = locMes
            If locMes > locMesFimAssociativa2 Or locMesFimAssociativa2 = 0 Then locMesFimAssociativa2 = locMes
           Case 14
            locVlContSindical += snpWk("vlMensal").value
            If locMes < locMesIniSindical Or locMesIniSindical = 0 Then locMesIniSindical = locMes
            If locMes > locMesFimSindical Or locMesFimSindical = 0 Then locMesFimSindical = locMes
           Case 15
            locVlContAssistencial += snpWk("vlMensal").value
            If locMes < locMesIniAssistencial Or locMesIniAssistencial = 0 Then locMesIniAssistencial = locMes
            If locMes > locMesFimAssistencial Or locMesFimAssistencial = 0 Then locMesFimAssistencial = locMes
           Case 16
            locVlContConfederativa += snpWk("vlMensal").value
            If locMes < locMesIniConfederativa Or locMesIniConfederativa = 0 Then locMesIniConfederativa = locMes
            If locMes > locMesFimConfederativa Or locMesFimConfederativa = 0 Then locMesFimConfederativa = locMes
          End Select
         End If
        End If
       End If

       ' Advances on every row, counted or not, for the same reason as the first loop.
       snpWk.MoveNext()
      Loop

      ' Closed only inside the branch that opened it; when the second pass does not run, snpWk was
      ' already closed after the first loop.
      snpWk.Close()
     End If
    End If
   End If
  End If

  ' locVlTotal is added to, not assigned, and this method never clears it, so the caller must
  ' reset it between runs. A negative topic total lowers it. Example: totals of 50, 0, 30, -10 and
  ' 0 add 70.
  locVlTotal += locVlContAssociativa1
  locVlTotal += locVlContAssociativa2
  locVlTotal += locVlContSindical
  locVlTotal += locVlContAssistencial
  locVlTotal += locVlContConfederativa

 End Sub


End Class
