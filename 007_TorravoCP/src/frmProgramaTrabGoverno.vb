' Prints a 132-column text report of expenditure grouped by function, program and subprogram, with
' amount columns for projects, activities and, when glbPortaria42 is 2, special operations, plus a
' total column. The user picks the management unit, a report option and a month range;
' sbbButtonBar_Imprime validates them, logs the request, loads the report configuration and calls
' ImprimeDespesa. ImprimeDespesa walks a distinct list of expense codes and, at each change of
' function, program or subprogram, runs an aggregate query and writes one row. ImprimeCabecalho
' reprints the page heading whenever glbSaltouPagina is set, and ImprimeComentarioFinal adds the
' configured closing comments. Form_Load and Form_Unload swap and then restore the global database
' handles for one entry system, so everything run in between uses the swapped connection.
Imports System.Windows.Forms
Imports VBLibrary
Imports VBLibrary.VBRUN

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio

Imports SULibrary
Imports SUControls

Imports GARMETIX.Financeira.Aplicacao

Imports GARMETIX.Financeira.CP.Aplicacao
Imports VisualBasic6_Support

Public Class frmProgramaTrabGoverno
    Inherits SUForm


    ''' <summary>
    ''' Shared 132-column line buffer. ImprimeDespesa, ImprimeCabecalho and ImprimeComentarioFinal
    ''' all build their rows in it with supMontaLinha and print it with supImprimeLinha, so each row
    ''' must be built fully before the next method writes into it.
    ''' </summary>
    Private locLinha As String = ""
    ''' <summary>
    ''' Period text for the report header. PeriodoPorExtenso sets it, and ImprimeDespesa then
    ''' appends a fixed suffix. Because ImprimeDespesa calls PeriodoPorExtenso first, the suffix is
    ''' appended once per print, not stacked across prints.
    ''' </summary>
    Private locExercicio As String = ""
    ''' <summary>
    ''' Report description chosen in ImprimeDespesa from glbPortaria42. Only the values 1 and 2
    ''' assign it; any other value leaves the previous text, which starts empty.
    ''' </summary>
    Private locDescricao As String = ""
    ''' <summary>
    ''' Holds the selected management-unit group. Its Consolidado flag and inGrupoUnidadeGestora
    ''' list shape the WHERE clause of every query in ImprimeDespesa. mskcdUG's lookup and
    ''' validation handlers fill it, and it is released in Form_Unload.
    ''' </summary>
    Private clsGrupoUnidadeGestora As New objGrupoUnidadeGestora

    ''' <summary>
    ''' The report code and title are assigned only in sbbButtonBar_Limpa (127 and the title text).
    ''' Both cmdConfigura_Click and the print path read them, so that handler must have run before
    ''' either.
    ''' </summary>
    Private loccdRelatorio As Int16
    Private locdsTitulo1 As String = ""

    ''' <summary>
    ''' InitializeComponents, called from here, builds the option control array in the order _001,
    ''' _000, _002. So optOpcaoRelatorio(0) is the control named _001 and optOpcaoRelatorio(1) is
    ''' _000. Every index test in this form follows the array order, not the name suffixes.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optOpcaoRelatorio = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optOpcaoRelatorio_001, optOpcaoRelatorio_000, optOpcaoRelatorio_002})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Opens the report configuration dialog for this report. It first fills the global report
    ''' parameters that the dialog reads.
    ''' </summary>
    Private Sub cmdConfigura_Click()
        DoEvents6()

        Call supLimpaVariaveisRelatorio()

        ' The global variables are cleared first, then loaded with this form's report code and
        ' title and a title width of 80. Parameter 1 and its validation are left blank, so the
        ' dialog receives no extra parameter.
        glbcdRelatorio = loccdRelatorio

        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 80
        glbdsParametro1.Value = ""
        glbcdValidaParametro1.Value = ""

        ' The dialog is created modally and restricted to monthly period selection before it is
        ' shown. supVoltaCampo then returns focus to the management-unit field.
        Dim f As clrConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        f.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensal
        supAbreFormModal(f, "", True)

        supVoltaCampo(mskcdUG)
    End Sub

    ''' <summary>
    ''' Sets up the form: help ids, button permissions, centring and label transparency. It also
    ''' selects option 0 (the plain budget option) as the default.
    ''' </summary>
    Private Sub Form_Load() Handles Me.Load
        Call subPoeHelpContexIdObjetos(Me)

        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)
        Call supTornaLabelTransparente(Me)

        optOpcaoRelatorio(0).Value = True

        ' Marker read by Form_Paint, so the form is cleared on its first paint, after loading has
        ' finished.
        Me.Tag = "#LIMPAR#"

        ' For this one entry-system value, the main database handles are pointed at the CP set
        ' while the form is open. Form_Unload points them back at the IA set, so the two branches
        ' must stay paired.
        If SISTEMA_ENTRADA = "IAcetil" Then
            glbDatabase = glbDatabaseCP
            glbDataBaseODBC = glbDataBaseCPODBC
            glbNomeDatabase = glbNomeDataBaseCP
        End If

    End Sub

    ''' <summary>
    ''' The first paint sees the marker, clears it and runs supLimpaForm with KeyPreview on. Because
    ''' the Tag is emptied, later repaints do not reset what the user has typed.
    ''' </summary>
    Private Sub Form_Paint() Handles Me.Paint
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            supLimpaForm(Me)
            KeyPreview = True
        End If
    End Sub

    ''' <summary>
    ''' Hides the form, restores the database handles that Form_Load swapped for the same entry
    ''' system, and drops the unit-group object.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Int16) Handles Me.Unload
        Hide()

        If SISTEMA_ENTRADA = "IAcetil" Then
            glbDatabase = glbDatabaseIA
            glbDataBaseODBC = glbDataBaseIAODBC
            glbNomeDatabase = glbNomeDataBaseIA
        End If

        clsGrupoUnidadeGestora = Nothing
    End Sub

    ''' <summary>
    ''' Splits pString into lines at carriage returns, then wraps each line to pTamanho characters,
    ''' preferring to break at a space. With pImprimir True each piece is printed after pMargem
    ''' spaces; with False the lines are only counted. It returns the number of lines, reprinting
    ''' the page heading whenever a page break occurs.
    ''' </summary>
    Private Function funWordWrapString(ByVal pString As String, ByVal pTamanho As Int16, ByVal pMargem As Integer, ByVal pImprimir As Boolean) As Int16
        'Quebra a Descricao em Linhas de acordo com o Tamanho
        Dim wStrLinha As String = ""
        Dim wStrLinha2 As String = ""
        Dim wPosEspaco As Int16
        Dim i As Int16
        Dim wQtLinha As Int16 = 0

        ' Each pass takes one CR-delimited paragraph into wStrLinha. A CR in position 1 gives a
        ' single space, so an empty paragraph still prints as one blank line and is counted.
        Do While pString <> ""
            If InStr(pString, Chr(13)) > 0 Then
                If InStr(pString, Chr(13)) = 1 Then
                    wStrLinha = " "
                Else
                    wStrLinha = Strings.Left(pString, InStr(pString, Chr(13)) - 1)
                End If
                ' This keeps the text after the CR and the one character that follows it, which
                ' matches CR LF line endings. Example: "ab" CR LF "cd" has length 6 with CR at 3,
                ' so i = 2 and Right keeps "cd". When nothing follows that pair, i ≤ 0 and the
                ' input is finished.
                i = Len6(pString) - InStr(pString, Chr(13)) - 1
                If i <= 0 Then
                    pString = ""
                Else
                    pString = Strings.Right(pString, Len6(pString) - InStr(pString, Chr(13)) - 1)
                End If
            Else
                wStrLinha = pString
                pString = ""
            End If

            ' Cuts wStrLinha into pieces of at most pTamanho until it is used up. A piece that
            ' already fits is taken whole.
            Do While wStrLinha <> ""
                If Len6(wStrLinha) > pTamanho Then

                    wPosEspaco = 0
                    'Caso Linha não tenha Espaço Branco 
                    'Imprime o Restante Truncado
                    If InStr(wStrLinha, " ") > 0 Then
                        ' Scans from the right end and records each space it passes. It stops at
                        ' the first space at or before pTamanho, so wPosEspaco ends as the
                        ' rightmost space that still fits.
                        For i = Len6(wStrLinha) To 1 Step -1
                            If Mid(wStrLinha, i, 1) = " " Then
                                wPosEspaco = i

                                If i <= pTamanho Then Exit For
                            End If
                        Next

                        ' If every space lies beyond the width, the scan ends on the leftmost
                        ' space, which is still past pTamanho. Zeroing it forces a hard cut below.
                        If wPosEspaco > pTamanho Then wPosEspaco = 0
                    End If

                    ' Example with width 10 and "abc def ghij kl": the scan passes the space at
                    ' 13, stops at the space at 8, and the first piece is "abc def " (8
                    ' characters). It is padded by fugWordWrapCompletaBrancos, and "ghij kl"
                    ' remains and fits on the next pass, giving 2 lines.
                    If wPosEspaco > 0 Then
                        wStrLinha2 = Strings.Left(wStrLinha, wPosEspaco)
                        wStrLinha = Strings.Right(wStrLinha, Len6(wStrLinha) - wPosEspaco)

                        wStrLinha2 = fugWordWrapCompletaBrancos(wStrLinha2, pTamanho)
                    Else
                        ' With no usable space the text is cut at exactly pTamanho characters. A
                        ' 25-character word at width 10 prints as 10, 10 and 5 characters.
                        wStrLinha2 = Strings.Left(wStrLinha, pTamanho)
                        wStrLinha = Strings.Right(wStrLinha, Len6(wStrLinha) - pTamanho)
                    End If

                Else
                    wStrLinha2 = wStrLinha
                    wStrLinha = ""
                End If

                'Retira Espaço a Direita
                wStrLinha = RTrim(wStrLinha)

                ' The margin is added only at print time, so it does not count toward pTamanho.
                If pImprimir = True Then
                    Call supImprimeLinha(String6(pMargem, " ") & wStrLinha2, "")
                End If

                wQtLinha += 1

                ' The check runs after every piece, so long wrapped text that crosses a page gets
                ' the heading on the new page before it continues.
                If glbSaltouPagina Then ImprimeCabecalho()
            Loop
        Loop

        funWordWrapString = wQtLinha

    End Function

    ''' <summary>
    ''' Prints the page heading: the unit-group description, then the column captions. Under layout
    ''' 2 it adds the special-operations caption and shifts the other captions left.
    ''' </summary>
    Private Sub ImprimeCabecalho()
        Call supMontaLinha(locLinha, "Unidade Gestora :", 20, "E", 1)
        Call supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 20)
        Call supImprimeLinha(locLinha, "")
        Call supMontaLinha(locLinha, "Código", 6, "E", 3)
        Call supMontaLinha(locLinha, "Especificação", 13, "E", 19)

        ' Caption start plus width minus one equals amount start plus 18 minus one, so each
        ' caption ends on the same column as its amounts. Layout 2: Projetos 71+8−1 = 78 =
        ' 61+18−1, Atividades 87+10−1 = 96 = 79+17, Oper. Especiais 100+15−1 = 114 = 97+17. Total
        ' 128+5−1 = 132 = 115+17. Layout 1: 81+7 = 88 = 71+17 and 101+9 = 110 = 93+17.
        If glbPortaria42 = 2 Then
            Call supMontaLinha(locLinha, "Projetos", 8, "E", 71)
            Call supMontaLinha(locLinha, "Atividades", 10, "E", 87)
            Call supMontaLinha(locLinha, "Oper. Especiais", 15, "E", 100)
        Else
            Call supMontaLinha(locLinha, "Projetos", 8, "E", 81)
            Call supMontaLinha(locLinha, "Atividades", 10, "E", 101)
        End If

        Call supMontaLinha(locLinha, "Total", 5, "E", 128)
        Call supImprimeLinha(locLinha, "")
        Call supImprimeLinha(locLinha, "")
    End Sub

    ''' <summary>
    ''' Prints up to three closing comments from ConfiguracaoRelatorio, all starting at one computed
    ''' column. It does nothing when all three are blank after trimming.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()

        Dim i As Int16
        Dim wQtLinhas As Int16
        Dim wQtMaior As Int16

        If Not ((Trim(ConfiguracaoRelatorio.Comentario1) = "") And (Trim(ConfiguracaoRelatorio.Comentario2) = "") And Trim(ConfiguracaoRelatorio.Comentario3) = "") Then

            ' NumeroLinhasSalto blank lines come before the comments. A value of zero or less
            ' prints none.
            For i = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto

                Call supImprimeLinha(" ", "")

            Next

            ' wQtMaior becomes the length of the longest comment, ignoring trailing spaces.
            wQtMaior = Len6(RTrim(ConfiguracaoRelatorio.Comentario1))
            wQtMaior = If(wQtMaior > Len6(RTrim(ConfiguracaoRelatorio.Comentario2)), wQtMaior, Len6(RTrim(ConfiguracaoRelatorio.Comentario2)))
            wQtMaior = If(wQtMaior > Len6(RTrim(ConfiguracaoRelatorio.Comentario3)), wQtMaior, Len6(RTrim(ConfiguracaoRelatorio.Comentario3)))

            ' This value is used as the starting column, not as a line count. Example: a longest
            ' comment of 45 characters gives Int(2.25) = 2, so 1 + (6−2)×10 = 41. Lengths 0–19
            ' start at 61 and 100–119 start at 11, so shorter comments sit further right, in steps
            ' of ten columns per twenty characters.
            wQtLinhas = (1 + ((6 - Int(wQtMaior / 20)) * 10))

            ' Forces a new page when the remaining lines cannot hold comments 2 and 3 together (3
            ' lines) or comment 2 alone (2 lines). Comment 3 alone triggers no check.
            If Trim(ConfiguracaoRelatorio.Comentario2) <> "" And Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
                If glbLinhasRestantes < 3 Then Call supNovaPagina()
            ElseIf Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
                If glbLinhasRestantes < 2 Then Call supNovaPagina()
            End If

            If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then
                locLinha = String6(132, " ")
                ' Adding the RTrim length minus the Trim length gives the count of leading spaces,
                ' so the trimmed text keeps its indent. Example: "  Obs" has RTrim length 5 and
                ' Trim length 3, so it starts 2 columns after wQtLinhas.
                Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario1), Len6(Trim(ConfiguracaoRelatorio.Comentario1)), "E", (wQtLinhas + (Len6(RTrim(ConfiguracaoRelatorio.Comentario1)) - Len6(Trim(ConfiguracaoRelatorio.Comentario1)))))
                Call supImprimeLinha(locLinha, "")
            End If

            If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
                locLinha = String6(132, " ")
                Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario2), Len6(Trim(ConfiguracaoRelatorio.Comentario2)), "E", wQtLinhas + (Len6(RTrim(ConfiguracaoRelatorio.Comentario2)) - Len6(Trim(ConfiguracaoRelatorio.Comentario2))))
                Call supImprimeLinha(locLinha, "")
            End If


            If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
                locLinha = String6(132, " ")
                Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario3), Len6(Trim(ConfiguracaoRelatorio.Comentario3)), "E", wQtLinhas + (Len6(RTrim(ConfiguracaoRelatorio.Comentario3)) - Len6(Trim(ConfiguracaoRelatorio.Comentario3))))
                Call supImprimeLinha(locLinha, "")
            End If
        End If

    End Sub
    ''' <summary>
    ''' Produces the report. A distinct list of function, program, subprogram and destination codes
    ''' drives level breaks. At each new function, program or subprogram it sums the chosen amounts
    ''' by destination group and writes the code, description, column amounts and subtotal. The
    ''' function-level rows alone feed the grand totals printed at the end.
    ''' </summary>
    Public Sub ImprimeDespesa()

        Dim rsDespesa As DAORecordset
        Dim rsSaldoDespesa As DAORecordset
        Dim xFuncao As Int16
        Dim xPrograma As Int16
        Dim xSubPrograma As Int16
        Dim xProjeto As Decimal
        Dim xAtividade As Decimal
        Dim xOEspecial As Decimal
        Dim xTotalProj As Decimal
        Dim xTotalAtiv As Decimal
        Dim xTotalOEspecial As Decimal
        Dim xTotalGeral As Decimal
        Dim xSubTotal As Decimal
        Dim wContPagina As Int16
        Dim wdsObjetivo As String = ""
        Dim wTextoRodape As String = ""
        Dim xdsPrograma As String = ""
        Dim vDtInicial As Date
        Dim vDtFinal As Date
        ' Val takes the leading numeric part of the unit code, so an empty field gives 0.
        Dim wcdUnidadeGestora As Int32 = Val(mskcdUG.Text)

        ' Recomputes the period text before the fixed suffix is appended.
        Call PeriodoPorExtenso()

        locExercicio = Trim(locExercicio) & " - Anexo 7, da Lei 4.320/64"

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        'SELECT Despesa, por Funcao, Programa e Subprograma

        glbSQL = "SELECT DISTINCT cdFuncao, cdPrograma, cdSubprograma, cdDestino"
        glbSQL = glbSQL & " FROM Despesa"
        ' In consolidated mode no unit filter is added, so every management unit is read. The same
        ' rule is repeated in each query below.
        If clsGrupoUnidadeGestora.Consolidado = False Then
            glbSQL = glbSQL & " WHERE cdUnidadeGestora IN " + clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        ' On query failure the method restores the cursor and returns without starting a report.
        ' With no rows, it shows a message and closes the recordset before returning.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDataBaseMvtoODBC, TipoRecordset.enuReadOnly, glbPlataforma, rsDespesa) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        If rsDespesa.EOF = True Then
            supSMsgBox("M1950 - Não existem registros a serem impressos!", 48)
            rsDespesa.Close()
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        If glbPortaria42 = 1 Then 'Portaria nr. º42 de 14 de abril de 1999
            locDescricao = "Demonstrativo de Funções, Programas e Subprogramas por Projetos e Atividades"
        ElseIf glbPortaria42 = 2 Then 'Portaria nr. º448 de 13 de setembro 2002
            locDescricao = "Demonstrativo de Funções, Subfunções e Programas por Projetos, Atividades e O.E."
        End If

        ' Option 0 covers the whole exercise year. The other options run from day 1 of the start
        ' month to the last day of the end month. Both use glbExercicio, while the period text
        ' uses the year of glbDtMovimento.
        If optOpcaoRelatorio(0).Value Then
            vDtInicial = CDate6("01/01/" & glbExercicio)
            vDtFinal = CDate6("31/12/" & glbExercicio)
        Else
            vDtInicial = CDate6("01/" & mskDtMesInicial.Text & "/" & glbExercicio)
            vDtFinal = fugRetornaUltimoDiaMes("01/" & mskDtMesFinal.Text & "/" & glbExercicio)
        End If

        ' The report control string holds the state, glbnmPrefeitura, the description and the
        ' period text in <@ … @> segments. It then adds the start page as six digits (page 1 gives
        ' PAG:000001) and the two-digit top and left margins from the configuration. <SR> is
        ' appended when ImprimeRodape is "N".
        wTextoRodape = "<@ " & glbnmEstado & "@><@ " & glbnmPrefeitura & "@><@ " & locDescricao & "@><@ " & locExercicio & "@><PAG:" & Format6(Val(mskNrPaginaInicial.Text), "000000", 0, 0) & "><MS:" & Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00", 0, 0) & "><ME:" & Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00", 0, 0) & "><1/6>" & _
                       If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")

        ' If the signers step or report initialisation returns False, the method closes rsDespesa
        ' and restores the cursor itself, because the Try whose Finally normally does this has not
        ' been entered yet.
        wTextoRodape = fugPublicaTB(wTextoRodape, glbExercicio, 4, 6, 6, vDtInicial, vDtFinal, mskcdUG.Text)

        If FugPublicarAssinantesRelatorio(Me.loccdRelatorio, wcdUnidadeGestora, enuTipoSaidaRelatorio.enuTexto, wTextoRodape) = False Then
            rsDespesa.Close()
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        If supInicializaRelatorio(Me.loccdRelatorio, wTextoRodape, Nothing) = False Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            rsDespesa.Close()
            Exit Sub
        End If

        ' Every Exit Sub inside this Try still runs the Finally, so the footer is printed, the
        ' report finalised and rsDespesa closed on those paths as well.
        Try

            ' xProjeto, xAtividade and xOEspecial are the grand totals. xTotalProj, xTotalAtiv and
            ' xTotalOEspecial hold the adjustment sums of the current level. The x codes remember
            ' the previous row for break detection and start at 0.
            xProjeto = 0
            xAtividade = 0
            xOEspecial = 0
            xTotalGeral = 0

            xFuncao = 0
            xPrograma = 0
            xSubPrograma = 0

            xTotalProj = 0
            xTotalAtiv = 0
            xTotalOEspecial = 0

            While rsDespesa.EOF = False

                ' The line buffer is blanked for each source row before any level writes into it.
                locLinha = String6(132, " ")

                ' Cancellation leaves the loop early, but the totals and the Finally still run.
                If glbRelatorioCancelado = True Then Exit While

                ' -1 marks that a heading was just printed, so the next function break skips its
                ' blank separator line. Any function break sets the marker back to 0.
                If glbSaltouPagina Then
                    Call ImprimeCabecalho()
                    wContPagina = -1
                End If

                ' Breaks compare each row with the previous codes. Rows sharing a function, and
                ' then a program, must therefore arrive together; otherwise a level is printed
                ' again when it reappears.
                If rsDespesa!cdFuncao.Value <> xFuncao Then

                    If wContPagina <> -1 Then
                        Call supImprimeLinha(locLinha, "")
                    End If

                    wContPagina = 0

                    If glbSaltouPagina Then Call ImprimeCabecalho()

                    If optOpcaoRelatorio(0).Value = True Then
                        ' Destination codes 1, 3, 5, 7 and 9 go to projects, 2, 4, 6 and 8 to
                        ' activities, and 0 to special operations. Option 0 sums VlOrcado. Option
                        ' 1 sums the updated budget (VlOrcado plus supplements and special and
                        ' extraordinary credits, minus reductions). Option 2 sums VlEmpenhado
                        ' minus VlAnulado.
                        glbSQL = "SELECT Sum(iif(cdDestino =1 or cdDestino = 3 or cdDestino = 5 or cdDestino = 7 or cdDestino = 9,VlOrcado,0)) as SomaProjeto,"
                        glbSQL = glbSQL & " Sum(iif(cdDestino = 2 or cdDestino =  4 or cdDestino = 6 or cdDestino = 8,VlOrcado,0)) as SomaAtividade,"
                        glbSQL = glbSQL & " Sum(iif(cdDestino = 0,VlOrcado,0)) as SomaOperEsp"
                    ElseIf optOpcaoRelatorio(1).Value = True Then
                        glbSQL = "SELECT Sum(iif(cdDestino =1 or cdDestino = 3 or cdDestino = 5 or cdDestino = 7 or cdDestino = 9,(VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao),0)) as SomaProjeto,"
                        glbSQL = glbSQL & " Sum(iif(cdDestino = 2 or cdDestino =  4 or cdDestino = 6 or cdDestino = 8,(VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao),0)) as SomaAtividade,"
                        glbSQL = glbSQL & " Sum(iif(cdDestino = 0,(VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao),0)) as SomaOperEsp"
                    Else
                        glbSQL = "SELECT Sum(iif(cdDestino = 1 or cdDestino = 3 or cdDestino =  5 or cdDestino = 7 or cdDestino = 9,VlEmpenhado - VlAnulado,0)) as SomaProjeto,"
                        glbSQL = glbSQL & " Sum(iif(cdDestino = 2 or cdDestino = 4 or cdDestino = 6 or cdDestino = 8,VlEmpenhado - VlAnulado,0)) as SomaAtividade,"
                        glbSQL = glbSQL & " Sum(iif(cdDestino = 0,VlEmpenhado - VlAnulado,0)) as SomaOperEsp"
                    End If
                    glbSQL = glbSQL & " FROM Despesa,SaldoDespesa"
                    glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa"
                    glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"

                    glbSQL = glbSQL & " AND Despesa.cdFuncao = " & rsDespesa!cdFuncao.Value

                    ' The month filter applies only to the period-based options. Option 0 takes
                    ' every month.
                    If optOpcaoRelatorio(0).Value = False Then
                        glbSQL = glbSQL & " AND dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text)
                    End If
                    If clsGrupoUnidadeGestora.Consolidado = False Then
                        glbSQL = glbSQL + " AND Despesa.cdUnidadeGestora IN " + clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If
                    ' For movement years from 2007 on, unit codes from 9000 up and an unchecked
                    ' chkIntra, rows with cdCategoriaNivel3 91 are left out. mskcdUG_Leave applies
                    ' the same year and unit test to show chkIntra.
                    If Year(glbDtMovimento) >= 2007 And Val(mskcdUG.Text) >= 9000 And chkIntra.Value = CheckBoxConstants.vbUnchecked Then
                        glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel3 <> 91"
                    End If

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDataBaseMvtoODBC, TipoRecordset.enuReadOnly, glbPlataforma, rsSaldoDespesa) Then
                        Screen6.MousePointer = MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                    If glbPortaria42 = 1 Then
                        ' The function row uses zeros for the lower levels. Function 4 prints as
                        ' "04.00.000" under layout 1 and "04.000.0000" under layout 2.
                        Call supMontaLinha(locLinha, Format6(Format6(rsDespesa!cdFuncao.Value, "00", 0, 0) & Format6(0, "00", 0, 0) & Format6(0, "000", 0, 0), "&&.&&.&&&", 0, 0), 15, "E", 3)
                    ElseIf glbPortaria42 = 2 Then
                        Call supMontaLinha(locLinha, Format6(Format6(rsDespesa!cdFuncao.Value, "00", 0, 0) & Format6(0, "000", 0, 0) & Format6(0, "0000", 0, 0), "&&.&&&.&&&&", 0, 0), 15, "E", 3)
                    End If

                    Call supMontaLinha(locLinha, funBuscaFuncao(rsDespesa!cdFuncao.Value, False), 40, "E", 19)

                    If rsSaldoDespesa.EOF = False Then

                        xTotalProj = 0
                        xTotalAtiv = 0
                        xTotalOEspecial = 0

                        ' Option 0 only: sums vlMovimento for movements whose system history code
                        ' is in the listed set, split by the same destination groups. With the
                        ' other options these adjustment totals stay zero.
                        If optOpcaoRelatorio(0).Value = True Then

                            'obter os Valores das Suplementações A-JUSTE
                            glbSQL = "SELECT Sum(iif(cdDestino = 1 or cdDestino = 3 or cdDestino = 5 or cdDestino = 7 or cdDestino = 9,vlMovimento,0)) as SomaProjeto,"
                            glbSQL = glbSQL & " Sum(iif(cdDestino = 2 or cdDestino =  4 or cdDestino = 6 or cdDestino = 8,vlMovimento,0)) as SomaAtividade,"
                            glbSQL = glbSQL & " Sum(iif(cdDestino = 0,vlMovimento,0)) as SomaOperEsp"
                            glbSQL = glbSQL & " FROM Despesa, Movimento"
                            glbSQL = glbSQL & " WHERE Despesa.cdDespesa = Movimento.cdDespesa"
                            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = Movimento.cdUnidadeGestora"
                            glbSQL = glbSQL & " AND Despesa.cdFuncao = " & rsDespesa!cdFuncao.Value
                            glbSQL = glbSQL & " AND cdHistoricoSistema IN (551,552,553)"

                            If clsGrupoUnidadeGestora.Consolidado = False Then
                                glbSQL = glbSQL + " AND Despesa.cdUnidadeGestora IN " + clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                            End If
                            If Year(glbDtMovimento) >= 2007 And Val(mskcdUG.Text) >= 9000 And chkIntra.Value = CheckBoxConstants.vbUnchecked Then
                                glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel3 <> 91"
                            End If

                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDataBaseMvtoODBC, TipoRecordset.enuReadOnly, glbPlataforma) Then
                                Screen6.MousePointer = MousePointerConstants.vbDefault
                                Exit Sub
                            End If

                            If Not glbSnapShot.EOF Then
                                xTotalProj = If(IsNull(glbSnapShot!SomaProjeto.Value), 0, glbSnapShot!SomaProjeto.Value)
                                xTotalAtiv = If(IsNull(glbSnapShot!SomaAtividade.Value), 0, glbSnapShot!SomaAtividade.Value)
                                xTotalOEspecial = If(IsNull(glbSnapShot!SomaOperEsp.Value), 0, glbSnapShot!SomaOperEsp.Value)
                            End If

                            glbSnapShot.Close()
                        End If

                        ' Function 99 is kept out of the column amounts and the grand-total
                        ' accumulators. The accumulators grow by the sum minus the adjustment in
                        ' both layouts. Example: projects 1,000.00 with adjustments 200.00 adds
                        ' 800.00, which is also the amount printed under layout 2.
                        If IsNull(rsSaldoDespesa!SomaProjeto.Value) = False And rsDespesa!cdFuncao.Value <> 99 Then
                            If rsSaldoDespesa!SomaProjeto.Value <> 0 Then
                                If glbPortaria42 = 2 Then
                                    Call supMontaLinha(locLinha, Format6(rsSaldoDespesa!SomaProjeto.Value - xTotalProj, "###,###,###,##0.00", 0, 0), 18, "D", 61)
                                Else
                                    Call supMontaLinha(locLinha, Format6(rsSaldoDespesa!SomaProjeto.Value, "###,###,###,##0.00", 0, 0), 18, "D", 71)
                                End If
                            End If
                            xProjeto = xProjeto + (rsSaldoDespesa!SomaProjeto.Value - xTotalProj)
                        End If

                        If IsNull(rsSaldoDespesa!SomaAtividade.Value) = False And rsDespesa!cdFuncao.Value <> 99 Then
                            If rsSaldoDespesa!SomaAtividade.Value <> 0 Then
                                If glbPortaria42 = 2 Then
                                    Call supMontaLinha(locLinha, Format6(rsSaldoDespesa!SomaAtividade.Value - xTotalAtiv, "###,###,###,##0.00", 0, 0), 18, "D", 79)
                                Else
                                    Call supMontaLinha(locLinha, Format6(rsSaldoDespesa!SomaAtividade.Value, "###,###,###,##0.00", 0, 0), 18, "D", 93)
                                End If
                            End If
                            xAtividade = xAtividade + (rsSaldoDespesa!SomaAtividade.Value - xTotalAtiv)
                        End If

                        ' The special-operations column exists only under layout 2, so layout 1
                        ' neither prints nor accumulates it.
                        If glbPortaria42 = 2 Then
                            If IsNull(rsSaldoDespesa!SomaOperEsp.Value) = False And rsDespesa!cdFuncao.Value <> 99 Then
                                If rsSaldoDespesa!SomaOperEsp.Value <> 0 Then
                                    Call supMontaLinha(locLinha, Format6(rsSaldoDespesa!SomaOperEsp.Value - xTotalOEspecial, "###,###,###,##0.00", 0, 0), 18, "D", 97)
                                End If
                                xOEspecial = xOEspecial + (rsSaldoDespesa!SomaOperEsp.Value - xTotalOEspecial)
                            End If
                        End If

                        If glbPortaria42 = 2 Then
                            ' Under layout 2 the subtotal is the three sums, with nulls as 0,
                            ' minus all three adjustments. Example: projects 1,000, activities 500
                            ' and project adjustments 200 give 1,300. The row is printed only when
                            ' the subtotal is above zero, although the accumulators have already
                            ' grown.
                            If IsNull(rsSaldoDespesa!SomaProjeto.Value) = False Or _
                               IsNull(rsSaldoDespesa!SomaAtividade.Value) = False Or _
                               IsNull(rsSaldoDespesa!SomaOperEsp.Value) = False Then
                                xSubTotal = If(IsNull(rsSaldoDespesa!SomaProjeto.Value) = True, 0, rsSaldoDespesa!SomaProjeto.Value) + _
                                            If(IsNull(rsSaldoDespesa!SomaAtividade.Value) = True, 0, rsSaldoDespesa!SomaAtividade.Value) + _
                                            If(IsNull(rsSaldoDespesa!SomaOperEsp.Value) = True, 0, rsSaldoDespesa!SomaOperEsp.Value)
                                xSubTotal = xSubTotal - (xTotalProj + xTotalAtiv + xTotalOEspecial)

                                ' The function-99 subtotal is stored in xTotalGeral instead. It
                                ' reaches the final Total column only, never the projects,
                                ' activities or special-operations totals.
                                If rsDespesa!cdFuncao.Value = 99 Then
                                    xTotalGeral = xSubTotal
                                End If
                                If xSubTotal > CDec(0) Then
                                    Call supMontaLinha(locLinha, Format6(xSubTotal, "###,###,###,##0.00", 0, 0), 18, "D", 115)
                                    Call supImprimeLinha(locLinha, "")

                                    If glbSaltouPagina Then Call ImprimeCabecalho()
                                End If

                            End If

                        Else
                            ' Layout 1 adds only projects and activities and subtracts no
                            ' adjustments.
                            If IsNull(rsSaldoDespesa!SomaProjeto.Value) = False Or _
                               IsNull(rsSaldoDespesa!SomaAtividade.Value) = False Then
                                xSubTotal = If(IsNull(rsSaldoDespesa!SomaProjeto.Value) = True, 0, rsSaldoDespesa!SomaProjeto.Value) + _
                                            If(IsNull(rsSaldoDespesa!SomaAtividade.Value) = True, 0, rsSaldoDespesa!SomaAtividade.Value)

                                If rsDespesa!cdFuncao.Value = 99 Then
                                    xTotalGeral = xSubTotal
                                End If

                                If xSubTotal > CDec(0) Then
                                    Call supMontaLinha(locLinha, Format6(xSubTotal, "###,###,###,##0.00", 0, 0), 18, "D", 115)
                                    Call supImprimeLinha(locLinha, "")

                                    If glbSaltouPagina Then Call ImprimeCabecalho()
                                End If

                            End If
                        End If

                    End If

                    rsSaldoDespesa.Close()

                    ' A new function resets the program and subprogram codes, so their breaks fire
                    ' on the same row even when those codes repeat under another function. It also
                    ' resets the adjustment totals.
                    xFuncao = rsDespesa!cdFuncao.Value
                    xPrograma = 0
                    xSubPrograma = 0
                    xTotalProj = 0
                    xTotalAtiv = 0
                    xTotalOEspecial = 0

                End If

                ' The program level repeats the function-level query with an extra program filter.
                ' Its amounts are printed but never added to the grand totals.
                If rsDespesa!cdPrograma.Value <> xPrograma Then
                    If optOpcaoRelatorio(0).Value = True Then
                        glbSQL = "SELECT Sum(iif(cdDestino = 1 or cdDestino = 3 or cdDestino = 5 or cdDestino = 7 or cdDestino = 9,VlOrcado,0)) as SomaProjeto,"
                        glbSQL = glbSQL & " Sum(iif(cdDestino = 2 or cdDestino = 4 or cdDestino = 6 or cdDestino = 8,VlOrcado,0)) as SomaAtividade,"
                        glbSQL = glbSQL & " Sum(iif(cdDestino = 0,VlOrcado,0)) as SomaOperEsp"
                    ElseIf optOpcaoRelatorio(1).Value = True Then
                        glbSQL = "SELECT Sum(iif(cdDestino = 1 or cdDestino = 3 or cdDestino = 5 or cdDestino = 7 or cdDestino = 9,(VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao),0)) as SomaProjeto,"
                        glbSQL = glbSQL & " Sum(iif(cdDestino = 2 or cdDestino = 4 or cdDestino = 6 or cdDestino = 8,(VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao),0)) as SomaAtividade,"
                        glbSQL = glbSQL & " Sum(iif(cdDestino = 0,(VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao),0)) as SomaOperEsp"
                    Else
                        glbSQL = "SELECT Sum(iif(cdDestino = 1 or cdDestino = 3 or cdDestino = 5 or cdDestino = 7 or cdDestino = 9,VlEmpenhado - VlAnulado,0)) as SomaProjeto,"
                        glbSQL = glbSQL & " Sum(iif(cdDestino = 2 or cdDestino = 4 or cdDestino = 6 or cdDestino = 8,VlEmpenhado - VlAnulado,0)) as SomaAtividade,"
                        glbSQL = glbSQL & " Sum(iif(cdDestino = 0,VlEmpenhado - VlAnulado,0)) as SomaOperEsp"
                    End If
                    glbSQL = glbSQL & " FROM Despesa,SaldoDespesa"
                    glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa"
                    glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
                    glbSQL = glbSQL & " AND Despesa.cdFuncao = " & rsDespesa!cdFuncao.Value
                    glbSQL = glbSQL & " AND Despesa.cdPrograma = " & rsDespesa!cdPrograma.Value

                    If optOpcaoRelatorio(0).Value = False Then
                        glbSQL = glbSQL & " AND dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text)
                    End If
                    If clsGrupoUnidadeGestora.Consolidado = False Then
                        glbSQL = glbSQL + " AND Despesa.cdUnidadeGestora IN " + clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If
                    If Year(glbDtMovimento) >= 2007 And Val(mskcdUG.Text) >= 9000 And chkIntra.Value = CheckBoxConstants.vbUnchecked Then
                        glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel3 <> 91"
                    End If

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDataBaseMvtoODBC, TipoRecordset.enuReadOnly, glbPlataforma, rsSaldoDespesa) Then
                        Screen6.MousePointer = MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                    ' The program code fills the middle group. Function 4 and program 12 give
                    ' "04.12.000" under layout 1, and function 4 and program 122 give
                    ' "04.122.0000" under layout 2.
                    If glbPortaria42 = 1 Then
                        Call supMontaLinha(locLinha, Format6(Format6(rsDespesa!cdFuncao.Value, "00", 0, 0) & Format6(rsDespesa!cdPrograma.Value, "00", 0, 0) & Format6(0, "000", 0, 0), "&&.&&.&&&", 0, 0), 15, "E", 3)
                    ElseIf glbPortaria42 = 2 Then
                        Call supMontaLinha(locLinha, Format6(Format6(rsDespesa!cdFuncao.Value, "00", 0, 0) & Format6(rsDespesa!cdPrograma.Value, "000", 0, 0) & Format6(0, "0000", 0, 0), "&&.&&&.&&&&", 0, 0), 15, "E", 3)
                    End If

                    xdsPrograma = funBuscaPrograma(rsDespesa!cdPrograma.Value, False, False)

                    If rsSaldoDespesa.EOF = False Then
                        If optOpcaoRelatorio(0).Value = True Then
                            'obter os Valores das Suplementações A-JUSTE
                            glbSQL = "SELECT Sum(iif(cdDestino = 1 or cdDestino = 3 or cdDestino = 5 or cdDestino = 7 or cdDestino = 9,vlMovimento,0)) as SomaProjeto,"
                            glbSQL = glbSQL & " Sum(iif(cdDestino = 2 or cdDestino =  4 or cdDestino = 6 or cdDestino = 8,vlMovimento,0)) as SomaAtividade,"
                            glbSQL = glbSQL & " Sum(iif(cdDestino = 0,vlMovimento,0)) as SomaOperEsp"
                            glbSQL = glbSQL & " FROM Despesa, Movimento"
                            glbSQL = glbSQL & " WHERE Despesa.cdDespesa = Movimento.cdDespesa"
                            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = Movimento.cdUnidadeGestora"
                            glbSQL = glbSQL & " AND Despesa.cdFuncao = " & rsDespesa!cdFuncao.Value
                            glbSQL = glbSQL & " AND Despesa.cdPrograma = " & rsDespesa!cdPrograma.Value
                            glbSQL = glbSQL & " AND cdHistoricoSistema IN (551,552,553)"
                            If clsGrupoUnidadeGestora.Consolidado = False Then
                                glbSQL = glbSQL + " AND Despesa.cdUnidadeGestora IN " + clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                            End If
                            If Year(glbDtMovimento) >= 2007 And Val(mskcdUG.Text) >= 9000 And chkIntra.Value = CheckBoxConstants.vbUnchecked Then
                                glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel3 <> 91"
                            End If

                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDataBaseMvtoODBC, TipoRecordset.enuReadOnly, glbPlataforma) Then
                                Screen6.MousePointer = MousePointerConstants.vbDefault
                                Exit Sub
                            End If

                            If Not glbSnapShot.EOF Then
                                xTotalProj = If(IsNull(glbSnapShot!SomaProjeto.Value), 0, glbSnapShot!SomaProjeto.Value)
                                xTotalAtiv = If(IsNull(glbSnapShot!SomaAtividade.Value), 0, glbSnapShot!SomaAtividade.Value)
                                xTotalOEspecial = If(IsNull(glbSnapShot!SomaOperEsp.Value), 0, glbSnapShot!SomaOperEsp.Value)
                            End If

                            glbSnapShot.Close()
                        End If

                        If IsNull(rsSaldoDespesa!SomaProjeto.Value) = False And rsDespesa!cdFuncao.Value <> 99 Then
                            If rsSaldoDespesa!SomaProjeto.Value <> 0 Then
                                If glbPortaria42 = 2 Then
                                    Call supMontaLinha(locLinha, Format6(rsSaldoDespesa!SomaProjeto.Value - xTotalProj, "###,###,###,##0.00", 0, 0), 18, "D", 61)
                                Else
                                    Call supMontaLinha(locLinha, Format6(rsSaldoDespesa!SomaProjeto.Value, "###,###,###,##0.00", 0, 0), 18, "D", 71)
                                End If
                            End If
                        End If

                        If IsNull(rsSaldoDespesa!SomaAtividade.Value) = False And rsDespesa!cdFuncao.Value <> 99 Then
                            If rsSaldoDespesa!SomaAtividade.Value <> 0 Then
                                If glbPortaria42 = 2 Then
                                    Call supMontaLinha(locLinha, Format6(rsSaldoDespesa!SomaAtividade.Value - xTotalAtiv, "###,###,###,##0.00", 0, 0), 18, "D", 79)
                                Else
                                    Call supMontaLinha(locLinha, Format6(rsSaldoDespesa!SomaAtividade.Value, "###,###,###,##0.00", 0, 0), 18, "D", 93)
                                End If
                            End If
                        End If

                        If glbPortaria42 = 2 Then
                            If IsNull(rsSaldoDespesa!SomaOperEsp.Value) = False And rsDespesa!cdFuncao.Value <> 99 Then
                                If rsSaldoDespesa!SomaOperEsp.Value <> 0 Then
                                    Call supMontaLinha(locLinha, Format6(rsSaldoDespesa!SomaOperEsp.Value - xTotalOEspecial, "###,###,###,##0.00", 0, 0), 18, "D", 97)
                                End If
                            End If
                        End If

                        If glbPortaria42 = 2 Then
                            If IsNull(rsSaldoDespesa!SomaProjeto.Value) = False Or _
                                 IsNull(rsSaldoDespesa!SomaAtividade.Value) = False Or _
                                 IsNull(rsSaldoDespesa!SomaOperEsp.Value) = False Then
                                xSubTotal = If(IsNull(rsSaldoDespesa!SomaProjeto.Value) = True, 0, rsSaldoDespesa!SomaProjeto.Value) + _
                                            If(IsNull(rsSaldoDespesa!SomaAtividade.Value) = True, 0, rsSaldoDespesa!SomaAtividade.Value) + _
                                            If(IsNull(rsSaldoDespesa!SomaOperEsp.Value) = True, 0, rsSaldoDespesa!SomaOperEsp.Value)
                                xSubTotal = xSubTotal - (xTotalProj + xTotalAtiv + xTotalOEspecial)

                                ' The amount row is printed with the "<CR>" marker, and then the
                                ' program description is wrapped to 40 characters after a 20-space
                                ' margin. Layout 1 does the same below.
                                If xSubTotal > CDec(0) Then
                                    Call supMontaLinha(locLinha, Format6(xSubTotal, "###,###,###,##0.00", 0, 0), 18, "D", 115)
                                    Call supImprimeLinha(locLinha, "<CR>")

                                    Call supWordWrapString(xdsPrograma, 40, 20, True)

                                    If glbSaltouPagina Then Call ImprimeCabecalho()
                                End If

                            End If
                        Else
                            If IsNull(rsSaldoDespesa!SomaProjeto.Value) = False Or _
                               IsNull(rsSaldoDespesa!SomaAtividade.Value) = False Then
                                xSubTotal = If(IsNull(rsSaldoDespesa!SomaProjeto.Value) = True, 0, rsSaldoDespesa!SomaProjeto.Value) + _
                                            If(IsNull(rsSaldoDespesa!SomaAtividade.Value) = True, 0, rsSaldoDespesa!SomaAtividade.Value)

                                If xSubTotal > CDec(0) Then
                                    Call supMontaLinha(locLinha, Format6(xSubTotal, "###,###,###,##0.00", 0, 0), 18, "D", 115)
                                    Call supImprimeLinha(locLinha, "<CR>")

                                    Call supWordWrapString(xdsPrograma, 40, 20, True)

                                    If glbSaltouPagina Then Call ImprimeCabecalho()
                                End If

                            End If
                        End If

                    End If

                    rsSaldoDespesa.Close()

                    xPrograma = rsDespesa!cdPrograma.Value
                    xSubPrograma = 0
                    xTotalProj = 0
                    xTotalAtiv = 0
                    xTotalOEspecial = 0

                End If

                ' The subprogram level adds a third filter. Because cdDestino is part of the
                ' distinct list, several rows can share a subprogram, and this comparison keeps
                ' one printed row per adjacent run.
                If rsDespesa!cdSubprograma.Value <> xSubPrograma Then
                    If optOpcaoRelatorio(0).Value = True Then
                        glbSQL = "SELECT Sum(iif(cdDestino = 1 or cdDestino = 3 or cdDestino = 5 or cdDestino = 7 or cdDestino = 9,VlOrcado,0)) as SomaProjeto,"
                        glbSQL = glbSQL & " Sum(iif(cdDestino = 2 or cdDestino = 4 or cdDestino = 6 or cdDestino = 8,VlOrcado,0)) as SomaAtividade,"
                        glbSQL = glbSQL & " Sum(iif(cdDestino = 0,VlOrcado,0)) as SomaOperEsp"
                    ElseIf optOpcaoRelatorio(1).Value = True Then
                        glbSQL = "SELECT Sum(iif(cdDestino = 1 or cdDestino = 3 or cdDestino = 5 or cdDestino = 7 or cdDestino = 9,(VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao),0)) as SomaProjeto,"
                        glbSQL = glbSQL & " Sum(iif(cdDestino = 2 or cdDestino = 4 or cdDestino = 6 or cdDestino = 8,(VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao),0)) as SomaAtividade,"
                        glbSQL = glbSQL & " Sum(iif(cdDestino = 0,(VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao),0)) as SomaOperEsp"
                    Else
                        glbSQL = "SELECT Sum(iif(cdDestino = 1 or cdDestino = 3 or cdDestino = 5 or cdDestino = 7 or cdDestino = 9,VlEmpenhado - VlAnulado,0)) as SomaProjeto,"
                        glbSQL = glbSQL & " Sum(iif(cdDestino = 2 or cdDestino = 4 or cdDestino = 6 or cdDestino = 8,VlEmpenhado - VlAnulado,0)) as SomaAtividade,"
                        glbSQL = glbSQL & " Sum(iif(cdDestino = 0,VlEmpenhado - VlAnulado,0)) as SomaOperEsp"
                    End If
                    glbSQL = glbSQL & " FROM Despesa,SaldoDespesa"
                    glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa"
                    glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"

                    glbSQL = glbSQL & " AND Despesa.cdFuncao = " & rsDespesa!cdFuncao.Value
                    glbSQL = glbSQL & " AND Despesa.cdPrograma = " & rsDespesa!cdPrograma.Value
                    glbSQL = glbSQL & " AND Despesa.cdSubPrograma = " & rsDespesa!cdSubprograma.Value

                    If optOpcaoRelatorio(0).Value = False Then
                        glbSQL = glbSQL & " AND dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text)
                    End If


                    If clsGrupoUnidadeGestora.Consolidado = False Then
                        glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If
                    If Year(glbDtMovimento) >= 2007 And Val(mskcdUG.Text) >= 9000 And chkIntra.Value = CheckBoxConstants.vbUnchecked Then
                        glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel3 <> 91"
                    End If

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDataBaseMvtoODBC, TipoRecordset.enuReadOnly, glbPlataforma, rsSaldoDespesa) Then
                        Screen6.MousePointer = MousePointerConstants.vbDefault
                        Exit Sub
                    End If


                    ' Layout 1 writes the subprogram name on the same row at column 21. Layout 2
                    ' writes only the code here and takes the text from the SubPrograma table
                    ' after the amount row is printed.
                    If glbPortaria42 = 1 Then
                        Call supMontaLinha(locLinha, Format6(Format6(rsDespesa!cdFuncao.Value, "00", 0, 0) & Format6(rsDespesa!cdPrograma.Value, "00", 0, 0) & Format6(rsDespesa!cdSubprograma.Value, "000", 0, 0), "&&.&&.&&&", 0, 0), 15, "E", 3)
                        Call supMontaLinha(locLinha, funBuscaSubPrograma(rsDespesa!cdSubprograma.Value, False, 0), 40, "E", 21)
                    ElseIf glbPortaria42 = 2 Then
                        Call supMontaLinha(locLinha, Format6(Format6(rsDespesa!cdFuncao.Value, "00", 0, 0) & Format6(rsDespesa!cdPrograma.Value, "000", 0, 0) & Format6(rsDespesa!cdSubprograma.Value, "0000", 0, 0), "&&.&&&.&&&&", 0, 0), 15, "E", 3)
                    End If

                    If rsSaldoDespesa.EOF = False Then

                        If optOpcaoRelatorio(0).Value = True Then
                            'obter os Valores das Suplementações A-JUSTE
                            glbSQL = "SELECT Sum(iif(cdDestino = 1 or cdDestino = 3 or cdDestino = 5 or cdDestino = 7 or cdDestino = 9,vlMovimento,0)) as SomaProjeto,"
                            glbSQL = glbSQL & " Sum(iif(cdDestino = 2 or cdDestino = 4 or cdDestino = 6 or cdDestino = 8,vlMovimento,0)) as SomaAtividade,"
                            glbSQL = glbSQL & " Sum(iif(cdDestino = 0,vlMovimento,0)) as SomaOperEsp"
                            glbSQL = glbSQL & " FROM Despesa, Movimento"
                            glbSQL = glbSQL & " WHERE Despesa.cdDespesa = Movimento.cdDespesa"
                            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = Movimento.cdUnidadeGestora"

                            glbSQL = glbSQL & " AND Despesa.cdFuncao = " & rsDespesa!cdFuncao.Value
                            glbSQL = glbSQL & " AND Despesa.cdPrograma = " & rsDespesa!cdPrograma.Value
                            glbSQL = glbSQL & " AND Despesa.cdSubPrograma = " & rsDespesa!cdSubprograma.Value
                            glbSQL = glbSQL & " AND cdHistoricoSistema IN (551,552,553)"
                            If clsGrupoUnidadeGestora.Consolidado = False Then
                                glbSQL = glbSQL + " AND Despesa.cdUnidadeGestora IN " + clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                            End If
                            If Year(glbDtMovimento) >= 2007 And Val(mskcdUG.Text) >= 9000 And chkIntra.Value = CheckBoxConstants.vbUnchecked Then
                                glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel3 <> 91"
                            End If

                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDataBaseMvtoODBC, TipoRecordset.enuReadOnly, glbPlataforma) Then
                                Screen6.MousePointer = MousePointerConstants.vbDefault
                                Exit Sub
                            End If

                            If Not glbSnapShot.EOF Then
                                xTotalProj = If(IsNull(glbSnapShot!SomaProjeto.Value), 0, glbSnapShot!SomaProjeto.Value)
                                xTotalAtiv = If(IsNull(glbSnapShot!SomaAtividade.Value), 0, glbSnapShot!SomaAtividade.Value)
                                xTotalOEspecial = If(IsNull(glbSnapShot!SomaOperEsp.Value), 0, glbSnapShot!SomaOperEsp.Value)
                            End If

                            glbSnapShot.Close()

                        End If

                        If IsNull(rsSaldoDespesa!SomaProjeto.Value) = False And rsDespesa!cdFuncao.Value <> 99 Then
                            If rsSaldoDespesa!SomaProjeto.Value <> 0 Then
                                If glbPortaria42 = 2 Then
                                    Call supMontaLinha(locLinha, Format6(rsSaldoDespesa!SomaProjeto.Value - xTotalProj, "###,###,###,##0.00", 0, 0), 18, "D", 61)
                                Else
                                    Call supMontaLinha(locLinha, Format6(rsSaldoDespesa!SomaProjeto.Value, "###,###,###,##0.00", 0, 0), 18, "D", 71)
                                End If
                            End If
                        End If

                        If IsNull(rsSaldoDespesa!SomaAtividade.Value) = False And rsDespesa!cdFuncao.Value <> 99 Then
                            If rsSaldoDespesa!SomaAtividade.Value <> 0 Then
                                If glbPortaria42 = 2 Then
                                    Call supMontaLinha(locLinha, Format6(rsSaldoDespesa!SomaAtividade.Value - xTotalAtiv, "###,###,###,##0.00", 0, 0), 18, "D", 79)
                                Else
                                    Call supMontaLinha(locLinha, Format6(rsSaldoDespesa!SomaAtividade.Value, "###,###,###,##0.00", 0, 0), 18, "D", 93)
                                End If
                            End If
                        End If

                        If glbPortaria42 = 2 Then
                            If IsNull(rsSaldoDespesa!SomaOperEsp.Value) = False And rsDespesa!cdFuncao.Value <> 99 Then
                                If rsSaldoDespesa!SomaOperEsp.Value <> 0 Then
                                    Call supMontaLinha(locLinha, Format6(rsSaldoDespesa!SomaOperEsp.Value - xTotalOEspecial, "###,###,###,##0.00", 0, 0), 18, "D", 97)
                                End If
                            End If
                        End If

                        If glbPortaria42 = 2 Then
                            If IsNull(rsSaldoDespesa!SomaProjeto.Value) = False Or _
                                    IsNull(rsSaldoDespesa!SomaAtividade.Value) = False Or _
                                    IsNull(rsSaldoDespesa!SomaOperEsp.Value) = False Then
                                xSubTotal = If(IsNull(rsSaldoDespesa!SomaProjeto.Value) = True, 0, rsSaldoDespesa!SomaProjeto.Value) + _
                                            If(IsNull(rsSaldoDespesa!SomaAtividade.Value) = True, 0, rsSaldoDespesa!SomaAtividade.Value) + _
                                            If(IsNull(rsSaldoDespesa!SomaOperEsp.Value) = True, 0, rsSaldoDespesa!SomaOperEsp.Value)
                                xSubTotal = xSubTotal - (xTotalProj + xTotalAtiv + xTotalOEspecial)

                                ' The objective lookup reads the CP database, matching the
                                ' subprogram code and the current glbPortaria42. This keeps
                                ' descriptions from the two classification layouts apart.
                                If xSubTotal > CDec(0) Then
                                    Call supMontaLinha(locLinha, Format6(xSubTotal, "###,###,###,##0.00", 0, 0), 18, "D", 115)
                                    Call supImprimeLinha(locLinha, "<CR>")

                                    'pega o objetivo do subprograma
                                    glbSQL = "Select dsObjetivo, dsSubprograma From SubPrograma Where cdSubPrograma = " & rsDespesa!cdSubprograma.Value & " AND idPortaria42 = " & glbPortaria42

                                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.enuReadOnly, glbPlataforma) Then
                                        Screen6.MousePointer = MousePointerConstants.vbDefault
                                        Exit Sub
                                    End If

                                    ' A missing SubPrograma record prints "Não Cadastrado!" in
                                    ' place of a description.
                                    If glbSnapShot.EOF = True Then
                                        Call supMontaLinha(locLinha, "Não Cadastrado!", 40, "E", 21)
                                        Call supImprimeLinha(locLinha, "")
                                    Else
                                        ' With ChkListarObjetivo checked, the objective is wrapped
                                        ' to 40 characters after a 20-space margin, reprinting
                                        ' headings across page breaks. Otherwise the subprogram
                                        ' name is printed on one line.
                                        If ChkListarObjetivo.Value = CheckBoxConstants.vbChecked Then

                                            wdsObjetivo = "" & glbSnapShot!dsObjetivo.Value

                                            If Trim(wdsObjetivo) <> "" Then
                                                If funWordWrapString(wdsObjetivo, 40, 20, True) > 0 Then
                                                End If
                                            Else
                                                Call supMontaLinha(locLinha, "Cadastrado sem Descrição!", 40, "E", 21)
                                            End If
                                        Else
                                            Call supMontaLinha(locLinha, glbSnapShot!dsSubprograma.Value, 40, "E", 21)
                                            Call supImprimeLinha(locLinha, "")
                                        End If
                                    End If

                                    glbSnapShot.Close()

                                    If glbSaltouPagina Then Call ImprimeCabecalho()

                                End If

                            End If

                        Else
                            If IsNull(rsSaldoDespesa!SomaProjeto.Value) = False Or _
                                IsNull(rsSaldoDespesa!SomaAtividade.Value) = False Then
                                xSubTotal = If(IsNull(rsSaldoDespesa!SomaProjeto.Value) = True, 0, rsSaldoDespesa!SomaProjeto.Value) + _
                                            If(IsNull(rsSaldoDespesa!SomaAtividade.Value) = True, 0, rsSaldoDespesa!SomaAtividade.Value)

                                If xSubTotal > CDec(0) Then
                                    Call supMontaLinha(locLinha, Format6(xSubTotal, "###,###,###,##0.00", 0, 0), 18, "D", 115)
                                    Call supImprimeLinha(locLinha, "")

                                    If glbSaltouPagina Then Call ImprimeCabecalho()
                                End If

                            End If
                        End If
                    End If

                    rsSaldoDespesa.Close()

                    xSubPrograma = rsDespesa!cdSubprograma.Value
                End If

                ' This advances to the next code row only after all three levels have been handled
                ' for the current one.
                rsDespesa.MoveNext()

            End While

            ' The total row reuses the line buffer after a blank line. Projects are always
            ' printed, while the activities and special-operations totals are printed only when
            ' nonzero.
            Call supImprimeLinha(locLinha, "")

            If glbSaltouPagina Then Call ImprimeCabecalho()

            Call supMontaLinha(locLinha, "Total ................", 22, "E", 25)

            If glbPortaria42 = 2 Then
                Call supMontaLinha(locLinha, Format6(xProjeto, "###,###,###,##0.00", 0, 0), 18, "D", 61)
                If xAtividade <> 0 Then
                    Call supMontaLinha(locLinha, Format6(xAtividade, "###,###,###,##0.00", 0, 0), 18, "D", 79)
                End If
                If xOEspecial <> 0 Then
                    Call supMontaLinha(locLinha, Format6(xOEspecial, "###,###,###,##0.00", 0, 0), 18, "D", 97)
                End If
            Else
                Call supMontaLinha(locLinha, Format6(xProjeto, "###,###,###,##0.00", 0, 0), 18, "D", 71)
                If xAtividade <> 0 Then
                    Call supMontaLinha(locLinha, Format6(xAtividade, "###,###,###,##0.00", 0, 0), 18, "D", 93)
                End If
            End If
            ' Total column = xProjeto + xAtividade + xOEspecial + xTotalGeral. Example: projects
            ' 800, activities 1,500, special operations 0 and a function-99 subtotal of 300 give
            ' 2,600 here, while the columns show 800 and 1,500.
            Call supMontaLinha(locLinha, Format6(xProjeto + xAtividade + xTotalGeral + xOEspecial, "###,###,###,##0.00", 0, 0), 18, "D", 115)
            Call supImprimeLinha(locLinha, "")

            Dim vDtPeriodoInicial As Date
            Dim vDtPeriodoFinal As Date

            ' The same period as the footer is recomputed for the additional-information call.
            If optOpcaoRelatorio(0).Value Then
                vDtPeriodoInicial = CDate6("01/01/" & glbExercicio)
                vDtPeriodoFinal = CDate6("31/12/" & glbExercicio)
            Else
                vDtPeriodoInicial = CDate6("01/" & mskDtMesInicial.Text & "/" & glbExercicio)
                vDtPeriodoFinal = fugRetornaUltimoDiaMes("01/" & mskDtMesFinal.Text & "/" & glbExercicio)
            End If

            ' The configured closing comments are printed only when
            ' fugImprimeInformacaoAdicionalRelatorio returns False.
            If fugImprimeInformacaoAdicionalRelatorio(wcdUnidadeGestora, loccdRelatorio, 1, vDtPeriodoInicial, vDtPeriodoFinal, 0, 0, Nothing, 0, 1, False, 0, 0, #1/1/1900#) = False Then
                Call ImprimeComentarioFinal()
            End If

        Catch ex As Exception
            ' Any exception is reported through the system message routine, and the Finally still
            ' closes the report.
            Call sugTrataMensagensSistema(ex)
        Finally
            Call ImprimeRodapeRelatorioRel()
            Call supFinalizaRelatorio(Nothing)
            rsDespesa.Close()
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' The lookup button lets clsGrupoUnidadeGestora fill mskcdUG with a chosen unit or group of
    ''' any type.
    ''' </summary>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        Call clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")
    End Sub

    ''' <summary>
    ''' The rest runs only when funCritica_GrupoUnidadeGestora accepts the code.
    ''' </summary>
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) = True Then
            ' A permission of 9999 lets the user pick any unit. Any other value must equal the
            ' typed code, or focus returns to the field.
            If glbPermissaoUG <> 9999 Then
                If Val(mskcdUG.Text) <> glbPermissaoUG Then
                    supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", 64)
                    supVoltaCampo(mskcdUG)
                    Exit Sub
                End If
            End If
            ' chkIntra is shown and checked for movement years from 2007 on and unit codes from
            ' 9000 up, matching the query filter in ImprimeDespesa. Otherwise it is hidden and
            ' unchecked, which removes the filter's exclusion for other units.
            If Year(glbDtMovimento) >= 2007 And Val(mskcdUG.Text) >= 9000 Then
                chkIntra.Value = CheckBoxConstants.vbChecked
                chkIntra.Visible = True
            Else
                chkIntra.Value = CheckBoxConstants.vbUnchecked
                chkIntra.Visible = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Checks the end month only when both month fields are filled. It rejects values outside 1–12,
    ''' then an end month below the start month, and otherwise refreshes the period text.
    ''' </summary>
    Private Sub mskdtMesFinal_Leave() Handles mskDtMesFinal.Leave

        If supValidaCampo(mskDtMesFinal) AndAlso supCampoPreenchido(mskDtMesInicial) AndAlso supCampoPreenchido(mskDtMesFinal) Then
            If Val(mskDtMesFinal.Text) < 1 Or Val(mskDtMesFinal.Text) > 12 Then
                supSMsgBox("M1604 - Mês Final Inválido!", 64)
                supVoltaCampo(mskDtMesFinal)
            ElseIf Val(mskDtMesFinal.Text) < Val(mskDtMesInicial.Text) Then
                supSMsgBox("M1628 - Mês Final menor que Mês Inicial!", 64)
                supVoltaCampo(mskDtMesFinal)
            Else
                Call PeriodoPorExtenso()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Checks only the 1–12 range of the start month. Ordering against the end month is left to the
    ''' end-month handler and to printing.
    ''' </summary>
    Private Sub mskdtMesInicial_Leave() Handles mskDtMesInicial.Leave
        If supValidaCampo(mskDtMesInicial) AndAlso supCampoPreenchido(mskDtMesInicial) Then
            If Val(mskDtMesInicial.Text) < 1 Or Val(mskDtMesInicial.Text) > 12 Then
                supSMsgBox("M1629 - Mês Inicial Inválido!", 48)
                supVoltaCampo(mskDtMesInicial)
            End If
        End If
    End Sub

    Private Sub mskNrPaginaInicial_Leave() Handles mskNrPaginaInicial.Leave
        supCampoPreenchido(mskNrPaginaInicial)
    End Sub

    ''' <summary>
    ''' Options 1 and 2 show the period frame with the start month editable. Option 0 hides it.
    ''' </summary>
    Private Sub optOpcaoRelatorio_Click(ByRef Index As Int16)
        If optOpcaoRelatorio(1).Value = True Or optOpcaoRelatorio(2).Value = True Then
            fraPeriodo.Visible = True

            mskDtMesInicial.Enabled = True
            SpndtMesInicial.Enabled = True

            ' An empty period caption means no range has been chosen yet. The range then defaults
            ' from month 1 to the month of glbDtMovimento, and the caption is set.
            If lblDsMesExtenso.Caption = "" Then
                mskDtMesInicial.Text = "1"
                mskDtMesFinal.Text = Month(glbDtMovimento)
                Call PeriodoPorExtenso()
            End If

            ' Option 1 locks the start month and its spinner, so its range always starts from the
            ' current start month.
            If optOpcaoRelatorio(1).Value = True Then
                mskDtMesInicial.Enabled = False
                SpndtMesInicial.Enabled = False
            End If
        End If

        If optOpcaoRelatorio(0).Value = True Then
            fraPeriodo.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Repeats the click handler's logic when the option group loses focus, so the frame state
    ''' matches the selected option either way.
    ''' </summary>
    Private Sub optOpcaoRelatorio_Leave(ByRef Index As Int16)
        If optOpcaoRelatorio(1).Value = True Or optOpcaoRelatorio(2).Value = True Then
            fraPeriodo.Visible = True

            mskDtMesInicial.Enabled = True
            SpndtMesInicial.Enabled = True

            If lblDsMesExtenso.Caption = "" Then
                mskDtMesInicial.Text = "1"
                mskDtMesFinal.Text = Month(glbDtMovimento)
                Call PeriodoPorExtenso()
            End If

            If optOpcaoRelatorio(1).Value = True Then
                mskDtMesInicial.Enabled = False
                SpndtMesInicial.Enabled = False
            End If
        End If

        If optOpcaoRelatorio(0).Value = True Then
            fraPeriodo.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Builds the period caption, using the year of glbDtMovimento. Only option 2 names a month
    ''' range: equal months give the month name, 1–12 the whole exercise, 1–3, 4–6, 7–9 and 10–12
    ''' the quarters, and anything else "Meses a-b". Example: months 4 and 6 give "2º Trimestre de "
    ''' plus the year.
    ''' </summary>
    Private Sub PeriodoPorExtenso()

        locExercicio = "Exercício de " & Year(glbDtMovimento)

        If optOpcaoRelatorio(2).Value = True Then

            If Val(mskDtMesInicial.Text) = Val(mskDtMesFinal.Text) Then
                locExercicio = Trim(funMesExtenso(Val(mskDtMesFinal.Text))) & " de " & Year(glbDtMovimento)
            ElseIf Val(mskDtMesInicial.Text) = 1 And Val(mskDtMesFinal.Text) = 12 Then
                locExercicio = "Exercício de " & Year(glbDtMovimento)
            ElseIf Val(mskDtMesInicial.Text) = 1 And Val(mskDtMesFinal.Text) = 3 Then
                locExercicio = "1º Trimestre" & " de " & Year(glbDtMovimento)
            ElseIf Val(mskDtMesInicial.Text) = 4 And Val(mskDtMesFinal.Text) = 6 Then
                locExercicio = "2º Trimestre" & " de " & Year(glbDtMovimento)
            ElseIf Val(mskDtMesInicial.Text) = 7 And Val(mskDtMesFinal.Text) = 9 Then
                locExercicio = "3º Trimestre" & " de " & Year(glbDtMovimento)
            ElseIf Val(mskDtMesInicial.Text) = 10 And Val(mskDtMesFinal.Text) = 12 Then
                locExercicio = "4º Trimestre" & " de " & Year(glbDtMovimento)
            Else
                locExercicio = "Meses " & mskDtMesInicial.Text & "-" & mskDtMesFinal.Text & " de " & Year(glbDtMovimento)
            End If

        End If

        lblDsMesExtenso.Caption = locExercicio

    End Sub

    ''' <summary>
    ''' Validates the selection and prints. Exiting early leaves the form as it is for correction.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Dim wVerificaEncerramento As Boolean
        Dim wdsMsgEncerramento As String = ""

        DoEvents6()

        If optOpcaoRelatorio(0).Value = False Then
            If supCampoPreenchido(mskDtMesInicial) = False Then Exit Sub
            If supCampoPreenchido(mskDtMesFinal) = False Then Exit Sub
            If Val(mskDtMesFinal.Text) < Val(mskDtMesInicial.Text) Then
                supSMsgBox("M1628 - Mês Final menor que Mês Inicial!", 48)
                supVoltaCampo(mskDtMesFinal)
                Exit Sub
            End If

            wVerificaEncerramento = False

            ' For month-based options, the month-closing check gets the unit and end month, and a
            ' False result stops printing.
            If fugEncerramentoMensalPodeEmitirRelatorio(Val(mskcdUG.Text), Val(mskDtMesFinal.Text), wVerificaEncerramento, wdsMsgEncerramento, False, False) = False Then
                Exit Sub
            End If
        End If

        'Caso nao tenha sido preenchida a Unidade Gestora
        'Assume a Unidade Gestora de Criação da Empresa
        If mskcdUG.Text = "" Then
            mskcdUG.Text = glbCdUgCriacao
        End If

        glbFuncao = Me.Caption

        If optOpcaoRelatorio(0).Value = True Then
            glbServico = "Relatório: " & "Opção Orçamento"
        ElseIf optOpcaoRelatorio(1).Value = True Then
            glbServico = "Relatório: " & "Opção Orçamento Atualizado"
        Else
            glbServico = "Relatório: " & "Anexo 7 (Balanço)"
        End If

        ' Printing proceeds only when the consultation log entry is recorded. The report
        ' configuration is loaded from the CP ODBC source for the same entry system that Form_Load
        ' switches, and from the default source otherwise.
        If funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") = True Then
            If SISTEMA_ENTRADA = "IAcetil" Then
                Call ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(loccdRelatorio, glbDataBaseCPODBC)
            Else
                Call ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(loccdRelatorio, glbDataBaseODBC)
            End If

            ' The print button is disabled before printing and re-enabled only by
            ' sbbButtonBar_Limpa, so clearing the form is needed before printing again.
            sbbButtonBar.ButtonEnabled("Imprime") = False

            ImprimeDespesa()

            supLimpaForm(Me)
        End If

    End Sub

    ''' <summary>
    ''' Resets the form to defaults. The unit defaults to the creation unit when permission is 9999
    ''' and to the permitted unit otherwise, formatted to four digits (7 becomes "0007").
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

        chkIntra.Value = CheckBoxConstants.vbUnchecked
        chkIntra.Visible = False

        ' This is the only place that sets the report code and title used by configuration and
        ' printing.
        loccdRelatorio = 127
        locdsTitulo1 = " Programa de Trabalho de Governo"

        mskNrPaginaInicial.Text = "1"
        sbbButtonBar.ButtonEnabled("Imprime") = True

        optOpcaoRelatorio(0).Value = True

        supVoltaCampo(mskcdUG)

    End Sub

    ''' <summary>
    ''' Routes the extra toolbar button "Configura" to cmdConfigura_Click and reports any exception
    ''' from it.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento
                Case "Configura"
                    cmdConfigura_Click()
            End Select
        Catch ex As Exception
            Call sugTrataMensagensSistema(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Values above 12 clamp to 12, values above 1 go down by one, and 1 stays. If the end month
    ''' drops below the start, the start follows it: start 5 and end 5 become 4 and 4.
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
        Call PeriodoPorExtenso()
    End Sub
    ''' <summary>
    ''' The end month goes up by one up to 12. Afterwards the start is set to the end only if it
    ''' still exceeds it.
    ''' </summary>
    Private Sub SpnDtMesFinal_UpClick() Handles SpndtMesFinal.UpClick
        If Val(mskDtMesFinal.Text) < 12 Then
            mskDtMesFinal.Text = Val(mskDtMesFinal.Text) + 1

            If Val(mskDtMesFinal.Text) < Val(mskDtMesInicial.Text) Then
                mskDtMesInicial.Text = mskDtMesFinal.Text
            End If
        End If
        Call PeriodoPorExtenso()
    End Sub

    ''' <summary>
    ''' Values above 12 clamp to 12, and values above 1 go down by one. If the new start is below
    ''' the end, the end is set equal to it: start 5 and end 9 become 4 and 4.
    ''' </summary>
    Private Sub spnDtMesInicial_DownClick() Handles SpndtMesInicial.DownClick
        If Val(mskDtMesInicial.Text) > 12 Then
            mskDtMesInicial.Text = "12"
        ElseIf Val(mskDtMesInicial.Text) > 1 Then
            mskDtMesInicial.Text = Val(mskDtMesInicial.Text) - 1

            If Val(mskDtMesInicial.Text) < Val(mskDtMesFinal.Text) Then
                mskDtMesFinal.Text = mskDtMesInicial.Text
            End If
        End If
        Call PeriodoPorExtenso()
    End Sub
    ''' <summary>
    ''' The start month goes up by one up to 12 and pushes the end up when it passes it: start 6 and
    ''' end 6 become 7 and 7. The caption is refreshed even when nothing changed.
    ''' </summary>
    Private Sub spnDtMesInicial_UpClick() Handles SpndtMesInicial.UpClick
        If Val(mskDtMesInicial.Text) < 12 Then
            mskDtMesInicial.Text = Val(mskDtMesInicial.Text) + 1

            If Val(mskDtMesInicial.Text) > Val(mskDtMesFinal.Text) Then
                mskDtMesFinal.Text = mskDtMesInicial.Text
            End If
        End If
        Call PeriodoPorExtenso()
    End Sub

End Class
