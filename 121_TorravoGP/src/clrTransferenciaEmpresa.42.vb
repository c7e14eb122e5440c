' Translates codes between two companies through correspondence tables and checks the destination
' company's database before records are written there. Each Verifica…Corr lookup takes a code and
' scans a matching glf…Corr array. The arrays hold rows typed into the grids, and the lookup
' returns the replacement code from that row, or the input unchanged when no row applies.
' VerificaTabelas picks which grid is shown for the table chosen in cboTabelas and sizes it from
' that array. Every lookup loop uses the glfX counter, which is not declared locally. The Vale
' Geral flags decide which columns a line or period lookup returns.
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class clrTransferenciaEmpresa
    Inherits SUControlador

    ''' <summary>
    ''' Filter name field; VerificaTabelas disables it together with mskcdFiltro once a table is
    ''' chosen.
    ''' </summary>
    Public WithEvents txtnmFiltro As ISUMask

    Private Function VerificaLinhaPeriodoCorr(PData As String, PEmpresa As Int16, pLinha As Int16, PPeriodo As Int16, PLotacao As String) As String
        VerificaLinhaPeriodoCorr = PData & "@" & CStr(PEmpresa) & "@" & CStr(pLinha) & "@" & CStr(PPeriodo) & "@" & PLotacao
        ' The loop does not stop at the first match, so a later matching row overwrites an earlier
        ' one.
        For glfX = 1 To VB6ArrayMethods.UBound6(glfPeriodoCorr, 1)
            If glfPeriodoCorr(glfX).campo1 = PData And Val(glfPeriodoCorr(glfX).campo2) = PEmpresa And Val(glfPeriodoCorr(glfX).campo3) = pLinha And Val(glfPeriodoCorr(glfX).campo4) = PPeriodo Then
                ' When glfInstalaValeGeralDestino is set, the last segment is always a single
                ' space. Otherwise it is campo10.
                If glfInstalaValeGeral Then
                    If glfInstalaValeGeralDestino Then
                        VerificaLinhaPeriodoCorr = glfPeriodoCorr(glfX).campo6 & "@" & Val(glfPeriodoCorr(glfX).campo7) & "@" & Val(glfPeriodoCorr(glfX).campo8) & "@" & Val(glfPeriodoCorr(glfX).campo9) & "@" & Space(1)
                    Else
                        VerificaLinhaPeriodoCorr = glfPeriodoCorr(glfX).campo6 & "@" & Val(glfPeriodoCorr(glfX).campo7) & "@" & Val(glfPeriodoCorr(glfX).campo8) & "@" & Val(glfPeriodoCorr(glfX).campo9) & "@" & Val(glfPeriodoCorr(glfX).campo10)
                    End If
                Else
                    ' With glfInstalaValeGeral off and the destination flag off, a row applies
                    ' only if its campo5 matches the requested lotação.
                    If glfInstalaValeGeralDestino Then
                        VerificaLinhaPeriodoCorr = glfPeriodoCorr(glfX).campo6 & "@" & Val(glfPeriodoCorr(glfX).campo7) & "@" & Val(glfPeriodoCorr(glfX).campo8) & "@" & Val(glfPeriodoCorr(glfX).campo9) & "@" & Space(1)
                    ElseIf Val(glfPeriodoCorr(glfX).campo5) = PLotacao Then
                        VerificaLinhaPeriodoCorr = glfPeriodoCorr(glfX).campo6 & "@" & Val(glfPeriodoCorr(glfX).campo7) & "@" & Val(glfPeriodoCorr(glfX).campo8) & "@" & Val(glfPeriodoCorr(glfX).campo9) & "@" & Val(glfPeriodoCorr(glfX).campo10)
                    End If
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Does the same as the period lookup, keyed on company and line. The default is
    ''' "company@line@lotação". A match returns campo4@campo5@ followed by campo6 or a space, by the
    ''' same flag rules. The last matching row wins.
    ''' </summary>
    Private Function VerificaLinhaTransporteCorr(PEmpresa As Int16, pLinha As Int16, PLotacao As String) As String
        VerificaLinhaTransporteCorr = CStr(PEmpresa) & "@" & CStr(pLinha) & "@" & PLotacao
        For glfX = 1 To VB6ArrayMethods.UBound6(glfLinhaCorr, 1)
            If Val(glfLinhaCorr(glfX).campo1) = PEmpresa And Val(glfLinhaCorr(glfX).campo2) = pLinha Then
                If glfInstalaValeGeral Then
                    If glfInstalaValeGeralDestino Then
                        VerificaLinhaTransporteCorr = Val(glfLinhaCorr(glfX).campo4) & "@" & Val(glfLinhaCorr(glfX).campo5) & "@" & Space(1)
                    Else
                        VerificaLinhaTransporteCorr = Val(glfLinhaCorr(glfX).campo4) & "@" & Val(glfLinhaCorr(glfX).campo5) & "@" & Val(glfLinhaCorr(glfX).campo6)
                    End If
                Else
                    If glfInstalaValeGeralDestino Then
                        VerificaLinhaTransporteCorr = Val(glfLinhaCorr(glfX).campo4) & "@" & Val(glfLinhaCorr(glfX).campo5) & "@" & Space(1)
                    ElseIf glfLinhaCorr(glfX).campo3 = PLotacao Then
                        VerificaLinhaTransporteCorr = Val(glfLinhaCorr(glfX).campo4) & "@" & Val(glfLinhaCorr(glfX).campo5) & "@" & Val(glfLinhaCorr(glfX).campo6)
                    End If
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Returns the mapped local code from campo3 of the last row whose campo1 equals PLocal. A zero
    ''' or non-numeric campo3 leaves the input code in place.
    ''' </summary>
    Private Function VerificaLocalCorr(PLocal As Int16) As Int16
        VerificaLocalCorr = PLocal
        For glfX = 1 To VB6ArrayMethods.UBound6(glfLocalCorr, 1)
            If glfLocalCorr(glfX).campo1 = PLocal Then
                If Val(glfLocalCorr(glfX).campo3) > 0 Then
                    VerificaLocalCorr = Val(glfLocalCorr(glfX).campo3)
                End If
            End If
        Next glfX
    End Function

    ''' <summary>
    ''' Maps a street code keyed by country, state, city and street, returning campo9 when it is
    ''' positive and the input otherwise.
    ''' </summary>
    Private Function VerificaLogradouroCorr(PPais As Int16, PUF As Int16, pCidade As Double, PLogradouro As Int16) As Int16
        VerificaLogradouroCorr = PLogradouro
        For glfX = 1 To VB6ArrayMethods.UBound6(glfLogradCorr, 1)
            If glfLogradCorr(glfX).campo1 = PPais And glfLogradCorr(glfX).campo2 = PUF And PPais And glfLogradCorr(glfX).campo3 = pCidade And PPais And glfLogradCorr(glfX).campo4 = PLogradouro Then
                If Val(glfLogradCorr(glfX).campo9) > 0 Then
                    VerificaLogradouroCorr = Val(glfLogradCorr(glfX).campo9)
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Looks up the registration number in the destination company's Funcionario table. When the
    ''' query cannot be opened the result is -1. Otherwise EOF is converted to Int16, so True (no
    ''' employee found) becomes -1 and an existing employee gives 0.
    ''' </summary>
    Private Function VerificaMatricula(PMatricula As Int32) As Int16
        Dim lcRst As DAORecordset
        If Not supCreateRecordset("SELECT * FROM Funcionario WHERE cdmatricula = " & PMatricula, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.BD_OPEN_DYNASET, glbPlataforma, lcRst) Then
            VerificaMatricula = -1
        Else
            Try
                VerificaMatricula = lcRst.EOF
            Finally
                ' Runs in Finally so the recordset is closed even if reading EOF throws.
                lcRst.Close()
                lcRst = Nothing
            End Try
        End If
    End Function

    ''' <summary>
    ''' Checks whether another grid row already holds a lotação at a higher or lower level in the
    ''' same branch. It returns a message naming which one, and a message is returned only in that
    ''' case.
    ''' </summary>
    Private Function VerificaNivel(PLotacao As String) As String
        Dim lcRst As DAORecordset
        Dim lcTipo As Int16
        Dim lcNivel As String
        Dim lcOrgEntrada As String

        ' lcNivel is the first level of the masked lotação. Its length bounds the SUBSTRING prefix
        ' in the query and the Mid comparisons below.
        lcNivel = modSULIB.supRetornaNNiveisMascara(PLotacao, 1)
        lcOrgEntrada = modSULIB.supTiraMascara(PLotacao, lcTipo)
        ' Single quotes in the level are doubled before it is placed in the SQL literal.
        If Not supCreateRecordset(String.Format("SELECT * 
            FROM Lotacao 
            WHERE cdOrganograma = {0} 
                AND SUBSTRING(cdLotacao, 1 ,{1}) = '{2}'", glbcdOrganogramaPrincipal, VB6Methods.Len6(lcNivel), Replace(lcNivel, "'", "''")), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BD_OPEN_DYNASET, glbPlataforma, lcRst) Then
            ' If the query cannot be opened, the check reports no conflict.
            VerificaNivel = ""
        Else
            Try
                While Not lcRst.EOF
                    For glfX = 1 To VB6ArrayMethods.UBound6(glfLotacao, 1)
                        ' Compares prefixes of equal length: the grid row's lotação against the
                        ' database lotação re-masked with the main organogram's mask.
                        If Mid(glfLotacao(glfX).campo1, 1, VB6Methods.Len6(lcNivel)) = Mid(modSULIB.supEditaMascara(CStr(lcRst("cdLotacao").Value), ProcuraMascaraLotacao(glbcdOrganogramaPrincipal)), 1, VB6Methods.Len6(lcNivel)) Then
                            ' Skips the grid row currently being edited, so a row is not compared
                            ' with itself.
                            If glfX <> trgLotacao.RowIndex Then
                                ' The level type lcTipo is compared with campo7 of the other row.
                                ' Equal types are not reported.
                                If lcTipo > Val(glfLotacao(glfX).campo7) Then
                                    VerificaNivel = "Nível Superior já Informado"
                                    ' Exit Function inside Try still runs the Finally block, so
                                    ' the recordset is closed on early return.
                                    Exit Function
                                ElseIf lcTipo < Val(glfLotacao(glfX).campo7) Then
                                    VerificaNivel = "Nível Inferior já Informado"
                                    Exit Function
                                End If
                            End If
                        End If
                    Next
                    lcRst.MoveNext()
                End While
            Finally
                lcRst.Close()
                lcRst = Nothing
            End Try
        End If
    End Function

    ''' <summary>
    ''' Reports whether some other Pessoa row carries the same clone key (glfChaveClonePessoa). Not
    ''' EOF converts to -1 when a duplicate exists and 0 when none does. A failed query also gives
    ''' 0.
    ''' </summary>
    Private Function VerificaPessoa(pPessoa As Double) As Int16
        Dim lcRst As DAORecordset
        If Not supCreateRecordset(String.Format("SELECT * 
            FROM Pessoa 
            WHERE cdClone = '{0}' 
                AND cdPessoa <> {1}", Replace(glfChaveClonePessoa, "'", "''"), pPessoa), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.BD_OPEN_DYNASET, glbPlataforma, lcRst) Then
            VerificaPessoa = 0
        Else
            Try
                VerificaPessoa = Not lcRst.EOF
            Finally
                lcRst.Close()
            End Try
        End If
    End Function

    ''' <summary>
    ''' Returns campo3 of the last matching sindicato row when it is positive, otherwise the input
    ''' code.
    ''' </summary>
    Private Function VerificaSindicatoCorr(PSindicato As Int16) As Int16
        VerificaSindicatoCorr = PSindicato
        For glfX = 1 To VB6ArrayMethods.UBound6(glfSindicatoCorr, 1)
            If glfSindicatoCorr(glfX).campo1 = PSindicato Then
                If Val(glfSindicatoCorr(glfX).campo3) > 0 Then
                    VerificaSindicatoCorr = Val(glfSindicatoCorr(glfX).campo3)
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Configures the screen for the table chosen in cboTabelas. It does nothing while the combo
    ''' text is empty. It checks that the selection option fits the table, shows exactly one
    ''' correspondence grid, and then locks the filter and table choice.
    ''' </summary>
    Private Sub VerificaTabelas()
        If cboTabelas.Text <> "" Then
            chkcarrega.Visible = False
            chkcarrega.Checked = False
            ' Items 5 and 10 (filial and local) are only allowed with the general option selected.
            ' Otherwise focus returns to the combo and nothing else changes.
            If cboTabelas.ListIndex = 5 Or cboTabelas.ListIndex = 10 Then
                If Not OptGeral.Value Then
                    modSULIB.supSMsgBox("Correspondência de Filial e Local não permitida para esta seleção.", 48)
                    modSULIB.supVoltaCampo(cboTabelas)
                    Exit Sub
                End If
            End If
            ' Item 2 needs one of the four selection options. If none is set, the user is sent to
            ' tab 1 and the grids stay as they were.
            If cboTabelas.ListIndex = 2 Then
                If OptGeral.Value Or optLotacao.Value Or OptFilial.Value Or OptMatricula.Value Then
                Else
                    modSULIB.supSMsgBox("Faltou indicar qual é a Seleção!", 48)
                    modRotinasForms.TrocaTab(picTabs, 1)
                    Exit Sub
                End If
            End If
            ' Grid per item: 0 and 11 use trgCorr1, 2 uses trgFaixa, 8 uses trgPeriodo, 9 uses
            ' trgLinhaTrans, and every other listed item uses TrgCorr.
            Select Case cboTabelas.ListIndex
                Case 0, 11
                    trgCorr1.Visible = True
                    trgCorr1.Enabled = True
                    TrgCorr.Visible = False
                    TrgCorr.Enabled = False
                    trgFaixa.Visible = False
                    trgFaixa.Enabled = False
                    trgLinhaTrans.Visible = False
                    trgLinhaTrans.Enabled = False
                    trgPeriodo.Visible = False
                    trgPeriodo.Enabled = False
                    ' An empty array gets a new row first, so the Rows value read from the upper
                    ' bound afterwards is at least the added row.
                    If VB6ArrayMethods.UBound6(glfBairroCorr, 1) < 1 Then
                        IncluiNovaLinhaCorr()
                    End If
                    ' Items 11 and 0 share trgCorr1. Only the two header captions and the source
                    ' array of the row count differ.
                    Select Case cboTabelas.ListIndex
                        Case 11
                            trgCorr1.Column(4).Header = "Lograd."
                            trgCorr1.Column(9).Header = "Lograd."
                            trgCorr1.Rows = VB6ArrayMethods.UBound6(glfLogradCorr, 1)
                        Case Else
                            trgPeriodo.Enabled = False
                            trgCorr1.Column(4).Header = "Bairro"
                            trgCorr1.Column(9).Header = "Bairro"
                            trgCorr1.Rows = VB6ArrayMethods.UBound6(glfBairroCorr, 1)
                    End Select

                    ' Selects and scrolls to the last row so the user continues editing at the end
                    ' of the list.
                    trgCorr1.RowIndex = trgCorr1.Rows
                    supTGPosicionaUltimaLinha(trgCorr1)
                    trgCorr1.Refresh(0)

                ' Every item here shares TrgCorr. The inner Select only picks which array supplies
                ' the row count, adding a first row when that array is empty.
                Case 1, 3, 4, 5, 6, 7, 10, 12, 13, 14, 15
                    TrgCorr.Visible = True
                    TrgCorr.Enabled = True
                    trgCorr1.Visible = False
                    trgCorr1.Enabled = False
                    trgFaixa.Visible = False
                    trgFaixa.Enabled = False
                    trgLinhaTrans.Visible = False
                    trgLinhaTrans.Enabled = False
                    trgPeriodo.Visible = False
                    trgPeriodo.Enabled = False
                    Select Case cboTabelas.ListIndex
                        Case 1
                            If VB6ArrayMethods.UBound6(glfEscalaCorr, 1) < 1 Then
                                IncluiNovaLinhaCorr()
                            End If
                            TrgCorr.Rows = VB6ArrayMethods.UBound6(glfEscalaCorr, 1)
                        Case 3
                            If VB6ArrayMethods.UBound6(glfTempoCorr, 1) < 1 Then
                                IncluiNovaLinhaCorr()
                            End If
                            TrgCorr.Rows = VB6ArrayMethods.UBound6(glfTempoCorr, 1)
                        Case 4
                            If VB6ArrayMethods.UBound6(glfFaltaCorr, 1) < 1 Then
                                IncluiNovaLinhaCorr()
                            End If
                            TrgCorr.Rows = VB6ArrayMethods.UBound6(glfFaltaCorr, 1)
                        Case 5
                            If VB6ArrayMethods.UBound6(glfFilialCorr, 1) < 1 Then
                                IncluiNovaLinhaCorr()
                            End If
                            TrgCorr.Rows = VB6ArrayMethods.UBound6(glfFilialCorr, 1)
                        Case 6
                            If VB6ArrayMethods.UBound6(glfFundoCorr, 1) < 1 Then
                                IncluiNovaLinhaCorr()
                            End If
                            TrgCorr.Rows = VB6ArrayMethods.UBound6(glfFundoCorr, 1)
                        Case 7
                            If VB6ArrayMethods.UBound6(glfHorarioCorr, 1) < 1 Then
                                IncluiNovaLinhaCorr()
                            End If
                            TrgCorr.Rows = VB6ArrayMethods.UBound6(glfHorarioCorr, 1)
                        Case 10
                            If VB6ArrayMethods.UBound6(glfLocalCorr, 1) < 1 Then
                                IncluiNovaLinhaCorr()
                            End If
                            TrgCorr.Rows = VB6ArrayMethods.UBound6(glfLocalCorr, 1)
                        Case 12
                            If VB6ArrayMethods.UBound6(glfSindicatoCorr, 1) < 1 Then
                                IncluiNovaLinhaCorr()
                            End If
                            TrgCorr.Rows = VB6ArrayMethods.UBound6(glfSindicatoCorr, 1)
                        Case 13
                            If VB6ArrayMethods.UBound6(glfTipoFeriasCorr, 1) < 1 Then
                                IncluiNovaLinhaCorr()
                            End If
                            TrgCorr.Rows = VB6ArrayMethods.UBound6(glfTipoFeriasCorr, 1)
                        Case 14
                            If VB6ArrayMethods.UBound6(glfVinculoEmprCorr, 1) < 1 Then
                                IncluiNovaLinhaCorr()
                            End If
                            TrgCorr.Rows = VB6ArrayMethods.UBound6(glfVinculoEmprCorr, 1)
                        Case 15
                            If VB6ArrayMethods.UBound6(glfVerbaCorr, 1) < 1 Then
                                IncluiNovaLinhaCorr()
                            End If
                            TrgCorr.Rows = VB6ArrayMethods.UBound6(glfVerbaCorr, 1)
                    End Select

                    TrgCorr.RowIndex = TrgCorr.Rows
                    TrgCorr.Refresh(0)
                    supTGPosicionaUltimaLinha(TrgCorr)
                ' The range grid uses its own IncluiNovaLinhaFaixa and is the only case that shows
                ' chkcarrega.
                Case 2
                    TrgCorr.Visible = False
                    TrgCorr.Enabled = False
                    trgCorr1.Visible = False
                    trgCorr1.Enabled = False
                    trgFaixa.Visible = True
                    trgFaixa.Enabled = True
                    trgLinhaTrans.Visible = False
                    trgLinhaTrans.Enabled = False
                    trgPeriodo.Visible = False
                    trgPeriodo.Enabled = False
                    If VB6ArrayMethods.UBound6(glfFaixaCorr, 1) < 1 Then
                        IncluiNovaLinhaFaixa()
                    End If
                    trgFaixa.Rows = VB6ArrayMethods.UBound6(glfFaixaCorr, 1)
                    trgFaixa.RowIndex = trgFaixa.Rows
                    trgFaixa.Refresh(0)
                    supTGPosicionaUltimaLinha(trgFaixa)
                    chkcarrega.Visible = True
                    ' Focus moves to chkcarrega only if it can take it.
                    If chkcarrega.Visible = True And chkcarrega.Enabled = True Then
                        modSULIB.supVoltaCampo(chkcarrega)
                    End If
                ' Periods use trgPeriodo, whose rows come from glfPeriodoCorr, the same array read
                ' by VerificaLinhaPeriodoCorr.
                Case 8
                    TrgCorr.Visible = False
                    TrgCorr.Enabled = False
                    trgCorr1.Visible = False
                    trgCorr1.Enabled = False
                    trgFaixa.Visible = False
                    trgFaixa.Enabled = False
                    trgLinhaTrans.Visible = False
                    trgLinhaTrans.Enabled = False
                    trgPeriodo.Visible = True
                    trgPeriodo.Enabled = True

                    If VB6ArrayMethods.UBound6(glfPeriodoCorr, 1) < 1 Then
                        IncluiNovaLinhaCorr()
                    End If

                    trgPeriodo.Rows = VB6ArrayMethods.UBound6(glfPeriodoCorr, 1)

                    trgPeriodo.RowIndex = trgPeriodo.Rows
                    supTGPosicionaUltimaLinha(trgPeriodo)
                    trgPeriodo.Refresh(0)
                ' Transport lines use trgLinhaTrans over glfLinhaCorr, the array read by
                ' VerificaLinhaTransporteCorr.
                Case 9
                    TrgCorr.Visible = False
                    TrgCorr.Enabled = False
                    trgCorr1.Visible = False
                    trgCorr1.Enabled = False
                    trgFaixa.Visible = False
                    trgFaixa.Enabled = False
                    trgPeriodo.Visible = False
                    trgPeriodo.Enabled = False
                    trgLinhaTrans.Visible = True
                    trgLinhaTrans.Enabled = True

                    If VB6ArrayMethods.UBound6(glfLinhaCorr, 1) < 1 Then
                        IncluiNovaLinhaCorr()
                    End If

                    trgLinhaTrans.Rows = VB6ArrayMethods.UBound6(glfLinhaCorr, 1)

                    trgLinhaTrans.RowIndex = trgLinhaTrans.Rows
                    supTGPosicionaUltimaLinha(trgLinhaTrans)
                    trgLinhaTrans.Refresh(0)
            End Select
            ' After a table is chosen, the filter and table choice are locked and saving the
            ' filter becomes possible.
            mskcdFiltro.Enabled = False
            txtnmFiltro.Enabled = False
            cboTabelas.Enabled = False
            chkGravaFiltro.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Returns campo3 of the last matching tempo row when it is positive, otherwise the input code.
    ''' </summary>
    Private Function VerificaTempoCorr(PTempo As Int16) As Int16
        VerificaTempoCorr = PTempo
        For glfX = 1 To VB6ArrayMethods.UBound6(glfTempoCorr, 1)
            If glfTempoCorr(glfX).campo1 = PTempo Then
                If Val(glfTempoCorr(glfX).campo3) > 0 Then
                    VerificaTempoCorr = Val(glfTempoCorr(glfX).campo3)
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Unlike the local, tempo and sindicato lookups, this one returns at the first matching row
    ''' with a positive campo3. With rows (10,…,7) and (10,…,9), verba 10 maps to 7, not 9.
    ''' </summary>
    Private Function VerificaVerbaCorr(PVerba As Int16) As Int16
        VerificaVerbaCorr = PVerba
        For glfX = 1 To VB6ArrayMethods.UBound6(glfVerbaCorr, 1)
            With glfVerbaCorr(glfX)
                If .campo1 = PVerba Then
                    If Val(.campo3) > 0 Then
                        VerificaVerbaCorr = Val(.campo3)
                        Exit Function
                    End If
                End If
            End With
        Next
    End Function

    ''' <summary>
    ''' Maps an employment-link code to the first positive campo3 among rows whose campo1 matches.
    ''' The input is returned when none applies.
    ''' </summary>
    Private Function VerificaVinculoCorr(PVinculo As Int16) As Int16
        VerificaVinculoCorr = PVinculo
        For glfX = 1 To VB6ArrayMethods.UBound6(glfVinculoEmprCorr, 1)
            With glfVinculoEmprCorr(glfX)
                If .campo1 = PVinculo Then
                    If Val(.campo3) > 0 Then
                        VerificaVinculoCorr = Val(.campo3)
                        Exit Function
                    End If
                End If
            End With
        Next
    End Function

End Class
