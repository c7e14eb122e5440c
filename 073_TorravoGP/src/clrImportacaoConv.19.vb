' Seeds and loads import layouts for an import form. IncluiLayoutDiversos writes a fixed
' positional layout, its source fields and two destination fields as plain INSERT statements.
' MontaNomeTabelas fills the table combo with destination table 4 only and then locks it.
' LeituraFormatacao reads the layout picked by mskcdFormatacao and the prefix of cboTabela, and
' copies its header into the form controls. It then opens the data file to list its columns and
' fills TabTabelaDBArquivo and its grid with mapped fields first and unmapped ones after. Every
' statement is built in the shared glbSQL string, and the queries reuse the shared snpWork
' recordset, which is closed before its next use.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrImportacaoConv
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Seeds layout 1 of origin table 14 as positional (tpFormatacao 1), with a space separator, no
    ''' header line, 'DMA' date order and '/' as the date delimiter. Each insert goes through
    ''' supCreateRecordset, and the If around it has an empty body. A failing insert, such as a
    ''' duplicate key on a second run, is therefore not reported, and the next statements still run.
    ''' </summary>
    Private Sub IncluiLayoutDiversos()

        '***********************************************************************************************************************
        ' Layout para importação de Indicadores Variaveis
        '***********************************************************************************************************************
        glbSQL = " INSERT INTO ImportacaoOrigem (cdFormatacao,cdTabela,dsFormatacao,nmArquivo,tpFormatacao,dsSeparadorCampo,inConsideraCacecalho,dsFormatoData,inAnoQuatroDigitos,dsDelimitadorData)"
        ' The file path is built from two literals, and Chr(39) adds the single quotes around the
        ' joined value.
        glbSQL = glbSQL & " values (1,14,'Importação Indicador'," + Chr(39) + "I:\GPVBSIS\ES0020\INDIC"
        glbSQL = glbSQL & "C.TXT" + Chr(39) & ",1,' ',0,'DMA',0,'/')"

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.skSnapShot, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao,dsConteudo)"
        ' cdPessoa has column 0 and width 0, so it takes no bytes from the line. Its dsConteudo
        ' '0' is what LeituraFormatacao copies into dsConteudoInformado.
        glbSQL = glbSQL & " values (1,14,1,'cdPessoa','Pessoa',0,0,7,1,'0')"

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.skSnapShot, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao,dsConteudo)"
        ' The fixed-width fields sit end to end. Matrícula starts at column 1 with 7 bytes, so the
        ' contract sequence starts at 1 + 7 = 8, the indicator at 8 + 2 = 10, and its sequence at
        ' 10 + 4 = 14, ending at column 17.
        glbSQL = glbSQL & " values (1,14,2,'cdMatricula','Matrícula',1,7,4,2,' ')"

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.skSnapShot, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao,dsConteudo)"
        glbSQL = glbSQL & " values (1,14,3,'sqContrato','Sq. Contrato',8,2,3,3,' ')"

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.skSnapShot, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao,dsConteudo)"
        glbSQL = glbSQL & " values (1,14,4,'cdIndicador','Indicador',10,4,3,4,' ')"

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.skSnapShot, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao,dsConteudo)"
        glbSQL = glbSQL & " values (1,14,5,'nrSequencia','Seq. Indicador',14,4,3,5,' ')"

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.skSnapShot, glbPlataforma) Then
        End If

        ' These two destination fields belong to table 4, the only table MontaNomeTabelas offers
        ' in the combo.
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,nrTamanhoCampo, dsCampo,tpCampo,nmCampo)"
        glbSQL = glbSQL & " values (4.00,24.00, 4.00, " + Chr(39) + "Código Vínculo" + Chr(39) + ",4.00," + Chr(39) + "cdVinculoEmpregaticio" + Chr(39) & ")"

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.skSnapShot, glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,nrTamanhoCampo, dsCampo,tpCampo,nmCampo)"
        glbSQL = glbSQL & " values (4.00,26.00, 4.00, " + Chr(39) + "Tipo Conta DOC/OP" + Chr(39) + ",4.00," + Chr(39) + "cdTipoContaDOCOP" + Chr(39) & ")"

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.skSnapShot, glbPlataforma) Then
        End If

        '***********************************************************************************************************************
        ' Fim do Layout da Importação de Indicadores Variaveis
        '***********************************************************************************************************************

    End Sub

    ''' <summary>
    ''' Loads the layout chosen by mskcdFormatacao and the first three characters of cboTabela into
    ''' the form and the field tables. Returns True (-1) once the join yields at least one row.
    ''' Returns False when the query fails or finds no fields, and in that case the controls are
    ''' left untouched. Val turns a blank or non-numeric code into 0.
    ''' </summary>
    Private Function LeituraFormatacao() As Short

        ' With On Error Resume Next a failing statement is skipped rather than raised, so the
        ' outcome of each file open is read from Err.Number.
        On Error Resume Next

        Dim ss As Short, s As Short

        LeituraFormatacao = False

        ' The join links header, source fields and destination fields by table and field code. A
        ' source field with no destination row under the same cdTabela and cdCampo drops out of
        ' the result.
        glbSQL = "Select ImportacaoOrigem.*, ImportacaoDestinoCampo.nrTamanhoCampo,dsArgumento,"
        glbSQL = glbSQL & " ImportacaoOrigemCampo.nmCampo,ImportacaoOrigemCampo.dsCampo,"
        glbSQL = glbSQL & " ImportacaoOrigemCampo.nrColuna, ImportacaoOrigemCampo.cdCampo,"
        glbSQL = glbSQL & " ImportacaoOrigemCampo.nrLargura, ImportacaoOrigemCampo.nrCampoIntegracao, dsConteudo,"
        glbSQL = glbSQL & " ImportacaoOrigemCampo.tpCampo from ImportacaoOrigem, ImportacaoOrigemCampo, ImportacaoDestinoCampo"
        glbSQL = glbSQL & " where ImportacaoOrigem.cdFormatacao = " & Val(mskcdFormatacao.Text)
        glbSQL = glbSQL & " and ImportacaoOrigem.cdTabela = " & Val(Mid(cboTabela.Text, 1, 3))
        glbSQL = glbSQL & " and ImportacaoOrigemCampo.cdFormatacao = ImportacaoOrigem.cdFormatacao "
        glbSQL = glbSQL & " and ImportacaoOrigemCampo.cdTabela = ImportacaoOrigem.cdTabela "
        glbSQL = glbSQL & " and ImportacaoDestinoCampo.cdTabela = ImportacaoOrigem.cdTabela "
        glbSQL = glbSQL & " and ImportacaoDestinoCampo.cdCampo = ImportacaoOrigemCampo.cdCampo "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.skDynaset, glbPlataforma, snpWork) Then
            Exit Function
        Else
            ' Header values come from the first row, since the join repeats them on every row.
            If Not snpWork.EOF Then
                LeituraFormatacao = True
                txtdsFormatacao.Text = snpWork!dsFormatacao.Value
                ' A file name the user already typed is kept, and the stored name only fills an
                ' empty box. locNmArquivo always receives the stored name.
                If Trim(txtNMArquivoIntegracao.Text) = "" Then
                    txtNMArquivoIntegracao.Text = snpWork!nmArquivo.Value
                End If
                locNmArquivo = snpWork!nmArquivo.Value

                If snpWork!tpFormatacao.Value = 0 Then
                    cboTipoFormatacao.ListIndex = 0
                Else
                    cboTipoFormatacao.ListIndex = 1
                End If
                txtSeparadorCampo.Text = snpWork!dsSeparadorCampo.Value
                cboFormatoDataO.Clear()
                cboFormatoDataO.AddItem(snpWork!dsFormatoData.Value, -1)
                cboFormatoDataO.ListIndex = 0
                txtinDelimitadorData.Text = snpWork!dsDelimitadorData.Value
                chkNmCamposPrimeiraLinha.Value = snpWork!inConsideraCacecalho.Value
                cboTabela.Clear()
                cboTabela.AddItem(VB6Methods.Format6(snpWork!cdTabela.Value, "000", 0, 0) & "-" & BuscaDescricao("ImportacaoDestino", CStr(snpWork!cdTabela.Value), "cdTabela", "dsTabela", ""), -1)
                cboTabela.ListIndex = 0
                locNomeArquivo = txtNMArquivoIntegracao.Text
                locNumeroArquivo = VB6FileMethods.FreeFile6(0)
                ' FreeFile6 supplies an unused file number before the file is opened for the
                ' column scan.
                VB6FileMethods.FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
                If Err.Number Then
                    glbArqIntegracaoAberto = False
                Else
                    glbArqIntegracaoAberto = True
                End If

                ' Positional layouts have no header and no separator to split on, so the header
                ' option is forced off and the scan is skipped.
                If cboTipoFormatacao.ListIndex = 1 Then 'Posição
                    chkNmCamposPrimeiraLinha.Value = 0
                    GoTo FechaArquivoIMP
                End If
                If chkNmCamposPrimeiraLinha.Value Then
                    If Not VB6FileMethods.EOF6(locNumeroArquivo) Then
                        locRegistro = VB6FileMethods.FileLineInput6(locNumeroArquivo)
                        ss = 1
                        i = 1
                        ReDim TabArquivoIntegracao(0)
                        ' Only text followed by a separator becomes a column. With "A;B;C" and
                        ' ";": ss=1 finds ";" at 2, s=1, the piece is "A" and ss=3. Next, ";" is
                        ' found at 4, the piece is "B" and ss=5. Then InStr returns 0, so "C" adds
                        ' no entry.
                        Do While InStr(ss, locRegistro, Trim(txtSeparadorCampo.Text)) <> 0
                            ReDim Preserve TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) + 1)
                            s = InStr(ss, locRegistro, Trim(txtSeparadorCampo.Text)) - 1
                            TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nmcampo2 = Mid(locRegistro, ss, s - ss + 1)
                            TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                            TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = i
                            ' Element 0 stays unused, so the upper bound equals the number of
                            ' columns found and serves as the grid row count.
                            tgrArquivoIntegracao.Rows = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
                            tgrArquivoIntegracao.RowIndex = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
                            ss = s + VB6Methods.Len6(Trim(txtSeparadorCampo.Text)) + 1
                            i = i + 1
                            ' glbQtdCampos is only increased in this routine, never reset here.
                            glbQtdCampos = glbQtdCampos + 1
                        Loop
                    End If
                    If VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) > 0 Then
                        tgrArquivoIntegracao.RowIndex = 1
                        tgrArquivoIntegracao.Refresh(0)
                        VB6Methods.DoEvents6()
                    End If

                Else
                    ' Without a header line, the first line is still split to count its pieces,
                    ' which are named "Parte1", "Parte2" and so on.
                    If Not VB6FileMethods.EOF6(locNumeroArquivo) Then
                        locRegistro = VB6FileMethods.FileLineInput6(locNumeroArquivo)
                        ss = 1
                        i = 1
                        ReDim TabArquivoIntegracao(0)
                        Do While InStr(ss, locRegistro, Trim(txtSeparadorCampo.Text)) <> 0
                            ReDim Preserve TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) + 1)
                            s = InStr(ss, locRegistro, Trim(txtSeparadorCampo.Text)) - 1
                            TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nmcampo2 = "Parte" & i
                            TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                            TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = i
                            tgrArquivoIntegracao.Rows = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
                            tgrArquivoIntegracao.RowIndex = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
                            ss = s + VB6Methods.Len6(Trim(txtSeparadorCampo.Text)) + 1
                            i = i + 1
                            glbQtdCampos = glbQtdCampos + 1
                        Loop
                        If VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) > 0 Then
                            tgrArquivoIntegracao.RowIndex = 1
                            tgrArquivoIntegracao.Refresh(0)
                            VB6Methods.DoEvents6()
                        End If
                    End If
                    ' Clears any earlier error so the check below reflects only this open.
                    Err.Number = 0
                    locNomeArquivo = txtNMArquivoIntegracao.Text
                    locNumeroArquivo = VB6FileMethods.FreeFile6(0)
                    ' The file is opened again so reading restarts at its first line, which the
                    ' scan above consumed.
                    VB6FileMethods.FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
                    If Err.Number Then
                        ' The result was already set to True, so the caller sees True on this
                        ' early exit, with focus sent back to the file name box.
                        supSMsgBox("Erro na Abertura do Arquivo: " & locNomeArquivo & ".", 16)
                        VB6FileMethods.FileClose6(locNumeroArquivo)
                        Err.Number = 0

                        supVoltaCampo(txtNMArquivoIntegracao)
                        Exit Function
                    End If
                    glbArqIntegracaoAberto = True
                End If

