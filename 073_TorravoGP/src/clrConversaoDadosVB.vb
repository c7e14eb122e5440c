' Runs a data-conversion screen that imports files from a company folder into the database. The
' two date-button handlers fill shared global lookup settings, call supConsultaTabela and copy
' glbItemSelect back into a month/year field. cmdExecuta_Click checks the selected options, the
' folder and the installation settings, then runs each selected conversion routine in a fixed
' order and unticks its box afterwards. A common finishing block moves the stored NBCASP date
' forward and may generate header records; a separate error block restores the screen.
' zzzLimpaForm resets fields and sub-options.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary

Partial Public Class clrConversaoDados
    Inherits SULibrary.SUControlador

    Private Sub cmdConsultaAusencia_Click()
        Try
            ' In the desktop environment the panel takes the same width and left edge as
            ' frmOpcoes, so it lines up over the options frame.
            frmTabelasEspec.Visible = True
            If supAmbienteDesktop() Then
                frmTabelasEspec.Width = frmOpcoes.Width
                frmTabelasEspec.Left = frmOpcoes.Left
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Sub mskDataAte_ButtonClick()
        ' The lookup is driven entirely by globals: every glb value below must be set before
        ' supConsultaTabela, and the chosen value comes back in glbItemSelect. glbCampo,
        ' glbNomeColunas and glbTamanhoColunas list four entries in the same order, so width 12
        ' belongs to Data and width 10 to Sequência.
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbTituloConsulta = "Data de Competência"
            glbNomeTabela = "HabilitacaoCalculo"
            glbCampo = "@[dtCompetencia] [tpCalculo] [sqHabilitacao] [inSituacao]"
            glbNomeColunas = "[Data] [Tipo] [Sequência] [Situação]"
            glbTamanhoColunas = "12 8 10 8"
            glbRetorno = "dtCompetencia"
            glbSQL = "Select * from HabilitacaoCalculo Order By dtCompetencia DESC"
            glbNomeDatabase = ""
            ' glbNomeDatabase is left empty and the connection string is taken from
            ' glbDatabaseEmpresaODBC.
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)
            ' A selected competence is shown as month/year, so a March 2021 date becomes
            ' "03/2021". Focus then returns to the field and TAB moves on. With no selection,
            ' focus returns, the cursor is reset and the handler ends.
            If glbItemSelect <> "" Then
                mskDataAte.Text = VB6Methods.Format6(glbItemSelect, "mm/yyyy", 0, 0)
                supVoltaCampo(mskDataAte)
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskDataAte)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Sub mskDataDe_ButtonClick()
        ' This is the same lookup as mskDataAte_ButtonClick but writes into mskDataDe; if the
        ' query or columns change, both handlers need the same change.
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbTituloConsulta = "Data de Competência"
            glbNomeTabela = "HabilitacaoCalculo"
            glbCampo = "@[dtCompetencia] [tpCalculo] [sqHabilitacao] [inSituacao]"
            glbNomeColunas = "[Data] [Tipo] [Sequência] [Situação]"
            glbTamanhoColunas = "12 8 10 8"
            glbRetorno = "dtCompetencia"
            glbSQL = "Select * from HabilitacaoCalculo Order By dtCompetencia DESC"
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskDataDe.Text = VB6Methods.Format6(glbItemSelect, "mm/yyyy", 0, 0)
                supVoltaCampo(mskDataDe)
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskDataDe)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Private Sub cmdExecuta_Click()
        '**************************************************************************************************
        '---> Objetivo : Utilizar a Open File para atualizar dados no SQL Server
        '**************************************************************************************************

        Dim loc_rsFichaFinanceira As VBLibrary.DAORecordset

        ' Any error from closing file numbers 1 to 5 is ignored. This frees numbers that a
        ' previous run may have left open, because the code below opens file number 1 again.
        On Error Resume Next
        VB6FileMethods.FileClose6(1)
        VB6FileMethods.FileClose6(2)
        VB6FileMethods.FileClose6(3)
        VB6FileMethods.FileClose6(4)
        VB6FileMethods.FileClose6(5)
        On Error GoTo 0

        ' The finishing block compares these two dates, so both must start empty on each run.
        locdtNBCASP = ""
        locdtCompetencia_Maior = ""

        ' The same clsHistorico instance is used later to write the NBCASP and block dates.
        glfHistorico = New clsHistorico
        locdtNBCASP = glfHistorico.NBCASPData_Leitura

        LocExcluiFuncionarios = False

        Dim i As Boolean

        If chkFichaf.Value = 1 Then
            ' Data De requires Data Até, but leaving both blank is accepted.
            If Trim(mskDataDe.Text) <> "" Then ' Tem que informar as 2
                If Trim(mskDataAte.Text) = "" Then
                    supSMsgBox("Falta informar a Data Até.", 48)
                    supVoltaCampo(mskDataAte)
                    Exit Sub
                End If
            End If
        End If

        If chkFichaf.Value = 1 Then
            ' Resume check: Sequenci.txt is read as fixed-length records sized to locRegistro.
            ' Errors are ignored in this section, so a missing file skips it.
            On Error Resume Next
            If FileLen(LocPathDataBase & "Sequenci.txt") > 0 Then
                VB6FileMethods.FileOpen6(1, LocPathDataBase & "Sequenci.txt", OpenMode.Random, OpenAccess.Default, OpenShare.Default, VB6Methods.Len6(locRegistro.Value))
                VB6FileMethods.FileGet6(1, locRegistro, 3, False, False)
                ' Only a numeric 15-character prefix of record 3 changes locNroRegistro. For
                ' example, "000000000001250" gives 1250, which then appears in the resume
                ' question.
                If VB6Methods.IsNumeric6(Mid(locRegistro.Value, 1, 15)) Then
                    locNroRegistro = Val(Mid(locRegistro.Value, 1, 15))
                End If
                If locNroRegistro > 0 Then
                    ' Answering No restarts from zero. Answering Yes requires that the dates
                    ' stored in records 1 and 2 (characters 11 to 17, such as "03/2021") exactly
                    ' match Data De and Data Até; otherwise the run goes straight to the finishing
                    ' block.
                    If supFMsgBox("Deseja continuar a conversão da ficha financeira a partir do registro " & locNroRegistro & " ?", 36, 0) = vbNo Then
                        locNroRegistro = 0
                    Else
                        VB6FileMethods.FileGet6(1, locRegistro, 1, False, False)
                        If Mid(locRegistro.Value, 11, 7) <> mskDataDe.Text Then
                            supSMsgBox("Data De deve ser " & Mid(locRegistro.Value, 11, 7) & ".", 16)
                            VB6FileMethods.FileClose6(1)
                            GoTo Labelcmdexecuta_ClickError
                        End If

                        VB6FileMethods.FileGet6(1, locRegistro, 2, False, False)
                        If Mid(locRegistro.Value, 11, 7) <> mskDataAte.Text Then
                            supSMsgBox("Data Até deve ser " & Mid(locRegistro.Value, 11, 7) & ".", 16)
                            VB6FileMethods.FileClose6(1)
                            GoTo Labelcmdexecuta_ClickError
                        End If

                    End If
                End If
                VB6FileMethods.FileClose6(1)
            End If
            On Error GoTo 0
        End If
        ' From here on, untrapped errors go to the block that re-enables the screen.
        On Error GoTo Labelcmdexecuta_ClickOpenError
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' Options, frames and the Executa/Limpa buttons stay locked while the conversion runs and
        ' are unlocked again in both ending blocks.
        frmOpcoes.Enabled = False
        Frame3D2.Enabled = False

        sbbButtonBar.Buttons("Executa").Enabled = False
        sbbButtonBar.Buttons("Limpa").Enabled = False

        txtSequencia.Clear()
        LocCancela = False
        ' The start time is kept as a number in locInicio and shown as, for example, "Início
        ' 14:05:09".
        locInicio = VB6Support.DateToDouble6(TimeOfDay)
        lblMsg.Caption = "Início " & VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)
        pnlMsg.Visible = False

        ' Official tables run alone and skip every folder-based conversion below.
        If chkTabOfic.Value = 1 Then
            ConVersaoTabelasOficiais()
            chkTabOfic.Value = 0
        Else
            ' The folder's last three characters must be numeric and equal glbCdEmpresa. A folder
            ' ending in "001" passes for company "001"; one ending in "002" or "abc" stops the
            ' run.
            If Not VB6Methods.IsNumeric6(Right(dirArquivo.List(dirArquivo.ListIndex), 3)) Then
                supSMsgBox("Diretório selecionado deverá ser numérico ou empresa.", 16)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If glbCdEmpresa <> Right(dirArquivo.List(dirArquivo.ListIndex), 3) Then
                supSMsgBox("Empresa selecionada diferente do diretório dos arquivos.", 16)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            On Error GoTo 0
            ' Every line of param2.fpg must carry locVersao at columns 204 to 206. Column 176 is
            ' stored in Locin4Nivel on each pass, so the last line's value remains.
            locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) & "\param2.fpg"
            If VB6Methods.Dir6(locArquivotxt, FileAttribute.Normal) <> "" Then
                VB6FileMethods.FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
                If FileLen(locArquivotxt) > 0 Then
                    Do While Not VB6FileMethods.EOF6(1)
                        locLinha = VB6FileMethods.FileLineInput6(1)

                        If Mid(locLinha, 204, 3) <> locVersao Then
                            supSMsgBox("Versão do Arquivo param2.fpg (" & Mid(locLinha, 204, 3) & ") diferente do gpco.exe (014)" & Chr(13) & ". Atualize o FPM925C e Gpco.exe.", 16)
                            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            VB6FileMethods.FileClose6(1)
                            GoTo Labelcmdexecuta_ClickError
                        End If
                        Locin4Nivel.Value = Trim(Mid(locLinha, 176, 1))
                    Loop
                End If
                VB6FileMethods.FileClose6(1)
            Else
                ' When param2.fpg is missing and the parameters option is ticked, the open is
                ' attempted under the error handler. The resulting file-not-found error is
                ' reported there with this path.
                If chkParam.Value = 1 Then
                    On Error GoTo Labelcmdexecuta_ClickOpenError
                    VB6FileMethods.FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
                End If
            End If

            ' The person option only works together with the employee option. Ticking employees
            ' without person data needs confirmation, and No ends the run.
            If chkCadfp.Value = 0 And chkPessoa.Value = 1 Then
                supSMsgBox("Esta opção só é utilizada na Opção do Cadastro de Funcionários.", 48)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                supVoltaCampo(chkCadfp)
                Exit Sub
            End If

            If chkCadfp.Value = 1 And chkPessoa.Value = 0 Then
                If supFMsgBox("Esta opção não atualiza Dados da Pessoa, só atualiza Cadastro de Funcionários. Confirma?", 36, 0) = vbNo Then
                    Exit Sub
                End If
            End If
            On Error GoTo Labelcmdexecuta_ClickOpenError
            ' Check-digit settings come from the first InstalacaoGeral row. A module of 0 is
            ' treated as 11, modules 10 and 11 are kept, and any other value stops the run.
            LocCalcDig = 0
            glbSQL = "Select * from InstalacaoGeral"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supOpenDatabase, glbPlataforma) Then Exit Sub
            LocCalcDig = CShort(glbSnapShot("InModuloCalculoDigito").Value)
            locPesos = CDbl(glbSnapShot("nrPesosCalculoDigito").Value)
            locInDVResto = CShort(glbSnapShot("inDVResto").Value)
            glbSnapShot.Close()
            If LocCalcDig = 0 Then
                LocCalcDig = 11
            ElseIf LocCalcDig = 10 Or LocCalcDig = 11 Then
            Else
                supSMsgBox("Verifique a Instalação Geral do Módulo de Cálculo do Dígito.", 48)
                Exit Sub
            End If
            ' Routines run in this fixed order, and each checkbox is cleared after its routine so
            ' a second Executa does not repeat finished steps. The generic-tables step also clears
            ' all of its sub-option boxes.
            If chkParam.Value = 1 Then
                ConversaoParametros()
                chkParam.Value = 0
            End If
            If chkTabGener.Value = 1 Then
                ConversaoTabelasGenericas()
                chkCBOCargo.Value = 0
                chkEstadoCivil.Value = 0
                chkGrauDependencia.Value = 0
                chkGrauInstrucao.Value = 0
                chkGrupoCBOCargo.Value = 0
                chkIndicadorEconomico.Value = 0
                chkNacionalidade.Value = 0
                chkPais.Value = 0
                chkVinculoRais.Value = 0
                chkTabGener.Value = 0
            End If
            If chkLotacao.Value = 1 Then
                ' Any existing row in Funcionario triggers a confirmation, because the message
                ' requires importing all employees. No skips to the finishing block.
                glbSQL = "Select top 1 * from Funcionario"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supOpenDatabase, glbPlataforma) Then Exit Sub
                If Not glbSnapShot.EOF Then
                    If supFMsgBox("Existem funcionários já cadastrados. Importar as lotações requer a importação de <Todos> os funcionários, devido à vinculação dos locais. Confirma? ", 36, 0) = vbNo Then
                        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        glbSnapShot.Close()
                        GoTo Labelcmdexecuta_ClickError
                    End If
                End If
                glbSnapShot.Close()
                ' .. precisa para conversao do bairro no Endereço no pessoaendereco
                ConverteMunicipio()

                ' Lotação is converted after municipalities and before branches.
                ConverteLotacao()
                ConverteFilial()
                chkLotacao.Value = 0
            End If
            If chkTabelas.Value = 1 Then
                ' Municipalities are converted first only when unions or banks are among the
                ' specific tables.
                If chkSindicato.Value = 1 Or chkBanco.Value = 1 Then
                    ConverteMunicipio()
                End If
                ConverteTabelasEspecificas()
                chkTabelas.Value = 0
                chkSindicato.Value = 0
                chkHorario.Value = 0
                chkCargo.Value = 0
                chkBanco.Value = 0
                chkFaixaSlr.Value = 0
                chkFuncaoCargo.Value = 0
                chkVinculoEmpresa.Value = 0
                ChkProcessoAdmJud.Value = 0
                chkFundoPrev.Value = 0
            End If

            If chkCadfp.Value = 1 Then
                ' With person data, states and then municipalities are converted before banks and
                ' employees.
                If chkPessoa.Value = 1 Then
                    ConverteUF()
                    ConverteMunicipio()
                End If
                ConverteBanco()
                ConversaoFuncionario()
                chkCadfp.Value = 0
                chkPessoa.Value = 0
            End If

            If chkSalFamilia.Value = 1 Then
                ConversaoDependente()
                chkSalFamilia.Value = 0
            End If

            If chkEscala.Value = 1 Then
                ConversaoEscala()
                chkEscala.Value = 0
            End If
            If chkAfastamento.Value = 1 Then
                ConversaoAfastamento()
                chkAfastamento.Value = 0
                lblMsg.Caption = ""
            End If
            If chkValeTransporte.Value = 1 Then
                ConversaoValeTransporte()
                chkValeTransporte.Value = 0
                lblMsg.Caption = ""
            End If

            If chkVerbas.Value = 1 Then
                ' The path of tab2.fpg is placed in Form.Tag before frmConversaoVerbas is shown.
                ' Because the form is modal, the code below waits until it closes.
                Me.Form.Tag = dirArquivo.List(dirArquivo.ListIndex) & "\tab2.fpg"
                ConverteForms.frmConversaoVerbas.Show(VBRUN.FormShowConstants.Modal, Nothing)
                chkVerbas.Value = 0
            End If

            If chkCadVerbasFixas.Value = 1 Then
                ConversaoVerbasFixas()
                chkCadVerbasFixas.Value = 0
            End If
            If chkMovVar.Value = 1 Then
                ConversaoMovimentoVariavel()
                chkMovVar.Value = 0
            End If
            If chkHistorico.Value = 1 Then
                GeraHistoricos()
                chkHistorico.Value = 0
            End If

            If chkRecfr.Value = 1 Then
                ConversaoFerias()
                chkRecfr.Value = 0
            End If
            If chk13Slr.Value = 1 Then
                Converte13Slr()
                chk13Slr.Value = 0
                lblMsg.Caption = ""
            End If
            If chkFichaf.Value = 1 Then
                ' The hourglass is set again around the financial-record conversion and reset
                ' right after it.
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                ConversaoFichaFinanceira()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                chkFichaf.Value = 0
                lblMsg.Caption = ""
            End If
            If chkTabOfic.Value = 1 Then
                ConVersaoTabelasOficiais()
                chkTabOfic.Value = 0
            End If

            If chkFgts.Value = 1 Then
                ConVersaoFgts()
                chkFgts.Value = 0
                lblMsg.Caption = ""
            End If

            ' Each sub-option runs its routine, is unticked and clears lblMsg. chkOutrasTabelas is
            ' unticked midway, but the remaining sub-options below still run in the same block.
            If chkOutrasTabelas.Value = 1 Then
                If chkAfastamentosOutros.Value = 1 Then
                    ConverteAfastamentosOutros()
                    chkAfastamentosOutros.Value = 0
                    lblMsg.Caption = ""
                End If
                If chkFaltasOutros.Value = 1 Then
                    ConverteFaltasOutros()
                    chkFaltasOutros.Value = 0
                    lblMsg.Caption = ""
                End If
                If chkHistoricoFuncionario.Value = 1 Then
                    ConverteHistoricoFuncionario()
                    chkHistoricoFuncionario.Value = 0
                    lblMsg.Caption = ""
                End If
                If chkEvento.Value = 1 Then
                    ConverteEventoFuncionario()
                    lblMsg.Caption = ""
                    chkEvento.Value = 0
                End If

                If chkTempoServico.Value = 1 Then
                    ConverteTempoServico()
                    chkTempoServico.Value = 0
                    lblMsg.Caption = ""
                End If

                chkOutrasTabelas.Value = 0

                ' chkFundoPrev is also cleared by the specific-tables step above, so when
                ' chkTabelas was ticked, ConverteFundoPrev does not run here.
                If chkFundoPrev.Value = 1 Then
                    ConverteFundoPrev()

                    chkFundoPrev.Value = 0
                    lblMsg.Caption = ""
                End If
                If chkVerbasFormadoras.Value = 1 Then
                    ConverteVerbasFormadoras()
                    chkVerbasFormadoras.Value = 0
                    lblMsg.Caption = ""
                End If

                If chkFuncionarioEstagio.Value = 1 Then
                    ' Municipalities are converted before internship records.
                    ConverteMunicipio()
                    ConverteFuncionarioEstagio()
                    chkFuncionarioEstagio.Value = 0
                    lblMsg.Caption = ""
                End If

                If ChkProcessoInsecaoIrrfInss.Value = 1 Then
                    ConverteHistoricoFuncionarioProcesso()
                    ChkProcessoInsecaoIrrfInss.Value = 0
                    lblMsg.Caption = ""
                End If
            End If
        End If

