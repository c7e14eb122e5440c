' Evaluates one payroll verba, the entry arrayVerbaSequencia(x), for the selected employee. It
' writes the verba's quantities, value, base and complement text into the arrayVerbaFicha slot
' found through arrayVerbaApontador. Missing reference quantities are first filled from row 1 of
' MatrizInstalacaoCalendario, and then the shared flag Y decides whether a formula is evaluated;
' when a complementary pass has already been processed, values are copied from
' locWorkVerbasFichaCompl instead. The formula routines hand their result back through the
' module-level glcForm_ValorEtapa, glcForm_ValorBase and glcForm_ValorComplemento, which this sub
' then prorates, truncates and stores. The caller must set x, locVerbaOrigem and the
' GlcTipoCalculo and glcOpcaoCalculo context first, and the GoTo labels let whole stages be
' skipped.
Imports VB = Microsoft.VisualBasic
Imports VBA = VBLibrary
Imports Microsoft.VisualBasic.Compatibility
Imports GP.Core.Extensoes

Partial Public Module modCALCULO

  ''' <summary>
  ''' Works on the verba selected by the module-level index x rather than on a parameter.
  ''' dadosSelecaoFuncionario is only passed on to the averaging, formula and media-base routines.
  ''' ehCalculoRetroativo is passed to FormulaVerba and also changes which verbas get a default
  ''' QtMensal.
  ''' </summary>
  Sub ProcessaVerbaFormula(dadosSelecaoFuncionario As Seleciona, Optional ehCalculoRetroativo As Boolean = False)

    ' These hold the informed quantities of an "F" verba while its fields are zeroed, so the value
    ' can later be prorated by Mensal/Integral. Both stay 0 for every other path, which keeps that
    ' proration from running.
    Dim NdxWorkVerbaIntegral As Double,
        NdxWorkVerbaMensal As Double
    ' Set to True only by CalculoMediaSalarial.FormulaVerbaMediaBase. When True, it stops the
    ' zeroing of quantities and values for small results and keeps the vlBaseCalculo assignment
    ' from running.
    Dim ehMediaBaseCalculo As Boolean
    ' Divisor used for hour-based proration; it normally equals glcHrsMesDiaEscala but can be
    ' swapped for its truncated value.
    Dim qtNotEscala As Double
    ' This and SinalformulaTmp start at 0 and are changed only for verba 3370 (to -1 and 3). Both
    ' are then passed to FormulaVerba or to the duplicate-competence routine.
    Dim SinalformulaVerba As Short
    Dim SinalformulaTmp As Short
    ' Keeps inSomaRetificacao as it was after the incidence check, so the temporary clearing done
    ' for inOpcoesVerba(7) can be undone once the formula has run.
    Dim inSomaRetificacaoOriginal As Short
    ' Base captured as glcForm_ValorBase + locValor just before a media-base call. When positive,
    ' it takes priority over glcForm_ValorBase as the stored vlBaseCalculo.
    Dim generico As Double
    ' These two keep nonzero vlIntegralD and vlIntegralC values from before FormulaVerbaMediaBase,
    ' so they can be written back afterwards; a value of 0 means nothing is restored.
    Dim vlMediaBaseD As Double
    Dim vlMediaBaseC As Double

    ' For GlcTipoCalculo 3, the empty first branch lets processing continue when neither this
    ' verba nor the origin verba is flagged inVerbaFerNaoPagaNoRecibo "S". Processing also
    ' continues when locInVerbaProcesso20 is 0. In every other case the sub jumps straight to its
    ' end and nothing is written. locVerbaOrigem must be a valid index into arrayVerbaApontador
    ' here.
    If GlcTipoCalculo = 3 Then
      If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inVerbaFerNaoPagaNoRecibo.Value <> "S" And arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).inVerbaFerNaoPagaNoRecibo.Value <> "S" Then
      ElseIf locInVerbaProcesso20 = 0 Then
      Else
        GoTo ProcessaVerbaFormulaBase
      End If
    End If

    ' On a complementary run (type 10, option 2) that has not yet been processed, a verba flagged
    ' inVerbaFeriasFaltaAfast_FolhaCompl is valued as hours times the vlMensal of verba 1017, not
    ' by its formula. If the hours or the 1017 value are not positive, the sub ends with no
    ' changes.
    If locProcessouDifer = enuProcessamentoComplementar.enuNaoProcessou And GlcTipoCalculo = 10 And GlcOpcaoCalculo = 2 And locValorHora_1017_FolhaCompl > 0 And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inVerbaFeriasFaltaAfast_FolhaCompl > 0 Then
      If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtHorasMensal > 0 And arrayVerbaFicha(arrayVerbaApontador(1017).Apontador).vlMensal > 0 Then
        ' Example: qtHorasIntegral 8 and qtHorasMensal 4 with a verba 1017 vlMensal of 12.50 give
        ' vlIntegral 100.00 and vlMensal 50.00, each passed through TruncaDecimal.
        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtHorasIntegral * arrayVerbaFicha(arrayVerbaApontador(1017).Apontador).vlMensal)
        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtHorasMensal * arrayVerbaFicha(arrayVerbaApontador(1017).Apontador).vlMensal)
        ' The base is cleared and the hour quantities are cut to 2 decimals, so the stored figures
        ' match the multiplication just made.
        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlBaseCalculo = 0
        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtHorasIntegral = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtHorasIntegral, 2)
        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtHorasMensal = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtHorasMensal, 2)
        ' The verba is marked "I" with inHabilitadoProcesso "N", and the sub returns before any
        ' reference or formula stage runs.
        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "I"
        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inHabilitadoProcesso.Value = "N"
        Exit Sub
      End If
      GoTo ProcessaVerbaFormulaBase
    End If

    ' An "F" verba is handled here only outside GlcTipoCalculo 10. With inOpcoesVerba(1) = -1 its
    ' quantities are rebuilt from the calendar and the default-quantity block is skipped.
    ' Otherwise the informed quantities are moved into the Ndx working variables and zeroed, so
    ' the block below refills them.
    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "F" Then
      If GlcTipoCalculo <> 10 Then
        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inOpcoesVerba(1) = -1 Then
          If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpReferencia.Value = "D" Then
            With arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador)
              ' "D" references take the number of days from calendar row 1; both "H" and any other
              ' reference take the hours per day.
              .qtIntegral = MatrizInstalacaoCalendario(1).nrDias_1
            End With
          ElseIf arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpReferencia.Value = "H" Then
            With arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador)
              .qtIntegral = MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1
            End With
          Else
            With arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador)
              .qtIntegral = MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1
            End With
          End If
          With arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador)
            ' QtMensal is converted by the scale's single-day hours. For example, 2 informed units
            ' with glcHrsUnicoDiaEscala 8 become 16.
            .QtMensal *= glcHrsUnicoDiaEscala
          End With
          ' If the scaled QtMensal exceeds qtIntegral by less than 0.01, it is set equal to
          ' qtIntegral. This absorbs a rounding residue from the multiplication, for example 8.004
          ' against 8 becomes 8. CDec keeps the comparison in decimal.
          If CDec(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal) > CDec(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral) And CDec(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal) - CDec(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral) < 0.01 Then
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral
          End If
          ' Skips the default-quantity block, because both quantities were just set explicitly.
          GoTo ProcessaVerbaFormulaReferencia
        Else
          NdxWorkVerbaIntegral = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral
          NdxWorkVerbaMensal = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal
          arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral = 0
          arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal = 0
        End If
      End If
    Else
      ' Verbas other than "F" carry no working quantities, so the later "F" proration never
      ' applies to them.
      NdxWorkVerbaIntegral = 0
      NdxWorkVerbaMensal = 0
    End If

    ' An "S" verba derived from an origin verba and marked proportional has its quantities cleared
    ' here. This forces the default block below to supply calendar-based values.
    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "S" And locVerbaOrigem > 0 Then
      If InStr(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inProporcional.Value, "S") <> 0 Then
        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal = 0
      End If
    End If

    ' Defaults are filled only when neither quantity is positive. The first matching case wins:
    ' calendar verba with an origin, "D" reference, "H" reference, time-band verba tied to verba
    ' 1284, 13th-salary avos, and otherwise hours per day.
    If Not (arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral > 0 Or arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal > 0) Then
      If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inVerbaCalendario = -1 Then
        If locVerbaOrigem <> 0 Then
          ' A calendar verba gets its quantities only when it comes from an origin verba. "I"
          ' verbas copy qtIntegral into QtMensal; all others copy their vlIntegral into QtMensal.
          arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral = MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1
          If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "I" Then
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral
          Else
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral
          End If
        End If
      ElseIf arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpReferencia.Value = "D" Then
        ' "D" reference: qtIntegral is the calendar day count. QtMensal follows it for "I" verbas
        ' and otherwise takes vlIntegral.
        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral = MatrizInstalacaoCalendario(1).nrDias_1
        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "I" Then
          arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral
        Else
          arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral
        End If
      ElseIf arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpReferencia.Value = "H" Then
        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral = MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1
        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "I" Then
          arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral
        Else
          arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral
        End If
      ElseIf (arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).cdFaixaTempo > 0 And sncFuncionario("TeminSomenteBaseTpoServ").Value = 1 And arrayVerbaFicha(arrayVerbaApontador(1284).Apontador).qtIntegral <> arrayVerbaFicha(arrayVerbaApontador(1284).Apontador).QtMensal) And (arrayVerbaFicha(arrayVerbaApontador(1284).Apontador).QtMensal > 0) Then
        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1284).Apontador).qtIntegral
        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1284).Apontador).QtMensal
        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "P"
      ElseIf (GlcTipoCalculo = 6 Or GlcTipoCalculo = 1) And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inAvosProporcional13 Then
        ' 13th-salary avos use 12 as the whole and take the count from verba 1172. For example, a
        ' 1172 QtMensal of 7 gives 7 of 12.
        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral = 12
        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1172).Apontador).QtMensal
      Else
        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral = MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1
        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "I" Then
          arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral
        ElseIf GlcTipoCalculo = 10 And glcOpcaoCalculo <> 3 And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inTpProcessoFolCompl.Value = "S" And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal = 0 Then
          arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal = MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1
        ElseIf Not (GlcTipoCalculo = 10 And glcOpcaoCalculo <> 3 And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpCategoria.Value <> "F" And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "F" And ehCalculoRetroativo = False) Then
          arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal = MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1
        End If
      End If
    End If

