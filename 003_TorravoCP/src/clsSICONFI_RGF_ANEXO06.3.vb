' Builds the consolidated-debt block of a fiscal report spreadsheet: the net consolidated debt,
' the limit set by Senate resolution, and each as a share of the summed revenue held in
' locVlReceitaAnt and locVlReceitaAtu. ImprimeDivida runs its queries one after another through
' the shared glbSQL string and the shared snpRelatorio and glbSnapShot recordsets, gathering
' balances into locals. It then writes a header row, a debt row and a limit row, and each row
' advances locLinhaXLS. locValor, locMascaraXLS and both revenue fields are read from class state,
' so they must hold their values before the call.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Expansion
Imports SULibrary
Imports Torravo.Geral
Imports GARMETIX.Contabilidade.Util
Imports GARMETIX.Financeira.Dominio.Enumeradores
Imports GARMETIX.Financeira.CP.Aplicacao


Partial Public Class clsSICONFI_RGF_ANEXO06

        'Recebe o valor da receita corrente liquida do exercicio informado
        'Recebe o valor da receita corrente liquida do exercicio imediatamente anterior
        'calculo para Limite definido por Resolução do Senado

Public Sub ImprimeDivida()

' Filled only when glbTipoInstituicao is 1; in every other case it stays 0 and the debt row prints
' dashes.
Dim locDividaConsolidada As Decimal
Dim locSaldoPrecatorios As Decimal
Dim locSaldoRestosAPagar As Decimal
Dim locSaldoLiquidoDivida As Decimal
Dim locSaldoRestosAux1 As Decimal
Dim locSaldoRestosAux2 As Decimal
Dim locSaldoRestosAux3 As Decimal


   locDividaConsolidada = 0
   locSaldoPrecatorios = 0
   locSaldoRestosAPagar = 0
   ' locPercentual is class state and the limit loop adds to it, so it is cleared here to keep a
   ' second call from doubling the percentage.
   locPercentual = 0

   'Dívida consolidada
   If glbTipoInstituicao = 1 Then
      glbSQL = "SELECT idTipo, idNivel, SUM(vlDebito - vlCredito) as SaldoQuadrimestre1 "
      glbSQL = glbSQL & " FROM SaldoContaContabil, RelLRFDividaConsol "
      glbSQL = glbSQL & " WHERE SaldoContaContabil.cdContaContabil = RelLRFDividaConsol.cdContaContabil "
      ' With Audesp at final month 12, movement months up to 14 are included, so any periods
      ' numbered past 12 also count in the year-end balance.
      If glbUsaAudesp And Val(glfDtMesFinal) = 12 Then
         glbSQL = glbSQL & " AND dtMesMovimento <= 14"
      Else
         glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(glfDtMesFinal)
      End If
      glbSQL = glbSQL & " AND idTipo = 1"
      'Para diferenciar totalizador do nivel DETALHE
      glbSQL = glbSQL & " AND relLRFDividaConsol.cdContaContabil > 0"
      glbSQL = glbSQL & " AND idPoder <> 9"

      ' Unless InInt(0, glfUGRPPS) holds, the units listed in glfUGRPPS are excluded; the later
      ' queries repeat the same filter.
      If Not InInt(0, glfUGRPPS) Then
         glbSQL = glbSQL & " AND SaldoContaContabil.cdUnidadeGestora NOT IN (" & glfUGRPPS & ") "
      End If
   
      glbSQL = glbSQL & " GROUP BY idTipo, idNivel ORDER BY idTipo, idNivel"

      If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SomenteLeitura, glbPlataforma, snpRelatorio) Then Exit Sub
      Do Until snpRelatorio.EOF
         If glbRelatorioCancelado Then Exit Do
         ' Only idTipo 1 rows are summed, and a null group sum counts as 0.
         If snpRelatorio("idTipo").Value = 1 Then locDividaConsolidada = locDividaConsolidada + If(IsNull(snpRelatorio("SaldoQuadrimestre1").Value), 0, (snpRelatorio("SaldoQuadrimestre1").Value))
         snpRelatorio.MoveNext
      Loop
      snpRelatorio.Close

   End If
   ' For example, a raw debit-minus-credit sum of -1,000 becomes 1,000.
   locDividaConsolidada = locDividaConsolidada * -1
   'OK - Saldo positivo devido invertersão de Debitos /creditos na RelLRFDividaConsol

   glbSQL = "SELECT SUM(vlDebitoLiquido - vlCreditoLiquido) as Saldo "
   glbSQL = glbSQL & " FROM DATAVIEW_SALDO_CONTA_CONTABIL_TODA_SITUACAO SaldoContaContabil "
   glbSQL = glbSQL & " INNER JOIN QueryContaContabil ON "
   glbSQL = glbSQL & "  SaldoContaContabil.cdContaContabil = QueryContaContabil.cdContaContabil "
   glbSQL = glbSQL & " INNER JOIN DATAVIEW_GRUPO_ASSUNTO GA ON "
   glbSQL = glbSQL & "  GA.cdContaContabil = QueryContaContabil.cdContaContabil "

   ' Sums net debit minus net credit over accounts in subject groups 13, 1, 2 and 17, up to the
   ' final month, with no Audesp month extension.
   glbSQL = glbSQL & " WHERE GA.cdGrupoAssunto IN(" & 13 & "," & 1 & "," & 2 & "," & 17 & ")"

   glbSQL = glbSQL & " AND SaldoContaContabil.dtMesMovimento <= " & Val(glfDtMesFinal)

   If Not InInt(0, glfUGRPPS) Then
      glbSQL = glbSQL & " AND SaldoContaContabil.cdUnidadeGestora NOT IN (" & glfUGRPPS & ") "
   End If

   If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SomenteLeitura, glbPlataforma, snpRelatorio) Then Exit Sub
   Do Until snpRelatorio.EOF
      If glbRelatorioCancelado Then Exit Do
      locSaldoLiquidoDivida = locSaldoLiquidoDivida + If(IsNull(snpRelatorio("saldo").Value), 0, (snpRelatorio("saldo").Value))
      snpRelatorio.MoveNext
   Loop

   snpRelatorio.Close

   'Obrigações de Exercicios Anteriores(4 Quadrimestres )
   'Compensado da Dívida Consolidada no RGF 2000
   glbSQL = "SELECT SUM(vlCredito - vlDebito) AS SaldoQuadrimestre1 "
   glbSQL = glbSQL & " FROM SaldoContaContabil, RelLRFDividaConsol "
   glbSQL = glbSQL & " WHERE SaldoContaContabil.cdContaContabil = RelLRFDividaConsol.cdContaContabil "
   glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(glfDtMesFinal)
   glbSQL = glbSQL & " AND idTipo = 2 AND idNivel = 1 "
   glbSQL = glbSQL & " AND idPoder IN (1,2) "

   If Not InInt(0, glfUGRPPS) Then
      glbSQL = glbSQL & " AND SaldoContaContabil.cdUnidadeGestora NOT IN (" & glfUGRPPS & ") "
   End If
   glbSQL = glbSQL & " GROUP BY idTipo, idNivel "

   ' No recordset argument is passed here, so the result is read from glbSnapShot. The
   ' credit-minus-debit total for idTipo 2, idNivel 1 and powers 1 and 2 is subtracted from the
   ' deductions.
   If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then Exit Sub
   Do Until glbSnapShot.EOF
      locSaldoLiquidoDivida = locSaldoLiquidoDivida - If(IsNull(glbSnapShot("SaldoQuadrimestre1").Value), 0, (glbSnapShot("SaldoQuadrimestre1").Value))
      glbSnapShot.MoveNext
   Loop
   glbSnapShot.Close

   'Restos a Pagar Não Processados de Exercicios Anteriores
   Call sugCalculaRestosAPagarProcessados(9999, CInt(glbExercicio), glfDtMesInicial, Val(glfDtMesFinal), False, RESTOS_A_PAGAR_EXERCICIOS_ANTERIORES, locSaldoRestosAPagar, locSaldoRestosAux1, locSaldoRestosAux2, locSaldoRestosAux3)
   ' locSaldoPrecatorios starts at 0, so after this line it equals the restos a pagar result,
   ' before the precatório value is subtracted.
   locSaldoPrecatorios = locSaldoPrecatorios + locSaldoRestosAPagar

   'Subtrair os Precatórios
   locSaldoPrecatorios = locSaldoPrecatorios - funRetornaValorPrecatorios(glfDtMesFinal, PrecatoriosEAnteriores, 0)

   ' If the net deduction is negative, both parts are zeroed. For example, deductions of 300
   ' against 500 give -200, and the gross debt is then printed unchanged.
   If (locSaldoLiquidoDivida - locSaldoPrecatorios) < 0 Then
      locSaldoLiquidoDivida = 0
      locSaldoPrecatorios = 0
   End If

   'IMPRIMIR CABECALHO ...
   subXLSPulaLinha(1, locLinhaXLS)
   Call subXLSImprimeCelula("DÍVIDA CONSOLIDADA", locLinhaXLS, 1, "C", 8, 1, "", 0, 15, "", 0, "", False, 0, "")
   Call subXLSImprimeCelula("VALOR", locLinhaXLS, 2, "C", 8, 1, "", 0, 15, "", 0, "", False, 0, "")
   Call subXLSImprimeCelula("% SOBRE A RCL", locLinhaXLS, 3, "C", 8, 1, "", 0, 15, "", 0, "", False, 0, "")
   subXLSPulaLinha(1, locLinhaXLS)
   ' The row was already advanced, so locLinhaXLS - 1 targets the header just written and gives it
   ' grid borders.
   Call supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 3, DPP_GRADE, 0, 0, DPP_LINHA, 0, 0, 0, 0)

   Call subXLSImprimeCelula("Dívida Consolidada Líquida", locLinhaXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "50")
   If locDividaConsolidada = 0 Then
      Call subXLSImprimeCelula("-", locLinhaXLS, 2, "C", 8, 0, "", 0, 0, "", 0, "", False, 0, "")
      Call subXLSImprimeCelula("-", locLinhaXLS, 3, "C", 8, 0, "", 0, 0, "", 0, "", False, 0, "")
   Else
      ' When the net deduction is positive it is subtracted from the debt. For example, 1,000 -
      ' 300 = 700 is printed divided by locValor, and with revenue totalling 7,000 the percentage
      ' is 700 / 7,000 × 100 = 10.
      If (locSaldoLiquidoDivida - locSaldoPrecatorios) > 0 Then
         Call subXLSImprimeCelula((locDividaConsolidada - (locSaldoLiquidoDivida - locSaldoPrecatorios)) / locValor, locLinhaXLS, 2, "D", 8, 0, "", 0, 0, "", locMascaraXLS, "", False, 0, "")
         ' The zero check on the summed revenue avoids a division by zero; a dash is printed in
         ' its place.
         If (locVlReceitaAnt + locVlReceitaAtu) <> 0 Then
            Call subXLSImprimeCelula(((locDividaConsolidada - (locSaldoLiquidoDivida - locSaldoPrecatorios)) / (locVlReceitaAnt + locVlReceitaAtu)) * 100, locLinhaXLS, 3, "D", 8, 0, "", 0, 0, "", XLS_PERCENTUAL, "", False, 0, "")
         Else
            Call subXLSImprimeCelula("-", locLinhaXLS, 3, "C", 8, 0, "", 0, 0, "", 0, "", False, 0, "")
         End If
      Else
         ' Reached when the net deduction is exactly zero, including after the clamp, so the full
         ' consolidated debt is shown.
         Call subXLSImprimeCelula(locDividaConsolidada / locValor, locLinhaXLS, 2, "D", 8, 0, "", 0, 0, "", locMascaraXLS, "", False, 0, "")
         If (locVlReceitaAnt + locVlReceitaAtu) <> 0 Then
            Call subXLSImprimeCelula((locDividaConsolidada / (locVlReceitaAnt + locVlReceitaAtu)) * 100, locLinhaXLS, 3, "D", 8, 0, "", 0, 0, "", XLS_PERCENTUAL, "", False, 0, "")
         Else
            Call subXLSImprimeCelula("-", locLinhaXLS, 3, "C", 8, 0, "", 0, 0, "", 0, "", False, 0, "")
         End If
      End If
   
   End If
        
   subXLSPulaLinha(1, locLinhaXLS)
   Call supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 3, DPP_SEMBORDAS, 0, 0, DPP_LINHA, 0, 0, 0, 0)


   Call subXLSImprimeCelula("Limite Definido por Resolução do Senado Federal", locLinhaXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "60")

   'calculo para Limite definido por Resolução do Senado 
   glbSQL = "SELECT pcIndice FROM RelLRFGestaoFiscalIndice "
   ' Percentages for cdConta 3 and 4 are summed; type 1 institutions take powers below 3, and the
   ' others take power 3 only.
   glbSQL = glbSQL & "WHERE cdConta BETWEEN 3 AND 4 "
   If glbTipoInstituicao = 1 Then 'Estadual
       glbSQL = glbSQL & "AND idPoder < 3 "
   Else
       glbSQL = glbSQL & "AND idPoder = 3"
   End If
   If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then Exit Sub
   Do Until glbSnapShot.EOF
      locPercentual = locPercentual + glbSnapShot("pcIndice").Value
      glbSnapShot.MoveNext
   Loop
   glbSnapShot.Close()

   locVlCalculo1 = 0
   ' The limit is the revenue sum times the percentage over 100. For example, 7,000 × 120 / 100 =
   ' 8,400, which is printed scaled by locValor while the percentage itself is printed unscaled.
   If (locVlReceitaAnt + locVlReceitaAtu) <> 0 And locPercentual <> 0 Then
      locVlCalculo1 = (((locVlReceitaAnt + locVlReceitaAtu) * locPercentual) / 100)
   End If
   Call subXLSImprimeCelula(locVlCalculo1 / locValor, locLinhaXLS, 2, "D", 8, 0, "", 0, 0, "", locMascaraXLS, "", False, 0, "")
   Call subXLSImprimeCelula(locPercentual, locLinhaXLS, 3, "D", 8, 0, "", 0, 0, "", XLS_PERCENTUAL, "", False, 0, "")

   subXLSPulaLinha(1, locLinhaXLS)
   ' The limit row gets a top border, and one more blank line is added after the block.
   Call supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 3, DPP_TOPO, 0, 0, DPP_LINHA, 0, 0, 0, 0)
   subXLSPulaLinha(1, locLinhaXLS)

End Sub

End Class
