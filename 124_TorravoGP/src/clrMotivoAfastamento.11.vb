' Loads one interval of an absence reason into the edit frame and writes the whole interval list
' back to the database. PreencheIntervaloSelecionado reads the current row of the interval
' container passed to it and fills the check boxes, masked fields and payroll-item codes. It also
' disables each flag that the previous interval already has set to "S". GravaIntervalos works from
' the shared glfIntervalosAtuais container: it deletes every stored interval of the absence code,
' inserts the rows again and resequences them, and unless the INSS sickness-aid box is 1 it copies
' the flags onto matching history rows. Both methods pass locParametrosTCE to locFactoryTriggerTCE
' when bTCE_MinasGerais is set.
Imports VBLibrary
Imports SULibrary

Partial Public Class clrMotivoAfastamento
    Inherits SULibrary.SUControlador

    'rotina que carrega a linha de intervalo selecionada para que seja alterada
    Private Sub PreencheIntervaloSelecionado(ByVal parIntervalos As SULibrary.clsContainer)
        'joga intervalo anterior para mostrar suas carateristicas ao desabilitar campos
        'que podem ser modificados apenas no primeiro intervalo

        Dim cntAnterior As SULibrary.clsContainer = New SULibrary.clsContainer
        ' Only a row past the first has a predecessor. For the first row cntAnterior stays a new
        ' container with nothing loaded into it, and the lock checks below run against it in that
        ' state.
        If parIntervalos.Index > 1 Then
            ' Loads the interval rows into cntAnterior and points it one row before the selection,
            ' so each lock check below reads the preceding interval. For example, a selected Index
            ' of 3 gives cntAnterior.Index 2.
            cntAnterior.LoadFromContainer(parIntervalos, "", False)
            cntAnterior.MoveFirst()
            cntAnterior.Index = parIntervalos.Index - 1
        End If

        ' Clears the frame before filling it, so no value from a previously selected interval
        ' stays in a field this routine does not set.
        LimpaFrameIntervalo()

        mskvlMesesMinimo.Text = CStr(parIntervalos.Fields("NrDiasDe").AsInteger)
        mskvlMesesMaximo.Text = CStr(parIntervalos.Fields("NrDiasAte").AsInteger)
        ' Each flag maps "S" to checked (1) and any other stored text, including blank, to
        ' unchecked. The control is then disabled when the previous interval has the same flag set
        ' to "S", so a flag the earlier interval set cannot be edited here.
        chkPagaProporcionalV.Value = If(parIntervalos.Fields("inPagaProporcionalV").AsString = "S", 1, 0)
        If cntAnterior.Fields("inPagaProporcionalV").AsString = "S" Then
            chkPagaProporcionalV.Enabled = False
        Else
            chkPagaProporcionalV.Enabled = True
        End If

        chkinPerdeValeTransporte.Value = If(parIntervalos.Fields("inPerdeValeTransporte").AsString = "S", 1, 0)
        If cntAnterior.Fields("inPerdeValeTransporte").AsString = "S" Then
            chkinPerdeValeTransporte.Enabled = False
        Else
            chkinPerdeValeTransporte.Enabled = True
        End If

        chkinPerdeTempoServico.Value = If(parIntervalos.Fields("InPerdeTempoServico").AsString = "S", 1, 0)
        If cntAnterior.Fields("InPerdeTempoServico").AsString = "S" Then
            chkinPerdeTempoServico.Enabled = False
        Else
            chkinPerdeTempoServico.Enabled = True
        End If

        chkinPerdeFerias.Value = If(parIntervalos.Fields("inPerdeFerias").AsString = "S", 1, 0)
        If cntAnterior.Fields("inPerdeFerias").AsString = "S" Then
            chkinPerdeFerias.Enabled = False
        Else
            chkinPerdeFerias.Enabled = True
        End If

        chkInterrompeFerias.Value = If(parIntervalos.Fields("inInterrompeFerias").AsString = "S", 1, 0)
        ' Unlike the other flags, this lock tests the selected row itself, not the previous one.
        ' Once inInterrompeFerias is "S", the box is shown checked and disabled.
        If parIntervalos.Fields("inInterrompeFerias").AsString = "S" Then
            chkInterrompeFerias.Enabled = False
        Else
            chkInterrompeFerias.Enabled = True
        End If

        chkInSuspendeFerias.Value = If(parIntervalos.Fields("inSuspendeFerias").AsString = "S", 1, 0)
        If cntAnterior.Fields("inSuspendeFerias").AsString = "S" Then
            chkInSuspendeFerias.Enabled = False
        Else
            chkInSuspendeFerias.Enabled = True
        End If

        chkinPerde13Sal.Value = If(parIntervalos.Fields("InPerde13Sal").AsString = "S", 1, 0)
        If cntAnterior.Fields("InPerde13Sal").AsString = "S" Then
            chkinPerde13Sal.Enabled = False
        Else
            chkinPerde13Sal.Enabled = True
        End If

        chkPagaProporcional.Value = If(parIntervalos.Fields("inPagaProporcional").AsString = "S", 1, 0)
        If cntAnterior.Fields("inPagaProporcional").AsString = "S" Then
            chkPagaProporcional.Enabled = False
        Else
            chkPagaProporcional.Enabled = True
        End If

        chkPerdeAdiantamento.Value = If(parIntervalos.Fields("inPerdeAdiantamento").AsString = "S", 1, 0)
        If cntAnterior.Fields("inPerdeAdiantamento").AsString = "S" Then
            chkPerdeAdiantamento.Enabled = False
        Else
            chkPerdeAdiantamento.Enabled = True
        End If

        chkInPerdeContribSindical.Value = If(parIntervalos.Fields("inPerdeContribSindical").AsString = "S", 1, 0)
        If cntAnterior.Fields("inPerdeContribSindical").AsString = "S" Then
            chkInPerdeContribSindical.Enabled = False
        Else
            chkInPerdeContribSindical.Enabled = True
        End If

        chkinGeraVacancia.Value = If(parIntervalos.Fields("inGeraVacancia").AsString = "S", 1, 0)
        If cntAnterior.Fields("inGeraVacancia").AsString = "S" Then
            chkinGeraVacancia.Enabled = False
        Else
            chkinGeraVacancia.Enabled = True
        End If

        chkInDeduzHorasTrab.Value = If(parIntervalos.Fields("inDeduzHorasTrab").AsString = "S", 1, 0)
        If cntAnterior.Fields("inDeduzHorasTrab").AsString = "S" Then
            chkInDeduzHorasTrab.Enabled = False
        Else
            chkInDeduzHorasTrab.Enabled = True
        End If

        chkAvaliacao.Value = If(parIntervalos.Fields("inAvaliacao").AsString = "S", 1, 0)
        If cntAnterior.Fields("inAvaliacao").AsString = "S" Then
            chkAvaliacao.Enabled = False
        Else
            chkAvaliacao.Enabled = True
        End If

        ' campos que podem ser alterados a qualquer tempo
        If chkinPerdeFerias.Value = 1 Then
            ' The period-change option is loaded only when the vacation-loss box is checked;
            ' otherwise it is cleared and disabled. Its lock compares the previous interval's
            ' inNaoAlteraPeriodoFerias with the number 1 rather than with "S".
            chkAlteracaoDtPeriodoAquisitivo.Value = If(parIntervalos.Fields("inNaoAlteraPeriodoFerias").AsInteger = True, 1, 0)

            If cntAnterior.Fields("inNaoAlteraPeriodoFerias").AsInteger = 1 Then
                chkAlteracaoDtPeriodoAquisitivo.Enabled = False
            Else
                chkAlteracaoDtPeriodoAquisitivo.Enabled = True
            End If
        Else
            chkAlteracaoDtPeriodoAquisitivo.Value = 0
            chkAlteracaoDtPeriodoAquisitivo.Enabled = False
        End If
        mskcdRais.Text = parIntervalos.Fields("cdRAIS").AsInteger

        ' The RAIS code field is locked only when the previous interval's sqIntervalo is above 2.
        ' A predecessor with sqIntervalo 3 locks it, while a predecessor with sqIntervalo 2 leaves
        ' it editable.
        If cntAnterior.Fields("sqIntervalo").AsInteger > 2 Then
            mskcdRais.Enabled = False
        Else
            mskcdRais.Enabled = True
        End If

        ' The SEFIP code fields are enabled from the current state of ChkInConsideraSEFIP, not
        ' from the interval row. Their text is still loaded from the row in either case.
        If ChkInConsideraSEFIP.Value Then
            txtcdFGTS.Enabled = True
            txtcdRetornoSefip.Enabled = True
            mskReincidenciaSefip.Enabled = True
        Else
            txtcdFGTS.Enabled = False
            txtcdRetornoSefip.Enabled = False
            mskReincidenciaSefip.Enabled = False
        End If
        ' The FGTS codes are trimmed for display, the same way GravaIntervalos trims them before
        ' writing.
        txtcdFGTS.Text = Trim(parIntervalos.Fields("cdFGTS").AsString)
        txtcdRetornoSefip.Text = Trim(parIntervalos.Fields("cdFGTSRetorno").AsString)

        mskcdVerba0.Text = parIntervalos.Fields("cdVerbaHorasDia").AsInteger
        mskcdVerba1.Text = parIntervalos.Fields("cdVerbaHorasExced").AsInteger
        mskcdVerba2.Text = parIntervalos.Fields("cdVerbaHorasNot").AsInteger
        mskcdVerba3.Text = parIntervalos.Fields("cdVerbaHorasNotExced").AsInteger
        ' procuraverba is called with "C" to get the category letter of the day-hours item and
        ' with "D" to get each item's description. The letter is then replaced by its label, and
        ' any letter other than P, D, F or V shows an empty label.
        lblCategoria.Caption = procuraverba(mskcdVerba0.Text, "C")
        Select Case lblCategoria.Caption
            Case "P"
                lblCategoria.Caption = "Provento"
            Case "D"
                lblCategoria.Caption = "Desconto"
            Case "F"
                lblCategoria.Caption = "Formadora"
            Case "V"
                lblCategoria.Caption = "Vantagem"
            Case Else
                lblCategoria.Caption = ""
        End Select
        mskcdVerba0.Description = procuraverba(mskcdVerba0.Text, "D")
        mskcdVerba1.Description = procuraverba(mskcdVerba1.Text, "D")
        mskcdVerba2.Description = procuraverba(mskcdVerba2.Text, "D")
        mskcdVerba3.Description = procuraverba(mskcdVerba3.Text, "D")

        chkinContaAte31.Value = If(parIntervalos.Fields("inContaAte31").AsInteger = True, 1, 0)
        chkinContaFevAte30.Value = If(parIntervalos.Fields("inContaFevAte30").AsInteger = True, 1, 0)
        ' LocCdVerbaSalMaternidade takes the same cdVerbaHorasDia value that is shown in
        ' mskcdVerba0.
        LocCdVerbaSalMaternidade = parIntervalos.Fields("cdVerbaHorasDia").AsInteger

        'habilita o botao excluir caso possa excluir intervalo
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)

        ' This runs after the per-flag locks. When ProcuraAfastamentoAnterior returns True for the
        ' absence code, the four vacation-related boxes end up disabled whatever the previous
        ' interval holds.
        If ProcuraAfastamentoAnterior(mskcdAfastamento.Text) = True Then
            chkInSuspendeFerias.Enabled = False
            chkInterrompeFerias.Enabled = False
            chkinPerdeFerias.Enabled = False
            chkAlteracaoDtPeriodoAquisitivo.Enabled = False
        End If

        If bTCE_MinasGerais Then
            ' The TCE parameters take the absence code from the screen, converted with Val, plus
            ' the row's sequence and absence type, and are then passed to
            ' locFactoryTriggerTCE.Ler.
            locParametrosTCE.FieldByName("CdAfastamento").Value = Val(mskcdAfastamento.Text)
            locParametrosTCE.FieldByName("SqIntervalo").Value = parIntervalos.Fields("SqIntervalo").AsInteger
            locParametrosTCE.FieldByName("CdTipoAfastamento").Value = parIntervalos.Fields("CdTipoAfastamento").AsInteger
            locFactoryTriggerTCE.Ler(locParametrosTCE)
        End If

        ' Releases the helper container once every read from the previous interval is done.
        cntAnterior = Nothing
    End Sub

    'rotina que grava intervalo na tabela
    Private Function GravaIntervalos(ByVal parcdAfastamento As Short) As Boolean

        ' Starts as False so that every Exit Function below reports failure to the caller; only
        ' the end of the routine returns True.
        GravaIntervalos = False
        ' Removes every stored interval of the absence code first, so the table ends up holding
        ' exactly the rows re-inserted from glfIntervalosAtuais. If this delete fails, nothing is
        ' inserted.
        glbSQL = "DELETE * FROM MotivoAfastamentoIntervalo"
        glbSQL = glbSQL & " WHERE CdAfastamento = " & CStr(parcdAfastamento)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CR_Execute, glbPlataforma) Then
            Exit Function
        End If

        ' Rewinds the shared container, whose cursor may still sit on the interval last shown in
        ' the frame, so the loop visits every row.
        glfIntervalosAtuais.MoveFirst()

        'canvia meteodo de grava os ionter
        While glfIntervalosAtuais.EOF = False

            ' Rows whose NrDiasDe is 0 are skipped and so disappear from the table. For example, a
            ' row with NrDiasDe 0 and NrDiasAte 30 is not written back.
            If glfIntervalosAtuais.Fields("NrDiasDe").AsInteger <> 0 Then
                glbSQL = "INSERT INTO MotivoAfastamentoIntervalo ("
                glbSQL = glbSQL & "CdAfastamento, "
                glbSQL = glbSQL & "sqIntervalo, "
                glbSQL = glbSQL & "nrDiasDe, "
                glbSQL = glbSQL & "nrDiasAte, "
                glbSQL = glbSQL & "inPagaProporcionalV, "
                glbSQL = glbSQL & "InPerdeValeTransporte, "
                glbSQL = glbSQL & "InPerdeTempoServico, "
                glbSQL = glbSQL & "InPerdeFerias, "
                glbSQL = glbSQL & "inInterrompeFerias, "
                glbSQL = glbSQL & "inSuspendeFerias, "
                glbSQL = glbSQL & "InPerde13Sal, "
                glbSQL = glbSQL & "inPagaProporcional, "
                glbSQL = glbSQL & "inPerdeAdiantamento, "
                glbSQL = glbSQL & "inPerdeContribSindical, "
                glbSQL = glbSQL & "inGeraVacancia, "
                glbSQL = glbSQL & "inDeduzHorasTrab, "
                glbSQL = glbSQL & "inAvaliacao, "
                glbSQL = glbSQL & "cdRAIS, "
                glbSQL = glbSQL & "cdFGTS, "
                glbSQL = glbSQL & "cdFGTSRetorno, "
                glbSQL = glbSQL & "cdVerbaHorasDia,"
                glbSQL = glbSQL & "cdVerbaHorasExced,"
                glbSQL = glbSQL & "cdVerbaHorasNot,"
                glbSQL = glbSQL & "cdVerbaHorasNotExced,"
                glbSQL = glbSQL & "inContaAte31,"
                glbSQL = glbSQL & "incontaFevAte30,"
                glbSQL = glbSQL & "inNaoAlteraPeriodoFerias"
                glbSQL = glbSQL & ")"
                glbSQL = glbSQL & "VALUES ("
                ' The value order must match the column list above one for one. Numeric columns
                ' are appended bare, while text flags and codes are passed through supDuplicaAspas
                ' and wrapped in double quotes (Chr(34)).
                glbSQL = glbSQL & glfIntervalosAtuais.Fields("cdAfastamento").AsInteger
                glbSQL = glbSQL & ", " & glfIntervalosAtuais.Fields("sqIntervalo").AsInteger
                glbSQL = glbSQL & ", " & glfIntervalosAtuais.Fields("NrDiasDe").AsInteger
                glbSQL = glbSQL & ", " & glfIntervalosAtuais.Fields("NrDiasAte").AsInteger
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(glfIntervalosAtuais.Fields("inPagaProporcionalV").AsString) & Chr(34)
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(glfIntervalosAtuais.Fields("inPerdeValeTransporte").AsString) & Chr(34)
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(glfIntervalosAtuais.Fields("InPerdeTempoServico").AsString) & Chr(34)
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(glfIntervalosAtuais.Fields("inPerdeFerias").AsString) & Chr(34)
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(glfIntervalosAtuais.Fields("inInterrompeFerias").AsString) & Chr(34)
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(glfIntervalosAtuais.Fields("inSuspendeFerias").AsString) & Chr(34)
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(glfIntervalosAtuais.Fields("InPerde13Sal").AsString) & Chr(34)
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(glfIntervalosAtuais.Fields("inPagaProporcional").AsString) & Chr(34)
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(glfIntervalosAtuais.Fields("inPerdeAdiantamento").AsString) & Chr(34)
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(glfIntervalosAtuais.Fields("inPerdeContribSindical").AsString) & Chr(34)
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(glfIntervalosAtuais.Fields("inGeraVacancia").AsString) & Chr(34)
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(glfIntervalosAtuais.Fields("inDeduzHorasTrab").AsString) & Chr(34)
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(glfIntervalosAtuais.Fields("inAvaliacao").AsString) & Chr(34)
                glbSQL = glbSQL & ", " & CInt(glfIntervalosAtuais.Fields("cdRAIS").AsInteger)
                ' The FGTS codes are trimmed before quoting, so stored values carry no surrounding
                ' spaces.
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Trim(glfIntervalosAtuais.Fields("cdFGTS").AsString)) & Chr(34)
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Trim(glfIntervalosAtuais.Fields("cdFGTSRetorno").AsString)) & Chr(34)
                glbSQL = glbSQL & "," & glfIntervalosAtuais.Fields("cdVerbaHorasDia").AsInteger
                glbSQL = glbSQL & "," & glfIntervalosAtuais.Fields("cdVerbaHorasExced").AsInteger
                glbSQL = glbSQL & "," & glfIntervalosAtuais.Fields("cdVerbaHorasNot").AsInteger
                glbSQL = glbSQL & "," & glfIntervalosAtuais.Fields("cdVerbaHorasNotExced").AsInteger
                ' The two day-count options and inNaoAlteraPeriodoFerias are written as integers,
                ' unlike the S/N text flags above.
                glbSQL = glbSQL & "," & glfIntervalosAtuais.Fields("inContaAte31").AsInteger
                glbSQL = glbSQL & "," & glfIntervalosAtuais.Fields("inContaFevAte30").AsInteger
                'chamado:42843
                glbSQL = glbSQL & "," & glfIntervalosAtuais.Fields("inNaoAlteraPeriodoFerias").AsInteger
                glbSQL = glbSQL & ")"

                ' After each successful insert, funAtualizaVerbasAfastamentoProporcional runs for
                ' that absence code and sequence. A failure of either step returns False at once;
                ' only the TCE branch below calls supRollback.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CR_Execute, glbPlataforma) Then
                    Exit Function
                Else
                    If Not funAtualizaVerbasAfastamentoProporcional(glfIntervalosAtuais.Fields("cdAfastamento").AsInteger, glfIntervalosAtuais.Fields("sqIntervalo").AsInteger) Then
                        Exit Function
                    End If

                    If bTCE_MinasGerais Then
                        ' The TCE record uses parcdAfastamento for the absence code, but the row's
                        ' own sequence and absence type.
                        locParametrosTCE.FieldByName("CdAfastamento").Value = parcdAfastamento
                        locParametrosTCE.FieldByName("sqIntervalo").Value = glfIntervalosAtuais.Fields("sqIntervalo").AsInteger
                        locParametrosTCE.FieldByName("CdTipoAfastamento").Value = glfIntervalosAtuais.Fields("CdTipoAfastamento").AsInteger
                        ' When the TCE trigger cannot save, supRollback is called and False is
                        ' returned, so the loop stops at that row.
                        If locFactoryTriggerTCE.Gravar(False, locParametrosTCE) = False Then
                            supRollback()
                            Return False
                        End If
                    End If
                End If
            End If

            ' Advances to the next interval. Skipped rows with NrDiasDe 0 also pass through here,
            ' so the loop always ends at EOF.
            glfIntervalosAtuais.MoveNext()
        End While

        'se mudar um intervalo, ordena tudo novamente na tabela
        MovimentoAfastamentoIntervaloReseq(parcdAfastamento)

        'gerar o afastamento sem considerar o auxilio doenca inss chamado30966
        If ChkConsideraAuxDoencaINSS.Value <> 1 Then
            ' This block runs after MovimentoAfastamentoIntervaloReseq, so history rows are
            ' matched against the resequenced intervals. A history row is updated only when
            ' cdAfastamento, sqIntervalo, nrDiasDe and nrDiasAte all equal those of a current
            ' interval, so a row whose day range changed keeps its old flags. Only the flags are
            ' copied; cdRAIS, the FGTS codes and the payroll items are not.
            glbSQL = ""
            glbSQL = glbSQL & "Update MAH"
            glbSQL = glbSQL & "  SET inPagaProporcionalV = MA.inPagaProporcionalV,"
            glbSQL = glbSQL & "      inPerdeVAleTransporte = MA.inPerdeVAleTransporte,"
            glbSQL = glbSQL & "      inPerdeTempoServico = MA.inPerdeTempoServico,"
            glbSQL = glbSQL & "      inPerdeFerias = MA.inPerdeFerias,"
            glbSQL = glbSQL & "      inPerde13Sal  = MA.inPerde13Sal,"
            glbSQL = glbSQL & "      inPagaProporcional = MA.inPagaProporcional,"
            glbSQL = glbSQL & "      inPerdeAdiantamento = MA.inPerdeAdiantamento,"
            glbSQL = glbSQL & "      inPerdeContribSindical = MA.inPerdeContribSindical,"
            glbSQL = glbSQL & "      inSuspendeFerias = MA.inSuspendeFerias,"
            glbSQL = glbSQL & "      inGeraVacancia = MA.inGeraVacancia,"
            glbSQL = glbSQL & "      inDeduzHorasTrab = MA.inDeduzHorasTrab,"
            glbSQL = glbSQL & "      inAvaliacao = MA.inAvaliacao,"
            glbSQL = glbSQL & "      inInterrompeFerias = MA.inInterrompeFerias,"
            glbSQL = glbSQL & "      inNaoAlteraPeriodoFerias  = MA.inNaoAlteraPeriodoFerias,"
            glbSQL = glbSQL & "      inContaAte31 = MA.inContaAte31,"
            glbSQL = glbSQL & "      inContaFevAte30 = MA.inContaFevAte30"
            glbSQL = glbSQL & " FROM MOTIVOAFASTAMENTOINTERVALO_HISTORICO MAH, MOTIVOAFASTAMENTOINTERVALO MA "
            glbSQL = glbSQL & "WHERE MAH.cdAfastamento = " & parcdAfastamento
            glbSQL = glbSQL & " AND  MAH.cdAfastamento = MA.cdAfastamento "
            glbSQL = glbSQL & " AND  MAH.sqIntervalo = MA.sqIntervalo "
            glbSQL = glbSQL & " AND  MAH.nrDiasDe = MA.nrDiasDe "
            glbSQL = glbSQL & " AND  MAH.nrDiasAte = MA.nrDiasAte "
            ' A failure of this update returns False even though every interval has already been
            ' written.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CR_Execute, glbPlataforma) Then
                Exit Function
            End If
        End If


        ' Reached only when the delete, every insert, each payroll-item update and, if it ran, the
        ' history update have all succeeded.
        Return True

    End Function

End Class
