' Loads a stored fixed-movement import formatting (table code 1) chosen by its code, fills the
' form's header controls and two grids from it, and reads the integration file to list its fields.
' The navigation buttons and leaving the code field each set mskcdFormatacao and then call
' LeituraFormatacao. That method reads the formatting and its field rows in one joined query,
' opens the named file, builds TabArquivoIntegracao from the file's first line and
' TabTabelaDBArquivo from the field rows, then calls HabilitaCampos to lock the format controls.
' Form_Load fills the combo lists and lookup data once, Form_Paint clears the form on the first
' paint only, and Form_Unload closes the file numbers held in locNumeroArquivo and
' locNumeroArquivoErro. The form events and HabilitaCampos have bodies only when GPWeb is 0.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrImportacaoMvFixo
    Inherits SULibrary.SUControlador
#Region "Variaveis"
    ''' <summary>
    ''' i is the field counter that LeituraFormatacao shares across both grid loops; Y only receives
    ''' LeituraFormatacao's result in the handlers.
    ''' </summary>
    Private Y, i As Short

    ''' <summary>
    ''' mskcdFormatacao_Leave checks whether focus moved to these navigation buttons before loading
    ''' anything itself.
    ''' </summary>
    Public WithEvents cmdProximaFormatacao As SUControls.ISUCommandButton
    Public WithEvents cmdUltimaFormatacao As SUControls.ISUCommandButton
