' Builds the on-screen layout preview for one field of a record format. subMontaLayOut takes the
' last entry of TabPosicaoCampo and searches TabBoletim for the definition whose nrCampoBoletim
' equals its cdCampo. It copies that definition's label text and table name into the entry. It
' then loads a label at the same index in the header, detail or trailer control array and captions
' it with a sample of the field's format. Repeated copies are laid to the right of that label, and
' the label is placed by column and line through MoverLabelHeader, MoverLabelDetalhe or
' MoverLabelTrailer. The entry must already be the last element of TabPosicaoCampo before the
' call.
Partial Public Class frmFormatacaoArquivo
  Inherits Torravo.GP.frmBase

  ''' <summary>
  ''' PTipoRegistro 1 selects the header label arrays, 2 the detail arrays and 3 the trailer arrays.
  ''' </summary>
  Private Sub subMontaLayOut(PTipoRegistro As Short)

    ' FlagHea is local and starts False; it is set only in the header and detail branches of this
    ' same call, so on a trailer call it is still False when tested.
    Dim j, i, Ltl, Lleft As Integer : Dim FlagHea As Boolean

    i = VBLibrary.VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)
    ' Linear search over TabBoletim; if no entry matches, the procedure changes nothing.
    For Ltl = 1 To VBLibrary.VB6ArrayMethods.UBound6(TabBoletim, 1)
      If TabPosicaoCampo(VBLibrary.VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdCampo = TabBoletim(Ltl).nrCampoBoletim Then
        i = VBLibrary.VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)
        ' A description that is empty or a single space is replaced by the definition's screen
        ' label; any other text is kept.
        If TabPosicaoCampo(i).dsCampo = " " Or TabPosicaoCampo(i).dsCampo = "" Then TabPosicaoCampo(i).dsCampo = TabBoletim(Ltl).dsLabelTela
        TabPosicaoCampo(i).nmTabela = TabBoletim(Ltl).nmTabela
        TabPosicaoCampo(i).cdTipoRegistro = PTipoRegistro
        If PTipoRegistro = 1 Then
          lbldsCampoHeader.Load(i)
          FlagHea = True
        End If
        If PTipoRegistro = 2 Then
          lbldsCampoDetalhe.Load(i)
          FlagHea = True
        End If
        If PTipoRegistro = 3 Then
          ' With FlagHea always False here, index 1 is not loaded on a trailer call, so the steps
          ' below act on the trailer element already at index 1; every other index is loaded.
          If Not FlagHea And i = 1 Then
          Else
            lbldsCampoTrailer.Load(i)
          End If
        End If
        Select Case TabBoletim(Ltl).tpCampo
          Case "N"
            'Tamanho, Decimais e Mascara NUMERICO
            If IsNull(TabPosicaoCampo(i).dsMascaraCampo) Or Trim(TabPosicaoCampo(i).dsMascaraCampo) = "" Then
              ' Without a mask, one is built from the decimals, e.g. nrDecimaisCampo 2 gives
              ' "#0.00" and 0 gives "#0".
              TabPosicaoCampo(i).dsMascaraCampo = "#0" : If TabPosicaoCampo(i).nrDecimaisCampo > 0 Then TabPosicaoCampo(i).dsMascaraCampo += "." + VBLibrary.VB6Methods.String6(TabPosicaoCampo(i).nrDecimaisCampo, "0")
            End If
            ' The numeric sample comes from funFormataCampo, given the field's size, decimals and
            ' mask.
            If PTipoRegistro = 1 Then lbldsCampoHeader(i).Caption = funFormataCampo(TabPosicaoCampo(i).nrTamanhoCampo, TabPosicaoCampo(i).nrDecimaisCampo, TabPosicaoCampo(i).dsMascaraCampo)
            If PTipoRegistro = 2 Then lbldsCampoDetalhe(i).Caption = funFormataCampo(TabPosicaoCampo(i).nrTamanhoCampo, TabPosicaoCampo(i).nrDecimaisCampo, TabPosicaoCampo(i).dsMascaraCampo)
            If PTipoRegistro = 3 Then lbldsCampoTrailer(i).Caption = funFormataCampo(TabPosicaoCampo(i).nrTamanhoCampo, TabPosicaoCampo(i).nrDecimaisCampo, TabPosicaoCampo(i).dsMascaraCampo)
          Case "D"
            'Tamanho EM (AAAAMMDD)-Tamanho a Mais (8pos) DATA
            If PTipoRegistro = 1 Then lbldsCampoHeader(i).Caption = TabPosicaoCampo(i).dsMascaraCampo
            If PTipoRegistro = 2 Then lbldsCampoDetalhe(i).Caption = TabPosicaoCampo(i).dsMascaraCampo
            If PTipoRegistro = 3 Then lbldsCampoTrailer(i).Caption = TabPosicaoCampo(i).dsMascaraCampo
          Case "H"
            'Tamanho a Mais (6pos) Formato (HHMMSS)-Tamanho a Mais (6pos) HORAS
            If PTipoRegistro = 1 Then lbldsCampoHeader(i).Caption = TabPosicaoCampo(i).dsMascaraCampo
            If PTipoRegistro = 2 Then lbldsCampoDetalhe(i).Caption = TabPosicaoCampo(i).dsMascaraCampo
            If PTipoRegistro = 3 Then lbldsCampoTrailer(i).Caption = TabPosicaoCampo(i).dsMascaraCampo
          Case Else
            ' Codes 9999 and 9008 show their description text instead of a size placeholder.
            If TabPosicaoCampo(i).cdCampo = 9999 Or TabPosicaoCampo(i).cdCampo = 9008 Then
              If PTipoRegistro = 1 Then lbldsCampoHeader(i).Caption = TabPosicaoCampo(i).dsCampo
              If PTipoRegistro = 2 Then lbldsCampoDetalhe(i).Caption = TabPosicaoCampo(i).dsCampo
              If PTipoRegistro = 3 Then lbldsCampoTrailer(i).Caption = TabPosicaoCampo(i).dsCampo
            Else
              ' The placeholder length equals the field size, e.g. nrTamanhoCampo 5 gives "XXXXX".
              If PTipoRegistro = 1 Then lbldsCampoHeader(i).Caption = VBLibrary.VB6Methods.String6(TabPosicaoCampo(i).nrTamanhoCampo, "X")
              If PTipoRegistro = 2 Then lbldsCampoDetalhe(i).Caption = VBLibrary.VB6Methods.String6(TabPosicaoCampo(i).nrTamanhoCampo, "X")
              If PTipoRegistro = 3 Then lbldsCampoTrailer(i).Caption = VBLibrary.VB6Methods.String6(TabPosicaoCampo(i).nrTamanhoCampo, "X")
            End If
        End Select
        ' The original label counts as the first occurrence, so nrRepeticoes N adds N-1 copies
        ' side by side. For Left 100, Width 50 and nrRepeticoes 3, copies go at 150 and 200. Their
        ' keys join the index and the copy number, e.g. i 4 gives "41" and "42".
        If TabPosicaoCampo(i).nrRepeticoes <> 0 Then
          If PTipoRegistro = 1 Then
            Lleft = lbldsCampoHeader(i).Left + lbldsCampoHeader(i).Width
            For j = 1 To CInt(TabPosicaoCampo(i).nrRepeticoes - 1)
              lblRepeticoesHeader.Load(CStr(i) + CStr(j))
              lblRepeticoesHeader(CStr(i) + CStr(j)).Top = lbldsCampoHeader(i).Top
              lblRepeticoesHeader(CStr(i) + CStr(j)).Left = Lleft
              lblRepeticoesHeader(CStr(i) + CStr(j)).Height = lbldsCampoHeader(i).Height
              lblRepeticoesHeader(CStr(i) + CStr(j)).Width = lbldsCampoHeader(i).Width
              lblRepeticoesHeader(CStr(i) + CStr(j)).Caption = lbldsCampoHeader(i).Caption
              lblRepeticoesHeader(CStr(i) + CStr(j)).Visible = True
              Lleft += CInt(lbldsCampoHeader(i).Width)
            Next
          ElseIf PTipoRegistro = 2 Then
            Lleft = lbldsCampoDetalhe(i).Left + lbldsCampoDetalhe(i).Width
            For j = 1 To CInt(TabPosicaoCampo(i).nrRepeticoes - 1)
              lblRepeticoesDetalhe.Load(CStr(i) + CStr(j))
              lblRepeticoesDetalhe(CStr(i) + CStr(j)).Top = lbldsCampoDetalhe(i).Top
              lblRepeticoesDetalhe(CStr(i) + CStr(j)).Left = Lleft
              lblRepeticoesDetalhe(CStr(i) + CStr(j)).Height = lbldsCampoDetalhe(i).Height
              lblRepeticoesDetalhe(CStr(i) + CStr(j)).Width = lbldsCampoDetalhe(i).Width
              lblRepeticoesDetalhe(CStr(i) + CStr(j)).Caption = lbldsCampoDetalhe(i).Caption
              lblRepeticoesDetalhe(CStr(i) + CStr(j)).Visible = True
              Lleft += CInt(lbldsCampoDetalhe(i).Width)
            Next
          Else
            Lleft = lbldsCampoTrailer(i).Left + lbldsCampoTrailer(i).Width
            For j = 1 To CInt(TabPosicaoCampo(i).nrRepeticoes - 1)
              lblRepeticoesTrailer.Load(CStr(i) + CStr(j))
              lblRepeticoesTrailer(CStr(i) + CStr(j)).Top = lbldsCampoTrailer(i).Top
              lblRepeticoesTrailer(CStr(i) + CStr(j)).Left = Lleft
              lblRepeticoesTrailer(CStr(i) + CStr(j)).Height = lbldsCampoTrailer(i).Height
              lblRepeticoesTrailer(CStr(i) + CStr(j)).Width = lbldsCampoTrailer(i).Width
              lblRepeticoesTrailer(CStr(i) + CStr(j)).Caption = lbldsCampoTrailer(i).Caption
              lblRepeticoesTrailer(CStr(i) + CStr(j)).Visible = True
              Lleft += CInt(lbldsCampoTrailer(i).Width)
            Next
          End If
        End If
        If PTipoRegistro = 1 Then
          ' Tag records the label's TabPosicaoCampo index. The label is then moved to the entry's
          ' nrColuna and nrLinha.
          lbldsCampoHeader(i).Tag = i
          MoverLabelHeader(i, TabPosicaoCampo(i).nrColuna, TabPosicaoCampo(i).nrLinha)
        End If
        If PTipoRegistro = 2 Then
          lbldsCampoDetalhe(i).Tag = i
          MoverLabelDetalhe(i, TabPosicaoCampo(i).nrColuna, TabPosicaoCampo(i).nrLinha)
        End If
        If PTipoRegistro = 3 Then
          lbldsCampoTrailer(i).Tag = i
          MoverLabelTrailer(i, TabPosicaoCampo(i).nrColuna, TabPosicaoCampo(i).nrLinha)
        End If
        ' Only the first matching definition is used.
        Exit For
      End If
    Next
  End Sub

End Class
