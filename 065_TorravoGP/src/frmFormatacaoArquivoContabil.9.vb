' Draws a horizontal column ruler on a drawing surface, one character width per column. It sizes
' the scale surface to the column count, aligns the border control with it, and then walks the
' columns drawing tick marks and periodic number labels. The label font is switched for each label
' and then set back to the caller's font.
Imports VBLibrary

Partial Public Class frmFormatacaoArquivoContabil
    Inherits frmBase

    Private Sub subEscalaHorizontal(ByVal pLeftBorda As Double, ByVal pTopBorda As Double, ByVal pWidthBorda As Double, ByVal pBordaEscala As Object, ByVal PEscala As Object, ByVal pnrColuna As Double, ByVal pnrColunaInicial As Double)

        Dim iCont As Short
        Dim dblYLinha As Double
        Dim dblXLinha As Double
        Dim dblXTexto As Double

        Dim pFontSize As Double
        Dim pFontNome As String

        ' Saves the caller's font so it can be restored after each label is printed in small
        ' Arial.
        pFontSize = PEscala.FontSize
        pFontNome = PEscala.FontName
        PEscala.TextWidth("A")

        PEscala.CurrentY = 0
        PEscala.CurrentX = 0

        PEscala.Left = 0
        PEscala.Top = 0
        ' Width is cleared before resizing. The new width is the character width times the column
        ' count plus a small margin, and the height is one text line.
        PEscala.Width = 0
        PEscala.Width = (PEscala.TextWidth("A") * pnrColuna) + 1.5
        PEscala.Height = PEscala.TextHeight("A")

        pBordaEscala.Top = pTopBorda
        pBordaEscala.Left = pLeftBorda
        pBordaEscala.Height = PEscala.Height
        pBordaEscala.Width = pWidthBorda

        ' The tick baseline sits one-seventh of a text height below the top.
        dblYLinha = PEscala.CurrentY + (PEscala.TextHeight("A") / 7)
        dblXLinha = PEscala.CurrentX

        'Desenhar barra horizontal
        PEscala.Line(VBRUN.GraphicsOptions.vbCbox, 0, 0, PEscala.Width, PEscala.Height, PEscala.BackColor)

        'Desenhar borda da barra horizontal
        PEscala.Line(VBRUN.GraphicsOptions.vbCbox, 0, 15, 0, PEscala.Height, 0)


        ' The first tick is drawn one character width in, and each pass advances one more width.
        dblXLinha = PEscala.TextWidth("A")

        For iCont = CShort(pnrColunaInicial) To CShort(pnrColuna)

            PEscala.CurrentY = dblYLinha

            ' Multiples of 5 get a full-height tick. For 5, 15 and so on, a background box also
            ' covers the upper half of the next cell. Other columns get a 30-unit tick at the
            ' bottom.
            If iCont Mod 5 = 0 Then

                'Desenhar borda da coluna da barra horizontal
                PEscala.Line(VBRUN.GraphicsOptions.vbCbox, dblXLinha, 15, dblXLinha, PEscala.Height, 0)

                If iCont Mod 10 <> 0 Then

                    'desenhar linha horizontal da coluna da barra horizontal
                    PEscala.Line(VBRUN.GraphicsOptions.vbCbox, dblXLinha, 0, dblXLinha + PEscala.TextWidth("A"), PEscala.Height / 2, PEscala.BackColor)

                End If

            ElseIf iCont Mod 10 = 0 Then


                'Desenhar borda da coluna da barra horizontal
                PEscala.Line(VBRUN.GraphicsOptions.vbCbox, dblXLinha, dblYLinha, dblXLinha, PEscala.Height, 0)

            Else

                'Desenhar borda da coluna da barra horizontal
                PEscala.Line(VBRUN.GraphicsOptions.vbCbox, dblXLinha, PEscala.Height, dblXLinha, PEscala.Height - 30, 0)

            End If

            ' The label runs two ahead of the column: at iCont 8 it prints "10", at 18 it prints
            ' "20".
            If (iCont + 2) Mod 10 = 0 Then
                dblXTexto = PEscala.TextWidth("A") / 2 * (VB6Methods.Len6(CStr(iCont)) + 0.5)
                PEscala.FontName = "Arial"
                PEscala.FontSize = 7
                PEscala.CurrentY = dblYLinha - 35
                PEscala.PrintLine(iCont + 2)
                PEscala.FontName = pFontNome
                PEscala.FontSize = pFontSize
            End If

            dblXLinha += PEscala.TextWidth("A")

        Next iCont

        ' The closing tick is drawn on the border control, 20 units inside its right edge.
        dblXLinha = pBordaEscala.Width - 20

        pBordaEscala.Line(VBRUN.GraphicsOptions.vbCbox, dblXLinha, 15, dblXLinha, pBordaEscala.Height, 0)
    End Sub

End Class