FechaArquivoIMP:

                ' Closes the handle held in locNumeroArquivo. Both the positional jump and the
                ' delimited path reach this line.
                VB6FileMethods.FileClose6(locNumeroArquivo)
                i = 0

                ' Field rows start at index 1 and element 0 stays empty, so the upper bound
                ' matches the number of fields loaded.
                ReDim TabTabelaDBArquivo(0)

                ' Each mapped field keeps its start column, byte width and fixed content from the
                ' layout, beside its destination size and argument.
                Do While Not snpWork.EOF
                    i = i + 1
                    ReDim Preserve TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpWork!nmCampo.Value
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).cdCampo = snpWork!cdCampo.Value
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = snpWork!dsCampo.Value
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpWork!tpCampo.Value
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = snpWork!nrCampoIntegracao.Value
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = snpWork!nrColuna.Value
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = snpWork!nrLargura.Value
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).dsConteudoInformado = snpWork!dsConteudo.Value
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nrTamanhoCampo = snpWork!nrTamanhoCampo.Value
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).dsArgumento = snpWork!dsArgumento.Value
                    tgrTabelaDB.Rows = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
                    snpWork.MoveNext()
                Loop

                snpWork.Close()

                '------ carrega itens da tabela
                glbSQL = "Select * from ImportacaoDestinoCampo"
                ' This second pass appends the target table's fields that the layout does not map.
                ' They have no position, width or content, and they follow the mapped fields in
                ' TabTabelaDBArquivo and in the grid.
                glbSQL = glbSQL & " where cdTabela = " & Val(Mid(cboTabela.Text, 1, 3))
                glbSQL = glbSQL & " and cdCampo not in ("
                glbSQL = glbSQL & "Select cdCampo from ImportacaoOrigemCampo"
                glbSQL = glbSQL & " where cdFormatacao = " & Val(mskcdFormatacao.Text)
                glbSQL = glbSQL & " and cdTabela = " & Val(Mid(cboTabela.Text, 1, 3)) & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.skDynaset, glbPlataforma, snpWork) Then
                    Exit Function
                Else
                    Do While Not snpWork.EOF
                        i = i + 1
                        ReDim Preserve TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1) + 1)
                        TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpWork!nmCampo.Value
                        TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).cdCampo = snpWork!cdCampo.Value
                        TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = snpWork!dsCampo.Value
                        TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpWork!tpCampo.Value
                        TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = snpWork!nrCampoIntegracao.Value
                        TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nrTamanhoCampo = snpWork!nrTamanhoCampo.Value
                        TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).dsArgumento = snpWork!dsArgumento.Value
                        tgrTabelaDB.Rows = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
                        tgrTabelaDB.RowIndex = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
                        snpWork.MoveNext()
                    Loop
                    snpWork.Close()
                End If

                ' Exclui is enabled only when supPermiteGravacao allows writing for this form.
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteGravacao(MyBase.Form, False, False)
                HabilitaCampos()
            End If
        End If

    End Function

    ''' <summary>
    ''' Lists only destination table 4. If the query yields nothing, a message is shown and the form
    ''' closes, so the function that reads the table prefix never sees an empty combo from here.
    ''' </summary>
    Private Sub MontaNomeTabelas()

        cboTabela.ListIndex = -1
        cboTabela.Clear()

        glbSQL = "Select * from ImportacaoDestino where cdTabela = 4"
        glbSQL = glbSQL & " Order By cdTabela"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.skDynaset, glbPlataforma, snpWork) Then Exit Sub

        Do While Not snpWork.EOF
            ' Format6 with "000" pads the code to three digits, so 4 becomes "004-" plus the
            ' description. That is the prefix LeituraFormatacao reads back with Mid(…, 1, 3).
            cboTabela.AddItem(VB6Methods.Format6(snpWork!cdTabela.Value, "000", 0, 0) & "-" & snpWork!dsTabela.Value, -1)
            snpWork.MoveNext()
        Loop
        snpWork.Close()
        If cboTabela.ListCount = 0 Then
            supSMsgBox("O banco de dados não tem tabela(s) definida(s).", 64)
            Call supFechaForm()
            Exit Sub
        Else
            cboTabela.ListIndex = 0
        End If
        ' The combo and its label are disabled after the first entry is selected, so the user
        ' cannot switch tables.
        cboTabela.Enabled = False
        lblComum_005.Enabled = False
    End Sub

    ''' <summary>
    ''' Passes the control and button to supMouseDownBotao. Any exception is shown as a translated
    ''' message with icon 16 instead of being raised to the caller.
    ''' </summary>
    Private Sub MouseMove(parControl As Object, parButton As Short)

        Try
            supMouseDownBotao(parControl, parButton)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

End Class
