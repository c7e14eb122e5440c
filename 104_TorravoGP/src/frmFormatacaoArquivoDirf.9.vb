' Draws a vertical ruler on a picture object. It sizes the ruler strip to hold pnrLinha rows
' spaced 225 units apart and places the border strip at the given position. It then steps down row
' by row, drawing a tick mark and a small row number for each row. Both pictures are late-bound
' Object values, so they are driven only through VB6-style drawing members such as Line,
' TextHeight, CurrentX/CurrentY and FontName.
Imports VBLibrary

Partial Public Class frmFormatacaoArquivoDirf
    Inherits frmBase

    Private Sub subEscalaVertical(ByVal pLeftBorda As Short,
                                  ByVal pTopBorda As Short,
                                  ByVal pHeightBorda As Short,
                                  ByVal pPicBordaEscalaV As Object,
                                  ByVal pPicEscalaV As Object,
                                  ByVal pnrLinha As Short)

        Dim vAtual As Short
        Dim vCurrentY As Double = 0
        Dim vLinhasVerticalNumero As Short
        Dim vCurrentX As Double
        Dim vFontSizeEscalaV As Double ' pPicEscalaV.FontSize
        Dim vFontNameEscalaV As String ' pPicEscalaV.FontName

        vFontSizeEscalaV = pPicEscalaV.FontSize
        vFontNameEscalaV = pPicEscalaV.FontName
        ' Row pitch in drawing units; every tick and label position is a multiple of this.
        vLinhasVerticalNumero = 300 - 75

        pPicEscalaV.TextHeight("A")
        pPicEscalaV.CurrentY = 0
        pPicEscalaV.CurrentX = 0
        pPicEscalaV.Top = 0
        pPicEscalaV.Left = 0
        ' Height covers all rows; for example, pnrLinha = 10 gives 2250 + 1.5 = 2251.5, so the
        ' last tick at 2250 stays inside.
        pPicEscalaV.Height = (vLinhasVerticalNumero * pnrLinha) + 1.5
        ' The strip is as wide as one letter is tall in the caller's font.
        pPicEscalaV.Width = pPicEscalaV.TextHeight("A")

        pPicBordaEscalaV.Height = pHeightBorda
        pPicBordaEscalaV.Width = pPicEscalaV.Width
        pPicBordaEscalaV.Top = pTopBorda
        pPicBordaEscalaV.Left = pLeftBorda

        vCurrentX = pPicEscalaV.CurrentX + (pPicEscalaV.TextWidth("A") / 2)

        pPicEscalaV.Line(VBRUN.GraphicsOptions.BOX,
                         0,
                         0,
                         pPicEscalaV.Width,
                         pPicEscalaV.Height,
                         pPicEscalaV.BackColor)
        pPicEscalaV.Line(VBRUN.GraphicsOptions.BOX,
                         15,
                         0,
                         pPicEscalaV.Width,
                         0,
                         0)

        ' The first tick sits one pitch below the top, not at y = 0.
        vCurrentY = vLinhasVerticalNumero
        For vAtual = 1 To pnrLinha
            pPicEscalaV.CurrentY = vCurrentY
            pPicEscalaV.CurrentX = vCurrentX
            ' Every fifth row gets a long tick from x = 15 to the right edge; other rows get a
            ' 30-unit stub at the right edge.
            If (vAtual Mod 5) = 0 Then

                pPicEscalaV.Line(VBRUN.GraphicsOptions.LINE,
                         15,
                         vCurrentY,
                         pPicEscalaV.Width,
                         vCurrentY)
                If (vAtual Mod 10) <> 0 Then

                    ' Paints a background-colored box one letter tall and half a letter wide at
                    ' the left edge, centred on this tick.
                    pPicEscalaV.Line(VBRUN.GraphicsOptions.BOX,
                         0,
                         vCurrentY + (pPicEscalaV.TextHeight("A") / 2),
                         pPicEscalaV.TextWidth("A") / 2,
                         vCurrentY - (pPicEscalaV.TextHeight("A") / 2),
                         pPicEscalaV.BackColor)

                    pPicEscalaV.CurrentY = vCurrentY

                End If
                vCurrentY = vCurrentY + vLinhasVerticalNumero

                pPicEscalaV.CurrentY = vCurrentY

            Else
                If (vAtual Mod 10) = 0 Then
                    pPicEscalaV.Line(VBRUN.GraphicsOptions.LINE,
                                     15,
                                     vCurrentY,
                                     pPicEscalaV.Width,
                                     vCurrentY)

                Else
                    pPicEscalaV.Line(VBRUN.GraphicsOptions.LINE,
                     pPicEscalaV.Width - 30,
                     vCurrentY,
                     pPicEscalaV.Width,
                     vCurrentY)

                End If

                ' Both branches leave CurrentY one pitch below this row's tick, which is read back
                ' below as the next row's position.
                pPicEscalaV.CurrentY = vCurrentY + vLinhasVerticalNumero

            End If

            vCurrentY = pPicEscalaV.CurrentY
            pPicEscalaV.FontName = "Arial"
            pPicEscalaV.FontSize = 7
            pPicEscalaV.CurrentX = 5
            ' Places the label about 145 units above this row's tick: new position − 225 − 225 /
            ' 1.55.
            pPicEscalaV.CurrentY = vCurrentY - vLinhasVerticalNumero - vLinhasVerticalNumero / 1.55
            pPicEscalaV.PrintLine(VB6Methods.Format6(vAtual, "@@", 0, 0))

            ' The caller's font is restored so later TextHeight and TextWidth measurements use it,
            ' not Arial 7.
            pPicEscalaV.FontName = vFontNameEscalaV
            pPicEscalaV.FontSize = vFontSizeEscalaV
            pPicEscalaV.CurrentY = vCurrentY

            vCurrentY = pPicEscalaV.CurrentY

        Next

    End Sub

End Class
