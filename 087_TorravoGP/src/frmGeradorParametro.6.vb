' Handles drops on the detail area of the parameter generator form: it either creates a new
' positioned field from the row currently selected in the field grid or moves a detail label that
' is already placed. Creating a field grows TabPosicaoCampo and the lbldsCampoDetalhe control
' array together, so a label's index, kept in its Tag, is also its row in TabPosicaoCampo, and
' MoverLabelDetalhe then places the label at the drop point. The counters locContaCampoFormula and
' locContaCampoAcumulador, declared outside this method, advance once for each entry created.
' Numeric fields with qualifying codes are appended to the shared glbCampoAcumuladorGerador list.
' Dropping field 9020 or 9022 also creates a companion entry, 9021 or 9023, whose description is a
' closing tag built from the same grid row.
Imports SharedGeradorParametro
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class frmGeradorParametro
    Inherits frmBase

    ' Atributos
#Region "Drag Drop - Rotinas de Drag Drop"

    'Rotina para arrastar os campos para a área de Detalhe
    Private Sub picDetalhe_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single) Handles picDetalhe.DragDrop
        ' Any exception raised below, including one from Load or ReDim partway through a drop,
        ' goes to supTrataErro in the Catch, and entries or labels added before the failure remain
        ' in place.
        Try
            Dim locIndex As Integer
            'Caso seja a tabela Ponte não copiar qualquer item da TabBoletim
            If TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).nmTabela = "Ponte" Then Exit Sub
            ' Like the Ponte check above, this tests the grid's selected row and not the dragged
            ' control, so while field 9005 is selected even moving an already placed label is
            ' ignored.
            If TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).nrCampoBoletim = 9005 Then Exit Sub
            locIndex = Me.locIndexAnterior
            ' A dragged control with blank text starts a new field built from the selected grid
            ' row; any other source is an existing detail label, which the Else branch moves using
            ' the index stored in its Tag.
            If Trim(Source.Text) = "" Then
                ' Grid row 0 is never turned into a field, so the drop does nothing.
                If geradorBarraCampos.trgCampoBoletim.RowIndex = 0 Then Exit Sub
                ' The new index is one past the current upper bound, for example 5 when
                ' TabPosicaoCampo runs 0 To 4; the Load and the ReDim that follow must both use it
                ' so that label 5 and TabPosicaoCampo(5) stay paired.
                locIndex = UBound6(TabPosicaoCampo, 1) + 1
                ' Cria um load de painel novo
                Me.lbldsCampoDetalhe.Load(locIndex)
                ' After this ReDim, UBound6(TabPosicaoCampo, 1) equals locIndex, so the lines
                ' below reach the same new entry through either form; Preserve keeps every field
                ' placed earlier.
                ReDim Preserve TabPosicaoCampo(UBound6(TabPosicaoCampo, 1) + 1)
                ' Each created entry takes the next value of both counters, so a drop of 9020 or
                ' 9022 uses two numbers from each, one for the field and one for its companion.
                locContaCampoFormula = locContaCampoFormula + 1
                TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrCampoFormula = locContaCampoFormula
                locContaCampoAcumulador = locContaCampoAcumulador + 1
                TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrCampoAcumulador = locContaCampoAcumulador
                ' An empty repetition id on the grid row is stored as "N"; any other id is copied
                ' unchanged.
                If TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).idRepeticao = "" Then
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).inRepeteRegistro = "N"
                Else
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).inRepeteRegistro = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).idRepeticao
                End If
                TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrTabelaVariavel = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).nrTabelaVariavel
                TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).cdCampo = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).nrCampoBoletim
                TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nmTabela = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).nmTabela
                ' The formatting code is read from the mskCdFormatacao box at the moment of the
                ' drop.
                TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).cdFormatacao = mskCdFormatacao.Text
                TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).cdTipoRegistro = 2
                ' Date and time fields get a fixed mask here, which the Select below shows as the
                ' caption; numeric fields get their mask inside the Select instead.
                If TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).tpCampo = "D" Then
                    TabPosicaoCampo(locIndex).dsMascaraCampo = "DD/MM/YYYY"
                End If
                If TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).tpCampo = "H" Then
                    TabPosicaoCampo(locIndex).dsMascaraCampo = "HHMM"
                End If
                TabPosicaoCampo(locIndex).nrTamanhoCampo = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo
                TabPosicaoCampo(locIndex).nrDecimaisCampo = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).vlDecimaisCampo
                ' The caption is a placeholder sized to the field: numeric fields go through
                ' FormataCampo, dates and times show their mask, and every other type is filled
                ' with one repeated character per position.
                Select Case TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).tpCampo
                    Case "N"
                        TabPosicaoCampo(locIndex).inAlinhamento = "D"
                        If TabPosicaoCampo(locIndex).nrDecimaisCampo = 0 Then
                            ' With no decimals the mask is one zero per position, so size 4 gives
                            ' "0000"; any nonzero decimal count gets the same "#,##0.00" mask
                            ' whatever its value.
                            TabPosicaoCampo(locIndex).dsMascaraCampo = String6(TabPosicaoCampo(locIndex).nrTamanhoCampo, "0")
                        Else
                            TabPosicaoCampo(locIndex).dsMascaraCampo = "#,##0.00"
                        End If
                        ' FormataCampo builds the caption from the size, the decimals, the mask
                        ' and the alignment code "D" set just above.
                        lbldsCampoDetalhe(locIndex).Caption = FormataCampo(TabPosicaoCampo(locIndex).nrTamanhoCampo, TabPosicaoCampo(locIndex).nrDecimaisCampo, TabPosicaoCampo(locIndex).dsMascaraCampo, TabPosicaoCampo(locIndex).inAlinhamento)
                    Case "D"
                        lbldsCampoDetalhe(locIndex).Caption = TabPosicaoCampo(locIndex).dsMascaraCampo
                    Case "H"
                        lbldsCampoDetalhe(locIndex).Caption = TabPosicaoCampo(locIndex).dsMascaraCampo
                    Case Else
                        ' Code 9999 shows asterisks and every other field shows X, so a text field
                        ' of size 6 reads "XXXXXX".
                        If TabPosicaoCampo(locIndex).cdCampo = 9999 Then
                            lbldsCampoDetalhe(locIndex).Caption = String6(TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo, "*")
                        Else
                            lbldsCampoDetalhe(locIndex).Caption = String6(TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo, "X")
                        End If
                End Select
                TabPosicaoCampo(locIndex).nrTamanhoCampo = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo
                lbldsCampoDetalhe(locIndex).Visible = True
                ' The Tag holds the array index, so a later drag of this label takes the Else
                ' branch, where the same number locates both the label and its TabPosicaoCampo
                ' entry.
                lbldsCampoDetalhe(locIndex).Tag = locIndex
                Call MoverLabelDetalhe(locIndex, x, Y)
                ' The grid row's screen label becomes the field description, which is also the
                ' accumulator description below.
                TabPosicaoCampo(locIndex).dsCampo = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).dsLabelTela
                TabPosicaoCampo(locIndex).tpCampo = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).tpCampo

                TabPosicaoCampo(locIndex).cdTipoRegistro = 2
                ' Colocado a condição de que somente campo numérico pode entrar na lista de acumulador
                ' O campo Dias corridos(9007) é um campo numérico
                If (TabPosicaoCampo(locIndex).cdCampo < 9000 Or TabPosicaoCampo(locIndex).cdCampo = 9007) And TabPosicaoCampo(locIndex).tpCampo = "N" Then
                    ' Only numeric fields with a code below 9000, or exactly 9007, become
                    ' accumulators. The last slot of glbCampoAcumuladorGerador is filled and the
                    ' array then grows by one, so it always ends with an empty slot ready for the
                    ' next append; both accumulator numbers take the new entry's
                    ' nrCampoAcumulador.
                    glbCampoAcumuladorGerador(UBound6(glbCampoAcumuladorGerador, 1)).nrCampoAcumulador = TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrCampoAcumulador
                    glbCampoAcumuladorGerador(UBound6(glbCampoAcumuladorGerador, 1)).dsCampoAcumulador = TabPosicaoCampo(locIndex).dsCampo
                    glbCampoAcumuladorGerador(UBound6(glbCampoAcumuladorGerador, 1)).nrSeqCampoAcumulador = TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrCampoAcumulador
                    ReDim Preserve glbCampoAcumuladorGerador(UBound6(glbCampoAcumuladorGerador, 1) + 1)
                End If
                'lidando com o caso das formulas do QTD HORA TRAB + QUALQ. EXTRA
                If TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).cdCampo = 9020 Then
                    ' Field 9020 gets a second entry at the next index, paired with its own newly
                    ' loaded label, built by repeating the steps above from the same grid row.
                    locIndex = UBound6(TabPosicaoCampo, 1) + 1
                    Me.lbldsCampoDetalhe.Load(locIndex)
                    ReDim Preserve TabPosicaoCampo(UBound6(TabPosicaoCampo, 1) + 1)
                    locContaCampoFormula = locContaCampoFormula + 1
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrCampoFormula = locContaCampoFormula
                    locContaCampoAcumulador = locContaCampoAcumulador + 1
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrCampoAcumulador = locContaCampoAcumulador
                    If TabBoletim(Me.geradorBarraCampos.trgCampoBoletim.RowIndex).idRepeticao = "" Then
                        TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).inRepeteRegistro = "N"
                    Else
                        TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).inRepeteRegistro = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).idRepeticao
                    End If
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrTabelaVariavel = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).nrTabelaVariavel
                    ' The companion copies every attribute of the grid row except the code, which
                    ' is fixed to 9021.
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).cdCampo = 9021
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nmTabela = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).nmTabela
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).cdFormatacao = mskCdFormatacao.Text
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).cdTipoRegistro = 2
                    If TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).tpCampo = "D" Then
                        TabPosicaoCampo(locIndex).dsMascaraCampo = "DD/MM/YYYY"
                    End If
                    If TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).tpCampo = "H" Then
                        TabPosicaoCampo(locIndex).dsMascaraCampo = "HHMM"
                    End If
                    TabPosicaoCampo(locIndex).nrTamanhoCampo = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo
                    TabPosicaoCampo(locIndex).nrDecimaisCampo = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).vlDecimaisCampo
                    Select Case TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).tpCampo
                        Case "N"
                            TabPosicaoCampo(locIndex).inAlinhamento = "D"
                            If TabPosicaoCampo(locIndex).nrDecimaisCampo = 0 Then
                                TabPosicaoCampo(locIndex).dsMascaraCampo = String6(TabPosicaoCampo(locIndex).nrTamanhoCampo, "0")
                            Else
                                TabPosicaoCampo(locIndex).dsMascaraCampo = "#,##0.00"
                            End If
                            lbldsCampoDetalhe(locIndex).Caption = FormataCampo(TabPosicaoCampo(locIndex).nrTamanhoCampo, TabPosicaoCampo(locIndex).nrDecimaisCampo, TabPosicaoCampo(locIndex).dsMascaraCampo, TabPosicaoCampo(locIndex).inAlinhamento)
                        Case "D"
                            lbldsCampoDetalhe(locIndex).Caption = TabPosicaoCampo(locIndex).dsMascaraCampo
                        Case "H"
                            lbldsCampoDetalhe(locIndex).Caption = TabPosicaoCampo(locIndex).dsMascaraCampo
                        Case Else
                            If TabPosicaoCampo(locIndex).cdCampo = 9999 Then
                                lbldsCampoDetalhe(locIndex).Caption = String6(TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo, "*")
                            Else
                                lbldsCampoDetalhe(locIndex).Caption = String6(TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo, "X")
                            End If
                    End Select
                    TabPosicaoCampo(locIndex).nrTamanhoCampo = TabBoletim(Me.geradorBarraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo
                    lbldsCampoDetalhe(locIndex).Visible = True
                    lbldsCampoDetalhe(locIndex).Tag = locIndex
                    ' Both labels of the pair receive the same drop coordinates.
                    MoverLabelDetalhe(locIndex, x, Y)

                    locnmCampo = ""
                    ' Mid from position 2 drops the first character of the screen label, and "</"
                    ' is then put in front, so a label "<EXTRA" becomes "</EXTRA".
                    locnmCampo = Mid(TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).dsLabelTela, 2, Len6(TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).dsLabelTela))
                    TabPosicaoCampo(locIndex).dsCampo = "</" & locnmCampo
                    TabPosicaoCampo(locIndex).tpCampo = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).tpCampo

                    TabPosicaoCampo(locIndex).cdTipoRegistro = 2
                    ' The code 9021 is at least 9000 and not 9007, so this test is false and the
                    ' companion never enters the accumulator list; the 9020 entry was excluded
                    ' above by the same rule.
                    If (TabPosicaoCampo(locIndex).cdCampo < 9000 Or TabPosicaoCampo(locIndex).cdCampo = 9007) And TabPosicaoCampo(locIndex).tpCampo = "N" Then
                        glbCampoAcumuladorGerador(UBound6(glbCampoAcumuladorGerador, 1)).nrCampoAcumulador = TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrCampoAcumulador
                        glbCampoAcumuladorGerador(UBound6(glbCampoAcumuladorGerador, 1)).dsCampoAcumulador = TabPosicaoCampo(locIndex).dsCampo
                        glbCampoAcumuladorGerador(UBound6(glbCampoAcumuladorGerador, 1)).nrSeqCampoAcumulador = TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrCampoAcumulador
                        ReDim Preserve glbCampoAcumuladorGerador(UBound6(glbCampoAcumuladorGerador, 1) + 1)
                    End If
                End If
                'lidando com o caso das formulas do QTD HORA TRAB + HORAS EXTRAS
                If TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).cdCampo = 9022 Then
                    ' This test reads the last entry, which after a 9020 drop is its 9021
                    ' companion, so only a dropped 9022 arrives here, and at most one companion is
                    ' created per drop; the 9022 companion is built the same way with code 9023.
                    locIndex = UBound6(TabPosicaoCampo, 1) + 1
                    Me.lbldsCampoDetalhe.Load(locIndex)
                    ReDim Preserve TabPosicaoCampo(UBound6(TabPosicaoCampo, 1) + 1)
                    locContaCampoFormula = locContaCampoFormula + 1
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrCampoFormula = locContaCampoFormula
                    locContaCampoAcumulador = locContaCampoAcumulador + 1
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrCampoAcumulador = locContaCampoAcumulador
                    If TabBoletim(Me.geradorBarraCampos.trgCampoBoletim.RowIndex).idRepeticao = "" Then
                        TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).inRepeteRegistro = "N"
                    Else
                        TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).inRepeteRegistro = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).idRepeticao
                    End If
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrTabelaVariavel = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).nrTabelaVariavel
                    ' Only the code differs from the values copied from the grid row.
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).cdCampo = 9023
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nmTabela = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).nmTabela
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).cdFormatacao = mskCdFormatacao.Text
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).cdTipoRegistro = 2
                    If TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).tpCampo = "D" Then
                        TabPosicaoCampo(locIndex).dsMascaraCampo = "DD/MM/YYYY"
                    End If
                    If TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).tpCampo = "H" Then
                        TabPosicaoCampo(locIndex).dsMascaraCampo = "HHMM"
                    End If
                    TabPosicaoCampo(locIndex).nrTamanhoCampo = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo
                    TabPosicaoCampo(locIndex).nrDecimaisCampo = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).vlDecimaisCampo
                    Select Case TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).tpCampo
                        Case "N"
                            TabPosicaoCampo(locIndex).inAlinhamento = "D"
                            If TabPosicaoCampo(locIndex).nrDecimaisCampo = 0 Then
                                TabPosicaoCampo(locIndex).dsMascaraCampo = String6(TabPosicaoCampo(locIndex).nrTamanhoCampo, "0")
                            Else
                                TabPosicaoCampo(locIndex).dsMascaraCampo = "#,##0.00"
                            End If
                            lbldsCampoDetalhe(locIndex).Caption = FormataCampo(TabPosicaoCampo(locIndex).nrTamanhoCampo, TabPosicaoCampo(locIndex).nrDecimaisCampo, TabPosicaoCampo(locIndex).dsMascaraCampo, TabPosicaoCampo(locIndex).inAlinhamento)
                        Case "D"
                            lbldsCampoDetalhe(locIndex).Caption = TabPosicaoCampo(locIndex).dsMascaraCampo
                        Case "H"
                            lbldsCampoDetalhe(locIndex).Caption = TabPosicaoCampo(locIndex).dsMascaraCampo
                        Case Else
                            If TabPosicaoCampo(locIndex).cdCampo = 9999 Then
                                lbldsCampoDetalhe(locIndex).Caption = String6(TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo, "*")
                            Else
                                lbldsCampoDetalhe(locIndex).Caption = String6(TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo, "X")
                            End If
                    End Select
                    TabPosicaoCampo(locIndex).nrTamanhoCampo = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo
                    lbldsCampoDetalhe(locIndex).Visible = True
                    lbldsCampoDetalhe(locIndex).Tag = locIndex
                    MoverLabelDetalhe(locIndex, x, Y)

                    locnmCampo = ""
                    locnmCampo = Mid(TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).dsLabelTela, 2, Len6(TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).dsLabelTela))
                    ' The same closing-tag rule as for 9021 applies: the label's first character
                    ' is replaced by "</".
                    TabPosicaoCampo(locIndex).dsCampo = "</" & locnmCampo
                    TabPosicaoCampo(locIndex).tpCampo = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).tpCampo

                    TabPosicaoCampo(locIndex).cdTipoRegistro = 2
                    ' Code 9023 fails this test as well, so neither entry of the 9022 pair is
                    ' added as an accumulator.
                    If (TabPosicaoCampo(locIndex).cdCampo < 9000 Or TabPosicaoCampo(locIndex).cdCampo = 9007) And TabPosicaoCampo(locIndex).tpCampo = "N" Then
                        glbCampoAcumuladorGerador(UBound6(glbCampoAcumuladorGerador, 1)).nrCampoAcumulador = TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrCampoAcumulador
                        glbCampoAcumuladorGerador(UBound6(glbCampoAcumuladorGerador, 1)).dsCampoAcumulador = TabPosicaoCampo(locIndex).dsCampo
                        glbCampoAcumuladorGerador(UBound6(glbCampoAcumuladorGerador, 1)).nrSeqCampoAcumulador = TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrCampoAcumulador
                        ReDim Preserve glbCampoAcumuladorGerador(UBound6(glbCampoAcumuladorGerador, 1) + 1)
                    End If
                End If
            Else
                ' Move um campo
                MoverLabelDetalhe(Source.Tag, x, Y)
                ' A move changes only the label's position and the record type; Source.Tag indexes
                ' both the label array and TabPosicaoCampo.
                TabPosicaoCampo(Source.Tag).cdTipoRegistro = 2
            End If

        Catch ex As System.Exception
            ' The handler passes the Err object to supTrataErro, not the caught ex.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region
End Class
