' Supports a GPS installation screen: it looks up process data, resets the form, validates the GPS
' payment code and the FPAS/third-party pairing, copies an existing FPAS setup to another
' inscription, and deletes rows from two in-memory grids. Database access goes through
' supCreateRecordset, where a zero return means success and any other value makes the caller stop
' early. The methods share state held outside them: the matrices behind trgFpasTerceiros and
' trgGPSPendente, the running totals LocTTPcContribuicao and locTTCdTerceiro shown in the two
' total labels, and the LocinOk flag. Deleting a FPAS/third-party row updates those totals, so the
' pairing check sees the sum of the rows that remain.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports GP.Comum
Imports SUControls

Partial Public Class clrInstalacaoGPS
    Inherits SUControlador

    ''' <summary>
    ''' Shows the running sum of third-party contribution percentages, formatted "#0.00";
    ''' excluilinha rewrites it whenever a row is removed.
    ''' </summary>
    Public WithEvents LblTTPcContribuicao As SUControls.ISULabel

    ''' <summary>
    ''' Shows the running sum of third-party codes for rows whose InConvenio is "N", formatted
    ''' "####". This is the total that ConsisteVinculoFpasTerceiros checks.
    ''' </summary>
    Public WithEvents LblTTCdTerceiro As SUControls.ISULabel

    ''' <summary>
    ''' Returns CD_SUSPENSAO for the row matching both the suspension ID and its parent process ID,
    ''' or "0" when the query fails, finds no row or finds a null. Only the first row is read.
    ''' </summary>
    Public Function BuscaNrProcessoAdmJudSuspensao(parIdProcessoSusp As Integer, parIDProcesso As Integer) As String
        Dim strSQL As String
        Dim result As Integer
        Dim SnpProcessoAdmJud As DAORecordset

        ' The default return value stays "0" unless a non-null value is found below, so callers
        ' cannot tell a missing row from a failed query.
        BuscaNrProcessoAdmJudSuspensao = "0"

        strSQL = "Select CD_SUSPENSAO"

        strSQL = strSQL & " FROM PROCESSO_ADM_JUD_SUSPENSAO"

        strSQL = strSQL & " Where ID = " & parIdProcessoSusp
        strSQL = strSQL & " AND ID_PROCESSO = " & parIDProcesso


        ' A zero result means the recordset was opened. Only in that case does a recordset exist
        ' to close, which is why Close sits inside this block.
        result = supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpR_snapShot, glbPlataforma, SnpProcessoAdmJud)

        If result = 0 Then
            If Not SnpProcessoAdmJud.EOF Then
                If Not IsNull(SnpProcessoAdmJud("CD_SUSPENSAO").Value) Then
                    BuscaNrProcessoAdmJudSuspensao = SnpProcessoAdmJud("CD_SUSPENSAO").Value
                End If
            End If

            SnpProcessoAdmJud.Close()

        End If

    End Function

    ''' <summary>
    ''' Returns one expression from an administrative/judicial process of the current company
    ''' inscription, or "0" if there is no row, no value or the query fails. The parCampo text is
    ''' placed verbatim into the select list and aliased Campo, so it may name columns of PAJ or of
    ''' the joined eSocial_CampoItem row (SCI).
    ''' </summary>
    Public Function BuscaConteudoProcessoAdmJud(parIDProcesso As Integer, parCampo As String) As String
        Dim strSQL As String
        Dim result As Integer
        Dim SnpProcessoAdmJud As DAORecordset

        BuscaConteudoProcessoAdmJud = "0"

        strSQL = "Select " & parCampo & " as Campo"

        strSQL = strSQL & " from ProcessoAdmJud PAJ"

        ' A left join keeps the process row even when tpProcesso has no matching item; in that
        ' case SCI columns come back null and the function returns "0".
        strSQL = strSQL & " left join eSocial_CampoItem SCI "
        strSQL = strSQL & " on ( SCI.ID = PAJ.tpProcesso )"

        ' Filtering by the global inscription type and number restricts the lookup to the company
        ' currently loaded.
        strSQL = strSQL & " where PAJ.tpInscricao = " & glbTpInscricao
        strSQL = strSQL & " and PAJ.nrInscricao = " & glbNrInscricao
        strSQL = strSQL & " and PAJ.ID = " & parIDProcesso

        result = supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpR_snapShot, glbPlataforma, SnpProcessoAdmJud)

        If result = 0 Then
            If Not SnpProcessoAdmJud.EOF Then
                If Not IsNull(SnpProcessoAdmJud("campo").Value) Then
                    BuscaConteudoProcessoAdmJud = SnpProcessoAdmJud("campo").Value
                End If
            End If

            SnpProcessoAdmJud.Close()

        End If

    End Function

    ''' <summary>
    ''' Resets the screen to its initial state. It clears the form, reloads the installation data,
    ''' then puts focus either on the activity combo (if it was locked) or on the selected
    ''' generation option. Saving, deleting and the tab area stay disabled until a record is chosen
    ''' again. Any exception is passed to supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Call Limpa_form()
            Call LeituraInstalacaoGPS()

            Me.OptInGeraTrabalhador.Enabled = True
            Me.optinGeraTomador.Enabled = True

            ' A disabled activity combo means a record had been selected; re-enabling it and
            ' moving focus there restarts the selection from the activity type.
            If Me.CboTpAtividade.Enabled = False Then
                Me.CboTpAtividade.Enabled = True
                supVoltaCampo(CboTpAtividade)

            Else
                ' In worker mode the tomador code is hidden and its description cleared so no
                ' stale tomador shows; in tomador mode the field is enabled for entry.
                If Me.OptInGeraTrabalhador.Value Then
                    Me.mskcdTomador.Enabled = False
                    Me.mskcdTomador.Visible = False
                    Me.mskcdTomador.Description = ""
                    supVoltaCampo(OptInGeraTrabalhador)

                Else
                    Me.mskcdTomador.Enabled = True
                    supVoltaCampo(optinGeraTomador)

                End If

            End If

            Me.sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            Me.sbbButtonBar.Buttons.Item("Grava").Enabled = False
            Me.picTabs.Enabled = False

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try

    End Sub

    Private Sub cmdN_click()

    End Sub

    Private Sub cmdN_Enter()

    End Sub

    ''' <summary>
    ''' Validates the GPS payment code. A zero or non-numeric entry (Val gives 0) or an unknown code
    ''' shows an exclamation message (style 48) and returns focus to the field. A valid code fills
    ''' the field's description from PagamentoGps.
    ''' </summary>
    Private Sub ConsistePagamentoGps()

        If Val(Me.MskCdPagamentoGps.Text) = 0 Then
            Call supSMsgBox("Informe o Código do Pagamento da Gps!", 48)
            Call supVoltaCampo(MskCdPagamentoGps)
            Exit Sub
        End If

        glbSQL = "Select * " & "From PagamentoGps " & "Where cDPagamentoGps = " & Val(Me.MskCdPagamentoGps.Text)
        ' On query failure the mouse pointer is restored to default before leaving, so the screen
        ' does not stay busy. The result goes into the shared SnpPagamentoGPS recordset, which
        ' this method does not close.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpR_snapShot, glbPlataforma, SnpPagamentoGPS) Then VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub

        If SnpPagamentoGPS.EOF Then
            Call supSMsgBox("Código Pagamento Gps não Cadastrado!", 48)
            Call supVoltaCampo(MskCdPagamentoGps)
            Exit Sub
        Else
            Me.MskCdPagamentoGps.Description = SnpPagamentoGPS("DSPagamentoGps").Value
        End If

    End Sub

    ''' <summary>
    ''' Sets LocinOk to False when the third-party code total is not among the values allowed for
    ''' the current FPAS code. The check uses the accumulated total in locTTCdTerceiro, not a single
    ''' row's code. Example: FPAS 515 with a total of 114 or 115 keeps LocinOk True, while a total
    ''' of 116 sets it False. An FPAS code that matches no Case leaves LocinOk True.
    ''' </summary>
    Private Sub ConsisteVinculoFpasTerceiros()

        LocinOk = True

        Select Case Val(Me.MskCdFpas.Text)
            'Entidades Publicas Federais
            Case 507, 663, 698 ' Universidades Federais
                'UPGRADE_WARNING: Couldn't resolve default property of object locTTCdTerceiro. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Select Case Val(locTTCdTerceiro)
                    ' An empty Case body means the total is accepted; only Case Else clears the
                    ' flag.
                    Case 66, 67, 70, 71, 74, 75, 78, 79, 4163 '   - Salário Educação-FNDE - 66 Contribuinte Individual / 67 Demais Segurados
                    Case Else
                        LocinOk = False
                End Select
            Case 515, 671, 701 '        - INCRA/DR - 114 Contribuinte Individual / 115 Demais Segurados
                'UPGRADE_WARNING: Couldn't resolve default property of object locTTCdTerceiro. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Select Case Val(locTTCdTerceiro)
                    Case 114, 115
                    Case Else
                        LocinOk = False
                End Select
            Case 531, 523, 604, 736 '   - FNDE - 2 Contribuinte Individual 3 / Demais Segurados
                'UPGRADE_WARNING: Couldn't resolve default property of object locTTCdTerceiro. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Select Case Val(locTTCdTerceiro)
                    Case 2, 3
                    Case Else
                        LocinOk = False
                End Select
            Case 540, 680, 710 ' - EVT - Fundação Instituto de Pesquisas em Agropecuária e Abas. 130 Contribuinte Individual / 131 Demais Segurados
                'UPGRADE_WARNING: Couldn't resolve default property of object locTTCdTerceiro. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Select Case Val(locTTCdTerceiro)
                    Case 130, 131
                    Case Else
                        LocinOk = False
                End Select
            Case 558 ' - FNDE - 258 Contribuinte Individual / 259 Demais Segurados
                'UPGRADE_WARNING: Couldn't resolve default property of object locTTCdTerceiro. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Select Case Val(locTTCdTerceiro)
                    Case 258, 259
                    Case Else
                        LocinOk = False
                End Select
            Case 556, 647, 574, 647 ' - Salário Educação-FNDE - 98 Contribuinte Individual / 99 Demais Segurados - FNDE SESC SENAT
                'UPGRADE_WARNING: Couldn't resolve default property of object locTTCdTerceiro. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Select Case Val(locTTCdTerceiro)
                    Case 98, 99
                    Case Else
                        LocinOk = False
                End Select
            Case 590 '  - FNCP - 1
                'UPGRADE_WARNING: Couldn't resolve default property of object locTTCdTerceiro. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Select Case Val(locTTCdTerceiro)
                    Case 1
                    Case Else
                        LocinOk = False
                End Select
            Case 612
                'UPGRADE_WARNING: Couldn't resolve default property of object locTTCdTerceiro. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Select Case Val(locTTCdTerceiro)
                    Case 3138, 2114, 1090, 66, 67, 2115, 1091, 3139
                    Case Else
                        LocinOk = False
                End Select
            Case 620
                'UPGRADE_WARNING: Couldn't resolve default property of object locTTCdTerceiro. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Select Case Val(locTTCdTerceiro)
                    ' For this FPAS code only the three listed totals are accepted. Any other sum,
                    ' including one made of codes that are valid on their own, fails.
                    Case 2048, 1024, 3072
                    Case Else
                        LocinOk = False
                End Select
            Case 744
                'UPGRADE_WARNING: Couldn't resolve default property of object locTTCdTerceiro. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Select Case Val(locTTCdTerceiro)
                    Case 512
                    Case Else
                        LocinOk = False
                End Select
            Case 787, 795, 817 ' - FNDE - 514 Contribuinte Individual / 515 Demais Segurados  Auditores (quando o titular optar pela AFT)
                'UPGRADE_WARNING: Couldn't resolve default property of object locTTCdTerceiro. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Select Case Val(locTTCdTerceiro)
                    Case 514, 515
                    Case Else
                        LocinOk = False
                End Select

        End Select

    End Sub

    ''' <summary>
    ''' Copies an FPAS setup into the current inscription, or into the tomador's when the tomador
    ''' option is set. It takes the first InstalacaoFpas row with the same activity type: in worker
    ''' mode from the same inscription number, otherwise from any other number. After that parameter
    ''' row is inserted, every matching ContribuicaoTerceiro row is copied as well.
    ''' </summary>
    Private Sub CopiaGPS()

        Dim SnpAux As VBLibrary.DAORecordset

        'UPGRADE_WARNING: Couldn't resolve default property of object Torravo.GP.clrInstalacaoGPS.supConverteNumeroFormatoAmericano. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'

        glbSQL = "Select top 1 * From InstalacaoFpas Where "

        ' Combo index 1 is matched on the literal "N"; other entries use the first letter of the
        ' combo text. The INSERTs below always use the uppercased first letter, whatever the
        ' index.
        If Me.CboTpAtividade.ListIndex = 1 Then

            glbSQL = glbSQL & " TpAtividade = ""N"""

        Else

            glbSQL = glbSQL & " TpAtividade = """ & VB.Left(Me.CboTpAtividade.Text, 1) & """"

        End If

        If Me.OptInGeraTrabalhador.Value Then

            glbSQL = glbSQL & " AND (nrInscricao = " & CDbl(lofInscricao) & ")"

        Else

            glbSQL = glbSQL & " AND (nrInscricao <> " & CDbl(lofInscricao) & ")"

        End If

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpR_snapShot, glbPlataforma, SnpAux) Then VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub

        ' With no source row nothing is written; the user is told and the method ends.
        If SnpAux.EOF Then

            SnpAux.Close()

            Call supSMsgBox("Nenhuma parametrização encontrada para efetuar a cópia!", 48)

            Exit Sub

        End If

        glbSQL = "INSERT INTO InstalacaoFPAS ("

        glbSQL = glbSQL & "TpInscricao, "
        glbSQL = glbSQL & "NrInscricao, "
        glbSQL = glbSQL & "TpAtividade, "
        glbSQL = glbSQL & "CdFPAS, "
        glbSQL = glbSQL & "CdSat, "
        glbSQL = glbSQL & "PcContribuicaoEmpresa, "
        glbSQL = glbSQL & "InEmissaoTransporte, "
        glbSQL = glbSQL & "CdTerceiro, "
        glbSQL = glbSQL & "VlPendente, "
        glbSQL = glbSQL & "InPagamento, "
        glbSQL = glbSQL & "CdPagamentoGPS) VALUES ("

        ' The target keys depend on the option: the tomador's inscription type and number, or the
        ' screen's own.
        If Me.optinGeraTomador.Value Then
            glbSQL = glbSQL & loftpInscricaoTomador & ", "
            glbSQL = glbSQL & lofInscricaoTomador & ", "
        Else
            glbSQL = glbSQL & lofTpInscricao & ", "
            glbSQL = glbSQL & lofInscricao & ", "
        End If
        glbSQL = glbSQL & "'" & VB.Left(UCase(Me.CboTpAtividade.Text), 1) & "', "
        glbSQL = glbSQL & SnpAux("CdFpas").Value & ", "
        ' CdSat and VlPendente are converted to a dot-decimal form because they are placed
        ' directly into the SQL text, where a comma decimal separator would split the value.
        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(SnpAux("CdSat").Value) & ", "
        glbSQL = glbSQL & SnpAux("PcContribuicaoEmpresa").Value & ", "
        ' Null flags in the source default to "S" so the inserted row never carries a null
        ' indicator.
        glbSQL = glbSQL & "'" & TrataNulo(SnpAux("InEmissaoTransporte").Value, "S") & "', "
        glbSQL = glbSQL & SnpAux("CdTerceiro").Value & ", "
        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(SnpAux("VlPendente").Value) & ", "
        glbSQL = glbSQL & "'" & TrataNulo(SnpAux("inPagamento").Value, "S") & "', "
        glbSQL = glbSQL & SnpAux("cdPagamentoGps").Value & ")"

        ' The third-party copy runs only when the FPAS insert returns zero. If the insert fails,
        ' none of the contributions are copied.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpR_Executa, glbPlataforma) Then

            SnpAux.Close()

            glbSQL = "Select * From ContribuicaoTerceiro Where "

            If Me.CboTpAtividade.ListIndex = 1 Then

                glbSQL = glbSQL & " TpAtividade = ""N"""

            Else

                glbSQL = glbSQL & " TpAtividade = """ & VB.Left(Me.CboTpAtividade.Text, 1) & """"

            End If

            If Me.OptInGeraTrabalhador.Value Then

                glbSQL = glbSQL & " AND (nrInscricao = " & CDbl(lofInscricao) & ")"

            Else

                glbSQL = glbSQL & " AND (nrInscricao <> " & CDbl(lofInscricao) & ")"

            End If

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpR_snapShot, glbPlataforma, SnpAux) Then VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub

            ' No matching contributions is a normal end: the FPAS row has already been copied.
            If SnpAux.EOF Then Exit Sub

            Do While Not SnpAux.EOF

                glbSQL = "INSERT INTO ContribuicaoTerceiro ("

                glbSQL = glbSQL & "TpInscricao, "
                glbSQL = glbSQL & "NrInscricao, "
                glbSQL = glbSQL & "TpAtividade, "
                glbSQL = glbSQL & "CdConvenio, "
                glbSQL = glbSQL & "InConvenio) VALUES ("

                If Me.optinGeraTomador.Value Then
                    glbSQL = glbSQL & loftpInscricaoTomador & ", "
                    glbSQL = glbSQL & lofInscricaoTomador & ", "
                Else
                    glbSQL = glbSQL & lofTpInscricao & ", "
                    glbSQL = glbSQL & lofInscricao & ", "
                End If
                glbSQL = glbSQL & "'" & VB.Left(UCase(Me.CboTpAtividade.Text), 1) & "', "
                glbSQL = glbSQL & SnpAux("CdConvenio").Value & ", "
                glbSQL = glbSQL & "'" & TrataNulo(SnpAux("InConvenio").Value, "S") & "')"

                ' The loop stops at the first failed insert, so rows after it are not copied and
                ' the rows already inserted stay in place.
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpR_Executa, glbPlataforma) Then Exit Do

                SnpAux.MoveNext()

            Loop

            SnpAux.Close()

        End If

    End Sub

    ''' <summary>
    ''' Removes the selected row from the FPAS/third-party grid. Its percentage leaves the running
    ''' total, and for a row whose InConvenio is "N" its code leaves the code total, so both match
    ''' the remaining rows. Rows below move up one slot, the matrix shrinks by one, and a blank row
    ''' is added if it becomes empty. Matrix index matches grid row, and row 0 is never deleted.
    ''' </summary>
    Private Sub excluilinha()
        Dim locLinha As Short
        Dim locNrLinha As Short

        If (trgFpasTerceiros.RowIndex > 0) Then

            locLinha = trgFpasTerceiros.RowIndex
            ' A blank percentage is skipped so Trim of an empty entry is not subtracted from the
            ' total.
            If Trim(locMatrizFpasTerceiros(locLinha).PcContribuicaoterceiro) <> "" Then

                LocTTPcContribuicao = LocTTPcContribuicao - locMatrizFpasTerceiros(locLinha).PcContribuicaoterceiro
                LblTTPcContribuicao.Caption = VB6Methods.Format6(LocTTPcContribuicao, "#0.00", 0, 0)

            End If

            ' Only rows whose InConvenio is "N" were added to the code total, so only they are
            ' subtracted here.
            If Trim(locMatrizFpasTerceiros(locLinha).InConvenio) = "N" Then
                'UPGRADE_WARNING: Couldn't resolve default property of object locTTCdTerceiro. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                locTTCdTerceiro = locTTCdTerceiro - CShort(locMatrizFpasTerceiros(locLinha).CdTerceiro)
                'UPGRADE_WARNING: Couldn't resolve default property of object locTTCdTerceiro. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                LblTTCdTerceiro.Caption = VB6Methods.Format6(locTTCdTerceiro, "####", 0, 0)
            End If

            ' Exclusão física de linha
            ' Copia dados inferiores uma posição acima na Matriz
            For locNrLinha = trgFpasTerceiros.RowIndex + 1 To trgFpasTerceiros.Rows
                ' Each pass moves element n into n−1, from the deleted row down to the last grid
                ' row. Example: 3 rows, delete row 2 gives one pass, copying 3 into 2, and after
                ' the resize rows 1 and 2 remain.
                locMatrizFpasTerceiros(locNrLinha - 1).CdTerceiro = locMatrizFpasTerceiros(locNrLinha).CdTerceiro
                locMatrizFpasTerceiros(locNrLinha - 1).DSTerceiro = locMatrizFpasTerceiros(locNrLinha).DSTerceiro
                locMatrizFpasTerceiros(locNrLinha - 1).PcContribuicaoterceiro = locMatrizFpasTerceiros(locNrLinha).PcContribuicaoterceiro
                locMatrizFpasTerceiros(locNrLinha - 1).InConvenio = locMatrizFpasTerceiros(locNrLinha).InConvenio
            Next locNrLinha
            LeituraTerceiros()

            ' Shrinking by one drops the last element, which is now a duplicate of the one before
            ' it.
            ReDim Preserve locMatrizFpasTerceiros(VB6ArrayMethods.UBound6(locMatrizFpasTerceiros, 1) - 1)
            ' An upper bound of 0 leaves only the unused slot 0, so a fresh editable row is
            ' created instead of showing an empty grid.
            If VB6ArrayMethods.UBound6(locMatrizFpasTerceiros, 1) = 0 Then
                Call IncluiNovaLinha()
                Exit Sub
            Else
                ' The grid's row count follows the matrix upper bound, which keeps RowIndex and
                ' matrix index aligned.
                trgFpasTerceiros.Rows = VB6ArrayMethods.UBound6(locMatrizFpasTerceiros, 1)
            End If
            trgFpasTerceiros.Refresh(0)

        End If


    End Sub

    'SIDOC 33928
    Private Sub ExcluiLinhaGPSPendente()

        ' locLinhaCv is the slot of the excluded-rows matrix that receives the copy of the deleted
        ' row.
        Dim locLinha As Short
        Dim locNrLinha As Short
        Dim locLinhaCv As Short

        ' Removes the selected pending-GPS row using the same shift-and-shrink pattern as
        ' excluilinha. First, a row whose campo3 is not empty is kept in
        ' locMatrizGpsPendenteExcluida.
        If (trgGPSPendente.RowIndex > 0) Then

            locLinha = trgGPSPendente.RowIndex

            ' A row with an empty campo3 is dropped without being recorded in the excluded matrix.
            If locMatrizGpsPendente(locLinha).campo3 <> "" Then

                ' The excluded matrix grows by one, and its new last slot receives all eleven
                ' fields of the deleted row.
                ReDim Preserve locMatrizGpsPendenteExcluida(VB6ArrayMethods.UBound6(locMatrizGpsPendenteExcluida, 1) + 1)

                locLinhaCv = VB6ArrayMethods.UBound6(locMatrizGpsPendenteExcluida, 1)

                locMatrizGpsPendenteExcluida(locLinhaCv).campo1 = locMatrizGpsPendente(locLinha).campo1
                locMatrizGpsPendenteExcluida(locLinhaCv).campo2 = locMatrizGpsPendente(locLinha).campo2
                locMatrizGpsPendenteExcluida(locLinhaCv).campo3 = locMatrizGpsPendente(locLinha).campo3
                locMatrizGpsPendenteExcluida(locLinhaCv).campo4 = locMatrizGpsPendente(locLinha).campo4
                locMatrizGpsPendenteExcluida(locLinhaCv).campo5 = locMatrizGpsPendente(locLinha).campo5
                locMatrizGpsPendenteExcluida(locLinhaCv).campo6 = locMatrizGpsPendente(locLinha).campo6
                locMatrizGpsPendenteExcluida(locLinhaCv).campo7 = locMatrizGpsPendente(locLinha).campo7
                locMatrizGpsPendenteExcluida(locLinhaCv).campo8 = locMatrizGpsPendente(locLinha).campo8
                locMatrizGpsPendenteExcluida(locLinhaCv).campo9 = locMatrizGpsPendente(locLinha).campo9
                locMatrizGpsPendenteExcluida(locLinhaCv).campo10 = locMatrizGpsPendente(locLinha).campo10
                locMatrizGpsPendenteExcluida(locLinhaCv).campo11 = locMatrizGpsPendente(locLinha).campo11

            End If

            ' Exclusão física de linha
            ' Copia dados inferiores uma posição acima na Matriz
            For locNrLinha = trgGPSPendente.RowIndex + 1 To trgGPSPendente.Rows

                ' All eleven fields move up one position. The loop bound is the grid's row count,
                ' so it assumes the matrix upper bound equals trgGPSPendente.Rows.
                locMatrizGpsPendente(locNrLinha - 1).campo1 = locMatrizGpsPendente(locNrLinha).campo1
                locMatrizGpsPendente(locNrLinha - 1).campo2 = locMatrizGpsPendente(locNrLinha).campo2
                locMatrizGpsPendente(locNrLinha - 1).campo3 = locMatrizGpsPendente(locNrLinha).campo3
                locMatrizGpsPendente(locNrLinha - 1).campo4 = locMatrizGpsPendente(locNrLinha).campo4
                locMatrizGpsPendente(locNrLinha - 1).campo5 = locMatrizGpsPendente(locNrLinha).campo5
                locMatrizGpsPendente(locNrLinha - 1).campo6 = locMatrizGpsPendente(locNrLinha).campo6
                locMatrizGpsPendente(locNrLinha - 1).campo7 = locMatrizGpsPendente(locNrLinha).campo7
                locMatrizGpsPendente(locNrLinha - 1).campo8 = locMatrizGpsPendente(locNrLinha).campo8
                locMatrizGpsPendente(locNrLinha - 1).campo9 = locMatrizGpsPendente(locNrLinha).campo9
                locMatrizGpsPendente(locNrLinha - 1).campo10 = locMatrizGpsPendente(locNrLinha).campo10
                locMatrizGpsPendente(locNrLinha - 1).campo11 = locMatrizGpsPendente(locNrLinha).campo11

            Next locNrLinha

            ' After the shift the last element is a duplicate of the one before it, so dropping it
            ' leaves one fewer pending row.
            ReDim Preserve locMatrizGpsPendente(VB6ArrayMethods.UBound6(locMatrizGpsPendente, 1) - 1)

            ' When only slot 0 remains, a new blank pending row is added and the method returns
            ' without the refresh below.
            If VB6ArrayMethods.UBound6(locMatrizGpsPendente, 1) = 0 Then

                Call IncluiNovaLinhaGPSPendente()

                Exit Sub

            Else

                ' The grid row count is set to the new matrix upper bound so grid rows stay
                ' aligned with matrix indexes.
                trgGPSPendente.Rows = VB6ArrayMethods.UBound6(locMatrizGpsPendente, 1)

            End If

            trgGPSPendente.Refresh(0)

        End If

    End Sub

End Class
