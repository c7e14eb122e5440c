' Fills one printable field of a commitment (empenho) note: the cdCampoGerador value on the
' current snpConfiguracaoFormulario row picks which data goes into the shared outputs
' locDsConstante (text), locvlCampo (number) and locdtCampo (date). Data comes from the current
' rows of recordsets this function reads but never opens or moves: snpMovimento, snpEmpenho,
' snpReservaSaldo, snpDespesa, snpSubempenho, snpValoresEmpenho and snpParametrosMovimento. A few
' lookups are also run here against the movement, CP and TC databases. The outputs,
' locNrTamanhoCampo and glfImprimeCodigo13 are not local, so they carry over from one call to the
' next. That makes the order of fields in the layout matter: codes 432 to 434 continue the item
' text cut by code 31, and code 14 completes a label chosen by code 13.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao


Partial Public Module modImpNota

   ''' <summary>
   ''' Returns True once the field is handled, including when no branch matches the code. Returns
   ''' False only when one of its queries cannot be opened, because Exit Function leaves the Boolean
   ''' at its default. paridFormulario picks the form model: 4 reads the balance reservation, 12
   ''' counts lines for code 9, and 1, 3, 8, 10 and 11 may show the subcommitment sequence.
   ''' parReemissaoNotaLiquidacao only narrows that count. No branch clears the outputs, so a branch
   ''' that assigns nothing leaves the values from an earlier call in place.
   ''' </summary>
   Public Function MontaEmpenho(ByVal paridFormulario As Short, Optional ByVal parReemissaoNotaLiquidacao As Boolean = False) As Boolean

      ' Each of these recordsets is opened inside a single branch and closed in that same branch
      ' right after it is read.
      Dim locSnpItensEmpenho As DAORecordset
      Dim locSnpTipoLicitacao As DAORecordset
      Dim locSnp As DAORecordset
      Dim locSnpConvenios As DAORecordset

      Dim locRetorno As Boolean
      Dim locItem As String
      Dim locdsMotivoDispensa As String
      Dim locSql As String
      ' Combined resource and allocation index. Only code 14 reads it, and only when
      ' idUtilizaFonteRecurso is 3. It stays 0 unless the movement has an expense allocation in
      ' the current year.
      Dim locIdRecursoReserva As Short
      ' Number read from the item row in the ES branch. It is printed by code 610 and is also the
      ' key for the dispensation reason. It stays 0 outside ES or when no row exists.
      Dim locQtItens As Short
      locRetorno = False

      'Verifica se é entrada manual (Frmimpnota) ou impressão, que usa RESERVASALDO *****************
      If paridFormulario = 4 Then
         ' Form model 4 is served from snpReservaSaldo, and for some codes from snpMovimento or
         ' snpEmpenho. It returns before the commitment checks below, so any code not listed here
         ' leaves the outputs untouched for this form.
         If snpConfiguracaoFormulario("cdCampoGerador").Value = 10 Then
            locDsConstante = CStr(snpReservaSaldo("nrNotaReservaSaldo").Value)
         ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 15 Then 'IDRECURSO
            ' Code 15 for a reservation is the numeric fonte de recurso code of the reservation
            ' itself.
            locvlCampo = CDec(snpReservaSaldo("cdFonteRecurso").Value)
         ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 16 Then 'IDRECURSO
            ' The description is cut to 40 characters, the same width code 16 uses below for
            ' commitments.
            locDsConstante = Left(funBuscaFonteRecurso(CInt(snpReservaSaldo("cdFonteRecurso").Value), False, False, 0, ""), 40)
            ' A blank description becomes a single space, the same placeholder used for empty text
            ' fields throughout this function.
            If locDsConstante = "" Then
               locDsConstante = " "
            End If
         ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 21 Then 'PROCESSO LICIT_O PREFEITURA
            ' The process number comes from the commitment when the movement is linked to one,
            ' otherwise from the reservation. An empty value is replaced by a single space.
            If snpMovimento("idEmpenho").Value > 0 Then
               locDsConstante = If(snpEmpenho("nrProcessoCompra").Value = "", " ", snpEmpenho("nrProcessoCompra").Value)
            Else
               locDsConstante = If(snpReservaSaldo("nrProcessoCompra").Value = "", " ", snpReservaSaldo("nrProcessoCompra").Value)
            End If
         ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 37 Then 'Cód Objeto Despesa
            ' Codes 37 and 38 assign only when the movement carries a positive expense-object
            ' code; otherwise the outputs stay as they were.
            If snpMovimento("cdObjetoDespesa").Value > 0 Then
               locvlCampo = CDec(snpMovimento("cdObjetoDespesa").Value)
            End If
         ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 38 Then 'Descr. Objeto Desp
            If snpMovimento("cdObjetoDespesa").Value > 0 Then
               locDsConstante = funBuscaObjetoDespesa(CInt(snpMovimento("cdObjetoDespesa").Value), False)
            End If
         ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 619 Then 'dtAnoProcessoCompra
            ' Code 619 for a reservation takes the process year from snpReservaSaldo; the
            ' commitment case at the end of this function reads it from snpEmpenho.
            locvlCampo = CDec(snpReservaSaldo("dtAnoProcessoCompra").Value)
         End If
         locRetorno = True
         Return locRetorno
      End If

      'Verificar se é programação com pessoa física ou jurídica (RECIBO PROVISÓRIO ou DADOS CADASTRADOS) ****************
      If snpMovimento("idEmpenho").Value = 0 Then
         locRetorno = True
         Return locRetorno
      End If

      'So efetua estas consistências para o modelo de formulario Empenho ****************

      If (snpMovimento("cdDespesa").Value > 0) And (snpMovimento("dtAnoEmissao").Value = Year(glbDtMovimento)) Then
         ' Computed only for current-year movements with an allocation, because only then does
         ' snpDespesa apply. Example: cdContaRecurso 2 and idTipoDotacao 2 give (2 - 1) * 3 + 2 =
         ' 5, which code 14 prints as "Especial". cdContaRecurso 1 with idTipoDotacao 1 gives 1,
         ' printed as "Orçamentário".
         locIdRecursoReserva = CShort(((snpEmpenho("cdContaRecurso").Value - 1) * 3) + snpDespesa("idTipoDotacao").Value)
      End If

      locItem = ""

      ' Item text for the description fields 31 and 432 to 434 is loaded only for movement types
      ' 430 to 432, 440 and 450. For any other type, locItem stays empty and those fields print a
      ' single space.
      If (locItem = "") And ((snpConfiguracaoFormulario("cdCampoGerador").Value = 31) Or _
                             (snpConfiguracaoFormulario("cdCampoGerador").Value = 432) Or _
                             (snpConfiguracaoFormulario("cdCampoGerador").Value = 433) Or _
                             (snpConfiguracaoFormulario("cdCampoGerador").Value = 434)) _
                                      And (snpMovimento("idEmpenho").Value > 0) _
                                      And ((snpMovimento("cdTipoMovimento").Value >= 430 And snpMovimento("cdTipoMovimento").Value <= 432) _
                                      Or snpMovimento("cdTipoMovimento").Value = 440 _
                                      Or snpMovimento("cdTipoMovimento").Value = 450) Then
         ' The item row with sequence 0 and idItem 9 of this exact commitment and subcommitment
         ' holds the free item text that codes 31 and 432 to 434 slice.
         locSql = "Select * From ItensEmpenho Where cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value
         locSql = locSql & " And dtAnoEmissao = " & snpMovimento("dtAnoEmissao").Value
         ' Single quotes in nrEmpenho are doubled so the value stays inside the SQL string
         ' literal. Appending "" turns a Null field into empty text before Replace runs.
         locSql = locSql & " And nrEmpenho = '" & Replace(snpMovimento("nrEmpenho").Value & "", "'", "''") & "'"
         locSql = locSql & " And nrSequenciaSubempenho = " & snpMovimento("nrSequenciaSubEmpenho").Value
         locSql = locSql & " And nrSequenciaItens = 0" & " And idItem = 9"
         locSql = locSql & " And idEmpenho = " & snpMovimento("idEmpenho").Value
         ' No recordset argument is passed, so the result is read from glbSnapShot and closed
         ' right after. That frees the shared recordset for the next lookup in this function.
         If Not supCreateRecordset(locSql, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Recordset, glbPlataforma) Then
            Exit Function
         End If
         If Not (glbSnapShot.EOF) Then
            ' Trimmed here so that slicing by field widths in codes 31 and 432 to 434 starts at
            ' the first non-blank character.
            locItem = Trim(glbSnapShot("dsItem").VALUE)
         End If
         glbSnapShot.Close()
      End If


      ' The dispensation reason is prepared before the field dispatch because codes 41, 610 and
      ' 611 all read it.
      If snpConfiguracaoFormulario("cdCampoGerador").Value = 41 Or snpConfiguracaoFormulario("cdCampoGerador").Value = 610 Or snpConfiguracaoFormulario("cdCampoGerador").Value = 611 Then
         ' For ES, the item row with sequence 200000 stores a numeric code in qtItem, and that
         ' code keys ES_MotivoDispensa in the TC database. For other states, the reason text is
         ' taken directly from dsItem of the same row.
         If glbUFPrefeitura = "ES" Then
            locQtItens = 0
            locSql = "Select qtItem From ItensEmpenho Where cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value
            locSql = locSql & " And dtAnoEmissao = " & snpMovimento("dtAnoEmissao").Value
            locSql = locSql & " And nrEmpenho = '" & Replace(snpMovimento("nrEmpenho").Value & "", "'", "''") & "'"
            locSql = locSql & " And nrSequenciaSubempenho = " & snpMovimento("nrSequenciaSubEmpenho").Value
            locSql = locSql & " And nrSequenciaItens = " & 200000 _
                          & " And idItem = 9"
            locSql = locSql & " And idEmpenho = " & snpMovimento("idEmpenho").Value
            If Not supCreateRecordset(locSql, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Recordset, glbPlataforma) Then
               Exit Function
            End If
            If Not (glbSnapShot.EOF) Then
               locQtItens = glbSnapShot("qtItem").VALUE
            End If
            glbSnapShot.Close()
            ' If no item row exists, the lookup runs with code 0. The reason then stays empty
            ' unless the table has a row for 0.
            locSql = "Select EsdsMotivoDispensa From ES_MotivoDispensa Where EscdMotivoDispensa = " & locQtItens
            If Not supCreateRecordset(locSql, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.Recordset, glbPlataforma) Then
               Exit Function
            End If
            If Not (glbSnapShot.EOF) Then
               locdsMotivoDispensa = glbSnapShot("EsdsMotivoDispensa").VALUE
            End If
            glbSnapShot.Close()
         Else
            ' Same row as in the ES branch, but the text itself is used, so no second query is
            ' needed.
            locSql = "Select dsItem From ItensEmpenho Where cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value
            locSql = locSql & " And dtAnoEmissao = " & snpMovimento("dtAnoEmissao").Value
            locSql = locSql & " And nrEmpenho = '" & Replace(snpMovimento("nrEmpenho").Value & "", "'", "''") & "'"
            locSql = locSql & " And nrSequenciaSubempenho = " & snpMovimento("nrSequenciaSubEmpenho").Value
            locSql = locSql & " And nrSequenciaItens = " & 200000 _
                         & " And idItem = 9"
            locSql = locSql & " And idEmpenho = " & snpMovimento("idEmpenho").Value
            If Not supCreateRecordset(locSql, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Recordset, glbPlataforma) Then
               Exit Function
            End If
            If Not (glbSnapShot.EOF) Then
               locdsMotivoDispensa = glbSnapShot("dsItem").VALUE
            End If
            glbSnapShot.Close()
         End If
      End If

      ' Code 9 shows the subcommitment sequence. Form model 12 falls back to a running count when
      ' the movement is not a subcommitment.
      If snpConfiguracaoFormulario("cdCampoGerador").Value = 9 Then
         If paridFormulario = 12 Then
            If snpMovimento("nrSequenciaSubEmpenho").Value > 0 Then
               locvlCampo = CDec(snpMovimento("nrSequenciaSubEmpenho").Value)
            Else
               'verificar TOTALIZADOR
               locvlCampo = 1
               ' locvlCampo starts at 1, so a missing or Null count row prints 1. Otherwise the
               ' count of type 443 and 444 movements on the same commitment without a
               ' subcommitment is printed. Example: three such rows give 3.
               locSql = "Select Count(*) as NrLancamento From Movimento "
               locSql = locSql & "Where cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value _
                         & " AND dtAnoEmissao = " & snpMovimento("dtAnoEmissao").Value _
                         & " And nrEmpenho =  " & "'" & Replace(snpMovimento("nrEmpenho").Value & "", "'", "''") & "'"
               locSql = locSql & " And NrSequenciaSubempenho = 0" _
                             & " And cdTipoMovimento IN (443,444)"
               If parReemissaoNotaLiquidacao Then 'chamado pelo sistema automático na reemissão de notas de liquidação
                  ' On reissue, only rows up to the current nrSequencia are counted. The number
                  ' then reflects this movement's position rather than every later movement of the
                  ' same commitment.
                  locSql = locSql & " AND nrSequencia <= " & snpMovimento("nrSequencia").Value
               End If
               ' A separate recordset is used here instead of glbSnapShot; it is closed once the
               ' count has been read.
               If Not supCreateRecordset(locSql, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Recordset, glbPlataforma, locSnpItensEmpenho) Then
                  Exit Function
               End If
               If Not locSnpItensEmpenho.EOF Then
                  If Not IsNull(locSnpItensEmpenho("nrLancamento").Value) Then
                     locvlCampo = CDec(locSnpItensEmpenho("nrLancamento").Value)
                  End If
               End If
               locSnpItensEmpenho.Close()
               ' A text copy of the same number is also set, so either output shows the count.
               locDsConstante = CStr(locvlCampo)
            End If
         ElseIf (paridFormulario = 1 Or paridFormulario = 3 Or paridFormulario = 8 Or paridFormulario = 10 Or paridFormulario = 11) And snpMovimento("nrSequenciaSubEmpenho").Value > 0 Then
            ' The other form models print the sequence only when the movement belongs to a
            ' subcommitment; otherwise the outputs are left unchanged.
            locvlCampo = CDec(snpMovimento("nrSequenciaSubEmpenho").Value)
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 10 Then
         locDsConstante = CStr(snpMovimento("nrEmpenho").Value)
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 11 Then
         If (paridFormulario = 1 Or paridFormulario = 3 Or paridFormulario = 8 Or paridFormulario = 10 Or paridFormulario = 11) And snpMovimento("nrSequenciaSubEmpenho").Value > 0 Then
            'Como o serviço so disponibiliza o campo subempenho para o empenho, é necessario, verificar
            'que mudou o TIPO ANO, nunca colocar 04 (ano do subempenho), pois isto não é visível no sistema
            locSql = "Select * from ConfiguracaoFormulario"
            If paridFormulario = 10 Then
               locSql = locSql & " WHERE idFormularioGerador = 2"
            Else
               locSql = locSql & " WHERE idFormularioGerador = 1"
            End If
            locSql = locSql & " AND cdCampoGerador = 9"
            locSql = locSql & " AND cdUnidadeGestora = " & locUGConfigFormulario
            If Not supCreateRecordset(locSql, 2048, glbDatabaseCP, glbDatabaseCPODBC, TipoRecordset.Recordset, glbPlataforma, locSnp) Then
               Exit Function
            End If
            If Not (locSnp.EOF) Then
               If snpConfiguracaoFormulario("nrTamanhoCampo").Value = 2 Then
                  ' A two-position field gets the last two digits of the year. Example:
                  ' Mid("2024", 3, 2) gives "24", stored as 24.
                  locvlCampo = CDec(Mid(snpEmpenho("dtAnoEmissao").Value, 3, 2))
               Else
                  locvlCampo = CDec(snpEmpenho("dtAnoEmissao").Value)
               End If
            Else
               locvlCampo = CDec(snpMovimento("nrSequenciaSubEmpenho").Value)
            End If
            locSnp.Close()
         Else
            'Como o serviço so disponibiliza o campo subempenho para o empenho, é necessario, verificar
            'que mudou o TIPO ANO, nunca colocar 04 (ano do subempenho), pois isto não é visível no sistema
            If snpConfiguracaoFormulario("nrTamanhoCampo").Value = 2 Then
               locvlCampo = CDec(Mid(snpEmpenho("dtAnoEmissao").Value, 3, 2))
            Else
               locvlCampo = CDec(snpEmpenho("dtAnoEmissao").Value)
            End If
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 12 Then
         ' Only idEmpenho 1 carries a commitment type here; for other values the outputs are left
         ' untouched.
         If snpMovimento("idEmpenho").Value = 1 Then
            'Tipo empenho n._FIXO ou TOTAL
            locvlCampo = CDec(snpEmpenho("cdTipoEmpenho").Value)
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 13 Then
         ' Form model 3 labels by kind, in priority order. A prior-year commitment with idEmpenho
         ' 1 is "Restos" even when it is a subcommitment. Next comes any subcommitment. Then
         ' idEmpenho 1 gets its TipoEmpenho description, and any other positive value gets
         ' "Extra".
         If paridFormulario = 3 Then
            If snpMovimento("idEmpenho").Value = 1 And snpMovimento("dtAnoEmissao").Value < Year(glbDtMovimento) Then
               locDsConstante = "Restos"
            ElseIf snpMovimento("nrSequenciaSubEmpenho").Value > 0 Then
               locDsConstante = "Subempenho"
            ElseIf snpMovimento("idEmpenho").Value > 0 Then
               If snpMovimento("idEmpenho").Value = 1 Then
                  locSql = "Select dsTipoEmpenho From TipoEmpenho Where cdTipoEmpenho = " & snpEmpenho("cdTipoEmpenho").Value

                  If Not supCreateRecordset(locSql, 2048, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Recordset, glbPlataforma, locSnpTipoLicitacao) Then
                     Exit Function
                  End If
                  If Not (locSnpTipoLicitacao.EOF) Then
                     locDsConstante = locSnpTipoLicitacao("dsTipoEmpenho").Value
                  End If
                  locSnpTipoLicitacao.Close()
               Else
                  locDsConstante = "Extra"
               End If
            End If
         ElseIf snpMovimento("cdTipoMovimento").Value = 433 Or snpMovimento("cdTipoMovimento").Value = 434 Or snpMovimento("cdTipoMovimento").Value = 441 Or snpMovimento("cdTipoMovimento").Value = 442 Or (snpMovimento("cdTipoMovimento").Value = 453 And snpMovimento("cdHistoricoPadrao").Value = 576) Or (snpMovimento("cdTipoMovimento").Value = 454 And snpMovimento("cdHistoricoPadrao").Value = 577) Or (snpMovimento("cdTipoMovimento").Value = 446 And snpMovimento("cdhistoricosistema").Value = 512) Then
            ' These labels cover the cancellation-type movements. The following read "Anul.Sub.":
            ' 441, 454 with history 577, and, only when on a subcommitment, 453 with 576 or 446
            ' with 512. 442 reads "E.Anul.Sub" or "Est.Anul" by emission year. 433 and the
            ' non-subcommitment 453 and 446 variants read "Canc.Emp." for prior years and
            ' "Anulação" otherwise. The only type left, 434, reads "Est.Canc.".
            If snpMovimento("cdTipoMovimento").Value = 441 Or ((snpMovimento("nrSequenciaSubEmpenho").Value > 0 And (snpMovimento("cdTipoMovimento").Value = 453 And snpMovimento("cdHistoricoPadrao").Value = 576)) Or _
               (snpMovimento("cdTipoMovimento").Value = 454 And snpMovimento("cdHistoricoPadrao").Value = 577) Or _
               ((snpMovimento("cdTipoMovimento").Value = 446 And snpMovimento("cdhistoricosistema").Value = 512) And snpMovimento("nrSequenciaSubEmpenho").Value > 0)) Then
               locDsConstante = "Anul.Sub."
            ElseIf snpMovimento("cdTipoMovimento").Value = 442 Then
               If snpMovimento("dtAnoEmissao").Value < Year(glbDtMovimento) Then
                  locDsConstante = "E.Anul.Sub"
               Else
                  locDsConstante = "Est.Anul"
               End If
            ElseIf (snpMovimento("cdTipoMovimento").Value = 433 Or _
             ((snpMovimento("nrSequenciaSubEmpenho").Value = 0) And (snpMovimento("cdTipoMovimento").Value = 453))) _
              Or (snpMovimento("cdTipoMovimento").Value = 446 And snpMovimento("cdhistoricosistema").Value = 512 And snpMovimento("nrSequenciaSubEmpenho").Value = 0) Then
               If snpMovimento("dtAnoEmissao").Value < Year(glbDtMovimento) Then
                  locDsConstante = "Canc.Emp."
               Else
                  locDsConstante = "Anulação"
               End If
            Else
               locDsConstante = "Est.Canc."
            End If
         Else
            ' For other movements, the order is: 440 is a subcommitment, then extra-budget
            ' movements, then their types 451 and 452. Only after those is the empenho type
            ' mapped, with 1 and 2 named and any other value shown as "Estimativa".
            If snpMovimento("cdTipoMovimento").Value = 440 Then
               locDsConstante = "Subempenho"
            ElseIf snpMovimento("cdTipoMovimento").Value = 450 Or (snpMovimento("cdTipoMovimento").Value = 453 And snpMovimento("idEmpenho").Value = 2) Then
               locDsConstante = "Extraorçam"
               ' Code 14 reads this flag on a later call to complete this abbreviated label. The
               ' flag survives between calls, so code 13 must be processed before code 14 for the
               ' same movement.
               glfImprimeCodigo13 = True
            ElseIf snpMovimento("cdTipoMovimento").Value = 451 Or snpMovimento("cdTipoMovimento").Value = 452 Then
               If snpMovimento("cdTipoMovimento").Value = 451 Then
                  locDsConstante = "Anulação E"
               Else
                  locDsConstante = "Est.Anul.E"
               End If
            ElseIf snpEmpenho("cdTipoEmpenho").Value = 1 Then
               locDsConstante = "Ordinário"
            ElseIf snpEmpenho("cdTipoEmpenho").Value = 2 Then
               locDsConstante = "Global"
            Else
               locDsConstante = "Estimativa"
            End If
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 14 Then
         ' On form model 3, idEmpenho 2 is extra-budget. Otherwise idRecurso maps to the label,
         ' and where 4 lands depends on the fonte-recurso mode. With enuUsaTipoRecurso, 1 and 4
         ' are budget and 2 and 5 are special. Otherwise, 1 is budget and 2 and 4 are special.
         ' Every other value is extraordinary.
         If paridFormulario = 3 Then
            'saldo do exercicio
            If snpMovimento("idEmpenho").Value = 2 Then
               locDsConstante = "Extraorçamentário"
            ElseIf glbidUtilizaFonteRecurso = enuidUtilizaFonteRecurso.enuUsaTipoRecurso Then
               If snpEmpenho("idRecurso").Value = 1 Or snpEmpenho("idRecurso").Value = 4 Then
                  locDsConstante = "Orçamentário"
               ElseIf snpEmpenho("idRecurso").Value = 2 Or snpEmpenho("idRecurso").Value = 5 Then
                  locDsConstante = "Especial"
               Else
                  locDsConstante = "Extraordinário"
               End If
            Else
               If snpEmpenho("idRecurso").Value = 1 Then
                  locDsConstante = "Orçamentário"
               ElseIf snpEmpenho("idRecurso").Value = 2 Or snpEmpenho("idRecurso").Value = 4 Then
                  locDsConstante = "Especial"
               Else
                  locDsConstante = "Extraordinário"
               End If
            End If
         ElseIf (snpMovimento("cdTipoMovimento").Value = 433 _
            Or (snpMovimento("cdTipoMovimento").Value = 446 And snpMovimento("cdhistoricosistema").Value = 512) _
             Or snpMovimento("cdTipoMovimento").Value = 434 _
             Or snpMovimento("cdTipoMovimento").Value = 440 _
             Or snpMovimento("cdTipoMovimento").Value = 441 _
             Or snpMovimento("cdTipoMovimento").Value = 442 _
             Or (snpMovimento("cdTipoMovimento").Value = 453 And snpMovimento("cdHistoricoPadrao").Value = 576) _
             Or (snpMovimento("cdTipoMovimento").Value = 454 And snpMovimento("cdHistoricoPadrao").Value = 577) _
             Or (paridFormulario = 3 And snpMovimento("dtAnoEmissao").Value > 0)) And snpMovimento("dtAnoEmissao").Value < Year(glbDtMovimento) Then
            ' Prior-year cancellation-type movements print " Restos" with a leading space; this
            ' check wins over all the branches below.
            locDsConstante = " Restos"
         ElseIf snpMovimento("cdTipoMovimento").Value = 450 Or snpMovimento("cdTipoMovimento").Value = 453 Then
            ' Picks one of two suffixes depending on whether code 13 set the flag for this
            ' movement. The flag is then cleared, so the next movement starts without it.
            If glfImprimeCodigo13 Then
               locDsConstante = "entário"
            Else
               locDsConstante = "mentário"
            End If
            glfImprimeCodigo13 = False
         ElseIf (snpMovimento("cdTipoMovimento").Value = 451) Or (snpMovimento("cdTipoMovimento").Value = 452) Then
            ' Types 451 and 452 get their own continuation text. Code 13 labelled them "Anulação
            ' E" and "Est.Anul.E".
            locDsConstante = "mp.Extra"
         ElseIf snpParametrosMovimento("idUtilizaFonteRecurso").Value = 3 Then
            ' Mode 3 uses locIdRecursoReserva: 1 and 4 are budget, and 2 and 5 are special. Any
            ' other value is extraordinary, including the 0 left when no current-year allocation
            ' applies.
            If locIdRecursoReserva = 1 Or locIdRecursoReserva = 4 Then
               locDsConstante = "Orçamentário"
            ElseIf locIdRecursoReserva = 2 Or locIdRecursoReserva = 5 Then
               locDsConstante = "Especial"
            Else
               locDsConstante = "Extraordinário"
            End If
         ElseIf snpMovimento("cdDespesa").Value > 0 _
                         And snpMovimento("dtAnoEmissao").Value = Year(glbDtMovimento) Then
            ' Otherwise the label comes from the allocation type of the current-year expense, in
            ' format 4 of fugBuscaTipoDotacao. Prior-year movements reaching this point leave the
            ' outputs unchanged.
            locDsConstante = fugBuscaTipoDotacao(CShort(snpDespesa("idTipoDotacao").Value), 4)
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 15 Then 'IDRECURSO
         ' Code 15 gives the numeric fonte. Mode 1 takes it from the expense allocation, and only
         ' for current-year movements. The other modes prefer the movement's own fonte in the
         ' current year and the commitment's fonte otherwise.
         If snpParametrosMovimento("idUtilizaFonteRecurso").Value = 1 Then
            If snpMovimento("cdDespesa").Value > 0 And snpMovimento("dtAnoEmissao").Value = Year(glbDtMovimento) Then
               locvlCampo = CDec(snpDespesa("cdFonteRecurso").Value)
            End If
         Else
            If snpMovimento("idEmpenho").Value = 1 _
            And snpMovimento("dtAnoEmissao").Value = Year(glbDtMovimento) Then
               locvlCampo = CDec(snpMovimento("cdFonteRecurso").Value)
            ElseIf snpMovimento("idEmpenho").Value = 2 _
            And snpMovimento("dtAnoEmissao").Value = Year(glbDtMovimento) Then
               ' For idEmpenho 2, the movement's fonte wins if positive, then the commitment's.
               ' The value -1 marks that neither has one.
               If snpMovimento("cdFonteRecurso").Value > 0 Then
                  locvlCampo = CDec(snpMovimento("cdFonteRecurso").Value)
               ElseIf snpEmpenho("cdFonteRecurso").Value > 0 Then
                  locvlCampo = CDec(snpEmpenho("cdFonteRecurso").Value)
               Else
                  locvlCampo = -1
               End If
            Else
               locvlCampo = CDec(snpEmpenho("cdFonteRecurso").Value)
            End If
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 16 Then 'IDRECURSO
         ' Code 16 is the description counterpart of code 15, cut to 40 characters. For idEmpenho
         ' 2 it checks the commitment's fonte first, in any year, which is the reverse of code
         ' 15's order.
         If snpParametrosMovimento("idUtilizaFonteRecurso").Value = 1 Then
            If snpMovimento("cdDespesa").Value > 0 Then
               If snpMovimento("dtAnoEmissao").Value = Year(glbDtMovimento) Then
                  locDsConstante = Left(funBuscaFonteRecurso(CInt(snpDespesa("cdFonteRecurso").Value), False, False, 0, ""), 40)
               End If
            End If
         Else
            If snpMovimento("idEmpenho").Value = 2 AndAlso snpEmpenho("cdFonteRecurso").Value > 0 Then
               locDsConstante = Left(funBuscaFonteRecurso(CInt(snpEmpenho("cdFonteRecurso").Value), False, False, 0, ""), 40)
            ElseIf (snpMovimento("idEmpenho").Value = 1 Or snpMovimento("idEmpenho").Value = 2) _
            And snpMovimento("dtAnoEmissao").Value = Year(glbDtMovimento) Then
               locDsConstante = Left(funBuscaFonteRecurso(CInt(snpMovimento("cdFonteRecurso").Value), False, False, 0, ""), 40)
            Else
               locDsConstante = Left(funBuscaFonteRecurso(CInt(snpEmpenho("cdFonteRecurso").Value), False, False, 0, ""), 40)
            End If
         End If
         ' Blank or space-only descriptions are turned into a single space.
         If Trim(locDsConstante) = "" Then
            locDsConstante = " "
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 17 Then
         ' Fields 17 to 47 (except 21 and 24) and 432 to 434 share this test. For
         ' cancellation-type movements (433, 434, 441, 442, 446 with system history 512, 453 with
         ' 576, 454 with 577) whose commitment was issued in an earlier year, they print a blank
         ' or zero instead of commitment details.
         If (snpMovimento("cdTipoMovimento").Value = 433 Or (snpMovimento("cdTipoMovimento").Value = 446 And snpMovimento("cdhistoricosistema").Value = 512) Or snpMovimento("cdTipoMovimento").Value = 434 Or (snpMovimento("cdTipoMovimento").Value = 453 And snpMovimento("cdHistoricoPadrao").Value = 576) Or (snpMovimento("cdTipoMovimento").Value = 454 And snpMovimento("cdHistoricoPadrao").Value = 577) Or snpMovimento("cdTipoMovimento").Value = 441 Or snpMovimento("cdTipoMovimento").Value = 442) And (snpMovimento("dtAnoEmissao").Value < Year(glbDtMovimento)) Then
            locDsConstante = " "
         Else
            ' The licitação type description goes through funbuscaTipoLicitacao. An empty result
            ' becomes one space; otherwise it is cut to the configured width.
            locDsConstante = funbuscaTipoLicitacao(CShort(snpEmpenho("cdTipoLicitacao").Value), False)
            If locDsConstante = "" Then
               locDsConstante = " "
            Else
               locDsConstante = Mid(locDsConstante, 1, snpConfiguracaoFormulario("nrTamanhoCampo").Value)
            End If
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 18 Then
         If (snpMovimento("cdTipoMovimento").Value = 433 Or (snpMovimento("cdTipoMovimento").Value = 446 And snpMovimento("cdhistoricosistema").Value = 512) Or snpMovimento("cdTipoMovimento").Value = 434 Or (snpMovimento("cdTipoMovimento").Value = 453 And snpMovimento("cdHistoricoPadrao").Value = 576) Or (snpMovimento("cdTipoMovimento").Value = 454 And snpMovimento("cdHistoricoPadrao").Value = 577) Or snpMovimento("cdTipoMovimento").Value = 441 Or snpMovimento("cdTipoMovimento").Value = 442) And (snpMovimento("dtAnoEmissao").Value < Year(glbDtMovimento)) Then
            locDsConstante = " "
         Else
            ' The licitação number is copied as stored, without a blank check.
            locDsConstante = snpEmpenho("nrLicitacao").Value
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 19 Then
         If (snpMovimento("cdTipoMovimento").Value = 433 Or (snpMovimento("cdTipoMovimento").Value = 446 And snpMovimento("cdhistoricosistema").Value = 512) Or snpMovimento("cdTipoMovimento").Value = 434 Or (snpMovimento("cdTipoMovimento").Value = 453 And snpMovimento("cdHistoricoPadrao").Value = 576) Or (snpMovimento("cdTipoMovimento").Value = 454 And snpMovimento("cdHistoricoPadrao").Value = 577) Or snpMovimento("cdTipoMovimento").Value = 441 Or snpMovimento("cdTipoMovimento").Value = 442) And (snpMovimento("dtAnoEmissao").Value < Year(glbDtMovimento)) Then
            locDsConstante = " "
         Else
            ' Outside the guard, the licitação type is printed as its numeric code; the guard case
            ' sets the text output instead.
            locvlCampo = CDec(snpEmpenho("cdTipoLicitacao").Value)
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 20 Then
         If (snpMovimento("cdTipoMovimento").Value = 433 Or (snpMovimento("cdTipoMovimento").Value = 446 And snpMovimento("cdhistoricosistema").Value = 512) Or snpMovimento("cdTipoMovimento").Value = 434 Or (snpMovimento("cdTipoMovimento").Value = 453 And snpMovimento("cdHistoricoPadrao").Value = 576) Or (snpMovimento("cdTipoMovimento").Value = 454 And snpMovimento("cdHistoricoPadrao").Value = 577) Or snpMovimento("cdTipoMovimento").Value = 441 Or snpMovimento("cdTipoMovimento").Value = 442) And (snpMovimento("dtAnoEmissao").Value < Year(glbDtMovimento)) Then
            locDsConstante = " "
         Else
            locDsConstante = snpEmpenho("nrSolicitacao").Value
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 21 Then
         ' Unlike its neighbours, code 21 has no prior-year guard and prints the process number
         ' for every movement type.
         locDsConstante = snpEmpenho("nrProcessoCompra").Value
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 22 Then
         If (snpMovimento("cdTipoMovimento").Value = 433 Or (snpMovimento("cdTipoMovimento").Value = 446 And snpMovimento("cdhistoricosistema").Value = 512) Or snpMovimento("cdTipoMovimento").Value = 434 Or (snpMovimento("cdTipoMovimento").Value = 453 And snpMovimento("cdHistoricoPadrao").Value = 576) Or (snpMovimento("cdTipoMovimento").Value = 454 And snpMovimento("cdHistoricoPadrao").Value = 577) Or snpMovimento("cdTipoMovimento").Value = 441 Or snpMovimento("cdTipoMovimento").Value = 442) And (snpMovimento("dtAnoEmissao").Value < Year(glbDtMovimento)) Then
            locvlCampo = 0
         Else
            ' Under the guard the unit code prints as 0; otherwise it is the movement's financial
            ' unit.
            locvlCampo = CDec(snpMovimento("cdUnidadeFinanceira").Value)
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 23 Then
         If (snpMovimento("cdTipoMovimento").Value = 433 Or (snpMovimento("cdTipoMovimento").Value = 446 And snpMovimento("cdhistoricosistema").Value = 512) Or snpMovimento("cdTipoMovimento").Value = 434 Or (snpMovimento("cdTipoMovimento").Value = 453 And snpMovimento("cdHistoricoPadrao").Value = 576) Or (snpMovimento("cdTipoMovimento").Value = 454 And snpMovimento("cdHistoricoPadrao").Value = 577) Or snpMovimento("cdTipoMovimento").Value = 441 Or snpMovimento("cdTipoMovimento").Value = 442) And (snpMovimento("dtAnoEmissao").Value < Year(glbDtMovimento)) Then
            locDsConstante = " "
         ElseIf snpMovimento("cdUnidadeFinanceira").Value > 0 Then
            ' The description is looked up only when the movement has a positive financial unit.
            locDsConstante = funBuscaUnidFinanceira(CInt(snpMovimento("cdUnidadeFinanceira").Value), False)
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 24 Then
         ' Code 24 always prints zero.
         locvlCampo = 0
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 31 Then
         If (snpMovimento("cdTipoMovimento").Value = 433 Or (snpMovimento("cdTipoMovimento").Value = 446 And snpMovimento("cdhistoricosistema").Value = 512) Or snpMovimento("cdTipoMovimento").Value = 434 Or (snpMovimento("cdTipoMovimento").Value = 453 And snpMovimento("cdHistoricoPadrao").Value = 576) Or (snpMovimento("cdTipoMovimento").Value = 454 And snpMovimento("cdHistoricoPadrao").Value = 577) Or snpMovimento("cdTipoMovimento").Value = 441 Or snpMovimento("cdTipoMovimento").Value = 442) And (snpMovimento("dtAnoEmissao").Value < Year(glbDtMovimento)) Then
            locDsConstante = " "
         Else
            ' Code 31 prints the first slice of the item text and stores the slice width in
            ' locNrTamanhoCampo, so codes 432 and 433 continue from there. Under the guard the
            ' offset is not updated and keeps its previous value.
            If Trim(locItem) = "" Then
               locDsConstante = " "
            Else
               locDsConstante = Mid(locItem, 1, snpConfiguracaoFormulario("nrTamanhoCampo").Value)
            End If
            locNrTamanhoCampo = snpConfiguracaoFormulario("nrTamanhoCampo").Value
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 32 Then
         ' Only idEmpenho 1 with a non-Null convênio date fills locdtCampo, outside the guard;
         ' otherwise the date output is left unchanged.
         If Not ((snpMovimento("cdTipoMovimento").Value = 433 Or (snpMovimento("cdTipoMovimento").Value = 446 And snpMovimento("cdhistoricosistema").Value = 512) Or snpMovimento("cdTipoMovimento").Value = 434 Or (snpMovimento("cdTipoMovimento").Value = 453 And snpMovimento("cdHistoricoPadrao").Value = 576) Or (snpMovimento("cdTipoMovimento").Value = 454 And snpMovimento("cdHistoricoPadrao").Value = 577) Or snpMovimento("cdTipoMovimento").Value = 441 Or snpMovimento("cdTipoMovimento").Value = 442) And (snpMovimento("dtAnoEmissao").Value < Year(glbDtMovimento))) _
          AndAlso snpMovimento("idEmpenho").Value = 1 AndAlso Not IsNull(snpEmpenho("dtConvenio").Value) Then
            locdtCampo = snpEmpenho("dtConvenio").Value
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 33 Then
         If (snpMovimento("cdTipoMovimento").Value = 433 Or (snpMovimento("cdTipoMovimento").Value = 446 And snpMovimento("cdhistoricosistema").Value = 512) Or snpMovimento("cdTipoMovimento").Value = 434 Or (snpMovimento("cdTipoMovimento").Value = 453 And snpMovimento("cdHistoricoPadrao").Value = 576) Or (snpMovimento("cdTipoMovimento").Value = 454 And snpMovimento("cdHistoricoPadrao").Value = 577) Or snpMovimento("cdTipoMovimento").Value = 441 Or snpMovimento("cdTipoMovimento").Value = 442) And (snpMovimento("dtAnoEmissao").Value < Year(glbDtMovimento)) Then
            locDsConstante = " "
         ElseIf snpMovimento("idEmpenho").Value = 1 Or snpMovimento("idEmpenho").Value = 2 Then
            ' The contract number is shown for idEmpenho 1 and 2 only.
            locDsConstante = snpEmpenho("nrContrato").Value
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 34 Then
         If (snpMovimento("cdTipoMovimento").Value = 433 Or (snpMovimento("cdTipoMovimento").Value = 446 And snpMovimento("cdhistoricosistema").Value = 512) Or snpMovimento("cdTipoMovimento").Value = 434 Or (snpMovimento("cdTipoMovimento").Value = 453 And snpMovimento("cdHistoricoPadrao").Value = 576) Or (snpMovimento("cdTipoMovimento").Value = 454 And snpMovimento("cdHistoricoPadrao").Value = 577) Or snpMovimento("cdTipoMovimento").Value = 441 Or snpMovimento("cdTipoMovimento").Value = 442) And (snpMovimento("dtAnoEmissao").Value < Year(glbDtMovimento)) Then
            locvlCampo = 0
         ElseIf snpMovimento("idEmpenho").Value = 1 Then
            ' The category code is read only for idEmpenho 1.
            locvlCampo = CDec(snpEmpenho("cdCatEmpenho").Value)
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 35 Then
         If (snpMovimento("cdTipoMovimento").Value = 433 Or (snpMovimento("cdTipoMovimento").Value = 446 And snpMovimento("cdhistoricosistema").Value = 512) Or snpMovimento("cdTipoMovimento").Value = 434 Or (snpMovimento("cdTipoMovimento").Value = 453 And snpMovimento("cdHistoricoPadrao").Value = 576) Or (snpMovimento("cdTipoMovimento").Value = 454 And snpMovimento("cdHistoricoPadrao").Value = 577) Or snpMovimento("cdTipoMovimento").Value = 441 Or snpMovimento("cdTipoMovimento").Value = 442) And (snpMovimento("dtAnoEmissao").Value < Year(glbDtMovimento)) Then
            locDsConstante = " "
         ElseIf snpMovimento("idEmpenho").Value = 1 And snpEmpenho("cdCatEmpenho").Value > 0 Then
            ' The category description is looked up only for a positive code and cut to 20
            ' characters; an empty result becomes one space.
            locDsConstante = funBuscaCategoriaEmpenho(CInt(snpEmpenho("cdCatEmpenho").Value), False)
            If locDsConstante = "" Then
               locDsConstante = " "
            Else
               locDsConstante = Mid(locDsConstante, 1, 20)
            End If
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 36 Then
         If (snpMovimento("cdTipoMovimento").Value = 433 Or (snpMovimento("cdTipoMovimento").Value = 446 And snpMovimento("cdhistoricosistema").Value = 512) Or snpMovimento("cdTipoMovimento").Value = 434 Or (snpMovimento("cdTipoMovimento").Value = 453 And snpMovimento("cdHistoricoPadrao").Value = 576) Or (snpMovimento("cdTipoMovimento").Value = 454 And snpMovimento("cdHistoricoPadrao").Value = 577) Or snpMovimento("cdTipoMovimento").Value = 441 Or snpMovimento("cdTipoMovimento").Value = 442) And (snpMovimento("dtAnoEmissao").Value < Year(glbDtMovimento)) Then
            locDsConstante = " "
         ElseIf ((paridFormulario = 1 Or paridFormulario = 2 Or paridFormulario = 10) And snpValoresEmpenho("vlDesconto").Value > 0) Then
            locDsConstante = "Desconto"
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 37 Then 'Cód Objeto Despesa
         If (snpMovimento("cdTipoMovimento").Value = 433 Or (snpMovimento("cdTipoMovimento").Value = 446 And snpMovimento("cdhistoricosistema").Value = 512) Or snpMovimento("cdTipoMovimento").Value = 434 Or (snpMovimento("cdTipoMovimento").Value = 453 And snpMovimento("cdHistoricoPadrao").Value = 576) Or (snpMovimento("cdTipoMovimento").Value = 454 And snpMovimento("cdHistoricoPadrao").Value = 577) Or snpMovimento("cdTipoMovimento").Value = 441 Or snpMovimento("cdTipoMovimento").Value = 442) And (snpMovimento("dtAnoEmissao").Value < Year(glbDtMovimento)) Then
            locvlCampo = 0
         ElseIf snpMovimento("idEmpenho").Value = 1 Then
            ' The object code comes from the commitment here, while form model 4 takes it from the
            ' movement.
            locvlCampo = CDec(snpEmpenho("cdObjetoDespesa").Value)
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 38 Then 'Descr. Objeto Desp
         If (snpMovimento("cdTipoMovimento").Value = 433 Or (snpMovimento("cdTipoMovimento").Value = 446 And snpMovimento("cdhistoricosistema").Value = 512) Or snpMovimento("cdTipoMovimento").Value = 434 Or (snpMovimento("cdTipoMovimento").Value = 453 And snpMovimento("cdHistoricoPadrao").Value = 576) Or (snpMovimento("cdTipoMovimento").Value = 454 And snpMovimento("cdHistoricoPadrao").Value = 577) Or snpMovimento("cdTipoMovimento").Value = 441 Or snpMovimento("cdTipoMovimento").Value = 442) And (snpMovimento("dtAnoEmissao").Value < Year(glbDtMovimento)) Then
            locDsConstante = " "
         ElseIf (snpMovimento("idEmpenho").Value = 1) And (snpEmpenho("cdObjetoDespesa").Value <> 0) Then
            ' The object description is cut to 30 characters and looked up only for a non-zero
            ' code.
            locDsConstante = Mid(funBuscaObjetoDespesa(CInt(snpEmpenho("cdObjetoDespesa").Value), False), 1, 30)
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 39 Then 'Valor de Retenção
         If (snpMovimento("cdTipoMovimento").Value = 433 Or (snpMovimento("cdTipoMovimento").Value = 446 And snpMovimento("cdhistoricosistema").Value = 512) Or snpMovimento("cdTipoMovimento").Value = 434 Or (snpMovimento("cdTipoMovimento").Value = 453 And snpMovimento("cdHistoricoPadrao").Value = 576) Or (snpMovimento("cdTipoMovimento").Value = 454 And snpMovimento("cdHistoricoPadrao").Value = 577) Or snpMovimento("cdTipoMovimento").Value = 441 Or snpMovimento("cdTipoMovimento").Value = 442) And (snpMovimento("dtAnoEmissao").Value < Year(glbDtMovimento)) Then
            locDsConstante = " "
         ElseIf locTotalRetencoes > 0 Then
            locDsConstante = "Retenção"
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 40 Then
         If (snpMovimento("cdTipoMovimento").Value = 433 Or (snpMovimento("cdTipoMovimento").Value = 446 And snpMovimento("cdhistoricosistema").Value = 512) Or snpMovimento("cdTipoMovimento").Value = 434 Or (snpMovimento("cdTipoMovimento").Value = 453 And snpMovimento("cdHistoricoPadrao").Value = 576) Or (snpMovimento("cdTipoMovimento").Value = 454 And snpMovimento("cdHistoricoPadrao").Value = 577) Or snpMovimento("cdTipoMovimento").Value = 441 Or snpMovimento("cdTipoMovimento").Value = 442) And (snpMovimento("dtAnoEmissao").Value < Year(glbDtMovimento)) Then
            locDsConstante = " "
         ElseIf snpMovimento("idEmpenho").Value = 1 Then
            ' A blank complemented-commitment number becomes one space so the field is never
            ' empty.
            locDsConstante = If(Trim(snpEmpenho("nrEmpenhoComplementado").Value) = "", " ", snpEmpenho("nrEmpenhoComplementado").Value)
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 41 Then
         If (snpMovimento("cdTipoMovimento").Value = 433 Or (snpMovimento("cdTipoMovimento").Value = 446 And snpMovimento("cdhistoricosistema").Value = 512) Or snpMovimento("cdTipoMovimento").Value = 434 Or (snpMovimento("cdTipoMovimento").Value = 453 And snpMovimento("cdHistoricoPadrao").Value = 576) Or (snpMovimento("cdTipoMovimento").Value = 454 And snpMovimento("cdHistoricoPadrao").Value = 577) Or snpMovimento("cdTipoMovimento").Value = 441 Or snpMovimento("cdTipoMovimento").Value = 442) And (snpMovimento("dtAnoEmissao").Value < Year(glbDtMovimento)) Then
            locDsConstante = " "
         ElseIf Trim(locdsMotivoDispensa) <> "" Then
            ' Prints at most 80 characters of the reason prepared before the dispatch. Code 611
            ' does the same without the guard.
            locDsConstante = Left(Trim(locdsMotivoDispensa), 80)
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 42 Then
         If (snpMovimento("cdTipoMovimento").Value = 433 Or (snpMovimento("cdTipoMovimento").Value = 446 And snpMovimento("cdhistoricosistema").Value = 512) Or snpMovimento("cdTipoMovimento").Value = 434 Or (snpMovimento("cdTipoMovimento").Value = 453 And snpMovimento("cdHistoricoPadrao").Value = 576) Or (snpMovimento("cdTipoMovimento").Value = 454 And snpMovimento("cdHistoricoPadrao").Value = 577) Or snpMovimento("cdTipoMovimento").Value = 441 Or snpMovimento("cdTipoMovimento").Value = 442) And (snpMovimento("dtAnoEmissao").Value < Year(glbDtMovimento)) Then
            locvlCampo = 0
         ElseIf snpMovimento("idEmpenho").Value = 1 Then
            ' A cdContraFonteRecurso of -1 is printed as 0; any other value is printed as stored.
            locvlCampo = CDec(If(snpEmpenho("cdContraFonteRecurso").Value = -1, 0, snpEmpenho("cdContraFonteRecurso").Value))
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 43 Then
         If (snpMovimento("cdTipoMovimento").Value = 433 Or (snpMovimento("cdTipoMovimento").Value = 446 And snpMovimento("cdhistoricosistema").Value = 512) Or snpMovimento("cdTipoMovimento").Value = 434 Or (snpMovimento("cdTipoMovimento").Value = 453 And snpMovimento("cdHistoricoPadrao").Value = 576) Or (snpMovimento("cdTipoMovimento").Value = 454 And snpMovimento("cdHistoricoPadrao").Value = 577) Or snpMovimento("cdTipoMovimento").Value = 441 Or snpMovimento("cdTipoMovimento").Value = 442) And (snpMovimento("dtAnoEmissao").Value < Year(glbDtMovimento)) Then
            locDsConstante = " "
         ElseIf snpMovimento("idEmpenho").Value = 1 And snpEmpenho("cdContraFonteRecurso").Value >= 0 Then
            locDsConstante = funBuscaFonteRecurso(CInt(snpEmpenho("cdContraFonteRecurso").Value), False, False, 0, "")
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 44 Then
         If (snpMovimento("cdTipoMovimento").Value = 433 Or (snpMovimento("cdTipoMovimento").Value = 446 And snpMovimento("cdhistoricosistema").Value = 512) Or snpMovimento("cdTipoMovimento").Value = 434 Or (snpMovimento("cdTipoMovimento").Value = 453 And snpMovimento("cdHistoricoPadrao").Value = 576) Or (snpMovimento("cdTipoMovimento").Value = 454 And snpMovimento("cdHistoricoPadrao").Value = 577) Or snpMovimento("cdTipoMovimento").Value = 441 Or snpMovimento("cdTipoMovimento").Value = 442) And (snpMovimento("dtAnoEmissao").Value < Year(glbDtMovimento)) Then
            locvlCampo = 0
         ElseIf (snpMovimento("idEmpenho").Value = 1) And (glbUFPrefeitura = "PR" And Year(glbDtMovimento) > 2001) Then
            locvlCampo = CDec(snpEmpenho("idEducacao").Value)
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 45 Then
         If (snpMovimento("cdTipoMovimento").Value = 433 Or (snpMovimento("cdTipoMovimento").Value = 446 And snpMovimento("cdhistoricosistema").Value = 512) Or snpMovimento("cdTipoMovimento").Value = 434 Or (snpMovimento("cdTipoMovimento").Value = 453 And snpMovimento("cdHistoricoPadrao").Value = 576) Or (snpMovimento("cdTipoMovimento").Value = 454 And snpMovimento("cdHistoricoPadrao").Value = 577) Or snpMovimento("cdTipoMovimento").Value = 441 Or snpMovimento("cdTipoMovimento").Value = 442) And (snpMovimento("dtAnoEmissao").Value < Year(glbDtMovimento)) Then
            locDsConstante = " "
         ElseIf (snpMovimento("idEmpenho").Value = 1) And (glbUFPrefeitura = "PR" And Year(glbDtMovimento) > 2001) Then
            ' The text comes from PR_ElencoPadraoTC in the TC database, keyed by the commitment's
            ' emission year and its idEducacao.
            locSql = "Select dsElencoPadraoTC From PR_ElencoPadraoTC Where dtAnoMovimento = " & snpEmpenho("dtAnoEmissao").Value
            locSql = locSql & " AND cdElencoPadraoTC = " & snpEmpenho("idEducacao").Value
            If Not (supCreateRecordset(locSql, 2048, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.Recordset, glbPlataforma, locSnpConvenios)) Then
               Exit Function
            End If
            If Not (locSnpConvenios.EOF) Then
               locDsConstante = locSnpConvenios("dsElencoPadraoTC").Value
            End If
            locSnpConvenios.Close()
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 46 Then
         If (snpMovimento("cdTipoMovimento").Value = 433 Or (snpMovimento("cdTipoMovimento").Value = 446 And snpMovimento("cdhistoricosistema").Value = 512) Or snpMovimento("cdTipoMovimento").Value = 434 Or (snpMovimento("cdTipoMovimento").Value = 453 And snpMovimento("cdHistoricoPadrao").Value = 576) Or (snpMovimento("cdTipoMovimento").Value = 454 And snpMovimento("cdHistoricoPadrao").Value = 577) Or snpMovimento("cdTipoMovimento").Value = 441 Or snpMovimento("cdTipoMovimento").Value = 442) And (snpMovimento("dtAnoEmissao").Value < Year(glbDtMovimento)) Then
            locDsConstante = " "
         ElseIf snpParametrosMovimento("idDataVenctoEmpenho").Value = 2 Then
            If snpMovimento("nrSequenciaSubEmpenho").Value = 0 Then
               locDsConstante = If(snpEmpenho("dtVencimento").Value = "", " ", snpEmpenho("dtVencimento").Value)
            Else
               locDsConstante = If(snpSubempenho("dtVencimento").Value = "", " ", snpSubempenho("dtVencimento").Value)
            End If
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 47 Then
         If (snpMovimento("cdTipoMovimento").Value = 433 Or (snpMovimento("cdTipoMovimento").Value = 446 And snpMovimento("cdhistoricosistema").Value = 512) Or snpMovimento("cdTipoMovimento").Value = 434 Or (snpMovimento("cdTipoMovimento").Value = 453 And snpMovimento("cdHistoricoPadrao").Value = 576) Or (snpMovimento("cdTipoMovimento").Value = 454 And snpMovimento("cdHistoricoPadrao").Value = 577) Or snpMovimento("cdTipoMovimento").Value = 441 Or snpMovimento("cdTipoMovimento").Value = 442) And (snpMovimento("dtAnoEmissao").Value < Year(glbDtMovimento)) Then
            locDsConstante = " "
         ElseIf snpMovimento("idEmpenho").Value = 1 Or snpMovimento("idEmpenho").Value = 2 Then
            ' A Null or blank convênio becomes one space. The IsNull test comes first, and If
            ' evaluates only the chosen branch, so Trim never receives Null.
            locDsConstante = If(Not IsNull(snpEmpenho("cdConvenio").Value), If(Trim(snpEmpenho("cdConvenio").Value) = "", " ", snpEmpenho("cdConvenio").Value), " ")
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 432 Then
         If (snpMovimento("cdTipoMovimento").Value = 433 Or (snpMovimento("cdTipoMovimento").Value = 446 And snpMovimento("cdhistoricosistema").Value = 512) Or snpMovimento("cdTipoMovimento").Value = 434 Or (snpMovimento("cdTipoMovimento").Value = 453 And snpMovimento("cdHistoricoPadrao").Value = 576) Or (snpMovimento("cdTipoMovimento").Value = 454 And snpMovimento("cdHistoricoPadrao").Value = 577) Or snpMovimento("cdTipoMovimento").Value = 441 Or snpMovimento("cdTipoMovimento").Value = 442) And (snpMovimento("dtAnoEmissao").Value < Year(glbDtMovimento)) Then
            locDsConstante = " "
         Else
            'Unificação
            locDsConstante = Trim(Mid(locItem, locNrTamanhoCampo + 1, snpConfiguracaoFormulario("nrTamanhoCampo").Value))
            ' The trimmed slice is used only to test for blank; the printed value is the untrimmed
            ' slice, so its spaces are kept.
            If locDsConstante = "" Then
               locDsConstante = " "
            Else
               locDsConstante = Mid(locItem, locNrTamanhoCampo + 1, snpConfiguracaoFormulario("nrTamanhoCampo").Value)
            End If
            ' The offset advances by this field's width. Example with widths 60, 40, 40 and 40:
            ' code 31 prints characters 1 to 60 and sets the offset to 60. Code 432 prints 61 to
            ' 100 and moves it to 100, and code 433 prints 101 to 140 and moves it to 140.
            locNrTamanhoCampo = locNrTamanhoCampo + snpConfiguracaoFormulario("nrTamanhoCampo").Value
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 433 Then
         If (snpMovimento("cdTipoMovimento").Value = 433 Or (snpMovimento("cdTipoMovimento").Value = 446 And snpMovimento("cdhistoricosistema").Value = 512) Or snpMovimento("cdTipoMovimento").Value = 434 Or (snpMovimento("cdTipoMovimento").Value = 453 And snpMovimento("cdHistoricoPadrao").Value = 576) Or (snpMovimento("cdTipoMovimento").Value = 454 And snpMovimento("cdHistoricoPadrao").Value = 577) Or snpMovimento("cdTipoMovimento").Value = 441 Or snpMovimento("cdTipoMovimento").Value = 442) And (snpMovimento("dtAnoEmissao").Value < Year(glbDtMovimento)) Then
            locDsConstante = " "
         Else
            'Unificação
            locDsConstante = Trim(Mid(locItem, locNrTamanhoCampo + 1, snpConfiguracaoFormulario("nrTamanhoCampo").Value))
            If locDsConstante = "" Then
               locDsConstante = " "
            Else
               locDsConstante = Mid(locItem, locNrTamanhoCampo + 1, snpConfiguracaoFormulario("nrTamanhoCampo").Value)
            End If
            ' The same slicing as code 432, starting from the offset that code 432 left.
            locNrTamanhoCampo = locNrTamanhoCampo + snpConfiguracaoFormulario("nrTamanhoCampo").Value
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 434 Then
         If (snpMovimento("cdTipoMovimento").Value = 433 Or (snpMovimento("cdTipoMovimento").Value = 446 And snpMovimento("cdhistoricosistema").Value = 512) Or snpMovimento("cdTipoMovimento").Value = 434 Or (snpMovimento("cdTipoMovimento").Value = 453 And snpMovimento("cdHistoricoPadrao").Value = 576) Or (snpMovimento("cdTipoMovimento").Value = 454 And snpMovimento("cdHistoricoPadrao").Value = 577) Or snpMovimento("cdTipoMovimento").Value = 441 Or snpMovimento("cdTipoMovimento").Value = 442) And (snpMovimento("dtAnoEmissao").Value < Year(glbDtMovimento)) Then
            locDsConstante = " "
         Else
            'Unificação
            locDsConstante = Trim(Mid(locItem, locNrTamanhoCampo + 1, snpConfiguracaoFormulario("nrTamanhoCampo").Value))
            If locDsConstante = "" Then
               locDsConstante = " "
            Else
               ' Code 434 prints the next slice but does not advance locNrTamanhoCampo. In the
               ' example, it prints characters 141 to 180.
               locDsConstante = Mid(locItem, locNrTamanhoCampo + 1, snpConfiguracaoFormulario("nrTamanhoCampo").Value)
            End If
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 435 Then
         ' The FUNDEB expense type is printed only for movement types 430 to 432 and 440; code 435
         ' uses description mode 1, and every other type gets one space.
         If (snpMovimento("cdTipoMovimento").Value = 430 Or snpMovimento("cdTipoMovimento").Value = 431 Or snpMovimento("cdTipoMovimento").Value = 432 Or snpMovimento("cdTipoMovimento").Value = 440) Then
            locDsConstante = funBuscaDescricaoTipoDespesaFUNDEB(CShort(snpEmpenho("cdTipoDespesaFUNDEB").Value), 1)
         Else
            locDsConstante = " "
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 436 Then
         If (snpMovimento("cdTipoMovimento").Value = 430 Or snpMovimento("cdTipoMovimento").Value = 431 Or snpMovimento("cdTipoMovimento").Value = 432 Or snpMovimento("cdTipoMovimento").Value = 440) Then
            ' Code 436 uses description mode 2, trimmed and cut to the configured width.
            locDsConstante = Left(Trim(funBuscaDescricaoTipoDespesaFUNDEB(CShort(snpEmpenho("cdTipoDespesaFUNDEB").Value), 2)), snpConfiguracaoFormulario("nrTamanhoCampo").Value)
         Else
            locDsConstante = " "
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 600 Then 'dtAnoLicitacao
         ' Code 600 prints the licitação year, or zero for idEmpenho 2.
         If snpMovimento("idEmpenho").Value = 2 Then
            locvlCampo = 0
         Else
            locvlCampo = CDec(snpEmpenho("dtAnoLicitacao").Value)
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 604 Then 'Número do Contrato Superior nrContratoSuperior
         locDsConstante = CStr(snpEmpenho("nrContratoSuperior").Value)
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 605 Then 'dtAnoContrato
         locvlCampo = CDec(snpEmpenho("DtAnoContrato").Value)
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 606 Then 'dtMesCompetenciaDespesa
         ' Codes 606, 607 and 609 read the commitment only for idEmpenho 1 and otherwise leave the
         ' outputs unchanged.
         If snpMovimento("idEmpenho").Value = 1 Then locvlCampo = CDec(snpEmpenho("dtMesCompetenciaDespesa").Value)
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 607 Then 'dtAnoCompetenciaDespesa
         If snpMovimento("idEmpenho").Value = 1 Then locvlCampo = CDec(snpEmpenho("dtAnoCompetenciaDespesa").Value)
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 608 Then 'idRestabelecimento
         If snpMovimento("idEmpenho").Value = 1 Then
            ' idRestabelecimento 0 prints "Não"; any other value prints "Sim".
            If snpEmpenho("idRestabelecimento").Value = 0 Then
               locDsConstante = "Não"
            Else
               locDsConstante = "Sim"
            End If
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 609 Then 'cdBemObrigacao
         If snpMovimento("idEmpenho").Value = 1 Then locvlCampo = CDec(snpEmpenho("cdBemObrigacao").Value)
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 610 Then
         ' Code 610 prints the number read in the ES branch; in other states it is 0.
         locvlCampo = locQtItens
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 611 Then
         ' Same reason text as code 41, but without the prior-year guard.
         If Trim(locdsMotivoDispensa) <> "" Then
            locDsConstante = Left(Trim(locdsMotivoDispensa), 80)
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 612 Then 'Código identificador do gasto tce/mg
         If snpMovimento("idEmpenho").Value = 1 Then locvlCampo = CDec(snpEmpenho("idEducacao").Value)
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 613 Then 'Descrição do gasto tce/mg
         ' Code 613 looks up MG_GastosTCE by idEducacao only when that code is positive. The
         ' description is cut to the field width, then trimmed.
         If snpMovimento("idEmpenho").Value = 1 AndAlso snpEmpenho("idEducacao").Value > 0 Then
            locSql = "Select dsGastosTCE From MG_GastosTCE Where cdGastosTCE = " & snpEmpenho("idEducacao").Value
            If Not supCreateRecordset(locSql, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.Recordset, glbPlataforma) Then
               Exit Function
            End If
            If Not (glbSnapShot.EOF) Then
               locDsConstante = Trim(Left(glbSnapShot("dsGastosTCE").Value, snpConfiguracaoFormulario("nrTamanhoCampo").Value))
            End If
            glbSnapShot.Close()
         End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 614 Then 'ANO CONVENIO
          If snpMovimento("idEmpenho").Value = 1 Then
              ' For idEmpenho 1, the year is taken from dtConvenio and left unchanged when the
              ' date is Null. Other commitments use the stored dtAnoConvenio.
              If Not IsNull(snpEmpenho("dtConvenio").Value) Then locvlCampo = CDec(Year(CDate(snpEmpenho("dtConvenio").Value)))
          Else
              locvlCampo = CDec(snpEmpenho("dtAnoConvenio").Value)
          End If
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 615 Then 'Número do Convênio Superior
          locDsConstante = CStr(snpEmpenho("nrConvenioSuperior").Value)
      ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 619 Then 'dtAnoProcessoCompra
         locvlCampo = CDec(snpEmpenho("dtAnoProcessoCompra").Value)
      End If


      ' Reached by every handled code and by codes with no branch here; both count as success.
      locRetorno = True
      Return locRetorno

    End Function

End Module
