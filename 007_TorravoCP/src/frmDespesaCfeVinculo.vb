' Prints a report of expense totals by function, program and subprogram for one management unit or
' a consolidated group, with amounts split by idTipoVinculo 1 and 2 under the Ordinário and
' Vinculado headings and their sum under Total. The form collects the unit, one of three report
' options and a month range. sbbButtonBar_Imprime validates them, rebuilds the period text through
' PeriodoPorExtenso, loads the report configuration and then calls ImprimeDespesa. ImprimeDespesa
' walks the distinct code triples with a control break, runs one sum query per level and prints
' through the shared locLinha buffer. ImprimeCabecalho repeats the column headings whenever
' glbSaltouPagina is set, and ImprimeComentarioFinal can add closing comments. When
' SISTEMA_ENTRADA is "IAcetil", Form_Load switches the global database settings to the CP ones and
' Form_Unload switches them back.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmDespesaCfeVinculo

    ''' <summary>
    ''' Shared 132-column print buffer: ImprimeDespesa, ImprimeCabecalho and ImprimeComentarioFinal
    ''' all build and print their lines in it, so a call to one of them can replace a line another
    ''' was building.
    ''' </summary>
    Dim locLinha As String = ""
    ''' <summary>
    ''' Period caption built by PeriodoPorExtenso; during printing ImprimeDespesa appends the
    ''' legal-annex suffix before putting it in the title.
    ''' </summary>
    Dim locExercicio As String = ""
    ''' <summary>
    ''' ImprimeCabecalho sets it to -1 and ImprimeDespesa sets it to 0 once detail output follows; a
    ''' nonzero value means headings were just printed, so no separating blank line is added.
    ''' </summary>
    Dim locImprimiuCabecalho As Short
    ''' <summary>
    ''' Level names shown in the title, chosen by glbPortaria42 in ImprimeDespesa; for any other
    ''' value the previous text is kept.
    ''' </summary>
    Dim locDescricao As String = ""
    ''' <summary>
    ''' Unit-group state used by the mskcdUG lookup and check, read for the heading text,
    ''' Consolidado and the IN filter, and released in Form_Unload.
    ''' </summary>
    Dim clsGrupoUnidadeGestora As New objGrupoUnidadeGestora
    ''' <summary>
    ''' Report code, set only in sbbButtonBar_Limpa; it is used by the configuration dialog, the
    ''' signers call, report initialisation and the additional-information call.
    ''' </summary>
    Dim loccdRelatorio As Short
    ''' <summary>
    ''' Heading lines handed to the configuration dialog in cmdConfigura_Click; ImprimeDespesa
    ''' builds its own title string in a local that shares the second field's name.
    ''' </summary>
    Dim locdsTitulo1 As String = ""
    Dim locdsTitulo2 As String = ""

    ''' <summary>
    ''' Construction runs InitializeComponents, which wraps the option buttons into
    ''' optOpcaoRelatorio in the order _001, _000, _002, so index 0 is _001, index 1 is _000 and
    ''' index 2 is _002 throughout this form.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optOpcaoRelatorio = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optOpcaoRelatorio_001, optOpcaoRelatorio_000, optOpcaoRelatorio_002})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Fills the report globals with this form's report code and heading lines, then opens the
    ''' configuration dialog modally with monthly period selection. supLimpaVariaveisRelatorio runs
    ''' first, so the values set below are the ones that remain. Focus returns to the first report
    ''' option afterwards.
    ''' </summary>
    Private Sub cmdConfigura_Click()
        DoEvents6()
        supLimpaVariaveisRelatorio()
        glbcdRelatorio = loccdRelatorio
        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 37
        glbdsTitulo2.Value = locdsTitulo2
        glbnrTitulo2 = 80
        glbdsParametro1.Value = ""
        glbcdValidaParametro1.Value = ""
        Dim objConfiguracaoRelatorio As clrConfiguracaoRelatorio
        objConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        objConfiguracaoRelatorio.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensal
        supAbreFormModal(objConfiguracaoRelatorio, "", True)

        Call supVoltaCampo(optOpcaoRelatorio(0))
    End Sub

    ''' <summary>
    ''' Sets help ids, button permissions, centring and transparent labels, then marks the form with
    ''' "#LIMPAR#" so that Form_Paint clears it once it is shown.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        subPoeHelpContexIdObjetos(Me)
        supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)
        Call supTornaLabelTransparente(Me)
        Me.Tag = "#LIMPAR#"

        ' Under "IAcetil" the global database, name and ODBC settings point to the CP database
        ' while this form is open; Form_Unload restores the IA ones.
        If (SISTEMA_ENTRADA = "IAcetil") Then
            glbDatabase = glbDatabaseCP
            glbNomeDatabase = glbNomeDataBaseCP
            glbDataBaseODBC = glbDataBaseCPODBC
        End If

    End Sub

    ''' <summary>
    ''' Clears the form only on the first paint. The mark is removed first, so later repaints do not
    ''' wipe user input; KeyPreview is switched on at the same time.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint

        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            Call supLimpaForm(Me)
            Me.KeyPreview = True
        End If

    End Sub

    ''' <summary>
    ''' Under "IAcetil" the IA database globals are restored, so code outside this form sees them
    ''' again. The unit-group object is released.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        Me.Hide()

        If (SISTEMA_ENTRADA = "IAcetil") Then
            glbDatabase = glbDataBaseIA
            glbNomeDatabase = glbNomeDataBaseIA
            glbDataBaseODBC = glbDataBaseIAODBC
        End If

        clsGrupoUnidadeGestora = Nothing

    End Sub

    ''' <summary>
    ''' Splits pString into lines of at most pTamanho characters and returns how many lines it
    ''' produced; each line is printed after pMargem spaces only when pImprimir is True. A CR ends a
    ''' paragraph. A longer paragraph is cut after the rightmost space at or before column pTamanho,
    ''' or hard-cut at pTamanho when there is no such space. Example with width 5 and "ABC DEF GHI":
    ''' the spaces are at 4 and 8, the pieces are "ABC ", "DEF " and "GHI", and 3 is returned. An
    ''' empty pString returns 0.
    ''' </summary>
    Private Function funWordWrapString(ByVal pString As String, ByVal pTamanho As Short, ByVal pMargem As Short, ByVal pImprimir As Boolean) As Short

        Dim locblocoTexto As String
        Dim locbloco As String
        Dim locTamanho, locI As Short
        Dim LocLinhasImpressas As Short

        locblocoTexto = ""

        locbloco = ""

        Do Until pString = ""

            ' A CR in first position yields a one-space paragraph, so an empty line is still
            ' printed and counted.
            If InStr(pString, Chr(13)) > 0 Then

                If InStr(pString, Chr(13)) = 1 Then

                    locblocoTexto = " "

                Else

                    locblocoTexto = Strings.Left(pString, InStr(pString, Chr(13)) - 1)

                End If

                ' Keeps the text after the CR and also drops the character right after it, which
                ' for a CR LF pair is the LF: for "AB", CR, LF, "CD" the length is 6, minus InStr
                ' 3, minus 1, which leaves the 2 characters "CD".
                pString = Strings.Right(pString, Len6(pString) - InStr(pString, Chr(13)) - 1)

            Else

                locblocoTexto = pString

                pString = ""

            End If

            Do Until locblocoTexto = ""

                If Len6(locblocoTexto) > pTamanho Then

                    locTamanho = 0

                    If InStr(locblocoTexto, " ") > 0 Then

                        ' Scans right to left. Every space overwrites locTamanho, and the scan
                        ' stops at the first space found at or before pTamanho, so locTamanho ends
                        ' on the rightmost space that fits, or on the leftmost space when none
                        ' fits.
                        For locI = Len6(locblocoTexto) To 1 Step -1

                            If Mid(locblocoTexto, locI, 1) = " " Then

                                locTamanho = locI

                                If locI <= pTamanho Then

                                    Exit For

                                End If

                            End If

                        Next locI

                        ' A space beyond pTamanho cannot be a break point, so the hard cut below
                        ' is taken instead: "ABCDEFG HI" with width 5 gives "ABCDE", and "FG HI"
                        ' continues.
                        If locTamanho > pTamanho Then

                            locTamanho = 0

                        End If

                    End If

                    ' A cut at a space keeps the space on the first piece, and that piece goes
                    ' through fugWordWrapCompletaBrancos with the width before printing; hard cuts
                    ' print as they are.
                    If locTamanho > 0 Then

                        locbloco = Strings.Left(locblocoTexto, locTamanho)

                        locblocoTexto = Strings.Right(locblocoTexto, Len6(locblocoTexto) - locTamanho)

                        locbloco = fugWordWrapCompletaBrancos(locbloco, pTamanho)

                    Else

                        locbloco = Strings.Left(locblocoTexto, pTamanho)

                        locblocoTexto = Strings.Right(locblocoTexto, Len6(locblocoTexto) - pTamanho)

                    End If

                Else

                    locbloco = locblocoTexto

                    locblocoTexto = ""

                End If

                ' Only trailing blanks of the remainder are removed, so a paragraph ending in
                ' spaces stops the inner loop instead of emitting blank lines; leading spaces of
                ' the next piece are kept.
                locblocoTexto = RTrim(locblocoTexto)

                ' The counter grows even when pImprimir is False, so the function can also measure
                ' how many lines a text would take.
                If pImprimir Then
                    supImprimeLinha(String6(pMargem, " ") & locbloco, "")
                End If
                LocLinhasImpressas = LocLinhasImpressas + 1

                ' When glbSaltouPagina is nonzero after a line, the column headings are repeated
                ' before the next piece.
                If glbSaltouPagina <> 0 Then

                    Call ImprimeCabecalho()

                End If

            Loop

        Loop

        Return LocLinhasImpressas
    End Function

    ''' <summary>
    ''' Prints the heading block: the unit-group description, the column titles at fixed columns,
    ''' and a blank line. It leaves locLinha as 132 blanks, so a caller can start building its next
    ''' line right after it.
    ''' </summary>
    Private Sub ImprimeCabecalho()

        Call supMontaLinha(locLinha, "Unidade Gestora :", 20, "E", 1)
        Call supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 20)
        Call supImprimeLinha(locLinha, "")
        Call supMontaLinha(locLinha, "Código", 6, "E", 3)
        Call supMontaLinha(locLinha, "Especificação", 13, "E", 19)
        Call supMontaLinha(locLinha, "Ordinário", 9, "E", 80)
        Call supMontaLinha(locLinha, "Vinculado", 9, "E", 102)
        Call supMontaLinha(locLinha, "Total", 5, "E", 128)
        Call supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        Call supImprimeLinha(locLinha, "")
        ' -1 is True in this Short flag; ImprimeDespesa reads it to skip the blank separator right
        ' after fresh headings.
        locImprimiuCabecalho = -1

    End Sub

    ''' <summary>
    ''' Prints up to three closing comments from ConfiguracaoRelatorio, each on its own line and all
    ''' starting at one shared column derived from the longest comment. Nothing is printed when all
    ''' three are blank after trimming.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()

        Dim locI, locTamanho, locPosicao As Short

        If Not (Trim(ConfiguracaoRelatorio.Comentario1) = "" And Trim(ConfiguracaoRelatorio.Comentario2) = "" And Trim(ConfiguracaoRelatorio.Comentario3) = "") Then

            ' NumeroLinhasSalto blank lines separate the comments from the output above.
            For locI = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
                supImprimeLinha(" ", "")
            Next

            ' locTamanho ends as the length of the longest comment once trailing blanks are
            ' removed.
            locTamanho = Len6(RTrim(ConfiguracaoRelatorio.Comentario1))

            locTamanho = If(locTamanho > Len6(RTrim(ConfiguracaoRelatorio.Comentario2)), locTamanho, Len6(RTrim(ConfiguracaoRelatorio.Comentario2)))
            locTamanho = If(locTamanho > Len6(RTrim(ConfiguracaoRelatorio.Comentario3)), locTamanho, Len6(RTrim(ConfiguracaoRelatorio.Comentario3)))

            ' The start column moves left by 10 for every full 20 characters of the longest
            ' comment. A 45-character comment gives Int(2.25) = 2, so the column is 1 + 4 × 10 =
            ' 41; any length under 20 gives column 61.
            locPosicao = 1 + ((6 - Int(locTamanho / 20)) * 10)

            ' A form feed (Chr 12) is printed first when the lines left cannot hold the comments:
            ' fewer than 3 when comments 2 and 3 are both filled, or fewer than 2 when only
            ' comment 2 is filled. No check is made for the other combinations.
            If Trim(ConfiguracaoRelatorio.Comentario2) <> "" And Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then

                If glbLinhasRestantes < 3 Then

                    supImprimeLinha(Chr6(12), "")

                End If

            ElseIf Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then

                If glbLinhasRestantes < 2 Then

                    supImprimeLinha(Chr6(12), "")

                End If

            End If

            If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then

                locLinha = String6(132, " ")
                ' The text is trimmed, but its leading blanks become extra offset: for "  Obs",
                ' RTrim gives 5 characters and Trim gives 3, so the text starts 2 columns after
                ' locPosicao.
                Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario1), Len6(Trim(ConfiguracaoRelatorio.Comentario1)), "E", locPosicao + Len6(RTrim(ConfiguracaoRelatorio.Comentario1)) - Len6(Trim(ConfiguracaoRelatorio.Comentario1)))
                Call supImprimeLinha(locLinha, "")

            End If

            If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then

                locLinha = String6(132, " ")
                Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario2), Len6(Trim(ConfiguracaoRelatorio.Comentario2)), "E", locPosicao + Len6(RTrim(ConfiguracaoRelatorio.Comentario2)) - Len6(Trim(ConfiguracaoRelatorio.Comentario2)))
                Call supImprimeLinha(locLinha, "")

            End If

            If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then

                locLinha = String6(132, " ")
                Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario3), Len6(Trim(ConfiguracaoRelatorio.Comentario3)), "E", locPosicao + Len6(RTrim(ConfiguracaoRelatorio.Comentario3)) - Len6(Trim(ConfiguracaoRelatorio.Comentario3)))
                Call supImprimeLinha(locLinha, "")

            End If

        End If

    End Sub

    ''' <summary>
    ''' Builds and prints the whole report. A first query lists the distinct (cdFuncao, cdPrograma,
    ''' cdSubprograma) triples in order. The loop treats each code change as a control break and,
    ''' for each new function, program and subprogram, runs a sum query split by idTipoVinculo and
    ''' prints one line. Option 0 sums VlOrcado less VlMovimento of history codes 551, 552 and 553;
    ''' option 1 sums the updated budget through the final month; option 2 sums VlEmpenhado -
    ''' VlAnulado within the month range. Only function lines feed the final totals.
    ''' </summary>
    Private Sub ImprimeDespesa()

        Dim Despesas As DAORecordset
        Dim DespesasTotais As DAORecordset
        Dim locFuncao, locPrograma, locSubprograma As Short
        Dim locVlTotFuncaoVinc1, locVlTotFuncaoVinc2 As Decimal
        Dim locVlTotProgVinc1, locVlTotProgVinc2 As Decimal
        Dim AuxOrcado, AuxAtualizado As Decimal
        Dim locCritDespIntra As String = ""
        ' This local hides the field of the same name. The field holds the heading line for the
        ' configuration dialog, while this local holds the tagged title string for the report
        ' engine.
        Dim locdsTitulo2 As String = ""
        Dim cdug As Integer
        Dim locDtInicialMovimento, locDtFinalMovimento As Date

        ' Val of an empty or non-numeric unit code gives 0.
        cdug = Val(mskcdUG.Text)

        ' Appends the legal-annex suffix to the period text. sbbButtonBar_Imprime calls
        ' PeriodoPorExtenso just before this method, which rebuilds locExercicio, so the suffix is
        ' added once per print.
        locExercicio = Trim(locExercicio) & " - Anexo 8, da Lei 4.320/64"

        Screen6.MousePointer = vbHourglass

        ' This is the driving list: one row per distinct code triple, ordered so that equal
        ' functions and programs arrive together, which the control break below depends on.
        glbSQL = "SELECT DISTINCT cdFuncao,cdPrograma,cdSubprograma"
        glbSQL = glbSQL & " FROM Despesa"

        ' When the group is not consolidated, inGrupoUnidadeGestora is placed after IN and so must
        ' already be a parenthesised list. The same filter is repeated in every sum query below.
        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL & " WHERE cdUnidadeGestora" & " IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        glbSQL = glbSQL & " ORDER BY cdFuncao,cdPrograma,cdSubprograma"

        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbbTipoRecordset, glbPlataforma, Despesas) = True Then

            ' No triples means nothing to print: the user is told, and the method leaves before
            ' any report output is started.
            If Despesas.EOF Then

                Call supSMsgBox("M1950 - Não existem registros a serem impressos!", vbExclamation)

                Despesas.Close()

                Screen6.MousePointer = vbDefault
                Exit Sub

            End If

            ' glbPortaria42 selects the code layout: 1 for a 2.2.3-digit
            ' function.program.subprogram code, 2 for a 2.3.4-digit code.
            If glbPortaria42 = 1 Then
                locDescricao = "Programas e Subprogramas"
            ElseIf glbPortaria42 = 2 Then
                locDescricao = "Subfunções e Programas"
            End If


            ' Option 0 covers the whole year glbExercicio. The other options run from day 1 of the
            ' initial month to the last day of the final month, so months 3 to 5 give 01/03 to
            ' 31/05. These dates are used for fugPublicaTB.
            If optOpcaoRelatorio(0).Value Then

                locDtInicialMovimento = CDate6("01/01/" & glbExercicio)
                locDtFinalMovimento = CDate6("31/12/" & glbExercicio)

            Else

                locDtInicialMovimento = CDate6("01/" & mskDtMesInicial.Text & "/" & glbExercicio)
                locDtFinalMovimento = fugRetornaUltimoDiaMes(CDate("01/" & mskDtMesFinal.Text & "/" & glbExercicio))

            End If

            ' Builds the tagged title: the state, the level names, the municipality and the period
            ' text in <@ @> pairs. Then come the starting page as six digits ("1" becomes 000001),
            ' the top margin lines and left margin spaces as two digits each, and <SR> only when
            ' ImprimeRodape is "N".
            locdsTitulo2 = "<@ " & glbnmEstado & "@><@ " & locDescricao & "@>" & _
                    "<@ " & glbnmPrefeitura & "@><@ " & locExercicio & "@>" & _
                    "<PAG:" & Format6(Val(mskNrPaginaInicial.Text), "000000", 0, 0) & ">" & _
                    "<MS:" & Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00", 0, 0) & ">" & _
                    "<ME:" & Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00", 0, 0) & ">" & _
                    "<1/6>" & _
                    If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")

            ' The title is replaced by what fugPublicaTB returns for the year, the movement dates
            ' and the unit text.
            locdsTitulo2 = fugPublicaTB(locdsTitulo2, glbExercicio, 4, 6, 7, locDtInicialMovimento, locDtFinalMovimento, mskcdUG.Text)

            ' Each setup step that fails closes Despesas and restores the mouse pointer before
            ' leaving.
            If Not FugPublicarAssinantesRelatorio(loccdRelatorio, cdug, enuTipoSaidaRelatorio.enuTexto, locdsTitulo2) Then

                Despesas.Close()

                Screen6.MousePointer = vbDefault
                Exit Sub

            End If

            If Not supInicializaRelatorio(loccdRelatorio, locdsTitulo2, Nothing) Then

                Despesas.Close()


                Screen6.MousePointer = vbDefault
                Exit Sub

            End If

            ' AuxOrcado and AuxAtualizado accumulate the two vínculo totals of function rows for
            ' the final Total line. The last-seen codes start at 0, so a first row with nonzero
            ' codes triggers all three breaks.
            AuxOrcado = 0
            AuxAtualizado = 0
            locFuncao = 0
            locPrograma = 0
            locSubprograma = 0

            Do Until Despesas.EOF

                locLinha = String6(132, " ")

                ' And binds tighter than OrElse. The loop therefore stops at function 99 under
                ' option 2, or under any option once glbRelatorioCancelado is set; the remaining
                ' rows are neither printed nor added to the totals.
                If Despesas("cdFuncao").Value = 99 And optOpcaoRelatorio(2).Value OrElse glbRelatorioCancelado Then
                    Exit Do
                End If
                ' A page break caused by the previous row's output is handled before this row
                ' builds anything.
                If glbSaltouPagina <> 0 Then
                    Call ImprimeCabecalho()
                End If

                If Despesas("cdFuncao").Value <> locFuncao Then

                    locLinha = String6(132, " ")

                    ' A blank separator line comes before each new function, except right after
                    ' freshly printed headings, while locImprimiuCabecalho is still -1.
                    If Not locImprimiuCabecalho Then

                        Call supImprimeLinha(locLinha, "")

                    End If

                    locImprimiuCabecalho = 0

                    If glbSaltouPagina <> 0 Then

                        Call ImprimeCabecalho()

                    End If

                    ' Function level. Option 0 sums VlOrcado; option 1 sums the updated budget
                    ' VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord -
                    ' vlReducao. The IIF limits each Sum to one idTipoVinculo, so one query yields
                    ' both columns.
                    If optOpcaoRelatorio(0).Value Or optOpcaoRelatorio(1).Value Then
                        If optOpcaoRelatorio(0).Value Then
                            glbSQL = "SELECT Sum(IIF(Despesa.idTipoVinculo = 1,VlOrcado,0)) as SomaVinculo1,"
                            glbSQL = glbSQL & " Sum(IIF(Despesa.idTipoVinculo = 2,VlOrcado,0)) as SomaVinculo2"
                        ElseIf optOpcaoRelatorio(1).Value Then
                            glbSQL = "SELECT Sum(IIF(Despesa.idTipoVinculo = 1,(VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao),0)) as SomaVinculo1,"
                            glbSQL = glbSQL & " Sum(IIF(Despesa.idTipoVinculo = 2,(VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao),0)) as SomaVinculo2"
                        End If

                        glbSQL = glbSQL & " FROM Despesa, SaldoDespesa"
                        glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa"
                        glbSQL = glbSQL & " AND Despesa.cdFuncao = " & Despesas("cdFuncao").Value
                        glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"

                        ' Option 1 is cumulative: it takes every month up to the final month,
                        ' which is why its initial month is disabled in optOpcaoRelatorio_Click.
                        If optOpcaoRelatorio(1).Value Then
                            glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(mskDtMesFinal.Text)
                        End If

                    Else
                        ' Option 2 sums VlEmpenhado - VlAnulado per vínculo for the months from
                        ' the initial to the final month, with both ends included.
                        glbSQL = "SELECT Sum(IIF(Despesa.idTipoVinculo = 1,VlEmpenhado - VlAnulado,0)) as SomaVinculo1,"
                        glbSQL = glbSQL & " Sum(IIF(Despesa.idTipoVinculo = 2,VlEmpenhado - VlAnulado,0)) as SomaVinculo2"
                        glbSQL = glbSQL & " FROM Despesa, SaldoDespesa"
                        glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa"
                        glbSQL = glbSQL & " AND Despesa.cdFuncao = " & Despesas("cdFuncao").Value
                        glbSQL = glbSQL & " AND dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text)
                        glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"

                    End If

                    If Not clsGrupoUnidadeGestora.Consolidado Then
                        glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora" & " IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If

                    ' Same rule as in mskcdUG_Leave: from 2007 on, for unit codes 9000 and above,
                    ' an unchecked chkIntra removes rows whose cdCategoriaNivel3 is 91. The rule
                    ' is repeated in every sum query so that all levels agree.
                    If Year(glbDtMovimento) >= 2007 And Val(mskcdUG.Text) >= 9000 And chkIntra.Value = 0 Then
                        glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel3 <> 91"
                    End If

                    ' A failed query ends the method at once; only the mouse pointer is restored.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbbTipoRecordset, glbPlataforma, DespesasTotais) Then

                        Screen6.MousePointer = vbDefault

                        Exit Sub

                    End If

                    ' The function row shows its own code with zeros below it. cdFuncao 4 gives
                    ' "0400000", shown as 04.00.000 under layout 1, or "040000000", shown as
                    ' 04.000.0000 under layout 2.
                    If glbPortaria42 = 1 Then
                        supMontaLinha(locLinha, Format6(Format6(Despesas("cdFuncao").Value, "00", 0, 0) & Format6(0, "00", 0, 0) & Format6(0, "000", 0, 0), "&&.&&.&&&", 0, 0), 15, "E", 3)
                    ElseIf glbPortaria42 = 2 Then
                        supMontaLinha(locLinha, Format6(Format6(Despesas("cdFuncao").Value, "00", 0, 0) & Format6(0, "000", 0, 0) & Format6(0, "0000", 0, 0), "&&.&&&.&&&&", 0, 0), 15, "E", 3)
                    End If

                    ' The function description from funBuscaFuncao goes into a 40-character field
                    ' starting at column 19.
                    supMontaLinha(locLinha, funBuscaFuncao(Despesas("cdFuncao").Value, False), 40, "E", 19)

                    locVlTotFuncaoVinc1 = 0
                    locVlTotFuncaoVinc2 = 0

                    ' An empty result leaves both totals at 0 and prints no amounts for this
                    ' function.
                    If Not DespesasTotais.EOF Then

                        locVlTotFuncaoVinc1 = If(IsNull(DespesasTotais("SomaVinculo1").Value), 0, DespesasTotais("SomaVinculo1").Value)
                        locVlTotFuncaoVinc2 = If(IsNull(DespesasTotais("SomaVinculo2").Value), 0, DespesasTotais("SomaVinculo2").Value)

                        ' Option 0 nets the budget: VlMovimento of rows with cdHistoricoSistema
                        ' 551, 552 or 553 is summed per vínculo and subtracted. Without a
                        ' recordset argument, supCreateRecordset's result is read from
                        ' glbSnapShot, which is closed here.
                        If optOpcaoRelatorio(0).Value Then

                            glbSQL = "SELECT Sum(IIF(Despesa.idTipoVinculo = 1,VlMovimento,0)) as SomaVinculo1,"
                            glbSQL = glbSQL & " Sum(IIF(Despesa.idTipoVinculo = 2,vlMovimento,0)) as SomaVinculo2"
                            glbSQL = glbSQL & " FROM Despesa, Movimento"
                            glbSQL = glbSQL & " WHERE Despesa.cdDespesa = Movimento.cdDespesa"
                            glbSQL = glbSQL & " AND Despesa.cdFuncao = " & Despesas("cdFuncao").Value
                            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = Movimento.cdUnidadeGestora"
                            glbSQL = glbSQL & " AND cdHistoricoSistema IN " & "(551,552,553)"

                            If Not clsGrupoUnidadeGestora.Consolidado Then
                                glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora" & " IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                            End If

                            If Year(glbDtMovimento) >= 2007 And Val(mskcdUG.Text) >= 9000 And chkIntra.Value = 0 Then
                                glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel3 <> 91"
                            End If

                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbbTipoRecordset, glbPlataforma) Then

                                Screen6.MousePointer = vbDefault
                                Exit Sub

                            End If

                            If Not glbSnapShot.EOF Then
                                locVlTotFuncaoVinc1 = locVlTotFuncaoVinc1 - If(IsNull(glbSnapShot("SomaVinculo1").Value), 0, glbSnapShot("SomaVinculo1").Value)
                                locVlTotFuncaoVinc2 = locVlTotFuncaoVinc2 - If(IsNull(glbSnapShot("SomaVinculo2").Value), 0, glbSnapShot("SomaVinculo2").Value)
                            End If

                            glbSnapShot.Close()

                        End If

                        ' A zero vínculo amount leaves its column blank, while Total is always
                        ' filled: an ordinary 1500 and a linked 0 fill Ordinário and Total and
                        ' leave Vinculado empty.
                        If locVlTotFuncaoVinc1 <> 0 Then
                            supMontaLinha(locLinha, Format6(locVlTotFuncaoVinc1, "#,###,###,###,##0.00", 0, 0), 18, "D", 71)
                        End If

                        If locVlTotFuncaoVinc2 <> 0 Then
                            supMontaLinha(locLinha, Format6(locVlTotFuncaoVinc2, "#,###,###,###,##0.00", 0, 0), 18, "D", 93)
                        End If

                        supMontaLinha(locLinha, Format6(locVlTotFuncaoVinc1 + locVlTotFuncaoVinc2, "#,###,###,###,##0.00", 0, 0), 18, "D", 115)

                        ' Only function-level amounts reach the final totals; program and
                        ' subprogram rows are subdivisions of the same amounts.
                        AuxOrcado = AuxOrcado + locVlTotFuncaoVinc1
                        AuxAtualizado = AuxAtualizado + locVlTotFuncaoVinc2

                        ' The test is on the running totals, not on this function alone. Once
                        ' earlier functions summed above zero, a later function line prints even
                        ' when its own amounts are zero.
                        If (AuxOrcado + AuxAtualizado) > 0 Then
                            supImprimeLinha(locLinha, "")
                            locImprimiuCabecalho = 0
                            locLinha = String6(132, " ")

                            If glbSaltouPagina <> 0 Then

                                ImprimeCabecalho()

                            End If
                        End If

                    End If

                    ' Storing the function and zeroing the lower codes forces program and
                    ' subprogram breaks on this same row, even when their codes repeat those of
                    ' the previous function.
                    DespesasTotais.Close()

                    locFuncao = Despesas("cdFuncao").Value
                    locPrograma = 0
                    locSubprograma = 0

                End If

                ' Program level: the same sums as for the function, narrowed to the program as
                ' well.
                If Despesas("cdPrograma").Value <> locPrograma Then

                    If optOpcaoRelatorio(0).Value Or optOpcaoRelatorio(1).Value Then
                        If optOpcaoRelatorio(0).Value Then
                            glbSQL = "SELECT Sum(IIF(Despesa.idTipoVinculo = 1,VlOrcado,0)) as SomaVinculo1,"
                            glbSQL = glbSQL & " Sum(IIF(Despesa.idTipoVinculo = 2,VlOrcado,0)) as SomaVinculo2"
                        ElseIf optOpcaoRelatorio(1).Value Then
                            glbSQL = "SELECT Sum(IIF(Despesa.idTipoVinculo = 1,(VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao),0)) as SomaVinculo1,"
                            glbSQL = glbSQL & " Sum(IIF(Despesa.idTipoVinculo = 2,(VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao),0)) as SomaVinculo2"
                        End If
                        glbSQL = glbSQL & " FROM Despesa,SaldoDespesa"
                        glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa"
                        glbSQL = glbSQL & " AND Despesa.cdFuncao = " & Despesas("cdFuncao").Value
                        glbSQL = glbSQL & " AND Despesa.cdPrograma = " & Despesas("cdPrograma").Value
                        glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"

                        If optOpcaoRelatorio(1).Value Then
                            glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(mskDtMesFinal.Text)
                        End If

                    Else
                        glbSQL = "SELECT Sum(IIF(Despesa.idTipoVinculo = 1,VlEmpenhado - VlAnulado,0)) as SomaVinculo1,"
                        glbSQL = glbSQL & " Sum(IIF(Despesa.idTipoVinculo = 2,VlEmpenhado - VlAnulado,0)) as SomaVinculo2"
                        glbSQL = glbSQL & " FROM Despesa,SaldoDespesa"
                        glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa"
                        glbSQL = glbSQL & " AND Despesa.cdFuncao = " & Despesas("cdFuncao").Value
                        glbSQL = glbSQL & " AND Despesa.cdPrograma = " & Despesas("cdPrograma").Value
                        glbSQL = glbSQL & " AND dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text)
                        glbSQL = glbSQL & " AND " & Val(mskDtMesFinal.Text)
                        glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"

                    End If

                    If Not clsGrupoUnidadeGestora.Consolidado Then
                        glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora" & " IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If

                    If Year(glbDtMovimento) >= 2007 And Val(mskcdUG.Text) >= 9000 And chkIntra.Value = 0 Then
                        glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel3 <> 91"
                    End If

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbbTipoRecordset, glbPlataforma, DespesasTotais) Then

                        Screen6.MousePointer = vbDefault
                        Exit Sub

                    End If

                    ' The program fills the middle segment: function 4 with program 12 gives
                    ' 04.12.000 under layout 1 and 04.012.0000 under layout 2.
                    If glbPortaria42 = 1 Then
                        supMontaLinha(locLinha, Format6(Format6(Despesas("cdFuncao").Value, "00", 0, 0) & Format6(Despesas("cdPrograma").Value, "00", 0, 0) & Format6(0, "000", 0, 0), "&&.&&.&&&", 0, 0), 15, "E", 3)
                    ElseIf glbPortaria42 = 2 Then
                        supMontaLinha(locLinha, Format6(Format6(Despesas("cdFuncao").Value, "00", 0, 0) & Format6(Despesas("cdPrograma").Value, "000", 0, 0) & Format6(0, "0000", 0, 0), "&&.&&&.&&&&", 0, 0), 15, "E", 3)
                    End If

                    ' The program description is fetched before the amounts, and it is printed
                    ' under the line only when that line prints.
                    locCritDespIntra = funBuscaPrograma(Despesas("cdPrograma").Value, False, False)

                    locVlTotProgVinc1 = 0
                    locVlTotProgVinc2 = 0

                    If Not DespesasTotais.EOF Then

                        locVlTotProgVinc1 = If(IsNull(DespesasTotais("SomaVinculo1").Value), 0, DespesasTotais("SomaVinculo1").Value)
                        locVlTotProgVinc2 = If(IsNull(DespesasTotais("SomaVinculo2").Value), 0, DespesasTotais("SomaVinculo2").Value)

                        If optOpcaoRelatorio(0).Value Then

                            glbSQL = "SELECT Sum(IIF(Despesa.idTipoVinculo = 1,VlMovimento,0)) as SomaVinculo1,"
                            glbSQL = glbSQL & " Sum(IIF(Despesa.idTipoVinculo = 2,vlMovimento,0)) as SomaVinculo2"
                            glbSQL = glbSQL & " FROM Despesa, Movimento"
                            glbSQL = glbSQL & " WHERE Despesa.cdDespesa = Movimento.cdDespesa"
                            glbSQL = glbSQL & " AND Despesa.cdFuncao = " & Despesas("cdFuncao").Value
                            glbSQL = glbSQL & " AND Despesa.cdPrograma = " & Despesas("cdPrograma").Value
                            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = Movimento.cdUnidadeGestora"
                            glbSQL = glbSQL & " AND cdHistoricoSistema IN " & "(551,552,553)"

                            If Not clsGrupoUnidadeGestora.Consolidado Then
                                glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora" & " IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                            End If

                            If Year(glbDtMovimento) >= 2007 And Val(mskcdUG.Text) >= 9000 And chkIntra.Value = 0 Then
                                glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel3 <> 91"
                            End If

                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbbTipoRecordset, glbPlataforma) Then

                                Screen6.MousePointer = vbDefault
                                Exit Sub

                            End If

                            If Not glbSnapShot.EOF Then
                                locVlTotProgVinc1 = locVlTotProgVinc1 - If(IsNull(glbSnapShot("SomaVinculo1").Value), 0, glbSnapShot("SomaVinculo1").Value)
                                locVlTotProgVinc2 = locVlTotProgVinc2 - If(IsNull(glbSnapShot("SomaVinculo2").Value), 0, glbSnapShot("SomaVinculo2").Value)
                            End If

                            glbSnapShot.Close()

                        End If

                        If locVlTotProgVinc1 <> 0 Then
                            supMontaLinha(locLinha, Format6(locVlTotProgVinc1, "#,###,###,###,##0.00", 0, 0), 18, "D", 71)
                        End If

                        If locVlTotProgVinc2 <> 0 Then
                            supMontaLinha(locLinha, Format6(locVlTotProgVinc2, "#,###,###,###,##0.00", 0, 0), 18, "D", 93)
                        End If

                        supMontaLinha(locLinha, Format6(locVlTotProgVinc1 + locVlTotProgVinc2, "#,###,###,###,##0.00", 0, 0), 18, "D", 115)

                        ' This test uses the raw query sums from before the option-0 subtraction,
                        ' so a program whose budget is fully offset by movements still prints.
                        If DespesasTotais("SomaVinculo1").Value > 0 Or DespesasTotais("SomaVinculo2").Value > 0 Then
                            supImprimeLinha(locLinha, "<CR>")
                            ' The description is printed under the amounts with width 40, margin
                            ' 20 and printing on, the same arguments funWordWrapString receives
                            ' below.
                            supWordWrapString(locCritDespIntra, 40, 20, True)
                            locImprimiuCabecalho = 0
                            If glbSaltouPagina <> 0 Then
                                ImprimeCabecalho()
                            End If
                        End If

                    End If

                    ' Zeroing locSubprograma makes the first subprogram of this program break even
                    ' when its code equals the last one seen under the previous program.
                    DespesasTotais.Close()

                    locPrograma = Despesas("cdPrograma").Value
                    locSubprograma = 0

                End If

                ' Subprogram level: the sums are narrowed to function, program and subprogram, and
                ' a printed amounts line is followed by the subprogram's text.
                If Despesas("cdSubprograma").Value <> locSubprograma Then

                    If optOpcaoRelatorio(0).Value Or optOpcaoRelatorio(1).Value Then
                        If optOpcaoRelatorio(0).Value Then
                            glbSQL = "SELECT Sum(IIF(Despesa.idTipoVinculo = 1,VlOrcado,0)) as SomaVinculo1,"
                            glbSQL = glbSQL & " Sum(IIF(Despesa.idTipoVinculo = 2,VlOrcado,0)) as SomaVinculo2"
                        ElseIf optOpcaoRelatorio(1).Value Then
                            glbSQL = "SELECT Sum(IIF(Despesa.idTipoVinculo = 1,(VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao),0)) as SomaVinculo1,"
                            glbSQL = glbSQL & " Sum(IIF(Despesa.idTipoVinculo = 2,(VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao),0)) as SomaVinculo2"
                        End If
                        glbSQL = glbSQL & " FROM Despesa,SaldoDespesa"
                        glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa"
                        glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
                        glbSQL = glbSQL & " AND Despesa.cdFuncao = " & Despesas("cdFuncao").Value
                        glbSQL = glbSQL & " AND Despesa.cdPrograma = " & Despesas("cdPrograma").Value
                        glbSQL = glbSQL & " AND Despesa.cdSubPrograma = " & Despesas("cdSubprograma").Value

                        If optOpcaoRelatorio(1).Value Then

                            glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(mskDtMesFinal.Text)

                        End If

                    Else
                        glbSQL = "SELECT Sum(IIF(Despesa.idTipoVinculo = 1,VlEmpenhado - VlAnulado,0)) as SomaVinculo1,"
                        glbSQL = glbSQL & " Sum(IIF(Despesa.idTipoVinculo = 2,VlEmpenhado - VlAnulado,0)) as SomaVinculo2"
                        glbSQL = glbSQL & " FROM Despesa,SaldoDespesa"
                        glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa"
                        glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
                        glbSQL = glbSQL & " AND Despesa.cdFuncao = " & Despesas("cdFuncao").Value
                        glbSQL = glbSQL & " AND Despesa.cdPrograma = " & Despesas("cdPrograma").Value
                        glbSQL = glbSQL & " AND Despesa.cdSubPrograma = " & Despesas("cdSubprograma").Value
                        glbSQL = glbSQL & " AND dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text)
                        glbSQL = glbSQL & " AND " & Val(mskDtMesFinal.Text)

                    End If

                    If Not clsGrupoUnidadeGestora.Consolidado Then
                        glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora" & " IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If

                    If Year(glbDtMovimento) >= 2007 And Val(mskcdUG.Text) >= 9000 And chkIntra.Value = 0 Then
                        glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel3 <> 91"
                    End If

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbbTipoRecordset, glbPlataforma, DespesasTotais) Then

                        Screen6.MousePointer = vbDefault
                        Exit Sub

                    End If

                    ' All three segments are filled: function 4, program 12 and subprogram 7 give
                    ' 04.12.007 or 04.012.0007.
                    If glbPortaria42 = 1 Then
                        supMontaLinha(locLinha, Format6(Format6(Despesas("cdFuncao").Value, "00", 0, 0) & Format6(Despesas("cdPrograma").Value, "00", 0, 0) & Format6(Despesas("cdSubprograma").Value, "000", 0, 0), "&&.&&.&&&", 0, 0), 15, "E", 3)
                    ElseIf glbPortaria42 = 2 Then
                        supMontaLinha(locLinha, Format6(Format6(Despesas("cdFuncao").Value, "00", 0, 0) & Format6(Despesas("cdPrograma").Value, "000", 0, 0) & Format6(Despesas("cdSubprograma").Value, "0000", 0, 0), "&&.&&&.&&&&", 0, 0), 15, "E", 3)
                    End If

                    locVlTotProgVinc1 = 0
                    locVlTotProgVinc2 = 0

                    If Not DespesasTotais.EOF Then

                        locVlTotProgVinc1 = If(IsNull(DespesasTotais("SomaVinculo1").Value), 0, DespesasTotais("SomaVinculo1").Value)
                        locVlTotProgVinc2 = If(IsNull(DespesasTotais("SomaVinculo2").Value), 0, DespesasTotais("SomaVinculo2").Value)

                        If optOpcaoRelatorio(0).Value Then

                            glbSQL = "SELECT Sum(IIF(Despesa.idTipoVinculo = 1,VlMovimento,0)) as SomaVinculo1,"
                            glbSQL = glbSQL & " Sum(IIF(Despesa.idTipoVinculo = 2,vlMovimento,0)) as SomaVinculo2"
                            glbSQL = glbSQL & " FROM Despesa, Movimento"
                            glbSQL = glbSQL & " WHERE Despesa.cdDespesa = Movimento.cdDespesa"
                            glbSQL = glbSQL & " AND Despesa.cdFuncao = " & Despesas("cdFuncao").Value
                            glbSQL = glbSQL & " AND Despesa.cdPrograma = " & Despesas("cdPrograma").Value
                            glbSQL = glbSQL & " AND Despesa.cdSubPrograma = " & Despesas("cdSubprograma").Value
                            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = Movimento.cdUnidadeGestora"
                            glbSQL = glbSQL & " AND cdHistoricoSistema IN " & "(551,552,553)"

                            If Not clsGrupoUnidadeGestora.Consolidado Then
                                glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora" & " IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                            End If

                            If Year(glbDtMovimento) >= 2007 And Val(mskcdUG.Text) >= 9000 And chkIntra.Value = 0 Then
                                glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel3 <> 91"
                            End If

                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbbTipoRecordset, glbPlataforma) Then

                                Screen6.MousePointer = vbDefault
                                Exit Sub

                            End If

                            If Not glbSnapShot.EOF Then
                                locVlTotProgVinc1 = locVlTotProgVinc1 - If(IsNull(glbSnapShot("SomaVinculo1").Value), 0, glbSnapShot("SomaVinculo1").Value)
                                locVlTotProgVinc2 = locVlTotProgVinc2 - If(IsNull(glbSnapShot("SomaVinculo2").Value), 0, glbSnapShot("SomaVinculo2").Value)
                            End If

                            glbSnapShot.Close()

                        End If

                        If locVlTotProgVinc1 <> 0 Then
                            supMontaLinha(locLinha, Format6(locVlTotProgVinc1, "#,###,###,###,##0.00", 0, 0), 18, "D", 71)
                        End If

                        If locVlTotProgVinc2 <> 0 Then
                            supMontaLinha(locLinha, Format6(locVlTotProgVinc2, "#,###,###,###,##0.00", 0, 0), 18, "D", 93)
                        End If

                        supMontaLinha(locLinha, Format6(locVlTotProgVinc1 + locVlTotProgVinc2, "#,###,###,###,##0.00", 0, 0), 18, "D", 115)

                        If (DespesasTotais("SomaVinculo1").Value > 0) Or (DespesasTotais("SomaVinculo2").Value > 0) Then

                            supImprimeLinha(locLinha, "<CR>")

                            ' The subprogram text comes from the SubPrograma table in
                            ' glbDatabaseCP, matched only by subprogram code and glbPortaria42,
                            ' not by function or program.
                            glbSQL = "Select dsSubprograma, dsObjetivo From SubPrograma Where cdSubPrograma = " & Despesas("cdSubprograma").Value & " AND idPortaria42 = " & glbPortaria42

                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, dbbTipoRecordset, glbPlataforma) Then

                                Screen6.MousePointer = vbDefault
                                Exit Sub

                            End If

                            ' A subprogram missing from that table prints "Não Cadastrado" at
                            ' column 21 on a line of its own.
                            If glbSnapShot.EOF Then

                                supMontaLinha(locLinha, "Não Cadastrado", 40, "E", 21)
                                supImprimeLinha(locLinha, "")

                            ElseIf glbPortaria42 = 2 Then

                                ' Under layout 2 the user chooses between the objective text,
                                ' wrapped by funWordWrapString to width 40 with a margin of 20,
                                ' and the one-line description at column 25.
                                If ChkListarObjetivo.Value = vbChecked Then
                                    Dim locDsObjetivo As String = "" & glbSnapShot("dsObjetivo").Value
                                    Dim LocLinhas As Int32 = funWordWrapString(locDsObjetivo, 40, 20, True)
                                    If LocLinhas > 0 Then

                                    End If
                                Else
                                    supMontaLinha(locLinha, glbSnapShot("dsSubprograma").Value, 40, "E", 25)
                                    supImprimeLinha(locLinha, "")
                                End If

                            Else

                                supMontaLinha(locLinha, glbSnapShot("dsSubprograma").Value, 40, "E", 25)

                            End If

                            glbSnapShot.Close()

                            locImprimiuCabecalho = 0

                        End If

                    End If

                    DespesasTotais.Close()

                    locSubprograma = Despesas("cdSubprograma").Value

                End If

                ' The cursor advances only after all three levels are handled, so each row's
                ' breaks run in order: function, then program, then subprogram.
                Despesas.MoveNext()

            Loop

            ' Total row: a blank line, the label, AuxOrcado, then AuxAtualizado only when
            ' positive, then their sum.
            locLinha = String6(132, " ")
            supImprimeLinha(locLinha, "")
            supMontaLinha(locLinha, "Total ................", 22, "E", 25)
            supMontaLinha(locLinha, Format6(AuxOrcado, "#,###,###,###,##0.00", 0, 0), 18, "D", 71)

            If AuxAtualizado > 0 Then
                supMontaLinha(locLinha, Format6(AuxAtualizado, "#,###,###,###,##0.00", 0, 0), 18, "D", 93)
            End If

            supMontaLinha(locLinha, Format6(AuxOrcado + AuxAtualizado, "#,###,###,###,##0.00", 0, 0), 18, "D", 115)
            supImprimeLinha(locLinha, "")

            Dim locDtInicial, locDtFinal As Date

            ' The same date range used for the title is computed again for
            ' fugImprimeInformacaoAdicionalRelatorio.
            If optOpcaoRelatorio(0).Value Then
                locDtInicial = CDate6("01/01/" & glbExercicio)
                locDtFinal = CDate6("31/12/" & glbExercicio)
            Else
                locDtInicial = CDate6("01/" & mskDtMesInicial.Text & "/" & glbExercicio)
                locDtFinal = fugRetornaUltimoDiaMes(CDate("01/" & mskDtMesFinal.Text & "/" & glbExercicio))
            End If

            Dim locInteiro1 As Integer

            ' When that call returns False, the configured closing comments are printed instead;
            ' the footer and finalisation follow in either case.
            If Not fugImprimeInformacaoAdicionalRelatorio(cdug, loccdRelatorio, enuTipoSaidaRelatorio.enuImpressora, locDtInicial, locDtFinal, locInteiro1, 0, Nothing, 0, CType(1, SULibrary.enuOrientacao), False, 0, 0, #12/30/1899#) Then

                ImprimeComentarioFinal()

            End If

            Call ImprimeRodapeRelatorioRel()

            supFinalizaRelatorio(Nothing)

            Despesas.Close()

        End If

    End Sub

    ''' <summary>
    ''' Opens the unit-group lookup for the code field on the same clsGrupoUnidadeGestora object
    ''' that printing later reads for Consolidado, inGrupoUnidadeGestora and dsGrupoUnidadeGestora.
    ''' </summary>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

        clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")
    End Sub

    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

        ' Once the group check passes, a user whose glbPermissaoUG is not 9999 may only enter that
        ' exact unit code; 9999 allows any unit, matching the default chosen in
        ' sbbButtonBar_Limpa.
        If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) Then
            ' Verifica se o usuário tem permissão para a unidade gestora
            If (glbPermissaoUG <> 9999) Then
                If Val(mskcdUG.Text) <> glbPermissaoUG Then
                    supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)
                    supVoltaCampo(mskcdUG)
                    Exit Sub
                End If
            End If
            ' chkIntra is shown and checked only from 2007 on for unit codes 9000 and above;
            ' otherwise it is hidden and cleared. The cdCategoriaNivel3 filter in ImprimeDespesa
            ' therefore applies only when the user unchecks it.
            If Year(glbDtMovimento) >= 2007 And Val(mskcdUG.Text) >= 9000 Then

                chkIntra.Value = 1
                chkIntra.Visible = True

            Else

                chkIntra.Value = 0
                chkIntra.Visible = False

            End If

        End If

    End Sub

    ''' <summary>
    ''' Validates the final month only once both month fields are filled: it must be 1 to 12 and not
    ''' below the initial month. Only then is the period text refreshed.
    ''' </summary>
    Private Sub mskdtMesFinal_Leave() Handles mskDtMesFinal.Leave

        If Not supValidaCampo(mskDtMesFinal) Then Exit Sub

        If Not (supCampoPreenchido(mskDtMesInicial) AndAlso supCampoPreenchido(mskDtMesFinal)) Then
            Exit Sub
        End If
        If Val(mskDtMesFinal.Text) < 1 Or Val(mskDtMesFinal.Text) > 12 Then
            supSMsgBox("M1604 - Mês Final Inválido!", vbInformation)
            supVoltaCampo(mskDtMesFinal)
            Exit Sub
        ElseIf Val(mskDtMesFinal.Text) < Val(mskDtMesInicial.Text) Then
            supSMsgBox("M1628 - Mês Final menor que Mês Inicial!", vbInformation)
            supVoltaCampo(mskDtMesFinal)
            Exit Sub
        Else
            PeriodoPorExtenso()
        End If

    End Sub

    ''' <summary>
    ''' Checks only the 1 to 12 range; the order against the final month is checked by the
    ''' final-month field and by sbbButtonBar_Imprime.
    ''' </summary>
    Private Sub mskdtMesInicial_Leave() Handles mskDtMesInicial.Leave

        If Not supValidaCampo(mskDtMesInicial) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskDtMesInicial) Then
            Exit Sub
        End If

        If Val(mskDtMesInicial.Text) < 1 Or _
          Val(mskDtMesInicial.Text) > 12 Then
            supSMsgBox("M1629 - Mês Inicial Inválido!", vbExclamation)
            supVoltaCampo(mskDtMesInicial)
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Only checks that the field is filled; the value is later read with Val into the six-digit
    ''' page tag of the title.
    ''' </summary>
    Private Sub mskNrPaginaInicial_Leave() Handles mskNrPaginaInicial.Leave

        If Not supCampoPreenchido(mskNrPaginaInicial) Then
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Options 1 and 2 need a month range, so the period frame is shown. The first time, while no
    ''' period text exists yet, it is filled with January through the month of glbDtMovimento.
    ''' Option 1 is cumulative from January, so its initial month is disabled.
    ''' </summary>
    Private Sub optOpcaoRelatorio_Click(ByRef Index As Short)

        If optOpcaoRelatorio(1).Value Or optOpcaoRelatorio(2).Value Then

            fraPeriodo.Visible = True
            mskDtMesInicial.Enabled = True
            SpndtMesInicial.Enabled = True


            If lblDsMesExtenso.Caption = "" Then

                mskDtMesInicial.Text = "1"
                mskDtMesFinal.Text = Month(glbDtMovimento)

                PeriodoPorExtenso()

            End If

            If (optOpcaoRelatorio(1).Value) Then
                mskDtMesInicial.Enabled = False
                SpndtMesInicial.Enabled = False
            End If
        End If

        If optOpcaoRelatorio(0).Value Then
            fraPeriodo.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Repeats the optOpcaoRelatorio_Click logic when the option group loses focus, so the frame
    ''' and month fields match the selected option however it was chosen.
    ''' </summary>
    Private Sub optOpcaoRelatorio_Leave(ByRef Index As Short)

        If optOpcaoRelatorio(1).Value Or optOpcaoRelatorio(2).Value Then

            fraPeriodo.Visible = True
            mskDtMesInicial.Enabled = True
            SpndtMesInicial.Enabled = True


            If lblDsMesExtenso.Caption = "" Then

                mskDtMesInicial.Text = "1"
                mskDtMesFinal.Text = Month(glbDtMovimento)

                PeriodoPorExtenso()

            End If

            If (optOpcaoRelatorio(1).Value) Then
                mskDtMesInicial.Enabled = False
                SpndtMesInicial.Enabled = False
            End If
        End If

        If optOpcaoRelatorio(0).Value Then
            fraPeriodo.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Builds the period caption in locExercicio and lblDsMesExtenso using the year of
    ''' glbDtMovimento. Only option 1 refines it; options 0 and 2 always show the whole year. Under
    ''' option 1, equal months give the month name, 1 to 3 gives "1º Trimestre de" plus the year, 1
    ''' to 12 gives the whole year, and a range such as 1 to 5 gives "Meses 1-5 de" plus the year.
    ''' </summary>
    Private Sub PeriodoPorExtenso()

        locExercicio = "Exercício de " & Year(glbDtMovimento)

        If optOpcaoRelatorio(1).Value Then

            If Val(mskDtMesInicial.Text) = Val(mskDtMesFinal.Text) Then

                locExercicio = Trim(funMesExtenso(Val(mskDtMesFinal.Text))) & " de " & Year(glbDtMovimento)

            ElseIf (Val(mskDtMesInicial.Text) = 1) And (Val(mskDtMesFinal.Text) = 12) Then

                locExercicio = "Exercício de " & Year(glbDtMovimento)

            ElseIf (Val(mskDtMesInicial.Text) = 1) And (Val(mskDtMesFinal.Text) = 3) Then

                locExercicio = "1º Trimestre de " & Year(glbDtMovimento)

            ElseIf (Val(mskDtMesInicial.Text) = 4) And (Val(mskDtMesFinal.Text) = 6) Then

                locExercicio = "2º Trimestre de " & Year(glbDtMovimento)

            ElseIf (Val(mskDtMesInicial.Text) = 7) And (Val(mskDtMesFinal.Text) = 9) Then

                locExercicio = "3º Trimestre de " & Year(glbDtMovimento)

            ElseIf (Val(mskDtMesInicial.Text) = 10) And (Val(mskDtMesFinal.Text) = 12) Then

                locExercicio = "4º Trimestre de " & Year(glbDtMovimento)

            Else

                locExercicio = "Meses " & mskDtMesInicial.Text & "-" & mskDtMesFinal.Text & " de " & Year(glbDtMovimento)

            End If

        End If

        lblDsMesExtenso.Caption = locExercicio

    End Sub

    ''' <summary>
    ''' Print flow: validate the month range unless option 0 is chosen, pass the monthly-closing
    ''' check, rebuild the period text, log the request, load the configuration, then print and
    ''' clear the form.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        If Not optOpcaoRelatorio(0).Value Then
            ' Empty month fields end the request without a message; a final month below the
            ' initial month is reported.
            If supCampoPreenchido(mskDtMesInicial) AndAlso supCampoPreenchido(mskDtMesFinal) Then
                If Val(mskDtMesFinal.Text) < Val(mskDtMesInicial.Text) Then
                    supSMsgBox("M1628 - Mês Final menor que Mês Inicial!", vbExclamation)
                    supVoltaCampo(mskDtMesFinal)
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        End If

        Dim cdUG As Short
        Dim cdMVT As Short
        Dim gerarAudit As Boolean = False
        Dim msg As String = ""

        ' cdUG is read before an empty unit field is defaulted below, so an empty field reaches
        ' the closing check as 0.
        cdUG = Val(mskcdUG.Text)
        ' Option 0 is checked with month 0, and the other options with the final month.
        cdMVT = If(optOpcaoRelatorio(0).Value, 0, Val(mskDtMesFinal.Text))

        If Not fugEncerramentoMensalPodeEmitirRelatorio(cdUG, cdMVT, gerarAudit, msg, False, False) Then Exit Sub

        ' Must run before ImprimeDespesa, which appends the annex suffix to the text this call
        ' rebuilds.
        Call PeriodoPorExtenso()

        If mskcdUG.Text = "" Then
            mskcdUG.Text = glbCdUgCriacao
        End If

        glbFuncao = Me.Caption

        If optOpcaoRelatorio(0).Value Then
            glbServico = "Relatório: Opção Orçamento"
        ElseIf optOpcaoRelatorio(1).Value Then
            glbServico = "Relatório: Opção Orçamento Atualizado"
        Else
            glbServico = "Relatório: Anexo 8 (Balanço)"
        End If

        ' The request is logged with the form caption and the option text; if logging fails,
        ' nothing is printed.
        If Not funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") Then
            Exit Sub
        End If

        ' The configuration source follows the database switch made in Form_Load.
        If SISTEMA_ENTRADA = "IAcetil" Then
            Call ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(loccdRelatorio, glbDataBaseCPODBC)
        Else
            Call ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(loccdRelatorio, glbDataBaseODBC)
        End If

        ' The Imprime button stays disabled after printing until sbbButtonBar_Limpa enables it
        ' again.
        sbbButtonBar.ButtonEnabled("Imprime") = False

        ImprimeDespesa()

        supLimpaForm(Me)

    End Sub

    ''' <summary>
    ''' Resets the form: hides the period frame and clears the months. It fills the unit with the
    ''' user's permitted unit, or with the creation unit for 9999, and sets report code 126 with its
    ''' two heading lines, page 1 and option 0. loccdRelatorio and the headings are set only here,
    ''' so this must have run before configuring or printing.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        fraPeriodo.Visible = False
        mskDtMesInicial.Text = ""
        mskDtMesFinal.Text = ""
        lblDsMesExtenso.Caption = ""
        If glbPermissaoUG = 9999 Then
            mskcdUG.Text = Format6(glbCdUgCriacao, "0000", 0, 0)
            mskcdUG.Description = glbdsUGCriacao
        Else
            mskcdUG.Text = Format6(glbPermissaoUG, "0000", 0, 0)
            mskcdUG.Description = glbdsPermissaoUG
        End If
        chkIntra.Visible = False
        chkIntra.Value = 0
        loccdRelatorio = 126
        locdsTitulo1 = " Demonstrativo da Despesa por Funções, Programas e Subprogramas"
        locdsTitulo2 = " Conforme o Vínculo com os Recursos"

        mskNrPaginaInicial.Text = "1"

        sbbButtonBar.ButtonEnabled("Imprime") = True

        optOpcaoRelatorio(0).Value = True

        Call supVoltaCampo(mskcdUG)

    End Sub

    ''' <summary>
    ''' Only the "Configura" event is handled; any exception from the configuration dialog goes to
    ''' sugTrataMensagensSistema instead of propagating.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try

            Select Case parEvento

                Case "Configura"

                    Call cmdConfigura_Click()

            End Select

        Catch objException As Exception

            Call sugTrataMensagensSistema(objException)

        End Try

    End Sub

    ''' <summary>
    ''' Decrements the final month down to a floor of 1; a value above 12 snaps to 12. If the final
    ''' month falls below the initial one, the initial month follows: initial 5 and final 5 become 4
    ''' and 4.
    ''' </summary>
    Private Sub SpnDtMesFinal_DownClick() Handles SpndtMesFinal.DownClick

        If Val(mskDtMesFinal.Text) > 12 Then
            mskDtMesFinal.Text = "12"
        ElseIf Val(mskDtMesFinal.Text) > 1 Then
            mskDtMesFinal.Text = Val(mskDtMesFinal.Text) - 1
            If Val(mskDtMesFinal.Text) < Val(mskDtMesInicial.Text) Then
                mskDtMesInicial.Text = mskDtMesFinal.Text
            End If
        End If

        PeriodoPorExtenso()

    End Sub

    ''' <summary>
    ''' Increments the final month up to 12. If it is still below the initial month, the initial
    ''' month is pulled down to it: initial 6 and final 3 become 4 and 4.
    ''' </summary>
    Private Sub SpnDtMesFinal_UpClick() Handles SpndtMesFinal.UpClick

        If Val(mskDtMesFinal.Text) < 12 Then
            mskDtMesFinal.Text = Val(mskDtMesFinal.Text) + 1
            If Val(mskDtMesFinal.Text) < Val(mskDtMesInicial.Text) Then
                mskDtMesInicial.Text = mskDtMesFinal.Text
            End If
        End If
        PeriodoPorExtenso()

    End Sub

    ''' <summary>
    ''' Decrements the initial month down to a floor of 1; a value above 12 snaps to 12. If the
    ''' initial month is still above the final one, the final month is set equal to it: initial 6
    ''' and final 3 become 5 and 5.
    ''' </summary>
    Private Sub spnDtMesInicial_DownClick() Handles SpndtMesInicial.DownClick

        If Val(mskDtMesInicial.Text) > 12 Then
            mskDtMesInicial.Text = "12"
        ElseIf Val(mskDtMesInicial.Text) > 1 Then
            mskDtMesInicial.Text = Val(mskDtMesInicial.Text) - 1
            If Val(mskDtMesInicial.Text) > Val(mskDtMesFinal.Text) Then
                mskDtMesFinal.Text = mskDtMesInicial.Text
            End If
        End If
        PeriodoPorExtenso()

    End Sub

    ''' <summary>
    ''' Increments the initial month up to 12 and pushes the final month along when it would be
    ''' smaller: initial 5 and final 5 become 6 and 6.
    ''' </summary>
    Private Sub spnDtMesInicial_UpClick() Handles SpndtMesInicial.UpClick

        If Val(mskDtMesInicial.Text) < 12 Then
            mskDtMesInicial.Text = Val(mskDtMesInicial.Text) + 1
            If Val(mskDtMesInicial.Text) > Val(mskDtMesFinal.Text) Then
                mskDtMesFinal.Text = mskDtMesInicial.Text
            End If
        End If
        PeriodoPorExtenso()

    End Sub

End Class
