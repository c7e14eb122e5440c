' Saves, prints and browses import formats for absence records. Each format is one header row in
' ImportacaoOrigemAfast plus one row per field in ImportacaoOrigemCampoAfast, both keyed by
' cdFormatacao with cdTabela 1. Saving checks the form, then in a single transaction replaces
' every field row from the array TabTabelaDBArquivo and updates or inserts the header. Printing
' joins the two tables into a layout report. Clearing restores the controls' defaults, empties
' both arrays and closes any open files, and the first-record button loads the lowest code through
' LeituraFormatacao.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrImportacaoMvAfastamento
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Its text is saved as dsFormatoData, and sbbButtonBar_Limpa rebuilds its list each time it
    ''' runs.
    ''' </summary>
    Public WithEvents cboFormatoDataO As SUControls.ISUComboBox
    Public WithEvents txtdsFormatacao As SUControls.ISUMask
    ''' <summary>
    ''' Jumps to the lowest stored code and is disabled while that load runs.
    ''' </summary>
    Public WithEvents cmdPrimeiraFormatacao As SUControls.ISUCommandButton

    ''' <summary>
    ''' Each SQL statement goes through supCreateRecordset inside one transaction. Any statement
    ''' that fails rolls back and jumps to ErrorHandler, so a partial save is never committed.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        On Error GoTo ErrorHandler

        ' The code and the description are required. The file name is checked below with a
        ' 50-character limit: 50 passes and 51 is refused, and focus stays where it was.
        If Trim(mskcdFormatacao.Text) = "" Then
            supSMsgBox("Falta informar o Código da Formatação.", MB_EXCLAMATION)
            supVoltaCampo(mskcdFormatacao)
            Exit Sub
        End If

        If Trim(txtdsFormatacao.Text) = "" Then
            supSMsgBox("Falta informar a descrição da Formatação.", MB_EXCLAMATION)
            supVoltaCampo(txtdsFormatacao)
            Exit Sub
        End If

        If VB6Methods.Len6(txtNMArquivoIntegracao.Text) > 50 Then
            supSMsgBox("Caminho e Nome do Arquivo deverá ser inferior a 50 caracteres!", MB_EXCLAMATION)
            Exit Sub
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

        ' The transaction starts only after every check, so the early exits above never leave a
        ' transaction open.
        Call supBeginTrans()

        'DELETA O EXISTENTE, DESCONSIDERANDO A VERIFICACAO DE SNAPSHOT.EOF PQ A TABELA DEPENDENTE (ImportacaoOrigemCampo) TB PODE ESTAR VAZIA
        glbSQL = "DELETE FROM ImportacaoOrigemCampoAfast "
        ' Val takes the leading number of the text, so "0012" becomes 12 and text that doesn't
        ' start with a digit becomes 0.
        glbSQL = glbSQL & " Where cdFormatacao = " & Val(mskcdFormatacao.Text)
        glbSQL = glbSQL & " and CdTabela = 1"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, REC_INCLUI, glbPlataforma) Then
            supRollback()
            GoTo ErrorHandler
        End If

        'incluindo cada Campo do Arquivo de Integração
        For i = 1 To VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
            ' The loop starts at index 1, so element 0 is never written. After sbbButtonBar_Limpa
            ' the upper bound is 0, so no field rows are inserted and the delete alone empties the
            ' field list.
            glbSQL = "Insert into ImportacaoOrigemCampoAfast "
            glbSQL = glbSQL & "(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna, "
            glbSQL = glbSQL & "nrLargura,tpCampo,nrCampoIntegracao,dsConteudo "

            ' dsConteudoInformado is added to the column list only when it is non-empty. The same
            ' test in the values part below must match, or the column count and value count would
            ' differ.
            If TabTabelaDBArquivo(i).dsConteudoInformado <> "" Then
                glbSQL = glbSQL & ", dsConteudoInformado"
            End If

            glbSQL = glbSQL & ")"
            glbSQL = glbSQL & " values ("
            glbSQL = glbSQL & Val(mskcdFormatacao.Text)                     'cdFormatacao
            glbSQL = glbSQL & ",1"                                          'cdTabela
            glbSQL = glbSQL & "," & TabTabelaDBArquivo(i).cdCampo           'cdCampo
            ' Single quotes are doubled inside the literal, so d'Admissão is written as
            ' 'd''Admissão'.
            glbSQL = glbSQL & ",'" & Replace(TabTabelaDBArquivo(i).nmCampo, "'", "''") & "'"    'nmCampo
            glbSQL = glbSQL & ",'" & Replace(TabTabelaDBArquivo(i).nmCampoTraduzido, "'", "''") & "'" 'dsCampo
            ' Val turns an empty start or width into 0 rather than raising an error.
            glbSQL = glbSQL & "," & Val(TabTabelaDBArquivo(i).inPosicaoInicial)   'nrColuna
            glbSQL = glbSQL & "," & Val(TabTabelaDBArquivo(i).inQtdadeBytes) 'nrLargura
            glbSQL = glbSQL & "," & TabTabelaDBArquivo(i).tpCampo           'tpCampo
            glbSQL = glbSQL & "," & TabTabelaDBArquivo(i).nrCampoIntegracao 'nrCampoIntegracao
            ' dsConteudo is always stored as a single space.
            glbSQL = glbSQL & ",' '"                                        'conteudo

            If TabTabelaDBArquivo(i).dsConteudoInformado <> "" Then
                glbSQL = glbSQL & ",'" & Replace(Trim(TabTabelaDBArquivo(i).dsConteudoInformado), "'", "''") & "'" 'dsConteudoInformado
            End If

            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, REC_INCLUI, glbPlataforma) Then
                supRollback()
                GoTo ErrorHandler
            End If
        Next

        ' The header row is looked up after the field rows are written. Whether it exists decides
        ' between UPDATE and INSERT.
        glbSQL = "Select * FROM ImportacaoOrigemAfast"
        glbSQL = glbSQL & " Where cdFormatacao = " & Val(mskcdFormatacao.Text)
        glbSQL = glbSQL & " and CdTabela = 1"

        'VERIFICA SE JA EXISTE
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, REC_CONSULTA, glbPlataforma) Then
            supRollback()
            GoTo ErrorHandler
        End If

        ' glbSnapShot holds the result of the lookup just above, because that call passes no
        ' recordset of its own.
        If glbSnapShot.EOF = False Then
            glbSQL = "UPDATE ImportacaoOrigemAfast SET "
            glbSQL = glbSQL & "dsFormatacao ='" & Replace(txtdsFormatacao.Text, "'", "''") & "', "
            glbSQL = glbSQL & "nmArquivo ='" & Replace(txtNMArquivoIntegracao.Text, "'", "''") & "', "
            ' The format type is stored as the combo's zero-based position, and the two check
            ' boxes as their numeric Value.
            glbSQL = glbSQL & "tpFormatacao =" & cboTipoFormatacao.ListIndex & ", "
            glbSQL = glbSQL & "dsSeparadorCampo ='" & Replace(TrataNulo(txtSeparadorCampo.Text, "S"), "'", "''") & "'" & ", "
            glbSQL = glbSQL & "inConsideraCabecalho =" & chkNmCamposPrimeiraLinha.Value & ", "
            glbSQL = glbSQL & "dsFormatoData ='" & Replace(cboFormatoDataO.Text, "'", "''") & "', "
            glbSQL = glbSQL & "inAnoQuatroDigitos =" & chkAno4Digitos.Value & ", "
            glbSQL = glbSQL & "dsDelimitadorData='" & Replace(TrataNulo(txtinDelimitadorData.Text, "S"), "'", "''") & "'"
            glbSQL = glbSQL & " Where cdFormatacao = " & Val(mskcdFormatacao.Text)
            glbSQL = glbSQL & " and CdTabela = 1"
        Else
            glbSQL = "INSERT INTO ImportacaoOrigemAfast "
            glbSQL = glbSQL & "(cdFormatacao, cdTabela, dsFormatacao, nmArquivo, tpFormatacao, dsSeparadorCampo, inConsideraCabecalho, dsFormatoData, inAnoQuatroDigitos, dsDelimitadorData) VALUES ("
            glbSQL = glbSQL & Val(mskcdFormatacao.Text) & ", "
            glbSQL = glbSQL & CStr(1) & ", "
            glbSQL = glbSQL & "'" & Replace(txtdsFormatacao.Text, "'", "''") & "', "
            glbSQL = glbSQL & "'" & Replace(txtNMArquivoIntegracao.Text, "'", "''") & "', "
            glbSQL = glbSQL & cboTipoFormatacao.ListIndex & ", "
            glbSQL = glbSQL & "'" & Replace(TrataNulo(txtSeparadorCampo.Text, "S"), "'", "''") & "'" & ", "
            glbSQL = glbSQL & chkNmCamposPrimeiraLinha.Value & ", "
            glbSQL = glbSQL & "'" & Replace(cboFormatoDataO.Text, "'", "''") & "', "
            glbSQL = glbSQL & chkAno4Digitos.Value & ", "
            glbSQL = glbSQL & "'" & Replace(TrataNulo(txtinDelimitadorData.Text, "S"), "'", "''") & "')"
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, REC_INCLUI, glbPlataforma) Then
            supRollback()
            GoTo ErrorHandler
        End If

        ' The lookup recordset is closed before the commit. The form is cleared only after the
        ' commit succeeds.
        glbSnapShot.Close()
        supCommitTrans()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        supLimpaForm(MyBase.Form)
        Exit Sub

