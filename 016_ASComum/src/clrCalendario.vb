' Shows a month calendar in a picture box, lets the user pick a day, and returns it as the chosen
' date. Form_Load takes the reference date (or today) and fills the year, month and day fields. It
' then draws the grid (DesenhaLinhas), writes the day numbers (EncheCal) and highlights the
' current day (MarcaDia). The month buttons and clicks change the date and redraw. Enter or a
' double-click copies the date to DtRetorno and unloads the form, while Esc unloads it without a
' date.
Imports SULibrary
Imports SUControls
Imports VBLibrary


''' <summary>
''' Camada de apresentação que permite resgatar uma data a partir de um calendário.
''' </summary>
Public Class clrCalendario
    Inherits SUControlador

    ''' <summary>
    ''' Year, month and selected day of the month on screen, copied from LocDtCalendario; every
    ''' drawing helper reads these instead of the date itself.
    ''' </summary>
    Private NumAno As Short
    Private NumMes As Short
    Private NumDia As Short
    ''' <summary>
    ''' Last pointer position in grid units, stored by Fig0_MouseMove because Fig0_Click receives no
    ''' coordinates.
    ''' </summary>
    Private MouseX As Single
    Private MouseY As Single
    ''' <summary>
    ''' Selected date, kept as dd/mm/yyyy text after each change.
    ''' </summary>
    Private LocDtCalendario
    Private LocDtReferencia
    ''' <summary>
    ''' Cleared on load and replaced only by Enter or double-click, so an empty value means the form
    ''' closed without a choice.
    ''' </summary>
    Private LocDtRetorno

    ''' <summary>
    ''' Must be set before Form_Load runs; a value that is not a date makes the calendar open on
    ''' today.
    ''' </summary>
    Public WriteOnly Property DtReferencia()
        'Data que será utilizada para posicionar inicialmente
        'o calendário sobre um determinado ano e mês
        Set(ByVal Value)
            LocDtReferencia = Value
        End Set
    End Property

    Public ReadOnly Property DtRetorno()
        'Data selecionada no calendário
        Get
            DtRetorno = LocDtRetorno
        End Get
    End Property

    Public Sub cmdAnterior_Click()
        Dim picCalendario As SUPictureBox

        ' DateAdd with "m" clamps to the end of a shorter month, so 31/03 becomes the last day of
        ' February.
        LocDtCalendario = VB6VariantMethods.DateAdd6("m", -1, LocDtCalendario)
        LocDtCalendario = VB6Methods.Format6(LocDtCalendario, "dd/mm/yyyy", 0, 0)
        ' Runs while NumDia, NumMes and NumAno still hold the old values, so it toggles off the
        ' old highlight.
        MarcaDia(NumDia)
        lblMesAno.Caption = DescricaoMesAno()
        NumDia = Day(LocDtCalendario)
        NumMes = Month(LocDtCalendario)
        NumAno = Year(LocDtCalendario)
        ' Clearing the picture erases the old grid and numbers, so everything is redrawn below.
        picCalendario = TryCast(Fig0, SUPictureBox)
        If picCalendario IsNot Nothing Then
            picCalendario.Cls()
        End If
        DesenhaLinhas()
        VB6Methods.DoEvents6()
        EncheCal()
        VB6Methods.DoEvents6()
        MarcaDia(VB6Methods.Format6(LocDtCalendario, "dd", 0, 0))
        supVoltaCampo(Fig0)
    End Sub

    Public Sub cmdProximo_Click()
        Dim picCalendario As SUPictureBox

        ' Same sequence as cmdAnterior_Click, one month forward.
        LocDtCalendario = VB6VariantMethods.DateAdd6("m", 1, LocDtCalendario)
        LocDtCalendario = VB6Methods.Format6(LocDtCalendario, "dd/mm/yyyy", 0, 0)
        MarcaDia(NumDia)
        lblMesAno.Caption = DescricaoMesAno()
        NumDia = Day(LocDtCalendario)
        NumMes = Month(LocDtCalendario)
        NumAno = Year(LocDtCalendario)
        picCalendario = TryCast(Fig0, SUPictureBox)
        If picCalendario IsNot Nothing Then
            picCalendario.Cls()
        End If
        DesenhaLinhas()
        VB6Methods.DoEvents6()
        EncheCal()
        VB6Methods.DoEvents6()
        MarcaDia(VB6Methods.Format6(LocDtCalendario, "dd", 0, 0))
        supVoltaCampo(Fig0)
    End Sub

    ''' <summary>
    ''' Reads LocDtCalendario, so callers update that date before refreshing the label.
    ''' </summary>
    Private Function DescricaoMesAno() As String
        Dim LocMes As Short
        Dim LocAno As Short

        LocMes = Month(LocDtCalendario)
        LocAno = Year(LocDtCalendario)

        Select Case LocMes
            Case 1
                DescricaoMesAno = "Janeiro " & LocAno
            Case 2
                DescricaoMesAno = "Fevereiro " & LocAno
            Case 3
                DescricaoMesAno = "Março " & LocAno
            Case 4
                DescricaoMesAno = "Abril " & LocAno
            Case 5
                DescricaoMesAno = "Maio " & LocAno
            Case 6
                DescricaoMesAno = "Junho " & LocAno
            Case 7
                DescricaoMesAno = "Julho " & LocAno
            Case 8
                DescricaoMesAno = "Agosto " & LocAno
            Case 9
                DescricaoMesAno = "Setembro " & LocAno
            Case 10
                DescricaoMesAno = "Outubro " & LocAno
            Case 11
                DescricaoMesAno = "Novembro " & LocAno
            Case 12
                DescricaoMesAno = "Dezembro " & LocAno
        End Select
    End Function

    Private Sub DesenhaLinhas()
        Dim picCalendario As SUPictureBox = TryCast(Fig0, SUPictureBox)
        Dim X As Short
        Dim Y As Short

        If picCalendario IsNot Nothing Then
            ' A 7 by 6 scale makes each cell one unit square, which the mouse, number and
            ' highlight arithmetic all rely on.
            picCalendario.Scale((0), (0), (7), (6))
            picCalendario.DrawMode = 13
            ' Six inner vertical lines separate seven weekday columns; the loop below draws five
            ' horizontal lines for six week rows.
            For X = 1 To 6
                picCalendario.Line((0), (X), (0), (X), (6), Nothing)
            Next
            For Y = 1 To 5
                picCalendario.Line((0), (0), (Y), (7), (Y), Nothing)
            Next
        End If
    End Sub

    Private Sub EncheCal()
        Dim picCalendario As SUPictureBox = TryCast(Fig0, SUPictureBox)
        Dim UltDiaAno As Short
        Dim Padicao As Short
        Dim X As Short
        Dim DtIn As Date

        If picCalendario IsNot Nothing Then
            'Obtem uma data com o primeiro dia do mês e do ano selecionados
            DtIn = DateSerial(NumAno, NumMes, 1)
            'Obtem a quantidade de dias em um mês desconhecido
            UltDiaAno = VB6Support.DateToDouble6(DateSerial(NumAno, NumMes + 1, 1)) - VB6Support.DateToDouble6(DtIn)
            'Obtem a quantidade de dias ausentes na primeira semana
            Padicao = (VB6Support.Weekday6(DtIn, 1) - 1)
            For X = 1 To UltDiaAno
                ' Sundays are printed in red, and the colour is reset to black after each number.
                If VB6Support.Weekday6(DateSerial(NumAno, NumMes, X), 1) = 1 Then
                    picCalendario.ForeColor = Drawing.Color.Red
                End If
                PoeNum(X + Padicao, X)
                picCalendario.ForeColor = VB6Support.FromOleColor6(0)
            Next
        End If
    End Sub

    Public Sub Fig0_Click()
        Dim DiaSemana, PosXDia, PosYDia, Quadrado As Short, UltimoDia As Date, NumDiasA As Short, dtFinal, DtInicial As Date

        'Calcula o quadrado onde foi feito o clique
        PosXDia = Int(MouseX) + 1
        PosYDia = Int(MouseY) + 1
        Quadrado = PosXDia + (PosYDia - 1) * 7
        DtInicial = DateSerial(NumAno, NumMes, 1)
        dtFinal = DateSerial(NumAno, NumMes + 1, 1)
        ' Holds the day count of the month as a date serial, so the check below compares serials,
        ' for example 9 against 31.
        UltimoDia = VB6Support.DoubleToDate6(VB6Support.DateToDouble6(dtFinal) - VB6Support.DateToDouble6(DtInicial))
        DiaSemana = VB6Support.Weekday6(DtInicial, 1)
        NumDiasA = Quadrado - DiaSemana + 1 'em que dia começa o mês
        ' Cells before the first day or after the last day only beep and leave the selection
        ' unchanged.
        If Quadrado < DiaSemana Then 'Se cair no dia antes, não somar
            Beep()
            Return
        ElseIf VB6Support.DoubleToDate6(Quadrado - DiaSemana + 1) > UltimoDia Then
            Beep()
            Return
        End If
        ' The first call toggles the old cell off and the second toggles the new one on; reversing
        ' them would leave both highlighted.
        MarcaDia(NumDia)
        NumDia = NumDiasA
        MarcaDia(NumDia)
        ' Rebuilds the date text from the new day and the current month and year.
        LocDtCalendario = VB6Methods.Format6(NumDiasA & "/" & VB6Methods.Format6(LocDtCalendario, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
    End Sub

    Public Sub Fig0_DblClick()
        'retorna a data selecionada no calendário
        LocDtRetorno = LocDtCalendario
        VB6Methods.Unload6(Form)
    End Sub

    Public Sub Fig0_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        ' 13 is Enter and returns the date; 27 is Esc and closes leaving DtRetorno empty.
        If KeyCode = 13 Then
            'retorna a data selecionada no calendário
            LocDtRetorno = LocDtCalendario
            VB6Methods.Unload6(Form)
        ElseIf KeyCode = 27 Then
            VB6Methods.Unload6(Form)
        End If
    End Sub

    Public Sub Fig0_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
        MouseX = x
        MouseY = y
    End Sub

    Public Sub Form_Load()

        If VB6Methods.IsDate6(LocDtReferencia) Then
            'Se foi passada uma data como parâmetro usa
            LocDtCalendario = LocDtReferencia
        Else
            'Se não pega a do sistema. 
            LocDtCalendario = VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0)
        End If
        LocDtRetorno = ""
        lblMesAno.Caption = DescricaoMesAno()
        NumDia = Day(LocDtCalendario)
        NumMes = Month(LocDtCalendario)
        NumAno = Year(LocDtCalendario)
        DesenhaLinhas()
        EncheCal()
        ' The "dd" text is converted to a Short for MarcaDia.
        MarcaDia(VB6Methods.Format6(LocDtCalendario, "dd", 0, 0))
    End Sub

    Private Sub MarcaDia(ByVal PDia As Short)
        'Marca o dia que está sendo selecionado
        Dim picCalendario As SUPictureBox = TryCast(Fig0, SUPictureBox)
        Dim DiaSemana As Short
        Dim X As Short
        Dim Y As Short
        Dim X1 As Short
        Dim Y1 As Short
        Dim X2 As Short
        Dim Y2 As Short

        If picCalendario IsNot Nothing Then
            ' Turns the day into its grid cell number with the same offset as EncheCal, for
            ' example day 9 with a Tuesday start gives cell 11.
            DiaSemana = (VB6Support.Weekday6(DateSerial(NumAno, NumMes, 1), 1) + PDia) - 1
            X = (((DiaSemana - 1) Mod 7) + 1)
            Y = (((DiaSemana - 1) \ 7) + 1)
            ' Cell bounds in scale units; with the 7 by 6 scale, each cell spans exactly one unit.
            X1 = ((X - 1) * picCalendario.ScaleWidth) / 7
            Y1 = ((Y - 1) * picCalendario.ScaleHeight) / 6
            X2 = X1 + picCalendario.ScaleWidth / 7
            Y2 = Y1 + picCalendario.ScaleHeight / 6
            ' DrawMode 7 is the XOR pen, so drawing the same box twice restores the cell, which is
            ' how the old highlight is removed.
            picCalendario.DrawMode = 7
            picCalendario.Line((8), (X1), (Y1), (X2), (Y2), (QBColor(15)))
        End If

    End Sub

    Private Sub PoeNum(ByVal Quadrado As Short, ByVal Num As Short)
        'Coloca uma string com o dia indicado na posição
        Dim picCalendario As SUPictureBox = TryCast(Fig0, SUPictureBox)
        Dim Texto As String
        Dim X As Short
        Dim Y As Short

        If picCalendario IsNot Nothing Then
            Texto = LTrim(VB6Methods.Str6(Num))
            ' Cell numbers run row by row: cell 11 is column 4, row 2.
            X = (((Quadrado - 1) Mod 7) + 1)
            Y = (((Quadrado - 1) \ 7) + 1)
            ' Centres the text inside the cell by offsetting half its width and height from the
            ' cell middle.
            picCalendario.CurrentX = (X - 0.5) - (picCalendario.TextWidth(Texto) / 2)
            picCalendario.CurrentY = (Y - 0.5) - (picCalendario.TextHeight(Texto) / 2)
            picCalendario.PrintLine(Texto)
        End If

    End Sub

    ''' <summary>
    ''' Passes the owning form to the base controller.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Controls of the calendar form; Fig0 must be an SUPictureBox, or every drawing step is
    ''' skipped.
    ''' </summary>
    Public Property cmdAnterior As SUControls.ISUCommandButton
    Public Property lblMesAno As SUControls.ISULabel
    Public Property Fig0 As SUControls.ISUPictureBox
    Public Property cmdProximo As SUControls.ISUCommandButton

End Class
