' Builds the grid that maps each cargo and salary band held by the employees being transferred to
' the matching cargo and band in the destination company, and keeps three two-dimensional result
' lists: occurrences, reclassification summary and transferred employees. CarregaCargoFaixa picks
' a source query from the option buttons and reads the distinct cargo, level, structure, group and
' sequence combinations into glfFaixaCorr. It then looks up each combination in the destination
' database to prefill the destination columns, and sizes trgFaixa to the array. glfCarga and
' glfCancela are state shared with the rest of the class: glfCarga blocks a second load, and
' glfCancela carries a cancel request into the loops and the Finally block. The three Carrega*
' helpers each append one column per call to their own array.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrTransferenciaEmpresa
    Inherits SUControlador

    'PARA PASSAR PARAMETROS PARA O CONTROLE - GLF.

    'PARA USO INTERNO DESTE FORMULÁRIO

    Private Sub CarregaCargoFaixa()   '				SE0143A
        ' Entries of glfFaixaCorr start at index 1 and index 0 stays empty, so its upper bound
        ' equals the row count. campo1 to campo7 describe the source combination, and campo8 to
        ' campo14 hold the destination cargo, description, level, structure, group, sequence and
        ' formatted band.
        Dim SQL As String
        Dim glfsGRID As DAORecordset
        Dim glfFaixaCorrTemp() As typQualquer
        Dim glfDesistir As Short

        ' Every Exit Sub inside this Try still runs the Finally block. So early exits (no
        ' destination company, empty selection, failed query) also reset the mouse pointer and
        ' show the completion message, and they set glfCarga unless glfCancela is -1.
        Try
            ' A nonzero glfCarga means the grid was already loaded or the user declined, so later
            ' calls do nothing.
            If glfCarga Then
                Exit Sub
            End If

            If supFMsgBox("Deseja carregar o grid de correspondência de Cargo\Salário Faixa dos Funcionários envolvidos?",
                          vbYesNo + vbQuestion, 0) = vbNo Then
                ' Declining counts as loaded, so the question is not asked again on the next call.
                glfCarga = -1
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' glfDesistir is set to -1 here; the test near the end uses it to choose between
            ' looking up the destination and copying values from glfFaixaCorrTemp.
            glfDesistir = -1

            ' Val of a blank or non-numeric code returns 0, so a missing destination company stops
            ' the load before any query runs.
            If Val(glfCdEmpresa) = 0 Then
                supSMsgBox("Falta informar a Empresa Destino!", vbOKOnly + vbExclamation)
                Exit Sub
            End If


            'Importar a correspondência de situação de acordo com o solicitado

            Dim i As Integer

            If OptFilial.Value Then
                Dim glfI As Integer

                ' The selection arrays are 1-based, so an upper bound of 0 means nothing was
                ' selected and nothing is loaded.
                If VB6ArrayMethods.UBound6(glfFilial, 1) = 0 Then Exit Sub

                ' Example: filial 3 with local 0 and filial 5 with local 7 give "WHERE
                ' (Funcionario.CdFilial = 3) OR (Funcionario.CdFilial = 5 AND Funcionario.cdLocal
                ' = 7) OR", and the trailing OR is then cut off.
                glfSQL = "WHERE"
                For glfI = 1 To VB6ArrayMethods.UBound6(glfFilial, 1)

                    ' Rows with a blank or non-positive filial are skipped; a campo3 of 0 filters
                    ' on the whole filial without a local.
                    If Trim(glfFilial(glfI).campo1) <> "" And Val(glfFilial(glfI).campo1) > 0 Then
                        glfSQL = glfSQL & " (Funcionario.CdFilial = " & Val(glfFilial(glfI).campo1)
                        If Val(glfFilial(glfI).campo3) = 0 Then
                            glfSQL = glfSQL & ") OR"
                        Else
                            glfSQL = glfSQL & " AND Funcionario.cdLocal = " & Val(glfFilial(glfI).campo3) & ") OR"
                        End If
                    End If
                Next

                ' Removes the last two characters, which is the trailing "OR" left by the loop.
                glfSQL = Mid(glfSQL, 1, VB6Methods.Len6(glfSQL) - 2)
                SQL = "SELECT cdCargo, nrNivelCargo, cdEstruturaSalarial, cdGrupoFaixaSalarial, nrSequenciaFaixa "
                SQL = SQL & " FROM Funcionario "
                ' When no row qualified, glfSQL is "WHERE" cut down to "WHE" (length 3), so the
                ' length test leaves the query unfiltered.
                If VB6Methods.Len6(glfSQL) > 5 Then
                    SQL = SQL & glfSQL
                End If
                SQL = SQL & " GROUP BY cdCargo, nrNivelCargo, cdEstruturaSalarial, cdGrupoFaixaSalarial, nrSequenciaFaixa "
                SQL = SQL & " ORDER BY cdCargo, nrNivelCargo, cdEstruturaSalarial, cdGrupoFaixaSalarial, nrSequenciaFaixa "

            ElseIf optLotacao.Value Then
                Dim glfI As Integer

                If VB6ArrayMethods.UBound6(glfLotacao, 1) = 0 Then Exit Sub

                glfSQL = ""


                For glfI = 1 To VB6ArrayMethods.UBound6(glfLotacao, 1)

                    ' Each lotação code is matched as a prefix: supTiraMascara strips the mask,
                    ' embedded double quotes are doubled inside the quoted literal, and % is
                    ' appended.
                    If Trim(glfLotacao(glfI).campo1) <> "" Then
                        glfSQL = glfSQL & " OR (Lotacao.cdOrganograma = " & glbcdOrganogramaPrincipal
                        glfSQL = glfSQL & " AND (Lotacao.cdLotacao LIKE """ & Replace(supTiraMascara(glfLotacao(glfI).campo1, ""), """", """""") & "%""))"
                    End If
                Next

                ' Mid from position 4 drops the leading " OR". With an empty list the result is
                ' just " AND (" (length 6), so the test below skips it; otherwise the closing
                ' parenthesis is added when it is appended.
                glfSQL = " AND (" & Mid(glfSQL, 4, VB6Methods.Len6(glfSQL))
                SQL = "SELECT cdCargo, nrNivelCargo, cdEstruturaSalarial, cdGrupoFaixaSalarial, nrSequenciaFaixa"
                SQL = SQL & " FROM Funcionario, Lotacao"
                SQL = SQL & " WHERE Lotacao.cdLocal = Funcionario.cdLocal"
                If VB6Methods.Len6(glfSQL) > 6 Then
                    SQL = SQL & glfSQL & ")"
                End If
                SQL = SQL & " GROUP BY cdCargo, nrNivelCargo, cdEstruturaSalarial, cdGrupoFaixaSalarial, nrSequenciaFaixa"
                SQL = SQL & " ORDER BY cdCargo, nrNivelCargo, cdEstruturaSalarial, cdGrupoFaixaSalarial, nrSequenciaFaixa"

            ElseIf OptMatricula.Value Then
                Dim glfI As Integer

                If VB6ArrayMethods.UBound6(glfMatricula, 1) = 0 Then Exit Sub

                glfSQL = ""

                For glfI = 1 To VB6ArrayMethods.UBound6(glfMatricula, 1)

                    ' Blank matrículas and the value "0" are skipped.
                    If Trim(glfMatricula(glfI).campo1) <> "" And glfMatricula(glfI).campo1 <> "0" Then
                        ' A hyphenated matrícula is taken as digits, a hyphen and one final digit.
                        ' For "1234-5", Mid gives "1234", the last character is "5", and
                        ' Val("12345") is 12345. The hyphen must be the second-to-last character
                        ' for this to join the parts correctly.
                        If InStr(glfMatricula(glfI).campo1, "-") Then
                            glfSQL = glfSQL & " OR (cdMatricula = " & Val(Mid(glfMatricula(glfI).campo1, 1, VB6Methods.Len6(glfMatricula(glfI).campo1) - 2) &
                                     Mid(glfMatricula(glfI).campo1, VB6Methods.Len6(glfMatricula(glfI).campo1), 1))
                        Else
                            glfSQL = glfSQL & " OR (cdMatricula = " & Val(glfMatricula(glfI).campo1)
                        End If
                        ' A blank contract sequence becomes 0 through Val.
                        glfSQL = glfSQL & " AND sqContrato = " & Val(glfMatricula(glfI).campo2) & ")"
                    End If
                Next

                ' Same trimming as the lotação case: an empty list leaves only " WHERE" (length
                ' 6), which the next test does not append.
                glfSQL = " WHERE" & Mid(glfSQL, 4, VB6Methods.Len6(glfSQL))
                SQL = "SELECT cdCargo, nrNivelCargo, cdEstruturaSalarial, cdGrupoFaixaSalarial, nrSequenciaFaixa FROM Funcionario "
                If VB6Methods.Len6(glfSQL) > 6 Then
                    SQL = SQL & glfSQL
                End If
                SQL = SQL & " GROUP BY cdCargo, nrNivelCargo, cdEstruturaSalarial, cdGrupoFaixaSalarial, nrSequenciaFaixa "
                SQL = SQL & " ORDER BY cdCargo, nrNivelCargo, cdEstruturaSalarial, cdGrupoFaixaSalarial, nrSequenciaFaixa "
            ElseIf OptGeral.Value Then

                ' With the general option no filter is applied, so every combination present in
                ' Funcionario is loaded.
                SQL = "SELECT 
                    	Funcionario.CdCargo
                    	,Funcionario.nrNivelCargo
                    	,Funcionario.cdEstruturaSalarial
                    	,Funcionario.cdGrupoFaixaSalarial
                    	,Funcionario.nrSequenciaFaixa
                    FROM Funcionario
                    GROUP BY Funcionario.CdCargo
                    	,Funcionario.nrNivelCargo
                    	,Funcionario.cdEstruturaSalarial
                    	,Funcionario.cdGrupoFaixaSalarial
                    	,Funcionario.nrSequenciaFaixa
                    ORDER BY Funcionario.CdCargo
                    	,Funcionario.nrNivelCargo
                    	,Funcionario.cdEstruturaSalarial
                    	,Funcionario.cdGrupoFaixaSalarial
                    	,Funcionario.nrSequenciaFaixa"

            Else
                ' With no option selected nothing is queried, although the Finally block still
                ' runs.
                Exit Sub
            End If

            ' glfsGRID receives the source recordset; if the call returns False the load stops.
            If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      dbOpenSnapshot, glbPlataforma, glfsGRID) Then Exit Sub


            ' Resets the array so only index 0 exists; the loop below grows it one entry per
            ' record.
            ReDim glfFaixaCorr(0)

            ' The grid is emptied before loading so rows from an earlier load are not shown while
            ' the array is rebuilt.
            trgFaixa.Clear()
            trgFaixa.Rows = 0
            trgFaixa.Refresh(0)


            pnlaviso1.Visible = True
            pnlaviso1.Caption = "Aguarde... Processo "
            pnlaviso1.Refresh()

            pnlaviso.Visible = True
            pnlaviso.Caption = "Carga Correspondência Cargo/Salário Faixa"
            pnlaviso.Refresh()
            cmdCancela.Visible = True
            cmdCancela.Enabled = True
            ' The cancel button is shown and glfCancela cleared so that only a request made during
            ' this load is honoured.
            glfCancela = 0

            ' glfX is the next index to fill; because each record grows the array by one, glfX
            ' always equals the new upper bound when it is written.
            glfX = 1

            Do While Not glfsGRID.EOF

                ' A cancel request is checked once per record. Answering No resets glfCancela to 0
                ' and loading continues. Answering Yes leaves the loop with glfCancela still -1,
                ' which skips the destination lookup and makes the Finally block show the
                ' cancelled message.
                If glfCancela = -1 Then
                    If supFMsgBox("M0001 - Confirma o Cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then
                        cmdCancela.Visible = False
                        cmdCancela.Enabled = False
                        Exit Do
                    End If

                    glfCancela = 0
                End If

                'Coloca_situação no Array
                If glfsGRID.EOF Then
                    Exit Do
                Else
                    ' ReDim Preserve keeps the entries already read while adding one slot.
                    ReDim Preserve glfFaixaCorr(VB6ArrayMethods.UBound6(glfFaixaCorr, 1) + 1)

                    glfFaixaCorr(glfX).campo1 = glfsGRID("cdCargo").Value
                    glfFaixaCorr(glfX).campo3 = glfsGRID("nrNivelCargo").Value
                    glfFaixaCorr(glfX).campo4 = glfsGRID("cdEstruturaSalarial").Value
                    glfFaixaCorr(glfX).campo5 = glfsGRID("cdGrupoFaixaSalarial").Value
                    glfFaixaCorr(glfX).campo6 = glfsGRID("nrSequenciaFaixa").Value
                    ' campo7 is the formatted band built from the source database, and campo2 is
                    ' the source cargo description.
                    glfFaixaCorr(glfX).campo7 = MontaCargoFaixaForm(glfsGRID("cdCargo").Value, glfsGRID("nrNivelCargo").Value,
                                                                    glfsGRID("cdEstruturaSalarial").Value,
                                                                    glfsGRID("cdGrupoFaixaSalarial").Value,
                                                                    glfsGRID("nrSequenciaFaixa").Value, True, glbDataBaseEmpresa,
                                                                    glbDatabaseEmpresaODBC)
                    glfFaixaCorr(glfX).campo2 = BuscaDescricao("Cargo", glfFaixaCorr(glfX).campo1, "cdCargo", "dscargo", "")

                    glfX = glfX + 1
                    glfsGRID.MoveNext()
                End If
            Loop
            glfsGRID.Close()

            'agora busca o cargo, faixa etc corresponde na empresa destino

            If glfCancela <> -1 Then

                ' For each loaded combination, the following loop works out what exists in the
                ' destination company, field by field.
                If glfDesistir Then
                    For i = 1 To VB6ArrayMethods.UBound6(glfFaixaCorr, 1)

                        If glfCancela = -1 Then
                            If supFMsgBox("M0001 - Confirma o Cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then
                                cmdCancela.Visible = False
                                cmdCancela.Enabled = False

                                Exit For
                            End If

                            glfCancela = 0
                        End If

                        'se nao existir o mesmo cargo deixar em branco
                        glfFaixaCorr(i).campo9 = BuscaDescricaoDestino("Cargo", glfFaixaCorr(i).campo1, "cdCargo", "dscargo", glfsGRID)
                        If glfFaixaCorr(i).campo9 = "" Then
                            glfFaixaCorr(i).campo8 = ""
                        Else
                            glfFaixaCorr(i).campo8 = glfFaixaCorr(i).campo1
                        End If


                        ' With a level above 0, the destination must have a CargoSalarioFaixa row
                        ' for this cargo and level; if it does not, all destination fields from
                        ' campo10 to campo14 are cleared.
                        If Val(glfFaixaCorr(i).campo3) > 0 Then

                            SQL = "SELECT *
                                FROM CargoSalarioFaixa
                                WHERE cdCargo = {0}
                                	AND nrNivelCargo = {1}"

                            ' Only numeric values from Val are formatted into the query, so a
                            ' blank campo8 yields cdCargo = 0.
                            SQL = String.Format(SQL, Val(glfFaixaCorr(i).campo8), Val(glfFaixaCorr(i).campo3))


                            ' No recordset is passed here, and the lines below read the result
                            ' from glbSnapShot. Each branch closes it before the next query. A
                            ' failed query ends the whole load with the array partly filled.
                            If Not supCreateRecordset(SQL, 0, glfDatabaseEmpresaDestino,
                                                      glfDataBaseEmpresaDestinoODBC, dbOpenSnapshot, glbPlataforma) Then Exit Sub


                            If glbSnapShot.EOF Then
                                glfFaixaCorr(i).campo10 = ""
                                glfFaixaCorr(i).campo11 = ""
                                glfFaixaCorr(i).campo12 = ""
                                glfFaixaCorr(i).campo13 = ""
                                glfFaixaCorr(i).campo14 = ""
                                glbSnapShot.Close()
                            Else
                                glbSnapShot.Close()
                                glfFaixaCorr(i).campo10 = glfFaixaCorr(i).campo3

                                ' A structure of 0 or less leaves campo11 to campo14 as they were.
                                If Val(glfFaixaCorr(i).campo4) > 0 Then
                                    glfFaixaCorr(i).campo11 = glfFaixaCorr(i).campo4
                                    ' glbItemSelect holds the destination description of the
                                    ' structure; an empty value means the structure does not exist
                                    ' there.
                                    glbItemSelect = BuscaDescricaoDestino("SalarioEstrutura", glfFaixaCorr(i).campo11,
                                                                          "cdEstruturaSalarial", "dsEstruturaSalarial", glfsGRID)

                                    If glbItemSelect <> "" Then

                                        ' Group and sequence are filtered only when above 0. For
                                        ' example, structure 5, group 2 and sequence 0 give "WHERE
                                        ' cdEstruturaSalarial =5 AND cdGrupoFaixaSalarial =2".
                                        SQL = "SELECT * FROM CargoSalarioFaixa"
                                        SQL = SQL & " WHERE cdEstruturaSalarial =" & Val(glfFaixaCorr(i).campo11)
                                        If Val(glfFaixaCorr(i).campo5) > 0 Then
                                            SQL = SQL & " AND   cdGrupoFaixaSalarial =" & Val(glfFaixaCorr(i).campo5)
                                        End If
                                        If Val(glfFaixaCorr(i).campo6) > 0 Then
                                            SQL = SQL & " AND   nrSequenciaFaixa  =" & Val(glfFaixaCorr(i).campo6)
                                        End If

                                        If Not supCreateRecordset(SQL, 0, glfDatabaseEmpresaDestino,
                                                                  glfDataBaseEmpresaDestinoODBC, dbOpenSnapshot,
                                                                  glbPlataforma) Then Exit Sub


                                        ' With no matching row, campo11 keeps the source structure
                                        ' assigned above, and campo12 to campo14 are left
                                        ' unchanged.
                                        If glbSnapShot.EOF Then
                                            glbSnapShot.Close()
                                        Else
                                            glbSnapShot.Close()
                                            glfFaixaCorr(i).campo11 = glfFaixaCorr(i).campo4
                                            glfFaixaCorr(i).campo12 = glfFaixaCorr(i).campo5
                                            glfFaixaCorr(i).campo13 = glfFaixaCorr(i).campo6
                                            glfFaixaCorr(i).campo14 = glfFaixaCorr(i).campo7

                                            ' campo14 is rebuilt from the destination values
                                            ' against the destination database; an empty result
                                            ' clears campo11 to campo14 so no partial band
                                            ' remains.
                                            glfFaixaCorr(i).campo14 = MontaCargoFaixaForm(Val(glfFaixaCorr(i).campo8),
                                                                                          Val(glfFaixaCorr(i).campo10),
                                                                                          Val(glfFaixaCorr(i).campo11),
                                                                                          Val(glfFaixaCorr(i).campo12),
                                                                                          Val(glfFaixaCorr(i).campo13), True,
                                                                                          glfDatabaseEmpresaDestino,
                                                                                          glfDataBaseEmpresaDestinoODBC)
                                            If glfFaixaCorr(i).campo14 = "" Then
                                                glfFaixaCorr(i).campo11 = ""
                                                glfFaixaCorr(i).campo12 = ""
                                                glfFaixaCorr(i).campo13 = ""
                                                glfFaixaCorr(i).campo14 = ""
                                            End If
                                        End If
                                    Else
                                        glfFaixaCorr(i).campo11 = ""
                                        glfFaixaCorr(i).campo12 = ""
                                        glfFaixaCorr(i).campo13 = ""
                                        glfFaixaCorr(i).campo14 = ""
                                    End If
                                End If
                            End If
                        Else
                            ' With level 0 the cargo-level check is skipped, the level is copied
                            ' as is, and the band is checked against SalarioFaixa alone instead of
                            ' CargoSalarioFaixa.
                            glfFaixaCorr(i).campo10 = glfFaixaCorr(i).campo3

                            If Val(glfFaixaCorr(i).campo4) > 0 Then
                                glfFaixaCorr(i).campo11 = glfFaixaCorr(i).campo4
                                glbItemSelect = BuscaDescricaoDestino("SalarioEstrutura", glfFaixaCorr(i).campo11,
                                                                      "cdEstruturaSalarial", "dsEstruturaSalarial", glfsGRID)


                                If glbItemSelect <> "" Then


                                    'pode existir a mesma faixa salarial EstruturaSalarial/GrupoFaixaSalarial/NrSequenciaFaixa então
                                    SQL = "SELECT * FROM SalarioFaixa"
                                    SQL = SQL & " WHERE cdEstruturaSalarial =" & Val(glfFaixaCorr(i).campo11)
                                    If Val(glfFaixaCorr(i).campo5) > 0 Then
                                        SQL = SQL & " AND cdGrupoFaixaSalarial =" & Val(glfFaixaCorr(i).campo5)
                                    End If
                                    If Val(glfFaixaCorr(i).campo6) > 0 Then
                                        SQL = SQL & " AND nrSequenciaFaixa  =" & Val(glfFaixaCorr(i).campo6)
                                    End If
                                    If Not supCreateRecordset(SQL, 0, glfDatabaseEmpresaDestino,
                                                              glfDataBaseEmpresaDestinoODBC, dbOpenSnapshot,
                                                              glbPlataforma) Then Exit Sub


                                    If glbSnapShot.EOF Then
                                        glbSnapShot.Close()
                                    Else
                                        glbSnapShot.Close()
                                        glfFaixaCorr(i).campo11 = glfFaixaCorr(i).campo4
                                        glfFaixaCorr(i).campo12 = glfFaixaCorr(i).campo5
                                        glfFaixaCorr(i).campo13 = glfFaixaCorr(i).campo6
                                        glfFaixaCorr(i).campo14 = MontaCargoFaixaForm(Val(glfFaixaCorr(i).campo8),
                                                                                      Val(glfFaixaCorr(i).campo10),
                                                                                      Val(glfFaixaCorr(i).campo11),
                                                                                      Val(glfFaixaCorr(i).campo12),
                                                                                      Val(glfFaixaCorr(i).campo13), True,
                                                                                      glfDatabaseEmpresaDestino,
                                                                                      glfDataBaseEmpresaDestinoODBC)
                                        If glfFaixaCorr(i).campo14 = "" Then
                                            glfFaixaCorr(i).campo11 = ""
                                            glfFaixaCorr(i).campo12 = ""
                                            glfFaixaCorr(i).campo13 = ""
                                            glfFaixaCorr(i).campo14 = ""
                                        End If

                                    End If
                                Else
                                    glfFaixaCorr(i).campo11 = ""
                                    glfFaixaCorr(i).campo12 = ""
                                    glfFaixaCorr(i).campo13 = ""
                                    glfFaixaCorr(i).campo14 = ""
                                End If
                            End If
                        End If

                    Next i
                Else
                    ' For each new entry, this branch looks for an entry in glfFaixaCorrTemp with
                    ' a nonempty destination cargo and equal campo1, campo3, campo4, campo5 and
                    ' campo6. It copies that entry's destination fields and refetches the cargo
                    ' description. If several entries match, the last one wins.
                    For glfI As Integer = 1 To VB6ArrayMethods.UBound6(glfFaixaCorr, 1)
                        'Buscar ao arquivo anterior para elencar se algum campo já foi preeencido pelo usuário
                        For glfX = 1 To VB6ArrayMethods.UBound6(glfFaixaCorrTemp, 1)

                            If glfFaixaCorrTemp(glfX).campo8 <> "" And _
                                           glfFaixaCorrTemp(glfX).campo1 = glfFaixaCorr(glfI).campo1 And _
                                           glfFaixaCorrTemp(glfX).campo3 = glfFaixaCorr(glfI).campo3 And _
                                           glfFaixaCorrTemp(glfX).campo4 = glfFaixaCorr(glfI).campo4 And _
                                           glfFaixaCorrTemp(glfX).campo5 = glfFaixaCorr(glfI).campo5 And _
                                           glfFaixaCorrTemp(glfX).campo6 = glfFaixaCorr(glfI).campo6 Then

                                glfFaixaCorr(glfI).campo8 = glfFaixaCorrTemp(glfX).campo8
                                glfFaixaCorr(glfI).campo10 = glfFaixaCorrTemp(glfX).campo10
                                glfFaixaCorr(glfI).campo11 = glfFaixaCorrTemp(glfX).campo11
                                glfFaixaCorr(glfI).campo12 = glfFaixaCorrTemp(glfX).campo12
                                glfFaixaCorr(glfI).campo13 = glfFaixaCorrTemp(glfX).campo13
                                glfFaixaCorr(glfI).campo14 = glfFaixaCorrTemp(glfX).campo14
                                glfFaixaCorr(glfI).campo9 = BuscaDescricaoDestino("Cargo", glfFaixaCorr(glfI).campo8,
                                                                                  "cdCargo", "dscargo", glfsGRID)
                            End If
                        Next
                    Next
                End If
            End If

            ' The row count equals the upper bound, so entries 1 to N are shown and index 0 is
            ' not.
            trgFaixa.Rows = VB6ArrayMethods.UBound6(glfFaixaCorr, 1)
            trgFaixa.Refresh(0)

            pnlaviso1.Visible = False
            pnlaviso.Visible = False
            cmdCancela.Visible = False
            cmdCancela.Enabled = False

        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' glfCarga is set only when the load was not cancelled, so a cancelled load can be
            ' started again. glfCancela is then cleared for the next run.
            If glfCancela <> -1 Then
                glfCarga = -1
                supSMsgBox("Foram carregados o Cargo e Salário Faixa somente dos Funcionários envolvidos!", vbInformation)
            Else
                supSMsgBox("Carga grid cancelada pelo usuário.", vbInformation)
            End If
            glfCancela = 0

            ' When chkcarrega is hidden, IncluiNovaLinhaFaixa is called, and the grid is then
            ' resized to the array's upper bound and positioned on its last row.
            If chkcarrega.Visible = False Then

                Call IncluiNovaLinhaFaixa()

                trgFaixa.Rows = VB6ArrayMethods.UBound6(glfFaixaCorr, 1)
                trgFaixa.RowIndex = trgFaixa.Rows
                trgFaixa.Refresh(0)

                supTGPosicionaUltimaLinha(trgFaixa)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Because ReDim Preserve can resize only the last dimension, each occurrence is stored as a
    ''' column, with rows 1 to 3 for matrícula, sequence and message. Starting from an upper bound
    ''' of 0, the first record lands in column 1.
    ''' </summary>
    Private Sub CarregaOcorrencia(ByVal PMatricula As String, ByVal PSequencia As String)
        ReDim Preserve glfOcorrencia(3, VB6ArrayMethods.UBound6(glfOcorrencia, 2) + 1)
        glfOcorrencia(1, VB6ArrayMethods.UBound6(glfOcorrencia, 2)) = PMatricula
        glfOcorrencia(2, VB6ArrayMethods.UBound6(glfOcorrencia, 2)) = PSequencia
        ' The text comes from glfMsg at the moment of the call, so callers must set glfMsg first.
        ' The three flags set below are never cleared here.
        glfOcorrencia(3, VB6ArrayMethods.UBound6(glfOcorrencia, 2)) = glfMsg & " - Processo=" & glfNrProcedimento
        glfListarOcorrencia = True
        glfErroDuranteProcessoMatricula = True
        glfIdTeveOcorrencia = True
    End Sub

    'Carrega os que reclassificaram
    Private Sub CarregaResumo(ByVal PMatricula As String, ByVal PSequencia As String, ByVal PData As String,
                              ByVal PTipo As String)
        ' Same column-per-record layout with five rows: matrícula, sequence, the current glfMsg,
        ' date and type.
        ReDim Preserve glfResumo(5, VB6ArrayMethods.UBound6(glfResumo, 2) + 1)
        glfResumo(1, VB6ArrayMethods.UBound6(glfResumo, 2)) = PMatricula
        glfResumo(2, VB6ArrayMethods.UBound6(glfResumo, 2)) = PSequencia
        glfResumo(3, VB6ArrayMethods.UBound6(glfResumo, 2)) = glfMsg
        glfResumo(4, VB6ArrayMethods.UBound6(glfResumo, 2)) = PData
        glfResumo(5, VB6ArrayMethods.UBound6(glfResumo, 2)) = PTipo
    End Sub

    'Carrega os que foram transferidos
    Private Sub CarregaTransferidos(ByVal PMatricula As String, ByVal pSqContrato As String, ByVal pMatNova As String,
                                    ByVal PSqNova As String, ByVal PFil As String, ByVal ploc As String, ByVal pfild As String,
                                    ByVal plocd As String)
        ' Eight rows per transferred employee: original matrícula and contract, new matrícula and
        ' sequence, then PFil, ploc, pfild and plocd in rows 5 to 8.
        ReDim Preserve glfTransferidos(8, VB6ArrayMethods.UBound6(glfTransferidos, 2) + 1)
        glfTransferidos(1, VB6ArrayMethods.UBound6(glfTransferidos, 2)) = PMatricula
        glfTransferidos(2, VB6ArrayMethods.UBound6(glfTransferidos, 2)) = pSqContrato
        glfTransferidos(3, VB6ArrayMethods.UBound6(glfTransferidos, 2)) = pMatNova
        glfTransferidos(4, VB6ArrayMethods.UBound6(glfTransferidos, 2)) = PSqNova
        glfTransferidos(5, VB6ArrayMethods.UBound6(glfTransferidos, 2)) = PFil
        glfTransferidos(6, VB6ArrayMethods.UBound6(glfTransferidos, 2)) = ploc
        glfTransferidos(7, VB6ArrayMethods.UBound6(glfTransferidos, 2)) = pfild
        glfTransferidos(8, VB6ArrayMethods.UBound6(glfTransferidos, 2)) = plocd
    End Sub

    ''' <summary>
    ''' CarregaCargoFaixa tests these buttons in the order Filial, Lotação, Matrícula, Geral, so the
    ''' first one with Value set decides the query.
    ''' </summary>
    Public WithEvents OptMatricula As SUControls.ISUOptionButton
    Public WithEvents OptGeral As SUControls.ISUOptionButton
    Public WithEvents OptFilial As SUControls.ISUOptionButton
    Public WithEvents optLotacao As SUControls.ISUOptionButton
    ''' <summary>
    ''' pnlaviso1 and cmdCancela are shown only while the correspondence grid is loading, and they
    ''' are hidden again when the load finishes normally.
    ''' </summary>
    Public WithEvents pnlaviso1 As SUControls.SUSSPanel
    Public WithEvents cmdCancela As SUControls.ISUCommandButton
End Class
