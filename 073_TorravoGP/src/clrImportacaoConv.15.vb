' Keeps one import layout per pair of formatting code and table code, stored as a header row in
' ImportacaoOrigem and a list of field rows in ImportacaoOrigemCampo. Grava writes both in one
' transaction, Imprime reports what is already saved, and Limpa resets the form. The table code is
' always the Val of the first three characters of cboTabela's text, so "012 - ..." gives 12. Grava
' takes the field rows from TabTabelaDBArquivo, which Limpa resets to a single unused slot 0, and
' it passes SQL text through the shared glbSQL and reads query results from glbSnapShot.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrImportacaoConv
    Inherits SUControlador
    ''' <summary>
    ''' Date delimiter; Grava saves it to dsDelimitadorData, and Limpa sets it to "/".
    ''' </summary>
    Public WithEvents txtinDelimitadorData As SUControls.ISUMask
    Public WithEvents tgrArquivoIntegracao As SUControls.ISUGrid
    ''' <summary>
    ''' Layout description; Grava refuses to save while it is blank or only spaces.
    ''' </summary>
    Public WithEvents txtdsFormatacao As SUControls.ISUMask
    ''' <summary>
    ''' Date order codes; its text, not its index, is what Grava stores in dsFormatoData.
    ''' </summary>
    Public WithEvents cboFormatoDataO As SUControls.ISUComboBox
    ''' <summary>
    ''' Kept enabled or disabled together with cboTabela.
    ''' </summary>
    Public WithEvents lblComum_005 As SUControls.ISULabel
    ''' <summary>
    ''' Replaces the layout's field rows and upserts its header, all inside one transaction that
    ''' commits only if every statement succeeds.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        On Error GoTo TrataErro

        ' Brings the first tab forward, so a field that supVoltaCampo returns to is on the page
        ' shown.
        Call TrocaTab(picPrincipal, 0)
        
        ' Val returns 0 for empty or non-numeric text, so "abc" is rejected the same way as a
        ' blank code.
        If Val(mskcdFormatacao.Text) = 0 Then
            Call supSMsgBox("Falta informar o código da formatação.", 48)
            Call supVoltaCampo(mskcdFormatacao)
            Exit Sub
        End If
        
        If Trim(txtdsFormatacao.Text) = "" Then
            Call supSMsgBox("Falta informar a descrição da formatação.", 48)
            Call supVoltaCampo(txtdsFormatacao)
            Exit Sub
        End If
        
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
1:      If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If
        
        ' Everything from the delete through the header write is rolled back on any failed
        ' statement, so a layout is never left with its old fields deleted and no new ones.
        Call supBeginTrans()
        
        ' All saved fields for this code and table are removed, then every entry from index 1
        ' upward is inserted again, so fields dropped from the array disappear from the database.
        ' After Limpa the array holds only slot 0, the loop does nothing, and the layout is saved
        ' with no fields.
        glbSQL = "DELETE FROM ImportacaoOrigemCampo "
        glbSQL = glbSQL & " Where cdFormatacao = " & Val(mskcdFormatacao.Text)
        glbSQL = glbSQL & " and CdTabela = " & Val(Mid(cboTabela.Text, 1, 3))
        
2:      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            Call supRollback()
            Exit Sub
        End If
    
3:      For i = 1 To VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
4:          glbSQL = "Insert into ImportacaoOrigemCampo "
5:          glbSQL = glbSQL & "(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao,dsConteudo)"
6:          glbSQL = glbSQL & " values ("
7:          glbSQL = glbSQL & Val(mskcdFormatacao.Text)
8:          glbSQL = glbSQL & "," & Val(Mid(cboTabela.Text, 1, 3))
9:          glbSQL = glbSQL & "," & TabTabelaDBArquivo(i).cdCampo
10:         glbSQL = glbSQL & ",'" & Replace(TabTabelaDBArquivo(i).nmCampo, "'", "''") & "'"
11:         glbSQL = glbSQL & ",'" & Replace(Mid(TabTabelaDBArquivo(i).nmCampoTraduzido, 1, 30), "'", "''") & "'"
12:         glbSQL = glbSQL & "," & Val(TabTabelaDBArquivo(i).inPosicaoInicial)
13:         glbSQL = glbSQL & "," & Val(TabTabelaDBArquivo(i).inQtdadeBytes)
14:         glbSQL = glbSQL & "," & TabTabelaDBArquivo(i).tpCampo
15:         glbSQL = glbSQL & "," & Val(TabTabelaDBArquivo(i).nrCampoIntegracao)
16:         glbSQL = glbSQL & ", '" & Replace(TrataNulo(TabTabelaDBArquivo(i).dsConteudoInformado, "S"), "'", "''") & "'"
17:         glbSQL = glbSQL & ")"
18:         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                ' Undoes the delete and any rows already inserted in this loop.
                Call supRollback()
                GoTo TrataErro
            End If
20:     Next
        
21:     glbSQL = "Select * FROM ImportacaoOrigem "
22:     glbSQL = glbSQL & " Where cdFormatacao = " & Val(mskcdFormatacao.Text)
23:     glbSQL = glbSQL & " and CdTabela = " & Val(Mid(cboTabela.Text, 1, 3))
25:     If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
26:         Call supRollback()
27:         Exit Sub
28:     End If
        
29:     If Not glbSnapShot.EOF Then
            
30:         glbSQL = "UPDATE ImportacaoOrigem SET "
31:         glbSQL = glbSQL & "dsFormatacao ='" & Replace(txtdsFormatacao.Text, "'", "''") & "', "
32:         glbSQL = glbSQL & "nmArquivo ='" & Replace(txtNMArquivoIntegracao.Text, "'", "''") & "', "
33:         glbSQL = glbSQL & "tpFormatacao =" & cboTipoFormatacao.ListIndex & ", "
35:         glbSQL = glbSQL & "dsSeparadorCampo ='" & Replace(TrataNulo(txtSeparadorCampo.Text, "S"), "'", "''") & "', "
36:         glbSQL = glbSQL & "inConsideraCacecalho =" & chkNmCamposPrimeiraLinha.Value & ", "
37:         glbSQL = glbSQL & "dsFormatoData ='" & Replace(cboFormatoDataO.Text, "'", "''") & "', "
38:         glbSQL = glbSQL & "inAnoQuatroDigitos =" & chkAno4Digitos.Value & ", "
39:         glbSQL = glbSQL & "dsDelimitadorData='" & Replace(TrataNulo(txtinDelimitadorData.Text, "S"), "'", "''") & "'"
40:         glbSQL = glbSQL & " Where cdFormatacao = " & Val(mskcdFormatacao.Text)
41:         glbSQL = glbSQL & " and CdTabela = " & Val(Mid(cboTabela.Text, 1, 3))
42:     Else
43:         glbSQL = "INSERT INTO ImportacaoOrigem "
44:         glbSQL = glbSQL & "(cdFormatacao, cdTabela, dsFormatacao, nmArquivo, tpFormatacao, dsSeparadorCampo, inConsideraCacecalho, dsFormatoData, inAnoQuatroDigitos, dsDelimitadorData) VALUES ("
45:         glbSQL = glbSQL & Val(mskcdFormatacao.Text) & ", "
46:         glbSQL = glbSQL & Val(Mid(cboTabela.Text, 1, 3)) & ", "
47:         glbSQL = glbSQL & "'" & Replace(txtdsFormatacao.Text, "'", "''") & "', "
49:         glbSQL = glbSQL & "'" & Replace(txtNMArquivoIntegracao.Text, "'", "''") & "', "
50:         glbSQL = glbSQL & cboTipoFormatacao.ListIndex & ", "
51:         glbSQL = glbSQL & "'" & Replace(TrataNulo(txtSeparadorCampo.Text, "S"), "'", "''") & "', "
52:         glbSQL = glbSQL & chkNmCamposPrimeiraLinha.Value & ", "
53:         glbSQL = glbSQL & "'" & Replace(cboFormatoDataO.Text, "'", "''") & "', "
55:         glbSQL = glbSQL & chkAno4Digitos.Value & ", "
56:         glbSQL = glbSQL & "'" & Replace(TrataNulo(txtinDelimitadorData.Text, "S"), "'", "''") & "')"
57:     End If
        
58:     If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
59:         Call supRollback()
60:         Exit Sub
61:     End If
        
62:     glbSnapShot.Close()
63:     Call supCommitTrans()
    
        ' Restored only on the path that commits. The returns taken after a failure or refusal
        ' leave the pointer as it is.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        
        ' Clears the form after a successful save, so the next layout starts empty.
        Call supLimpaForm(MyBase.Form)

Exit Sub

TrataErro:

' A result of 1 runs the failing statement again through Resume, and 2 clears the form and
' restores the pointer. Any other result leaves the form unchanged.
Select Case supVerificaErro(Err)
Case 1
    Resume
Case 2
    Call supLimpaForm(MyBase.Form)
    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
End Select


End Sub
''' <summary>
''' Prints the saved layout, not the values on screen, so edits that are not yet saved do not appear
''' in the report.
''' </summary>
Public Sub sbbButtonBar_Imprime()
Dim TL As String

    TL = ""
    Try
    
    ' Layout type 0 requires a separator. If it is empty, focus goes back to it without a message.
    If cboTipoFormatacao.ListIndex = 0 Then
        If txtSeparadorCampo.Text = "" Then
            Call TrocaTab(picPrincipal, 0)
            txtNMArquivoIntegracao.Enabled = True
            Call supVoltaCampo(txtSeparadorCampo)
            Exit Sub
        End If
    End If
    ' The separator may contain neither single nor double quotes. Limpa applies the same check.
    If InStr(1, txtSeparadorCampo.Text, "'", vbBinaryCompare) > 0 Then
        Call supSMsgBox("Caractere ' não permitido!", 48)
        Exit Sub
    End If
    If InStr(1, txtSeparadorCampo.Text, Chr(34), vbBinaryCompare) > 0 Then
        Call supSMsgBox("Caractere " & Chr(34) & " não permitido!", 48)
        Exit Sub
    End If
    If Trim(mskcdFormatacao.Text) = "" Then
        Call supSMsgBox("Este campo tem conteúdo obrigatório!", 48)
        Call supVoltaCampo(mskcdFormatacao)
        Exit Sub
    End If
    
    
    ' The title argument is a series of <@...@> segments: company name, the title padded with 50
    ' spaces, the reference month as mm/yyyy, and a blank segment.
    If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@" & Space(50) & "Impressão Layout do Arquivo @><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@ @>", Nothing) Then
        Exit Sub
    End If
    
    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
    
    ' Both tables are filtered on the same code and table, so each field row also carries the
    ' header columns. The header lines are therefore read from the first row.
    glbSQL = "Select * from ImportacaoOrigemCampo,ImportacaoOrigem "
    glbSQL = glbSQL & " where ImportacaoOrigemCampo.cdFormatacao = " & Val(mskcdFormatacao.Text)
    glbSQL = glbSQL & " and ImportacaoOrigemCampo.cdTabela = " & Val(Mid(cboTabela.Text, 1, 3))
    glbSQL = glbSQL & " and ImportacaoOrigem.cdFormatacao = " & Val(mskcdFormatacao.Text)
    glbSQL = glbSQL & " and ImportacaoOrigem.cdTabela = " & Val(Mid(cboTabela.Text, 1, 3))
    ' Fields are listed in integration order, not in column order.
    glbSQL = glbSQL & " order by nrCampoIntegracao"
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
    End If
    
    ' A 132-character buffer that supMontaLinha fills at given start columns and widths before
    ' each line is printed.
    TL = Space(132)
    
    ' With no rows, the header block is skipped, the loop below does not run, and the report is
    ' closed empty.
    If snpWork.EOF Then
        GoTo Proximo
    End If
        
    Call supMontaLinha(TL, "Descrição do Arquivo: " & snpWork("dsFormatacao").Value, 80, "E", 1)
    Call supImprimeLinha(TL, "")

    Call supMontaLinha(TL, "Nome do Arquivo: " & snpWork("nmArquivo").Value, 80, "E", 1)
    Call supImprimeLinha(TL, "")

    Call supMontaLinha(TL, "Separador de Campo: " & snpWork("dsSeparadorCampo").Value, 80, "E", 1)
    Call supImprimeLinha(TL, "")

    ' A true stored flag prints "Sim" and any false value prints "Não". Grava stores these flags
    ' as the checkbox values 0 or 1.
    Call supMontaLinha(TL, "Primeiro Registro Contém o Nome dos Campos: " & If(snpWork("inConsideraCacecalho").Value, "Sim", "Não"), 80, "E", 1)
    Call supImprimeLinha(TL, "")

    Call supMontaLinha(TL, "Formato da Data: " & snpWork("dsFormatoData").Value, 80, "E", 1)
    Call supImprimeLinha(TL, "")

    Call supMontaLinha(TL, "Ano com 4 Dígitos: " & If(snpWork("inAnoQuatroDigitos").Value, "Sim", "Não"), 80, "E", 1)
    Call supImprimeLinha(TL, "")

    Call supMontaLinha(TL, "Delimitador da Data: " & snpWork("dsDelimitadorData").Value, 80, "E", 1)
    Call supImprimeLinha(TL, "")
    Call supImprimeLinha(TL, "")
    ' The column headings are laid out at start columns 1, 5, 39, 45 and 50. The detail lines
    ' below use the same starts.
    Call supMontaLinha(TL, "Nr.", 3, "D", 1)
    Call supMontaLinha(TL, "Descrição", 30, "E", 5)
    Call supMontaLinha(TL, "Ini.", 4, "D", 39)
    Call supMontaLinha(TL, "Tam.", 4, "D", 45)
    Call supMontaLinha(TL, "Tipo", 6, "E", 50)
    Call supImprimeLinha(TL, "")
    Call supImprimeLinha(TL, "")
    
Proximo:
    Do While Not snpWork.EOF

        ' The "000" format pads numbers to three digits, so 7 prints as "007".
        Call supMontaLinha(TL, VB6Methods.Format6(snpWork("cdCampo").Value, "000", 0, 0), 3, "D", 1)
        Call supMontaLinha(TL, snpWork("dsCampo").Value, 30, "E", 5)
        Call supMontaLinha(TL, VB6Methods.Format6(snpWork("nrColuna").Value, "000", 0, 0), 3, "D", 39)
        Call supMontaLinha(TL, VB6Methods.Format6(snpWork("nrLargura").Value, "000", 0, 0), 3, "D", 45)
        ' Codes 3, 4 and 7 print as Número, 8 as Data, 10 as Alfa and 12 as Texto. Any other code
        ' adds no type text.
        Select Case snpWork("tpCampo").Value
        Case 3, 4, 7
            Call supMontaLinha(TL, "Número", 6, "E", 50)
        Case 8
            Call supMontaLinha(TL, "Data", 6, "E", 50)
        Case 10
            Call supMontaLinha(TL, "Alfa", 6, "E", 50)
        Case 12
            Call supMontaLinha(TL, "Texto", 6, "E", 50)
        End Select
        Call supImprimeLinha(TL, "")
        snpWork.MoveNext()

    Loop
            
    snpWork.Close()
    
    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    
    Call supFinalizaRelatorio(Nothing)

    Catch ex As Exception

    ' Any exception during the report is passed on as the current Err to the shared handler.
    Call supTrataErro(Err, Nothing)

    End Try
    
End Sub
''' <summary>
''' Validates the separator before resetting anything, so an invalid separator blocks the clear. It
''' then restores the defaults, empties both grids and their arrays, and closes any open integration
''' or error files.
''' </summary>
Public Sub sbbButtonBar_Limpa()

    If InStr(1, txtSeparadorCampo.Text, "'", vbBinaryCompare) > 0 Then
        Call supSMsgBox("Caractere ' não permitido!", 48)
        Exit Sub
    End If
    If InStr(1, txtSeparadorCampo.Text, Chr(34), vbBinaryCompare) > 0 Then
        Call supSMsgBox("Caractere " & Chr(34) & " não permitido!", 48)
        Exit Sub
    End If

    
    If cboTipoFormatacao.ListIndex = 0 Then
        If txtSeparadorCampo.Text = "" Then
            Call TrocaTab(picPrincipal, 0)
            txtNMArquivoIntegracao.Enabled = True
            Call supVoltaCampo(txtSeparadorCampo)
            Exit Sub
        End If
    End If
    
    mskcdFormatacao.Enabled = True
    sbbButtonBar.Buttons("Limpa").Enabled = True
    ' Only Limpa stays available until a layout is loaded again. Grava, Exclui and Executa are
    ' disabled.
    sbbButtonBar.Buttons("Executa").Enabled = False
    sbbButtonBar.Buttons("Grava").Enabled = False
    sbbButtonBar.Buttons("Exclui").Enabled = False

    cboTabela.Enabled = True
    lblComum_005.Enabled = cboTabela.Enabled
    cboTipoFormatacao.Enabled = True
    cboTipoFormatacao.ListIndex = 0
    ' The list is rebuilt with ten order codes appended in turn, and the first one, "DMA", is
    ' selected.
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
    chkAno4Digitos.Value = 1
    txtSeparadorCampo.Enabled = True
    txtNMArquivoIntegracao.Clear()
    mskcdFormatacao.Clear()
    txtdsFormatacao.Clear()
    ' Default separator ";" and delimiter "/", with the four-digit year checked and the
    ' header-line option unchecked.
    txtSeparadorCampo.Text = ";"
    txtinDelimitadorData.Text = "/"
    chkNmCamposPrimeiraLinha.Enabled = True
    chkNmCamposPrimeiraLinha.Value = 0
    txtNMArquivoIntegracao.Enabled = True

    sbbButtonBar.Buttons("Executa").Enabled = False
    tgrTabelaDB.Enabled = False
    tgrArquivoIntegracao.Enabled = False

    ' Leaves only slot 0, which Grava's loop never reads, so the array holds no fields.
    ReDim TabTabelaDBArquivo(0)
    tgrTabelaDB.Rows = 0
    Call tgrTabelaDB.Refresh(0)
    
    Call MontaNomeTabelas()
    
    ReDim TabArquivoIntegracao(0)
    tgrArquivoIntegracao.Rows = 0
    Call tgrArquivoIntegracao.Refresh(0)
    
    ' Only the flag is reset here, and no dataset is closed.
    If glbDynasetAberto Then
        glbDynasetAberto = False
    End If
    
    ' Each flag is cleared before the close, and errors from the close are ignored and their
    ' number reset. A file that fails to close is still treated as closed.
    If glbArqIntegracaoAberto Then
        glbArqIntegracaoAberto = False
        On Error Resume Next
        VB6FileMethods.FileClose6(locNumeroArquivo)
        Err.Number = 0
    End If
    
    If glbArqErrosAberto Then
        glbArqErrosAberto = False
        On Error Resume Next
        VB6FileMethods.FileClose6(locNumeroArquivoErro)
        Err.Number = 0
    End If
    
    
    Call TrocaTab(picPrincipal, 0)
    txtNMArquivoIntegracao.Clear()
    ' Leaves focus on the formatting code, the first field needed to save a layout.
    Call supVoltaCampo(mskcdFormatacao)

End Sub

End Class
