' Builds and checks the layout data behind the file-generator parameter form, working mostly on
' the shared TabPosicaoCampo array. It loads the GeradorCampoVerba rows of the current
' snpGeradorCampo row and collects numeric detail fields into glbCampoAcumuladorGerador. XML tag
' entries come in pairs: funGeraTagXML uses funRetornaIndex and funAtualizaDescricao to keep an
' opening and closing pair in step, and funVerificaParametrosXML checks that the pairs balance. It
' also removes repetition labels, draws the column and row rulers, and builds sample text for
' field previews. The tag methods filter entries by LocnrTamanhoRegistro, AlturaDaLinha and the
' header, detail and trailer count boxes, so those must be set first. Errors go to supTrataErro
' rather than to the caller.
Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class frmGeradorParametro
    Inherits frmBase

    ' Tabela de Campos Gerados
    ' Variavel que Controla o Tamanho da Linha

    ' Carrega o Array com os Dados das Verbas da Tabela GeradorCampoVerba
    Private Sub CarregaArrayVerba()
        Dim arrVerbasGerador() As typCampoVerba
        Dim rsTemp As DAORecordset
        Dim locTabVerbaExistente As Boolean
        Dim i As Integer

        ' Slot 0 is left at default values and loaded rows start at index 1. Slot 0 still takes
        ' part in the match scan below.
        ReDim arrVerbasGerador(0)
        Try

            ' Filters on the five key columns of the current snpGeradorCampo row. Each value goes
            ' through Val, so a blank or non-numeric value becomes 0 in the SQL.
            glbSQL = "SELECT * FROM GeradorCampoVerba "
            glbSQL = glbSQL + " WHERE cdFormatacao = " & Val(snpGeradorCampo("cdFormatacao").Value)
            glbSQL = glbSQL + " AND   cdTipoFormatacao = " & Val(snpGeradorCampo("cdTipoFormatacao").Value)
            glbSQL = glbSQL + " AND   cdTipoRegistro = " & Val(snpGeradorCampo("cdTipoRegistro").Value)
            glbSQL = glbSQL + " AND   nrSequenciaTipoRegistro = " & Val(snpGeradorCampo("nrSequenciaTipoRegistro").Value)
            glbSQL = glbSQL + " AND   nrSequencia = " & Val(snpGeradorCampo("nrSequencia").Value)
            glbSQL = glbSQL & " ORDER BY cdVerba"

            ' If the recordset cannot be created, the method returns with only the empty slot 0.
            If Not CBool(supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rsTemp)) Then Exit Sub

            Do While Not rsTemp.EOF

                ' Scans every slot for an entry with the same six keys. A repeated row only
                ' overwrites inOperacao, so duplicates collapse into one entry that holds the last
                ' row's operation.
                locTabVerbaExistente = False
                For i = 0 To UBound(arrVerbasGerador)
                    With arrVerbasGerador(i)
                        If .cdFormatacao = rsTemp("cdFormatacao").Value And _
                           .cdTipoFormatacao = rsTemp("cdTipoFormatacao").Value And _
                           .cdTipoRegistro = rsTemp("cdTipoRegistro").Value And _
                           .nrSequenciaTipoRegistro = rsTemp("nrSequenciaTipoRegistro").Value And _
                           .nrSequencia = rsTemp("nrSequencia").Value And _
                           .cdVerba = rsTemp("cdVerba").Value Then

                            .inOperacao.Value = rsTemp("inOperacao").Value
                            locTabVerbaExistente = True
                        End If
                    End With
                Next

                If Not locTabVerbaExistente Then

                    ' Grows the array by one and keeps the existing entries, so the new row always
                    ' goes in the last slot.
                    ReDim Preserve arrVerbasGerador(UBound(arrVerbasGerador) + 1)
                    With arrVerbasGerador(UBound(arrVerbasGerador))
                        .cdFormatacao = rsTemp("cdFormatacao").Value
                        .cdTipoFormatacao = rsTemp("cdTipoFormatacao").Value
                        .cdTipoRegistro = rsTemp("cdTipoRegistro").Value
                        .nrSequenciaTipoRegistro = rsTemp("nrSequenciaTipoRegistro").Value
                        .nrSequencia = rsTemp("nrSequencia").Value
                        .cdVerba = rsTemp("cdVerba").Value
                        .inOperacao.Value = rsTemp("inOperacao").Value
                    End With

                End If

                rsTemp.MoveNext()

            Loop

            rsTemp.Close()
            rsTemp = Nothing

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ' Carrega no Array glbCampoAcumuladorGerador os Campos Acumuladores
    Private Sub CarregaCamposAcumuladores()
        Try
            Dim i As Integer

            ' Resets the global array to a single empty element, so each call rebuilds it from
            ' scratch.
            ReDim glbCampoAcumuladorGerador(0)
            ' TabPosicaoCampo is read from index 1 in every loop in this class, so index 0 is
            ' never looked at.
            For i = 1 To VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)
                ' Only detail-record entries (type 2) with a positive field code and numeric type
                ' "N" count as accumulators.
                If TabPosicaoCampo(i).cdTipoRegistro = 2 And _
                   TabPosicaoCampo(i).cdCampo > 0 And _
                   TabPosicaoCampo(i).tpCampo = "N" Then

                    ' Fills the current last slot and then grows the array, so it always ends with
                    ' one empty slot. For example, three matches fill slots 0 to 2 and leave
                    ' UBound at 3.
                    With glbCampoAcumuladorGerador(VB6ArrayMethods.UBound6(glbCampoAcumuladorGerador, 1))

                        .nrCampoAcumulador = TabPosicaoCampo(i).nrCampoAcumulador
                        .dsCampoAcumulador = TabPosicaoCampo(i).dsCampo
                        ' The sequence number is copied from the same nrCampoAcumulador value as
                        ' the accumulator number.
                        .nrSeqCampoAcumulador = TabPosicaoCampo(i).nrCampoAcumulador

                    End With

                    ReDim Preserve glbCampoAcumuladorGerador(VB6ArrayMethods.UBound6(glbCampoAcumuladorGerador, 1) + 1)

                End If

            Next i
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ' Gera as Tags XML para manipulação de Textos
    Public Sub funGeraTagXML(ByVal parCdCampo As Integer, ByVal nrLinha As Integer, ByVal nrTamanho As Integer, ByVal parNovaDescricao As String)
        Try

            ' Changes made while the current parameter is in delete mode are not copied to the
            ' partner tag.
            If glbParametroCampoGerador.inOperacao = CN_EXCLUI Then Exit Sub
            ' Atualiza a Descrição da Tag Correspondente
            Select Case parCdCampo
                ' These codes are opening tags. Their partner is the code plus one on the same row
                ' and receives the closing form. For example, "<nome>" of size 6 makes the partner
                ' "</nome>" with size 7.
                Case 9018, 9020, 9022

                    ' nrLinha / AlturaDaLinha turns the row position into a row number.
                    ' funRetornaIndex then maps it to a position in TabPosicaoCampo.
                    TabPosicaoCampo(funRetornaIndex(parCdCampo + 1, nrLinha / AlturaDaLinha)).dsCampo = funAtualizaDescricao(parNovaDescricao, 2)
                    TabPosicaoCampo(funRetornaIndex(parCdCampo + 1, nrLinha / AlturaDaLinha)).nrTamanhoCampo = nrTamanho + 1

                ' These codes are closing tags. Their partner is the code minus one and receives
                ' the opening form. Its size is also set to nrTamanho + 1.
                Case 9019, 9021, 9023
                    TabPosicaoCampo(funRetornaIndex(parCdCampo - 1, nrLinha / AlturaDaLinha)).dsCampo = funAtualizaDescricao(parNovaDescricao, 1)
                    TabPosicaoCampo(funRetornaIndex(parCdCampo - 1, nrLinha / AlturaDaLinha)).nrTamanhoCampo = nrTamanho + 1
            End Select

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ' Retorna a Tag Formatada de Acordo com o Campo Passado por Parametro
    Public Function funAtualizaDescricao(ByVal parDescricao As String, ByVal parTipoTag As Integer) As String

        Dim ValCampo As String

        ' Removes every "<", ">" and "/" from the description, including any inside the name. For
        ' example, "a/b" becomes "ab".
        locnmCampo = ""
        For i = 1 To VB6Methods.Len6(parDescricao)
            If Not (Mid$(parDescricao, i, 1) = "<" Or Mid$(parDescricao, i, 1) = ">" Or Mid$(parDescricao, i, 1) = "/") Then
                locnmCampo = locnmCampo & Mid$(parDescricao, i, 1)
            End If
        Next

        ' Type 1 builds an opening tag and any other value builds a closing tag. For example,
        ' "</nome>" with type 1 gives "<nome>".
        If parTipoTag = 1 Then
            ValCampo = "<" & locnmCampo & ">"
        Else
            ValCampo = "</" & locnmCampo & ">"
        End If

        funAtualizaDescricao = ValCampo

    End Function

    ' Verifica as Tags XML não fechadas e inicializadas
    Public Function funVerificaParametrosXML() As String
        Try

            Dim locContadorIniciaDetalhe As Integer
            Dim locContadorFinalDetalhe As Integer
            Dim locContadorIniciaAceitador As Integer
            Dim locContadorFinalAceitador As Integer
            Dim locContadorIniciaAceitadorDetalhe As Integer
            Dim locContadorIniciaAtributo As Integer
            Dim locContadorFinalAtributo As Integer
            Dim i As Integer

            ' An empty result means the tags are consistent. An exception after this point also
            ' returns empty once supTrataErro has run.
            funVerificaParametrosXML = ""

            locContadorIniciaDetalhe = 0
            locContadorFinalDetalhe = 0
            locContadorIniciaAceitador = 0
            locContadorFinalAceitador = 0
            locContadorIniciaAceitadorDetalhe = 0
            locContadorIniciaAtributo = 0
            locContadorFinalAtributo = 0

            For i = 1 To VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)

                ' Applies the same filters as funRetornaIndex, so both must change together. An
                ' entry counts only if it fits the record width, has a positive code and lies
                ' within its section's record count. For example, if AlturaDaLinha were 240, an
                ' entry at nrLinha 480 is row 3 and is skipped when the detail box holds "2". A
                ' blank box gives Val 0, which skips the whole section.
                If TabPosicaoCampo(i).nrColuna <= LocnrTamanhoRegistro Then
                    ' Tratamento para Retirar Registros Com Parametro de Tags

                    If Not (TabPosicaoCampo(i).cdCampo <= 0) Then

                        ' Header
                        If TabPosicaoCampo(i).cdTipoRegistro = 1 And ((TabPosicaoCampo(i).nrLinha / AlturaDaLinha) + 1) > Val(txtNrRegistrosHeader.Text) Then GoTo ProximoRegistro
                        ' Detalhe
                        If TabPosicaoCampo(i).cdTipoRegistro = 2 And ((TabPosicaoCampo(i).nrLinha / AlturaDaLinha) + 1) > Val(txtNrRegistrosDetalhe.Text) Then GoTo ProximoRegistro
                        ' Trailer
                        If TabPosicaoCampo(i).cdTipoRegistro = 3 And ((TabPosicaoCampo(i).nrLinha / AlturaDaLinha) + 1) > Val(txtNrRegistrosTrailer.Text) Then GoTo ProximoRegistro

                        ' Tallies each tag code from 9017 to 9023 separately.
                        If TabPosicaoCampo(i).cdCampo = 9017 Then
                            locContadorIniciaDetalhe += 1
                        ElseIf TabPosicaoCampo(i).cdCampo = 9018 Then
                            locContadorIniciaAceitador += 1
                        ElseIf TabPosicaoCampo(i).cdCampo = 9019 Then
                            locContadorFinalAceitador += 1
                        ElseIf TabPosicaoCampo(i).cdCampo = 9020 Then
                            locContadorFinalDetalhe += 1
                        ElseIf TabPosicaoCampo(i).cdCampo = 9021 Then
                            locContadorIniciaAceitadorDetalhe += 1
                        ElseIf TabPosicaoCampo(i).cdCampo = 9022 Then
                            locContadorIniciaAtributo += 1
                        ElseIf TabPosicaoCampo(i).cdCampo = 9023 Then
                            locContadorFinalAtributo += 1
                        End If

                    End If
