' Builds and prints the "Razão de Contratos" report (code 864). For one management unit or unit
' group, it lists each contract or contract term with movements in a date range, prints those
' movements, and adds balance totals. The field Leave and ButtonClick handlers validate the
' filters and lock the contract fields once a contract and term are confirmed. The Imprime handler
' writes a log entry, loads the report configuration and calls subImprimeContrato. For each
' contract row, subImprimeContrato prints a header with MontaLinhasImpressao, a column header with
' CabecalhoMovimento, one line per movement with subImprimeMovimento and, when the contract
' changes, totals with funImprimeResumoContrato. These routines share the 132-column buffer
' locLinha, the period strings locdtInicial/locdtFinal, the recordsets snpRelatorio/snpMovimento
' and the global glbSQL/glbSnapShot pair. Runs of nines in the year, contract and term fields
' stand for "all", and the queries drop the matching filter.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports SULibrary
Imports SUControls
Partial Public Class frmRazaoContrato
    Inherits SUForm
#Region "Declaração de Variáveis"
    'Grupo UG - UG
    Private clsGrupoUnidadeGestora As New objGrupoUnidadeGestora
    '===>Varáveis para o Relatório
    Private snpRelatorio As DAORecordset
    ''' <summary>
    ''' Holds the movement lines while the report prints. The contract and term Leave handlers reuse
    ''' it for their existence checks, so those checks must not run while a report is printing.
    ''' </summary>
    Private snpMovimento As DAORecordset
    ''' <summary>
    ''' Set to 864 by sbbButtonBar_Limpa. It is passed to the configuration form, to
    ''' ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio and to supInicializaRelatorio, so all
    ''' three work on the same report parameters.
    ''' </summary>
    Private loccdRelatorio As Short
    Private locdsTitulo1 As String = ""
    ''' <summary>
    ''' Shared 132-column print buffer. Each printing routine fills it with supMontaLinha and resets
    ''' it to spaces after printing, so a routine that skips the reset leaves old text for the next
    ''' one. funWordWrapString declares its own local of the same name, which hides this field
    ''' inside that function.
    ''' </summary>
    Private locLinha As String = ""
    ''' <summary>
    ''' Stored as a dd/mm/yyyy string. supValidaData fills it when the field is left, and
    ''' subImprimeContrato reformats it from the field text before querying.
    ''' </summary>
    Private locdtFinal As String = ""
    Private locdtInicial As String = ""
    ''' <summary>
    ''' Date of the last movement line printed. It is reset to the zero date before each contract,
    ''' so the first movement of every contract always shows its date.
    ''' </summary>
    Private locdtMovimento As Date
    ''' <summary>
    ''' When True, CabecalhoMovimento first reprints the period, unit and contract identification.
    ''' It is False only for the first header of a contract, because MontaLinhasImpressao has just
    ''' printed those lines.
    ''' </summary>
    Private ImprimeDadosContrato As Boolean
    ''' <summary>
    ''' Set after a page break inside the movement loop so that the next movement line repeats its
    ''' date on the new page, even when the date has not changed.
    ''' </summary>
    Private locSaltouPagina As Boolean

    ''' <summary>
    ''' Created in Form_Load over the contract number, contract year and term number fields.
    ''' </summary>
    Private glfPesquisaContrato As PesquisaContrato

#End Region

    ''' <summary>
    ''' Hides the form and releases the unit-group helper that the lookups and queries use.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Me.Hide()
        clsGrupoUnidadeGestora = Nothing
    End Sub

    ''' <summary>
    ''' Validation runs only when supValidaCampo accepts the field and it is filled. The "all years"
    ''' value 9999 passes the 1970 floor, so it is not rejected here.
    ''' </summary>
    Private Sub mskDtAnoContrato_Leave() Handles mskDtAnoContrato.Leave
        If supValidaCampo(mskDtAnoContrato) Then
            If supCampoPreenchido(mskDtAnoContrato) Then
                If Val(mskDtAnoContrato.Text) < 1970 Then
                    supSMsgBox("Ano não pode ser inferior a 1970!", 64)
                    supVoltaCampo(mskDtAnoContrato)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles the extra toolbar events. Only "Configura" is acted on, and any exception is shown
    ''' as a translated error message instead of being thrown.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento
                Case "Configura" : cmdConfigura_Click()
            End Select
        Catch Excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub
    ''' <summary>
    ''' Copies this form's report code and title into the globals before opening the configuration
    ''' form, so that modal form edits the settings of report 864. Focus then returns to the unit
    ''' field.
    ''' </summary>
    Private Sub cmdConfigura_Click()
        supLimpaVariaveisRelatorio()
        glbcdRelatorio = loccdRelatorio
        glbdsTitulo1.Value = locdsTitulo1

        ' Opens the configuration form modally, so code after this line runs only once that form
        ' has closed.
        supAbreFormModal(supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)(), "", True)


        supVoltaCampo(mskcdUG)
    End Sub
    ''' <summary>
    ''' If the calendar picker returns False, focus goes back to the date field instead of moving
    ''' on.
    ''' </summary>
    Private Sub mskDtFinal_ButtonClick() Handles mskdtFinal.ButtonClick
        If Not fugMostraTelaCalendario(Me, mskdtFinal) Then
            supVoltaCampo(mskdtFinal)
        End If
    End Sub
    Private Sub mskDtInicial_ButtonClick() Handles mskdtInicial.ButtonClick
        If Not fugMostraTelaCalendario(Me, mskdtInicial) Then
            supVoltaCampo(mskdtInicial)
        End If
    End Sub
    ''' <summary>
    ''' Opens the lookup of management units and unit groups of every type. Its result is checked by
    ''' mskcdUG_Leave.
    ''' </summary>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")
    End Sub
    ''' <summary>
    ''' Printing needs the year, contract and both dates filled. The final date is validated again
    ''' here because locdtFinal may be stale if the field was never left.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        If supCampoPreenchido(mskDtAnoContrato) And supCampoPreenchido(txtNrContrato) And supCampoPreenchido(mskdtInicial) And supCampoPreenchido(mskdtFinal) Then
            If Not supValidaData(mskdtFinal, locdtFinal) Then
                supVoltaCampo(mskdtFinal)
            Else
                ' Disabling the button and showing the hourglass stops the user from starting a
                ' second print while this one runs.
                sbbButtonBar.ButtonEnabled("Imprime") = False
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                glbFuncao = Me.Caption
                ' The log text names the period in day/month/year form, for example "Relatório:
                ' data " followed by the start date, " a " and the end date.
                glbServico = "Relatório: data " & Format6(locdtInicial, "dd/mm/yyyy", 0, 0) & " a " & Format6(locdtFinal, "dd/mm/yyyy", 0, 0)
                ' The report is printed only if the log entry is written. If funIncluiLog returns
                ' False, nothing is printed and the form is not cleared.
                If funIncluiLog(glbDtMovimento, glbFuncao, glbServico, "G") Then
                    ' Loads the stored settings of report 864 into ConfiguracaoRelatorio.
                    ' subImprimeContrato reads the margins and footer flag from it, and
                    ' ImprimeComentarioFinal reads the comment lines.
                    ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(CStr(loccdRelatorio), glbDataBaseCPODBC)
                    subImprimeContrato()
                    supLimpaForm(Me)
                    sbbButtonBar.ButtonEnabled("Imprime") = True
                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    supLimpaForm(Me)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Resets the form to its defaults. The current date texts are saved into
    ''' locdtInicial/locdtFinal before the fields are overwritten below.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        locdtInicial = Format6(Me.mskdtInicial.FormattedText, "dd/mm/yyyy", 0, 0)
        locdtFinal = Format6(Me.mskdtFinal.FormattedText, "dd/mm/yyyy", 0, 0)
        ' The default period starts on the first day of the movement month. For month 3, Format6
        ' with "00" gives "03", so the text becomes "01/03/" followed by the year.
        mskdtInicial.Text = "01/" & Format6(Month(glbDtMovimento), "00", 0, 0) & "/" & Year(glbDtMovimento)
        mskdtFinal.Text = glbDtMovimento
        ' The code and title set here must match the report registered under 864 in Form_Load.
        loccdRelatorio = 864
        locdsTitulo1 = "Razão de Contratos"
        ' A permission of 9999 lets the user choose any unit, so the default is the creation unit.
        ' Any other permission fixes the default to the single unit allowed, which mskcdUG_Leave
        ' then enforces.
        If glbPermissaoUG = 9999 Then
            mskcdUG.Text = Format6(glbCdUgCriacao, "0000", 0, 0)
            mskcdUG.Description = glbdsUGCriacao
        Else
            mskcdUG.Text = Format6(glbPermissaoUG, "0000", 0, 0)
            mskcdUG.Description = glbdsPermissaoUG
        End If
        mskDtAnoContrato.Enabled = True
        txtNrContrato.Enabled = True
        ' Year 9999, a contract number made only of nines, and a term number of twelve nines are
        ' the "all" values. subImprimeContrato skips the matching filters, and the Leave handlers
        ' keep these values in step with one another.
        mskDtAnoContrato.Text = "9999"
        txtNrContrato.Text = fugObterValorTodosContratos()
        txtNrContratoSuperior.Text = "999999999999"
        sbbButtonBar.ButtonEnabled("Imprime") = True
        supVoltaCampo(mskcdUG)
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub
    ''' <summary>
    ''' Registers report 864 with its page header layout under the first database. It then checks
    ''' whether the second database already has the report, and registers it there too if it does
    ''' not.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        funParametrosRelatorio("CPcetil", 864, 24, "I", "Razão de Contrato",
        "<@                                           @> Razão de Contrato                                                       Folha: " & Chr(14) & "#### ",
        "<@                                                   @>", " ")

        ' When no recordset argument is given, supCreateRecordset returns its rows in glbSnapShot.
        ' That recordset is closed on both branches so the global is free for the next query.
        glbSQL = "SELECT 1 FROM ParametrosRelatorio WHERE cdRelatorio = 864"
        If supCreateRecordset(glbSQL, 0, glbDataBaseST, glbDataBaseSTODBC, TipoRecordset.supForwardOnly, glbPlataforma) Then
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                ' Registers the report in the second database only when the check found no row, so
                ' loading the form again does not register it twice.
                funParametrosRelatorio("STcetil", 864, 26, "I", "Razão de Contrato",
                "<@                                           @> Razão de Contrato                                                       Folha: " & Chr(14) & "#### ",
                "<@                                                   @>", " ")

                ' Sets fixed print options on the row just registered. The result of the update is
                ' not checked.
                glbSQL = "update PARAMETROSRELATORIO set "
                glbSQL = glbSQL & "inImprimeRodape = 0"
                glbSQL = glbSQL & ", vlAlturaFigura = NULL"
                glbSQL = glbSQL & ", vlComprimentoFigura = NULL"
                glbSQL = glbSQL & ", vlCoordenadaXFigura = NULL"
                glbSQL = glbSQL & ", vlCoordenadaYFigura = NULL"
                glbSQL = glbSQL & ", inAcentuacao = -1"
                glbSQL = glbSQL & ", inSaidaCriptografada = 0"
                glbSQL = glbSQL & ", tmPapel = 0"
                glbSQL = glbSQL & "where cdRelatorio = 864"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseST, glbDataBaseSTODBC, TipoRecordset.supUpdate, glbPlataforma) Then
                End If
            Else
                glbSnapShot.Close()
            End If
        End If

        subPoeHelpContexIdObjetos(Me)

        supAtribuiPermissaoBotoes(Me)

        supCentralizaForm(Me)

        supTornaLabelTransparente(Me)

        ' PesquisaContrato receives the contract number, year and term fields together.
        glfPesquisaContrato = New PesquisaContrato(txtNrContrato, mskDtAnoContrato, txtNrContratoSuperior)

        ' The tag defers clearing the form until its first Paint, when the controls are visible.
        Me.Tag = "#LIMPAR#"
    End Sub
    ''' <summary>
    ''' Runs its body only while the tag is set. Clearing the tag means later repaints do not wipe
    ''' what the user has typed.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            supLimpaForm(Me)
            Me.KeyPreview = True
        End If
    End Sub
    ''' <summary>
    ''' Splits pString into paragraphs at each CR and wraps each paragraph to pTamanho columns. When
    ''' pImprimir is True, each line is printed after pMargem spaces. The function returns the
    ''' number of lines produced and reprints the movement header after any page break. Example: "ab
    ''' cd ef" with width 5 gives "ab " (passed through fugWordWrapCompletaBrancos) and "cd ef", so
    ''' it returns 2.
    ''' </summary>
    Private Function funWordWrapString(ByVal pString As String, ByVal pTamanho As Short, ByVal pMargem As Integer, ByVal pImprimir As Boolean) As Short
        Dim locLinha As String = ""
        Dim locLinhaWordWrapString As String = ""
        Dim i As Short
        Dim locPosicao As Short
        Dim locNumeroLinhas As Short = 0
        Do While pString <> ""
            ' A CR in the first position gives a paragraph of one space, so blank lines in the
            ' text still produce a printed line.
            If InStr(pString, Chr(13)) > 0 Then
                If InStr(pString, Chr(13)) = 1 Then
                    locLinha = " "
                Else
                    locLinha = Strings.Left(pString, InStr(pString, Chr(13)) - 1)
                End If
                ' Drops the paragraph, its CR and the one character after it, such as the LF of a
                ' CR+LF pair. Example: "ab"+CR+LF+"cd" has length 6 and its CR at position 3, so
                ' Right keeps 6-3-1=2 characters, "cd".
                pString = Strings.Right(pString, Len6(pString) - InStr(pString, Chr(13)) - 1)
            Else
                locLinha = pString
                pString = ""
            End If
            Do While locLinha <> ""
                If Len6(locLinha) > pTamanho Then
                    locPosicao = 0
                    ' The backward scan records every space it passes and stops at the first one
                    ' at or before the width. For "ab cd ef" and width 5, it passes the space at 6
                    ' and stops at the space at 3.
                    If InStr(locLinha, " ") > 0 Then
                        For i = (Len6(locLinha)) To 1 Step -1
                            If Mid(locLinha, i, 1) = " " Then
                                locPosicao = i
                                If i <= pTamanho Then
                                    Exit For
                                End If
                            End If
                        Next i
                        ' If every space lies beyond the width, the recorded position is still
                        ' past it. That position is discarded, so the line is cut hard at the
                        ' width instead.
                        If locPosicao > pTamanho Then locPosicao = 0
                    End If
                    If locPosicao > 0 Then
                        locLinhaWordWrapString = Strings.Left(locLinha, locPosicao)
                        locLinha = Strings.Right(locLinha, Len6(locLinha) - locPosicao)
                        ' The chunk includes its trailing space and is passed to
                        ' fugWordWrapCompletaBrancos together with the target width.
                        locLinhaWordWrapString = fugWordWrapCompletaBrancos(locLinhaWordWrapString, pTamanho)
                    Else
                        '10022
                        'Não há branco(s) na string. Trata corta a string com o tamanho máximo.
                        locLinhaWordWrapString = Strings.Left(locLinha, pTamanho)
                        ' With no usable space, exactly pTamanho characters are taken and the rest
                        ' carries over to the next line.
                        locLinha = Strings.Right(locLinha, Len6(locLinha) - pTamanho)
                    End If
                Else
                    locLinhaWordWrapString = locLinha
                    locLinha = ""
                End If
                ' Trailing spaces left in the remainder are trimmed so they do not produce an
                ' extra blank line.
                locLinha = RTrim(locLinha)
                ' With pImprimir False, the function only counts lines, which lets a caller
                ' measure the text without printing it.
                If pImprimir Then
                    supImprimeLinha(String6(pMargem, " ") & locLinhaWordWrapString, "")
                End If
                locNumeroLinhas = locNumeroLinhas + 1
                ' The page break flag is checked after every printed line, so the column header
                ' appears on the new page before the wrap continues.
                If glbSaltouPagina Then
                    CabecalhoMovimento()
                End If
            Loop
        Loop
        Return locNumeroLinhas
    End Function

    ''' <summary>
    ''' Prints the three configured closing comments after the last contract. The block is
    ''' left-aligned at a margin computed from the longest comment, and nothing is printed when all
    ''' three comments are blank.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()
        Dim locTamMaxComentario As Short
        Dim locMargem As Short
        If Not (Trim(ConfiguracaoRelatorio.Comentario1) = "" And Trim(ConfiguracaoRelatorio.Comentario2) = "" And Trim(ConfiguracaoRelatorio.Comentario3) = "") Then
            Dim i As Short
            ' First prints the number of blank lines given in the configuration.
            For i = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
                supImprimeLinha(" ", "")
            Next
            locTamMaxComentario = Len6(RTrim(ConfiguracaoRelatorio.Comentario1))
            locTamMaxComentario = If(locTamMaxComentario > Len6(RTrim(ConfiguracaoRelatorio.Comentario2)), locTamMaxComentario, Len6(RTrim(ConfiguracaoRelatorio.Comentario2)))
            locTamMaxComentario = If(locTamMaxComentario > Len6(RTrim(ConfiguracaoRelatorio.Comentario3)), locTamMaxComentario, Len6(RTrim(ConfiguracaoRelatorio.Comentario3)))
            ' The margin narrows as comments get longer. Example: a longest comment of 45
            ' characters gives Int(2.25)=2 and a margin of 1+(6-2)*10=41, while 120 characters or
            ' more give a margin of 1.
            locMargem = 1 + (6 - Int(locTamMaxComentario / 20)) * 10
            ' A form feed is sent when the remaining lines cannot hold the comment lines, so the
            ' comments are not split across pages. No such check is made when only the first or
            ' the third comment is filled.
            If Not Trim(ConfiguracaoRelatorio.Comentario2) = "" And Not Trim(ConfiguracaoRelatorio.Comentario3) = "" Then
                If glbLinhasRestantes < 3 Then
                    supImprimeLinha(Chr6(12), "")
                End If
            ElseIf Not Trim(ConfiguracaoRelatorio.Comentario2) = "" Then
                If glbLinhasRestantes < 2 Then
                    supImprimeLinha(Chr6(12), "")
                End If
            End If
            If Not Trim(ConfiguracaoRelatorio.Comentario1) = "" Then
                locLinha = String6(132, " ")
                ' The start column adds the count of leading spaces (the RTrim length minus the
                ' Trim length), so indentation typed in the configuration survives the Trim.
                ' Example: "  Texto  " starts 2 columns past the margin.
                supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario1), Len6(Trim(ConfiguracaoRelatorio.Comentario1)), "E", locMargem + Len6(RTrim(ConfiguracaoRelatorio.Comentario1)) - Len6(Trim(ConfiguracaoRelatorio.Comentario1)))
                supImprimeLinha(locLinha, "")
            End If
            If Not Trim(ConfiguracaoRelatorio.Comentario2) = "" Then
                locLinha = String6(132, " ")
                supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario2), Len6(Trim(ConfiguracaoRelatorio.Comentario2)), "E", locMargem + Len6(RTrim(ConfiguracaoRelatorio.Comentario2)) - Len6(Trim(ConfiguracaoRelatorio.Comentario2)))
                supImprimeLinha(locLinha, "")
            End If
            If Not Trim(ConfiguracaoRelatorio.Comentario3) = "" Then
                locLinha = String6(132, " ")
                supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario3), Len6(Trim(ConfiguracaoRelatorio.Comentario3)), "E", locMargem + Len6(RTrim(ConfiguracaoRelatorio.Comentario3)) - Len6(Trim(ConfiguracaoRelatorio.Comentario3)))
                supImprimeLinha(locLinha, "")
            End If
        End If
    End Sub
    ''' <summary>
    ''' The unit is accepted only if the unit-group helper validates it. The unit is then published
    ''' in glbCdUGArgumento for other routines.
    ''' </summary>
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) Then
            glbcdUGArgumento = Val(mskcdUG.Text)
            ' Users without the 9999 permission may only type their own unit. Any other value
            ' shows a message and returns focus to the field.
            If glbPermissaoUG <> 9999 Then
                If Val(mskcdUG.Text) <> glbPermissaoUG Then
                    supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", 64)
                    supVoltaCampo(mskcdUG)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Validates the final date into locdtFinal. It also requires a valid start date and rejects a
    ''' period that ends before it starts.
    ''' </summary>
    Private Sub mskDtFinal_Leave() Handles mskdtFinal.Leave
        If supValidaCampo(mskdtFinal) And supCampoPreenchido(mskdtFinal) Then
            If Not supValidaData(mskdtFinal, locdtFinal) Then
                supVoltaCampo(mskdtFinal)
            Else
                mskdtFinal.Text = mskdtFinal.Text
                ' locdtInicial comes from the start date's own Leave handler, so an invalid start
                ' date sends focus back there first.
                If Not IsDate6(locdtInicial) Then
                    supVoltaCampo(mskdtInicial)
                Else
                    ' DateDiff in days is negative when the final date is earlier than the start
                    ' date. That final date is then cleared and must be typed again.
                    If DateDiff6("d", locdtInicial, locdtFinal, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                        supSMsgBox("M1625 - Data Final Inválida!", 48)
                        mskdtFinal.Text = ""
                        supVoltaCampo(mskdtFinal)
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only fills locdtInicial. The order of the two dates is checked when the final date is left.
    ''' </summary>
    Private Sub mskDtInicial_Leave() Handles mskdtInicial.Leave
        If supValidaCampo(mskdtInicial) And supCampoPreenchido(mskdtInicial) Then
            If Not supValidaData(mskdtInicial, locdtInicial) Then
                supVoltaCampo(mskdtInicial)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Drives the whole report. It first selects the distinct contract and term rows with movements
    ''' in the period, then prints a header, the movements and, when the contract changes, a summary
    ''' for each row. It ends with the closing comments, the footer and the close of the report.
    ''' </summary>
    Private Sub subImprimeContrato()
        locdtInicial = Format6(mskdtInicial.Text, "DD/MM/YYYY", 0, 0)
        locdtFinal = Format6(mskdtFinal.Text, "DD/MM/YYYY", 0, 0)
        ' The WHERE 1=1 start lets every optional filter below be appended with AND, whatever
        ' combination is active.
        glbSQL = "SELECT DISTINCT ContratoInicial.*, nrTermoAditivo, TipoContratacao.nmTipoContratacao FROM ContratoInicial, DATAVIEW_MOVIMENTO_CONTRATO, TipoContratacao"
        glbSQL = glbSQL & " WHERE 1=1"
        ' A consolidated unit group drops the unit filter entirely. Otherwise, the contracts are
        ' limited to the list of units the helper builds.
        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL & " AND ContratoInicial.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If
        ' Each "all" value skips its filter: year 9999, the contract number made of nines, and
        ' twelve nines for the term.
        If Val(mskDtAnoContrato.Text) <> 9999 Then
            glbSQL = glbSQL & " AND ContratoInicial.dtAnoContratoInicial = " & Val(mskDtAnoContrato.Text)
        End If
        If Trim(txtNrContrato.Text) <> fugObterValorTodosContratos() Then
            glbSQL = glbSQL & " AND ContratoInicial.nrContratoInicial = " & funSQLAjustaString(txtNrContrato.Text)
        End If
        If Trim(txtNrContratoSuperior.Text) <> "999999999999" Then
            glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO_CONTRATO" & ".nrTermoAditivo = " & funSQLAjustaString(txtNrContratoSuperior.Text)
        End If
        ' Joins the contracts to their movements on unit, year and number, so only contracts with
        ' movements appear.
        glbSQL = glbSQL & " AND ContratoInicial" & ".cdUnidadeGestora = DATAVIEW_MOVIMENTO_CONTRATO" & ".cdUnidadeGestora"
        glbSQL = glbSQL & " AND ContratoInicial" & ".dtAnoContratoInicial = DATAVIEW_MOVIMENTO_CONTRATO" & ".dtAnoContratoInicial"
        glbSQL = glbSQL & " AND ContratoInicial" & ".nrContratoInicial = DATAVIEW_MOVIMENTO_CONTRATO" & ".nrContratoInicial"
        glbSQL = glbSQL & " AND TipoContratacao.cdTipoContratacao = ContratoInicial.cdTipoContratacao"
        ' The stored strings are in day/month order, but the query uses #mm/dd/yyyy# literals, so
        ' each date is reformatted. Example: day 5 of month 3 becomes 03/05.
        glbSQL = glbSQL & " AND dtMovimento Between #" & Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#"
        ' The ordering puts all term rows of one contract next to each other. The summary check
        ' after MoveNext relies on this to know when a contract ends.
        glbSQL = glbSQL & " ORDER BY ContratoInicial" & ".cdUnidadeGestora," & " ContratoInicial" & ".dtAnoContratoInicial," & " ContratoInicial" & ".nrContratoInicial," & " nrTermoAditivo"
        ' If the query fails, the routine returns without a message.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.supForwardOnly, glbPlataforma, snpRelatorio) Then Exit Sub
        If snpRelatorio.EOF Then
            snpRelatorio.Close()
            supSMsgBox("M1950 - Não possui registros a serem impressos.", 64)
            Exit Sub
        End If
        ' Opens the report with a header made of the state and city names, then the top margin
        ' lines and left margin spaces from the configuration as two-digit values. "<SR>" is added
        ' when the configuration turns off the footer.
        If supInicializaRelatorio(loccdRelatorio, "<@ " & glbnmEstado & "@><@ " & glbnmPrefeitura & "@>" &
                                   "<MS:" & Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00", 0, 0) & ">" &
                                   "<ME:" & Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00", 0, 0) & ">" &
                                   "<1/6>" & If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", ""), Nothing) Then
            ' Stops between contracts, and also between movements below, once
            ' glbRelatorioCancelado is set.
            Do While Not snpRelatorio.EOF AndAlso Not glbRelatorioCancelado
                MontaLinhasImpressao()
                ' The zero date matches no movement date, so the first movement of the contract
                ' always prints its date.
                locdtMovimento = #12/30/1899#
                supImprimeLinha(locLinha, "")
                ' The first column header skips the contract identification, because
                ' MontaLinhasImpressao has just printed it. Later headers after page breaks
                ' include it.
                ImprimeDadosContrato = False
                CabecalhoMovimento()
                ImprimeDadosContrato = True
                locSaltouPagina = False
                'Impressão das Movimentações
                glbSQL = "SELECT " & _
                 "DATAVIEW_MOVIMENTO_CONTRATO" & ".cdUnidadeGestora, " &
                 "DATAVIEW_MOVIMENTO_CONTRATO" & ".idTipoValor, " &
                 "DATAVIEW_MOVIMENTO_CONTRATO" & ".nrSequencia, " &
                 "DATAVIEW_MOVIMENTO_CONTRATO" & ".DtMovimento, " &
                 "DsHistoricoTela, " &
                 "DATAVIEW_MOVIMENTO_CONTRATO" & ".cdHistoricoSistema cdTipoMovimento,"
                ' When nrComplHistorico is 0, the complement is a single space. Trim then reduces
                ' it to empty, so subImprimeMovimento prints no complement.
                glbSQL = glbSQL & " iif(DATAVIEW_MOVIMENTO_CONTRATO.nrComplHistorico = 0, ' ', (SELECT CAST( dsComplHistorico AS VARCHAR) FROM ComplementoHistorico"
                glbSQL = glbSQL & " WHERE DATAVIEW_MOVIMENTO_CONTRATO.cdUnidadeGestora = ComplementoHistorico.cdUnidadeGestora"
                glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO_CONTRATO.nrComplHistorico = ComplementoHistorico.nrComplHistorico ) ) AS dsComplHistorico, "

                glbSQL = glbSQL & " cdReceita, DtAnoEmissao, NrEmpenho, NrSequenciaSubempenho, DATAVIEW_MOVIMENTO_CONTRATO.VlMovimento, "

                ' Classifies each commitment. idEmpenho 2 gives "Extra". idEmpenho 1 gives
                ' "Restos" when the emission year is before the movement year and "Orç" otherwise.
                ' Any other value gives a space. Example: with the movement year Y, a commitment
                ' issued in Y-1 is "Restos".
                glbSQL = glbSQL & " IIF(Movimento.idEmpenho = 2, 'Extra', IIF(Movimento.idEmpenho = 1, IIF(Movimento.dtAnoEmissao < " & Year(glbDtMovimento) & ", 'Restos', 'Orç'), ' ')) AS idTipo "

                glbSQL = glbSQL & "FROM DATAVIEW_MOVIMENTO_CONTRATO" & ", QueryHistoricoPadrao, Movimento "
                ' The movements are selected by the key of the current contract row and term, with
                ' the same period filter as the outer query, in date and sequence order.
                glbSQL = glbSQL & "WHERE DATAVIEW_MOVIMENTO_CONTRATO.dtAnoContratoInicial = " & snpRelatorio("dtAnoContratoInicial").Value
                glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO_CONTRATO.nrContratoInicial = " & funSQLAjustaString(snpRelatorio("nrContratoInicial").Value)
                glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO_CONTRATO.NrTermoAditivo = " & funSQLAjustaString(snpRelatorio("nrTermoAditivo").Value)
                glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO_CONTRATO.cdUnidadeGestora = " & snpRelatorio("cdUnidadeGestora").Value
                glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO_CONTRATO.cdHistoricosistema = QueryHistoricoPadrao.cdHistoricoPadrao"
                glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO_CONTRATO.cdUnidadeGestora = Movimento.cdUnidadeGestora"
                glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO_CONTRATO.nrSequencia = Movimento.nrSequencia"

                glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO_CONTRATO.dtMovimento Between #" & Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " ORDER BY DATAVIEW_MOVIMENTO_CONTRATO" & ".DtMovimento," & " DATAVIEW_MOVIMENTO_CONTRATO" & ".nrSequencia"

                ' If this query fails, the routine returns with the outer recordset still open and
                ' the report not closed.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.supForwardOnly, glbPlataforma, snpMovimento) Then Exit Sub
                Do While Not snpMovimento.EOF AndAlso Not glbRelatorioCancelado
                    subImprimeMovimento()
                    snpMovimento.MoveNext()
                Loop
                snpMovimento.Close()
                locLinha = String6(132, "-")
                supImprimeLinha(locLinha, "")
                locLinha = String6(132, " ")
                ' The contract key is read before MoveNext, so it can be compared with the next
                ' row afterwards.
                Dim cdunidadeGestora As Short = snpRelatorio("cdUnidadeGestora").Value
                Dim dtAnoContratoInicial As Short = snpRelatorio("dtAnoContratoInicial").Value
                Dim nrContratoInicial As String = snpRelatorio("nrContratoInicial").Value

                ' Both summary branches depend on advancing first, because the next row, or EOF,
                ' shows whether the contract has ended.
                snpRelatorio.MoveNext()
                ' The summary is printed only when the movement year is 2010 or later.
                If Year(glbDtMovimento) >= 2010 Then
                    ' At the end of the recordset, the last contract always gets its summary.
                    If snpRelatorio.EOF Then
                        If funImprimeResumoContrato(cdunidadeGestora, dtAnoContratoInicial, nrContratoInicial) Then

                        End If
                    Else
                        ' Otherwise, the summary is printed only when the next row belongs to a
                        ' different unit, year or number. Example: two term rows of the same
                        ' contract produce one summary, after the second term.
                        If Not (cdunidadeGestora = snpRelatorio("cdUnidadeGestora").Value And
                             dtAnoContratoInicial = snpRelatorio("dtAnoContratoInicial").Value And
                             nrContratoInicial = snpRelatorio("nrContratoInicial").Value) Then
                            funImprimeResumoContrato(cdunidadeGestora, dtAnoContratoInicial, nrContratoInicial)
                        End If
                    End If
                End If

                ' Each following contract starts on a new page, unless one line or less is left.
                If Not snpRelatorio.EOF Then
                    If glbLinhasRestantes > 1 Then
                        supNovaPagina()
                    End If
                End If
            Loop
            ' The closing comments and footer come after the last contract and before the report
            ' is closed.
            snpRelatorio.Close()
            ImprimeComentarioFinal()
            ImprimeRodapeRelatorioRel()
            supFinalizaRelatorio(Nothing)
        End If
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub
    ''' <summary>
    ''' The spin buttons step the contract year through the shared year handlers.
    ''' </summary>
    Private Sub spnAnoContrato_DownClick() Handles spnAnoContrato.DownClick
        subTrataDownClickAnoContrato(mskDtAnoContrato)
    End Sub
    Private Sub spnAnoContrato_UpClick() Handles spnAnoContrato.UpClick
        subTrataUpClickAnoContrato(mskDtAnoContrato)
    End Sub
    ''' <summary>
    ''' Sets up the generic lookup through global parameters. These are the title, table, column
    ''' headings, shown fields, returned fields, column widths and the SQL. The contracts are
    ''' limited by the unit group and by the year, when a real year is typed.
    ''' </summary>
    Private Sub txtNrContrato_ButtonClick() Handles txtNrContrato.ButtonClick
        Try
            ' Platform 1 passes a database name to the lookup. Any other platform passes the ODBC
            ' connection string instead.
            If glbPlataforma <> 1 Then
                glbConnect = glbDatabaseMvtoODBC.Connect
                glbNomeDatabase = ""
            Else
                glbConnect = ""
                glbNomeDatabase = glbNomeDataBaseMvto
            End If
            glbTituloConsulta = "Contratos"
            glbNomeTabela = "ContratoInicial"
            glbNomeColunas = "[Número] [Ano] [Tipo Contrato] [Descrição] [Assinatura] [Término]"
            glbCampo = "@NrContratoInicial dtAnoContratoInicial nmTipoContratacao dsObjeto dtAssinatura dtTermino"
            glbRetorno = "NrContratoInicial dtAnoContratoInicial"
            glbTamanhoColunas = "16 12 18 50 14 14"
            glbSQL = "SELECT * FROM ContratoInicial"
            glbSQL = glbSQL & " INNER JOIN TipoContratacao ON ContratoInicial.cdTipoContratacao = TipoContratacao.cdTipoContratacao"
            glbSQL = glbSQL & " WHERE 1=1"
            If Not clsGrupoUnidadeGestora.Consolidado Then
                glbSQL = glbSQL & " AND ContratoInicial.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            ' Year 0 (empty) and 9999 both list contracts of every year.
            If Val(mskDtAnoContrato.Text) > 0 And Val(mskDtAnoContrato.Text) <> 9999 Then
                glbSQL = glbSQL & " AND dtAnoContratoInicial = " & Val(mskDtAnoContrato.Text)
            End If
            glbSQL = glbSQL & " ORDER BY ContratoInicial.NrContratoInicial, ContratoInicial.dtAnoContratoInicial"
            sugConsultaTabela(glbSQL)
            ' glbRetorno lists the number and then the year. The contract field takes the result
            ' of supRetiraRetorno, and the year field takes what glbItemSelect then holds.
            If glbItemSelect <> "" Then
                txtNrContrato.Text = supRetiraRetorno()
                mskDtAnoContrato.Text = glbItemSelect
                ' TAB moves focus on, so txtNrContrato_Leave runs its checks on the chosen
                ' contract.
                modRotinas.SendKeys("{TAB}", False)
            End If
        Catch Excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub
    ''' <summary>
    ''' The "all contracts" value is a run of nines as long as the field's MaxLength. Example: a
    ''' MaxLength of 10 gives "9999999999", so it always fills the field exactly.
    ''' </summary>
    Private Function fugObterValorTodosContratos()
        Return String6(Me.txtNrContrato.MaxLength, "9")
    End Function

    ''' <summary>
    ''' Checks that the year and contract are typed together and turns "all" choices into the
    ''' sentinel. For a specific contract, it confirms the contract exists, looks at its terms,
    ''' fills or looks up the term, and locks the year and contract fields.
    ''' </summary>
    Private Sub txtNrContrato_Leave() Handles txtNrContrato.Leave
        If supValidaCampo(txtNrContrato) Then
            ' A contract without a year, or a year without a contract, makes supCampoPreenchido
            ' enforce the missing field, and the routine stops if it is still empty.
            If Trim(txtNrContrato.Text) = "" And Val(mskDtAnoContrato.Text) > 0 Then
                If Not supCampoPreenchido(txtNrContrato) Then
                    Exit Sub
                End If
            ElseIf Trim(txtNrContrato.Text) <> "" And Val(mskDtAnoContrato.Text) = 0 Then
                If Not supCampoPreenchido(mskDtAnoContrato) Then
                    Exit Sub
                End If
            End If
            ' A term number already typed requires a contract as well.
            If Trim(txtNrContratoSuperior.Text) = "" Then
            ElseIf supCampoPreenchido(txtNrContrato) Then
            Else
                Exit Sub
            End If
            ' An "all" unit or year leaves no single contract to check, so the contract field
            ' becomes the "all contracts" value.
            If Val(mskcdUG.Text) = 9999 Or Val(mskDtAnoContrato.Text) = 9999 Then
                txtNrContrato.Text = fugObterValorTodosContratos()
            Else
                ' The "all contracts" value needs no database check. Otherwise, the term help
                ' button is hidden until the term count below turns it back on.
                If txtNrContrato.Text = fugObterValorTodosContratos() Then
                Else
                    txtNrContratoSuperior.HelpButton = False

                    ' The existence check and term handling run only when fugHabilitaContrato
                    ' returns True.
                    If fugHabilitaContrato() Then
                        If Trim(txtNrContrato.Text) <> "" And Val(mskDtAnoContrato.Text) > 0 Then
                            'Verifica se o Contrato informado esta cadastrado em Movimento
                            glbSQL = "SELECT * FROM ContratoInicial"
                            glbSQL = glbSQL & " WHERE 1 = 1 "
                            If Not clsGrupoUnidadeGestora.Consolidado Then
                                glbSQL = glbSQL & " AND ContratoInicial.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                            End If
                            If mskDtAnoContrato.Text <> "9999" Then
                                glbSQL = glbSQL & " AND dtAnoContratoInicial = " & Val(mskDtAnoContrato.Text)
                            End If
                            glbSQL = glbSQL & " AND nrContratoInicial = " & Chr(34) & supDuplicaAspas(txtNrContrato.Text) & Chr(34)
                            ' The contract number is quoted, with its quotes doubled by
                            ' supDuplicaAspas. The same unit group and year filters as the report
                            ' are applied.
                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.supForwardOnly, glbPlataforma, snpMovimento) Then Exit Sub
                            If snpMovimento.EOF Then
                                snpMovimento.Close()
                                supSMsgBox("Contrato não cadastrado!", 48)
                                supVoltaCampo(txtNrContrato)
                            Else
                                snpMovimento.Close()
                                glbSQL = "SELECT * FROM TermosAditivosContrato"
                                glbSQL = glbSQL & " WHERE 1 = 1 "
                                If Not clsGrupoUnidadeGestora.Consolidado Then
                                    glbSQL = glbSQL & " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                                End If
                                If mskDtAnoContrato.Text <> "9999" Then
                                    glbSQL = glbSQL & " AND DtAnoContratoInicial = " & Val(mskDtAnoContrato.Text)
                                End If
                                glbSQL = glbSQL & " AND nrContratoInicial = " & Chr(34) & supDuplicaAspas(txtNrContrato.Text) & Chr(34)
                                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.supForwardOnly, glbPlataforma, snpMovimento) Then Exit Sub
                                If snpMovimento.EOF = False Then
                                    ' More than one term turns the term help button on.
                                    If snpMovimento.RecordCount > 1 Then
                                        txtNrContratoSuperior.HelpButton = True
                                    End If
                                End If
                                snpMovimento.Close()
                                'Verifica se o Contrato informado possui somente 1 Termo Aditivo
                                glbSQL = "SELECT * FROM TermosAditivosContrato"
                                glbSQL = glbSQL & " WHERE 1 = 1 "
                                If Not clsGrupoUnidadeGestora.Consolidado Then
                                    glbSQL = glbSQL & " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                                End If
                                If mskDtAnoContrato.Text <> "9999" Then
                                    glbSQL = glbSQL & " AND DtAnoContratoInicial = " & Val(mskDtAnoContrato.Text)
                                End If
                                glbSQL = glbSQL & " AND nrContratoInicial = " & Chr(34) & supDuplicaAspas(txtNrContrato.Text) & Chr(34)
                                glbSQL = glbSQL & " ORDER BY nrTermoAditivo"
                                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.supForwardOnly, glbPlataforma, snpMovimento) Then Exit Sub
                                ' Moving to the last row and back before reading RecordCount makes
                                ' the count cover every row, not only those visited so far.
                                If Not snpMovimento.EOF Then
                                    snpMovimento.MoveLast(0)
                                    snpMovimento.MoveFirst()
                                    ' With several terms, the contract fields are locked and the
                                    ' term lookup opens at once. A chosen term is then validated
                                    ' as if its field had been left.
                                    If snpMovimento.RecordCount > 1 Then
                                        mskDtAnoContrato.Enabled = False
                                        spnAnoContrato.Enabled = False
                                        txtNrContrato.Enabled = False
                                        snpMovimento.Close()
                                        txtNrContratoSuperior.HelpButton = True
                                        txtNrContratoSuperior_ButtonClick()
                                        If Trim(txtNrContratoSuperior.Text) <> "" Then
                                            subNrContratoSuperior_Leave()
                                        End If
                                        Exit Sub
                                    Else
                                        ' A contract with a single term gets that term filled in,
                                        ' so no lookup is needed.
                                        txtNrContratoSuperior.Text = snpMovimento("nrTermoAditivo").Value
                                        snpMovimento.Close()
                                    End If
                                Else
                                    snpMovimento.Close()
                                End If

                                ' Once the contract is confirmed, the year and contract are
                                ' locked, so later filters cannot drift from the checked contract.
                                mskDtAnoContrato.Enabled = False
                                spnAnoContrato.Enabled = False
                                txtNrContrato.Enabled = False
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Lists the terms of the typed contract by year and number, and puts the chosen number into
    ''' the term field. Nothing opens unless the year and contract are both filled.
    ''' </summary>
    Private Sub txtNrContratoSuperior_ButtonClick() Handles txtNrContratoSuperior.ButtonClick
        Try
            If Not supCampoPreenchido(mskDtAnoContrato) Then
            ElseIf Not supCampoPreenchido(txtNrContrato) Then
            Else
                If glbPlataforma <> 1 Then
                    glbConnect = glbDatabaseMvtoODBC.Connect
                    glbNomeDatabase = ""
                Else
                    glbConnect = ""
                    glbNomeDatabase = glbNomeDataBaseMvto
                End If
                glbTituloConsulta = "Termos Aditivos do Contrato"
                glbNomeTabela = "TermosAditivosContrato"
                glbNomeColunas = "[Número] [Ano] [Descrição] [Assinatura]"
                glbCampo = "@nrTermoAditivo dtAnoTermoAditivo dsAlteracao dtAssinatura"
                glbRetorno = "nrTermoAditivo"
                glbTamanhoColunas = "16 5 50 14"
                glbSQL = "SELECT * FROM TermosAditivosContrato"
                glbSQL = glbSQL & " WHERE 1 = 1 "
                If Not clsGrupoUnidadeGestora.Consolidado Then
                    glbSQL = glbSQL & " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If
                ' The year filter is skipped only for the exact text "9999". The contract filter
                ' is always applied.
                If mskDtAnoContrato.Text <> "9999" Then
                    glbSQL = glbSQL & " AND DtAnoContratoInicial = " & Val(mskDtAnoContrato.Text)
                End If
                glbSQL = glbSQL & " AND NrContratoInicial = " & Chr(34) & supDuplicaAspas(txtNrContrato.Text) & Chr(34)
                glbSQL = glbSQL & " ORDER BY dtAnoTermoAditivo, nrTermoAditivo"
                sugConsultaTabela(glbSQL)
                If glbItemSelect <> "" Then
                    txtNrContratoSuperior.Text = glbItemSelect
                End If
            End If
        Catch Excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub
    ''' <summary>
    ''' Runs the shared term check only when supValidaCampo accepts the field. txtNrContrato_Leave
    ''' calls the same check directly after a lookup.
    ''' </summary>
    Private Sub txtNrContratoSuperior_Leave() Handles txtNrContratoSuperior.Leave
        If supValidaCampo(txtNrContratoSuperior) Then
            subNrContratoSuperior_Leave()
        End If
    End Sub
    ''' <summary>
    ''' Validates the term number. A term without a filled contract is cleared. An "all" unit, year
    ''' or contract forces the "all terms" sentinel. A specific term must exist for the contract,
    ''' and the contract fields are then locked.
    ''' </summary>
    Private Sub subNrContratoSuperior_Leave()
        If Trim(txtNrContratoSuperior.Text) <> "" Then
            If Not supCampoPreenchido(txtNrContrato) Then
                txtNrContratoSuperior.Text = ""
                Exit Sub
            End If
        End If
        ' For exercise years from 2009 on with glbUsaAudesp set, the term number must be numeric
        ' and at most 12 characters long. Otherwise, the user is sent back to correct it.
        If glbUsaAudesp And Val(glbExercicio) >= 2009 Then
            If Trim(txtNrContratoSuperior.Text) <> "" AndAlso (Not IsNumeric6(txtNrContratoSuperior.Text) Or Trim(Len6(txtNrContratoSuperior.Text)) > 12) Then
                supSMsgBox("O Termo Aditivo do Contrato deverá ser numérico com no máximo 12 dígitos!", 48)
                txtNrContratoSuperior.Enabled = True
                supVoltaCampo(txtNrContratoSuperior)
                Exit Sub
            End If
        End If
        ' These three "all" choices make a single term meaningless, so the term becomes twelve
        ' nines. funImprimeResumoContrato tests for that value.
        If Val(mskcdUG.Text) = 9999 Or Val(mskDtAnoContrato.Text) = 9999 Or txtNrContrato.Text = fugObterValorTodosContratos() Then
            txtNrContratoSuperior.Text = "999999999999"
        Else
            ' A blank term or the sentinel skips the check, but the fields are still locked below.
            If Trim(txtNrContratoSuperior.Text) <> "" And Trim(txtNrContratoSuperior.Text) <> "999999999999" Then
                glbSQL = "SELECT * FROM TermosAditivosContrato"
                glbSQL = glbSQL & " WHERE 1 = 1 "
                If Not clsGrupoUnidadeGestora.Consolidado Then
                    glbSQL = glbSQL & " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If
                If mskDtAnoContrato.Text <> "9999" Then
                    glbSQL = glbSQL & " AND dtAnoContratoInicial = " & Val(mskDtAnoContrato.Text)
                End If
                glbSQL = glbSQL & " AND nrContratoInicial = " & Chr(34) & supDuplicaAspas(txtNrContrato.Text) & Chr(34)
                glbSQL = glbSQL & " AND nrTermoAditivo = " & Chr(34) & supDuplicaAspas(txtNrContratoSuperior.Text) & Chr(34)
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.supForwardOnly, glbPlataforma, snpMovimento) Then Exit Sub
                If snpMovimento.EOF Then
                    supSMsgBox("Termo Aditivo do Contrato não cadastrado!", 48)
                    supVoltaCampo(txtNrContratoSuperior)
                    Exit Sub
                Else
                    snpMovimento.Close()
                End If
            End If
            ' This point is reached only after a valid term, a blank term or the sentinel, so the
            ' year and contract are locked for every accepted value.
            mskDtAnoContrato.Enabled = False
            spnAnoContrato.Enabled = False
            txtNrContrato.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Prints one movement row in fixed columns: sequence, date, debit or credit flag, history,
    ''' complement, then either revenue or commitment data, then the value. A complement longer than
    ''' fits inline is wrapped onto the lines below.
    ''' </summary>
    Private Sub subImprimeMovimento()
        locLinha = String6(132, " ")
        ' The sequence is right-aligned in 7 columns from column 1.
        supMontaLinha(locLinha, snpMovimento("nrSequencia").Value, 7, "D", 1)
        ' The date is printed only when it differs from the previous line, or right after a page
        ' break, so groups of same-day movements show the date once per page.
        If locdtMovimento <> snpMovimento("dtMovimento").Value Or locSaltouPagina Then
            supMontaLinha(locLinha, Format6(snpMovimento("dtMovimento").Value, "dd/mm/yyyy", 0, 0), 10, "E", 9)
            locdtMovimento = snpMovimento("dtMovimento").Value
            locSaltouPagina = False
        End If
        supMontaLinha(locLinha, CStr(snpMovimento("idTipoValor").Value), 1, "E", 21)
        ' The screen history text is cut to 19 characters to fit its column.
        supMontaLinha(locLinha, Strings.Left(snpMovimento("dsHistoricoTela").Value, 19), 19, "E", 24)
        ' A complement of up to 26 characters fits inline at column 44. Longer ones are wrapped
        ' below this line, after it has been printed.
        If Trim(snpMovimento("dsComplHistorico").Value) <> "" Then
            If Len6(Trim(snpMovimento("dsComplHistorico").Value)) <= 26 Then
                supMontaLinha(locLinha, Strings.Left(Trim(snpMovimento("dsComplHistorico").Value), 26), 26, "E", 44)
            End If
        End If

        ' A revenue code above 0 marks a revenue movement. Its code and a description cut to 35
        ' characters from funBuscadsReceita are printed.
        If snpMovimento("cdReceita").Value > 0 Then
            supMontaLinha(locLinha, snpMovimento("cdReceita").Value, 5, "D", 73)
            supMontaLinha(locLinha, Strings.Left(funBuscadsReceita(snpMovimento("cdReceita").Value, snpMovimento("cdUnidadegestora").Value, False), 35), 35, "E", 79)
            supMontaLinha(locLinha, snpMovimento("cdContaContabil").Value, 7, "C", 71)
        ElseIf (snpMovimento("nrSequenciaSubEmpenho").Value <> 0 Or snpMovimento("dtAnoEmissao").Value <> 0) Then
            supMontaLinha(locLinha, snpMovimento("idTipo").Value, 7, "E", 89)

            If snpMovimento("nrSequenciaSubEmpenho").Value <> 0 Then
                ' Example: emission year 2023, sub-commitment 5 and commitment 120 give
                ' "2023/0005/120". Without a sub-commitment, the text is "2023/120".
                supMontaLinha(locLinha, (Format6(snpMovimento("dtAnoEmissao").Value, "0000", 0, 0) & "/" & Format6(snpMovimento("nrSequenciaSubEmpenho").Value, "0000", 0, 0) & "/") & snpMovimento("nrEmpenho").Value, 16, "E", 97)
            Else
                supMontaLinha(locLinha, (Format6(snpMovimento("dtAnoEmissao").Value, "0000", 0, 0) & "/") & snpMovimento("nrEmpenho").Value, 11, "E", 97)
            End If

        End If
        ' The value is right-aligned in 19 columns ending at column 132, with thousands
        ' separators.
        supMontaLinha(locLinha, Format6(snpMovimento("vlMovimento").Value, "####,###,###,##0.00", 0, 0), 19, "D", 114)
        supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        ' After a page break, the column header is reprinted with the contract data, and the next
        ' movement line shows its date again.
        If glbSaltouPagina Then
            locSaltouPagina = True
            CabecalhoMovimento()
        End If
        ' The long complement is wrapped 44 wide after an 18-space margin, under the history
        ' column. Its line count is not used.
        If Trim(snpMovimento("dsComplHistorico").Value) <> "" Then
            If Len6(Trim(snpMovimento("dsComplHistorico").Value)) > 27 Then
                funWordWrapString(Trim(snpMovimento("dsComplHistorico").Value), 44, 18, True)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Prints the column header for a contract's movements, and also reprints the period, unit and
    ''' contract identification when ImprimeDadosContrato is set. Two queries pick one of three
    ''' header layouts, depending on whether the contract has commitment or revenue movements.
    ''' </summary>
    Private Sub CabecalhoMovimento()
        ' This block runs on page breaks during the movements, so the new page states which
        ' contract continues.
        If ImprimeDadosContrato Then
            supMontaLinha(locLinha, "Data Inicial   :", 16, "E", 1)
            supMontaLinha(locLinha, Format6(locdtInicial, "dd/mm/yyyy", 0, 0), 10, "C", 19)
            supImprimeLinha(locLinha, "")
            locLinha = String6(132, " ")
            ' After a page break, an empty line is printed after each header line.
            If glbSaltouPagina Then
                supImprimeLinha("", "")
            End If

            supMontaLinha(locLinha, "Data Final     :", 16, "E", 1)
            supMontaLinha(locLinha, Format6(locdtFinal, "dd/mm/yyyy", 0, 0), 10, "C", 19)
            supImprimeLinha(locLinha, "")
            locLinha = String6(132, " ")
            If glbSaltouPagina Then
                supImprimeLinha("", "")
            End If
            supImprimeLinha(locLinha, "")
            locLinha = String6(132, " ")
            If glbSaltouPagina Then
                supImprimeLinha("", "")
            End If

            ' Below 9998, the unit field holds a real unit, so the group description is printed.
            ' For 9998 and above, each contract's own unit name is looked up.
            If Val(mskcdUG.Text) < 9998 Then
                locLinha = String6(132, " ")
                supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 1)
                supMontaLinha(locLinha, Format6(snpRelatorio("cdUnidadeGestora").Value, "0000", 0, 0), 4, "E", 19)
                supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 50, "E", 25)
                supImprimeLinha(locLinha, "")
                supImprimeLinha(locLinha, "")
            Else
                supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 1)
                supMontaLinha(locLinha, Format6(snpRelatorio("cdUnidadeGestora").Value, "0000", 0, 0), 4, "E", 19)
                supMontaLinha(locLinha, funBuscaUG(snpRelatorio("cdUnidadeGestora").Value, False, ""), 50, "E", 25)
                supImprimeLinha(locLinha, "")
                supImprimeLinha(locLinha, "")
            End If

            supMontaLinha(locLinha, String6(45, "-"), 57, "E", 1)
            supMontaLinha(locLinha, "C O N T R A T O", 15, "E", 59)
            supMontaLinha(locLinha, String6(45, "-"), 57, "E", 75)
            supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then
                supImprimeLinha("", "")
            End If

            supMontaLinha(locLinha, "Ano:", 4, "E", 1)
            supMontaLinha(locLinha, snpRelatorio("dtAnoContratoInicial").Value, 4, "E", 6)
            supMontaLinha(locLinha, "Número:", 7, "E", 15)
            supMontaLinha(locLinha, snpRelatorio("nrContratoInicial").Value, 16, "E", 24)
            If Trim(snpRelatorio("nrTermoAditivo").Value) <> "" Then
                supMontaLinha(locLinha, "Nº Termo Aditivo:", 17, "E", 41)
                supMontaLinha(locLinha, snpRelatorio("nrTermoAditivo").Value, 12, "E", 59)
            End If

            supImprimeLinha(locLinha, "")
            locLinha = String6(132, " ")
            If glbSaltouPagina Then
                supImprimeLinha("", "")
            End If
        End If
        ' A commitment movement is one with an emission year above 0. Finding any such movement
        ' for the contract selects the header with the Tipo and Empenho columns.
        Dim locImprimeCapa As Boolean = False
        glbSQL = "SELECT DATAVIEW_MOVIMENTO_CONTRATO.cdUnidadeGestora FROM DATAVIEW_MOVIMENTO_CONTRATO" & ", Movimento "
        glbSQL = glbSQL & "WHERE DATAVIEW_MOVIMENTO_CONTRATO.dtAnoContratoInicial = " & snpRelatorio("dtAnoContratoInicial").Value
        glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO_CONTRATO.nrContratoInicial = " & funSQLAjustaString(snpRelatorio("nrContratoInicial").Value)
        glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO_CONTRATO.cdUnidadeGestora = " & snpRelatorio("cdUnidadeGestora").Value
        glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO_CONTRATO.cdUnidadeGestora = Movimento.cdUnidadeGestora"
        glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO_CONTRATO.nrSequencia = Movimento.nrSequencia"
        glbSQL = glbSQL & " AND Movimento" & ".dtAnoEmissao > 0"
        ' If either query fails, the routine returns without printing any header line.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.supForwardOnly, glbPlataforma) Then Exit Sub
        If Not glbSnapShot.EOF Then
            locImprimeCapa = True
        End If
        glbSnapShot.Close()
        ' Revenue movements are checked second, so a contract with both kinds of movement gets the
        ' commitment header.
        Dim locImprimeCapaReceita As Boolean = False
        glbSQL = "SELECT DATAVIEW_MOVIMENTO_CONTRATO.cdUnidadeGestora FROM DATAVIEW_MOVIMENTO_CONTRATO" & ", Movimento "
        glbSQL = glbSQL & "WHERE DATAVIEW_MOVIMENTO_CONTRATO.dtAnoContratoInicial = " & snpRelatorio("dtAnoContratoInicial").Value
        glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO_CONTRATO.nrContratoInicial = " & funSQLAjustaString(snpRelatorio("nrContratoInicial").Value)
        glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO_CONTRATO.cdUnidadeGestora = " & snpRelatorio("cdUnidadeGestora").Value
        glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO_CONTRATO.cdUnidadeGestora = Movimento.cdUnidadeGestora"
        glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO_CONTRATO.nrSequencia = Movimento.nrSequencia"
        glbSQL = glbSQL & " AND Movimento.cdReceita > 0"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.supForwardOnly, glbPlataforma) Then Exit Sub
        If Not glbSnapShot.EOF Then
            locImprimeCapaReceita = True
        End If
        glbSnapShot.Close()

        ' The title line is always printed. The layout below matches the columns used by
        ' subImprimeMovimento.
        Dim linhaCabecalho As String = "----------------------------------------------------------- Movimentação -----------------------------------------------------------"
        supImprimeLinha(linhaCabecalho, "")
        If locImprimeCapa Then
            linhaCabecalho = " Número    Data    D/C Histórico           Complemento                                  Tipo    Empenho                        Valor"
            supImprimeLinha(linhaCabecalho, "")
        ElseIf locImprimeCapaReceita Then
            linhaCabecalho = " Número    Data    D/C Histórico           Complemento                        Receita                                          Valor"
            supImprimeLinha(linhaCabecalho, "")
        Else
            linhaCabecalho = " Número    Data    D/C Histórico           Complemento                                                                         Valor"
            supImprimeLinha(linhaCabecalho, "")
        End If
        locLinha = String6(132, " ")
        supImprimeLinha(locLinha, "")
    End Sub

    ''' <summary>
    ''' Prints the balance totals of one contract for the period and returns True only when the
    ''' block was printed. The saldo function is chosen from the term field: twelve nines means the
    ''' whole contract, and any other value means the typed term. Null totals print as 0.
    ''' </summary>
    Private Function funImprimeResumoContrato(ByVal parCdUnidadeGestora As Short, ByVal pardtAnoContratoInicial As Short, ByVal parnrContratoInicial As String) As Boolean

        Dim locSnapShotSaldo As DAORecordset = Nothing
        funImprimeResumoContrato = False
        Dim vlSaldoAnterior As Decimal = 0
        Dim vlDebito As Decimal = 0
        Dim vlCredito As Decimal = 0
        Dim vlSaldoAtual As Decimal = 0

        Try
            glbSQL = "SELECT vlSaldoAnterior, vlCredito, vlDebito, vlSaldoAtual"
            ' FC_SALDO_CONTRATO takes the period start and end. FC_SALDO_TERMO_ADITIVO takes the
            ' same arguments and is then filtered by term number below.
            If Trim(txtNrContratoSuperior.Text) = "999999999999" Then
                glbSQL = glbSQL & " FROM FC_SALDO_CONTRATO(" & funSQLAjustaData(locdtInicial) & "," & funSQLAjustaData(locdtFinal) & ")"
            Else
                glbSQL = glbSQL & " FROM FC_SALDO_TERMO_ADITIVO(" & funSQLAjustaData(locdtInicial) & "," & funSQLAjustaData(locdtFinal) & ")"
            End If
            glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & parCdUnidadeGestora
            glbSQL = glbSQL & " AND dtAnoContratoInicial = " & pardtAnoContratoInicial
            glbSQL = glbSQL & " AND nrContratoInicial = " & funSQLAjustaString(parnrContratoInicial)

            ' The term filter is added only for a specific term, matching the function chosen
            ' above.
            If Trim(txtNrContratoSuperior.Text) <> "999999999999" Then
                glbSQL = glbSQL & " AND nrTermoAditivo = " & funSQLAjustaString(txtNrContratoSuperior.Text)
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.supForwardOnly, glbPlataforma, locSnapShotSaldo) Then Exit Function
            If Not locSnapShotSaldo.EOF Then
                ' A missing row or a null column leaves that total at 0.
                If Not IsNull(locSnapShotSaldo("vlSaldoAnterior").Value) Then vlSaldoAnterior = locSnapShotSaldo("vlSaldoAnterior").Value
                If Not IsNull(locSnapShotSaldo("vlDebito").Value) Then vlDebito = locSnapShotSaldo("vlDebito").Value
                If Not IsNull(locSnapShotSaldo("vlCredito").Value) Then vlCredito = locSnapShotSaldo("vlCredito").Value
                If Not IsNull(locSnapShotSaldo("vlSaldoAtual").Value) Then vlSaldoAtual = locSnapShotSaldo("vlSaldoAtual").Value
            End If
            locSnapShotSaldo.Close()

            ' With 4 or fewer lines left, a new page keeps the five-line block (blank line, title,
            ' totals, rule, blank line) together.
            If glbLinhasRestantes <= 4 Then supNovaPagina()

            If glbSaltouPagina Then
                supImprimeLinha("", "")
            End If

            supImprimeLinha(locLinha, "")
            locLinha = String6(132, " ")
            supMontaLinha(locLinha, String6(57, "-"), 57, "E", 1)
            supMontaLinha(locLinha, "Resumo Contrato", 15, "E", 59)
            supMontaLinha(locLinha, String6(58, "-"), 58, "E", 75)
            supImprimeLinha(locLinha, "")

            ' The previous and current balances appear only in the whole-contract summary. A term
            ' summary shows only debits and credits.
            If Trim(txtNrContratoSuperior.Text) = "999999999999" Then
                supMontaLinha(locLinha, "Saldo Anterior:", 15, "E", 1)
                supMontaLinha(locLinha, Format6(vlSaldoAnterior, "####,###,###,##0.00", 0, 0), 18, "D", 17)
            End If

            supMontaLinha(locLinha, "Débitos:", 8, "E", 38)
            supMontaLinha(locLinha, Format6(vlDebito, "####,###,###,##0.00", 0, 0), 18, "D", 48)
            supMontaLinha(locLinha, "Créditos:", 9, "E", 68)
            supMontaLinha(locLinha, Format6(vlCredito, "####,###,###,##0.00", 0, 0), 18, "D", 79)

            If Trim(txtNrContratoSuperior.Text) = "999999999999" Then
                supMontaLinha(locLinha, "Saldo Atual:", 12, "E", 100)
                supMontaLinha(locLinha, Format6(vlSaldoAtual, "####,###,###,##0.00", 0, 0), 18, "D", 115)
            End If
            supImprimeLinha(locLinha, "")
            locLinha = String6(132, "-")
            supImprimeLinha(locLinha, "")
            locLinha = String6(132, " ")
            supImprimeLinha(locLinha, "")

            ' Reached only if no exception occurred. Any error shows a message and leaves the
            ' result False.
            funImprimeResumoContrato = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Prints the identification block of the current contract row. It covers the period, unit,
    ''' year, number and term, contract type, supplier, process, description, values and key dates,
    ''' followed by that row's own debit, credit and balance line.
    ''' </summary>
    Private Sub MontaLinhasImpressao()
        locLinha = String6(132, " ")
        supMontaLinha(locLinha, "Data Inicial   :", 16, "E", 1)
        supMontaLinha(locLinha, Format6(locdtInicial, "dd/mm/yyyy", 0, 0), 10, "C", 19)
        supImprimeLinha(locLinha, "")

        locLinha = String6(132, " ")
        If glbSaltouPagina Then
            supImprimeLinha("", "")
        End If

        supMontaLinha(locLinha, "Data Final     :", 16, "E", 1)
        supMontaLinha(locLinha, Format6(locdtFinal, "dd/mm/yyyy", 0, 0), 10, "C", 19)
        supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        If glbSaltouPagina Then
            supImprimeLinha("", "")
        End If
        supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        If glbSaltouPagina Then
            supImprimeLinha("", "")
        End If

        ' The unit name is always looked up from the contract's unit here, unlike
        ' CabecalhoMovimento, which may print the group description.
        supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 1)
        supMontaLinha(locLinha, Format6(snpRelatorio("cdUnidadeGestora").Value, "0000", 0, 0), 4, "E", 19)
        supMontaLinha(locLinha, funBuscaUG(snpRelatorio("cdUnidadeGestora").Value, False, ""), 50, "E", 25)
        supImprimeLinha(locLinha, "")
        supImprimeLinha(locLinha, "")

        supMontaLinha(locLinha, String6(57, "-"), 57, "E", 1)
        supMontaLinha(locLinha, "C O N T R A T O", 15, "E", 59)
        supMontaLinha(locLinha, String6(58, "-"), 58, "E", 75)
        supImprimeLinha(locLinha, "")
        If glbSaltouPagina Then
            supImprimeLinha("", "")
        End If

        supMontaLinha(locLinha, "Ano:", 4, "E", 1)
        supMontaLinha(locLinha, snpRelatorio("dtAnoContratoInicial").Value, 4, "E", 6)
        supMontaLinha(locLinha, "Número:", 7, "E", 14)
        supMontaLinha(locLinha, snpRelatorio("nrContratoInicial").Value, 16, "E", 22)
        If Trim(snpRelatorio("nrTermoAditivo").Value) <> "" Then
            supMontaLinha(locLinha, "Nº Termo Aditivo:", 17, "E", 40)
            supMontaLinha(locLinha, snpRelatorio("nrTermoAditivo").Value, 12, "E", 60)
        End If
        supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        If glbSaltouPagina Then
            supImprimeLinha("", "")
        End If

        supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        If glbSaltouPagina Then
            supImprimeLinha("", "")
        End If

        ' The type code uses "###0" and the name is cut to 50 characters. Both are joined with a
        ' hyphen.
        supMontaLinha(locLinha, "Tipo de Contratação      :", 26, "E", 1)
        supMontaLinha(locLinha, Format6(snpRelatorio("cdTipoContratacao").Value, "###0", 0, 0) & "-" & Strings.Left(snpRelatorio("nmTipoContratacao").Value, 50), 55, "E", 29)
        supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        If glbSaltouPagina Then
            supImprimeLinha("", "")
        End If

        supMontaLinha(locLinha, "Credor                   :", 26, "E", 1)
        supMontaLinha(locLinha, Format6(snpRelatorio("cdFornecedor").Value, "####0", 0, 0) & "-" & Strings.Left(funBuscaFornecedor(snpRelatorio("cdFornecedor").Value, Val(snpRelatorio("cdUnidadeGestora").Value), False), 50), 56, "E", 29)
        supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        If glbSaltouPagina Then
            supImprimeLinha("", "")
        End If

        supMontaLinha(locLinha, "Ano do Processo          :", 26, "E", 1)
        ' A process year of 0 or less prints as a blank 4-column field.
        If snpRelatorio("dtAnoProcesso").Value > 0 Then
            supMontaLinha(locLinha, snpRelatorio("dtAnoProcesso").Value, 4, "C", 29)
        Else
            supMontaLinha(locLinha, "", 4, "C", 29)
        End If
        supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        If glbSaltouPagina Then
            supImprimeLinha("", "")
        End If

        supMontaLinha(locLinha, "Número do Processo       :", 26, "E", 1)
        supMontaLinha(locLinha, snpRelatorio("nrProcesso").Value, 20, "E", 29)
        supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        If glbSaltouPagina Then
            supImprimeLinha("", "")
        End If

        supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        If glbSaltouPagina Then
            supImprimeLinha("", "")
        End If

        supMontaLinha(locLinha, "Descrição                :", 26, "E", 1)
        supImprimeLinha(locLinha, "<CR>")
        ' The object description is wrapped 104 wide after a 28-space margin. The buffer is reset
        ' only when at least one line was produced.
        If supWordWrapString(snpRelatorio("dsObjeto").Value, 104, 28, True) > 0 Then
            locLinha = String6(132, " ")
        End If
        supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        If glbSaltouPagina Then
            supImprimeLinha("", "")
        End If

        supMontaLinha(locLinha, "Valor Inicial do Contrato:", 26, "D", 1)
        supMontaLinha(locLinha, Format6(snpRelatorio("vlContratoInicial").Value, "#,###,###,###,##0.00", 0, 0), 20, "D", 29)
        supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        If glbSaltouPagina Then
            supImprimeLinha("", "")
        End If

        supMontaLinha(locLinha, "Valor da Garantia        :", 26, "D", 1)
        supMontaLinha(locLinha, Format6(snpRelatorio("vlGarantia").Value, "#,###,###,###,##0.00", 0, 0), 20, "D", 29)
        supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        If glbSaltouPagina Then
            supImprimeLinha("", "")
        End If

        supMontaLinha(locLinha, "Data da Assinatura       :", 26, "E", 1)
        supMontaLinha(locLinha, Format6(snpRelatorio("dtAssinatura").Value, "dd/mm/yyyy", 0, 0), 10, "C", 29)
        supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        If glbSaltouPagina Then
            supImprimeLinha("", "")
        End If

        supMontaLinha(locLinha, "Início da Vigência       :", 26, "E", 1)
        ' Null vigency, rescission and end dates leave their labels printed with no value.
        If Not IsNull(snpRelatorio("dtInicioVigencia").Value) Then
            supMontaLinha(locLinha, Format6(snpRelatorio("dtInicioVigencia").Value, "dd/mm/yyyy", 0, 0), 10, "E", 29)
        End If
        supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        If glbSaltouPagina Then
            supImprimeLinha("", "")
        End If

        supMontaLinha(locLinha, "Data da Rescisão         :", 26, "E", 1)
        If Not IsNull(snpRelatorio("dtRescisao").Value) Then
            supMontaLinha(locLinha, Format6(snpRelatorio("dtRescisao").Value, "dd/mm/yyyy", 0, 0), 10, "E", 29)
        End If
        supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        If glbSaltouPagina Then
            supImprimeLinha("", "")
        End If

        supMontaLinha(locLinha, "Data de Término          :", 26, "E", 1)
        If Not IsNull(snpRelatorio("dtTermino").Value) Then
            supMontaLinha(locLinha, Format6(snpRelatorio("dtTermino").Value, "dd/mm/yyyy", 0, 0), 10, "E", 29)
        End If
        supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        If glbSaltouPagina Then
            supImprimeLinha("", "")
        End If
        Dim locSnapShotSaldo As DAORecordset = Nothing

        Dim vlSaldoAnterior As Decimal = 0
        Dim vlDebito As Decimal = 0
        Dim vlCredito As Decimal = 0
        Dim vlSaldoAtual As Decimal = 0
        glbSQL = "SELECT vlSaldoAnterior, vlCredito, vlDebito, vlSaldoAtual"
        ' The saldo function is chosen from the row's own term number: a blank term uses
        ' FC_SALDO_CONTRATO and any other term uses FC_SALDO_TERMO_ADITIVO.
        ' funImprimeResumoContrato makes the same choice from the form field instead.
        If Trim(snpRelatorio("nrTermoAditivo").Value) = "" Then
            glbSQL = glbSQL & " FROM FC_SALDO_CONTRATO(" & funSQLAjustaData(locdtInicial) & "," & funSQLAjustaData(locdtFinal) & ")"
        Else
            glbSQL = glbSQL & " FROM FC_SALDO_TERMO_ADITIVO(" & funSQLAjustaData(locdtInicial) & "," & funSQLAjustaData(locdtFinal) & ")"
        End If
        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpRelatorio("cdUnidadeGestora").Value
        glbSQL = glbSQL & " AND dtAnoContratoInicial = " & snpRelatorio("dtAnoContratoInicial").Value
        glbSQL = glbSQL & " AND nrContratoInicial = " & funSQLAjustaString(snpRelatorio("nrContratoInicial").Value)
        If Trim(snpRelatorio("nrTermoAditivo").Value) <> "" Then
            glbSQL = glbSQL & " AND nrTermoAditivo = " & funSQLAjustaString(snpRelatorio("nrTermoAditivo").Value)
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.supForwardOnly, glbPlataforma, locSnapShotSaldo) Then Exit Sub
        If Not locSnapShotSaldo.EOF Then
            If Not IsNull(locSnapShotSaldo("vlSaldoAnterior").Value) Then
                vlSaldoAnterior = locSnapShotSaldo("vlSaldoAnterior").Value
            End If
            If Not IsNull(locSnapShotSaldo("vlDebito").Value) Then
                vlDebito = locSnapShotSaldo("vlDebito").Value
            End If
            If Not IsNull(locSnapShotSaldo("vlCredito").Value) Then
                vlCredito = locSnapShotSaldo("vlCredito").Value
            End If
            If Not IsNull(locSnapShotSaldo("vlSaldoAtual").Value) Then
                vlSaldoAtual = locSnapShotSaldo("vlSaldoAtual").Value
            End If
        End If
        locSnapShotSaldo.Close()
        supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        If glbSaltouPagina Then
            supImprimeLinha("", "")
        End If
        ' As in the summary, the previous and current balances are printed only for a row without
        ' a term.
        If Trim(snpRelatorio("nrTermoAditivo").Value) = "" Then
            supMontaLinha(locLinha, "Saldo Anterior:", 15, "E", 1)
            supMontaLinha(locLinha, Format6(vlSaldoAnterior, "####,###,###,##0.00", 0, 0), 18, "D", 17)
        End If

        supMontaLinha(locLinha, "Débitos:", 8, "E", 38)
        supMontaLinha(locLinha, Format6(vlDebito, "####,###,###,##0.00", 0, 0), 18, "D", 48)
        supMontaLinha(locLinha, "Créditos:", 9, "E", 68)
        supMontaLinha(locLinha, Format6(vlCredito, "####,###,###,##0.00", 0, 0), 18, "D", 79)
        If Trim(snpRelatorio("nrTermoAditivo").Value) = "" Then
            supMontaLinha(locLinha, "Saldo Atual:", 12, "E", 100)
            supMontaLinha(locLinha, Format6(vlSaldoAtual, "####,###,###,##0.00", 0, 0), 18, "D", 115)
        End If
        supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        If glbSaltouPagina Then
            supImprimeLinha("", "")
        End If
    End Sub

End Class