#End Region
#Region "Funções"
    ''' <summary>
    ''' Returns False, or True once a formatting row is found. It runs under On Error Resume Next,
    ''' so a failing step such as opening a missing file carries on with the next line, and the code
    ''' inspects Err.Number itself after each file open.
    ''' </summary>
    Private Function LeituraFormatacao() As Short
        On Error Resume Next

        LeituraFormatacao = False

        glbSQL = "Select ImportacaoOrigemMF.*, "
        glbSQL = glbSQL & " ImportacaoOrigemCampoMF.nmCampo,ImportacaoOrigemCampoMF.dsCampo,"
        glbSQL = glbSQL & " ImportacaoOrigemCampoMF.nrColuna, ImportacaoOrigemCampoMF.cdCampo,"
        glbSQL = glbSQL & " ImportacaoOrigemCampoMF.nrLargura, ImportacaoOrigemCampoMF.nrCampoIntegracao,"
        glbSQL = glbSQL & " ImportacaoOrigemCampoMF.tpCampo, ImportacaoOrigemCampoMF.dsConteudoInformado from ImportacaoOrigemMF, ImportacaoOrigemCampoMF"

        ' Val turns an empty or non-numeric code into 0, so the query then matches only a
        ' formatting stored with code 0.
        glbSQL = glbSQL & " where ImportacaoOrigemMF.cdFormatacao = " & Val(mskcdFormatacao.Text)

        glbSQL = glbSQL & " and ImportacaoOrigemMF.cdTabela = 1"
        glbSQL = glbSQL & " and ImportacaoOrigemCampoMF.cdFormatacao = ImportacaoOrigemMF.cdFormatacao "
        glbSQL = glbSQL & " and ImportacaoOrigemCampoMF.cdTabela = ImportacaoOrigemMF.cdTabela "
        ' Ordering by cdCampo fixes the row order of TabTabelaDBArquivo and tgrTabelaDB.
        glbSQL = glbSQL & " Order by ImportacaoOrigemCampoMF.cdCampo"

        ' snpWork stays on its first row here, so the header values read next come from that row,
        ' and the field loop further down also starts from it, because every joined row repeats
        ' the header columns.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.LockReadOnly, glbPlataforma, snpWork) Then Exit Function

        If Not snpWork.EOF Then
            LeituraFormatacao = True
            txtdsFormatacao.Text = snpWork("dsFormatacao").Value


            ' A file name the user already typed is kept; the stored name only fills an empty
            ' field, while locNmArquivo always receives the stored one.
            If Trim(txtNMArquivoIntegracao.Text) = "" Then

                txtNMArquivoIntegracao.Text = snpWork("nmArquivo").Value

            End If

            locNmArquivo = snpWork("nmArquivo").Value

            ' tpFormatacao 0 selects the first combo entry, "Texto delimitado" as added in
            ' Form_Load; any other value selects fixed width.
            If snpWork("tpFormatacao").Value = 0 Then

                cboTipoFormatacao.ListIndex = 0

            Else

                cboTipoFormatacao.ListIndex = 1

            End If

            txtSeparadorCampo.Text = snpWork("dsSeparadorCampo").Value

            ' The date format combo is cut down to the single stored format.
            cboFormatoDataO.Clear()
            cboFormatoDataO.AddItem(snpWork("dsFormatoData").Value, -1)
            cboFormatoDataO.ListIndex = 0

            chkAno4Digitos.Value = snpWork("inAnoQuatroDigitos").Value

            txtinDelimitadorData.Text = snpWork("dsDelimitadorData").Value

            ' Both -1 and 1 count as true for the header flag.
            If snpWork("inConsideraCabecalho").Value = -1 Or snpWork("inConsideraCabecalho").Value = 1 Then

                chkNmCamposPrimeiraLinha.Value = 1

            Else

                chkNmCamposPrimeiraLinha.Value = 0

            End If

            cboTabela.Clear()
            cboTabela.AddItem("MovimentoFixo", -1)
            cboTabela.ListIndex = 0

            locNomeArquivo = txtNMArquivoIntegracao.Text
            locNumeroArquivo = FreeFile6(0)

            ' Opens the name in txtNMArquivoIntegracao, which may be one the user typed, not
            ' locNmArquivo.
            FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

            ' Error 0 and error 380 both pass silently. Any other error warns that the file is
            ' missing, reminds the user that the grid positions depend on the file, and returns
            ' focus to the file name, but reading still goes on.
            If Err.Number = 0 Then

            ElseIf Err.Number = 380 Then

            Else

                supSMsgBox("Arquivo não Encontrado: " & locNomeArquivo, vbExclamation + vbOKOnly)
                supSMsgBox("Ao Informar outro Arquivo Verifique a Posição dos Campos (Grade) ", vbExclamation + vbOKOnly)
                supVoltaCampo(txtNMArquivoIntegracao)

            End If

            glbArqIntegracaoAberto = True

            ' Fixed-width files are not read for a header line, so the header flag is forced off.
            If cboTipoFormatacao.ListIndex = 1 Then

                chkNmCamposPrimeiraLinha.Value = 0

            End If

            If cboTipoFormatacao.ListIndex = 1 Then

            Else

                'Contagem dos campos do arquivo de integração
                'Carrega Campo com o numero de Campo do arquivo integração

                Dim locDe, locAte As Short

                ' Delimited only: reads the first line and turns each separator-terminated piece
                ' into a row of TabArquivoIntegracao, leaving index 0 unused and numbering rows
                ' from 1.
                If chkNmCamposPrimeiraLinha.Value Then

                    If Not EOF6(locNumeroArquivo) Then

                        locRegistro = FileLineInput6(locNumeroArquivo)

                        locDe = 1
                        i = 1

                        ReDim TabArquivoIntegracao(0)

                        ' Example with separator ";" and line "A;B;C;": InStr from 1 finds 2, so
                        ' locAte is 1, the piece is "A" and locDe becomes 3. "B" then moves locDe
                        ' to 5 and "C" moves it to 7, and InStr from 7 returns 0, which ends the
                        ' loop with three rows. Text after the last separator is not added.
                        Do While InStr(locDe, locRegistro, Trim(txtSeparadorCampo.Text))

                            ReDim Preserve TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1) + 1)

                            locAte = CShort(InStr(locDe, locRegistro, Trim(txtSeparadorCampo.Text)) - 1)

                            TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nmcampo2 = Mid(locRegistro, locDe, CShort(locAte - locDe) + 1)
                            TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                            TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = CStr(i)

                            tgrArquivoIntegracao.Rows = UBound6(TabArquivoIntegracao, 1)
                            tgrArquivoIntegracao.RowIndex = UBound6(TabArquivoIntegracao, 1)

                            ' Adding the length of the trimmed separator lets multi-character
                            ' separators work. Trimming ignores spaces around the separator in the
                            ' text box.
                            locDe = CShort(locAte + Len6(Trim(txtSeparadorCampo.Text)) + 1)

                            i += 1
                            ' glbQtdCampos grows by one per piece and is not reset in this method.
                            glbQtdCampos += 1
                        Loop

                    End If

                    If UBound6(TabArquivoIntegracao, 1) > 0 Then

                        tgrArquivoIntegracao.RowIndex = 1
                        tgrArquivoIntegracao.Refresh(0)

                        DoEvents6()

                    End If

                Else

                    ' Without a header, the pieces of the first data line are only counted and
                    ' named Parte1, Parte2 and so on, each keeping its position as the integration
                    ' field number.
                    If Not EOF6(locNumeroArquivo) Then

                        locRegistro = FileLineInput6(locNumeroArquivo)

                        locDe = 1
                        i = 1

                        ReDim TabArquivoIntegracao(0)

                        Do While InStr(locDe, locRegistro, Trim(txtSeparadorCampo.Text))

                            ReDim Preserve TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1) + 1)

                            locAte = CShort(InStr(locDe, locRegistro, Trim(txtSeparadorCampo.Text)) - 1)

                            TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nmcampo2 = "Parte" & CStr(i)
                            TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                            TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = CStr(i)

                            tgrArquivoIntegracao.Rows = UBound6(TabArquivoIntegracao, 1)
                            tgrArquivoIntegracao.RowIndex = UBound6(TabArquivoIntegracao, 1)

                            locDe = CShort(locAte + Len6(Trim(txtSeparadorCampo.Text)) + 1)

                            i += 1
                            glbQtdCampos += 1

                        Loop

                        If UBound6(TabArquivoIntegracao, 1) > 0 Then

                            tgrArquivoIntegracao.RowIndex = 1
                            tgrArquivoIntegracao.Refresh(0)

                            DoEvents6()

                        End If

                    End If

                    ' Clearing Err first makes the check below reflect only this second open,
                    ' which reads the file again from its first line.
                    Err.Number = 0

                    locNomeArquivo = txtNMArquivoIntegracao.Text
                    locNumeroArquivo = FreeFile6(0)

                    FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

                    If Err.Number <> 0 Then

                        supSMsgBox("Erro na Abertura do Arquivo: " & locNomeArquivo, vbCritical)

                    End If

                    glbArqIntegracaoAberto = True

                End If

            End If

            ' Closes whichever file number locNumeroArquivo holds at this point.
            FileClose6(locNumeroArquivo)

            i = 0

            ReDim TabTabelaDBArquivo(0)

            ' Each joined row is one stored field definition. nrColuna and nrLargura give its
            ' start column and width, and nrCampoIntegracao links it to a position in
            ' TabArquivoIntegracao. Index 0 again stays unused.
            Do While Not snpWork.EOF

                i += 1

                ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)

                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpWork("nmCampo").Value
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = snpWork("cdCampo").Value
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = snpWork("dsCampo").Value
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpWork("tpCampo").Value
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = snpWork("nrCampoIntegracao").Value
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = snpWork("nrColuna").Value
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = snpWork("nrLargura").Value
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsConteudoInformado = snpWork("dsConteudoInformado").Value

                tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                snpWork.MoveNext()

            Loop

            snpWork.Close()

            ' Delete is enabled only when the permission check allows writing on this form.
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteGravacao(MyBase.Form, False, False)

            HabilitaCampos()

        End If

    End Function
#End Region
#Region "Controles"
#Region "Formulario"
    ''' <summary>
    ''' Prepares the form once: resets the open-state flags, fills the combos, sets tpCampo of field
    ''' 1 in both import field tables, and loads lookup data. The combo order matters, because
    ''' LeituraFormatacao and HabilitaCampos treat ListIndex 0 as delimited and 1 as fixed width.
    ''' </summary>
    Public Sub Form_Load()
