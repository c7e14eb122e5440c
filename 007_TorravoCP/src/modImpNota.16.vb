' Computes the value of one configured field of a printed note, choosing a formula by the field
' code in snpConfiguracaoFormulario("cdCampoGerador"), the form id paridFormulario and the
' movement type in snpMovimento. MontaValores first calls PreencheRetencoes and, for form 3, loads
' a commitment summary into a DTO. For a movement with an expense code and a matching or zero
' year, it also derives the available balance locvlAtualSaldo from the sums in snpSaldoDespesa.
' Each field branch then combines that balance, the totals in snpValoresEmpenho or an extra query,
' and writes to locvlCampo, locDsConstante or locdtCampo. Those three live outside the function
' and are not cleared here, so a branch that assigns nothing leaves the previous value. The
' function returns True when the branch chain completes and False when a query or the summary load
' fails.
Imports System.Math
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic

Imports VBLibrary.SUConverte
Imports VBLibrary.SUErro
Imports VBLibrary.SUDAO
Imports VBLibrary.SUDialogo
Imports VBLibrary.SUFormatacao

Imports SULibrary.modSUSQL

Imports CP.App.FuncoesGerais
Imports CP.App.FuncoesString

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.CP.Dominio

Imports VBLibrary
Imports VBLibrary.SUNumerosGerais

Imports GARMETIX.Financeira.CP.Aplicacao
Imports CP.App
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.RF.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao

Partial Module modImpNota
#Region "Seção - Regras de Negócio"

