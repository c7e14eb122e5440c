' Prints the report header line and fills the day types in MatrizCalendario_2 for the month of
' glfDtInicioPeriodo from the cyclic schedule in snpEscala2. Carrega_MatrizCalendario_2 needs
' snpEscala2 positioned on a record with NrDias and dsConteudo, and needs MatrizCalendario_2
' already sized.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SU = SULibrary.modSUConexao
Imports DI = SULibrary
Imports DAO = VBLibrary

Partial Public Class clrCalculoValeTransp
    Inherits SULibrary.SUControlador

    Private Sub Cabecalho()

        '*--------------------------------------------------------------------------------------------------
        '* Objetivo....: Montagem do Cabecalho do Mapa
        '* Parametros..: Nenhum
        '* Retorno.....: Nenhum
        '*--------------------------------------------------------------------------------------------------

        Dim RetornoLinha As String

        ' The name label is padded with 43 spaces so the header stays at a fixed width.
        RetornoLinha = "Matrícula  " + "Nome" + Space(43)

        Call DI.modSUPRINT.supImprimeLinha(RetornoLinha, "")


    End Sub

    Private Sub Carrega_MatrizCalendario_2(ByVal parMesAnt As Object, ByVal parMesSeg As Object)

        '*--------------------------------------------------------------------------------------------------
        '* Objetivo....: Alimenta MatrizCalendario para o mes parMesAnt com a escala 2
        '* Parametros..: Mes para alimentar
        '* Retorno.....: Preencher MatrizCalendario_2 com o mes parMesAnt
        '*--------------------------------------------------------------------------------------------------

        Dim IdMes As Short
        Dim IdAno As Short

        Dim IdDiaFT As Short

        'Carrega Mes e Ano do inicio do periodo
        IdMes = Month(CDate(glfDtInicioPeriodo))
        ' Month and year always come from the period start date, whichever flag is set.
        IdAno = Year(CDate(glfDtInicioPeriodo))

        Dim TotalDias As Integer
        Dim IdDia As Integer
        ' The loop runs from 1 to the upper bound of the first dimension, so each slot index is a
        ' day of the month.
        TotalDias = VBLibrary.VB6ArrayMethods.UBound6(MatrizCalendario_2, 1)
        For IdDia = 1 To TotalDias
            ' -1 is the VB value of True, and either flag leads to the same fill.
            If parMesAnt = -1 Then

                ' Only days from the start day through the last day of that month are filled,
                ' which is the first of the next month minus one day. For example, a start of
                ' 15/03 fills days 15 to 31.
                If ((IdDia >= Day(CDate(glfDtInicioPeriodo)) And IdDia <= Day(VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, "01" & "/" & VBLibrary.VB6Methods.Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0)))))) Then

                    ' The date's serial number modulo the cycle length, plus 1, gives the position
                    ' in the cycle. For example, serial 45000 with NrDias 7 gives 4 + 1 = 5.
                    IdDiaFT = CShort(CInt(VBLibrary.VB6Support.DateToDouble6(DateSerial(IdAno, IdMes, IdDia))) Mod CInt(snpEscala2!NrDias.Value) + 1)

                    ' Mod keeps the sign of the serial, so a negative result is shifted up by one
                    ' cycle.
                    If IdDiaFT < 0 Then
                        IdDiaFT = IdDiaFT + snpEscala2!NrDias.Value
                    End If

                    ' dsConteudo holds one 33-character block per cycle day, and the block's first
                    ' character is the day type. Position 5 reads character 133.
                    MatrizCalendario_2(IdDia).tpDia.Value = Mid(snpEscala2!dsConteudo.Value, CInt(IdDiaFT) * 33 - 32, 1)

                End If

            ElseIf parMesSeg = -1 Then

                If ((IdDia >= Day(CDate(glfDtInicioPeriodo)) And IdDia <= Day(VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, "01" & "/" & VBLibrary.VB6Methods.Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0)))))) Then

                    IdDiaFT = CShort(CInt(VBLibrary.VB6Support.DateToDouble6(DateSerial(IdAno, IdMes, IdDia))) Mod CInt(snpEscala2!NrDias.Value) + 1)

                    If IdDiaFT < 0 Then
                        IdDiaFT = IdDiaFT + snpEscala2!NrDias.Value
                    End If

                    MatrizCalendario_2(IdDia).tpDia.Value = Mid(snpEscala2!dsConteudo.Value, CInt(IdDiaFT) * 33 - 32, 1)

                End If

            End If

        Next
    End Sub
End Class
