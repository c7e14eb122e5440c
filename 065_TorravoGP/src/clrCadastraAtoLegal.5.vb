' Handles deletion of a legal act movement and builds the SQL that inserts one, all from the
' values on this form and from shared glb/glf variables. The delete handler first asks for
' confirmation and checks authorization. It then takes one of several paths chosen by
' glbDocumentoLegal.InModulo and glfInProcesso. Each path deletes rows inside a transaction that
' it commits or rolls back, then resets the form. ObterComandoInsert reads the same controls and
' writes INSS and SIS period results back into glf variables. ObterIDInserido reads back the
' identity of the row just inserted.
Imports GP.Toast
Imports GP.Calculo
Imports GP.Extensoes
Imports GP.Global
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN

Partial Public Class clrCadastraAtoLegal
    Inherits SUControlador


    ''' <summary>
    ''' Delete handler for the button bar. Every early Exit Sub leaves the form as it is, and any
    ''' exception ends in supTrataErro at the bottom.
    ''' </summary>
    Sub sbbButtonBar_Exclui()

        Try

            ' Confirmation is asked before the permission check, so an unauthorized user still
            ' sees the prompt first; either refusal exits without touching the database.
            If supConfirmaExclusao() = False Then
                Exit Sub
            End If

            If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
                Exit Sub
            End If

            Dim strSQL As String

            ' The INTFER module deletes by ID_MovAtoLegal instead of by the on-screen key, and
            ' closes the form instead of clearing it.
            If glbDocumentoLegal.InModulo = "INTFER" Then

                supBeginTrans()

                Try


                    ' Movement types 24 and 25 first remove their dependent interruption records,
                    ' inside the same transaction and before the main row is deleted.
                    If mskcdTipoMovimentoAto.Text = "24" Then

                        ExcluirAtoInterrucaoConcessaoFerias(ID_MovAtoLegal)

                    End If

                    If mskcdTipoMovimentoAto.Text = "25" Then

                        ExcluirAtoInterrucaoConcessaoFerias(ID_MovAtoLegal)

                    End If

                    DeleteMovimentoAtoLegal(ID_MovAtoLegal)
                    ' Zeroed so nothing later still points at the row that was just deleted.
                    ID_MovAtoLegal = 0

                    supCommitTrans()

                Catch ex As Exception
                    ' The rethrow reaches the outer Catch and supTrataErro, so the field reset
                    ' below only runs after a successful commit.
                    supRollback()
                    Throw
                End Try

                ' Reopens the key fields for a new entry and locks the movement type fields again
                ' until a key is entered.
                sbbButtonBar.Buttons("Exclui").Enabled = False
                FraChave.Enabled = True
                mskDtInicioValidade.Enabled = True
                mskcdTipoDoctoLegal.Enabled = True
                mskDtAnoDoctoLegal.Enabled = True
                txtNrDocto.Enabled = True

                mskDtInicioValidade.Clear()
                mskcdTipoDoctoLegal.Clear()
                mskDtAnoDoctoLegal.Clear()
                txtNrDocto.Clear()

                mskcdTipoMovimentoAto.Enabled = False
                cmdConsultaTipoMovEspec.Enabled = False
                txtdsTipoAtoLegal.Enabled = False

                lblDsTipoDocumentoLegal.Caption = ""


                Screen6.MousePointer = MousePointerConstants.vbDefault
                ' Closing the form here means the filter cleanup and supLimpaForm at the end of
                ' the method are not run on this path.
                supFechaForm()
                Exit Sub
            End If


            '*** FECHA POSSIVEIS TABELAS POSSIVELMENTE ABERTAS PARA EXCLUSAO EM TELA ***'
            supBeginTrans()

            ' The delete, its log entry and the follow-up helper calls share one transaction. A
            ' failed delete rolls back and exits, skipping the form reset after the commit.
            Try
                '*** MAIS DE UM DOCUMENTO LEGAL NA HORA DO INSERT, PORTANTO, EXCLUI SQMOVIMENTO DO CRITERIO UTILIZADO NO DELETE ***'
                If glfInProcesso = "RE" Or glfInProcesso = "RR" Or glfInProcesso = "MA" Or glfInProcesso = "MC" Or glfInProcesso = "FT" Then
                    '*** MAIS DE UM DOCUMENTO LEGAL NA HORA DO INSERT, PORTANTO, EXCLUI SQMOVIMENTO DO CRITERIO UTILIZADO NO DELETE ***'
                    If glfInProcesso = "RE" AndAlso Val(mskcdTipoDoctoLegal.Text) > 0 Then
                        ' For RE, the sequence criterion becomes the document type: a document
                        ' type of "3" puts 3 in msknrSequencia, so the DELETE ends with
                        ' "sqMovimento = 3".
                        msknrSequencia.Text = Val(mskcdTipoDoctoLegal.Text)
                    End If
                    ' Numeric criteria go through Val, so empty or non-numeric text gives 0
                    ' (Val("") = 0, Val("12a") = 12). Optional criteria are only appended when
                    ' their value is positive or a valid date.
                    strSQL = "DELETE" & vbCrLf & "                        FROM MovimentoAtoLegal" & vbCrLf & "                        WHERE cdMatricula = " & GlbCdMatriculaAtoL & vbCrLf & "                        " & vbTab & "AND sqContrato = " & GlbSqContratoAtoL & vbCrLf & "                        " & vbTab & "AND cdTipoMovimentoAto = " & Val(mskcdTipoMovimentoAto.Text)
                    If Val(mskcdTipoEfetividade.Text) > 0 Then
                        strSQL = strSQL & vbTab & "AND cdTipoEfetividade = " & Val(mskcdTipoEfetividade.Text)
                    End If
                    If IsDate6(mskDtInicioValidade.Text) Then
                        strSQL = strSQL & vbTab & "AND dtInicioValidade = '" & Format6(mskDtInicioValidade.Text, "mm/dd/yyyy") & "'"
                    End If
                    If Val(mskcdTipoDoctoLegal.Text) > 0 Then
                        strSQL = strSQL & "    AND cdTipoDocumentoLegal = " & Val(mskcdTipoDoctoLegal.Text)
                    Else
                        ' In this branch an empty document type or number still becomes an
                        ' explicit "= 0" criterion instead of being left out, so only rows stored
                        ' with zeros match.
                        strSQL = strSQL & "    AND cdTipoDocumentoLegal = 0"
                    End If
                    If Val(mskDtAnoDoctoLegal.Text) > 0 Then
                        strSQL = strSQL & "    AND DtAnoDocumentoLegal = " & Val(mskDtAnoDoctoLegal.Text)
                    End If
                    If Val(txtNrDocto.Text) > 0 Then
                        ' The test reads txtNrDocto, but the value compared is glfNrDocto. LIKE
                        ' gets no wildcards here, so it matches the stored number as written.
                        strSQL = strSQL & "    AND NrDocumentoLegal LIKE """ & supDuplicaAspas(Trim(glfNrDocto)) & """ "
                    Else
                        strSQL = strSQL & "    AND NrDocumentoLegal = 0"
                    End If
                    strSQL = strSQL & "    AND cdReferencia = """ & supDuplicaAspas(glfCdReferencia) & """ "
                    strSQL = strSQL & "    AND sqMovimento = " & Val(msknrSequencia.Text)
                    ' supCreateRecordset is what runs the DELETE against the company database. A
                    ' False result rolls back and leaves the screen unchanged.
                    If Not supCreateRecordset(strSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSDynaset, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    ' Every process code that reaches this branch is in the exclusion list, so the
                    ' Else call, which passes True instead of the menu, is the one that runs, and
                    ' its result is not checked.
                    If glfInProcesso <> "AL" And glfInProcesso <> "MF" And glfInProcesso <> "MC" And glfInProcesso <> "TB" And glfInProcesso <> "RE" And glfInProcesso <> "RR" And glfInProcesso <> "MA" And glfInProcesso <> "MV" And glfInProcesso <> "FT" Then
                        If supLogAtualizacao(sbbButtonBar.Menu, "EXC MovimentoAtoLegal: " & "Matrícula =" & GlbCdMatriculaAtoL & "/" & GlbSqContratoAtoL & " AtoLegal =" & mskcdTipoMovimentoAto.Text) = False Then
                            supRollback()
                            Exit Sub
                        End If
                    Else
                        Call supLogAtualizacao(True, "EXC MovimentoAtoLegal: " & "Matrícula =" & GlbCdMatriculaAtoL & "/" & GlbSqContratoAtoL & " AtoLegal =" & mskcdTipoMovimentoAto.Text)
                    End If


                    ' Movement type 23 removed from a caller other than this form re-runs
                    ' zzzGravaAtoLegalMolestiaGrave with glfID_MovAtoLegal zeroed. glbItemSelect
                    ' is then set to "@".
                    If glbDocumentoLegal.frmChamador <> "frmCadastraAtoLegal" Then
                        If Val(mskcdTipoMovimentoAto.Text) = 23 Then
                            '*** NECESSÁRIO ABERTURA DE FORM ***'

                            glfID_MovAtoLegal = 0
                            Call zzzGravaAtoLegalMolestiaGrave()
                            glbItemSelect = "@"

                        End If
                    End If


                    ' Time-range processes also remove the matching history entry and zero
                    ' ID_MovAtoLegal.
                    If glfInProcesso = "FT" Then
                        Call zzzExcluiAtoLegalHistoricoFaixaTempo()
                        ID_MovAtoLegal = 0
                    End If

                ElseIf glfInProcesso = "TB" Then

                    ' For table-linked acts the key is glbChaveAtoL and cdTabela is compared with
                    ' GlbCdMatriculaAtoL. Empty document fields are left out of the criteria here,
                    ' and there is no sqMovimento criterion.
                    strSQL = "DELETE" & vbCrLf & "                        FROM MovimentoAtoLegalTabela" & vbCrLf & "                        WHERE cdChave = " & glbChaveAtoL & vbCrLf & "                        " & vbTab & "AND cdTabela = " & GlbCdMatriculaAtoL & vbCrLf & "                        " & vbTab & "AND cdTipoMovimentoAto = " & Val(mskcdTipoMovimentoAto.Text)
                    If Val(mskcdTipoEfetividade.Text) > 0 Then
                        strSQL = strSQL & "    AND cdTipoEfetividade = " & Val(mskcdTipoEfetividade.Text)
                    End If
                    If IsDate6(mskDtInicioValidade.Text) Then
                        strSQL = strSQL & "    AND dtInicioValidade = '" & Format6(mskDtInicioValidade.Text, "mm/dd/yyyy") & "'"
                    End If
                    If Val(mskcdTipoDoctoLegal.Text) > 0 Then
                        strSQL = strSQL & "    AND cdTipoDocumentoLegal = " & Val(mskcdTipoDoctoLegal.Text)
                    End If
                    If Val(mskDtAnoDoctoLegal.Text) > 0 Then
                        strSQL = strSQL & "    AND DtAnoDocumentoLegal = " & Val(mskDtAnoDoctoLegal.Text)
                    End If
                    If Val(txtNrDocto.Text) > 0 Then
                        strSQL = strSQL & "    AND NrDocumentoLegal LIKE """ & supDuplicaAspas(Trim(glfNrDocto)) & """ "
                    End If
                    strSQL = strSQL & "    AND cdReferencia = """ & supDuplicaAspas(glfCdReferencia) & """ "
                    If Not supCreateRecordset(strSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSDynaset, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    ' TB is in the exclusion list, so here too the Else log call runs.
                    If glfInProcesso <> "AL" And glfInProcesso <> "MF" And glfInProcesso <> "MC" And glfInProcesso <> "TB" And glfInProcesso <> "RE" And glfInProcesso <> "RR" And glfInProcesso <> "MA" And glfInProcesso <> "MV" And glfInProcesso <> "FT" Then
                        If supLogAtualizacao(sbbButtonBar.Menu, "EXC MovimentoAtoLegal: " & "Chave/Tabela =" & GlbCdMatriculaAtoL & "/" & GlbSqContratoAtoL & " AtoLegal =" & mskcdTipoMovimentoAto.Text) = False Then
                            supRollback()
                            Exit Sub
                        End If
                    Else
                        Call supLogAtualizacao(True, "EXC MovimentoAtoLegal: " & "Chave/Tabela =" & GlbCdMatriculaAtoL & "/" & GlbSqContratoAtoL & " AtoLegal =" & mskcdTipoMovimentoAto.Text)
                    End If

                    'FORM QUE PODE SER FECHADO E ABERTO, ENTÃO O ID_ATOLEGAL É ZERADO, POIS SÓ CARREGA O MESMO NA ENTRADA DA ROTINA FORM ***'
                    If glbDocumentoLegal.InModulo = "CONPUB" Then
                        ' Zeroed because the form can be closed and reopened, and the act ID is
                        ' only loaded when the form is entered.
                        glfID_AtoLegal = 0
                    End If

                    'CARREGA VARIAVEIS CASO TENHA SIDO EXCLUIDO NELES ***'
                    If glbDocumentoLegal.InModulo = "CSQ" Then
                        ' Clears the shared document values so the CSQ caller does not keep the
                        ' deleted document.
                        glbDocumentoLegal.Ano = 0
                        glbDocumentoLegal.Numero = ""
                        glbDocumentoLegal.dtInicioValidade = ""
                        glbDocumentoLegal.TipoMovimento = 0
                        glbDocumentoLegal.TipoDocumento = 0
                        glbDocumentoLegal.sqMovimento = 0
                        glbDocumentoLegal.cdCampo1 = 0
                        glbDocumentoLegal.cdCampo2 = 0
                        glbDocumentoLegal.cdCampo3 = 0
                    End If


                    '** INICIO **'
                    'VERIFICA SE É ATO LEGAL ASSOCIADO A CARGO, CIDADE, UF, EMPRESA, LOCALIDADE, CONCURSO, BANCO, TABELAUNICA ***'
                    '** SE É ATO LEGAL ASSOCIADO A CARGO  ***'
                    If glbDocumentoLegal.frmChamador = "frmCargo" Then
                        '** EXCLUSAO NÃO VAI SER UTILIZADA NESTA TELA, DEVE-SER MODIFICADO ***'
                        '** CASO HAJA NECESSIDADE, DEVERÁ SER ALTERADO PARA ABRIR FORM EXCLUSÃO **'
                        Call zzzExcluiAtoLegalCargo()
                    End If
                    '** FIM **'

                    If glbDocumentoLegal.frmChamador = "frmConcurso" Then
                        '** EXCLUSAO NÃO VAI SER UTILIZADA NESTA TELA, DEVE-SER MODIFICADO ***'
                        '** CASO HAJA NECESSIDADE, DEVERÁ SER ALTERADO PARA ABRIR FORM EXCLUSÃO **'
                        Call zzzExcluiAtoLegalConcurso()
                    End If

                Else

                    ' Other processes delete from the table named in glfNmTabelaAux on the work
                    ' database. There is no cdReferencia or sqMovimento criterion and no log
                    ' entry.
                    strSQL = "DELETE" & vbCrLf & "                        FROM " & glfNmTabelaAux & vbCrLf & "                        WHERE cdMatricula = " & GlbCdMatriculaAtoL & vbCrLf & "                        " & vbTab & "AND sqContrato = " & GlbSqContratoAtoL & vbCrLf & "                        " & vbTab & "AND cdTipoMovimentoAto = " & Val(mskcdTipoMovimentoAto.Text)
                    If Val(mskcdTipoEfetividade.Text) > 0 Then
                        strSQL = strSQL & vbTab & "AND cdTipoEfetividade = " & Val(mskcdTipoEfetividade.Text)
                    End If
                    If IsDate6(mskDtInicioValidade.Text) Then
                        strSQL = strSQL & "    AND dtInicioValidade = '" & Format6(mskDtInicioValidade.Text, "mm/dd/yyyy") & "' "
                    End If
                    If Val(mskcdTipoDoctoLegal.Text) > 0 Then
                        strSQL = strSQL & "    AND cdTipoDocumentoLegal = " & Val(mskcdTipoDoctoLegal.Text)
                    End If
                    If Val(mskDtAnoDoctoLegal.Text) > 0 Then
                        strSQL = strSQL & "    AND  DtAnoDocumentoLegal = " & Val(mskDtAnoDoctoLegal.Text)
                    End If
                    If Val(txtNrDocto.Text) > 0 Then
                        strSQL = strSQL & "    AND NrDocumentoLegal LIKE """ & supDuplicaAspas(Trim(glfNrDocto)) & """ "
                    End If
                    If Not supCreateRecordset(strSQL, Nothing, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.tpRSDynaset, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If
                End If


                ' The commit is reached only when every delete and helper above finished without
                ' an exception or early exit.
                supCommitTrans()
            Catch ex As Exception
                supRollback()
                Throw
            End Try

            '** FECHA TABELA GEN DA APOSENTADORIA **'
            Call modFILTRO.DeletaFiltroResultadoCod(0, 0, 35)
            ' Clears the form and restores field enabling after the filter rows are removed.
            supLimpaForm(Form)
            subHabilitaCampos()

        Catch ex As Exception
            ' Catches errors from validation, from the UI reset and from the rethrows of both
            ' inner Try blocks.
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the identity generated by the most recent insert on the company ODBC connection, so
    ''' it must run on that connection right after ObterComandoInsert's statement is executed. It
    ''' gives 0 when no value comes back.
    ''' </summary>
    Private Function ObterIDInserido()


        Return Val(supValorSQL("SELECT @@IDENTITY AS ID", Nothing, glbDatabaseEmpresaODBC, "ID", "0"))

    End Function
    ''' <summary>
    ''' Builds the INSERT text for MovimentoAtoLegal from the form. As side effects it sets glfCdAux
    ''' and the glf period variables, which keep the SIS values after the call returns.
    ''' </summary>
    Private Function ObterComandoInsert() As String

        Dim strSQL As String

        strSQL = "INSERT INTO MovimentoAtoLegal ("

        strSQL = strSQL & "CdMatricula, "
        strSQL = strSQL & "SqContrato, "
        strSQL = strSQL & "cdTipoMovimentoAto, "
        strSQL = strSQL & "dtInicioValidade, "
        strSQL = strSQL & "SqMovimento, "
        strSQL = strSQL & "cdReferencia, "
        strSQL = strSQL & "DtFinalValidade, "
        strSQL = strSQL & "NrOcorrencia, "

        strSQL = strSQL & "cdTipoDocumentoLegal, "
        strSQL = strSQL & "DtAnoDocumentoLegal, "
        strSQL = strSQL & "NrDocumentoLegal, "
        strSQL = strSQL & "cdTipoEfetividade, "
        strSQL = strSQL & "cdAtoPessoal,"

        strSQL = strSQL & "dsObservacao,"
        strSQL = strSQL & "cdFundamentacaoLegal,"
        strSQL = strSQL & "dsMovimentoAtoLegal,"
        strSQL = strSQL & "NrDias, "
        strSQL = strSQL & "inApuracaoINSS, "
        strSQL = strSQL & "nrDiasINSS, "
        strSQL = strSQL & "nrMesesINSS, "
        strSQL = strSQL & "nrAnosINSS, "
        strSQL = strSQL & "nrOcorrenciaINSS, "

        strSQL = strSQL & "nrDiasSIS, "
        strSQL = strSQL & "nrMesesSIS, "
        strSQL = strSQL & "nrAnosSIS, "

        strSQL = strSQL & "cdCargo "

        strSQL = strSQL & ")"

        ' The values must stay in the same order as the 26 columns listed above. The numbered
        ' comments below mark the columns and are not the order of appending.
        strSQL = strSQL & "VALUES ("
        '** 1 - cdMatricula **'
        strSQL = strSQL & GlbCdMatriculaAtoL & ", "
        '** 2 - sqContrato **'
        strSQL = strSQL & GlbSqContratoAtoL & ", "
        '** 3 - cdTipoMovimentoAto **'
        strSQL = strSQL & Val(mskcdTipoMovimentoAto.Text) & ", "
        '** 5 - dtInicioValidade **'
        If IsDate6(mskDtInicioValidade.Text) Then
            ' Dates are written as #mm/dd/yyyy# literals here, while the DELETE statements use
            ' quoted strings. An invalid or empty date becomes null.
            strSQL = strSQL & "#" & Format6(mskDtInicioValidade.Text, "mm/dd/yyyy") & "#, "
        Else
            strSQL = strSQL & " null, "
        End If
        '** 4 - sqMovimento **'
        strSQL = strSQL & Val(msknrSequencia.Text) & ", "
        strSQL = strSQL & """" & supDuplicaAspas(TrataNulo(glfCdReferencia, "S")) & """, "
        '** 7 - dtFinalValidade **'
        ' glfCdAux assumiu 0, para usar na hora de DELETE ***'
        glfCdAux = 0
        ' glfCdAux stays 0 without a final date. With one, it holds the "m" DateDiff6 count
        ' between the start and final dates.
        If IsDate6(mskDtFinalValidade.Text) Then
            strSQL = strSQL & "#" & Format6(mskDtFinalValidade.Text, "mm/dd/yyyy") & "#, "
            glfCdAux = DateDiff6("m", mskDtInicioValidade.Text, mskDtFinalValidade.Text)
        Else
            strSQL = strSQL & " null, "
        End If
        '** 8 - NrOcorrencia **'
        strSQL = strSQL & Val(msknrOcor.Text) & ", "
        '*** CAMPOS DE DOCUMENTO LEGAL ***'
        '** 9 - cdTipoDocumentoLegal **'
        strSQL = strSQL & Val(mskcdTipoDoctoLegal.Text) & ", "
        '** 10 - DtAnoDocumentoLegal **'
        strSQL = strSQL & Val(mskDtAnoDoctoLegal.Text) & ", "
        '** 11 - NrDocumentoLegal **'
        strSQL = strSQL & """" & supDuplicaAspas(glfNrDocto) & """, "
        '** 12 - cdTipoEfetividade **'
        strSQL = strSQL & Val(mskcdTipoEfetividade.Text) & ", "
        '*** 13 - cdAtoPessoal **'
        strSQL = strSQL & Val(mskcdAtoPessoal.Text) & ", "
        ' dsObservacao is always stored as a single space.
        strSQL = strSQL & "' ', "
        ' When descricaoDocumentoLegalDif reports that the typed description differs from
        ' glfDsDocumento, cdFundamentacaoLegal is stored as 0 instead of the code on screen.
        If descricaoDocumentoLegalDif(glfDsDocumento, txtDsDocumento.Text) Then
            strSQL = strSQL & ("0 ,")
        Else
            '*** 15 - cdFundamentacaoLegal ***'
            strSQL = strSQL & (Val(mskCdFundamentacao.Text) & ",")
        End If

        strSQL = strSQL & """" & supDuplicaAspas(TrataNulo(txtDsDocumento.Text, "S")) & ""","
        strSQL = strSQL & Val(msknrDias.Text) & ","
        ' The INSS checkbox value goes straight into inApuracaoINSS.
        strSQL = strSQL & chkPadraoINSS.Value & ","
        '*** Tabela de Tempo Averbado nao utiliza estes campos ***'
        '*** Qnd o usuario informar dtFinalValidade a rotina do INSS deverah ser chamada'
        '*** Caso nao haja dtFinalValidade os valores devem ser 00, default e SIS = sim valores, isto eh qnd sao informados pelo proprio usuario **'

        '** VERIFICA SE FOI INFORMADO DATA FINAL IMPLICA OS CALCULOS DO INSS**'
        If IsDate6(mskDtFinalValidade.Text) Then
            '** CALCULO PARA INSS **'
            glbItemSelect = RetornaDiasCorridosAL(mskDtInicioValidade.Text, mskDtFinalValidade.Text, 1)

            ' After RetornaDiasCorridosAL fills glbItemSelect, the three supRetiraRetorno calls
            ' are read in order as running days, years and months. What is then left in
            ' glbItemSelect is taken as the days, so this call order must not change.
            glfDiasCorridosAP = supRetiraRetorno()

            glfAnosAp = supRetiraRetorno()
            glfMesesAP = supRetiraRetorno()
            glfDiasAP = glbItemSelect

            ' These four values fill nrDiasINSS, nrMesesINSS, nrAnosINSS and nrOcorrenciaINSS, the
            ' last one taking the running-day count.
            strSQL = strSQL & glfDiasAP & ","
            strSQL = strSQL & glfMesesAP & ","
            strSQL = strSQL & glfAnosAp & ","
            strSQL = strSQL & glfDiasCorridosAP & ","


            ' The same calculation with flag 0 gives the SIS period.
            glbItemSelect = RetornaDiasCorridosAL(mskDtInicioValidade.Text, mskDtFinalValidade.Text, 0)

            glfDiasCorridosAP = supRetiraRetorno()

            glfAnosAp = supRetiraRetorno()
            glfMesesAP = supRetiraRetorno()
            glfDiasAP = glbItemSelect

            ' Only days, months and years are written for SIS. The running-day count from this
            ' second call is not stored.
            strSQL = strSQL & glfDiasAP & ","
            strSQL = strSQL & glfMesesAP & ","
            strSQL = strSQL & glfAnosAp & ","
        Else
            ' Without a final date, all seven INSS and SIS columns are filled with zeros.
            glfDiasCorridosAP = 0
            glfAnosAp = 0
            glfMesesAP = 0
            glfDiasAP = 0


            strSQL = strSQL & glfDiasAP & ","
            strSQL = strSQL & glfMesesAP & ","
            strSQL = strSQL & glfAnosAp & ","
            strSQL = strSQL & glfDiasCorridosAP & ","
            strSQL = strSQL & glfDiasAP & ","
            strSQL = strSQL & glfMesesAP & ","
            strSQL = strSQL & glfAnosAp & ","

        End If
        ' cdCargo is the last column, passed through Val, so an empty cargo is stored as 0.
        strSQL = strSQL & Val(mskcdCargo.Text)
        strSQL = strSQL & ")"

        ' The text is returned without being executed; the caller runs it.
        Return strSQL

    End Function
End Class
