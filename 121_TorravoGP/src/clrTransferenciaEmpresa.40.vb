' Validates grid entries and maps codes for a screen that transfers data from an origin company to
' a destination company. Valida_UF and Valida_Verbas check a value typed into a grid cell against
' lookups. They set Cancel to reject the edit, or store the value in the row's array entry and
' refresh the grid. VerificaBairroCorr and VerificaEscalaCorr turn an origin code into the
' destination code held in correspondence arrays, falling back to the input.
' VerificaCalculoFechadoTrans reads the calculation-enablement record for the reference date in
' the origin and then the destination database, and returns -1 when either one blocks the
' transfer.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports GP.Comum
Imports SUControls

Partial Public Class clrTransferenciaEmpresa
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' The table chosen in cboTabelas picks the array: index 0 uses glfBairroCorr and index 11 uses
    ''' glfLogradCorr. Column 2 pairs the state with the country in campo1, and column 7 pairs it
    ''' with the country in campo6. Setting Cancel rejects the edit.
    ''' </summary>
    Private Sub Valida_UF(Row As Integer, Col As Int16, Value As String, ByRef Cancel As Boolean)

        Try

            Select Case cboTabelas.ListIndex
                Case 0
                    Select Case Col
                        Case 2
                            ' An empty entry leaves Cancel false and stores nothing, so the row
                            ' keeps its previous state code.
                            If Value = "" Then
                                Exit Sub
                            End If
                            ' Val of a blank or non-numeric country gives 0, so a state can't be
                            ' checked until the country column is filled.
                            If Val(glfBairroCorr(Row).campo1) = 0 Then
                                SULibrary.modSULIB.supSMsgBox("País deve ser Informado!", 48)
                                Cancel = True
                                Exit Sub
                            End If
                            ' ProcuraUF returns the name for the country/state pair, and an empty
                            ' result means the pair is not registered. The name is left in the
                            ' shared glfNome.
                            glfNome = modComum.ProcuraUF(glfBairroCorr(Row).campo1, Value)
                            If glfNome = "" Then
                                SULibrary.modSULIB.supSMsgBox("UF não Cadastrada!", 48)
                                Cancel = True
                                Exit Sub
                            Else
                                glfBairroCorr(Row).campo2 = Value
                                ' Refreshing redraws the grid so the stored code shows.
                                trgCorr1.Refresh(0)
                            End If
                        ' Column 7 repeats the same checks for the second country/state pair,
                        ' campo6 and campo7.
                        Case 7
                            If Value = "" Then
                                Exit Sub
                            End If
                            If Val(glfBairroCorr(Row).campo6) = 0 Then
                                SULibrary.modSULIB.supSMsgBox("País deve ser Informado!", 48)
                                Cancel = True
                                Exit Sub
                            End If
                            glfNome = modComum.ProcuraUF(glfBairroCorr(Row).campo6, Value)
                            If glfNome = "" Then
                                SULibrary.modSULIB.supSMsgBox("UF não Cadastrada!", 48)
                                Cancel = True
                                Exit Sub
                            Else
                                glfBairroCorr(Row).campo7 = Value
                                trgCorr1.Refresh(0)
                            End If
                    End Select

                ' Index 11 applies the same rules to glfLogradCorr, again for columns 2 and 7.
                Case 11
                    Select Case Col
                        Case 2
                            If Value = "" Then
                                Exit Sub
                            End If
                            If Val(glfLogradCorr(Row).campo1) = 0 Then
                                SULibrary.modSULIB.supSMsgBox("País deve ser Informado!", 48)
                                Cancel = True
                                Exit Sub
                            End If
                            glfNome = modComum.ProcuraUF(glfLogradCorr(Row).campo1, Value)
                            If glfNome = "" Then
                                SULibrary.modSULIB.supSMsgBox("UF não Cadastrada!", 48)
                                Cancel = True
                                Exit Sub
                            Else
                                glfLogradCorr(Row).campo2 = Value
                                trgCorr1.Refresh(0)
                            End If
                        Case 7
                            If Value = "" Then
                                Exit Sub
                            End If
                            If Val(glfLogradCorr(Row).campo6) = 0 Then
                                SULibrary.modSULIB.supSMsgBox("País deve ser Informado!", 48)
                                Cancel = True
                                Exit Sub
                            End If
                            glfNome = modComum.ProcuraUF(glfLogradCorr(Row).campo6, Value)
                            If glfNome = "" Then
                                SULibrary.modSULIB.supSMsgBox("UF não Cadastrada!", 48)
                                Cancel = True
                                Exit Sub
                            Else
                                glfLogradCorr(Row).campo7 = Value
                                trgCorr1.Refresh(0)
                            End If
                    End Select

            End Select

        Catch exErr As Exception

            ' Any exception goes to supTrataErro, and Cancel keeps whatever value it had at that
            ' moment.
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    '=========
    Private Sub Valida_Verbas(Row As Integer, Col As Int16, Value As String, ByRef Cancel As Boolean)
        ' Column 1 takes the origin pay-item code and column 3 the destination one. Re-entering
        ' the value already stored exits at once, with no lookups.
        Try

            Select Case Col
                Case 1
                    If glfVerbaCorr(Row).campo1 = Value Then
                        Exit Sub
                    End If
                    ' Only a code with Val above 0 is looked up. A zero, blank or non-numeric
                    ' entry is accepted without being stored.
                    If Val(Value) > 0 Then
                        ' The description is written to campo2 before the checks, so a rejected
                        ' code still leaves its lookup result (possibly empty) in campo2 while
                        ' campo1 is unchanged.
                        glfVerbaCorr(Row).campo2 = modComum.Procuraverba(Value, "")
                        If glfVerbaCorr(Row).campo2 = "" Then
                            SULibrary.modSULIB.supSMsgBox("Verba não cadastrada!", 48)
                            Cancel = True
                            Exit Sub
                        Else
                            ' The duplicate scan compares codes numerically across rows 1 to the
                            ' upper bound, skipping the edited row. As a result, "010" typed on
                            ' one row clashes with "10" on another.
                            For i As Integer = 1 To VB6ArrayMethods.UBound6(glfVerbaCorr, 1)
                                If glfVerbaCorr(i).campo1 <> "" Then
                                    If Val(glfVerbaCorr(i).campo1) = Val(Value) And i <> Row Then
                                        SULibrary.modSULIB.supSMsgBox("Verba já informada!", 48)
                                        Cancel = True
                                        Exit Sub
                                    End If
                                End If
                            Next
                            ' campo5 keeps the origin category. Column 3 later requires the
                            ' destination code's category to equal it.
                            glfVerbaCorr(Row).campo5 = Pesquisa_Categoria_Verba(Value)
                            glfVerbaCorr(Row).campo1 = Value
                            TrgCorr.Refresh(0)
                        End If
                    End If

                Case 3
                    If glfVerbaCorr(Row).campo3 = Value Then
                        Exit Sub
                    End If
                    If Value <> "" Then
                        ' glfCdLocalOrigemCorr is set from the entry before the lookup, and it
                        ' keeps that value even if the entry is then rejected.
                        glfCdLocalOrigemCorr = Val(Value)
                        glfVerbaCorr(Row).campo4 = ProcuraVerbaDestino(Value)
                        If glfVerbaCorr(Row).campo4 = "" Then
                            SULibrary.modSULIB.supSMsgBox("Verba não cadastrada!", 48)
                            Cancel = True
                            Exit Sub
                        Else
                            ' The category comparison uses whatever campo5 currently holds, which
                            ' is what column 1 stored for this row.
                            If glfVerbaCorr(Row).campo5 <> Pesquisa_Categoria_VerbaCorr(Value) Then
                                SULibrary.modSULIB.supSMsgBox("Categoria da Verba Deve ser Igual!", 48)
                                Cancel = True
                                Exit Sub
                            Else
                                glfVerbaCorr(Row).campo3 = Value
                                TrgCorr.Refresh(0)
                            End If
                        End If
                    End If
            End Select

        Catch exErr As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    '=========
    Private Function VerificaBairroCorr(PPais As Int16, PUF As Int16, pCidade As Double, PBairro As Int16) As Int16
        ' The input is the default result, so a code with no mapping comes back unchanged. Every
        ' row is scanned, and a later matching row with a positive campo9 overrides an earlier
        ' one. For example, PBairro 5 on a matched row whose campo9 is "12" returns 12, but if
        ' campo9 is "0" it returns 5.
        VerificaBairroCorr = PBairro
        For glfX = 1 To VB6ArrayMethods.UBound6(glfBairroCorr, 1)
            If glfBairroCorr(glfX).campo1 = PPais And glfBairroCorr(glfX).campo2 = PUF And PPais And _
                glfBairroCorr(glfX).campo3 = pCidade And PPais And glfBairroCorr(glfX).campo4 = PBairro Then
                If Val(glfBairroCorr(glfX).campo9) > 0 Then
                    VerificaBairroCorr = Val(glfBairroCorr(glfX).campo9)
                End If
            End If
        Next

    End Function

    '=========================================================================================================
    'Verifica a tabela HabilitaCalculo se esta em aberta do tipo Total, caso esteja fechada nao permitira transferir
    'se nao tiver aberta nao bloquea por esta razão
    '=========================================================================================================
    Private Function VerificaCalculoFechadoTrans(pMotraMsg As Boolean) As Int16
        Dim recHabilitacao As VBLibrary.DAORecordset = Nothing
        Dim glfMsgDestino As String

        glfMsgDestino = ""
        ' glbParametro is module-wide state that carries the origin message. It is cleared here
        ' because the final result tests it.
        modComum.glbParametro = ""

        ' The query fetches the records for the reference date, formatted as mm/dd/yyyy. Only the
        ' first row is inspected, and with this order that row is the newest sqHabilitacao of the
        ' lowest tpCalculo.
        If Not supCreateRecordset("SELECT *
            FROM HabilitacaoCalculo
            WHERE HabilitacaoCalculo.dtCompetencia = '" & VB6Methods.Format6(modComum.glbDtRef, "mm/dd/yyyy", 0, 0) & "'
            ORDER BY dtCompetencia
            	,tpCalculo
            	,sqHabilitacao DESC", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, modSUSQL.glbPlataforma, recHabilitacao) Then
            ' If the origin recordset can't be opened, the function returns 0 without checking the
            ' destination.
            VerificaCalculoFechadoTrans = 0
            Exit Function
        End If

        '==========================================================
        'Verifica se esta fechado na empresa Origem
        '==========================================================

        Try
            With recHabilitacao
                If Not .EOF Then
                    If !tpCalculo.Value = 9 AndAlso !inOpcaoFiltragem.Value = "T" Then
                        If !INSITUACAO.Value = "H" Then
                            modComum.glbParametro = "Cálculo Total em Andamento na empresa Origem, Transferência cancelada!"
                            ' GoTo leaves the Try block, but Finally still runs, so the recordset
                            ' is closed before control reaches a1.
                            GoTo a1
                        Else
                            If !INSITUACAO.Value = "C" Then
                                modComum.glbParametro = "Cálculo Total Fechado na empresa Origem, Transferência cancelada!"
                                GoTo a1
                            Else
                                If !INSITUACAO.Value = "I" Then
                                    modComum.glbParametro = "Cálculo Total Interrompido na empresa Origem, Transferência cancelada!"
                                End If
                            End If
                        End If

                    End If
                End If
            End With
        Finally
            recHabilitacao.Close()
        End Try
a1:
        ' The message box appears only when pMotraMsg is True. The return value reflects the
        ' message either way.
        If modComum.glbParametro <> "" Then
            If pMotraMsg = True Then
                SULibrary.modSULIB.supSMsgBox(modComum.glbParametro, 48)
            End If
        End If

        ' If either destination connection is missing, it is opened, unless glfCdEmpresa is 0. In
        ' that case the function returns 0 even when the origin set a message, so an origin "C"
        ' with no destination company returns 0.
        If glfDataBaseEmpresaDestinoODBC Is Nothing Or glfDatabaseEmpresaDestino Is Nothing Then
            If Val(glfCdEmpresa) = 0 Then
                VerificaCalculoFechadoTrans = 0
                Exit Function
            Else
                Abre_DataBaseEmpresaDestino()
            End If
        End If

        ' The same query runs against the destination database and reuses recHabilitacao.
        If Not supCreateRecordset("SELECT *
            FROM HabilitacaoCalculo
            WHERE HabilitacaoCalculo.dtCompetencia = '" & VB6Methods.Format6(modComum.glbDtRef, "mm/dd/yyyy", 0, 0) & "'
            ORDER BY dtCompetencia
            	,tpCalculo
            	,sqHabilitacao DESC",
        0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, SULibrary.TipoRecordset.dbOpenDynaset, modSUSQL.glbPlataforma, recHabilitacao) Then
            ' A failure to open the destination recordset also returns 0, regardless of the origin
            ' message.
            VerificaCalculoFechadoTrans = 0
            Exit Function
        End If

        '==========================================================
        'Verifica se esta fechado na empresa Destino
        '==========================================================

        Try
            With recHabilitacao
                If Not .EOF Then
                    ' The destination is checked by the same rules, but its message goes into the
                    ' local glfMsgDestino.
                    If !tpCalculo.Value = 9 AndAlso !inOpcaoFiltragem.Value = "T" Then
                        If !INSITUACAO.Value = "H" Then
                            glfMsgDestino = "Cálculo Total em Andamento na empresa Destino, Transferência cancelada!"
                            GoTo a2
                        Else
                            If !INSITUACAO.Value = "C" Then
                                glfMsgDestino = "Cálculo Total Fechado na empresa Destino, Transferência cancelada!"
                                GoTo a2
                            Else
                                If !INSITUACAO.Value = "I" Then
                                    glfMsgDestino = "Cálculo Total Interrompido na empresa Destino, Transferência cancelada!"
                                End If
                            End If
                        End If

                    End If
                End If
            End With
        Finally
            recHabilitacao.Close()
        End Try
a2:
        If glfMsgDestino <> "" Then
            If pMotraMsg = True Then
                SULibrary.modSULIB.supSMsgBox(glfMsgDestino, 48)
            End If
        End If

        ' Either message is enough to block. For example, origin situation "C" with no destination
        ' row returns -1, while both sides empty return 0.
        If modComum.glbParametro <> "" Or glfMsgDestino <> "" Then
            VerificaCalculoFechadoTrans = -1
        Else
            VerificaCalculoFechadoTrans = 0
        End If

    End Function

    Private Function VerificaEscalaCorr(PEscala As Int16) As Int16
        ' This uses the same fallback as VerificaBairroCorr. PEscala is returned unless a row
        ' whose campo1 equals it has a positive campo3, and the last such row wins.
        VerificaEscalaCorr = PEscala

        For glfX = 1 To VB6ArrayMethods.UBound6(glfEscalaCorr, 1)
            If glfEscalaCorr(glfX).campo1 = PEscala Then
                If Val(glfEscalaCorr(glfX).campo3) > 0 Then
                    VerificaEscalaCorr = Val(glfEscalaCorr(glfX).campo3)
                End If
            End If
        Next
    End Function

End Class
