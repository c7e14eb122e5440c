' Marks the pay-item slots of the current employee that belong to a beneficiary's pension. It
' reads the Beneficiario rows for the employee's registration and contract and writes into the
' shared arrayVerbaFicha table. Each row names three item codes: one for regular payroll, one for
' holidays and one for the 13th salary. Each code becomes a slot index through
' arrayVerbaApontador. Which fields get written depends on the global calculation settings
' (GlcTipoCalculo, GlcOpcaoCalculo, glcDataCalculo, glcDtRescisao) and on flags of the employee
' record sncFuncionario, so these and both arrays must be ready before MovtoTemBeneficiario runs.
Imports SULibrary
Imports VBLibrary

Partial Public Module modCALCULO
  ''' <summary>
  ''' Reads the beneficiary rows in one forward pass, and for each row takes the first case that
  ''' matches in the If/ElseIf chain; a row matching none changes nothing. Every item code read from
  ''' a row must be a valid index into arrayVerbaApontador, because each write resolves its slot as
  ''' arrayVerbaFicha(arrayVerbaApontador(code).Apontador).
  ''' </summary>
  Public Sub MovtoTemBeneficiario()
    ' Employees without the beneficiary flag leave before any query is built or the shared snpWork
    ' cursor is touched.
    If sncFuncionario![TemBeneficiario].Value = 0 Then Exit Sub
    ' All columns are selected because each row supplies the three item codes, tpPensao,
    ' cdBeneficiario, dtInclusao and dtLimite.
    glbSQL = "Select * From Beneficiario"
    glbSQL = glbSQL & " Where (cdMatricula =" & sncFuncionario![cdMatricula].Value
    glbSQL = glbSQL & "    and sqContrato = " & sncFuncionario![Sqcontrato].Value & ")"
    ' Forward-only suits the single in-order pass; a failed open ends the method without touching
    ' any slot.
    If Not supCreateRecordset(glbSQL, 0, _
                          glbDataBaseEmpresa, _
                          glbDatabaseEmpresaODBC, ktpForwardOnly, _
                          glbPlataforma, snpWork) Then Exit Sub
    While Not snpWork.EOF
      ' Calculation type 10 with option 3 or 4 only tags pension type, beneficiary and item role
      ' (1 payroll, 2 holidays, 3 13th salary); dates and amounts stay as they are, and none of
      ' the date tests below is applied.
      If GlcTipoCalculo = 10 And _
        (GlcOpcaoCalculo = 4 Or GlcOpcaoCalculo = 3) Then
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba].Value).Apontador).tpPensao = snpWork![tpPensao].Value
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba].Value).Apontador).cdBeneficiario = snpWork![cdBeneficiario].Value
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba].Value).Apontador).inVerbaPensao = 1
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerbaFerias].Value).Apontador).tpPensao = snpWork![tpPensao].Value
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerbaFerias].Value).Apontador).cdBeneficiario = snpWork![cdBeneficiario].Value
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerbaFerias].Value).Apontador).inVerbaPensao = 2
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba13Slr].Value).Apontador).tpPensao = snpWork![tpPensao].Value
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba13Slr].Value).Apontador).cdBeneficiario = snpWork![cdBeneficiario].Value
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba13Slr].Value).Apontador).inVerbaPensao = 3
      ElseIf VB6Methods.Format6(snpWork![dtInclusao].Value, "yyyy/mm", 0, 0) > VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) Then
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba].Value).Apontador).tpPensao = snpWork![tpPensao].Value
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba].Value).Apontador).cdBeneficiario = snpWork![cdBeneficiario].Value
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba].Value).Apontador).inVerbaPensao = 1
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba].Value).Apontador).dtLimitePensao = snpWork![dtInclusao].Value
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba].Value).Apontador).dtInicioPensao = snpWork![dtInclusao].Value
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerbaFerias].Value).Apontador).tpPensao = snpWork![tpPensao].Value
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerbaFerias].Value).Apontador).cdBeneficiario = snpWork![cdBeneficiario].Value
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerbaFerias].Value).Apontador).inVerbaPensao = 2
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerbaFerias].Value).Apontador).dtLimitePensao = snpWork![dtInclusao].Value
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerbaFerias].Value).Apontador).dtInicioPensao = snpWork![dtInclusao].Value
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba13Slr].Value).Apontador).tpPensao = snpWork![tpPensao].Value
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba13Slr].Value).Apontador).cdBeneficiario = snpWork![cdBeneficiario].Value
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba13Slr].Value).Apontador).inVerbaPensao = 3
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba13Slr].Value).Apontador).dtLimitePensao = snpWork![dtInclusao].Value
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba13Slr].Value).Apontador).dtInicioPensao = snpWork![dtInclusao].Value
      ElseIf VB6Methods.IsDate6(snpWork![dtLimite].Value) AndAlso VB6Methods.Format6(snpWork![dtLimite].Value, "yyyy/mm", 0, 0) < VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) Then
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba].Value).Apontador).tpPensao = snpWork![tpPensao].Value
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba].Value).Apontador).cdBeneficiario = snpWork![cdBeneficiario].Value
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba].Value).Apontador).inVerbaPensao = 1
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba].Value).Apontador).dtLimitePensao = If(IsNull(snpWork![dtLimite].Value), "", snpWork![dtLimite].Value)
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba].Value).Apontador).dtInicioPensao = If(IsNull(snpWork![dtInclusao].Value), "", snpWork![dtInclusao].Value)
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerbaFerias].Value).Apontador).tpPensao = snpWork![tpPensao].Value
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerbaFerias].Value).Apontador).cdBeneficiario = snpWork![cdBeneficiario].Value
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerbaFerias].Value).Apontador).inVerbaPensao = 2
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerbaFerias].Value).Apontador).dtLimitePensao = If(IsNull(snpWork![dtLimite].Value), "", snpWork![dtLimite].Value)
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerbaFerias].Value).Apontador).dtInicioPensao = If(IsNull(snpWork![dtInclusao].Value), "", snpWork![dtInclusao].Value)
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba13Slr].Value).Apontador).tpPensao = snpWork![tpPensao].Value
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba13Slr].Value).Apontador).cdBeneficiario = snpWork![cdBeneficiario].Value
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba13Slr].Value).Apontador).inVerbaPensao = 3
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba13Slr].Value).Apontador).dtLimitePensao = If(IsNull(snpWork![dtLimite].Value), "", snpWork![dtLimite].Value)
        arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba13Slr].Value).Apontador).dtInicioPensao = If(IsNull(snpWork![dtInclusao].Value), "", snpWork![dtInclusao].Value)
      ElseIf snpWork![tpPensao].Value = 1 Then
        ' And binds tighter than Or, so this reads: payroll code equals holiday code, or payroll
        ' code equals 13th code, or holiday and 13th codes are equal with both above zero. A match
        ' is only logged and processing continues.
        If (snpWork![cdVerba].Value = snpWork![cdVerbaFerias].Value Or snpWork![cdVerba].Value = snpWork![cdVerba13Slr].Value Or (snpWork![cdVerbaFerias].Value = snpWork![cdVerba13Slr].Value And snpWork![cdVerbaFerias].Value > 0) And snpWork![cdVerba13Slr].Value > 0) Then
          ' The line carries registration/contract and is printed to file number 1.
          VB6FileMethods.FilePrintLine6(1, New Object() {VB6Methods.Str6(sncFuncionario!cdMatricula.Value) & "/" & VB6Methods.Str6(sncFuncionario!Sqcontrato.Value) & " " & "Beneficiario Pensão Judicial com Verba Duplicada para Fol/Fér/13s"})
        End If
        ' Runs for calculation types outside 5 through 8; for example 4 or 9 enter, 6 skips.
        If GlcTipoCalculo < 5 Or GlcTipoCalculo > 8 Then
          ' Holiday and 13th slots are first marked -1; the blocks below overwrite this with 2 or
          ' 3 when those items apply, so -1 remains only where they don't.
          arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerbaFerias].Value).Apontador).inVerbaPensao = -1
          arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba13Slr].Value).Apontador).inVerbaPensao = -1
          ' Zeroing both quantities and values discards whatever the payroll slot already held,
          ' while the three flags are set to S, F and S, unlike the N processing flag used below
          ' for holiday and 13th slots.
          arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba].Value).Apontador).qtIntegral = 0
          arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba].Value).Apontador).QtMensal = 0
          arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba].Value).Apontador).vlIntegral = 0
          arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba].Value).Apontador).vlMensal = 0
          arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba].Value).Apontador).inGravaFicha.Value = "S"
          arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba].Value).Apontador).InHabilitadoMovto.Value = "F"
          arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba].Value).Apontador).inHabilitadoProcesso.Value = "S"
          arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba].Value).Apontador).tpPensao = snpWork![tpPensao].Value
          arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba].Value).Apontador).cdBeneficiario = snpWork![cdBeneficiario].Value
          arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba].Value).Apontador).inVerbaPensao = 1
          arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba].Value).Apontador).dtLimitePensao = If(IsNull(snpWork![dtLimite].Value), "", snpWork![dtLimite].Value)
          arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba].Value).Apontador).dtInicioPensao = If(IsNull(snpWork![dtInclusao].Value), "", snpWork![dtInclusao].Value)
          ' The holiday slot is reset only when the employee has holiday data and the holiday flag
          ' is S; otherwise it keeps its earlier values with the -1 marker.
          If sncFuncionario![TemFerias].Value > 0 And sncFuncionario![inFerias].Value = "S" Then
            arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerbaFerias].Value).Apontador).qtIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerbaFerias].Value).Apontador).QtMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerbaFerias].Value).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerbaFerias].Value).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerbaFerias].Value).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerbaFerias].Value).Apontador).InHabilitadoMovto.Value = "F"
            arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerbaFerias].Value).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerbaFerias].Value).Apontador).tpPensao = snpWork![tpPensao].Value
            arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerbaFerias].Value).Apontador).cdBeneficiario = snpWork![cdBeneficiario].Value
            arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerbaFerias].Value).Apontador).inVerbaPensao = 2
            arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerbaFerias].Value).Apontador).dtLimitePensao = If(IsNull(snpWork![dtLimite].Value), "", snpWork![dtLimite].Value)
            arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerbaFerias].Value).Apontador).dtInicioPensao = If(IsNull(snpWork![dtInclusao].Value), "", snpWork![dtInclusao].Value)
          End If
        End If
        ' This block sits outside the type 5 to 8 test, so the 13th slot can be reset and tagged 3
        ' even when the payroll and holiday resets were skipped.
        If sncFuncionario![TemDecimo].Value > 0 And sncFuncionario![In13Sal].Value = "S" Then
          ' The reset is skipped only when all three hold: no valid rescission date, calculation
          ' type 9, and inNaoTransita13Folha set; type 9 with a rescission date still resets.
          If Not ((Not VB6Methods.IsDate6(glcDtRescisao) AndAlso GlcTipoCalculo = 9) And snpInstalacaoGeral![inNaoTransita13Folha].Value) Then
            arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba13Slr].Value).Apontador).qtIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba13Slr].Value).Apontador).QtMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba13Slr].Value).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba13Slr].Value).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba13Slr].Value).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba13Slr].Value).Apontador).InHabilitadoMovto.Value = "F"
            arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba13Slr].Value).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba13Slr].Value).Apontador).tpPensao = snpWork![tpPensao].Value
            arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba13Slr].Value).Apontador).cdBeneficiario = snpWork![cdBeneficiario].Value
            arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba13Slr].Value).Apontador).inVerbaPensao = 3
            arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba13Slr].Value).Apontador).dtLimitePensao = If(IsNull(snpWork![dtLimite].Value), "", snpWork![dtLimite].Value)
            arrayVerbaFicha(arrayVerbaApontador(snpWork![cdVerba13Slr].Value).Apontador).dtInicioPensao = If(IsNull(snpWork![dtInclusao].Value), "", snpWork![dtInclusao].Value)
          End If
        End If
      End If
      ' Advancing here is what ends the loop; without it the same row would be processed forever.
      snpWork.MoveNext()
    End While
    ' Closed only after the loop completes, releasing the shared snpWork for later routines.
    snpWork.Close()
  End Sub


End Module
