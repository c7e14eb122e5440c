' Prints a budget decree report that spreads each expense's budgeted amount across four quarters
' by percentages the user types. The quarter Leave handlers keep each percentage within what the
' other three leave free, and they store it in the form-level locPercentual fields. The print
' handler checks that the stored percentages add up to exactly 100, logs the request and opens two
' recordsets: economic categories and distinct organs. It then rebuilds the QueryValores view with
' those percentages as multipliers, calls funImprimeDemonstrativo, and drops the view and closes
' the recordsets on every path that reaches its end. The Limpa handler resets the fields, the
' report code and the management-unit group that filters both the organ query and the view.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmDecretoOrcamentario
    Inherits SUControls.SUForm

#Region "Declaração de objetos, variáveis e constantes"
    '
    'Objeto da classe de negócio - Programação Financeira
    '

    '
    'snapshots do form
    '
    '
    'querydef do form
    '

    '
    'variáveis locais do form
    '

#End Region

#Region "Procedimentos dos botões da ButtonBar"
    ''' <summary>
    ''' Steps must run in this order: validate, log, open the category and organ recordsets, convert
    ''' the percentages, recreate the view, print, then clean up.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        'declaração de variáveis e constantes
        Dim lNReg As Integer
        'Fim de declaração

        VB6Methods.DoEvents6()

        ' From here on, a runtime error in any statement moves on to the next one, so the view
        ' drop and the recordset closes at the end still run after a failed step.
        On Error Resume Next

        ' The decree number is required; supCampoPreenchido decides whether the field counts as
        ' filled.
        If Not supCampoPreenchido(txtNrDecreto) Then
            Exit Sub
        End If

        '
        'verifica se percentuais foram preenchidos
        '
        If ((locPercentual1 + locPercentual2 + locPercentual3 + locPercentual4) = 0) Then
            ' At this point the locPercentual fields hold whole percentages stored by the Leave
            ' handlers, such as 25 for 25%. A sum of zero means no quarter was filled in.
            Call supSMsgBox("A Soma dos percentuais deve ser diferente de 0", vbExclamation)
            Call supVoltaCampo(txtTrimestre1)
            Exit Sub
        End If

        '
        'verifica se percentuais devem ser iguais a 100%
        '
        If ((locPercentual1 + locPercentual2 + locPercentual3 + locPercentual4) <> 100D) Then
            ' The test is exact decimal equality. For example, 25 + 25 + 25 + 25 passes, while 30
            ' + 30 + 20 + 10 = 90 is rejected.
            Call supSMsgBox("M2604 - Soma dos percentuais aplicados devem ser 100% exatos!", vbExclamation)
            Call supVoltaCampo(txtTrimestre1)
            Exit Sub
        End If

        'inicializa variaveis
        glbFuncao = Me.Caption
        ' glbFuncao and glbServico are the values written to the consultation log just below.
        glbServico = "Relatório: nº decreto " & txtNrDecreto.Text

        ' If the log entry cannot be written, nothing is printed.
        If Not funIncluiLogConsulta(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") Then
            Exit Sub
        End If
        ' Loads the report layout for the code in loccdRelatorio, which the Limpa handler sets.
        ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(CStr(loccdRelatorio), glbDataBaseCPODBC)


        'abertura de Recordsets e leitura de informações
        sbbButtonBar.ButtonEnabled("Imprime") = False
        ' Imprime stays disabled and the hourglass stays on until the cleanup at the end.
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        'abertura do Recordset principal
        glbSQL = "SELECT DISTINCT " & _
                       "QueryCatEconomica.cdCategoriaNivel1, " & _
                       "QueryCatEconomica.cdCategoriaNivel2, " & _
                       "QueryCatEconomica.cdCategoriaNivel3, " & _
                       "QueryCatEconomica.cdCategoriaNivel4, " & _
                       "QueryCatEconomica.cdCategoriaNivel5, " & _
                       "QueryCatEconomica.cdCategoriaNivel6, " & _
                       "QueryCatEconomica.cdCategoriaNivel7, " & _
                       "QueryCatEconomica.DsCatEconomica AS dsCategoria"
        ' Platform 3 uses the (+) outer-join notation; the other platforms use LEFT JOIN. In the
        ' LEFT JOIN form, the Nivel1 > 2 test sits inside ON, so it limits only which Despesa rows
        ' join. In the (+) form it is a plain WHERE condition that removes category rows.
        If glbPlataforma <> 3 Then
            glbSQL = glbSQL & " FROM QueryCatEconomica " & _
                      "LEFT JOIN Despesa ON " & _
                      " (QueryCatEconomica.cdCategoriaNivel1 = Despesa.cdCategoriaNivel1" & _
                      " AND QueryCatEconomica.cdCategoriaNivel2 = Despesa.cdCategoriaNivel2" & _
                      " AND QueryCatEconomica.cdCategoriaNivel3 = Despesa.cdCategoriaNivel3" & _
                      " AND QueryCatEconomica.cdCategoriaNivel4 = Despesa.cdCategoriaNivel4" & _
                      " AND QueryCatEconomica.cdCategoriaNivel5 = Despesa.cdCategoriaNivel5" & _
                      " AND QueryCatEconomica.cdCategoriaNivel6 = Despesa.cdCategoriaNivel6" & _
                      " AND QueryCatEconomica.cdCategoriaNivel7 = Despesa.cdCategoriaNivel7" & _
                      " AND QueryCatEconomica.cdCategoriaNivel1 > 2)"
        Else
            glbSQL = glbSQL & " FROM Despesa, QueryCatEconomica" & _
                      " WHERE QueryCatEconomica.cdCategoriaNivel1 = Despesa.cdCategoriaNivel1(+)" & _
                      " AND QueryCatEconomica.cdCategoriaNivel2 = Despesa.cdCategoriaNivel2(+)" & _
                      " AND QueryCatEconomica.cdCategoriaNivel3 = Despesa.cdCategoriaNivel3(+)" & _
                      " AND QueryCatEconomica.cdCategoriaNivel4 = Despesa.cdCategoriaNivel4(+)" & _
                      " AND QueryCatEconomica.cdCategoriaNivel5 = Despesa.cdCategoriaNivel5(+)" & _
                      " AND QueryCatEconomica.cdCategoriaNivel6 = Despesa.cdCategoriaNivel6(+)" & _
                      " AND QueryCatEconomica.cdCategoriaNivel7 = Despesa.cdCategoriaNivel7(+)" & _
                      " AND QueryCatEconomica.cdCategoriaNivel1 > 2"
        End If
        ' Sorting on levels 1 to 7 lists each category before its sub-levels.
        glbSQL = glbSQL & " ORDER BY QueryCatEconomica.cdCategoriaNivel1, " & _
                  "QueryCatEconomica.cdCategoriaNivel2, " & _
                       "QueryCatEconomica.cdCategoriaNivel3, " & _
                       "QueryCatEconomica.cdCategoriaNivel4, " & _
                       "QueryCatEconomica.cdCategoriaNivel5, " & _
                       "QueryCatEconomica.cdCategoriaNivel6, " & _
                       "QueryCatEconomica.cdCategoriaNivel7"
        ' snpCategoria is opened as a dynaset. On failure the pointer is restored and the handler
        ' returns before any view is touched.
        If Not supCreateRecordset(glbSQL, _
                              0, _
                              glbDatabaseMvto, _
                              glbDatabaseMvtoODBC, _
                              TipoRecordset.RSTYPE_DYNASET, _
                              glbPlataforma, _
                              snpCategoria) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If


        'abertura do Recordset principal por órgão
        glbSQL = "SELECT DISTINCT Despesa.cdOrgao as cdOrgao" & _
                 " FROM Despesa, SaldoDespesa" & _
                 " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa" & _
                 " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
        ' When the group is not consolidated, both this query and the view are limited to the
        ' management-unit list loaded into clsGrupoUnidadeGestora by the Limpa handler.
        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & _
                     clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If
        glbSQL = glbSQL & " ORDER BY Despesa.cdOrgao"
        ' snpOrgao holds one row per organ that has saldo records. An empty result is checked
        ' below, after the view is built.
        If Not supCreateRecordset(glbSQL, _
                              0, _
                              glbDatabaseMvto, _
                              glbDatabaseMvtoODBC, _
                              TipoRecordset.RSTYPE_DYNASET, _
                              glbPlataforma, _
                              snpOrgao) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        '
        ' Calcula percentuais de programação de execuçao
        '
        Err.Number = 0

        ' A filled quarter is turned from a percentage into a multiplier, for example "25" becomes
        ' 0.25. An empty field is set to "1", and its locPercentual keeps the value it already
        ' had.
        If txtTrimestre1.Text = "" Then
            txtTrimestre1.Text = "1"
        Else
            locPercentual1 = CDec(txtTrimestre1.Text) / 100
        End If

        If txtTrimestre2.Text = "" Then
            txtTrimestre2.Text = "1"
        Else
            locPercentual2 = CDec(txtTrimestre2.Text) / 100
        End If

        If txtTrimestre3.Text = "" Then
            txtTrimestre3.Text = "1"
        Else
            locPercentual3 = CDec(txtTrimestre3.Text) / 100
        End If

        If txtTrimestre4.Text = "" Then
            txtTrimestre4.Text = "1"
        Else
            locPercentual4 = CDec(txtTrimestre4.Text) / 100
        End If

        'query que calcula os totais
        glbSQL = "DROP VIEW QueryValores"   'chama somente para constar lista de erros não ser apresentada
        ' The view is dropped before it is created, so CREATE VIEW does not fail when an earlier
        ' run left it in place. The option 128 and the ignored result keep a missing view from
        ' stopping the run.
        lNReg = supCreateRecordset(glbSQL, _
                                   128, _
                                   glbDatabaseMvto, _
                                   glbDatabaseMvtoODBC, _
                                   TipoRecordset.RSTYPE_ACTIONQUERY, _
                                   glbPlataforma)
        'cria querydef
        glbSQL = "CREATE VIEW QueryValores as "
        ' The view groups Despesa by organ, unit, department, function, program, subprogram,
        ' destination, project/activity, subproject, the seven category levels and cdDespesa.
        ' ValorOrcado is the summed vlOrcadoMenosEstorno.
        glbSQL = glbSQL & " SELECT Despesa.cdOrgao AS cdOrgao, Despesa.cdUnidade AS cdUnidade," & _
                  " Despesa.cdDepartamento AS cdDepartamento," & _
                  " Despesa.cdFuncao AS cdFuncao, Despesa.cdPrograma AS cdPrograma," & _
                  " Despesa.cdSubPrograma AS cdSubPrograma, Despesa.cdDestino AS cdDestino," & _
                  " Despesa.cdProjetoAtividade AS cdProjetoAtividade," & _
                  " Despesa.cdSubProjetoSubAtividade AS cdSubProjetoSubAtividade," & _
                  " Despesa.cdCategoriaNivel1 AS Nivel1, Despesa.cdCategoriaNivel2 AS Nivel2," & _
                  " Despesa.cdCategoriaNivel3 AS Nivel3, Despesa.cdCategoriaNivel4 AS Nivel4," & _
                  " Despesa.cdCategoriaNivel5 AS Nivel5, Despesa.cdCategoriaNivel6 AS Nivel6," & _
                  " Despesa.cdCategoriaNivel7 AS Nivel7, Despesa.cdDespesa," & _
                  " SUM(vlOrcadoMenosEstorno) as ValorOrcado,"
        ' Each quarter is the summed amount times its multiplier, converted to money. For example,
        ' 1000 × 0.25 gives Trimestre1 = 250. LTrim strips the blank that Str-style formatting
        ' puts in front of a positive number.
        glbSQL = glbSQL & " convert(money,SUM(vlOrcadoMenosEstorno) * " & LTrim(VB6Methods.Str6(locPercentual1)) & ") as Trimestre1,"
        glbSQL = glbSQL & " convert(money,SUM(vlOrcadoMenosEstorno) * " & LTrim(VB6Methods.Str6(locPercentual2)) & ") as Trimestre2,"
        glbSQL = glbSQL & " convert(money,SUM(vlOrcadoMenosEstorno) * " & LTrim(VB6Methods.Str6(locPercentual3)) & ") as Trimestre3,"
        glbSQL = glbSQL & " convert(money,SUM(vlOrcadoMenosEstorno) * " & LTrim(VB6Methods.Str6(locPercentual4)) & ") as Trimestre4"
        ' The saldo data comes from DATAVIEW_SALDO_DESPESA under the alias SaldoDespesa. Because
        ' the query has no WHERE clause, the unit-group restriction is appended to the ON
        ' condition.
        glbSQL = glbSQL & " FROM Despesa" & _
                  " LEFT JOIN DATAVIEW_SALDO_DESPESA SaldoDespesa" & _
                  " ON Despesa.cdDespesa = SaldoDespesa.cdDespesa" & _
                  " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & _
                     clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If
        glbSQL = glbSQL & " GROUP BY Despesa.cdOrgao, Despesa.cdUnidade," & _
                  " Despesa.cdDepartamento, Despesa.cdFuncao," & _
                  " Despesa.cdPrograma, Despesa.cdSubPrograma, Despesa.cdDestino," & _
                  " Despesa.cdProjetoAtividade, Despesa.cdSubProjetoSubAtividade," & _
                  " Despesa.cdCategoriaNivel1, Despesa.cdCategoriaNivel2," & _
                  " Despesa.cdCategoriaNivel3, Despesa.cdCategoriaNivel4," & _
                  " Despesa.cdCategoriaNivel5, Despesa.cdCategoriaNivel6," & _
                  " Despesa.cdCategoriaNivel7, Despesa.cdDespesa"
        ' The result of creating the view is not checked.
        lNReg = supCreateRecordset(glbSQL, _
                                   0, _
                                   glbDatabaseMvto, _
                                   glbDatabaseMvtoODBC, _
                                   TipoRecordset.RSTYPE_ACTIONQUERY, _
                                   glbPlataforma)

        'vefica se existe registros a serem impressos
        If snpOrgao.EOF Then
            ' With no organ to report, control jumps to the cleanup, so the view is still dropped
            ' and the recordsets are still closed.
            Call supSMsgBox("M1950 - Não possui registros a serem impressos!", vbExclamation)
            GoTo InterrompeImpressao
        End If

        ' Both recordsets and the QueryValores view stay open for the duration of this call.
        Call funImprimeDemonstrativo()

' Both the normal path and the empty-organ path arrive here.
InterrompeImpressao:
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


        'elimina a querydef
        If glbPlataforma = 1 Then
            ' Platform 1 closes the qryValores querydef and deletes the stored query. Platforms 2
            ' and 3 drop the view with the same ignored-error call used before creating it.
            qryValores.Close()
            glbDatabaseMvto.QueryDefs.Delete("QueryValores")
        ElseIf glbPlataforma = 2 Or glbPlataforma = 3 Then
            glbSQL = "DROP VIEW QueryValores"
            lNReg = supCreateRecordset(glbSQL, _
                                       128, _
                                       glbDatabaseMvto, _
                                       glbDatabaseMvtoODBC, _
                                       TipoRecordset.RSTYPE_ACTIONQUERY, _
                                       glbPlataforma)
        End If

        'fecha conexões
        snpCategoria.Close()
        snpOrgao.Close()
        ' snpValores is closed only when locSnapShotValoresAberto says it was opened, because some
        ' paths never open it.
        If locSnapShotValoresAberto Then
            snpValores.Close()
        End If

        '
        ' Limpa os campos do formulário
        '
        Call supLimpaForm(Me)

        ' Imprime is re-enabled even after an error, because errors do not stop execution in this
        ' handler.
        sbbButtonBar.ButtonEnabled("Imprime") = True

    End Sub
    ''' <summary>
    ''' Resets the decree and quarter fields, all four percentages, the report code and the titles,
    ''' then reloads the management-unit group.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        txtNrDecreto.Text = ""
        txtTrimestre1.Text = ""
        txtTrimestre2.Text = ""
        txtTrimestre3.Text = ""
        txtTrimestre4.Text = ""
        locPercentual1 = 0
        locPercentual2 = 0
        locPercentual3 = 0
        locPercentual4 = 0
        loccdRelatorio = 133
        locdsTitulo1 = ""
        locdsTitulo2 = ""

        ' A permission of 9999 selects the creation unit; any other value selects the user's own
        ' unit. Both are padded to four digits, so 12 becomes "0012".
        If glbPermissaoUG = 9999 Then
            mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
            mskcdUG.Description = glbdsUGCriacao
        Else
            mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
            mskcdUG.Description = glbdsPermissaoUG
        End If
        ' The group read here sets the Consolidado flag and the inGrupoUnidadeGestora list that
        ' the print queries use.
        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = CInt(mskcdUG.Text)
        Call clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

        Call supVoltaCampo(mskcdUG)

        sbbButtonBar.ButtonEnabled("Imprime") = True

    End Sub
    ''' <summary>
    ''' Only the "Configura" event is handled. Any exception it raises goes to
    ''' sugTrataMensagensSistema instead of escaping the ButtonBar.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try

            'evento do botão de configura report builder
            Select Case parEvento
                Case "Configura" : Call cmdConfigura_Click()
            End Select

        Catch ex As Exception
            sugTrataMensagensSistema(ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Decides whether the current snpValores row has sub-levels right after it, and reads the
    ''' current row's values when it does. locCategoriaValores must already hold the current row's
    ''' category as a 12-character string. The routine finds the last non-zero digit of that string,
    ''' peeks at the next row, and sets locTemSubNiveis when the next category starts with the same
    ''' digits up to that point and the organ-to-subproject key matches. For example, current
    ''' "319011000000" gives locI = 6, and a next row "319011010000" shares "319011", so it is a
    ''' sub-level. When sub-levels exist, the current row's amounts go into the SubNivel fields, and
    ''' the cursor is left on the next row with locCategoriaValores updated to match it.
    ''' </summary>
    Private Sub testa_se_tem_subNiveis()
        'Atenção - alterações nessa subrotina deve ser repercutida na subrotina funMontaRodapé()
        'variáveis locais
        Dim locI As Short
        Dim locSalvaCat As String
        Dim locOrgâoUG As String
        Dim locOrgâoUG1 As String

        'finalização de declaração de variáveis

        'acerta parâmetros locais
        locSalvaCat = locCategoriaValores
        ' The flag is reset on every call, so a stale True from an earlier row cannot carry over.
        locTemSubNiveis = 0
        locOrgâoUG = ""
        locOrgâoUG1 = ""
        'achar última posição não zero da categoria
        locOrgâoUG = snpValores("cdOrgao").Value & _
                snpValores("cdUnidade").Value & _
                snpValores("cdFuncao").Value & _
                snpValores("cdPrograma").Value & _
                snpValores("cdSubprograma").Value & _
                snpValores("cdDestino").Value & _
                snpValores("cdProjetoAtividade").Value & _
                snpValores("cdSubprojetoSubatividade").Value
        'acerta parâmetros locais
        locI = 12
        ' Scans right to left. For "319011000000" the scan stops at position 6.
        Do While locI >= 1
            If Mid(locSalvaCat, locI, 1) <> "0" Then
                Exit Do
            End If
            locI = locI - 1
        Loop
        ' This step and the MovePrevious below only peek at the next row; the cursor comes back to
        ' the current row.
        snpValores.MoveNext()
        'sai se chegou no fim da tabela
        If Not snpValores.EOF Then
            'monta string com a próxima categoria
            locSalvaCat = snpValores("Nivel1").Value & _
                    snpValores("Nivel2").Value & _
                   VB6Methods.Format6(snpValores("Nivel3").Value, "00", 0, 0) & _
                   VB6Methods.Format6(snpValores("Nivel4").Value, "00", 0, 0) & _
                   VB6Methods.Format6(snpValores("Nivel5").Value, "00", 0, 0) & _
                   VB6Methods.Format6(snpValores("Nivel6").Value, "00", 0, 0) & _
                   VB6Methods.Format6(snpValores("Nivel7").Value, "00", 0, 0)

            ' The key for the next row is built from the same fields as the current row's key, so
            ' equal keys mean the same organ/unit/program branch.
            locOrgâoUG1 = snpValores("cdOrgao").Value & _
                    snpValores("cdUnidade").Value & _
                    snpValores("cdFuncao").Value & _
                    snpValores("cdPrograma").Value & _
                    snpValores("cdSubprograma").Value & _
                    snpValores("cdDestino").Value & _
                    snpValores("cdProjetoAtividade").Value & _
                    snpValores("cdSubprojetoSubatividade").Value

            'verifica se o novo valor é um sub nivel da totalização anterior
            If (Mid(locSalvaCat, 1, locI) = Mid(locCategoriaValores, 1, locI)) And _
                    (locOrgâoUG = locOrgâoUG1) Then
                'verifica se não é uma totalização normal
                If Mid(locCategoriaValores, locI, 12 - locI) <> "0" Then
                    locTemSubNiveis = True
                End If
            End If
        End If
        ' If MoveNext reached EOF, MovePrevious returns to the last row, which is still the
        ' current one.
        snpValores.MovePrevious()


        '
        'soma subníveis se necessário
        '
        If locTemSubNiveis Then
            '
            'soma próximo registro contando assim com o atual que já foi lido
            'sai logo para próximo item
            '
            locVlOrcadoSubNivel = If(IsNull(snpValores("ValorOrcado").Value), 0, snpValores("ValorOrcado").Value)
            ' Null amounts count as 0 so that later sums do not turn Null.
            locTrimestre1SubNivel = If(IsNull(snpValores("Trimestre1").Value), 0, snpValores("Trimestre1").Value)
            locTrimestre2SubNivel = If(IsNull(snpValores("Trimestre2").Value), 0, snpValores("Trimestre2").Value)
            locTrimestre3SubNivel = If(IsNull(snpValores("Trimestre3").Value), 0, snpValores("Trimestre3").Value)
            locTrimestre4SubNivel = If(IsNull(snpValores("Trimestre4").Value), 0, snpValores("Trimestre4").Value)
            'acerta parâmetros locais
            snpValores.MoveNext()
            ' The category string is updated only if a next row exists. Either way, the caller
            ' finds the cursor one row further on.
            If Not snpValores.EOF Then
                'monta string com a próxima categoria
                locCategoriaValores = snpValores("Nivel1").Value & _
                       snpValores("Nivel2").Value & _
                       VB6Methods.Format6(snpValores("Nivel3").Value, "00", 0, 0) & _
                       VB6Methods.Format6(snpValores("Nivel4").Value, "00", 0, 0) & _
                       VB6Methods.Format6(snpValores("Nivel5").Value, "00", 0, 0) & _
                       VB6Methods.Format6(snpValores("Nivel6").Value, "00", 0, 0) & _
                       VB6Methods.Format6(snpValores("Nivel7").Value, "00", 0, 0)
            End If
        End If
    End Sub

#Region "Procedimentos de manipulações de campos"
    ''' <summary>
    ''' Rejects decree numbers that Val reads as 0, for example "0" or text that does not start with
    ''' a digit, and returns focus to the field.
    ''' </summary>
    Private Sub txtNrDecreto_Leave() Handles txtNrDecreto.Leave
        If supValidaCampo(txtNrDecreto) Then
            If supCampoPreenchido(txtNrDecreto) Then
                If txtNrDecreto.Text <> "" Then
                    If Val(txtNrDecreto.Text) = 0 Then
                        Call supSMsgBox("M2602 - Número de Decreto inválido!", vbExclamation)
                        Call supVoltaCampo(txtNrDecreto)
                        Exit Sub
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' The quarter fields pass special keys to supVerificaTeclasEspeciais and filter typed
    ''' characters through supInputNumerico.
    ''' </summary>
    Private Sub txtTrimestre1_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtTrimestre1.KeyDown
        Call supVerificaTeclasEspeciais(txtTrimestre1, KeyCode)
    End Sub
    Private Sub txtTrimestre1_KeyPress(ByRef KeyAscii As Short) Handles txtTrimestre1.KeyPress
        Call supInputNumerico(txtTrimestre1, KeyAscii)
    End Sub

    Private Sub txtTrimestre2_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtTrimestre2.KeyDown
        Call supVerificaTeclasEspeciais(txtTrimestre2, KeyCode)
    End Sub
    Private Sub txtTrimestre2_KeyPress(ByRef KeyAscii As Short) Handles txtTrimestre2.KeyPress
        Call supInputNumerico(txtTrimestre2, KeyAscii)
    End Sub

    Private Sub txtTrimestre3_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtTrimestre3.KeyDown
        Call supVerificaTeclasEspeciais(txtTrimestre3, KeyCode)
    End Sub
    Private Sub txtTrimestre3_KeyPress(ByRef KeyAscii As Short) Handles txtTrimestre3.KeyPress
        Call supInputNumerico(txtTrimestre3, KeyAscii)
    End Sub

    ''' <summary>
    ''' The largest value allowed is 100 minus the other three stored percentages. For example, if
    ''' the others hold 30, 30 and 20, the limit is 20, so typing 25 shows "Percentual máximo é 20%
    ''' !".
    ''' </summary>
    Private Sub txtTrimestre1_Leave() Handles txtTrimestre1.Leave
        If supValidaCampo(txtTrimestre1) Then
            If txtTrimestre1.Text <> "" Then
                If supNumericoPreenchido(txtTrimestre1, False) Then
                    If CDec(txtTrimestre1.Text) > (100D - (locPercentual2 + locPercentual3 + locPercentual4)) Then
                        Call supSMsgBox("M2603 - Percentual máximo é " & (100D - (locPercentual2 + locPercentual3 + locPercentual4)) & "% !", vbExclamation)
                        Call supVoltaCampo(txtTrimestre1)
                        Exit Sub
                    End If
                    '
                    'formata o percentual da aplicação e armazena
                    '
                    txtTrimestre1.Text = VB6Methods.Format6(txtTrimestre1.Text, "##0.00", 0, 0)
                    ' The value is stored as a whole percentage, such as 25.00, not as a fraction.
                    ' The print handler compares it with 100 before dividing by 100.
                    locPercentual1 = CDec(txtTrimestre1.Text)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same rule as quarter 1, with the limit taken from quarters 1, 3 and 4.
    ''' </summary>
    Private Sub txtTrimestre2_Leave() Handles txtTrimestre2.Leave
        If supValidaCampo(txtTrimestre2) Then
            If txtTrimestre2.Text <> "" Then
                If supNumericoPreenchido(txtTrimestre2, False) Then
                    If CDec(txtTrimestre2.Text) > (100D - (locPercentual1 + locPercentual3 + locPercentual4)) Then
                        Call supSMsgBox("M2603 - Percentual máximo é " & (100D - (locPercentual1 + locPercentual3 + locPercentual4)) & "% !", vbExclamation)
                        Call supVoltaCampo(txtTrimestre2)
                        Exit Sub
                    End If
                    '
                    'formata o percentual da aplicação e armazena
                    '
                    txtTrimestre2.Text = VB6Methods.Format6(txtTrimestre2.Text, "##0.00", 0, 0)
                    locPercentual2 = CDec(txtTrimestre2.Text)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clearing the selection length means a click leaves no text selected, so the next keystroke
    ''' does not replace the selected value.
    ''' </summary>
    Private Sub txtTrimestre1_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles txtTrimestre1.MouseUp
        txtTrimestre1.TextBox.SelLength = 0
    End Sub
    Private Sub txtTrimestre2_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles txtTrimestre2.MouseUp
        txtTrimestre2.TextBox.SelLength = 0
    End Sub
#End Region

End Class