' The filters above jump to this label to skip the entry and go on to the next one.
ProximoRegistro:

                End If

            Next

            ' Without a 9017 entry, no XML checks are run and the result is empty.
            If locContadorIniciaDetalhe = 0 Then funVerificaParametrosXML = "" : Exit Function
            ' Each pair of codes must have equal counts: 9018 with 9019, 9020 with 9021, and 9022
            ' with 9023. Only the first pair that fails is reported.
            If locContadorIniciaAceitador <> locContadorFinalAceitador Then funVerificaParametrosXML = "Tag de Abertura e ou Fechamento da Estrutura de Dados não informada!" : Exit Function
            If locContadorFinalDetalhe <> locContadorIniciaAceitadorDetalhe Then funVerificaParametrosXML = "Existe Tag de Abertura e ou Fechamento das Linhas de Registro de Dados não informada!" : Exit Function
            If locContadorIniciaAtributo <> locContadorFinalAtributo Then funVerificaParametrosXML = "Existe Tag de abertura e ou fechamento do atributo(campos) não informada!" : Exit Function

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Function

    ' Método Retorna o Index Certo de Acordo com as Tags
    Public Function funRetornaIndex(ByVal cdCampo As Integer, ByVal nrLinha As Integer) As Integer
        Try

            Dim i As Integer

            funRetornaIndex = 0

            For i = 1 To VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)

                If TabPosicaoCampo(i).nrColuna <= LocnrTamanhoRegistro Then
                    ' Tratamento para Retirar Registros Com Parametro de Tags

                    If Not (TabPosicaoCampo(i).cdCampo <= 0) Then

                        ' Header
                        If TabPosicaoCampo(i).cdTipoRegistro = 1 And ((TabPosicaoCampo(i).nrLinha / AlturaDaLinha) + 1) > Val(txtNrRegistrosHeader.Text) Then GoTo ProximoRegistro
                        ' Detalhe
                        If TabPosicaoCampo(i).cdTipoRegistro = 2 And ((TabPosicaoCampo(i).nrLinha / AlturaDaLinha) + 1) > Val(txtNrRegistrosDetalhe.Text) Then GoTo ProximoRegistro
                        ' Trailer
                        If TabPosicaoCampo(i).cdTipoRegistro = 3 And ((TabPosicaoCampo(i).nrLinha / AlturaDaLinha) + 1) > Val(txtNrRegistrosTrailer.Text) Then GoTo ProximoRegistro

                        ' The counter grows only for entries that pass the filters, so the result
                        ' is an ordinal among filtered entries, not the array index i. If nothing
                        ' matches, the loop ends and the total of filtered entries is returned.
                        funRetornaIndex += 1

                        ' Codes 9018 and 9019 stop at their first filtered occurrence, whatever
                        ' the row.
                        If TabPosicaoCampo(i).cdCampo = 9019 And cdCampo = 9019 Then
                            funRetornaIndex = funRetornaIndex
                            Exit Function
                        End If

                        If TabPosicaoCampo(i).cdCampo = 9018 And cdCampo = 9018 Then
                            funRetornaIndex = funRetornaIndex
                            Exit Function
                        End If

                        ' Every other code must also match the row number, which is computed the
                        ' same way as in funGeraTagXML.
                        If TabPosicaoCampo(i).cdCampo = cdCampo And (TabPosicaoCampo(i).nrLinha / AlturaDaLinha) = nrLinha Then
                            funRetornaIndex = funRetornaIndex
                            Exit Function
                        End If

                    End If
