' Builds one insert row per distinct employee and contract pair from the snpFuncionario recordset,
' then writes them all in a single batch to the table named by LocNomeTabela.
' subProcessaFuncionarios walks the recordset once from the first record and uses locMatriculaAnt
' and locSeqAnt to skip consecutive records with the same cdMatricula and Sqcontrato, so rows for
' one pair must be adjacent in the recordset. For each new pair it may first call
' ProcessaAltercaoCadastral, depending on the two recolhimento combo boxes, and then copies the
' record's fields into a new row along with fixed values. Progress is shown on pnlProcesso and
' pnlProgresso, and loccancela can end the loop early.
Partial Public Class clrGeracaoGfip
    Inherits SULibrary.SUControlador

    Private Sub subProcessaFuncionarios()

        Dim ContainerDB As clsContainerDB
        Dim lcontrato As Object = Nothing


        Try

            ' With more than one entry in locEmpresas, the caption includes the current company's
            ' campo1 padded to four digits, e.g. 7 becomes "Selecionando-0007".
            If VBLibrary.VB6ArrayMethods.UBound6(locEmpresas, 1) > 1 Then
                pnlProcesso.Caption = "Selecionando-" & VBLibrary.VB6Methods.Format6(Me.locEmpresas(locY).campo1, "0000", 0, 0)
            Else
                pnlProcesso.Caption = "Selecionando"
            End If


            pnlProgresso.FloodPercent = 0
            pnlProcesso.Refresh()


            locPcProgresso = 0
            Me.LocCdContador = 0
            ' Percentage each record adds to the bar, e.g. 400 records give 0.25 per record.
            locPcProgresso = 100 / snpFuncionario.RecordCount

            ' The reset to 0 makes the first record count as a new pair unless its cdMatricula and
            ' Sqcontrato are both 0.
            locMatriculaAnt = 0
            locSeqAnt = 0
            ContainerDB = New clsContainerDB
            ContainerDB.InicializarDB(LocNomeTabela, modComum.glbDataBaseWorkODBC, SULibrary.modSUSQL.glbPlataforma)
            ContainerDB.Servico = enumContainerDBServico.cSrvc_Inserir

            ' Clears any rows already in Data so the batch holds only rows added by this loop,
            ' which Executar later inserts.
            ContainerDB.Data.DeleteAll()


            snpFuncionario.MoveFirst()
            Do While Not snpFuncionario.EOF
                ' The empty Then branch means repeated pairs add no row, but they still advance
                ' the recordset, counter and progress bar below.
                If snpFuncionario("cdMatricula").Value = locMatriculaAnt And snpFuncionario("Sqcontrato").Value = locSeqAnt Then
                Else
                    locMatriculaAnt = snpFuncionario("cdMatricula").Value
                    locSeqAnt = snpFuncionario("Sqcontrato").Value

                    ' When an FGTS option is selected, only index 0 triggers the alteration step.
                    ' With no FGTS selection, the step runs when the previdência combo is
                    ' unselected or at index 0 and tpCalculo is not 6. In both cases it runs
                    ' before Insert, while snpFuncionario is still on the current record.
                    If Me.CboInRecolhimentoFgts.ListIndex <> -1 Then
                        If Me.CboInRecolhimentoFgts.ListIndex = 0 Then
                            ProcessaAltercaoCadastral()
                        End If
                    Else
                        If (Me.CboinRecolhimentoPrevSocial.ListIndex = -1 OrElse Me.CboinRecolhimentoPrevSocial.ListIndex = 0) AndAlso snpFuncionario("tpCalculo").Value <> 6 Then
                            ProcessaAltercaoCadastral()
                        End If
                    End If

                    ContainerDB.Data.Insert()
                    ' Every row gets the same fixed CdClassificacao 4, cdRegistro 30 and
                    ' NrSequencia 1.
                    ContainerDB.Data.FieldByName("CdClassificacao").Value = 4
                    ContainerDB.Data.FieldByName("TpInscricao").Value = snpFuncionario("tpInscricao").Value
                    ContainerDB.Data.FieldByName("NrInscricao").Value = snpFuncionario("nrInscricao").Value
                    ' When branches are not totalled, the branch number is nrInscricao itself.
                    ' Otherwise it combines the first 8 digits of nrInscricao padded to 14 with
                    ' the first 6 characters of NrInscricaoFilial padded to 6. For example,
                    ' 123456789 gives "00000123", and branch 15 gives "000015", so the result is
                    ' "00000123000015".
                    If LocTotalizaFilial = False Then
                        ContainerDB.Data.FieldByName("NrInscricaoFilial").Value = snpFuncionario("nrInscricao").Value
                    Else
                        ContainerDB.Data.FieldByName("nrInscricaofilial").Value = Mid(VBLibrary.VB6Methods.Format6(snpFuncionario("nrInscricao").Value, "00000000000000", 0, 0), 1, 8) & VBLibrary.VB6Methods.Format6(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000", 0, 0)
                    End If
                    ' A numeric tomador type copies the tomador's own type and number. Otherwise
                    ' the row falls back to the employer's type and to the same branch-number rule
                    ' used above.
                    If VBLibrary.VB6Methods.IsNumeric6(snpFuncionario("TpInscricaoTomador").Value) = True Then
                        ContainerDB.Data.FieldByName("TpInscricaoTomador").Value = snpFuncionario("TpInscricaoTomador").Value
                        ContainerDB.Data.FieldByName("NrInscricaoTomador").Value = snpFuncionario("nrInscricaoTomador").Value
                    Else
                        ContainerDB.Data.FieldByName("TpInscricaoTomador").Value = snpFuncionario("tpInscricao").Value
                        If LocTotalizaFilial = False Then
                            ContainerDB.Data.FieldByName("NrInscricaoTomador").Value = snpFuncionario("nrInscricao").Value
                        Else
                            ContainerDB.Data.FieldByName("NrInscricaoTomador").Value = Mid(VBLibrary.VB6Methods.Format6(snpFuncionario("nrInscricao").Value, "00000000000000", 0, 0), 1, 8) & VBLibrary.VB6Methods.Format6(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000", 0, 0)
                        End If
                    End If
                    ' For category 11, NrPis is filled from cdCI instead of nrPis.
                    If Val(snpFuncionario("cdCategoriaTrabalhador").Value) = 11 Then
                        ContainerDB.Data.FieldByName("NrPis").Value = snpFuncionario("cdCI").Value
                    Else
                        ContainerDB.Data.FieldByName("NrPis").Value = snpFuncionario("nrPis").Value
                    End If
                    ContainerDB.Data.FieldByName("DtAdmissao").AsDate = snpFuncionario("dtAdmissao").Value
                    ContainerDB.Data.FieldByName("CdCategoriaTrabalhador").Value = snpFuncionario("cdCategoriaTrabalhador").Value
                    ContainerDB.Data.FieldByName("cdCategoriaTrabalhador_eSocial").Value = snpFuncionario("cdCategoriaTrabalhador_eSocial").Value
                    ContainerDB.Data.FieldByName("cdRegistro").AsInteger = 30
                    ContainerDB.Data.FieldByName("NrSequencia").AsInteger = 1
                    ContainerDB.Data.FieldByName("cdMatricula").Value = snpFuncionario("cdMatricula").Value
                    ContainerDB.Data.FieldByName("sqContrato").Value = snpFuncionario("Sqcontrato").Value
                    ContainerDB.Data.FieldByName("CdPessoa").Value = snpFuncionario("cdPessoa").Value
                    ContainerDB.Data.FieldByName("nmFuncionario").AsString = snpFuncionario("nmFuncionario").Value
                    ' dtRescisao and DtOpcaoFgts become null when they are not valid dates.
                    ' DtAdmissao and DtNascimento are assigned directly, without that check.
                    If VBLibrary.VB6Methods.IsDate6(snpFuncionario("dtRescisao").Value) Then
                        ContainerDB.Data.FieldByName("DtRescisao").AsDate = snpFuncionario("dtRescisao").Value
                    Else
                        ContainerDB.Data.FieldByName("DtRescisao").Value = VBLibrary.VB6VariantMethods.Null6
                    End If
                    ContainerDB.Data.FieldByName("DtNascimento").AsDate = snpFuncionario("DtNascimento").Value

                    If VBLibrary.VB6Methods.IsDate6(snpFuncionario("DtOpcaoFgts").Value) Then
                        ContainerDB.Data.FieldByName("DtOpcaoFgts").AsDate = snpFuncionario("DtOpcaoFgts").Value
                    Else
                        ContainerDB.Data.FieldByName("DtOpcaoFgts").Value = VBLibrary.VB6VariantMethods.Null6
                    End If
                    ' Left cuts the card number to 14 characters and the series to 5.
                    ContainerDB.Data.FieldByName("NrCarteiraProf").AsString = Strings.Left(snpFuncionario("NrCarteiraProf").Value, 14)
                    ContainerDB.Data.FieldByName("NrSerieCarteiraProf").AsString = Strings.Left(snpFuncionario("nrseriecarteiraprof").Value, 5)
                    ContainerDB.Data.FieldByName("TpCalculo").AsInteger = snpFuncionario("tpCalculo").Value
                    ContainerDB.Data.FieldByName("NrContaFgts").Value = snpFuncionario("NrContaFgts").Value
                    ContainerDB.Data.FieldByName("CdPais").AsInteger = snpFuncionario("cdPais").Value
                    ContainerDB.Data.FieldByName("CdUf").AsInteger = snpFuncionario("cdUF").Value
                    ContainerDB.Data.FieldByName("CdMunicipio").AsInteger = snpFuncionario("cdMunicipio").Value
                    ContainerDB.Data.FieldByName("CdLogradouro").AsInteger = snpFuncionario("cdLogradouro").Value
                    ContainerDB.Data.FieldByName("NrSegmento").AsInteger = snpFuncionario("nrSegmento").Value
                    ContainerDB.Data.FieldByName("NrEndereco").Value = modComum.TrataNulo(snpFuncionario("NrEndereco").Value, "V")
                    ContainerDB.Data.FieldByName("DsComplLogradouro").AsString = snpFuncionario("DsComplLogradouro").Value
                    ContainerDB.Data.FieldByName("cdAgenteNocivo").AsInteger = snpFuncionario("cdAgenteNocivo").Value
                    ContainerDB.Data.FieldByName("cdCargo").AsInteger = snpFuncionario("cdCargo").Value
                    ContainerDB.Data.FieldByName("cdFuncaoCargo").AsString = snpFuncionario("cdFuncaoCargo").Value
                    ContainerDB.Data.FieldByName("cdFilial").AsInteger = snpFuncionario("cdFilial").Value
                    ContainerDB.Data.FieldByName("CdLocal").AsInteger = snpFuncionario("cdlocal").Value
                    ContainerDB.Data.FieldByName("TpFgts").AsString = snpFuncionario("tpFGTS").Value
                    ContainerDB.Data.FieldByName("TpInss").AsString = snpFuncionario("TpInss").Value
                    ContainerDB.Data.FieldByName("cdLotacao").AsString = snpFuncionario("cdLotacao").Value
                    ' A non-numeric cdEntidade, such as a null, stores 0 as CdTomador.
                    If VBLibrary.VB6Methods.IsNumeric6(snpFuncionario("cdEntidade").Value) Then
                        ContainerDB.Data.FieldByName("CdTomador").AsInteger = snpFuncionario("cdEntidade").Value
                    Else
                        ContainerDB.Data.FieldByName("CdTomador").AsInteger = 0
                    End If

                    ContainerDB.Data.FieldByName("inSituacaoFuncional").AsInteger = snpFuncionario("inSituacaoFuncional").Value
                    ' CdAlteracao, DsConteudo, inprodutorrural and idEntidadeExterna always get
                    ' these fixed default values.
                    ContainerDB.Data.FieldByName("CdAlteracao").AsInteger = 0
                    ContainerDB.Data.FieldByName("DsConteudo").AsString = Space(1)
                    ContainerDB.Data.FieldByName("inprodutorrural").AsInteger = 0
                    ContainerDB.Data.FieldByName("idEntidadeExterna").AsInteger = 0
                    ContainerDB.Data.FieldByName("idMatriculaCalculoComplementar").Value = snpFuncionario("idMatriculaCalculoComplementar").Value
                    ContainerDB.Data.FieldByName("Idexistemverbasbaseretificacao").Value = snpFuncionario("IDEXISTEMVERBASBASERETIFICACAO").Value
                    ContainerDB.Data.FieldByName("dtPagamento").Value = snpFuncionario("DtPagamento").Value
                    ContainerDB.Data.FieldByName("dtPagamentoResc").Value = snpFuncionario("dtPagamentoResc").Value

                    lcontrato = snpFuncionario("cdRegistroanterior").Value
                    ContainerDB.Data.FieldByName("cdRegistroAnterior").Value = lcontrato


                End If
                ' The counter advances for every record, including skipped repeats, so the bar
                ' follows the position in the recordset. IIf caps the bar at 100, e.g. 401 × 0.25
                ' = 100.25 shows as 100.
                snpFuncionario.MoveNext()
                Me.LocCdContador += 1
                pnlProgresso.FloodPercent = IIf((LocCdContador * locPcProgresso) > 100, 100, (LocCdContador * locPcProgresso))
                ' The cancel flag is checked after each record. Leaving here still falls through
                ' to Executar, so rows built before cancelling are written.
                If loccancela Then Exit Do
            Loop

            ' Executar runs only when at least one row was built. A failed insert is reported in a
            ' message box rather than raised as an exception.
            If ContainerDB.Data.Count > 0 Then
                If Not ContainerDB.Executar() Then
                    SULibrary.modSULIB.supSMsgBox("Erro ao inserir funcionários na tabela temporária.",
                                      MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                End If
            End If

            ContainerDB = Nothing

        Catch ex As Exception
            ' An exception inside the loop skips Executar, so none of the rows built so far are
            ' written, and the translated error is shown instead.
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