' Both a finished run and a declined confirmation end here. The dates are compared as YYYYMMDD
' strings, so text order matches date order. For example, 20200501 ≤ 20200601 means a NBCASP date
' of 01/05/2020 and a latest competence of 01/06/2020 write 01/07/2020.
Labelcmdexecuta_ClickError:
        ' verificando se o controle do histórico do NBCA está ok
        If VB6Methods.Format6(locdtNBCASP, "YYYYMMDD", 0, 0) <= VB6Methods.Format6(locdtCompetencia_Maior, "YYYYMMDD", 0, 0) Then

            locdtCompetencia_Maior = VB6VariantMethods.DateAdd6("M", 1, VB6Methods.Format6(locdtCompetencia_Maior, "dd/mm/yyyy", 0, 0))  ' acrescenta mais 1

            ' The new date is written both as the NBCASP date and as the block date, and a failed
            ' write ends the handler.
            If glfHistorico.NBCASPData_Grava(locdtCompetencia_Maior) = False Then
                Exit Sub
            End If
            If glfHistorico.DataBloqueio_Grava(locdtCompetencia_Maior) = False Then
                Exit Sub
            End If
        End If
        ' The query looks for the most recent competence with calculation type 9, situation 'E',
        ' filter 'T', a generated record and a calculation date before the advanced competence,
        ' inserted as a #mm/dd/yyyy# literal. i starts True, so when no such row exists the header
        ' routines run without asking.
        If VB6Methods.IsDate6(locdtCompetencia_Maior) Then
            i = True
            locSQL = " Select top 1 FF.*"
            locSQL &= " from habilitacaocalculo  HC"
            locSQL &= " INNER JOIN FICHAFINANCEIRA FF on (FF.dtCompetencia = HC.dtCompetencia  and FF.tpCalculo = HC.tpCalculo)"
            locSQL &= " where HC.tpcalculo = 9 and hc.insituacao = 'E' and hc.inopcaofiltragem = 'T'"
            locSQL &= " and FF.inGerado = 'S'"
            locSQL &= " and HC.DTCALCULO < #" & VB6Methods.Format6(locdtCompetencia_Maior, "mm/dd/yyyy", 0, 0) & "#"
            locSQL &= " order by hc.dtcompetencia desc"
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supOpenDatabase, glbPlataforma, loc_rsFichaFinanceira) Then Exit Sub

            If Not loc_rsFichaFinanceira.EOF Then
                If supFMsgBox("Você está efetuando a importação em uma base de dados que já possui cálculos de folha de pagamento pelo sistema GP." & ChrW(13) & ChrW(10) &
                     "Deseja gerar as fichas financeiras header agora?", vbYesNo, vbYes) = vbNo Then
                    i = False
                    supSMsgBox("Selecionada a opção Não, será necessário posteriormente clicar no botão 'Recria Histórico de Informações do Empregado' para que os dados sejam corretamente gerados.", vbInformation)
                End If
            End If

            ' The three header routines run in this order and only when the user did not answer
            ' No.
            If i = True Then
                FichaFinanceiraHeader_143169_179734_Gera()
                VI_FFH_186833()
                VI_FFH_Verifica()
            End If

        End If
        ' The screen is unlocked after FiltroResultadoDeleta, and chkRecfr is unticked again
        ' before leaving.
        FiltroResultadoDeleta(0, 0, 0)
        frmOpcoes.Enabled = True
        Frame3D2.Enabled = True
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        sbbButtonBar.Buttons("Executa").Enabled = True
        sbbButtonBar.Buttons("Limpa").Enabled = True
        chkRecfr.Value = 0

        Exit Sub

