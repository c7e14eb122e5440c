' Maintains the holidays of one chosen year: twelve picture boxes show the months as 7-by-6 day
' grids, and clicking a day toggles it as a holiday. The selection is kept in locDatas, filled by
' Leitura from the Feriado table for the year in mskAno. MontaCalendario redraws every grid and
' inverts the cells of the stored dates, and each click pairs an inverting MarcaDia with
' AtualizaArray so the screen and the array stay in step. Saving deletes the year's rows and
' inserts one per non-blank entry inside a transaction; deleting removes all the year's rows. Once
' a year is read, the year field and spinner stay locked until Limpa resets the form.
Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports VBLibrary

Public Class frmFeriadoAno
    Inherits SUControls.SUForm
    ''' <summary>
    ''' Set True at load and cleared on the first Paint, so supLimpaForm runs only once.
    ''' </summary>
    Private locPrimeiraVez As Short
    ''' <summary>
    ''' Year of the calendar currently drawn; click handling and day marking build their dates from
    ''' it.
    ''' </summary>
    Private locNumAno As Short
    ''' <summary>
    ''' Day number of the cell most recently accepted by a click.
    ''' </summary>
    Private locNumDia As Short
    ''' <summary>
    ''' Last mouse position over a month grid, in the grid's scale units (0 to 7 across, 0 to 6
    ''' down), because DesenhaLinhas rescales each picture box; picFig_Click turns it into a cell.
    ''' </summary>
    Private locMouseX As Object
    Private locMouseY As Object
    ''' <summary>
    ''' Selected holidays. Entries are cleared to blank instead of removed, so every reader must
    ''' skip blank slots; after Leitura, slot 0 is always the initial empty one.
    ''' </summary>
    Private locDatas() As Object
    Private locDataCalendario As Object
    ''' <summary>
    ''' Highest number of non-blank entries a click may add (366 from Form_Load); zero makes every
    ''' click beep.
    ''' </summary>
    Private locLimite As Object
    ''' <summary>
    ''' True while MontaCalendario redraws; since it calls DoEvents, clicks can arrive mid-draw and
    ''' picFig_Click ignores them while this is set.
    ''' </summary>
    Private locMontandoCalendario As Short
    ''' <summary>
    ''' First and last day of the year last read by Leitura; both Grava and Exclui replace or delete
    ''' rows in this range, not the year currently typed.
    ''' </summary>
    Private locDataInicio As Date
    Private locDataFim As Date

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        picFig = New VBLibrary.VB6ControlArray(Of SUControls.SUPictureBox)(New SUControls.SUPictureBox() {picFig_011, picFig_010, picFig_009, picFig_008, picFig_007, picFig_006, picFig_005, picFig_004, picFig_003, picFig_002, picFig_001, picFig_000})
        lblnmMesDia = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblnmMesDia_011, lblnmMesDia_010, lblnmMesDia_009, lblnmMesDia_008, lblnmMesDia_007, lblnmMesDia_006, lblnmMesDia_005, lblnmMesDia_004, lblnmMesDia_003, lblnmMesDia_002, lblnmMesDia_001, lblnmMesDia_000})
        ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Toggles one date in locDatas. If the formatted date is already present, its slot is blanked.
    ''' Otherwise the first blank slot is reused, and only when none exists does the array grow by
    ''' one. Example: {"", "25/12/2024"} and a click on 25/12/2024 gives {"", ""}; a following click
    ''' on 01/01/2024 fills slot 0.
    ''' </summary>
    Private Sub AtualizaArray(ByVal PDia As Short, ByVal pMes As Short, ByVal pAno As Short)
        'Atualiza vetor de feriados

        Dim locData As String
        Dim locDiaLoc As Short

        ' Builds the same dd/mm/yyyy form that picFig_Click builds, so string equality finds the
        ' entry again.
        locData = VBLibrary.VB6Methods.Format6(PDia, "00", 0, 0) & "/" & VBLibrary.VB6Methods.Format6(pMes, "00", 0, 0) & "/" & VBLibrary.VB6Methods.Format6(pAno, "0000", 0, 0)

        For locDiaLoc = 0 To UBound(locDatas, 1)
            If locData = locDatas(locDiaLoc) Then
                locDatas(locDiaLoc) = ""
                Exit Sub
            End If
        Next locDiaLoc
        For locDiaLoc = 0 To UBound(locDatas, 1)
            If Trim(locDatas(locDiaLoc)) = "" Then
                locDatas(locDiaLoc) = locData
                Exit Sub
            End If
        Next locDiaLoc
        ReDim Preserve locDatas(UBound(locDatas, 1) + 1)
        locDatas(UBound(locDatas, 1)) = locData
    End Sub

    ' FINALIDADE: Distribui os objetos na tela
    '    PARÂMETROS:
    '    pTabOpcao(): vetor com os controles a serem legendados
    Private Sub ColocaObjetos(ByVal pTabOpcao() As Object)
        ' Lays the given controls out in one row: all take the first control's top, width and
        ' height, and each starts one first-control width to the right of the previous. Example:
        ' first at Left 60 with width w, the third lands at 60 + 2w.
        Dim locDiaLoc As Short
        Dim locAltura As Short
        Dim locLargura As Short
        Dim locLeft As Short
        Dim locTop As Short

        For locDiaLoc = 0 To UBound(pTabOpcao)
            If locDiaLoc = 0 Then
                locLeft = pTabOpcao(locDiaLoc).Left
                locTop = pTabOpcao(locDiaLoc).Top
                locAltura = pTabOpcao(locDiaLoc).Height
                locLargura = pTabOpcao(locDiaLoc).Width
            Else
                locLeft = locLeft + pTabOpcao(0).Width
            End If

            PosicionaObjeto(pTabOpcao(locDiaLoc), locTop, locLeft, locLargura, locAltura)
        Next locDiaLoc
    End Sub

    ' FINALIDADE: Desenha as linhas verticais e horizontais do calendário
    '    PARÂMETROS;
    '    pIndice - mês de que se quer desenhar as linhas;
    Private Sub DesenhaLinhas(ByVal pIndice As Integer)
        Dim Lin As Object = Nothing
        Dim Col As Object = Nothing

        ' Rescales the picture to 7 by 6 units so each day cell is exactly one unit square;
        ' MarcaDia, PoeNum and the mouse position all rely on this.
        picFig.Item(pIndice).Scale(0, 0, 7, 6)
        picFig.Item(pIndice).DrawMode = VBRUN.DrawModeConstants.vbXorPen

        ' Vertical lines at x = 1 to 6 split the seven weekday columns; the next loop draws
        ' horizontal lines at y = 1 to 5 for six week rows.
        For Lin = 1 To 6
            picFig.Item(pIndice).Line(VBRUN.GraphicsOptions.None, CSng(Lin), 0, CSng(Lin), 6, Nothing)
        Next Lin

        For Col = 1 To 5
            picFig.Item(pIndice).Line(VBRUN.GraphicsOptions.None, 0, CSng(Col), 7, CSng(Col), Nothing)
        Next Col
    End Sub

    ' FINALIDADE: preencher o calendário com dia da semana e data
    '    PARÂMETROS;
    '   pIndice - Parâmetro de controle de array
    Private Sub EncheCal(ByVal pIndice As Integer)
        ' Writes the day numbers into a month grid, with Sundays in red and every other day reset
        ' to black.
        Dim locIniMes As Integer
        Dim locUltDia As Integer
        Dim locPriDiaSem As Integer
        Dim locDiaLoc As Short

        locIniMes = VBLibrary.VB6Support.DateToDouble6(DateSerial(locNumAno, pIndice + 1, 1))
        ' Days in the month are the difference between the first of the next month and the first
        ' of this one; DateSerial rolls month 13 into January of the next year, so December works
        ' too. Example: February 2024 gives 29.
        locUltDia = VBLibrary.VB6Support.DateToDouble6(DateSerial(locNumAno, pIndice + 2, 1)) - locIniMes
        ' Offset of the first day with Sunday as column 1. Example: a month starting on Wednesday
        ' (weekday 4) gives offset 3, so day 1 goes in cell 4 and day 5 in cell 8, the first cell
        ' of row 2.
        locPriDiaSem = VBLibrary.VB6Support.Weekday6(VBLibrary.VB6Support.DoubleToDate6(locIniMes), 1) - 1

        For locDiaLoc = 1 To locUltDia
            If VBLibrary.VB6Support.Weekday6(DateSerial(locNumAno, pIndice + 1, locDiaLoc), 1) = 1 Then
                picFig.Item(pIndice).ForeColor = System.Drawing.Color.Red
            End If
            PoeNum(CShort(locDiaLoc + locPriDiaSem), locDiaLoc, pIndice)
            picFig.Item(pIndice).ForeColor = VBLibrary.VB6Support.FromOleColor6(0)
        Next locDiaLoc
    End Sub

    ' FINALIDADE: determinar as ações tomadas no momento da abertura do form de Feriado
    Private Sub Form_Load() Handles MyBase.Load
        subPoeHelpContexIdObjetos(Me)
        supTornaLabelTransparente(Me)

        locLimite = 366

        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        locPrimeiraVez = True

        ' coloca objetos lbl que identificam o mês;
        Dim TabObjeto() As Object
        Dim locIndice As Short

        ' Month labels go in two rows of six, the first at top 1240 and the second at 3235; each
        ' row's first label is placed here and ColocaObjetos spaces the rest.
        For locIndice = 0 To 5
            If locIndice = 0 Then
                ReDim TabObjeto(0)
                lblnmMesDia.Item(locIndice).Top = 1240
                lblnmMesDia.Item(locIndice).Left = 60
            Else
                ReDim Preserve TabObjeto(UBound(TabObjeto) + 1)
            End If
            TabObjeto(locIndice) = lblnmMesDia.Item(locIndice)
        Next
        ColocaObjetos(TabObjeto)
        For locIndice = 6 To 11
            If locIndice = 6 Then
                ReDim TabObjeto(0)
                lblnmMesDia.Item(locIndice).Top = 3235
                lblnmMesDia.Item(locIndice).Left = 60
            Else
                ReDim Preserve TabObjeto(UBound(TabObjeto) + 1)
            End If
            TabObjeto(locIndice - 6) = lblnmMesDia.Item(locIndice)
        Next
        ColocaObjetos(TabObjeto)

        ' coloca objetos PicFig que serão quadros de dia;
        For locIndice = 0 To 5
            If locIndice = 0 Then
                ReDim TabObjeto(0)
                picFig.Item(locIndice).Top = 1650
                picFig.Item(locIndice).Left = 60
            Else
                ReDim Preserve TabObjeto(UBound(TabObjeto) + 1)
            End If
            TabObjeto(locIndice) = picFig.Item(locIndice)
        Next
        ColocaObjetos(TabObjeto)
        For locIndice = 6 To 11
            If locIndice = 6 Then
                ReDim TabObjeto(0)
                picFig.Item(locIndice).Top = 3645
                picFig.Item(locIndice).Left = 60
            Else
                ReDim Preserve TabObjeto(UBound(TabObjeto) + 1)
            End If
            TabObjeto(locIndice - 6) = picFig.Item(locIndice)
        Next
        ColocaObjetos(TabObjeto)

        ' Starts with one empty slot so that UBound and the loops over locDatas have an element to
        ' work on.
        ReDim locDatas(0)

        mskAno.Text = Year(Now)

        MontaCalendario()
    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint
        If locPrimeiraVez Then
            locPrimeiraVez = False
            supLimpaForm(Me)
        End If
    End Sub

    ' FINALIDADE: Realizar a leitura dos feriados para o ano indicado
    Private Sub Leitura()
        ' Reads the stored holidays of the year in mskAno into locDatas, locks the year choice,
        ' and redraws the calendar.
        Dim RDOTipoFei As DAORecordset = Nothing

        ' Determina primeiro e último dias do mês//ano escolhido pelo usuário
        locDataInicio = fugRetornaPrimeiroDiadoMes(1, Val(mskAno.Text))
        locDataFim = fugRetornaUltimoDiadoMes(12, Val(mskAno.Text))

        Try


            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

            glbSQL = "Select * from Feriado where"
            glbSQL &= $" DtFeriado BETWEEN {locDataInicio.ToSqlComData} AND {locDataFim.ToSqlComData}"

            ' When the query can't be opened the method leaves without touching locDatas; Finally
            ' still closes the recordset if one was created.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, SULibrary.TipoRecordset.tpSnapShot, glbPlataforma, RDOTipoFei) Then
                Exit Sub
            End If

            'ODBC
            ReDim locDatas(0)
            If RDOTipoFei.RecordCount > 0 Then
                ' The loop reads before testing EOF, which the RecordCount check above allows;
                ' entries are appended from slot 1 on.
                Do
                    ReDim Preserve locDatas(UBound(locDatas, 1) + 1)
                    locDatas(UBound(locDatas, 1)) = RDOTipoFei("DtFeriado").Value
                    RDOTipoFei.MoveNext()
                    If RDOTipoFei.EOF Then
                        Exit Do
                    End If
                Loop

                ' Slot 0 stays empty, so an upper bound above zero means at least one holiday was
                ' read; only then is Exclui offered.
                If UBound(locDatas, 1) > 0 Then
                    sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
                End If
            End If

            ' Locking the year keeps locDataInicio and locDataFim matched to the shown calendar
            ' until Limpa unlocks it.
            mskAno.Enabled = False
            SpndtAno.Enabled = mskAno.Enabled
            MontaCalendario()

        Finally
            If RDOTipoFei IsNot Nothing Then
                RDOTipoFei.Close()
            End If
        End Try
    End Sub

    ' FINALIDADE: Pinta quadrinho do calendário referente a dia indicado.
    ' PARÂMETROS:
    '    pIndice   - parâmetro de controle de array;
    '    pDia - dia que será pintado
    Private Sub MarcaDia(ByVal pIndice As Integer, ByVal PDia As Short)
        ' Inverts the cell of one day. Because vbInvert flips the pixels, marking the same day
        ' twice restores it, which is how a second click unselects it.
        Dim locDiaSem As Object

        locDiaSem = VBLibrary.VB6Support.Weekday6(DateSerial(locNumAno, pIndice + 1, 1), 1)
        ' Cell index is the first day's weekday plus the day minus 1, the same numbering as
        ' EncheCal. Example: day 15 of a month starting on Wednesday gives cell 18, so column 4
        ' and row 3, and the box runs from (3,2) to (4,3).
        locDiaSem = CShort(locDiaSem + PDia) - 1
        Dim locCol = (locDiaSem - 1) Mod 7 + 1
        Dim locLin = (locDiaSem - 1) \ 7 + 1
        Dim locCrd1 = (locCol - 1) * picFig.Item(pIndice).ScaleWidth / 7
        Dim locCrd2 = (locLin - 1) * picFig.Item(pIndice).ScaleHeight / 6
        Dim locCrd3 = locCrd1 + picFig.Item(pIndice).ScaleWidth / 7
        Dim locCrd4 = locCrd2 + picFig.Item(pIndice).ScaleHeight / 6

        picFig.Item(pIndice).DrawMode = VBRUN.DrawModeConstants.vbInvert

        picFig.Item(pIndice).Line(VBRUN.GraphicsOptions.BoxFilled, CSng(locCrd1), CSng(locCrd2), CSng(locCrd3), CSng(locCrd4), QBColor(15))
    End Sub

    ' FINALIDADE: Realizar montagem do calendário
    Private Sub MontaCalendario()
        Dim locNumMes As Short
        locMontandoCalendario = True

        ' The year is taken by parsing a January 1 string built from the field, so locNumAno ends
        ' up as the year in mskAno.
        locDataCalendario = "01/01/" & Val(mskAno.Text)

        locNumAno = Year(locDataCalendario)
        ' All grids are cleared and lined before any numbers are written; DoEvents between months
        ' keeps the form responsive during the redraw.
        For locNumMes = 0 To 11
            picFig.Item(locNumMes).Cls()
            DesenhaLinhas(locNumMes)
            VBLibrary.VB6Methods.DoEvents6()
        Next locNumMes
        For locNumMes = 0 To 11
            EncheCal(locNumMes)
            VBLibrary.VB6Methods.DoEvents6()
        Next locNumMes

        ' Pintar feriados já selecionados
        For locNumMes = 0 To UBound(locDatas, 1)
            If Trim(locDatas(locNumMes)) <> "" Then
                If Year(locDatas(locNumMes)) = locNumAno Then
                    MarcaDia(Month(locDatas(locNumMes)) - 1, CShort(VBLibrary.VB6Methods.Format6(locDatas(locNumMes), "dd", 0, 0)))
                    VBLibrary.VB6Methods.DoEvents6()
                End If
            End If
        Next locNumMes
        locMontandoCalendario = False
    End Sub

    ' FINALIDADE: Retroceder um ano
    Private Sub mskAno_ButtonClick() Handles mskAno.ButtonClick
        ' Steps the year back by one and reloads it, refusing to go to 1964 or below.
        If supCampoPreenchido(mskAno) Then

            If Val(mskAno.Text) <= 1964 Then
                supSMsgBox("M2136 - Ano não pode ser inferior a 1964.", VBRUN.vbMsgBoxStyle.vbInformation + VBRUN.vbMsgBoxStyle.vbOKOnly)
            Else
                mskAno.Text = mskAno.Text - 1
                Leitura()
            End If
        End If
    End Sub

    Private Sub mskAno_Enter() Handles mskAno.Enter
        ' An unfilled mask or an empty field is replaced by the current year when focus arrives.
        If mskAno.Text = "____" Then
            mskAno.Text = Year(Now)
        ElseIf mskAno.Text = "" Then
            mskAno.Text = Year(Now)
        End If
    End Sub

    ' FINALIDADE: Validar o ano indicado
    Private Sub mskAno_Leave() Handles mskAno.Leave
        ' Years outside 1964 to 2050 are clamped and focus returns to the field; a valid year is
        ' read and focus moves to the button bar.
        If supValidaCampo(Me.mskAno) Then
            If supCampoPreenchido(mskAno) Then
                If Val(mskAno.Text) < 1964 Then
                    supSMsgBox("M2136 - Ano não pode ser inferior a 1964.", VBRUN.vbMsgBoxStyle.vbInformation + VBRUN.vbMsgBoxStyle.vbOKOnly)
                    mskAno.Text = "1964"
                    supVoltaCampo(mskAno)
                ElseIf Val(mskAno.Text) > 2050 Then
                    supSMsgBox("M2137 - Ano não pode ser superior a 2050.", VBRUN.vbMsgBoxStyle.vbInformation + VBRUN.vbMsgBoxStyle.vbOKOnly)
                    mskAno.Text = "2050"
                    supVoltaCampo(mskAno)
                Else
                    Leitura()
                    supVoltaCampo(sbbButtonBar)
                End If
            End If
        End If
    End Sub

    Private Sub picFig_Click(ByRef Index As Short)
        Dim locDia As Integer
        Dim locLinha As Integer
        Dim locQuadrado As Short
        Dim locDtCalendario As Date
        Dim locUltDiadoMes As Short
        Dim locV1diaMes As Short
        Dim locV2DiaMes As Short
        Dim locData As String
        Dim locCont1 As Short
        Dim locCont As Short = 9999

        VBLibrary.VB6Methods.DoEvents6()

        If locMontandoCalendario = 0 Then
            locData = ""
            If locLimite = 0 Then Beep() : Exit Sub
            ' Turns the last mouse position into a 1-based column and row, then a cell index.
            ' Example: in a month starting on Wednesday (weekday 4), x = 5.1 and y = 2.7 give
            ' column 6, row 3, cell 20, day 17; x = 2.3 and y = 0.5 give cell 3, which is before
            ' day 1 and beeps.
            locDia = Int(locMouseX) + 1
            locLinha = Int(locMouseY) + 1
            locQuadrado = locDia + (locLinha - 1) * 7
            locDtCalendario = DateSerial(locNumAno, Index + 1, 1)
            locUltDiadoMes = VBLibrary.VB6Support.DateToDouble6(DateSerial(locNumAno, Index + 2, 1)) - VBLibrary.VB6Support.DateToDouble6(locDtCalendario)
            locV1diaMes = VBLibrary.VB6Support.Weekday6(locDtCalendario, 1)
            locV2DiaMes = locQuadrado - locV1diaMes + 1

            If locQuadrado < locV1diaMes Then Beep() : Exit Sub
            If locQuadrado - locV1diaMes + 1 > locUltDiadoMes Then Beep() : Exit Sub

            locNumDia = locV2DiaMes
            locData = VBLibrary.VB6Methods.Format6(locNumDia, "00", 0, 0) & "/" & VBLibrary.VB6Methods.Format6(Index + 1, "00", 0, 0) & "/" & VBLibrary.VB6Methods.Format6(locNumAno, "0000", 0, 0)
            ' locCont stays 9999 when the list has no entries or when the clicked date is already
            ' selected; in both cases the limit check is skipped, so unselecting is never blocked.
            For locCont1 = 0 To UBound(locDatas, 1)
                If Trim(locDatas(locCont1)) <> "" Then
                    locCont = 0
                    Exit For
                End If
            Next locCont1
            For locCont1 = 0 To UBound(locDatas, 1)
                If locData = locDatas(locCont1) Then
                    locCont = 9999
                    Exit For
                End If
            Next locCont1
            If locCont <> 9999 Then
                locCont = 0
                ' For a new date, counts the non-blank entries and refuses the click once the
                ' limit is reached.
                For locCont1 = 0 To UBound(locDatas, 1)
                    If Trim(locDatas(locCont1)) <> "" Then locCont = locCont + 1
                Next locCont1
                If locCont >= locLimite Then Beep() : Exit Sub
            End If
            ' Screen and array are toggled together; doing only one would leave the inverted cell
            ' out of step with what Grava saves.
            MarcaDia(Index, locNumDia)
            ' The year passed here is taken from the field's text, not from locNumAno.
            AtualizaArray(locNumDia, Index + 1, mskAno.Text)
        End If
    End Sub

    Private Sub picFig_MouseMove(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
        ' Kept for picFig_Click, which receives no coordinates of its own.
        locMouseX = x
        locMouseY = y
    End Sub

    ' FINALIDADE: Editar o quadrado no qual será editado dia
    Private Sub PoeNum(ByVal pQuadrado As Short, ByVal pNum As Short, ByVal pIndice As Integer)
        Dim locNumStr As String
        Dim locXC As Short
        Dim locYC As Short

        ' Centres the number in its cell: the cell centre is (column - 0.5, row - 0.5), and half
        ' the text's width and height are subtracted.
        locNumStr = LTrim(VBLibrary.VB6Methods.Str6(pNum))
        locXC = (pQuadrado - 1) Mod 7 + 1
        locYC = (pQuadrado - 1) \ 7 + 1
        picFig.Item(pIndice).CurrentX = locXC - 0.5 - picFig.Item(pIndice).TextWidth(locNumStr) / 2
        picFig.Item(pIndice).CurrentY = locYC - 0.5 - picFig.Item(pIndice).TextHeight(locNumStr) / 2
        picFig.Item(pIndice).PrintLine(locNumStr)
    End Sub

    ' FINALIDADE: Ajustar o tamanho dos objetos;
    Private Sub PosicionaObjeto(ByVal pObjeto As Object, ByVal pVlTop As Short, ByVal pVlLeft As Short, ByVal pVlWidth As Short, ByVal pVlHeight As Short)
        ' Late-bound, so any control with these four properties can be placed.
        pObjeto.Top = pVlTop
        pObjeto.Left = pVlLeft
        pObjeto.Width = pVlWidth
        pObjeto.Height = pVlHeight
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Try

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Deletes every holiday in the range read last; confirmation and authorization must
            ' pass before the transaction starts, and an early exit still restores the mouse
            ' pointer through Finally.
            If Not supConfirmaExclusao() Then Exit Sub
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

            sugBeginTrans()

            If Not supExecutaSQL(
                $"DELETE FROM Feriado WHERE DtFeriado BETWEEN {locDataInicio.ToSqlComData} AND {locDataFim.ToSqlComData}",
                128, glbDataBaseCPODBC) Then

                TratamentoExcecoes.sugRepassaMensagemExcecaoBD(glbMensagemErroODBC)
            End If

            sugCommitTrans()

            supLimpaForm(Me)
        Catch ex As Exception
            sugRollback()

            sugTrataMensagensSistema(ex)

        Finally
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Try

            If Not supCampoPreenchido(mskAno) Then
                Exit Sub
            End If

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

            sugBeginTrans()

            ' Saving replaces the whole year: its rows are removed and then each non-blank entry
            ' is inserted, all in one transaction that is rolled back on an exception.
            If Not supExecutaSQL(
                $"DELETE FROM Feriado WHERE DtFeriado BETWEEN {locDataInicio.ToSqlComData} AND {locDataFim.ToSqlComData}",
                128, glbDataBaseCPODBC) Then

                TratamentoExcecoes.sugRepassaMensagemExcecaoBD(glbMensagemErroODBC)
            End If

            For lLaco As Integer = 0 To UBound(locDatas)
                If Not String.IsNullOrWhiteSpace(locDatas(lLaco)) Then
                    If Not supExecutaSQL("INSERT INTO Feriado (" &
                        "DtFeriado) " &
                        "VALUES (" &
                        $"{CDate(Mid(locDatas(lLaco), 1, 10)).ToSqlComData}" &
                        ")",
                        128, glbDataBaseCPODBC) Then
                        TratamentoExcecoes.sugRepassaMensagemExcecaoBD(glbMensagemErroODBC)
                    End If

                End If
            Next

            sugCommitTrans()

            supLimpaForm(Me)
        Catch ex As Exception
            sugRollback()

            sugTrataMensagensSistema(ex)

        Finally
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        ' Resets to the year of glbDtMovimento, unlocks the year choice, withdraws save and
        ' delete, and draws an empty calendar.
        mskAno.Text = Year(glbDtMovimento)
        mskAno.Enabled = True
        SpndtAno.Enabled = mskAno.Enabled
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False
        ReDim locDatas(0)
        MontaCalendario()
        supVoltaCampo(mskAno)
    End Sub

    Private Sub SpndtAno_DownClick() Handles SpndtAno.DownClick
        ' The spinner keeps the year within 1964 to 2050 and gives focus back to the field; it is
        ' disabled once a year has been read.
        If Val(mskAno.Text) > 1964 Then
            mskAno.Text = Val(mskAno.Text) - 1
            supVoltaCampo(mskAno)
        End If
    End Sub

    Private Sub SpndtAno_UpClick() Handles SpndtAno.UpClick
        If Val(mskAno.Text) < 2050 Then
            mskAno.Text = Val(mskAno.Text) + 1
            supVoltaCampo(mskAno)
        End If
    End Sub
End Class
