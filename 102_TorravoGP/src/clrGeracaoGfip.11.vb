' Compares the current competence's SEFIP movement records against the stored grouped history to
' decide, for a rectifying file, the modality code of each employee's records and to build
' rectifying or type 32 lines. The rest of the code is combo-box event handling that enables,
' clears or defaults the FGTS, installment and social-security collection fields, depending on the
' collection code typed in MskCdRecolhimento and on locTpCalculo. VerificaRetificacao shares state
' with the rest of the form through globals such as glbSQL, glbItemSelect,
' glffk_SEFIP_Historico_Competencia and the Layout30/Layout32 field tables. The layout tables, the
' movement rows and the FGTS marks must already be in place when it runs.
Imports SULibrary
Imports VBLibrary
Imports SUControls

Partial Public Class clrGeracaoGfip
    Inherits SUControlador

    ''' <summary>
    ''' Status caption and progress bar that VerificaRetificacao updates while it walks the movement
    ''' records.
    ''' </summary>
    Public WithEvents pnlProcesso As SUSSPanel
    Public WithEvents pnlProgresso As SUSSPanel
    ''' <summary>
    ''' Installment combo; only collection codes 307, 317, 327 and 337 keep a selection here, and
    ''' the other handlers clear it.
    ''' </summary>
    Public WithEvents cboInParcelamento As ISUComboBox
    Public WithEvents Label5_003 As ISULabel

    ''' <summary>
    ''' Returns True when nothing needs checking or the whole pass finishes, and False if an insert
    ''' or update fails or an error is trapped partway. For rectifying files it rewrites cdRegistro
    ''' and cdModalidade in SEFIPMovimento, and it may write type 32 lines through GravaMovimento.
    ''' </summary>
    Private Function VerificaRetificacao(ByVal PtabWork As String) As Boolean
        Dim rs As DAORecordset
        Dim rs1 As DAORecordset

        Dim i As Short

        Dim tpRegistro As Short

        Dim x As Boolean

        Dim vlDifValorRec As Double

        Dim RegistroRetificador As String

        RegistroRetificador = ""

        On Error GoTo TrataErro

        VerificaRetificacao = True

        ' The original option needs no comparison, so the function returns True at once and never
        ' touches the progress display.
        If optTipoSEFIP1.Value Then    'Original
            Exit Function
        Else
            pnlProcesso.Caption = "Verificando SEFIP"
            pnlProcesso.Refresh()

            pnlProgresso.FloodPercent = 0
            LocCdContador = 0
            locPcProgresso = 0
        End If

        ' From here on the result stays False until the loop completes, so any early jump to SAIDA
        ' reports failure.
        VerificaRetificacao = False

        glbParametro1 = ""
        x = False

        ' The LEFT JOIN keeps every movement row of the competence; RegHistorico comes back Null
        ' when no history row matches on company, record type, registration, contract and key.
        glbSQL = "SELECT"
        glbSQL = glbSQL & "   Sefipmovimento.Cdmodalidade,"
        glbSQL = glbSQL & "   Sefipmovimento.Tpregistro,"
        glbSQL = glbSQL & "   Sefipmovimento.Cdchave,"
        glbSQL = glbSQL & "   Sefipmovimento.Cdmatricula,"
        glbSQL = glbSQL & "   Sefipmovimento.Sqcontrato,"
        glbSQL = glbSQL & "   Sefipmovimento.Cdregistro         AS Regmovimento,"
        glbSQL = glbSQL & "   Sefiphistoricoagrupada.Cdregistro AS Reghistorico"
        glbSQL = glbSQL & " FROM "
        glbSQL = glbSQL & "   Sefipmovimento"
        glbSQL = glbSQL & "   LEFT JOIN Sefiphistoricoagrupada"
        glbSQL = glbSQL & "     ON Sefiphistoricoagrupada.Fk_sefip_historico_competencia = Sefipmovimento.Fk_sefip_historico_competencia"
        glbSQL = glbSQL & "        AND Sefiphistoricoagrupada.Fk_sefip_historico_competencia_empresa = Sefipmovimento.Fk_sefip_historico_competencia_empresa"
        glbSQL = glbSQL & "        AND Sefipmovimento.Tpregistro = Sefiphistoricoagrupada.Tpregistro"
        glbSQL = glbSQL & "        AND Sefipmovimento.Cdmatricula = Sefiphistoricoagrupada.Cdmatricula"
        glbSQL = glbSQL & "        AND Sefipmovimento.Sqcontrato = Sefiphistoricoagrupada.Sqcontrato"
        glbSQL = glbSQL & "        AND Sefipmovimento.Cdchave = Sefiphistoricoagrupada.Cdchave"
        glbSQL = glbSQL & " WHERE  Sefipmovimento.Fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              CType(2, TipoRecordset), _
                              glbPlataforma, rs) Then
            GoTo SAIDA
        End If

        locPcProgresso = 100 / rs.RecordCount

        While Not rs.EOF
            x = False
            vlDifValorRec = 0
            ' These three values carry one record's outcome to the updates at the end of the loop
            ' body, so they are reset for every row.
            RegistroRetificador = ""

            LocCdContador = LocCdContador + 1

            pnlProgresso.FloodPercent = If(LocCdContador * locPcProgresso > 100, 100, LocCdContador * locPcProgresso)
            VB6Methods.DoEvents6()

            ' Only type 30 rows are examined; every other row goes straight to MoveNext with no
            ' update.
            If rs("tpRegistro").Value = 30 Then
                ' Outside the 13th-salary competence, an FGTS row marked "S" for this
                ' registration, contract, calculation type and competence overrides the field
                ' comparison below.
                If Not chkCompetencia13.Value Then
                    glbSQL = "SELECT inMarcaFgts"
                    glbSQL = glbSQL & " FROM FGTS"
                    glbSQL = glbSQL & " WHERE"
                    glbSQL = glbSQL & " Fgts.cdMatricula = " & rs("cdMatricula").Value
                    glbSQL = glbSQL & " AND Fgts.SqContrato = " & rs("Sqcontrato").Value
                    glbSQL = glbSQL & " AND Fgts.tpCalculo = " & locTpCalculo

                    ' The competence is written as a #mm/dd/yyyy# literal, the month-first date
                    ' form that Jet/Access SQL expects.
                    glbSQL = glbSQL & " AND Fgts.DtCompetencia = #" & VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"

                    glbSQL = glbSQL & " AND Fgts.InMarcaFgts = " & Chr(34) & "S" & Chr(34)

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                          glbDatabaseEmpresaODBC, _
                                          CType(2, TipoRecordset), _
                                          glbPlataforma, rs1) Then
                        GoTo SAIDA
                    End If

                    If Not rs1.EOF Then
                        If rs1("inMarcaFgts").Value = "S" Then
                            If Not IsNull(rs("RegHistorico").Value) Then
                                RegistroRetificador = rs("RegHistorico").Value
                            End If

                            ' A marked FGTS row sets modality 9 and reuses the history line as the
                            ' rewritten record when one exists. Control then jumps past the layout
                            ' comparison.
                            tpRegistro = 9
                            GoTo Retificacao
                        End If
                    End If

                    rs1.Close()

                End If

                For i = 1 To VB6ArrayMethods.UBound6(Layout30, 1)
                    If Mid(rs("RegMovimento").Value, Layout30(i).PosIni, Layout30(i).Tamanho) <> Mid(rs("RegHistorico").Value, Layout30(i).PosIni, Layout30(i).Tamanho) And Not IsNullOrEmpty(rs("RegHistorico").Value) Then
                        x = True 'Tem diferença, tem que retificar

                        ' Only rule 1 fields alter the record, and only when field 8 of the
                        ' movement line holds a value from 1 to 7. Fields with other rules just
                        ' set x.
                        Select Case Layout30(i).cdRegra
                            Case 1
                                RegistroRetificador = rs("RegMovimento").Value
                                If Val(Mid(rs("RegMovimento").Value, Layout30(8).PosIni, Layout30(8).Tamanho)) = 1 Or _
                                    Val(Mid(rs("RegMovimento").Value, Layout30(8).PosIni, Layout30(8).Tamanho)) = 2 Or _
                                    Val(Mid(rs("RegMovimento").Value, Layout30(8).PosIni, Layout30(8).Tamanho)) = 3 Or _
                                    Val(Mid(rs("RegMovimento").Value, Layout30(8).PosIni, Layout30(8).Tamanho)) = 4 Or _
                                    Val(Mid(rs("RegMovimento").Value, Layout30(8).PosIni, Layout30(8).Tamanho)) = 5 Or _
                                    Val(Mid(rs("RegMovimento").Value, Layout30(8).PosIni, Layout30(8).Tamanho)) = 6 Or _
                                    Val(Mid(rs("RegMovimento").Value, Layout30(8).PosIni, Layout30(8).Tamanho)) = 7 Then

                                    ' The field becomes movement minus history, padded to 15
                                    ' digits. For example, 000000000150000 against 000000000100000
                                    ' writes 000000000050000. Field 21 receives the full movement
                                    ' value.
                                    vlDifValorRec = Val(Mid(rs("RegMovimento").Value, Layout30(i).PosIni, Layout30(i).Tamanho))
                                    vlDifValorRec = vlDifValorRec - Val(Mid(rs("RegHistorico").Value, Layout30(i).PosIni, Layout30(i).Tamanho))

                                    Mid(RegistroRetificador, Layout30(i).PosIni, Layout30(i).Tamanho) = _
                                            VB6Methods.Format6(vlDifValorRec, "000000000000000", 0, 0)

                                    Mid(RegistroRetificador, Layout30(21).PosIni, Layout30(21).Tamanho) = _
                                            VB6Methods.Format6(Mid(rs("RegMovimento").Value, Layout30(i).PosIni, Layout30(i).Tamanho), "000000000000000", 0, 0)

                                End If
                            Case Else

                        End Select
                    End If
                Next

                ' The modality is chosen this way. History exists and something differs, with
                ' field 8 from 1 to 7, gives 0, plus a type 32 line when the difference is
                ' positive. History exists and something differs, with field 8 otherwise, gives 1.
                ' History exists and nothing differs gives 9. No history gives 0 or 1 by field 8.
                If Not IsNullOrEmpty(rs("RegHistorico").Value) Then
                    If x Then
                        If Val(Mid(rs("RegMovimento").Value, Layout30(8).PosIni, Layout30(8).Tamanho)) = 1 Or _
                            Val(Mid(rs("RegMovimento").Value, Layout30(8).PosIni, Layout30(8).Tamanho)) = 2 Or _
                            Val(Mid(rs("RegMovimento").Value, Layout30(8).PosIni, Layout30(8).Tamanho)) = 3 Or _
                            Val(Mid(rs("RegMovimento").Value, Layout30(8).PosIni, Layout30(8).Tamanho)) = 4 Or _
                            Val(Mid(rs("RegMovimento").Value, Layout30(8).PosIni, Layout30(8).Tamanho)) = 5 Or _
                            Val(Mid(rs("RegMovimento").Value, Layout30(8).PosIni, Layout30(8).Tamanho)) = 6 Or _
                            Val(Mid(rs("RegMovimento").Value, Layout30(8).PosIni, Layout30(8).Tamanho)) = 7 Then

                            If vlDifValorRec > 0 Then
                                ' Fields 2 to 9 are copied at their Layout30 positions, but the
                                ' key passed below is cut back out with Layout32 positions. The
                                ' widths appended here must therefore line up with Layout32.
                                glbItemSelect = "32"   '01
                                glbItemSelect = glbItemSelect & Mid(RegistroRetificador, Layout30(2).PosIni, Layout30(2).Tamanho) '02
                                glbItemSelect = glbItemSelect & Mid(RegistroRetificador, Layout30(3).PosIni, Layout30(3).Tamanho) '03
                                glbItemSelect = glbItemSelect & Mid(RegistroRetificador, Layout30(4).PosIni, Layout30(4).Tamanho) '04
                                glbItemSelect = glbItemSelect & Mid(RegistroRetificador, Layout30(5).PosIni, Layout30(5).Tamanho) '05
                                glbItemSelect = glbItemSelect & Mid(RegistroRetificador, Layout30(6).PosIni, Layout30(6).Tamanho) '06
                                glbItemSelect = glbItemSelect & Mid(RegistroRetificador, Layout30(7).PosIni, Layout30(7).Tamanho) '07
                                glbItemSelect = glbItemSelect & Mid(RegistroRetificador, Layout30(8).PosIni, Layout30(8).Tamanho) '08
                                glbItemSelect = glbItemSelect & Mid(RegistroRetificador, Layout30(9).PosIni, Layout30(9).Tamanho) '09
                                glbItemSelect = glbItemSelect & Space(Layout32(10).Tamanho)    '10
                                glbItemSelect = glbItemSelect & Space(Layout32(11).Tamanho)    '11
                                glbItemSelect = glbItemSelect & "C"    '12
                                glbItemSelect = glbItemSelect & Space(Layout32(13).Tamanho)    '13
                                glbItemSelect = glbItemSelect & "*"    '14

                                ' The key for the new line joins Layout32 fields 2, 3, 4, 5, 10
                                ' and 11 of the assembled text. Fields 10 and 11 are the blanks
                                ' appended above.
                                GravaMovimento(32, _
                                               rs("cdMatricula").Value, _
                                               rs("Sqcontrato").Value, _
                                               Mid(glbItemSelect, Layout32(2).PosIni, Layout32(2).Tamanho) & _
                                               Mid(glbItemSelect, Layout32(3).PosIni, Layout32(3).Tamanho) & _
                                               Mid(glbItemSelect, Layout32(4).PosIni, Layout32(4).Tamanho) & _
                                               Mid(glbItemSelect, Layout32(5).PosIni, Layout32(5).Tamanho) & _
                                               Mid(glbItemSelect, Layout32(10).PosIni, Layout32(10).Tamanho) & _
                                               Mid(glbItemSelect, Layout32(11).PosIni, Layout32(11).Tamanho), _
                                               glbItemSelect, _
                                               0, _
                                               0)

                                tpRegistro = 0
                            Else
                                tpRegistro = 0
                            End If
                        Else
                            tpRegistro = 1
                        End If
                    Else
                        tpRegistro = 9
                    End If
                Else
                    If Val(Mid(rs("RegMovimento").Value, Layout30(8).PosIni, Layout30(8).Tamanho)) = 1 Or _
                        Val(Mid(rs("RegMovimento").Value, Layout30(8).PosIni, Layout30(8).Tamanho)) = 2 Or _
                        Val(Mid(rs("RegMovimento").Value, Layout30(8).PosIni, Layout30(8).Tamanho)) = 3 Or _
                        Val(Mid(rs("RegMovimento").Value, Layout30(8).PosIni, Layout30(8).Tamanho)) = 4 Or _
                        Val(Mid(rs("RegMovimento").Value, Layout30(8).PosIni, Layout30(8).Tamanho)) = 5 Or _
                        Val(Mid(rs("RegMovimento").Value, Layout30(8).PosIni, Layout30(8).Tamanho)) = 6 Or _
                        Val(Mid(rs("RegMovimento").Value, Layout30(8).PosIni, Layout30(8).Tamanho)) = 7 Then
                        tpRegistro = 0
                    Else
                        tpRegistro = 1
                    End If
                End If
' Both the FGTS-mark jump and the normal path converge here to apply the 13th-salary remapping and
' the updates.
Retificacao:

                ' In the 13th-salary competence, modality 0 becomes 1, and 100 or 107 become 101;
                ' other values, including 9, pass through unchanged.
                If chkCompetencia13.Value Then
                    Select Case tpRegistro
                        Case 0
                            tpRegistro = 1
                        Case 100
                            tpRegistro = 101
                        Case 107
                            tpRegistro = 101
                    End Select
                End If

                ' The stored line is replaced only when a rewritten record was produced. Rows with
                ' no rule 1 difference keep their cdRegistro and get only the modality update
                ' below.
                If Trim(RegistroRetificador) <> "" Then
                    glbSQL = "UPDATE SEFIPMovimento SET"
                    glbSQL = glbSQL & " cdRegistro = " & Chr(34) & RegistroRetificador & Chr(34) & ","
                    glbSQL = glbSQL & " cdModalidade = " & tpRegistro
                    glbSQL = glbSQL & " WHERE fk_sefip_historico_Competencia = " & glffk_SEFIP_Historico_Competencia
                    glbSQL = glbSQL & " AND SEFIPMovimento.tpRegistro = " & rs("tpRegistro").Value
                    glbSQL = glbSQL & " AND SEFIPMovimento.cdChave = " & Chr(34) & rs("cdChave").Value & Chr(34)
                    glbSQL = glbSQL & " AND SEFIPMovimento.cdMatricula = " & rs("cdMatricula").Value
                    glbSQL = glbSQL & " AND SEFIPMovimento.sqContrato = " & rs("Sqcontrato").Value

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                          glbDatabaseEmpresaODBC, _
                                          CType(4, TipoRecordset), _
                                          glbPlataforma) Then
                        GoTo SAIDA
                    End If
                End If

                ' The modality is then spread to every type 13, 14, 30 and 32 row of the same
                ' registration and contract in the competence. The last type 30 row processed for
                ' that pair therefore decides their value.
                glbSQL = "UPDATE SEFIPMovimento SET"
                glbSQL = glbSQL & " cdModalidade = " & tpRegistro
                glbSQL = glbSQL & " WHERE fk_sefip_historico_Competencia = " & _
                         glffk_SEFIP_Historico_Competencia & _
                         " AND SEFIPMovimento.tpRegistro IN(13,14,30,32)"
                glbSQL = glbSQL & " AND SEFIPMovimento.cdMatricula = " & rs("cdMatricula").Value
                glbSQL = glbSQL & " AND SEFIPMovimento.sqContrato = " & rs("Sqcontrato").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, _
                                      CType(4, TipoRecordset), _
                                      glbPlataforma) Then
                    GoTo SAIDA
                End If
            End If

            rs.MoveNext()
        End While

        rs.Close()

        ' Reaching this line means every row was processed without a failed statement, which is
        ' the only path that returns True after the early check.
        VerificaRetificacao = True

SAIDA:
        Exit Function
TrataErro:
        ' A trapped runtime error shows a fixed message and leaves the function with whatever
        ' result was set last.
        supSMsgBox("Erro na Verificação das Modalidades", vbOKOnly + vbCritical)
        GoTo SAIDA
    End Function


    ''' <summary>
    ''' For collection codes 903 to 911 (906 excluded), the FGTS choice, its date and the
    ''' installment choice are all cleared. The installment combo keeps a value only for the four
    ''' installment codes.
    ''' </summary>
    Public Sub cboInParcelamento_Enter()

        On Error GoTo TrataErro

        Select Case Val(MskCdRecolhimento.Text)
            Case 903, 904, 905, 907, 908, 909, 910, 911
                CboInRecolhimentoFgts.ListIndex = -1
                MskDtRecFGTS.Clear()
                cboInParcelamento.ListIndex = -1
                supVoltaCampo(CboinRecolhimentoPrevSocial)
                Exit Sub
        End Select

        Select Case Val(MskCdRecolhimento.Text)
            Case 307, 317, 327, 337    '-> parcelamento notificação
                ' Defaults to the first entry only when nothing is selected, so an earlier choice
                ' survives re-entry.
                If cboInParcelamento.ListIndex = -1 Then
                    cboInParcelamento.ListIndex = 0
                End If
            Case Else
                supVoltaCampo(CboinRecolhimentoPrevSocial)
        End Select

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
    End Sub
    Public Sub cboInParcelamento_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        On Error GoTo TrataErro

        ' Key code 113 is F2; it is turned into F4, which drops down the list of a standard combo
        ' box.
        If KeyCode = 113 Then modRotinas.SendKeys("{F4}", False)

        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub cboInParcelamento_Leave()

        On Error GoTo TrataErro

        ' When supValidaCampo rejects the field, the handler stops without clearing anything.
        If supValidaCampo(Me.cboInParcelamento) = False Then
            Exit Sub
        End If

        ' Leaving the field under any code other than the four installment codes discards the
        ' installment selection.
        Select Case Val(MskCdRecolhimento.Text)
            Case 307, 317, 327, 337    '-> parcelamento notificação
            Case Else
                cboInParcelamento.ListIndex = -1
                supVoltaCampo(CboinRecolhimentoPrevSocial)
        End Select

        ' Text that matches no list entry leaves the combo with no selected index.
        If cboInParcelamento.Text = "" Then cboInParcelamento.ListIndex = -1

        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub CboInRecolhimentoFgts_Enter()

        On Error GoTo TrataErro

        ' With calculation type 6, the FGTS collection, its date and the installment fields are
        ' emptied, just as they are for the 903 to 911 codes.
        If locTpCalculo = 6 Then
            CboInRecolhimentoFgts.ListIndex = -1
            MskDtRecFGTS.Clear()
            cboInParcelamento.ListIndex = -1
            supVoltaCampo(CboinRecolhimentoPrevSocial)
            Exit Sub
        End If

        Select Case Val(MskCdRecolhimento.Text)
            Case 903, 904, 905, 907, 908, 909, 910, 911
                CboInRecolhimentoFgts.ListIndex = -1
                MskDtRecFGTS.Clear()
                cboInParcelamento.ListIndex = -1
                supVoltaCampo(CboinRecolhimentoPrevSocial)
                Exit Sub
        End Select

        Select Case Val(MskCdRecolhimento.Text)
            ' The installment codes force FGTS entry 1 and social-security entry 2, enable the
            ' installment combo and the FGTS date, and move on to the date.
            Case 307, 317, 327, 337    '-> parcelamento notificação
                cboInParcelamento.Enabled = True
                Label5_003.Enabled = True
                MskDtRecFGTS.Enabled = True

                CboInRecolhimentoFgts.ListIndex = 1
                CboinRecolhimentoPrevSocial.ListIndex = 2

                supVoltaCampo(MskDtRecFGTS)
            Case Else
                ' Other codes default to the first entry only when nothing is chosen yet.
                If CboInRecolhimentoFgts.ListIndex = -1 Then
                    CboInRecolhimentoFgts.ListIndex = 0
                End If
        End Select

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
    End Sub
    Public Sub CboInRecolhimentoFgts_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        On Error GoTo TrataErro

        If KeyCode = 113 Then modRotinas.SendKeys("{F4}", False)
        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub CboInRecolhimentoFgts_Leave()

        On Error GoTo TrataErro

        If supValidaCampo(Me.CboInRecolhimentoFgts) = False Then
            Exit Sub
        End If

        If CboInRecolhimentoFgts.Text = "" Then CboInRecolhimentoFgts.ListIndex = -1

        ' Entry 1 needs an FGTS date, so the date field is enabled and is revisited while empty.
        If CboInRecolhimentoFgts.ListIndex = 1 Then
            MskDtRecFGTS.Enabled = True
            If MskDtRecFGTS.Text = "" Then
                supVoltaCampo(MskDtRecFGTS)
            End If
        Else
            Select Case Val(MskCdRecolhimento.Text)
                Case 307, 317, 327, 337    '-> parcelamento notificação
                ' For any other choice the date is disabled and cleared, except under the
                ' installment codes, whose date was enabled on entering the FGTS combo.
                Case Else
                    MskDtRecFGTS.Enabled = False
                    MskDtRecFGTS.Clear()
            End Select
        End If

        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub CboinRecolhimentoPrevSocial_Enter()
        On Error GoTo TrataErro

        ' Day 01 is prefixed to the month/year competence so it parses as a date. Any competence
        ' before the fixed cutoff forces entry 2 and clears the social-security date.
        If VB6Methods.CDate6("01/" & Me.mskdtCompetencia.FormattedText) < VB6Methods.CDate6("01/10/1998") Then
            CboinRecolhimentoPrevSocial.ListIndex = 2
            MskDtRecPrevSocial.Clear()
            Exit Sub
        End If

        Select Case Val(MskCdRecolhimento.Text)
            ' These codes are "not collected on time" cases, so entry 2 is forced and the date
            ' cleared. Other codes default to the first entry only when none is selected.
            Case 145, 317, 337, 345, 640, 660, 911  ' Não recolhimento em época própria
                CboinRecolhimentoPrevSocial.ListIndex = 2
                MskDtRecPrevSocial.Clear()
            Case Else
                If CboinRecolhimentoPrevSocial.ListIndex = -1 Then
                    CboinRecolhimentoPrevSocial.ListIndex = 0
                End If
        End Select

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
    End Sub
End Class
