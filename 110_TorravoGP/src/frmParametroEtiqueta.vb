' Lets the user lay out report or label fields on the picEtiqueta canvas and keeps each placed
' field's settings in TabPosicaoCampo. subMoveCampoEtiqueta fills TabBoletim with the fields
' available for glbTipoRelatorio, read from the database, and then adds two built-in entries.
' Dropping a grid row from barraCampos onto the canvas appends a TabPosicaoCampo entry and loads a
' lbldsCampo label at the same index, with Tag holding that index. Dropping an existing label only
' moves it. subMontaLayOut rebuilds the label for the last stored entry, and the two ruler
' routines draw scales sized from AlturaDaLinha and LarguraDaColuna.
Option Strict Off
Option Explicit On

Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports System.Data.OleDb
Imports VBLibrary
Imports SUControls

Partial Public Class frmParametroEtiqueta
    Inherits frmBase

    ''' <summary>
    ''' Handles two kinds of drop, told apart by the source's text. Empty text means a new field
    ''' dragged from the grid, so an entry and a label are created. Non-empty text means an existing
    ''' label, which is repositioned through its Tag. Because of On Error Resume Next, any failing
    ''' step is skipped silently and the remaining steps still run.
    ''' </summary>
    Private Sub picEtiqueta_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single) Handles picEtiqueta.DragDrop
        On Error Resume Next

        Dim i As Integer

        i = UBound6(TabPosicaoCampo)



        If Trim(Source.Text) = "" Then

            ' TabBoletim is read with the grid's RowIndex as its index, so grid row n maps to
            ' TabBoletim(n) and row 0 never stands for a field.
            If barraCampos.trgCampoBoletim.RowIndex = 0 Then Exit Sub 'Confirma se o mouse está sobre um campo

            ' The new slot is one past the current upper bound. The label is loaded at i before
            ' the array grows, so after the ReDim UBound6(TabPosicaoCampo) equals i, and both
            ' TabPosicaoCampo(i) and TabPosicaoCampo(UBound6(...)) name the same new entry.
            i = UBound6(TabPosicaoCampo) + 1
            lbldsCampo.Load(i)

            ReDim Preserve TabPosicaoCampo(UBound6(TabPosicaoCampo) + 1)

            TabPosicaoCampo(UBound6(TabPosicaoCampo)).nrCampoBoletim = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).nrCampoBoletim

            ' Sets a first mask and caption by type. Fields 183 and 193 get a fixed caption of
            ' four "99:99" groups, which is 4*5 characters plus 3 spaces, giving the width of 23.
            ' Every other field gets "#", which the numeric branch below may replace.
            If TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo = "D" Then
                TabPosicaoCampo(i).inMascaraCampo = "DD/MM/YYYY"
            ElseIf TabPosicaoCampo(UBound6(TabPosicaoCampo)).nrCampoBoletim = 183 Or
                    TabPosicaoCampo(UBound6(TabPosicaoCampo)).nrCampoBoletim = 193 Then
                'Tempo de Refeição 99:99 99:99 99:99 99:99
                lbldsCampo(i).Caption = "99:99 99:99 99:99 99:99"
                TabPosicaoCampo(i).vlTamanhoCampo = 23
                TabPosicaoCampo(i).inMascaraCampo = "#"
            Else
                TabPosicaoCampo(i).inMascaraCampo = "#"
            End If

            ' When descriptions are printed, the caption is always 30 X's with a width of 30,
            ' which replaces any caption or width set above, including the fixed one for 183 and
            ' 193.
            If funImprimeDescricao() Then
                lbldsCampo(i).Caption = String6(30, "X")
                TabPosicaoCampo(i).inImprimeDescricao = True
                TabPosicaoCampo(i).vlTamanhoCampo = 30

            Else
                ' Fields 183 and 193 are left out of this branch so that their width of 23 and
                ' their fixed caption survive.
                If (TabPosicaoCampo(UBound6(TabPosicaoCampo)).nrCampoBoletim <> 183 And
                TabPosicaoCampo(UBound6(TabPosicaoCampo)).nrCampoBoletim <> 193) Then
                    TabPosicaoCampo(i).vlTamanhoCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo
                    TabPosicaoCampo(i).vlDecimaisCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlDecimaisCampo

                    ' Numeric masks start as "#0" and get one "0" per decimal, so 2 decimals give
                    ' "#0.00". funFormataCampo then builds the sample caption from the width, the
                    ' decimals and the mask.
                    Select Case TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo
                        Case "N"
                            TabPosicaoCampo(i).inMascaraCampo = "#0"
                            If TabPosicaoCampo(i).vlDecimaisCampo > 0 Then
                                TabPosicaoCampo(i).inMascaraCampo = TabPosicaoCampo(i).inMascaraCampo & "." & String6(TabPosicaoCampo(i).vlDecimaisCampo, "0")
                            End If
                            lbldsCampo(i).Caption = funFormataCampo(TabPosicaoCampo(i).vlTamanhoCampo, TabPosicaoCampo(i).vlDecimaisCampo, TabPosicaoCampo(i).inMascaraCampo)
                        Case "D"
                            ' The caption shows DD/MM/AAAA, while the mask set earlier for date
                            ' fields is "DD/MM/YYYY".
                            lbldsCampo(i).Caption = "DD/MM/AAAA"
                        Case Else
                            ' The built-in field 9999 shows asterisks instead of X's, for example
                            ' 30 '*' for its catalog width of 30.
                            If TabPosicaoCampo(i).nrCampoBoletim = 9999 Then
                                lbldsCampo(i).Caption = (String6(TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo, "*"))
                            Else
                                lbldsCampo(i).Caption = (String6(TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo, "X"))
                            End If
                    End Select

                    TabPosicaoCampo(i).inImprimeDescricao = 0
                    TabPosicaoCampo(i).vlTamanhoCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo
                End If
            End If
            lbldsCampo(i).Visible = True
            ' The Tag stores the array index so a later drag of this label (the Else branch below)
            ' can find its TabPosicaoCampo entry.
            lbldsCampo(i).Tag = i

            TabPosicaoCampo(i).dsLabelRelatorio = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).dsLabelTela
            ' For field 9999 the asterisk caption becomes the initial entered content, which
            ' subMontaLayOut later shows as the caption. Every other field stores a single space.
            TabPosicaoCampo(i).dsConteudoInformado = If(TabPosicaoCampo(i).nrCampoBoletim = 9999, lbldsCampo(i).Caption, " ")
            TabPosicaoCampo(i).tpCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo
            TabPosicaoCampo(i).dsIdentificacaoCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).dsIdentificacaoCampo
            TabPosicaoCampo(i).idConsistencia = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).idConsistencia
            TabPosicaoCampo(i).nmTabela = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).nmTabela

            ' Places the new label at the drop point through MoverLabel.
            MoverLabel(i, x, Y)

        Else
            If Source.Tag IsNot Nothing Then
                MoverLabel(Source.Tag, x, Y)
            End If
        End If
        ' Runs after both kinds of drop.
        supVoltaCampo(barraCampos.nmPesquisaCampo)

    End Sub
    ''' <summary>
    ''' Clears hover feedback whenever the mouse moves over the canvas. It hides lblnmCampo, resets
    ''' every label's back color to that of the template lbldsCampo_000 except labels that are red,
    ''' so red marking survives, and erases drawings on the canvas.
    ''' </summary>
    Private Sub picEtiqueta_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picEtiqueta.MouseMove
        Try

            lblnmCampo.Visible = False
            For Each lblcampo As SUControls.SUSSPanel In lbldsCampo
                If lblcampo.BackColor <> Color.Red Then
                    lblcampo.BackColor = lbldsCampo_000.BackColor
                End If
            Next
            ApagarDesenhos(Me.picEtiqueta)
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Applies one set of appearance settings to a picture box. Both ruler routines use it to reset
    ''' their scale and border boxes before drawing.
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
                                       ByVal pForeColor As Color, _
                                       ByVal pBackColor As Color)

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
    ''' Draws a horizontal ruler with one tick per column. The border box is one line height tall,
    ''' and the scale box is pnrColuna column widths wide. The scale is cleared by filling it with
    ''' its back color before any tick is drawn.
    ''' </summary>
    Private Sub subEscalaHorizontal(ByVal pLeftBorda As Short, ByVal pTopBorda As Short, ByVal pWidthBorda As Short, _
                                   ByVal pBorda As VB6PictureBox, ByVal pEscala As VB6PictureBox, ByVal pnrColuna As Short)

        Dim iAltura As Short                ' Variável para armazenar a Altura da Linha
        Dim xColuna As Single               ' Variável para armazenar a Largura da Coluna
        Dim xAuxB As Single
        Dim xAuxC As Single

        iAltura = AlturaDaLinha
        xColuna = LarguraDaColuna

        ' xAuxB, one seventh of the line height, is the vertical position used for the numbers.
        ' xAuxC starts at one column width, so tick i falls at i*xColuna.
        xAuxB = iAltura / 7
        xAuxC = xColuna

        ' Altera parametros do Picture da Escala
        subAlteraParametrosPic(pEscala, VB6BorderStyleConstants.vbBSNone, True, False, False, False, "Arial", 7, False, Color.Black, SystemColors.Control)

        ' Altera parametros de Picture da Borda
        subAlteraParametrosPic(pBorda, VB6BorderStyleConstants.vbBSNone, True, False, False, False, "Courier", 9.75, False, Color.Black, SystemColors.Control)

        ' Altera Posicao e Tamanho do Picture da Borda
        pBorda.Move(pLeftBorda, pTopBorda, pWidthBorda, iAltura)

        ' Altera Posicao e Tamanho do Picture da Escala
        pEscala.Move(0, 0, xColuna * pnrColuna + 1.5, iAltura)

        ' Apaga Escala da Horizontal
        pEscala.Line((VBRUN.GraphicsOptions.BF), 0, 0, pEscala.Width, pEscala.Height,
                        pEscala.BackColor)

        ' Desenha os tracos da escala

        pEscala.Line((VBRUN.GraphicsOptions.B), 0, 15, 0, pEscala.Height, vbBlack)

        ' i is not declared in this method, so with Option Explicit On it is a variable from an
        ' outer scope, and the loop overwrites it.
        Dim popa As Integer = pnrColuna
        i = 1
        While (i <= popa)
            ' Every fifth column gets a tick from y=15 to the bottom. For multiples of 5 that are
            ' not multiples of 10 (5, 15, 25…), the top half of that tick is then painted over in
            ' the back color, which leaves a shorter mark. Every other column gets a 30-unit tick
            ' rising from the bottom edge.
            If i Mod 5 = 0 Then
                pEscala.Line(VBRUN.GraphicsOptions.B, xAuxC, 15, xAuxC, pEscala.Height, Color.Black)
                If i Mod 10 <> 0 Then
                    pEscala.Line(VBRUN.GraphicsOptions.BF, xAuxC, 0, xAuxC + xColuna, pEscala.Height / 2, pEscala.BackColor)
                End If
            Else
                If i Mod 10 = 0 Then
                    pEscala.Line(VBRUN.GraphicsOptions.B, xAuxC, xAuxB, xAuxC, pEscala.Height, Color.Black)
                Else
                    pEscala.Line(VBRUN.GraphicsOptions.B, xAuxC, pEscala.Height, xAuxC, pEscala.Height - 30, Color.Black)
                End If
            End If

            ' Imprime os numeros
            If i Mod 5 = 0 Then

                Dim xAuxF As Single

                ' Shifts the number left of its tick by one "0" width per digit plus one extra,
                ' and adds 10 units per digit. For i=15 that is 3*TextWidth("0")+20.
                xAuxF = Len6(CStr(i)) * pEscala.TextWidth("0") + pEscala.TextWidth("0")
                xAuxF = xAuxF + (Len6(CStr(i)) * 10)

                pEscala.CurrentX = xAuxC - xAuxF
                pEscala.CurrentY = xAuxB - 35

                ' Numbers are printed only on every fifth tick, placed just above xAuxB.
                pEscala.PrintLine(i)
            End If

            ' Incrementa a posicao do tracos
            xAuxC = xAuxC + xColuna
            i = i + 1
        End While

    End Sub

    ''' <summary>
    ''' Draws the vertical counterpart with one tick per line. The scale box is one line height wide
    ''' and pnrLinha line heights tall. xAuxB and xAuxC are Short, so tick positions are whole
    ''' units.
    ''' </summary>
    Private Sub subEscalaVertical(ByVal pLeftBorda As Short, ByVal pTopBorda As Short, ByVal pHeightBorda As Short, _
                                  ByVal pBorda As VB6PictureBox, ByVal pEscala As VB6PictureBox, ByVal pnrLinha As Short)

        Dim iAltura As Short                ' Variável para armazenar a Altura da Linha
        Dim xColuna As Single               ' Variável para armazenar a Largura da Coluna
        Dim xAuxA As Single
        Dim xAuxB As Short
        Dim xAuxC As Short

        iAltura = AlturaDaLinha
        xColuna = LarguraDaColuna

        xAuxA = xColuna / 2
        xAuxB = iAltura

        ' Altera parametros do Picture da Escala
        subAlteraParametrosPic(pEscala, VB6BorderStyleConstants.vbBSNone, True, False, False, _
                               False, "Arial", 7, False, Color.Black, SystemColors.Control)

        ' Altera parametros de Picture da Borda
        subAlteraParametrosPic(pBorda, VB6BorderStyleConstants.vbBSNone, True, False, False, _
                               False, "Courier", 9.75, False, Color.Black, SystemColors.Control)

        ' Altera Posicao e Tamanho do Picture da Borda
        pBorda.Move(pLeftBorda, pTopBorda, iAltura, pHeightBorda)


        ' Altera Posicao e Tamanho do Picture da Escala
        pEscala.Move(0, 0, iAltura, iAltura * pnrLinha + 1.5)

        ' Apaga Escala da Horizontal
        pEscala.Line((VBRUN.GraphicsOptions.BF), 0, 0, pEscala.Width, pEscala.Height,
                        pEscala.BackColor)

        ' Desenha os tracos da escala
        pEscala.Line(VBRUN.GraphicsOptions.B, 15, 0, pEscala.Width, 0, vbBlack)

        ' Tick i sits at y = i*iAltura, and i again refers to the outer variable.
        Dim lUB As Integer = pnrLinha
        i = 1
        xAuxC = xAuxB
        While (i <= lUB)
            ' Every fifth line gets a tick from x=15 to the right edge. For multiples of 5 that
            ' are not multiples of 10, a strip half a column wide, spanning half a line above and
            ' below the tick, is painted over from the left. Every other line gets a 30-unit tick
            ' at the right edge.
            If i Mod 5 = 0 Then
                pEscala.Line(VBRUN.GraphicsOptions.B, 15, xAuxC, pEscala.Width, xAuxC, Color.Black)
                If i Mod 10 <> 0 Then
                    pEscala.Line(VBRUN.GraphicsOptions.BF, 0, xAuxC + (iAltura / 2), xColuna / 2, xAuxC - (iAltura / 2), pEscala.BackColor)
                End If
            Else
                If i Mod 10 = 0 Then
                    pEscala.Line(VBRUN.GraphicsOptions.B, 15, xAuxC, pEscala.Width, xAuxC, Color.Black)
                Else
                    pEscala.Line(VBRUN.GraphicsOptions.B, pEscala.Width - 30, xAuxC, pEscala.Width, xAuxC, Color.Black)
                End If
            End If

            ' Imprime os numeros
            If i Mod 5 = 0 Then
                ' Each number is raised by iAltura/1.55 so it sits above its tick. Format6 with
                ' "@@" pads it to two characters, so single digits such as 5 line up with 10.
                pEscala.CurrentX = 5
                pEscala.CurrentY = xAuxC - (iAltura / 1.55)
                pEscala.PrintLine(Format6(i, "@@"))
            End If
            ' Incrementa a posicao do tracos
            xAuxC = (xAuxC + iAltura)
            i = i + 1
        End While

    End Sub

    ''' <summary>
    ''' Rebuilds the label only for the last TabPosicaoCampo entry, so the caller must append and
    ''' fill that entry first. The matching catalog field supplies the label text, the consistency
    ''' flag, the identification and the type, which override the stored values. The loop stops at
    ''' the first match, and when nothing in TabBoletim matches, no label is loaded.
    ''' </summary>
    Private Sub subMontaLayOut()

        Dim nSeq As Integer

        nSeq = UBound6(TabPosicaoCampo)

        For i As Integer = 1 To UBound6(TabBoletim)

            If TabPosicaoCampo(UBound6(TabPosicaoCampo)).nrCampoBoletim = TabBoletim(i).nrCampoBoletim Then

                nSeq = UBound6(TabPosicaoCampo)

                TabPosicaoCampo(nSeq).dsLabelRelatorio = TabBoletim(i).dsLabelTela
                TabPosicaoCampo(nSeq).idConsistencia = TabBoletim(i).idConsistencia
                TabPosicaoCampo(nSeq).dsIdentificacaoCampo = TabBoletim(i).dsIdentificacaoCampo
                TabPosicaoCampo(nSeq).tpCampo = TabBoletim(i).tpCampo

                lbldsCampo.Load(nSeq)
                Select Case TabBoletim(i).tpCampo
                    Case "N"
                        ' An empty mask is rebuilt the same way as on a drop. A stored mask is
                        ' kept as it is.
                        If IsNull(TabPosicaoCampo(nSeq).inMascaraCampo) Or Trim(TabPosicaoCampo(nSeq).inMascaraCampo) = "" Then
                            TabPosicaoCampo(nSeq).inMascaraCampo = "#0"
                            If TabPosicaoCampo(nSeq).vlDecimaisCampo > 0 Then
                                TabPosicaoCampo(nSeq).inMascaraCampo = TabPosicaoCampo(nSeq).inMascaraCampo & "." & String6(TabPosicaoCampo(nSeq).vlDecimaisCampo, "0")
                            End If
                        End If
                        ' A zero inImprimeDescricao means no description: 183 and 193 get the
                        ' fixed time caption, and other fields get a formatted sample. Otherwise
                        ' the caption is X's of the stored width, which is not forced to 30 here.
                        If TabPosicaoCampo(nSeq).inImprimeDescricao = 0 Then
                            If TabPosicaoCampo(nSeq).nrCampoBoletim = 183 Or TabPosicaoCampo(nSeq).nrCampoBoletim = 193 Then
                                lbldsCampo(nSeq).Caption = "99:99 99:99 99:99 99:99"

                            Else
                                lbldsCampo(nSeq).Caption = funFormataCampo(TabPosicaoCampo(nSeq).vlTamanhoCampo, TabPosicaoCampo(nSeq).vlDecimaisCampo, TabPosicaoCampo(nSeq).inMascaraCampo)
                            End If
                        Else
                            lbldsCampo(nSeq).Caption = (String6(TabPosicaoCampo(nSeq).vlTamanhoCampo, "X"))
                        End If
                    Case "D"
                        lbldsCampo(nSeq).Caption = "DD/MM/AAAA"
                    Case Else
                        ' Field 9999 shows the content saved in dsConteudoInformado instead of
                        ' placeholder characters.
                        If TabPosicaoCampo(nSeq).nrCampoBoletim = 9999 Then
                            lbldsCampo(nSeq).Caption = (TabPosicaoCampo(nSeq).dsConteudoInformado)
                        Else
                            lbldsCampo(nSeq).Caption = (String6(TabPosicaoCampo(nSeq).vlTamanhoCampo, "X"))
                        End If
                End Select

                lbldsCampo(nSeq).Visible = True
                lbldsCampo(nSeq).Tag = nSeq

                ' Places the label at the stored column and line rather than at a mouse position.
                MoverLabel(nSeq, TabPosicaoCampo(nSeq).nrColuna, TabPosicaoCampo(nSeq).nrLinha)

                Exit For
            End If

        Next

    End Sub

    ''' <summary>
    ''' Builds TabBoletim from the fields linked to report type glbTipoRelatorio, in dsCampo order,
    ''' then adds two built-in fields. If supCreateRecordset returns False, nothing is appended, not
    ''' even the built-in fields.
    ''' </summary>
    Private Sub subMoveCampoEtiqueta()

        Dim sDescricao As String

        glbSQL = "SELECT TipoRelatorio.cdTipoRelatorio, CampoBaseDados.*"
        glbSQL = glbSQL & " FROM TipoRelatorio, TipoRelatorioXCampo, CampoBaseDados"
        glbSQL = glbSQL & " WHERE TipoRelatorio.cdTipoRelatorio = TipoRelatorioXCampo.cdTipoRelatorio"
        glbSQL = glbSQL & " AND   TipoRelatorioXCampo.cdCampo = CampoBaseDados.cdCampo "
        glbSQL = glbSQL & " AND   TipoRelatorio.cdTipoRelatorio = " & CStr(glbTipoRelatorio)
        glbSQL = glbSQL & " ORDER BY CampoBaseDados.dsCampo"

        ' Cria um snapshot para Campo da Etiqueta
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, supForwardOnly, glbPlataforma, snpCampoEtiqueta) Then

            sDescricao = ""

            If Not snpCampoEtiqueta.EOF Then
                Do While Not snpCampoEtiqueta.EOF

                    ' Collects the names of every required column that is null in this row. Any
                    ' row with a non-empty list is reported to the user and skipped, so it never
                    ' reaches TabBoletim.
                    sDescricao = ""

                    If IsNull(snpCampoEtiqueta("dsCampo").Value) Then
                        sDescricao = sDescricao & ", Label tela"
                    End If

                    If IsNull(snpCampoEtiqueta("tpCampo").Value) Then
                        sDescricao = sDescricao & ", Tipo de campo"
                    End If

                    If IsNull(snpCampoEtiqueta("nrTamanho").Value) Then
                        sDescricao = sDescricao & ", Tamanho do campo"
                    End If

                    If IsNull(snpCampoEtiqueta("nrDecimais").Value) Then
                        sDescricao = sDescricao & ", Quantidade de decimais"
                    End If

                    If IsNull(snpCampoEtiqueta("cdChaveEstrangeira").Value) Then
                        sDescricao = sDescricao & ", Consistência de campo"
                    End If

                    If IsNull(snpCampoEtiqueta("nmCampo").Value) Then
                        sDescricao = sDescricao & ", Identificação do campo inexistente"
                    End If

                    If sDescricao <> "" Then
                        supSMsgBox("Parâmetro(s) do campo " & snpCampoEtiqueta("nrCampoBoletim").Value & " com valores inválidos em: " & sDescricao & ".", MsgBoxStyle.Exclamation)

                    Else
                        ' Each valid row grows the array by one and fills the new last slot, so
                        ' the entries follow the query order.
                        ReDim Preserve TabBoletim(UBound6(TabBoletim) + 1)

                        TabBoletim(UBound6(TabBoletim)).nrCampoBoletim = snpCampoEtiqueta("cdCampo").Value
                        TabBoletim(UBound6(TabBoletim)).dsLabelTela = snpCampoEtiqueta("dsCampo").Value
                        TabBoletim(UBound6(TabBoletim)).tpCampo = snpCampoEtiqueta("tpCampo").Value
                        TabBoletim(UBound6(TabBoletim)).vlTamanhoCampo = snpCampoEtiqueta("nrTamanho").Value
                        TabBoletim(UBound6(TabBoletim)).vlDecimaisCampo = snpCampoEtiqueta("nrDecimais").Value
                        TabBoletim(UBound6(TabBoletim)).nmTabela = snpCampoEtiqueta("nmTabela").Value

                        ' Val turns a non-numeric key into 0, so only a non-zero foreign key marks
                        ' the field as checked ("S").
                        If Val(snpCampoEtiqueta("cdChaveEstrangeira").Value) <> 0 Then
                            TabBoletim(UBound6(TabBoletim)).idConsistencia = "S"
                        Else
                            TabBoletim(UBound6(TabBoletim)).idConsistencia = "N"
                        End If

                        TabBoletim(UBound6(TabBoletim)).nrChaveEstrangeira = snpCampoEtiqueta("cdChaveEstrangeira").Value
                        TabBoletim(UBound6(TabBoletim)).dsIdentificacaoCampo = snpCampoEtiqueta("nmCampo").Value

                    End If

                    snpCampoEtiqueta.MoveNext()
                Loop
            End If

            'CAMPO EXTRA DA ETIQUETA
            ReDim Preserve TabBoletim(UBound6(TabBoletim) + 1)
            TabBoletim(UBound6(TabBoletim)).nrCampoBoletim = 9999
            TabBoletim(UBound6(TabBoletim)).nrChaveEstrangeira = 0
            TabBoletim(UBound6(TabBoletim)).dsLabelTela = "Conteúdo Informado"
            TabBoletim(UBound6(TabBoletim)).tpCampo = "A"
            TabBoletim(UBound6(TabBoletim)).vlTamanhoCampo = 30
            TabBoletim(UBound6(TabBoletim)).vlDecimaisCampo = 0
            TabBoletim(UBound6(TabBoletim)).idConsistencia = "N"
            TabBoletim(UBound6(TabBoletim)).dsIdentificacaoCampo = "CampoEtiqueta.dsConteudoInformado"

            'CAMPO EXTRA DA ETIQUETA
            ReDim Preserve TabBoletim(UBound6(TabBoletim) + 1)
            ' The second built-in entry, 9006, is a 6-digit numeric sequence with no decimals. It
            ' is the only entry here that sets idRepeticao.
            TabBoletim(UBound6(TabBoletim)).nrCampoBoletim = 9006
            TabBoletim(UBound6(TabBoletim)).nrChaveEstrangeira = 0
            TabBoletim(UBound6(TabBoletim)).dsLabelTela = "Número Sequencial"
            TabBoletim(UBound6(TabBoletim)).tpCampo = "N"
            TabBoletim(UBound6(TabBoletim)).vlTamanhoCampo = 6
            TabBoletim(UBound6(TabBoletim)).vlDecimaisCampo = 0
            TabBoletim(UBound6(TabBoletim)).idConsistencia = "N"
            TabBoletim(UBound6(TabBoletim)).idRepeticao = "N"
            TabBoletim(UBound6(TabBoletim)).dsIdentificacaoCampo = "nrSequencial"

        End If


    End Sub


End Class
