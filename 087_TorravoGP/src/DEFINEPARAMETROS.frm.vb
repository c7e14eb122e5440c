' Builds the on-screen preview label for one field of a file layout, as a header (1), detail (2)
' or trailer (3) record, from the field's entry in TabPosicaoCampo and its catalogue entry in
' TabBoletim. MontaLayOut finds the catalogue row for the field, fills in the missing entry data,
' loads a label into the control array for the record type, and places it through
' ObterPixelFromColuna and ObterPixelFromLinha. It sets the caption from the field type and mask,
' using FormataCampo. It then loads extra labels for repeated occurrences, spaced one
' AlturaDaLinha apart, and records them through AdicionaItemRepeticao. The form-level counter
' locIndexOBJ and the global glbRetorno are shared state that this method reads and changes.
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GP.Comum

Partial Public Class frmGeradorParametro
    Inherits frmBase

    ''' <summary>
    ''' PTipoRegistro picks the label arrays that are used: 1 means lbldsCampoHeader and
    ''' lblRepeticoesHeader, 2 means the Detalhe arrays, and 3 means the Trailer arrays. Any other
    ''' value still updates the TabPosicaoCampo entry, but it loads no label. For such a value the
    ''' repetition code falls into the trailer branch.
    ''' </summary>
    Private Sub MontaLayOut(PTipoRegistro As Integer)
        Try
            With Me
                Dim linIndex As Integer
                Dim linI As Integer
                Dim linJ As Integer
                Dim linColuna As Integer
                Dim linLinha As Integer
                Dim linLeft As Single

                ' The method works only on the last entry of TabPosicaoCampo, so a caller must
                ' append the new field's entry before calling it. The same index is used for the
                ' new label, which keeps control index and table index equal.
                linIndex = VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)

                ' This is a linear search of the field catalogue. Only the first row whose
                ' nrCampoBoletim equals the entry's cdCampo is used, because of the Exit For
                ' below. If no row matches, nothing is loaded and the entry stays untouched.
                For linI = 1 To VB6ArrayMethods.UBound6(TabBoletim, 1)

                    ' The bound is evaluated again here, but it is the same slot as linIndex.
                    If TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdCampo = TabBoletim(linI).nrCampoBoletim Then

                        ' A caption already set on the entry is kept. Only an empty or
                        ' single-space description is replaced by the catalogue's screen label.
                        If (TabPosicaoCampo(linIndex).dsCampo = " ") Or (TabPosicaoCampo(linIndex).dsCampo = "") Then
                            TabPosicaoCampo(linIndex).dsCampo = TabBoletim(linI).dsLabelTela
                        End If
                        ' An entry tied to a variable table (nrTabelaVariavel > 0) is pointed at
                        ' CadastroVariavel. Otherwise it takes the catalogue's table name.
                        If TabPosicaoCampo(linIndex).nrTabelaVariavel > 0 Then
                            TabPosicaoCampo(linIndex).nmTabela = "CadastroVariavel"
                        Else
                            TabPosicaoCampo(linIndex).nmTabela = TabBoletim(linI).nmTabela
                        End If
                        ' The record type is stored on the entry so that later code can tell which
                        ' section the field belongs to.
                        TabPosicaoCampo(linIndex).cdTipoRegistro = CShort(PTipoRegistro)
                        ' The label must be loaded into its array at index linIndex before it can
                        ' be positioned or given a caption below.
                        If PTipoRegistro = 1 Then
                            .lbldsCampoHeader.Load(linIndex)
                        End If
                        If PTipoRegistro = 2 Then
                            .lbldsCampoDetalhe.Load(linIndex)
                        End If
                        If PTipoRegistro = 3 Then
                            .lbldsCampoTrailer.Load(linIndex)
                        End If

                        ' Left and Top come from the entry's column and line, converted to pixels,
                        ' so the label sits where the field lies in the layout grid.
                        If PTipoRegistro = 1 Then
                            DirectCast(.lbldsCampoHeader(linIndex), VB6Label).Left = CSng(ObterPixelFromColuna(TabPosicaoCampo(linIndex).nrColuna))
                            DirectCast(.lbldsCampoHeader(linIndex), VB6Label).Top = CSng(ObterPixelFromLinha(TabPosicaoCampo(linIndex).nrLinha))
                        End If
                        If PTipoRegistro = 2 Then
                            DirectCast(.lbldsCampoDetalhe(linIndex), VB6Label).Left = CSng(ObterPixelFromColuna(TabPosicaoCampo(linIndex).nrColuna))
                            DirectCast(.lbldsCampoDetalhe(linIndex), VB6Label).Top = CSng(ObterPixelFromLinha(TabPosicaoCampo(linIndex).nrLinha))
                        End If
                        If PTipoRegistro = 3 Then
                            DirectCast(.lbldsCampoTrailer(linIndex), VB6Label).Left = CSng(ObterPixelFromColuna(TabPosicaoCampo(linIndex).nrColuna))
                            DirectCast(.lbldsCampoTrailer(linIndex), VB6Label).Top = CSng(ObterPixelFromLinha(TabPosicaoCampo(linIndex).nrLinha))
                        End If

                        ' The caption shows a formatted sample of the field. N (numeric) first
                        ' gets a default mask. D and H go straight to FormataCampo with the stored
                        ' mask. Any other type is handled in Case Else.
                        Select Case TabPosicaoCampo(linIndex).tpCampo
                            Case "N"
                                ' A default mask is built only when the numeric field has none. A
                                ' mask the user supplied is kept as it is.
                                If IsNull(TabPosicaoCampo(linIndex).dsMascaraCampo) Or Trim(TabPosicaoCampo(linIndex).dsMascaraCampo) = "" Then
                                    TabPosicaoCampo(linIndex).dsMascaraCampo = "#0"
                                    ' Example: with 2 decimals, Len("#0") + 2 = 4, which is not
                                    ' over 15, so the mask becomes "#0.00". With 14 decimals, 2 +
                                    ' 14 = 16, which is over 15. Mid("#0", 16) gives an empty
                                    ' string, so the mask becomes "." followed by 14 zeros.
                                    If TabPosicaoCampo(linIndex).nrDecimaisCampo > 0 Then
                                        If VB6Methods.Len6(TabPosicaoCampo(linIndex).dsMascaraCampo) + TabPosicaoCampo(linIndex).nrDecimaisCampo > 15 Then
                                            TabPosicaoCampo(linIndex).dsMascaraCampo = Mid(TabPosicaoCampo(linIndex).dsMascaraCampo, TabPosicaoCampo(linIndex).nrDecimaisCampo + 2)
                                        End If

                                        ' The decimal part adds one "0" for each decimal place
                                        ' after the point.
                                        TabPosicaoCampo(linIndex).dsMascaraCampo &= "." & VB6Methods.String6(CInt(TabPosicaoCampo(linIndex).nrDecimaisCampo), "0")
                                    End If
                                End If
                                If PTipoRegistro = 1 Then
                                    DirectCast(.lbldsCampoHeader(linIndex), VB6Label).Caption = FormataCampo(TabPosicaoCampo(linIndex).nrTamanhoCampo, TabPosicaoCampo(linIndex).nrDecimaisCampo, TabPosicaoCampo(linIndex).dsMascaraCampo, TabPosicaoCampo(linIndex).inAlinhamento)
                                End If
                                If PTipoRegistro = 2 Then
                                    DirectCast(.lbldsCampoDetalhe(linIndex), VB6Label).Caption = FormataCampo(TabPosicaoCampo(linIndex).nrTamanhoCampo, TabPosicaoCampo(linIndex).nrDecimaisCampo, TabPosicaoCampo(linIndex).dsMascaraCampo, TabPosicaoCampo(linIndex).inAlinhamento)
                                End If
                                If PTipoRegistro = 3 Then
                                    DirectCast(.lbldsCampoTrailer(linIndex), VB6Label).Caption = FormataCampo(TabPosicaoCampo(linIndex).nrTamanhoCampo, TabPosicaoCampo(linIndex).nrDecimaisCampo, TabPosicaoCampo(linIndex).dsMascaraCampo, TabPosicaoCampo(linIndex).inAlinhamento)
                                End If
                            ' Date fields are formatted with whatever mask the entry holds. No
                            ' default is filled in here.
                            Case "D"
                                If PTipoRegistro = 1 Then
                                    DirectCast(.lbldsCampoHeader(linIndex), VB6Label).Caption = FormataCampo(TabPosicaoCampo(linIndex).nrTamanhoCampo, TabPosicaoCampo(linIndex).nrDecimaisCampo, TabPosicaoCampo(linIndex).dsMascaraCampo, TabPosicaoCampo(linIndex).inAlinhamento)
                                End If
                                If PTipoRegistro = 2 Then
                                    DirectCast(.lbldsCampoDetalhe(linIndex), VB6Label).Caption = FormataCampo(TabPosicaoCampo(linIndex).nrTamanhoCampo, TabPosicaoCampo(linIndex).nrDecimaisCampo, TabPosicaoCampo(linIndex).dsMascaraCampo, TabPosicaoCampo(linIndex).inAlinhamento)
                                End If
                                If PTipoRegistro = 3 Then
                                    DirectCast(.lbldsCampoTrailer(linIndex), VB6Label).Caption = FormataCampo(TabPosicaoCampo(linIndex).nrTamanhoCampo, TabPosicaoCampo(linIndex).nrDecimaisCampo, TabPosicaoCampo(linIndex).dsMascaraCampo, TabPosicaoCampo(linIndex).inAlinhamento)
                                End If
                            ' H fields follow the same path as dates: FormataCampo with the stored
                            ' mask, size, decimals and alignment.
                            Case "H"
                                If PTipoRegistro = 1 Then
                                    DirectCast(.lbldsCampoHeader(linIndex), VB6Label).Caption = FormataCampo(TabPosicaoCampo(linIndex).nrTamanhoCampo, TabPosicaoCampo(linIndex).nrDecimaisCampo, TabPosicaoCampo(linIndex).dsMascaraCampo, TabPosicaoCampo(linIndex).inAlinhamento)
                                End If
                                If PTipoRegistro = 2 Then
                                    DirectCast(.lbldsCampoDetalhe(linIndex), VB6Label).Caption = FormataCampo(TabPosicaoCampo(linIndex).nrTamanhoCampo, TabPosicaoCampo(linIndex).nrDecimaisCampo, TabPosicaoCampo(linIndex).dsMascaraCampo, TabPosicaoCampo(linIndex).inAlinhamento)
                                End If
                                If PTipoRegistro = 3 Then
                                    DirectCast(.lbldsCampoTrailer(linIndex), VB6Label).Caption = FormataCampo(TabPosicaoCampo(linIndex).nrTamanhoCampo, TabPosicaoCampo(linIndex).nrDecimaisCampo, TabPosicaoCampo(linIndex).dsMascaraCampo, TabPosicaoCampo(linIndex).inAlinhamento)
                                End If
                            Case Else
                                ' For these two field codes the caption is the entry's literal
                                ' description, not a formatted sample, so the text typed for the
                                ' field is what appears in the preview.
                                If TabPosicaoCampo(linIndex).cdCampo = 9999 Or TabPosicaoCampo(linIndex).cdCampo = 9008 Then
                                    If PTipoRegistro = 1 Then
                                        DirectCast(.lbldsCampoHeader(linIndex), VB6Label).Caption = TabPosicaoCampo(linIndex).dsCampo
                                    End If
                                    If PTipoRegistro = 2 Then
                                        DirectCast(.lbldsCampoDetalhe(linIndex), VB6Label).Caption = TabPosicaoCampo(linIndex).dsCampo
                                    End If
                                    If PTipoRegistro = 3 Then
                                        DirectCast(.lbldsCampoTrailer(linIndex), VB6Label).Caption = TabPosicaoCampo(linIndex).dsCampo
                                    End If
                                Else
                                    ' When another field type has a mask, the formatted text goes
                                    ' through the global glbRetorno before it is copied into the
                                    ' label. Other code that reads glbRetorno will see this value
                                    ' afterwards.
                                    If Trim(TabPosicaoCampo(linIndex).dsMascaraCampo) <> "" Then
                                        glbRetorno = FormataCampo(TabPosicaoCampo(linIndex).nrTamanhoCampo, TabPosicaoCampo(linIndex).nrDecimaisCampo, TabPosicaoCampo(linIndex).dsMascaraCampo, TabPosicaoCampo(linIndex).inAlinhamento)
                                        If PTipoRegistro = 1 Then
                                            DirectCast(.lbldsCampoHeader(linIndex), VB6Label).Caption = glbRetorno
                                        End If
                                        If PTipoRegistro = 2 Then
                                            DirectCast(.lbldsCampoDetalhe(linIndex), VB6Label).Caption = glbRetorno
                                        End If
                                        If PTipoRegistro = 3 Then
                                            DirectCast(.lbldsCampoTrailer(linIndex), VB6Label).Caption = glbRetorno
                                        End If
                                    Else
                                        ' With no mask, the field is shown as a run of X
                                        ' characters as long as the field. For example, a size of
                                        ' 5 gives "XXXXX".
                                        If PTipoRegistro = 1 Then
                                            DirectCast(.lbldsCampoHeader(linIndex), VB6Label).Caption = VB6Methods.String6(CInt(TabPosicaoCampo(linIndex).nrTamanhoCampo), "X")
                                        End If
                                        If PTipoRegistro = 2 Then
                                            DirectCast(.lbldsCampoDetalhe(linIndex), VB6Label).Caption = VB6Methods.String6(CInt(TabPosicaoCampo(linIndex).nrTamanhoCampo), "X")
                                        End If
                                        If PTipoRegistro = 3 Then
                                            DirectCast(.lbldsCampoTrailer(linIndex), VB6Label).Caption = VB6Methods.String6(CInt(TabPosicaoCampo(linIndex).nrTamanhoCampo), "X")
                                        End If
                                    End If
                                End If
                        End Select

                        ' nrRepeticoes counts all occurrences, including the label already placed,
                        ' so only nrRepeticoes - 1 copies are added. For a value of 1, or a
                        ' negative value, the loop 1 To 0 or lower does not run.
                        If TabPosicaoCampo(linIndex).nrRepeticoes <> 0 Then

                            If PTipoRegistro = 1 Then
                                linLeft = DirectCast(.lbldsCampoHeader(linIndex), VB6Label).Left
                                ' Left is read once, before the loop, so every copy lines up in
                                ' the same column as the original label.
                                For linJ = 1 To TabPosicaoCampo(linIndex).nrRepeticoes - 1
                                    ' locIndexOBJ goes up by one before each Load, so each copy
                                    ' made in this call gets an index one past the last one used.
                                    ' The counter is shared by all three repetition arrays.
                                    locIndexOBJ += 1
                                    .lblRepeticoesHeader.Load(locIndexOBJ)
                                    ' The If expression always gives linJ, so copy n sits n rows
                                    ' below the original. For example, with Top 100, AlturaDaLinha
                                    ' 15 and 3 repetitions, the two copies sit at 115 and 130.
                                    DirectCast(.lblRepeticoesHeader(locIndexOBJ), VB6Label).Top = DirectCast(.lbldsCampoHeader(linIndex), VB6Label).Top + ((AlturaDaLinha * (If(linJ <> 1, linJ, 1))))
                                    DirectCast(.lblRepeticoesHeader(locIndexOBJ), VB6Label).Left = linLeft
                                    DirectCast(.lblRepeticoesHeader(locIndexOBJ), VB6Label).Height = DirectCast(.lbldsCampoHeader(linIndex), VB6Label).Height
                                    DirectCast(.lblRepeticoesHeader(locIndexOBJ), VB6Label).Width = DirectCast(.lbldsCampoHeader(linIndex), VB6Label).Width
                                    DirectCast(.lblRepeticoesHeader(locIndexOBJ), VB6Label).Caption = DirectCast(.lbldsCampoHeader(linIndex), VB6Label).Caption
                                    DirectCast(.lblRepeticoesHeader(locIndexOBJ), VB6Label).Visible = True
                                    ' The Tag holds the original entry's index, not the copy's own
                                    ' index, so a copy leads back to the field it repeats.
                                    ' AdicionaItemRepeticao then records the pair (entry index,
                                    ' record type 1, label index) in ListaCamposRepeticao.
                                    .lblRepeticoesHeader(locIndexOBJ).Tag = linIndex
                                    '-------------------------------------------------------------
                                    Call AdicionaItemRepeticao(.ListaCamposRepeticao, linIndex, 1, locIndexOBJ)
                                Next
                            ElseIf PTipoRegistro = 2 Then
                                linLeft = DirectCast(.lbldsCampoDetalhe(linIndex), VB6Label).Left
                                ' This is the same copy loop for detail records. The copies go
                                ' into lblRepeticoesDetalhe and are registered with record type 2.
                                For linJ = 1 To TabPosicaoCampo(linIndex).nrRepeticoes - 1
                                    locIndexOBJ += 1
                                    .lblRepeticoesDetalhe.Load(locIndexOBJ)
                                    DirectCast(.lblRepeticoesDetalhe(locIndexOBJ), VB6Label).Top = DirectCast(.lbldsCampoDetalhe(linIndex), VB6Label).Top + ((AlturaDaLinha * (If(linJ <> 1, linJ, 1))))
                                    DirectCast(.lblRepeticoesDetalhe(locIndexOBJ), VB6Label).Left = linLeft
                                    DirectCast(.lblRepeticoesDetalhe(locIndexOBJ), VB6Label).Height = DirectCast(.lbldsCampoDetalhe(linIndex), VB6Label).Height
                                    DirectCast(.lblRepeticoesDetalhe(locIndexOBJ), VB6Label).Width = DirectCast(.lbldsCampoDetalhe(linIndex), VB6Label).Width
                                    DirectCast(.lblRepeticoesDetalhe(locIndexOBJ), VB6Label).Caption = DirectCast(.lbldsCampoDetalhe(linIndex), VB6Label).Caption
                                    DirectCast(.lblRepeticoesDetalhe(locIndexOBJ), VB6Label).Visible = True
                                    .lblRepeticoesDetalhe(locIndexOBJ).Tag = linIndex
                                    '-------------------------------------------------------------
                                    Call AdicionaItemRepeticao(.ListaCamposRepeticao, linIndex, 2, locIndexOBJ)
                                Next
                            Else
                                linLeft = DirectCast(.lbldsCampoTrailer(linIndex), VB6Label).Left
                                ' This is the same copy loop for trailer records, registered with
                                ' record type 3. It is also reached for any PTipoRegistro other
                                ' than 1 or 2.
                                For linJ = 1 To TabPosicaoCampo(linIndex).nrRepeticoes - 1
                                    locIndexOBJ += 1
                                    .lblRepeticoesTrailer.Load(locIndexOBJ)
                                    DirectCast(.lblRepeticoesTrailer(locIndexOBJ), VB6Label).Top = DirectCast(.lbldsCampoTrailer(linIndex), VB6Label).Top + ((AlturaDaLinha * (If(linJ <> 1, linJ, 1))))
                                    DirectCast(.lblRepeticoesTrailer(locIndexOBJ), VB6Label).Left = linLeft
                                    DirectCast(.lblRepeticoesTrailer(locIndexOBJ), VB6Label).Height = DirectCast(.lbldsCampoTrailer(linIndex), VB6Label).Height
                                    DirectCast(.lblRepeticoesTrailer(locIndexOBJ), VB6Label).Width = DirectCast(.lbldsCampoTrailer(linIndex), VB6Label).Width
                                    DirectCast(.lblRepeticoesTrailer(locIndexOBJ), VB6Label).Caption = DirectCast(.lbldsCampoTrailer(linIndex), VB6Label).Caption
                                    DirectCast(.lblRepeticoesTrailer(locIndexOBJ), VB6Label).Visible = True
                                    .lblRepeticoesTrailer(locIndexOBJ).Tag = linIndex
                                    '-------------------------------------------------------------
                                    Call AdicionaItemRepeticao(.ListaCamposRepeticao, linIndex, 3, locIndexOBJ)
                                Next
                            End If
                        End If

                        ' The pixel position is worked out again from the entry, so the move
                        ' routine receives the same coordinates that were used for Left and Top
                        ' above.
                        linColuna = ObterPixelFromColuna(TabPosicaoCampo(linIndex).nrColuna)
                        linLinha = ObterPixelFromLinha(TabPosicaoCampo(linIndex).nrLinha)

                        ' The Tag on the main label links it back to its TabPosicaoCampo entry.
                        ' The Tag is set before MoverLabelHeader is called.
                        If PTipoRegistro = 1 Then
                            .lbldsCampoHeader(linIndex).Tag = linIndex
                            Call MoverLabelHeader(linIndex, linColuna, linLinha)
                        End If
                        If PTipoRegistro = 2 Then
                            .lbldsCampoDetalhe(linIndex).Tag = linIndex
                            Call MoverLabelDetalhe(linIndex, linColuna, linLinha)
                        End If
                        If PTipoRegistro = 3 Then
                            .lbldsCampoTrailer(linIndex).Tag = linIndex
                            Call MoverLabelTrailer(linIndex, linColuna, linLinha)
                        End If
                        ' The loop stops after the first catalogue match, so a duplicate
                        ' nrCampoBoletim later in TabBoletim never produces a second label.
                        Exit For
                    End If
                Next
            End With
        Catch ex As Exception
            ' Any exception is passed to supTrataErro and is not rethrown. The caller is not
            ' interrupted, and a label loaded before the failure stays on the form.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