#If GPWeb = 0 Then
        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ajustaPropriedadesPadrao(MyBase.Form)

            locPrimeiraVez = True

            glbDynasetAberto = False
            glbArqIntegracaoAberto = False
            glbArqErrosAberto = False

            locProcessoCancelado = False

            cboTipoFormatacao.AddItem("Texto delimitado", -1)

            cboTipoFormatacao.AddItem("Texto tamanho fixo", -1)

            ' locTabItens is sized 2 and filled from index 1, so index 0 is unused.
            ReDim locTabItens(2)

            locTabItens(1) = "&Origem/Destino"
            locTabItens(2) = "&Campos da Tabela"

            cboTabela.AddItem("MovimentoFixo", -1)
            cboTabela.ListIndex = 0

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

            'Tipo não exibido em tela do Campo CM para integração com GD
            glbSQL = "update ImportacaoDestinoCampo set tpCampo = 4 where cdCampo = 1 and cdTabela = 1 "

            ' A failing update leaves the sub at once, which skips the lookups below.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.LockOptimistic, glbPlataforma) Then Exit Sub

            glbSQL = "update ImportacaoOrigemCampoMF set tpCampo = 4 where cdCampo =1 and cdTabela = 1 "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.LockOptimistic, glbPlataforma) Then Exit Sub

            modMOVIMENT.CarregaLocArrayInstalacaoCalendario(" not in(1,7)")
            CarregaLocArrayVerba()

            glbSQL = "Select * from Ausencia"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.LockReadOnly, glbPlataforma) Then Exit Sub

            ' Builds a string of each absence's verba code as four digits followed by "@". For
            ' example, codes 12 and 345 give "0012@0345@". The rows are read through glbSnapShot.
            LocVerbasFaltas = ""
            ' popula verbas de faltas
            While Not glbSnapShot.EOF
                LocVerbasFaltas += Format6(glbSnapShot("cdVerbaHorasDia").Value, "0000", 0, 0) & "@"
                glbSnapShot.MoveNext()
            End While
            glbSnapShot.Close()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