' Entry point used by the "F" branch after it sets its own quantities.
ProcessaVerbaFormulaReferencia:
    ' A formula that is blank after trimming (or "& #"), on a verba that is not a health-plan
    ' verba, means no formula is evaluated. Y, declared outside this sub, becomes 0, and after any
    ' complementary reuse the sub jumps to its end.
    If (Trim(arrayVerbaSequencia(x).dsFormula) = "" Or Trim(arrayVerbaSequencia(x).dsFormula) = " " Or Trim$(arrayVerbaSequencia(x).dsFormula) = "& #") And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inVerbaPlanoSaude = 0 Then
      Y = 0
      ' In VB, And binds tighter than Or, so this reads as: category "P", or "V" other than verba
      ' 1005, or "D" flagged for the complementary process, on a run whose complementary pass was
      ' already processed.
      If locProcessouDifer = enuProcessamentoComplementar.enuProcessou And (arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpCategoria.Value = "P" Or arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpCategoria.Value = "V" And arrayVerbaSequencia(x).cdVerba <> 1005 Or arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpCategoria.Value = "D" And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inTpProcessoFolCompl.Value = "S") Then
        ' The empty branch leaves the verba untouched when the saved entry has a positive
        ' vlIntegral but no vlMensal and the movement is "F"; control then reaches the jump to the
        ' end.
        If (locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral > 0 And locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = 0 And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "F") Then
        Else
          ' When the saved complementary entry has no monthly, C or D value, all four ficha values
          ' are zeroed and the sub returns.
          If locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = 0 And locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC = 0 And locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralD = 0 Then
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC = 0
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralD = 0
            Exit Sub
          End If
          If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "F" Then
            If locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = 0 And locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC = 0 And locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralD = 0 Then
              glcForm_ValorEtapa = locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral
              arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = 0
              arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal = 0
              arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC = 0
              arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralD = 0
            Else
              ' For a verba that only served as a base in the complementary run, qtIntegral and
              ' vlMensal are cleared before the saved values are copied.
              If locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inVerbaSomenteBaseFolhaComplementar Then
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = 0
              End If
              glcForm_ValorEtapa = locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal
              arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC = locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC
              arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralD = locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralD
              ' If a quantity remains, the full saved snapshot is restored and
              ' inRecalculoComplementar is set on the ficha entry. Later stages check this flag to
              ' leave the restored values alone.
              If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral > 0 Then
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inRecalculoComplementar = True
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral = locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlBaseCalculo = locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlBaseCalculo
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtHorasIntegral = locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtHorasIntegral
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtHorasMensal = locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtHorasMensal
              End If
              ' locVlrProvento_D gathers D values across verbas; it is consumed later when verba
              ' 3243 is evaluated on a type 10 run.
              locVlrProvento_D += arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralD
            End If
          End If
          ' The saved monthly value becomes the stage result. A zero result clears vlIntegral and
          ' marks inHabilitadoProcesso "N" before C and D are copied and the sub returns.
          glcForm_ValorEtapa = locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal
          If glcForm_ValorEtapa = 0 Then
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inHabilitadoProcesso.Value = "N"
          End If
          arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC = locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC
          arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralD = locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralD
          locVlrProvento_D += arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralD
          Exit Sub
        End If
      End If
      ' Any blank-formula verba not taken by the complementary branch ends here, so its existing
      ' ficha values stay as they are.
      GoTo ProcessaVerbaFormulaBase
    Else
      ' A non-blank formula, or any health-plan verba, marks the verba for evaluation.
      Y = -1
    End If

    ' "I" verbas are never evaluated by formula. Verbas 1284 and 1294 are rebuilt as sums of their
    ' component verbas instead.
    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "I" Then
      Y = 0
      If arrayVerbaSequencia(x).cdVerba = 1284 Then
        arrayVerbaFicha(arrayVerbaApontador(1284).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(1278).Apontador).vlMensal + arrayVerbaFicha(arrayVerbaApontador(1283).Apontador).vlMensal
        ' If the summed vlMensal of verba 1284 is exactly 0.01 above its vlIntegral, vlIntegral is
        ' raised to match. For example, 100.00 + 50.01 against an integral of 150.00 sets the
        ' integral to 150.01.
        If CDec(arrayVerbaFicha(arrayVerbaApontador(1284).Apontador).vlMensal) - CDec(arrayVerbaFicha(arrayVerbaApontador(1284).Apontador).vlIntegral) = 0.01 And CDec(arrayVerbaFicha(arrayVerbaApontador(1284).Apontador).vlMensal) > CDec(arrayVerbaFicha(arrayVerbaApontador(1284).Apontador).vlIntegral) Then
          arrayVerbaFicha(arrayVerbaApontador(1284).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1284).Apontador).vlMensal
        End If
      End If
      If arrayVerbaSequencia(x).cdVerba = 1294 Then
        arrayVerbaFicha(arrayVerbaApontador(1294).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(1289).Apontador).vlMensal + arrayVerbaFicha(arrayVerbaApontador(1293).Apontador).vlMensal
      End If
    ElseIf GlcTipoCalculo = 9 And VBA.VB6Methods.IsDate6(glcDtRescisao) And glcRegistroResc = -1 Then
      If locVerbaOrigem <> 1359 Then
        Y = 0
        Select Case arrayVerbaSequencia(x).cdVerba
        Case 1013, 1155 To 1157, 1241, 1245, 3242 To 3244
          Y = -1
        End Select
      End If
      If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inTpProcessoContabil.Value = "S" Then
        Y = -1
      ElseIf arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inTpProcessoMvtoFixo.Value = "S" Then
        Y = -1
      End If
    ElseIf arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "B" Then
      If GlcTipoCalculo = 10 Then
      ElseIf arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).tpHabilitacao.Value <> " " Then
      ElseIf arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inMovtoVarNormal.Value = "N" Then
        Y = 0
      End If
    End If

    ' On type 10 runs, a non-"I" calendar verba with an hour reference takes its hour quantity as
    ' vlIntegral. On the no-formula path this number is then also copied into vlBaseCalculo.
    If GlcTipoCalculo = 10 Then
      If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value <> "I" Then
        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inVerbaCalendario = -1 Then
          If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpReferencia.Value = "H" Then
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral
          End If
        End If
      End If
    End If

    ' Without a formula, a verba that has no origin and uses a "D" or "H" reference keeps
    ' vlIntegral as its base.
    If Y = 0 Then
      If locVerbaOrigem = 0 And (arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpReferencia.Value = "D" Or arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpReferencia.Value = "H") Then
        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral
      End If
      ' Same complementary reuse as for blank formulas. A zero snapshot zeroes the ficha, and a
      ' non-zero one publishes its vlMensal in glcForm_ValorEtapa and copies C and D; both cases
      ' return. Outside this case the no-formula path stores nothing more.
      If locProcessouDifer = enuProcessamentoComplementar.enuProcessou And (arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpCategoria.Value = "P" Or arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpCategoria.Value = "V" And arrayVerbaSequencia(x).cdVerba <> 1005 Or arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpCategoria.Value = "D" And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inTpProcessoFolCompl.Value = "S") Then
        If locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = 0 And locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC = 0 And locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralD = 0 Then
          arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral = 0
          arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = 0
          arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC = 0
          arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralD = 0
          Exit Sub
        Else
          If locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inVerbaSomenteBaseFolhaComplementar Then
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral = 0
          End If
          glcForm_ValorEtapa = locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal
          arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC = locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC
          arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralD = locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralD
          locVlrProvento_D += arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralD
          Exit Sub
        End If
      End If
    Else
      ' Only verba 3370 passes non-zero sign arguments to the formula routines.
      If arrayVerbaSequencia(x).cdVerba = 3370 Then
        SinalformulaTmp = 3
        SinalformulaVerba = -1
      End If
      ' Verbas with an average type are valued by CalculaMedia, except on type 2 runs with option
      ' 3 or 4. In that case glcForm_ValorEtapa keeps whatever it held before. A positive result
      ' marks the verba to be recorded and sets inHabilitadoProcesso "N".
      If arrayVerbaSequencia(x).tpMedia > 0 Then
        If GlcTipoCalculo = 2 And (glcOpcaoCalculo = 3 Or glcOpcaoCalculo = 4) Then
        Else
          CalculaMedia(arrayVerbaSequencia(x).tpMedia, 0, 0, dadosSelecaoFuncionario)
        End If
        If glcForm_ValorEtapa > 0 Then
          arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inGravaFicha.Value = "S"
          arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inHabilitadoProcesso.Value = "N"
        End If
      Else
        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inVerbaPlanoSaude <> 0 Then
          ' Health-plan verbas are handed over whole to subMovtoTemPlanoSaude, and none of the
          ' storage below runs.
          subMovtoTemPlanoSaude()
          Exit Sub
        End If
        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inIncidenciaCalculo.Value = "S" And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inTpProcessoContabil.Value = "S" Then
          ' This change to inSomaRetificacao is made before the value is saved, so it stays on the
          ' ficha entry after the call.
          arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao = -1
        End If

        ' The sequence entry's reference type is placed in module-level state before any formula
        ' routine is called.
        locRefVerbaChamaFormula = arrayVerbaSequencia(x).tpReferenciaVerba
        inSomaRetificacaoOriginal = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao
        ' Option 7 suppresses inSomaRetificacao only while the formula runs; the saved value is
        ' put back after the call.
        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inOpcoesVerba(7) = -1 Then
          arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao = 0
        End If
        ' Extends the complementary condition with "D" calendar verbas. Unlike the other reuse
        ' branches, this one does not return: the copied value goes through the proration,
        ' truncation and storage below.
        If locProcessouDifer = enuProcessamentoComplementar.enuProcessou And (arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpCategoria.Value = "P" Or arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpCategoria.Value = "V" And arrayVerbaSequencia(x).cdVerba <> 1005 Or arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpCategoria.Value = "D" And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inTpProcessoFolCompl.Value = "S" Or arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpCategoria.Value = "D" And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inVerbaCalendario) Then
          If locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = 0 And locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC = 0 And locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralD = 0 Then
            'if 10 salva qtintegral e volta se 0
            If Not (arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpReferencia.Value = "H" And (arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "B" Or arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "F") And (glcOpcaoCalculo = 2 Or glcOpcaoCalculo = 3)) Then
              arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal = 0
            End If
            glcForm_ValorEtapa = locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC = 0
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralD = 0
          Else
            ' Same handling of base-only complementary verbas, after which the saved monthly value
            ' becomes the stage result.
            If locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inVerbaSomenteBaseFolhaComplementar Then
              arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral = 0
              arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = 0
            End If
            glcForm_ValorEtapa = locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC = locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralD = locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralD
            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral > 0 Then
              arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inRecalculoComplementar = True
              arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral = locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral
              arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal
              arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value
              arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlBaseCalculo = locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlBaseCalculo
              arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtHorasIntegral = locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtHorasIntegral
              arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtHorasMensal = locWorkVerbasFichaCompl(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtHorasMensal
            End If
            ' Adds this verba's D value to the pool that verba 3243 later consumes.
            locVlrProvento_D += arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralD
          End If
        ElseIf arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "N" And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inVerbaMediaBase Then
          ' Função que calcula as Medias Salariais, tanto de media base, como média sobre media, será executado somente quando a verba não estar habilitada para calculo.
          ehMediaBaseCalculo = CalculoMediaSalarial.FormulaVerbaMediaBase(arrayVerbaSequencia(x).cdVerba, dadosSelecaoFuncionario)
        Else
          ' A verba that appears twice in the same competence goes to the dedicated routine, which
          ' receives the stashed NdxWorkVerbaIntegral. Otherwise FormulaVerba evaluates it. The
          ' code that follows reads the outcome from glcForm_ValorEtapa.
          If VerbaEhDuplicadaNaMesmaCompetencia() Then
            CalcularVerbaDuplicadaNaMesmaCompetencia(SinalformulaTmp, SinalformulaVerba, NdxWorkVerbaIntegral, dadosSelecaoFuncionario)
          Else
            FormulaVerba(arrayVerbaSequencia(x).cdVerba, 0, SinalformulaTmp, SinalformulaVerba, dadosSelecaoFuncionario, ehCalculoRetroativo)
          End If
        End If
        ' Puts back the inSomaRetificacao that was in effect before option 7 cleared it.
        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao = inSomaRetificacaoOriginal
      End If

      ' A negative QtMensal is clamped to 0, so the proration and day-count text below never work
      ' with a negative quantity.
      If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal < 0 Then arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal = 0

      ' An "F" verba with stashed quantities is prorated as result / integral × mensal, for
      ' example 3000 / 30 × 10 = 1000. The positive-integral test prevents division by zero, and
      ' duplicated verbas are skipped because their routine already used the stash.
      If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "F" And NdxWorkVerbaIntegral > 0 Then
        If Not VerbaEhDuplicadaNaMesmaCompetencia() Then
          glcForm_ValorEtapa = glcForm_ValorEtapa / NdxWorkVerbaIntegral * NdxWorkVerbaMensal
        End If
      End If

      ' Mudanca dia 06/04/2005
      Select Case arrayVerbaSequencia(x).cdVerba
      ' These five verbas keep their full precision; their vlIntegralDecimal is not updated and
      ' they are not truncated.
      Case 1277, 1281, 1282, 1288, 1292
      Case Else
        ' vlIntegralDecimal keeps the untruncated result. The truncation then uses
        ' glcForm_CasaDecimaisFormula places when positive, for example 123.4567 to 2 places gives
        ' 123.45, and TruncaDecimal's own default otherwise.
        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralDecimal = glcForm_ValorEtapa
        If glcForm_CasaDecimaisFormula > 0 Then
          glcForm_ValorEtapa = TruncaDecimal(glcForm_ValorEtapa, glcForm_CasaDecimaisFormula)
        Else
          glcForm_ValorEtapa = TruncaDecimal(glcForm_ValorEtapa)
        End If
      End Select

      If arrayVerbaSequencia(x).cdVerba = 3242 Then
        ' On a rescisão run, a zero result for verba 3242 takes the accumulated locVlrVantagem_C,
        ' which is then reset so it cannot be applied a second time.
        If VBA.VB6Methods.IsDate6(glcDtRescisao) And GlcTipoCalculo = 9 And glcForm_ValorEtapa = 0 And locVlrVantagem_C > 0 Then
          glcForm_ValorEtapa = TruncaDecimal(locVlrVantagem_C)
          locVlrVantagem_C = 0
        End If
      End If

      If arrayVerbaSequencia(x).cdVerba = 3243 Then
        ' On a type 10 run, a zero result for verba 3243 takes locVlrVantagem_D plus
        ' locVlrProvento_D, and both pools are emptied. For example, 40 and 60 give 100.
        If GlcTipoCalculo = 10 And glcForm_ValorEtapa = 0 And (locVlrVantagem_D > 0 Or locVlrProvento_D > 0) Then
          glcForm_ValorEtapa = TruncaDecimal(locVlrVantagem_D)
          locVlrVantagem_D = 0
          If GlcTipoCalculo = 10 And locVlrProvento_D > 0 Then
            glcForm_ValorEtapa += TruncaDecimal(locVlrProvento_D)
            locVlrProvento_D = 0
          End If
        ElseIf GlcTipoCalculo = 10 And arrayVerbaFicha(arrayVerbaApontador(3243).Apontador).vlMensal > 0 And arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlMensal > 0 And glcForm_ValorEtapa = 0 Then
          glcForm_ValorEtapa = arrayVerbaFicha(arrayVerbaApontador(3243).Apontador).vlMensal
        End If
      End If

      ' When verba 3019 already holds a value, any zero side is seeded from the vlIntegral of
      ' verba 2100 and the new result is added to both sides. Example: integral 0, mensal 200,
      ' verba 2100 500, result 50 gives 550 and 250, with a base of 50 and a result of 550. The
      ' sub then returns, so the storage below is skipped.
      If arrayVerbaSequencia(x).cdVerba = 3019 Then
        If arrayVerbaFicha(arrayVerbaApontador(3019).Apontador).vlIntegral > 0 Or arrayVerbaFicha(arrayVerbaApontador(3019).Apontador).vlMensal > 0 Then
          If arrayVerbaFicha(arrayVerbaApontador(3019).Apontador).vlIntegral = 0 Then arrayVerbaFicha(arrayVerbaApontador(3019).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(2100).Apontador).vlIntegral
          If arrayVerbaFicha(arrayVerbaApontador(3019).Apontador).vlMensal = 0 Then arrayVerbaFicha(arrayVerbaApontador(3019).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(2100).Apontador).vlIntegral
          arrayVerbaFicha(arrayVerbaApontador(3019).Apontador).vlIntegral += glcForm_ValorEtapa
          arrayVerbaFicha(arrayVerbaApontador(3019).Apontador).vlMensal += glcForm_ValorEtapa
          glcForm_ValorBase = glcForm_ValorEtapa
          glcForm_ValorEtapa = arrayVerbaFicha(arrayVerbaApontador(3019).Apontador).vlIntegral
          Exit Sub
        End If

      ElseIf arrayVerbaSequencia(x).cdVerba = 3132 Then
        ' Verba 3132 is accumulated the same way as verba 3019 and also returns before the general
        ' storage.
        If arrayVerbaFicha(arrayVerbaApontador(3132).Apontador).vlMensal > 0 Or arrayVerbaFicha(arrayVerbaApontador(3132).Apontador).vlIntegral > 0 Then
          If arrayVerbaFicha(arrayVerbaApontador(3132).Apontador).vlMensal = 0 Then arrayVerbaFicha(arrayVerbaApontador(3132).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(2100).Apontador).vlIntegral
          If arrayVerbaFicha(arrayVerbaApontador(3132).Apontador).vlIntegral = 0 Then arrayVerbaFicha(arrayVerbaApontador(3132).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(2100).Apontador).vlIntegral
          arrayVerbaFicha(arrayVerbaApontador(3132).Apontador).vlIntegral += glcForm_ValorEtapa
          arrayVerbaFicha(arrayVerbaApontador(3132).Apontador).vlMensal += glcForm_ValorEtapa
          glcForm_ValorBase = glcForm_ValorEtapa
          glcForm_ValorEtapa = arrayVerbaFicha(arrayVerbaApontador(3019).Apontador).vlIntegral
          Exit Sub
        End If
      End If

      ' A verba restored from the complementary snapshot keeps those values. Otherwise, a result
      ' of at least 0.01 is stored, and anything smaller, zero or negative goes to the clearing
      ' branch.
      If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inRecalculoComplementar = True Then
      ElseIf glcForm_ValorEtapa >= 0.01 Then
        ' Non-calendar "F" and "B" verbas are prorated by their own quantity. For "D", unless the
        ' complementary pass was processed, the formula gives result / glcUltimoDiaMes × QtMensal,
        ' for example 3000 / 30 × 12 = 1200. qtIntegral then mirrors QtMensal.
        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "F" Or arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "B" Then
          If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inVerbaCalendario <> -1 Then
            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpReferencia.Value = "D" Then
              If locProcessouDifer <> enuProcessamentoComplementar.enuProcessou Then
                glcForm_ValorEtapa = glcForm_ValorEtapa / glcUltimoDiaMes * arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal
              End If
              arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal
            End If
            ' For "H", the divisor is the month's hours from the scale. When the truncated month
            ' hours equal QtMensal and the verba's process types contain "45", the truncated
            ' figure is used instead, so a full-month quantity yields exactly the full result.
            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpReferencia.Value = "H" Then
              If locProcessouDifer <> enuProcessamentoComplementar.enuProcessou Then
                qtNotEscala = glcHrsMesDiaEscala
                If TruncaDecimal(glcHrsMesDiaEscala) = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal Then
                  If InStr(LocVerbasTipoProcesso(arrayVerbaSequencia(x).cdVerba), "45") > 0 Then
                    qtNotEscala = TruncaDecimal(glcHrsMesDiaEscala)
                  End If
                End If
                glcForm_ValorEtapa = glcForm_ValorEtapa / qtNotEscala * arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal
              End If

              ' After a processed complementary pass with option 2 or 3, qtIntegral is kept when
              ' only it is set, becomes 0.01 when both quantities are 0, and is cleared otherwise.
              ' Outside that case it mirrors QtMensal.
              If locProcessouDifer = enuProcessamentoComplementar.enuProcessou And (glcOpcaoCalculo = 2 Or glcOpcaoCalculo = 3) Then
                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral > 0 And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal = 0 Then
                ElseIf arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral = 0 And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal = 0 Then
                  arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral = 0.01
                Else
                  arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral = 0
                End If
              Else
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal
              End If
            End If
          End If
        End If
        ' For these four verbas, the computed result never falls below the vlIntegral already on
        ' the ficha.
        If arrayVerbaSequencia(x).cdVerba = 1134 Or arrayVerbaSequencia(x).cdVerba = 1135 Or arrayVerbaSequencia(x).cdVerba = 1140 Or arrayVerbaSequencia(x).cdVerba = 1141 Then
          If glcForm_ValorEtapa < arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral Then
            glcForm_ValorEtapa = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral
          End If
        End If

        ' Verbas without a media base store the result directly; media-base verbas are valued by
        ' FormulaVerbaMediaBase instead.
        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inVerbaMediaBase = 0 Then
          arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral = glcForm_ValorEtapa
        ElseIf (arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "N" And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inVerbaMediaBase) = 0 Then
          ' Função que calcula as Medias Salariais, tanto de media base, como média sobre media, será executado somente quando a verba não estar habilitada para calculo.
          generico = glcForm_ValorBase + locValor
          ' generico is captured before the call, and vlBaseCalculo uses it in preference to
          ' glcForm_ValorBase.
          ehMediaBaseCalculo = CalculoMediaSalarial.FormulaVerbaMediaBase(arrayVerbaSequencia(x).cdVerba, dadosSelecaoFuncionario)
        End If
      Else
        ' Função que calcula as Medias Salariais, tanto de media base, como média sobre media, será executado somente quando a verba não estar habilitada para calculo.
        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inVerbaMediaBase <> 0 Then
          ' The D and C values present before FormulaVerbaMediaBase runs are saved and, when
          ' nonzero, written back afterwards.
          If (arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "N" And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inVerbaMediaBase) = 0 Then
            generico = glcForm_ValorBase + locValor
            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralD > 0 Or arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC > 0 Then
              vlMediaBaseD = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralD
              vlMediaBaseC = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC
            End If
            ehMediaBaseCalculo = CalculoMediaSalarial.FormulaVerbaMediaBase(arrayVerbaSequencia(x).cdVerba, dadosSelecaoFuncionario)
            If vlMediaBaseD <> 0 Then
              arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralD = vlMediaBaseD
            End If
            If vlMediaBaseC <> 0 Then
              arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC = vlMediaBaseC
            End If
          End If
        End If
        ' Base and complement are cleared, so vlBaseCalculo below is written only if generico is
        ' positive or something later sets glcForm_ValorBase again.
        glcForm_ValorBase = 0
        glcForm_ValorComplemento = 0
        ' Unless a media base was computed, the verba's values are zeroed. Quantities are also
        ' cleared, except for calendar verbas of category "F".
        If Not ehMediaBaseCalculo Then
          If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inVerbaCalendario = -1 And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpCategoria.Value = "F" Then
          Else
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal = 0
          End If
          arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral = 0
          arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = 0
          ' A negative result is kept only as a magnitude: inSituacaoNegativo 1 adds it to
          ' vlIntegralD, any other nonzero setting adds it to vlIntegralC, and 0 discards it. For
          ' example, -25 with setting 1 adds 25 to D.
          If glcForm_ValorEtapa < 0 Then
            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSituacaoNegativo <> 0 Then
              If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSituacaoNegativo = 1 Then
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralD += glcForm_ValorEtapa * -1
              Else
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC += glcForm_ValorEtapa * -1
              End If
            End If
          End If
        End If
      End If
      ' The per-person accumulators are reset so that only the multi-contract step below can fill
      ' them for this verba.
      locValorC = 0
      locValorD = 0
      locValor = 0

      ' For a verba valued per person, when the employee has another contract,
      ' subProcessaVerbaFormulaPessoa receives the accumulators, the base and the no-transit flag.
      If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inValorPessoa <> 0 And LocInMultiContrato Then
        If sncFuncionario("temOutroContrato").Value = 1 Then

          subProcessaVerbaFormulaPessoa(locValor, locValorC, locValorD, glcForm_ValorBase, locinNaoTransitaRescFolha)
        End If
      End If
      If arrayVerbaSequencia(x).cdVerba = 1172 Then
        ' Verba 1172 uses its own stored vlIntegral as its base.
        glcForm_ValorBase = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral
      End If

      ' Base priority: untouched after a media-base calculation, then generico, then
      ' glcForm_ValorBase + locValor when the base is positive. For example, a base of 1000 with
      ' locValor 200 stores 1200.
      If ehMediaBaseCalculo Then
      ElseIf generico > 0 Then
        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlBaseCalculo = generico
      ElseIf glcForm_ValorBase > 0 Then
        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlBaseCalculo = glcForm_ValorBase + locValor
      End If

      ' Calendar verbas build their complement text here. A formula complement is used when there
      ' is an origin verba. A "D" verba whose scale applies the day rule gets " Dias" appended to
      ' its existing text.
      If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inVerbaCalendario = -1 Then
        If glcForm_ValorComplemento > 0 And locVerbaOrigem > 0 Then
          arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = glcForm_ValorComplemento
        ElseIf arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpReferencia.Value = "D" Then
          If Trim$(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value) <> "" And MatrizInstalacaoEscala(sncFuncionario("cdEscalaTrabalho").Value).InRegraFaltasDias Then
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = Trim$(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value) + " Dias"
          Else
            ' tpHoraCalendario 1 to 4 selects the hours-per-day divisor. Adding 0.009 before
            ' truncating to 0 places absorbs small shortfalls, for example 23.99 / 8 = 2.99875
            ' becomes "3 Dias". Other types, or a zero divisor, leave the text unchanged.
            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).tpHoraCalendario = 1 Then
              If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal > 0 And glcHrsUnicoDiaEscala > 0 Then
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal / glcHrsUnicoDiaEscala + 0.009, 0) & " Dias"
              End If
            End If
            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).tpHoraCalendario = 2 Then
              If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal > 0 And glcHrsUnicoNotEscala > 0 Then
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal / glcHrsUnicoNotEscala + 0.009, 0) & " Dias"
              End If
            End If
            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).tpHoraCalendario = 3 Then
              If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal > 0 And glcHrsUnicoDiaExced > 0 Then
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal / glcHrsUnicoDiaExced + 0.009, 0) & " Dias"
              End If
            End If
            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).tpHoraCalendario = 4 Then
              If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal > 0 And glcHrsUnicoNotExced > 0 Then
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal / glcHrsUnicoNotExced + 0.009, 0) & " Dias"
              End If
            End If
          End If
        Else
          ' Calendar verbas that are not day-referenced show their QtMensal as the complement.
          If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpReferencia.Value = "H" Then
            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inVerbaCalendario = -1 Then
              arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal
            Else
              ' Cada hora tem um valor na tabela Calendario, Busca tipo de hora.
              arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = ConverteHoraDecimalRelogio(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal, "H", arrayVerbaSequencia(x).cdVerba)
            End If
          Else
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal
          End If
        End If
      Else
        ' Non-calendar verbas get their complement from ProcessaVerbaVlComplemento, and
        ' glcForm_ValorComplemento is used only if that leaves the text blank.
        Call ProcessaVerbaVlComplemento()
        If glcForm_ValorComplemento > 0 And Trim$(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value) = "" Then arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = glcForm_ValorComplemento
      End If
      ' When the installation enables inPensaoCLT, verbas 1269 to 1271 take
      ' glcForm_ValorComplemento as their base.
      If CBool(snpInstalacaoGeral("inPensaoCLT").Value) Then
        Select Case arrayVerbaSequencia(x).cdVerba
        Case 1269 To 1271
          If Trim(CStr(glcForm_ValorComplemento)) <> "" Then
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlBaseCalculo = glcForm_ValorComplemento
          End If
        End Select
      End If

      ' Runs for every evaluated verba. The extra parentheses pass a temporary copy of the code,
      ' so the sequence entry cannot be changed through a ByRef parameter.
      Call modCalculoRestituicaoPagamentoIndevido.subTrataVerbaRestituicaoPagtoInd((arrayVerbaSequencia(x).cdVerba))
      ' subParcelasPecuniaTrataVerba empréstimos da GLF, a que usava arrayManut foi substituida por esta.
      If GlcTipoCalculo = 9 Or GlcTipoCalculo = 1 Then
        ' Called only on type 9 or type 1 runs, after the verba's values have been stored.
        Call modParcelasPecuniaLicencaPremio.subParcelasPecuniaTrataVerba(arrayVerbaSequencia(x).cdVerba)
      End If

    End If
' Target of the early jumps. It sits directly before End Sub, so jumping here ends the processing
' of this verba with nothing further written.
ProcessaVerbaFormulaBase:
  End Sub
End Module
