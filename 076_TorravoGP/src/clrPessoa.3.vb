Imports SULibrary
Imports VBLibrary

Partial Public Class clrPessoa
    Inherits SUControlador

    Private Sub cmdProximaGuia2_Enter()
        Try

            'FUNÇÃO: cmdProximaGuia2_Enter
            'FINALIDADE: Troca para 2ª guia
            TrocaTab(picTabs, 2)

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub cmdProximaGuia3_Enter()
        Try

            'FUNÇÃO: cmdProximaGuia3_Enter
            'FINALIDADE: Troca para 3ª guia
            TrocaTab(picTabs, 3)

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub cmdProximaGuia4_Enter()
        Try

            'FUNÇÃO: cmdProximaGuia4_Enter
            'FINALIDADE: Troca para 4ª guia
            TrocaTab(picTabs, 4)

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub cmdProximaGuia5_Enter()
        Try

            'FUNÇÃO: cmdProximaGuia5_Enter
            'FINALIDADE: Troca para 5ª guia
            If locErro Then Exit Sub
            TrocaTab(picTabs, 5)

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub cmdProximaGuia6_Enter()
        Try

            'FUNÇÃO: cmdProximaGuia6_Enter
            'FINALIDADE: Troca para 6ª guia
            If locErro Then Exit Sub
            TrocaTab(picTabs, 0)

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clearing the description here is what makes mskcdRegimeCasamento_Leave reject a regime until
    ''' LeituraEstadoCivil fills the marital status again.
    ''' </summary>
    Public Sub mskCdEstadoCivil_Change()
        Try

            'FUNÇÃO: mskCdEstadoCivil_Change
            'FINALIDADE: Limpar descrição

            'Limpa descrição
            mskCdEstadoCivil.Description = ""

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub MskCdInstrucao_Change()
        Try

            'FUNÇÃO: MskCdInstrucao_Change
            'FINALIDADE: Limpar descrição

            'Limpa descrição
            MskCdInstrucao.Description = ""

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub mskcdNacionalidade_Change()
        Try

            'FUNÇÃO: mskcdNacionalidade_Change
            'FINALIDADE: Limpar descrição

            'Limpa descrição
            mskcdNacionalidade.Description = ""

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub mskcdRegimeCasamento_Change()
        Try

            'FUNÇÃO: mskcdRegimeCasamento_Change
            'FINALIDADE: Limpar descrição

            'Limpa descrição
            mskcdRegimeCasamento.Description = ""

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub mskcdRegimeCasamento_ButtonClick()
        Try

            'FUNÇÃO: mskcdRegimeCasamento_ButtonClick
            'FINALIDADE: Pesquisar Regime de Casamento

            VB6Methods.DoEvents6()

            'Seta ponteiro do mouse
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Consulta tabela
            ConsultaTabela("Regime Casamento", "")

            'Verifica se foi selecionado algum item
            If glbItemSelect <> "" Then

                'Mostra código selecionado
                mskcdRegimeCasamento.Text = glbItemSelect

                'Preenche demais campos
                LeituraEstadoCivil()

                'Retorna foco
                supVoltaCampo(mskcdRegimeCasamento)

            Else

                'Retorna foco
                supVoltaCampo(mskcdRegimeCasamento)

            End If

            'Seta ponteiro do mouse
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub mskcdRegimeCasamento_Leave()
        Try

            'FUNÇÃO: mskcdRegimeCasamento_Leave
            'Finalidade: Colocar descrição do Regime de casamento

            'Guarda campo como opcional
            mskcdRegimeCasamento.Required = False

            'Valida campo
            If supValidaCampo(mskcdRegimeCasamento) = False Then Exit Sub

            'Verifica obrigação de entrada do campo
            If mskcdRegimeCasamento.Required = True Then

                'Verifica se campo foi preenchido
                If supCampoPreenchido(mskcdRegimeCasamento) = False Then Exit Sub

            End If

            'Verifica preenchimento do campo
            If mskcdRegimeCasamento.Text <> "" And Val(mskcdRegimeCasamento.Text) <> 0 Then

                'Verifica se o Estado Civil é diferente de casado
                If InStr(LCase(mskCdEstadoCivil.Description), "casad") = 0 Then

                    'Avisa usuário
                    locErro = True
                    ' locErro stays True only while the message is open, so a tab button that gets
                    ' focus meanwhile does not move to another tab.
                    supSMsgBox("Regime de Casamento não deve ser informado.", MsgBoxStyle.Exclamation)

                    'Retorna foco
                    supVoltaCampo(mskcdRegimeCasamento)

                    locErro = False
                    Exit Sub

                Else

                    ' An empty description from the lookup means the code has no row in
                    ' RegimeCasamento.
                    mskcdRegimeCasamento.Description = BuscaDescricaoGPG("RegimeCasamento", mskcdRegimeCasamento.Text, "cdRegimeCasamento", "dsRegimeCasamento", "")

                    'Verifica se encontrou
                    If mskcdRegimeCasamento.Description = "" Then

                        'Avisa usuário
                        locErro = True
                        supSMsgBox("Regime de Casamento não cadastrado.", MsgBoxStyle.Exclamation)

                        'Retorna foco
                        supVoltaCampo(mskcdRegimeCasamento)

                        locErro = False
                        Exit Sub

                    End If

                End If

            Else
                ' An empty or zero code is stored as "0" with no description, so the field never
                ' stays blank after leaving it.
                mskcdRegimeCasamento.Description = ""
                mskcdRegimeCasamento.Text = "0"
            End If

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub mskCdTipoLogradouro_ButtonClick()
        Try

            'FUNÇÃO: mskCdTipoLogradouro_ButtonClick
            'Finalidade: pesquisar Tipos de logradouros

            'Seta ponteiro do mouse
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Recebe parametro que define database
            glbNomeDatabase = ""

            'Seta conexão padrão
            glbConnect = glbDataBaseODBC.Connect

            'Define título da consulta
            glbTituloConsulta = "Tipo de Logradouro"

            'Define nome da tabela
            glbNomeTabela = "TIPOLOGRADOURO"

            'Define nome dos campos da consulta
            glbCampo = "[cdTipoLogradouro][nmTipoLogradouro][naTipoLogradouro]"

            'Define nome das colunas da consulta
            glbNomeColunas = "[Código] [Descrição] [Abreviação]"

            'Define campo de retorno
            glbRetorno = "cdTipoLogradouro"

            'Monta SQL
            glbSQL = "select cdTipoLogradouro, nmTipoLogradouro, naTipoLogradouro from TIPOLOGRADOURO"

            'Chama rotina de consulta
            supConsultaTabela("", Nothing)

            'Verifica se o usuário selecionou algum item
            If glbItemSelect <> "" Then

                'Mostra código selecionado
                mskCdTipoLogradouro.Text = glbItemSelect

                'Joga a descrição do tipo de logradouro na tela
                mskCdTipoLogradouro.Description = BuscaTipoLogradouro(mskCdTipoLogradouro.Text)

            Else

                'Retorna foco
                supVoltaCampo(mskCdTipoLogradouro)

                'Abandona rotina
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                ' There is no Finally here, so the pointer is reset by hand before this early
                ' exit.
                Exit Sub

            End If

            'Verifica código
            If mskCdTipoLogradouro.Text = "" Then
                'Retorna foco
                supVoltaCampo(mskCdTipoLogradouro)
            End If

            'Seta ponteiro do mouse
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub mskCdTipoLogradouro_Leave()
        Try

            'FUNÇÃO: mskCdTipoLogradouro_Leave
            'Finalidade: Colocar descrição do tipo de logradouro

            'Valida campo
            If supValidaCampo(mskCdTipoLogradouro) = False Then Exit Sub

            'Verifica se campo foi preenchido
            If supCampoPreenchido(mskCdTipoLogradouro) = False Then Exit Sub

            'Limpa a descrição
            mskCdTipoLogradouro.Description = ""

            'Verifica preenchimento do campo
            If Val(mskCdTipoLogradouro.Text) = 0 Then Exit Sub

            'Joga a descrição do tipo de logradouro na tela
            mskCdTipoLogradouro.Description = BuscaTipoLogradouro(mskCdTipoLogradouro.Text)
            ' An empty name means the code has no row in TIPOLOGRADOURO, which the message reports
            ' as not accepted by eSocial.
            If mskCdTipoLogradouro.Description = "" Then
                supSMsgBox("Tipo de Logradouro inválido para o eSocial.", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskCdTipoLogradouro)
            End If

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns "" for a zero or non-numeric code, when the recordset cannot be created, or when no
    ''' row matches. Callers treat "" as not found.
    ''' </summary>
    Private Function BuscaTipoLogradouro(ByVal parTipoLogradouro As String) As String
        'FUNÇÃO: BuscaTipoLogradouro
        'FINALIDADE: Retorna o nome de um tipo de logradouro
        'PARÂMETROS: parTipoLogradouro - código do Tipo do Logradouro
        'RETORNOS: nome do Tipo de Logradouro

        Dim Tipo As DAORecordset = Nothing
        BuscaTipoLogradouro = ""

        If Val(parTipoLogradouro) = 0 Then Exit Function

        ' Only the numeric value from Val goes into the SQL text, e.g. "12abc" becomes 12, so no
        ' other characters reach the statement.
        If Not supCreateRecordset("select nmTipoLogradouro from TIPOLOGRADOURO WHERE cdTipoLogradouro = " & Val(parTipoLogradouro), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma, Tipo) Then Exit Function

        'Pesquisa pela chave primária
        If Not Tipo.EOF Then
            BuscaTipoLogradouro = CStr(Tipo("nmTipoLogradouro").Value)
        End If

        ' Reached only when the recordset was created; the early exits above leave nothing open.
        Tipo.Close()

        'Sai da Função
        Exit Function

    End Function

    Public Sub mskDtExpedicaoOC_Leave()
        Try

            'FUNÇÃO: mskDtExpedicaoOC_Leave
            'FINALIDADE: Validação do campo de datas

            If supValidaCampo(mskDtExpedicaoOC) = False Then Exit Sub

            If Not ValidaData(mskDtExpedicaoOC) Then

            End If

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub mskDtExpedicaoRNE_Leave()
        Try

            'FUNÇÃO: mskDtExpedicaoRNE_Leave
            'FINALIDADE: Validação do campo de datas

            If supValidaCampo(mskDtExpedicaoRNE) = False Then Exit Sub

            If Not ValidaData(mskDtExpedicaoRNE) Then

            End If

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub mskDtExpedicaoRNE_ButtonClick()
        Try

            'FUNÇÃO: mskDtExpedicaoRNE_ButtonClick
            'FINALIDADE: Validação do campo de datas

            glbdtCalendario = mskDtExpedicaoRNE.Text
            GPForms.frmCalendario.Show(1, Nothing)
            If VB6Methods.IsDate6(glbdtCalendario) Then
                mskDtExpedicaoRNE.Text = CStr(glbdtCalendario)
                supVoltaCampo(mskDtExpedicaoRNE)
            Else
                supVoltaCampo(mskDtExpedicaoRNE)
            End If

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub mskDtPrimeiraHabilitacao_Leave()
        Try

            'FUNÇÃO: mskDtPrimeiraHabilitacao_Leave
            'FINALIDADE: Validação do campo de datas

            If supValidaCampo(mskDtPrimeiraHabilitacao) = False Then Exit Sub

            ' ValidaData may show its own message, so locErro guards the tab buttons during that
            ' call and is reset on both outcomes.
            locErro = True

            If Not ValidaData(mskDtPrimeiraHabilitacao) Then locErro = False : Exit Sub
            locErro = False

            If mskDtPrimeiraHabilitacao.Text <> "" Then
                If Not VB6Methods.IsDate6(mskDtPrimeiraHabilitacao.Text) Then
                    locErro = True
                    supSMsgBox("Data inválida " & mskDtPrimeiraHabilitacao.Text & ".", MsgBoxStyle.Exclamation)
                    locErro = False
                    supVoltaCampo(mskDtPrimeiraHabilitacao)
                    Exit Sub
                Else
                    ' The first licence date must be strictly later than the birth date; the same
                    ' day is rejected.
                    If VB6Methods.CDate6(mskDtPrimeiraHabilitacao.Text) <= VB6Methods.CDate6(mskDtNascimento.Text) Then
                        locErro = True
                        supSMsgBox("A Data da primeira habilitação deve ser maior que a data de Nascimento.", MsgBoxStyle.Exclamation)
                        locErro = False
                        supVoltaCampo(mskDtPrimeiraHabilitacao)
                    End If
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub


    Public Sub cbotmpResid_Leave(sender As Object, e As EventArgs)
        Try

            If PessoaTemContratoAdmissaoEstrageiro(loccdPessoa) Then
                ' ListIndex -1 (no choice) and 0 (first entry) both count as not filled. The rule
                ' applies only to a person with a foreign admission contract, and it only warns;
                ' focus is not sent back.
                If cbotmpResid.ListIndex < 1 Then
                    supSMsgBox("O Tempo de Residência do Estrangeiro é de preenchimento obrigatório!", MsgBoxStyle.Exclamation)
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub MskDtValidadeCIEstrang_ButtonClick()
        Try

            'FUNÇÃO: MskDtValidadeCIEstrang_ButtonClick
            'FINALIDADE: Validação do campo de datas

            glbdtCalendario = MskDtValidadeCIEstrang.Text
            GPForms.frmCalendario.Show(1, Nothing)
            If VB6Methods.IsDate6(glbdtCalendario) Then
                MskDtValidadeCIEstrang.Text = CStr(glbdtCalendario)
                supVoltaCampo(MskDtValidadeCIEstrang)
            Else
                supVoltaCampo(MskDtValidadeCIEstrang)
            End If

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub


    Public Sub cmdCancel_Click()
        Try

            picImpressao.Visible = False
            picImpressao.Enabled = False


            picTabs.Visible = True

            ' Cancelling leaves the form with no record to save or delete, so only Imprime and
            ' Limpa stay available.
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            sbbButtonBar.Buttons.Item("Imprime").Enabled = True
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True
            sbbButtonBar.Enabled = True

            supVoltaCampo(txtnmPessoa)

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub MskCdBairro_ButtonClick()
        Try

            'FUNÇÃO: MskCdBairro_ButtonClick
            'FINALIDADE: pesquisar bairros

            VB6Methods.DoEvents6()

            ' Neighbourhoods are looked up by country, state and city, so nothing is searched
            ' until the city is filled.
            If supCampoPreenchido(txtCdCidadeLogradouro) = False Then Exit Sub
            ConsultaBairro(loccdPaisLogradouro, loccdUFLogradouro, Val(txtCdCidadeLogradouro.Text))

            'Retorna foco
            supVoltaCampo(MskCdBairro)

            'Verifica se o usuário selecionou algum item
            If glbItemSelect <> "" Then

                'Mostra código selecionado
                MskCdBairro.Text = CStr(glbItemSelect)

                'Joga o nome do bairro na tela
                MskCdBairro.Description = ProcuraBairro(loccdPaisLogradouro, loccdUFLogradouro, Val(txtCdCidadeLogradouro.Text), Val(MskCdBairro.Text))

                'Retorna foco
                supVoltaCampo(MskCdBairro)
            End If

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub mskdtInstrucao_ButtonClick()
        Try

            'FUNÇÃO: mskdtInstrucao_ButtonClick
            'FINALIDADE: Validação do campo de datas

            VB6Methods.DoEvents6()

            glbdtCalendario = mskdtInstrucao.Text
            GPForms.frmCalendario.Show(1, Nothing)
            If VB6Methods.IsDate6(glbdtCalendario) Then
                mskdtInstrucao.Text = CStr(glbdtCalendario)
                supVoltaCampo(mskdtInstrucao)
            Else
                supVoltaCampo(mskdtInstrucao)
            End If

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub mskDtNascimento_ButtonClick()
        Try

            'FUNÇÃO: mskDtNascimento_ButtonClick
            'FINALIDADE: Validação do campo de datas

            VB6Methods.DoEvents6()
            glbdtCalendario = mskDtNascimento.Text
            GPForms.frmCalendario.Show(1, Nothing)
            If VB6Methods.IsDate6(glbdtCalendario) Then
                mskDtNascimento.Text = CStr(glbdtCalendario)
                supVoltaCampo(mskDtNascimento)
            Else
                supVoltaCampo(mskDtNascimento)
            End If

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub mskdtRegistro_ButtonClick()
        Try

            'FUNÇÃO: mskdtRegistro_ButtonClick
            'FINALIDADE: Validação do campo de datas

            glbdtCalendario = mskdtRegistro.Text
            ' Unlike the other date pickers, focus goes back to the field only when no date is
            ' returned.
            GPForms.frmCalendario.Show(1, Nothing)
            If VB6Methods.IsDate6(glbdtCalendario) Then
                mskdtRegistro.Text = CStr(glbdtCalendario)
            Else
                supVoltaCampo(mskdtRegistro)
            End If

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub mskDtObito_ButtonClick()
        Try

            'FUNÇÃO: mskDtObito_ButtonClick
            'FINALIDADE: Validar data de óbito

            VB6Methods.DoEvents6()
            glbdtCalendario = mskDtObito.Text
            GPForms.frmCalendario.Show(1, Nothing)

            If VB6Methods.IsDate6(glbdtCalendario) Then
                mskDtObito.Text = CStr(glbdtCalendario)
                supVoltaCampo(mskDtObito)
            Else
                supVoltaCampo(mskDtObito)
            End If

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub mskCdEstadoCivil_ButtonClick()

        Try

            'FUNÇÃO: mskCdEstadoCivil_ButtonClick
            'FINALIDADE: pesquisa estado civil

            VB6Methods.DoEvents6()

            'Seta o mouse
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Chama rotina de consulta
            ConsultaTabela("Estado Civil", "")


            'Verifica se o usuário selecionou algum item
            If glbItemSelect <> "" Then

                'Mostra código selecionado
                mskCdEstadoCivil.Text = CStr(glbItemSelect)

                'Lê dados do estado civil
                LeituraEstadoCivil()

            End If

            'Sai da Função
            Exit Sub

        Catch ex As Exception
            ' The Finally resets the mouse pointer on success, on the early Exit Sub and after an
            ' error.
            supTrataErro(Err(), Nothing)

        Finally
            'Retorna o mouse
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    Public Sub CmdConsultaFoto_Click()

        Try


            VB6Methods.DoEvents6()

            ' The photo dialog opens only when this button really has focus; a Click raised any
            ' other way does nothing.
            If Not Form.ActiveControl6 Is CmdConsultaFoto Then Exit Sub

            Using frmFoto As New frmVeFoto

                frmFoto.Imagem = imgFuncionario
                frmFoto.Show(1, Nothing)
                ' Form.Tag carries the dialog's result: "Exclui" removes the photo, any other
                ' non-empty value is passed to LoadPicture6 and FotoGrava as the picture source,
                ' and "" means nothing changed.
                Form.Tag = frmFoto.Retorno

            End Using


            If Form.Tag = "Exclui" Then

                'Limpa Figura do form
                If supAmbienteDesktop() Then
                    ' Picture changes are made only in the desktop environment; the database
                    ' delete below runs in every environment.
                    CObj(imgFuncionario).Picture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
                End If

                'Exclui Foto
                If Not supCreateRecordset("DELETE Foto WHERE cdPessoa = " & loccdPessoa, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                End If

            ElseIf Form.Tag <> "" Then

                'Numera automaticamente o binário
                sequencia()

                'Mostra Figura no form
                If supAmbienteDesktop() Then
                    CObj(imgFuncionario).Picture = VB6Methods.LoadPicture6(Form.Tag, Nothing, Nothing, Nothing, Nothing)
                End If

                'Verifica se existe foto (ATUALIZA OU INICIALIZA)
                FotoVerifica(CInt(loccdPessoa))

                'Insere a foto na tabela
                FotoGrava(CInt(loccdPessoa), Form.Tag, glbDataBaseEmpresa, glbDatabaseEmpresaODBC)

            End If

            ' After any outcome, an empty picture is replaced by ImagemVulto's picture so the
            ' frame never stays blank.
            If supAmbienteDesktop() Then
                If CObj(imgFuncionario).Picture Is Nothing Then CObj(imgFuncionario).Picture = CObj(ImagemVulto).Picture
            End If

            'Sai da Função
            Exit Sub

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

End Class