#End If
    End Sub

    ''' <summary>
    ''' The body runs only on the first paint. Setting locPrimeiraVez to 0 makes later paints skip
    ''' clearing the form and the grid cell-change calls.
    ''' </summary>
    Public Sub Form_Paint()
#If GPWeb = 0 Then
        Try

            If locPrimeiraVez = True Then

                locPrimeiraVez = 0

                supLimpaForm(MyBase.Form)

                supTGCellChange(tgrTabelaDB)
                supTGCellChange(tgrArquivoIntegracao)


            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
#End If
    End Sub
    '
 Public Sub Form_Unload(ByRef Cancel As Short)
        ' Errors are ignored, so closing a file number that was never opened does not stop the
        ' form from unloading.
        On Error Resume Next
#If GPWeb = 0 Then
        FileClose6(locNumeroArquivo)
        FileClose6(locNumeroArquivoErro)
#End If
 End Sub
#End Region
    ''' <summary>
    ''' Fixed width hides column 2 of tgrTabelaDB and moves to column 3, while delimited shows that
    ''' column with style 34. The controls that define the format are disabled because their values
    ''' come from the stored formatting. Only a delimited formatting lets the user edit the file
    ''' field grid.
    ''' </summary>
    Private Sub HabilitaCampos()

#If GPWeb = 0 Then

        If cboTipoFormatacao.ListIndex = 1 Then

            tgrTabelaDB.ColumnVisible(2) = False
            tgrTabelaDB.ColumnIndex = 3

        Else

            tgrTabelaDB.ColumnVisible(2) = True
            tgrTabelaDB.ColumnStyle(2) = 34

        End If

        sbbButtonBar.Buttons("Importa").Enabled = supPermiteGravacao(MyBase.Form, False, False)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(MyBase.Form, False, False)

        cboTabela.Enabled = False
        cboTipoFormatacao.Enabled = False
        lblComum5.Enabled = False
        lblComum1.Enabled = False
        txtSeparadorCampo.Enabled = False
        chkNmCamposPrimeiraLinha.Enabled = False
        tgrTabelaDB.Enabled = True
        tgrArquivoIntegracao.Enabled = (cboTipoFormatacao.ListIndex = 0)

        ' Print and Campos are enabled only when a formatting code is filled in.
        If Not IsNullOrEmpty(mskcdFormatacao.Text) Then

            sbbButtonBar.Buttons("Imprime").Enabled = True
            sbbButtonBar.Buttons("Campos").Enabled = True

        End If

