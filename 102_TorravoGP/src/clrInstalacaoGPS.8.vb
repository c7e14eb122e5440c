' Resets and validates the GPS setup form and backs its two virtual grids. Limpa_form clears every
' input, empties the locMatrizFpasTerceiros and locMatrizGpsPendente arrays, zeroes the running
' totals, adds a fresh grid row and drops the work table named by LocNomeTabela. The Leave
' handlers call supValidaCampo and, for most fields, supCampoPreenchido before any lookup. The
' tomador is checked against EntidadeExterna joined to HistoricoCedencia, and verba descriptions
' come from BuscaDescricao. The Fpas terceiros grid reads its cells from locMatrizFpasTerceiros in
' Fetch and writes them back in CellValidate, which keeps LocTTPcContribuicao and locTTCdTerceiro
' in step with each row's percentage and InConvenio flag.
Imports SULibrary
Imports VBLibrary
Imports SUControls
Imports System.Runtime.InteropServices
Imports GARMETIX.eSocial.Model
Imports GARMETIX.eSocial.Model.Domain


Partial Public Class clrInstalacaoGPS
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Both option Click handlers call this before setting up the tomador field. The arrays are cut
    ''' down to slot 0 and the grid row counts set to 0 before IncluiNovaLinha, so the new row
    ''' starts from an empty matrix.
    ''' </summary>
    Private Sub Limpa_form()

        Try

            Me.LblDsTerceiros.Caption = ""

            MskCdFpas.Clear()
            MskCdFpas.Enabled = False
            txtvlRATReajustado.Enabled = False
            MskCdFpas.Description = ""

            CboCriterioPagto.ListIndex = -1
            CboCriterioPagto.Enabled = False

            MskCdPagamentoGps.Clear()
            MskCdPagamentoGps.Enabled = False
            MskCdPagamentoGps.Description = ""

            txtVlSat.Text = 0
            txtVlSat.Enabled = False
            txtvlFAP.Text = 0
            txtvlRATReajustado.Text = 0

            TxtVlEmpresa.Text = 0
            TxtVlEmpresa.Enabled = False
            CboFpas620.ListIndex = -1
            CboFpas620.Enabled = False
            Label5.Caption = "<-----Totais"
            ' ReDim (0) leaves only index 0, and the loops in this class start at index 1, so none
            ' of them reads that slot.
            ReDim locMatrizFpasTerceiros(0)
            trgFpasTerceiros.Rows = 0
            trgFpasTerceiros.Enabled = False

            ReDim locMatrizGpsPendente(0)
            ReDim locMatrizGpsPendenteExcluida(0)
            trgGPSPendente.Rows = 0
            trgGPSPendente.Enabled = False
            ' CellValidate changes these totals by steps: it subtracts a row's old value and adds
            ' the new one. They must therefore be zero whenever the matrix is emptied, or stale
            ' amounts carry over.
            LocTTPcContribuicao = 0
            locTTCdTerceiro = 0

            ' When the trabalhador option is not selected, the typed tomador code and its
            ' description survive the reset.
            If OptInGeraTrabalhador.Value = True Then
                mskcdTomador.Clear()
                mskcdTomador.Description = ""
            End If

            cboTpProcessoRAT.ListIndex = -1
            mskNrProcessoRAT.Clear()
            ' Each process and suspension field gets its Tag reset to 0 along with its text, so no
            ' value from an earlier entry stays attached to the control.
            mskNrProcessoRAT.Tag = 0
            mskCodigoSuspensaoRAT.Clear()
            mskCodigoSuspensaoRAT.Tag = 0

            cboTpProcessoFAP.ListIndex = -1
            mskNrProcessoFAP.Clear()
            mskNrProcessoFAP.Tag = 0

            mskCodigoSuspensaoFAP.Clear()
            mskCodigoSuspensaoFAP.Tag = 0

            Call IncluiNovaLinha()

            ' The If body is empty, so a drop that fails, for example because the table is absent,
            ' does not stop the reset.
            glbSQL = "Drop Table " & LocNomeTabela

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.PlainRecordset, glbPlataforma) Then
            End If

            picTabs.Enabled = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' LeituraFpas runs only when the field passes validation and is filled. An empty field leaves
    ''' with no lookup.
    ''' </summary>
    Public Sub MskCdFpas_Leave()

        Try

            If Not supValidaCampo(MskCdFpas) Then Exit Sub
            If Not supCampoPreenchido(MskCdFpas) Then Exit Sub

            LeituraFpas()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' There is no filled check here, so ConsistePagamentoGps also runs for an empty code once
    ''' supValidaCampo passes.
    ''' </summary>
    Public Sub MskCdPagamentoGps_Leave()

        Try

            If Not supValidaCampo(MskCdPagamentoGps) Then Exit Sub

            ConsistePagamentoGps()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdTomador_Leave()

        Try

            ' Moving focus to the limit, the verba or the trabalhador option skips validation, so
            ' the user can go there without first entering a valid tomador.
            If Form.ActiveControl6 Is txtVlLimite Then Exit Sub
            If Form.ActiveControl6 Is MskCdVerba Then Exit Sub


            If Form.ActiveControl6 Is OptInGeraTrabalhador Then Exit Sub

            If Not supValidaCampo(mskcdTomador) Then Exit Sub
            If Not supCampoPreenchido(mskcdTomador) Then Exit Sub

            mskcdTomador.Description = ""

            ' A row comes back only if the entity has at least one HistoricoCedencia row with
            ' inCedido = 0. The code goes in through Val, so typing "45" gives "CdEntidade = 45",
            ' and non-numeric text turns into a number instead of breaking the SQL.
            glbSQL = "Select NmEntidade, tpInscricao, nrInscricao from EntidadeExterna "
            glbSQL = glbSQL & " where EXISTS (SELECT HistoricoCedencia.CdMatricula FROM HistoricoCedencia "
            glbSQL = glbSQL & " WHERE   (EntidadeExterna.CdEntidade = HistoricoCedencia.CdEntidade) "
            glbSQL = glbSQL & " and (EntidadeExterna.CdEntidade = " & Val(mskcdTomador.Text) & ")"
            glbSQL = glbSQL & " and (HistoricoCedencia.inCedido = 0)"
            glbSQL = glbSQL & ")"


            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShotRecordset, glbPlataforma, snpWk) Then
                VB6Methods.Screen6.MousePointer = vbNormal
                Exit Sub
            End If

            If Not snpWk.EOF Then
                ' The tomador is rejected when its nrInscricao equals the company's
                ' glbNrInscricao. Otherwise its tpInscricao and nrInscricao are kept in
                ' loftpInscricaoTomador and lofInscricaoTomador, and its name becomes the field
                ' description.
                If snpWk("nrInscricao").Value = glbNrInscricao Then
                    supSMsgBox("Entidade Externa/Tomador inválido!" & vbCr & _
                               "Não deve ter o mesmo número de inscrição da empresa!", vbExclamation)
                    snpWk.Close()
                    supVoltaCampo(mskcdTomador)
                    Exit Sub
                Else
                    loftpInscricaoTomador = (snpWk("tpInscricao").Value)
                    lofInscricaoTomador = (snpWk("nrInscricao").Value)
                    mskcdTomador.Description = snpWk("NmEntidade").Value
                End If
            Else
                supSMsgBox("Entidade Externa/Tomador não cadastrado, ou não existe vínculo com nenhum Funcionário!", vbExclamation)
                snpWk.Close()
                supVoltaCampo(mskcdTomador)
                Exit Sub
            End If

            snpWk.Close()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The description is cleared first, so a code that is zero or rejected leaves no stale name
    ''' behind. A code of 0 is accepted without any lookup.
    ''' </summary>
    Public Sub mskCdVerba_Leave()

        Try

            If Not supValidaCampo(MskCdVerba) Then Exit Sub
            If Not supCampoPreenchido(MskCdVerba) Then Exit Sub

            MskCdVerba.Description = ""

            If Val(MskCdVerba.Text) = 0 Then Exit Sub

            If ValidarSeVerbasSaoIguais() Then
                Call supVoltaCampo(MskCdVerba)
                Exit Sub
            End If

            Dim mDescricao As String : mDescricao = BuscaDescricao("Verba", MskCdVerba.Text, "cdVerba", "dsVerba", "")

            ' When nothing is found, focus returns to the field but execution goes on, so the
            ' empty description is still assigned below.
            If mDescricao = "" Then
                supSMsgBox("Verba não cadastrada.", vbExclamation)
                supVoltaCampo(MskCdVerba)
            End If

            MskCdVerba.Description = mDescricao

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as mskCdVerba_Leave but with no filled check. An empty field gives Val = 0 and
    ''' leaves quietly, so this verba is optional.
    ''' </summary>
    Public Sub mskCdVerbaCovid19_Leave()

        Try

            If Not supValidaCampo(MskCdVerbaCovid19) Then Exit Sub

            MskCdVerbaCovid19.Description = ""

            If Val(MskCdVerbaCovid19.Text) = 0 Then Exit Sub

            If ValidarSeVerbasSaoIguais() Then
                Call supVoltaCampo(MskCdVerbaCovid19)
                Exit Sub
            End If

            Dim mDescricao As String : mDescricao = BuscaDescricao("Verba", MskCdVerbaCovid19.Text, "cdVerba", "dsVerba", "")

            If mDescricao = "" Then
                supSMsgBox("Verba não cadastrada.", vbExclamation)
                supVoltaCampo(MskCdVerbaCovid19)
            End If

            MskCdVerbaCovid19.Description = mDescricao

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True after warning the user when both verba fields hold the same text. The
    ''' comparison is on raw Text, so "5" and "05" count as different.
    ''' </summary>
    Private Function ValidarSeVerbasSaoIguais() As Boolean
        If MskCdVerbaCovid19.Text = MskCdVerba.Text Then
            supSMsgBox("As verbas informadas de Salário Maternidade e Afastamento COVID-19 não podem ser iguais", vbExclamation)
            Return True
        End If

        Return False
    End Function


    ''' <summary>
    ''' After the reset, the tomador field is shown and enabled and receives focus, so its Leave
    ''' validation runs before the user moves on.
    ''' </summary>
    Public Sub optinGeraTomador_Click()

        Try

            Call Limpa_form()

            CboTpAtividade.Enabled = True
            CboTpAtividade.ListIndex = -1

            mskcdTomador.Visible = True
            mskcdTomador.Enabled = True
            supVoltaCampo(mskcdTomador)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub optinGeraTomador_Leave()

        Try

            If Form.ActiveControl6 Is OptInGeraTrabalhador Then Exit Sub

            If Form.ActiveControl6 Is txtVlLimite Then Exit Sub
            If Form.ActiveControl6 Is MskCdVerba Then Exit Sub


            If Not supValidaCampo(optinGeraTomador) Then Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Limpa_form also clears the tomador code here, because this option is the selected one. The
    ''' field is then hidden and disabled, so no tomador is carried in this mode.
    ''' </summary>
    Public Sub OptInGeraTrabalhador_Click()

        Try

            Call Limpa_form()

            mskcdTomador.Enabled = False
            mskcdTomador.Visible = False
            mskcdTomador.Description = ""

            CboTpAtividade.Enabled = True
            CboTpAtividade.ListIndex = -1

            mskcdTomador.Visible = False
            mskcdTomador.Enabled = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns without validating while MskCdVerba is empty. It also skips validation when focus
    ''' moves to the tomador option, the limit or the verba.
    ''' </summary>
    Public Sub OptInGeraTrabalhador_Leave()

        Try

            If Not supCampoPreenchido(MskCdVerba) Then Exit Sub


            If Form.ActiveControl6 Is optinGeraTomador Then Exit Sub

            If Form.ActiveControl6 Is txtVlLimite Then Exit Sub
            If Form.ActiveControl6 Is MskCdVerba Then Exit Sub

            If Not supValidaCampo(OptInGeraTrabalhador) Then Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Sums PcContribuicaoterceiro over the rows flagged "N" and stops at the first row whose code
    ''' is blank or zero, so rows after a gap are not counted. For example, (10,"N",2.50),
    ''' (20,"S",1.00), (30,"N",0.20) gives 2.70.
    ''' </summary>
    Private Sub TotalizaPcConvenios()
        LocTTConvenios = 0
        For x = 1 To VB6ArrayMethods.UBound6(locMatrizFpasTerceiros, 1)
            If Val(locMatrizFpasTerceiros(x).CdTerceiro) = 0 Then Exit For
            If UCase(Trim(locMatrizFpasTerceiros(x).InConvenio)) = "N" Then
                LocTTConvenios += CDec(locMatrizFpasTerceiros(x).PcContribuicaoterceiro)
            End If
        Next
    End Sub

    ''' <summary>
    ''' A selection from the Convenios lookup arrives in glbItemSelect and is placed in the cell.
    ''' TAB then moves the cursor on, and glbItemSelect is reset so the next lookup starts empty.
    ''' </summary>
    Public Sub trgFpasTerceiros_ButtonClick()
        Try
            Select Case trgFpasTerceiros.ColumnIndex
                Case 1

                    glbSQL = ""
                    ConsultaTabela("Convenios", "")
                    If glbItemSelect <> "" Then
                        supTGItemSelect(trgFpasTerceiros)
                        SendKeys("{TAB}", False)
                        glbItemSelect = VB6VariantMethods.Null6
                    End If
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Columns 1 to 4 map to code, description, percentage and convênio flag; any other column
    ''' leaves Value untouched. CellValidate depends on the same order, with column 1 as the code
    ''' and column 4 as the flag.
    ''' </summary>
    Public Sub trgFpasTerceiros_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgFpasTerceiros.Fetch
        Try
            Select Case Col
                Case 1 : Value = locMatrizFpasTerceiros(Row).CdTerceiro
                Case 2 : Value = locMatrizFpasTerceiros(Row).DSTerceiro
                Case 3 : Value = locMatrizFpasTerceiros(Row).PcContribuicaoterceiro
                Case 4 : Value = locMatrizFpasTerceiros(Row).InConvenio
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The Row argument is ignored. Rows are always added through IncluiNovaLinha, which manages
    ''' the matrix.
    ''' </summary>
    Public Sub trgFpasTerceiros_RowInsert(ByVal Row As Integer)
        Try
            IncluiNovaLinha()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgFpasTerceiros_RowDelete(ByVal Row As Integer)
        Try
            excluilinha()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgFpasTerceiros_Leave()
        Try
            If Not supValidaCampo(trgFpasTerceiros) Then
                Exit Sub
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Setting Cancel keeps the old cell value, and the matrix is left unchanged for that row.
    ''' </summary>
    Public Sub trgFpasTerceiros_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgFpasTerceiros.CellValidate
        Dim lof_rst As DAORecordset
        Try
            Select Case Col
                Case 1
                    If Value <> "" Then
                        If Val(Value) = 0 Then
                            Cancel = True
                            Exit Sub
                        End If

                        ' Re-entering the same code leaves early, so the totals are not adjusted
                        ' twice.
                        If Val(locMatrizFpasTerceiros(Row).CdTerceiro) = Val(Value) Then Exit Sub

                        If Value <> "" Then
                            ' Rejects a code already used on any other row. The row being edited
                            ' is excluded so it does not match itself.
                            For x = 1 To VB6ArrayMethods.UBound6(locMatrizFpasTerceiros, 1)
                                If Val(locMatrizFpasTerceiros(x).CdTerceiro) = Val(Value) And Not x = Row Then
                                    supSMsgBox("Código  já foi informado!", vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                            Next
                        End If

                        glbSQL = "SELECT * FROM Convenio WHERE cdConvenio = " & Val(Value)

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShotRecordset, glbPlataforma, lof_rst) Then
                            VB6Methods.Screen6.MousePointer = vbNormal
                            Exit Sub
                        End If
                        If Not lof_rst.EOF Then
                            locMatrizFpasTerceiros(Row).DSTerceiro = lof_rst("DSConvenio").Value
                            If Trim(locMatrizFpasTerceiros(Row).PcContribuicaoterceiro) <> "" Then
                                ' The row's old percentage and, if it was flagged "N", its old
                                ' code are taken out of the totals before the new convênio's
                                ' values are added. Example: a row with 12, 1.50, "N" changed to
                                ' 15 with PcContribuinte 2.00 moves LocTTPcContribuicao by +0.50
                                ' and locTTCdTerceiro by +3.
                                LocTTPcContribuicao -= locMatrizFpasTerceiros(Row).PcContribuicaoterceiro

                            End If
                            If Trim(locMatrizFpasTerceiros(Row).InConvenio) = "N" Then
                                ' CShort raises an error for codes outside the Short range, and
                                ' supTrataErro handles it.
                                locTTCdTerceiro -= CShort(locMatrizFpasTerceiros(Row).CdTerceiro)
                            End If

                            locMatrizFpasTerceiros(Row).PcContribuicaoterceiro = VB6Methods.Format6(lof_rst("PcContribuinte").Value, "#0.00", 0, 0)
                            LocTTPcContribuicao += (lof_rst("PcContribuinte").Value)
                            LblTTPcContribuicao.Caption = VB6Methods.Format6(LocTTPcContribuicao, "#0.00", 0, 0)

                            ' A newly chosen convênio always starts flagged "N", so its code is
                            ' always added to locTTCdTerceiro.
                            locMatrizFpasTerceiros(Row).InConvenio = "N"
                            If Trim(locMatrizFpasTerceiros(Row).InConvenio) = "N" Then
                                locTTCdTerceiro += (lof_rst("CdConvenio").Value)
                            End If
                            LblTTCdTerceiro.Caption = VB6Methods.Format6(locTTCdTerceiro, "####", 0, 0)

                            LeituraTerceiros()
                            trgFpasTerceiros.Refresh(Row)
                        Else
                            lof_rst.Close()
                            supSMsgBox("Convênio não cadastrado!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        lof_rst.Close()
                        ' The code is written to the matrix only after the lookup succeeds.
                        ' Clearing the cell, in the Else branch, blanks the code but leaves both
                        ' totals unchanged.
                        locMatrizFpasTerceiros(Row).CdTerceiro = Value
                    Else
                        locMatrizFpasTerceiros(Row).CdTerceiro = ""
                    End If

                ' Only the first character is kept after upper-casing, so "sim" becomes "S".
                ' Switching S to N adds the row's code to locTTCdTerceiro and N to S subtracts it;
                ' the percentage total does not change.
                Case 4
                    Value = Mid(Trim(UCase(Value)), 1, 1)
                    If Trim(UCase(Value)) <> "S" And Trim(UCase(Value)) <> "N" Then
                        supSMsgBox("Convênio com terceiros deve ser 'S' ou 'N'!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    If Trim(locMatrizFpasTerceiros(Row).InConvenio) = "S" AndAlso Trim(UCase(Value)) = "N" Then
                        locTTCdTerceiro += CShort(locMatrizFpasTerceiros(Row).CdTerceiro)
                        LblTTCdTerceiro.Caption = VB6Methods.Format6(locTTCdTerceiro, "####", 0, 0)
                    End If
                    If Trim(locMatrizFpasTerceiros(Row).InConvenio) = "N" AndAlso Trim(UCase(Value)) = "S" Then
                        locTTCdTerceiro -= CShort(locMatrizFpasTerceiros(Row).CdTerceiro)
                        LblTTCdTerceiro.Caption = VB6Methods.Format6(locTTCdTerceiro, "####", 0, 0)
                    End If
                    ' LeituraTerceiros runs while the matrix still holds the previous flag. The
                    ' new flag is stored on the next line.
                    LeituraTerceiros()
                    locMatrizFpasTerceiros(Row).InConvenio = UCase(Value)
                    trgFpasTerceiros.Refresh(Row)
            End Select
            trgFpasTerceiros.Refresh(Row)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' On a row with no campo3, the cursor is sent to column 1 so that field is filled first. On a
    ''' filled row, a click on column 5 is moved to column 4.
    ''' </summary>
    Public Sub trgGPSPendente_Click()
        Try
            If locMatrizGpsPendente(trgGPSPendente.RowIndex).campo3 = "" Then
                trgGPSPendente.ColumnIndex = 1
            Else
                Select Case trgGPSPendente.ColumnIndex
                    Case 5
                        trgGPSPendente.ColumnIndex = 4
                End Select
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Columns 1 to 5 show campo3 and campo6 to campo9; campo4 and campo5 are never shown in this
    ''' grid.
    ''' </summary>
    Public Sub trgGPSPEndente_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgGPSPendente.Fetch
        Try
            Select Case Col
                Case 1 : Value = locMatrizGpsPendente(Row).campo3
                Case 2 : Value = locMatrizGpsPendente(Row).campo6
                Case 3 : Value = locMatrizGpsPendente(Row).campo7
                Case 4 : Value = locMatrizGpsPendente(Row).campo8
                Case 5 : Value = locMatrizGpsPendente(Row).campo9
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' As in the Fpas grid, the Row argument is ignored, and inserts and deletes go through the GPS
    ''' pendente helpers that own locMatrizGpsPendente.
    ''' </summary>
    Public Sub trgGPSPEndente_RowInsert(ByVal Row As Integer)
        Try
            IncluiNovaLinhaGPSPendente()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgGPSPEndente_RowDelete(ByVal Row As Integer)
        Try
            ExcluiLinhaGPSPendente()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgGPSPendente_Leave()
        Try
            If Not supValidaCampo(trgGPSPendente) Then
                Exit Sub
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
