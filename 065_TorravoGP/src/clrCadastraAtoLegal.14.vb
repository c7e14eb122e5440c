' Runs the field and grid events of a screen that records legal acts. It turns an occurrence count
' into a validity end date and a caption showing the elapsed period. It fills and checks a grid of
' coded entries against lookup tables. It resolves a legal document number into its year,
' grounding code and description. The handlers share state through the class fields and through
' globals (glbItemSelect, glbChaveAtoL and the glb* query parameters). The document lookup in
' txtNrDocto_Leave only runs once movement type, start date, year and document type are filled;
' after it runs, the key frame is locked.
Imports SULibrary.modSULIB
Imports SULibrary.modSUGRID
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports SUControls
Imports SULibrary
Imports GARMETIX.GP.AcessoDados.AcessoDados
Imports GP.Dominio
Imports GP.DAO

Partial Public Class clrCadastraAtoLegal
    Inherits SUControlador

    Dim glfNmTabelaAux As String = ""
    Dim glfPrimeiraVez As Boolean = False

    ''' <summary>
    ''' Holds the document number; after txtcdLotacao_Leave it holds the number and the lotação code
    ''' joined by a comma.
    ''' </summary>
    Dim glfNrDocto As String = ""
    ''' <summary>
    ''' Mask passed to supCompletaMascara to complete the lotação code typed by the user.
    ''' </summary>
    Dim glfMascaraLotacao As String = ""
    Dim glfRetorno As String = ""

    Dim glfCdReferencia As String = ""
    ''' <summary>
    ''' Copy of the description last loaded into txtDsDocumento by the document lookup.
    ''' </summary>
    Dim glfDsDocumento As String = ""

    Dim glfDsMascara As New VB6FixedString(20)
    ''' <summary>
    ''' End date last computed from the occurrence count; it is cleared when the count means no end
    ''' date.
    ''' </summary>
    Dim glfDtFimAnt As String = ""
    Dim glfFormChamador As String = ""

    Dim glfInProcesso As String = ""

    Dim glfCdInicioPeriodoTempoConc As String = ""

    ''' <summary>
    ''' Derives the end date and the period caption from the count in msknrOcor. A blank count
    ''' becomes "999", which means open-ended, and clears the day count, the end date and the
    ''' caption. Nothing happens until a start date exists.
    ''' </summary>
    Public Overloads Sub mskNrOcor_Leave()

        Try

            If Not supValidaCampo(msknrOcor) Then
                Exit Sub

            End If

            If Trim(mskDtInicioValidade.Text) = "" Then
                Exit Sub
            End If

            If msknrOcor.Text = "" Then
                msknrOcor.Text = "999"
            End If

            If msknrOcor.Text = "999" Then
                msknrDias.Clear()
                glfNrDias = 0
                mskDtFinalValidade.Clear()
                glfDtFimAnt = ""
                lblApuracao.Caption = ""
            Else
                ' The end date is recomputed only if the count changed or the end date is blank,
                ' so an end date the user edited survives leaving this field with the same count.
                If Not (glfNrOcor = Val(msknrOcor.Text)) Or mskDtFinalValidade.Text = "" Then
                    ' The end date is the start date plus N months; the outer DateAdd6 adds zero
                    ' days. For example, a count of 14 from a day in January gives the same day in
                    ' March of the next year.
                    mskDtFinalValidade.Text = DateAdd6("d", 0, (DateAdd6("m", Val(msknrOcor.Text), mskDtInicioValidade.Text)))
                    glfDtFimAnt = mskDtFinalValidade.Text
                    glfNrOcor = Val(msknrOcor.Text)

                    If Not chkPadraoINSS.Checked Then
                        ' The third argument selects the INSS counting rule (1) or the plain rule
                        ' (0), depending on chkPadraoINSS.
                        glbItemSelect = RetornaDiasCorridosAL(mskDtInicioValidade.Text, mskDtFinalValidade.Text, 0)
                    Else
                        glbItemSelect = RetornaDiasCorridosAL(mskDtInicioValidade.Text, mskDtFinalValidade.Text, 1)
                    End If

                    ' The three supRetiraRetorno calls must stay in this order: total days, then
                    ' years, then months. glfDiasAP then takes glbItemSelect as the leftover days.
                    glfDiasCorridosAP = supRetiraRetorno()
                    msknrDias.Text = glfDiasCorridosAP
                    glfNrDias = Val(msknrDias.Text)

                    glfAnosAp = supRetiraRetorno()
                    glfMesesAP = supRetiraRetorno()
                    glfDiasAP = glbItemSelect

                    ' Builds the caption from its parts. For example, 425 total days with 1 year,
                    ' 2 months and 0 leftover days gives "425 Dias (1 Anos, 2 Meses)". The year
                    ' part always uses the plural "Anos".
                    lblApuracao.Caption = Format6(glfDiasCorridosAP, "##,##0", 0, 0) & If((glfDiasCorridosAP > 1), " Dias ", " Dia ")

                    If glfAnosAp > 0 Then

                        lblApuracao.Caption += "(" & Format6(glfAnosAp, "#0", 0, 0) & " Anos"

                    End If

                    If glfMesesAP > 0 Then
                        ' Whether a "(" is already present decides if this part opens the
                        ' parenthesis or is joined to an earlier part.
                        If InStr(lblApuracao.Caption, "(") = 0 Then
                            lblApuracao.Caption += ("(")
                        Else
                            lblApuracao.Caption += (", ")
                        End If

                        lblApuracao.Caption += Format6(glfMesesAP, "#0", 0, 0)
                        If glfMesesAP > 1 Then
                            lblApuracao.Caption += " Meses"
                        Else
                            lblApuracao.Caption += " Mês"
                        End If
                    End If

                    If glfDiasAP > 0 Then
                        If InStr(lblApuracao.Caption, "(") = 0 Then
                            lblApuracao.Caption += ("(")
                        Else
                            lblApuracao.Caption += (" e ")
                        End If

                        lblApuracao.Caption += (Format6(glfDiasAP, "#0", 0, 0))
                        If glfDiasAP > 1 Then
                            lblApuracao.Caption += (" Dias")
                        Else
                            lblApuracao.Caption += (" Dia")
                        End If

                    End If

                    ' The parenthesis is closed only when at least one of the year, month or day
                    ' parts was added.
                    If InStr(lblApuracao.Caption, "(") Then
                        lblApuracao.Caption += (")")
                    End If
                End If

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub TgrTabela_CellChange()

        Try

            supTGCellChange(tgrTabela)
        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub TgrTabela_Click()

        Try

            ' Column 1 is not edited directly; a click on it moves the cursor to column 2, the
            ' code column.
            If tgrTabela.ColumnIndex = 1 Then
                tgrTabela.ColumnIndex = 2
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Opens the generic lookup for the current row by setting the glb* query globals from that
    ''' row's definition in glfDadosTabela. campo4 is the table, campo2 the code column and campo3
    ''' the description column. A chosen item arrives in glbItemSelect; it is copied into the grid,
    ''' focus moves on with TAB, and glbItemSelect is reset.
    ''' </summary>
    Public Sub TgrTabela_ButtonClick()

        Try
            Screen6.MousePointer = vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = lbldsTabela.Caption

            glbNomeTabela = glfDadosTabela(tgrTabela.RowIndex).campo4
            glbCampo = "@[" & glfDadosTabela(tgrTabela.RowIndex).campo2 & "]" & "[" & glfDadosTabela(tgrTabela.RowIndex).campo3 & "]"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "8 40"
            glbRetorno = glfDadosTabela(tgrTabela.RowIndex).campo2

            glbSQL = "Select * from " & glfDadosTabela(tgrTabela.RowIndex).campo4 & " order by " & glfDadosTabela(tgrTabela.RowIndex).campo2


            ' For table code "6", rows whose code column is null are left out of the lookup list.
            If mskcdTabela.Text = "6" Then
                glbSQL = "Select * from " & glfDadosTabela(tgrTabela.RowIndex).campo4 & _
                " WHERE NOT " & glfDadosTabela(tgrTabela.RowIndex).campo2 & " IS NULL" & " order by " & glfDadosTabela(tgrTabela.RowIndex).campo2
            End If

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                supTGItemSelect(tgrTabela)
                SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If

            Screen6.MousePointer = vbDefault

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Supplies cell values to the unbound grid from glfTabela: campo1, campo2 and campo3 for
    ''' columns 1 to 3. Nothing is supplied while the grid's current row index is 0.
    ''' </summary>
    Public Sub TgrTabela_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrTabela.Fetch

        Try

            If tgrTabela.RowIndex = 0 Then
                Exit Sub
            End If

            Select Case Col
                Case 1
                    Value = glfTabela(Row).campo1
                Case 2
                    Value = glfTabela(Row).campo2
                Case 3
                    Value = glfTabela(Row).campo3
            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub TgrTabela_Enter()

        Try

            supTGGotFocus(tgrTabela)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub TgrTabela_Leave()

        Try
            ' Moving to the specific-movement query button keeps the grid active, so that button
            ' can act on it.
            If MyBase.Form.ActiveControl6 Is cmdConsultaTipoMovEspec Then
                Exit Sub
            End If

            If Not supValidaCampo(tgrTabela) Then
                Exit Sub
            End If

            ' When the grid has rows, focus goes back to the movement type, or to the start date
            ' if the movement type is disabled, and the grid is disabled.
            If MyBase.Form.Enabled And UBound6(glfTabela, 1) > 0 Then
                If mskcdTipoMovimentoAto.Enabled Then
                    supVoltaCampo(mskcdTipoMovimentoAto)
                Else
                    supVoltaCampo(mskDtInicioValidade)
                End If
                tgrTabela.Enabled = False
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Validates only column 2, the code. A blank code is accepted on any row before the last; on
    ''' the last row, a blank exits with Cancel left as it came in.
    ''' </summary>
    Public Sub TgrTabela_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrTabela.CellValidate

        Try
            If MyBase.Form.ActiveControl6 Is cmdConsultaTipoMovEspec Then
                Exit Sub
            End If

            If Not supValidaCampo(tgrTabela) Then
                Exit Sub
            End If

            Select Case Col
                Case 2

                    If Value = "" Then
                        If Row < UBound6(glfTabela, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    Else
                        ' A non-numeric code is never looked up; its description becomes "" and
                        ' the code is rejected below.
                        If IsNumeric6(Value) Then
                            glfTabela(Row).campo3 = BuscaDescricaoTabela(glfDadosTabela(Row).campo4, Value, glfDadosTabela(Row).campo2, glfDadosTabela(Row).campo3, glfDadosTabela(Row).campo5)
                        Else
                            glfTabela(Row).campo3 = ""
                        End If


                        If glfTabela(Row).campo3 = "" Then
                            supSMsgBox("Código não cadastrado.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            ' The code is stored before the key is rebuilt, so the new value is
                            ' included. The key joins every row's code with "#"; for example,
                            ' codes 3, 12 and 7 give "3#12#7".
                            glfTabela(Row).campo2 = Value

                            glbChaveAtoL = ""
                            For x = 1 To UBound6(glfTabela, 1)
                                If x > 1 Then
                                    glbChaveAtoL = glbChaveAtoL & "#"
                                End If
                                glbChaveAtoL = glbChaveAtoL & glfTabela(x).campo2
                            Next

                            tgrTabela.Refresh(0)
                        End If
                    End If
            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub txtcdLotacao_KeyDown(ByRef KeyCode As System.Int16, ByRef Shift As System.Int16)

        Try

            supVerificaTeclasEspeciais(txtcdLotacao, KeyCode)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub txtcdLotacao_KeyPress(ByRef KeyAscii As System.Int16)

        Try

            ' Only digits and backspace reach the field; every other key is discarded by setting
            ' KeyAscii to 0.
            If KeyAscii <> vbKeyBack Then
                If KeyAscii < Asc("0") Or KeyAscii > Asc("9") Then
                    KeyAscii = 0
                End If
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Fills and names the lotação code, but only after the year and the document number are
    ''' filled. A blank code becomes "0" before mask completion. glfNrDocto then combines both
    ''' values; for example, number "15" and code "0012" give "15,0012".
    ''' </summary>
    Public Sub txtcdLotacao_Leave()

        Try

            lblnmLotacao.Caption = ""

            If Not supValidaCampo(txtcdLotacao) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskDtAnoDoctoLegal) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(txtNrDocto) Then
                Exit Sub
            End If

            If Trim(txtcdLotacao.Text) = "" Then
                txtcdLotacao.Text = "0"
            End If

            txtcdLotacao.Text = supCompletaMascara(txtcdLotacao.Text, glfMascaraLotacao, "0")

            lblnmLotacao.Caption = LeituraLotacao(txtcdLotacao.Text, glbcdOrganogramaPrincipal)

            glfNrDocto = txtNrDocto.Text & "," & txtcdLotacao.Text

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub txtNrDocto_KeyDown(ByRef KeyCode As System.Int16, ByRef Shift As System.Int16)

        Try

            supVerificaTeclasEspeciais(txtNrDocto, KeyCode)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' A blank number becomes "0". The lookup is skipped when focus moved to the document or
    ''' specific query buttons, or when any of the four key fields is empty.
    ''' </summary>
    Public Sub txtNrDocto_Leave()

        Try

            If Not supValidaCampo(txtNrDocto) Then
                Exit Sub
            End If

            If Trim(txtNrDocto.Text) = "" Then
                txtNrDocto.Text = "0"
            End If

            glfNrDocto = txtNrDocto.Text

            If MyBase.Form.ActiveControl6 Is cmdDocumentoLegal Then
                Exit Sub
            End If

            If MyBase.Form.ActiveControl6 Is CmdBotaoConsultaEspecifica Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskcdTipoMovimentoAto) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskDtInicioValidade) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskDtAnoDoctoLegal) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskcdTipoDoctoLegal) Then
                Exit Sub
            End If

            ' The database lookup runs only without a mask. In both cases the Grava button is
            ' enabled at the end, provided the earlier checks did not exit.
            If Not glfUsaMascara Then


                ' Matches type and number with LIKE. The number's quotes are doubled by
                ' supDuplicaAspas, and the year filter is added only when the year is greater than
                ' 0.
                Dim sSQL As String = $"SELECT DISTINCT 
                    	DtAnoDocumentoLegal
                    	,cdFundamentacaoLegal
                    FROM DocumentoLegal
                    WHERE CdTipoDocumentoLegal = {Val(mskcdTipoDoctoLegal.Text)}
                    	AND NrDocumentoLegal LIKE ""{supDuplicaAspas(Trim(glfNrDocto))}"""

                If Val(mskDtAnoDoctoLegal.Text) > 0 Then
                    sSQL &= $"    AND dtAnoDocumentoLegal = {Val(mskDtAnoDoctoLegal.Text)}"
                End If

                Dim rs As DAORecordset
                If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rs) Then
                    Exit Sub
                End If

                Try
                    If rs.EOF Then
                        supSMsgBox("Número do Ato Legal não cadastrado.", vbExclamation)
                        supVoltaCampo(txtNrDocto)
                        Exit Sub
                    Else

                        ' With exactly one match, the year field takes the record's year; for
                        ' example, a year left as 0 is replaced by the stored year.
                        If rs.RecordCount = 1 Then
                            If Val(mskDtAnoDoctoLegal.Text) <> rs("dtAnoDocumentoLegal").Value Then
                                mskDtAnoDoctoLegal.Text = rs("dtAnoDocumentoLegal").Value
                            End If
                        End If

                        ' The grounding code comes from the first matching row even when several
                        ' rows match.
                        mskCdFundamentacao.Text = rs("CdFundamentacaoLegal").Value

                    End If
                Finally
                    rs.Close()
                End Try

                ' The description query reads the year field after it may have been replaced
                ' above, so it uses the matched year.
                sSQL = $"SELECT dsDocumentoLegal
                    FROM DocumentoLegal
                    WHERE CdTipoDocumentoLegal = {Val(mskcdTipoDoctoLegal.Text)}
                    	AND NrDocumentoLegal LIKE ""{supDuplicaAspas(Trim(glfNrDocto))}"""

                If Val(mskDtAnoDoctoLegal.Text) > 0 Then
                    sSQL &= $"    AND dtAnoDocumentoLegal = {Val(mskDtAnoDoctoLegal.Text)}"
                End If

                If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                    Exit Sub
                End If

                Try
                    If Not snpWork.EOF Then
                        txtDsDocumento.Text = snpWork("DsDocumentoLegal").Value
                    Else
                        txtDsDocumento.Clear()
                    End If
                Finally
                    snpWork.Close()
                End Try

                glfDsDocumento = txtDsDocumento.Text

                ' When the end date field is shown, focus is sent to the efetividade type next.
                If mskDtFinalValidade.Visible Then
                    supVoltaCampo(mskcdTipoEfetividade)
                End If

                ' Loads the movements for the found act, then locks the key frame so the key
                ' cannot change, then enables the edit fields.
                LeituraMovtoAtosLegaisEspecifica()

                FraChave.Enabled = False

                subHabilitaCampos()

            End If

            sbbButtonBar.Buttons("Grava").Enabled = True

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Stores the selected employee's registration number and contract in globals for the act, and
    ''' disables the second query button.
    ''' </summary>
    Public Sub SelecaoFuncionario_AposSelecao(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta

        GlbCdMatriculaAtoL = Val(SelecaoFuncionario.Matricula)
        GlbSqContratoAtoL = SelecaoFuncionario.Contrato

        cmdConsultaTipoMovEspec2.Enabled = False

    End Sub

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
