' Handles leaving and key events for the fields of a file-layout form. Leaving the layout code
' loads the layout's header row from Formatacao into the text boxes. It then loads the field rows
' from FormatacaoArquivo into TabPosicaoCampo, lays each one out with subMontaLayOut, and collects
' numeric record-type-2 fields into glbCampoAcumulador. The record length and the header, detail
' and trailer count fields share one rule: empty counts become "1", an empty length becomes
' NrMaxColunasVisiveis, and the matching AjustaPicImpressao routine is called with count and
' length. The SQL text is shared through glbSQL, and the record length is kept in
' LocnrTamanhoRegistro.
Imports VBLibrary
Imports SULibrary

Partial Class frmFormatacaoArquivo
    Inherits Torravo.GP.frmBase

    ''' <summary>
    ''' Runs in a fixed order: validate the code, read the layout header, enable buttons, read the
    ''' field rows ordered by position, then lock the code field and size the three bands. Every
    ''' failure before the end leaves through Exit Sub without touching the later steps.
    ''' </summary>
    Private Sub mskCdFormatacao_Leave() Handles mskCdFormatacao.Leave


        Try

            'MINOZO-IGNORE-BLOCK-BEGIN (TryStatement)
            If Not supValidaCampo(Me.mskCdFormatacao) Then
                'MINOZO-IGNORE-BLOCK-END
                Exit Sub
            End If

            ' A blank code stops here, before any query, so tabbing through an empty field loads
            ' nothing.
            If Not supCampoPreenchido(mskCdFormatacao) Then
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Val keeps only the leading number of the mask text, so "12" gives 12 and a text with
            ' no leading digits gives 0. glbTipoFormatacao limits the match to the current layout
            ' type.
            glbSQL = "SELECT * FROM Formatacao"
            glbSQL = glbSQL & " WHERE cdFormatacao = " & Val(mskCdFormatacao.Text)
            glbSQL = glbSQL & " AND   cdTipoFormatacao = " & glbTipoFormatacao

            ' A return of 0 from supCreateRecordset is treated as failure; on success the rows are
            ' in snpFormatacao.
            If supCreateRecordset(glbSQL, _
               0, glbDataBaseEmpresa, _
               glbDatabaseEmpresaODBC, _
               TipoRecordset.Dynaset, _
               glbPlataforma, snpFormatacao) = 0 _
            Then
                Exit Sub
            End If

            ' When no header row matches, the text boxes keep their contents and Copia is not
            ' enabled, but the field rows below are still read.
            If Not snpFormatacao.EOF Then
                ' LocnrTamanhoRegistro receives the stored record length here;
                ' txtNrTamanhoRegistro_Leave also sets it from the typed text.
                LocnrTamanhoRegistro = snpFormatacao("nrTamanhoRegistro").Value
                txtdsFormatacao.Text = snpFormatacao("dsFormatacao").Value
                txtNrTamanhoRegistro.Text = snpFormatacao("nrTamanhoRegistro").Value
                txtNrRegistrosHeader.Text = snpFormatacao("nrRegistrosHeader").Value
                txtNrRegistrosDetalhe.Text = snpFormatacao("nrRegistrosDetalhe").Value
                txtNrRegistrosTrailer.Text = snpFormatacao("nrRegistrosTrailer").Value
                txtdsArquivo.Text = snpFormatacao("dsArquivo").Value
                sbbButtonBar.ButtonEnabled("Copia") = True
            End If


            snpFormatacao.Close()
            ' Imprime is enabled whether or not a header row was found.
            sbbButtonBar.ButtonEnabled("Imprime") = True

            subMoveCamposBordero()

            glbSQL = "SELECT * FROM FormatacaoArquivo "
            glbSQL = glbSQL & " WHERE cdFormatacao = " & Val(Me.mskCdFormatacao.Text)

            glbSQL = glbSQL & " AND   cdTipoFormatacao = " & glbTipoFormatacao

            ' Ordering by record type, then sequence within type, column and sequence means
            ' TabPosicaoCampo and the subMontaLayOut calls receive the fields grouped by record
            ' type and left to right.
            glbSQL = glbSQL & " ORDER BY cdTipoRegistro, nrSequenciaTipoRegistro, nrColuna, nrSequencia"

            'MINOZO-IGNORE-BLOCK-BEGIN (TryStatement)
            If supCreateRecordset(glbSQL, _
               0, glbDataBaseEmpresa, _
               glbDatabaseEmpresaODBC, _
               TipoRecordset.Dynaset, _
               glbPlataforma, snpFormatacaoArquivo) = 0 _
            Then
                'MINOZO-IGNORE-BLOCK-END
                Exit Sub
            End If

            ' glbCampoAcumulador starts with one empty slot at index 0. Each accumulator found is
            ' written into the last slot, and the array then grows by one, so the last element is
            ' always empty. For example, two qualifying fields leave UBound at 2, with elements 0
            ' and 1 filled.
            ReDim glbCampoAcumulador(0)
            Dim TabLinha(0) As Object

            ' Exclui is enabled according to supPermiteExclusao, before it is known whether any
            ' field rows exist.
            sbbButtonBar.ButtonEnabled("Exclui") = _
              supPermiteExclusao(Me, False, False)


            'MINOZO-IGNORE-BLOCK-BEGIN (IfStatement)
            If Not snpFormatacaoArquivo.EOF Then
                locRegistroExiste = True
                'Indica se o registro Ç novo ou nÆo existia no banco

                While Not snpFormatacaoArquivo.EOF
                    'MINOZO-IGNORE-BLOCK-END

                    If CInt(snpFormatacaoArquivo("cdCampo").Value) >= 9000 And CInt(snpFormatacaoArquivo("cdCampo").Value) < 10000 _
                    Then
                    Else
                        ' Only field codes outside 9000 to 9999 reach this lookup. Codes in that
                        ' range are appended without checking CampoBaseDados.
                        glbSQL = "Select * from CampoBaseDados where cdCampo = " & snpFormatacaoArquivo("cdCampo").Value
                        ' This call passes no recordset argument, and its rows are then read
                        ' through glbSnapShot. On failure the handler exits while TabPosicaoCampo
                        ' is only partly filled.
                        If supCreateRecordset(glbSQL, _
                   0, glbDataBaseEmpresa, _
                   glbDatabaseEmpresaODBC, _
                   TipoRecordset.Dynaset, _
                   glbPlataforma) = 0 _
                Then
                            Exit Sub
                        End If

                        ' glbParametro holds the row count and is compared with "0". A field code
                        ' missing from CampoBaseDados jumps to Proximo_Registro and is never
                        ' appended.
                        glbParametro = glbSnapShot.RecordCount
                        glbSnapShot.Close()

                        'Este registro nÆo existe
                        If glbParametro = "0" Then GoTo Proximo_Registro
                    End If

                    'Redimensiona nrqualquer
                    ReDim Preserve TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1) + 1)
                    ' ReDim Preserve added one element, and every assignment below writes to that
                    ' new last element. TabPosicaoCampo is not cleared in this method, so rows are
                    ' appended after whatever it already held.
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdFormatacao = snpFormatacaoArquivo("cdFormatacao").Value
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdTipoRegistro = snpFormatacaoArquivo("cdTipoRegistro").Value

                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrSequenciaTipoRegistro = snpFormatacaoArquivo("nrSequenciaTipoRegistro").Value
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrSequencia = snpFormatacaoArquivo("nrSequencia").Value

                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdCampo = snpFormatacaoArquivo("cdCampo").Value
                    ' Row and column are scaled into form positions. For example, nrColuna 3 with
                    ' LarguraDaColuna 10 stores 30.
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrLinha = CInt(snpFormatacaoArquivo("nrLinha").Value) * AlturaDaLinha
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrColuna = CInt(snpFormatacaoArquivo("nrColuna").Value) * LarguraDaColuna
                    ' A null description is stored as a single space.
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).dsCampo = IIf(IsNull(snpFormatacaoArquivo("dsCampo").Value), _
                                                                           " ", _
                                                                           snpFormatacaoArquivo("dsCampo").Value)


                    ' The four date masks written with Y are stored with A in its place, so
                    ' DDMMYYYY becomes DDMMAAAA. Any other mask is copied as stored, and null
                    ' becomes a space.
                    Select Case CStr(snpFormatacaoArquivo("dsMascaraCampo").Value)
                        Case "DDMMYYYY"
                            TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).dsMascaraCampo = "DDMMAAAA"
                        Case "YYYYMMDD"
                            TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).dsMascaraCampo = "AAAAMMDD"
                        Case "DDMMYY"
                            TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).dsMascaraCampo = "DDMMAA"
                        Case "YYMMDD"
                            TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).dsMascaraCampo = "AAMMDD"
                        Case Else
                            TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).dsMascaraCampo = IIf(IsNull(snpFormatacaoArquivo("dsMascaraCampo").Value), _
                                                                                          " ", _
                                                                                          snpFormatacaoArquivo("dsMascaraCampo").Value)
                    End Select

                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrTamanhoCampo = snpFormatacaoArquivo("nrTamanhoCampo").Value
                    ' The decimals and the type are looked up from the field code by helper
                    ' functions. A type of "N" is what qualifies a field as an accumulator below.
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrDecimaisCampo = _
                               funPegaNumeroDecimais(snpFormatacaoArquivo("cdCampo").Value)

                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).tpCampo = _
                                         funPegaTipoCampo(snpFormatacaoArquivo("cdCampo").Value)

                    ' Null counts, accumulator numbers and contents are stored as 0.
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrRepeticoes = _
                                         IIf(IsNull(snpFormatacaoArquivo("nrRepeticoes").Value), _
                                             0, snpFormatacaoArquivo("nrRepeticoes").Value)

                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrCampoAcumulador = _
                                     IIf(IsNull(snpFormatacaoArquivo("nrCampoAcumulador").Value), _
                                                 0, snpFormatacaoArquivo("nrCampoAcumulador").Value)

                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).vlConteudo = _
                          IIf(IsNull(snpFormatacaoArquivo("vlConteudo").Value), _
                          0, snpFormatacaoArquivo("vlConteudo").Value)


                    ' subMontaLayOut is called once for each appended field, with its record type,
                    ' or 1 when the type is null.
                    Call subMontaLayOut(IIf(IsNull(snpFormatacaoArquivo("cdTipoRegistro").Value), _
                                        1, snpFormatacaoArquivo("cdTipoRegistro").Value))

                    ' Only record type 2 fields with a code below 9000 and type "N" are collected.
                    ' Codes from 9000 up and other record types never become accumulators.
                    If CInt(snpFormatacaoArquivo("cdTipoRegistro").Value) = 2 AndAlso _
                             (CInt(snpFormatacaoArquivo("cdCampo").Value) < 9000 And _
                             TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).tpCampo = "N") _
                    Then
                        ' The code and description go into the spare last slot, and the ReDim then
                        ' opens a new spare slot.
                        glbCampoAcumulador(VB6ArrayMethods.UBound6(glbCampoAcumulador, 1)).nrCampoAcumulador = snpFormatacaoArquivo("cdCampo").Value
                        glbCampoAcumulador(VB6ArrayMethods.UBound6(glbCampoAcumulador, 1)).dsCampoAcumulador = snpFormatacaoArquivo("dsCampo").Value
                        ReDim Preserve glbCampoAcumulador(VB6ArrayMethods.UBound6(glbCampoAcumulador, 1) + 1)
                    End If

' Rows skipped by the CampoBaseDados check continue here, so the loop still advances.
Proximo_Registro:
                    snpFormatacaoArquivo.MoveNext()
                End While
            End If

            ' The code field is disabled after a load, so leaving it again cannot reload another
            ' layout.
            snpFormatacaoArquivo.Close()

            Me.mskCdFormatacao.Enabled = False
            lblBanco(0).Enabled = False
            sbbButtonBar.ButtonEnabled("Grava") = _
                    supPermiteGravacao(Me, False, False)
            ' The form's window handle is published in glbhWnd.
            glbhWnd = Me.hWnd

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            MostraBarraDeCampos()

            ' Empty values get defaults before sizing: the length becomes NrMaxColunasVisiveis and
            ' each count becomes "1". The header, detail and trailer bands are then resized in
            ' that order, each with its count and the same length.
            txtNrTamanhoRegistro.Text = IIf(txtNrTamanhoRegistro.Text = "", _
                                            NrMaxColunasVisiveis, _
                                            txtNrTamanhoRegistro.Text)
            txtNrRegistrosHeader.Text = IIf(txtNrRegistrosHeader.Text = "", _
                                            "1", _
                                            txtNrRegistrosHeader.Text)
            Call AjustaPicImpressaoHeader(txtNrRegistrosHeader.Text, txtNrTamanhoRegistro.Text)

            txtNrRegistrosDetalhe.Text = IIf(txtNrRegistrosDetalhe.Text = "", _
                                            "1", _
                                            txtNrRegistrosDetalhe.Text)
            Call AjustaPicImpressaoDetalhe(txtNrRegistrosDetalhe.Text, txtNrTamanhoRegistro.Text)
            txtNrRegistrosTrailer.Text = IIf(txtNrRegistrosTrailer.Text = "", _
                                            "1", _
                                            txtNrRegistrosTrailer.Text)
            Call AjustaPicImpressaoTrailer(txtNrRegistrosTrailer.Text, txtNrTamanhoRegistro.Text)
            'MINOZO-IGNORE-BLOCK-BEGIN (ExitCatchStatement-ErrorTraping)
            Exit Sub
            'MINOZO-IGNORE-BLOCK-END
        Catch ex As Exception
            supTrataErro(Err(), Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Only validation runs here; leaving the description changes no other field.
    ''' </summary>
    Private Sub txtdsFormatacao_Leave() Handles txtdsFormatacao.Leave

        Try

            'MINOZO-IGNORE-BLOCK-BEGIN (TryStatement)
            If Not supValidaCampo(Me.txtdsFormatacao) Then
                'MINOZO-IGNORE-BLOCK-END
                Exit Sub
            End If

            If Not supCampoPreenchido(Me.txtdsFormatacao) Then
                Exit Sub
            End If

            'MINOZO-IGNORE-BLOCK-BEGIN (ExitCatchStatement-ErrorTraping)
            Exit Sub
            'MINOZO-IGNORE-BLOCK-END
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Special keys are handed to supVerificaTeclasEspeciais; whatever it returns, the handler does
    ''' nothing more.
    ''' </summary>
    Private Sub txtNrTamanhoRegistro_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtNrTamanhoRegistro.KeyDown

        Try

            'MINOZO-IGNORE-BLOCK-BEGIN (TryStatement)
            If supVerificaTeclasEspeciais(Me.txtNrTamanhoRegistro, KeyCode) Then
                'MINOZO-IGNORE-BLOCK-END
                Exit Sub
            End If
            'MINOZO-IGNORE-BLOCK-BEGIN (ExitCatchStatement-ErrorTraping)
            Exit Sub

            'MINOZO-IGNORE-BLOCK-END
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The KeyPress event is handled but does nothing, so every character reaches the box.
    ''' </summary>
    Private Sub txtNrTamanhoRegistro_KeyPress(ByRef KeyAscii As Short) Handles txtNrTamanhoRegistro.KeyPress
    End Sub

    ''' <summary>
    ''' Stores the typed record length, rejects values over 2000, and then resizes all three bands,
    ''' because each band depends on the length.
    ''' </summary>
    Private Sub txtNrTamanhoRegistro_Leave() Handles txtNrTamanhoRegistro.Leave

        Try

            'MINOZO-IGNORE-BLOCK-BEGIN (TryStatement)
            If Not supValidaCampo(Me.txtNrTamanhoRegistro) Then
                'MINOZO-IGNORE-BLOCK-END
                Exit Sub
            End If

            If Not supCampoPreenchido(txtNrTamanhoRegistro) Then
                Exit Sub
            End If

            ' CInt raises on non-numeric text; the Catch below hands that error to supTrataErro.
            LocnrTamanhoRegistro = CInt(txtNrTamanhoRegistro.Text)

            'MINOZO-IGNORE-BLOCK-BEGIN (IfStatement)
            If LocnrTamanhoRegistro > 2000 Then
                'MINOZO-IGNORE-BLOCK-END
                supSMsgBox("Registro pode ser no Máximo de 2000", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                ' A value such as 2500 shows the message and returns focus to the field, and the
                ' bands are not resized.
                supVoltaCampo(txtNrTamanhoRegistro)
                Exit Sub
            End If

            txtNrTamanhoRegistro.Text = IIf(txtNrTamanhoRegistro.Text = "", _
                                            NrMaxColunasVisiveis, _
                                            txtNrTamanhoRegistro.Text)
            ' All three bands are recomputed with the new length, defaulting any empty count to
            ' "1".
            txtNrRegistrosHeader.Text = IIf(txtNrRegistrosHeader.Text = "", _
                                            "1", _
                                            txtNrRegistrosHeader.Text)
            Call AjustaPicImpressaoHeader(txtNrRegistrosHeader.Text, txtNrTamanhoRegistro.Text)

            txtNrRegistrosDetalhe.Text = IIf(txtNrRegistrosDetalhe.Text = "", _
                                            "1", _
                                            txtNrRegistrosDetalhe.Text)
            Call AjustaPicImpressaoDetalhe(txtNrRegistrosDetalhe.Text, txtNrTamanhoRegistro.Text)
            txtNrRegistrosTrailer.Text = IIf(txtNrRegistrosTrailer.Text = "", _
                                            "1", _
                                            txtNrRegistrosTrailer.Text)
            Call AjustaPicImpressaoTrailer(txtNrRegistrosTrailer.Text, txtNrTamanhoRegistro.Text)

            'MINOZO-IGNORE-BLOCK-BEGIN (ExitCatchStatement-ErrorTraping)
            Exit Sub
            'MINOZO-IGNORE-BLOCK-END
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Only validation runs here; the file description affects nothing else on leave.
    ''' </summary>
    Private Sub txtdsArquivo_Leave() Handles txtdsArquivo.Leave

        Try

            'MINOZO-IGNORE-BLOCK-BEGIN (TryStatement)
            If Not supValidaCampo(Me.txtdsArquivo) Then
                'MINOZO-IGNORE-BLOCK-END
                Exit Sub
            End If

            If Not supCampoPreenchido(Me.txtdsArquivo) Then
                Exit Sub
            End If
            'MINOZO-IGNORE-BLOCK-BEGIN (ExitCatchStatement-ErrorTraping)
            Exit Sub
            'MINOZO-IGNORE-BLOCK-END
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same special-key handling as the record length field.
    ''' </summary>
    Private Sub txtNrRegistrosHeader_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtNrRegistrosHeader.KeyDown

        Try

            'MINOZO-IGNORE-BLOCK-BEGIN (TryStatement)
            If supVerificaTeclasEspeciais(Me.txtNrRegistrosHeader, KeyCode) Then
                'MINOZO-IGNORE-BLOCK-END
                Exit Sub
            End If
            'MINOZO-IGNORE-BLOCK-BEGIN (ExitCatchStatement-ErrorTraping)
            Exit Sub
            'MINOZO-IGNORE-BLOCK-END
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Empty KeyPress handler; typed characters pass unchanged.
    ''' </summary>
    Private Sub txtNrRegistrosHeader_KeyPress(ByRef KeyAscii As Short) Handles txtNrRegistrosHeader.KeyPress
    End Sub

    ''' <summary>
    ''' Unlike the record length, no filled-field check runs here, so an empty header count is
    ''' accepted and becomes "1". Only the header band is resized.
    ''' </summary>
    Private Sub txtNrRegistrosHeader_Leave() Handles txtNrRegistrosHeader.Leave

        Try

            'MINOZO-IGNORE-BLOCK-BEGIN (TryStatement)
            If Not supValidaCampo(Me.txtNrRegistrosHeader) Then
                'MINOZO-IGNORE-BLOCK-END
                Exit Sub
            End If
            txtNrTamanhoRegistro.Text = IIf(txtNrTamanhoRegistro.Text = "", _
                                                 NrMaxColunasVisiveis, _
                                                 txtNrTamanhoRegistro.Text)
            txtNrRegistrosHeader.Text = IIf(txtNrRegistrosHeader.Text = "", _
                                                 "1", _
                                                 txtNrRegistrosHeader.Text)
            ' For example, with both boxes empty the call receives "1" and NrMaxColunasVisiveis.
            Call AjustaPicImpressaoHeader(txtNrRegistrosHeader.Text, txtNrTamanhoRegistro.Text)
            'MINOZO-IGNORE-BLOCK-BEGIN (ExitCatchStatement-ErrorTraping)
            Exit Sub
            'MINOZO-IGNORE-BLOCK-END
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same special-key handling as the other numeric fields.
    ''' </summary>
    Private Sub txtNrRegistrosDetalhe_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtNrRegistrosDetalhe.KeyDown

        Try

            'MINOZO-IGNORE-BLOCK-BEGIN (TryStatement)
            If supVerificaTeclasEspeciais(Me.txtNrRegistrosDetalhe, KeyCode) Then
                'MINOZO-IGNORE-BLOCK-END
                Exit Sub
            End If
            'MINOZO-IGNORE-BLOCK-BEGIN (ExitCatchStatement-ErrorTraping)
            Exit Sub
            'MINOZO-IGNORE-BLOCK-END
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Empty KeyPress handler for the detail count.
    ''' </summary>
    Private Sub txtNrRegistrosDetalhe_KeyPress(ByRef KeyAscii As Short) Handles txtNrRegistrosDetalhe.KeyPress
    End Sub

    ''' <summary>
    ''' An empty detail count becomes "1", and only the detail band is resized using the current
    ''' record length.
    ''' </summary>
    Private Sub txtNrRegistrosDetalhe_Leave() Handles txtNrRegistrosDetalhe.Leave

        Try

            'MINOZO-IGNORE-BLOCK-BEGIN (TryStatement)
            If Not supValidaCampo(Me.txtNrRegistrosDetalhe) Then
                'MINOZO-IGNORE-BLOCK-END
                Exit Sub
            End If
            txtNrTamanhoRegistro.Text = IIf(txtNrTamanhoRegistro.Text = "", _
                                                NrMaxColunasVisiveis, _
                                                txtNrTamanhoRegistro.Text)
            txtNrRegistrosDetalhe.Text = IIf(txtNrRegistrosDetalhe.Text = "", _
                                           "1", _
                                           txtNrRegistrosDetalhe.Text)
            Call AjustaPicImpressaoDetalhe(txtNrRegistrosDetalhe.Text, txtNrTamanhoRegistro.Text)
            'MINOZO-IGNORE-BLOCK-BEGIN (ExitCatchStatement-ErrorTraping)
            Exit Sub
            'MINOZO-IGNORE-BLOCK-END
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same special-key handling as the other numeric fields.
    ''' </summary>
    Private Sub txtNrRegistrosTrailer_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtNrRegistrosTrailer.KeyDown

        Try

            'MINOZO-IGNORE-BLOCK-BEGIN (TryStatement)
            If supVerificaTeclasEspeciais(Me.txtNrRegistrosTrailer, KeyCode) Then
                'MINOZO-IGNORE-BLOCK-END
                Exit Sub
            End If
            'MINOZO-IGNORE-BLOCK-BEGIN (ExitCatchStatement-ErrorTraping)
            Exit Sub
            'MINOZO-IGNORE-BLOCK-END
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Empty KeyPress handler for the trailer count.
    ''' </summary>
    Private Sub txtNrRegistrosTrailer_KeyPress(ByRef KeyAscii As Short) Handles txtNrRegistrosTrailer.KeyPress
    End Sub

    ''' <summary>
    ''' An empty trailer count becomes "1", and only the trailer band is resized using the current
    ''' record length.
    ''' </summary>
    Private Sub txtNrRegistrosTrailer_Leave() Handles txtNrRegistrosTrailer.Leave

        Try

            'MINOZO-IGNORE-BLOCK-BEGIN (TryStatement)
            If Not supValidaCampo(txtNrRegistrosTrailer) Then
                'MINOZO-IGNORE-BLOCK-END
                Exit Sub
            End If
            txtNrTamanhoRegistro.Text = IIf(txtNrTamanhoRegistro.Text = "", _
                                            NrMaxColunasVisiveis, _
                                            txtNrTamanhoRegistro.Text)
            txtNrRegistrosTrailer.Text = IIf(txtNrRegistrosTrailer.Text = "", _
                                            "1", _
                                            txtNrRegistrosTrailer.Text)
            Call AjustaPicImpressaoTrailer(txtNrRegistrosTrailer.Text, txtNrTamanhoRegistro.Text)
            'MINOZO-IGNORE-BLOCK-BEGIN (ExitCatchStatement-ErrorTraping)
            Exit Sub
            'MINOZO-IGNORE-BLOCK-END
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

End Class
