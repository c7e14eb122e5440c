' Validates the legal-act entry on the form and saves it as one movement row, choosing where it
' goes by glfInProcesso: five process codes write to MovimentoAtoLegal, "TB" writes to
' MovimentoAtoLegalTabela, and every other code writes to the table named in glfNmTabelaAux in the
' work database. Validation runs first and stops at the first failure with a message and focus
' moved to the field. Only after that, and only when the Grava action is authorized, does the
' method look for an existing row, run an INSERT or UPDATE in a transaction and add the follow-up
' writes. Form controls, the modGPLIB globals and glbDocumentoLegal carry the data in and out, and
' a successful save resets the form and may close it.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6Functions
Imports VBLibrary.VB6Converters
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6ConverterCall
Imports Torravo.ImportaFichaEleitoral
Imports Torravo.FichaEleitoral
Imports Torravo.Estagio
Imports Torravo.Empresa

Partial Public Class clrCadastraAtoLegal
    Inherits SULibrary.SUControlador

#Region " Sistema "

#Region " Rotinas - Gravação "

    ''' <summary>
    ''' Runs the whole save in one pass. Each failed check shows a message, usually moves focus back
    ''' to the field at fault, and leaves with Exit Sub. Nothing is written to the database until
    ''' every check has passed and supVerificaAutorizacao has accepted "Grava". After a successful
    ''' write the screen is cleared for the next entry.
    ''' </summary>
    Private Sub GravaAntigo()

        ' Holds the lookup for a row that already has the same key. Only its EOF flag and, in the
        ' MovimentoAtoLegal branch, its ID are kept.
        Dim snpExistente As DAORecordset
        ' Local recordset, separate from the module-level modComum.snpWork that the cargo check
        ' uses. It serves the work-table lookup, the identity lookup and the HistoricoCargo
        ' reread.
        Dim snpWork As DAORecordset
        ' Reused for several unrelated queries. Each use is closed in its own Finally block before
        ' the next query is assigned to it.
        Dim snpVerifica As DAORecordset
        Dim snpDocumentoLegal As DAORecordset
        Dim strSQL As String
        ' Picks "INC" (0) or "ALT" (1) for the log text. It starts at 0 and is set only in the
        ' work-table branch.
        Dim intControl As Short
        ' ID of the MovimentoAtoLegal row found by the existing-row lookup. It stays 0 when no row
        ' matched.
        Dim intId As Integer
        ' Receives the recordset's EOF flag, so despite its name it is True when no matching row
        ' exists. In every branch True leads to the INSERT path.
        Dim flgExisteRecord As Boolean

        ' The key frame is enabled and the fields refreshed before validation. Any check that
        ' exits early therefore leaves the key fields open for correction.
        FraChave.Enabled = True

        subHabilitaCampos()

        ' Document type, year and number are required in turn. If any of them is empty, the nested
        ' Ifs fall straight through to End Sub with no message and no write.
        If supCampoPreenchido(mskcdTipoDoctoLegal) Then

            If supCampoPreenchido(mskcdTipoDoctoLegal) Then

                If supCampoPreenchido(mskDtAnoDoctoLegal) Then

                    If supCampoPreenchido(txtNrDocto) Then

                        'Data de inicio validade obrigatória
                        If Not IsDate6(mskDtInicioValidade.Text) Then

                            ' The start date is required because every later lookup and every
                            ' saved row key uses it. An invalid date stops the save here.
                            supSMsgBox("Data de início não informada.", vbExclamation)
                            supVoltaCampo(mskDtInicioValidade)
                            Exit Sub

                        End If
                        '*************************************

                        If glfUsaMascara Then

                            ' Lotação is checked only when masks are in use and the code is
                            ' positive. An empty, zero or non-numeric code skips the lookup
                            ' entirely.
                            If Val(txtcdLotacao.Text) > 0 Then

                                ' Pads the typed code with "0" up to the glfMascaraLotacao mask
                                ' before the lookup, so a short code is checked in its full masked
                                ' form.
                                txtcdLotacao.Text = supCompletaMascara(txtcdLotacao.Text, glfMascaraLotacao, "0")

                                ' LeituraLotacao returns the name for the main organogram. An
                                ' empty caption means no match and is the signal used to reject
                                ' the save below.
                                lblnmLotacao.Caption = LeituraLotacao(txtcdLotacao.Text, glbcdOrganogramaPrincipal)

                                If lblnmLotacao.Caption = "" Then

                                    supSMsgBox("Lotação não cadastrada.", vbExclamation)
                                    supVoltaCampo(txtcdLotacao)
                                    Exit Sub

                                End If

                            End If

                        End If

                        'Tratamento para verificar se existe Cargo Cadastrado 


                        If mskcdCargo.Text <> "" Then
                            ' Val returns a Double and If treats any nonzero value as True. Text
                            ' that parses to 0 therefore skips the whole cargo check.
                            If Val(mskcdCargo.Text) Then
                                ' The cargo is checked only when the table code in mskcdTabela is
                                ' below 5. For other table codes any cargo number passes this
                                ' step.
                                If Val(mskcdTabela.Text) < 5 Then
                                    ' A cargo is valid if it has no deactivation date or was
                                    ' deactivated after the start date. For example, one
                                    ' deactivated on the 30th of a month accepts a start on the
                                    ' 1st of that month and rejects a start on the 1st of the next
                                    ' month.
                                    strSQL = "SELECT *" & _
                                             vbCrLf & "FROM Cargo" & _
                                             vbCrLf & "WHERE (Cargo.dtDesativacao IS NULL " & If(Trim(mskDtInicioValidade.Text) <> "", _
                                             " OR Cargo.DtDesativacao > '" & Format6(mskDtInicioValidade.Text, "MM/DD/YYYY", _
                                                                                                   0, 0) & "'", "") & ")" & _
                                             vbCrLf & "    AND cdCargo = " & Val(mskcdCargo.Text)

                                    ' This lookup fills the shared modComum.snpWork, not the local
                                    ' snpWork, and the recordset is left open here.
                                    If Not supCreateRecordset(strSQL, _
                                                          0, _
                                                          glbDataBaseEmpresa, _
                                                          glbDatabaseEmpresaODBC, _
                                                          SULibrary.TipoRecordset.snpOpenSnapShot, _
                                                          glbPlataforma, _
                                                          modComum.snpWork) Then Exit Sub

                                    ' No row means the cargo is unknown or was already inactive on
                                    ' the start date.
                                    If modComum.snpWork.EOF Then
                                        supSMsgBox("Cargo não cadastrado ou inativo.", vbExclamation)

                                        ' Focus is moved only when the field is enabled and
                                        ' visible. In either case the message is shown and the
                                        ' save stops.
                                        If mskcdCargo.Enabled AndAlso _
                                        mskcdCargo.Visible Then
                                            supVoltaCampo(mskcdCargo)
                                        End If
                                        Exit Sub
                                    End If
                                End If
                            End If
                        End If


                        ' The document type is looked up only when its code is positive. A
                        ' non-numeric code gives Val 0 and skips the check.
                        If Val(mskcdTipoDoctoLegal.Text) > 0 Then

                            strSQL = "SELECT *" & _
                            vbCrLf & "FROM TipoDocumentoLegal" & _
                            vbCrLf & "WHERE CdTipoDocumentoLegal = " & Val(mskcdTipoDoctoLegal.Text)

                            If Not supCreateRecordset(strSQL, _
                                                  0, _
                                                  glbDataBaseEmpresa, _
                                                  glbDatabaseEmpresaODBC, _
                                                  SULibrary.TipoRecordset.snpOpenSnapShot, _
                                                  glbPlataforma, _
                                                  snpDocumentoLegal) Then Exit Sub

                            With snpDocumentoLegal
                                Try
                                    ' Exit Sub inside the Try still runs the Finally block, so the
                                    ' recordset is closed on both the reject path and the accept
                                    ' path.
                                    If .EOF Then

                                        supSMsgBox("Tipo Do Documento não cadastrado.", vbExclamation)
                                        supVoltaCampo(mskcdTipoDoctoLegal)
                                        Exit Sub

                                    End If
                                Finally
                                    .Close()
                                End Try
                            End With

                        End If

                        'SS2100 - 07/12/2010
                        'Controle de Estágio - Obrigar informar a data de término.

                        If IsDate6(mskDtFinalValidade.Text) Then

                            'ss382 - 16/10/2009
                            x = Int(DateDiff6("m", mskDtInicioValidade.Text, mskDtFinalValidade.Text))
                            ' The +1 counts both end days, so a start and end on the same day give
                            ' 0 + 1 = 1, and a 30-day difference gives 31.
                            glfConta = Val(DateDiff6("d", mskDtInicioValidade.Text, mskDtFinalValidade.Text)) + 1
                            ' The month count in x is checked first. The message reports both the
                            ' month count and the day count, with the days formatted with
                            ' thousands separators.
                            If Val(x) > 999 Then

                                supSMsgBox("Data fim Do movimento está limitado, não podendo ser maior que 999 meses ou 30.434 dias(" & x & " meses, " & Format6(glfConta, "##,##0") & " dias).", vbExclamation)
                                supVoltaCampo(mskDtFinalValidade)
                                Exit Sub

                            End If

                            ' The day count is recomputed with the same formula and both limits
                            ' must hold. This second check sends focus to msknrDias rather than to
                            ' the end date.
                            glfConta = Val(DateDiff6("d", mskDtInicioValidade.Text, mskDtFinalValidade.Text)) + 1
                            If glfConta > 30434 Then

                                supSMsgBox("Número de dias está limitado, não podendo ser maior que 999 meses ou 30.434 dias.", vbExclamation)
                                supVoltaCampo(msknrDias)
                                Exit Sub
                            End If
                            'SS382

                        End If

                        ' The overlap warning is skipped for process "TB" and for movements
                        ' without a positive efetividade type.
                        If glfInProcesso <> "TB" Then
                            If Val(mskcdTipoEfetividade.Text) > 0 Then

                                ' Looks for the latest other movement of the same matricula and
                                ' contrato that has an efetividade type, an inApuracaoINSS value
                                ' different from the checkbox and a different start date. Its
                                ' period must also touch the new one: it starts or ends inside it,
                                ' it is open-ended and began by the new end date, or it runs past
                                ' the new end.
                                strSQL = "SELECT TOP 1 " & _
                                                    vbCrLf & "	inApuracaoINSS" & _
                                                    vbCrLf & "	,dtInicioValidade" & _
                                                    vbCrLf & "	,dtFinalValidade" & _
                                                    vbCrLf & "FROM MovimentoAtoLegal" & _
                                                    vbCrLf & "WHERE cdMatricula = " & modGPLIB.GlbCdMatriculaAtoL & _
                                                    vbCrLf & "	AND sqContrato = " & modGPLIB.GlbSqContratoAtoL & _
                                                    vbCrLf & "	AND CdTipoEfetividade > 0" & _
                                                    vbCrLf & "	AND inApuracaoINSS <> " & chkPadraoINSS.Value & _
                                                    vbCrLf & "	AND MovimentoAtoLegal.DtInicioValidade <> '" & Format6(mskDtInicioValidade.Text, "mm/dd/yyyy") & "'" & _
                                                    vbCrLf & "	AND ((MovimentoAtoLegal.DtInicioValidade BETWEEN '" & Format6(mskDtInicioValidade.Text, "mm/dd/yyyy") & "' AND '" & Format6(mskDtFinalValidade.Text, "mm/dd/yyyy") & "')" & _
                                                    vbCrLf & "		OR (MovimentoAtoLegal.DtFinalValidade BETWEEN '" & Format6(mskDtInicioValidade.Text, "mm/dd/yyyy") & "' AND '" & Format6(mskDtFinalValidade.Text, "mm/dd/yyyy") & "')" & _
                                                    vbCrLf & "		OR (MovimentoAtoLegal.DtFinalValidade IS NULL AND MovimentoAtoLegal.DtInicioValidade <= '" & Format6(mskDtFinalValidade.Text, "mm/dd/yyyy") & "')" & _
                                                    vbCrLf & "		OR (MovimentoAtoLegal.DtFinalValidade > '" & Format6(mskDtFinalValidade.Text, "mm/dd/yyyy") & "' AND MovimentoAtoLegal.DtInicioValidade <= '" & Format6(mskDtFinalValidade.Text, "mm/dd/yyyy") & "'))" & _
                                                    vbCrLf & "ORDER BY dtInicioValidade DESC"

                                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpOpenSnapShot, glbPlataforma, snpVerifica) Then
                                    Exit Sub
                                End If

                                With snpVerifica
                                    Try
                                        ' A conflict only raises a warning and does not exit, so
                                        ' the save continues. The stored end date is shown only
                                        ' when it holds a date.
                                        If Not .EOF Then
                                            supSMsgBox("Existe período (" & Format6(.Item("dtInicioValidade").Value, "dd/mm/yyyy") & If(IsDate6(.Item("DtFinalValidade").Value), " a " & Format6(.Item("DtFinalValidade").Value, "dd/mm/yyyy"), " ") & ") em conflito no movimento com Tipo de Efetividade com critério de apuração de dias diferentes.", vbExclamation)
                                        End If
                                    Finally
                                        .Close()
                                    End Try
                                End With

                            End If
                        End If

                        '#######################################################################
                        'Melhoria na Ficha Funcional  -  Inclusão da verba vantagem da tabela
                        'Data 16/09/2008
                        If glfInProcesso = "TB" And Val(mskCdVerba.Text) > 0 Then
                            ' BuscaDescricao fills the description from the Verba table. A blank
                            ' result after Trim means the code was not found.
                            mskCdVerba.Description = BuscaDescricao("Verba", Val(mskCdVerba.Text), "cdVerba", "dsVerba", "")

                            If Trim(mskCdVerba.Description) = "" Then
                                supSMsgBox("Verba não cadastrada.", vbExclamation)
                                supVoltaCampo(mskCdVerba)
                                Exit Sub
                            End If
                        End If

                        '#######################################################################

                        strSQL = "SELECT *" & _
                                 vbCrLf & "FROM DocumentoLegal" & _
                                 vbCrLf & "WHERE CdTipoDocumentoLegal = " & Val(mskcdTipoDoctoLegal.Text) & _
                                 vbCrLf & "	AND DtAnoDocumentoLegal = " & Val(mskDtAnoDoctoLegal.Text) & _
                                 vbCrLf & "	AND NrDocumentoLegal LIKE """ & supDuplicaAspas(Trim(glfNrDocto)) & """"

                        ' The number comes from glfNrDocto, not from txtNrDocto, and is trimmed.
                        ' It is matched with LIKE with no wildcards added, together with the
                        ' document type and year.
                        If Not supCreateRecordset(strSQL, _
                                              0, _
                                              glbDataBaseEmpresa, _
                                              glbDatabaseEmpresaODBC, _
                                              SULibrary.TipoRecordset.snpOpenSnapShot, _
                                              glbPlataforma, _
                                              snpVerifica) Then Exit Sub

                        With snpVerifica
                            Try
                                If .EOF Then

                                    ' A document that is not registered stops the save and returns
                                    ' focus to the number field.
                                    supSMsgBox("Documento legal não cadastrado.", vbExclamation)
                                    supVoltaCampo(txtNrDocto)
                                    Exit Sub

                                End If
                            Finally
                                .Close()
                            End Try
                        End With

                        'RECISAO
                        'Consistir matrícula
                        If (glfInProcesso = "RE") Or (glfInProcesso = "RR") Then

                            ' For "RE" and "RR" the target matricula must be nonzero and must be
                            ' found by BuscaInformacaoFuncionario. Neither check moves focus.
                            If modGPLIB.GlbCdMatriculaAtoL = 0 Then

                                supSMsgBox("Matrícula não informada.", vbExclamation)
                                Exit Sub

                            End If

                            If BuscaInformacaoFuncionario(modGPLIB.GlbCdMatriculaAtoL, modGPLIB.GlbSqContratoAtoL, "cdMatricula") = "" Then

                                supSMsgBox("Matrícula não cadastrada.", vbExclamation)
                                Exit Sub

                            End If

                        End If

                        'ss265 06/05/2008 - foi melhorado a regra ja que a tela era chamada sem nenhum fichario selecionado
                        FraChave.Enabled = False

                        ' subHabilitaCampos runs again right after the key frame is disabled, as
                        ' it did after enabling it at the start.
                        subHabilitaCampos()

                        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

                        ' Everything below, including the form reset and the close at the end,
                        ' runs only when "Grava" is authorized for this menu. Otherwise the method
                        ' ends with the key frame disabled.
                        If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then

                            ' These five process codes save directly to MovimentoAtoLegal, keyed
                            ' by matricula, contrato, start date, movement type and sequence.
                            If (glfInProcesso = "RE") Or (glfInProcesso = "RR") Or (glfInProcesso = "MA") Or (glfInProcesso = "MC") Or (glfInProcesso = "FT") Then
                                If glfInProcesso = "RE" Then
                                    If Val(mskcdTipoDoctoLegal.Text) > 0 Then
                                        ' For "RE" the sequence is taken from the document type.
                                        ' For example, type 7 gives sequence 7, and both the
                                        ' lookup and the saved row use that value.
                                        msknrSequencia.Text = Val(mskcdTipoDoctoLegal.Text)
                                    End If
                                End If

                                ' The fragments are joined without line breaks, so each one must
                                ' keep its leading spaces or the SQL words would run together.
                                strSQL = "SELECT TOP 1 " & _
                                "    	ID" & _
                                "    	,SqMovimento" & _
                                "    FROM MovimentoAtoLegal" & _
                                "    WHERE cdMatricula = " & modGPLIB.GlbCdMatriculaAtoL & _
                                "    	AND sqContrato = " & modGPLIB.GlbSqContratoAtoL & _
                                "    	AND dtInicioValidade = '" & Format6(mskDtInicioValidade.Text, "mm/dd/yyyy") & "'" & _
                                "    	AND cdTipoMovimentoAto = " & Val(mskcdTipoMovimentoAto.Text) & _
                                "    	AND sqMovimento = " & Val(msknrSequencia.Text)

                                If Not supCreateRecordset(strSQL, _
                                                      0, _
                                                      glbDataBaseEmpresa, _
                                                      glbDatabaseEmpresaODBC, _
                                                      SULibrary.TipoRecordset.snpOpenSnapShot, _
                                                      glbPlataforma, _
                                                      snpExistente) Then
                                    Exit Sub
                                End If

                                ' intId keeps the existing row's ID for the identity bookkeeping
                                ' that follows an UPDATE.
                                intId = 0
                                With snpExistente
                                    Try
                                        ' EOF True means no row and selects the INSERT below.
                                        ' Otherwise the ID is read before the recordset is closed.
                                        flgExisteRecord = .EOF
                                        If Not flgExisteRecord Then
                                            intId = .Item("ID").Value
                                        End If
                                    Finally
                                        .Close()
                                    End Try
                                End With

                                ' From here on every write shares one transaction. A failed
                                ' statement rolls back and exits, and any exception is rolled back
                                ' and rethrown by the Catch.
                                supBeginTrans()

                                Try

                                    If flgExisteRecord Then

                                        ' On the insert path the stored ID is cleared, so that it
                                        ' is filled from @@IDENTITY after the statement runs.
                                        glfID_MovAtoLegal = 0

                                        'ss265 13/05/2008 - Tratamento para ao cadastrar RE já envia o dadosficha para sincronismo com o PMW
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
                                        strSQL = strSQL & "VALUES ("
                                        strSQL = strSQL & modGPLIB.GlbCdMatriculaAtoL & ", "
                                        strSQL = strSQL & modGPLIB.GlbSqContratoAtoL & ", "
                                        strSQL = strSQL & Val(mskcdTipoMovimentoAto.Text) & ", "
                                        ' Dates are written as #mm/dd/yyyy# literals, or as null
                                        ' when the text is not a valid date.
                                        If IsDate6(mskDtInicioValidade.Text) Then
                                            strSQL = strSQL & "#" & Format6(mskDtInicioValidade.Text, "mm/dd/yyyy") & "#, "
                                        Else
                                            strSQL = strSQL & " null, "
                                        End If
                                        strSQL = strSQL & Val(msknrSequencia.Text) & ", "
                                        ' Text values pass through supDuplicaAspas and are placed
                                        ' between double quotes. cdReferencia comes from
                                        ' glfCdReferencia through TrataNulo with "S".
                                        strSQL = strSQL & """" & supDuplicaAspas(TrataNulo(glfCdReferencia, "S")) & """" & ", "
                                        glfCdAux = 0
                                        If IsDate6(mskDtFinalValidade.Text) Then
                                            strSQL = strSQL & "#" & Format6(mskDtFinalValidade.Text, "mm/dd/yyyy") & "#, "
                                            glfCdAux = DateDiff6("m", mskDtInicioValidade.Text, mskDtFinalValidade.Text)
                                        Else
                                            strSQL = strSQL & " null, "
                                        End If
                                        ' On this path NrOcorrencia comes from msknrOcor, not from
                                        ' the month count held in glfCdAux.
                                        strSQL = strSQL & Val(msknrOcor.Text) & ", "
                                        strSQL = strSQL & Val(mskcdTipoDoctoLegal.Text) & ", "
                                        strSQL = strSQL & Val(mskDtAnoDoctoLegal.Text) & ", "
                                        strSQL = strSQL & """" & supDuplicaAspas(glfNrDocto) & """" & ", "
                                        strSQL = strSQL & Val(mskcdTipoEfetividade.Text) & ", "
                                        strSQL = strSQL & Val(mskcdAtoPessoal.Text) & ", "

                                        ' dsObservacao is always written as a single space.
                                        strSQL = strSQL & "' ', "

                                        ' When DescricaoDocumentoLegalDif reports that the typed
                                        ' description differs from glfDsDocumento,
                                        ' cdFundamentacaoLegal is saved as 0 and only the typed
                                        ' text goes into dsMovimentoAtoLegal.
                                        If DescricaoDocumentoLegalDif(glfDsDocumento, txtDsDocumento.Text) Then
                                            strSQL = strSQL & "0 ,"
                                        Else
                                            strSQL = strSQL & Val(mskCdFundamentacao.Text) & ","
                                        End If

                                        strSQL = strSQL & """" & supDuplicaAspas(TrataNulo(txtDsDocumento.Text, "S")) & """" & ","
                                        strSQL = strSQL & Val(msknrDias.Text) & ","
                                        ' The checkbox value is saved as inApuracaoINSS, the same
                                        ' value the overlap warning compared against.
                                        strSQL = strSQL & chkPadraoINSS.Value & ","

                                        If IsDate6(mskDtFinalValidade.Text) Then
                                            ' RetornaDiasCorridosAL runs twice: mode 1 fills the
                                            ' INSS columns and mode 0 fills the SIS columns. After
                                            ' each call three values are read back through
                                            ' supRetiraRetorno into corridos, anos and meses, in
                                            ' that order, and what is left in glbItemSelect
                                            ' becomes glfDiasAP.
                                            glbItemSelect = RetornaDiasCorridosAL(mskDtInicioValidade.Text, mskDtFinalValidade.Text, 1)
                                            glfDiasCorridosAP = CDbl(supRetiraRetorno())
                                            glfAnosAp = CDbl(supRetiraRetorno())
                                            glfMesesAP = CDbl(supRetiraRetorno())
                                            glfDiasAP = CDbl(glbItemSelect)
                                            ' The appended values must follow the column list:
                                            ' dias, meses, anos, then corridos into
                                            ' nrOcorrenciaINSS. The SIS set has no corridos
                                            ' column.
                                            strSQL = strSQL & glfDiasAP & ","
                                            strSQL = strSQL & glfMesesAP & ","
                                            strSQL = strSQL & glfAnosAp & ","
                                            strSQL = strSQL & glfDiasCorridosAP & ","

                                            glbItemSelect = RetornaDiasCorridosAL(mskDtInicioValidade.Text, mskDtFinalValidade.Text, 0)
                                            glfDiasCorridosAP = CDbl(supRetiraRetorno())
                                            glfAnosAp = CDbl(supRetiraRetorno())
                                            glfMesesAP = CDbl(supRetiraRetorno())
                                            glfDiasAP = CDbl(glbItemSelect)
                                            strSQL = strSQL & glfDiasAP & ","
                                            strSQL = strSQL & glfMesesAP & ","
                                            strSQL = strSQL & glfAnosAp & ","
                                        Else
                                            ' Without an end date all seven period counts are
                                            ' written as 0, which keeps the number of values equal
                                            ' to the number of columns.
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

                                        ' cdCargo closes the list, and the 26 named columns match
                                        ' the 26 appended values.
                                        strSQL = strSQL & Val(mskcdCargo.Text)
                                        strSQL = strSQL + ")"

                                    Else

                                        ' The UPDATE rewrites the non-key columns and leaves
                                        ' matricula, contrato, start date, movement type and
                                        ' sequence unchanged.
                                        strSQL = "Update MovimentoAtoLegal set "

                                        glfCdAux = 0
                                        If IsDate6(mskDtFinalValidade.Text) Then
                                            strSQL = strSQL & "DtFinalValidade = #" & Format6(mskDtFinalValidade.Text, "mm/dd/yyyy") & "#, "
                                        Else
                                            strSQL = strSQL & " DtFinalValidade = null, "
                                        End If
                                        strSQL = strSQL & "NrOcorrencia =" & Val(msknrOcor.Text) & ", "
                                        strSQL = strSQL & "cdTipoDocumentoLegal =" & Val(mskcdTipoDoctoLegal.Text) & ", "
                                        strSQL = strSQL & "DtAnoDocumentoLegal =" & Val(mskDtAnoDoctoLegal.Text) & ", "

                                        strSQL = strSQL & "NrDocumentoLegal =""" & supDuplicaAspas(glfNrDocto) & """, "
                                        strSQL = strSQL & "cdTipoEfetividade =" & Val(mskcdTipoEfetividade.Text) & ","
                                        strSQL = strSQL & "cdAtoPessoal =" & Val(mskcdAtoPessoal.Text) & ","
                                        strSQL = strSQL & "cdReferencia =""" & supDuplicaAspas(TrataNulo(glfCdReferencia, "S")) & ""","

                                        ' A different description forces cdFundamentacaoLegal to
                                        ' 0. Otherwise a non-numeric fundamentação code is also
                                        ' saved as 0.
                                        If DescricaoDocumentoLegalDif(glfDsDocumento, txtDsDocumento.Text) Then
                                            strSQL = strSQL & "cdFundamentacaoLegal = 0,"
                                            strSQL = strSQL & " dsMovimentoAtoLegal  = """ & supDuplicaAspas(TrataNulo(txtDsDocumento.Text, "S")) & ""","
                                        Else
                                            If IsNumeric6(mskCdFundamentacao.Text) Then
                                                strSQL = strSQL & "cdFundamentacaoLegal =" & Val(mskCdFundamentacao.Text) & ","
                                            Else
                                                strSQL = strSQL & "cdFundamentacaoLegal = 0,"
                                            End If

                                            strSQL = strSQL & " dsMovimentoAtoLegal  = """ & supDuplicaAspas(TrataNulo(txtDsDocumento.Text, "S")) & ""","
                                        End If

                                        'ss265 06/05/2008
                                        strSQL = strSQL & " nrDias = " & Val(msknrDias.Text) & ","
                                        strSQL = strSQL & " inApuracaoINSS = " & chkPadraoINSS.Value & ","

                                        If IsDate6(mskDtFinalValidade.Text) Then

                                            ' Uses the same two-pass period calculation as the
                                            ' INSERT, written as named SET items.
                                            glbItemSelect = RetornaDiasCorridosAL(mskDtInicioValidade.Text, mskDtFinalValidade.Text, 1)
                                            glfDiasCorridosAP = CDbl(supRetiraRetorno())
                                            glfAnosAp = CDbl(supRetiraRetorno())
                                            glfMesesAP = CDbl(supRetiraRetorno())
                                            glfDiasAP = CDbl(glbItemSelect)
                                            strSQL = strSQL & " nrDiasINSS = " & glfDiasAP & ","
                                            strSQL = strSQL & " nrMesesINSS = " & glfMesesAP & ","
                                            strSQL = strSQL & " nrAnosINSS = " & glfAnosAp & ","
                                            strSQL = strSQL & " nrOcorrenciaINSS = " & glfDiasCorridosAP & ","

                                            glbItemSelect = RetornaDiasCorridosAL(mskDtInicioValidade.Text, mskDtFinalValidade.Text, 0)
                                            glfDiasCorridosAP = CDbl(supRetiraRetorno())
                                            glfAnosAp = CDbl(supRetiraRetorno())
                                            glfMesesAP = CDbl(supRetiraRetorno())
                                            glfDiasAP = CDbl(glbItemSelect)
                                            strSQL = strSQL & " nrDiasSIS = " & glfDiasAP & ","
                                            strSQL = strSQL & " nrMesesSIS = " & glfMesesAP & ","
                                            strSQL = strSQL & " nrAnosSIS = " & glfAnosAp & ","
                                        Else
                                            glfDiasCorridosAP = 0
                                            glfAnosAp = 0
                                            glfMesesAP = 0
                                            glfDiasAP = 0
                                            strSQL = strSQL & " nrDiasINSS = " & glfDiasAP & ","
                                            strSQL = strSQL & " nrMesesINSS = " & glfMesesAP & ","
                                            strSQL = strSQL & " nrAnosINSS = " & glfAnosAp & ","
                                            strSQL = strSQL & " nrOcorrenciaINSS = " & glfDiasCorridosAP & ","
                                            strSQL = strSQL & " nrDiasSIS = " & glfDiasAP & ","
                                            strSQL = strSQL & " nrMesesSIS = " & glfMesesAP & ","
                                            strSQL = strSQL & " nrAnosSIS = " & glfAnosAp & ","
                                        End If

                                        ' cdCargo is the last SET item and has no trailing comma,
                                        ' so the WHERE clause can follow directly.
                                        strSQL = strSQL & " cdCargo = " & Val(mskcdCargo.Text)
                                        strSQL = strSQL & " where cdMatricula =" & modGPLIB.GlbCdMatriculaAtoL
                                        strSQL = strSQL & " and sqContrato =" & modGPLIB.GlbSqContratoAtoL
                                        strSQL = strSQL & " and dtInicioValidade =#" & Format6(mskDtInicioValidade.Text, "mm/dd/yyyy") & "#"
                                        strSQL = strSQL & " and cdTipoMovimentoAto =" & Val(mskcdTipoMovimentoAto.Text)
                                        ' The document type may match either the typed value or 0,
                                        ' so a row saved earlier with type 0 is updated too.
                                        strSQL = strSQL & " and (CdTipoDocumentoLegal =" & Val(mskcdTipoDoctoLegal.Text)
                                        strSQL = strSQL & " or CdTipoDocumentoLegal = 0)"
                                        strSQL = strSQL & " and sqMovimento =" & Val(msknrSequencia.Text)
                                        'Molestia grave SUS
                                        'se na tarefa for desativar a opção para molestia grave para mini-rh,
                                        'ela troca o key do FCAD706 que fica assim: FCAD706-MINI como se o programa
                                        'fosse diferente.
                                        'sendo assim para funcionar no MVW e não afetar o MINI-RH eu identifiquei
                                        'que a variavel publica glbDocumentoLegal.frmChamador  recebe no MINI-RH o
                                        'nome do form "frmCadastraAtoLegal" caso miniRH chame a tela de AtoLegal
                                        'então esta condição significa que o miniRh não chamou a tela
                                        'e sim o MVW. logo entra nesta regra.
                                        If glbDocumentoLegal.frmChamador <> "frmCadastraAtoLegal" Then
                                            ' For movement type 23 and any caller other than
                                            ' frmCadastraAtoLegal, the existing row's ID is kept,
                                            ' which skips the identity lookup after the UPDATE.
                                            If (Val(mskcdTipoMovimentoAto.Text) = 23) Then
                                                glfID_MovAtoLegal = intId
                                            End If
                                        End If

                                        If glfInProcesso = "FT" Then
                                            ' For "FT" the existing ID is stored in ID_MovAtoLegal
                                            ' for the zzzGravaAtoLegalHistoricoFaixaTempo writes
                                            ' that follow.
                                            ID_MovAtoLegal = intId
                                        End If

                                    End If

                                    ' The INSERT or UPDATE runs through supCreateRecordset as a
                                    ' dynaset with no recordset argument. A False result rolls
                                    ' back and exits.
                                    If Not supCreateRecordset(strSQL, _
                                                          0, _
                                                          glbDataBaseEmpresa, _
                                                          glbDatabaseEmpresaODBC, _
                                                          SULibrary.TipoRecordset.snpOpenDynaset, _
                                                          glbPlataforma) Then

                                        supRollback()
                                        Exit Sub

                                    End If

                                    If glbDocumentoLegal.frmChamador <> "frmCadastraAtoLegal" Then
                                        ' After an INSERT, glfID_MovAtoLegal is 0, so SELECT
                                        ' @@IDENTITY fetches the new row's ID, with "0" as the
                                        ' fallback. It runs before the HistoricoCargo statement
                                        ' further down.
                                        If (Val(mskcdTipoMovimentoAto.Text) = 23) And glfID_MovAtoLegal = 0 Then
                                            strSQL = "SELECT @@IDENTITY AS ID"
                                            glfID_MovAtoLegal = Val(supValorSQL(strSQL, _
                                                                                0, _
                                                                                glbDatabaseEmpresaODBC, _
                                                                                "ID", "0"))
                                        End If
                                    End If

                                    If glfInProcesso = "FT" Then
                                        If ID_MovAtoLegal = 0 Then
                                            ' ObterIDInserido is consulted only when no ID has
                                            ' been stored in ID_MovAtoLegal for "FT".
                                            ID_MovAtoLegal = ObterIDInserido()
                                        End If
                                    End If

                                    ' For process codes outside the nine listed here, logging
                                    ' depends on the menu and a False result rolls back the save.
                                    ' For the listed codes the log call gets True and its result
                                    ' is ignored.
                                    If glfInProcesso <> "AL" And glfInProcesso <> "MF" And glfInProcesso <> "MC" And glfInProcesso <> "TB" And glfInProcesso <> "RE" And glfInProcesso <> "RR" And glfInProcesso <> "MA" And glfInProcesso <> "MV" And glfInProcesso <> "FT" Then
                                        ' intControl is not set on this path, so it stays 0 and
                                        ' the text starts with "INC" for both inserts and updates.
                                        If Not supLogAtualizacao(sbbButtonBar.Menu, _
                                                       If(intControl = 0, "INC", "ALT") & " MovimentoAtoLegal: Matrícula =" & ModGPLIB.GlbCdMatriculaAtoL & "/" & ModGPLIB.GlbSqContratoAtoL & " AtoLegal =" & mskcdTipoMovimentoAto.Text) Then
                                            supRollback()
                                            Exit Sub
                                        End If
                                    Else
                                        supLogAtualizacao(True, _
                                                               If(intControl = 0, "INC", "ALT") & " MovimentoAtoLegal: Matrícula =" & ModGPLIB.GlbCdMatriculaAtoL & "/" & ModGPLIB.GlbSqContratoAtoL & " AtoLegal =" & mskcdTipoMovimentoAto.Text)

                                    End If

                                    ' Movement type 3 outside the "CSQ" module also copies the
                                    ' document data into the HistoricoCargo row for the employee's
                                    ' current cargo.
                                    If Val(mskcdTipoMovimentoAto.Text) = 3 And Not glbDocumentoLegal.InModulo = "CSQ" Then

                                        ' glbItemSelect is loaded with GlbConcurso. The
                                        ' supRetiraRetorno call in the NrConcurso line runs first,
                                        ' and whatever remains in glbItemSelect is then written as
                                        ' NrInscricaoConcurso, so those two lines must keep this
                                        ' order.
                                        glbItemSelect = ModGPLIB.GlbConcurso

                                        strSQL = "UPDATE HistoricoCargo SET "
                                        strSQL = strSQL & " CdTipoDocumentoLegal = " & Val(mskcdTipoDoctoLegal.Text) & ", "
                                        strSQL = strSQL & " DtAnoDocumentoLegal = " & Val(mskDtAnoDoctoLegal.Text) & ", "
                                        strSQL = strSQL & " NrDocumentoLegal = """ & supDuplicaAspas(glfNrDocto) & """, "
                                        strSQL = strSQL & " NrConcurso =" & Val(supRetiraRetorno()) & ", "
                                        strSQL = strSQL & " NrInscricaoConcurso = """ & supDuplicaAspas(glbItemSelect) & """"
                                        strSQL = strSQL & " where cdMatricula =" & modGPLIB.GlbCdMatriculaAtoL
                                        strSQL = strSQL & " and sqContrato =" & modGPLIB.GlbSqContratoAtoL
                                        ' The current cargo is read through
                                        ' BuscaInformacaoFuncionario, both here and again for the
                                        ' reread below.
                                        strSQL = strSQL & " and cdCArgo =" & BuscaInformacaoFuncionario(modGPLIB.GlbCdMatriculaAtoL, modGPLIB.GlbSqContratoAtoL, "cdCargo")

                                        If Not supCreateRecordset(strSQL, _
                                                          0, _
                                                          glbDataBaseEmpresa, _
                                                          glbDatabaseEmpresaODBC, _
                                                          SULibrary.TipoRecordset.snpOpenDynaset, _
                                                          glbPlataforma) Then
                                            supRollback()
                                            Exit Sub
                                        End If

                                        ' The updated HistoricoCargo row is read back and passed
                                        ' to GravaHistoricoCargoFuncaoLOG with code 4.
                                        strSQL = "SELECT * FROM HistoricoCargo"
                                        strSQL = strSQL & " WHERE cdMatricula =" & modGPLIB.GlbCdMatriculaAtoL
                                        strSQL = strSQL & " and sqContrato =" & modGPLIB.GlbSqContratoAtoL
                                        strSQL = strSQL & " and cdCArgo =" & BuscaInformacaoFuncionario(modGPLIB.GlbCdMatriculaAtoL, modGPLIB.GlbSqContratoAtoL, "cdCargo")

                                        If Not supCreateRecordset(strSQL, _
                                                          0, _
                                                          glbDataBaseEmpresa, _
                                                          glbDatabaseEmpresaODBC, _
                                                          SULibrary.TipoRecordset.snpOpenSnapShot, _
                                                          glbPlataforma, _
                                                          snpWork) Then Exit Sub

                                        With snpWork
                                            Try
                                                If Not .EOF Then
                                                    GravaHistoricoCargoFuncaoLOG(snpWork, 4)
                                                End If
                                            Finally
                                                .Close()
                                            End Try
                                        End With

                                    End If

                                    'SS 479
                                    'Regras para incluir um movimento com ato 23-molestia grave
                                    'Deve chamar a tela de molestia grave
                                    'Bug 4310
                                    'Não chamar a molestia se for tela chamada pelo miniRH
                                    If glbDocumentoLegal.frmChamador <> "frmCadastraAtoLegal" Then
                                        If Val(mskcdTipoMovimentoAto.Text) = 23 Then
                                            ' zzzGravaAtoLegalMolestiaGrave runs inside the open
                                            ' transaction. glbItemSelect then carries the ID and
                                            ' the year joined by "@"; for example, ID 1520 and
                                            ' year 2021 give "1520@2021".
                                            zzzGravaAtoLegalMolestiaGrave()
                                            glbItemSelect = glfID_MovAtoLegal & "@" & mskDtAnoDoctoLegal.Text
                                        End If
                                    End If

                                    If glfInProcesso = "FT" Then
                                        ' For "FT" both zzzGravaAtoLegalHistoricoFaixaTempo writes
                                        ' run before the commit, so an exception from either one
                                        ' rolls back the movement as well.
                                        zzzGravaAtoLegalHistoricoFaixaTempo()
                                        zzzGravaAtoLegalHistoricoFaixaTempoConcessao()
                                    End If

                                    supCommitTrans()

                                Catch

                                    ' Because the error is rethrown after the rollback, the form
                                    ' reset below is skipped and the caller receives the original
                                    ' exception.
                                    supRollback()

                                    Throw

                                End Try

                            ElseIf glfInProcesso = "TB" Then

                                '########################################################################################
                                'Melhoria na Ficha Funcional => Inclusão da Verba/Vantagem para o Ato da Tabela Salarial
                                'Data: 17/09/2008

                                strSQL = "SELECT TOP 1 SqMovimento" & _
                                vbCrLf & "FROM MovimentoAtoLegalTabela" & _
                                 vbCrLf & "WHERE cdChave = '" & modGPLIB.glbChaveAtoL & "'" & _
                                 vbCrLf & "	AND cdTabela = " & modGPLIB.GlbCdMatriculaAtoL & _
                                 vbCrLf & "	AND dtInicioValidade = '" & Format6(mskDtInicioValidade.Text, "mm/dd/yyyy") & "'" & _
                                 vbCrLf & "	AND cdTipoMovimentoAto = " & Val(mskcdTipoMovimentoAto.Text) & _
                                 vbCrLf & "	AND NrDocumentoLegal = """ & supDuplicaAspas(glfNrDocto) & """" & _
                                 vbCrLf & "ORDER BY SqMovimento DESC"

                                ' In the "TB" branch GlbCdMatriculaAtoL supplies cdTabela and
                                ' glbChaveAtoL supplies cdChave. An existing row must also match
                                ' the document number.
                                If Not supCreateRecordset(strSQL, _
                                                      0, _
                                                      glbDataBaseEmpresa, _
                                                      glbDatabaseEmpresaODBC, _
                                                      SULibrary.TipoRecordset.snpOpenSnapShot, _
                                                      glbPlataforma, _
                                                      snpExistente) Then Exit Sub

                                With snpExistente
                                    Try
                                        ' As in the first branch, True means no row was found and
                                        ' leads to an INSERT with a new sequence.
                                        flgExisteRecord = .EOF
                                    Finally
                                        .Close()
                                    End Try
                                End With

                                supBeginTrans()

                                Try

                                    If flgExisteRecord Then

                                        ' The new sequence is one above the highest for the same
                                        ' key, start date and movement type, whatever the document
                                        ' number. For example, existing 1 and 2 give 3, and no
                                        ' rows give Coalesce 0 + 1 = 1.
                                        strSQL = "SELECT Coalesce(MAX(SqMovimento), 0) + 1 SqMovimento" & _
                                      vbCrLf & "FROM MovimentoAtoLegalTabela" & _
                                      vbCrLf & "WHERE cdChave = '" & modGPLIB.glbChaveAtoL & "'" & _
                                      vbCrLf & "	AND cdTabela = " & modGPLIB.GlbCdMatriculaAtoL & _
                                      vbCrLf & "	AND dtInicioValidade = '" & Format6(mskDtInicioValidade.Text, "mm/dd/yyyy") & "'" & _
                                      vbCrLf & "	AND cdTipoMovimentoAto = " & Val(mskcdTipoMovimentoAto.Text)

                                        If Not supCreateRecordset(strSQL, _
                                                              0, _
                                                              glbDataBaseEmpresa, _
                                                              glbDatabaseEmpresaODBC, _
                                                              SULibrary.TipoRecordset.snpOpenSnapShot, _
                                                              glbPlataforma, _
                                                              snpVerifica) Then Exit Sub

                                        With snpVerifica
                                            Try
                                                If Not .EOF Then
                                                    ' The computed sequence is written into
                                                    ' msknrSequencia, which the INSERT reads below.
                                                    msknrSequencia.Text = .Item("sqMovimento").Value
                                                End If
                                            Finally
                                                .Close()
                                            End Try
                                        End With

                                        'chamar tela de supresao faixa de tempo

                                        Call FactoryTriggerAtoLegal.NotificarAlteracaoAtoLegalTabela(modGPLIB.GlbCdMatriculaAtoL, CType(Me.Form, frmCadastraAtoLegal))
                                        '*******************************************************
                                        glfID_AtoLegal = 0

                                        ' glfID_AtoLegal was just cleared, so the identity lookup
                                        ' after the statement fills it. The notification call
                                        ' above runs before the INSERT, inside the transaction.
                                        strSQL = "INSERT INTO MovimentoAtoLegalTabela ("
                                        strSQL = strSQL & "CdChave, "
                                        strSQL = strSQL & "cdTabela, "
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
                                        strSQL = strSQL & "cdFundamentacaoLegal, "
                                        strSQL = strSQL & "cdVerbaVantagem,"
                                        strSQL = strSQL & "pcSubsidio,"
                                        strSQL = strSQL & "vlSubsidio,"
                                        strSQL = strSQL & "dsMovimentoAtoLegal"
                                        strSQL = strSQL & ")"
                                        strSQL = strSQL & "VALUES ("
                                        strSQL = strSQL & "'" & modGPLIB.glbChaveAtoL & "', "
                                        strSQL = strSQL & modGPLIB.GlbCdMatriculaAtoL & ", "
                                        strSQL = strSQL & Val(mskcdTipoMovimentoAto.Text) & ", "
                                        If IsDate6(mskDtInicioValidade.Text) Then
                                            strSQL = strSQL & "#" & Format6(mskDtInicioValidade.Text, "mm/dd/yyyy") & "#, "
                                        Else
                                            strSQL = strSQL & " null, "
                                        End If

                                        strSQL = strSQL & Val(msknrSequencia.Text) & ", "
                                        strSQL = strSQL & """" & supDuplicaAspas(TrataNulo(glfCdReferencia, "S")) & """" & ", "
                                        glfCdAux = 0
                                        If IsDate6(mskDtFinalValidade.Text) Then
                                            strSQL = strSQL & "#" & Format6(mskDtFinalValidade.Text, "mm/dd/yyyy") & "#, "
                                            glfCdAux = DateDiff6("m", mskDtInicioValidade.Text, mskDtFinalValidade.Text)
                                        Else
                                            strSQL = strSQL & " null, "
                                        End If
                                        ' Here NrOcorrencia holds the month count from glfCdAux,
                                        ' which is 0 when there is no end date.
                                        strSQL = strSQL & glfCdAux & ", "
                                        strSQL = strSQL & Val(mskcdTipoDoctoLegal.Text) & ", "
                                        strSQL = strSQL & Val(mskDtAnoDoctoLegal.Text) & ", "
                                        strSQL = strSQL & """" & supDuplicaAspas(glfNrDocto) & """" & ", "
                                        strSQL = strSQL & Val(mskcdTipoEfetividade.Text) & ", "

                                        'ss265 13/05/2008 - Tratamento para ao cadastrar RE já envia o dadosficha para sincronismo com o PMW
                                        strSQL = strSQL & Val(mskcdAtoPessoal.Text) & ","

                                        ' dsObservacao is again written as a single space.
                                        strSQL = strSQL & "' ', "


                                        'ss265 06/05/2008
                                        If IsNumeric6(mskCdFundamentacao.Text) Then
                                            strSQL = strSQL & Val(mskCdFundamentacao.Text) & ","
                                        Else
                                            strSQL = strSQL & "0,"
                                        End If

                                        If glfInProcesso = "TB" Then

                                            ' An empty percent or value box is sent as 0. Both
                                            ' pass through supConverteNumeroFormatoAmericano
                                            ' before being inserted.
                                            strSQL = strSQL & Val(mskCdVerba.Text) & ","
                                            strSQL = strSQL & supConverteNumeroFormatoAmericano(If(txtPercent.Text = "", 0, txtPercent.Text)) & ","
                                            strSQL = strSQL & supConverteNumeroFormatoAmericano(If(txtValor.Text = "", 0, txtValor.Text)) & ","
                                        Else
                                            strSQL = strSQL & "0,"
                                            strSQL = strSQL & supConverteNumeroFormatoAmericano(0) & ","
                                            strSQL = strSQL & supConverteNumeroFormatoAmericano(0) & ","
                                        End If

                                        ' dsMovimentoAtoLegal closes a list of 19 columns matched
                                        ' by 19 values.
                                        strSQL = strSQL & """" & supDuplicaAspas(TrataNulo(txtDsDocumento.Text, "S")) & """"
                                        strSQL = strSQL + ")"

                                    Else

                                        '######################################################################################################################
                                        'Estagio
                                        'contemplar a manutenção do evento s2206 e s2205
                                        'bug 5345/4314
                                        '2010.10.20

                                        Call FactoryTriggerAtoLegal.NotificarInclusaoAtoLegalTabela(modGPLIB.GlbCdMatriculaAtoL, CType(Me.Form, frmCadastraAtoLegal))
                                        '*******************************************************

                                        strSQL = "Update MovimentoAtoLegalTabela set "

                                        ' The update recomputes NrOcorrencia from the dates, the
                                        ' same way the INSERT does.
                                        glfCdAux = 0
                                        If IsDate6(mskDtFinalValidade.Text) Then
                                            strSQL = strSQL & "DtFinalValidade = #" & Format6(mskDtFinalValidade.Text, "mm/dd/yyyy") & "#, "
                                            glfCdAux = DateDiff6("m", mskDtInicioValidade.Text, mskDtFinalValidade.Text)
                                        Else
                                            strSQL = strSQL & " DtFinalValidade = null, "
                                        End If
                                        strSQL = strSQL & "NrOcorrencia =" & glfCdAux & ", "
                                        strSQL = strSQL & "cdTipoDocumentoLegal =" & Val(mskcdTipoDoctoLegal.Text) & ", "
                                        strSQL = strSQL & "DtAnoDocumentoLegal =" & Val(mskDtAnoDoctoLegal.Text) & ", "

                                        strSQL = strSQL & "NrDocumentoLegal = """ & supDuplicaAspas(glfNrDocto) & """, "
                                        strSQL = strSQL & "cdTipoEfetividade =" & Val(mskcdTipoEfetividade.Text) & ","

                                        strSQL = strSQL & "cdAtoPessoal =" & Val(mskcdAtoPessoal.Text) & ","

                                        strSQL = strSQL & "cdReferencia =""" & supDuplicaAspas(TrataNulo(glfCdReferencia, "S")) & ""","

                                        'ss265 06/05/2008
                                        If IsNumeric6(mskCdFundamentacao.Text) Then
                                            strSQL = strSQL & "cdFundamentacaoLegal =" & Val(mskCdFundamentacao.Text) & ","
                                        Else
                                            strSQL = strSQL & "cdFundamentacaoLegal = 0,"
                                        End If


                                        ' This SET item ends without a comma because each verba
                                        ' item that follows starts with one.
                                        strSQL = strSQL & " dsMovimentoAtoLegal  = """ & supDuplicaAspas(TrataNulo(txtDsDocumento.Text, "S")) & """"


                                        If glfInProcesso = "TB" Then

                                            strSQL = strSQL & ", cdVerbavantagem = " & Val(mskCdVerba.Text)
                                            strSQL = strSQL & ", PcSubsidio = " & supConverteNumeroFormatoAmericano(If(txtPercent.Text = "", 0, txtPercent.Text))
                                            strSQL = strSQL & ", VlSubsidio = " & supConverteNumeroFormatoAmericano(If(txtValor.Text = "", 0, txtValor.Text))
                                        Else
                                            strSQL = strSQL & ",cdVerbavantagem = 0"
                                            strSQL = strSQL & ", PcSubsidio = " & supConverteNumeroFormatoAmericano(0)
                                            strSQL = strSQL & ", VlSubsidio = " & supConverteNumeroFormatoAmericano(0)
                                        End If

                                        ' The row is located by the key, start date, movement
                                        ' type, document type and the sequence currently shown in
                                        ' msknrSequencia.
                                        strSQL = strSQL & " where cdChave = '" & modGPLIB.glbChaveAtoL & "'"
                                        strSQL = strSQL & " and   cdTabela =" & modGPLIB.GlbCdMatriculaAtoL
                                        strSQL = strSQL & " and   dtInicioValidade =#" & Format6(mskDtInicioValidade.Text, "mm/dd/yyyy") & "#"
                                        strSQL = strSQL & " and   cdTipoMovimentoAto =" & Val(mskcdTipoMovimentoAto.Text)
                                        strSQL = strSQL & " and   CdTipoDocumentoLegal =" & Val(mskcdTipoDoctoLegal.Text)
                                        strSQL = strSQL & " and   sqMovimento =" & Val(msknrSequencia.Text)

                                    End If

                                    If Not supCreateRecordset(strSQL, _
                                                          0, _
                                                          glbDataBaseEmpresa, _
                                                          glbDatabaseEmpresaODBC, _
                                                          SULibrary.TipoRecordset.snpOpenDynaset, _
                                                          glbPlataforma) Then
                                        supRollback()
                                        Exit Sub
                                    End If


                                    ' An UPDATE leaves glfID_AtoLegal at its earlier value, so the
                                    ' identity lookup runs only when that value is still 0.
                                    If glfID_AtoLegal = 0 Then

                                        strSQL = "SELECT @@IDENTITY AS ID"
                                        If Not supCreateRecordset(strSQL, _
                                                              0, _
                                                              glbDataBaseEmpresa, _
                                                              glbDatabaseEmpresaODBC, _
                                                              SULibrary.TipoRecordset.snpOpenSnapShot, _
                                                              glbPlataforma, _
                                                              snpWork) Then

                                            supRollback()

                                            Exit Sub

                                        End If

                                        With snpWork
                                            Try
                                                If Not .EOF Then
                                                    ' A null ID leaves glfID_AtoLegal at 0.
                                                    If Not IsNull(.Item("ID").Value) Then
                                                        glfID_AtoLegal = .Item("ID").Value
                                                    End If
                                                End If
                                            Finally
                                                .Close()
                                            End Try
                                        End With

                                    End If

                                    If glfInProcesso <> "AL" And glfInProcesso <> "MF" And glfInProcesso <> "MC" And glfInProcesso <> "TB" And glfInProcesso <> "RE" And glfInProcesso <> "RR" And glfInProcesso <> "MA" And glfInProcesso <> "MV" And glfInProcesso <> "FT" Then
                                        If Not supLogAtualizacao(sbbButtonBar.Menu, _
                                                                If(intControl = 0, "INC", "ALT") & " MovimentoAtoLegal: Matrícula =" & ModGPLIB.GlbCdMatriculaAtoL & "/" & ModGPLIB.GlbSqContratoAtoL & " AtoLegal =" & mskcdTipoMovimentoAto.Text) Then

                                            supRollback()

                                            Exit Sub
                                        End If
                                    Else
                                        supLogAtualizacao(True, _
                                                              If(intControl = 0, "INC", "ALT") & " MovimentoAtoLegal: Matrícula =" & ModGPLIB.GlbCdMatriculaAtoL & "/" & ModGPLIB.GlbSqContratoAtoL & " AtoLegal =" & mskcdTipoMovimentoAto.Text)

                                    End If

                                    ' For the "CSQ" module the saved key is copied into
                                    ' glbDocumentoLegal, and dsCampo2 is set to "GravouCSQ" before
                                    ' the commit.
                                    If glbDocumentoLegal.InModulo = "CSQ" Then

                                        glbDocumentoLegal.dsCampo2 = "GravouCSQ"
                                        glbDocumentoLegal.Ano = Val(Me.mskDtAnoDoctoLegal.Text)
                                        glbDocumentoLegal.Numero = Me.glfNrDocto
                                        glbDocumentoLegal.dtInicioValidade = Me.mskDtInicioValidade.Text
                                        glbDocumentoLegal.TipoMovimento = Val(Me.mskcdTipoMovimentoAto.Text)
                                        glbDocumentoLegal.TipoDocumento = Val(Me.mskcdTipoDoctoLegal.Text)
                                        glbDocumentoLegal.sqMovimento = Val(Me.msknrSequencia.Text)

                                    End If

                                    ' Callers frmCargo and frmConcurso get their own follow-up
                                    ' writes inside the same transaction.
                                    If glbDocumentoLegal.frmChamador = "frmCargo" Then
                                        zzzGravaAtoLegalCargo()
                                    End If

                                    If glbDocumentoLegal.frmChamador = "frmConcurso" Then
                                        zzzGravaAtoLegalConcurso()
                                    End If

                                    supCommitTrans()

                                Catch

                                    supRollback()
                                    Throw

                                End Try

                            Else

                                ' Every other process code uses the table named in glfNmTabelaAux
                                ' in the work database. Only filters with positive values are
                                ' added to the WHERE clause.
                                strSQL = "SELECT * FROM " & glfNmTabelaAux
                                strSQL = strSQL & " WHERE cdMatricula =" & modGPLIB.GlbCdMatriculaAtoL
                                strSQL = strSQL & " AND sqContrato =" & modGPLIB.GlbSqContratoAtoL
                                strSQL = strSQL & " AND cdTipoMovimentoAto =" & Val(mskcdTipoMovimentoAto.Text)

                                If Val(mskcdTipoEfetividade.Text) > 0 Then
                                    strSQL = strSQL & " and cdTipoEfetividade =" & Val(mskcdTipoEfetividade.Text)
                                End If

                                If Val(mskcdTipoDoctoLegal.Text) > 0 Then
                                    strSQL = strSQL & " and cdTipoDocumentoLegal =" & Val(mskcdTipoDoctoLegal.Text)
                                End If

                                If Val(mskDtAnoDoctoLegal.Text) > 0 Then
                                    strSQL = strSQL & " and DtAnoDocumentoLegal =" & Val(mskDtAnoDoctoLegal.Text)
                                End If

                                ' The number filter is added only when txtNrDocto parses to a
                                ' positive number, while the match itself uses glfNrDocto. For
                                ' example, "ABC" gives Val 0, so the number filter is left out.
                                If Val(txtNrDocto.Text) > 0 Then
                                    strSQL = strSQL & " and NrDocumentoLegal LIKE """ & supDuplicaAspas(Trim(glfNrDocto)) & """"
                                End If

                                If Not supCreateRecordset(strSQL, _
                                                          0, _
                                                          glbDatabaseWork, _
                                                          glbDataBaseWorkODBC, _
                                                          SULibrary.TipoRecordset.snpOpenSnapShot, _
                                                          glbPlataforma, _
                                                          snpWork) Then Exit Sub

                                With snpWork
                                    Try
                                        flgExisteRecord = .EOF
                                    Finally
                                        .Close()
                                    End Try
                                End With

                                supBeginTrans()

                                Try

                                    If flgExisteRecord Then

                                        ' The INSERT stores the month count as NrOcorrencia, which
                                        ' is 0 when there is no end date.
                                        strSQL = "INSERT INTO  " & glfNmTabelaAux

                                        strSQL = strSQL & "(cdMatricula, sqContrato, CdTipoDocumentoLegal, DtAnoDocumentoLegal, NrDocumentoLegal, CdTipoMovimentoAto, cdTipoEfetividade, dtInicioValidade, DtFinalValidade, NrOcorrencia, cdAtoPessoal) VALUES ("
                                        strSQL = strSQL & modGPLIB.GlbCdMatriculaAtoL & ", "
                                        strSQL = strSQL & modGPLIB.GlbSqContratoAtoL & ", "
                                        strSQL = strSQL & Val(mskcdTipoDoctoLegal.Text) & ", "
                                        strSQL = strSQL & Val(mskDtAnoDoctoLegal.Text) & ", "
                                        strSQL = strSQL & """" & supDuplicaAspas(glfNrDocto) & """" & ", "
                                        strSQL = strSQL & Val(mskcdTipoMovimentoAto.Text) & ", "
                                        strSQL = strSQL & Val(mskcdTipoEfetividade.Text) & ", "
                                        If IsDate6(mskDtInicioValidade.Text) Then
                                            strSQL = strSQL & "#" & Format6(mskDtInicioValidade.Text, "mm/dd/yyyy") & "#, "
                                        Else
                                            strSQL = strSQL & " null, "
                                        End If

                                        glfCdAux = 0
                                        If IsDate6(mskDtFinalValidade.Text) Then
                                            strSQL = strSQL & "#" & Format6(mskDtFinalValidade.Text, "mm/dd/yyyy") & "#, "
                                            glfCdAux = DateDiff6("m", mskDtInicioValidade.Text, mskDtFinalValidade.Text)
                                        Else
                                            strSQL = strSQL & " null, "
                                        End If
                                        strSQL = strSQL & glfCdAux & ", "
                                        strSQL = strSQL & Val(mskcdAtoPessoal.Text) & ")"
                                        intControl = 0

                                    Else

                                        ' tratamento para não dar erro de primary key duplicada
                                        ' quando é efetuada a mudança de tabela

                                        strSQL = "UPDATE " & glfNmTabelaAux & " SET "

                                        ' The UPDATE uses the same optional filters as the lookup,
                                        ' so every row matching them is changed, not only one.
                                        strSQL = strSQL & " CdTipoDocumentoLegal = " & Val(mskcdTipoDoctoLegal.Text) & ", "
                                        strSQL = strSQL & " DtAnoDocumentoLegal = " & Val(mskDtAnoDoctoLegal.Text) & ", "
                                        strSQL = strSQL & " NrDocumentoLegal = """ & supDuplicaAspas(glfNrDocto) & """, "

                                        If IsDate6(mskDtInicioValidade.Text) Then
                                            strSQL = strSQL & " dtInicioValidade = #" & Format6(mskDtInicioValidade.Text, "mm/dd/yyyy") & "#, "
                                        Else
                                            strSQL = strSQL & " dtInicioValidade = null, "
                                        End If

                                        glfCdAux = 0
                                        If IsDate6(mskDtFinalValidade.Text) Then
                                            strSQL = strSQL & " DtFinalValidade = #" & Format6(mskDtFinalValidade.Text, "mm/dd/yyyy") & "#"
                                            glfCdAux = DateDiff6("m", mskDtInicioValidade.Text, mskDtFinalValidade.Text)
                                        Else
                                            strSQL = strSQL & " DtFinalValidade = null"
                                        End If

                                        ' cdAtoPessoal starts with a comma because the
                                        ' DtFinalValidade item above ends without one.
                                        strSQL = strSQL + ", cdAtoPessoal =" & Val(mskcdAtoPessoal.Text)

                                        strSQL = strSQL & " WHERE cdMatricula = " & modGPLIB.GlbCdMatriculaAtoL
                                        strSQL = strSQL & " AND sqContrato = " & modGPLIB.GlbSqContratoAtoL
                                        strSQL = strSQL & " and cdTipoMovimentoAto =" & Val(mskcdTipoMovimentoAto.Text)

                                        If Val(mskcdTipoEfetividade.Text) > 0 Then
                                            strSQL = strSQL & " and   cdTipoEfetividade =" & Val(mskcdTipoEfetividade.Text)
                                        End If

                                        If Val(mskcdTipoDoctoLegal.Text) > 0 Then
                                            strSQL = strSQL & " and   cdTipoDocumentoLegal =" & Val(mskcdTipoDoctoLegal.Text)
                                        End If

                                        If Val(mskDtAnoDoctoLegal.Text) > 0 Then
                                            strSQL = strSQL & " and   DtAnoDocumentoLegal =" & Val(mskDtAnoDoctoLegal.Text)
                                        End If

                                        If Val(txtNrDocto.Text) > 0 Then
                                            strSQL = strSQL & " and   NrDocumentoLegal LIKE """ & supDuplicaAspas(Trim(glfNrDocto)) & """"
                                        End If

                                        intControl = 1

                                    End If

                                    If Not supCreateRecordset(strSQL, _
                                                  0, _
                                                  glbDatabaseWork, _
                                                  glbDataBaseWorkODBC, _
                                                  SULibrary.TipoRecordset.snpOpenDynaset, _
                                                  glbPlataforma) Then

                                        supRollback()
                                        Exit Sub
                                    End If

                                    supCommitTrans()

                                Catch

                                    supRollback()
                                    Throw

                                End Try

                                ' These module globals take the movement type and efetividade only
                                ' while they are 0, so the first saved values are kept on later
                                ' saves.
                                If modGPLIB.GlbcdTipoMovimentoAto = 0 Then
                                    modGPLIB.GlbcdTipoMovimentoAto = Val(Me.mskcdTipoMovimentoAto.Text)
                                End If

                                If modGPLIB.GlbcdTipoEfetividade = 0 Then
                                    modGPLIB.GlbcdTipoEfetividade = Val(Me.mskcdTipoEfetividade.Text)
                                End If

                            End If

                            ' Runs after any branch that completed, with the arguments 0, 0 and
                            ' 35.
                            DeletaFiltroResultadoCod(0, 0, 35)

                            ' For "CSQ" the key fields are copied into glbDocumentoLegal here,
                            ' before supLimpaForm clears the controls they are read from.
                            If glbDocumentoLegal.InModulo = "CSQ" Then

                                glbDocumentoLegal.Ano = Val(Me.mskDtAnoDoctoLegal.Text)
                                glbDocumentoLegal.Numero = Me.glfNrDocto
                                glbDocumentoLegal.dtInicioValidade = Me.mskDtInicioValidade.Text
                                glbDocumentoLegal.TipoMovimento = Val(Me.mskcdTipoMovimentoAto.Text)
                                glbDocumentoLegal.TipoDocumento = Val(Me.mskcdTipoDoctoLegal.Text)
                                glbDocumentoLegal.sqMovimento = Val(Me.msknrSequencia.Text)

                            End If

                            ' The form is cleared first, then the table frame, fields and grid are
                            ' re-enabled, which returns the screen to its entry state.
                            supLimpaForm(Me.Form)

                            fraTabela.Enabled = True

                            subHabilitaCampos()

                            mskcdTabela.Enabled = True

                            tgrTabela.Enabled = True

                            mskcdTipoMovimentoAto.Clear()

                            txtdsTipoAtoLegal.Clear()

                            mskcdTabela.Clear()

                            lbldsTabela.Caption = ""

                            ' Clearing glbChaveAtoL empties the cdChave value that the "TB" branch
                            ' reads.
                            modGPLIB.glbChaveAtoL = ""

                            'Inclusao da tarefa 2704
                            'Valorizando global que contera a chave para pesquisar o movimento

                            glfTabela = New typQualquer(0) {}

                            ' Both arrays are recreated with a single element (upper bound 0), and
                            ' the grid below is emptied to match.
                            glfDadosTabela = New typQualquer(0) {}

                            tgrTabela.Rows = 0

                            tgrTabela.Refresh(0)

                            ' Focus goes to the movement type if it is visible, otherwise to the
                            ' table code.
                            If mskcdTipoMovimentoAto.Visible Then

                                supVoltaCampo(mskcdTipoMovimentoAto)

                            ElseIf mskcdTabela.Visible Then

                                supVoltaCampo(mskcdTabela)

                            End If

                            ' Grava and Exclui are both turned off after a successful save.
                            sbbButtonBar.Buttons.Item("Grava").Enabled = False

                            sbbButtonBar.Buttons.Item("Exclui").Enabled = False


                            'Esta verificação foi feita para analisar o fechamento do relatório
                            'de enquadramento/reenquadramento.

                            If (glfInProcesso = "RE") Or (glfInProcesso = "RR") _
                               Or (glfInProcesso = "MF") Or (glfInProcesso = "MV") _
                               Or (glfInProcesso = "MA") Or (glfInProcesso = "FT") Or _
                               glbDocumentoLegal.InModulo = "CSQ" Or _
                               glbNmModulo = "ATO1" Then

                                ' For these process codes, for the "CSQ" module or for module
                                ' "ATO1", the form closes right after the save.
                                supFechaForm()

                            End If

                        End If

                    End If

                End If

            End If

        End If

    End Sub

#End Region

#End Region

End Class