#Region "programa"
  'Seção       : Programa
  'Procedimento: MontaValores
  'Objetivo    : Monta os valores necessários para o preenchimento do formulário
  '
  'Parâmetros  : paridFormulario       - Identificador do Formulário
  '              parReemissao          - A nota está sendo emitida como reemissão
  '              parMovimentoRestos    - Imprime nota para movimentos de restos
  '
  'Retorno     : True ou False
  Public Function MontaValores(ByVal paridFormulario As Short, ByVal parReemissao As Boolean, _
                               ByVal parMovimentoRestos As Boolean) As Boolean
    Const SUB_NOME_FUNCAO As String = "MontaValores"

    ' locRST is reused by every branch that reads ValoresEmpenho or sums retention movements, and
    ' each such branch closes it again; locRSTEmpenho serves only the form 3 query under field
    ' 285, and locRSTImpostos serves only the Precatorio lookup.
    Dim locRST As DAORecordset = Nothing
    Dim locRSTEmpenho As DAORecordset = Nothing
    Dim locRSTImpostos As DAORecordset = Nothing

    ' Each branch builds its own query here by concatenating values from snpMovimento. String keys
    ' such as nrEmpenho are quoted with any embedded single quote doubled, and numeric keys are
    ' inserted as they stand.
    Dim lorComandoSQL As String = ""

    ' Runs unconditionally before anything else, ahead of every branch that reads locRetencoes or
    ' locTotalRetencoes.
    Call PreencheRetencoes()

    ' Every Exit Function below, and the jump to Final, leaves this False. True is set only after
    ' the branch chain completes, or on the early return when no Precatorio row is found.
    MontaValores = False

    ' These sums stay 0 unless the expense block below runs. Fields 280 to 284 read them directly,
    ' so for a movement without an expense code or from another year they print 0. The only other
    ' place that sets locvlAtualSaldo is the item lookup for form 8 reissues.
    Dim locvlAtualSaldo As Decimal = 0
    Dim locSomaReserva As Decimal = 0
    Dim locSomaOrcado As Decimal = 0
    Dim locSomaSuplementado As Decimal = 0
    Dim locSomaReducao As Decimal = 0
    Dim locSomaEmpenhado As Decimal = 0
    Dim locSomaAnulado As Decimal = 0
    Dim locSomaBloquearSaldo As Decimal = 0
    Dim locSomaPrevista As Decimal = 0
    Dim locSomaArrecadada As Decimal = 0

    ' Only form 3 fills these objects, and locSaldoEmpenhoDTO is read only inside form 3 branches
    ' (fields 279, 291, 293 and 294).
    Dim locResumoEmpenhoSRV As New SaldoEmpenhoSRV()
    Dim locEmpenhoDTO As New EmpenhoDTO()
    Dim locSaldoEmpenhoDTO As New SaldoEmpenhoDTO()

    ' For form 3, CarregaValores summarises into locSaldoEmpenhoDTO the commitment identified by
    ' unit, number, year, sub-commitment sequence and idEmpenho. When locAbriuOrdemPagto is set,
    ' the position is limited to the payment order's dtEmissaoOP.
    If paridFormulario = 3 Then
      locEmpenhoDTO.cdUnidadeGestora = snpMovimento("cdUnidadeGestora").Value
      locEmpenhoDTO.nrEmpenho = snpMovimento("nrEmpenho").Value
      locEmpenhoDTO.dtAnoEmissao = snpMovimento("dtAnoEmissao").Value
      locEmpenhoDTO.nrSequenciaSubEmpenho = snpMovimento("nrSequenciaSubEmpenho").Value
      locEmpenhoDTO.idEmpenho = snpMovimento("idEmpenho").Value

      If locAbriuOrdemPagto Then
        locEmpenhoDTO.dtPosicaoAteData = snpOrdemPagto("dtEmissaoOP").Value
      End If

      ' A failed load jumps straight to Final. The function then returns False, leaves locvlCampo
      ' untouched and does not reset locDadosModificados.
      If locResumoEmpenhoSRV.CarregaValores(locEmpenhoDTO, locSaldoEmpenhoDTO) = False Then GoTo Final
    End If

    ' The balance is built only when cdDespesa is positive and dtAnoEmissao is either 0 or the
    ' year of glbDtMovimento. VB And/Or evaluate every operand, so all these fields are read even
    ' when the first test already fails.
    If snpMovimento("cdDespesa").Value > 0 And _
       (snpMovimento("dtAnoEmissao").Value = 0 Or _
       (snpMovimento("dtAnoEmissao").Value > 0 And _
        snpMovimento("dtAnoEmissao").Value = Year(glbDtMovimento))) Then
      ' Each sum read from snpSaldoDespesa treats a Null column as 0, so a missing aggregate
      ' cannot turn the balance into Null.
      locSomaReserva = If(IsNull(snpSaldoDespesa("SomaReserva").Value), 0, snpSaldoDespesa("SomaReserva").Value)

      ' Type 411 removes the movement's value from the reserved sum and type 412 adds it, the
      ' reverse of the SaldoReserva queries below, where 411 counts positive and 412 negative. For
      ' example, SomaReserva 500 with a 411 movement of 120 leaves 380.
      If snpMovimento("cdTipoMovimento").Value = 411 Then
        locSomaReserva = locSomaReserva - snpMovimento("vlMovimento").Value
      ElseIf snpMovimento("cdTipoMovimento").Value = 412 Then
        locSomaReserva = locSomaReserva + snpMovimento("vlMovimento").Value
      End If

      Dim locSomaReservaM12 As Decimal = If(IsNull(snpSaldoDespesa("SomaReservaM12").Value), 0, snpSaldoDespesa("SomaReservaM12").Value)
      locSomaOrcado = If(IsNull(snpSaldoDespesa("SomaOrcado").Value), 0, snpSaldoDespesa("SomaOrcado").Value)
      ' Suplementado is the Null-safe total of three columns: SomaSuplementado, SomaCredEsp and
      ' SomaCredExt. For example, 200 + 50 + Null gives 250.
      locSomaSuplementado = If(IsNull(snpSaldoDespesa("SomaSuplementado").Value), 0, snpSaldoDespesa("SomaSuplementado").Value) + _
                            If(IsNull(snpSaldoDespesa("SomaCredEsp").Value), 0, snpSaldoDespesa("SomaCredEsp").Value) + _
                            If(IsNull(snpSaldoDespesa("SomaCredExt").Value), 0, snpSaldoDespesa("SomaCredExt").Value)
      locSomaReducao = If(IsNull(snpSaldoDespesa("SomaReducao").Value), 0, snpSaldoDespesa("SomaReducao").Value)
      locSomaEmpenhado = If(IsNull(snpSaldoDespesa("SomaEmpenhado").Value), 0, snpSaldoDespesa("SomaEmpenhado").Value)
      locSomaBloquearSaldo = If(IsNull(snpSaldoDespesa("SomaBloqueado").Value), 0, snpSaldoDespesa("SomaBloqueado").Value)

      ' For types 430 to 432 the movement value leaves the committed sum and its vlReservado
      ' returns to the reserve. For example, SomaEmpenhado 300 with vlMovimento 80 becomes 220,
      ' and SomaReserva 100 with vlReservado 30 becomes 130.
      If snpMovimento("cdTipoMovimento").Value = 430 Or _
         snpMovimento("cdTipoMovimento").Value = 431 Or _
         snpMovimento("cdTipoMovimento").Value = 432 Then
        locSomaEmpenhado = locSomaEmpenhado - snpMovimento("vlMovimento").Value
        locSomaReserva = locSomaReserva + snpMovimento("vlReservado").Value
      End If

      locSomaAnulado = If(IsNull(snpSaldoDespesa("SomaAnulado").Value), 0, snpSaldoDespesa("SomaAnulado").Value)

      ' Type 433 works the other way round: vlMovimento is added to the committed sum and taken
      ' from the annulled sum, and vlReservado leaves the reserve.
      If snpMovimento("cdTipoMovimento").Value = 433 Then
        locSomaEmpenhado = locSomaEmpenhado + snpMovimento("vlMovimento").Value
        locSomaAnulado = locSomaAnulado - snpMovimento("vlMovimento").Value
        locSomaReserva = locSomaReserva - snpMovimento("vlReservado").Value
      End If

      ' Available balance = orçado + suplementado - redução - empenhado - reserva - bloqueado.
      ' With 1000, 250, 50, 220, 130 and 0 the result is 1000 + 250 - 50 - 220 - 130 - 0 = 850.
      locvlAtualSaldo = locSomaOrcado + _
                        locSomaSuplementado - _
                        locSomaReducao - _
                        locSomaEmpenhado - _
                        locSomaReserva - _
                        locSomaBloquearSaldo
    End If

    ' This applies only to form 8 reissues of the listed movement types, and only when the field
    ' is 276, 277, 285 or 287. In that case locvlAtualSaldo is replaced by vlUnitarioItem from the
    ' matching ItensEmpenho row. If no row matches, the balance computed above is kept.
    If paridFormulario = 8 And _
       parReemissao And _
       (snpMovimento("cdTipoMovimento").Value = 433 Or _
        snpMovimento("cdTipoMovimento").Value = 434 Or _
        snpMovimento("cdTipoMovimento").Value = 441 Or _
        snpMovimento("cdTipoMovimento").Value = 442 Or _
        (snpMovimento("cdTipoMovimento").Value = 446 And _
         snpMovimento("cdhistoricosistema").Value = 512)) And _
       (snpConfiguracaoFormulario("cdCampoGerador").Value = 276 Or _
        snpConfiguracaoFormulario("cdCampoGerador").Value = 277 Or _
        snpConfiguracaoFormulario("cdCampoGerador").Value = 285 Or _
        snpConfiguracaoFormulario("cdCampoGerador").Value = 287) Then

      lorComandoSQL = "Select * From ItensEmpenho Where cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value & _
                      " And dtAnoEmissao = " & snpMovimento("dtAnoEmissao").Value
      lorComandoSQL = lorComandoSQL & " And nrEmpenho = '" & Replace(snpMovimento("nrEmpenho").Value & "", "'", "''") & "'"
      lorComandoSQL = lorComandoSQL & " And nrSequenciaSubempenho = " & snpMovimento("nrSequenciaSubEmpenho").Value
      lorComandoSQL = lorComandoSQL & " And idEmpenho = 1 And nrSequenciaItens <> 0"

      ' VB gives And priority over Or, so this test reads: 433, or (446 with cdhistoricosistema
      ' 512), or 441. Those types use idItem 2. The remaining types admitted by the outer test,
      ' 434 and 442, use idItem 3.
      If snpMovimento("cdTipoMovimento").Value = 433 Or _
         snpMovimento("cdTipoMovimento").Value = 446 And snpMovimento("cdhistoricosistema").Value = 512 Or _
         snpMovimento("cdTipoMovimento").Value = 441 _
          Then
        lorComandoSQL = lorComandoSQL & " And idItem = 2"
      Else
        lorComandoSQL = lorComandoSQL & " And idItem = 3"
      End If

      ' The row is tied to this movement through nrSequenciaMovimento and to the fixed nrItem
      ' 100000.
      lorComandoSQL = lorComandoSQL & " And nrSequenciaMovimento = " & snpMovimento("nrSequencia").Value
      lorComandoSQL = lorComandoSQL & " And nrItem = " & 100000

      ' A failed query returns False at once, so both the balance override and all field branches
      ' are skipped.
      If Not supCreateRecordset(lorComandoSQL, , glbDatabaseMvto, _
                                glbDatabaseMvtoODBC) Then Exit Function

      ' An empty result keeps the balance computed from snpSaldoDespesa.
      If glbSnapShot.EOF = False Then
        locvlAtualSaldo = glbSnapShot("vlUnitarioItem").Value
      End If

      glbSnapShot.Close()
    End If

    ' Field 276. Form 8 handles types 433 (and 446 with 512) and 441, form 1 handles types 430 to
    ' 432 and 440, and form 4 handles 411 and the rest. Any other form assigns nothing.
    If snpConfiguracaoFormulario("cdCampoGerador").Value = 276 Then 'Reservado + Reforco
      If paridFormulario = 8 Then
        If snpMovimento("cdTipoMovimento").Value = 433 Or _
           (snpMovimento("cdTipoMovimento").Value = 446 And _
            snpMovimento("cdhistoricosistema").Value = 512) Then

          ' When the movement carried a reserved amount, its value is taken off the balance;
          ' otherwise the balance is used as it is. For example, 850 - 80 = 770.
          If snpMovimento("vlReservado").Value > 0 Then
            locvlCampo = locvlAtualSaldo - snpMovimento("vlMovimento").Value
          Else
            locvlCampo = locvlAtualSaldo
          End If

          ' SaldoReserva nets the earlier 411 and 412 movements for the same unit and expense. 411
          ' values count positive, 412 values count negative, and only rows with a lower
          ' nrSequencia are included. For example, earlier 411s of 500 and 200 and a 412 of 150
          ' give 550, which is then added to the field.
          lorComandoSQL = "SELECT SUM(iif(cdTipoMovimento = 411,vlMovimento,vlMovimento * -1)) as SaldoReserva "
          lorComandoSQL = lorComandoSQL & "FROM Movimento "
          lorComandoSQL = lorComandoSQL & "WHERE cdTipoMovimento IN (411,412)"
          lorComandoSQL = lorComandoSQL & " AND cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value & _
                                          " And cdDespesa = " & snpMovimento("cdDespesa").Value
          lorComandoSQL = lorComandoSQL & " AND nrSequencia < " & snpMovimento("nrSequencia").Value

          If Not supCreateRecordset(lorComandoSQL, , glbDatabaseMvto, _
                                    glbDatabaseMvtoODBC) Then Exit Function

          ' SUM over no rows yields Null, which is taken as 0 here.
          If glbSnapShot.EOF = False Then
            locvlCampo = locvlCampo + If(IsNull(glbSnapShot("SaldoReserva").Value), 0, glbSnapShot("SaldoReserva").Value)
          End If

          glbSnapShot.Close()
        ElseIf snpMovimento("cdTipoMovimento").Value = 441 Then
          ' A reissue shows the balance. Otherwise the field is empenhado - (anulado + reserva),
          ' for example 1000 - (100 + 50) = 850.
          If parReemissao Then
            locvlCampo = locvlAtualSaldo
          Else
            locvlCampo = (snpValoresEmpenho("vlEmpenhado").Value - _
                          (snpValoresEmpenho("vlAnulado").Value + _
                           snpValoresEmpenho("vlReserva").Value))
          End If
        End If
      ElseIf paridFormulario = 1 Then
        ' Types 430 to 432 show the balance. For type 440, a reissue reads the stored
        ' vlSaldoDotacao, while a first issue recomputes the value from ValoresEmpenho.
        If snpMovimento("cdTipoMovimento").Value = 430 Or _
           snpMovimento("cdTipoMovimento").Value = 431 Or _
           snpMovimento("cdTipoMovimento").Value = 432 Then
          locvlCampo = locvlAtualSaldo
        ElseIf snpMovimento("cdTipoMovimento").Value = 440 Then
          If parReemissao Then
            locvlCampo = snpValoresEmpenho("vlSaldoDotacao").Value
          Else
            ' The query reads the ValoresEmpenho row with nrSequenciaSubempenho = 0 for this
            ' commitment, whatever the movement's own sub-commitment sequence is.
            lorComandoSQL = "Select * From ValoresEmpenho "
            lorComandoSQL = lorComandoSQL & "Where cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value
            lorComandoSQL = lorComandoSQL & " And dtAnoEmissao = " & snpMovimento("dtAnoEmissao").Value
            lorComandoSQL = lorComandoSQL & " And nrEmpenho =  '" & Replace(snpMovimento("nrEmpenho").Value & "", "'", "''") & "'" & _
                                            " And nrSequenciaSubempenho = 0"

            If Not supCreateRecordset(lorComandoSQL, , glbDatabaseMvto, _
                                      glbDatabaseMvtoODBC, , , locRST) Then Exit Function

            ' The field is (empenhado - anulado) - (liquidado - vlMovimento); with 1000, 100, 400
            ' and 150 it is 900 - 250 = 650. If no row exists, locvlCampo keeps its earlier value.
            If locRST.EOF = False Then
              'EEM 987
              locvlCampo = (locRST("vlEmpenhado").Value - locRST("vlAnulado").Value) - _
                           (locRST("vlLiquidado").Value - snpMovimento("vlMovimento").Value)
            End If

            locRST.Close()
          End If
        End If
      ElseIf paridFormulario = 4 Then
        ' Here cdDespesa is taken from snpReservaSaldo, not snpMovimento. The net earlier reserve
        ' is added to vlSaldoAnteriorDespesa, for example 2000 + 550 = 2550.
        If snpMovimento("cdTipoMovimento").Value = 411 Then
          lorComandoSQL = "SELECT SUM(iif(cdTipoMovimento = 411,vlMovimento,vlMovimento * -1)) as SaldoReserva "

          lorComandoSQL = lorComandoSQL & "FROM Movimento "
          lorComandoSQL = lorComandoSQL & "WHERE cdTipoMovimento IN (411,412)"
          lorComandoSQL = lorComandoSQL & " AND cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value & _
                                          " And cdDespesa = " & snpReservaSaldo("cdDespesa").Value
          lorComandoSQL = lorComandoSQL & " AND nrSequencia < " & snpMovimento("nrSequencia").Value

          If Not supCreateRecordset(lorComandoSQL, , glbDatabaseMvto, _
                                    glbDatabaseMvtoODBC) Then Exit Function

          If glbSnapShot.EOF = False Then
            locvlCampo = snpReservaSaldo("vlSaldoAnteriorDespesa").Value + _
                          If(IsNull(glbSnapShot("SaldoReserva").Value), 0, glbSnapShot("SaldoReserva").Value)
          End If

          glbSnapShot.Close()
        Else
          ' Form 4 movements of any type other than 411 show the amount reserved on the movement
          ' itself.
          locvlCampo = snpMovimento("vlReservado").Value
        End If
      End If
    ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 277 Then '_Saldo_Reserva
      If paridFormulario = 8 Then
        If snpMovimento("cdTipoMovimento").Value = 433 Or _
           (snpMovimento("cdTipoMovimento").Value = 446 And _
            snpMovimento("cdhistoricosistema").Value = 512) Then

          ' This mirrors field 276 the other way round. With a reserved amount the balance is
          ' shown as it is; otherwise vlMovimento is added back. After that, the net earlier
          ' reserve from the query is added.
          If snpMovimento("vlReservado").Value > 0 Then
            locvlCampo = locvlAtualSaldo
          Else
            locvlCampo = locvlAtualSaldo + snpMovimento("vlMovimento").Value
          End If

          lorComandoSQL = "SELECT SUM(iif(cdTipoMovimento = 411,vlMovimento,vlMovimento * -1)) as SaldoReserva "
          lorComandoSQL = lorComandoSQL & "FROM Movimento "
          lorComandoSQL = lorComandoSQL & "WHERE cdTipoMovimento IN (411,412)"
          lorComandoSQL = lorComandoSQL & " AND cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value & _
                                          " And cdDespesa = " & snpMovimento("cdDespesa").Value
          lorComandoSQL = lorComandoSQL & " AND nrSequencia < " & snpMovimento("nrSequencia").Value

          If Not supCreateRecordset(lorComandoSQL, , glbDatabaseMvto, _
                                    glbDatabaseMvtoODBC) Then Exit Function

          If glbSnapShot.EOF = False Then
            locvlCampo = locvlCampo + If(IsNull(glbSnapShot("SaldoReserva").Value), 0, glbSnapShot("SaldoReserva").Value)
          End If

          glbSnapShot.Close()
        ElseIf snpMovimento("cdTipoMovimento").Value = 441 Or _
           snpMovimento("cdTipoMovimento").Value = 442 Then
          ' A reissue shifts the balance by the movement: type 441 subtracts it and type 442 adds
          ' it.
          If parReemissao Then
            If snpMovimento("cdTipoMovimento").Value = 441 Then
              locvlCampo = locvlAtualSaldo - snpMovimento("vlMovimento").Value
            Else
              locvlCampo = locvlAtualSaldo + snpMovimento("vlMovimento").Value
            End If
          Else
            If snpMovimento("cdTipoMovimento").Value = 441 Then
              ' For 441 the movement is taken out of the deduction, for example 1000 - (100 + 50 -
              ' 30) = 880. For 442 it is added to the deduction: 1000 - (100 + 50 + 30) = 820.
              locvlCampo = snpValoresEmpenho("vlEmpenhado").Value - _
                           (snpValoresEmpenho("vlAnulado").Value + _
                            snpValoresEmpenho("vlReserva").Value - _
                            snpMovimento("vlMovimento").Value)
            Else
              locvlCampo = (snpValoresEmpenho("vlEmpenhado").Value - _
                            (snpValoresEmpenho("vlAnulado").Value + _
                             snpValoresEmpenho("vlReserva").Value + _
                             snpMovimento("vlMovimento").Value))
            End If
          End If
        End If
      ElseIf paridFormulario = 1 Then
        If snpMovimento("cdTipoMovimento").Value = 430 Or _
           snpMovimento("cdTipoMovimento").Value = 431 Or _
           snpMovimento("cdTipoMovimento").Value = 432 Then
          ' The field is the balance less this movement, for example 850 - 80 = 770.
          locvlCampo = locvlAtualSaldo - snpMovimento("vlMovimento").Value
        ElseIf snpMovimento("cdTipoMovimento").Value = 440 Then
          If parReemissao Then
            locvlCampo = snpValoresEmpenho("vlSaldoDotacao").Value - _
                         snpMovimento("vlMovimento").Value
          Else
            lorComandoSQL = "Select * From ValoresEmpenho "
            lorComandoSQL = lorComandoSQL & "Where cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value
            lorComandoSQL = lorComandoSQL & " And dtAnoEmissao = " & snpMovimento("dtAnoEmissao").Value
            lorComandoSQL = lorComandoSQL & " And nrEmpenho =  '" & Replace(snpMovimento("nrEmpenho").Value & "", "'", "''") & "'" & _
                                            " And nrSequenciaSubempenho = 0"

            If Not supCreateRecordset(lorComandoSQL, , glbDatabaseMvto, _
                                      glbDatabaseMvtoODBC, , , locRST) Then Exit Function

            ' Unlike field 276, the movement value is not added back here, so the field is (1000 -
            ' 100) - 400 = 500. With no row, locvlCampo is left as it was.
            If locRST.EOF = False Then
              'EEM 987
              locvlCampo = (locRST("vlEmpenhado").Value - locRST("vlAnulado").Value) - _
                           locRST("vlLiquidado").Value
            End If

            locRST.Close()
          End If
        End If
      ElseIf paridFormulario = 4 Then
        ' Same computation as in field 276 for form 4: type 411 adds the net earlier reserve to
        ' vlSaldoAnteriorDespesa, and other types show vlReservado.
        If snpMovimento("cdTipoMovimento").Value = 411 Then
          lorComandoSQL = "SELECT SUM(iif(cdTipoMovimento = 411,vlMovimento,vlMovimento * -1)) as SaldoReserva "
          lorComandoSQL = lorComandoSQL & "FROM Movimento "
          lorComandoSQL = lorComandoSQL & "WHERE cdTipoMovimento IN (411,412)"
          lorComandoSQL = lorComandoSQL & " AND cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value & _
                                          " And cdDespesa = " & snpReservaSaldo("cdDespesa").Value
          lorComandoSQL = lorComandoSQL & " AND nrSequencia < " & snpMovimento("nrSequencia").Value

          If Not supCreateRecordset(lorComandoSQL, , glbDatabaseMvto, _
                                    glbDatabaseMvtoODBC) Then Exit Function

          If glbSnapShot.EOF = False Then
            locvlCampo = snpReservaSaldo("vlSaldoAnteriorDespesa").Value + _
                         If(IsNull(glbSnapShot("SaldoReserva").Value), 0, glbSnapShot("SaldoReserva").Value)
          End If

          glbSnapShot.Close()
        Else
          locvlCampo = snpMovimento("vlReservado").Value
        End If
      End If
    ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 278 Then '_Empenhado
      ' Field 278 assigns only for idEmpenho 1; any other idEmpenho leaves locvlCampo untouched.
      If snpMovimento("idEmpenho").Value = 1 Then
        locvlCampo = snpValoresEmpenho("vlLiquidado").Value
      End If
    ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 279 Then '_ALiquidar
      ' For form 3, idEmpenho 2 prints 0 and any other idEmpenho takes ValorALiquidar from the
      ' summary DTO. Other forms with idEmpenho 1 compute (empenhado - (anulado + reserva)) -
      ' liquidado, for example 1000 - 150 - 400 = 450.
      If paridFormulario = 3 Then
        If snpMovimento("idEmpenho").Value = 2 Then
          locvlCampo = 0
        Else
          locvlCampo = locSaldoEmpenhoDTO.ValorALiquidar
        End If
      ElseIf snpMovimento("idEmpenho").Value = 1 Then
        'Copiando o cálculo da reimpressão.

        locvlCampo = (snpValoresEmpenho("vlEmpenhado").Value - _
                      (snpValoresEmpenho("vlAnulado").Value + snpValoresEmpenho("vlReserva").Value)) - _
                      snpValoresEmpenho("vlLiquidado").Value
      End If
    ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 280 Then '_DotacaoSaldo
      ' Form 5 shows the movement value. Form 8 types 433 (and 446 with 512) read vlSaldoDotacao.
      ' Every other form falls through to the expense sums.
      If paridFormulario = 5 Then
        locvlCampo = snpMovimento("vlMovimento").Value
      ElseIf paridFormulario = 8 And _
             (snpMovimento("cdTipoMovimento").Value = 433 Or _
              (snpMovimento("cdTipoMovimento").Value = 446 And _
               snpMovimento("cdhistoricosistema").Value = 512)) Then
        locvlCampo = snpValoresEmpenho("vlSaldoDotacao").Value
      Else
        ' Only sub-commitment sequence 0 gets the value. locSomaOrcado is 0 when the expense block
        ' did not run.
        If snpMovimento("nrSequenciaSubEmpenho").Value = 0 Then
          locvlCampo = locSomaOrcado
        End If
      End If
    ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 281 Then '_Orcado
      ' As with field 280, only sub-commitment sequence 0 is filled, here from the three-column
      ' suplementado total.
      If snpMovimento("nrSequenciaSubEmpenho").Value = 0 Then
        locvlCampo = locSomaSuplementado
      End If
    ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 282 Then '_Suplementado
      ' Shows the reduction sum, again only for sub-commitment sequence 0.
      If snpMovimento("nrSequenciaSubEmpenho").Value = 0 Then
        locvlCampo = locSomaReducao
      End If
    ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 283 Then '_Dotacao_Atualiz
      ' Form 10 with type 440, and any form 11 movement, show vlEmpenhado. Form 1 with type 440
      ' shows vlEmpenhado less the movement.
      If (paridFormulario = 10 And _
          snpMovimento("cdTipoMovimento").Value = 440) Or _
         paridFormulario = 11 Then
        locvlCampo = snpValoresEmpenho("vlEmpenhado").Value
      ElseIf (paridFormulario = 1 And snpMovimento("cdTipoMovimento").Value = 440) Then
        locvlCampo = snpValoresEmpenho("vlEmpenhado").Value - snpMovimento("vlMovimento").Value
      Else
        ' The default is (orçado + suplementado) - redução, for example 1000 + 250 - 50 = 1200.
        locvlCampo = (locSomaOrcado + locSomaSuplementado) - locSomaReducao
      End If
    ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 284 Then '_Empenhado
      ' The default is the committed sum after the adjustments for types 430 to 433 above; forms
      ' 10, 11 and 1 can override it below.
      locvlCampo = locSomaEmpenhado
      If (paridFormulario = 10 And _
          snpMovimento("cdTipoMovimento").Value = 440) Or _
         paridFormulario = 11 Then
        locvlCampo = snpValoresEmpenho("vlEmpenhado").Value
      ElseIf paridFormulario = 1 Then
        If snpMovimento("cdTipoMovimento").Value = 430 Or _
           snpMovimento("cdTipoMovimento").Value = 431 Or _
           snpMovimento("cdTipoMovimento").Value = 432 Then
          ' Adding vlMovimento back undoes the deduction made for types 430 to 432, so the field
          ' shows SomaEmpenhado as read: 220 + 80 = 300.
          locvlCampo = locSomaEmpenhado + snpMovimento("vlMovimento").Value
        ElseIf snpMovimento("cdTipoMovimento").Value = 440 Then
          locvlCampo = snpValoresEmpenho("vlEmpenhado").Value - snpMovimento("vlMovimento").Value
        End If
      End If
    ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 285 Then '_Arrecadado
      ' Form 5 sums vlReceitaArrecadada for this unit and revenue from SaldoReceita.
      If paridFormulario = 5 Then
        lorComandoSQL = "SELECT Sum(vlReceitaArrecadada) as SomaArrecadada"
        lorComandoSQL = lorComandoSQL & " FROM SaldoReceita WHERE cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value
        ' Months are compared by number only, so every month up to the movement's month is summed;
        ' the query carries no year filter.
        lorComandoSQL = lorComandoSQL & " And cdReceita = " & snpMovimento("cdReceita").Value & _
                                        " And dtMesMovimento <= " & Month(snpMovimento("dtMovimento").Value)

        If Not supCreateRecordset(lorComandoSQL, , glbDatabaseMvto, _
                                  glbDatabaseMvtoODBC) Then Exit Function

        If glbSnapShot.EOF = False Then
          ' A revenue with idContaRedutora set shows the sum negated, so 900 becomes -900. A Null
          ' sum gives 0.
          locSomaArrecadada = If(IsNull(glbSnapShot("SomaArrecadada").Value), 0, _
                                 If(CBool(snpReceita("idContaRedutora").Value), -(glbSnapShot("SomaArrecadada").Value), glbSnapShot("SomaArrecadada").Value))
        End If

        glbSnapShot.Close()
        locvlCampo = locSomaArrecadada
      ElseIf paridFormulario = 8 Then
        If snpMovimento("cdTipoMovimento").Value = 433 Or _
           (snpMovimento("cdTipoMovimento").Value = 446 And _
            snpMovimento("cdhistoricosistema").Value = 512) Then
          ' Form 8 uses the same balance rules as field 276 but without the earlier-reserve query.
          If snpMovimento("vlReservado").Value > 0 Then
            locvlCampo = locvlAtualSaldo - snpMovimento("vlMovimento").Value
          Else
            locvlCampo = locvlAtualSaldo
          End If
        ElseIf snpMovimento("cdTipoMovimento").Value = 441 Then
          If parReemissao Then
            locvlCampo = locvlAtualSaldo
          Else
            locvlCampo = snpValoresEmpenho("vlEmpenhado").Value - _
                         (snpValoresEmpenho("vlAnulado").Value + snpValoresEmpenho("vlReserva").Value)
          End If
        End If
      ElseIf paridFormulario = 1 Then
        ' For types 430 to 432, a reissue reads the stored vlSaldoDotacao. A first issue shows the
        ' balance plus the movement's reserved amount.
        If snpMovimento("cdTipoMovimento").Value = 430 Or snpMovimento("cdTipoMovimento").Value = 431 Or snpMovimento("cdTipoMovimento").Value = 432 Then
          If parReemissao Then
            locvlCampo = snpValoresEmpenho("vlSaldoDotacao").Value
          Else
            ' For example, 850 + 30 = 880.
            locvlCampo = locvlAtualSaldo + snpMovimento("vlReservado").Value
          End If
        ElseIf snpMovimento("cdTipoMovimento").Value = 440 Then
          If parReemissao Then
            locvlCampo = snpValoresEmpenho("vlSaldoDotacao").Value
          Else
            lorComandoSQL = "Select * From ValoresEmpenho "
            lorComandoSQL = lorComandoSQL & "Where cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value
            lorComandoSQL = lorComandoSQL & " And dtAnoEmissao = " & snpMovimento("dtAnoEmissao").Value
            lorComandoSQL = lorComandoSQL & " And nrEmpenho =  '" & Replace(snpMovimento("nrEmpenho").Value & "", "'", "''") & "'" & _
                                            " And nrSequenciaSubempenho = 0"

            If Not supCreateRecordset(lorComandoSQL, , glbDatabaseMvto, _
                                      glbDatabaseMvtoODBC, , , locRST) Then Exit Function

            If locRST.EOF = False Then
              'EEM 987
              locvlCampo = (locRST("vlEmpenhado").Value - locRST("vlAnulado").Value) - _
                           (locRST("vlLiquidado").Value - snpMovimento("vlMovimento").Value)
            End If

            locRST.Close()
          End If
        End If
      ElseIf paridFormulario = 2 Then
        ' The field is debit minus credit from snpSaldoContaContabil, with each Null read as 0.
        locvlCampo = If(IsNull(snpSaldoContaContabil("SaldoDebito").Value), 0, snpSaldoContaContabil("SaldoDebito").Value) - _
                     If(IsNull(snpSaldoContaContabil("SaldoCredito").Value), 0, snpSaldoContaContabil("SaldoCredito").Value)
      ElseIf paridFormulario = 3 Then
        locvlCampo = 0
        ' For form 3 the query works over the DATAVIEW_MOVIMENTO rows dated up to and including
        ' the movement date. It adds empenhado bruto - anulado + vlEstornoAnulado, and subtracts
        ' vlLiquidadoMenosEstorno only for rows strictly before that date. Liquidations dated on
        ' the movement day therefore are not deducted. COALESCE turns an empty set into 0.
        lorComandoSQL = "SELECT COALESCE(SUM(vlEmpenhadoBruto - vlAnulado + vlEstornoAnulado - "

        lorComandoSQL = lorComandoSQL & "           CASE WHEN dtMovimento < " & funSQLAjustaData_SQLSemConversao(snpMovimento("dtMovimento").Value) & " THEN vlLiquidadoMenosEstorno ELSE 0 END)"
        lorComandoSQL = lorComandoSQL & "       ,0) vlEmpenhado"
        lorComandoSQL = lorComandoSQL & "  FROM DATAVIEW_MOVIMENTO"
        lorComandoSQL = lorComandoSQL & " WHERE idEmpenho = " & snpMovimento("idEmpenho").Value & _
                                        " And dtAnoEmissao = " & snpMovimento("dtAnoEmissao").Value
        lorComandoSQL = lorComandoSQL & " AND nrEmpenho = " & funSQLAjustaString_SQLSemConversao(snpMovimento("nrEmpenho").Value)
        lorComandoSQL = lorComandoSQL & " AND NrSequenciaSubempenho = " & snpMovimento("nrSequenciaSubEmpenho").Value
        lorComandoSQL = lorComandoSQL & " AND cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value
        lorComandoSQL = lorComandoSQL & " AND dtMovimento <= " & funSQLAjustaData_SQLSemConversao(snpMovimento("dtMovimento").Value)

        If Not supCreateRecordset(lorComandoSQL, TpDB_NaoGerarLog, glbDatabaseMvto, _
                                  glbDatabaseMvtoODBC, , , locRSTEmpenho) Then Exit Function

        If locRSTEmpenho.EOF = False Then
          locvlCampo = locRSTEmpenho("vlEmpenhado").Value
        End If

        locRSTEmpenho.Close()
      ElseIf paridFormulario = 4 Then
        ' A reissue of type 411 shows vlSaldoAnteriorDespesa and other reissues show vlReservado.
        ' A first issue shows the computed balance.
        If parReemissao Then
          If snpMovimento("cdTipoMovimento").Value = 411 Then
            locvlCampo = snpReservaSaldo("vlSaldoAnteriorDespesa").Value
          Else
            locvlCampo = snpMovimento("vlReservado").Value
          End If
        Else
          locvlCampo = locvlAtualSaldo
        End If
      End If
    ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 286 Then '_EM_LIQUIDACAO
      ' idEmpenho 0, and forms 2, 8, 9, 10 and 11, take the movement value whatever the type. Form
      ' 1 does so only for types 430 to 432 and 440. Remaining forms other than 5 show
      ' vlEmpenhado, while form 5 with a non-zero idEmpenho leaves locvlCampo unchanged.
      If (paridFormulario = 1 And _
          (snpMovimento("cdTipoMovimento").Value = 430 Or snpMovimento("cdTipoMovimento").Value = 431 Or snpMovimento("cdTipoMovimento").Value = 432 Or _
           snpMovimento("cdTipoMovimento").Value = 440)) Or _
         paridFormulario = 2 Or _
         snpMovimento("idEmpenho").Value = 0 Or _
         paridFormulario = 8 Or _
         paridFormulario = 9 Or _
         paridFormulario = 10 Or _
         paridFormulario = 11 Then
        locvlCampo = snpMovimento("vlMovimento").Value
      ElseIf paridFormulario <> 5 Then
        locvlCampo = snpValoresEmpenho("vlEmpenhado").Value
      End If
    ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 287 Then '_Prevista_e_Arrecadada
      ' Form 5 builds on the revenue sums read from SaldoReceita for months up to the movement's
      ' month, negated for a reducing account.
      If paridFormulario = 5 Then
        lorComandoSQL = "SELECT Sum(vlReceitaArrecadada) as SomaArrecadada"
        lorComandoSQL = lorComandoSQL & " FROM SaldoReceita WHERE cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value
        lorComandoSQL = lorComandoSQL & " And cdReceita = " & snpMovimento("cdReceita").Value & _
                                        " And dtMesMovimento <= " & Month(snpMovimento("dtMovimento").Value)

        If Not supCreateRecordset(lorComandoSQL, , glbDatabaseMvto, _
                                  glbDatabaseMvtoODBC) Then Exit Function

        If glbSnapShot.EOF = False Then
          locSomaPrevista = If(IsNull(glbSnapShot("SomaPrevista").Value), 0, _
                               If(CBool(snpReceita("idContaRedutora").Value), -(glbSnapShot("SomaPrevista").Value), glbSnapShot("SomaPrevista").Value))
          locSomaArrecadada = If(IsNull(glbSnapShot("SomaArrecadada").Value), 0, _
                                 If(CBool(snpReceita("idContaRedutora").Value), -(glbSnapShot("SomaArrecadada").Value), glbSnapShot("SomaArrecadada").Value))
        End If

        glbSnapShot.Close()

        ' Type 472 adds the movement and every other type subtracts it, giving 900 + 100 = 1000 or
        ' 900 - 100 = 800.
        If snpMovimento("cdTipoMovimento").Value = 472 Then
          locvlCampo = locSomaArrecadada + snpMovimento("vlMovimento").Value
        Else
          locvlCampo = locSomaArrecadada - snpMovimento("vlMovimento").Value
        End If
      ElseIf paridFormulario = 8 Then
        If snpMovimento("cdTipoMovimento").Value = 433 Or _
           (snpMovimento("cdTipoMovimento").Value = 446 And _
            snpMovimento("cdhistoricosistema").Value = 512) Then
          If snpMovimento("vlReservado").Value > 0 Then
            locvlCampo = locvlAtualSaldo
          Else
            locvlCampo = locvlAtualSaldo + snpMovimento("vlMovimento").Value
          End If
        ElseIf snpMovimento("cdTipoMovimento").Value = 441 Or _
           snpMovimento("cdTipoMovimento").Value = 442 Then
          If parReemissao Then
            If snpMovimento("cdTipoMovimento").Value = 441 Then
              locvlCampo = locvlAtualSaldo - snpMovimento("vlMovimento").Value
            Else
              locvlCampo = locvlAtualSaldo + snpMovimento("vlMovimento").Value
            End If
          Else
            If snpMovimento("cdTipoMovimento").Value = 441 Then
              locvlCampo = snpValoresEmpenho("vlEmpenhado").Value - _
                           (snpValoresEmpenho("vlAnulado").Value + _
                            snpValoresEmpenho("vlReserva").Value - _
                            snpMovimento("vlMovimento").Value)
            Else
              locvlCampo = (snpValoresEmpenho("vlEmpenhado").Value - _
                            (snpValoresEmpenho("vlAnulado").Value + _
                             snpValoresEmpenho("vlReserva").Value + _
                             snpMovimento("vlMovimento").Value))
            End If
          End If
        End If
      ElseIf paridFormulario = 1 Then
        If snpMovimento("cdTipoMovimento").Value = 430 Or snpMovimento("cdTipoMovimento").Value = 431 Or snpMovimento("cdTipoMovimento").Value = 432 Then
          If parReemissao Then
            locvlCampo = snpValoresEmpenho("vlSaldoDotacao").Value - snpMovimento("vlMovimento").Value
          Else
            ' The field is (balance + vlReservado) - vlMovimento, for example (850 + 30) - 80 =
            ' 800.
            locvlCampo = (locvlAtualSaldo + snpMovimento("vlReservado").Value) - snpMovimento("vlMovimento").Value
          End If
        ElseIf snpMovimento("cdTipoMovimento").Value = 440 Then
          If parReemissao Then
            locvlCampo = snpValoresEmpenho("vlSaldoDotacao").Value - snpMovimento("vlMovimento").Value
          Else
            lorComandoSQL = "Select * From ValoresEmpenho "
            lorComandoSQL = lorComandoSQL & "Where cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value
            lorComandoSQL = lorComandoSQL & " And dtAnoEmissao = " & snpMovimento("dtAnoEmissao").Value
            lorComandoSQL = lorComandoSQL & " And nrEmpenho =  '" & Replace(snpMovimento("nrEmpenho").Value & "", "'", "''") & "'" & _
                                            " And nrSequenciaSubempenho = 0"

            If Not supCreateRecordset(lorComandoSQL, , glbDatabaseMvto, _
                                      glbDatabaseMvtoODBC, , , locRST) Then Exit Function

            If locRST.EOF = False Then
              locvlCampo = (locRST("vlEmpenhado").Value - locRST("vlAnulado").Value) - _
                           locRST("vlLiquidado").Value
            End If

            locRST.Close()
          End If
        End If
      ElseIf paridFormulario = 2 Then
        ' The field is debit minus credit, each Null read as 0, plus this movement.
        locvlCampo = If(IsNull(snpSaldoContaContabil("SaldoDebito").Value), 0, snpSaldoContaContabil("SaldoDebito").Value) - _
                     If(IsNull(snpSaldoContaContabil("SaldoCredito").Value), 0, snpSaldoContaContabil("SaldoCredito").Value) + _
                     snpMovimento("vlMovimento").Value
      ElseIf paridFormulario = 3 Then
        ' When UBound6 of locRetencoes' first dimension is 0, types 440 and 443 read VlDocumento
        ' of the payment order and other types show the movement. OrElse skips the second test
        ' once the first matches.
        If VB6ArrayMethods.UBound6(locRetencoes, 1) = 0 Then
          If snpMovimento("cdTipoMovimento").Value = 440 OrElse _
             snpMovimento("cdTipoMovimento").Value = 443 Then
            locvlCampo = snpOrdemPagto("VlDocumento").Value
          Else
            locvlCampo = snpMovimento("vlMovimento").Value
          End If
        ElseIf snpMovimento("cdTipoMovimento").Value = 445 Or _
               snpMovimento("cdTipoMovimento").Value = 453 Then
          locvlCampo = snpMovimento("vlMovimento").Value
        Else
          ' Types 445 and 453 show the gross movement. Other types with retentions show it net of
          ' locTotalRetencoes, for example 1000 - 150 = 850.
          locvlCampo = snpMovimento("vlMovimento").Value - locTotalRetencoes
        End If
      ElseIf paridFormulario = 4 Then
        ' A reissue of type 411 subtracts the movement from vlSaldoAnteriorDespesa, and other
        ' reissues add it to vlReservado. A first issue shifts the balance the same way: 411
        ' subtracts and other types add.
        If parReemissao Then
          If snpMovimento("cdTipoMovimento").Value = 411 Then
            locvlCampo = snpReservaSaldo("vlSaldoAnteriorDespesa").Value - snpMovimento("vlMovimento").Value
          Else
            locvlCampo = snpMovimento("vlReservado").Value + snpMovimento("vlMovimento").Value
          End If
        Else
          If snpMovimento("cdTipoMovimento").Value = 411 Then
            locvlCampo = locvlAtualSaldo - snpMovimento("vlMovimento").Value
          Else
            locvlCampo = locvlAtualSaldo + snpMovimento("vlMovimento").Value
          End If
        End If
      Else
        ' Forms without a branch of their own get (empenhado - (anulado + reserva)) - (pago -
        ' reserva), for example 1000 - 150 - (600 - 50) = 300.
        locvlCampo = (snpValoresEmpenho("vlEmpenhado").Value - _
                     (snpValoresEmpenho("vlAnulado").Value + snpValoresEmpenho("vlReserva").Value)) - _
                     (snpValoresEmpenho("vlPago").Value - snpValoresEmpenho("vlReserva").Value)
      End If
    ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 288 Then
      ' Field 288 shows vlDesconto only for form 1 with types 430 to 432 or 440, and for forms 2
      ' and 10.
      If (paridFormulario = 1 And _
          (snpMovimento("cdTipoMovimento").Value = 430 Or snpMovimento("cdTipoMovimento").Value = 431 Or snpMovimento("cdTipoMovimento").Value = 432 Or _
           snpMovimento("cdTipoMovimento").Value = 440)) Or _
         paridFormulario = 2 Or _
         paridFormulario = 10 Then
        locvlCampo = snpValoresEmpenho("vlDesconto").Value
      End If
    ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 289 Then
      ' Types 443 and 440 subtract the movement from liquidado, and types 444 and 441 add it.
      ' Other types show liquidado only for idEmpenho 1.
      If snpMovimento("cdTipoMovimento").Value = 443 Or _
         snpMovimento("cdTipoMovimento").Value = 440 Then
        locvlCampo = snpValoresEmpenho("vlLiquidado").Value - snpMovimento("vlMovimento").Value
      ElseIf snpMovimento("cdTipoMovimento").Value = 444 Or _
             snpMovimento("cdTipoMovimento").Value = 441 Then
        locvlCampo = snpValoresEmpenho("vlLiquidado").Value + snpMovimento("vlMovimento").Value
      ElseIf snpMovimento("idEmpenho").Value = 1 Then
        locvlCampo = snpValoresEmpenho("vlLiquidado").Value
      End If
    ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 290 Then
      ' Field 290 is always printed as 0.
      locvlCampo = 0
    ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 291 Then
      ' Form 3 takes ValorPago from the summary DTO. Other forms derive paid-minus-reserve,
      ' adjusted for 445/453 and 446/454 movements and their linked retentions.
      If paridFormulario = 3 Then
        locvlCampo = locSaldoEmpenhoDTO.ValorPago
      ElseIf snpMovimento("cdTipoMovimento").Value = 445 Or _
             snpMovimento("cdTipoMovimento").Value = 453 Then
        ' The field is (pago - reserva) - vlMovimento, then less the retention movements that
        ' point to this one through nrSequenciaSistema with cdHistoricoSistema 455. For example,
        ' (600 - 50) - 100 - 40 = 410.
        locvlCampo = (snpValoresEmpenho("vlPago").Value - snpValoresEmpenho("vlReserva").Value) - _
                     snpMovimento("vlMovimento").Value

        lorComandoSQL = "Select SUM(vlMovimento) as SomaRetencao From Movimento"
        lorComandoSQL = lorComandoSQL & " Where cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value
        lorComandoSQL = lorComandoSQL & " And nrSequenciaSistema = " & snpMovimento("nrSequencia").Value
        lorComandoSQL = lorComandoSQL & " And cdHistoricoSistema = 455"

        ' inMovimentoRestos is matched as -1 when parMovimentoRestos is True and as 0 otherwise.
        If parMovimentoRestos Then
          lorComandoSQL = lorComandoSQL & " AND inMovimentoRestos = -1"
        Else
          lorComandoSQL = lorComandoSQL & " AND inMovimentoRestos = 0"
        End If

        ' Unlike the other query failures, this one also closes snpConfiguracaoFormulario before
        ' returning False.
        If Not supCreateRecordset(lorComandoSQL, , glbDatabaseMvto, _
                                  glbDatabaseMvtoODBC, , , locRST) Then
          snpConfiguracaoFormulario.Close()
          Exit Function
        End If

        If locRST.EOF = False Then
          locvlCampo = locvlCampo - If(IsNull(locRST("SomaRetencao").Value), 0, locRST("SomaRetencao").Value)
        End If

        locRST.Close()
      ElseIf snpMovimento("cdTipoMovimento").Value = 446 Or _
             snpMovimento("cdTipoMovimento").Value = 454 Then
        ' This is the mirror of the 445/453 case with cdHistoricoSistema 456, and the movement and
        ' retentions are added: (600 - 50) + 100 + 40 = 690.
        locvlCampo = (snpValoresEmpenho("vlPago").Value - snpValoresEmpenho("vlReserva").Value) + _
                     snpMovimento("vlMovimento").Value

        lorComandoSQL = "Select SUM(vlMovimento) as SomaRetencao From Movimento"
        lorComandoSQL = lorComandoSQL & " Where cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value
        lorComandoSQL = lorComandoSQL & " And nrSequenciaSistema = " & snpMovimento("nrSequencia").Value
        lorComandoSQL = lorComandoSQL & " And cdHistoricoSistema = 456"

        If parMovimentoRestos Then
          lorComandoSQL = lorComandoSQL & " AND inMovimentoRestos = -1"
        Else
          lorComandoSQL = lorComandoSQL & " AND inMovimentoRestos = 0"
        End If

        If Not supCreateRecordset(lorComandoSQL, , glbDatabaseMvto, _
                                  glbDatabaseMvtoODBC, , , locRST) Then
          snpConfiguracaoFormulario.Close()
          Exit Function
        End If

        If locRST.EOF = False Then
          locvlCampo = locvlCampo + If(IsNull(locRST("SomaRetencao").Value), 0, locRST("SomaRetencao").Value)
        End If

        locRST.Close()
      ElseIf paridFormulario <> 5 Then
        ' Any other type shows pago - reserva, except on form 5, which leaves locvlCampo
        ' unchanged.
        locvlCampo = snpValoresEmpenho("vlPago").Value - snpValoresEmpenho("vlReserva").Value
      End If
    ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 292 Then
      ' Field 292 is filled only for form 3. Types 445 and 453 show the movement, an opened
      ' payment order shows its VlDocumento, and any other case shows the movement.
      If paridFormulario = 3 Then
        If snpMovimento("cdTipoMovimento").Value = 445 Or _
           snpMovimento("cdTipoMovimento").Value = 453 Then
          locvlCampo = snpMovimento("vlMovimento").Value
        ElseIf locAbriuOrdemPagto Then
          ' When the opened payment order has no current row, locvlCampo keeps its earlier value.
          If Not snpOrdemPagto.EOF Then
            locvlCampo = snpOrdemPagto("VlDocumento").Value
          End If
        Else
          locvlCampo = snpMovimento("vlMovimento").Value
        End If
      End If
    ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 293 Then
      ' Form 3 takes ValorAPagar from the DTO, and form 5 recomputes the revenue sums. Form 12 and
      ' all remaining forms read snpValoresEmpenho.
      If paridFormulario = 3 Then
        locvlCampo = locSaldoEmpenhoDTO.ValorAPagar
      ElseIf paridFormulario = 5 Then
        lorComandoSQL = "SELECT Sum(vlReceitaPrevista) as SomaPrevista, Sum(vlReceitaArrecadada) as SomaArrecadada "
        lorComandoSQL = lorComandoSQL & " FROM SaldoReceita WHERE cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value
        lorComandoSQL = lorComandoSQL & " And cdReceita = " & snpMovimento("cdReceita").Value & _
                                        " And dtMesMovimento <= " & Month(snpMovimento("dtMovimento").Value)

        If Not supCreateRecordset(lorComandoSQL, , glbDatabaseMvto, _
                                  glbDatabaseMvtoODBC) Then Exit Function

        If glbSnapShot.EOF = False Then
          locSomaPrevista = If(IsNull(glbSnapShot("SomaPrevista").Value), 0, _
                               If(CBool(snpReceita("idContaRedutora").Value), -(glbSnapShot("SomaPrevista").Value), glbSnapShot("SomaPrevista").Value))
          locSomaArrecadada = If(IsNull(glbSnapShot("SomaArrecadada").Value), 0, _
                                 If(CBool(snpReceita("idContaRedutora").Value), -(glbSnapShot("SomaArrecadada").Value), glbSnapShot("SomaArrecadada").Value))
        End If

        glbSnapShot.Close()


        ' The field is prevista - arrecadada, minus the movement for type 472 and plus it
        ' otherwise: 1200 - 900 - 100 = 200, or 1200 - 900 + 100 = 400.
        If snpMovimento("cdTipoMovimento").Value = 472 Then
          locvlCampo = locSomaPrevista - _
                       locSomaArrecadada - _
                       snpMovimento("vlMovimento").Value
        Else
          locvlCampo = locSomaPrevista - _
                       locSomaArrecadada + _
                       snpMovimento("vlMovimento").Value
        End If
      ElseIf paridFormulario = 12 Then
        ' The field is liquidado - (pago - reserva), for example 700 - (600 - 50) = 150.
        locvlCampo = snpValoresEmpenho("vlLiquidado").Value - _
                      (snpValoresEmpenho("vlPago").Value - snpValoresEmpenho("vlReserva").Value)
      Else
        locvlCampo = (snpValoresEmpenho("vlEmpenhado").Value - _
                     (snpValoresEmpenho("vlAnulado").Value + snpValoresEmpenho("vlReserva").Value)) - _
                     (snpValoresEmpenho("vlPago").Value - snpValoresEmpenho("vlReserva").Value)
      End If
    ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 294 Then '_Anulado
      ' Form 3 reads ValorAnulado from the DTO. The test below relies on the parentheses: the
      ' first set covers 433, 441 and 451, 446 with historico 512, and 453 with historico padrão
      ' 576.
      If paridFormulario = 3 Then
        locvlCampo = locSaldoEmpenhoDTO.ValorAnulado
      ElseIf (snpMovimento("cdTipoMovimento").Value = 433 Or _
              snpMovimento("cdTipoMovimento").Value = 441 Or _
              snpMovimento("cdTipoMovimento").Value = 451 Or _
              (snpMovimento("cdTipoMovimento").Value = 446 And _
               snpMovimento("cdhistoricosistema").Value = 512)) Or _
              (snpMovimento("cdTipoMovimento").Value = 453 And _
              snpMovimento("cdHistoricoPadrao").Value = 576) Then
        ' That first set subtracts the movement from anulado + reserva, and types 434, 442 and 452
        ' add it. For example, (100 + 50) - 30 = 120, or 150 + 30 = 180.
        locvlCampo = (snpValoresEmpenho("vlAnulado").Value + _
                      snpValoresEmpenho("vlReserva").Value) - _
                      snpMovimento("vlMovimento").Value
      ElseIf snpMovimento("cdTipoMovimento").Value = 434 Or _
             snpMovimento("cdTipoMovimento").Value = 442 Or _
             snpMovimento("cdTipoMovimento").Value = 452 Then
        locvlCampo = (snpValoresEmpenho("vlAnulado").Value + _
                      snpValoresEmpenho("vlReserva").Value) + _
                     (snpMovimento("vlMovimento").Value)
      Else
        If paridFormulario <> 5 Then
          locvlCampo = (snpValoresEmpenho("vlAnulado").Value + _
                        snpValoresEmpenho("vlReserva").Value)
        End If
      End If
    ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 295 Then '_Valor_Empenho
      ' Forms 1, 2, 8, 9 and 11 sum vlUnitarioItem from ItensEmpenho for this commitment. Other
      ' forms except 5 show vlEmpenhado.
      If paridFormulario = 1 Or _
         paridFormulario = 2 Or _
         paridFormulario = 8 Or _
         paridFormulario = 9 Or _
         paridFormulario = 11 Then
        Dim locSomaItens As Decimal = 0
        lorComandoSQL = "SELECT SUM(vlUnitarioItem) AS SomaItens FROM ItensEmpenho"
        lorComandoSQL = lorComandoSQL & " WHERE idEmpenho = " & snpMovimento("idEmpenho").Value & _
                                        " And dtAnoEmissao = " & snpMovimento("dtAnoEmissao").Value
        lorComandoSQL = lorComandoSQL & " AND nrEmpenho = '" & Replace(snpMovimento("nrEmpenho").Value & "", "'", "''") & "'"
        lorComandoSQL = lorComandoSQL & " AND nrSequenciaSubempenho = " & snpMovimento("nrSequenciaSubEmpenho").Value
        lorComandoSQL = lorComandoSQL & " AND cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value

        ' Types 430 to 432, 440 and 450 sum the idItem 1 rows except nrSequenciaItens 100000. The
        ' second set sums the idItem 2 rows of this very movement except nrItem 100000, and in
        ' that test And binds before Or. Any other type sums every item row of the commitment.
        If snpMovimento("cdTipoMovimento").Value = 430 Or _
           snpMovimento("cdTipoMovimento").Value = 431 Or _
           snpMovimento("cdTipoMovimento").Value = 432 Or _
           snpMovimento("cdTipoMovimento").Value = 440 Or _
           snpMovimento("cdTipoMovimento").Value = 450 Then
          lorComandoSQL = lorComandoSQL & " AND idItem = 1 AND nrSequenciaItens <> " & 100000
        ElseIf snpMovimento("cdTipoMovimento").Value = 433 Or _
            snpMovimento("cdTipoMovimento").Value = 446 And snpMovimento("cdhistoricosistema").Value = 512 Or _
            snpMovimento("cdTipoMovimento").Value = 453 And snpMovimento("cdHistoricoPadrao").Value = 576 Or _
            snpMovimento("cdTipoMovimento").Value = 441 Or _
            snpMovimento("cdTipoMovimento").Value = 451 Then
          lorComandoSQL = lorComandoSQL & " AND idItem = 2 AND nrItem <> " & 100000
          lorComandoSQL = lorComandoSQL & " AND nrSequenciaMovimento = " & snpMovimento("nrSequencia").Value
        End If

        If Not supCreateRecordset(lorComandoSQL, TpDB_NaoGerarLog, glbDatabaseMvto, _
                                  glbDatabaseMvtoODBC) Then Exit Function

        ' SUM without GROUP BY returns one row even when nothing matches, so the Null check alone
        ' decides between the sum and 0.
        If IsNull(glbSnapShot("SomaItens").Value) = False Then
          locSomaItens = glbSnapShot("SomaItens").Value
        End If

        glbSnapShot.Close()
        ' The listed types show the item sum as it is. All others deduct vlDesconto, for example
        ' 500 - 20 = 480.
        If snpMovimento("cdTipoMovimento").Value = 433 Or _
           (snpMovimento("cdTipoMovimento").Value = 446 And _
            snpMovimento("cdhistoricosistema").Value = 512) Or _
           (snpMovimento("cdTipoMovimento").Value = 453 And _
            snpMovimento("cdHistoricoPadrao").Value = 576) Or _
            snpMovimento("cdTipoMovimento").Value = 441 Or _
            snpMovimento("cdTipoMovimento").Value = 451 Then
            'Empenho de Referencia. Nao tem desconto
          locvlCampo = locSomaItens
        Else
          locvlCampo = locSomaItens - snpValoresEmpenho("vlDesconto").Value
        End If
      ElseIf paridFormulario <> 5 Then
        locvlCampo = snpValoresEmpenho("vlEmpenhado").Value
      End If
    ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 296 Then '_ValorLiquido
      ' Field 296 is computed entirely by funRetornaValorLiquido for the current form.
      locvlCampo = funRetornaValorLiquido(paridFormulario)

    ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 297 Then '_PagoLiquido
      If paridFormulario <> 5 Then
        locvlCampo = snpValoresEmpenho("vlPago").Value - _
                     snpValoresEmpenho("vlReserva").Value
      End If
    ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 298 Then '_Retencao
      ' Form 1 with types 430 to 432 or 440 shows the retention total. Form 3 depends on whether
      ' retentions exist. Every other form shows the movement value.
      If (paridFormulario = 1 And (snpMovimento("cdTipoMovimento").Value = 430 Or _
                                   snpMovimento("cdTipoMovimento").Value = 431 Or _
                                   snpMovimento("cdTipoMovimento").Value = 432 Or _
                                   snpMovimento("cdTipoMovimento").Value = 440)) Then
        locvlCampo = locTotalRetencoes
      ElseIf paridFormulario = 3 Then
        ' A positive upper bound for locRetencoes leads into the idEmpenho 1 rules below.
        ' Otherwise, and for any other idEmpenho, the movement value is shown.
        If VB6ArrayMethods.UBound6(locRetencoes, 1) > 0 Then
          If snpMovimento("idEmpenho").Value = 1 Then
            ' For type 445 the value comes from the 440 or 443 movement whose nrSequencia equals
            ' this movement's nrSequenciaSistema, less its MovimentoEstorno rows of the same year,
            ' sequence and unit. COALESCE keeps the full value when there are no estornos;
            ' otherwise, for example, 1000 - 250 = 750.
            If snpMovimento("cdTipoMovimento").Value = 445 Then
              'GarmeTix-5549, 5561
              lorComandoSQL = "SELECT vlMovimento - COALESCE((SELECT SUM(vlMovimento) FROM MovimentoEstorno Estorno WHERE dtAno = Movimento.dtAnoEmissao AND Estorno.nrSequencia = Movimento.nrSequencia AND Estorno.cdUnidadeGestora = Movimento.cdUnidadeGestora) , 0) vlMovimento"
              lorComandoSQL = lorComandoSQL & "  FROM Movimento"
              lorComandoSQL = lorComandoSQL & " WHERE cdTipoMovimento in (440,443)"
              lorComandoSQL = lorComandoSQL & "   AND nrSequencia = " & snpMovimento("nrSequenciaSistema").Value
              lorComandoSQL = lorComandoSQL & "   AND cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value

              If Not supCreateRecordset(lorComandoSQL, TpDB_NaoGerarLog, glbDatabaseMvto, _
                                        glbDatabaseMvtoODBC) Then Exit Function

              locvlCampo = glbSnapShot("vlMovimento").Value

              glbSnapShot.Close()
            ElseIf snpValoresEmpenho("vlLiquidado").Value = 0 And _
                   locTotalRetencoes > 0 Then
              ' With nothing liquidated yet and retentions present, the movement is shown net of
              ' them, for example 1000 - 150 = 850.
              locvlCampo = (snpMovimento("vlMovimento").Value - locTotalRetencoes)
            Else
              locvlCampo = snpMovimento("vlMovimento").Value
            End If
          Else
            locvlCampo = snpMovimento("vlMovimento").Value
          End If
        Else
          locvlCampo = snpMovimento("vlMovimento").Value
        End If
      Else
        locvlCampo = snpMovimento("vlMovimento").Value
        If paridFormulario = 5 Then
          ' Form 5 also sets the constant text to the revenue code, one space and at most 25
          ' characters of the description from funBuscadsReceita.
          locDsConstante = snpMovimento("cdReceita").Value & Space(1) & Left(funBuscadsReceita(snpMovimento("cdReceita").Value, 9999, False), 25)
        End If
      End If
    ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value >= 308 And _
           snpConfiguracaoFormulario("cdCampoGerador").Value <= 319 Then
      ' Fields 308 to 319 read one month of the schedule in movimentocronograma for this unit,
      ' reservation number and commitment number.
      lorComandoSQL = "SELECT vlMovimentoCronograma FROM movimentocronograma"
      lorComandoSQL = lorComandoSQL & " WHERE cdunidadegestora = " & snpMovimento("cdUnidadeGestora").Value

      ' Types 430 to 432 share the schedule rows stored under 430, while other types look up rows
      ' under their own type.
      If snpMovimento("cdTipoMovimento").Value = 430 Or _
         snpMovimento("cdTipoMovimento").Value = 431 Or _
         snpMovimento("cdTipoMovimento").Value = 432 Then
        lorComandoSQL = lorComandoSQL & " AND cdTipoMovimentoCronograma = 430"
      Else
        lorComandoSQL = lorComandoSQL & " AND cdTipoMovimentoCronograma = " & snpMovimento("cdTipoMovimento").Value
      End If

      lorComandoSQL = lorComandoSQL & " AND nrReserva = " & snpMovimento("nrNotaReservaSaldo").Value
      lorComandoSQL = lorComandoSQL & " AND nrEmpenho = " & snpMovimento("nrEmpenho").Value

      ' Codes 308 to 319 map to months 1 to 12, the code minus 307; for example, 313 selects
      ' dtMesCronograma = 6.
      Select Case snpConfiguracaoFormulario("cdCampoGerador").Value
        Case 308
          lorComandoSQL = lorComandoSQL & " AND dtMesCronograma = 1"
        Case 309
          lorComandoSQL = lorComandoSQL & " AND dtMesCronograma = 2"
        Case 310
          lorComandoSQL = lorComandoSQL & " AND dtMesCronograma = 3"
        Case 311
          lorComandoSQL = lorComandoSQL & " AND dtMesCronograma = 4"
        Case 312
          lorComandoSQL = lorComandoSQL & " AND dtMesCronograma = 5"
        Case 313
          lorComandoSQL = lorComandoSQL & " AND dtMesCronograma = 6"
        Case 314
          lorComandoSQL = lorComandoSQL & " AND dtMesCronograma = 7"
        Case 315
          lorComandoSQL = lorComandoSQL & " AND dtMesCronograma = 8"
        Case 316
          lorComandoSQL = lorComandoSQL & " AND dtMesCronograma = 9"
        Case 317
          lorComandoSQL = lorComandoSQL & " AND dtMesCronograma =10"
        Case 318
          lorComandoSQL = lorComandoSQL & " AND dtMesCronograma =11"
        Case 319
          lorComandoSQL = lorComandoSQL & " AND dtMesCronograma =12"
      End Select

      If Not supCreateRecordset(lorComandoSQL, TpDB_NaoGerarLog, glbDatabaseMvto, _
                                glbDatabaseMvtoODBC) Then Exit Function

      ' No row, or a Null value, leaves locvlCampo unchanged.
      If glbSnapShot.EOF = False Then
        If Not IsNull(glbSnapShot("vlMovimentoCronograma").Value) Then locvlCampo = glbSnapShot("vlMovimentoCronograma").Value
      End If
    ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value >= 616 And _
           snpConfiguracaoFormulario("cdCampoGerador").Value <= 618 Then
      ' Fields 616 and 617 copy process numbers into locDsConstante. Field 618 sets locdtCampo
      ' only when the deadline date is not Null.
      Select Case snpConfiguracaoFormulario("cdCampoGerador").Value
        Case 616 'NrProcesso Despesas com Antecipação de Recurso
          locDsConstante = snpValoresEmpenho("nrProcessoRecursosAntecipados").Value

        Case 617 'NrProcesso Prestação de Contas
          locDsConstante = snpValoresEmpenho("nrProcessoPrestacaoContas").Value

        Case 618 'Prazo de Prestação de Contas
          If Not IsNull(snpValoresEmpenho("dtLimitePrestacaoContas").Value) Then
            locdtCampo = snpValoresEmpenho("dtLimitePrestacaoContas").Value
          End If
      End Select
    ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value >= 801 And _
           snpConfiguracaoFormulario("cdCampoGerador").Value <= 812 Then

      ' Codes 805 to 812 need the Precatorio row, looked up in glbDataBasePA by precatorio and
      ' action number. The lookup runs only when both numbers are present on snpEmpenho.
      If (snpConfiguracaoFormulario("cdCampoGerador").Value >= 805 And _
          snpConfiguracaoFormulario("cdCampoGerador").Value <= 812) And _
          Not IsNull(snpEmpenho("nrPrecatorio").Value) And _
          Not IsNull(snpEmpenho("nrAcao").Value) Then
        lorComandoSQL = "SELECT dtAjuizamento, NmBeneficiario, idTipoBeneficiario, nrCGCCPF, dtNascimento, nrRG, dtEmissaoRG, idRegimePrecatorio"
        lorComandoSQL = lorComandoSQL & " FROM Precatorio"
        lorComandoSQL = lorComandoSQL & " WHERE nrPrecatorio = " & funSQLAjustaString(snpEmpenho("nrPrecatorio").Value)
        lorComandoSQL = lorComandoSQL & "   AND nrAcao = " & funSQLAjustaString(snpEmpenho("nrAcao").Value)

        If Not supCreateRecordset(lorComandoSQL, TpDB_NaoGerarLog, glbDataBasePA, _
                                  glbDataBasePAODBC, , , locRSTImpostos) Then Exit Function

        ' No matching Precatorio row ends the function with True and no field value set, and
        ' locDadosModificados is left as it was on this path.
        If locRSTImpostos.EOF Then
          locRSTImpostos.Close()
          MontaValores = True
          Exit Function
        End If
      End If

      Select Case snpConfiguracaoFormulario("cdCampoGerador").Value
        Case 801 'Origem do Precatório
          ' An origin outside 1 to 3, like any range code without a Case here, assigns nothing.
          Select Case snpEmpenho("inOrigemPrecatorio").Value
            Case 1
              locDsConstante = "Tribunal de Justiça"
            Case 2
              locDsConstante = "Tribunal do Trabalho"
            Case 3
              locDsConstante = "Beneficiario"
          End Select
        Case 803 'Número do Precatório
          locDsConstante = If(IsNull(snpEmpenho("nrPrecatorio").Value), "", snpEmpenho("nrPrecatorio").Value)
        Case 804 'Número da Ação Judicial
          locDsConstante = If(IsNull(snpEmpenho("nrAcao").Value), "", snpEmpenho("nrAcao").Value)
        Case 805 'Regime do Precatório
          ' A regime id outside 1 to 6 assigns nothing.
          Select Case locRSTImpostos("idRegimePrecatorio").Value
            Case 1 'Especialmente Alimentar - Mensal
              locDsConstante = "Esp. Mensal Alimentar"
            Case 2 'Especialmente Não Alimentar - Mensal
              locDsConstante = "Esp. Mensal Não Alimentar"
            Case 3 'Especialmente Alimentar - Anual
              locDsConstante = "Esp. Anual Alimentar"
            Case 4 'Especialmente Não Alimentar - Anual
              locDsConstante = "Esp. Anual Não Alimentar"
            Case 5 'Ordinário Alimentar
              locDsConstante = "Ordinário Alimentar"
            Case 6 'Ordinário Não Alimentar
              locDsConstante = "Ordinário Não Alimentar"
          End Select
        Case 806 'Data Ajuizamento
          If Not IsNull(locRSTImpostos("dtAjuizamento").Value) Then _
            locdtCampo = locRSTImpostos("dtAjuizamento").Value
        Case 807 'Nome Beneficiário
          locDsConstante = locRSTImpostos("nmBeneficiario").Value
        Case 808 'Pessoa do Beneficiário
          ' The person type is written only when a beneficiary name exists: idTipoBeneficiario 0
          ' gives "Pessoa Fisica" and any other value gives "Pessoa Juridica".
          If locRSTImpostos("nmBeneficiario").Value <> "" Then
            If locRSTImpostos("idTipoBeneficiario").Value = 0 Then
              locDsConstante = "Pessoa Fisica"
            Else
              locDsConstante = "Pessoa Juridica"
            End If
          End If
        Case 809 'Data de Nascimento do Beneficiário
          If Not IsNull(locRSTImpostos("DtNascimento").Value) Then _
            locdtCampo = locRSTImpostos("DtNascimento").Value
        Case 810 'CPF/CNPJ do Beneficiário
          locDsConstante = locRSTImpostos("nrCGCCPF").Value
        Case 811 'Número da Identidade do Beneficiário
          locDsConstante = locRSTImpostos("nrRG").Value
        Case 812 'Data de Emissão da Identidade
          If Not IsNull(locRSTImpostos("dtEmissaoRG").Value) Then _
            locdtCampo = locRSTImpostos("dtEmissaoRG").Value
      End Select

      ' This repeats the lookup condition above, so locRSTImpostos is closed exactly when it was
      ' opened.
      If (snpConfiguracaoFormulario("cdCampoGerador").Value >= 805 And _
          snpConfiguracaoFormulario("cdCampoGerador").Value <= 812) And _
          Not IsNull(snpEmpenho("nrPrecatorio").Value) And _
          Not IsNull(snpEmpenho("nrAcao").Value) Then
        locRSTImpostos.Close()
      End If
    End If

    'GarmeTix-3379
    locDadosModificados = False

    ' Reached only when the branch chain completes, just after locDadosModificados is cleared.
    ' Every early exit skips both.
    MontaValores = True

    ' Dropping the service and DTO references happens only on this path; the jump to Final skips
    ' it.
    locResumoEmpenhoSRV = Nothing
    locEmpenhoDTO = Nothing
    locSaldoEmpenhoDTO = Nothing

' Only a failed CarregaValores jumps here, so the function returns False.
Final:
  End Function

#End Region

#End Region


End Module
