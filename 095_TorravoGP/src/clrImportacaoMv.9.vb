' Prepares an import of variable payroll movements: it checks the form, opens the integration
' file, lists the file's fields in TabArquivoIntegracao and lists the target columns of
' MovimentoVariavel in TabTabelaDBArquivo, each shown in its own grid. File fields come from one
' of three sources: a bank layout loader, the names in the file's first line, or generated names
' Parte1, Parte2 and so on. LeituraFormatacao must succeed before the bank layout or pad loading
' on the first step runs. The file handle locNumeroArquivo and the flag glbArqIntegracaoAberto are
' shared with the rest of the class. On success the file stays open for later reading.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Methods

Partial Public Class clrImportacaoMv
    Inherits SULibrary.SUControlador


    Private Sub GradeCampos()

        ' Read-only recordset whose only use is to supply the column names and types of
        ' MovimentoVariavel.
        Dim snpAux As DAORecordset
        ' Character positions (1-based, as InStr and Mid use them) inside the current record line
        ' while it is split on the separator.
        Dim locPosRegistro As Short
        Dim locPosSeparador As Short


        'VALIDA A FORMATAÇÃO
        If Not supCampoPreenchido(txtdsFormatacao) Then Exit Sub

        'VALIDA O NOME DA TABELA
        If Not supCampoPreenchido(cboTabela) Then
            Exit Sub
        End If

        'VALIDA O CODIGO DA FORMATAÇÃO
        If Not supCampoPreenchido(mskcdFormatacao) Then
            Exit Sub
        End If

        ' ListIndex 0 is the layout that splits lines on txtSeparadorCampo, so only that layout
        ' needs a separator; ListIndex 1 instead gets start positions and byte counts further
        ' down.
        If cboTipoFormatacao.ListIndex = 0 Then
            If Not supCampoPreenchido(txtSeparadorCampo) Then
                Exit Sub
            End If
        End If

        'CARREGA GRADE COM CAMPOS 


        'VALIDA NOME DO ARQUIVO
        If txtNMArquivoIntegracao.Text = "" Then
            ' An empty file name always ends the method with the focus on the name field on tab 0;
            ' a disabled field is enabled first, because it could not take the focus otherwise.
            If txtNMArquivoIntegracao.Enabled = False Then
                picPrincipal.Tab = 0
                txtNMArquivoIntegracao.Enabled = True
                supVoltaCampo(txtNMArquivoIntegracao)
                Exit Sub
            Else
                picPrincipal.Tab = 0
                supVoltaCampo(txtNMArquivoIntegracao)
                Exit Sub
            End If
        End If


        'PEGA LINHA E SEPARA EM CAMPOS
        'ABRE ARQUIVO
        If LeituraFormatacao() Then


            ' The caption of lblCritica picks the layout: the two bank names use their loaders
            ' with step 1. Any other caption empties TabArquivoIntegracao and its grid, and
            ' LocCarregaPad must then succeed or the method stops.
            If lblCritica.Caption = "Banrisul" Then
                CarregaLayoutBanrisul(1)
            ElseIf lblCritica.Caption = "Banco do Brasil" Then
                CarregaLayoutBancoBrasil(1)
            Else
                ReDim TabArquivoIntegracao(0)
                tgrArquivoIntegracao.Rows = UBound6(TabArquivoIntegracao, 1)
                tgrArquivoIntegracao.Refresh(0)
                If Not LocCarregaPad Then Exit Sub
            End If
            TrocaTab(picPrincipal, 1)

        End If

        ' From here on, runtime errors do not raise. Each file operation is judged by Err.Number,
        ' and Err.Number is reset after the close, which may fail when no file is open yet.
        On Error Resume Next
        FileClose6(locNumeroArquivo)
        Err.Number = 0
        glbArqIntegracaoAberto = True
        locNomeArquivo = (txtNMArquivoIntegracao.Text)
        locNumeroArquivo = FreeFile6(0)
        ' The file is opened for input on a fresh handle from FreeFile6, replacing whatever
        ' locNumeroArquivo held before.
        FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        ' If the open fails, the user is sent back to tab 0 with the name field enabled and
        ' focused, and nothing else is built.
        If Err.Number <> 0 Then
            supSMsgBox("Erro na Abertura do Arquivo: " & locNomeArquivo, 16 + 32)
            picPrincipal.Tab = 0
            If txtNMArquivoIntegracao.Enabled = False Then
                txtNMArquivoIntegracao.Enabled = True
            End If
            supVoltaCampo(txtNMArquivoIntegracao)
            Exit Sub
        End If
        glbArqIntegracaoAberto = True

        ' The ListIndex 1 layout never reads names from the first line, so the checkbox is cleared
        ' to keep the data consistent with that.
        If cboTipoFormatacao.ListIndex = 1 Then
            chkNmCamposPrimeiraLinha.Value = False
        End If
        ' Bank layouts skip the first-line parsing entirely. They reload step 1 of their layout
        ' and open the file again on a new handle; an open error there clears the whole form.
        If lblCritica.Caption = "Banrisul" Or lblCritica.Caption = "Banco do Brasil" Then
            If lblCritica.Caption = "Banrisul" Then
                CarregaLayoutBanrisul(1)
            End If
            If lblCritica.Caption = "Banco do Brasil" Then
                CarregaLayoutBancoBrasil(1)
            End If
            locNomeArquivo = (txtNMArquivoIntegracao.Text)
            locNumeroArquivo = FreeFile6(0)
            FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            If Err.Number <> 0 Then
                supSMsgBox("Erro na Abertura do Arquivo: " & locNomeArquivo, 16 + 32)
                FileClose6(locNumeroArquivo)
                Err.Number = 0
                supLimpaForm(Me.Form)
                Exit Sub
            End If
            glbArqIntegracaoAberto = True
        Else
            ' For ListIndex 1 nothing is read here; the field positions come from the table built
            ' from the database columns below.
            If cboTipoFormatacao.ListIndex = 1 Then
            ElseIf chkNmCamposPrimeiraLinha.Value <> 0 Then
                ' With names in the first line, that line is consumed and each piece before a
                ' separator becomes a field name, numbered from 1 in nrcampoIntegracao2, with
                ' tpcampo2 set to 0.
                If Not EOF6(locNumeroArquivo) Then
                    'LE ARQUIVO
                    locRegistro = FileLineInput6(locNumeroArquivo)
                    locPosRegistro = 1
                    i = 1
                    ReDim TabArquivoIntegracao(0)
                    ' Example with separator ";" and line "NOME;CPF;". InStr(1) gives 5, so
                    ' locPosSeparador is 4 and Mid(1, 4) is "NOME". The next start is 4+1+1=6;
                    ' InStr(6) gives 9, so Mid(6, 3) is "CPF". The next start is 10, InStr finds
                    ' nothing and the loop ends. Text after the last separator gets no entry.
                    Do While InStr(locPosRegistro, locRegistro, Trim(txtSeparadorCampo.Text)) <> 0
                        ' Index 0 of TabArquivoIntegracao stays unused, so UBound6 equals the
                        ' number of fields and is used directly as the grid's row count.
                        ReDim Preserve TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1) + 1)
                        locPosSeparador = InStr(locPosRegistro, locRegistro, Trim(txtSeparadorCampo.Text)) - 1
                        TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nmcampo2 = Mid(locRegistro, locPosRegistro, locPosSeparador - locPosRegistro + 1)
                        TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                        TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = i
                        tgrArquivoIntegracao.Rows = UBound6(TabArquivoIntegracao, 1)
                        tgrArquivoIntegracao.RowIndex = UBound6(TabArquivoIntegracao, 1)
                        ' The next search starts just past the separator, using its trimmed
                        ' length, so a separator longer than one character also works.
                        locPosRegistro = locPosSeparador + Len6(Trim(txtSeparadorCampo.Text)) + 1
                        i += 1
                        ' glbQtdCampos counts every field found; it is the value checked after
                        ' parsing to reject a file without separators.
                        glbQtdCampos = glbQtdCampos + 1
                    Loop
                End If
                ' Positions the grid on its first row only when at least one field was found.
                If UBound6(TabArquivoIntegracao, 1) > 0 Then
                    tgrArquivoIntegracao.RowIndex = 1
                    tgrArquivoIntegracao.Refresh(0)
                End If
            Else
                ' Without a header line, the first line is still split, only to count its fields,
                ' which get the generated names Parte1, Parte2 and so on.
                If Not EOF6(locNumeroArquivo) Then
                    'LE ARQUIVO
                    locRegistro = FileLineInput6(locNumeroArquivo)
                    locPosRegistro = 1
                    i = 1
                    ReDim TabArquivoIntegracao(0)
                    Do While InStr(locPosRegistro, locRegistro, Trim(txtSeparadorCampo.Text)) <> 0
                        ReDim Preserve TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1) + 1)
                        locPosSeparador = InStr(locPosRegistro, locRegistro, Trim(txtSeparadorCampo.Text)) - 1
                        TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nmcampo2 = "Parte" & i
                        TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                        TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = i
                        tgrArquivoIntegracao.Rows = UBound6(TabArquivoIntegracao, 1)
                        tgrArquivoIntegracao.RowIndex = UBound6(TabArquivoIntegracao, 1)
                        locPosRegistro = locPosSeparador + Len6(Trim(txtSeparadorCampo.Text)) + 1
                        i += 1
                        glbQtdCampos = glbQtdCampos + 1
                    Loop
                    If UBound6(TabArquivoIntegracao, 1) > 0 Then
                        tgrArquivoIntegracao.RowIndex = 1
                        tgrArquivoIntegracao.Refresh(0)
                    End If
                End If


                ' Counting the fields used up the first line, which is real data here. Closing and
                ' reopening puts the read position back at the start, so that line is imported
                ' with the rest.
                FileClose6(locNumeroArquivo)
                Err.Number = 0

                'CORREÇÃO PARA NÃO IMPORTAR APENAS CAMPOS DA DEFINIÇÃO MAS TODO O ARQUIVO
                '--------------------------------------------------------------------------
                locNomeArquivo = (txtNMArquivoIntegracao.Text)
                locNumeroArquivo = FreeFile6(0)
                FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

                If Err.Number <> 0 Then
                    supSMsgBox("Erro na Abertura do Arquivo: " & locNomeArquivo, 16 + 32)
                    FileClose6(locNumeroArquivo)
                    Err.Number = 0
                    supLimpaForm(Me.Form)
                    Exit Sub
                End If
                glbArqIntegracaoAberto = True
            End If
        End If

        ' A separator-based layout that yielded no fields means the separator never occurred in
        ' the line read. In that case the file is closed, marked not open and the form cleared.
        If cboTipoFormatacao.ListIndex = 0 And glbQtdCampos = 0 Then
            supSMsgBox("Arquivo de integração não contém delimitador de campos.", 16 + 32)
            FileClose6(locNumeroArquivo)
            Err.Number = 0
            glbArqIntegracaoAberto = False
            supLimpaForm(Me.Form)
            Exit Sub
        End If

        glbchUnica = ""

        ' ReDim to 0 leaves index 0 unused, so every entry sits at 1 or above and UBound6 is the
        ' entry count that becomes the grid's Rows.
        ReDim TabTabelaDBArquivo(0)

        ' Only the columns matched by name in the loop below produce entries, and the order of
        ' this column list decides each entry's nrCampoIntegracao.
        glbSQL = "Select CdMatricula, SqContrato,DtCompetencia, CdVerba, InRetificacao, VlMovimento, nrCPF, VlComplemento from MovimentoVariavel"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpAux) Then
            Exit Sub
        End If

        ' i is the 1-based ordinal of the column in the query, incremented for every column
        ' whether or not it matches. For example, CdVerba is the fourth column and gets
        ' nrCampoIntegracao 4.
        i = 0
        Dim indexCampos As Short = 0
        i = 0

        ' Each matching column gets a cdCampo code and a display name. For ListIndex 1 it also
        ' gets a start position and a byte count; otherwise both are "0".
        For indexCampos = 0 To snpAux.Fields.Count - 1
            i += 1
            If LCase(snpAux(indexCampos).Name) = "cdmatricula" Then
                ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpAux(indexCampos).Name
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 1
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Código da matrícula"
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpAux(indexCampos).Type
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i

                ' The default ListIndex 1 positions are contiguous: each start is the previous
                ' start plus its length. So 1+7=8, 8+2=10, 10+10=20, 20+4=24, 24+1=25, 25+8=33 and
                ' 33+11=44.
                If cboTipoFormatacao.ListIndex = 1 Then
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "1"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "7"
                Else
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"
                End If
            End If
            If LCase(snpAux(indexCampos).Name) = "sqcontrato" Then
                ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpAux(indexCampos).Name
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 2
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Seq. de Contrato"
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpAux(indexCampos).Type
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i

                If cboTipoFormatacao.ListIndex = 1 Then
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "8"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "2"
                Else
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"
                End If
            End If
            If LCase(snpAux(indexCampos).Name) = "dtcompetencia" Then

                ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpAux(indexCampos).Name
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 3
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Data do Movimento"
                ' For the competence date, a column type of 23 is stored as 8; any other type is
                ' copied unchanged.
                If snpAux(indexCampos).Type = 23 Then
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = 8
                Else
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpAux(indexCampos).Type
                End If
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i

                If cboTipoFormatacao.ListIndex = 1 Then
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "10"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "10"
                Else
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"
                End If
            End If
            If LCase(snpAux(indexCampos).Name) = "cdverba" Then

                ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpAux(indexCampos).Name
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 4
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Código da Verba"
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpAux(indexCampos).Type
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i

                If cboTipoFormatacao.ListIndex = 1 Then
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "20"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "4"
                Else
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"
                End If
            End If
            If LCase(snpAux(indexCampos).Name) = "inretificacao" Then
                ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpAux(indexCampos).Name
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 5
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Retificação"
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpAux(indexCampos).Type
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i

                If cboTipoFormatacao.ListIndex = 1 Then
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "24"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "1"
                Else
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"
                End If
            End If
            If LCase(snpAux(indexCampos).Name) = "vlmovimento" Then
                ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpAux(indexCampos).Name
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 6
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Valor do Movimento"
                ' The movement value always gets tpCampo 7, whatever type the column reports.
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = 7
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i

                ' With the Banco do Brasil caption and ListIndex 1, the value is read at position
                ' 144 with 9 bytes instead of the default 25 with 8 bytes.
                If lblCritica.Caption = "Banco do Brasil" Then
                    If cboTipoFormatacao.ListIndex = 1 Then
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "144"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "9"
                    Else
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"
                    End If
                Else
                    If cboTipoFormatacao.ListIndex = 1 Then
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "25"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "8"
                    Else
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"
                    End If
                End If
            End If
            If LCase(snpAux(indexCampos).Name) = "nrcpf" Then
                ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpAux(indexCampos).Name
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 8
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "CPF"
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpAux(indexCampos).Type
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i

                ' The CPF is read at position 52 with 11 bytes for Banco do Brasil and at 33 with
                ' 11 bytes in the default layout. For Banrisul it is always "0"/"0", whatever the
                ' ListIndex.
                If lblCritica.Caption = "Banco do Brasil" Then
                    If cboTipoFormatacao.ListIndex = 1 Then
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "52"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "11"
                    Else
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"
                    End If
                ElseIf lblCritica.Caption = "Banrisul" Then
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"
                Else
                    If cboTipoFormatacao.ListIndex = 1 Then
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "33"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "11"
                    Else
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"
                    End If
                End If
            End If
            If LCase(snpAux(indexCampos).Name) = "vlcomplemento" Then
                ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpAux(indexCampos).Name
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 9
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Complemento"
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpAux(indexCampos).Type
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i

                ' The complement has positions only in the default layout with ListIndex 1 (44, 8
                ' bytes); both bank captions always set "0"/"0".
                If lblCritica.Caption = "Banco do Brasil" Then
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"
                ElseIf lblCritica.Caption = "Banrisul" Then
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"
                Else
                    If cboTipoFormatacao.ListIndex = 1 Then
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "44"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "8"
                    Else
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"
                    End If
                End If
            End If
            snpWork.MoveNext()
        Next indexCampos

        ' Sizes the database grid to the number of entries built, then places the current row on
        ' the last one.
        tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
        tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

        ' Step 2 of the bank layout loaders runs only after TabTabelaDBArquivo is filled, so it
        ' can rely on the entries built above.
        If lblCritica.Caption = "Banrisul" Then
            CarregaLayoutBanrisul(2)
        End If
        If lblCritica.Caption = "Banco do Brasil" Then
            CarregaLayoutBancoBrasil(2)
        End If
        snpWork.Close()
        ' If no column matched, the file is closed, marked not open and the form cleared, and the
        ' fields are never enabled.
        If UBound6(TabTabelaDBArquivo, 1) > 0 Then
            tgrTabelaDB.Refresh(0)
        Else
            supSMsgBox("Tabela " & cboTabela.Text & " não contém campos definidos!", 16 + 32)
            FileClose6(locNumeroArquivo)
            Err.Number = 0
            glbArqIntegracaoAberto = False
            supLimpaForm(Me.Form)
            Exit Sub
        End If

        ' On success the integration file is left open on locNumeroArquivo with
        ' glbArqIntegracaoAberto True, for the import steps that read it later.
        HabilitaCampos()
        TrocaTab(picPrincipal, 1)

    End Sub

End Class
