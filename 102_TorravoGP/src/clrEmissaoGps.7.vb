' Prints the analytic listing of GPS rows for one entity, worker category type and branch,
' optionally narrowed by the current guide's cdLotacao prefix. On each call it opens the report if
' needed and appends a fresh slot to three shared arrays, so the last element of each holds that
' call's totals. Each row adds to the totals and, unless only the grand total is wanted, is
' printed as a line. A footer is printed when the category type changes and again at the end. LocX
' must already point at the current glbGuiaGPS entry.
Imports GARMETIX.eSocial.Model
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrEmissaoGps
 Inherits SUControlador

 Private Sub ImprimeAnalitico(PcdEntidade As Short, PtpCategoriaTrabalhador As Short, PcdFilial As Short)

  ' locAbriuRelatorio keeps the report open across calls; if initialization fails, the method
  ' leaves before touching the arrays.
  If locAbriuRelatorio = False Then
   If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@Analitico da GPS@><@" & VB6Methods.Format6(locDtCompetencia, "mm/yyyy", 0, 0) & "@><@" & "@>", Nothing) = False Then
    GoTo LeaveSub
   End If
   locAbriuRelatorio = True
  End If

  Dim locTpCategoriaTrabalhador As Short
  Dim locrecGPSAnalitica As DAORecordset

  locTpCategoriaTrabalhador = 0

  ' Each call grows every array by one slot; e.g. an upper bound of 2 becomes 3, and slot 3 is
  ' zeroed for this call's sums.
  ReDim Preserve locBaseEmpregados(VB6ArrayMethods.UBound6(locBaseEmpregados, 1) + 1)
  ReDim Preserve locBaseAutonomos(VB6ArrayMethods.UBound6(locBaseAutonomos, 1) + 1)
  ReDim Preserve locTotalFuncionarios(VB6ArrayMethods.UBound6(locTotalFuncionarios, 1) + 1)

  locBaseEmpregados(VB6ArrayMethods.UBound6(locBaseEmpregados, 1)) = 0
  locBaseAutonomos(VB6ArrayMethods.UBound6(locBaseAutonomos, 1)) = 0
  locTotalFuncionarios(VB6ArrayMethods.UBound6(locTotalFuncionarios, 1)) = 0

  ' For a complementary payroll with only employer charges, DISTINCT collapses identical rows.
  If VerificarFolhaComplementarSomenteEncargosPatronais(CDate("01/" & mskdtCompetencia.FormattedText), CInt(Val(cboSequenciaCalculo.Text))) = True Then
   glbSQL = "SELECT DISTINCT * FROM GPSAnalitica"
  Else
   glbSQL = "SELECT * FROM GPSAnalitica"
  End If
  glbSQL = glbSQL & " WHERE cdEntidade = " & PcdEntidade
  glbSQL = glbSQL & " AND tpCategoriaTrabalhador = " & PtpCategoriaTrabalhador
  glbSQL = glbSQL & " AND cdFilial = " & PcdFilial

  ' Only the leading characters are compared, so a guide value "01" matches "0102"; embedded
  ' double quotes are doubled.
  If glbGuiaGPS(LocX).cdLotacao <> "" Then
   glbSQL = glbSQL & " AND subString(cdLotacao,1," & VB6Methods.Len6(glbGuiaGPS(LocX).cdLotacao) & ") = " & Chr(34) & Replace(glbGuiaGPS(LocX).cdLotacao, Chr(34), Chr(34) & Chr(34)) & Chr(34)
  End If

  glbSQL = glbSQL & " ORDER BY cdEntidade,tpCategoriaTrabalhador,cdCategoriaTrabalhador,nmFuncionario"

  '# somente analítico
  Dim locIncluirFunc As Short = Not ((chkSomenteTotalGeral.Value = 1) And dadosSelecaoFuncionario.inAnalitico)

  ' On failure the mouse pointer is reset, and the report stays open.
  If Not supCreateRecordset(glbSQL, _
                        0, _
                        glbDataBaseEmpresa, _
                        glbDatabaseEmpresaODBC, _
                        TipoRecordset.dbOpenDynaset, _
                        glbPlataforma, _
                        locrecGPSAnalitica) Then
   VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
   Exit Sub
  End If

  While locrecGPSAnalitica.EOF = False

   ' The listed codes go to the autonomous base and all others to the employee base; each row adds
   ' vlBase plus vlBase13, e.g. 1000 + 500 adds 1500.
   Select Case locrecGPSAnalitica!cdCategoriaTrabalhador.Value

    Case 5, 11, 13, 14, 15, 16, 17, 18, 22, 23, 24, 25
     locBaseAutonomos(VB6ArrayMethods.UBound6(locBaseAutonomos, 1)) += locrecGPSAnalitica!vlBase.Value + locrecGPSAnalitica!vlBase13.Value

    Case Else
     locBaseEmpregados(VB6ArrayMethods.UBound6(locBaseEmpregados, 1)) += locrecGPSAnalitica!vlBase.Value + locrecGPSAnalitica!vlBase13.Value

   End Select

   ' The count grows for every row, printed or not.
   locTotalFuncionarios(VB6ArrayMethods.UBound6(locTotalFuncionarios, 1)) += 1

   ' locIncluirFunc is -1 or 0, so Not gives 0 only for -1; lines print unless the checkbox is 1
   ' and inAnalitico is set.
   If (Not locIncluirFunc) = 0 Then
    If glbSaltouPagina Then ImprimeCabecalho()

    ' Starting from 0 skips the first row; on a later type change the bases reset but the count
    ' does not.
    If locTpCategoriaTrabalhador <> locrecGPSAnalitica!tpCategoriaTrabalhador.Value And locTpCategoriaTrabalhador <> 0 Then
     ImprimeRodape(False)
     ImprimeCabecalho()
     locBaseEmpregados(VB6ArrayMethods.UBound6(locBaseEmpregados, 1)) = 0
     locBaseAutonomos(VB6ArrayMethods.UBound6(locBaseAutonomos, 1)) = 0
    End If

    locTpCategoriaTrabalhador = locrecGPSAnalitica!tpCategoriaTrabalhador.Value

    ' The contract sequence is appended as "/NN" except for category type 2.
    If locrecGPSAnalitica!sqContrato.Value > 0 And Not locTpCategoriaTrabalhador = 2 Then
     supMontaLinha(locLinha, VB6Methods.Format6(locrecGPSAnalitica!cdMatricula.Value, "######-#", 0, 0) & "/" & VB6Methods.Format6(locrecGPSAnalitica!sqContrato.Value, "00", 0, 0), 11, "D", 2)
    Else
     supMontaLinha(locLinha, VB6Methods.Format6(locrecGPSAnalitica!cdMatricula.Value, "#######", 0, 0), 11, "D", 2)
    End If

    supMontaLinha(locLinha, locrecGPSAnalitica!nmFuncionario.Value, 30, "E", 15) ' "DADOS PESSOAIS DO TRABALHADOR"
    supMontaLinha(locLinha, VB6Methods.Format6(locrecGPSAnalitica!dtAdmissao.Value, "dd/mm/yyyy", 0, 0), 10, "E", 46)
    supMontaLinha(locLinha, VB6Methods.Format6(locrecGPSAnalitica!cdCategoriaTrabalhador.Value, "00", 0, 0), 2, "E", 61)
    supMontaLinha(locLinha, VB6Methods.Format6(locrecGPSAnalitica!cdAgenteNocivo.Value, "00", 0, 0), 2, "E", 73)
    supMontaLinha(locLinha, VB6Methods.Format6(locrecGPSAnalitica!vlBase.Value, "#,###,##0.00", 0, 0), 12, "D", 81)
    supMontaLinha(locLinha, VB6Methods.Format6(locrecGPSAnalitica!vlBase13.Value, "#,###,##0.00", 0, 0), 12, "D", 100)

    ' In the employer-charges-only case, the insured column prints zero.
    If VerificarFolhaComplementarSomenteEncargosPatronais(CDate("01/" & mskdtCompetencia.FormattedText), CInt(Val(cboSequenciaCalculo.Text))) = True Then
     supMontaLinha(locLinha, VB6Methods.Format6(0, "#,###,##0.00", 0, 0), 12, "D", 120)
    Else
     supMontaLinha(locLinha, VB6Methods.Format6(locrecGPSAnalitica!vlSegurado.Value, "#,###,##0.00", 0, 0), 12, "D", 120)
    End If

    supImprimeLinha(locLinha.Value, "")
   End If

   locrecGPSAnalitica.MoveNext()

  End While

  locrecGPSAnalitica.Close()

  ' Prints the footer for the last group.
  ImprimeRodape(False)

LeaveSub:

 End Sub

End Class