' Error block: the screen is unlocked first. Error 53 (or no error number) is reported as
' locArquivotxt not found, then the form is cleared and the handler ends. Error 14 shows a
' file-format message and continues.
Labelcmdexecuta_ClickOpenError:

        frmOpcoes.Enabled = True
        Frame3D2.Enabled = True
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        sbbButtonBar.Buttons("Executa").Enabled = True
        sbbButtonBar.Buttons("Limpa").Enabled = True

        lblMsg.Caption = ""

        If Err.Number = 53 Or Err.Number = 0 Then
            VB6Methods.MsgBox6("Arquivo " & locArquivotxt & " não encontrado.", MsgBoxStyle.Critical, Nothing)
            zzzLimpaForm()
            Exit Sub
        ElseIf Err.Number = 14 Then
            VB6Methods.MsgBox6("Verifique o formato do Arquivo(Unix/Dos) = " & locArquivotxt & ".", MsgBoxStyle.Critical, Nothing)
        End If

        ' supVerificaErro decides the next step: 1 retries the failing statement, 2 clears the
        ' form through zzzLimpaForm, and any other value ends the handler.
        Select Case supVerificaErro(Err)

            Case 1
                Resume

            Case 2

            Case Else 'Fim
                Exit Sub
        End Select

        zzzLimpaForm()

    End Sub
    ''' <summary>
    ''' Hides the message panel and both date fields, runs Limpa_Campos on the form, empties the
    ''' sequence list, resets LocCancela and unticks the listed table sub-options so the next run
    ''' starts from an empty selection.
    ''' </summary>
    Private Sub zzzLimpaForm()
        pnlMsg.Visible = False
        lblMensagem.Caption = ""
        mskDataDe.Visible = False
        mskDataAte.Visible = False
        Call Limpa_Campos(Me.Form)
        txtSequencia.Clear()
        lblMsg.Caption = ""
        LocCancela = False
        chkCBOCargo.Value = 0
        chkEstadoCivil.Value = 0
        chkGrauDependencia.Value = 0
        chkGrauInstrucao.Value = 0
        chkGrupoCBOCargo.Value = 0
        chkIndicadorEconomico.Value = 0
        chkNacionalidade.Value = 0
        chkPais.Value = 0
        chkVinculoRais.Value = 0
        chkSindicato.Value = 0
        chkHorario.Value = 0
        chkCargo.Value = 0
        chkBanco.Value = 0
        chkFaixaSlr.Value = 0
        chkVinculoEmpresa.Value = 0
        ChkProcessoAdmJud.Value = 0
    End Sub

End Class