ErrorHandler:

        ' When supVerificaErro returns 1, Resume retries the statement that failed. When it
        ' returns 2, the form is cleared and the pointer restored. Any other result leaves the
        ' form as it was.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(MyBase.Form)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select

    End Sub

    ''' <summary>
    ''' Prints a format's header settings and then one line per field, ordered by nrCampoIntegracao.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim locImpressao As String = ""

        Try
            If Trim(mskcdFormatacao.Text) = "" Then
                supSMsgBox("Falta informar o Código da Formatação", MB_EXCLAMATION)
                supVoltaCampo(mskcdFormatacao)
                Exit Sub
            End If

            ' Report 179 gets a title made of <@ @> segments: the company name, a fixed caption,
            ' the reference month as mm/yyyy, and a blank segment.
            If supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", CStr(glbCdEmpresa), "cdEmpresa", "naEmpresa", "") & "@><@Impressão Layout do Arquivo @><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@ @>", Nothing) Then

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                ' The join filters both tables by cdFormatacao but not by cdTabela, and each
                ' joined row repeats the header columns. That is why the header block can read
                ' them from the first row.
                glbSQL = "Select * from ImportacaoOrigemCampoAfast,ImportacaoOrigemAfast "
                glbSQL = glbSQL & " where ImportacaoOrigemCampoAfast.cdFormatacao = " & Val(mskcdFormatacao.Text)
                glbSQL = glbSQL & " and ImportacaoOrigemAfast.cdFormatacao = " & Val(mskcdFormatacao.Text)
                glbSQL = glbSQL & " order by nrCampoIntegracao"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, REC_CONSULTA, glbPlataforma, snpWork) Then
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                ' The 132-character buffer is filled by supMontaLinha at a start column, width and
                ' alignment flag. Columns used: number at 1 (width 3), description at 5 (30),
                ' start at 39, width at 45, type at 50.
                locImpressao = Space(132)

                ' The header and column titles are printed only when at least one row exists. With
                ' no rows the report holds only its title.
                If snpWork.EOF = False Then
                    supMontaLinha(locImpressao, "Descrição do Arquivo: " & snpWork("dsFormatacao").Value, 80, "E", 1)
                    supImprimeLinha(locImpressao, "")
                    supMontaLinha(locImpressao, "Nome do Arquivo: " & snpWork("nmArquivo").Value, 80, "E", 1)
                    supImprimeLinha(locImpressao, "")
                    supMontaLinha(locImpressao, "Separador de Campo: " & snpWork("dsSeparadorCampo").Value, 80, "E", 1)
                    supImprimeLinha(locImpressao, "")
                    supMontaLinha(locImpressao, "Formato da Data: " & snpWork("dsFormatoData").Value, 80, "E", 1)
                    supImprimeLinha(locImpressao, "")
                    supMontaLinha(locImpressao, "Ano com 4 Dígitos: " & If(CBool(snpWork("inAnoQuatroDigitos").Value), "Sim", "Não"), 80, "E", 1)
                    supImprimeLinha(locImpressao, "")
                    supMontaLinha(locImpressao, "Delimitador da Data: " & snpWork("dsDelimitadorData").Value, 80, "E", 1)
                    supImprimeLinha(locImpressao, "")
                    supImprimeLinha(locImpressao, "")
                    supMontaLinha(locImpressao, "Nr.", 3, "D", 1)
                    supMontaLinha(locImpressao, "Descrição", 30, "E", 5)
                    supMontaLinha(locImpressao, "Ini.", 4, "D", 39)
                    supMontaLinha(locImpressao, "Tam.", 4, "D", 45)
                    supMontaLinha(locImpressao, "Tipo", 6, "E", 50)
                    supImprimeLinha(locImpressao, "")
                    supImprimeLinha(locImpressao, "")
                End If

                While snpWork.EOF = False
                    ' The "000" format pads to three digits, so field 7 prints as "007".
                    supMontaLinha(locImpressao, VB6Methods.Format6(snpWork("cdCampo").Value, "000", 0, 0), 3, "D", 1)
                    supMontaLinha(locImpressao, snpWork("dsCampo").Value, 30, "E", 5)
                    supMontaLinha(locImpressao, VB6Methods.Format6(snpWork("nrColuna").Value, "000", 0, 0), 3, "D", 39)
                    supMontaLinha(locImpressao, VB6Methods.Format6(snpWork("nrLargura").Value, "000", 0, 0), 3, "D", 45)

                    ' Type codes 3, 4 and 7 print as Número, 8 as Data, 10 as Alfa and 12 as
                    ' Texto. Any other code writes nothing into the type column.
                    Select Case snpWork("tpCampo").Value
                        Case 3, 4, 7
                            supMontaLinha(locImpressao, "Número", 6, "E", 50)
                        Case 8
                            supMontaLinha(locImpressao, "Data", 6, "E", 50)
                        Case 10
                            supMontaLinha(locImpressao, "Alfa", 6, "E", 50)
                        Case 12
                            supMontaLinha(locImpressao, "Texto", 6, "E", 50)
                    End Select


                    supImprimeLinha(locImpressao, "")
                    snpWork.MoveNext()
                End While

                snpWork.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End If

            ' Runs even when supInicializaRelatorio returned False.
            supFinalizaRelatorio(Nothing)
        Catch ex As Exception
            ' Every exception goes to supTrataErro with the current Err.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the screen to its entry state. The code field and the Limpa button stay usable, and
    ''' the other buttons are disabled.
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
        ' Ten date orders are listed, and ListIndex 0 selects the first one, DMA, as the default.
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
        chkAno4Digitos.Value = 0
        txtSeparadorCampo.Enabled = True

        mskcdFormatacao.Clear()
        txtdsFormatacao.Clear()
        ' The defaults are ";" as the field separator and "/" as the date delimiter, with both
        ' check boxes unticked.
        txtSeparadorCampo.Text = ";"
        txtinDelimitadorData.Text = "/"
        chkNmCamposPrimeiraLinha.Enabled = True
        chkNmCamposPrimeiraLinha.Value = 0
        txtNMArquivoIntegracao.Enabled = True
        txtNMArquivoIntegracao.Clear()

        tgrTabelaDB.Enabled = False
        tgrArquivoIntegracao.Enabled = False

        ' ReDim (0) keeps a single element at index 0, which sbbButtonBar_Grava's loop skips, so
        ' the field list counts as empty.
        ReDim TabTabelaDBArquivo(0)
        tgrTabelaDB.Rows = 0
        tgrTabelaDB.Refresh(0)

        ReDim TabArquivoIntegracao(0)
        tgrArquivoIntegracao.Rows = 0
        tgrArquivoIntegracao.Refresh(0)

        ' This flag is only reset here, with no close call.
        If glbDynasetAberto Then
            glbDynasetAberto = 0
        End If

        If glbArqIntegracaoAberto Then
            glbArqIntegracaoAberto = 0
            ' Errors while closing the integration file are ignored and Err is cleared. On Error
            ' Resume Next stays in effect for the rest of this sub.
            On Error Resume Next
            VB6FileMethods.FileClose6(locNumeroArquivo)
            Err.Number = 0
        End If

        If glbArqErrosAberto Then
            glbArqErrosAberto = 0
            On Error Resume Next
            ' The error-file number is converted with CInt before closing.
            VB6FileMethods.FileClose6(CInt(locNumeroArquivoErro))
            Err.Number = 0
        End If

        ' Goes back to the first tab and puts focus on the code field.
        TrocaTab(picPrincipal, 0)
        supVoltaCampo(mskcdFormatacao)
    End Sub

    ''' <summary>
    ''' Loads the lowest cdFormatacao of table 1 and then calls LeituraFormatacao, which reads the
    ''' rest of that format.
    ''' </summary>
    Public Sub cmdPrimeiraFormatacao_Click()
        Try

            cmdPrimeiraFormatacao.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbSQL = "SELECT * from ImportacaoOrigemAfast where cdTabela = 1 order by CdFormatacao "

            ' A failed query is reported with the same "Tabela Vazia" message as an empty result.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, REC_CONSULTA, glbPlataforma, snpWork) Then
                supSMsgBox("Tabela Vazia.", MB_EXCLAMATION)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If snpWork.EOF = True Then
                supSMsgBox("Tabela Vazia.", MB_EXCLAMATION)
                supVoltaCampo(mskcdFormatacao)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' The query sorts by CdFormatacao ascending, so only the first row is used, and its
            ' code is placed in the field before LeituraFormatacao is called.
            mskcdFormatacao.Text = snpWork("cdFormatacao").Value

            'CHAMA A ROTINA DE LALTURA PARA TRAZER AS TABELAS
            Y = LeituraFormatacao()

            cmdPrimeiraFormatacao.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
