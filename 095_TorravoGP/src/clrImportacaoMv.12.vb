' Loads an import layout from the company database into the form, reads the first line of the
' chosen text file to build the list of file columns, and fills the grid of destination database
' fields. Leaving the format code field runs LeituraFormatacao. Leaving the sequence number field
' looks up the import sequence for the reference date, sets the validation mode for the return
' file and calls GradeCampos. These steps share state through form controls and module-level
' values such as snpWork, TabArquivoIntegracao, TabTabelaDBArquivo, LocCarregaPad and
' glbQtdCampos. Tab changes are gated by ValidaTab, and the file name must be filled before a
' sequence can go on.
Imports VBLibrary
Imports SUControls
Imports SULibrary
Imports GP

Partial Public Class clrImportacaoMv
    Inherits SUControlador

#Region " Declarações "
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42106 ' Function doesn't return a value on all code paths. Are you missing a 'Return' statement?
    ''' <summary>
    ''' Returns -1 when the format exists and the form was filled; otherwise it returns the Short
    ''' default 0, either because the query failed or because it found no rows. With On Error Resume
    ''' Next active, a failing step such as a missing column or a file error is skipped and
    ''' execution goes on, so later checks read Err.Number directly.
    ''' </summary>
    Private Function LeituraFormatacao() As Short

        On Error Resume Next

        ' The join yields one row per field of the format, and every row repeats the
        ' ImportacaoOrigem columns. The first row therefore supplies the layout header, and all
        ' rows together supply the field list. Only layouts for table 1 are read.
        glbSQL = "Select ImportacaoOrigem.*, "
        glbSQL = glbSQL & " ImportacaoOrigemCampo.nmCampo,ImportacaoOrigemCampo.dsCampo,"
        glbSQL = glbSQL & " ImportacaoOrigemCampo.nrColuna, ImportacaoOrigemCampo.cdCampo,"
        glbSQL = glbSQL & " ImportacaoOrigemCampo.nrLargura, ImportacaoOrigemCampo.nrCampoIntegracao,"
        glbSQL = glbSQL & " ImportacaoOrigemCampo.tpCampo from ImportacaoOrigem, ImportacaoOrigemCampo"

        ' Val turns a blank or non-numeric code into 0.
        glbSQL = glbSQL & " where ImportacaoOrigem.cdFormatacao = " & Val(mskcdFormatacao.Text)
        glbSQL = glbSQL & " and ImportacaoOrigem.cdTabela = 1"

        glbSQL = glbSQL & " and ImportacaoOrigemCampo.cdFormatacao = ImportacaoOrigem.cdFormatacao "
        glbSQL = glbSQL & " and ImportacaoOrigemCampo.cdTabela = ImportacaoOrigem.cdTabela "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSet, glbPlataforma, snpWork) Then
            Exit Function
        End If

        If Not snpWork.EOF Then
            LeituraFormatacao = -1

            txtdsFormatacao.Text = snpWork("dsFormatacao").Value
            If Trim(txtNMArquivoIntegracao.Text) = "" Then
                txtNMArquivoIntegracao.Text = snpWork("nmArquivo").Value
            End If
            locNmArquivo = snpWork("nmArquivo").Value
            ' A tpFormatacao of 0 selects list entry 0. Any other value selects entry 1, the type
            ' for which no line of the file is parsed below.
            If snpWork("tpFormatacao").Value = 0 Then
                cboTipoFormatacao.ListIndex = 0
            Else
                cboTipoFormatacao.ListIndex = 1
            End If

            txtSeparadorCampo.Text = snpWork("dsSeparadorCampo").Value
            cboFormatoDataO.ListIndex = Procura_listindex(cboFormatoDataO, snpWork("dsFormatoData").Value)

            chkAno4Digitos.Value = snpWork("inAnoQuatroDigitos").Value
            txtinDelimitadorData.Text = snpWork("dsDelimitadorData").Value

            ' The header flag is accepted as either -1 or 1, so both encodings of true check the
            ' box.
            If snpWork("inConsideraCacecalho").Value = -1 Or snpWork("inConsideraCacecalho").Value = 1 Then
                chkNmCamposPrimeiraLinha.Value = 1
            Else
                chkNmCamposPrimeiraLinha.Value = 0
            End If

            cboTabela.Clear()
            ' The combo is rebuilt with a single entry, the description of this format's
            ' destination table.
            cboTabela.AddItem(BuscaDescricao("ImportacaoDestino", snpWork("cdTabela").Value, "cdTabela", "dsTabela", ""), -1)
            cboTabela.ListIndex = 0

            ' The path comes from the text box, so a name the user typed is kept. The stored
            ' nmArquivo only fills the box when it is blank.
            locNomeArquivo = txtNMArquivoIntegracao.Text
            locNumeroArquivo = VB6FileMethods.FreeFile6(0)
            VB6FileMethods.FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

            ' Error 380 passes without a message. Any other open error shows two warnings, the
            ' second asking the user to check the grid positions when another file is chosen. The
            ' open flag is set in every case.
            If Err.Number <> 0 Then
                If Err.Number = 380 Then
                Else
                    supSMsgBox("Arquivo não Encontrado: " & locNomeArquivo & ".", vbExclamation)
                    supSMsgBox("Ao informar outro Arquivo, verifique a posição dos campos (Grade).", vbExclamation)
                End If
            End If
            glbArqIntegracaoAberto = True

            ' For list entry 1 the header flag is forced off and nothing is read from the file.
            If cboTipoFormatacao.ListIndex = 1 Then
                chkNmCamposPrimeiraLinha.Value = 0
            End If

            If cboTipoFormatacao.ListIndex = 1 Then
            Else
                Dim locPosIniCampo As Short

                Dim locPosFinCampo As Short

                ' With a header, the first line is split on the trimmed separator and each piece
                ' becomes a file column named by its text. Example with "Nome;Valor;" and ";": the
                ' separator at 5 gives end 4, piece "Nome" and next start 4+1+1=6. The separator
                ' at 11 gives "Valor" and start 12; with no further separator the loop stops. A
                ' piece is taken only when a separator follows it. Entries start at index 1
                ' because ReDim(0) leaves slot 0 empty.
                If chkNmCamposPrimeiraLinha.Value Then
                    If Not VB6FileMethods.EOF6(locNumeroArquivo) Then
                        locRegistro = VB6FileMethods.FileLineInput6(locNumeroArquivo)
                        locPosIniCampo = 1
                        i = 1
                        ReDim TabArquivoIntegracao(0)
                        While InStr(locPosIniCampo, locRegistro, Trim(txtSeparadorCampo.Text)) <> 0
                            ReDim Preserve TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) + 1)
                            '-1 para retirar o separador
                            locPosFinCampo = InStr(locPosIniCampo, locRegistro, Trim(txtSeparadorCampo.Text)) - 1
                            TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nmcampo2 = Mid(locRegistro, locPosIniCampo, locPosFinCampo - locPosIniCampo + 1)
                            TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                            TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = i
                            ' The grid row count follows the array's upper bound, so it equals the
                            ' number of pieces found so far.
                            tgrArquivoIntegracao.Rows = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
                            tgrArquivoIntegracao.RowIndex = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
                            locPosIniCampo = locPosFinCampo + VB6Methods.Len6(Trim(txtSeparadorCampo.Text)) + 1
                            i += 1
                            ' glbQtdCampos is added to here and never reset.
                            glbQtdCampos += 1
                        End While
                    End If
                    ' The grid is moved to row 1 and refreshed only when at least one column was
                    ' found; DoEvents lets it repaint.
                    If VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) > 0 Then
                        tgrArquivoIntegracao.RowIndex = 1
                        tgrArquivoIntegracao.Refresh(0)
                        VB6Methods.DoEvents6()
                    End If
                Else
                    ' Without a header, the first line is split the same way. Because the line
                    ' holds data rather than names, the columns are named Parte1, Parte2 and so on
                    ' by position.
                    If Not VB6FileMethods.EOF6(locNumeroArquivo) Then
                        locRegistro = VB6FileMethods.FileLineInput6(locNumeroArquivo)
                        locPosIniCampo = 1
                        i = 1
                        ReDim TabArquivoIntegracao(0)
                        While InStr(locPosIniCampo, locRegistro, Trim(txtSeparadorCampo.Text)) <> 0
                            ReDim Preserve TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) + 1)
                            '-1 para retirar o separador.
                            locPosFinCampo = InStr(locPosIniCampo, locRegistro, Trim(txtSeparadorCampo.Text)) - 1
                            TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nmcampo2 = "Parte" & i
                            TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                            TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = i
                            tgrArquivoIntegracao.Rows = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
                            tgrArquivoIntegracao.RowIndex = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
                            locPosIniCampo = locPosFinCampo + VB6Methods.Len6(Trim(txtSeparadorCampo.Text)) + 1
                            i += 1
                            glbQtdCampos += 1
                        End While
                        If VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) > 0 Then
                            tgrArquivoIntegracao.RowIndex = 1
                            tgrArquivoIntegracao.Refresh(0)
                            VB6Methods.DoEvents6()
                        End If
                    End If

                    ' Clearing the error left by earlier steps means the check after this second
                    ' open reports only on this open.
                    Err.Number = 0

                    locNomeArquivo = txtNMArquivoIntegracao.Text
                    locNumeroArquivo = VB6FileMethods.FreeFile6(0)
                    VB6FileMethods.FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

                    If Err.Number <> 0 Then
                        supSMsgBox("Erro na abertura do arquivo: " & locNomeArquivo & ".", vbExclamation)
                    End If
                    glbArqIntegracaoAberto = True
                End If
            End If

            ' Closes the handle currently held in locNumeroArquivo, which is the last one opened.
            VB6FileMethods.FileClose6(locNumeroArquivo)

            ' TabTabelaDBArquivo is rebuilt from index 1 with one entry per recordset row. It
            ' starts from the first row, since the cursor has not moved. nrColuna becomes the
            ' start position and nrLargura the byte width. When LocCarregaPad is set, the array is
            ' left holding only slot 0.
            i = 0
            ReDim TabTabelaDBArquivo(0)
            If Not LocCarregaPad Then
                While Not snpWork.EOF
                    i += 1
                    ReDim Preserve TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpWork("nmCampo").Value
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).cdCampo = snpWork("cdCampo").Value
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = snpWork("dsCampo").Value
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpWork("tpCampo").Value
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = snpWork("nrCampoIntegracao").Value
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = snpWork("nrColuna").Value
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = snpWork("nrLargura").Value

                    tgrTabelaDB.Rows = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)

                    snpWork.MoveNext()
                End While
            End If
            snpWork.Close()


            ' The delete button is enabled only when the form's write permission check passes.
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteGravacao(Form, False, False)

            HabilitaCampos()
        End If
    End Function

    ''' <summary>
    ''' Creates the work table named by locNomeTabela in the work database, with the five columns
    ''' below; the first two are required. The result is False only when the call throws; otherwise
    ''' it stays True, which is -1 as a Short.
    ''' </summary>
    Private Function CriaTabelaTemp() As Short

        CriaTabelaTemp = True

        Try
            If Not supCreateRecordset("CREATE TABLE " & locNomeTabela & " (" & _
               "cdMatricula INT NOT NULL," & _
               "sqContrato SMALLINT NOT NULL," & _
               "cdVerba SMALLINT NULL," & _
               "cdPessoa SMALLINT NULL," & _
               "vlMvtoImportacao FLOAT NULL" & _
               ")", 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpExecute, glbPlataforma) Then
                Exit Function
            End If
        Catch e As Exception
            CriaTabelaTemp = False
            Exit Function
        End Try

        CriaTabelaTemp = True

    End Function
    ''' <summary>
    ''' Loads the format when focus leaves the code field. Validation failing, a blank field, or
    ''' focus moving to a navigation button ends the method without loading. After a load, the print
    ''' and fields buttons are enabled and focus moves to the description.
    ''' </summary>
    Public Sub mskcdFormatacao_Leave()
        Try
            If Not supValidaCampo(mskcdFormatacao) Then
                Exit Sub
            End If

            ' Leaving toward any of the four record-navigation buttons ends the method here
            ' without loading a format.
            If Form.ActiveControl6 Is cmdProximaFormatacao Then
                Exit Sub
            ElseIf Form.ActiveControl6 Is cmdFormatacaoAnterior Then
                Exit Sub
            ElseIf Form.ActiveControl6 Is cmdPrimeiraFormatacao Then
                Exit Sub
            ElseIf Form.ActiveControl6 Is cmdUltimaFormatacao Then
                Exit Sub
            End If

            If Not supValidaCampo(mskcdFormatacao) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskcdFormatacao) Then
                Exit Sub
            End If

            ' The key field is disabled before loading, so the code of the format being shown
            ' cannot be edited.
            mskcdFormatacao.Enabled = False
            Y = LeituraFormatacao()
            sbbButtonBar.Buttons("Imprime").Enabled = True
            sbbButtonBar.Buttons("Campos").Enabled = True

            supVoltaCampo(txtdsFormatacao)

        Catch e As Exception
            ' -> Abertura de janela de erro padrão:
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the file name only when it is empty, using the application folder, the first eight
    ''' characters of the table combo text (trimmed) and ".txt".
    ''' </summary>
    Private Sub PreenchetxtNMArquivoIntegracao()

        Dim zNomeTabela As String
        Dim Y As Short

        If txtNMArquivoIntegracao.Text = "" Then
            zNomeTabela = ""
            If InStr(1, Mid(Trim(cboTabela.Text), 1, 8), " ", CompareMethod.Text) > 0 Then
                For Y = 1 To VB6Methods.Len6(Trim(cboTabela.Text))
                    If Mid(cboTabela.Text, Y, 1) <> " " Then
                        zNomeTabela = If(zNomeTabela = "",
                                        Mid(cboTabela.Text, Y, 1),
                                        zNomeTabela & Mid(Trim(cboTabela.Text), Y, 1)
                                      )
                    End If
                Next Y
            End If
            ' A backslash is inserted only when the folder does not already end with one. Example:
            ' folder C:\App and table "Movimento Mensal" give C:\App\Moviment.txt.
            If Right(VB6Methods.App6.Path, 1) = "\" Then
                txtNMArquivoIntegracao.Text = VB6Methods.App6.Path & Trim(Mid(cboTabela.Text, 1, 8)) & ".txt"
            Else
                txtNMArquivoIntegracao.Text = VB6Methods.App6.Path & "\" & Trim(Mid(cboTabela.Text, 1, 8)) & ".txt"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Loads the import sequence when focus leaves the sequence field. It skips the load when
    ''' validation fails, the field is blank, or focus went to the button bar.
    ''' </summary>
    Public Sub msknrSequencia_Leave()

        On Error GoTo trata_erro


        Dim snpCalculo As DAORecordset

        If Not supValidaCampo(mskNrSequencia) Then
            Exit Sub
        End If

        If Trim(mskNrSequencia.Text) = "" Then
            Exit Sub
        End If

        If VB6Methods.Screen6.ActiveControl.Name = "sbbButtonBar" Then
            Exit Sub
        End If

        glbSQL = "Select top 1 Escala.* from Escala,Funcionario"
        glbSQL = glbSQL & " where (inDataPonto = -1 Or inMesAntFalta = -1)"
        glbSQL = glbSQL & " and Funcionario.cdEscalaTrabalho = Escala.cdEscala"
        glbSQL = glbSQL & " and dtRescisao is null"


        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSet, glbPlataforma) Then
            Exit Sub
        End If

        If Not glbSnapShot.EOF Then
        End If
        glbSnapShot.Close()

        ' The lookup date defaults to glbDtRef when no date is shown yet.
        If lblData.Caption = "" Then
            lblData.Caption = glbDtRef
        End If

        ' The sequence is matched on both its number and its import date. The date is written as a
        ' #mm/dd/yyyy# literal, month first, the form Jet/Access SQL expects.
        glbSQL = "SELECT nrSequencia, dsSequencia, dsTipoCalculo, sqHabilitacao, tpCalculo, dtImportacao, cdCritica FROM SequenciaImportacao, TipoCalculo "
        glbSQL = glbSQL & " where TipoCalculo.cdTipoCalculo = SequenciaImportacao.TpCalculo"
        glbSQL = glbSQL & " and nrSequencia = " & Val(mskNrSequencia.Text)
        glbSQL = glbSQL & " and dtImportacao =#" & VB6Methods.Format6(VB6Methods.CDate6(lblData.Caption), "mm/dd/yyyy", 0, 0) & "#"


        ' From here on, errors are skipped rather than sent to trata_erro, so that handler only
        ' covers the steps above.
        On Error Resume Next


        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSet, glbPlataforma, snpCalculo) Then
            Exit Sub
        End If


        If Not snpCalculo.EOF Then
            ' lblSqCalculo briefly holds the two-digit calculation type; for example, 5 becomes
            ' "05" and the type label reads "05-" plus its description. The label is then
            ' overwritten with sqHabilitacao.
            lblSqCalculo.Caption = VB6Methods.Format6(snpCalculo("tpCalculo").Value, "00", 0, 0)
            lblTpCalculo.Caption = lblSqCalculo.Caption & "-" & BuscaDescricaoGPG("TipoCalculo", lblSqCalculo.Caption, "cdTipoCalculo", "dsTipoCalculo", "")
            lblSqCalculo.Caption = snpCalculo("sqHabilitacao").Value
            lblData.Caption = snpCalculo("dtImportacao").Value
            loccdCritica = snpCalculo("cdCritica").Value
            ' Codes 1 to 3 each set their own caption and enable the return file field. Any other
            ' code shows the caption for none, then clears and disables that field.
            Select Case loccdCritica
                Case 1
                    lblCritica.Caption = "Banrisul"
                    txtArquivoRetorno.Enabled = True
                Case 2
                    lblCritica.Caption = "Banco do Brasil"
                    txtArquivoRetorno.Enabled = True
                Case 3
                    lblCritica.Caption = "CEF"
                    txtArquivoRetorno.Enabled = True
                Case Else
                    lblCritica.Caption = "Nenhuma"
                    txtArquivoRetorno.Clear()
                    txtArquivoRetorno.Enabled = False
            End Select

            ' A sequence cannot go on without a file name. The user is sent to tab 0 with that
            ' field enabled and focused, and the method stops before the grids load.
            If txtNMArquivoIntegracao.Text = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", 48)
                If Not txtNMArquivoIntegracao.Enabled Then
                    picPrincipal.Tab = 0
                    txtNMArquivoIntegracao.Enabled = True
                    supVoltaCampo(txtNMArquivoIntegracao)
                Else
                    picPrincipal.Tab = 0
                    supVoltaCampo(txtNMArquivoIntegracao)
                End If
                Exit Sub
            End If

            ' LocCarregaPad is cleared before GradeCampos runs. GradeCampos is called once more if
            ' tgrTabelaDB still has no rows.
            LocCarregaPad = False
            GradeCampos()
            If tgrTabelaDB.Rows = 0 Then
                GradeCampos()

            End If
            ' For the captions set by codes 1 and 2, the date layout is fixed: no delimiter,
            ' format entry 6 and a four-digit year, and focus goes to the return file. Other codes
            ' move to tab 1 instead.
            If lblCritica.Caption = "Banrisul" Or lblCritica.Caption = "Banco do Brasil" Then
                txtinDelimitadorData.Clear()
                cboFormatoDataO.ListIndex = 6
                chkAno4Digitos.Value = 1
                supVoltaCampo(txtArquivoRetorno)
            Else
                TrocaTab(picPrincipal, 1)
            End If
        Else
            ' When no sequence is found, all sequence labels are cleared, the retification combo
            ' returns to entry 0, and focus goes back to the sequence field.
            mskNrSequencia.Clear()
            lblSqCalculo.Caption = ""
            lblTpCalculo.Caption = ""
            lblSqCalculo.Caption = ""
            lblData.Caption = ""
            lblCritica.Caption = ""
            cboInRetificacao.ListIndex = 0
            supSMsgBox("Sequência para execução não cadastrada!", vbExclamation)
            supVoltaCampo(mskNrSequencia)
            Exit Sub
        End If
        ' For codes 1 and 2 the date controls are disabled, so the fixed layout set above cannot
        ' be changed. Other codes keep them editable.
        If lblCritica.Caption = "Banco do Brasil" Or lblCritica.Caption = "Banrisul" Then
            lblComum3.Enabled = False
            cboFormatoDataO.Enabled = False
            chkAno4Digitos.Enabled = False
            txtinDelimitadorData.Enabled = False
            fraDatas.Enabled = False
        Else
            lblComum3.Enabled = True
            cboFormatoDataO.Enabled = True
            chkAno4Digitos.Enabled = True
            txtinDelimitadorData.Enabled = True
            fraDatas.Enabled = True
        End If

        Exit Sub

trata_erro:

        ' -> Abertura de janela de erro padrão:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' A tab switch is cancelled when ValidaTab rejects the current tab, which keeps the user there
    ''' until its fields pass.
    ''' </summary>
    Public Sub picPrincipal_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)

        Try


            If Not ValidaTab(Form, picPrincipal) Then
                Cancel = True

                Exit Sub
            End If

        Catch e As Exception
            ' -> Abertura de janela de erro padrão:
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' After a switch, focus goes to the main control of the new tab: the file name on tab 0 or the
    ''' database field grid on tab 1. This happens only when that control is enabled.
    ''' </summary>
    Public Sub picPrincipal_Click(ByRef PreviousTab As Short)

        Select Case picPrincipal.Tab

            Case 0
                If txtNMArquivoIntegracao.Enabled Then
                    supVoltaCampo(txtNMArquivoIntegracao)
                End If

            Case 1
                If tgrTabelaDB.Enabled Then
                    supVoltaCampo(tgrTabelaDB)
                End If

        End Select

    End Sub


#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42106 ' Function doesn't return a value on all code paths. Are you missing a 'Return' statement?
#End Region

#Region " Controles de Tela " '#######################################################################################

#End Region

End Class
