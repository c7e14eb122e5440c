' Fills the two mapping grids for importing leave records: one with the columns found in the
' integration file, one with the destination columns of the HistoricoAfastamento table.
' GradeCampos checks the form, reopens the integration file and, unless the fixed-width layout is
' chosen, reads the first line to build TabArquivoIntegracao. It then queries the table's columns
' and builds TabTabelaDBArquivo with a code, label, type, default file column and, for fixed-width
' files, a start position and byte length. On success the handle in locNumeroArquivo stays open at
' the first data line, and most later failure paths close it and clear the form.
Option Strict Off
Option Explicit On

Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Public Class clrImportacaoMvAfastamento
	Inherits SULibrary.SUControlador

	''' <summary>
	''' ListIndex 0 of cboTipoFormatacao requires a separator, and ListIndex 1 assigns fixed start
	''' positions and byte lengths. Any other index is handled like 0, except that it skips the
	''' separator check and the missing-delimiter test.
	''' </summary>
	Private Sub GradeCampos()

        ' These are one-based positions within locRegistro, used with InStr and Mid. As Short they
        ' hold values up to 32767.
        Dim locInicioDoTexto As Short
        Dim FimDoTexto As Short

        ' The build runs only when the layout text, table, file name and format type are all
        ' filled.
        If Not SULibrary.modSULIB.supCampoPreenchido(txtdsFormatacao) Then Exit Sub
        If Not SULibrary.modSULIB.supCampoPreenchido(cboTabela) Then Exit Sub
        If Not SULibrary.modSULIB.supCampoPreenchido(txtNMArquivoIntegracao) Then Exit Sub
        If Not SULibrary.modSULIB.supCampoPreenchido(cboTipoFormatacao) Then Exit Sub
        ' Only the index 0 layout needs a field separator.
        If cboTipoFormatacao.ListIndex = 0 Then
            If Not SULibrary.modSULIB.supCampoPreenchido(txtSeparadorCampo) Then Exit Sub
        End If

        ' A nonzero result from LeituraFormatacao stops the build before the file is touched and
        ' moves picPrincipal to tab 1.
        If LeituraFormatacao() <> 0 Then
            modRotinasForms.TrocaTab(picPrincipal, 1)
            Exit Sub
        End If

        ' From here on, errors do not raise. Err.Number is tested by hand after each open, so it
        ' must be zeroed before the call being tested.
        On Error Resume Next

        ' Closes any handle left by an earlier run so the file is read again from its first line.
        ' The error from closing an unopened handle is cleared next, so it is not mistaken for an
        ' open failure.
        VB6FileMethods.FileClose6(locNumeroArquivo)
        Err.Number = 0

        'Realiza a abertura do arquivo de integração novamente
        glbArqIntegracaoAberto = True
        ' The name is read from the text box on every run, so a changed file name is picked up.
        locNomeArquivo = txtNMArquivoIntegracao.Text

        ' FreeFile6 supplies an unused file number, and the file is opened for sequential line
        ' input.
        locNumeroArquivo = VB6FileMethods.FreeFile6(0)
        VB6FileMethods.FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        ' On open failure the user is told and focus returns to the file name box.
        If Err.Number <> 0 Then
            SULibrary.modSULIB.supSMsgBox("Erro na Abertura do Arquivo: " & locNomeArquivo, MsgBoxStyle.Critical)
            SULibrary.modSULIB.supVoltaCampo(txtNMArquivoIntegracao)
            Exit Sub
        End If

        glbArqIntegracaoAberto = True

        'Força troca de CR para quando seleciona o tipo da integração sem delimitador
        If cboTipoFormatacao.ListIndex = 1 Then
            ' Fixed-width files never use the header option. Clearing it keeps the check box
            ' consistent, and the block below is skipped for this layout anyway.
            chkNmCamposPrimeiraLinha.Value = 0
        End If

        If cboTipoFormatacao.ListIndex <> 1 Then
            ' With a header line, its names become the file grid entries and the line is consumed,
            ' leaving the handle at the first data line.
            If chkNmCamposPrimeiraLinha.Value Then
                If Not VB6FileMethods.EOF6(locNumeroArquivo) Then
                    locRegistro = VB6FileMethods.FileLineInput6(locNumeroArquivo)

                    ' The loop adds one entry per separator found, holding the text before it.
                    ' Example with separator ";" and line "MAT;OBS;": InStr finds 4, FimDoTexto is
                    ' 3, and Mid(1, 3) gives "MAT". The start moves to 3 + 1 + 1 = 5, the next
                    ' InStr finds 8 giving "OBS", and the start becomes 9. InStr then returns 0,
                    ' leaving two entries.
                    locInicioDoTexto = 1
                    i = 1
                    ' Index 0 stays unused and entries start at 1, so UBound equals both the entry
                    ' count and the grid row count.
                    ReDim TabArquivoIntegracao(0)
                    Do While InStr(locInicioDoTexto, locRegistro, Trim(txtSeparadorCampo.Text)) <> 0
                        ReDim Preserve TabArquivoIntegracao(UBound(TabArquivoIntegracao) + 1)
                        ' The separator is trimmed at every use. Spaces around it are ignored, and
                        ' its trimmed length sets how far the start advances.
                        FimDoTexto = InStr(locInicioDoTexto, locRegistro, Trim(txtSeparadorCampo.Text)) - 1
                        TabArquivoIntegracao(UBound(TabArquivoIntegracao)).nmcampo2 = Mid(locRegistro, locInicioDoTexto, FimDoTexto - locInicioDoTexto + 1)
                        ' Every file column gets tpcampo2 0. nrcampoIntegracao2 records its
                        ' 1-based position in the line.
                        TabArquivoIntegracao(UBound(TabArquivoIntegracao)).tpcampo2 = 0
                        TabArquivoIntegracao(UBound(TabArquivoIntegracao)).nrcampoIntegracao2 = CStr(i)
                        ' The grid is resized and moved to the new row on each pass, so it grows
                        ' as entries are added.
                        tgrArquivoIntegracao.Rows = UBound(TabArquivoIntegracao)
                        tgrArquivoIntegracao.RowIndex = UBound(TabArquivoIntegracao)
                        locInicioDoTexto = FimDoTexto + Len(Trim(txtSeparadorCampo.Text)) + 1
                        i = i + 1
                        ' glbQtdCampos counts separators found. It is tested after the branches to
                        ' reject a delimited file with no delimiter.
                        glbQtdCampos = glbQtdCampos + 1
                    Loop
                End If

                ' Returns the grid to its first row once filled. Nothing is refreshed if the line
                ' had no separator.
                If UBound(TabArquivoIntegracao) > 0 Then
                    tgrArquivoIntegracao.RowIndex = 1
                    tgrArquivoIntegracao.Refresh()
                End If
            Else
                ' Without a header, the first line is read only to count its fields, which get
                ' generic names Parte1, Parte2 and so on.
                If Not VB6FileMethods.EOF6(locNumeroArquivo) Then
                    locRegistro = VB6FileMethods.FileLineInput6(locNumeroArquivo)

                    locInicioDoTexto = 1
                    i = 1
                    ReDim TabArquivoIntegracao(0)
                    Do While InStr(locInicioDoTexto, locRegistro, Trim(txtSeparadorCampo.Text)) <> 0
                        ReDim Preserve TabArquivoIntegracao(UBound(TabArquivoIntegracao) + 1)
                        FimDoTexto = InStr(locInicioDoTexto, locRegistro, Trim(txtSeparadorCampo.Text)) - 1
                        TabArquivoIntegracao(UBound(TabArquivoIntegracao)).nmcampo2 = "Parte" & CStr(i)
                        TabArquivoIntegracao(UBound(TabArquivoIntegracao)).tpcampo2 = 0
                        TabArquivoIntegracao(UBound(TabArquivoIntegracao)).nrcampoIntegracao2 = CStr(i)
                        tgrArquivoIntegracao.Rows = UBound(TabArquivoIntegracao)
                        tgrArquivoIntegracao.RowIndex = UBound(TabArquivoIntegracao)
                        locInicioDoTexto = FimDoTexto + Len(Trim(txtSeparadorCampo.Text)) + 1
                        i = i + 1
                        glbQtdCampos = glbQtdCampos + 1
                    Loop

                    If UBound(TabArquivoIntegracao) > 0 Then
                        tgrArquivoIntegracao.RowIndex = 1
                        tgrArquivoIntegracao.Refresh()
                    End If
                End If

                ' Reading the sample line moved past the first record, so the file is closed and
                ' reopened to keep that line among the data to import.
                VB6FileMethods.FileClose6(locNumeroArquivo)
                Err.Number = 0

                'Realiza a abertura do arquivo de integração novamente
                locNomeArquivo = txtNMArquivoIntegracao.Text

                locNumeroArquivo = VB6FileMethods.FreeFile6(0)
                VB6FileMethods.FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

                ' A failed reopen also clears the whole form, because the grid already holds
                ' entries taken from the sample line.
                If Err.Number <> 0 Then
                    SULibrary.modSULIB.supSMsgBox("Erro na Abertura do Arquivo: " & locNomeArquivo, MsgBoxStyle.Critical)
                    VB6FileMethods.FileClose6(locNumeroArquivo)
                    Err.Number = 0
                    SULibrary.modSULIB.supLimpaForm(MyBase.Form)
                    Exit Sub
                End If
                glbArqIntegracaoAberto = True
            End If

        End If

        ' A delimited file whose first line never contained the separator is rejected. The handle
        ' is closed, the open flag reset and the form cleared.
        If (cboTipoFormatacao.ListIndex = 0) And (glbQtdCampos = 0) Then
            SULibrary.modSULIB.supSMsgBox("Arquivo de integração não contém delimitador de campos.", MsgBoxStyle.Critical)
            VB6FileMethods.FileClose6(locNumeroArquivo)
            Err.Number = 0
            glbArqIntegracaoAberto = False
            SULibrary.modSULIB.supLimpaForm(MyBase.Form)
            Exit Sub
        End If

        glbchUnica = ""

        'monta a query

        'Verifica os campos obrigatório da tabela

        ReDim TabTabelaDBArquivo(0)

        ' Only these eight columns are selected. Their order sets i below, and with it the default
        ' file column each maps to: cdmatricula is 1 and CdCID is 8.
        SULibrary.modSULIB.glbSQL = "SELECT cdmatricula, dsobservacao, dtgravacao, sqcontrato, dtinicioafastamento, dtfimafastamento, cdmotivoafastamento,CdCID " & _
                 " FROM "

        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "HistoricoAfastamento"

        ' The column list comes from the recordset's Fields collection. If the recordset cannot be
        ' created, the build stops here.
        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Consulta, SULibrary.modSUSQL.glbPlataforma, snpCampos) Then Exit Sub

        locIndiceCampo = 0
        i = 0
        ' The loop walks columns, not rows. i becomes the 1-based column position and is stored as
        ' nrCampoIntegracao, so by default table column n maps to file column n.
        For locIndiceCampo = 0 To snpCampos.Fields.Count - 1

            i = i + 1

            ' Each recognised column gets a fixed cdCampo code from 1 to 8 and a Portuguese label
            ' for the grid. Unrecognised columns add no entry.
            If LCase(snpCampos(locIndiceCampo).Name) = "cdmatricula" Then

                ReDim Preserve TabTabelaDBArquivo(UBound(TabTabelaDBArquivo) + 1)

                TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampo = snpCampos(locIndiceCampo).Name
                TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).cdCampo = 1
                TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampoTraduzido = "Código da matrícula"
                TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).tpCampo = snpCampos(locIndiceCampo).Type
                TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nrCampoIntegracao = CStr(i)

                ' Fixed-width positions are 1-based: matrícula takes characters 1 to 6 (start 1, 6
                ' bytes). Delimited layouts store 0 for both values.
                If cboTipoFormatacao.ListIndex = 1 Then
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "1"
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "6"
                Else
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "0"
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "0"
                End If

                ' Grid rows follow the entry count, as in the file grid.
                tgrTabelaDB.Rows = UBound(TabTabelaDBArquivo)
                tgrTabelaDB.RowIndex = UBound(TabTabelaDBArquivo)

            End If

            If LCase(snpCampos(locIndiceCampo).Name) = "dsobservacao" Then

                ReDim Preserve TabTabelaDBArquivo(UBound(TabTabelaDBArquivo) + 1)

                TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampo = snpCampos(locIndiceCampo).Name
                TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).cdCampo = 2
                TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampoTraduzido = "Observação"
                TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).tpCampo = snpCampos(locIndiceCampo).Type
                TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nrCampoIntegracao = CStr(i)

                If cboTipoFormatacao.ListIndex = 1 Then
                    ' Observação starts at 7 and is 50 bytes long.
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "7"
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "50"
                Else
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "0"
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "0"
                End If

                tgrTabelaDB.Rows = UBound(TabTabelaDBArquivo)
                tgrTabelaDB.RowIndex = UBound(TabTabelaDBArquivo)

            End If

            If LCase(snpCampos(locIndiceCampo).Name) = "dtgravacao" Then

                ReDim Preserve TabTabelaDBArquivo(UBound(TabTabelaDBArquivo) + 1)

                TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampo = snpCampos(locIndiceCampo).Name
                TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).cdCampo = 3
                TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampoTraduzido = "Data da Gravação"
                ' A date column reported with type 23 is stored with type 8, and any other type is
                ' copied unchanged. The same rule applies to both leave dates below.
                If snpCampos(locIndiceCampo).Type = 23 Then
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).tpCampo = 8
                Else
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).tpCampo = snpCampos(locIndiceCampo).Type
                End If
                TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nrCampoIntegracao = CStr(i)

                If cboTipoFormatacao.ListIndex = 1 Then
                    ' dtgravacao is 10 bytes from 58, covering characters 58 to 67, so sqcontrato
                    ' starts at 68.
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "58"
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "10"
                Else
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "0"
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "0"
                End If

                tgrTabelaDB.Rows = UBound(TabTabelaDBArquivo)
                tgrTabelaDB.RowIndex = UBound(TabTabelaDBArquivo)

            End If

            If LCase(snpCampos(locIndiceCampo).Name) = "sqcontrato" Then

                ReDim Preserve TabTabelaDBArquivo(UBound(TabTabelaDBArquivo) + 1)

                TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampo = snpCampos(locIndiceCampo).Name
                TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).cdCampo = 4
                TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampoTraduzido = "Sequência do contrato"
                TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).tpCampo = snpCampos(locIndiceCampo).Type
                TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nrCampoIntegracao = CStr(i)

                If cboTipoFormatacao.ListIndex = 1 Then
                    ' 68 + 2 = 70, which is the start of dtinicioafastamento.
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "68"
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "2"
                Else
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "0"
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "0"
                End If

                tgrTabelaDB.Rows = UBound(TabTabelaDBArquivo)
                tgrTabelaDB.RowIndex = UBound(TabTabelaDBArquivo)

            End If

            If LCase(snpCampos(locIndiceCampo).Name) = "dtinicioafastamento" Then

                ReDim Preserve TabTabelaDBArquivo(UBound(TabTabelaDBArquivo) + 1)

                TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampo = snpCampos(locIndiceCampo).Name
                TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).cdCampo = 5
                TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampoTraduzido = "Data de início do afastamento"
                If snpCampos(locIndiceCampo).Type = 23 Then
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).tpCampo = 8
                Else
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).tpCampo = snpCampos(locIndiceCampo).Type
                End If
                TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nrCampoIntegracao = CStr(i)

                If cboTipoFormatacao.ListIndex = 1 Then
                    ' The start date covers 70 to 79, so the end date begins at 80.
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "70"
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "10"
                Else
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "0"
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "0"
                End If

                tgrTabelaDB.Rows = UBound(TabTabelaDBArquivo)
                tgrTabelaDB.RowIndex = UBound(TabTabelaDBArquivo)

            End If

            If LCase(snpCampos(locIndiceCampo).Name) = "dtfimafastamento" Then

                ReDim Preserve TabTabelaDBArquivo(UBound(TabTabelaDBArquivo) + 1)

                TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampo = snpCampos(locIndiceCampo).Name
                TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).cdCampo = 6
                TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampoTraduzido = "Data de término do afastamento"
                If snpCampos(locIndiceCampo).Type = 23 Then
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).tpCampo = 8
                Else
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).tpCampo = snpCampos(locIndiceCampo).Type
                End If
                TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nrCampoIntegracao = CStr(i)

                If cboTipoFormatacao.ListIndex = 1 Then
                    ' 80 + 10 = 90, which is where the 4-byte motive code begins.
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "80"
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "10"
                Else
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "0"
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "0"
                End If

                tgrTabelaDB.Rows = UBound(TabTabelaDBArquivo)
                tgrTabelaDB.RowIndex = UBound(TabTabelaDBArquivo)

            End If

            If LCase(snpCampos(locIndiceCampo).Name) = "cdmotivoafastamento" Then

                ReDim Preserve TabTabelaDBArquivo(UBound(TabTabelaDBArquivo) + 1)

                TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampo = snpCampos(locIndiceCampo).Name
                TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).cdCampo = 7
                TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampoTraduzido = "Código do Motivo Afastamento"
                TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).tpCampo = snpCampos(locIndiceCampo).Type
                TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nrCampoIntegracao = CStr(i)

                If cboTipoFormatacao.ListIndex = 1 Then
                    ' 90 + 4 = 94, the start of the 20-byte CdCID field, which ends at character
                    ' 113.
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "90"
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "4"
                Else
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "0"
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "0"
                End If

                tgrTabelaDB.Rows = UBound(TabTabelaDBArquivo)
                tgrTabelaDB.RowIndex = UBound(TabTabelaDBArquivo)

            End If

            ' Names are compared in lower case, so the query's "CdCID" matches "cdcid".
            If LCase(snpCampos(locIndiceCampo).Name) = "cdcid" Then

                ReDim Preserve TabTabelaDBArquivo(UBound(TabTabelaDBArquivo) + 1)

                TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampo = snpCampos(locIndiceCampo).Name
                TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).cdCampo = 8
                TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampoTraduzido = "Código CID"
                TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).tpCampo = snpCampos(locIndiceCampo).Type
                TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nrCampoIntegracao = CStr(i)

                If cboTipoFormatacao.ListIndex = 1 Then
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "94"
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "20"
                Else
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "0"
                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "0"
                End If

                tgrTabelaDB.Rows = UBound(TabTabelaDBArquivo)
                tgrTabelaDB.RowIndex = UBound(TabTabelaDBArquivo)

            End If

            snpCampos.MoveNext()

        Next locIndiceCampo

        snpWork.Close()

        ' At least one recognised column is required. The table grid is then placed on row 1,
        ' column 2.
        If UBound(TabTabelaDBArquivo) > 0 Then
            tgrTabelaDB.RowIndex = 1
            tgrTabelaDB.ColumnIndex = 2
            tgrTabelaDB.Refresh()
        Else
            ' With no recognised column, the file is closed, the open flag reset and the form
            ' cleared, as in the other failure paths.
            SULibrary.modSULIB.supSMsgBox("Tabela " & cboTabela.Text & " não contém campos definidos!", MsgBoxStyle.Critical)
            VB6FileMethods.FileClose6(locNumeroArquivo)
            Err.Number = 0
            glbArqIntegracaoAberto = False
            SULibrary.modSULIB.supLimpaForm(MyBase.Form)
            Exit Sub
        End If

        ' HabilitaCampos runs and picPrincipal moves to tab 1 only after both grids are built.
        HabilitaCampos()
        modRotinasForms.TrocaTab(picPrincipal, 1)

	End Sub

End Class