ProximoRegistro:
                End If

            Next i
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Function

    Private Sub DescarregaObjeto(ByVal parIndex As Integer, ByVal parTodos As Boolean, ByVal parTipoRegistro As Integer)
        Try

            ' Always starts from the first record, so a call removes every matching row however
            ' the cursor was left.
            ListaCamposRepeticao.MoveFirst()

            Do While Not ListaCamposRepeticao.EOF

                ' A row matches only if both its parent index and its record type match. It then
                ' names which label of that section's control array to unload.
                If parIndex = ListaCamposRepeticao.Fields("IndicePai").AsInteger And _
                   ListaCamposRepeticao.Fields("TipoRegistro").AsInteger = parTipoRegistro Then

                    Select Case parTipoRegistro
                        Case 1
                            lblRepeticoesHeader.Unload(ListaCamposRepeticao.Fields("Indice").AsInteger)
                        Case 2
                            lblRepeticoesDetalhe.Unload(ListaCamposRepeticao.Fields("Indice").AsInteger)
                        Case 3
                            lblRepeticoesTrailer.Unload(ListaCamposRepeticao.Fields("Indice").AsInteger)
                    End Select
                    ' The cursor moves only when a row is kept, so the loop relies on Delete
                    ' leaving the cursor on the following row. For a record type other than 1 to
                    ' 3, the row is deleted without unloading a label.
                    ListaCamposRepeticao.Delete()

                Else
                    ListaCamposRepeticao.MoveNext()
                End If
            Loop
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub EscalaHorizontal(ByVal pLeftBorda As Integer, ByVal pTopBorda As Integer, ByVal pWidthBorda As Integer, _
                                 ByVal pBorda As VB6PictureBox, ByVal pEscala As VB6PictureBox, ByVal pnrColuna As Integer)
        Try
            Dim vlAlturaDaLinha As Integer, vlLarguraDaColuna As Integer
            Dim Top As Single, Left As Integer
            Dim CurY As Single

            vlAlturaDaLinha = AlturaDaLinha
            vlLarguraDaColuna = LarguraDaColuna

            CurY = vlAlturaDaLinha / 7
            ' Left starts one column width in, so each tick is drawn at the right edge of its
            ' column.
            Left = vlLarguraDaColuna

            '' Altera os Parametros
            Call AlteraParametrosPic(pEscala, 0, True, False, False, False, "Arial", 7, False, Color.Black, SystemColors.Control)
            Call AlteraParametrosPic(pBorda, 0, True, False, False, False, "Courier", 9.75, False, Color.Black, SystemColors.Control)

            '' Move os Objetos
            pBorda.Move(pLeftBorda, pTopBorda, pWidthBorda, vlAlturaDaLinha)
            ' The ruler is one row high and as wide as pnrColuna columns.
            pEscala.Move(0, 0, (vlLarguraDaColuna * pnrColuna) + 1.5, vlAlturaDaLinha)

            ' Paints the whole ruler in the back colour before drawing, which clears any earlier
            ' drawing.
            pEscala.Line(VBRUN.GraphicsOptions.BF, 0, 0, pEscala.Width, pEscala.Height, pEscala.BackColor)
            pEscala.Line(VBRUN.GraphicsOptions.None, 0, 15, 0, pEscala.Height, 0)

            '' Cola na PictureBox
            For i = 1 To pnrColuna
                ' Every fifth column gets a tick that starts 15 units from the top.
                If i Mod 5 = 0 Then
                    pEscala.Line(VBRUN.GraphicsOptions.None, Left, 15, Left, pEscala.Height, Color.Black)

                    If i Mod 10 <> 0 Then
                        ' For 5, 15, 25 and so on, the top half is painted over again, so these
                        ' ticks look half as tall as the ticks at multiples of 10.
                        pEscala.Line(VBRUN.GraphicsOptions.BF, Left, 0, Left + vlLarguraDaColuna, (pEscala.Height / 2), pEscala.BackColor)
                    End If
                Else
                    If i Mod 10 = 0 Then
                        pEscala.Line(VBRUN.GraphicsOptions.None, Left, CurY, Left, pEscala.Height, Color.Black)
                    Else
                        ' All other columns get a short 30-unit tick at the bottom edge.
                        pEscala.Line(VBRUN.GraphicsOptions.None, Left, pEscala.Height, Left, pEscala.Height - 30, Color.Black)
                    End If
                End If

                If i Mod 5 = 0 Then
                    ' Moves the label left of the tick by one character width more than its
                    ' digits, plus 10 per digit. For example, 15 has 2 digits, giving 3 widths of
                    ' "0" plus 20.
                    Top = (VB6Methods.Len6(CStr(i)) * pEscala.TextWidth("0")) + pEscala.TextWidth("0")
                    Top = Top + (VB6Methods.Len6(CStr(i)) * 10)   '' Aumento em 10 twips para cada algarismo
                    pEscala.CurrentX = Left - Top
                    pEscala.CurrentY = CurY - 35
                    pEscala.PrintLine(i)
                End If
                Left = Left + vlLarguraDaColuna

            Next i
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub EscalaVertical(ByVal pLeftBorda As Integer, ByVal pTopBorda As Integer, ByVal pHeightBorda As Integer, _
                               ByVal pBorda As VB6PictureBox, ByVal pEscala As VB6PictureBox, ByVal pnrLinha As Integer)
        Try
            Dim vlAlturaDaLinha As Integer, vlLarguraDaColuna As Integer
            Dim Top As Integer
            Dim CurX As Single

            vlAlturaDaLinha = AlturaDaLinha
            vlLarguraDaColuna = LarguraDaColuna

            ' CurX and Top start at half a column and at one row, so each line is drawn at the
            ' bottom edge of its row.
            CurX = vlLarguraDaColuna / 2
            Top = vlAlturaDaLinha

            '' Altera os Parametros
            Call AlteraParametrosPic(pEscala, 0, True, False, False, False, "Arial", 7, False, Color.Black, SystemColors.Control)
            Call AlteraParametrosPic(pBorda, 0, True, False, False, False, "Courier", 9.75, False, Color.Black, SystemColors.Control)

            '' Move os Objetos
            pBorda.Move(pLeftBorda, pTopBorda, vlAlturaDaLinha, pHeightBorda)
            ' The vertical ruler is one row height wide, and its height is pnrLinha rows.
            pEscala.Move(0, 0, vlAlturaDaLinha, (vlAlturaDaLinha * pnrLinha) + 1.5)

            pEscala.Line(VBRUN.GraphicsOptions.BF, 0, 0, pEscala.Width, pEscala.Height, pEscala.BackColor)
            pEscala.Line(VBRUN.GraphicsOptions.None, 15, 0, pEscala.Width, 0, 0)

            '' Cola na PictureBox
            For i = 1 To pnrLinha
                If i Mod 5 = 0 Then
                    pEscala.Line(VBRUN.GraphicsOptions.None, 15, Top, pEscala.Width, Top, Color.Black)

                    If i Mod 10 <> 0 Then
                        ' For 5, 15 and so on, a box half a column wide, spanning half a row above
                        ' and below the line, paints over the line's left end. This shortens it
                        ' compared with lines at multiples of 10.
                        pEscala.Line(VBRUN.GraphicsOptions.BF, 0, Top + (vlAlturaDaLinha / 2), (vlLarguraDaColuna / 2), Top - (vlAlturaDaLinha / 2), pEscala.BackColor)
                    End If
                Else
                    If i Mod 10 = 0 Then
                        pEscala.Line(VBRUN.GraphicsOptions.None, 15, Top, pEscala.Width, Top, Color.Black)
                    Else
                        ' Rows that are not multiples of 5 get a 30-unit tick at the right edge.
                        pEscala.Line(VBRUN.GraphicsOptions.None, pEscala.Width - 30, Top, pEscala.Width, Top, Color.Black)
                    End If
                End If

                pEscala.CurrentX = 5
                pEscala.CurrentY = Top - (vlAlturaDaLinha / 1.55)
                ' Every row is labelled. The "@@" format right-aligns the number in two
                ' characters, so 7 prints as " 7".
                pEscala.PrintLine(VB6Methods.Format6(i, "@@", 0, 0))

                Top = Top + vlAlturaDaLinha
            Next i
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ' Formata os Campos de Acordo com o Padrão das Mascaras
    Private Function FormataCampo(ByVal pvlTamanhoCampo As Short, ByVal pvlDecimaisCampo As Short, _
                          ByVal pMascaraCampo As String, ByVal pAlinhamento As String) As String
        Try

            Dim vgValor As String, newCampo As String, butalpar As String

            FormataCampo = ""

            ' vgValor is a run of "9"s as long as the mask text, not as long as the field. For
            ' example, "Nro. Não Formatado" has 18 characters and gives 18 nines.
            vgValor = VB6Methods.String6(VB6Methods.Len6(pMascaraCampo), "9")
            newCampo = ""
            Select Case pMascaraCampo

                Case "Nro. Não Formatado"
                    FormataCampo = vgValor

                Case "CPF"
                    FormataCampo = FormataCPF(vgValor)

                Case "DD/MM/YYYY"
                    FormataCampo = "99/99/9999"

                Case "DD/MM"
                    FormataCampo = "99/99"

                Case "MM/YYYY"
                    FormataCampo = "99/9999"

                Case "Maiúsculas"
                    FormataCampo = VB6Methods.String6(pvlTamanhoCampo, "X")

                Case "Minúsculas"
                    FormataCampo = VB6Methods.String6(pvlTamanhoCampo, "X")

                Case "Maiúsculas e Minúsculas"
                    FormataCampo = VB6Methods.String6(pvlTamanhoCampo, "X")

                ' A numeric mask is applied to the nines. Any other unknown mask is shown as the
                ' mask text itself.
                Case Else

                    If VB6Methods.IsNumeric6(pMascaraCampo) Then
                        FormataCampo = VB6Methods.Format6(vgValor, pMascaraCampo, 0, 0)
                    Else
                        FormataCampo = pMascaraCampo
                    End If

            End Select

            ' Text longer than the field keeps its rightmost characters. For example, "99/99/9999"
            ' in a field of size 5 becomes "/9999".
            If VB6Methods.Len6(FormataCampo) > pvlTamanhoCampo Then
                If pAlinhamento = "N" Then
                    ' Alignment "N" always gives a blank field, whether the text is too long or
                    ' fits.
                    FormataCampo = Space(pvlTamanhoCampo)
                Else
                    FormataCampo = Mid$(FormataCampo, VB6Methods.Len6(FormataCampo) - pvlTamanhoCampo + 1)
                End If
            Else

                ' Starts as all spaces, so an alignment code not listed below also gives a blank
                ' field.
                butalpar = Space(pvlTamanhoCampo)

                Select Case pAlinhamento
                    Case "D"
                        butalpar = VB6Methods.String6(pvlTamanhoCampo - VB6Methods.Len6(FormataCampo), " ") & FormataCampo

                    Case "H"
                        butalpar = VB6Methods.String6(pvlTamanhoCampo - VB6Methods.Len6(FormataCampo), " ") & FormataCampo

                    Case "E"
                        butalpar = FormataCampo & VB6Methods.String6(pvlTamanhoCampo - VB6Methods.Len6(FormataCampo), " ")

                    Case "C"
                        newCampo = FormataCampo

                        ' Centering puts half the free space on the left and fills the rest on the
                        ' right. For example, "99/99" in a field of size 9 gets two spaces on each
                        ' side.
                        butalpar = VB6Methods.String6((pvlTamanhoCampo - VB6Methods.Len6(newCampo)) / 2, " ") & newCampo
                        butalpar = butalpar & VB6Methods.String6(pvlTamanhoCampo - VB6Methods.Len6(butalpar), " ")
                End Select

                FormataCampo = butalpar

            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Function

End Class
