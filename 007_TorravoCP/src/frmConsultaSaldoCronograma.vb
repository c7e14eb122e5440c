''' <summary>
''' Shows a 24-row grid of expense balances for one management unit, with values up to a chosen date
''' beside full-year totals, in three blocks: expense origin, disbursement schedule and budget
''' execution. The user fills the date and unit fields first; their Leave handlers validate them,
''' set up the filter and lock both fields. The Consulta button then runs up to three aggregate
''' queries, fills TabSaldo_Cronograma, and the grid's Fetch event reads that array row by row.
''' glfCarregaSaldo_Cronograma is set during Consulta and decides whether the schedule total and the
''' month-by-month panel shown when hovering over row 14 are loaded. Limpa restores the default
''' unit, rebuilds the filter, unlocks the fields and empties the grid.
''' </summary>
Public Class frmConsultaSaldoCronograma
    ''' <summary>
    ''' Short used as a flag: Form_Load sets it True, and the first Paint clears the form once and
    ''' turns it off, so later repaints keep the user's input.
    ''' </summary>
    Dim locPrimeiraVez As Short
    ''' <summary>
    ''' While True, entering the date field prefills it with the current movement date;
    ''' mskdtFinal_Leave turns it off after the first date whose year passes the check, so later
    ''' visits keep what the user typed.
    ''' </summary>
    Dim locInformaData As Short
    ''' <summary>
    ''' Date accepted in mskdtFinal_Leave; both schedule queries pass it to
    ''' fugRetornaContaContabilGrupo to pick the ledger account, so it must be set before Consulta
    ''' or the row 14 tooltip runs.
    ''' </summary>
    Dim locdtMovimento As Date
    ''' <summary>
    ''' Set by Consulta: True when the origin query returned one usable row, False when the
    ''' application filter made it ambiguous. It gates the schedule-total query, the monthly panel
    ''' and the closing warning; Limpa resets it to False.
    ''' </summary>
    Dim glfCarregaSaldo_Cronograma As Boolean

    ''' <summary>
    ''' Unit-group helper shared by the unit lookup button, the unit validation in mskcdUG_Leave and
    ''' the filter configuration.
    ''' </summary>
    Private clsGrupoUnidadeGestora As New objGrupoUnidadeGestora

    Private snpSaldo_Cronograma As VBLibrary.DAORecordset
    ''' <summary>
    ''' Date text handed to funDataValida as parCampoData; it also seeds the calendar popup with the
    ''' last validated date.
    ''' </summary>
    Private locdtFinal As String = ""
    ''' <summary>
    ''' Starts at -1 in Form_Load, meaning no unit accepted yet; mskcdUG_Leave stores the numeric
    ''' value of each accepted unit here.
    ''' </summary>
    Dim glfUgAnterior As Integer

    ''' <summary>
    ''' Filter object whose fugRetornaSQLFiltro fragments are appended to every balance query. The
    ''' fragment is qualified with the view or alias each query uses, so filter columns must exist
    ''' on that source.
    ''' </summary>
    Private WithEvents glfFiltro As clsFiltro

    ''' <summary>
    ''' Tooltip text attached to the information image in Form_Load. It explains that the schedule
    ''' block is selected by month while the other blocks are selected by exact day.
    ''' </summary>
    Private Const MENSAGEM_SALDO_CRONOGRAMA As String = "Os dados referente ao Cronograma de Desembolso são selecionados levando em consideração " & vbCrLf & _
                                                     "o mês informado na Data de Movimento (Posição Até). Essa consulta de informações é dessa " & vbCrLf & _
                                                     "forma tendo em vista que o controle de saldos do cronograma é efetuado por mês." & vbCrLf & vbCrLf & _
                                                     "Ex: Posição Até: '20/09/2010'. Serão selecionados os dados cujo mês do cronograma seja igual " & vbCrLf & _
                                                     "ou inferior ao mês 09." & vbCrLf & vbCrLf & _
                                                     "As demais informações, da Origem da Despesa e Execução da Despesa, sempre serão demonstradas " & vbCrLf & _
                                                     "até o dia informado na consulta (Posição Até: '20/09/2010')."
    ''' <summary>
    ''' Tooltip helper; the only shown use is attaching MENSAGEM_SALDO_CRONOGRAMA to the image at
    ''' load.
    ''' </summary>
    Private glfToolTip As New clsToolTip

    ''' <summary>
    ''' Fills pnlSaldo_Cronograma with a 12-line text table (month, that month's balance, running
    ''' balance) for the schedule account. It groups the view by schedule month and limits it to
    ''' movement months up to the month of Posição Até. It runs each time the grid asks for row 14's
    ''' tooltip.
    ''' </summary>
    Private Sub subCarregaSaldo_Cronograma()
        Dim intMes As Short
        Dim curSaldoMes As Decimal
        ' Indices 0 to 12; slot 0 is never used, so a schedule month number can index the array
        ' directly.
        Dim curSaldoAnt(12) As Decimal
        Dim snpSaldo_Cronograma As VBLibrary.DAORecordset
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        'Saldo Mês
        glbSQL = "SELECT COALESCE(SUM(vlSaldo),0) AS vlSaldoMes"
        glbSQL = glbSQL & "     , dtMesCronograma"
        glbSQL = glbSQL & "  FROM DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO"
        ' Unit code 9998 adds UnidadeGestora as a comma join so the WHERE clause below can
        ' restrict by institution type. 9999 applies no unit condition, and any other code filters
        ' on that single unit.
        If Val(mskcdUG.Text) = 9998 Then
            glbSQL = glbSQL & "     , UnidadeGestora"
        End If
        ' The ledger account comes from the SaldoDesembolso group for locdtMovimento, the date
        ' accepted in mskdtFinal_Leave; the same call appears in Consulta, so the monthly panel
        ' and row 14 read the same account.
        glbSQL = glbSQL & " WHERE DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil = " & modFuncoesGerais.fugRetornaContaContabilGrupo(enuCodigoGruposAssuntoPlano.SaldoDesembolso, locdtMovimento)
        If Val(mskcdUG.Text) = 9998 Then
            glbSQL = glbSQL & "   AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
            'Irão apresentar saldo do Cronograma de Execução as UGs que seguem:
            'TUG '01' - Central de Arquivos
            'TUG '02' - Superintendência Regional
            'TUG '07' - Órgão ou Unidade de Nível IV
            '---------------------------------------------------------------------------------------------------------------------------------------------------------
            '(*) Esse controle é efetuado em metodos relacionados às DAOs (SaldoExecucao e SaldoDespesaBuscaSaldos) da camada da aplicação por ser peculiar ao Sistema SIAFI.
            '---------------------------------------------------------------------------------------------------------------------------------------------------------
            glbSQL = glbSQL & "   AND UnidadeGestora.idTipoInstituicao IN (1,2,7)"
        ElseIf mskcdUG.Text <> "9999" Then
            ' Val strips the mask padding, so "0012" is compared as 12.
            glbSQL = glbSQL & "   AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora = " & Val(mskcdUG.Text)
        End If
        ' Compares month numbers only. For example, Posição Até 20/09/2010 gives "dtMesMovimento
        ' <= 9", so every movement of September counts, even after the 20th, as the form's tooltip
        ' message describes.
        glbSQL = glbSQL & "   AND dtMesMovimento <= " & Month(mskdtFinal.Text)
        ' The user filter's conditions are appended before GROUP BY so they restrict rows, not
        ' groups.
        glbSQL = glbSQL & glfFiltro.fugRetornaSQLFiltro("DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO")
        ' Grouping by schedule month yields at most one row per month, so the loop below can
        ' assign each slot instead of adding to it.
        glbSQL = glbSQL & " GROUP BY DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.dtMesCronograma"
        glbSQL = glbSQL & " ORDER BY DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.dtMesCronograma"
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, , glbPlataforma, snpSaldo_Cronograma)) = 0 Then
            ' Stops with a "no records" caption when the query is empty, or when Consulta has not
            ' marked the schedule as loadable. The second case covers a form that has not been
            ' consulted yet and a Consulta where the application filter zeroed the schedule rows.
            If snpSaldo_Cronograma.RecordCount = 0 Or glfCarregaSaldo_Cronograma = False Then
                pnlSaldo_Cronograma.Caption = "Nenhum registro foi encontrado"
                MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' The header ends in vbCr, like every month line below, so the panel caption shows one
            ' line per month.
            pnlSaldo_Cronograma.Caption = "Mês           Saldo Mês       Saldo Até Mês" & vbCr
            curSaldoMes = 0
            ' Zeroes slots 1 to 12 so months with no row show 0 and add nothing to the running
            ' total.
            For intMes = 1 To 12
                curSaldoAnt(intMes) = 0
            Next
            Do Until snpSaldo_Cronograma.EOF
                ' The schedule month value is used directly as the array index, so it must lie
                ' between 1 and 12.
                curSaldoAnt(snpSaldo_Cronograma("dtMesCronograma").Value) = snpSaldo_Cronograma("vlSaldoMes").Value
                snpSaldo_Cronograma.MoveNext()
            Loop
            snpSaldo_Cronograma.Close()
            ' Worked case with Posição Até in September and rows of month 3 = 100, month 9 = 50,
            ' month 11 = 30. Months 1 to 8 print 0 and 0, although the running total already holds
            ' 100 from month 3. Month 9 prints 150 in both columns. Month 10 prints 0 and 150,
            ' month 11 prints 30 and 180, and month 12 prints 0 and 180.
            For intMes = 1 To 12
                '-----------------------------------------------------------------------------------
                'Fev/2007
                '-----------------------------------------------------------------------------------
                'Problema: Em todos os relatórios com informações de Saldos Até um determinado mês,
                '          os valores eram apresentados relativos apenas até o mês informado. Assim,
                '          os valores informados, em qualquer mês anterior não eram contabilmente
                '          corretos.
                '-----------------------------------------------------------------------------------
                '          Exemplo: O valores do mês 2 que já haviam sido apresentados em janeiro, no
                '          relatório de fevereiro, não eram apresentados.
                '-----------------------------------------------------------------------------------
                'Reclamante: Todos os Usuários
                '-----------------------------------------------------------------------------------
                'Solução:    Os valores referentes aos saldos "até o mês", que sempre foram
                '            determinados pela variável "curSaldoMes" (independentemente da quantidade
                '            de meses informados) foram condicionados a ser apresentados com base
                '            no valor da variável intMes, ou seja, o mês que está sendo processado.
                '-----------------------------------------------------------------------------------
                curSaldoMes = curSaldoMes + curSaldoAnt(intMes)
                '-----------------------------------------------------------------------------------
                If intMes < Month(mskdtFinal.Text) Then
                    'Alterado - 18/01/2007
                    'Foi colocada a variável "intMes" como parâmetro da função "Format", para que
                    'fossem apresentados os valores da maneira como a seguir: 
                    '{Ex: Posição Até:     01/2007}
                    '          - Janeiro {valores conforme o movimento correspondente ao mês de janeiro}
                    '          - Fevereiro {valores conforme o movimento correspondente ao mês de janeiro}
                    pnlSaldo_Cronograma.Caption = pnlSaldo_Cronograma.Caption & Format6(intMes, "@@@") & Space(20 - Len6(Format6(0, "#,##0.00"))) & Format6(0, "#,##0.00") & Space(20 - Len6(Format6(0, "#,##0.00"))) & Format6(0, "#,##0.00") & vbCr
                    'Não possuem saldo do cronograma de execução:
                    '1◘ Janeiro - Até este mês não houve movimento.
                    '2◘ Mês em que o usuário não requisitou as informações
                ElseIf intMes = Month(mskdtFinal.Text) Then
                    ' Format6 with "@@@" right-aligns the month number in three characters ("9"
                    ' becomes "  9"). Each Space(20 - Len) pads the formatted amount so it ends at
                    ' a fixed column; a 6-character amount gets 14 spaces.
                    pnlSaldo_Cronograma.Caption = pnlSaldo_Cronograma.Caption & Format6(intMes, "@@@") & Space(20 - Len6(Format6(curSaldoMes, "#,##0.00"))) & Format6(curSaldoMes, "#,##0.00") & Space(20 - Len6(Format6(curSaldoMes, "#,##0.00"))) & Format6(curSaldoMes, "#,##0.00") & vbCr
                    'Correção do saldo até este mês: Mês que o usuário definiu para consultar as informações
                Else
                    ' Months after Posição Até show their own balance in the first column and the
                    ' running total, which includes every earlier month, in the second.
                    pnlSaldo_Cronograma.Caption = pnlSaldo_Cronograma.Caption & Format6(intMes, "@@@") & Space(20 - Len6(Format6(curSaldoAnt(intMes), "#,##0.00"))) & Format6(curSaldoAnt(intMes), "#,##0.00") & Space(20 - Len6(Format6(curSaldoMes, "#,##0.00"))) & Format6(curSaldoMes, "#,##0.00") & vbCr
                    'Saldos dos meses cujo usuário definiu para consultar as informações
                End If
            Next
            ' The hourglass is restored only on this path and on the early exit above.
            MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End If
    End Sub

    ''' <summary>
    ''' Validates a date field and returns True only when the date parses and its year is not past
    ''' the year of glbDtMovimento. On either failure it puts glbDtMovimento back in the field,
    ''' returns focus to it and returns False.
    ''' </summary>
    Private Function funDataValida(ByVal parMskData As SUControls.SUMask, ByRef parCampoData As String) As Boolean
        funDataValida = False
        If supValidaData(parMskData, parCampoData) = False Then
            parMskData.Text = glbDtMovimento
            supVoltaCampo(parMskData)
        Else
            ' The year test reads the form field locdtFinal rather than parCampoData; the only
            ' caller, mskdtFinal_Leave, passes locdtFinal as parCampoData.
            If Year(locdtFinal) > Year(glbDtMovimento) Then
                supSMsgBox("M1601 - Ano Inválido!", vbExclamation + vbOKOnly)
                parMskData.Text = glbDtMovimento
                supVoltaCampo(parMskData)
            Else
                funDataValida = True
            End If
        End If
    End Function
    ''' <summary>
    ''' Clears the form on the first paint only, which happens after Form_Load has set
    ''' locPrimeiraVez, so the controls are visible when supLimpaForm runs.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint
        If locPrimeiraVez Then
            locPrimeiraVez = False
            supLimpaForm(Me)
        End If
    End Sub

    ''' <summary>
    ''' Opens the shared calendar next to the date field, exchanging the date through the global
    ''' glbDtCalendario. The offsets are in the same units as Top and Left.
    ''' </summary>
    Private Sub mskdtFinal_ButtonClick() Handles mskdtFinal.ButtonClick
        glbDtCalendario = locdtFinal
        glbTopCalendario = mskdtFinal.Top + Me.Top + 1260
        glbLeftCalendario = mskdtFinal.Left + mskdtFinal.Width + Me.Left + 270
        ' When the computed horizontal position passes this screen bound, the popup is moved left
        ' by a fixed amount.
        If glbLeftCalendario > Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If
        ' Show(1) opens the calendar modally, so the next line runs only after it closes and can
        ' read the date it left in glbDtCalendario.
        Call CPGeral.frmCalendario.Show(1)
        ' If the calendar is closed without a valid date, the field keeps its current text.
        If IsDate6(glbDtCalendario) Then
            mskdtFinal.Text = glbDtCalendario
        End If
    End Sub

    ''' <summary>
    ''' Only prefills while locInformaData is set, that is, until the first date passes the year
    ''' check in mskdtFinal_Leave.
    ''' </summary>
    Private Sub mskDtFinal_Enter() Handles mskdtFinal.Enter
        If locInformaData Then
            mskdtFinal.Text = Format6(glbDtMovimento, "dd/mm/yyyy")
        End If
    End Sub

    ''' <summary>
    ''' Runs a chain of checks; any failure returns focus to the field. The order matters: mask
    ''' validity, then a non-empty value, then a parseable date, then the same year as the exercise,
    ''' then funDataValida.
    ''' </summary>
    Private Sub mskdtFinal_Leave() Handles mskdtFinal.Leave
        If supValidaCampo(mskdtFinal) = False Then
            Exit Sub
        End If
        If supCampoPreenchido(mskdtFinal) = False Then
            Exit Sub
        End If
        ' An unparseable date is replaced with the current movement date rather than left blank.
        If supValidaData(mskdtFinal, locdtMovimento) = False Then
            mskdtFinal.Text = glbDtMovimento
            supVoltaCampo(mskdtFinal)
        Else
            ' Movements from another year are refused, because the queries bound the year totals
            ' at 31 December of the exercise year taken from glbDtMovimento.
            If Year(locdtMovimento) <> Year(glbDtMovimento) Then
                supSMsgBox("Ano de movimento diferente do exercício.", vbInformation + vbOKOnly)
                supVoltaCampo(mskdtFinal)
                Exit Sub
            End If
            ' From here on, entering the field no longer overwrites it with the movement date.
            If locInformaData = True Then
                locInformaData = False
            End If
            ' After a valid date the field is locked until Limpa. ActiveControl6 is already the
            ' control receiving focus, so tabbing into the unit field keeps that field enabled,
            ' while moving anywhere else locks both fields.
            If funDataValida(mskdtFinal, locdtFinal) Then
                If ActiveControl6 IsNot mskcdUG Then
                    mskcdUG.Enabled = False
                    mskdtFinal.Enabled = False
                Else
                    mskdtFinal.Enabled = False
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets the per-form flags that Paint and the date field's Enter rely on, applies button
    ''' permissions and layout, and attaches the explanatory tooltip.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        subPoeHelpContexIdObjetos(Me)
        ' Fixed help context for the unit field, assigned after subPoeHelpContexIdObjetos has set
        ' the defaults for all controls.
        mskcdUG.HelpContextID = 880000001
        locPrimeiraVez = True
        locInformaData = True
        Call supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        supTornaLabelTransparente(Me)
        ' -1 cannot be a unit code, so it marks that no unit has been accepted yet.
        glfUgAnterior = -1
        glfToolTip.AtribuirTexto(Me.imgSaldoCronogramaDesembolso, MENSAGEM_SALDO_CRONOGRAMA)
    End Sub

    ''' <summary>
    ''' Opens the unit-group lookup for every group type, writing the choice into mskcdUG; any
    ''' exception is shown in a message instead of propagating.
    ''' </summary>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        Try
            Call clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")
        Catch ex As Exception
            ' Erl() is non-zero only when a numbered line raised the error, so the line number is
            ' appended only then.
            supSMsgBox("O seguinte erro aconteceu na Sub: mskcdUG_ClickButton" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbCrLf & "Linha: " & Erl(), ""), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the unit code and loads its description. It enforces the user's unit permission,
    ''' then builds the filter and locks both input fields. Each rejection returns focus to the
    ''' field and leaves the fields enabled.
    ''' </summary>
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        Dim snpGrupoUnidade As VBLibrary.DAORecordset

        Try
            ' The group check runs first; when it rejects the value, nothing below runs and the
            ' filter is not rebuilt.
            If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) = False Then Exit Sub

            If supValidaCampo(mskcdUG) = False Then Exit Sub

            ' A blank field falls back to the unit stored in glbCdUgCriacao.
            If Trim(mskcdUG.Text) = "" Then
                mskcdUG.Text = glbCdUgCriacao
            End If

            ' Normalises the code to four digits, so "12" becomes "0012"; the queries compare the
            ' text with "9999" and use its Val elsewhere.
            mskcdUG.Text = Format6(Val(mskcdUG.Text), "0000")
            ' Publishes the normalised code in the global glbcdUGArgumento, read outside this
            ' file.
            glbcdUGArgumento = mskcdUG.Text

            glbSQL = "SELECT cdUnidadeGestora, dsUnidadeGestora, idtipoinstituicao, idFormaContabilizacao"
            glbSQL = glbSQL & " FROM UnidadeGestora"
            glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Val(mskcdUG.Text)

            ' If the lookup cannot be created, the handler leaves silently and the field stays
            ' enabled.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, , glbPlataforma, snpGrupoUnidade) Then Exit Sub

            ' EOF on the first read means no unit with that code exists; the recordset is closed
            ' before focus returns.
            If snpGrupoUnidade.EOF = True Then
                supSMsgBox("Unidade Gestora não cadastrada!", vbInformation + vbOKOnly)
                snpGrupoUnidade.Close()
                supVoltaCampo(mskcdUG)
                Exit Sub
            Else
                mskcdUG.Description = snpGrupoUnidade("dsUnidadeGestora").Value
                snpGrupoUnidade.Close()
                ' A permission of 9999 allows any unit; any other permission only allows that
                ' exact unit, so with permission 12, typing 0015 is refused.
                If glbPermissaoUG <> 9999 Then
                    If Val(mskcdUG.Text) <> glbPermissaoUG Then
                        supSMsgBox("Unidade Gestora não Autorizada para este Usuário!", vbInformation + vbOKOnly)
                        supVoltaCampo(mskcdUG)
                        Exit Sub
                    End If
                End If
                ' The filter is built with False, which is not the clearing mode Limpa uses, so
                ' Consulta can append its SQL fragments afterwards.
                Call SubInicializaFiltro(False)
                mskdtFinal.Enabled = False
                mskcdUG.Enabled = False
                ' The masked text is converted to Integer here, so "0012" is stored as 12.
                glfUgAnterior = mskcdUG.Text
            End If
        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: mskcdUG_LostFocus" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbCrLf & "Linha: " & Erl(), ""), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Delegates the filter setup to the cronograma configurator, handing it the selection grid
    ''' trgSelecao, the unit-group helper and glfFiltro. The flag says whether the call comes from
    ''' Limpa.
    ''' </summary>
    Private Sub SubInicializaFiltro(ByVal parExecutandoBotaoLimpa As Boolean)
        Dim lcoConfiguradorFiltro As New ConfiguradorGridFiltrosCronogramaDesembolso
        lcoConfiguradorFiltro.ConfigurarFiltro(trgSelecao, Me.clsGrupoUnidadeGestora, parExecutandoBotaoLimpa, Me.glfFiltro)
    End Sub

    ''' <summary>
    ''' One grid row: the label and the two amounts. They are strings because the grid's Fetch event
    ''' returns text.
    ''' </summary>
    Friend Structure typSaldo_Cronograma
        Dim dsSaldo As String
        Dim vlSaldoAte As String
        Dim vlSaldoAno As String
    End Structure
    ''' <summary>
    ''' Holds the grid rows at indices 1 to 24; index 0 is never filled, so the grid's Row number
    ''' indexes it directly.
    ''' </summary>
    Private TabSaldo_Cronograma() As typSaldo_Cronograma
    ''' <summary>
    ''' Builds the whole grid in three queries, each with an up-to-date value and a year value per
    ''' line. Expense origin fills rows 2 to 8 and 10 to 13. The schedule total fills row 14 only
    ''' when glfCarregaSaldo_Cronograma is True. Execution fills rows 16 to 24. Either "no movement"
    ''' exit leaves the grid unrefreshed.
    ''' </summary>
    Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta
        Dim snpSaldos As VBLibrary.DAORecordset
        Dim strFiltroAplicacao As String
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        ' Indices 0 to 24; the grid uses 1 to 24.
        ReDim TabSaldo_Cronograma(24)
        TabSaldo_Cronograma(1).dsSaldo = "Origem da Despesa"
        TabSaldo_Cronograma(2).dsSaldo = "       Orçado"
        TabSaldo_Cronograma(3).dsSaldo = "       Crédito Suplementar"
        TabSaldo_Cronograma(4).dsSaldo = "       Crédito Especial"
        TabSaldo_Cronograma(5).dsSaldo = "       Crédito Extraordinário"
        TabSaldo_Cronograma(6).dsSaldo = "       Redução Orçamentária"
        TabSaldo_Cronograma(7).dsSaldo = "       Total de Créditos"
        TabSaldo_Cronograma(8).dsSaldo = "       Bloqueado"
        TabSaldo_Cronograma(9).dsSaldo = "Cronograma de Desembolso"
        TabSaldo_Cronograma(10).dsSaldo = "       Fixação do Cronograma"
        TabSaldo_Cronograma(11).dsSaldo = "       Saldo a Liberar"
        TabSaldo_Cronograma(12).dsSaldo = "       Limitado"
        TabSaldo_Cronograma(13).dsSaldo = "       Recomposto"
        TabSaldo_Cronograma(14).dsSaldo = "       Saldo do Cronograma"
        TabSaldo_Cronograma(15).dsSaldo = "Execução Orçamentária"
        TabSaldo_Cronograma(16).dsSaldo = "       Empenhado (Bruto)"
        TabSaldo_Cronograma(17).dsSaldo = "       Anulado"
        TabSaldo_Cronograma(18).dsSaldo = "       Empenhado (Líquido)"
        TabSaldo_Cronograma(19).dsSaldo = "       Reservado"
        TabSaldo_Cronograma(20).dsSaldo = "       Liquidado"
        TabSaldo_Cronograma(21).dsSaldo = "       Pago"
        TabSaldo_Cronograma(22).dsSaldo = "       A Pagar Processado"
        TabSaldo_Cronograma(23).dsSaldo = "       A Pagar Não Processado"
        TabSaldo_Cronograma(24).dsSaldo = "       Total a Pagar"
        ' Rows 1, 9 and 15 are block headings and show no amounts; FetchAttributes shades and
        ' bolds them.
        TabSaldo_Cronograma(1).vlSaldoAte = ""
        TabSaldo_Cronograma(1).vlSaldoAno = ""
        TabSaldo_Cronograma(9).vlSaldoAte = ""
        TabSaldo_Cronograma(9).vlSaldoAno = ""
        TabSaldo_Cronograma(15).vlSaldoAte = ""
        TabSaldo_Cronograma(15).vlSaldoAno = ""
        'Busca Saldos da Despesa
        Dim lfoExisteFiltroAplicacao As Boolean = glfFiltro.ExisteFiltroInformado(enuCamposDoFiltro.CodigoAplicacao, strFiltroAplicacao)
        ' With an application filter, cdAplicacaoOrigem is selected and grouped so each
        ' application gets its own row. Without one, a constant 0 column is selected instead,
        ' because the check after the query reads that column on every path.
        glbSQL = "SELECT "
        If lfoExisteFiltroAplicacao Then
            glbSQL = glbSQL & "     cdAplicacaoOrigem, "
        Else
            glbSQL = glbSQL & " 0 AS cdAplicacaoOrigem, "
        End If
        glbSQL = glbSQL & "       COALESCE(SUM(vlSaldoOrcado),0) AS vlSaldoOrcado"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoCreditoSuplementar),0) AS vlSaldoCreditoSuplementar"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoCreditoEspecial),0) AS vlSaldoCreditoEspecial"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoCreditoExtraordinario),0) AS vlSaldoCreditoExtraordinario"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoReducaoOrcamentaria),0) AS vlSaldoReducaoOrcamentaria"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoTotalDeCreditos),0) AS vlSaldoTotalDeCreditos"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoFixacaoDoCronograma),0) AS vlSaldoFixacaoDoCronograma"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoSaldoALiberar),0) AS vlSaldoSaldoALiberar"
        'bloqueado 
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoBloqueado),0) AS vlSaldoBloqueado"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoLimitado),0) AS vlSaldoLimitado"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoRecomposto),0) AS vlSaldoRecomposto"
        'Saldo Ano
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoOrcadoAno),0) AS vlSaldoOrcadoAno"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoCreditoSuplementarAno),0) AS vlSaldoCreditoSuplementarAno"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoCreditoEspecialAno),0) AS vlSaldoCreditoEspecialAno"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoCreditoExtraordinarioAno),0) AS vlSaldoCreditoExtraordinarioAno"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoReducaoOrcamentariaAno),0) AS vlSaldoReducaoOrcamentariaAno"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoTotalDeCreditosAno),0) AS vlSaldoTotalDeCreditosAno"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoFixacaoDoCronogramaAno),0) AS vlSaldoFixacaoDoCronogramaAno"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoSaldoALiberarAno),0) AS vlSaldoSaldoALiberarAno"
        'bloqueado 
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoBloqueadoAno),0) AS vlSaldoBloqueadoAno"
        glbSQL = glbSQL & "     , COALESCE(SUM(VlSaldoLimitadoAno),0) AS VlSaldoLimitadoAno"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoRecompostoAno),0) AS vlSaldoRecompostoAno"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoSaldoDoCronogramaAno),0) AS vlSaldoSaldoDoCronogramaAno"
        glbSQL = glbSQL & " ,COALESCE(SUM(vlSaldoLimitadoMes),0) vlSaldoLimitadoMes"
        glbSQL = glbSQL & " ,COALESCE(SUM(vlSaldoRecompostoMes),0) vlSaldoRecompostoMes"
        glbSQL = glbSQL & " ,COALESCE(SUM(vlSaldoFixadoMes),0) vlSaldoFixadoMes"
        ' The amount still to release is computed per date group as the budgeted amount minus the
        ' amount scheduled so far; 1000 budgeted and 400 scheduled gives 600.
        glbSQL = glbSQL & " ,COALESCE(SUM(vlSaldoOrcado - vlSaldoFixadoMes),0) vlSaldoALiberarMes"
        ' The inner query groups by movement date, so each CASE tests one date per group. A group
        ' dated on or before Posição Até adds to the "until" column and contributes 0 otherwise,
        ' while the Ano columns sum every group up to 31 December.
        glbSQL = glbSQL & " FROM (SELECT "
        If lfoExisteFiltroAplicacao Then
            glbSQL = glbSQL & "     cdAplicacaoOrigem, "
        End If
        'Colocado Campo estorno, pois o retorno pode estar failido
        glbSQL = glbSQL & "       COALESCE(CASE WHEN dtMovimento <= '" & Format6(mskdtFinal.Text, "MM/DD/YYYY") & "' THEN SUM(vlOrcado - vlEstornoOrcado) ELSE 0 END,0) AS vlSaldoOrcado"
        ' Posição Até is rewritten as month/day/year text, so 20/09/2010 becomes 09/20/2010 before
        ' being compared with dtMovimento.
        glbSQL = glbSQL & "     , COALESCE(CASE WHEN dtMovimento <= '" & Format6(mskdtFinal.Text, "MM/DD/YYYY") & "' THEN SUM(vlCreditoSuplementar - vlEstornoCreditoSuplementar) ELSE 0 END,0) AS vlSaldoCreditoSuplementar"
        glbSQL = glbSQL & "     , COALESCE(CASE WHEN dtMovimento <= '" & Format6(mskdtFinal.Text, "MM/DD/YYYY") & "' THEN SUM(vlCreditoEspecial - vlEstornoCreditoEspecial) ELSE 0 END,0) AS vlSaldoCreditoEspecial"
        glbSQL = glbSQL & "     , COALESCE(CASE WHEN dtMovimento <= '" & Format6(mskdtFinal.Text, "MM/DD/YYYY") & "' THEN SUM(vlCreditoExtraordinario - vlEstornoCreditoExtraordinario) ELSE 0 END,0) AS vlSaldoCreditoExtraordinario"
        glbSQL = glbSQL & "     , COALESCE(CASE WHEN dtMovimento <= '" & Format6(mskdtFinal.Text, "MM/DD/YYYY") & "' THEN SUM(vlReducaoOrcamentaria - vlEstornoReducaoOrcamentaria) ELSE 0 END,0) AS vlSaldoReducaoOrcamentaria"
        glbSQL = glbSQL & "     , COALESCE(CASE WHEN dtMovimento <= '" & Format6(mskdtFinal.Text, "MM/DD/YYYY") & "' THEN SUM(vlTotalDeCreditos - vlEstornoTotalDeCreditos) ELSE 0 END,0) AS vlSaldoTotalDeCreditos"
        glbSQL = glbSQL & "     , COALESCE(CASE WHEN dtMovimento <= '" & Format6(mskdtFinal.Text, "MM/DD/YYYY") & "' THEN SUM(vlFixacaoDoCronograma - vlEstornoFixacaoDoCronograma) ELSE 0 END,0) AS vlSaldoFixacaoDoCronograma"
        glbSQL = glbSQL & "     , COALESCE(CASE WHEN dtMovimento <= '" & Format6(mskdtFinal.Text, "MM/DD/YYYY") & "' THEN SUM(vlSaldoALiberar - vlEstornoSaldoALiberar) ELSE 0 END,0) AS vlSaldoSaldoALiberar"
        glbSQL = glbSQL & "     , COALESCE(CASE WHEN dtMovimento <= '" & Format6(mskdtFinal.Text, "MM/DD/YYYY") & "' THEN SUM(vlBloqueado - vlEstornoBloqueado) ELSE 0 END,0) AS vlSaldoBloqueado"
        glbSQL = glbSQL & "     , COALESCE(CASE WHEN dtMovimento <= '" & Format6(mskdtFinal.Text, "MM/DD/YYYY") & "' THEN SUM(vlLimitado - vlEstornoLimitado) ELSE 0 END,0) AS vlSaldoLimitado"
        glbSQL = glbSQL & "     , COALESCE(CASE WHEN dtMovimento <= '" & Format6(mskdtFinal.Text, "MM/DD/YYYY") & "' THEN SUM(vlRecomposto - vlEstornoRecomposto) ELSE 0 END,0) AS vlSaldoRecomposto"
        ' The year columns subtract reversals just like the dated ones, but carry no date
        ' condition; their only limit is the 31 December bound in the WHERE clause below.
        glbSQL = glbSQL & "     , COALESCE(SUM(vlOrcado - vlEstornoOrcado),0) AS vlSaldoOrcadoAno"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlCreditoSuplementar - vlEstornoCreditoSuplementar),0) AS vlSaldoCreditoSuplementarAno"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlCreditoEspecial - vlEstornoCreditoEspecial),0) AS vlSaldoCreditoEspecialAno"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlCreditoExtraordinario - vlEstornoCreditoExtraordinario),0) AS vlSaldoCreditoExtraordinarioAno"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlReducaoOrcamentaria - vlEstornoReducaoOrcamentaria),0) AS vlSaldoReducaoOrcamentariaAno"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlTotalDeCreditos - vlEstornoTotalDeCreditos),0) AS vlSaldoTotalDeCreditosAno"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlFixacaoDoCronograma - vlEstornoFixacaoDoCronograma),0) AS vlSaldoFixacaoDoCronogramaAno"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoALiberar - vlEstornoSaldoALiberar),0) AS vlSaldoSaldoALiberarAno"
        'bloqueado
        glbSQL = glbSQL & "     , COALESCE(SUM(vlBloqueado - vlEstornoBloqueado),0) AS vlSaldoBloqueadoAno"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlLimitado - vlEstornoLimitado),0) AS vlSaldoLimitadoAno"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlRecomposto - vlEstornoRecomposto),0) AS vlSaldoRecompostoAno"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoDoCronograma - vlEstornoSaldoDoCronograma),0) AS vlSaldoSaldoDoCronogramaAno"
        ' These come from the joined schedule totals; where no schedule row matches, they are null
        ' and COALESCE turns them into 0.
        glbSQL = glbSQL & "     , COALESCE(SUM(vlLimitadoMes),0) AS vlSaldoLimitadoMes"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlRecompostoMes),0) AS vlSaldoRecompostoMes"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlFixadoMes),0) AS vlSaldoFixadoMes"
        glbSQL = glbSQL & "  FROM QuerySaldoDespesa"
        ' The left join keeps expense rows that have no schedule movement. Derived table A sums
        ' monthly limited, restored and scheduled amounts up to Posição Até, per unit and sequence
        ' number.
        glbSQL = glbSQL & " LEFT JOIN (SELECT cdUnidadeGestora, nrSequencia, "
        glbSQL = glbSQL & "                   cdOrgao, cdUnidade, cdDepartamento, cdGrupoDespesa, cdFonteRecurso, cdAplicacao,"
        glbSQL = glbSQL & "                   SUM(vlLimitadoMes - vlEstornoLimitadoMes) vlLimitadoMes,"
        glbSQL = glbSQL & "                   SUM(vlRecompostoMes - vlEstornoRecompostoMes) vlRecompostoMes,"
        glbSQL = glbSQL & "                   SUM(vlFixacaodoCronogramaMes - vlEstornoFixacaoDoCronogramaMes) vlFixadoMes"
        glbSQL = glbSQL & "              FROM QuerySaldoCronogramaDesembolso"
        glbSQL = glbSQL & "             WHERE dtMovimento <= " & funSQLAjustaData_SQLSemConversao(mskdtFinal.Text)
        glbSQL = glbSQL & "             GROUP BY cdUnidadeGestora, nrSequencia, cdOrgao, cdUnidade, cdDepartamento, cdGrupoDespesa, cdFonteRecurso, cdAplicacao ) A"
        ' The join matches only on unit and sequence number, although A is grouped by more
        ' columns.
        glbSQL = glbSQL & "        ON QuerySaldoDespesa.cdUnidadeGestora = A.cdUnidadeGestora and QuerySaldoDespesa.nrSequencia = A.nrSequencia "
        'UG 9998
        If Val(mskcdUG.Text) = 9998 Then
            ' Unit 9998 adds UnidadeGestora as a comma join so the condition below can restrict by
            ' institution type.
            glbSQL = glbSQL & "     , UnidadeGestora"
            glbSQL = glbSQL & " WHERE QuerySaldoDespesa.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
            'Irão apresentar saldo do Cronograma de Execução as UGs que seguem:
            'TUG '01' - Central de Arquivos
            'TUG '02' - Superintendência Regional
            'TUG '07' - Órgão ou Unidade de Nível IV
            '---------------------------------------------------------------------------------------------------------------------------------------------------------
            '(*) Esse controle é efetuado em métodos relacionados às DAOs (SaldoExecucao e SaldoDespesaBuscaSaldos) da camada da aplicação por ser peculiar ao Sistema SIAFI.
            '---------------------------------------------------------------------------------------------------------------------------------------------------------
            glbSQL = glbSQL & "   AND UnidadeGestora.idTipoInstituicao IN (1,2,7)"
            ' Every branch ends the range at 31 December of the exercise year, built as "12/31/"
            ' plus the year of glbDtMovimento (2010 gives 12/31/2010).
            glbSQL = glbSQL & "   AND QuerySaldoDespesa.dtMovimento <= '" & Format6("12/31/" & Year(glbDtMovimento), "MM/DD/YYYY") & "'"
        ElseIf mskcdUG.Text <> "9999" Then
            glbSQL = glbSQL & " WHERE QuerySaldoDespesa.cdUnidadeGestora = " & Val(mskcdUG.Text)
            glbSQL = glbSQL & "   AND QuerySaldoDespesa.dtMovimento <= '" & Format6("12/31/" & Year(glbDtMovimento), "MM/DD/YYYY") & "'"
        Else
            ' With 9999 only the date bound applies, so every unit's rows are summed.
            glbSQL = glbSQL & " WHERE QuerySaldoDespesa.dtMovimento <= '" & Format6("12/31/" & Year(glbDtMovimento), "MM/DD/YYYY") & "'"
        End If
        'Fim
        glbSQL = glbSQL & glfFiltro.fugRetornaSQLFiltro("QuerySaldoDespesa")
        ' The inner grouping matches the selected columns: movement date, plus the application
        ' code when it is filtered.
        If lfoExisteFiltroAplicacao Then
            glbSQL = glbSQL & " GROUP BY cdAplicacaoOrigem, dtMovimento "
        Else
            glbSQL = glbSQL & " GROUP BY dtMovimento "
        End If
        ' Without an application filter the outer query has no GROUP BY and returns one row. With
        ' one it returns a row per application code, which the check below relies on.
        glbSQL = glbSQL & ") T"
        If lfoExisteFiltroAplicacao Then
            glbSQL = glbSQL & " GROUP BY cdAplicacaoOrigem "
        End If

        Const tratNaoExisteError = &H200
        ' On failure the hourglass is restored and nothing in the grid changes.
        If Not supCreateRecordset(glbSQL, tratNaoExisteError, glbDatabaseMvto, glbDatabaseMvtoODBC, , glbPlataforma, snpSaldos) Then
            MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' No rows means no movement matched the unit, filter and year; the grid keeps whatever it
        ' showed before.
        If snpSaldos.RecordCount = 0 Then
            snpSaldos.Close()
            supSMsgBox("Não há Movimento Contábil neste período!", vbExclamation + vbOKOnly)
            MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        Else
            ' Visual Basic's And evaluates both sides, so cdAplicacaoOrigem is read even without
            ' the filter; the constant 0 column keeps it present. More than one row means several
            ' applications matched. A single row with code 0 means the filtered expenses have no
            ' application code.
            If snpSaldos.RecordCount > 1 Or (lfoExisteFiltroAplicacao And snpSaldos("cdAplicacaoOrigem").Value = 0) Then
                'Caso existam mais de um registro ou no caso de haver o filtro para o código de aplicação e o usuário informar um código da
                'de despesas não possuir o código de aplicação ele não obterá os dados, pois não é possível definir o saldo referente a outro
                'conjunto de despesas não especificado no filtro.
                glfCarregaSaldo_Cronograma = False
                ' In the ambiguous case the origin and schedule rows are forced to "0" rather than
                ' showing a partial sum.
                TabSaldo_Cronograma(2).vlSaldoAte = "0"
                TabSaldo_Cronograma(3).vlSaldoAte = "0"
                TabSaldo_Cronograma(4).vlSaldoAte = "0"
                TabSaldo_Cronograma(5).vlSaldoAte = "0"
                TabSaldo_Cronograma(6).vlSaldoAte = "0"
                TabSaldo_Cronograma(7).vlSaldoAte = "0"
                TabSaldo_Cronograma(8).vlSaldoAte = "0"
                TabSaldo_Cronograma(10).vlSaldoAte = "0"
                TabSaldo_Cronograma(11).vlSaldoAte = "0"
                TabSaldo_Cronograma(12).vlSaldoAte = "0"
                TabSaldo_Cronograma(13).vlSaldoAte = "0"
                TabSaldo_Cronograma(14).vlSaldoAte = "0"
                TabSaldo_Cronograma(2).vlSaldoAno = "0"
                TabSaldo_Cronograma(3).vlSaldoAno = "0"
                TabSaldo_Cronograma(4).vlSaldoAno = "0"
                TabSaldo_Cronograma(5).vlSaldoAno = "0"
                TabSaldo_Cronograma(6).vlSaldoAno = "0"
                TabSaldo_Cronograma(7).vlSaldoAno = "0"
                TabSaldo_Cronograma(8).vlSaldoAno = "0"
                TabSaldo_Cronograma(10).vlSaldoAno = "0"
                TabSaldo_Cronograma(11).vlSaldoAno = "0"
                TabSaldo_Cronograma(12).vlSaldoAno = "0"
                TabSaldo_Cronograma(13).vlSaldoAno = "0"
                TabSaldo_Cronograma(14).vlSaldoAno = "0"
            Else
                ' This also lets the schedule-total query below run and lets the row 14 tooltip
                ' build its monthly panel.
                glfCarregaSaldo_Cronograma = True
                TabSaldo_Cronograma(2).vlSaldoAte = snpSaldos("vlSaldoOrcado").Value
                TabSaldo_Cronograma(3).vlSaldoAte = snpSaldos("vlSaldoCreditoSuplementar").Value
                TabSaldo_Cronograma(4).vlSaldoAte = snpSaldos("vlSaldoCreditoEspecial").Value
                TabSaldo_Cronograma(5).vlSaldoAte = snpSaldos("vlSaldoCreditoExtraordinario").Value
                TabSaldo_Cronograma(6).vlSaldoAte = snpSaldos("vlSaldoReducaoOrcamentaria").Value
                TabSaldo_Cronograma(7).vlSaldoAte = snpSaldos("vlSaldoTotalDeCreditos").Value
                TabSaldo_Cronograma(8).vlSaldoAte = snpSaldos("vlSaldoBloqueado").Value
                ' For rows 10 to 13, the "until" column takes the monthly amounts from the joined
                ' schedule totals, while the year column takes the expense-balance totals.
                TabSaldo_Cronograma(10).vlSaldoAte = snpSaldos("vlSaldoFixadoMes").Value
                TabSaldo_Cronograma(11).vlSaldoAte = snpSaldos("vlSaldoALiberarMes").Value
                TabSaldo_Cronograma(12).vlSaldoAte = snpSaldos("vlSaldoLimitadoMes").Value
                TabSaldo_Cronograma(13).vlSaldoAte = snpSaldos("vlSaldoRecompostoMes").Value
                ' Placeholder that the schedule-total query below overwrites when it returns a
                ' row.
                TabSaldo_Cronograma(14).vlSaldoAte = "0"

                TabSaldo_Cronograma(2).vlSaldoAno = snpSaldos("vlSaldoOrcadoAno").Value
                TabSaldo_Cronograma(3).vlSaldoAno = snpSaldos("vlSaldoCreditoSuplementarAno").Value
                TabSaldo_Cronograma(4).vlSaldoAno = snpSaldos("vlSaldoCreditoEspecialAno").Value
                TabSaldo_Cronograma(5).vlSaldoAno = snpSaldos("vlSaldoCreditoExtraordinarioAno").Value
                TabSaldo_Cronograma(6).vlSaldoAno = snpSaldos("vlSaldoReducaoOrcamentariaAno").Value
                TabSaldo_Cronograma(7).vlSaldoAno = snpSaldos("vlSaldoTotalDeCreditosAno").Value
                TabSaldo_Cronograma(8).vlSaldoAno = snpSaldos("vlSaldoBloqueadoAno").Value
                TabSaldo_Cronograma(10).vlSaldoAno = snpSaldos("vlSaldoFixacaoDoCronogramaAno").Value
                TabSaldo_Cronograma(11).vlSaldoAno = snpSaldos("vlSaldoSaldoALiberarAno").Value
                TabSaldo_Cronograma(12).vlSaldoAno = snpSaldos("vlSaldoLimitadoAno").Value
                TabSaldo_Cronograma(13).vlSaldoAno = snpSaldos("vlSaldoRecompostoAno").Value
                TabSaldo_Cronograma(14).vlSaldoAno = snpSaldos("vlSaldoSaldoDoCronogramaAno").Value
            End If
        End If
        snpSaldos.Close()

        'Busca Saldo Cronograma de Desembolso
        If glfCarregaSaldo_Cronograma = True Then
            ' Sums the schedule balance of the SaldoDesembolso account up to the exact day of
            ' Posição Até, for the same unit selection and filter as the other queries.
            glbSQL = "SELECT COALESCE(SUM(vlSaldo),0) vlSaldo_Cronograma"
            glbSQL = glbSQL & "  from DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO"
            If Val(mskcdUG.Text) = 9998 Then
                glbSQL = glbSQL & "     , UnidadeGestora"
                glbSQL = glbSQL & " WHERE DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                'Irão apresentar saldo do Cronograma de Execução as UGs que seguem:
                'TUG '01' - Central de Arquivos
                'TUG '02' - Superintendência Regional
                'TUG '07' - Órgão ou Unidade de Nível IV
                '---------------------------------------------------------------------------------------------------------------------------------------------------------
                '(*) Esse controle é efetuado em metodos relacionados às DAOs (SaldoExecucao e SaldoDespesaBuscaSaldos) da camada da aplicação por ser peculiar ao Sistema SIAFI.
                '---------------------------------------------------------------------------------------------------------------------------------------------------------
                glbSQL = glbSQL & "   AND UnidadeGestora.idTipoInstituicao IN (1,2,7)"
            ElseIf mskcdUG.Text <> "9999" Then
                glbSQL = glbSQL & " WHERE DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora = " & Val(mskcdUG.Text)
            Else
                ' The always-true condition gives the AND clauses that follow a WHERE to attach to
                ' when no unit condition applies.
                glbSQL = glbSQL & " WHERE 1 = 1"
            End If
            ' Unlike the monthly panel, this total is cut at the exact day, not by month.
            glbSQL = glbSQL & "   AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.dtMovimento <= " & funSQLAjustaData_SQLSemConversao(mskdtFinal.Text)
            ' The account uses the same group and date as the monthly panel, so row 14 and its
            ' tooltip read the same account.
            glbSQL = glbSQL & "   AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil = " & fugRetornaContaContabilGrupo(enuCodigoGruposAssuntoPlano.SaldoDesembolso, CDate6(locdtMovimento))
            'filtro
            glbSQL = glbSQL & glfFiltro.fugRetornaSQLFiltro("DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO")

            If Not supCreateRecordset(glbSQL, tratNaoExisteError, glbDatabaseMvto, glbDatabaseMvtoODBC, , glbPlataforma, snpSaldos) Then
                Exit Sub
            End If
            ' If the query returns no row, row 14 keeps the "0" set above.
            If (snpSaldos.EOF = False) Then
                TabSaldo_Cronograma(14).vlSaldoAte = snpSaldos("vlSaldo_Cronograma").Value
            End If
            snpSaldos.Close()
        End If

        'Busca Execução da Despesa
        glbSQL = "SELECT  "
        ' Execution query: same date split as the origin query, with reversals subtracted, summed
        ' over date groups up to 31 December. It has no schedule join and no application grouping,
        ' so it returns at most one row.
        glbSQL = glbSQL & "       COALESCE(SUM(vlSaldoEmpenhadoBruto),0) AS vlSaldoEmpenhadoBruto"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoAnulado),0) AS vlSaldoAnulado"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoEmpenhadoLiquido),0) AS vlSaldoEmpenhadoLiquido"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoReservaDeDotacao),0) AS vlSaldoReservaDeDotacao"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoLiquidado),0) AS vlSaldoLiquidado"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoPago),0) AS vlSaldoPago"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoAPagarProcessado),0) AS vlSaldoAPagarProcessado"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoAPagarNaoProcessado),0) AS vlSaldoAPagarNaoProcessado"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoTotalAPagar),0) AS vlSaldoTotalAPagar"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoEmpenhadoBrutoAno),0) AS vlSaldoEmpenhadoBrutoAno"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoAnuladoAno),0) AS vlSaldoAnuladoAno"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoEmpenhadoLiquidoAno),0) AS vlSaldoEmpenhadoLiquidoAno"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoReservaDeDotacaoAno),0) AS vlSaldoReservaDeDotacaoAno"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoLiquidadoAno),0) AS vlSaldoLiquidadoAno"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoPagoAno),0) AS vlSaldoPagoAno"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoAPagarProcessadoAno),0) AS vlSaldoAPagarProcessadoAno"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoAPagarNaoProcessadoAno),0) AS vlSaldoAPagarNaoProcessadoAno"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlSaldoTotalAPagarAno),0) AS vlSaldoTotalAPagarAno"
        glbSQL = glbSQL & " FROM (SELECT "
        'Colocado campo de estorno, pois se o retorno falhe, coloco estorno e as somatórias estarão ok.
        glbSQL = glbSQL & "       COALESCE(CASE WHEN dtMovimento <= '" & Format6(mskdtFinal.Text, "MM/DD/YYYY") & "' THEN SUM(vlEmpenhadoBruto - vlEstornoEmpenhadoBruto) ELSE 0 END,0) AS vlSaldoEmpenhadoBruto"
        ' A group dated after Posição Até contributes 0 to the "until" columns but still counts in
        ' the matching Ano column.
        glbSQL = glbSQL & "     , COALESCE(CASE WHEN dtMovimento <= '" & Format6(mskdtFinal.Text, "MM/DD/YYYY") & "' THEN SUM(vlAnulado - vlEstornoAnulado) ELSE 0 END,0) AS vlSaldoAnulado"
        glbSQL = glbSQL & "     , COALESCE(CASE WHEN dtMovimento <= '" & Format6(mskdtFinal.Text, "MM/DD/YYYY") & "' THEN SUM(vlEmpenhadoLiquido - vlEstornoEmpenhadoLiquido) ELSE 0 END,0) AS vlSaldoEmpenhadoLiquido"
        glbSQL = glbSQL & "     , COALESCE(CASE WHEN dtMovimento <= '" & Format6(mskdtFinal.Text, "MM/DD/YYYY") & "' THEN SUM(vlReservaDeDotacao - vlEstornoReservaDeDotacao) ELSE 0 END,0) AS vlSaldoReservaDeDotacao"
        glbSQL = glbSQL & "     , COALESCE(CASE WHEN dtMovimento <= '" & Format6(mskdtFinal.Text, "MM/DD/YYYY") & "' THEN SUM(vlLiquidado - vlEstornoLiquidado) ELSE 0 END,0) AS vlSaldoLiquidado"
        glbSQL = glbSQL & "     , COALESCE(CASE WHEN dtMovimento <= '" & Format6(mskdtFinal.Text, "MM/DD/YYYY") & "' THEN SUM(vlPago - vlEstornoPago) ELSE 0 END,0) AS vlSaldoPago"
        glbSQL = glbSQL & "     , COALESCE(CASE WHEN dtMovimento <= '" & Format6(mskdtFinal.Text, "MM/DD/YYYY") & "' THEN SUM(vlAPagarProcessado - vlEstornoAPagarProcessado) ELSE 0 END,0) AS vlSaldoAPagarProcessado"
        glbSQL = glbSQL & "     , COALESCE(CASE WHEN dtMovimento <= '" & Format6(mskdtFinal.Text, "MM/DD/YYYY") & "' THEN SUM(vlAPagarNaoProcessado - vlEstornoAPagarNaoProcessado) ELSE 0 END,0) AS vlSaldoAPagarNaoProcessado"
        glbSQL = glbSQL & "     , COALESCE(CASE WHEN dtMovimento <= '" & Format6(mskdtFinal.Text, "MM/DD/YYYY") & "' THEN SUM(vlTotalAPagar - vlEstornoTotalAPagar) ELSE 0 END,0) AS vlSaldoTotalAPagar"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlEmpenhadoBruto - vlEstornoEmpenhadoBruto),0) AS vlSaldoEmpenhadoBrutoAno"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlAnulado - vlEstornoAnulado),0) AS vlSaldoAnuladoAno"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlEmpenhadoLiquido - vlEstornoEmpenhadoLiquido),0) AS vlSaldoEmpenhadoLiquidoAno"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlReservaDeDotacao - vlEstornoReservaDeDotacao),0) AS vlSaldoReservaDeDotacaoAno"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlLiquidado - vlEstornoLiquidado),0) AS vlSaldoLiquidadoAno"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlPago - vlEstornoPago),0) AS vlSaldoPagoAno"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlAPagarProcessado - vlEstornoAPagarProcessado),0) AS vlSaldoAPagarProcessadoAno"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlAPagarNaoProcessado - vlEstornoAPagarNaoProcessado),0) AS vlSaldoAPagarNaoProcessadoAno"
        glbSQL = glbSQL & "     , COALESCE(SUM(vlTotalAPagar - vlEstornoTotalAPagar),0) AS vlSaldoTotalAPagarAno"
        glbSQL = glbSQL & "  FROM QuerySaldoDespesa"

        ' The expense view is joined under the alias Despesa because the filter fragment below is
        ' generated for that name.
        glbSQL = glbSQL & " INNER JOIN DATAVIEW_DESPESA Despesa ON (Despesa.cdUnidadeGestora = QuerySaldoDespesa.cdUnidadeGestora AND Despesa.cdDespesa = QuerySaldoDespesa.cdDespesa)"

        'UG 9998
        If Val(mskcdUG.Text) = 9998 Then
            glbSQL = glbSQL & "     , UnidadeGestora"
            glbSQL = glbSQL & " WHERE QuerySaldoDespesa.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
            'Irão apresentar saldo do Cronograma de Execução as UGs que seguem:
            'TUG '01' - Central de Arquivos
            'TUG '02' - Superintendência Regional
            'TUG '07' - Órgão ou Unidade de Nível IV
            '---------------------------------------------------------------------------------------------------------------------------------------------------------
            '(*) Esse controle é efetuado em metodos relacionados às DAOs (SaldoExecucao e SaldoDespesaBuscaSaldos) da camada da aplicação por ser peculiar ao Sistema SIAFI.
            '---------------------------------------------------------------------------------------------------------------------------------------------------------
            glbSQL = glbSQL & "   AND UnidadeGestora.idTipoInstituicao IN (1,2,7)"
            glbSQL = glbSQL & "   AND QuerySaldoDespesa.dtMovimento <= '" & Format6("12/31/" & Year(glbDtMovimento), "MM/DD/YYYY") & "'"
        ElseIf mskcdUG.Text <> "9999" Then
            glbSQL = glbSQL & " WHERE QuerySaldoDespesa.cdUnidadeGestora = " & Val(mskcdUG.Text)
            glbSQL = glbSQL & "   AND QuerySaldoDespesa.dtMovimento <= '" & Format6("12/31/" & Year(glbDtMovimento), "MM/DD/YYYY") & "'"
        Else
            glbSQL = glbSQL & " WHERE QuerySaldoDespesa.dtMovimento <= '" & Format6("12/31/" & Year(glbDtMovimento), "MM/DD/YYYY") & "'"
        End If
        'Fim
        'filtro
        glbSQL = glbSQL & glfFiltro.fugRetornaSQLFiltro("Despesa")
        ' Grouping by movement date gives each CASE a single date to test; the outer SELECT then
        ' sums the groups.
        glbSQL = glbSQL & " GROUP BY QuerySaldoDespesa.dtMovimento) T"
        Const tratNaoExisteError1 = &H200
        If Not supCreateRecordset(glbSQL, tratNaoExisteError1, glbDatabaseMvto, glbDatabaseMvtoODBC, , glbPlataforma, snpSaldos) Then
            MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' An empty execution result exits before the grid refresh below, so the rows prepared by
        ' the earlier queries are not shown.
        If snpSaldos.RecordCount = 0 Then
            snpSaldos.Close()
            supSMsgBox("Não há Movimento Contábil neste período!", vbExclamation + vbOKOnly)
            MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        Else
            ' Execution values are copied unconditionally; glfCarregaSaldo_Cronograma affects only
            ' rows 2 to 14.
            TabSaldo_Cronograma(16).vlSaldoAte = snpSaldos("vlSaldoEmpenhadoBruto").Value
            TabSaldo_Cronograma(17).vlSaldoAte = snpSaldos("vlSaldoAnulado").Value
            TabSaldo_Cronograma(18).vlSaldoAte = snpSaldos("vlSaldoEmpenhadoLiquido").Value
            TabSaldo_Cronograma(19).vlSaldoAte = snpSaldos("vlSaldoReservaDeDotacao").Value
            TabSaldo_Cronograma(20).vlSaldoAte = snpSaldos("vlSaldoLiquidado").Value
            TabSaldo_Cronograma(21).vlSaldoAte = snpSaldos("vlSaldoPago").Value
            TabSaldo_Cronograma(22).vlSaldoAte = snpSaldos("vlSaldoAPagarProcessado").Value
            TabSaldo_Cronograma(23).vlSaldoAte = snpSaldos("vlSaldoAPagarNaoProcessado").Value
            TabSaldo_Cronograma(24).vlSaldoAte = snpSaldos("vlSaldoTotalAPagar").Value
            TabSaldo_Cronograma(16).vlSaldoAno = snpSaldos("vlSaldoEmpenhadoBrutoAno").Value
            TabSaldo_Cronograma(17).vlSaldoAno = snpSaldos("vlSaldoAnuladoAno").Value
            TabSaldo_Cronograma(18).vlSaldoAno = snpSaldos("vlSaldoEmpenhadoLiquidoAno").Value
            TabSaldo_Cronograma(19).vlSaldoAno = snpSaldos("vlSaldoReservaDeDotacaoAno").Value
            TabSaldo_Cronograma(20).vlSaldoAno = snpSaldos("vlSaldoLiquidadoAno").Value
            TabSaldo_Cronograma(21).vlSaldoAno = snpSaldos("vlSaldoPagoAno").Value
            TabSaldo_Cronograma(22).vlSaldoAno = snpSaldos("vlSaldoAPagarProcessadoAno").Value
            TabSaldo_Cronograma(23).vlSaldoAno = snpSaldos("vlSaldoAPagarNaoProcessadoAno").Value
            TabSaldo_Cronograma(24).vlSaldoAno = snpSaldos("vlSaldoTotalAPagarAno").Value
        End If
        snpSaldos.Close()
        ' Setting 24 rows and refreshing makes the grid raise Fetch for each cell, which reads
        ' TabSaldo_Cronograma.
        trgSaldo_Cronograma.Rows = 24
        trgSaldo_Cronograma.Refresh(0)

        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        ' The warning appears after the grid is shown, explaining why the origin and schedule rows
        ' read 0.
        If glfCarregaSaldo_Cronograma = False Then
            supSMsgBox("O filtro efetuado resulta em movimentos para despesas sem Código de Aplicação em seu cadastro." & vbCr & "Visando não causar uma informação com dupla interpretação, os dados referentes à Origem da Despesa e ao Cronograma de Desembolso não serão demonstrados." & vbCr & vbCr & "Para visualizar os dados corretamente, o Código de Aplicação deverá ser retirado do filtro atualmente utilizado.", vbInformation)
        End If
    End Sub

    ''' <summary>
    ''' Returns the form to its entry state: no schedule data, default unit, a rebuilt filter in
    ''' clearing mode, both fields enabled with focus on the date, and an empty grid.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        ' Cleared first, so a tooltip on row 14 shows "no records" until the next Consulta.
        glfCarregaSaldo_Cronograma = False
        'UG Usuário Externo
        If glbPermissaoUG = 9999 Then
            ' A user allowed any unit gets the unit from glbCdUgCriacao; any other user gets their
            ' permitted unit, both padded to four digits with their descriptions.
            mskcdUG.Text = Format6(modConstantesGerais.glbCdUgCriacao, "0000")
            mskcdUG.Description = modConstantesGerais.glbdsUGCriacao
        Else
            mskcdUG.Text = Format6(glbPermissaoUG, "0000")
            mskcdUG.Description = modConstantesGerais.glbdsPermissaoUG
        End If
        ' True tells the configurator this call comes from Limpa.
        Call SubInicializaFiltro(True)
        'Habilita Posição Até
        mskdtFinal.Enabled = True
        mskcdUG.Enabled = True
        supVoltaCampo(mskdtFinal)
        ' Only index 0 remains, so the grid is cleared right after; a Fetch for rows 1 to 24
        ' before the next Consulta would index past the array.
        ReDim TabSaldo_Cronograma(0)
        trgSaldo_Cronograma.Clear()
    End Sub

    ''' <summary>
    ''' Gives column 1 (the labels) a shaded background with black text. Rows 1, 9 and 15, the block
    ''' headings, are also shaded and drawn bold; ReferenceRow is set to the row being styled in
    ''' both cases.
    ''' </summary>
    Private Sub trgSaldo_Cronograma_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgSaldo_Cronograma.FetchAttributes
        If Col = 1 Then
            trgSaldo_Cronograma.ReferenceRow = Row
            BgColor = &H8000000F
            FgColor = Color.Black.ToArgb
        End If
        ' These row numbers must stay in step with the heading entries Consulta writes into
        ' TabSaldo_Cronograma.
        If Row = 1 Or Row = 9 Or Row = 15 Then
            trgSaldo_Cronograma.ReferenceRow = Row
            BgColor = &H8000000F
            FontStyle = SUControls.SUGridFontStyle.suGridFontStyleBold
        End If
    End Sub

    ''' <summary>
    ''' Hovering over row 14 rebuilds the monthly panel through subCarregaSaldo_Cronograma and shows
    ''' it at a fixed position. Any other row hides the panel, so the database is queried again each
    ''' time row 14's tooltip is requested.
    ''' </summary>
    Private Sub trgSaldo_Cronograma_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgSaldo_Cronograma.FetchToolTip
        If Row = 14 Then
            Call subCarregaSaldo_Cronograma()
            ' Lets pending messages run so the panel caption updates before its size is copied to
            ' the picture box.
            DoEvents6()
            pnlSaldo_Cronograma.Refresh()
            picSaldo_Cronograma.Visible = True
            ' The picture box is sized to the panel after the caption has been rebuilt.
            picSaldo_Cronograma.Top = 5250
            picSaldo_Cronograma.Left = 4800
            picSaldo_Cronograma.Width = pnlSaldo_Cronograma.Width
            picSaldo_Cronograma.Height = pnlSaldo_Cronograma.Height
        Else
            picSaldo_Cronograma.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Supplies each cell's text from TabSaldo_Cronograma: column 1 is the label, column 2 the
    ''' value up to Posição Até, column 3 the year value; Row indexes the array directly.
    ''' </summary>
    Private Sub trgSaldo_Cronograma_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgSaldo_Cronograma.Fetch
        If Col = 1 Then
            Value = TabSaldo_Cronograma(Row).dsSaldo
        ElseIf Col = 2 Then
            Value = TabSaldo_Cronograma(Row).vlSaldoAte
        ElseIf Col = 3 Then
            Value = TabSaldo_Cronograma(Row).vlSaldoAno
        End If
    End Sub
End Class
