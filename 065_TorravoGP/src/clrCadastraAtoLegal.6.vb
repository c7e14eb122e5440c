' Saves a legal-act movement record from a personnel form. sbbButtonBar_Grava sends the "INTFER"
' module flag to GravaInterrupcaoFerias and every other flag to GravaAntigo. The INTFER path
' disables the key frame, checks the form through EhValido, and then opens a transaction. Inside
' it the path either inserts a row and reads back its new ID, or updates the row with SQL text
' built from the form controls. Insert and Update call supRollback when the command fails or
' throws. Several class-level fields (glf*, glb*, x) are written along the way as side effects
' that other members share.
Imports GP.DAO
Imports SULibrary.Formatos
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary

Partial Public Class clrCadastraAtoLegal
    Inherits SUControlador


    ''' <summary>
    ''' Builds the UPDATE text in Access style. Dates are formatted month-first and wrapped in #.
    ''' Text values are double-quoted, with embedded quotes doubled by supDuplicaAspas. Numeric
    ''' fields pass through Val, so blank or non-numeric text becomes 0.
    ''' </summary>
    Private Function ObterComandoUpdate() As String
        Dim lSql As String = "Update MovimentoAtoLegal set "

        ' Resets the shared field glfCdAux; this method does not read it again.
        glfCdAux = 0

        ' An end date that is not a valid date, such as an empty mask, stores null in the column
        ' instead of keeping the old value.
        If IsDate6(mskDtFinalValidade.Text) Then
            lSql &= "DtFinalValidade = #" & (VBLibrary.VB6Methods.Format6(mskDtFinalValidade.Text, "mm/dd/yyyy")) & "#, "
        Else
            lSql &= " DtFinalValidade = null, "
        End If

        lSql &= "NrOcorrencia =" & Val(msknrOcor.Text) & ", "
        lSql &= "cdTipoDocumentoLegal =" & Val(mskcdTipoDoctoLegal.Text) & ", "
        lSql &= "DtAnoDocumentoLegal =" & Val(mskDtAnoDoctoLegal.Text) & ", "
        ' Takes the number from the field glfNrDocto, not from txtNrDocto. EhValido searches
        ' DocumentoLegal with this same field.
        lSql &= "NrDocumentoLegal =""" & supDuplicaAspas(glfNrDocto) & """, "
        lSql &= "cdTipoEfetividade =" & Val(mskcdTipoEfetividade.Text) & ","
        lSql &= "cdAtoPessoal =" & Val(mskcdAtoPessoal.Text) & ","
        lSql &= "cdReferencia =""" & supDuplicaAspas(TrataNulo(glfCdReferencia, "S")) & ""","


        ' When descricaoDocumentoLegalDif reports that the typed description differs from
        ' glfDsDocumento, the foundation code is cleared to 0 so the edited text stands on its
        ' own. Otherwise the code is kept only if it is numeric. Both branches write the same
        ' description.
        If descricaoDocumentoLegalDif(glfDsDocumento, txtDsDocumento.Text) Then
            lSql &= "cdFundamentacaoLegal = 0,"
            lSql &= " dsMovimentoAtoLegal  = """ & supDuplicaAspas(TrataNulo(txtDsDocumento.Text, "S")) & ""","
        Else
            If IsNumeric6(mskCdFundamentacao.Text) Then
                lSql &= "cdFundamentacaoLegal =" & Val(mskCdFundamentacao.Text) & ","
            Else
                lSql &= "cdFundamentacaoLegal = 0,"
            End If
            lSql &= " dsMovimentoAtoLegal  = """ & supDuplicaAspas(TrataNulo(txtDsDocumento.Text, "S")) & ""","
        End If

        lSql &= " nrDias = " & Val(msknrDias.Text) & ","

        ' The checkbox value goes into the statement as it is, so its numeric state becomes the
        ' stored flag.
        lSql &= " inApuracaoINSS = " & chkPadraoINSS.Value & ","

        'INSS
        If IsDate6(mskDtFinalValidade.Text) Then
            ' Mode 1 gives the INSS counts. The returned value lands in glbItemSelect and is used
            ' as the days. The other parts are popped by successive supRetiraRetorno calls in a
            ' fixed order: elapsed days, then years, then months. Reordering these calls would
            ' swap the columns.
            glbItemSelect = RetornaDiasCorridosAL(mskDtInicioValidade.Text, mskDtFinalValidade.Text, 1)
            'glfDiasCorridosAP recebe dias corridos 
            glfDiasCorridosAP = supRetiraRetorno()
            glfAnosAp = supRetiraRetorno()
            glfMesesAP = supRetiraRetorno()
            glfDiasAP = CType(glbItemSelect, Double)
            lSql &= " nrDiasINSS = " & glfDiasAP & ","
            lSql &= " nrMesesINSS = " & glfMesesAP & ","
            lSql &= " nrAnosINSS = " & glfAnosAp & ","
            lSql &= " nrOcorrenciaINSS = " & glfDiasCorridosAP & ","

            'Sistema
            glbItemSelect = RetornaDiasCorridosAL(mskDtInicioValidade.Text, mskDtFinalValidade.Text, 0)
            'glfDiasCorridosAP recebe dias corridos
            glfDiasCorridosAP = supRetiraRetorno()
            ' The second pass uses mode 0 for the system counts. The elapsed-days value popped
            ' just before is still taken off first to keep the order, but no SIS column receives
            ' it.
            glfAnosAp = supRetiraRetorno()
            glfMesesAP = supRetiraRetorno()
            glfDiasAP = CType(glbItemSelect, Double)
            lSql &= " nrDiasSIS = " & glfDiasAP & ","
            lSql &= " nrMesesSIS = " & glfMesesAP & ","
            lSql &= " nrAnosSIS = " & glfAnosAp & ","
        Else
            'INSS 
            glfDiasCorridosAP = 0
            ' With no end date, every INSS and system counter is written as 0, and the shared
            ' fields stay at 0.
            glfAnosAp = 0
            glfMesesAP = 0
            glfDiasAP = 0
            lSql &= " nrDiasINSS = " & glfDiasAP & ","
            lSql &= " nrMesesINSS = " & glfMesesAP & ","
            lSql &= " nrAnosINSS = " & glfAnosAp & ","
            lSql &= " nrOcorrenciaINSS = " & glfDiasCorridosAP & ","

            'Sistema
            lSql &= " nrDiasSIS = " & glfDiasAP & ","
            lSql &= " nrMesesSIS = " & glfMesesAP & ","
            lSql &= " nrAnosSIS = " & glfAnosAp & ","
        End If

        ' cdCargo is the last SET item, so no comma is left before the WHERE clause.
        lSql &= " cdCargo = " & Val(mskcdCargo.Text)

        ' In INTFER mode the row is found by its ID. Otherwise it is found by registration,
        ' contract, start date, movement type, sequence and document type, where the document type
        ' may also be stored as 0. For example, a type of 3 matches rows holding 3 or 0.
        If glbDocumentoLegal.InModulo = "INTFER" Then

            lSql &= " WHERE ID =" & ID_MovAtoLegal
        Else

            lSql &= " where cdMatricula =" & GlbCdMatriculaAtoL
            lSql &= " and   sqContrato =" & CInt(GlbSqContratoAtoL)
            lSql &= " and   dtInicioValidade =#" & (VBLibrary.VB6Methods.Format6(mskDtInicioValidade.Text, "mm/dd/yyyy")) & "#"
            lSql &= " and   cdTipoMovimentoAto =" & Val(mskcdTipoMovimentoAto.Text)
            lSql &= " and   (CdTipoDocumentoLegal =" & Val(mskcdTipoDoctoLegal.Text)
            lSql &= " or CdTipoDocumentoLegal = 0)"
            lSql &= " and   sqMovimento =" & Val(msknrSequencia.Text)
            'Fim do IF para Ato legal normal
        End If

        Return lSql
    End Function

    Private Sub Insert()
        Try
            ' supCreateRecordset runs the statement. A False return rolls back the transaction
            ' that GravaInterrupcaoFerias opened. An exception also rolls back and is rethrown so
            ' that sbbButtonBar_Grava can report it.
            If Not supCreateRecordset(ObterComandoInsert(), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.taDynaset, glbPlataforma) Then
                supRollback()
            End If
        Catch
            supRollback()
            Throw
        End Try
    End Sub

    Private Sub Update()
        Try
            If Not supCreateRecordset(ObterComandoUpdate(), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.taDynaset, glbPlataforma) Then
                supRollback()
            End If
        Catch
            supRollback()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when at least one MovimentoAtoLegal row has the given ID.
    ''' </summary>
    Private Function ExisteRegistro(ByVal parID As Integer) As Boolean

        Dim lConteiner As New clsContainer

        Dim lSql As String = "SELECT id FROM MovimentoAtoLegal WHERE ID = " & parID
        lConteiner.LoadFromSQL(lSql, glbDatabaseEmpresaODBC, 0, False)

        Return (lConteiner.Count <> 0)
    End Function

    ''' <summary>
    ''' Runs the checks in order. The first failure shows a message, usually moves focus back to the
    ''' offending field, and returns False.
    ''' </summary>
    Private Function EhValido() As Boolean
        Dim snpCargo As DAORecordset

        ' Outside INTFER the key frame is turned back on before validation, which undoes the
        ' disabling done by the caller.
        If glbDocumentoLegal.InModulo <> "INTFER" Then
            FraChave.Enabled = True
            subHabilitaCampos()
        End If

        If Not (IsDate6(mskDtInicioValidade.Text)) Then
            supSMsgBox("Data de início não informada.", vbExclamation)
            supVoltaCampo(mskDtInicioValidade)
            Return False
        End If

        ' When the lotação mask is in use and the code is positive, the code is padded to the mask
        ' with "0" and its name is looked up. An empty name means the code is not registered.
        If glfUsaMascara <> False AndAlso Val(txtcdLotacao.Text) > 0 Then
            txtcdLotacao.Text = supCompletaMascara(txtcdLotacao.Text, glfMascaraLotacao, "0")

            lblnmLotacao.Caption = LeituraLotacao(txtcdLotacao.Text, CInt(glbcdOrganogramaPrincipal))
            If lblnmLotacao.Caption = "" Then
                supSMsgBox("Lotação não cadastrada.", vbExclamation)
                supVoltaCampo(txtcdLotacao)
                Return False
            End If
        End If

        If mskcdCargo.Text <> "" Then
            If Val(mskcdCargo.Text) <> 0 Then
                ' The cargo is checked only when its code is non-zero and the table code is below
                ' 5. A cargo counts as active when it has no deactivation date, or when that date
                ' is later than the start date.
                If Val(mskcdTabela.Text) < 5 Then
                    If Not supCreateRecordset(
                        $"SELECT *
                FROM Cargo
                WHERE (Cargo.dtDesativacao IS NULL {If(Trim(mskDtInicioValidade.Text) <> "", $"OR Cargo.DtDesativacao > '{Format6(mskDtInicioValidade.Text, "MM/DD/YYYY")}'", "")})
                	AND cdCargo = {Val(mskcdCargo.Text)}",
                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.taSnapshot, glbPlataforma, snpWork) Then
                        Return True
                    End If
                    If snpWork.EOF Then
                        supSMsgBox("Cargo não cadastrado ou inativo.", vbExclamation)
                        If mskcdCargo.Enabled And mskcdCargo.Visible Then
                            supVoltaCampo(mskcdCargo)
                        End If
                        Return False
                    End If
                End If
            End If
        End If

        If Val(mskcdTipoDoctoLegal.Text) > 0 Then
            If Not supCreateRecordset(
                $"SELECT *
                FROM TipoDocumentoLegal
                WHERE CdTipoDocumentoLegal = {Val(mskcdTipoDoctoLegal.Text)}",
                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.taSnapshot, glbPlataforma, snpCargo) Then
                Return True
            End If

            With snpCargo
                Try
                    If .EOF Then
                        supSMsgBox("Tipo do Documento não cadastrado.", vbExclamation)
                        supVoltaCampo(mskcdTipoDoctoLegal)
                        Return False
                    End If
                Finally
                    .Close()
                End Try
            End With
        End If

        If IsDate6(mskDtFinalValidade.Text) Then
            ' x holds whole months and glfConta holds inclusive days. For example, a start of
            ' 2020-01-01 and an end of 2020-01-31 give a DateDiff of 30 days, plus 1, which is 31
            ' days and 0 months. The month limit is tested first.
            x = Int(VB6VariantMethods.DateDiff6("m", mskDtInicioValidade.Text, mskDtFinalValidade.Text))
            glfConta = Val(VB6VariantMethods.DateDiff6("d", mskDtInicioValidade.Text, mskDtFinalValidade.Text)) + 1

            If Val(x) > 999 Then
                supSMsgBox("Data fim do movimento está limitado, não podendo ser maior que 999 meses ou 30.434 dias(" &
                           x & " meses, " &
                           Format6(glfConta, "##,##0") & " dias).", vbExclamation) 'Estava 732 dias
                supVoltaCampo(mskDtFinalValidade)
                Return False
            End If

            ' The same inclusive day count is computed again. When it is too large, focus goes to
            ' msknrDias rather than to the date field.
            glfConta = Val(VB6VariantMethods.DateDiff6("d", mskDtInicioValidade.Text, mskDtFinalValidade.Text)) + 1

            If glfConta > 30434 Then 'Estava 732
                supSMsgBox("Número de dias está limitado, não podendo ser maior que 999 meses ou 30.434 dias.", vbExclamation)
                supVoltaCampo(msknrDias)
                Return False
            End If
        End If

        ' The document is looked up only when type, year and number are all filled in. If any one
        ' is empty, the form is accepted without that lookup.
        If Not (supCampoPreenchido(mskcdTipoDoctoLegal)) Then
            Return True
        End If

        If Not (supCampoPreenchido(mskDtAnoDoctoLegal)) Then
            Return True
        End If

        If Not (supCampoPreenchido(txtNrDocto)) Then
            Return True
        End If

        ' Matches the trimmed number with LIKE and doubled quotes, together with the type and
        ' year, against DocumentoLegal.
        If Not supCreateRecordset(
            $"SELECT *
            FROM DocumentoLegal
            WHERE CdTipoDocumentoLegal = {Val(mskcdTipoDoctoLegal.Text)}
            	AND DtAnoDocumentoLegal = {Val(mskDtAnoDoctoLegal.Text)}
            	AND NrDocumentoLegal LIKE ""{supDuplicaAspas(Trim(glfNrDocto))}"" ",
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.taSnapshot, glbPlataforma, snpCargo) Then
            Return True
        End If

        With snpCargo
            Try
                If .EOF Then
                    supSMsgBox("Documento legal não cadastrado.", vbExclamation)
                    supVoltaCampo(txtNrDocto)
                    Return False
                End If
            Finally
                .Close()
            End Try
        End With


        ' Process codes "RE" and "RR" also need a non-zero registration that
        ' BuscaInformacaoFuncionario can find for the contract.
        If (glfInProcesso = "RE" Or glfInProcesso = "RR") Then
            If GlbCdMatriculaAtoL = 0 Then
                supSMsgBox("Matrícula não informada.", vbExclamation)
                Return False
            End If
            If BuscaInformacaoFuncionario(GlbCdMatriculaAtoL, CInt(GlbSqContratoAtoL), "cdMatricula") = "" Then
                supSMsgBox("Matrícula não cadastrada.", vbExclamation)
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Saves an interruption record in this order: check the "Grava" permission, validate, begin
    ''' the transaction, insert or update, commit, then close the form. An ID of 0 means a new row.
    ''' After an insert, ObterIDInserido supplies the ID so that the next save updates that row. If
    ''' validation fails, the key frame is enabled again.
    ''' </summary>
    Private Sub GravaInterrupcaoFerias()

        FraChave.Enabled = False
        subHabilitaCampos()

        If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            If EhValido() Then

                supBeginTrans()

                If ID_MovAtoLegal = 0 Then
                    Insert()
                    ID_MovAtoLegal = CInt(ObterIDInserido())
                Else
                    Update()
                End If

                supCommitTrans()

                supFechaForm()
            Else
                FraChave.Enabled = True
                subHabilitaCampos()
            End If
        End If

    End Sub

    ''' <summary>
    ''' This is the toolbar save entry point. Any exception goes to supTrataErro, and the mouse
    ''' pointer is reset on every exit.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Try
            If glbDocumentoLegal.InModulo = "INTFER" Then
                GravaInterrupcaoFerias()
            Else
                GravaAntigo()
            End If
        Catch lErro As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub
End Class
