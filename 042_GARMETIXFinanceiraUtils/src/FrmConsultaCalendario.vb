' Shows a modal month calendar drawn on Fig(0) and returns the date the user picks.
' MostrarCalendario sets the starting date, shows the form modally and, once it unloads, returns
' glfDataSelecionada, which only a double click or Enter fills. Form_Load and MovimentaMes share
' one redraw sequence: caption, the NumDia/NumMes/NumAno cache, grid lines, day numbers, then the
' highlight. Fig(0) is scaled to a 7 by 6 grid with one unit per cell, so mouse positions, cell
' numbers and drawing coordinates all use the same units. The highlight is drawn in XOR mode, so
' the old day must be marked again to erase it before NumDia changes.
Partial Friend Class FrmConsultaCalendario
    Inherits SUControls.SUForm


    ''' <summary>
    ''' Cache of the displayed year, month and highlighted day, read by EncheCal, MarcaDia and
    ''' Fig_Click instead of locDataCalendario.
    ''' </summary>
    Dim NumAno As Short
    Dim NumMes As Short
    Dim NumDia As Short
    ''' <summary>
    ''' Untyped, so Object; holds the last pointer position over Fig(0) in grid units, because the
    ''' click event carries no coordinates.
    ''' </summary>
    Dim MouseX, MouseY
    Dim locDataCalendario As Date
    ''' <summary>
    ''' Result returned by MostrarCalendario; left at the default Date value when the form closes
    ''' without a confirmed choice.
    ''' </summary>
    Dim glfDataSelecionada As Date

    ''' <summary>
    ''' DateAdd clamps the day when the target month is shorter, so 31 January plus one month gives
    ''' the last day of February; that is why NumDia is re-read from the result.
    ''' </summary>
    Private Sub MovimentaMes(ByVal parNumMeses As Short)

        'Move a data do calendário
        locDataCalendario = DateAdd("m", parNumMeses, locDataCalendario)

        'Apaga o dia selecionado
        MarcaDia(NumDia)

        lblMesAno.Caption = DescricaoMesAno()
        NumDia = Day(locDataCalendario)
        NumMes = Month(locDataCalendario)
        NumAno = Year(locDataCalendario)
        ' Cls wipes grid, numbers and highlight, so the redraw below starts from a blank surface.
        Fig(0).Cls()
        DesenhaLinhas()
        EncheCal()
        MarcaDia(Format(locDataCalendario, "dd"))

        SULibrary.modSULIB.supVoltaCampo(Fig(0))

    End Sub


    Private Sub cmdAnterior_Click() Handles cmdAnterior.Click

        MovimentaMes(-1)

    End Sub

    Private Sub cmdProximo_Click() Handles cmdProximo.Click

        MovimentaMes(1)

    End Sub

    Private Function DescricaoMesAno() As String

        ' Builds the Portuguese month name plus year, e.g. "Março 2024", for the caption.
        Select Case Month(locDataCalendario)
            Case 1
                DescricaoMesAno = "Janeiro " & Year(locDataCalendario)
            Case 2
                DescricaoMesAno = "Fevereiro " & Year(locDataCalendario)
            Case 3
                DescricaoMesAno = "Março " & Year(locDataCalendario)
            Case 4
                DescricaoMesAno = "Abril " & Year(locDataCalendario)
            Case 5
                DescricaoMesAno = "Maio " & Year(locDataCalendario)
            Case 6
                DescricaoMesAno = "Junho " & Year(locDataCalendario)
            Case 7
                DescricaoMesAno = "Julho " & Year(locDataCalendario)
            Case 8
                DescricaoMesAno = "Agosto " & Year(locDataCalendario)
            Case 9
                DescricaoMesAno = "Setembro " & Year(locDataCalendario)
            Case 10
                DescricaoMesAno = "Outubro " & Year(locDataCalendario)
            Case 11
                DescricaoMesAno = "Novembro " & Year(locDataCalendario)
            Case 12
                DescricaoMesAno = "Dezembro " & Year(locDataCalendario)
            Case Else
                DescricaoMesAno = ""
        End Select
    End Function

    Private Sub DesenhaLinhas()
        Dim i As Byte

        ' Seven columns by six rows, one unit per cell, enough for any month, since 31 days after
        ' a six-cell offset still fit in 42 cells.
        Fig(0).Scale({0, 0, 7, 6})
        ' MarcaDia leaves the pen in XOR mode, so copy mode is restored before the lines are
        ' drawn.
        Fig(0).DrawMode = VBLibrary.VBRUN.DrawModeConstants.VbCopyPen
        'paralelas ao eixo X
        For i = 1 To 6
            Fig(0).Line(VBLibrary.VBRUN.GraphicsOptions.None, i, 0, i, 6)
        Next
        'paralelas ao eixo Y
        For i = 1 To 5
            Fig(0).Line(VBLibrary.VBRUN.GraphicsOptions.None, 0, i, 7, i)
        Next

    End Sub

    Private Sub EncheCal()
        Dim ao As Short

        Dim lonHojeUnico As Date
        'Trabalhamos com datas únicas
        lonHojeUnico = DateSerial(NumAno, NumMes, 1)
        'Para saber quantos dias têm o mês, subtraimos a diferença entre
        'a data de hoje e a data única a este mês e a data de hoje e a data
        'única do próximo mês
        Dim lonDiferencaEntreHojeEHoje As Short
        ' Days in the month as the serial difference between day 1 of the next month and day 1 of
        ' this one, e.g. 1 March 2024 minus 1 February 2024 gives 29; month 13 rolls into January
        ' of the next year.
        lonDiferencaEntreHojeEHoje = VBLibrary.VB6Support.DateToDouble6(DateSerial(NumAno, NumMes + 1, 1)) - VBLibrary.VB6Support.DateToDouble6(lonHojeUnico)
        'Posicionamos a data única
        'Pegamos a data do dia 1
        Dim lonDiferencaEntreDataDeHojeEDataAtual As Short
        ' Zero-based offset of day 1 with Sunday first, e.g. a Thursday (weekday 5) gives 4, so
        ' day 1 lands in cell 5.
        lonDiferencaEntreDataDeHojeEDataAtual = VBLibrary.VB6Support.Weekday6(lonHojeUnico, Microsoft.VisualBasic.FirstDayOfWeek.Sunday) - 1

        For ao = 1 To lonDiferencaEntreHojeEHoje
            If VBLibrary.VB6Support.Weekday6(DateSerial(NumAno, NumMes, ao), Microsoft.VisualBasic.FirstDayOfWeek.Sunday) = vbSunday Then
                Fig(0).ForeColor = Color.Red
            End If
            PoeNum((ao + lonDiferencaEntreDataDeHojeEDataAtual), ao)
            ' Resets the colour to black after each number so only Sundays stay red.
            Fig(0).ForeColor = VBLibrary.VB6Support.FromOleColor6(&H0)
        Next

    End Sub

    Private Sub Fig_Click(ByRef Index As Short)

        Dim lfNumeroDaColuna As Short
        Dim lfNumeroDaLinha As Short
        Dim lfNumeroDoQuadrado As Short
        Dim lfNumeroDoDia As Short
        'Pegamos a coordenada X e só a parte Inteira (número da coluna)
        lfNumeroDaColuna = Int(MouseX) + 1
        'Agora pegamos a coordenada Y e a parte inteira (número da linha)
        lfNumeroDaLinha = Int(MouseY) + 1
        ' Cell number from the grid position, e.g. x 2.3 and y 1.7 give column 3, row 2, cell 10.
        lfNumeroDoQuadrado = lfNumeroDaColuna + ((lfNumeroDaLinha - 1) * 7)

        Dim lonHojeUnico As Date
        lonHojeUnico = DateSerial(NumAno, NumMes, 1)
        Dim lonHojeUnicoMaisUm As Date
        lonHojeUnicoMaisUm = DateSerial(NumAno, NumMes + 1, 1)
        Dim lonNumeroDoDiaEscolhido As Date
        lonNumeroDoDiaEscolhido = VBLibrary.VB6Support.DoubleToDate6(VBLibrary.VB6Support.DateToDouble6(lonHojeUnicoMaisUm) - VBLibrary.VB6Support.DateToDouble6(lonHojeUnico))
        Dim lonDiferencaEntreDataDeHojeEDataAtual As Short
        lonDiferencaEntreDataDeHojeEDataAtual = VBLibrary.VB6Support.Weekday6(lonHojeUnico, Microsoft.VisualBasic.FirstDayOfWeek.Sunday)
        ' With day 1 on a Wednesday (weekday 4), cell 10 maps to day 10 - 4 + 1 = 7.
        lfNumeroDoDia = (lfNumeroDoQuadrado - lonDiferencaEntreDataDeHojeEDataAtual) + 1
        ' Cells before day 1 and cells past the last day only beep and leave the selection
        ' unchanged.
        If lfNumeroDoQuadrado < lonDiferencaEntreDataDeHojeEDataAtual Then
            Beep()
        ElseIf VBLibrary.VB6Support.DoubleToDate6((lfNumeroDoQuadrado - lonDiferencaEntreDataDeHojeEDataAtual) + 1) > lonNumeroDoDiaEscolhido Then
            Beep()
        Else
            ' Marking the old day again erases its XOR highlight before the new day is marked.
            MarcaDia(NumDia)
            NumDia = lfNumeroDoDia
            MarcaDia(NumDia)
            ' Rebuilds the date as text in dd/mm/yyyy from the chosen day and the current month
            ' and year.
            locDataCalendario = VBLibrary.VB6Methods.Format6(CStr(lfNumeroDoDia) & "/" & VBLibrary.VB6Methods.Format6(locDataCalendario, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
        End If

    End Sub

    Private Sub Fig_DblClick(ByRef Index As Short)

        ' Double click confirms the current date, including one set by the preceding click.
        glfDataSelecionada = locDataCalendario

        VBLibrary.VB6Methods.Unload6(Me)

    End Sub

    Private Sub Fig_KeyDown(ByRef Index As Short, ByRef KeyCode As Short, ByRef Shift As Short)

        ' Enter confirms like a double click; Escape closes without setting the result.
        If KeyCode = 13 Then
            glfDataSelecionada = locDataCalendario
            VBLibrary.VB6Methods.Unload6(Me)
        ElseIf KeyCode = Keys.Escape Then
            VBLibrary.VB6Methods.Unload6(Me)
        End If

    End Sub

    Private Sub Fig_MouseMove(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)

        MouseX = x
        MouseY = y

    End Sub

    Public Function MostrarCalendario(ByVal parDtInicial As Date) As Date

        ' Values before 1900 fall back to today's date, formatted to drop the time of day.
        If VBLibrary.VB6Methods.IsDate6(parDtInicial) AndAlso parDtInicial >= #1/1/1900# Then
            locDataCalendario = parDtInicial
        Else
            locDataCalendario = VBLibrary.VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0)
        End If

        glfDataSelecionada = Nothing

        ' Modal show blocks until the form unloads, so the next line reads the final selection.
        Call Show(1)

        MostrarCalendario = glfDataSelecionada

    End Function


    Private Sub Form_Load()
        Call SULibrary.modSULIB.supAtribuiPermissaoBotoes(Me)

        lblMesAno.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6None
        Me.Top = 3240
        ' Aligns the form's right edge with the right edge of the screen.
        Me.Left = VBLibrary.VB6Methods.Screen6.Width - Me.Width


        lblMesAno.Caption = DescricaoMesAno()
        NumDia = Day(locDataCalendario)
        NumMes = Month(locDataCalendario)
        NumAno = Year(locDataCalendario)

        DesenhaLinhas()

        EncheCal()

        ' The "dd" text is converted to the Short day parameter.
        MarcaDia(VBLibrary.VB6Methods.Format6(locDataCalendario, "dd", 0, 0))

    End Sub

    Private Sub MarcaDia(ByVal PDia As Short)
        Dim Quadrado As Short, Coluna As Short, Linha As Short, x1 As Short, y1 As Short, x2 As Short, y2 As Short

        ' Cell number of the day, e.g. day 1 on a Thursday (5) plus day 10 gives cell 14, column
        ' 7, row 2.
        Quadrado = VBLibrary.VB6Support.Weekday6(DateSerial(NumAno, NumMes, 1), Microsoft.VisualBasic.FirstDayOfWeek.Sunday) + PDia - 1
        Coluna = ((Quadrado - 1) Mod 7) + 1
        Linha = ((Quadrado - 1) \ 7) + 1
        x1 = (Coluna - 1) * Fig(0).ScaleWidth / 7
        y1 = (Linha - 1) * Fig(0).ScaleHeight / 6
        x2 = x1 + (Fig(0).ScaleWidth / 7)
        y2 = y1 + (Fig(0).ScaleHeight / 6)
        ' XOR with white inverts the cell, so a second call for the same day restores it.
        Fig(0).DrawMode = VBLibrary.VBRUN.DrawModeConstants.VbXorPen
        Fig(0).Line(VBLibrary.VBRUN.GraphicsOptions.BoxFilled, x1, y1, x2, y2, QBColor(15))

    End Sub

    Private Sub PoeNum(ByVal Quadrado As Short, ByVal Num As Short)
        Dim Txt As String
        Dim Coluna As Short, Linha As Short

        ' Converte o parâmetro "Num" em uma String e guarda na
        ' variável "Txt"

        ' Em vez de usar  Txt = Mid$(Str$(Num),2) usamos:
        Txt = LTrim(VBLibrary.VB6Methods.Str6(Num))
        Coluna = ((Quadrado - 1) Mod 7) + 1
        Linha = ((Quadrado - 1) \ 7) + 1
        ' Centres the text in its cell, whose middle is at column minus 0.5 and row minus 0.5 in
        ' grid units.
        Fig(0).CurrentX = CSng(Coluna - 0.5 - (Fig(0).TextWidth(Txt) / 2))
        Fig(0).CurrentY = CSng(Linha - 0.5 - (Fig(0).TextHeight(Txt) / 2))

        Fig(0).PrintLine(Txt)

    End Sub

End Class
