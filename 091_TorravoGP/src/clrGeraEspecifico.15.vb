' Reads a selection query from the company database, keeps the rows that pass filters on parcel
' value, pension type and termination date for the current calculation type, and inserts each kept
' row into the work-database table named by LocTabelaLiquidoTemp. GravaTabelaTemp drives a single
' record loop. Between rows it updates the status and progress panels and checks the locCancela
' flag. The class-level counter LocCdContador drives the progress bar, and
' LocNaoTransitaResciFolha changes how rows with a termination date are filtered. locTpCalculo
' must hold the calculation type before the call, because it selects which filter applies.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrGeraEspecifico
   Inherits SULibrary.SUControlador

   ''' <summary>
   ''' Counts every row the loop moves past, whether written or skipped, and is the numerator of the
   ''' progress percentage.
   ''' </summary>
   Dim LocCdContador As Double

   ''' <summary>
   ''' Read as a boolean only in the calculation type 1 branch; when true, rows with a termination
   ''' date are not excluded by their pension type.
   ''' </summary>
   Dim LocNaoTransitaResciFolha As Object

   ''' <summary>
   ''' PSql must return every column read below by name, including vlParcela, dtRescisao, tpCalculo
   ''' and tpPensao, which the filters use.
   ''' </summary>
   Private Sub GravaTabelaTemp(ByVal PSql)

      ' Counts only the rows that pass the filters, as opposed to LocCdContador, which counts all
      ' rows.
      Dim locQtGravado As Double
      Dim locInsert As String = ""

      ' The loop runs only when the call returns 0, so a failing selection writes nothing to the
      ' temporary table.
      If supCreateRecordset(PSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpSelecao) = 0 Then
         ' Resets the counters so that the progress bar starts again from zero on each call.
         LocCdContador = Nothing
         locQtRegistro = Nothing

         pnlProgresso.Visible = True
         Do While Not snpSelecao.EOF
            ' Lets pending interface events run, so the panels repaint and a cancel request can be
            ' registered while the loop works.
            VB6Methods.DoEvents6()
            ' Only rows with a positive vlParcela reach the filters and the insert; zero or
            ' negative values jump straight to the counting at NaoGrava.
            If snpSelecao("vlParcela").Value > 0 Then

               ' Calculation type 9 drops a row that has a termination date and its own tpCalculo
               ' of 1 when tpPensao is 0. For example, tpCalculo 1, tpPensao 0 and vlParcela 150
               ' is skipped, while the same row with tpPensao 1 is written.
               If locTpCalculo = 9 Then
                  If VB6Methods.IsDate6(snpSelecao("dtRescisao").Value) Then
                     If snpSelecao("tpCalculo").Value = 1 Then
                        If snpSelecao("tpPensao").Value = 0 Then
                           GoTo NaoGrava
                        ElseIf snpSelecao("vlParcela").Value = 0 Then
                           GoTo NaoGrava
                        End If
                     ElseIf snpSelecao("tpCalculo").Value = 9 Then
                        If snpSelecao("tpPensao").Value <> 1 Then
                           If snpSelecao("vlParcela").Value = 0 Then
                              GoTo NaoGrava
                           End If
                        End If
                     Else
                        If snpSelecao("vlParcela").Value = 0 Then
                           GoTo NaoGrava
                        End If
                     End If
                  Else
                     If snpSelecao("vlParcela").Value = 0 Then
                        GoTo NaoGrava
                     End If
                  End If
               ElseIf locTpCalculo = 1 Then ' PAGAMENTO NORMAL
                  ' For calculation type 1, a row with a termination date is dropped when tpPensao
                  ' is 1. When LocNaoTransitaResciFolha is true, only the value check applies
                  ' instead.
                  If VB6Methods.IsDate6(snpSelecao("dtRescisao").Value) Then
                     If Not LocNaoTransitaResciFolha Then
                        If snpSelecao("tpPensao").Value = 1 Then
                           GoTo NaoGrava
                        ElseIf snpSelecao("tpCalculo").Value = 9 Then
                           If snpSelecao("tpPensao").Value = 1 Then
                              GoTo NaoGrava
                           ElseIf snpSelecao("vlParcela").Value = 0 Then
                              GoTo NaoGrava
                           End If
                        ElseIf snpSelecao("vlParcela").Value = 0 Then
                           GoTo NaoGrava
                        End If
                     Else
                        If snpSelecao("vlParcela").Value = 0 Then
                           GoTo NaoGrava
                        End If
                     End If
                  Else
                     ' Without a termination date, type 1 still excludes rows with tpPensao 1. Any
                     ' calculation type other than 1 or 9 applies none of these filters.
                     If snpSelecao("tpPensao").Value = 1 Then
                        GoTo NaoGrava
                     ElseIf snpSelecao("vlParcela").Value = 0 Then
                        GoTo NaoGrava

                     End If
                  End If
               End If

               ' Incremented before the insert is tried, so it also counts a row whose insert then
               ' fails.
               locQtGravado += 1
               locAviso = "Aguarde Gravando Tabela Temporária..."
               pnlProcesso.Caption = locAviso
               pnlProcesso.Refresh()

               ' The user is asked to confirm only when locCancela is set. A reply of 6 leaves the
               ' loop, keeping the rows already inserted; any other reply clears the flag and
               ' processing continues.
               If locCancela = True Then
                  If supFMsgBox("Confirma o cancelamento?", 32 + 4, 0) = 6 Then
                     Exit Do
                  Else
                     locCancela = False
                  End If
               End If

               ' The column list and the value list below are matched by position. A new column
               ' needs its value added at the same place, or every later value shifts into the
               ' wrong column.
               locInsert = "Insert into " & LocTabelaLiquidoTemp
               locInsert = locInsert & " (CdPessoa, "
               locInsert = locInsert & "Nmfuncionario, "
               locInsert = locInsert & "nrCpf, "
               locInsert = locInsert & "dtNascimento, "
               locInsert = locInsert & "cdLotacao,"
               locInsert = locInsert & "cdLocal, "
               locInsert = locInsert & "vlParcela, "
               locInsert = locInsert & "inPago, "
               locInsert = locInsert & "dtCompetencia, "
               locInsert = locInsert & "dtPagamento, "
               locInsert = locInsert & "tpPensao, "
               locInsert = locInsert & "cdBeneficiario, "
               locInsert = locInsert & "inLiquido, "
               locInsert = locInsert & "cdFilial, "
               locInsert = locInsert & "CdMatricula, "
               locInsert = locInsert & "SqContrato, "
               locInsert = locInsert & "dtAdmissao, "
               locInsert = locInsert & "nrAgenciaContaCorrente, "
               locInsert = locInsert & "nrBancoContaCorrente, "
               locInsert = locInsert & "nrContaCorrente, "
               locInsert = locInsert & "dgContaCorrente, "
               locInsert = locInsert & "cdTipoContaCorrente, "
               locInsert = locInsert & "cdCargo, "
               locInsert = locInsert & "CdMunicipio, "
               locInsert = locInsert & "cdUf, "
               locInsert = locInsert & "cdPais, "
               locInsert = locInsert & "cdLogradouro, "
               locInsert = locInsert & "nrSegmento, "
               locInsert = locInsert & "DsComplLogradouro, "
               locInsert = locInsert & "nrEndereco, "
               locInsert = locInsert & "nrInscricao, "
               locInsert = locInsert & "nmFilial, "
               locInsert = locInsert & "nmBanco, "
               locInsert = locInsert & "nmAgencia, "
               locInsert = locInsert & "dgAgencia,"
               locInsert = locInsert & "cdPaisNascimento,"
               locInsert = locInsert & "CdCidadeNascimento,"
               locInsert = locInsert & "SgEstadoNascimento,"
               locInsert = locInsert & "NmPessoa,"
               locInsert = locInsert & "NrCarteiraProf,"
               locInsert = locInsert & "tpSexo,"
               locInsert = locInsert & "nmMae,"
               locInsert = locInsert & "CdEstadoCivil,"
               locInsert = locInsert & "CdRegimeCasamento,"
               locInsert = locInsert & "DsComplemento,"
               locInsert = locInsert & "NrDDD,"
               locInsert = locInsert & "NrFone,"
               locInsert = locInsert & "NrIdentidade, "
               locInsert = locInsert & "NmOrgaoIdentidade,"
               locInsert = locInsert & "SgEstadoIdentidade,"
               locInsert = locInsert & "DtExpedicaoIdentidade,"
               locInsert = locInsert & "NrSerieCarteiraProf,"
               locInsert = locInsert & "DtExpedicaoCartProf,"
               locInsert = locInsert & "cdPaisCarteira, "
               locInsert = locInsert & "SgEstadoCarteira,"
               locInsert = locInsert & "dsEndereco,"
               locInsert = locInsert & "cdBairro,"
               locInsert = locInsert & "cdCep)"

               locInsert = locInsert & " values ("
               ' Text values go through supDuplicaAspas and are wrapped in double quotes. Dates
               ' are written as #mm/dd/yyyy# literals. Most numeric codes are concatenated exactly
               ' as read.
               locInsert = locInsert & snpSelecao("cdPessoa").Value
               locInsert = locInsert & ",""" & supDuplicaAspas(snpSelecao("nmFuncionario").Value) & """"
               locInsert = locInsert & "," & snpSelecao("nrCPF").Value
               locInsert = locInsert & ",#" & VB6Methods.Format6(snpSelecao("DtNascimento").Value, "mm/dd/yyyy", 0, 0) & "#"
               locInsert = locInsert & ",'" & snpSelecao("cdLotacao").Value & "'"
               locInsert = locInsert & "," & snpSelecao("cdlocal").Value

               ' Unlike most numeric fields, vlParcela is passed through
               ' supConverteNumeroFormatoAmericano before it is appended.
               locInsert = locInsert & "," & supConverteNumeroFormatoAmericano(snpSelecao("vlParcela").Value)
               locInsert = locInsert & ",'" & snpSelecao("inPago").Value & "'"
               locInsert = locInsert & ",#" & VB6Methods.Format6(snpSelecao("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
               locInsert = locInsert & ",#" & VB6Methods.Format6(snpSelecao("DtPagamento").Value, "mm/dd/yyyy", 0, 0) & "#"
               locInsert = locInsert & "," & snpSelecao("tpPensao").Value
               locInsert = locInsert & "," & snpSelecao("cdBeneficiario").Value
               locInsert = locInsert & "," & snpSelecao("inLiquido").Value
               locInsert = locInsert & "," & snpSelecao("cdFilial").Value
               locInsert = locInsert & "," & snpSelecao("cdMatricula").Value
               locInsert = locInsert & "," & snpSelecao("Sqcontrato").Value
               locInsert = locInsert & ",#" & VB6Methods.Format6(snpSelecao("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#"
               locInsert = locInsert & "," & snpSelecao("nrAgenciaContaCorrente").Value
               locInsert = locInsert & "," & snpSelecao("nrBancoContaCorrente").Value
               locInsert = locInsert & ",""" & supDuplicaAspas(snpSelecao("NrContaCorrente").Value) & """"
               ' dgContaCorrente goes through TrataNulo with "S" before quoting, unlike the other
               ' text fields.
               locInsert = locInsert & ",""" & supDuplicaAspas(TrataNulo(snpSelecao("dgContaCorrente").Value, "S")) & """"
               locInsert = locInsert & "," & snpSelecao("cdTipoContaCorrente").Value
               locInsert = locInsert & "," & snpSelecao("cdCargo").Value
               locInsert = locInsert & "," & snpSelecao("cdMunicipio").Value
               locInsert = locInsert & "," & snpSelecao("cdUF").Value
               locInsert = locInsert & "," & snpSelecao("cdPais").Value
               locInsert = locInsert & "," & snpSelecao("cdLogradouro").Value
               locInsert = locInsert & "," & snpSelecao("nrSegmento").Value
               locInsert = locInsert & ",""" & supDuplicaAspas(snpSelecao("DsComplLogradouro").Value) & """"
               ' A null street number is written as 0 rather than left out of the value list.
               locInsert = locInsert & "," & If(IsNull(snpSelecao("NrEndereco").Value), 0, snpSelecao("NrEndereco").Value)
               locInsert = locInsert & "," & snpSelecao("nrInscricao").Value

               locInsert = locInsert & ",""" & supDuplicaAspas(snpSelecao("NmFilial").Value) & """"
               locInsert = locInsert & ",""" & supDuplicaAspas(snpSelecao("nmBanco").Value) & """"
               locInsert = locInsert & ",""" & supDuplicaAspas(snpSelecao("NmAgencia").Value) & """"
               locInsert = locInsert & ",""" & supDuplicaAspas(snpSelecao("dgAgencia").Value) & """"
               locInsert = locInsert & "," & snpSelecao("cdPaisNascimento").Value
               locInsert = locInsert & "," & snpSelecao("cdCidadeNascimento").Value
               locInsert = locInsert & ",""" & supDuplicaAspas(snpSelecao("SgEstadoNascimento").Value) & """"
               locInsert = locInsert & ",""" & supDuplicaAspas(snpSelecao("NmPessoa").Value) & """"
               locInsert = locInsert & ",""" & supDuplicaAspas(snpSelecao("NrCarteiraProf").Value) & """"
               locInsert = locInsert & ",""" & supDuplicaAspas(snpSelecao("tpSexo").Value) & """"
               locInsert = locInsert & ",""" & supDuplicaAspas(snpSelecao("nmMae").Value) & """"
               locInsert = locInsert & "," & snpSelecao("CdEstadoCivil").Value
               ' A null marriage regime code is written as 0, in the same way as NrEndereco.
               locInsert = locInsert & "," & If(IsNull(snpSelecao("cdregimecasamento").Value), 0, snpSelecao("cdregimecasamento").Value)
               locInsert = locInsert & ",""" & supDuplicaAspas(snpSelecao("DsComplLogradouro").Value) & """"
               locInsert = locInsert & ",""" & supDuplicaAspas(snpSelecao("NrDDD").Value) & """"
               locInsert = locInsert & ",""" & supDuplicaAspas(snpSelecao("NrFone").Value) & """"
               locInsert = locInsert & ",""" & supDuplicaAspas(snpSelecao("NrIdentidade").Value) & """"
               locInsert = locInsert & ",""" & supDuplicaAspas(snpSelecao("NmOrgaoIdentidade").Value) & """"
               locInsert = locInsert & ",""" & supDuplicaAspas(snpSelecao("SgEstadoIdentidade").Value) & """"
               ' An expedition date that IsDate6 rejects becomes SQL null instead of a date
               ' literal.
               If VB6Methods.IsDate6(snpSelecao("DtExpedicaoIdentidade").Value) Then
                  locInsert = locInsert & ", #" & VB6Methods.Format6(snpSelecao("DtExpedicaoIdentidade").Value, "mm/dd/yyyy", 0, 0) & "#"
               Else
                  locInsert = locInsert & ",null"
               End If
               locInsert = locInsert & ",""" & supDuplicaAspas(snpSelecao("nrseriecarteiraprof").Value) & """"
               ' The same date-or-null rule applies to the work card expedition date.
               If VB6Methods.IsDate6(snpSelecao("DTEXPEDICAOCARTPROF").Value) Then
                  locInsert = locInsert & ",#" & VB6Methods.Format6(snpSelecao("DTEXPEDICAOCARTPROF").Value, "mm/dd/yyyy", 0, 0) & "#"
               Else
                  locInsert = locInsert & ",null"
               End If
               locInsert = locInsert & ", " & snpSelecao("cdPaisCarteira").Value
               locInsert = locInsert & ", """ & supDuplicaAspas(snpSelecao("SgEstadoCarteira").Value) & """"
               locInsert = locInsert & ", """ & supDuplicaAspas(snpSelecao("DsEndereco").Value) & """"
               locInsert = locInsert & ", " & snpSelecao("cdBairro").Value
               ' cdCep passes through the same numeric converter as vlParcela.
               locInsert = locInsert & ", " & supConverteNumeroFormatoAmericano(snpSelecao("cdCep").Value)

               locInsert = locInsert & ")"

               ' The insert runs against the work database, while the selection came from the
               ' company database. A nonzero result ends the whole procedure, and rows already
               ' inserted stay in the table.
               If supCreateRecordset(locInsert, 0, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) <> 0 Then
                  Exit Sub
               End If
            End If
' Every row reaches this point, whether it was written, filtered out or had a non-positive value,
' so the recordset always advances.
NaoGrava:
            snpSelecao.MoveNext()

            ' For example, after 50 rows of a 200-row selection the counter is 50.
            LocCdContador += 1

            pnlProcesso.Caption = locAviso
            pnlProcesso.Refresh()

            ' Continuing that example, 50 × 100 / 200 gives 25, which is shown as 25% on the
            ' progress panel.
            glbItemSelect = (LocCdContador * 100) / snpSelecao.RecordCount
            pnlProgresso.FloodPercent = glbItemSelect

         Loop

         ' Reached both at the end of the records and after a confirmed cancel.
         snpSelecao.Close()
      End If

   End Sub


   Private Sub LayoutBabestado()

   End Sub
End Class
