' Runs an import/export screen for generator files (*.ger): the user picks a process, a file and a
' direction, and the save action either runs the import stages in order or empties the temporary
' table and writes an export. A combo of foreign tables fills a grid from the temporary mapping
' table through ArrayDePara, and changing the selection calls AtualizaTemporaria before the grid
' is reloaded. The shared flag glbRelatorioCancelado is reset at the start of each run, set by the
' cancel button, and checked between import stages. The closing block releases both file numbers,
' deletes files where needed and clears the form.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmExportaImporta
    Inherits frmBase

    ''' <summary>
    ''' Name of the temporary mapping table, concatenated into the SELECT in CarregaTela and the
    ''' DELETE before an export.
    ''' </summary>
    Dim locTabelaTemp As Object

    ''' <summary>
    ''' PTabela must look like "table (field)": for "Cargo (cdCargo)", " (" is at 6 and ")" at 15,
    ''' so the table is Mid(1, 5) = "Cargo" and the field is Mid(8, 15 - 8) = "cdCargo"; text
    ''' without " (" gives Mid a negative length, which it rejects.
    ''' </summary>
    Private Sub CarregaTela(PTabela As String)

        ' Slot 0 stays unused and rows are appended from index 1, so UBound equals the number of
        ' loaded rows.
        ReDim ArrayDePara(0)
        glbSQL = "SELECT * FROM " & locTabelaTemp
        ' Single quotes are doubled so the extracted names stay inside the SQL string literals.
        glbSQL = glbSQL & " Where nmTabelaEstrangeira = '" & Replace(Mid(PTabela, 1, InStr(PTabela, " (") - 1), "'", "''") & "'"
        glbSQL = glbSQL & " and nmCampo = '" & Replace(Mid(PTabela, InStr(PTabela, " (") + 2, InStr(PTabela, ")") - (InStr(PTabela, " (") + 2)), "'", "''") & "'"
        glbSQL = glbSQL & " ORDER BY nmTabela, nmCampo, vlCampoOrigem"

        If supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TIPO_SNAPSHOT, glbPlataforma, snpWork) Then
            While Not snpWork.EOF
                ReDim Preserve ArrayDePara(UBound(ArrayDePara) + 1)
                ArrayDePara(UBound(ArrayDePara)).Campo1 = CStr(snpWork("vlCampoOrigem").Value)
                ArrayDePara(UBound(ArrayDePara)).Campo2 = CStr(snpWork("dsVisualizaOrigem").Value)
                ' Destination value and description may be null and become empty strings; the
                ' other columns are converted with CStr directly.
                ArrayDePara(UBound(ArrayDePara)).Campo3 = If(IsNull(snpWork("vlCampoDestino").Value), "", snpWork("vlCampoDestino").Value)
                ArrayDePara(UBound(ArrayDePara)).Campo4 = If(IsNull(snpWork("dsVisualizaDestino").Value), "", snpWork("dsVisualizaDestino").Value)
                ArrayDePara(UBound(ArrayDePara)).Campo5 = CStr(snpWork("nmTabela").Value)
                ArrayDePara(UBound(ArrayDePara)).Campo6 = CStr(snpWork("nmCampo").Value)
                ArrayDePara(UBound(ArrayDePara)).Campo7 = CStr(snpWork("nmTabelaEstrangeira").Value)
                ArrayDePara(UBound(ArrayDePara)).Campo8 = CStr(snpWork("nmCampoEstrangeira").Value)
                ArrayDePara(UBound(ArrayDePara)).Campo9 = CStr(snpWork("nmVisualiza").Value)
                ArrayDePara(UBound(ArrayDePara)).Campo10 = CStr(snpWork("SQL").Value)
                snpWork.MoveNext()
            End While
            snpWork.Close()
        End If

        ' The grid shows one row per loaded entry; with no rows, no current row is set.
        trgEstrangeira.Rows = UBound(ArrayDePara)
        If UBound(ArrayDePara) > 0 Then trgEstrangeira.RowIndex = 1
        trgEstrangeira.Refresh(0)

    End Sub

    Private Sub cboEstrangeira_Click() Handles cboEstrangeira.Click

        Try

            ' The first click only marks the screen as loaded; later clicks call
            ' AtualizaTemporaria before the grid is replaced with the new entry's rows.
            If locCarregou <> 0 Then
                AtualizaTemporaria()
            Else
                locCarregou = True
            End If
            CarregaTela(cboEstrangeira.Text)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Private Sub txtNmArquivo_ButtonClick() Handles txtNmArquivo.ButtonClick

        ' CancelError = True makes Cancel raise an error, which is suppressed here and then
        ' detected through Err.Number.
        On Error Resume Next

        cmdAchaArquivo.FileName = "*.ger"
        cmdAchaArquivo.Filter = "Arquivos do Gerador(*.ger)|*.ger"
        cmdAchaArquivo.FilterIndex = 1
        cmdAchaArquivo.CancelError = True
        cmdAchaArquivo.DefaultExt = "ger"
        cmdAchaArquivo.InitDir = VB6Methods.App6.Path
        ' The name is cleared so the dialog opens with an empty file name while keeping the *.ger
        ' filter.
        cmdAchaArquivo.FileName = ""
        ' Action 1 shows the Open dialog for import and Action 2 the Save As dialog for export.
        If optImporta.Value = True Then
            cmdAchaArquivo.DialogTitle = "Abrir"
            cmdAchaArquivo.Action = 1
        Else
            cmdAchaArquivo.DialogTitle = "Salvar Como"
            cmdAchaArquivo.Action = 2
        End If

        If Err.Number = 0 Then
            txtNmArquivo.Text = cmdAchaArquivo.FileName
        Else
            txtNmArquivo.Text = ""
        End If

        supVoltaCampo(txtNmArquivo)
        ' Sends TAB so focus moves past the file field once a choice is made.
        SendKeys("{TAB}", False)

    End Sub


    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click

        Try

            ' Only raises the flag; the running process checks it and stops at the next check.
            glbRelatorioCancelado = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short,
                                             ByRef Shift As Short,
                                             ByRef x As Single,
                                             ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove

        Try

            ' Shows the normal pointer over this button while the form shows the hourglass, so it
            ' still looks clickable during a run.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Private Sub mskcdProcesso_ButtonClick() Handles mskCdProcesso.ButtonClick

        Try

            VB6Methods.DoEvents6()

            ' Platform 1 passes the database name and leaves the connect string empty; other
            ' platforms pass the ODBC connect string instead.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDatabase.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
            End If

            glbTituloConsulta = "Processo"
            glbNomeTabela = "Processo"
            glbCampo = "[cdProcesso][DsProcesso]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdProcesso"
            glbSQL = ""

            ' supConsultaTabela reads the glb* settings set above and returns the chosen code in
            ' glbItemSelect.
            supConsultaTabela("", Nothing)

            supVoltaCampo(mskCdProcesso)

            If glbItemSelect <> "" Then
                mskCdProcesso.Text = glbItemSelect
                ' Reset so a later lookup does not reuse this selection.
                glbItemSelect = VB6VariantMethods.Null6
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try

            ' Importa and Exporta both run sbbButtonBar_Grava, which picks the direction from the
            ' option buttons.
            Select Case parEvento

                Case "Seleciona"

                    cmdSeleciona_Click()

                Case "Importa"

                    sbbButtonBar_Grava()

                Case "Exporta"

                    sbbButtonBar_Grava()

            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        If txtNmArquivo.Text = "" Then
            supSMsgBox("Arquivo inválido!", vbExclamation + vbOKOnly)
            supVoltaCampo(txtNmArquivo)
            Exit Sub
        End If

        'Verifica se o arquivo não existe e se a op para importação está selecionada 
        glbRelatorioCancelado = False

        ' Dir6 returns an empty string when the file does not exist: that stops an import, while
        ' an export goes straight to processing.
        If VB6Methods.Dir6(txtNmArquivo.Text, FileAttribute.Normal) = "" Then
            If optImporta.Value = True Then
                supSMsgBox("Arquivo " & txtNmArquivo.Text & " inexistente!", vbExclamation + vbOKOnly)
                supVoltaCampo(txtNmArquivo)
                Exit Sub
            End If
            GoTo paraExecutaOSql
        End If

        'Verifica se já exista o arquivo e se a op para exportação está selecionada
        Dim resp As Integer
        If optExporta.Value = True Then
            ' An existing file is replaced for export only if the user confirms; it is deleted
            ' with errors ignored.
            resp = supFMsgBox("Arquivo " & txtNmArquivo.Text & " existente. Deseja recriar ?", vbYesNo + vbQuestion, 0)
            If resp = vbNo Then
                supVoltaCampo(txtNmArquivo)
                Exit Sub
            Else
                On Error Resume Next
                Kill(Trim(txtNmArquivo.Text))
                On Error GoTo 0
            End If
        End If

        'Rotinas de tratamento, de acordo com o tipo de processo: Importação ou Exportação
paraExecutaOSql:

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'Rotina para capturar qual o maior código de pessoa para inserir na entidade Pessoa
        'em casos de importações de funcionário
        '===============================================================================
        locMaiorCdPessoa = 0
        ' Reads the highest cdPessoa; an empty Pessoa table yields null, which becomes 0.
        locSQL = "Select Max(cdPessoa) as MaiorCodigo from Pessoa"
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_SNAPSHOT, glbPlataforma) Then
            ' If the query fails, reading is skipped and locMaiorCdPessoa stays 0.
            GoTo finalmesmogamacao
        End If

        If Not glbSnapShot.EOF Then
            locMaiorCdPessoa = If(IsNull(glbSnapShot("MaiorCodigo").Value), 0, glbSnapShot("MaiorCodigo").Value)
        End If
        glbSnapShot.Close()

finalmesmogamacao:

        ' Reserves a file number; on import it is not opened here, but paraFinaliza still records
        ' and closes it.
        locArquivo = VB6FileMethods.FreeFile6(0)

        If optImporta.Value = True Then
            pnlAviso.Caption = "Aguarde...Processo de Importação"
            pnlAviso.Visible = True
            cmdCancelaProcesso.Visible = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Import stages run in this fixed order, and the cancel flag is tested after each,
            ' jumping to paraFinaliza.
            AtualizaTemporaria()
            AtualizaDePara()
            CriaTabelaWork()
            If glbRelatorioCancelado = True Then GoTo paraFinaliza
            ImportaWork()
            If glbRelatorioCancelado = True Then GoTo paraFinaliza
            Importacao()
            If glbRelatorioCancelado = True Then GoTo paraFinaliza

            ' The binary stage runs only when locTemArquivoBinario is non-zero.
            If locTemArquivoBinario <> 0 Then
                ImportaBinario()
            End If

            If glbRelatorioCancelado = True Then GoTo paraFinaliza

            pnlAviso.Visible = False
            cmdCancelaProcesso.Visible = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            If Not glbRelatorioCancelado Then
                supSMsgBox("Término da Importação", vbInformation)
            End If
        Else
            ' The temporary table is emptied before exporting; if that fails the routine exits
            ' before any file is opened.
            glbSQL = "Delete from " & locTabelaTemp
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDatabaseWork, glbDataBaseWorkODBC, TIPO_DYNASET, glbPlataforma) Then
                Exit Sub
            End If

            VB6FileMethods.FileOpen6(locArquivo, txtNmArquivo.Text, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            ' Taken after the text file is opened, so the binary file gets a different number.
            locArquivoBinario = VB6FileMethods.FreeFile6(0)
            VB6FileMethods.FileOpen6(locArquivoBinario, locNomeArquivoBinario, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)

            pnlAviso.Caption = "Aguarde...Processo de Exportação" : pnlAviso.Visible = True
            cmdCancelaProcesso.Visible = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Cleared before Exportacao; if it is still 0 afterwards, the binary file is deleted
            ' in paraFinaliza.
            locTemArquivoBinario = 0
            Exportacao()
            pnlAviso.Visible = False
            cmdCancelaProcesso.Visible = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If

paraFinaliza:

        ' Each file number's name is stored in glbTabela and glbMaxTabela updated before the file
        ' is closed.
        glbTabela(locArquivo) = txtNmArquivo.Text : glbMaxTabela = locArquivo
        VB6FileMethods.FileClose6(locArquivo)
        glbTabela(locArquivoBinario) = locNomeArquivoBinario : glbMaxTabela = locArquivoBinario
        VB6FileMethods.FileClose6(locArquivoBinario)
        On Error Resume Next
        ' Deletion errors are ignored, so a binary file that does not exist does not interrupt the
        ' cleanup.
        If locTemArquivoBinario = 0 Then Kill(locNomeArquivoBinario)
        On Error GoTo 0
        ' A cancelled export deletes both output files; a cancelled import only shows the message.
        If glbRelatorioCancelado Then
            If optExporta.Value = True Then
                On Error Resume Next
                Kill(txtNmArquivo.Text)
                Kill(locNomeArquivoBinario)
                On Error GoTo 0
            End If
            supSMsgBox("Processo cancelado!", vbExclamation + vbOKOnly)
        End If
        pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' Every path reaching this label ends with the form cleared.
        supLimpaForm(Me)
    End Sub


    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try

            mskCdProcesso.Text = ""
            lbldsProcesso.Caption = ""
            txtNmArquivo.Text = ""
            ' Resets the array to the same empty state that CarregaTela starts from.
            ReDim ArrayDePara(0)
            trgEstrangeira.Rows = 0
            trgEstrangeira.Refresh(0)
            cboEstrangeira.Clear()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Private Sub cmdSeleciona_Click()

        Try

            ' "S"/"N" flags configure which options the employee selection screen shows before it
            ' opens.
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            frmSeleciona.Show(dadosSelecaoFuncionario)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
