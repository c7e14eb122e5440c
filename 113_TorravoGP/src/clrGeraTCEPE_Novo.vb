' Drives a screen that generates data files for a chosen competence month and hands the work to an
' external controller. Form_Load fills in the month, the output folder and the generation type,
' and blocks generation when the current company turns out to be grouped under another one.
' Checkbox clicks and edits to the month mask keep the Gera button and the competence string in
' step. Leaving the type combo in Retificadora mode limits the checkboxes to the file types
' already recorded for that month, while Mensal re-enables all of them. Gera validates the screen,
' builds the file list and a key/value container, and locks the frames while the controller runs.
Imports SULibrary

''' <summary>
''' Screen controller built on SUControlador; the form it wraps is passed to the constructor and
''' reached later through Form.
''' </summary>
Public Class clrGeraTCEPE_Novo
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' The values line up with cmbTipoGeracao.ListIndex (item 0 is Mensal, item 1 is Retificadora),
    ''' and the code compares the index directly against these members.
    ''' </summary>
    Friend Enum TipoGeracao
        Mensal = 0
        Retificadora = 1
    End Enum

    ''' <summary>
    ''' Output folder made of the database path, a backslash only when one is missing, then the
    ''' company code padded to four digits, so code 7 gives a folder ending in \0007. Set in
    ''' Form_Load and Limpa, and sent to the controller as Diretorio.
    ''' </summary>
    Dim glfCaminhoArquivo As String = ""
    ''' <summary>
    ''' Day-first competence string: "01/" followed by the mask's mm/yyyy text. It is kept current
    ''' by mskdtCompetencia_Change and sent to the controller as DataReferencia.
    ''' </summary>
    Dim glfDtCompetencia As String = ""

    ''' <summary>
    ''' Status panel, shown only while Gera waits on the controller and also written by
    ''' ChamaNotifica.
    ''' </summary>
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents mskdtCompetencia As SUControls.ISUMask
    Public WithEvents cmbTipoGeracao As SUControls.ISUComboBox
    Public WithEvents DirArquivo As SUControls.SUDirListBox
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents chkCargos As SUControls.ISUCheckBox
    Public WithEvents chkClasseNivelFaixa As SUControls.ISUCheckBox
    Public WithEvents chkLotacao As SUControls.ISUCheckBox
    Public WithEvents chkServidor As SUControls.ISUCheckBox
    Public WithEvents chkVinculo As SUControls.ISUCheckBox
    Public WithEvents chkfolha As SUControls.ISUCheckBox
    Public WithEvents chkDependentes As SUControls.ISUCheckBox
    Public WithEvents chkCodigoVanDes As SUControls.ISUCheckBox
    Public WithEvents chkVanDes As SUControls.ISUCheckBox
    Public WithEvents chkFuncional As SUControls.ISUCheckBox
    Public WithEvents fraReferencia As SUControls.ISUFrame
    Public WithEvents fraMovimentacao As SUControls.ISUFrame
    Public WithEvents fraDestinoArquivo As SUControls.ISUFrame

    Public Event Notifica(parStatus As String)

    ''' <summary>
    ''' Raises Notifica for any listener, then shows the same text in pnlAviso, so listeners and the
    ''' panel always carry identical status.
    ''' </summary>
    Public Sub ChamaNotifica(parStatus As String)
        'Evento mandado para o Observador
        RaiseEvent Notifica(parStatus)
        'Status recebido por parâmetro exibido no Label do Controller
        pnlAviso.Caption = parStatus
    End Sub

    Public Sub Form_Load()
        Try

            ' Default form properties are applied before any control is filled.
            ajustaPropriedadesPadrao(Form)

            ' The mask starts from the global reference date, and glfDtCompetencia is then rebuilt
            ' from the mask's formatted text, so both hold the same month.
            mskdtCompetencia.Text = VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)
            glfDtCompetencia = "01" + "/" & mskdtCompetencia.FormattedText
            ' Starts in Mensal mode (index 0).
            cmbTipoGeracao.ListIndex = 0

            glfCaminhoArquivo = glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & VBLibrary.VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0)
            ' The directory list box and the process's current directory both point at the company
            ' folder, so relative paths resolve there.
            DirArquivo.Path = glfCaminhoArquivo
            ChDir(glfCaminhoArquivo)

            'Caso o ID da empresa esteja agrupada não podemos exibir, pois estamos medindo os campos a 
            'partir de Rol
            If VerificaSeEmpresaAtualEstaAgrupada() Then
                ' A grouped company gets a warning and loses the Gera button, and Ctrl+F4 is sent
                ' to the active window without waiting for it to be processed.
                supSMsgBox("Esta é uma empresa agrupada. A geração deve ser feita a partir de uma empresa agrupadora.", vbOKOnly Or vbExclamation)
                sbbButtonBar.Buttons("Gera").Enabled = False
                SendKeys("^{F4}", False)
            End If

            ' Runs after the grouped check and recomputes the Gera button from the date and the
            ' checkboxes.
            HabilitaBotaoGera()
        Catch ex As Exception
            ' Errors go to supTrataErro through the VB Err object, not the caught exception.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the ordered list of file names for the controller. In Mensal mode each of the ten
    ''' names is added only when its checkbox is set. In Retificadora mode the first four names
    ''' still follow their checkboxes, but the six from Cargo to VantagemDesconto are always added,
    ''' so the list holds six to ten entries.
    ''' </summary>
    Private Function ObterArquivosGerar() As Collection
        Dim colArquivosGerar As New Collection()

        'A geração de ClasseNivelFaixa, Vínculo, Funcional e Dependente não tem regras, somente
        'verifica-se se estão com status marcado no check do formulário
        If (chkClasseNivelFaixa.Value) Then
            colArquivosGerar.Add("ClasseNivelFaixa")
        End If

        If (chkVinculo.Value) Then
            colArquivosGerar.Add("Vinculo")
        End If

        If (chkDependentes.Value) Then
            colArquivosGerar.Add("Dependente")
        End If

        If ChkFuncional.Value Then
            colArquivosGerar.Add("HistoricoFuncional")
        End If

        ' Comparing ListIndex with the enum member decides which rule the last six names follow.
        If (cmbTipoGeracao.ListIndex = TipoGeracao.Mensal) Then
            If (chkCargos.Value) Then
                colArquivosGerar.Add("Cargo")
            End If

            If (chkLotacao.Value) Then
                colArquivosGerar.Add("Lotacao")
            End If

            If (chkServidor.Value) Then
                colArquivosGerar.Add("Servidor")
            End If

            If (chkfolha.Value) Then
                colArquivosGerar.Add("FolhaPagamento")
            End If

            If (chkCodigoVanDes.Value) Then
                colArquivosGerar.Add("CodigoVantagemDesconto")
            End If

            If (chkVanDes.Value) Then
                colArquivosGerar.Add("VantagemDesconto")
            End If

        Else
            'Se geração for Retificadora, obrigatoriamente exigir estes campos para o pacote de geração ZIP
            colArquivosGerar.Add("Cargo")
            colArquivosGerar.Add("Lotacao")
            colArquivosGerar.Add("Servidor")
            colArquivosGerar.Add("FolhaPagamento")
            colArquivosGerar.Add("CodigoVantagemDesconto")
            colArquivosGerar.Add("VantagemDesconto")
        End If

        ' The order of names here is the order in which they appear in the semicolon string that
        ' Gera builds.
        Return colArquivosGerar
    End Function

    ''' <summary>
    ''' Runs one generation on the button's click: validate, warn, build the container, lock the
    ''' screen, call Executar synchronously, then unlock the screen and detach the observer.
    ''' </summary>
    Public Sub Gera()

        ' ValidaTela shows its own message, so the early exit needs no further notice.
        If Not ValidaTela() Then
            'Aviso 
            Exit Sub
        Else
            Dim objController As New Torravo.GP.PrestacaoContas.Controller.Controller
            Dim objContainer As New Torravo.GP.PrestacaoContas.Utils.Container.ContainerGP
            Dim DataBase As String
            Dim Arquivos As Collection

            'Verifica a data para gerar os arquivos de movimentação
            'quando for 01/2016 serao gerados todos os valores de vinculo sem o tipo de vinculo
            If (glfDtCompetencia = "01/01/2016") And (chkVinculo.Checked = True Or ChkFuncional.Checked = True) Then
                Dim NomeArquivo As String = ""
                If chkVinculo.Checked = True Then
                    NomeArquivo = "Vínculo"
                End If
                If (chkVinculo.Checked = True And ChkFuncional.Checked = True) Then
                    NomeArquivo = NomeArquivo & " e "
                End If
                If ChkFuncional.Checked = True Then
                    NomeArquivo = NomeArquivo & "Histórico Funcional"
                End If
                supSMsgBox("Para a competência Janeiro de 2016, a geração do(s) arquivo(s) de " & NomeArquivo & " será(ão) realizada(s) com TODOS os servidores Ativos na competência.", vbOKOnly + vbExclamation)
            End If

            'Obtemos a lista que indica quais arquivos/movimentação devem ser gerados
            Arquivos = ObterArquivosGerar()

            'Se a lista que indica quais arquivos/movimentação devem ser gerados não está com o número de arquivos/movimentação obrigatorios
            'para geração do pacote ZIP, informar para o usuário que os arquivos são avulsos e NÃO será gerado o arquivo ZIP
            If (Arquivos.Count <> objController.glbQuantidadeArquivosExigidosTCEPE) Then
                supSMsgBox("Nem todas as opções 'disponíveis' de movimentação foram selecionadas. " &
                           "Os arquivos serão gerados de forma avulsa e o pacote ZIP não será gerado. " &
                           "Para que o pacote ZIP seja gerado, selecione todas as opções 'disponíveis'.", vbOKOnly + vbExclamation)
            End If

            ' Every name is prefixed with a semicolon, so the string starts with one: Vinculo
            ' followed by Cargo gives ";Vinculo;Cargo".
            Dim strArquivosSelecionado As String = ""
            For i = 1 To Arquivos.Count
                strArquivosSelecionado = strArquivosSelecionado & (";" + Arquivos(i))
            Next

            'Cria vinculo com observador
            objController.ConfiguraObserver(Me)
            'Pega a string de conexão do banco
            DataBase = Mid(glbDatabaseEmpresaODBC.Connect, 6) & ";Connection Timeout=30;"

            'Adiciona a string de conexão no container que sera mandado para a Controller
            objContainer.SetData("ConnectionString", DataBase)
            'Adiciona variáveis de ambiente

            objContainer.SetData("Estado", "PE")
            ' The connection string above drops the first five characters of the ODBC connect
            ' string and adds a 30-second timeout. These keys carry the folder, the day-first
            ' competence string, the semicolon list, the company code as text and the generation
            ' type as "0" or "1".
            objContainer.SetData("Diretorio", glfCaminhoArquivo)
            objContainer.SetData("DataReferencia", glfDtCompetencia)
            objContainer.SetData("ArquivosGerar", strArquivosSelecionado)
            objContainer.SetData("CodigoEmpresa", CStr(glbCdEmpresa))
            objContainer.SetData("TipoGeracao", CStr(cmbTipoGeracao.ListIndex))

            'Label para informações gerais
            pnlAviso.Caption = "Aguarde... Gerando Arquivo "
            ' The panel stays visible for the whole synchronous Executar call and is hidden once
            ' that call returns.
            pnlAviso.Visible = True

            'Inabilita utilização da tela
            sbbButtonBar.Buttons("Gera").Enabled = False
            ' Limpa is disabled as well, so the form is not reset while the run is in progress.
            sbbButtonBar.Buttons("Limpa").Enabled = False
            ' Disabling the three frames blocks edits to the month, the checkboxes and the folder
            ' during the run.
            fraReferencia.Enabled = False
            fraMovimentacao.Enabled = False
            fraDestinoArquivo.Enabled = False

            'Chama método executar da Controller
            If objController.Executar(objContainer) = True Then
                ' True from Executar shows the completion message; False shows the error message,
                ' both with the information icon.
                supSMsgBox("Processo de geração concluído.", vbOKOnly + vbInformation)
            Else
                'Caso retorne False
                supSMsgBox("Ocorreu um erro no processo de geração.", vbOKOnly + vbInformation)
            End If

            'Esconde label no formulario
            pnlAviso.Visible = False

            'Habilita novamente botões na tela
            fraReferencia.Enabled = True
            fraMovimentacao.Enabled = True
            fraDestinoArquivo.Enabled = True

            sbbButtonBar.Buttons("Gera").Enabled = True
            sbbButtonBar.Buttons("Limpa").Enabled = True

            'Destroi controlador
            objController.ConfiguraObserver(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' A valid competence is checked first, and ConsisteData reports its own failures. After that
    ''' at least one checkbox must have a Value equal to 1; otherwise the user is asked to select a
    ''' file.
    ''' </summary>
    Private Function ValidaTela() As Boolean

        If Not ConsisteData() Then
            Return False
        ElseIf chkCargos.Value <> 1 And _
            chkClasseNivelFaixa.Value <> 1 And _
            chkLotacao.Value <> 1 And _
            chkServidor.Value <> 1 And _
            chkVinculo.Value <> 1 And _
            chkfolha.Value <> 1 And _
            chkDependentes.Value <> 1 And _
            chkCodigoVanDes.Value <> 1 And _
            chkVanDes.Value <> 1 And _
            chkDependentes.Value <> 1 And _
             ChkFuncional.Value <> 1 Then
            supSMsgBox("Selecione algum arquivo!", vbExclamation)
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Enables Gera when the date passes ConsisteData or any checkbox is checked. ConsisteData
    ''' shows its message boxes here too, so an invalid month is reported on every checkbox click.
    ''' </summary>
    Private Sub HabilitaBotaoGera()
        Dim ConsisteDataValida As Boolean

        ConsisteDataValida = ConsisteData()

        sbbButtonBar.Buttons("Gera").Enabled = ConsisteDataValida Or chkCargos.Checked Or chkClasseNivelFaixa.Checked _
            Or chkLotacao.Checked Or chkServidor.Checked Or _
           chkVinculo.Checked Or chkfolha.Checked Or chkDependentes.Checked Or chkCodigoVanDes.Checked Or chkVanDes.Checked Or _
           chkDependentes.Checked Or ChkFuncional.Checked
    End Sub

    ''' <summary>
    ''' Rebuilds the day-first competence string on every edit of the mask; validation is left to
    ''' ConsisteData.
    ''' </summary>
    Public Sub mskdtCompetencia_Change()
        Try
            glfDtCompetencia = "01" + "/" & mskdtCompetencia.FormattedText
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' When focus leaves the type combo, the checkboxes are reset to suit the selected mode;
    ''' Retificadora looks up which file types were recorded for the competence month.
    ''' </summary>
    Public Sub cmbTipoGeracao_Leave()
        Dim strCompetencia As String = "01" & "/" & mskdtCompetencia.FormattedText

        Dim glfDtRef As String
        Dim strWork As String
        Dim snpAux As VBLibrary.DAORecordset

        ' The day-first text is reformatted as yyyy-mm-dd and any single quotes are doubled,
        ' because the value is concatenated into the SQL below.
        glfDtRef = Replace(VBLibrary.VB6Methods.Format6(strCompetencia, "yyyy-mm-dd", 0, 0), "'", "''")
        strWork = CStr(cmbTipoGeracao.ListIndex)

        'Na geração retificadora, habilita somente os tipos de arquivo já gerados no mês / ano
        Try
            ' ListIndex goes through text and then a Double before it is compared with the enum
            ' member.
            If CDbl(strWork) = TipoGeracao.Retificadora Then
                'Desabilita todos e habilita somente os arquivos já gerados na competência
                chkClasseNivelFaixa.Enabled = False
                chkClasseNivelFaixa.Checked = False

                chkVinculo.Enabled = False
                chkVinculo.Checked = False

                ChkFuncional.Enabled = False
                ChkFuncional.Checked = False

                chkDependentes.Enabled = False
                chkDependentes.Checked = False

                chkCargos.Enabled = False
                chkCargos.Checked = False

                chkLotacao.Enabled = False
                chkLotacao.Checked = False

                chkServidor.Enabled = False
                chkServidor.Checked = False

                chkfolha.Enabled = False
                chkfolha.Checked = False

                chkDependentes.Enabled = False
                chkDependentes.Checked = False

                chkCodigoVanDes.Enabled = False
                chkCodigoVanDes.Checked = False

                chkVanDes.Enabled = False
                chkVanDes.Checked = False

                ' The upper bound adds one month to the first day and then subtracts that date's
                ' day number (1), which gives the last day of the competence month, so BETWEEN
                ' covers the whole month. If the query cannot be opened, the sub exits with every
                ' box disabled.
                If Not supCreateRecordset( _
                "SELECT tparquivo" & vbCrLf & _
                "                                FROM TCEPEArquivoGerado " & vbCrLf & _
                "                               WHERE dtCompetencia BETWEEN '" & glfDtRef & "' AND DATEADD(DD, -DAY(DATEADD(M, 1, '" & glfDtRef & "')), DATEADD(M, 1, '" & glfDtRef & "'))", _
                        0, _
                        glbDataBaseEmpresa, _
                        glbDatabaseEmpresaODBC, _
                        TipoRecordset.SOMENTE_LEITURA, _
                        glbPlataforma, _
                        snpAux) Then
                    'Erro ao criar o Recordset
                    Exit Sub
                End If

                ' Each stored tparquivo re-enables and checks one box: 1 ClasseNivelFaixa, 2
                ' Vinculo, 3 Dependentes, 4 Funcional. Other codes match no case, and the six
                ' boxes outside this mapping stay off; ObterArquivosGerar adds those six names in
                ' this mode anyway.
                While Not snpAux.EOF
                    Select Case snpAux("tparquivo").Value
                        Case "1"
                            chkClasseNivelFaixa.Enabled = True
                            chkClasseNivelFaixa.Checked = True
                        Case "2"
                            chkVinculo.Enabled = True
                            chkVinculo.Checked = True
                        Case "3"
                            chkDependentes.Enabled = True
                            chkDependentes.Checked = True
                        Case "4"
                            ChkFuncional.Enabled = True
                            ChkFuncional.Checked = True
                    End Select

                    snpAux.MoveNext()
                End While

            Else
                'Deixa o usuário escolher oq gerar na geração mensal
                chkClasseNivelFaixa.Enabled = True
                chkClasseNivelFaixa.Checked = True

                chkVinculo.Enabled = True
                chkVinculo.Checked = True

                ChkFuncional.Enabled = True
                ChkFuncional.Checked = True

                chkDependentes.Enabled = True
                chkDependentes.Checked = True

                chkCargos.Enabled = True
                chkCargos.Checked = True

                chkLotacao.Enabled = True
                chkLotacao.Checked = True

                chkServidor.Enabled = True
                chkServidor.Checked = True

                chkfolha.Enabled = True
                chkfolha.Checked = True

                chkDependentes.Enabled = True
                chkDependentes.Checked = True

                chkCodigoVanDes.Enabled = True
                chkCodigoVanDes.Checked = True

                chkVanDes.Enabled = True
                chkVanDes.Checked = True
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Receives button-bar events by name, and only "Gera" is handled. An error raised inside Gera
    ''' is shown as a translated message rather than going through supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(parEvento As String)
        Try
            Select Case parEvento
                Case "Gera"
                    Gera()
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the form and restores the month and the folder the same way Form_Load does, but
    ''' neither the generation type nor the grouped-company check is redone.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            LimpaFormNovo(Form)

            mskdtCompetencia.Text = VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)

            glfCaminhoArquivo = glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & VBLibrary.VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0)
            DirArquivo.Path = glfCaminhoArquivo
            ChDir(glfCaminhoArquivo)

            HabilitaBotaoGera()

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Three checks run in order on the mm/yyyy text: the day-prefixed string must be a date, the
    ''' month (characters 1–2) must not exceed 12, and the year (characters 4–7) must not be later
    ''' than the current year. Each failure shows a message and calls supVoltaCampo with the Gera
    ''' button.
    ''' </summary>
    Private Function ConsisteData() As Boolean
        '-- Lógica
        If Not VBLibrary.VB6Methods.IsDate6("01/" & mskdtCompetencia.FormattedText) Then
            supSMsgBox("Data referência inválida!", vbExclamation)
            supVoltaCampo(sbbButtonBar.Buttons("Gera"))
            ConsisteData = False
        ElseIf Val(Mid(mskdtCompetencia.FormattedText, 1, 2)) > 12 Then
            supSMsgBox("Data referência fora do limite", vbExclamation)
            supVoltaCampo(sbbButtonBar.Buttons("Gera"))
            ConsisteData = False
        ElseIf Val(Mid(mskdtCompetencia.FormattedText, 4, 4)) > Year(Now) Then
            supSMsgBox("Ano referência maior que ano corrente", vbExclamation)
            supVoltaCampo(sbbButtonBar.Buttons("Gera"))
            ConsisteData = False
        Else
            ConsisteData = True
        End If
    End Function

    ''' <summary>
    ''' Returns False at once if this company's own SOLLERIO_EmpresaAgrupada has any rows. Otherwise it
    ''' walks every company in RolEmpresas and returns True if one of them lists the current code as
    ''' cdEmpresaAgrupada. Any query failure returns False, so the screen stays usable.
    ''' </summary>
    Private Function VerificaSeEmpresaAtualEstaAgrupada() As Boolean
        Dim snpRol As VBLibrary.DAORecordset
        Dim snpAgrupada As VBLibrary.DAORecordset

        If Not supCreateRecordset( _
                "SELECT * FROM SOLLERIO_EmpresaAgrupada", _
                0, _
                glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, _
                TipoRecordset.SOMENTE_LEITURA, _
                glbPlataforma, _
                snpAgrupada) Then
            VerificaSeEmpresaAtualEstaAgrupada = False
            Exit Function
        End If

        If snpAgrupada.EOF Then

            'Irá buscar no Rol na tabela de RolEmpresas todas as empresas casdastradas
            If Not supCreateRecordset( _
                            "SELECT * FROM RolEmpresas ", _
                            0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.SOMENTE_LEITURA, _
                            glbPlataforma, _
                            snpRol) Then
                VerificaSeEmpresaAtualEstaAgrupada = False
                Exit Function
            End If

            'Irá percorrer todas as empresas 
            Try

                ' AbreDatabaseEmpresa switches the global company database to each listed company
                ' in turn, so the query below runs against that company's tables.
                While Not snpRol.EOF

                    'Abres todos os dados da empresa
                    AbreDatabaseEmpresa(snpRol("cdEmpresa").Value)

                    If Not supCreateRecordset( _
                                    "SELECT * FROM SOLLERIO_EmpresaAgrupada WHERE cdEmpresaAgrupada = " & CStr(glbCdEmpresa), _
                                    0, _
                                    glbDataBaseEmpresa, _
                                    glbDatabaseEmpresaODBC, _
                                    TipoRecordset.SOMENTE_LEITURA, _
                                    glbPlataforma, snpWork) Then
                        VerificaSeEmpresaAtualEstaAgrupada = False
                        Exit Function
                    End If
                    If Not snpWork.EOF Then
                        VerificaSeEmpresaAtualEstaAgrupada = True
                        Exit Function
                    End If

                    snpRol.MoveNext()
                End While
            Finally
                ' Finally also runs on the Exit Function paths inside the loop, so the Rol
                ' recordset is closed and the current company's database reopened before
                ' returning; later queries on glbDataBaseEmpresa rely on this.
                snpRol.Close()

                'Abre o database da empresa
                AbreDatabaseEmpresa(glbCdEmpresa)
            End Try


        End If

        VerificaSeEmpresaAtualEstaAgrupada = False

    End Function

    ''' <summary>
    ''' Like each checkbox click handler below, this only reruns HabilitaBotaoGera inside the same
    ''' error wrapper.
    ''' </summary>
    Public Sub chkCargos_Click()
        Try
            HabilitaBotaoGera()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub chkClasseNivelFaixa_Click()
        Try
            HabilitaBotaoGera()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub chkCodigoVanDes_Click()
        Try
            HabilitaBotaoGera()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkServidor_Click()
        Try
            HabilitaBotaoGera()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkVanDes_Click()
        Try
            HabilitaBotaoGera()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub chkDependentes_Click()
        Try
            HabilitaBotaoGera()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkfolha_Click()
        Try
            HabilitaBotaoGera()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub ChkFuncional_Click()
        Try
            HabilitaBotaoGera()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkLotacao_Click()
        Try
            HabilitaBotaoGera()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub chkPensionista_Click()
        Try
            HabilitaBotaoGera()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub chkPessoal_Click()
        Try
            HabilitaBotaoGera()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub chkVinculo_Click()
        Try
            HabilitaBotaoGera()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The form is handed to SUControlador, which exposes it as Form for Form_Load and Limpa.
    ''' </summary>
    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)

    End Sub

End Class
