' Handles the screen logic for producing fixed-width text exports from the SelleBexSiapc tables.
' Each check box picks an output file, and its Leave handler builds the full path in txtNMArquivo,
' while the code fields are defaulted, looked up and validated as focus moves. GeraCadastro_1
' reads the SelleBexSiapcCadastro rows for the code in mskCdcadastro and writes them to file
' number 1. GeraVerbas_4 picks a layout routine by the competence year. Progress and cancellation
' go through class-level state: lblPnlAviso shows the count, and locCancela, set by
' cmdCancelaProcesso_Click, is checked on each loop pass after DoEvents6 lets that click run.
Imports GP.Dominio
Imports VB = Microsoft.VisualBasic
Imports SU = SULibrary.modSULIB
Imports SUSQL = SULibrary.modSUSQL
Imports GP.Comum
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrSELLEBEXSiapcGera
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Control references used by the handlers below; mskCdcadastro supplies the cdCadastro filter
    ''' for GeraCadastro_1, and the check boxes decide which output file name goes into
    ''' txtNMArquivo.
    ''' </summary>
    Public WithEvents mskCdcadastro As SUControls.ISUMask
    Public WithEvents cboSetorGoverno As SUControls.ISUComboBox
    Public WithEvents chkCadastro_1 As SUControls.ISUCheckBox
    Public WithEvents chkFuncionario_3 As SUControls.ISUCheckBox
    Public WithEvents chkFolha_2 As SUControls.ISUCheckBox
    Public WithEvents chkAtualiza As SUControls.ISUCheckBox
    Public WithEvents optNovas As SUControls.ISUOptionButton
    Public WithEvents chkVerbas_4 As SUControls.ISUCheckBox
    Public WithEvents cmdCancelaProcesso As SUControls.ISUCommandButton
    Public WithEvents mskcdRemessa As SUControls.ISUMask

#Region "Processamento"
    ''' <summary>
    ''' Returns -1 when the recordset opened and the loop ran without being cancelled, otherwise 0.
    ''' The output file opened by AbreArquivo is written as file number 1 and closed here after the
    ''' loop.
    ''' </summary>
    Private Function GeraCadastro_1() As Short

        SU.supAtualizaStatus(Me, lblPnlAviso, 1, glbComponenteStatus, 1)
        lblPnlAviso.Text = "Aguarde... Gerando Cadastro."

        GeraCadastro_1 = 0

        'Pega o arquivo
        locTxtNomeArq = "CADASTRO.TXT"
        Call AbreArquivo(locTxtNomeArq)

        ' Counters and key are reset so a second run on the same screen starts numbering from 1
        ' again.
        locTotalReg = 0
        locRegProcesso = 0
        locSegSelecionado = 0

        locchave = ""

        lblPnlAviso.Text = "Aguarde... Selecionando."

        ' Val turns the mask text into a number, so an empty or non-numeric code becomes 0 instead
        ' of breaking the SQL.
        If supCreateRecordset("Select * " & _
                " FROM SelleBexSiapcCadastro" & _
                " WHERE cdCadastro = " & Val(mskCdcadastro.Text), 0, _
                glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, _
                TipoRecordset.OpenDynaset, _
                glbPlataforma, _
                snpProcesso) Then

            ' Stops at the end of the rows or as soon as locCancela is no longer 0, which happens
            ' when the cancel button is confirmed.
            Do While Not snpProcesso.EOF And locCancela = 0

                ' Lets pending UI events run, including cmdCancelaProcesso_Click, so a cancel
                ' request can change locCancela during the loop.
                DoEvents6()

                locTotalReg = locTotalReg + 1

                ' RecordCount is the total shown to the user; the count only reaches it as the
                ' rows are walked.
                lblPnlAviso.Text = "Aguarde...Gerando Cadastro " & locTotalReg & " de " & snpProcesso.RecordCount

                FilePrintLine6(1, locCabecalho)

                ' The sequence number is zero-padded to 10 digits, e.g. the third row gives
                ' "0000000003". The dtDe and dtAte dates and the current date follow as ddmmyyyy,
                ' then the CNPJ padded to 14 digits.
                locRegistro = Format6(Format6(locTotalReg, "0000000000", 0, 0), "@@@@@@@@@@", 0, 0) & _
                    Format6(dadosSelecaoFuncionario.dtDe, "ddmmyyyy", 0, 0) & _
                    Format6(dadosSelecaoFuncionario.dtAte, "ddmmyyyy", 0, 0) & _
                    Format6(Now, "ddmmyyyy", 0, 0) & _
                    Format6(Format6(snpProcesso("nrCNPJ").Value, "00000000000000", 0, 0), "@@@@@@@@@@@@@@", 0, 0)

                ' Each text field follows the same steps: it goes through funTiraAcentuacao, is
                ' cut to 30 characters, trimmed and upper-cased, then right-padded with spaces. A
                ' 13-character name therefore gets 17 spaces and fills exactly 30 columns.
                locNome = funTiraAcentuacao(snpProcesso("nmEntidade").Value)
                locNome = UCase(Trim(Left(locNome, 30)))
                locRegistro = locRegistro & locNome & Space(30 - Len6(Mid(locNome, 1, 30)))

                locNome = funTiraAcentuacao(snpProcesso("nmTitular").Value)
                locNome = UCase(Trim(Left(locNome, 30)))
                locRegistro = locRegistro & locNome & Space(30 - Len6(Mid(locNome, 1, 30)))

                locNome = funTiraAcentuacao(snpProcesso("nmCargoTitular").Value)
                locNome = UCase(Trim(Left(locNome, 30)))
                locRegistro = locRegistro & locNome & Space(30 - Len6(Mid(locNome, 1, 30)))

                locNome = funTiraAcentuacao(snpProcesso("nmRespEpoca").Value)
                locNome = UCase(Trim(Left(locNome, 30)))
                locRegistro = locRegistro & locNome & Space(30 - Len6(Mid(locNome, 1, 30)))

                locNome = funTiraAcentuacao(snpProcesso("nmCargoRespEpoca").Value)
                locNome = UCase(Trim(Left(locNome, 30)))
                locRegistro = locRegistro & locNome & Space(30 - Len6(Mid(locNome, 1, 30)))

                locNome = funTiraAcentuacao(snpProcesso("nmPrestadora").Value)
                locNome = UCase(Trim(Left(locNome, 30)))
                locRegistro = locRegistro & locNome & Space(30 - Len6(Mid(locNome, 1, 30)))

                ' Phone and CRC fields use a 15-column width instead of 30, with the same
                ' cut-and-pad steps.
                locNome = funTiraAcentuacao(snpProcesso("nrTelefone").Value)
                locNome = UCase(Trim(Left(locNome, 15)))
                locRegistro = locRegistro & locNome & Space(15 - Len6(Mid(locNome, 1, 15)))

                locNome = funTiraAcentuacao(snpProcesso("nmRespPrestadora").Value)
                locNome = UCase(Trim(Left(locNome, 30)))
                locRegistro = locRegistro & locNome & Space(30 - Len6(Mid(locNome, 1, 30)))

                locNome = funTiraAcentuacao(snpProcesso("nmRespGeracao").Value)
                locNome = UCase(Trim(Left(locNome, 30)))
                locRegistro = locRegistro & locNome & Space(30 - Len6(Mid(locNome, 1, 30)))

                locNome = funTiraAcentuacao(snpProcesso("nmCargoGeracao").Value)
                locNome = UCase(Trim(Left(locNome, 30)))
                locRegistro = locRegistro & locNome & Space(30 - Len6(Mid(locNome, 1, 30)))

                locNome = funTiraAcentuacao(snpProcesso("nmContabilista").Value)
                locNome = UCase(Trim(Left(locNome, 30)))
                locRegistro = locRegistro & locNome & Space(30 - Len6(Mid(locNome, 1, 30)))

                locNome = funTiraAcentuacao(snpProcesso("nrCRC").Value)
                locNome = UCase(Trim(Left(locNome, 15)))
                locRegistro = locRegistro & locNome & Space(15 - Len6(Mid(locNome, 1, 15)))

                locNome = funTiraAcentuacao(snpProcesso("nmRespControle").Value)
                locNome = UCase(Trim(Left(locNome, 30)))
                locRegistro = locRegistro & locNome & Space(30 - Len6(Mid(locNome, 1, 30)))

                locNome = funTiraAcentuacao(snpProcesso("nmCargoControle").Value)
                locNome = UCase(Trim(Left(locNome, 30)))
                locRegistro = locRegistro & locNome & Space(30 - Len6(Mid(locNome, 1, 30)))

                locNome = funTiraAcentuacao(snpProcesso("dsObservacao").Value)
                locNome = UCase(Trim(Left(locNome, 30)))
                locRegistro = locRegistro & locNome & Space(30 - Len6(Mid(locNome, 1, 30)))

                ' TiraEnter is called on the assembled record before it is written.
                TiraEnter()

                'GRAVA REGISTRO
                FilePrintLine6(1, locRegistro)

                locRegProcesso += 1


                ' After each data line a FINALIZADOR line is written, carrying the current count
                ' in the same 10-digit form, e.g. "FINALIZADOR0000000003".
                locRegistro = "FINALIZADOR" _
                    & Format6(Format6(locTotalReg, "0000000000", 0, 0), "@@@@@@@@@@", 0, 0)

                FilePrintLine6(1, locRegistro)

                snpProcesso.MoveNext()

            Loop

            snpProcesso.Close()

            FileClose6(1)

            ' locCancela is 0 or -1, so Not gives -1 or 0. Only an uncancelled run sets the -1
            ' result.
            If Not locCancela Then
                GeraCadastro_1 = -1
            End If
        End If

    End Function

    ''' <summary>
    ''' On entry with nothing chosen, the combo is set to index 5, the sixth item, so the field
    ''' never starts empty.
    ''' </summary>
    Public Sub cboSetorGoverno_Enter()
        Try

            If cboSetorGoverno.ListIndex = -1 Then
                cboSetorGoverno.ListIndex = 5
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False, the Boolean default, when the competence is not a valid date. "01/" is put in
    ''' front of the month/year text to make a full date, so "03/2018" is tested as 01/03/2018.
    ''' </summary>
    Private Function GeraVerbas_4(ByVal parLocCriticas As clsCriticasRS) As Boolean

        If IsDate6("01/" & mskDtCompetenciaDe.FormattedText) Then

            ' Years after 2017 go to the 2018 layout, and 2017 or earlier go to the 2017 layout.
            ' Both receive the same criticism collector, form and selection data.
            If Year(CDate("01/" & mskDtCompetenciaDe.FormattedText)) > 2017 Then

                GeraVerbas_4 = GeraVerbas_4_2018(parLocCriticas, Me.Form, dadosSelecaoFuncionario)

            Else

                GeraVerbas_4 = GeraVerbas_4_2017(parLocCriticas, Me.Form, dadosSelecaoFuncionario)

            End If
        End If

    End Function

    Public Sub cboSetorGoverno_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            ' F2 is remapped to F4, the standard Windows key that opens a combo's drop-down list.
            If KeyCode = Keys.F2 Then
                SendKeys("{F4}", False)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks that a sector was chosen, then runs supCampoPreenchido on the cadastro code field;
    ''' its result is not used here.
    ''' </summary>
    Public Sub cboSetorGoverno_Leave()
        Try

            If Not supValidaCampo(cboSetorGoverno) Then
                Exit Sub
            End If

            supCampoPreenchido(mskCdcadastro)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' All four check-box Click handlers pass the same flag to ControleChksCalc: true when the
    ''' payroll or employee option is checked. Cadastro and Verbas do not change that flag.
    ''' </summary>
    Public Sub chkCadastro_1_Click()
        ControleChksCalc(chkFolha_2.Value = 1 Or chkFuncionario_3.Value = 1)
    End Sub

    Public Sub chkCadastro_1_Leave()

        If Not supValidaCampo(chkCadastro_1) Then
            Exit Sub
        End If

        ' Builds the output path from the directory and file name. The .TXT test adds the
        ' extension only when missing, so this constant name keeps its own. When no directory is
        ' set yet, the current directory is used, and a backslash is added only if the directory
        ' lacks one, e.g. "C:\Dados" gives "C:\Dados\CADASTRO.TXT".
        If chkCadastro_1.Value = 1 Then

            locTxtNomeArq = "CADASTRO.TXT"
            If InStr(1, locTxtNomeArq, ".TXT", vbTextCompare) <= 0 Then
                locTxtNomeArq = locTxtNomeArq & ".TXT"
            End If
            If LocNmDiretorio = "" Then LocNmDiretorio = CurDir6("")
            If Right(LocNmDiretorio, 1) = "\" Then
                txtNMArquivo.Text = LocNmDiretorio & Trim(locTxtNomeArq)
            Else
                txtNMArquivo.Text = LocNmDiretorio & "\" & Trim(locTxtNomeArq)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Only runs field validation; the check box's business rule is enforced on Leave instead.
    ''' </summary>
    Public Sub chkAtualiza_Click()
        Try

            If Not supValidaCampo(chkAtualiza) Then
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkAtualiza_Leave()
        Try

            If Not supValidaCampo(chkAtualiza) Then
                Exit Sub
            End If

            ' Refuses to have both New Occurrences and Update History chosen, and puts focus back
            ' on the check box so the user must change one of them.
            If optNovas.Value = True Then
                If chkAtualiza.Value = 1 Then
                    Call supSMsgBox("A opção Atualiza Histórico de Envio não é permitida junto com a opção Novas Ocorrências!", vbExclamation)
                    Call supVoltaCampo(chkAtualiza)
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkFolha_2_Click()
        ControleChksCalc(chkFolha_2.Value = 1 Or chkFuncionario_3.Value = 1)
    End Sub

    Public Sub chkFolha_2_Leave()

        If Not supValidaCampo(chkFolha_2) Then
            Exit Sub
        End If

        If chkFolha_2.Value = 1 Then

            ' Same path building as the cadastro option, with the payroll file name TCE_4810.TXT.
            locTxtNomeArq = "TCE_4810.TXT"
            If InStr(1, locTxtNomeArq, ".TXT", vbTextCompare) <= 0 Then
                locTxtNomeArq = locTxtNomeArq & ".TXT"
            End If
            If LocNmDiretorio = "" Then LocNmDiretorio = CurDir6("")
            If Right(LocNmDiretorio, 1) = "\" Then
                txtNMArquivo.Text = LocNmDiretorio & Trim(locTxtNomeArq)
            Else
                txtNMArquivo.Text = LocNmDiretorio & "\" & Trim(locTxtNomeArq)
            End If
        End If

    End Sub

    Public Sub chkFuncionario_3_Click()
        ControleChksCalc(chkFolha_2.Value = 1 Or chkFuncionario_3.Value = 1)
    End Sub

    Public Sub chkVerbas_4_Click()
        ControleChksCalc(chkFolha_2.Value = 1 Or chkFuncionario_3.Value = 1)
    End Sub

    Public Sub chkVerbas_4_Leave()

        If Not supValidaCampo(chkVerbas_4) Then
            Exit Sub
        End If

        If chkVerbas_4.Value = 1 Then
            ' Same path building, with the earnings file name TCE_4960.TXT.
            locTxtNomeArq = "TCE_4960.TXT"
            If InStr(1, locTxtNomeArq, ".TXT", vbTextCompare) <= 0 Then
                locTxtNomeArq = locTxtNomeArq & ".TXT"
            End If
            If LocNmDiretorio = "" Then LocNmDiretorio = CurDir6("")
            If Right(LocNmDiretorio, 1) = "\" Then
                txtNMArquivo.Text = LocNmDiretorio & Trim(locTxtNomeArq)
            Else
                txtNMArquivo.Text = LocNmDiretorio & "\" & Trim(locTxtNomeArq)
            End If
        End If

    End Sub

    Public Sub chkFuncionario_3_Leave()

        If Not supValidaCampo(chkFuncionario_3) Then
            Exit Sub
        End If

        If chkFuncionario_3.Value = 1 Then

            ' Same path building, with the employee file name TCE_4820.TXT.
            locTxtNomeArq = "TCE_4820.TXT"
            If InStr(1, locTxtNomeArq, ".TXT", vbTextCompare) <= 0 Then
                locTxtNomeArq = locTxtNomeArq & ".TXT"
            End If
            If LocNmDiretorio = "" Then LocNmDiretorio = CurDir6("")
            If Right(LocNmDiretorio, 1) = "\" Then
                txtNMArquivo.Text = LocNmDiretorio & Trim(locTxtNomeArq)
            Else
                txtNMArquivo.Text = LocNmDiretorio & "\" & Trim(locTxtNomeArq)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sets the flag read by the GeraCadastro_1 loop: -1 requests a stop, and answering No sets it
    ''' back to 0 so the run goes on.
    ''' </summary>
    Public Sub cmdCancelaProcesso_Click()
        Try

            If supFMsgBox("M0001 - Confirma o Cancelamento?", vbQuestion + vbYesNo, 0) = vbYes Then
                locCancela = -1
            Else
                locCancela = 0
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cmdCancelaProcesso_Leave()
        Try

            Call supValidaCampo(cmdCancelaProcesso)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskCdCadastro_ButtonClick()
        Try

            ' The glb* values below are the settings supConsultaTabela reads. The five fields,
            ' five widths and five headings line up by position, and glbRetorno names the column
            ' whose value comes back in glbItemSelect.
            DoEvents6()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Cadastro"
            glbNomeTabela = "SelleBexSiapcCadastro"
            glbCampo = "[cdcadastro][nmCadastro][dtInicio][dtFim][nmEntidade]"
            glbTamanhoColunas = "8 20 12 12 50"
            glbNomeColunas = "[Código][Nome][Início][Fim][Entidade]"
            glbRetorno = "cdCadastro"

            glbSQL = "SELECT * FROM SelleBexSiapcCadastro Order By nmcadastro "

            Call supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means no row was picked, and the field is left as it was.
            ' Otherwise, after supVoltaCampo, a TAB keystroke is queued so focus moves on from the
            ' field.
            If glbItemSelect <> "" Then

                mskCdCadastro.Text = glbItemSelect
                Call supVoltaCampo(mskCdCadastro)
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            ' Runs on success and on error, so the hourglass never stays on.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    Public Sub mskCdcadastro_Enter()
        Try

            ' Val of empty text is 0, so a blank field also gets the default code 1.
            If Val(mskCdcadastro.Text) = 0 Then
                mskCdcadastro.Text = "1"
            End If


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdCadastro_Leave()
        Try

            ' Stops early when the field fails validation or is empty, before any database lookup.
            If Not supValidaCampo(mskCdcadastro) Then Exit Sub

            If Not supCampoPreenchido(mskCdcadastro) Then Exit Sub

            ' An empty description means the code was not found in SelleBexSiapcCadastro.
            mskCdcadastro.Description = BuscaDescricao("SelleBexSiapcCadastro", mskCdcadastro.Text, "Cdcadastro", "nmCadastro", "")

            If Trim(mskCdcadastro.Description) = "" Then
                supSMsgBox("Cadastro inválido!", vbExclamation)
                supVoltaCampo(mskCdcadastro)
                Exit Sub
            Else

                'PREENCHE VARIAVEIS TCE
                glbSQL = "SELECT * FROM SelleBexSiapcCadastro"

                ' Opens snpCadastro over the whole table. Reaching EOF right away means the table
                ' has no rows, which is also reported as an invalid cadastro. A failed open just
                ' leaves the handler.
                If supCreateRecordset(glbSQL, 0, _
                        glbDataBaseEmpresa, _
                        glbDatabaseEmpresaODBC, _
                        TipoRecordset.OpenDynaset, _
                        glbPlataforma, _
                        snpCadastro) Then

                    If snpCadastro.EOF Then
                        supSMsgBox("Cadastro inválido!", vbExclamation)
                        supVoltaCampo(mskCdcadastro)
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If

            End If


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdRemessa_Enter()

        Try

            ' A blank or zero remittance number defaults to 1 on entry, like the cadastro code.
            If Val(mskcdRemessa.Text) = 0 Then
                mskcdRemessa.Text = "1"
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the remittance field, then runs supCampoPreenchido on it; the result is not
    ''' checked here.
    ''' </summary>
    Public Sub mskcdRemessa_Leave()
        Try

            If Not supValidaCampo(mskcdRemessa) Then
                Exit Sub
            End If

            supCampoPreenchido(mskcdRemessa)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only field validation; the conflict with Update History is checked in chkAtualiza_Leave.
    ''' </summary>
    Public Sub optNovas_Leave()
        Try

            Call supValidaCampo(optNovas)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

End Class