#End If
    End Sub

    ''' <summary>
    ''' Loads the formatting after the current code. The query returns codes from the current one
    ''' upward. With an empty field, MoveFirst takes the lowest code; otherwise MoveNext steps past
    ''' the current row. With codes 1, 3 and 5 and field "3", the rows are 3 and 5, so 5 is loaded.
    ''' With field "5", MoveNext reaches EOF and MoveLast keeps 5.
    ''' </summary>
    Public Sub cmdProximaFormatacao_Click()
        Try

            cmdProximaFormatacao.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbSQL = "SELECT * from ImportacaoOrigemMF WHERE cdTabela = 1 and CdFormatacao >= " & Val(mskcdFormatacao.Text) & " order by CdFormatacao"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.LockReadOnly, glbPlataforma, snpWork) Then
                supSMsgBox("Tabela Vazia", vbExclamation)
                supVoltaCampo(mskcdFormatacao)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If snpWork.EOF Then
                supSMsgBox("Tabela Vazia", vbExclamation)
                supVoltaCampo(mskcdFormatacao)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If mskcdFormatacao.Text = "" Then
                snpWork.MoveFirst()
            Else
                snpWork.MoveNext()
            End If

            If snpWork.EOF Then
                snpWork.MoveLast(0)
            End If

            mskcdFormatacao.Text = snpWork("cdFormatacao").Value

            Y = LeituraFormatacao()

            cmdProximaFormatacao.Enabled = True
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Descending order puts the highest code first, so the first row is the last formatting.
    ''' </summary>
    Public Sub cmdUltimaFormatacao_Click()
        Try

            cmdUltimaFormatacao.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbSQL = "SELECT * from ImportacaoOrigemMF where cdTabela = 1 order by CdFormatacao DESC"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.LockReadOnly, glbPlataforma, snpWork) Then
                supSMsgBox("Tabela Vazia", vbExclamation)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If snpWork.EOF Then
                supSMsgBox("Tabela Vazia", vbExclamation)
                supVoltaCampo(mskcdFormatacao)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            mskcdFormatacao.Text = snpWork("cdFormatacao").Value

            Y = LeituraFormatacao()

            cmdUltimaFormatacao.Enabled = True
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the typed formatting when the code field loses focus.
    ''' </summary>
    Public Sub mskcdFormatacao_Leave()
        Try

            If Not supValidaCampo(mskcdFormatacao) Then Exit Sub

            ' When focus moved to a navigation button, that button's handler sets the code and
            ' loads the formatting itself, so nothing is loaded here.
            If MyBase.Form.ActiveControl6 Is cmdProximaFormatacao Then Exit Sub
            If MyBase.Form.ActiveControl6 Is cmdFormatacaoAnterior Then Exit Sub
            If MyBase.Form.ActiveControl6 Is cmdPrimeiraFormatacao Then Exit Sub
            If MyBase.Form.ActiveControl6 Is cmdUltimaFormatacao Then Exit Sub

            If Not supValidaCampo(mskcdFormatacao) Then Exit Sub

            If mskcdFormatacao.Text = "" Then
                supSMsgBox("Informe Código da Formatação", vbExclamation)
                supVoltaCampo(mskcdFormatacao)
                Exit Sub
            End If

            ' The code field is disabled once a formatting is being loaded, so the code cannot
            ' change underneath the loaded data.
            mskcdFormatacao.Enabled = False

            Y = LeituraFormatacao()

            sbbButtonBar.Buttons("Imprime").Enabled = True
            sbbButtonBar.Buttons("Campos").Enabled = True

            supVoltaCampo(txtdsFormatacao)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region


End Class
