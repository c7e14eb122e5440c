' Records one net-pay parcel for the current employee contract in the Liquido table, reading the
' contract keys from sncFuncionario and the calculation type, enablement and competence from
' module-level state. For a nonzero beneficiary it first looks for an open row (inLiquido = 0)
' with the same keys and adds the amount to it; otherwise it inserts a new row. Every statement is
' built in the shared glbSQL string and run through supCreateRecordset, so each step overwrites
' the previous text.
Option Strict Off
Option Explicit On

Imports GP.DAO
Imports GP.Dominio
Imports GP.Toast
Imports GP.Extensoes
Imports GARMETIX.GP.Utils.Txt
Imports SUControls
Imports GARMETIX.GP.Utils
Imports GARMETIX.GP.AcessoDados
Imports GARMETIX.eSocial.eSocialFila
Imports GARMETIX.eSocial.Model
Imports SULibrary
Imports VBLibrary
Imports GP.Comum
Imports GP.Global

Partial Module modCALCULO

  ''' <summary>
  ''' PDtPgtoLiquido becomes the payment-date key, PvlMensal the amount added or inserted, and
  ''' PTpPensao plus PcdBeneficiario identify the pension line; a beneficiary of 0 skips the merge
  ''' lookup and always inserts.
  ''' </summary>
  Public Sub GravaLiquido(PDtPgtoLiquido As Object, PvlMensal As Double, PTpPensao As Object, PcdBeneficiario As Object)

    ' Nothing is written while the expired-vacation-at-termination pass is running.
    If GlfProcessaFeriasVencidasResc Then Exit Sub

    ' Skips writing for a single-contract run when the person-level flag is -1 and the employee
    ' has another contract.
    If LocInMultiContrato = 0 And locinGravouVerbaPessoa = -1 And sncFuncionario!temOutroContrato.Value = 1 Then Exit Sub
    If PcdBeneficiario <> 0 Then

      glbSQL = "Select * from Liquido"
      glbSQL = glbSQL & " Where cdMatricula = " & sncFuncionario!cdMatricula.Value
      glbSQL = glbSQL & " and sqContrato = " & sncFuncionario!Sqcontrato.Value
      glbSQL = glbSQL & " and tpPensao = " & PTpPensao
      glbSQL = glbSQL & " and cdBeneficiario = " & PcdBeneficiario
      glbSQL = glbSQL & " and dtCompetencia =#" & locDtCompetFichaDe & "#"
      ' Dates are formatted as zero-padded year/month/day, so comparing the strings gives the same
      ' order as comparing the dates. A vacation advance (type 9) whose period ends before the
      ' reference start is stored as type 10 under glcSqRetroativa.
      If (GlcTipoCalculo = 9 And (VB6Methods.Format6(glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(glcPeriodoDtRefDe, "yyyy/mm/dd", 0, 0))) Then
        'Se cálculo de adiantamento de férias de adiantamentos de férias do próximo período
        glbSQL = glbSQL & " and tpCalculo = 10"
        glbSQL = glbSQL & " and sqHabilitacao = " & glcSqRetroativa
      Else
        ' A simulation stores type 11 instead of the real type, so it does not merge with real
        ' rows.
        If locPSimulado Then
          ''ATENCAO------------------------
          'Simulação
          glbSQL = glbSQL & " and tpCalculo = 11"
        Else
          glbSQL = glbSQL & "  and tpCalculo = " & GlcTipoCalculo
        End If
        ' A vacation advance is keyed to enablement 1 rather than glcSqHabilitacao.
        If GlcTipoCalculo = 9 Then
          'Se cálculo de adiantamento de férias
          glbSQL = glbSQL & " and sqHabilitacao = 1"
        Else
          glbSQL = glbSQL & " and sqHabilitacao = " & glcSqHabilitacao
        End If
      End If
      ' The payment date goes into a #...# literal in month/day/year order.
      glbSQL = glbSQL & " and dtPagamento = #" & VB6Methods.Format6(PDtPgtoLiquido, "mm/dd/yyyy", 0, 0) & "#"
      glbSQL = glbSQL & " and inLiquido = 0"
      ' If the lookup cannot be opened, the routine exits without inserting, so the amount is not
      ' recorded.
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub
      If Not glbSnapShot.EOF Then
        ' The new value is the stored parcel plus PvlMensal. For example, 100 stored plus 50
        ' passed gives 150, written with a decimal point by supConverteNumeroFormatoAmericano.
        glbSQL = "Update Liquido set VlParcela = " & supConverteNumeroFormatoAmericano(glbSnapShot![vlParcela].Value + PvlMensal)
        glbSQL = glbSQL & " Where cdMatricula = " & sncFuncionario!cdMatricula.Value
        glbSQL = glbSQL & " and sqContrato = " & sncFuncionario!Sqcontrato.Value
        glbSQL = glbSQL & " and tpPensao = " & PTpPensao
        glbSQL = glbSQL & " and cdBeneficiario = " & PcdBeneficiario
        glbSQL = glbSQL & " and dtCompetencia =#" & locDtCompetFichaDe & "#"
        ' This WHERE clause must match the lookup above exactly; otherwise the update would hit
        ' other rows or none at all.
        If (GlcTipoCalculo = 9 And ((VB6Methods.Format6(glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(glcPeriodoDtRefDe, "yyyy/mm/dd", 0, 0)))) Then
          'Se cálculo de adiantamento de férias de adiantamentos de férias do próximo período
          glbSQL = glbSQL & " and tpCalculo = 10"
          glbSQL = glbSQL & " and sqHabilitacao = " & glcSqRetroativa
        Else
          If locPSimulado Then
            ''ATENCAO------------------------
            'Simulação
            glbSQL = glbSQL & " and tpCalculo = 11"
          Else
            glbSQL = glbSQL & "  and tpCalculo = " & GlcTipoCalculo
          End If
          If GlcTipoCalculo = 9 Then
            'Se cálculo de adiantamento de férias
            glbSQL = glbSQL & " and sqHabilitacao = 1"
          Else
            glbSQL = glbSQL & " and sqHabilitacao = " & glcSqHabilitacao
          End If
        End If
        glbSQL = glbSQL & " and dtPagamento = #" & VB6Methods.Format6(PDtPgtoLiquido, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and inLiquido = 0"
        ' The result of the update is not checked.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If
        ' Closes glbSnapShot and exits, so a merged amount is not inserted a second time.
        glbSnapShot.Close()
        Exit Sub
      End If
      ' No matching open row was found, so execution continues to the insert.
      glbSnapShot.Close()
    End If
    ' The column order here must match the VALUES built below.
    glbSQL = "INSERT INTO Liquido ("
    glbSQL = glbSQL & "cdMatricula, "
    glbSQL = glbSQL & "sqContrato, "
    glbSQL = glbSQL & "tpPensao, "
    glbSQL = glbSQL & "cdBeneficiario, "
    glbSQL = glbSQL & "dtCompetencia, "
    glbSQL = glbSQL & "tpCalculo, "
    glbSQL = glbSQL & "sqHabilitacao, "
    glbSQL = glbSQL & "dtPagamento, "
    glbSQL = glbSQL & "inLiquido, "
    glbSQL = glbSQL & "cdCriterio, "
    glbSQL = glbSQL & "vlParcela, "
    glbSQL = glbSQL & "inPago, "
    glbSQL = glbSQL & "dtGravacao) "
    glbSQL = glbSQL & "VALUES ("
    glbSQL = glbSQL & sncFuncionario!cdMatricula.Value
    glbSQL = glbSQL & ", " & sncFuncionario!Sqcontrato.Value
    glbSQL = glbSQL & ", " & PTpPensao
    glbSQL = glbSQL & ", " & PcdBeneficiario
    glbSQL = glbSQL & ", #" & locDtCompetFichaDe & "#"
    ' Picks tpCalculo and sqHabilitacao with the same rules as the lookup, so a later call for the
    ' same keys finds this row.
    If (GlcTipoCalculo = 9 And (VB6Methods.Format6(glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(glcPeriodoDtRefDe, "yyyy/mm/dd", 0, 0))) Then
      'Se cálculo de adiantamento de férias de adiantamentos de férias do próximo período
      glbSQL = glbSQL & ", 10"
      glbSQL = glbSQL & ", " & glcSqRetroativa
    Else
      If locPSimulado Then
        ''ATENCAO------------------------
        'Simulação
        glbSQL = glbSQL & ", 11"
      Else
        glbSQL = glbSQL & ", " & GlcTipoCalculo
      End If
      If GlcTipoCalculo = 9 Then
        'Se cálculo de adiantamento de férias
        glbSQL = glbSQL & ", 1"
      Else
        glbSQL = glbSQL & ", " & glcSqHabilitacao
      End If
    End If
    glbSQL = glbSQL & ", #" & VB6Methods.Format6(PDtPgtoLiquido, "mm/dd/yyyy", 0, 0) & "#"
    ' The two zeros fill inLiquido and cdCriterio; an inLiquido of 0 is what makes the row visible
    ' to the merge lookup.
    glbSQL = glbSQL & ", 0"
    glbSQL = glbSQL & ", 0"
    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(PvlMensal)
    ' inPago starts as "N".
    glbSQL = glbSQL & ", """ & supDuplicaAspas("N") & """"
    ' dtGravacao stores the current time down to the minute.
    glbSQL = glbSQL & ", #" & VB6Methods.Format6(Now, "mm/dd/yyyy hh:mm", 0, 0) & "#"
    glbSQL = glbSQL & ")"
    ' The insert result is not checked.
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
    End If
  End Sub

End Module
