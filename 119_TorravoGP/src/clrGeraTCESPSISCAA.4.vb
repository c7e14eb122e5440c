' Builds a fixed-layout text file from payroll data. sbbButtonBar_Grava checks the company's
' state, the installation and organogram parameters and the target path. It then reads the
' selected employees and writes records, through GravaArquivoSISCAA, for each employee with a
' yearly financial row, followed by responsible, complement and optional selection and contest
' records. sbbButtonBar_Limpa resets the form and counters, and cmdSeleciona_Click sets the
' selection filters and copies the chosen year back. The two padding helpers append fields to the
' shared LocRegistro buffer, and record routines print that buffer line by line.
Imports SULibrary

Partial Public Class clrGeraTCESPSISCAA
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Its "Gera" and "Seleciona" buttons are disabled while a generation runs and re-enabled at
    ''' SaiFuncionario, so a second run cannot start mid-loop.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    ''' <summary>
    ''' Shows the current stage caption, first "Selecionando" and then "Gerando Arquivo".
    ''' </summary>
    Public WithEvents pnlProcesso As SUControls.SUSSPanel
    ''' <summary>
    ''' Its FloodPercent advances by LocPcProgresso for each employee row processed.
    ''' </summary>
    Public WithEvents pnlProgresso As SUControls.SUSSPanel


    ''' <summary>
    ''' Runs a chain of checks and exits quietly or with a message at the first failure; only after
    ''' every check passes is the output path opened and the employee loop started.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim lrs As VBLibrary.DAORecordset

        ' The mask holds the year copied from the selection, so these two dates bound the whole
        ' competence year used in the FichaFinanceira BETWEEN filter inside the loop.
        locDtCompetencia = VBLibrary.VB6Methods.CDate6("01/" & mskdtCompetencia.FormattedText)
        locDtCompetenciaFinal = VBLibrary.VB6Methods.CDate6("12/31/" & mskdtCompetencia.FormattedText)
        ' Reset before each run; every trailing record step and the final keep-or-delete decision
        ' branch on this flag.
        locGerou = False
        ' Finds the state abbreviation of the company's branch, joining on both state code and
        ' country code because a state code alone is not unique across countries.
        glbSQL = "SELECT UnidadeFederacao.sgUF "
        glbSQL &= " FROM Empresa, Filial, UnidadeFederacao "
        glbSQL &= " where (Empresa.CdFilial = Filial.CdFilial) and (Filial.cdUF = UnidadeFederacao.cdUF) "
        glbSQL &= " AND (Filial.cdPais = UnidadeFederacao.cdPais) "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, lrs) Then
            Exit Sub
        End If
        ' With no matching row the recordset is closed and the sub ends with nothing generated and
        ' no message shown.
        If lrs.RecordCount = 0 Then
            lrs.Close()
        Else
            ' Kept in locUF for the record routines that run later.
            locUF.Value = lrs("sgUF").Value
            ' The installation parameter table must contain at least one row, otherwise the run
            ' stops with a parameter message.
            glbSQL = "SELECT * FROM TCSPSISInstalacao"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, lrs) Then
            ElseIf lrs.EOF Then
                supSMsgBox("Falta parametrização do SISCAA!", 48)
                lrs.Close()
                Exit Sub
            End If

            lrs.Close()
            ' Same rule for the lotação/organogram mapping table: an empty table stops the run.
            glbSQL = "SELECT * FROM TCSP_LOTACAOORGANOGRAMA"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, lrs) Then
            ElseIf lrs.EOF Then
                supSMsgBox("Falta parametrizar as informações em Lotação do Organograma!", 48)
                lrs.Close()
                Exit Sub
            End If
            lrs.Close()

            ' Takes the organogram of the newest mapping row (highest PKID) and requires it to
            ' equal the company's main organogram; no match returns EOF and stops the run.
            glbSQL = " SELECT CdOrganograma FROM EMPRESA  "
            glbSQL &= " WHERE CdOrganograma = ( "
            glbSQL &= "  SELECT TOP 1 CD_ORGANOGRAMA FROM TCSP_LOTACAOORGANOGRAMA ORDER BY PKID DESC) "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, lrs) Then
            ElseIf lrs.EOF Then
                supSMsgBox("Parametrização em Lotação do Organograma diferente do Organograma Principal da Empresa.", 48)
                lrs.Close()
                Exit Sub
            End If

            lrs.Close()

            Dim gera_processo_seletivo As Boolean = True

            ' Without the module 6 licence the run still proceeds, but record types 6 to 9 are
            ' skipped at the end.
            If supLeLicencaModulos(6, False) = False Then
                supSMsgBox("Para a geração dos Tipos de Registros 6, 7, 8 e 9 é necessário a Licença de Uso para o Módulo de Concurso Público.", 48)
                gera_processo_seletivo = False
            End If

            ' Case-insensitive search anywhere in the full path, so "c:\x\tcspsisc.txt" passes.
            If InStr(1, txtNMArquivoIntegracao.Text, ".TXT", CompareMethod.Text) <= 0 Then
                supSMsgBox("Extensão do arquivo difere de .TXT", 48)
                supVoltaCampo(Me.txtNMArquivoIntegracao)
            Else
                LocNmDiretorio = " "
                LocNmArquivo.Value = " "
                Dim impos As Short
                ' Scans positions from the end backwards; InStr from impos finds the first
                ' backslash at or after it, so the first hit is the last backslash. Example:
                ' "C:\dados\TCSPSISC.TXT" hits at 9, giving directory "C:\dados\" and file
                ' "TCSPSISC.TXT". Without any backslash both stay " ".
                For impos = VBLibrary.VB6Methods.Len6(txtNMArquivoIntegracao.Text) To 1 Step -1
                    If InStr(impos, txtNMArquivoIntegracao.Text, "\", CompareMethod.Text) > 0 Then
                        LocNmDiretorio = Mid(txtNMArquivoIntegracao.Text, 1, InStr(impos, txtNMArquivoIntegracao.Text, "\", CompareMethod.Text))
                        LocNmArquivo.Value = Mid(txtNMArquivoIntegracao.Text, VBLibrary.VB6Methods.Len6(LocNmDiretorio) + 1, VBLibrary.VB6Methods.Len6(txtNMArquivoIntegracao.Text))
                        Exit For
                    End If
                Next impos
                ' A trimmed name under 12 characters is rejected; "TCSPSISC.TXT" is exactly 12. A
                ' path with no backslash leaves the name " ", whose trimmed length 0 always fails
                ' here.
                If VBLibrary.VB6Methods.Len6(Trim(LocNmArquivo.Value)) < 12 Then
                    supSMsgBox("Nome do arquivo deve ser 'TCSPSISC.TXT'", 48)
                    Exit Sub
                End If

                If InStr(1, LocNmArquivo.Value, ".txt", CompareMethod.Text) <= 0 Then
                    LocNmArquivo.Value &= ".txt"
                End If

                If LocNmArquivo.Value = "" Then
                    LocNmArquivo.Value = txtNMArquivoIntegracao.Text
                End If

                ' Names that begin with a dot are refused and focus returns to the path field.
                If Left$(LocNmArquivo.Value, 1) = "." Or Left$(LocNmArquivo.Value, 2) = "\." Then
                    supSMsgBox("Nome do arquivo inválido.", 48)
                    supVoltaCampo(Me.txtNMArquivoIntegracao)
                Else 'LOCALIZAR SE JÁ EXISTE UM ARQUIVO COM O MESMO NOME NO DIRETÓRIO.
                    On Error Resume Next
                    On Error Resume Next
                    ' The open attempts below are judged by Err.Number instead of raising, so each
                    ' branch resets Err before the next open.
                    glbArqIntegracaoAberto = 0
                    locNomeArquivo = txtNMArquivoIntegracao.Text
                    VBLibrary.VB6FileMethods.FileClose6(locNumeroArquivo)
                    locNumeroArquivo = VBLibrary.VB6FileMethods.FreeFile6(0)
                    LocInExiste = 0
                    ' Opening for Input succeeds only when the file already exists, so Err.Number
                    ' 0 here means an existing file.
                    VBLibrary.VB6FileMethods.FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
                    If Err.Number = 0 Then
                        LocInExiste = -1
                        ' 32 + 4 asks a question with Yes/No buttons. Answering No closes the
                        ' probe handle, returns focus to the path and aborts.
                        If supFMsgBox("Arquivo: " & locNomeArquivo & " já existe. Deseja substituí-lo?", 32 + 4, 0) = vbYes Then
                            VBLibrary.VB6FileMethods.FileClose6(locNumeroArquivo)
                            Err.Number = 0
                            ' Output mode recreates the file empty. Error 70 (permission denied)
                            ' is reported as exclusive use by another user; any other error gets a
                            ' generic creation message.
                            VBLibrary.VB6FileMethods.FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                            If Err.Number <> 0 Then
                                If Err.Number = 70 Then
                                    glbMsg = "Arquivo: " & locNomeArquivo
                                    glbMsg &= vbLf & " já está sendo utilizado em modo exclusivo por outro usuário."
                                    supSMsgBox(glbMsg, 16)
                                Else
                                    supSMsgBox("Erro na criação do arquivo " & locNomeArquivo, 48)
                                End If
                                supVoltaCampo(Me.txtNMArquivoIntegracao)
                                Exit Sub
                            End If
                        Else
                            VBLibrary.VB6FileMethods.FileClose6(locNumeroArquivo)
                            supVoltaCampo(Me.txtNMArquivoIntegracao)
                            Exit Sub
                        End If
                    Else 'arquivo não existe
                        VBLibrary.VB6FileMethods.FileClose6(locNumeroArquivo)
                        Err.Number = 0
                        ' A new file is created empty in the same way, with the same error
                        ' handling as the overwrite branch.
                        VBLibrary.VB6FileMethods.FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                        If Err.Number <> 0 Then
                            If Err.Number = 70 Then
                                glbMsg = "Arquivo: " & locNomeArquivo
                                glbMsg &= vbLf & " já está sendo utilizado em modo exclusivo por outro usuário."
                                supSMsgBox(glbMsg, 16)
                            Else
                                supSMsgBox("Erro na criação do arquivo " & locNomeArquivo, 16)
                            End If
                            supVoltaCampo(Me.txtNMArquivoIntegracao)
                            Exit Sub
                        End If
                    End If

                    ' The handle is closed again after the check; writing later goes to file
                    ' number 1, opened by AbreArquivo when that file's length is zero.
                    VBLibrary.VB6FileMethods.FileClose6(locNumeroArquivo)
                    glbArqIntegracaoAberto = 0 'posso abrir o arquivo novamente
                    txtNMArquivoIntegracao_Enter()

                    ' An empty path after the Enter handler runs aborts before any selection work.
                    If txtNMArquivoIntegracao.Text = "" Then
                        supSMsgBox("Arquivo de destino Inexistente", 48)
                        supVoltaCampo(Me.txtNMArquivoIntegracao)
                        Exit Sub
                    End If

                    VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
                    pnlProcesso.Visible = True
                    pnlProgresso.Visible = True
                    pnlProcesso.Caption = "Selecionando"
                    pnlProcesso.Refresh()
                    pnlProgresso.FloodPercent = 0
                    LocPcProgresso = 0
                    LocCdContador = 0
                    loccancela = 0

                    ' Disabled so the button bar cannot start another generation or selection
                    ' while the loop is running.
                    sbbButtonBar.Buttons("Gera").Enabled = False
                    sbbButtonBar.Buttons("Seleciona").Enabled = False

                    Dim dtRef(0) As Object
                    Dim cdLotacao(0) As Object
                    ' Both arrays restart with one element; the print loops read from index 1, so
                    ' element 0 is never written.
                    ReDim locPensionista(0)
                    ReDim locAposentado(0)

                    ' Zero means no organogram was chosen in the selection, so the company's main
                    ' one is used.
                    If Me.dadosSelecaoFuncionario.cdOrganograma = 0 Then
                        Me.dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
                    End If

                    locMascara = ProcuraMascaraLotacao(Me.dadosSelecaoFuncionario.cdOrganograma)
                    Dim posicao As Short
                    ' posicao is the larger of the totalling and page-break levels, for example 2
                    ' and 3 give 3. When it is positive, the length of the lotação mask at that
                    ' level sets how many leading characters form column x.
                    posicao = If(Me.dadosSelecaoFuncionario.nrNivelTotalizacao > Me.dadosSelecaoFuncionario.nrNivelSaltoPagina, Me.dadosSelecaoFuncionario.nrNivelTotalizacao, Me.dadosSelecaoFuncionario.nrNivelSaltoPagina)
                    LocTamanhoMascara = 0
                    If posicao > 0 Then
                        LocTamanhoMascara = VBLibrary.VB6Methods.Len6(Monta_Lotacao(Me.dadosSelecaoFuncionario.cdOrganograma, posicao))
                    End If

                    Dim tabela_funcionario As Object
                    tabela_funcionario = "Funcionario"
                    ' A work table replaces Funcionario when the selected end month differs from
                    ' glbDtRef's month or when cedência or função is selected. Its name comes from
                    ' Timer6 with six digits, e.g. 41234.56 gives "Work041235"; it is dropped at
                    ' SaiFuncionario.
                    If (VBLibrary.VB6Methods.Format6(Me.dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)) Or Me.dadosSelecaoFuncionario.inCedencia Or Me.dadosSelecaoFuncionario.inFuncao Then
                        tabela_funcionario = "Work" + VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Timer6(), "000000", 0, 0)
                        subTabWorkFuncionarioCriacao(tabela_funcionario, Me.dadosSelecaoFuncionario, False, False, False)
                    End If

                    'SELECIONA OS DADOS BÁSICOS DE TODOS OS FUNCIONÁRIOS PARA GERAÇÃO DO ARQUIVO

                    glbSQL = "SELECT Pessoa.NrCPF, Funcionario.DtAdmissao, Funcionario.CdMatricula, Funcionario.SqContrato, Pessoa.CdPessoa, Pessoa.Nmfuncionario, Pessoa.DtNascimento, Pessoa.nrPis, "
                    glbSQL &= "Funcionario.DtRescisao, Funcionario.CdAdmissao,  Funcionario.DtAposentadoria, "
                    glbSQL &= "Funcionario.cdFilial, cdCargo, Pessoa.TpSexo, Funcionario.cdVinculoEmpregaticio, Funcionario.InContribuiInss, "
                    glbSQL &= "Funcionario.CdLocal, Lotacao.cdLotacao, Lotacao.NmLotacao, Funcionario.InSituacaoFuncional "

                    ' Each platform gets its own prefix syntax: 1 uses left$, 2 uses substring and
                    ' 3 uses substr.
                    If posicao > 0 Then
                        Select Case glbPlataforma
                            Case 1
                                glbSQL &= ", left$(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as x "
                            Case 2
                                glbSQL &= ", substring(Lotacao.cdLotacao,1, " & LocTamanhoMascara & ") as x "
                            Case 3
                                glbSQL &= ", substr(Lotacao.cdLotacao,1, " & LocTamanhoMascara & ") as x "
                        End Select
                    End If

                    glbSQL &= " FROM Empresa, Funcionario, Pessoa, "
                    glbSQL &= " Lotacao, Filial"
                    glbSQL &= " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
                    glbSQL &= " AND   Funcionario.CdLocal = Lotacao.cdLocal"
                    glbSQL &= " AND   Funcionario.CdFilial = Filial.CdFilial"
                    glbSQL &= " AND   Lotacao.cdOrganograma = " & Me.dadosSelecaoFuncionario.cdOrganograma

                    glbSQL &= funSQLSelecao(tabela_funcionario, Me.dadosSelecaoFuncionario)

                    ' The ordering keeps all contracts of one person (same CPF) together, by
                    ' admission date and then matricula.
                    glbSQL &= " ORDER BY Pessoa.NrCPF, Funcionario.DtAdmissao, Funcionario.CdMatricula, Funcionario.SqContrato"

                    ' Rewrites the finished SQL so that it reads from the work table instead of
                    ' Funcionario.
                    If tabela_funcionario <> "Funcionario" Then
                        glbSQL = subTabWorkFuncionarioSubstituicao(tabela_funcionario, glbSQL)
                    End If

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpFuncionario) Then
                        Exit Sub
                    End If

                    If snpFuncionario.EOF Then
                        supSMsgBox("Não existe dados para a Geração", 48)
                    Else
                        pnlProcesso.Caption = "Gerando Arquivo "
                        pnlProcesso.Refresh()
                        pnlProgresso.FloodPercent = 0
                        LocPcProgresso = 0
                        LocCdContador = 0
                        'Calcula A QUANTIDADE DE PERCENTUAL EM QUANTO deve ser refrescado
                        LocPcProgresso = 100 / snpFuncionario.RecordCount

                        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

                        Do While snpFuncionario.EOF = False
                            ' Lets UI events run between rows, which is how a cancel click can set
                            ' loccancela to -1 before the check below.
                            VBLibrary.VB6Methods.DoEvents6()
                            LocCdContador += 1
                            pnlProgresso.FloodPercent = LocCdContador * LocPcProgresso
                            'IDENTIFICAR SE HOUVE A PRESSÃO DO BOTÂO CANCELAR NOVAMENTE
                            If loccancela = -1 Then
                                ' Yes rolls back and jumps to the cleanup label; No clears the
                                ' flag and processing continues with this row.
                                If supFMsgBox("M0001 - Confirma o cancelamento?", 32 + 4, 0) = vbYes Then
                                    supRollback()
                                    GoTo SaiFuncionario
                                Else
                                    loccancela = 0
                                End If
                            End If

                            ' Looks for any tpCalculo 9 financial row of this matricula and
                            ' contract within the competence year; employees without one are
                            ' skipped entirely. With no recordset argument, the result lands in
                            ' glbSnapShot.
                            glbSQL = "SELECT VlMensal FROM FichaFinanceira "
                            glbSQL &= " where CdMatricula = " & snpFuncionario("cdMatricula").Value & " and SqContrato = " & snpFuncionario("Sqcontrato").Value
                            glbSQL &= " and tpCalculo = 9"
                            glbSQL &= " and (DtCompetencia Between #" & VBLibrary.VB6Methods.Format6(locDtCompetencia, "MM/DD/YYYY", 0, 0) & "# and #" & VBLibrary.VB6Methods.Format6(locDtCompetenciaFinal, "MM/DD/YYYY", 0, 0) & "#)"


                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                                Exit Sub
                            End If

                            If glbSnapShot.EOF = True Then
                            Else
                                glbSnapShot.Close()
                                ' File 1 is opened only when the first qualifying employee is
                                ' written; its length is zero until then.
                                If VBLibrary.VB6FileMethods.LOF6(1) = 0 Then
                                    AbreArquivo()
                                End If
                                GravaArquivoSISCAA()
                            End If
                            snpFuncionario.MoveNext()
                        Loop

                        snpFuncionario.Close()
                        snpBeneficiario.Close()

                        'LOCAR AS INFORMAÇÕES A SEREM GRAVADAS NO REGISTRO DE RESPONSAVEL

                        If locGerou Then
                            ' Once all employees are done, responsible records come first, then
                            ' the retired-employee lines accumulated in locAposentado, printed
                            ' from index 1 upward.
                            subGeraResponsavel(1, 1)
                            With Me
                                For .locContador = 1 To VBLibrary.VB6ArrayMethods.UBound6(.locAposentado, 1)
                                    LocRegistro = .locAposentado(.locContador)
                                    VBLibrary.VB6FileMethods.FilePrintLine6(1, LocRegistro)
                                Next .locContador
                            End With
                        End If

                        If locGerou Then
                            ' The same pattern follows for pensioners, using locPensionista after
                            ' the type 3 responsible record.
                            subGeraResponsavel(3, 1)
                            With Me
                                For .locContador = 1 To VBLibrary.VB6ArrayMethods.UBound6(.locPensionista, 1)
                                    LocRegistro = .locPensionista(.locContador)
                                    VBLibrary.VB6FileMethods.FilePrintLine6(1, LocRegistro)
                                Next .locContador
                            End With

                        End If

                        If locGerou Then subGeraResponsavel(5, 1)

                        If locGerou Then subGeraComplementoAposentados()

                        If locGerou Then subGeraComplementoPensionistas()

                        ' Record types 6 to 9 are written only when the licence check above
                        ' succeeded.
                        If gera_processo_seletivo Then
                            GeraProcessoSeletivo()
                            GeraConcursoPublico()
                            GeraBaixaProcessoSeletivo()
                            GeraBaixaConcursoPublico()
                        End If
                        ' Without any written record the user is told there is no data and the
                        ' target file is deleted. Otherwise file 1 is closed, the run is logged
                        ' and the path is saved.
                        If Not locGerou Then
                            supSMsgBox("Não existe dados para a Geração", 48)
                            Kill(txtNMArquivoIntegracao.Text)
                        Else
                            VBLibrary.VB6FileMethods.FileClose6(1)
                            supLogAtualizacao("Grava", "INC GERA TC-SP SISCAA:")
                            supSMsgBox("Processo de geração concluído.", 64)
                            AtualizaCaminho("atualiza")
                        End If
                    End If
' Reached both after normal completion and after a confirmed cancel; it drops the work table and
' restores buttons, panels and the cursor.
SaiFuncionario:
                    If tabela_funcionario <> "Funcionario" Then
                        subTabWorkFuncionarioDelecao(tabela_funcionario)
                    End If

                    supLimpaForm(Me.Form)

                    sbbButtonBar.Buttons("Gera").Enabled = True
                    sbbButtonBar.Buttons("Seleciona").Enabled = True
                    pnlProgresso.Visible = False
                    pnlProcesso.Visible = False
                    VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    Exit Sub

Erro:
                    VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    Select Case supVerificaErro(Err)
                        Case 1
                            Resume
                        Case 2
                        Case Else
                            Exit Sub
                    End Select
                    supLimpaForm(Me.Form)
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Resets the screen for a new run: the year comes from the current selection and the field
    ''' stays disabled, so the year changes only through Seleciona. Totals and record arrays are
    ''' cleared, and the saved path and calculation types are reloaded.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try
            LimpaFormNovo(Me.Form)

            Me.mskdtCompetencia.Text = VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "yyyy", 0, 0)
            Me.mskdtCompetencia.Enabled = False

            LocTotalAtivo = 0
            LocTotalInativo = 0
            LocTotalPensionista = 0
            locVencimentos = 0

            AtualizaCaminho("leitura")

            carregaTpCalculo()

            pnlProgresso.FloodPercent = 0
            pnlProcesso.Visible = False
            pnlProgresso.Visible = False

            ' Default file name stem shown to the user.
            locTxtNomeArq = "TCSPSISC"

            Dim dtRef(0) As Object
            Dim cdLotacao(0) As Object
            ReDim locPensionista(0)
            ReDim locAposentado(0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fixes the selection screen options before opening it: dismissed employees are included ("S")
    ''' while the dismissed-selection, cedência, função, other-screen and date-range controls are
    ''' hidden ("N").
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"


            GPForms.frmSeleciona.Show(Me.dadosSelecaoFuncionario)

            ' Only the year of the chosen end date is shown; Grava rebuilds locDtCompetencia from
            ' this field, overriding the value set on the next line.
            mskdtCompetencia.Text = VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "yyyy", 0, 0)
            locDtCompetencia = dadosSelecaoFuncionario.dtAte

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Appends parCampo to LocRegistro right-aligned in ParTamanho characters, padding with spaces
    ''' on the left: "AB" with width 5 adds "   AB". A value of width length or longer is appended
    ''' whole, not cut.
    ''' </summary>
    Private Sub CompletaComBrancos(ByVal parCampo As Object, ByVal ParTamanho As Object)

        If VBLibrary.VB6Methods.Len6(parCampo) < ParTamanho Then
            LocRegistro &= Space(ParTamanho - VBLibrary.VB6Methods.Len6(parCampo))
            LocRegistro += parCampo

        Else
            LocRegistro += parCampo
        End If

    End Sub
    ''' <summary>
    ''' Same alignment using zeros: "42" with width 6 adds "000042"; longer values are appended
    ''' untruncated, so the record line grows beyond its fixed width.
    ''' </summary>
    Private Sub CompletaComZero(ByVal parCampo As Object, ByVal ParTamanho As Object)

        If VBLibrary.VB6Methods.Len6(parCampo) < ParTamanho Then
            LocRegistro &= VBLibrary.VB6Methods.String6(ParTamanho - VBLibrary.VB6Methods.Len6(parCampo), "0")
            LocRegistro += parCampo
        Else
            LocRegistro += parCampo
        End If

    End Sub
End Class
