' Edits the trailer record layout drawn in picTrailer. Dropping a field row from the barraCampos
' grid adds a new lbldsCampoTrailer label and a matching TabPosicaoCampo entry with record type 3,
' while dropping an existing label moves it. Both paths snap positions to a 120 by 225 grid. The
' label array and TabPosicaoCampo share indexes, and each label's Tag holds that index. Helper
' routines set picture properties through late binding and draw a column ruler with tick marks and
' numbers.
Option Explicit On
Imports System.Windows.Forms
Imports SUControls
Imports VBLibrary
Partial Public Class frmFormatacaoArquivoDirf
    Inherits frmBase

    ''' <summary>
    ''' A Source with blank Text means a new field taken from the selected grid row; any other
    ''' Source is an existing label whose Tag is its index.
    ''' </summary>
    Private Sub picTrailer_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single) _
        Handles picTrailer.DragDrop
        ' A failing statement is skipped and execution continues, so an error part way through can
        ' leave the new entry partly filled.
        On Error Resume Next


        Dim i As Int16

        i = VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)
        'pode estar arrastando um novo campo
        'se estiver o source.text = ""
        If Trim(Source.Text) = "" Then
            ' Nothing is added while grid row 0 is selected.
            If barraCampos.trgCampoBoletim.RowIndex = 0 Then
                Exit Sub
            End If
            ' i is computed before the ReDim, so it equals the new upper bound and the new label
            ' and array entry share one index.
            i = VB6ArrayMethods.UBound6(TabPosicaoCampo, 1) + 1
            lbldsCampoTrailer.Load(i)
            ReDim Preserve TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1) + 1)
            TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).nrCampoBoletim
            TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdFormatacao = CType(Me.mskCdFormatacao.Text, Int16)
            TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdTipoRegistro = 3
            ' Only D and H masks are fixed here; the N mask is built from size and decimals in the
            ' Select below.
            If TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo = "D" Then
                TabPosicaoCampo(i).dsMascaraCampo = "DDMMAAAA"
            End If

            If TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo = "H" Then
                TabPosicaoCampo(i).dsMascaraCampo = "HHMM"
            End If

            TabPosicaoCampo(i).nrTamanhoCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo
            TabPosicaoCampo(i).nrDecimaisCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlDecimaisCampo
            Select Case TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo
                Case "N"
                    ' For example, size 8 with 2 decimals gives the mask "00000000.00".
                    TabPosicaoCampo(i).dsMascaraCampo = VB6Methods.String6(TabPosicaoCampo(i).nrTamanhoCampo, "0")
                    If TabPosicaoCampo(i).nrDecimaisCampo > 0 Then
                        TabPosicaoCampo(i).dsMascaraCampo &= "." & VB6Methods.String6(TabPosicaoCampo(i).nrDecimaisCampo, "0")
                    End If
                    lbldsCampoTrailer(i).Caption = funFormataCampo(TabPosicaoCampo(i).nrTamanhoCampo, TabPosicaoCampo(i).nrDecimaisCampo, TabPosicaoCampo(i).dsMascaraCampo)
                Case "D"
                    lbldsCampoTrailer(i).Caption = TabPosicaoCampo(i).dsMascaraCampo
                Case "H"
                    lbldsCampoTrailer(i).Caption = TabPosicaoCampo(i).dsMascaraCampo
                Case Else
                    ' The filler has the field's length, using '*' for codes 9999 and 9008 and 'X'
                    ' for all other codes.
                    If TabPosicaoCampo(i).cdCampo = 9999 Or TabPosicaoCampo(i).cdCampo = 9008 Then
                        lbldsCampoTrailer(i).Caption = VB6Methods.String6(TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo, "*")
                    Else
                        lbldsCampoTrailer(i).Caption = VB6Methods.String6(TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo, "X")
                    End If
            End Select
            'acerta o tamanho do campo
            TabPosicaoCampo(i).nrTamanhoCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo
            lbldsCampoTrailer(i).Visible = True
            ' Storing the index in Tag lets a later drag of this label find its TabPosicaoCampo
            ' entry.
            lbldsCampoTrailer(i).Tag = i

            ' A label that would overflow the right edge is pulled back so it ends 2 units inside
            ' the picture.
            x = If(x + lbldsCampoTrailer(i).Width > picTrailer.Width, picTrailer.Width - lbldsCampoTrailer(i).Width - 2, x)

            ' X rounds to the nearest multiple of 120, less 15, and Y drops to a multiple of 225;
            ' x=500 gives 4.17, which rounds to 4 and yields 465, and Y=500 gives 450.
            x = CShort(x / 120) * 120 - 15
            If x < 0 Then x = 0
            Y = (Y \ 225) * 225
            lbldsCampoTrailer(i).Move(x, Y)
            ' The stored line and column are the snapped coordinates, not the raw drop point.
            TabPosicaoCampo(i).nrLinha = CType(Y, Int32)
            TabPosicaoCampo(i).nrColuna = CType(x, Int32)
            TabPosicaoCampo(i).dsCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).dsLabelTela
            TabPosicaoCampo(i).tpCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo
            TabPosicaoCampo(i).cdTipoRegistro = 3
            Exit Sub
        End If
        'estará mudando o campo de lugar
        x = x - locXAnterior
        ' The drop point is offset by locXAnterior, then clamped and snapped the same way as a new
        ' field.
        x = If(x < 0, 0, x)
        x = If(x + lbldsCampoTrailer(Source.Tag).Width > picTrailer.Width, picTrailer.Width - lbldsCampoTrailer(Source.Tag).Width - 2, x)
        x = CShort(x / 120) * 120 - 15
        If x < 0 Then x = 0
        Y = (Y \ 225) * 225

        ' Source.Tag selects both the label and its TabPosicaoCampo entry.
        lbldsCampoTrailer(Source.Tag).Move(x, Y)
        TabPosicaoCampo(Source.Tag).nrLinha = CType(Y, Int32)
        TabPosicaoCampo(Source.Tag).nrColuna = CType(x, Int32)
        TabPosicaoCampo(Source.Tag).cdTipoRegistro = 3
    End Sub

    Private Sub picTrailer_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) _
    Handles picTrailer.MouseMove
        Try
            ' The name label is hidden whenever the pointer moves over the picture itself.
            lblnmCampoTrailer.Visible = False
        Catch ex As Exception

            ' Errors are passed to supTrataErro instead of propagating.
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub subAlteraParametrosPic(ByVal pPicture As Object, ByVal pAutoRedraw As Boolean, ByVal pAutoSize As Boolean, _
        ByVal pBorderStyle As Short, ByVal pEnabled As Boolean, ByVal pFontBold As Boolean, _
        ByVal pFontName As String, ByVal pFontSize As Short, ByVal pTabStop As Boolean)

        ' pPicture is an Object, so each property is resolved at run time and an object lacking
        ' one fails at that assignment.
        pPicture.AutoRedraw = pAutoRedraw
        pPicture.AutoSize = pAutoSize
        pPicture.BorderStyle = pBorderStyle
        pPicture.Enabled = pEnabled
        pPicture.FontBold = pFontBold
        pPicture.FontName = pFontName
        pPicture.FontSize = pFontSize
        pPicture.TabStop = pTabStop
    End Sub

    Private Sub subEscalaHorizontal(ByVal pLeftBorda As Double, ByVal pTopBorda As Double, ByVal pWidthBorda As Double, _
                        ByVal pBordaEscala As Object, ByVal PEscala As Object, _
                        ByVal pnrColuna As Double, ByVal pnrColunaInicial As Double)

        Dim pSizeEscala As Double
        Dim pFonteEscala As String
        Dim ii As Int16
        Dim cl As Double
        Dim aux As Double
        Dim deslocamentoNumero As Double

        pSizeEscala = PEscala.FontSize
        pFonteEscala = PEscala.FontName

        PEscala.TextWidth("A")

        PEscala.CurrentY = 0
        PEscala.CurrentX = 0

        PEscala.Left = 0
        PEscala.Top = 0
        PEscala.Width = 0

        ' The ruler is pnrColuna widths of "A" plus 1.5 wide; for example, 30 columns at 100 per
        ' character give 3001.5.
        PEscala.Width = (PEscala.TextWidth("A") * pnrColuna) + 1.5
        PEscala.Height = PEscala.TextHeight("A")

        pBordaEscala.Top = pTopBorda
        pBordaEscala.Left = pLeftBorda
        pBordaEscala.Height = PEscala.Height
        pBordaEscala.Width = pWidthBorda

        ' cl, one seventh of the text height below the top, is where medium ticks and numbers
        ' start.
        cl = PEscala.CurrentY + (PEscala.TextHeight("A") / 7)

        aux = PEscala.CurrentX

        ' Filling with the back color erases earlier drawing before the left edge line is drawn.
        PEscala.Line(vbBSInsideLine, 0, 0, PEscala.Width, PEscala.Height, PEscala.BackColor)
        PEscala.Line(vbBSInsideLine, 0, 15, 0, PEscala.Height, 0)

        ' The first tick sits one character width in, and each iteration advances one more.
        aux = PEscala.TextWidth("A")

        For ii = pnrColunaInicial To pnrColuna Step 1
            PEscala.CurrentY = cl
            ' Multiples of 5 get a tick from 15 down to the bottom; 5, 15, 25 and similar also get
            ' a back-colored block over the upper half of the next cell.
            If ii Mod 5 = 0 Then
                PEscala.Line(vbBSInsideLine, aux, 15, aux, PEscala.Height, 0)
                If ii Mod 10 <> 0 Then
                    PEscala.Line(vbBSInsideLine, aux, 0, aux + PEscala.TextWidth("A"), PEscala.Height / 2, PEscala.BackColor)
                End If
            ElseIf ii Mod 10 = 0 Then
                PEscala.Line(vbBSInsideLine, aux, cl, aux, PEscala.Height, 0)
            Else
                ' Every other column gets a 30-unit tick at the bottom edge.
                PEscala.Line(vbBSInsideLine, aux, PEscala.Height, aux, PEscala.Height - 30, 0)
            End If
            ' At columns 8, 18, 28 and so on, the number 10, 20, 30 is printed in Arial 7, and the
            ' original font is then restored.
            If (ii + 2) Mod 10 = 0 Then
                deslocamentoNumero = ((PEscala.TextWidth("A") / 2) * (VB6Methods.Len6(CStr(ii)) + 0.5))
                PEscala.FontName = "Arial"
                PEscala.FontSize = 7
                PEscala.CurrentY = cl - 35
                PEscala.PrintLine(ii + 2)

                PEscala.FontName = pFonteEscala
                PEscala.FontSize = pSizeEscala
            End If

            aux += PEscala.TextWidth("A")
        Next ii

        ' The closing line is drawn 20 units inside the border's right edge.
        aux = pBordaEscala.Width - 20

        pBordaEscala.Line(vbBSInsideLine, aux, 15, aux, pBordaEscala.Height, 0)
    End Sub
End Class
