' Maintains import layouts stored in ImportacaoOrigemMvtoFalta and its field rows in
' ImportacaoOrigemCampoMvtoFalta, for cdTabela = 1. The first, next and last buttons query the
' layout table, put the code they find in mskcdFormatacao and call LeituraFormatacao to load it.
' The print routine lists the layout for the code in mskcdFormatacao. Form_Load fills the combos
' and sets locPrimeiraVez, so the first Form_Paint clears the form once. Limpa returns the screen
' to code entry and closes any files the glb flags mark as open. HabilitaCampos locks the header
' choices and enables the grids once a layout is being edited.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods


Partial Public Class clrImportacaoMvFaltas
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Navigation buttons handled by the matching _Click routines below; each is disabled while its
    ''' query runs.
    ''' </summary>
    Public WithEvents cmdPrimeiraFormatacao As SUControls.ISUCommandButton
    Public WithEvents cmdProximaFormatacao As SUControls.ISUCommandButton
    Public WithEvents cmdUltimaFormatacao As SUControls.ISUCommandButton
    ''' <summary>
    ''' Both pages are made visible in Form_Load.
    ''' </summary>
    Public WithEvents Pagina1 As SUControls.ISUPictureBox
    Public WithEvents Pagina2 As SUControls.ISUPictureBox

    ''' <summary>
    ''' Prints the header of the layout in mskcdFormatacao, then one line per field row ordered by
    ''' nrCampoIntegracao.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Try
            ' Report 179 gets a header of company name, title and reference month.
            ' supFinalizaRelatorio runs whether or not the report opened, but not when the query
            ' below fails.
            If supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa", "") & "@>" & "<@Impressão Layout do Arquivo @>" & "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & "<@ " & "@>", Nothing) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                ' Both tables are filtered by the same cdFormatacao, with no other link between
                ' them, so every field row also carries the layout's header columns. If the query
                ' fails, the cursor is reset and the routine exits.
                If Not supCreateRecordset("Select * from ImportacaoOrigemCampoMvtoFalta," & "ImportacaoOrigemMvtoFalta " & " where ImportacaoOrigemCampoMvtoFalta.cdFormatacao = " & Val(mskcdFormatacao.Text) & " and ImportacaoOrigemMvtoFalta.cdFormatacao = " & Val(mskcdFormatacao.Text) & " order by nrCampoIntegracao", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork2) Then Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub
                ' A 132-character buffer is reused for every line. supMontaLinha takes the text,
                ' width, alignment ("E" or "D") and start column.
                Dim locLinha As String = Space(132)
                If snpWork2.EOF = False Then
                    ' The header values come from the first row, since every row repeats them.
                    supMontaLinha(locLinha, "Descrição do Arquivo: " & snpWork2("dsFormatacao").Value, 80, "E", 1)
                    supImprimeLinha(locLinha, "")
                    supMontaLinha(locLinha, "Nome do Arquivo: " & snpWork2("nmArquivo").Value, 80, "E", 1)
                    supImprimeLinha(locLinha, "")
                    supMontaLinha(locLinha, "Separador de Campo: " & snpWork2("dsSeparadorCampo").Value, 80, "E", 1)
                    supImprimeLinha(locLinha, "")
                    supMontaLinha(locLinha, "Formato da Data: " & snpWork2("dsFormatoData").Value, 80, "E", 1)
                    supImprimeLinha(locLinha, "")
                    supMontaLinha(locLinha, "Ano com 4 Dígitos: " & If(CBool(snpWork2("inAnoQuatroDigitos").Value), "Sim", "Não"), 80, "E", 1)
                    supImprimeLinha(locLinha, "")
                    supMontaLinha(locLinha, "Delimitador da Data: " & snpWork2("dsDelimitadorData").Value, 80, "E", 1)
                    supImprimeLinha(locLinha, "")
                    supImprimeLinha(locLinha, "")
                    ' Column headings start at columns 1, 5, 39, 45 and 50, the same positions the
                    ' detail lines use.
                    supMontaLinha(locLinha, "Nr.", 3, "D", 1)
                    supMontaLinha(locLinha, "Descrição", 30, "E", 5)
                    supMontaLinha(locLinha, "Ini.", 4, "D", 39)
                    supMontaLinha(locLinha, "Tam.", 4, "D", 45)
                    supMontaLinha(locLinha, "Tipo", 6, "E", 50)
                    supImprimeLinha(locLinha, "")
                    supImprimeLinha(locLinha, "")
                    Do While snpWork2.EOF = False
                        ' Codes and sizes are zero-padded to three digits, so 7 prints as "007".
                        supMontaLinha(locLinha, Format6(snpWork2("cdCampo").Value, "000", 0, 0), 3, "D", 1)
                        supMontaLinha(locLinha, snpWork2("dsCampo").Value, 30, "E", 5)
                        supMontaLinha(locLinha, Format6(snpWork2("nrColuna").Value, "000", 0, 0), 3, "D", 39)
                        supMontaLinha(locLinha, Format6(snpWork2("nrLargura").Value, "000", 0, 0), 3, "D", 45)
                        ' Maps tpCampo to a label. 3, 4, 7 and 21 print "Número", 8 and 23 print
                        ' "Data", 10 prints "Alfa" and 12 prints "Texto". Any other value writes
                        ' nothing at column 50.
                        Select Case snpWork2("tpCampo").Value
                            Case 3, 4, 7, 21
                                supMontaLinha(locLinha, "Número", 6, "E", 50)
                            Case 8, 23
                                supMontaLinha(locLinha, "Data", 6, "E", 50)
                            Case 10
                                supMontaLinha(locLinha, "Alfa", 6, "E", 50)
                            Case 12
                                supMontaLinha(locLinha, "Texto", 6, "E", 50)
                        End Select
                        supImprimeLinha(locLinha, "")
                        snpWork2.MoveNext()
                    Loop
                End If
                snpWork2.Close()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End If
            supFinalizaRelatorio(Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the screen to its initial state: only the code can be typed, and only Limpa stays
    ''' enabled on the bar.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        mskcdFormatacao.Enabled = True
        sbbButtonBar.Buttons("Limpa").Enabled = True
        sbbButtonBar.Buttons("Importa").Enabled = False
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False
        sbbButtonBar.Buttons("Imprime").Enabled = False
        sbbButtonBar.Buttons("Campos").Enabled = False
        cboTabela.Enabled = True
        cboTipoFormatacao.Enabled = True
        cboTipoFormatacao.ListIndex = 0
        ' The date-format list is rebuilt in the same order Form_Load uses, so index 0 is "DMA".
        cboFormatoDataO.Clear()
        cboFormatoDataO.AddItem("DMA", -1)
        cboFormatoDataO.AddItem("DAM", -1)
        cboFormatoDataO.AddItem("MDA", -1)
        cboFormatoDataO.AddItem("MAD", -1)
        cboFormatoDataO.AddItem("ADM", -1)
        cboFormatoDataO.AddItem("AMD", -1)
        cboFormatoDataO.AddItem("AM", -1)
        cboFormatoDataO.AddItem("MA", -1)
        cboFormatoDataO.AddItem("DM", -1)
        cboFormatoDataO.AddItem("MD", -1)
        cboFormatoDataO.ListIndex = 0
        chkAno4Digitos.Checked = False
        txtSeparadorCampo.Enabled = True
        mskcdFormatacao.Clear()
        txtdsFormatacao.Clear()
        ' Defaults are ";" between fields and "/" inside dates.
        txtSeparadorCampo.Text = ";"
        txtinDelimitadorData.Text = "/"
        chkNmCamposPrimeiraLinha.Enabled = True
        chkNmCamposPrimeiraLinha.Checked = False
        txtNMArquivoIntegracao.Enabled = True
        txtNMArquivoIntegracao.Clear()
        tgrTabelaDB.Enabled = False
        tgrArquivoIntegracao.Enabled = False
        ' ReDim (0) leaves one element in each array, while both grids are emptied to zero rows.
        ReDim TabTabelaDBArquivo(0)
        tgrTabelaDB.Rows = 0
        tgrTabelaDB.Refresh(0)
        ReDim TabArquivoIntegracao(0)
        tgrArquivoIntegracao.Rows = 0
        tgrArquivoIntegracao.Refresh(0)
        ' Each open flag is cleared. Files are closed under On Error Resume Next, so a failed
        ' close does not stop the reset, and Err.Number is zeroed afterwards.
        If glbDynasetAberto Then
            glbDynasetAberto = 0
        End If
        If glbArqIntegracaoAberto Then
            glbArqIntegracaoAberto = 0
            On Error Resume Next
            FileClose6(locNumeroArquivo)
            Err.Number = 0
        End If
        If glbArqErrosAberto Then
            glbArqErrosAberto = 0
            On Error Resume Next
            FileClose6(locNumeroArquivoErro)
            Err.Number = 0
        End If
        ' Goes back to the first tab and puts focus on the code field.
        TrocaTab(picPrincipal, 0)
        supVoltaCampo(mskcdFormatacao)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Loads the layout with the lowest cdFormatacao.
    ''' </summary>
    Public Sub cmdPrimeiraFormatacao_Click()
        Try
            cmdPrimeiraFormatacao.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' A failed query is reported with the same "Tabela Vazia" message as an empty table.
            If Not supCreateRecordset("SELECT * from ImportacaoOrigemMvtoFalta where cdTabela = 1 order by CdFormatacao ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork2) Then _
            supSMsgBox("Tabela Vazia", 48) : Exit Sub
            If snpWork2.EOF = True Then
                supSMsgBox("Tabela Vazia", 48)
                supVoltaCampo(mskcdFormatacao)
                Exit Sub
            End If
            ' The first row of the ascending query holds the lowest code.
            mskcdFormatacao.Text = snpWork2("cdFormatacao").Value
            Y = LeituraFormatacao()
            cmdPrimeiraFormatacao.Enabled = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Moves to the layout after the current code.
    ''' </summary>
    Public Sub cmdProximaFormatacao_Click()
        Try
            cmdProximaFormatacao.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Because the query uses >=, the current code itself comes first when it exists. An
            ' empty field gives Val 0, which selects every layout.
            If Not supCreateRecordset("SELECT * from ImportacaoOrigemMvtoFalta" & " WHERE cdTabela = 1 and CdFormatacao >= " & Val(mskcdFormatacao.Text) & " order by CdFormatacao", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork2) Then _
            supSMsgBox("Tabela Vazia", 48) : supVoltaCampo(mskcdFormatacao) : _
            Exit Sub
            If snpWork2.EOF = True Then
                supSMsgBox("Tabela Vazia", 48)
                supVoltaCampo(mskcdFormatacao)
                Exit Sub
            End If
            ' With codes 1, 3 and 5 and current code 3, the rows are 3 and 5, and MoveNext lands
            ' on 5. With an empty field, MoveFirst takes 1.
            If mskcdFormatacao.Text = "" Then
                snpWork2.MoveFirst()
            Else
                snpWork2.MoveNext()
            End If
            ' Past the end, the cursor falls back to the last row. From 5, the rows are just 5,
            ' MoveNext reaches EOF, and MoveLast keeps 5. From 4, the rows are just 5, and the
            ' result is 5 too.
            If snpWork2.EOF = True Then
                snpWork2.MoveLast(0)
            End If
            mskcdFormatacao.Text = snpWork2("cdFormatacao").Value
            Y = LeituraFormatacao()
            cmdProximaFormatacao.Enabled = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Loads the layout with the highest cdFormatacao.
    ''' </summary>
    Public Sub cmdUltimaFormatacao_Click()
        Try
            cmdUltimaFormatacao.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' With descending order, the first row is the highest code.
            glbSQL = "SELECT * from ImportacaoOrigemMvtoFalta where cdTabela = 1 order by CdFormatacao DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork2) Then supSMsgBox("Tabela Vazia", 48) : Exit Sub
            If snpWork2.EOF = True Then
                supSMsgBox("Tabela Vazia", 48)
                supVoltaCampo(mskcdFormatacao)
                Exit Sub
            End If
            mskcdFormatacao.Text = snpWork2("cdFormatacao").Value
            Y = LeituraFormatacao()
            cmdUltimaFormatacao.Enabled = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    Public Sub Form_Load()
        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ajustaPropriedadesPadrao(MyBase.Form)
            ' -1 equals True in VB, so the first Form_Paint sees it and clears the form.
            locPrimeiraVez = -1
            glbDynasetAberto = False
            glbArqIntegracaoAberto = False
            glbArqErrosAberto = False
            locProcessoCancelado = False
            ' Index 0 is delimited text and index 1 is fixed width. HabilitaCampos tests index 1.
            Call cboTipoFormatacao.AddItem("Texto delimitado", -1)
            Call cboTipoFormatacao.AddItem("Texto tamanho fixo", -1)
            Call cboTabela.AddItem("MovimentoFrequencia", -1)
            cboTabela.ListIndex = 0
            ' The same list and order that Limpa rebuilds.
            Call cboFormatoDataO.AddItem("DMA", -1)
            Call cboFormatoDataO.AddItem("DAM", -1)
            Call cboFormatoDataO.AddItem("MDA", -1)
            Call cboFormatoDataO.AddItem("MAD", -1)
            Call cboFormatoDataO.AddItem("ADM", -1)
            Call cboFormatoDataO.AddItem("AMD", -1)
            Call cboFormatoDataO.AddItem("AM", -1)
            Call cboFormatoDataO.AddItem("MA", -1)
            Call cboFormatoDataO.AddItem("DM", -1)
            Call cboFormatoDataO.AddItem("MD", -1)
            Pagina1.Visible = True
            Pagina2.Visible = True
            ' On every load, field 1 of table 1 gets tpCampo 4 in both tables, one of the values
            ' the print routine labels "Número". If either update fails, loading stops here.
            If Not supCreateRecordset("update ImportacaoDestinoCampo set tpCampo = 4 where cdCampo = 1 and cdTabela = 1 ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then _
            Exit Sub
            If Not supCreateRecordset("update ImportacaoOrigemCampoMvtoFalta set tpCampo = 4 where cdCampo =1 and cdTabela = 1 ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then _
            Exit Sub
            ' Loads the calendar array with the filter " not in(1,7)", then the verba array.
            Call CarregaLocArrayInstalacaoCalendario(" not in(1,7)")
            Call CarregaLocArrayVerba()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the form only on the first paint after Form_Load. Later paints do nothing.
    ''' </summary>
    Public Sub Form_Paint()
        Try
            If locPrimeiraVez = True Then
                locPrimeiraVez = False
                supLimpaForm(MyBase.Form)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the screen up for editing a loaded layout: the header choices are locked and the grids
    ''' are enabled.
    ''' </summary>
    Private Sub HabilitaCampos()
        ' For fixed width, column 2 is hidden and the current column moves to 3. For delimited,
        ' column 2 is shown with style 34.
        If cboTipoFormatacao.ListIndex = 1 Then
            tgrTabelaDB.ColumnVisible(2) = False
            tgrTabelaDB.ColumnIndex = 3
        Else
            tgrTabelaDB.ColumnVisible(2) = True
            tgrTabelaDB.ColumnStyle(2) = 34
        End If
        ' Importa and Grava follow the write permission that supPermiteGravacao returns.
        sbbButtonBar.Buttons("Importa").Enabled = supPermiteGravacao(MyBase.Form, False, False)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(MyBase.Form, False, False)
        cboTabela.Enabled = False
        cboTipoFormatacao.Enabled = False
        txtSeparadorCampo.Enabled = False
        chkNmCamposPrimeiraLinha.Enabled = False
        tgrTabelaDB.Enabled = True
        ' The file grid is enabled only for delimited layouts (index 0).
        tgrArquivoIntegracao.Enabled = (cboTipoFormatacao.ListIndex = 0)
        ' Imprime and Campos are enabled only when a code is present.
        If IsNullOrEmpty(mskcdFormatacao.Text) = False Then
            sbbButtonBar.Buttons("Imprime").Enabled = True
            sbbButtonBar.Buttons("Campos").Enabled = True
        End If
    End Sub

End Class
