' Manages a repeating work-schedule cycle shown as a calendar picture and as the trgEscala grid,
' which is backed by the LocEscala array with one entry per cycle day. Atualiza_Calendario redraws
' the calendar for locDataCalendario and syncs NumMes and NumAno from it. CalendarioOutroMes moves
' that date to the day picked in the grid, redraws, and then rewrites each entry's cdDia label.
' AtualizaHorasGrid fills blank per-day hour fields from the monthly totals. NumMes, NumAno,
' locDataCalendario and locAlterou are shared state that these methods both read and set.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports LayoutsESocial
Imports SUControls



Partial Public Class clrEscala
    Inherits SUControlador

    Dim dynEscala As DAORecordset

    '*** VARIÁVEIS DE ESCALA
    Dim LocEscala() As typEscala
    Dim locPrimeiraVez As Short

    'JUNÇÃO DE CALENDÁRIOS
    Dim NumAno As Short
    ''' <summary>
    ''' Month and year on display; Atualiza_Calendario resets both from locDataCalendario, and
    ''' CalendarioOutroMes compares each written date's month with NumMes to choose the label
    ''' format.
    ''' </summary>
    Dim NumMes As Short
    Dim NumDia As Short
    Dim MouseX, MouseY As Object
    Dim locDataCalendario As Date
    ''' <summary>
    ''' x is a class field used as AtualizaHorasGrid's loop counter, so its value outlives the loop.
    ''' </summary>
    Dim x, Y As Short
    Dim locProcesso As Boolean
    Dim SnpEscala As VBLibrary.DAORecordset
    Dim snpHorario As VBLibrary.DAORecordset

    Dim snpEscalaTemporaria As VBLibrary.DAORecordset
    'Botões
    Dim locBotaoGrava As Short
    Dim locBotaoExclui As Short
    Dim locBotaoLimpa As Short

    ''' <summary>
    ''' Nonzero makes the next Atualiza_Calendario recalculate through ValorRepouso and
    ''' ValorMensalSemanal, which then clears it.
    ''' </summary>
    Dim locAlterou As Short

    Dim LocNrHorasDia As Double

    Dim glfClsSocialValida As clseSocialValida

    Public WithEvents lblMesAno As ISULabel
    Public WithEvents Fig0 As ISUPictureBox
    Public WithEvents mskNrDias As ISUMask
    Public WithEvents txtHrMensal As ISUMask
    Public WithEvents txtHrAdicNoturnoMensal As ISUMask
    Public WithEvents txtHrExcDiurnaMensal As ISUMask
    Public WithEvents txtHrExcNoturnaMensal As ISUMask
    Public WithEvents trgEscala As ISUGrid

    'Apaga a tabela temporária de escala para mostrar na próxima vez que acessar o calendário.
    Private Sub ApagaTabelaTemporariaEscala()

        Try

            ' Deletes every row of WorkConsultaEscala; a failure is handed to supTrataErro rather
            ' than propagated, so callers continue either way.
            supCreateRecordset("DELETE * FROM WorkConsultaEscala", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBOUSEDINTERNAL, glbPlataforma)

        Catch excecao As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    'Atualiza o calendário para escala
    Private Sub Atualiza_Calendario()

        Try

            lblMesAno.Caption = DescricaoMesAno()

            ' Refreshing NumMes and NumAno here means a method that changes locDataCalendario only
            ' has to call this routine to keep them in step.
            NumMes = Month(locDataCalendario)
            NumAno = Year(locDataCalendario)

            Fig0.Picture = Nothing

            DesenhaLinhas()
            EncheCal()

            ' Recalculation needs both a typed cycle length and a pending change; clearing
            ' locAlterou stops later redraws from repeating it.
            If Trim(mskNrDias.Text) <> "" And locAlterou <> 0 Then

                ValorRepouso()
                ValorMensalSemanal()

                locAlterou = 0

            End If

        Catch excecao As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub AtualizaHorasGrid()

        For x = 0 To VB6ArrayMethods.UBound6(LocEscala, 1)

            ' Only the daytime field also resets cdHorario to "0" when it is found empty.
            If LocEscala(x).nrHorasDiurnas = "0,0000" Or LocEscala(x).nrHorasDiurnas = "" Then

                LocEscala(x).cdHorario = "0"

                ' The blank and zero texts are caught before CDbl, so an empty box yields "0,0000"
                ' instead of a conversion error.
                If txtHrMensal.Text = "0,00" Or txtHrMensal.Text = "" Or txtHrMensal.Text = "0" Then

                    LocEscala(x).nrHorasDiurnas = "0,0000"

                Else

                    ' The monthly total is spread over 30 days, and 0.00009 nudges the value up
                    ' before rounding to four places. For example, 220 gives 7.33342, shown as
                    ' 7.3334, and 180 gives 6.00009, shown as 6.0001.
                    LocEscala(x).nrHorasDiurnas = VB6Methods.Format6(CDbl(txtHrMensal.Text) / 30 + 0.00009, "0.0000", 0, 0)

                End If

            End If

            ' The night, excess-day and excess-night fields follow the same fill rule from their
            ' own monthly boxes. Fields that already hold a value are kept.
            If LocEscala(x).nrHorasNoturnas = "0,0000" Or LocEscala(x).nrHorasNoturnas = "" Or LocEscala(x).nrHorasNoturnas = "0" Then

                If txtHrAdicNoturnoMensal.Text = "0,00" Or txtHrAdicNoturnoMensal.Text = "" Or txtHrAdicNoturnoMensal.Text = "0" Then

                    LocEscala(x).nrHorasNoturnas = "0,0000"

                Else

                    LocEscala(x).nrHorasNoturnas = VB6Methods.Format6(CDbl(txtHrAdicNoturnoMensal.Text) / 30 + 0.00009, "0.0000", 0, 0)

                End If

            End If
            If LocEscala(x).nrHorasDiurnasExcede = "0,0000" Or LocEscala(x).nrHorasDiurnasExcede = "" Or LocEscala(x).nrHorasDiurnasExcede = "0" Then

                If txtHrExcDiurnaMensal.Text = "0,00" Or txtHrExcDiurnaMensal.Text = "" Or txtHrExcDiurnaMensal.Text = "0" Then

                    LocEscala(x).nrHorasDiurnasExcede = "0,0000"

                Else

                    LocEscala(x).nrHorasDiurnasExcede = VB6Methods.Format6(CDbl(txtHrExcDiurnaMensal.Text) / 30 + 0.00009, "0.0000", 0, 0)

                End If

            End If

            If LocEscala(x).nrhorasNoturnasExcede = "0,0000" Or LocEscala(x).nrhorasNoturnasExcede = "" Or LocEscala(x).nrhorasNoturnasExcede = "0" Then

                If txtHrExcNoturnaMensal.Text = "0,00" Or txtHrExcNoturnaMensal.Text = "" Or txtHrExcNoturnaMensal.Text = "0" Then

                    LocEscala(x).nrhorasNoturnasExcede = "0,0000"

                Else

                    LocEscala(x).nrhorasNoturnasExcede = VB6Methods.Format6(CDbl(txtHrExcNoturnaMensal.Text) / 30 + 0.00009, "0.0000", 0, 0)

                End If

            End If

        Next x

        trgEscala.Refresh(0)

    End Sub

    'Quando ele preenche em outro mes, rodar o calendário para o mês correto
    Private Sub CalendarioOutroMes()

        ' A December view with a picked "d/1" entry, or a January view with "d/12", moves NumAno
        ' one year forward or back before the date is rebuilt.
        If NumMes = 12 Then
            If Mid(LocEscala(trgEscala.RowIndex - 1).cdDia, InStr(LocEscala(trgEscala.RowIndex - 1).cdDia, "/") + 1) = "1" Then
                locDataCalendario = VB6Methods.CDate6(VB6Methods.Format6(Mid(LocEscala(trgEscala.RowIndex - 1).cdDia, 1, InStr(LocEscala(trgEscala.RowIndex - 1).cdDia, "/") - 1) & "/" & NumMes & "/" & NumAno, "dd/mm/yyyy", 0, 0))
                locDataCalendario = VB6VariantMethods.DateAdd6("yyyy", 1, locDataCalendario)
                NumAno = Year(locDataCalendario)
            End If
        ElseIf NumMes = 1 Then
            If Mid(LocEscala(trgEscala.RowIndex - 1).cdDia, InStr(LocEscala(trgEscala.RowIndex - 1).cdDia, "/") + 1) = "12" Then
                locDataCalendario = VB6Methods.CDate6(VB6Methods.Format6(Mid(LocEscala(trgEscala.RowIndex - 1).cdDia, 1, InStr(LocEscala(trgEscala.RowIndex - 1).cdDia, "/") - 1) & "/" & NumMes & "/" & NumAno, "dd/mm/yyyy", 0, 0))
                locDataCalendario = VB6VariantMethods.DateAdd6("yyyy", -1, locDataCalendario)
                NumAno = Year(locDataCalendario)
            End If
        End If

        ' The picked row's cdDia is expected in day/month form, and its parts become the new
        ' NumDia and NumMes.
        NumDia = CShort(Mid(LocEscala(trgEscala.RowIndex - 1).cdDia, 1, InStr(LocEscala(trgEscala.RowIndex - 1).cdDia, "/") - 1))
        NumMes = CShort(Mid(LocEscala(trgEscala.RowIndex - 1).cdDia, InStr(LocEscala(trgEscala.RowIndex - 1).cdDia, "/") + 1))

        locDataCalendario = CDate(VB6Methods.Format6(CStr(NumDia) & "/" & CStr(NumMes) & "/" & CStr(NumAno), "dd/mm/yyyy", 0, 0))

        ' The redraw resets NumMes and NumAno from the rebuilt date before MarcaDia marks the
        ' picked day.
        Atualiza_Calendario()

        MarcaDia(NumDia)

        Dim locData As Date
        Dim NumDia2, NumMes2, locnr_dia As Short
        Dim locDataIn As Date

        Dim LocNrDiasEscala As Short

        ' A blank or zero cycle length falls back to a 7-day cycle.
        If Trim(mskNrDias.Text) = "" Or Val(mskNrDias.Text) = 0 Then
            LocNrDiasEscala = 7
        Else
            LocNrDiasEscala = CShort(mskNrDias.Text)
        End If

        ' Row index 0 is the start of the cycle, so there are no earlier entries to relabel.
        If trgEscala.RowIndex - 1 <> 0 Then

            'Acha a data para trás
            locData = VB6Methods.CDate6(VB6Methods.Format6(CStr(NumDia) & "/" & CStr(NumMes) & "/" & CStr(NumAno), "dd/mm/yyyy", 0, 0))
            NumDia2 = Day(locData)
            NumMes2 = Month(locData)
            ' An entry's slot is the date's serial number modulo the cycle length. Negative
            ' remainders, which come from dates before the serial origin, are shifted into the
            ' range 0 to cycle-1.
            locnr_dia = CInt(VB6Support.DateToDouble6(DateSerial(Year(locData), NumMes2, NumDia2))) Mod LocNrDiasEscala

            If locnr_dia < 0 Then
                locnr_dia = locnr_dia + LocNrDiasEscala
            End If

            ' Steps back one day at a time, labelling each slot until slot 0 is written. With a
            ' 7-day cycle and a start slot of 3, slots 2, 1 and 0 are written.
            Do While locnr_dia <> 0
                locData = VB6VariantMethods.DateAdd6("d", -1, locData)
                NumDia2 = Day(locData)

                NumMes2 = Month(locData)

                locnr_dia = CInt(VB6Support.DateToDouble6(DateSerial(Year(locData), NumMes2, NumDia2))) Mod LocNrDiasEscala

                If locnr_dia < 0 Then
                    locnr_dia = locnr_dia + LocNrDiasEscala
                End If

                ' Dates in the displayed month show only the day, and others show "day/month",
                ' which is the form CalendarioOutroMes parses.
                If NumMes = Month(locData) Then
                    LocEscala(locnr_dia).cdDia = CStr(Day(locData))
                Else
                    LocEscala(locnr_dia).cdDia = CStr(Day(locData)) & "/" & CStr(Month(locData))
                End If

            Loop

        End If

        'Acha a data para frente

        locData = VB6Methods.CDate6(VB6Methods.Format6(CStr(NumDia) & "/" & CStr(NumMes) & "/" & CStr(NumAno), "dd/mm/yyyy", 0, 0))
        ' Starting one day early lets the loop's first increment land on the picked date itself.
        locData = VB6VariantMethods.DateAdd6("d", -1, locData)

        ' The end date covers the rest of the cycle. With 7 days and picked row 3, the end is the
        ' picked date +3, so four days are labelled forward.
        locDataIn = VB6VariantMethods.DateAdd6("d", LocNrDiasEscala - (trgEscala.RowIndex - 1), locData)

        NumDia2 = Day(locData)
        NumMes2 = Month(locData)
        locnr_dia = CInt(VB6Support.DateToDouble6(DateSerial(Year(locData), NumMes2, NumDia2))) Mod LocNrDiasEscala

        If locnr_dia < 0 Then
            locnr_dia = locnr_dia + LocNrDiasEscala
        End If

        Do While locDataIn > locData
            locData = VB6VariantMethods.DateAdd6("d", 1, locData)
            NumDia2 = Day(locData)

            NumMes2 = Month(locData)

            locnr_dia = CInt(VB6Support.DateToDouble6(DateSerial(Year(locData), NumMes2, NumDia2))) Mod LocNrDiasEscala

            If locnr_dia < 0 Then
                locnr_dia = locnr_dia + LocNrDiasEscala
            End If

            If NumMes = Month(locData) Then
                LocEscala(locnr_dia).cdDia = CStr(Day(locData))
            Else
                LocEscala(locnr_dia).cdDia = CStr(Day(locData)) & "/" & CStr(Month(locData))
            End If

        Loop

        ' Redraws the grid so the relabelled cdDia values appear.
        trgEscala.Refresh(0)

    End Sub

End Class
