' A pop-up month calendar drawn on one picture box as a 7 by 6 grid of day cells. Form_Load takes
' its start date from glbDtCalendario, then resets that global to 1/1/1900, so the global keeps
' that value unless Enter or a double-click writes the chosen date back before the form unloads.
' NumDia, NumMes and NumAno must match the month currently drawn, because MarcaDia, EncheCal and
' Fig_Click all rebuild cell positions from them. The day highlight is drawn with an XOR pen, so
' the old mark must be drawn again to erase it before a new one is drawn.
Imports VBLibrary
Imports SULibrary

Public Class frmCalendario
    Dim NumAno As Short
    Dim NumMes As Short
    Dim NumDia As Short
    ''' <summary>
    ''' Last mouse position over the picture box, in its 7 by 6 scale units; Fig_Click reads it to
    ''' find the clicked cell.
    ''' </summary>
    Dim MouseX, MouseY
    Dim locDataCalendario As Date

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        Fig = New VB6ControlArray(Of SUControls.SUPictureBox)(New SUControls.SUPictureBox() {Fig_000})
        ObjectIsInitializing = False
    End Sub

    Private Sub MovimentaMes(parNumMeses As Short)
        ' DateAdd with "m" moves by whole months and keeps the day where it can, so 31 January
        ' plus one month lands on the last day of February.
        locDataCalendario = VB6VariantMethods.DateAdd6("m", parNumMeses, locDataCalendario)
        ' Drawing the old mark again with the XOR pen erases it while NumDia and the other fields
        ' still describe the old month.
        MarcaDia(NumDia)
        lblMesAno.Caption = DescricaoMesAno()
        NumDia = DateAndTime.Day(locDataCalendario)
        NumMes = DateAndTime.Month(locDataCalendario)
        NumAno = DateAndTime.Year(locDataCalendario)
        Fig(0).Cls()
        DesenhaLinhas()
        VB6Methods.DoEvents6()
        EncheCal()
        VB6Methods.DoEvents6()
        MarcaDia(CShort(VB6Methods.Format6(locDataCalendario, "dd", 0, 0)))
        supVoltaCampo(Fig(0))
    End Sub

    Private Sub cmdAnterior_Click() Handles cmdAnterior.Click
        MovimentaMes(-1)
    End Sub

    Private Sub cmdProximo_Click() Handles cmdProximo.Click
        MovimentaMes(1)
    End Sub

    Private Function DescricaoMesAno() As String
        Select Case DateAndTime.Month(locDataCalendario)
            Case 1
                DescricaoMesAno = "Janeiro " & DateAndTime.Year(locDataCalendario)
            Case 2
                DescricaoMesAno = "Fevereiro " & DateAndTime.Year(locDataCalendario)
            Case 3
                DescricaoMesAno = "Março " & DateAndTime.Year(locDataCalendario)
            Case 4
                DescricaoMesAno = "Abril " & DateAndTime.Year(locDataCalendario)
            Case 5
                DescricaoMesAno = "Maio " & DateAndTime.Year(locDataCalendario)
            Case 6
                DescricaoMesAno = "Junho " & DateAndTime.Year(locDataCalendario)
            Case 7
                DescricaoMesAno = "Julho " & DateAndTime.Year(locDataCalendario)
            Case 8
                DescricaoMesAno = "Agosto " & DateAndTime.Year(locDataCalendario)
            Case 9
                DescricaoMesAno = "Setembro " & DateAndTime.Year(locDataCalendario)
            Case 10
                DescricaoMesAno = "Outubro " & DateAndTime.Year(locDataCalendario)
            Case 11
                DescricaoMesAno = "Novembro " & DateAndTime.Year(locDataCalendario)
            Case 12
                DescricaoMesAno = "Dezembro " & DateAndTime.Year(locDataCalendario)
        End Select
    End Function

    Private Sub DesenhaLinhas()

        Dim I As Byte

        ' Sets user coordinates so each cell is exactly one unit square, with columns 0 to 7 and
        ' rows 0 to 6.
        Fig(0).Scale(New Single() {0, 0, 7, 6})

        Fig(0).DrawMode = VBRUN.DrawModeConstants.vbCopyPen

        For I = 1 To 6
            Fig(0).Line(CType(0, VBRUN.GraphicsOptions), I, 0, I, 6, Nothing)
        Next I

        For I = 1 To 5
            Fig(0).Line(CType(0, VBRUN.GraphicsOptions), 0, I, 7, I, Nothing)
        Next I

    End Sub

    Private Sub EncheCal()
        Dim DataRef, ProxData As Date
        Dim TotalDias, Pos As Short
        Dim I, DiaSemana As Short
        'Calcula em que posição do quadriculado deve começar o primeiro dia
        DataRef = DateAndTime.DateSerial(NumAno, NumMes, 1)
        ' DateSerial rolls month 13 into January of the next year, so December is handled too.
        ProxData = DateAndTime.DateSerial(NumAno, NumMes + 1, 1)
        ' The day count is the gap between the two serial dates, for example 29 for February in a
        ' leap year.
        TotalDias = VB6Support.DateToDouble6(ProxData) - VB6Support.DateToDouble6(DataRef)
        ' Weekday with first day 1 counts Sunday as 1, so a month starting on Wednesday gives Pos
        ' 3 and day 1 lands in cell 4.
        Pos = VB6Support.Weekday6(DataRef, 1) - 1

        For I = 1 To TotalDias
            DiaSemana = VB6Support.Weekday6(DateAndTime.DateSerial(NumAno, NumMes, I), 1)
            If DiaSemana = 1 Then
                Fig(0).ForeColor = Color.Red
            End If
            PoeNum(I + Pos, I)
            ' Resets the pen to black after a Sunday was drawn in red.
            Fig(0).ForeColor = VB6Support.FromOleColor6(0)
        Next I

    End Sub

    Private Sub Fig_Click(ByRef Index As Short)
        Dim X, Y As Short
        Dim Quadrado, Dia, Semana As Short
        Dim DataRef, ProxData, UltimoDia As Date

        X = Int(MouseX) + 1
        Y = Int(MouseY) + 1

        'Verifica Dia

        Quadrado = X + ((Y - 1) * 7)

        DataRef = DateAndTime.DateSerial(NumAno, NumMes, 1)
        ProxData = DateAndTime.DateSerial(NumAno, NumMes + 1, 1)
        UltimoDia = VB6Support.DoubleToDate6(VB6Support.DateToDouble6(ProxData) - VB6Support.DateToDouble6(DataRef))
        Semana = VB6Support.Weekday6(DataRef, 1)
        ' For example, with the 1st on a Wednesday (Semana 4), cell 10 gives day 7.
        Dia = (Quadrado - Semana) + 1
        If Quadrado < Semana Then
            Beep()
        ElseIf VB6Support.DoubleToDate6((Quadrado - Semana) + 1) > UltimoDia Then
            Beep()
        Else
            MarcaDia(NumDia)
            NumDia = Dia
            MarcaDia(NumDia)
            ' Rebuilds the selected date as dd/mm/yyyy text from the clicked day and the month and
            ' year currently shown.
            locDataCalendario = VB6Methods.Format6(Dia & "/" & VB6Methods.Format6(locDataCalendario, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
        End If

    End Sub


    Private Sub Fig_DblClick(ByRef Index As Short)
        ' A double-click follows a click, so locDataCalendario already holds the clicked day.
        glbDtCalendario = locDataCalendario
        VB6Methods.Unload6(Me)
    End Sub

    Private Sub Fig_KeyDown(ByRef Index As Short, ByRef KeyCode As Short, ByRef Shift As Short)
        ' KeyCode 13 is Enter, which accepts the date; 27 is Escape, which closes without writing
        ' the global.
        If KeyCode = 13 Then
            glbDtCalendario = locDataCalendario
            VB6Methods.Unload6(Me)
        ElseIf KeyCode = 27 Then
            VB6Methods.Unload6(Me)
        End If
    End Sub

    Private Sub Fig_MouseMove(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
        MouseX = x
        MouseY = y
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        supAtribuiPermissaoBotoes(Me)
        lblMesAno.BorderStyle = CType(0, VB6BorderStyleConstants)
        Top = glbTopCalendario
        Left = glbLeftCalendario
        ' Dates before 1900, such as the reset value left by an earlier use, fall back to today.
        If VB6Methods.IsDate6(glbDtCalendario) AndAlso glbDtCalendario >= #1/1/1900# Then
            locDataCalendario = glbDtCalendario
        Else
            locDataCalendario = VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0)
        End If
        glbDtCalendario = #1/1/1900#
        lblMesAno.Caption = DescricaoMesAno()
        NumDia = DateAndTime.Day(locDataCalendario)
        NumMes = DateAndTime.Month(locDataCalendario)
        NumAno = DateAndTime.Year(locDataCalendario)
        DesenhaLinhas()
        EncheCal()
        MarcaDia(CShort(VB6Methods.Format6(locDataCalendario, "dd", 0, 0)))
    End Sub

    Private Sub MarcaDia(ByVal PDia As Short)

        Dim Num, X, Y, pX, pY, Qx, Qy As Short

        ' Finds the day's cell. For example, if the 1st has weekday 4 and the day is 10, then Num
        ' is 13, which gives column 6 and row 2.
        Num = VB6Support.Weekday6(DateAndTime.DateSerial(NumAno, NumMes, 1), 1) + PDia - 1
        X = ((Num - 1) Mod 7) + 1
        Y = ((Num - 1) \ 7) + 1

        ' After the Scale call, ScaleWidth / 7 and ScaleHeight / 6 are each one unit, so pX and pY
        ' are the cell's top-left corner.
        pX = (X - 1) * Fig(0).ScaleWidth / 7
        pY = (Y - 1) * Fig(0).ScaleHeight / 6

        Qx = pX + Fig(0).ScaleWidth / 7
        Qy = pY + Fig(0).ScaleHeight / 6

        Fig(0).DrawMode = VBRUN.DrawModeConstants.vbXorPen

        ' With the XOR pen, drawing the same rectangle twice restores the original pixels.
        Fig(0).Line(CType(8, VBRUN.GraphicsOptions), pX, pY, Qx, Qy, QBColor(15))


    End Sub

    Private Sub PoeNum(ByVal Quadrado As Short, ByVal Num As Short)
        Dim Txt As String
        Dim X, Y As Short

        ' Str puts a leading space before positive numbers, so LTrim is needed to centre the text
        ' correctly.
        Txt = LTrim(VB6Methods.Str6(Num))

        X = ((Quadrado - 1) Mod 7) + 1
        Y = ((Quadrado - 1) \ 7) + 1

        ' The cell centre is half a unit in from its right and bottom edges, and half the text
        ' size is subtracted to centre the number on it.
        Fig(0).CurrentX = X - 0.5 - Fig(0).TextWidth(Txt) / 2
        Fig(0).CurrentY = Y - 0.5 - Fig(0).TextHeight(Txt) / 2

        Fig(0).PrintLine((Txt))
    End Sub

End Class
