' Browses the saved import layouts for table 1 (ImportacaoOrigemAfast) and loads the chosen one
' into the screen. The "next" and "last" buttons pick a layout code, write it to mskcdFormatacao
' and call LeituraFormatacao. LeituraFormatacao reads the layout header and its field rows in one
' joined query. It lists the integration file's columns from the file's first line into
' TabArquivoIntegracao, fills TabTabelaDBArquivo with the stored field mappings, and then calls
' HabilitaCampos to lock the layout controls and set the buttons. Form_Load must run first: it
' fills the combos whose indexes the other methods test and sets locPrimeiraVez, which Form_Paint
' uses once.
Imports SULibrary.WindowsApp
Imports GP.Dominio
Imports SUControls
Imports VBLibrary
Imports GP.DAO
Imports SULibrary

Partial Public Class clrImportacaoMvAfastamento
    Inherits SUControlador

    ' Tabelas com campos da Tabela e Arquivo de Integracao

    Public WithEvents cmdProximaFormatacao As ISUCommandButton
    Public WithEvents cmdUltimaFormatacao As ISUCommandButton
    Public WithEvents Pagina1 As ISUPictureBox
    Public WithEvents Pagina2 As ISUPictureBox
    '#########################################################################################

    Sub cmdProximaFormatacao_Click()
        Try
            ' The button stays disabled while the lookup runs and is enabled again only at the end
            ' of the successful path.
            cmdProximaFormatacao.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbSQL = "SELECT * from ImportacaoOrigemAfast"
            ' The filter uses >= so the current code is the first row returned when it still
            ' exists, and the MoveNext below steps past it.
            glbSQL = glbSQL & " WHERE cdTabela = 1 and CdFormatacao >= " & Val(mskcdFormatacao.Text)
            glbSQL = glbSQL & " order by CdFormatacao"
            ' A failed query is reported as an empty table, the same as a query that returns no
            ' rows.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
                supSMsgBox("Tabela Vazia.", 48)
                supVoltaCampo(mskcdFormatacao)
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            End If
            If snpWork.EOF Then
                supSMsgBox("Tabela Vazia.", 48)
                supVoltaCampo(mskcdFormatacao)
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            End If
            ' An empty code gives Val 0, so every layout is returned and the first is shown.
            ' Example: with codes 1, 3 and 5 and the text "3", the rows are 3 and 5, and MoveNext
            ' lands on 5.
            If mskcdFormatacao.Text = "" Then
                snpWork.MoveFirst()
            Else
                snpWork.MoveNext()
            End If
            ' Past the end, the cursor goes back to the final row, so pressing the button on the
            ' highest code keeps showing that code.
            If snpWork.EOF Then
                snpWork.MoveLast(0)
            End If
            ' LeituraFormatacao takes its layout code from this text box, so the value must be
            ' written before the call.
            mskcdFormatacao.Text = snpWork("cdFormatacao").Value
            Y = LeituraFormatacao()
            cmdProximaFormatacao.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch e As Exception
            ' Any exception goes to the shared error handler, and the button and mouse pointer are
            ' left as they were at that point.
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '#########################################################################################

    Sub cmdUltimaFormatacao_Click()
        Try
            cmdUltimaFormatacao.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' With descending order, the first row is the highest layout code, so no cursor
            ' movement is needed.
            glbSQL = "SELECT * from ImportacaoOrigemAfast where cdTabela = 1 order by CdFormatacao DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
                supSMsgBox("Tabela Vazia.", 48)
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            End If
            If snpWork.EOF Then
                supSMsgBox("Tabela Vazia.", 48)
                supVoltaCampo(mskcdFormatacao)
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            End If
            ' The code is copied into the text box that LeituraFormatacao reads, then the layout
            ' is loaded.
            mskcdFormatacao.Text = snpWork("cdFormatacao").Value
            Y = LeituraFormatacao()
            cmdUltimaFormatacao.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '#########################################################################################

    Sub Form_Load()
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ajustaPropriedadesPadrao(Form)
            ' Form_Paint checks locPrimeiraVez and clears the form once on the first paint after
            ' load.
            locPrimeiraVez = True
            ' The open-state flags and the cancel flag start at zero for each new screen.
            glbDynasetAberto = 0
            glbArqIntegracaoAberto = 0
            glbArqErrosAberto = 0
            locProcessoCancelado = 0
            ' Tipo de formatacao do arquivo
            cboTipoFormatacao.AddItem("Texto delimitado", True)
            cboTipoFormatacao.AddItem("Texto tamanho fixo", True)
            ' adicionar na combo tabelas
            cboTabela.AddItem("HistoricoAfastamento", True)
            cboTabela.ListIndex = 0
            ' These are date part orders (D, M, A). When a layout is loaded, LeituraFormatacao
            ' replaces this list with the single stored format.
            cboFormatoDataO.AddItem("DMA", True)
            cboFormatoDataO.AddItem("DAM", True)
            cboFormatoDataO.AddItem("MDA", True)
            cboFormatoDataO.AddItem("MAD", True)
            cboFormatoDataO.AddItem("ADM", True)
            cboFormatoDataO.AddItem("AMD", True)
            cboFormatoDataO.AddItem("AM", True)
            cboFormatoDataO.AddItem("MA", True)
            cboFormatoDataO.AddItem("DM", True)
            cboFormatoDataO.AddItem("MD", True)
            Pagina1.Visible = True
            Pagina2.Visible = True
            ' Mode 4 with no recordset argument runs the statement as an update. If it fails,
            ' Form_Load exits before the calendar and verba arrays are loaded.
            glbSQL = "update ImportacaoDestinoCampo set tpCampo = 4 where cdCampo = 1 and cdTabela = 1 "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Exit Sub
            End If

            ' The same type value is set for field 1 of table 1 in the second mapping table, and a
            ' failure also ends the load early.
            glbSQL = "update ImportacaoOrigemCampoMF set tpCampo = 4 where cdCampo =1 and cdTabela = 1 "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Exit Sub
            End If

            ' The argument is an SQL condition fragment handed to the loader as written.
            Call CarregaLocArrayInstalacaoCalendario(" not in(1,7)")
            Call CarregaLocArrayVerba()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '#########################################################################################
    ' Evento Form_Paint
    '#########################################################################################
    Sub Form_Paint()

        Try
            ' Setting the flag to 0 makes later repaints skip the form reset, so user input is not
            ' wiped on each redraw.
            If locPrimeiraVez = True Then
                locPrimeiraVez = 0
                ' Inicializa todos os controles
                supLimpaForm(Form)
                supTGCellChange(tgrTabelaDB)
                supTGCellChange(tgrArquivoIntegracao)
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '#########################################################################################

    Sub Form_Unload(ByRef Cancel As Short)
        ' Fecha arquivos se estiverem ainda abertos e nao fez processamento
        On Error Resume Next
        ' On Error Resume Next lets both closes run even when neither file number was ever opened.
        VB6FileMethods.FileClose6(locNumeroArquivo)
        VB6FileMethods.FileClose6(CInt(locNumeroArquivoErro))
    End Sub
    '#########################################################################################

    Private Sub HabilitaCampos()
        ' Fixed-width layouts hide grid column 2 and move the cursor to column 3. Delimited
        ' layouts show column 2 with style 34.
        If cboTipoFormatacao.ListIndex = 1 Then
            tgrTabelaDB.ColumnVisible(2) = False
            tgrTabelaDB.ColumnIndex = 3
        Else
            tgrTabelaDB.ColumnVisible(2) = True
            tgrTabelaDB.ColumnStyle(2) = 34
        End If

        ' Import and Save follow the write permission that supPermiteGravacao returns for this
        ' form.
        sbbButtonBar.Buttons("Importa").Enabled = supPermiteGravacao(Form, False, False)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        ' Once a layout is loaded, its table, format type, separator and header option can no
        ' longer be edited here.
        cboTabela.Enabled = False
        cboTipoFormatacao.Enabled = False
        txtSeparadorCampo.Enabled = False
        chkNmCamposPrimeiraLinha.Enabled = False
        tgrTabelaDB.Enabled = True
        ' The integration-file grid is editable only for delimited layouts.
        tgrArquivoIntegracao.Enabled = (cboTipoFormatacao.ListIndex = 0)

        ' Print and Fields are enabled only when a layout code is present; nothing here turns them
        ' off again.
        If Not IsNullOrEmpty(mskcdFormatacao.Text) Then
            sbbButtonBar.Buttons("Imprime").Enabled = True
            sbbButtonBar.Buttons("Campos").Enabled = True
        End If
    End Sub
    '#########################################################################################
    ' 04/Março/2013
    ' Leitura da Formatacao
    '#########################################################################################

    Private Function LeituraFormatacao() As Short
        ' With Resume Next, errors do not raise. The file-open result is read from Err.Number
        ' below.
        On Error Resume Next

        ' Returns 0 when the layout is not found and -1 once its header row is read, even if later
        ' steps exit early.
        LeituraFormatacao = 0
        ' Each result row holds the layout header columns plus one field mapping, ordered by
        ' cdCampo. The header values are read from the first row.
        glbSQL = "Select ImportacaoOrigemAfast.*, "
        glbSQL = glbSQL & " ImportacaoOrigemCampoAfast.nmCampo,ImportacaoOrigemCampoAfast.dsCampo,"
        glbSQL = glbSQL & " ImportacaoOrigemCampoAfast.nrColuna, ImportacaoOrigemCampoAfast.cdCampo,"
        glbSQL = glbSQL & " ImportacaoOrigemCampoAfast.nrLargura, ImportacaoOrigemCampoAfast.nrCampoIntegracao,"
        glbSQL = glbSQL & " ImportacaoOrigemCampoAfast.tpCampo, ImportacaoOrigemCampoAfast.dsConteudoInformado from ImportacaoOrigemAfast, ImportacaoOrigemCampoAfast"
        glbSQL = glbSQL & " where ImportacaoOrigemAfast.cdFormatacao = " & Val(mskcdFormatacao.Text)
        glbSQL = glbSQL & " and ImportacaoOrigemAfast.cdTabela = 1"
        glbSQL = glbSQL & " and ImportacaoOrigemCampoAfast.cdFormatacao = ImportacaoOrigemAfast.cdFormatacao "
        glbSQL = glbSQL & " and ImportacaoOrigemCampoAfast.cdTabela = ImportacaoOrigemAfast.cdTabela "
        glbSQL = glbSQL & " Order by ImportacaoOrigemCampoAfast.cdCampo"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
            Exit Function
        End If

        ' A layout with no field rows gives no result rows and is treated as not found.
        If Not snpWork.EOF Then
            LeituraFormatacao = -1
            txtdsFormatacao.Text = snpWork("dsFormatacao").Value

            ' A file name the user already typed is kept; the stored name only fills an empty box.
            If Trim(txtNMArquivoIntegracao.Text) = "" Then
                txtNMArquivoIntegracao.Text = snpWork("nmArquivo").Value
            End If
            ' locNmArquivo always keeps the stored file name, whatever the text box holds.
            locNmArquivo = snpWork("nmArquivo").Value

            ' Stored type 0 selects delimited, and any other value selects fixed width.
            If snpWork("tpFormatacao").Value = 0 Then
                cboTipoFormatacao.ListIndex = 0
            Else
                cboTipoFormatacao.ListIndex = 1
            End If

            txtSeparadorCampo.Text = snpWork("dsSeparadorCampo").Value

            ' The date format combo is reduced to the single stored format, so the list filled in
            ' Form_Load is lost until the screen reloads.
            cboFormatoDataO.Clear()
            cboFormatoDataO.AddItem(snpWork("dsFormatoData").Value, True)
            cboFormatoDataO.ListIndex = 0

            chkAno4Digitos.Value = snpWork("inAnoQuatroDigitos").Value

            txtinDelimitadorData.Text = snpWork("dsDelimitadorData").Value

            ' Both -1 and 1 are accepted as a set flag, so either boolean encoding enables the
            ' header option.
            If snpWork("inConsideraCabecalho").Value = -1 Or snpWork("inConsideraCabecalho").Value = 1 Then
                chkNmCamposPrimeiraLinha.Value = 1
            Else
                chkNmCamposPrimeiraLinha.Value = 0
            End If

            'Acertos na combo
            '#########################################################
            cboTabela.Clear()
            cboTabela.AddItem("HistoricoAfastamento", True)
            cboTabela.ListIndex = 0
            '#########################################################
            ' Abre o arquivo digitado pelo usuario
            locNomeArquivo = txtNMArquivoIntegracao.Text
            ' FreeFile6 supplies an unused file number, which locNumeroArquivo keeps so
            ' Form_Unload can close it.
            locNumeroArquivo = VB6FileMethods.FreeFile6(0)
            VB6FileMethods.FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

            If Err.Number Then
                ' Error 380 is ignored and loading continues; any other open error shows two
                ' messages, sends focus back to the file name and exits with -1 already returned.
                If Err.Number = 380 Then
                Else
                    supSMsgBox("Arquivo não Encontrado: " & locNomeArquivo, 16)

                    supSMsgBox("Ao Informar outro Arquivo Verifique a Posição dos Campos " & "(Grade) ", 16)
                    supVoltaCampo(txtNMArquivoIntegracao)

                    Exit Function
                End If
            End If

            glbArqIntegracaoAberto = True

            ' Fixed-width files have no header line, so the header option is cleared whatever the
            ' layout stored.
            If cboTipoFormatacao.ListIndex = 1 Then
                'Texto tamanho fixo
                chkNmCamposPrimeiraLinha.Value = 0
            End If

            If cboTipoFormatacao.ListIndex = 1 Then
                'texto tamanho fixo
            Else
                Dim dczPosInicial As Short
                Dim dczPosFinal As Short

                ' The first line supplies the column names. Text is taken as a field only when a
                ' separator follows it.
                If chkNmCamposPrimeiraLinha.Value Then
                    If Not VB6FileMethods.EOF6(locNumeroArquivo) Then
                        locRegistro = VB6FileMethods.FileLineInput6(locNumeroArquivo)
                        dczPosInicial = 1
                        i = 1
                        ' Slot 0 is left unused, so UBound equals the field count and matches the
                        ' grid's row count.
                        ReDim TabArquivoIntegracao(0)

                        ' Example: for "A;B;C;" with ";", the search from 1 finds 2, so the end is
                        ' 1 and the field is "A"; the next start is 1+1+1=3, then "B" and "C"
                        ' follow.
                        Do While InStr(dczPosInicial, locRegistro, Trim(txtSeparadorCampo.Text))
                            ReDim Preserve TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) + 1)

                            dczPosFinal = InStr(dczPosInicial, locRegistro, Trim(txtSeparadorCampo.Text)) - 1

                            TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nmcampo2 = Mid(locRegistro, dczPosInicial, dczPosFinal - dczPosInicial + 1)
                            TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                            TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = i
                            tgrArquivoIntegracao.Rows = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
                            tgrArquivoIntegracao.RowIndex = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
                            ' The next search starts just past the separator, using its trimmed
                            ' length so that multi-character separators work.
                            dczPosInicial = dczPosFinal + VB6Methods.Len6(Trim(txtSeparadorCampo.Text)) + 1
                            i = i + 1
                            ' glbQtdCampos grows by one per column found; nothing in this method
                            ' resets it first.
                            glbQtdCampos = glbQtdCampos + 1
                        Loop
                    End If

                    ' When any column was found, the grid is moved back to its first row and
                    ' redrawn, and DoEvents lets the screen update.
                    If VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) > 0 Then
                        tgrArquivoIntegracao.RowIndex = 1
                        tgrArquivoIntegracao.Refresh(0)

                        VB6Methods.DoEvents6()
                    End If
                Else
                    ' Quando nao comta o nome dos campos na 1o. linha
                    If Not VB6FileMethods.EOF6(locNumeroArquivo) Then
                        locRegistro = VB6FileMethods.FileLineInput6(locNumeroArquivo)
                        dczPosInicial = 1
                        i = 1
                        ReDim TabArquivoIntegracao(0)

                        Do While InStr(dczPosInicial, locRegistro, Trim(txtSeparadorCampo.Text))
                            ReDim Preserve TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) + 1)

                            dczPosFinal = InStr(dczPosInicial, locRegistro, Trim(txtSeparadorCampo.Text)) - 1

                            ' Without a header line, the columns are named Parte1, Parte2 and so
                            ' on, in file order.
                            TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nmcampo2 = "Parte" & (i)
                            TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                            TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = i
                            tgrArquivoIntegracao.Rows = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
                            tgrArquivoIntegracao.RowIndex = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
                            dczPosInicial = dczPosFinal + VB6Methods.Len6(Trim(txtSeparadorCampo.Text)) + 1
                            i = i + 1
                            glbQtdCampos = glbQtdCampos + 1

                        Loop

                        If VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) > 0 Then
                            tgrArquivoIntegracao.RowIndex = 1
                            tgrArquivoIntegracao.Refresh(0)
                            VB6Methods.DoEvents6()
                        End If
                    End If

                    ' The file is closed and opened again by name, so a file that cannot be
                    ' reopened clears the form and ends the load here.
                    VB6FileMethods.FileClose6(locNumeroArquivo)
                    Err.Number = 0
                    locNomeArquivo = txtNMArquivoIntegracao.Text
                    locNumeroArquivo = VB6FileMethods.FreeFile6(0)
                    'Abertura do arquivo de integração
                    VB6FileMethods.FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

                    If Err.Number Then
                        supSMsgBox("Erro na Abertura do Arquivo: " & locNomeArquivo, 16)
                        VB6FileMethods.FileClose6(locNumeroArquivo)
                        Err.Number = 0
                        supLimpaForm(Me.Form)
                        Exit Function
                    End If
                    glbArqIntegracaoAberto = True
                End If
            End If

            ' Both delimited paths and the fixed-width path reach this close, so the file is not
            ' held open after the layout is read.
            VB6FileMethods.FileClose6(locNumeroArquivo)

            i = 0
            '###########################################################################
            ' Monta Tabela dos Campos da Tabela DB e o Nome de Arquivo de Integracao
            '###########################################################################
            ReDim TabTabelaDBArquivo(0)

            ' The cursor is still on the first joined row, so every field row of the layout is
            ' copied, including the first one.
            Do While Not snpWork.EOF
                i = i + 1
                ReDim Preserve TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1) + 1)
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpWork("nmCampo").Value
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).cdCampo = snpWork("cdCampo").Value
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = snpWork("dsCampo").Value
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpWork("tpCampo").Value
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = snpWork("nrCampoIntegracao").Value
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = snpWork("nrColuna").Value
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = snpWork("nrLargura").Value
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).dsConteudoInformado = snpWork("dsConteudoInformado").Value

                ' Grid row counts follow the array size, so grid row n shows
                ' TabTabelaDBArquivo(n).
                tgrTabelaDB.Rows = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
                tgrTabelaDB.RowIndex = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)

                snpWork.MoveNext()
            Loop

            ' snpWork is shared with the navigation buttons, which open it again on their next
            ' query.
            snpWork.Close()
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteGravacao(Form, False, False)
            ' Buttons and editable controls are set only after both grids are filled.
            HabilitaCampos()
        End If
    End Function
    '#########################################################################################

    Private Function LeituraProgFerias(ByVal pcdMatricula As Integer, ByVal pSqContrato As Short, ByVal PDtInicio As String, ByVal PdtFim As String)
        'Verifica se existe Saldo para o Exercício
        LeituraProgFerias = False
        ' Returns True when the contract has a concession period that overlaps the given range,
        ' and False otherwise, including when the query fails.
        glbSQL = "SELECT *  FROM PeriodoConcessao "
        glbSQL = glbSQL & " WHERE (PeriodoConcessao.CdMatricula =" & pcdMatricula
        glbSQL = glbSQL & " AND PeriodoConcessao.SqContrato =" & pSqContrato & ")"
        glbSQL = glbSQL & " AND ((PeriodoConcessao.DtInicioConcessao "
        ' Dates are written month first (mm/dd/yyyy) into the SQL text.
        glbSQL = glbSQL & " Between " & VB6Methods.Format6(PDtInicio, "mm/dd/yyyy", 0, 0) & " And " & VB6Methods.Format6(PdtFim, "mm/dd/yyyy", 0, 0) & ") "
        glbSQL = glbSQL & " OR (PeriodoConcessao.DtFimConcessao "
        glbSQL = glbSQL & " Between " & VB6Methods.Format6(PDtInicio, "mm/dd/yyyy", 0, 0) & " And " & VB6Methods.Format6(PdtFim, "mm/dd/yyyy", 0, 0) & ") "
        ' AND binds tighter than OR, so a row matches when its start is in range, or its end is in
        ' range with the start on or before the end date, or it begins on or before the end date
        ' and ends after it.
        glbSQL = glbSQL & " AND PeriodoConcessao.DtInicioConcessao <= " & VB6Methods.Format6(PdtFim, "mm/dd/yyyy", 0, 0)
        glbSQL = glbSQL & " OR (PeriodoConcessao.DtFimConcessao > " & VB6Methods.Format6(PdtFim, "mm/dd/yyyy", 0, 0)
        glbSQL = glbSQL & " AND PeriodoConcessao.DtInicioConcessao <= " & VB6Methods.Format6(PdtFim, "mm/dd/yyyy", 0, 0) & "))"
        glbSQL = glbSQL & " order by DtInicioConcessao"

        Dim snpFerias As DAORecordset
        ' supCreateRecordset returning True makes the Not expression 0, so this branch runs only
        ' when the query succeeded.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpFerias)) = 0 Then
            If Not snpFerias.EOF Then
                LeituraProgFerias = True
            End If
        End If
    End Function
    '#########################################################################################


End Class
