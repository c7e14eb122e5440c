' Builds the on-screen preview of one field: it takes the entry at the upper bound of
' TabPosicaoCampo, finds its definition in modComum.TabBoletim, fills in missing data, and loads
' and places a label for it. PTipoRegistro (1, 2 or 3) picks which label array is used (header,
' detail or trailer) and which array holds the repetition copies, and every step repeats the same
' branch for each array. The caption shows a sample of the field's format chosen by its type. The
' width follows the field size. A repeated field gets copy labels laid side by side to its right.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports System.CodeDom.Compiler
Partial Public Class frmFormatacaoArquivoDirf
    Inherits frmBase


#Region "Subs"
    ''' <summary>
    ''' Works only on the last element of TabPosicaoCampo, whose nrColuna, nrLinha, nrTamanhoCampo,
    ''' nrDecimaisCampo and nrRepeticoes must already be set. A PTipoRegistro other than 1, 2 or 3
    ''' still updates the entry's data, but no label is loaded or shown.
    ''' </summary>
    Private Sub subMontaLayOut(ByVal PTipoRegistro As Short)
        Dim i, j, k As Short
        ' Local and starting at 0, this is only set to -1 in the header and detail branches, so it
        ' is still 0 when the trailer test reads it.
        Dim mTamanhoTotal As Short
        Dim mTravaTrailer As Short
        Dim mPosicaoTamanho As Short
        Dim Left_Renamed As Double
        ' The entry at the upper bound is the one being laid out; this index also becomes the
        ' control-array index of its label.
        mPosicaoTamanho = CShort(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1))
        ' Linear search for the TabBoletim entry whose nrCampoBoletim equals the field's cdCampo.
        ' If none matches, the method changes nothing.
        For k = 1 To CShort(VB6ArrayMethods.UBound6(modComum.TabBoletim, 1))
            If TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdCampo = modComum.TabBoletim(k).nrCampoBoletim Then
                mPosicaoTamanho = CShort(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1))
                ' Only a blank or single-space description is replaced by the screen label from
                ' TabBoletim. A description the user already typed is kept.
                If TabPosicaoCampo(mPosicaoTamanho).dsCampo = " " Or TabPosicaoCampo(mPosicaoTamanho).dsCampo = "" Then
                    TabPosicaoCampo(mPosicaoTamanho).dsCampo = modComum.TabBoletim(k).dsLabelTela
                End If
                TabPosicaoCampo(mPosicaoTamanho).nmTabela = modComum.TabBoletim(k).nmTabela
                TabPosicaoCampo(mPosicaoTamanho).cdTipoRegistro = PTipoRegistro
                If PTipoRegistro = 1 Then
                    lbldsCampoHeader.Load(mPosicaoTamanho)
                    mTamanhoTotal = -1
                End If
                If PTipoRegistro = 2 Then
                    lbldsCampoDetalhe.Load(mPosicaoTamanho)
                    mTamanhoTotal = -1
                End If
                If PTipoRegistro = 3 Then
                    ' With mTamanhoTotal at 0, Not gives -1, and CShort of the comparison is -1
                    ' when the position is 1 and 0 otherwise. So -1 And -1 is nonzero and position
                    ' 1 is not loaded, while any other position gives 0 and its trailer label is
                    ' loaded.
                    If (Not mTamanhoTotal And CShort(mPosicaoTamanho = 1)) = 0 Then
                        lbldsCampoTrailer.Load(mPosicaoTamanho)
                    End If
                End If
                ' The caption is a format sample chosen by tpCampo. "N" fields get a numeric mask,
                ' "D" and "H" show their mask text, and anything else shows the description or a
                ' run of X characters.
                Select Case modComum.TabBoletim(k).tpCampo
                    Case "N"
                        ' A null or blank mask gets a default built from the decimals. For
                        ' example, nrDecimaisCampo 2 gives "#0" & "." & "00" = "#0.00", and 0
                        ' decimals leaves "#0".
                        If modRotinas.IsNull(TabPosicaoCampo(mPosicaoTamanho).dsMascaraCampo) Or Trim(TabPosicaoCampo(mPosicaoTamanho).dsMascaraCampo) = "" Then
                            TabPosicaoCampo(mPosicaoTamanho).dsMascaraCampo = "#0"
                            If TabPosicaoCampo(mPosicaoTamanho).nrDecimaisCampo > 0 Then
                                TabPosicaoCampo(mPosicaoTamanho).dsMascaraCampo = TabPosicaoCampo(mPosicaoTamanho).dsMascaraCampo & "." & VB6Methods.String6(TabPosicaoCampo(mPosicaoTamanho).nrDecimaisCampo, "0")
                            End If
                        End If
                        If PTipoRegistro = 1 Then
                            lbldsCampoHeader(CInt(mPosicaoTamanho)).Caption = modGPLIB.funFormataCampo(TabPosicaoCampo(mPosicaoTamanho).nrTamanhoCampo, TabPosicaoCampo(mPosicaoTamanho).nrDecimaisCampo, TabPosicaoCampo(mPosicaoTamanho).dsMascaraCampo)
                        End If
                        If PTipoRegistro = 2 Then
                            lbldsCampoDetalhe(CInt(mPosicaoTamanho)).Caption = modGPLIB.funFormataCampo(TabPosicaoCampo(mPosicaoTamanho).nrTamanhoCampo, TabPosicaoCampo(mPosicaoTamanho).nrDecimaisCampo, TabPosicaoCampo(mPosicaoTamanho).dsMascaraCampo)
                        End If
                        If PTipoRegistro = 3 Then
                            lbldsCampoTrailer(CInt(mPosicaoTamanho)).Caption = modGPLIB.funFormataCampo(TabPosicaoCampo(mPosicaoTamanho).nrTamanhoCampo, TabPosicaoCampo(mPosicaoTamanho).nrDecimaisCampo, TabPosicaoCampo(mPosicaoTamanho).dsMascaraCampo)
                        End If
                    ' Date fields show their stored mask as the caption, with no default filled
                    ' in, so an empty mask gives an empty caption.
                    Case "D"
                        If PTipoRegistro = 1 Then
                            lbldsCampoHeader(CInt(mPosicaoTamanho)).Caption = TabPosicaoCampo(mPosicaoTamanho).dsMascaraCampo
                        End If
                        If PTipoRegistro = 2 Then
                            lbldsCampoDetalhe(CInt(mPosicaoTamanho)).Caption = TabPosicaoCampo(mPosicaoTamanho).dsMascaraCampo
                        End If
                        If PTipoRegistro = 3 Then
                            lbldsCampoTrailer(CInt(mPosicaoTamanho)).Caption = TabPosicaoCampo(mPosicaoTamanho).dsMascaraCampo
                        End If
                    ' Same handling as "D": the stored mask is shown as the caption.
                    Case "H"
                        If PTipoRegistro = 1 Then
                            lbldsCampoHeader(CInt(mPosicaoTamanho)).Caption = TabPosicaoCampo(mPosicaoTamanho).dsMascaraCampo
                        End If
                        If PTipoRegistro = 2 Then
                            lbldsCampoDetalhe(CInt(mPosicaoTamanho)).Caption = TabPosicaoCampo(mPosicaoTamanho).dsMascaraCampo
                        End If
                        If PTipoRegistro = 3 Then
                            lbldsCampoTrailer(CInt(mPosicaoTamanho)).Caption = TabPosicaoCampo(mPosicaoTamanho).dsMascaraCampo
                        End If
                    Case Else
                        ' These two field codes show their description text instead of a size
                        ' placeholder.
                        If TabPosicaoCampo(mPosicaoTamanho).cdCampo = 9999 Or TabPosicaoCampo(mPosicaoTamanho).cdCampo = 9008 Then
                            If PTipoRegistro = 1 Then
                                lbldsCampoHeader(CInt(mPosicaoTamanho)).Caption = TabPosicaoCampo(mPosicaoTamanho).dsCampo
                            End If
                            If PTipoRegistro = 2 Then
                                lbldsCampoDetalhe(CInt(mPosicaoTamanho)).Caption = TabPosicaoCampo(mPosicaoTamanho).dsCampo
                            End If
                            If PTipoRegistro = 3 Then
                                lbldsCampoTrailer(CInt(mPosicaoTamanho)).Caption = TabPosicaoCampo(mPosicaoTamanho).dsCampo
                            End If
                        Else
                            ' Other fields show one X per character of size. For example,
                            ' nrTamanhoCampo 5 gives "XXXXX".
                            If PTipoRegistro = 1 Then
                                lbldsCampoHeader(CInt(mPosicaoTamanho)).Caption = VB6Methods.String6(TabPosicaoCampo(mPosicaoTamanho).nrTamanhoCampo, "X")
                            End If
                            If PTipoRegistro = 2 Then
                                lbldsCampoDetalhe(CInt(mPosicaoTamanho)).Caption = VB6Methods.String6(TabPosicaoCampo(mPosicaoTamanho).nrTamanhoCampo, "X")
                            End If
                            If PTipoRegistro = 3 Then
                                lbldsCampoTrailer(CInt(mPosicaoTamanho)).Caption = VB6Methods.String6(TabPosicaoCampo(mPosicaoTamanho).nrTamanhoCampo, "X")
                            End If
                        End If
                End Select
                ' Width is 120 units per character of field size, so a size of 10 gives 1200. Tag
                ' keeps the TabPosicaoCampo index so the label can be traced back to its entry.
                ' Move places Left at nrColuna and Top at nrLinha.
                If PTipoRegistro = 1 Then
                    lbldsCampoHeader(CInt(mPosicaoTamanho)).Width = TabPosicaoCampo(mPosicaoTamanho).nrTamanhoCampo * 120
                    lbldsCampoHeader(CInt(mPosicaoTamanho)).Visible = True
                    lbldsCampoHeader(CInt(mPosicaoTamanho)).Tag = mPosicaoTamanho
                    lbldsCampoHeader(CInt(mPosicaoTamanho)).Move(TabPosicaoCampo(mPosicaoTamanho).nrColuna, TabPosicaoCampo(mPosicaoTamanho).nrLinha)
                End If
                If PTipoRegistro = 2 Then
                    lbldsCampoDetalhe(CInt(mPosicaoTamanho)).Width = TabPosicaoCampo(mPosicaoTamanho).nrTamanhoCampo * 120
                    lbldsCampoDetalhe(CInt(mPosicaoTamanho)).Visible = True
                    lbldsCampoDetalhe(CInt(mPosicaoTamanho)).Tag = mPosicaoTamanho
                    lbldsCampoDetalhe(CInt(mPosicaoTamanho)).Move(TabPosicaoCampo(mPosicaoTamanho).nrColuna, TabPosicaoCampo(mPosicaoTamanho).nrLinha)
                End If
                If PTipoRegistro = 3 Then
                    lbldsCampoTrailer(CInt(mPosicaoTamanho)).Width = TabPosicaoCampo(mPosicaoTamanho).nrTamanhoCampo * 120
                    lbldsCampoTrailer(CInt(mPosicaoTamanho)).Visible = True
                    lbldsCampoTrailer(CInt(mPosicaoTamanho)).Tag = mPosicaoTamanho
                    lbldsCampoTrailer(CInt(mPosicaoTamanho)).Move(TabPosicaoCampo(mPosicaoTamanho).nrColuna, TabPosicaoCampo(mPosicaoTamanho).nrLinha)
                End If
                ' An nrRepeticoes of 0 or 1 adds no copies, since the loop 1 To 0 does not run. A
                ' value of n adds n - 1 copies after the original label.
                If TabPosicaoCampo(mPosicaoTamanho).nrRepeticoes <> 0 Then
                    If PTipoRegistro = 1 Then
                        ' Left_Renamed starts at the right edge of the original label and grows by
                        ' one width per copy, so the copies sit edge to edge.
                        Left_Renamed = lbldsCampoHeader(CInt(mPosicaoTamanho)).Left + lbldsCampoHeader(CInt(mPosicaoTamanho)).Width
                        For j = 1 To TabPosicaoCampo(mPosicaoTamanho).nrRepeticoes - 1
                            ' The copy's index is the decimal digits of the position followed by
                            ' j. For example, position 5 with j = 1 and 2 gives indexes 51 and 52.
                            ' If the label is at Left 300 with Width 1200, those copies land at
                            ' 1500 and 2700. The lines below read the same element back through
                            ' the string form of that index.
                            lblRepeticoesHeader.Load(CInt(CStr(mPosicaoTamanho) & CStr(j)))
                            ' Each copy takes the original's Top, Height, Width and Caption, so it
                            ' looks like a repeat of the same field.
                            lblRepeticoesHeader(CStr(mPosicaoTamanho) & CStr(j)).Top = lbldsCampoHeader(CInt(mPosicaoTamanho)).Top
                            lblRepeticoesHeader(CStr(mPosicaoTamanho) & CStr(j)).Left = CSng(Left_Renamed)
                            lblRepeticoesHeader(CStr(mPosicaoTamanho) & CStr(j)).Height = lbldsCampoHeader(CInt(mPosicaoTamanho)).Height
                            lblRepeticoesHeader(CStr(mPosicaoTamanho) & CStr(j)).Width = lbldsCampoHeader(CInt(mPosicaoTamanho)).Width
                            lblRepeticoesHeader(CStr(mPosicaoTamanho) & CStr(j)).Caption = lbldsCampoHeader(CInt(mPosicaoTamanho)).Caption
                            lblRepeticoesHeader(CStr(mPosicaoTamanho) & CStr(j)).Visible = True
                            Left_Renamed = Left_Renamed + lbldsCampoHeader(CInt(mPosicaoTamanho)).Width
                        Next j
                    ElseIf PTipoRegistro = 2 Then
                        ' The detail branch mirrors the header one, using the detail label and
                        ' repetition arrays.
                        Left_Renamed = lbldsCampoDetalhe(CInt(mPosicaoTamanho)).Left + lbldsCampoDetalhe(CInt(mPosicaoTamanho)).Width
                        For j = 1 To TabPosicaoCampo(mPosicaoTamanho).nrRepeticoes - 1
                            lblRepeticoesDetalhe.Load(CInt(CStr(mPosicaoTamanho) & CStr(j)))
                            lblRepeticoesDetalhe(CStr(mPosicaoTamanho) & CStr(j)).Top = lbldsCampoDetalhe(CInt(mPosicaoTamanho)).Top
                            lblRepeticoesDetalhe(CStr(mPosicaoTamanho) & CStr(j)).Left = CSng(Left_Renamed)
                            lblRepeticoesDetalhe(CStr(mPosicaoTamanho) & CStr(j)).Height = lbldsCampoDetalhe(CInt(mPosicaoTamanho)).Height
                            lblRepeticoesDetalhe(CStr(mPosicaoTamanho) & CStr(j)).Width = lbldsCampoDetalhe(CInt(mPosicaoTamanho)).Width
                            lblRepeticoesDetalhe(CStr(mPosicaoTamanho) & CStr(j)).Caption = lbldsCampoDetalhe(CInt(mPosicaoTamanho)).Caption
                            lblRepeticoesDetalhe(CStr(mPosicaoTamanho) & CStr(j)).Visible = True
                            Left_Renamed = Left_Renamed + lbldsCampoDetalhe(CInt(mPosicaoTamanho)).Width
                        Next j
                    Else
                        ' Reached for any PTipoRegistro other than 1 or 2, and works on the
                        ' trailer arrays. For a value outside 1 to 3 with repetitions, it reads a
                        ' trailer label that this call did not load or place.
                        Left_Renamed = lbldsCampoTrailer(CInt(mPosicaoTamanho)).Left + lbldsCampoTrailer(CInt(mPosicaoTamanho)).Width
                        For j = 1 To TabPosicaoCampo(mPosicaoTamanho).nrRepeticoes - 1
                            lblRepeticoesTrailer.Load(CInt(CStr(mPosicaoTamanho) & CStr(j)))
                            lblRepeticoesTrailer(CStr(mPosicaoTamanho) & CStr(j)).Top = lbldsCampoTrailer(CInt(mPosicaoTamanho)).Top
                            lblRepeticoesTrailer(CStr(mPosicaoTamanho) & CStr(j)).Left = CSng(Left_Renamed)
                            lblRepeticoesTrailer(CStr(mPosicaoTamanho) & CStr(j)).Height = lbldsCampoTrailer(CInt(mPosicaoTamanho)).Height
                            lblRepeticoesTrailer(CStr(mPosicaoTamanho) & CStr(j)).Width = lbldsCampoTrailer(CInt(mPosicaoTamanho)).Width
                            lblRepeticoesTrailer(CStr(mPosicaoTamanho) & CStr(j)).Caption = lbldsCampoTrailer(CInt(mPosicaoTamanho)).Caption
                            lblRepeticoesTrailer(CStr(mPosicaoTamanho) & CStr(j)).Visible = True
                            Left_Renamed = Left_Renamed + lbldsCampoTrailer(CInt(mPosicaoTamanho)).Width
                        Next j
                    End If
                End If
                ' Stops at the first matching TabBoletim entry, so a duplicate nrCampoBoletim
                ' later in the table is ignored and the label is never loaded twice.
                Exit For
            End If
        Next k
    End Sub
#End Region
End Class
