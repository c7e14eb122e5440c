' Screen handlers for the accounting-event form. The user picks an exercise month and year, and
' the form then works out the management units (UGs) for that period and locks the period in.
' Choosing the period validates it against ICTipo and stores the year, month and org-chart code in
' form-level fields. It also fills locUGS, which the UG lookup and UG validation both read, so the
' period must be chosen before the UG is touched. Deletion removes every event and lotação row
' listed in the grid for that period inside one transaction.
Imports VBLibrary
Imports SULibrary

Partial Public Class frmEventoContabil
    Inherits frmBase

    ''' <summary>
    ''' Opens the shared lookup screen over ICTipo, newest period first. The lookup is driven
    ''' entirely by the glb* globals set below, so each of them must be filled before
    ''' supConsultaTabela runs. The value picked comes back in glbItemSelect.
    ''' </summary>
    Private Sub msknrAnoExercicio_ButtonClick() Handles msknrAnoExercicio.ButtonClick
        Try
            Dim tmpFormattedText As String

            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = 11
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Mes e Ano do Exercício"
            glbNomeTabela = "ICTipo"
            glbCampo = "@MesAno inSituacao"
            glbTamanhoColunas = "15 10"
            glbNomeColunas = "[Mês e Ano] [Situação]"
            glbRetorno = "MesAno"
            ' The SQL pads the month to two digits and keeps the last 7 characters. For example,
            ' month 3 of 2024 gives "03/2024".
            glbSQL = "Select Right('0' + Convert(Varchar, nrMesExercicio) + '/' + Convert(Varchar, nrAnoExercicio),7) as MesAno, inSituacao from ICTipo"
            glbSQL = glbSQL & " order by nrAnoExercicio Desc, nrMesExercicio Desc"
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                ' Reformats the picked "MM/YYYY" value to the field's MMYYYY mask before placing
                ' it in the field.
                tmpFormattedText = VB6Methods.Format6(glbItemSelect, "MMYYYY", 0, 0)
                msknrAnoExercicio.Text = tmpFormattedText
            Else
                ' An empty selection means the lookup was cancelled, so focus goes back to the
                ' field. The pointer must be reset here because this path exits before the reset
                ' below.
                supVoltaCampo(msknrAnoExercicio)
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            End If
            VB6Methods.Screen6.MousePointer = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Validates the chosen period and loads its integration settings. From them it builds the list
    ''' of selectable UGs and fills the grid. Each failed check shows a message, returns focus to
    ''' the field and stops, so later steps only run for a valid, configured period.
    ''' </summary>
    Private Sub msknrAnoExercicio_Leave() Handles msknrAnoExercicio.Leave
        Try
            Dim tmpIndice As Short

            If Not supValidaCampo(msknrAnoExercicio) Then Exit Sub
            If Not supCampoPreenchido(msknrAnoExercicio) Then Exit Sub

            glbSQL = "Select * from ICTipo where nrAnoExercicio = " & VB6Methods.Format6(msknrAnoExercicio.FormattedText, "YYYY", 0, 0)
            glbSQL = glbSQL & " AND nrMesExercicio = " & VB6Methods.Format6(msknrAnoExercicio.FormattedText, "MM", 0, 0)
            ' The period row is read into snpTipoIntegracao rather than glbSnapShot. It has to
            ' survive the later queries, which reuse glbSnapShot.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ad2ForwardOnly, glbPlataforma, snpTipoIntegracao) Then
                Exit Sub
            End If

            ' Prefixes day 01 to the "MM/YYYY" text and formats the result as yyyymm for a range
            ' check. For example, "032024" becomes "01/03/2024", which gives "202403". That value
            ' lies between the bounds 175302 and 251201 used here.
            If VB6Methods.Format6("01/" & VB6Methods.Format6(msknrAnoExercicio.Text, "00/0000", 0, 0), "yyyymm", 0, 0) < 175302 Then
                supSMsgBox("Mês e Ano do Exercício não pode ser menor que 01/1753 (" & VB6Methods.Format6(msknrAnoExercicio.Text, "00/0000", 0, 0) & ").", vbExclamation)
                supVoltaCampo(msknrAnoExercicio)
                Exit Sub
            End If
            If VB6Methods.Format6("01/" & VB6Methods.Format6(msknrAnoExercicio.Text, "00/0000", 0, 0), "yyyymm", 0, 0) > 251201 Then
                supSMsgBox("Mês e Ano do Exercício não pode ser maior que 01/2512 (" & VB6Methods.Format6(msknrAnoExercicio.Text, "00/0000", 0, 0) & ").", vbExclamation)
                supVoltaCampo(msknrAnoExercicio)
                Exit Sub
            End If
            ' A 5-character text means a one-digit month, so the year starts at position 2. For
            ' example, "32024" gives "2024". Otherwise the year starts at position 3, so "032024"
            ' also gives "2024".
            If VB6Methods.Len6(msknrAnoExercicio.Text) = 5 Then
                If Mid(msknrAnoExercicio.Text, 2) < 1753 Then
                    supSMsgBox("Mês e Ano do Exercício não pode ser menor que 01/1753 (" & VB6Methods.Format6(msknrAnoExercicio.Text, "00/0000", 0, 0) & ").", vbExclamation)
                    supVoltaCampo(msknrAnoExercicio)
                    Exit Sub
                End If
            Else
                If Mid(msknrAnoExercicio.Text, 3) < 1753 Then
                    supSMsgBox("Mês e Ano do Exercício não pode ser menor que 01/1753 (" & VB6Methods.Format6(msknrAnoExercicio.Text, "00/0000", 0, 0) & ").", vbExclamation)
                    supVoltaCampo(msknrAnoExercicio)
                    Exit Sub
                End If
            End If

            ' These checks read snpTipoIntegracao, so they come after the date checks. No row, a
            ' null inSituacao and a false inMascaraOK each block the period.
            If snpTipoIntegracao.EOF Then
                supSMsgBox("Mês e Ano do Exercício não cadastrado.", vbExclamation)
                supVoltaCampo(msknrAnoExercicio)
                Exit Sub
            End If
            If IsNull(snpTipoIntegracao("INSITUACAO").Value) Then
                supSMsgBox("Não foram encontradas configurações para Integração Contábil deste Ano e Mês do Exercício.", vbExclamation)
                supVoltaCampo(msknrAnoExercicio)
                Exit Sub
            End If
            If Not snpTipoIntegracao("inMascaraOK").Value Then
                supSMsgBox("Falta Gravar a Parametrização da Categoria Econômica.", vbExclamation)
                supVoltaCampo(msknrAnoExercicio)
                Exit Sub
            End If

            ' These form-level values are used later by the UG lookup and by deletion. Both depend
            ' on this handler having run first.
            locNrAnoExercicio = snpTipoIntegracao("nrAnoExercicio").Value
            locNrMesExercicio = snpTipoIntegracao("nrMesExercicio").Value
            ocxUGPM.Text = snpTipoIntegracao("cdUnidadeGestoraPM").Value
            LocCdOrganogramaContabil = snpTipoIntegracao("cdOrganogramaContabil").Value

            glbSQL = "Select * from ICLotacaoOrganograma "
            glbSQL = glbSQL & " where cdOrganograma = " & LocCdOrganogramaContabil
            glbSQL = glbSQL & "   and cdUnidadeGestora > 0"
            glbSQL = glbSQL & "   AND nrAnoExercicio = " & locNrAnoExercicio
            glbSQL = glbSQL & "   AND nrMesExercicio = " & locNrMesExercicio
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ad2ForwardOnly, glbPlataforma) Then
                Exit Sub
            End If
            ' locUsaUG is true only if the org chart has at least one lotação with
            ' cdUnidadeGestora greater than 0 for this period.
            If glbSnapShot.EOF Then
                locUsaUG = False
            Else
                locUsaUG = True
            End If
            glbSnapShot.Close()
            'UGs   =  1......4=Codigo e 6....30=Nome
            glbParametro = ""
            If locUsaUG Then
                'EstruturaLancamentoCodigo
                glbSQL = "Select * from ICEstruturaLancamentoCodigo"
                glbSQL = glbSQL & "   where nrAnoExercicio = " & locNrAnoExercicio
                glbSQL = glbSQL & "   AND nrMesExercicio = " & locNrMesExercicio
                glbSQL = glbSQL & "   AND cdNivelEstruturaLancamento = 16"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ad2ForwardOnly, glbPlataforma) Then
                    Exit Sub
                End If
                ' If no level-16 launch-structure codes exist, the level-1 lotações of the org
                ' chart are used instead. The first 4 characters of cdLotacao become the code,
                ' aliased to the same column names so the loop below reads either result.
                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    'Sem parametrização, preparar array para escolher a Unidade Gestora
                    'Montar tabela com configuração dos Nível 1 do Organograma
                    glbSQL = "Select mid(cdLotacao,1,4) as cdCodigoNivel, nmLotacao as dsCodigoNivel from ICLotacaoOrganograma"
                    glbSQL = glbSQL & " where cdOrganograma =" & LocCdOrganogramaContabil
                    glbSQL = glbSQL & "   AND nrAnoExercicio =" & locNrAnoExercicio
                    glbSQL = glbSQL & "   AND nrMesExercicio =" & locNrMesExercicio
                    glbSQL = glbSQL & " and nrNivel = 1"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ad2ForwardOnly, glbPlataforma) Then
                        Exit Sub
                    End If
                End If
                Do Until glbSnapShot.EOF
                    ' Each entry becomes, for example, "0012-Finanças@". The 4-character code is
                    ' followed by "-" at position 5, and the name starts at position 6.
                    glbParametro = glbParametro & glbSnapShot("cdCodigoNivel").Value & "-" & glbSnapShot("dsCodigoNivel").Value & "@"
                    glbSnapShot.MoveNext()
                Loop
                glbSnapShot.Close()
            End If
            'Preparar array para escolher a Unidade Gestora
            locUGS = VB6Methods.Split6(glbParametro, "@", -1, CompareMethod.Binary)
            For tmpIndice = 0 To VB6ArrayMethods.UBound6(locUGS, 1) - 1
                ' Codes are compared with Val, so "0012" matches a typed 12. This sets the
                ' description of the UG loaded from ICTipo.
                If Val(ocxUGPM.FormattedText) = Val(Mid(locUGS(tmpIndice), 1, 4)) Then
                    ocxUGPM.Description = Mid(locUGS(tmpIndice), 6)
                    Exit For
                End If
            Next

            subMontaGrid()
            sbbButtonBar.ButtonEnabled("Imprime") = True

            ' Disabling the period field keeps locNrAnoExercicio and locNrMesExercicio fixed for
            ' the grid and for later deletes.
            msknrAnoExercicio.Enabled = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the UG lookup from locUGS rather than from a table. The base SELECT uses cdLotacao =
    ''' '-1' and supplies only column names and types, while each UG is appended as a literal row
    ''' through UNION.
    ''' </summary>
    Private Sub ocxUGPM_ButtonClick() Handles ocxUGPM.ButtonClick
        Dim tmpUGPreenchido As Boolean
        Dim tmpIndice As Short
        Try
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Unidade Gestora"
            glbNomeTabela = "ICLotacaoOrganograma"
            glbCampo = "[cdLotacao][nmLotacao]"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "8 30"
            glbRetorno = "cdLotacao"

            glbSQL = "Select cdLotacao, nmLotacao from ICLotacaoOrganograma "
            glbSQL = glbSQL & " where cdOrganograma =" & LocCdOrganogramaContabil
            glbSQL = glbSQL & " AND nrAnoExercicio = " & locNrAnoExercicio
            glbSQL = glbSQL & " AND nrMesExercicio = " & locNrMesExercicio
            glbSQL = glbSQL & " and cdLotacao = '-1'"
            tmpUGPreenchido = False
            For tmpIndice = 0 To VB6ArrayMethods.UBound6(locUGS, 1) - 1
                ' And binds tighter than Or. So every non-zero code is added, but only the first
                ' entry whose code evaluates to 0 is added.
                If Not tmpUGPreenchido And Val(Mid(locUGS(tmpIndice), 1, 4)) = 0 Or Not Val(Mid(locUGS(tmpIndice), 1, 4)) = 0 Then
                    If Val(Mid(locUGS(tmpIndice), 1, 4)) = 0 Then
                        tmpUGPreenchido = True
                    End If
                    ' Format "###0" drops leading zeros, so "0012" becomes 12. Single quotes in
                    ' names are doubled so the literal stays valid SQL.
                    glbSQL = glbSQL & " union Select " & VB6Methods.Format6(Mid(locUGS(tmpIndice), 1, 4), "###0", 0, 0) & " as cdLotacao, '" & Replace(Mid(locUGS(tmpIndice), 6), "'", "''") & "' as nmLotacao from Lotacao"
                End If
            Next
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                ocxUGPM.Text = glbItemSelect
                ' After a pick, a Tab keystroke moves focus on from the field.
                modRotinas.SendKeys("{TAB}", False)
            Else
                supVoltaCampo(ocxUGPM)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' When UGs are used, the typed code must match one of the locUGS entries, and the description
    ''' is refilled from that entry. When UGs are not used, only supValidaCampo applies.
    ''' </summary>
    Private Sub ocxUGPM_Leave() Handles ocxUGPM.Leave
        Dim tmpIndice As Short
        Try
            If Not supValidaCampo(ocxUGPM) Then Exit Sub

            If locUsaUG Then
                'UGs   =  1......4=Codigo e 6....30=Nome
                ocxUGPM.Description = ""
                For tmpIndice = 0 To VB6ArrayMethods.UBound6(locUGS, 1) - 1
                    If Val(ocxUGPM.FormattedText) = Val(Mid(locUGS(tmpIndice), 1, 4)) Then
                        ocxUGPM.Description = Mid(locUGS(tmpIndice), 6)
                        Exit For
                    End If
                Next
                ' An empty description after the search means no entry matched, because the
                ' description was cleared before the loop.
                If ocxUGPM.Description = "" Then
                    supSMsgBox("Unidade Gestora da Prefeitura não encontrada no Organograma = " & LocCdOrganogramaContabil & ".", vbExclamation)
                    supVoltaCampo(ocxUGPM)
                    Exit Sub
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the events for all grid rows of the current period. It uses On Error GoTo instead of
    ''' Try, so errors go to the handler at the end.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Dim tmpExisteLotacao As Short

        On Error GoTo Erro_Exclui

        If Not supConfirmaExclusao() Then Exit Sub

        ' Because this is always True, the deletion block below always runs once the user
        ' confirms.
        tmpExisteLotacao = True  '29/03/07 - Reintegrado Exclusão de Lotação Contábil, retirada em 26/02/07 e só  feita em Recompila por parametro

        If tmpExisteLotacao Then
            ' glbParametro is reused as a flag. It becomes True as soon as any grid row's verba
            ' (campo1) has an ICLotacao row in this period.
            glbParametro = False
            For glfIndice = 1 To VB6ArrayMethods.UBound6(glfTabelaCampo, 1)
                glbSQL = "  SELECT * FROM ICLotacao "
                glbSQL = glbSQL & " WHERE cdVerba = " & Val(glfTabelaCampo(glfIndice).campo1)
                glbSQL = glbSQL & "   AND nrAnoExercicio =" & locNrAnoExercicio
                glbSQL = glbSQL & "   AND nrMesExercicio =" & locNrMesExercicio
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ad2ForwardOnly, glbPlataforma) Then
                    Exit Sub
                End If
                If Not glbSnapShot.EOF Then
                    glbParametro = True
                    Exit For
                End If
                glbSnapShot.Close()
            Next
            If glbParametro Then
                ' An empty Yes branch means only No cancels. Yes carries on to the authorization
                ' check.
                If supFMsgBox("Existe Lotação Contábil com Verba Contábil. Confirma Exclusão?", vbYesNo + vbQuestion, 0) = vbYes Then
                Else
                    Exit Sub
                End If
            End If
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

            ' The per-row deletes run inside one transaction. If any statement fails, the whole
            ' set is rolled back.
            Call supBeginTrans()

            For glfIndice = 1 To VB6ArrayMethods.UBound6(glfTabelaCampo, 1)
                ' Rows with a blank campo1 are skipped. campo1 is the event/verba code and campo7
                ' the reference, and each is converted with Val.
                If Trim(glfTabelaCampo(glfIndice).campo1) <> "" Then
                    glbSQL = "DELETE FROM ICEvento "
                    glbSQL = glbSQL & " WHERE cdEvento = " & Val(glfTabelaCampo(glfIndice).campo1)
                    glbSQL = glbSQL & "   and cdReferencia =" & Val(glfTabelaCampo(glfIndice).campo7)
                    glbSQL = glbSQL & "   AND nrAnoExercicio =" & locNrAnoExercicio
                    glbSQL = glbSQL & "   AND nrMesExercicio =" & locNrMesExercicio
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AD_USEUPDATELOCK, glbPlataforma) Then
                        Call supRollback()
                        Exit Sub
                    End If

                    glbSQL = "DELETE FROM ICLotacao "
                    glbSQL = glbSQL & " WHERE cdReferencia = " & Val(glfTabelaCampo(glfIndice).campo7) & " AND cdVerba = " & Val(glfTabelaCampo(glfIndice).campo1)
                    glbSQL = glbSQL & "   AND nrAnoExercicio =" & locNrAnoExercicio
                    glbSQL = glbSQL & "   AND nrMesExercicio =" & locNrMesExercicio
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AD_USEUPDATELOCK, glbPlataforma) Then
                        Call supRollback()
                        Exit Sub
                    End If
                End If
            Next

            ' Clears the work table for structure levels 5, 12, 16 and 20, which are not limited
            ' to this period.
            glbSQL = "Delete * from ICLotacaoWork"
            glbSQL = glbSQL & " where cdNivelEstruturaLancamento in(5,12,16,20)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AD_USEUPDATELOCK, glbPlataforma) Then
                Exit Sub
            End If

            Call supLogAtualizacao(sbbButtonBar.Menu, "EXC EVENTOCONTABIL")
            Call supCommitTrans()

            Call supLimpaForm(Me)
            subMontaGrid()
        End If

        Exit Sub

Erro_Exclui:
        VB6Methods.Screen6.MousePointer = 0
        Select Case supVerificaErro(Err)
            Case 1
                ' When supVerificaErro returns 1, Resume retries the statement that raised the
                ' error. When it returns 2, the form is cleared instead.
                Resume
            Case 2
                Call supLimpaForm(Me)
        End Select
    End Sub

End Class
