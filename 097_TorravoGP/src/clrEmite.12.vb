' Builds section 11 of a report, the requisites of the function (Função), from the 'P' nature
' event records linked to the process's cargo and, when present, its function code. It also
' handles the leave and enter checks of the form's text-code, issue-date range and copy-count
' fields. Each report line goes to supImprimeLinha and, when optAtualiza is set, is also appended
' to locMatrizEmissao as a line/salto pair, while locContlin counts lines. Event rows are read in
' event, occurrence and level order so descriptions can be grouped: a name is written only when
' its key changes, and the levels of one occurrence are joined on one line. The date handlers
' reject dates after today or before 1900 and keep the De date no later than the Até date.
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GP.Comum

Partial Public Class clrEmite
    Inherits SULibrary.SUControlador

    'Variaveis da rotina


    Private Sub ImprimeRequisitos()

        ' The section header goes out twice: first as the boxed line with the "<CR>" salto, then
        ' as an unboxed copy with an empty salto. locContlin is raised only once for the pair.
        locLinha = "| 11 - Requisitos da Função                                                                                                        |"
        locsalto2 = "<CR>"
        ' When optAtualiza is set, ReDim Preserve grows locMatrizEmissao by one slot, and the new
        ' last slot gets the line text in campo1 and the salto in campo2. The same append comes
        ' before every supImprimeLinha call below.
        If optAtualiza.Value Then
            ReDim Preserve locMatrizEmissao(UBound6(locMatrizEmissao, 1) + 1)
            locMatrizEmissao(UBound6(locMatrizEmissao, 1)).campo1 = locLinha
            locMatrizEmissao(UBound6(locMatrizEmissao, 1)).campo2 = locsalto2
        End If
        Call supImprimeLinha(locLinha, locsalto2)
        locLinha = "  11 - Requisitos da Função                                                                                                         "
        locsalto2 = ""
        If optAtualiza.Value Then
            ReDim Preserve locMatrizEmissao(UBound6(locMatrizEmissao, 1) + 1)
            locMatrizEmissao(UBound6(locMatrizEmissao, 1)).campo1 = locLinha
            locMatrizEmissao(UBound6(locMatrizEmissao, 1)).campo2 = locsalto2
        End If
        Call supImprimeLinha(locLinha, locsalto2)
        locContlin += 1
        '=================================================================================================
        '			Acessa tabela de Cargo/Evento
        '=================================================================================================
        '-----------------------------------------
        '             dados do evento            
        '-----------------------------------------
        locDados = ""
        ' The three trackers hold the event, occurrence and level last written, so a description
        ' is only written again when its key changes. They start at 0, so a first row with a
        ' nonzero event code names its event.
        locParte = ""
        loccdEvento = 0
        loccdOcorrencia = 0
        loccdNivel = 0
        ' Cargo-level pass: the function code is matched against a single space placed between
        ' double-quote characters. The ORDER BY is what the grouping below relies on, because the
        ' rows of one event, and within it one occurrence, arrive together by ascending level. If
        ' the recordset can't be opened the sub exits, and the closing rule is not printed.
        If Not supCreateRecordset("SELECT CargoEvento.*, dsEvento, dsOcorrencia " & _
                              " FROM CargoEvento, Evento, EventoOcorrencia " & _
                              " WHERE CargoEvento.cdEvento = Evento.cdEvento" & _
                              " AND CargoEvento.cdOcorrencia = EventoOcorrencia.cdOcorrencia" & _
                              " AND Evento.cdEvento = EventoOcorrencia.cdEvento" & _
                              " AND CargoEvento.cdCargo=" & Val(snpProcesso("cdCargo").Value) & _
                              " AND CargoEvento.cdFuncao= " & Chr(34) & supDuplicaAspas(Space(1)) & Chr(34) & _
                              " AND Evento.inNaturezaEvento='P'" & _
                              " ORDER BY CargoEvento.cdEvento, CargoEvento.cdOcorrencia, CargoEvento.cdNivel", _
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpwk2) Then Exit Sub
        ' Each pass of this loop builds one locDados text and prints it wrapped; which branch runs
        ' decides how far the recordset moves.
        Do While Not snpwk2.EOF
            locDados = ""
            ' A new event starts locDados with the event description and clears the occurrence and
            ' level trackers, so both are written again under that event.
            If loccdEvento <> snpwk2("cdEvento").Value Then
                glbItemSelect = ProcuraEvento(snpwk2("cdEvento").Value)
                locDados = locDados & Trim(supRetiraRetorno)
                loccdEvento = snpwk2("cdEvento").Value
                loccdOcorrencia = 0
                loccdNivel = 0
            End If
            ' The occurrence description is appended after a space only when the lookup returned a
            ' non-blank value.
            If loccdOcorrencia <> snpwk2("cdOcorrencia").Value Then
                glbItemSelect = ProcuraEventoOcorrencia(snpwk2("cdEvento").Value, snpwk2("cdOcorrencia").Value)
                If Trim(glbItemSelect & "") <> "" Then locDados = locDados & " " & Trim(supRetiraRetorno)
                loccdOcorrencia = snpwk2("cdOcorrencia").Value
                loccdNivel = 0
            End If
            ' For a positive level not yet shown, the inner loop consumes every following row of
            ' the same event and occurrence, appending each level description after a comma. For
            ' example, three levels give "event occurrence, level1, level2, level3". The loop
            ' moves the recordset itself, so this branch has no MoveNext of its own, and it stops
            ' early at EOF.
            If snpwk2("cdNivel").Value > 0 AndAlso loccdNivel <> snpwk2("cdNivel").Value Then
                Do While Not (loccdEvento <> snpwk2("cdEvento").Value) And Not (loccdOcorrencia <> snpwk2("cdOcorrencia").Value)
                    glbItemSelect = ProcuraEventoNivel(snpwk2("cdEvento").Value, _
                                    snpwk2("cdOcorrencia").Value, snpwk2("cdNivel").Value)
                    If Trim(glbItemSelect & "") <> "" Then locDados = locDados & ", " & Trim(glbItemSelect)
                    snpwk2.MoveNext()
                    If snpwk2.EOF Then Exit Do
                Loop
                ' This leaves loccdNivel at the level of the row that ended the group. That row
                ' has another event or occurrence, so the checks above reset the tracker to 0
                ' before it is compared.
                If Not snpwk2.EOF Then loccdNivel = snpwk2("cdNivel").Value
                ' Wraps the text into 121-character slices. Each output line is "|", 6 spaces, a
                ' 2-character marker, the padded slice and " |", giving 132 characters. Only the
                ' first slice gets "- ". For 250 characters the counter takes 1, 122 and 243,
                ' giving slices of 121, 121 and 8, with the last padded by 113 spaces. Empty text
                ' prints nothing.
                For locContador = 1 To Len6(Trim(locDados)) Step 121
                    locLinha = "|" + Space(6) + If(locContador = 1, "- ", "  ") & _
                                Mid(locDados, locContador, 121) + _
                                String6(121 - Len6(Mid(locDados, locContador, 121)), " ") + " |"
                    locsalto2 = ""
                    If optAtualiza.Value Then
                        ReDim Preserve locMatrizEmissao(UBound6(locMatrizEmissao, 1) + 1)
                        locMatrizEmissao(UBound6(locMatrizEmissao, 1)).campo1 = locLinha
                        locMatrizEmissao(UBound6(locMatrizEmissao, 1)).campo2 = locsalto2
                    End If
                    Call supImprimeLinha(locLinha, locsalto2)
                    locContlin += 1
                Next
            Else
                ' A row with level 0, or with a level already shown, prints whatever locDados
                ' gathered and advances by one row. A row that repeats both the event and the
                ' occurrence leaves locDados empty, so nothing is printed for it.
                For locContador = 1 To Len6(Trim(locDados)) Step 121
                    locLinha = "|" + Space(6) + If(locContador = 1, "- ", "  ") & _
                                Mid(locDados, locContador, 121) + _
                                String6(121 - Len6(Mid(locDados, locContador, 121)), " ") + " |"
                    locsalto2 = ""
                    If optAtualiza.Value Then
                        ReDim Preserve locMatrizEmissao(UBound6(locMatrizEmissao, 1) + 1)
                        locMatrizEmissao(UBound6(locMatrizEmissao, 1)).campo1 = locLinha
                        locMatrizEmissao(UBound6(locMatrizEmissao, 1)).campo2 = locsalto2
                    End If
                    Call supImprimeLinha(locLinha, locsalto2)
                    locContlin += 1
                Next
                snpwk2.MoveNext()
            End If
        Loop
        snpwk2.Close()
        '=================================================================================================
        '			Acessa tabela de Função/Evento (caso tenha Função)
        '=================================================================================================
        If Trim(snpProcesso("cdFuncaoCargo").Value) <> "" Then
            '-----------------------------------------
            '             dados do evento            
            '-----------------------------------------
            If Not supCreateRecordset("SELECT CargoEvento.*, dsEvento, dsOcorrencia " & _
                                  " FROM CargoEvento, Evento , EventoOcorrencia " & _
                                  " WHERE CargoEvento.cdEvento = Evento.cdEvento" & _
                                  " AND CargoEvento.cdOcorrencia = EventoOcorrencia.cdOcorrencia" & _
                                  " AND Evento.cdEvento = EventoOcorrencia.cdEvento" & _
                                  " AND CargoEvento.cdCargo=" & Val(snpProcesso("cdCargo").Value) & _
                                  " AND CargoEvento.cdFuncao= " & Chr(34) & supDuplicaAspas(snpProcesso("cdFuncaoCargo").Value) & Chr(34) & _
                                  " AND Evento.inNaturezaEvento='P'" & _
                                  " ORDER BY CargoEvento.cdEvento, CargoEvento.cdOcorrencia, CargoEvento.cdNivel", _
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpwk2) Then Exit Sub
            ' Function-level pass: it runs only when cdFuncaoCargo is non-blank, and it uses the
            ' same query filtered by that code and the same grouping. The trackers are not reset
            ' after the cargo pass. So if this pass starts with the event or occurrence printed
            ' last above, that name is not written again.
            Do While Not snpwk2.EOF
                locDados = ""
                If loccdEvento <> snpwk2("cdEvento").Value Then
                    glbItemSelect = ProcuraEvento(snpwk2("cdEvento").Value)
                    locDados = locDados & Trim(supRetiraRetorno)
                    loccdEvento = snpwk2("cdEvento").Value
                    loccdOcorrencia = 0
                    loccdNivel = 0
                End If
                If loccdOcorrencia <> snpwk2("cdOcorrencia").Value Then
                    glbItemSelect = ProcuraEventoOcorrencia(snpwk2("cdEvento").Value, snpwk2("cdOcorrencia").Value)
                    If Trim(glbItemSelect & "") <> "" Then locDados = locDados & " " & Trim(supRetiraRetorno)
                    loccdOcorrencia = snpwk2("cdOcorrencia").Value
                    loccdNivel = 0
                End If
                If snpwk2("cdNivel").Value > 0 AndAlso loccdNivel <> snpwk2("cdNivel").Value Then
                    Do While Not (loccdEvento <> snpwk2("cdEvento").Value) And Not (loccdOcorrencia <> snpwk2("cdOcorrencia").Value)
                        glbItemSelect = ProcuraEventoNivel(snpwk2("cdEvento").Value, _
                                        snpwk2("cdOcorrencia").Value, snpwk2("cdNivel").Value)
                        If Trim(glbItemSelect & "") <> "" Then locDados = locDados & ", " & Trim(glbItemSelect)
                        snpwk2.MoveNext()
                        If snpwk2.EOF Then Exit Do
                    Loop
                    If Not snpwk2.EOF Then loccdNivel = snpwk2("cdNivel").Value
                    For locContador = 1 To Len6(Trim(locDados)) Step 121
                        locLinha = "|" + Space(6) + If(locContador = 1, "- ", "  ") & _
                                    Mid(locDados, locContador, 121) + _
                                    String6(121 - Len6(Mid(locDados, locContador, 121)), " ") + " |"
                        locsalto2 = ""
                        If optAtualiza.Value Then
                            ReDim Preserve locMatrizEmissao(UBound6(locMatrizEmissao, 1) + 1)
                            locMatrizEmissao(UBound6(locMatrizEmissao, 1)).campo1 = locLinha
                            locMatrizEmissao(UBound6(locMatrizEmissao, 1)).campo2 = locsalto2
                        End If
                        Call supImprimeLinha(locLinha, locsalto2)
                        locContlin += 1
                    Next
                Else
                    For locContador = 1 To Len6(Trim(locDados)) Step 121
                        locLinha = "|" + Space(6) + If(locContador = 1, "- ", "  ") & _
                                    Mid(locDados, locContador, 121) + _
                                    String6(121 - Len6(Mid(locDados, locContador, 121)), " ") + " |"
                        locsalto2 = ""
                        If optAtualiza.Value Then
                            ReDim Preserve locMatrizEmissao(UBound6(locMatrizEmissao, 1) + 1)
                            locMatrizEmissao(UBound6(locMatrizEmissao, 1)).campo1 = locLinha
                            locMatrizEmissao(UBound6(locMatrizEmissao, 1)).campo2 = locsalto2
                        End If
                        Call supImprimeLinha(locLinha, locsalto2)
                        locContlin += 1
                    Next
                    snpwk2.MoveNext()
                End If
            Loop
            snpwk2.Close()
        End If
        ' The closing rule is "|", 130 underscores and "|", the same 132-character width as the
        ' body lines.
        locLinha = "|" + String6(130, "_") + "|"
        locsalto2 = ""
        If optAtualiza.Value Then
            ReDim Preserve locMatrizEmissao(UBound6(locMatrizEmissao, 1) + 1)
            locMatrizEmissao(UBound6(locMatrizEmissao, 1)).campo1 = locLinha
            locMatrizEmissao(UBound6(locMatrizEmissao, 1)).campo2 = locsalto2
        End If
        Call supImprimeLinha(locLinha, locsalto2)
        locContlin += 1

    End Sub

    ''' <summary>
    ''' Adds a slot to locMatrizMatricula and sets the grid's row count to the new upper bound, so
    ''' growing the upper bound from 3 to 4 shows four rows. Refresh(0) then redraws the grid.
    ''' </summary>
    Private Sub IncluiNovaLinhaMatricula()

        ReDim Preserve locMatrizMatricula(UBound6(locMatrizMatricula, 1) + 1)
        trgmatricula.Rows = UBound6(locMatrizMatricula, 1)
        trgmatricula.Refresh(0)

    End Sub

    Public Sub mskCdTexto_Leave()
        Try
            ' The description is cleared before the filled-in check, so a blank code leaves no
            ' description from an earlier entry.
            If Not supValidaCampo(mskCdTexto) Then Exit Sub
            mskCdTexto.Description = ""
            If Not supCampoPreenchido(mskCdTexto) Then Exit Sub
            ' An empty result from ProcuraTexto means the code has no registered text, so the user
            ' is warned and focus returns to the field.
            mskCdTexto.Description = ProcuraTexto(mskCdTexto.Text)
            If mskCdTexto.Description = "" Then
                supSMsgBox("Texto não cadastrado!", 48)
                supVoltaCampo(mskCdTexto)
                Exit Sub
            End If
            ' The code is matched numerically through Val. With no recordset argument, the result
            ' is read from glbSnapShot, and only when a row exists does locdstexto get the
            ' description through BuscaDescricao.
            If Not supCreateRecordset("SELECT dsTexto FROM Texto WHERE cdTexto = " & Val(mskCdTexto.Text), _
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub
            If Not glbSnapShot.EOF Then
                locdstexto = BuscaDescricao("Texto", mskCdTexto.Text, "cdtexto", "dsTexto", "")
            End If
            glbSnapShot.Close()
        Catch ex As Exception
            ' Any exception is passed to supTrataErro with the Err object; every handler below
            ' ends the same way.
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskDtEmissao_Leave()
        Try
            If Not supValidaCampo(mskDtEmissao) Then Exit Sub
            ' An empty De date passes without any further checks.
            If mskDtEmissao.Text = "" Then Exit Sub
            If mskDtEmissao.Text = "" Then
                supSMsgBox("Campo com conteúdo obrigatório!", 48)
                supVoltaCampo(mskDtEmissao)
                Exit Sub
            End If
            If Not IsDate6(mskDtEmissao.FormattedText) Then
                supSMsgBox("Data inválida!", 48)
                supVoltaCampo(mskDtEmissao)
                Exit Sub
            End If
            ' Both dates are formatted as zero-padded year/month/day strings, so a plain string
            ' comparison follows date order and a date after today compares greater.
            If Format6(mskDtEmissao.FormattedText, "yyyy/mm/dd", 0, 0) > Format6(Now, "yyyy/mm/dd", 0, 0) Then
                supSMsgBox("Data inválida!", 48)
                supVoltaCampo(mskDtEmissao)
                Exit Sub
            End If
            If CDate6(mskDtEmissao.Text) < CDate6("01/01/1900") Then
                supSMsgBox("Data inválida!", 48)
                supVoltaCampo(mskDtEmissao)
                Exit Sub
            End If
            ' The range is cross-checked only when the Até field already holds a valid date. On
            ' failure the user is warned and focus returns to De.
            If IsDate6(mskDtEmissaoAte.FormattedText) Then
                If CDate6(mskDtEmissaoAte.Text) < CDate6(mskDtEmissao.Text) Then
                    supSMsgBox("Data Emissão De não pode ser maior que a Data Até!", 48)
                    supVoltaCampo(mskDtEmissao)
                End If
            End If
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskDtEmissaoAte_Enter()
        Try
            If mskDtEmissaoAte.Text = "" Then
                ' An empty Até field defaults to today, formatted as ddmmyyyy without separators
                ' to fill the masked field.
                mskDtEmissaoAte.Text = Format6(Now, "ddmmyyyy", 0, 0)
            End If
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskDtEmissaoAte_Leave()
        Try
            If Not supValidaCampo(mskDtEmissaoAte) Then Exit Sub
            If Not IsDate6(mskDtEmissaoAte.FormattedText) Then
                supSMsgBox("Data inválida!", 48)
                supVoltaCampo(mskDtEmissaoAte)
                Exit Sub
            End If
            If Format6(mskDtEmissaoAte.FormattedText, "yyyy/mm/dd", 0, 0) > Format6(Now, "yyyy/mm/dd", 0, 0) Then
                supSMsgBox("Data inválida!", 48)
                supVoltaCampo(mskDtEmissaoAte)
                Exit Sub
            End If
            If CDate6(mskDtEmissaoAte.Text) < CDate6("01/01/1900") Then
                supSMsgBox("Data inválida!", 48)
                supVoltaCampo(mskDtEmissaoAte)
                Exit Sub
            End If
            ' Unlike the De handler, this ordering check always runs once the earlier checks pass.
            If CDate6(mskDtEmissaoAte.Text) < CDate6(mskDtEmissao.Text) Then
                supSMsgBox("Data Até não pode ser menor que a Data Emissão De!", 48)
                supVoltaCampo(mskDtEmissaoAte)
                Exit Sub
            End If
            ' CarregaGrid runs only after every check passes, and only when the reprint box is in
            ' any state other than unchecked.
            If chkReimpressao.Value <> CheckEnum.Unchecked Then
                CarregaGrid()
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub msknrVias_Enter()
        Try
            ' Val gives 0 for an empty or non-numeric entry, so in that case the number of copies
            ' defaults to 2.
            If Val(msknrVias.Text) = 0 Then msknrVias.Text = "2"
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
