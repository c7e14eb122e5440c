' Builds a grid-based design surface on a form: rulers counted in columns and rows, and
' placeholder labels for each positioned field. The two ruler routines size a border box and a
' scale box from AlturaDaLinha and LarguraDaColuna, then draw ticks and numbers every five units.
' The layout routines take one entry of a position table, copy its details from the TabBoletim
' catalog by field number, and load a label whose caption previews the field's shape. They then
' clone that label for repeated rows and pass it to a placement routine by column and row. Two
' parallel versions work over separate tables, label arrays and placement routines.
#Region "Imports"

Imports System.Data.SqlClient
Imports System.Drawing.Color
Imports System.Drawing.Drawing2D
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports VBLibrary

#End Region

Partial Public Class frmParametroContracheque
    Inherits frmBase

#Region "Declarações"

#End Region

#Region "Procedimentos Privados"

    ''' <summary>
    ''' Lets the ruler routines configure a picture box in one call. Each ruler calls it twice: the
    ''' scale box gets Arial 7 and the border box Courier 9.75, both borderless, disabled, outside
    ''' the tab order, black on the system control colour.
    ''' </summary>
    Private Sub subAlteraParametrosPic(ByVal pPicture As VB6PictureBox, _
                                       ByVal pBorderStyle As VB6BorderStyleConstants, _
                                       ByVal pAutoRedraw As Boolean, _
                                       ByVal pAutoSize As Boolean, _
                                       ByVal pEnabled As Boolean, _
                                       ByVal pFontBold As Boolean, _
                                       ByVal pFontName As String, _
                                       ByVal pFontSize As Single, _
                                       ByVal pTabStop As Boolean, _
                                       ByVal pForeColor As System.Drawing.Color, _
                                       ByVal pBackColor As System.Drawing.Color)

        pPicture.AutoRedraw = pAutoRedraw
        pPicture.AutoSize = pAutoSize
        pPicture.BorderStyle = pBorderStyle
        pPicture.Enabled = pEnabled
        pPicture.FontBold = pFontBold
        pPicture.FontName = pFontName
        pPicture.FontSize = pFontSize
        pPicture.TabStop = pTabStop
        pPicture.ForeColor = pForeColor
        pPicture.BackColor = pBackColor

    End Sub

    ''' <summary>
    ''' Draws a horizontal ruler of pnrColuna columns into pEscala and sizes the pBorda box that
    ''' holds it. Mark i sits at i column widths from the left edge, and every fifth mark carries
    ''' its number.
    ''' </summary>
    Private Sub subEscalaHorizontal(ByVal pLeftBorda As Integer, _
                                    ByVal pTopBorda As Integer, _
                                    ByVal pWidthBorda As Integer, _
                                    ByVal pBorda As VB6PictureBox, _
                                    ByVal pEscala As VB6PictureBox, _
                                    ByVal pnrColuna As Integer)

        Dim lMarcacao As Single
        Dim lXPosicaoMarcacao As Single
        Dim lXPosicao As Single
        Dim lAltura As Short
        Dim lLargura As Single

        lAltura = Me.AlturaDaLinha
        lLargura = Me.LarguraDaColuna
        ' A seventh of the row height, used to place the numbers vertically: with a row height of
        ' 240, 240/7 ≈ 34.3, so CurrentY ≈ -0.7 and the text starts at the top edge.
        lMarcacao = CSng(lAltura / 7)
        ' The first mark is at the right edge of column 1, and each pass adds one column width, so
        ' mark i ends up at i * lLargura.
        lXPosicaoMarcacao = lLargura
        Call subAlteraParametrosPic(pEscala, VB6BorderStyleConstants.vbBSNone, True, False, False, False, "Arial", 7, False, Color.Black, System.Drawing.SystemColors.Control)
        Call subAlteraParametrosPic(pBorda, VB6BorderStyleConstants.vbBSNone, True, False, False, False, "Courier", 9.75, False, Color.Black, System.Drawing.SystemColors.Control)
        ' The border takes the caller's width but is one row tall; the scale is exactly pnrColuna
        ' columns wide plus 1.5, so it can be wider than the border that shows it.
        pBorda.Move(pLeftBorda, pTopBorda, pWidthBorda, lAltura)
        pEscala.Move(0, 0, lLargura * pnrColuna + 1.5, lAltura)
        ' Painting the whole box in its back colour first wipes ticks and numbers left by an
        ' earlier call before the new ones are drawn.
        pEscala.Line(VBRUN.GraphicsOptions.BoxFilled, 0, 0, pEscala.Width, pEscala.Height, pEscala.BackColor)
        ' Left edge line, starting 15 units down like the long ticks.
        pEscala.Line(VBRUN.GraphicsOptions.None, 0, 15, 0, pEscala.Height, 0)
        For i = 1 To pnrColuna
            ' Every fifth mark gets a tick from y 15 to the bottom. For 5, 15, 25 and so on, the
            ' top half to the right of the mark is then repainted in the back colour, which cuts
            ' that tick to its lower half, so multiples of ten stand taller. All other marks get a
            ' 30-unit tick at the bottom.
            If i Mod 5 = 0 Then
                pEscala.Line(VBRUN.GraphicsOptions.None, lXPosicaoMarcacao, 15, lXPosicaoMarcacao, pEscala.Height, Color.Black)
                If i Mod 10 <> 0 Then
                    pEscala.Line(VBRUN.GraphicsOptions.BoxFilled, lXPosicaoMarcacao, 0, lXPosicaoMarcacao + lLargura, pEscala.Height / 2, pEscala.BackColor)
                End If
            ElseIf i Mod 10 = 0 Then
                pEscala.Line(VBRUN.GraphicsOptions.None, lXPosicaoMarcacao, lMarcacao, lXPosicaoMarcacao, pEscala.Height, Color.Black)
            Else
                pEscala.Line(VBRUN.GraphicsOptions.None, lXPosicaoMarcacao, pEscala.Height, lXPosicaoMarcacao, pEscala.Height - 30, Color.Black)
            End If
            If i Mod 5 = 0 Then
                ' Offset that ends the number just left of its tick: (digits + 1) widths of "0"
                ' plus 10 per digit. For 15, with "0" 90 wide, the offset is 3*90 + 20 = 290, so
                ' printing starts 290 units before the mark.
                lXPosicao = VB6Methods.Len6(CStr(i)) * pEscala.TextWidth("0") + pEscala.TextWidth("0")
                lXPosicao = lXPosicao + (VB6Methods.Len6(CStr(i)) * 10)
                pEscala.CurrentX = (lXPosicaoMarcacao - lXPosicao)
                pEscala.CurrentY = (lMarcacao - 35)
                pEscala.PrintLine(i)
            End If
            lXPosicaoMarcacao = lXPosicaoMarcacao + lLargura
        Next i
    End Sub

    ''' <summary>
    ''' Vertical counterpart of subEscalaHorizontal: a ruler of pnrLinha rows, one row height wide.
    ''' Mark i sits at i row heights from the top, with every fifth mark numbered at the left.
    ''' </summary>
    Private Sub subEscalaVertical(ByVal pLeftBorda As Integer, _
                                  ByVal pTopBorda As Integer, _
                                  ByVal pHeightBorda As Integer, _
                                  ByVal pBorda As VB6PictureBox, _
                                  ByVal pEscala As VB6PictureBox, _
                                  ByVal pnrLinha As Integer)


        Dim lMarcacao As Single
        ' The mark position is held as Short and converted with CShort after each step. The
        ' product lAltura * pnrLinha must therefore stay within the Short range, or the conversion
        ' raises an overflow; no error handler here catches it.
        Dim lYPosicaoMarcacao As Short
        Dim lAltura As Short
        Dim lLargura As Single

        lAltura = Me.AlturaDaLinha
        lLargura = Me.LarguraDaColuna
        lMarcacao = CSng(lLargura / 2)
        lYPosicaoMarcacao = lAltura
        Call subAlteraParametrosPic(pEscala, VB6BorderStyleConstants.vbBSNone, True, False, False, False, "Arial", 7, False, Color.Black, System.Drawing.SystemColors.Control)
        Call subAlteraParametrosPic(pBorda, VB6BorderStyleConstants.vbBSNone, True, False, False, False, "Courier", 9.75, False, Color.Black, System.Drawing.SystemColors.Control)
        ' The border uses the row height as its width, and the caller's height; the scale is
        ' pnrLinha rows tall plus 1.5.
        pBorda.Move(pLeftBorda, pTopBorda, lAltura, pHeightBorda)
        pEscala.Move(0, 0, lAltura, (lAltura * pnrLinha) + 1.5)
        pEscala.Line(VBRUN.GraphicsOptions.BoxFilled, 0, 0, pEscala.Width, pEscala.Height, pEscala.BackColor)
        ' Top edge line, starting 15 units in like the long ticks.
        pEscala.Line(VBRUN.GraphicsOptions.None, 15, 0, pEscala.Width, 0, 0)

        For i = 1 To CShort(pnrLinha)
            ' Same tick scheme turned sideways. For odd multiples of five, a back-colour box half
            ' a column wide, centred on the mark, covers the tick's left part, so those ticks look
            ' shorter than the multiples of ten. Other marks get a 30-unit tick at the right edge.
            If i Mod 5 = 0 Then
                pEscala.Line(VBRUN.GraphicsOptions.None, 15, lYPosicaoMarcacao, pEscala.Width, lYPosicaoMarcacao, Color.Black)
                If i Mod 10 <> 0 Then
                    pEscala.Line(VBRUN.GraphicsOptions.BoxFilled, 0, lYPosicaoMarcacao + (lAltura / 2), lLargura / 2, lYPosicaoMarcacao - (lAltura / 2), pEscala.BackColor)
                End If
            ElseIf i Mod 10 = 0 Then
                pEscala.Line(VBRUN.GraphicsOptions.None, 15, lYPosicaoMarcacao, pEscala.Width, lYPosicaoMarcacao, Color.Black)
            Else
                pEscala.Line(VBRUN.GraphicsOptions.None, pEscala.Width - 30, lYPosicaoMarcacao, pEscala.Width, lYPosicaoMarcacao, Color.Black)
            End If
            If i Mod 5 = 0 Then
                ' Numbers start 5 units from the left and are raised by the row height / 1.55, so
                ' they sit above their tick: a 240 row height lifts them about 155.
                pEscala.CurrentX = 5
                pEscala.CurrentY = (lYPosicaoMarcacao - (lAltura / 1.55))
                pEscala.PrintLine(VB6Methods.Format6(i, "@@", 0, 0))
            End If
            lYPosicaoMarcacao = CShort(lYPosicaoMarcacao + lAltura)
        Next i

    End Sub

    ''' <summary>
    ''' Completes one entry of TabPosicaoCampo from the catalog and builds its preview label. The
    ''' default of 0 means the last entry, so a caller can append an entry and call with no
    ''' argument.
    ''' </summary>
    Private Sub subMontaLayOut(Optional ByVal parIndice As Integer = 0)
        Const pZEROS As String = "#0"
        ' Any failing statement is skipped and the next one runs, so a failure gives a partly
        ' built label rather than an exception to the caller.
        On Error Resume Next
        Dim j As Integer
        Dim lIndice As Integer
        Dim lIndice2 As Integer

        If parIndice > 0 Then
            lIndice = parIndice
        Else
            lIndice = UBound(TabPosicaoCampo)
        End If

        ' The search starts at 1, so catalog element 0 never matches. Exit Sub stops at the first
        ' match, and if nothing matches, no label is loaded and the entry is left unchanged.
        For j = 1 To UBound(TabBoletim)
            If TabPosicaoCampo(lIndice).nrCampoBoletim = TabBoletim(j).nrCampoBoletim Then

                TabPosicaoCampo(lIndice).nmTabela = TabBoletim(j).nmTabela

                ' The report label is built in two steps. For example, catalog text "Salario" with
                ' a description flag and code 12 gives " Descrição Salario 12 "; with no flag and
                ' a zero code it gives " Salario ".
                If TabPosicaoCampo(lIndice).inImprimeDescricao = 0 Then
                    TabPosicaoCampo(lIndice).dsLabelRelatorio = " " & TabBoletim(j).dsLabelTela
                Else
                    TabPosicaoCampo(lIndice).dsLabelRelatorio = " Descrição " & TabBoletim(j).dsLabelTela
                End If


                If TabPosicaoCampo(lIndice).cdVerbaEspecifica <> 0 Then
                    TabPosicaoCampo(lIndice).dsLabelRelatorio = TabPosicaoCampo(lIndice).dsLabelRelatorio & " " & CInt(TabPosicaoCampo(lIndice).cdVerbaEspecifica) & " "
                Else
                    TabPosicaoCampo(lIndice).dsLabelRelatorio = TabPosicaoCampo(lIndice).dsLabelRelatorio & " "
                End If

                TabPosicaoCampo(lIndice).idConsistencia = TabBoletim(j).idConsistencia
                TabPosicaoCampo(lIndice).idRepeticao = TabBoletim(j).idRepeticao
                TabPosicaoCampo(lIndice).dsIdentificacaoCampo = TabBoletim(j).dsIdentificacaoCampo
                TabPosicaoCampo(lIndice).tpCampo = TabBoletim(j).tpCampo
                ' The new label element takes the same index as the table entry. The Tag set below
                ' records that index.
                lbldsCampo.Load(lIndice)

                Select Case TabBoletim(j).tpCampo
                    Case "N"

                        ' A missing or blank mask defaults to "#0", and decimals are added after a
                        ' point: 2 decimals gives "#0.00". The stored mask is changed here, not
                        ' only the caption.
                        If IsNull(TabPosicaoCampo(lIndice).inMascaraCampo) Or Trim(TabPosicaoCampo(lIndice).inMascaraCampo) = "" Then

                            TabPosicaoCampo(lIndice).inMascaraCampo = pZEROS

                            If TabPosicaoCampo(lIndice).vlDecimaisCampo > 0 Then
                                TabPosicaoCampo(lIndice).inMascaraCampo = TabPosicaoCampo(lIndice).inMascaraCampo & "." & VB6Methods.String6(TabPosicaoCampo(lIndice).vlDecimaisCampo, "0")
                            End If

                        End If

                        If TabPosicaoCampo(lIndice).inImprimeDescricao = 0 Then
                            ' Catalog fields 183 and 193 show a fixed pattern of four time pairs
                            ' instead of a sample formatted from size and mask.
                            If TabPosicaoCampo(lIndice).nrCampoBoletim = 183 Or TabPosicaoCampo(lIndice).nrCampoBoletim = 193 Then
                                lbldsCampo(lIndice).Caption = "99:99 99:99 99:99 99:99"
                            Else
                                lbldsCampo(lIndice).Caption = funFormataCampo(TabPosicaoCampo(lIndice).vlTamanhoCampo, TabPosicaoCampo(lIndice).vlDecimaisCampo, TabPosicaoCampo(lIndice).inMascaraCampo)
                            End If
                        Else
                            ' When the description is printed, even a numeric field previews as X
                            ' repeated for its size.
                            lbldsCampo(lIndice).Caption = VB6Methods.String6(TabPosicaoCampo(lIndice).vlTamanhoCampo, "X")
                        End If
                    Case "D"
                        lbldsCampo(lIndice).Caption = "DD/MM/AAAA"
                    Case Else

                        'Caso seja o Campo variável
                        If TabPosicaoCampo(lIndice).nrCampoBoletim = 9999 Then
                            ' Field 9999 shows the content typed for it, or blanks of the field's
                            ' size, so its width is kept even when empty.
                            If Trim(TabPosicaoCampo(lIndice).dsConteudoInformado) = "" Then
                                lbldsCampo(lIndice).Caption = Space(TabPosicaoCampo(lIndice).vlTamanhoCampo)
                            Else
                                lbldsCampo(lIndice).Caption = TabPosicaoCampo(lIndice).dsConteudoInformado
                            End If
                        Else
                            lbldsCampo(lIndice).Caption = VB6Methods.String6(TabPosicaoCampo(lIndice).vlTamanhoCampo, "X")
                        End If

                End Select

                ' nrRepeticoes counts all rows of the field, including the main label, so n gives
                ' n - 1 copies.
                If TabPosicaoCampo(lIndice).nrRepeticoes <> 0 Then

                    For lIndice2 = 1 To TabPosicaoCampo(lIndice).nrRepeticoes - 1

                        ' The copy's key joins the two indices as text: entry 3, copy 2 gives 32.
                        lblRepeticoes.Load(lIndice & lIndice2)

                        ' Both branches of the If give lIndice2, so copy k sits k row heights
                        ' below the main label. Its Top and Left are read before
                        ' MoverLabelDaFrente places the main label.
                        lblRepeticoes(lIndice & lIndice2).Top = lbldsCampo(lIndice).Top + (Me.AlturaDaLinha * If(lIndice2 = 1, 1, lIndice2))
                        lblRepeticoes(lIndice & lIndice2).Left = lbldsCampo(lIndice).Left
                        lblRepeticoes(lIndice & lIndice2).Height = lbldsCampo(lIndice).Height
                        lblRepeticoes(lIndice & lIndice2).Width = lbldsCampo(lIndice).Width
                        lblRepeticoes(lIndice & lIndice2).Caption = lbldsCampo(lIndice).Caption
                        lblRepeticoes(lIndice & lIndice2).Visible = True

                    Next

                End If
                'Tag utilizada para identificação da posição
                lbldsCampo(lIndice).Tag = CInt(lIndice)

                ' Final placement by grid column and row happens only after the caption, copies
                ' and Tag are set.
                Call MoverLabelDaFrente(lIndice, TabPosicaoCampo(lIndice).nrColuna, TabPosicaoCampo(lIndice).nrLinha)

                Exit Sub
            End If
        Next j
    End Sub

    ''' <summary>
    ''' Same steps as subMontaLayOut, applied to TabPosicaoCampoVerso, lbldsCampoVerso,
    ''' lblRepeticoesVerso and MoverLabelDoVerso. Both read the same TabBoletim catalog, and the
    ''' same rules on defaults, masks, special fields and copies apply here.
    ''' </summary>
    Private Sub subMontaLayOutVerso(Optional ByVal parIndice As Integer = 0)
        Const pZEROS As String = "#0"

        On Error Resume Next
        Dim j As Integer
        Dim lIndice As Integer
        Dim lIndice2 As Integer


        If parIndice > 0 Then
            lIndice = parIndice
        Else
            ' A zero or omitted index selects the last entry of TabPosicaoCampoVerso.
            lIndice = UBound(TabPosicaoCampoVerso)
        End If

        For j = 1 To UBound(TabBoletim)


            ' The match is by field number against the shared catalog. The first match wins, and
            ' if none is found nothing is built.
            If TabPosicaoCampoVerso(lIndice).nrCampoBoletim = TabBoletim(j).nrCampoBoletim Then

                TabPosicaoCampoVerso(lIndice).nmTabela = TabBoletim(j).nmTabela

                If TabPosicaoCampoVerso(lIndice).inImprimeDescricao = 0 Then
                    TabPosicaoCampoVerso(lIndice).dsLabelRelatorio = " " & TabBoletim(j).dsLabelTela
                Else
                    TabPosicaoCampoVerso(lIndice).dsLabelRelatorio = " Descrição " & TabBoletim(j).dsLabelTela
                End If


                If TabPosicaoCampoVerso(lIndice).cdVerbaEspecifica <> 0 Then
                    TabPosicaoCampoVerso(lIndice).dsLabelRelatorio = TabPosicaoCampoVerso(lIndice).dsLabelRelatorio & " " & CInt(TabPosicaoCampoVerso(lIndice).cdVerbaEspecifica) & " "
                Else
                    TabPosicaoCampoVerso(lIndice).dsLabelRelatorio = TabPosicaoCampoVerso(lIndice).dsLabelRelatorio & " "
                End If

                TabPosicaoCampoVerso(lIndice).idConsistencia = TabBoletim(j).idConsistencia
                TabPosicaoCampoVerso(lIndice).idRepeticao = TabBoletim(j).idRepeticao
                TabPosicaoCampoVerso(lIndice).dsIdentificacaoCampo = TabBoletim(j).dsIdentificacaoCampo
                TabPosicaoCampoVerso(lIndice).tpCampo = TabBoletim(j).tpCampo
                lbldsCampoVerso.Load(lIndice)

                Select Case TabBoletim(j).tpCampo
                    Case "N"

                        ' The blank-mask default rewrites the stored mask, e.g. 3 decimals gives
                        ' "#0.000".
                        If IsNull(TabPosicaoCampoVerso(lIndice).inMascaraCampo) Or Trim(TabPosicaoCampoVerso(lIndice).inMascaraCampo) = "" Then

                            TabPosicaoCampoVerso(lIndice).inMascaraCampo = pZEROS

                            If TabPosicaoCampoVerso(lIndice).vlDecimaisCampo > 0 Then
                                TabPosicaoCampoVerso(lIndice).inMascaraCampo = TabPosicaoCampoVerso(lIndice).inMascaraCampo & "." & VB6Methods.String6(TabPosicaoCampoVerso(lIndice).vlDecimaisCampo, "0")
                            End If

                        End If

                        If TabPosicaoCampoVerso(lIndice).inImprimeDescricao = 0 Then
                            ' Fields 183 and 193 get the fixed time-pair pattern here as well.
                            If TabPosicaoCampoVerso(lIndice).nrCampoBoletim = 183 Or TabPosicaoCampoVerso(lIndice).nrCampoBoletim = 193 Then
                                lbldsCampoVerso(lIndice).Caption = "99:99 99:99 99:99 99:99"
                            Else
                                lbldsCampoVerso(lIndice).Caption = funFormataCampo(TabPosicaoCampoVerso(lIndice).vlTamanhoCampo, TabPosicaoCampoVerso(lIndice).vlDecimaisCampo, TabPosicaoCampoVerso(lIndice).inMascaraCampo)
                            End If
                        Else
                            lbldsCampoVerso(lIndice).Caption = VB6Methods.String6(TabPosicaoCampoVerso(lIndice).vlTamanhoCampo, "X")
                        End If

                    Case "D"
                        lbldsCampoVerso(lIndice).Caption = "DD/MM/AAAA"
                    Case Else

                        'Caso seja o Campo variável
                        If TabPosicaoCampoVerso(lIndice).nrCampoBoletim = 9999 Then
                            If Trim(TabPosicaoCampoVerso(lIndice).dsConteudoInformado) = "" Then
                                lbldsCampoVerso(lIndice).Caption = Space(TabPosicaoCampoVerso(lIndice).vlTamanhoCampo)
                            Else
                                lbldsCampoVerso(lIndice).Caption = TabPosicaoCampoVerso(lIndice).dsConteudoInformado
                            End If
                        Else
                            lbldsCampoVerso(lIndice).Caption = VB6Methods.String6(TabPosicaoCampoVerso(lIndice).vlTamanhoCampo, "X")
                        End If
                End Select
                ' An entry with n repetitions gets n - 1 copies keyed by the joined index text,
                ' each one row height lower than the previous.
                If TabPosicaoCampoVerso(lIndice).nrRepeticoes <> 0 Then

                    For lIndice2 = 1 To TabPosicaoCampoVerso(lIndice).nrRepeticoes - 1


                        lblRepeticoesVerso.Load(lIndice & lIndice2)

                        lblRepeticoesVerso(lIndice & lIndice2).Top = lbldsCampoVerso(lIndice).Top + (Me.AlturaDaLinha * If(lIndice2 = 1, 1, lIndice2))
                        lblRepeticoesVerso(lIndice & lIndice2).Left = lbldsCampoVerso(lIndice).Left
                        lblRepeticoesVerso(lIndice & lIndice2).Height = lbldsCampoVerso(lIndice).Height
                        lblRepeticoesVerso(lIndice & lIndice2).Width = lbldsCampoVerso(lIndice).Width
                        lblRepeticoesVerso(lIndice & lIndice2).Caption = lbldsCampoVerso(lIndice).Caption
                        lblRepeticoesVerso(lIndice & lIndice2).Visible = True

                    Next


                End If
                'Tag utilizada para identificação da posição
                lbldsCampoVerso(lIndice).Tag = CInt(lIndice)

                ' Placement uses the Verso routine with this entry's column and row.
                Call MoverLabelDoVerso(lIndice, TabPosicaoCampoVerso(lIndice).nrColuna, TabPosicaoCampoVerso(lIndice).nrLinha)

                Exit Sub
            End If
        Next j
    End Sub

#End Region

End Class
