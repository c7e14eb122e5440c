' Maintains the single "responsável" record kept for each process type in the Responsavel table,
' keyed by CdProcesso. The process combo maps its list positions to stored codes through ItemData.
' LeituraResponsavel loads an existing row, and Le_e_Move_Dados_Pessoa prefills the form from a
' selected Pessoa. Address lookups share the country, UF and segment fields, which are seeded from
' the company's filial recordset opened in Form_Load. sbbButtonBar_Grava validates the form, then
' inserts or updates inside a transaction. Grava and Exclui both notify the eSocial S-1000 layout
' after commit when the eSocial process is selected.
Imports System.ComponentModel
Imports GARMETIX.eSocial.Layouts.Chaves.GP
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6
Imports GARMETIX.eSocial.Layouts

''' <summary>
''' Form controller that receives control events by name from the hosting ISUForm. Every handler
''' wraps its body in Try and routes failures to supTrataErro, so one exception shows a message and
''' leaves the form open.
''' </summary>
Public Class clrResponsavel
    Inherits SUControlador


#Region "Propriedades e Variáveis a nível de Form"

    ''' <summary>
    ''' glfResponsExiste is set by LeituraResponsavel and by Grava's existence query; it chooses
    ''' INSERT or UPDATE and blocks leaving the employee fields. glfLogradouroAnt holds the last
    ''' street code handled by mskCdLogradouro_Leave, so leaving with the same code does not query
    ''' again.
    ''' </summary>
    Private glfResponsExiste As Boolean, glfPessoaIndicada As Int16, glfLogradouroAnt As Double
    ''' <summary>
    ''' Country and UF codes that qualify every municipio, bairro and logradouro lookup. Form_Load
    ''' seeds them from the company filial, and municipio selection, Pessoa loading or a stored
    ''' Responsavel row overwrite them.
    ''' </summary>
    Private glfCdProcesso As Int16, glfCdPaisLogradouro As Int16, glfCdUFLogradouro As Int16
    ''' <summary>
    ''' Street segment from PosicaoLogradouro that is saved with the record. It is 0 when no street
    ''' code is used or when no segment was chosen.
    ''' </summary>
    Private glfNrSegmento As Int16
    ''' <summary>
    ''' glfNmLogradouro is filled by Grava's street check and read by ConsultaPosicao to build the
    ''' address text. glfPrimeiraVez is set at the end of Form_Load so the first Form_Paint clears
    ''' the form exactly once.
    ''' </summary>
    Private glfNmLogradouro As String = "", glfPrimeiraVez As Boolean
    ''' <summary>
    ''' Snapshot of country, UF and municipio taken on entering the city field.
    ''' txtCdCidadeLogradouro_Leave compares against it and skips the city lookup when nothing
    ''' changed.
    ''' </summary>
    Private glfCdPaisAnt As Int16, glfCdUFAnt As Int16, glfCdMunicipioAnt#

    ''' <summary>
    ''' snpEmpresa stays open after Form_Load so txtCdCidadeLogradouro_Enter can read default
    ''' country and UF from it. Form_Unload closes it.
    ''' </summary>
    Private locCdProcesso As Int16, locPessoaIndicada As Int16, snpEmpresa As DAORecordset

    ''' <summary>
    ''' Helper bound to the name, matricula and contract controls. It raises the before-button,
    ''' before-leave and after-selection events handled at the end of this class.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    Public WithEvents cbotpProcesso As ISUComboBox
    Public WithEvents CmdBotaoConsultaEspecifica As ISUCommandButton
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents mskCelular As ISUMask
    Public WithEvents mskDDDCelular As ISUMask
    Public WithEvents mskDtNascimento As ISUMask
    Public WithEvents txtCdCidadeLogradouro As ISUMask
    Public WithEvents lblNmPais As ISULabel
    Public WithEvents mskCdLogradouro As ISUMask
    Public WithEvents txtEmail As ISUMask
    Public WithEvents MskCdBairro As ISUMask
    Public WithEvents txtCdMatricula As ISUMask
    Public WithEvents txtNmFuncionario As ISUMask
    Public WithEvents mskNrCpf As ISUMask
    Public WithEvents txtNrFoneRespons As ISUMask
    Public WithEvents txtNrDDD As ISUMask
    Public WithEvents mskNrPis As ISUMask
    Public WithEvents txtDsEndereco As ISUMask
    Public WithEvents mskNrEndereco As ISUMask
    Public WithEvents mskcdCep As ISUMask
    Public WithEvents txtnrRamal As ISUMask
    Public WithEvents txtnrFax As ISUMask
    Public WithEvents txtDsComplLogradouro As ISUMask
    Public WithEvents mskSqContrato As ISUMask
    Public WithEvents lbltpProcesso As ISULabel

#End Region

    ''' <summary>
    ''' Passes the host form to SUControlador, which exposes it as Me.Form.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Leaving the process combo loads any Responsavel row already stored for the chosen process.
    ''' </summary>
    Public Sub cbotpProcesso_Leave() 'his0023

        Try

            ' Leaving the combo to click the lookup button skips validation, so the lookup can run
            ' without a process selected.
            If Me.Form.ActiveControl6 Is CmdBotaoConsultaEspecifica Then Exit Sub

            If Not supValidaCampo(cbotpProcesso) Then Exit Sub

            ' ListIndex -1 means nothing is selected. Focus is sent back to the combo because the
            ' ItemData read in LeituraResponsavel needs a valid index.
            If cbotpProcesso.ListIndex = -1 Then

                Call supSMsgBox("Informe o tipo de processo.", VBExclamation)
                Call supVoltaCampo(cbotpProcesso)
                Exit Sub

            End If

            Call LeituraResponsavel()

        Catch objException As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Runs on each activation and re-reads the company's filial. If no filial row exists, it
    ''' disables saving and closes the form, because the default country and UF come from that row.
    ''' </summary>
    Public Sub Form_Activate()

        Try

            If supCreateRecordset("SELECT Filial.CdMunicipio, Filial.cdPais, Filial.cdUF" & _
                                  " FROM Empresa, Filial" & _
                                  " WHERE Empresa.CdFilial = Filial.CdFilial", _
                                  RSOpenDynamic, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RSSQL, glbPlataforma, snpEmpresa) Then Exit Sub

            If snpEmpresa.EOF Then
                Call supSMsgBox("Falta o cadastramento da Filial Matriz.", VBExclamation)
                snpEmpresa.Close()
                Me.sbbButtonBar.Buttons("Grava").Enabled = False
                Call supFechaForm(Me.Form)
            End If

        Catch objException As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Clears the form on the first paint only. glfPrimeiraVez is raised at the end of Form_Load
    ''' and lowered here.
    ''' </summary>
    Public Sub Form_Paint()

        Try

            If glfPrimeiraVez Then
                Call supLimpaForm(Form)
                glfPrimeiraVez = False
            End If

        Catch objException As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Passes the key to the shared special-key handling for the mobile number field. The same
    ''' wrapper appears for the other phone fields below.
    ''' </summary>
    Public Sub mskCelular_KeyDown(ByRef KeyCode As Int16, ByRef Shift As Int16)

        Try
            Call supVerificaTeclasEspeciais(mskCelular, KeyCode)

        Catch objException As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the mobile DDD and number paired. If the DDD is filled, the number becomes required;
    ''' if only the number is filled, supCampoPreenchido is run on the DDD to flag it, and its
    ''' result is not used.
    ''' </summary>
    Public Sub mskCelular_Leave()

        Try

            If Not supValidaCampo(mskCelular) Then Exit Sub

            If mskDDDCelular.Text <> "" Then
                If Not supCampoPreenchido(mskCelular) Then Exit Sub
            ElseIf mskCelular.Text <> "" Then
                Call supCampoPreenchido(mskDDDCelular)
            End If

        Catch objException As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub mskDDDCelular_KeyDown(ByRef KeyCode As Int16, ByRef Shift As Int16)

        Try
            Call supVerificaTeclasEspeciais(mskDDDCelular, KeyCode)

        Catch objException As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Only the generic field validation applies to the DDD. The pairing check runs when leaving
    ''' the number field.
    ''' </summary>
    Public Sub mskDDDCelular_Leave()

        Try

            Call supValidaCampo(mskDDDCelular)

        Catch objException As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Checks run in order: generic validation, required, ValidaData, an early exit on empty,
    ''' IsDate6, and finally a future-date check. Any failure returns focus to the field.
    ''' </summary>
    Public Sub mskDtNascimento_Leave()

        Try

            If Not supValidaCampo(mskDtNascimento) Then Exit Sub

            If Not supCampoPreenchido(mskDtNascimento) Then Exit Sub

            If Not ValidaData(mskDtNascimento) Then Exit Sub

            If mskDtNascimento.Text = "" Then Exit Sub

            If Not IsDate6(mskDtNascimento.Text) Then
                Call supSMsgBox("Data inválida " & mskDtNascimento.Text & ".", VBExclamation)
                Call supVoltaCampo(mskDtNascimento)
            ElseIf CDate6(mskDtNascimento.Text) > CDate6(Now) Then
                Call supSMsgBox("Data de Nascimento maior que Data Atual.", VBExclamation)
                Call supVoltaCampo(mskDtNascimento)
            End If
        Catch objException As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the generic lookup on Responsavel through the shared glb* variables. It runs only when
    ''' the button itself is the active control, matching the guard in cbotpProcesso_Leave.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecifica_Click()

        Dim locValor As VB6Variant

        Try

            If Me.Form.ActiveControl6 IsNot CmdBotaoConsultaEspecifica Then Exit Sub

            glbParametro = "NmResponsavel"

            glbTituloConsulta = "Responsavel"
            glbNomeTabela = "Responsavel"
            ' glbCampo, glbNomeColunas and glbTamanhoColunas list the three columns in the same
            ' order, with widths 10, 30 and 14.
            glbCampo = "[CdProcesso] [NmResponsavel] [NrCpf]"
            glbNomeColunas = "[Processo] [Nome] [CPF]"
            glbTamanhoColunas = "10 30 14"
            ' The lookup returns CdProcesso in glbItemSelect, and an empty string means the user
            ' chose nothing.
            glbRetorno = "CdProcesso"
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbSQL = "SELECT CdProcesso, NmResponsavel, NrCpf FROM Responsavel"
            glbSQL = glbSQL & " ORDER BY " & glbParametro
            glbMensagemConsulta = "Não há Responsavel cadastrado."

            Call supConsultaTabela("", Nothing)

            If (glbItemSelect <> "") Then

                locValor = glbItemSelect
                ' Turns the stored CdProcesso back into a list position, which inverts the
                ' ItemData table from Form_Load: positions 0 and 5 hold codes 5 and 0, and the
                ' rest match. For example, code 5 gives ListIndex 0 (Ato Legal), code 0 gives 5
                ' (RAIS), and code 7 stays 7 (eSocial).
                Select Case locValor
                    Case 0
                        locCdProcesso = 5
                    Case 5
                        locCdProcesso = 0
                    Case Else
                        locCdProcesso = glbItemSelect
                End Select
                Me.cbotpProcesso.ListIndex = locCdProcesso
                If supAmbienteDesktop() Then Me.cbotpProcesso.Refresh()

                ' Clears the indicated-person marker before reloading the record for the chosen
                ' process.
                locPessoaIndicada = 0

                Call LeituraResponsavel()

            End If

        Catch objException As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Municipio lookup. The selection is unpacked with successive supRetiraRetorno calls, read in
    ''' this order: code, name, UF code, country code.
    ''' </summary>
    Public Sub txtCdCidadeLogradouro_ButtonClick()

        Try

            glbParametro = ""

            Call ConsultaTabela("Municipio", "")

            If glbItemSelect <> "" Then

                txtCdCidadeLogradouro.Text = supRetiraRetorno()
                txtCdCidadeLogradouro.Description = supRetiraRetorno()
                glfCdUFLogradouro = Val(supRetiraRetorno())
                glfCdPaisLogradouro = Val(supRetiraRetorno())
                ' The country name goes to the label first. The UF result is then unpacked: its
                ' first field is discarded and the second is appended as " - " plus that text.
                lblNmPais.Caption = ProcuraPais(glfCdPaisLogradouro)
                glbItemSelect = ProcuraUF(glfCdPaisLogradouro, glfCdUFLogradouro)
                glbSQL = supRetiraRetorno()
                glbSQL = supRetiraRetorno()
                lblNmPais.Caption = lblNmPais.Caption & "  -  " & glbSQL

                ' Focus is moved to the street field and then back, so the city field's focus
                ' events run with the new values.
                Call supVoltaCampo(mskCdLogradouro)
                Call supVoltaCampo(txtCdCidadeLogradouro)

            End If

        Catch objException As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' ValidaEmail returns an empty string for an acceptable address and text otherwise. The
    ''' message reuses the field caption minus its last character.
    ''' </summary>
    Public Sub txtEmail_Leave()

        Try

            glbRetorno = ValidaEmail(txtEmail.Text)
            If glbRetorno <> "" Then
                Call supSMsgBox(Left(txtEmail.Caption, Len6(txtEmail.Caption) - 1) & " é inválido.", VBExclamation)
                Call supVoltaCampo(txtEmail)
            End If

        Catch objException As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' DoEvents6 lets pending UI events finish first. The neighbourhood lookup needs a municipio,
    ''' so it stops when the city field is empty.
    ''' </summary>
    Public Sub MskCdBairro_ButtonClick()

        Try

            Call DoEvents6()

            If Not supCampoPreenchido(txtCdCidadeLogradouro) Then Exit Sub

            ' ConsultaBairro is filtered by the current country, UF and municipio, and leaves the
            ' chosen code in glbItemSelect.
            ConsultaBairro(glfCdPaisLogradouro, glfCdUFLogradouro, Val(txtCdCidadeLogradouro.Text))

            Call supVoltaCampo(MskCdBairro)

            If glbItemSelect <> "" Then
                MskCdBairro.Text = glbItemSelect
                ' The TAB keystroke moves focus on, so MskCdBairro_Leave validates the chosen code
                ' and fills its description.
                SendKeys("{TAB}")
            End If

        Catch objException As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Street lookup limited to the current country, UF and municipio. If the municipio field is
    ''' empty, Val gives 0 for its filter.
    ''' </summary>
    Public Sub mskCdLogradouro_ButtonClick()

        Try

            Call DoEvents6()

            glbTituloConsulta = "Logradouro"
            glbNomeTabela = "Logradouro"
            glbCampo = "[CdLogradouro][NaLogradouro]"
            glbNomeColunas = "[Codigo] [Nome]"
            glbRetorno = "cdLogradouro"

            glbSQL = "Select CdLogradouro, NaLogradouro " & _
                     "from Logradouro " & _
                     "where cdPais = " & glfCdPaisLogradouro & _
                     " and cdUF = " & glfCdUFLogradouro & _
                     " and cdMunicipio = " & Val(txtCdCidadeLogradouro.Text)

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            Call supConsultaTabela("", Nothing)

            If (glbItemSelect <> "") Then

                mskCdLogradouro.Text = glbItemSelect

            Else
                Call supVoltaCampo(mskCdLogradouro)
            End If

            ' Resetting the remembered street code makes the next mskCdLogradouro_Leave run its
            ' full lookup, even when the code did not change.
            glfLogradouroAnt = 0

            ' Focus is returned to the street field and TAB is sent, so its Leave handler fills
            ' the segment, neighbourhood and CEP.
            Call supVoltaCampo(mskCdLogradouro)
            SendKeys("{TAB}")

        Catch objException As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Deletion asks for confirmation before the permission check. The DELETE, the audit log and
    ''' the commit form one transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Try

            If Not supConfirmaExclusao() Then Exit Sub

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            Call supBeginTrans()
            Try

                ' supCreateRecordset returning True is treated as failure here, which rolls back
                ' and stops before logging. The row is chosen by the stored code (ItemData), not
                ' by the list position.
                If supCreateRecordset("DELETE FROM Responsavel " & _
                                    "WHERE CdProcesso = " & cbotpProcesso.ItemData(cbotpProcesso.ListIndex), _
                                     , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RSSQL, glbPlataforma) Then

                    Call supRollback()
                    Exit Sub

                End If
                ' Tratado sem acentos no log
                Call supLogAtualizacao(sbbButtonBar.Menu, Replace("EXC RESPONSAVEL-Processo:" & cbotpProcesso.Text, "ê", "e"))

                Call supCommitTrans()

            Catch
                ' Any exception inside the transaction rolls back and is rethrown, so the outer
                ' handler reports it and the form is not cleared.
                Call supRollback()
                Throw
            End Try
            ' Runs only after commit, so a failed eSocial notification does not undo the delete.
            ' EnviarParaFilaEsocial shows its own message.
            Call EnviarParaFilaEsocial()

            ' Makes the matricula field editable again before clearing, so Inicializacao_de_Campos
            ' does not take its loaded-record branch.
            txtCdMatricula.Enabled = True
            Call supLimpaForm(Form)

        Catch objException As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Validates the whole form in display order and stops at the first failure with focus on the
    ''' faulty field. It then checks whether a row exists for the process and writes an INSERT or
    ''' UPDATE in one transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim locSQL As String, snpResponsavel As DAORecordset
        Dim locTpAcao As Int16

        Try

            If Not supCampoPreenchido(txtNmFuncionario) Then Exit Sub

            ' An empty or invalid CPF is cleared so no partial value stays in the masked field.
            If Not supCampoPreenchido(mskNrCpf) Then
                mskNrCpf.Clear()
                Exit Sub
            End If

            If Not supCampoPreenchido(mskDtNascimento) Then Exit Sub

            If Not IsDate6(mskDtNascimento.Text) Then
                Call supSMsgBox("Data inválida " & mskDtNascimento.Text & ".", VBExclamation)
                Call supVoltaCampo(mskDtNascimento)
                Exit Sub
            ElseIf CDate6(mskDtNascimento.Text) > CDate6(Now) Then
                Call supSMsgBox("Data de Nascimento maior que Data Atual.", VBExclamation)
                Call supVoltaCampo(mskDtNascimento)
                Exit Sub
            End If

            ' At least one phone is required. If the landline is empty the mobile is required, and
            ' if the mobile is empty the landline is required. The next two blocks require a DDD
            ' for each phone that is filled.
            If txtNrFoneRespons.Text = "" Then
                If Not supCampoPreenchido(mskCelular) Then Exit Sub
            ElseIf mskCelular.Text = "" Then
                If Not supCampoPreenchido(txtNrFoneRespons) Then Exit Sub
            End If

            If txtNrFoneRespons.Text <> "" Then
                If Not supCampoPreenchido(txtNrDDD) Then Exit Sub
            End If

            If mskCelular.Text <> "" Then
                If Not supCampoPreenchido(mskDDDCelular) Then Exit Sub
            End If

            ' A blank PIS is stored as "0". The value 99999999999 is accepted without the
            ' supValidaPis check digit test.
            If mskNrPis.Text = "" Then mskNrPis.Text = "0"

            If mskNrPis.Text <> "" Or Val(mskNrPis.Text) <> 0 Then
                If mskNrPis.Text <> 99999999999 Then
                    If Not supValidaPis(mskNrPis.Text) Then
                        Call supSMsgBox("Número do NIT inválido.", VBExclamation)
                        Call supVoltaCampo(mskNrPis)
                        Exit Sub
                    End If
                End If
            End If

            ' The municipio must be filled and must resolve to a name for the current country and
            ' UF. LeituraMunicipio returning empty means it is not registered.
            If Trim(txtCdCidadeLogradouro.Text) = "" Then
                Call supSMsgBox("Este campo tem conteúdo obrigatório.", VBExclamation)
                Call supVoltaCampo(txtCdCidadeLogradouro)
                Exit Sub
            Else
                txtCdCidadeLogradouro.Description = LeituraMunicipio(glfCdPaisLogradouro, glfCdUFLogradouro, Val(txtCdCidadeLogradouro.Text))
                If txtCdCidadeLogradouro.Description = "" Then
                    Call supSMsgBox("Município não cadastrado.", VBExclamation)
                    Call supVoltaCampo(txtCdCidadeLogradouro)
                    Exit Sub
                End If
            End If

            ' A street code of 0 means a free-text address. Any other code must exist in
            ' Logradouro, and its name is kept in glfNmLogradouro.
            If mskCdLogradouro.Text = "" Then mskCdLogradouro.Text = "0"

            If IsNull(glfNrSegmento) Then glfNrSegmento = 0

            If mskCdLogradouro.Text <> "0" Then
                glfNmLogradouro = ProcuraLogradouro(glfCdPaisLogradouro, glfCdUFLogradouro, Val(txtCdCidadeLogradouro.Text), mskCdLogradouro.Text)
                If glfNmLogradouro = "" Then
                    Call supSMsgBox("Logradouro não cadastrado.", VBExclamation)
                    Call supVoltaCampo(mskCdLogradouro)
                    Exit Sub
                End If
            End If

            If Trim(txtDsEndereco.Text) = "" Then
                Call supSMsgBox("Este campo tem conteúdo obrigatório.", VBExclamation)
                Call supVoltaCampo(txtDsEndereco)
                Exit Sub
            End If

            ' An empty house number is stored as 0. The neighbourhood must be filled and must
            ' resolve through ProcuraBairro.
            If mskNrEndereco.Text = "" Then mskNrEndereco.Text = "0"

            If IsNull(MskCdBairro.Text) = True Or MskCdBairro.Text = "" Then
                Call supSMsgBox("Este campo tem conteúdo obrigatório.", VBExclamation)
                Call supVoltaCampo(MskCdBairro)
                Exit Sub
            Else
                MskCdBairro.Description = ProcuraBairro(glfCdPaisLogradouro, _
                                                        glfCdUFLogradouro, _
                                                        Val(txtCdCidadeLogradouro.Text), _
                                                        Val(MskCdBairro.Text))
                If Trim(MskCdBairro.Description) = "" Then
                    Call supSMsgBox("Este campo tem conteúdo obrigatório.", VBExclamation)
                    Call supVoltaCampo(MskCdBairro)
                    Exit Sub
                End If

            End If

            ' The CEP is required, and both an empty field and a value of zero are rejected.
            If mskcdCep.Text = "" Or Val(mskcdCep.Text) = 0 Then
                Call supSMsgBox("Este campo tem conteúdo obrigatório.", VBExclamation)
                Call supVoltaCampo(mskcdCep)
                Exit Sub
            End If

            ' The existence check runs just before writing, so a row saved elsewhere after the
            ' form was loaded still turns this save into an UPDATE.
            locSQL = "SELECT * " & _
                     "FROM Responsavel " & _
                     "WHERE CdProcesso = " & cbotpProcesso.ItemData(cbotpProcesso.ListIndex)

            If supCreateRecordset(locSQL, _
                              , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RSSQL, glbPlataforma, snpResponsavel) Then Exit Sub

            Try

                If Not snpResponsavel.EOF Then
                    glfResponsExiste = True
                Else
                    glfResponsExiste = False
                End If

            Finally
                ' Closed in Finally so the recordset is released even if reading EOF throws.
                snpResponsavel.Close()
            End Try

            ' The permission check comes after all field checks and before the transaction starts.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            Call supBeginTrans()

            Try


                If Not glfResponsExiste Then

                    ' locTpAcao records the action for the log: 0 for an insert (INC) and 1 for an
                    ' update (ALT).
                    locTpAcao = 0

                    ' The column list and the VALUES list below must keep the same 24 entries in
                    ' the same order. Text values are wrapped in double quotes after
                    ' supDuplicaAspas, and the date uses the # literal form of Jet/Access SQL.
                    locSQL = "INSERT INTO Responsavel ("
                    locSQL = locSQL & "CdProcesso, "
                    locSQL = locSQL & "cdMatriculaResp, "
                    locSQL = locSQL & "sqContratoResp, "
                    locSQL = locSQL & "NmResponsavel, "
                    locSQL = locSQL & "NrCPF, "
                    locSQL = locSQL & "dtNascimento, "
                    locSQL = locSQL & "NrPIS, "
                    locSQL = locSQL & "NrDDDRespons, "
                    locSQL = locSQL & "NrFoneRespons, "
                    locSQL = locSQL & "NrRamalRespons, "
                    locSQL = locSQL & "NrFaxRespons, "
                    locSQL = locSQL & "DsEmailRespons, "
                    locSQL = locSQL & "CdCep, "
                    locSQL = locSQL & "DsEndereco, "
                    locSQL = locSQL & "DsComplemento, "
                    locSQL = locSQL & "NrEndereco, "
                    locSQL = locSQL & "CdPais, "
                    locSQL = locSQL & "CdUF, "
                    locSQL = locSQL & "CdMunicipio, "
                    locSQL = locSQL & "CdBairro, "
                    locSQL = locSQL & "CdLogradouro, "
                    locSQL = locSQL & "NrSegmento,"
                    locSQL = locSQL & "NrDDDCelular, "
                    locSQL = locSQL & "NrFoneCelular "
                    locSQL = locSQL & ") VALUES ("

                    locSQL = locSQL & cbotpProcesso.ItemData(cbotpProcesso.ListIndex) & ", "
                    ' Matricula and contract come from the selection helper. Val turns an empty
                    ' value into 0 for a person without an employee record, which is allowed by
                    ' PermitePessoaSemCadastro.
                    locSQL = locSQL & Val(SelecaoFuncionario.Matricula) & ","
                    locSQL = locSQL & Val(SelecaoFuncionario.Contrato) & ","
                    locSQL = locSQL & """" & supDuplicaAspas(TrataNulo(txtNmFuncionario.Text, "S")) & """, "
                    locSQL = locSQL & mskNrCpf.Text & ", "
                    ' The birth date is formatted with gblFormatoUS before going between #
                    ' delimiters, so the database reads day and month in US order.
                    locSQL = locSQL & "#" & Format6(mskDtNascimento.Text, gblFormatoUS) & "#, "
                    locSQL = locSQL & supConverteNumeroFormatoAmericano(mskNrPis.Text) & ", "
                    locSQL = locSQL & """" & supDuplicaAspas(IIf(IsNull(txtNrDDD.Text), "", txtNrDDD.Text)) & """, "
                    locSQL = locSQL & """" & supDuplicaAspas(IIf(IsNull(txtNrFoneRespons.Text), "", txtNrFoneRespons.Text)) & """, "
                    locSQL = locSQL & """" & supDuplicaAspas(TrataNulo(txtnrRamal.Text, "S")) & """, "
                    locSQL = locSQL & """" & supDuplicaAspas(TrataNulo(txtnrFax.Text, "S")) & """, "
                    locSQL = locSQL & """" & supDuplicaAspas(TrataNulo(txtEmail.Text, "S")) & """, "
                    locSQL = locSQL & Val(mskcdCep.Text) & ", "
                    locSQL = locSQL & """" & supDuplicaAspas(TrataNulo(txtDsEndereco.Text, "S")) & """, "
                    locSQL = locSQL & """" & supDuplicaAspas(TrataNulo(txtDsComplLogradouro.Text, "S")) & """, "
                    locSQL = locSQL & Val(mskNrEndereco.Text) & ", "
                    ' IIf gives 0 when the code is 0 and the code itself otherwise. Empty
                    ' municipio, neighbourhood or street fields also become 0.
                    locSQL = locSQL & IIf(glfCdPaisLogradouro, glfCdPaisLogradouro, 0) & ", "
                    locSQL = locSQL & IIf(glfCdUFLogradouro, glfCdUFLogradouro, 0) & ", "
                    locSQL = locSQL & IIf(Trim6(txtCdCidadeLogradouro.Text) = "", 0, Val(txtCdCidadeLogradouro.Text)) & ", "
                    locSQL = locSQL & IIf(Trim6(MskCdBairro.Text) = "", 0, Val(MskCdBairro.Text)) & ", "
                    locSQL = locSQL & IIf(Trim6(mskCdLogradouro.Text) = "", 0, mskCdLogradouro.Text)
                    locSQL = locSQL & ", " & glfNrSegmento & ","
                    locSQL = locSQL & """" & supDuplicaAspas(IIf(IsNull(mskDDDCelular.Text), "", mskDDDCelular.Text)) & """, "
                    locSQL = locSQL & """" & supDuplicaAspas(IIf(IsNull(mskCelular.Text), "", mskCelular.Text)) & """"

                    locSQL = locSQL & ")"

                Else

                    ' The UPDATE sets the same columns as the INSERT, except the key CdProcesso,
                    ' which is used only in the WHERE clause.
                    locSQL = "UPDATE Responsavel "

                    locSQL = locSQL & " SET cdMatriculaResp = " & Val(SelecaoFuncionario.Matricula)
                    locSQL = locSQL & " ,sqContratoResp = " & Val(SelecaoFuncionario.Contrato)
                    locSQL = locSQL & " ,NmResponsavel = " & """" & supDuplicaAspas(TrataNulo(txtNmFuncionario.Text, "S")) & """"
                    locSQL = locSQL & " ,NrCPF = " & mskNrCpf.Text
                    locSQL = locSQL & " ,dtNascimento = " & "#" & Format6(mskDtNascimento.Text, gblFormatoUS) & "#"
                    locSQL = locSQL & " ,NrPis = " & supConverteNumeroFormatoAmericano(mskNrPis.Text)
                    locSQL = locSQL & " ,NrDDDRespons = " & """" & supDuplicaAspas(IIf(IsNull(txtNrDDD.Text), "", txtNrDDD.Text)) & """"
                    locSQL = locSQL & " ,NrFoneRespons = " & """" & supDuplicaAspas(IIf(IsNull(txtNrFoneRespons.Text), "", txtNrFoneRespons.Text)) & """"
                    locSQL = locSQL & " ,NrRamalRespons = " & """" & supDuplicaAspas(TrataNulo(txtnrRamal.Text, "S")) & """"
                    locSQL = locSQL & " ,NrFaxRespons = " & """" & supDuplicaAspas(TrataNulo(txtnrFax.Text, "S")) & """"
                    locSQL = locSQL & " ,DsEmailRespons = " & """" & supDuplicaAspas(TrataNulo(txtEmail.Text, "S")) & """"
                    locSQL = locSQL & " ,CdCep = " & Val(mskcdCep.Text)
                    locSQL = locSQL & " ,DsEndereco = " & """" & supDuplicaAspas(TrataNulo(txtDsEndereco.Text, "S")) & """"
                    locSQL = locSQL & " ,DsComplemento = " & """" & supDuplicaAspas(TrataNulo(txtDsComplLogradouro.Text, "S")) & """"
                    locSQL = locSQL & " ,NrEndereco = " & Val(mskNrEndereco.Text)
                    locSQL = locSQL & " ,CdPais = " & IIf(glfCdPaisLogradouro, glfCdPaisLogradouro, 0)
                    locSQL = locSQL & " ,CdUF = " & IIf(glfCdUFLogradouro, glfCdUFLogradouro, 0)
                    locSQL = locSQL & " ,CdMunicipio = " & IIf(Trim6(txtCdCidadeLogradouro.Text) = "", 0, Val(txtCdCidadeLogradouro.Text))
                    locSQL = locSQL & " ,CdBairro = " & IIf(Trim6(MskCdBairro.Text) = "", 0, Val(MskCdBairro.Text))
                    locSQL = locSQL & " ,CdLogradouro = " & IIf(Trim6(mskCdLogradouro.Text) = "", 0, mskCdLogradouro.Text)
                    locSQL = locSQL & " ,NrSegmento = " & glfNrSegmento
                    locSQL = locSQL & " ,NrDDDCelular = " & """" & supDuplicaAspas(IIf(IsNull(mskDDDCelular.Text), "", mskDDDCelular.Text)) & """"
                    locSQL = locSQL & " ,NrFoneCelular = " & """" & supDuplicaAspas(IIf(IsNull(mskCelular.Text), "", mskCelular.Text)) & """"
                    locSQL = locSQL & "WHERE CdProcesso = " & cbotpProcesso.ItemData(cbotpProcesso.ListIndex)
                    locTpAcao = 1
                End If

                ' A True return from supCreateRecordset means the write failed. The transaction is
                ' then rolled back with no log entry.
                If supCreateRecordset(locSQL, _
                                  , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RSSQL, glbPlataforma) Then

                    Call supRollback()
                    Exit Sub

                End If
                ' Tratado sem acentos no log
                Call supLogAtualizacao(sbbButtonBar.Menu, Replace((If(locTpAcao = 0, "INC ", "ALT ")) & "RESPONSAVEL" & "-Processo:" & cbotpProcesso.Text, "ê", "e"))

                Call supCommitTrans()

            Catch
                Call supRollback()
                Throw
            End Try
            ' Runs after commit, as in the delete path. The form is then cleared for a new entry.
            Call EnviarParaFilaEsocial()

            txtCdMatricula.Enabled = True
            Call supLimpaForm(Form)

        Catch objException As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The Limpa button resets the fields and the remembered street code, so the next street entry
    ''' is always looked up again.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try
            Inicializacao_de_Campos()
            glfLogradouroAnt = 0
            glbCdAtivo = 0

        Catch objException As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Used when a street has more than one segment. ConsultaPosicaoLogradouro lets the user pick
    ''' one, and an empty choice sets the segment to 0.
    ''' </summary>
    Private Sub ConsultaPosicao()

        Dim locRs As DAORecordset

        Call ConsultaPosicaoLogradouro(glfCdPaisLogradouro, glfCdUFLogradouro, Val(txtCdCidadeLogradouro.Text), Val(mskCdLogradouro.Text))
        If (glbItemSelect <> "") Then

            glfNrSegmento = glbItemSelect

            ' Reads the chosen segment's row to fill the neighbourhood, address text and CEP.
            If supCreateRecordset(String.Format("SELECT TOP 1 * 
                FROM PosicaoLogradouro WHERE CdPais = {0} 
                    AND cdUf = {1} 
                    AND cdMunicipio = {2} 
                    AND CdLogradouro = {3} 
                    AND NrSegmento = {4}", glfCdPaisLogradouro, glfCdUFLogradouro, Val(txtCdCidadeLogradouro.Text),
                                                        Val(mskCdLogradouro.Text), glfNrSegmento), 0,
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  RSSQL,
                                  glbPlataforma,
                                  locRs) Then Exit Sub
            Try
                If locRs.EOF = False Then
                    MskCdBairro.Text = locRs("cdBairro").Value
                    MskCdBairro.Description = ProcuraBairro(glfCdPaisLogradouro, glfCdUFLogradouro,
                                                            Val(txtCdCidadeLogradouro.Text),
                                                            locRs("cdBairro").Value)
                    txtDsEndereco.Text = RTrim(ProcuraTpLogradouro(locRs("cdTipoLogradouro").Value)) & " " &
                                         RTrim(glfNmLogradouro)
                    mskcdCep.Text = locRs("cdCep").Value
                    glfNrSegmento = locRs("nrSegmento").Value
                    ' These fields come from the street position, so they are locked until the
                    ' street code is set back to 0 in mskCdLogradouro_Leave.
                    txtDsEndereco.Enabled = False
                    MskCdBairro.Enabled = False
                    mskcdCep.Enabled = False
                End If
            Finally
                locRs.Close()
            End Try
        Else
            glfNrSegmento = 0
        End If
    End Sub


    ''' <summary>
    ''' Creates the employee selection helper, fills the process combo with its stored codes, and
    ''' reads the default country and UF from the company's filial.
    ''' </summary>
    Public Sub Form_Load()

        Try

            SelecaoFuncionario = New clsSelecionarFuncionario(Form,
                                                              txtNmFuncionario,
                                                              txtCdMatricula,
                                                              mskSqContrato,
                                                              "",
                                                              False)

            ' Allows a responsible person who has no employee record.
            SelecaoFuncionario.PermitePessoaSemCadastro = True

            ajustaPropriedadesPadrao(Form)

            ' List positions 0 to 7 store the codes 5, 1, 2, 3, 4, 0, 6 and 7 through ItemData.
            ' The lookup in CmdBotaoConsultaEspecifica_Click and the eSocial check (code 7) depend
            ' on this table.
            Call cbotpProcesso.AddItem("Ato Legal", -1)
            Call cbotpProcesso.AddItem("DIRF", -1)
            Call cbotpProcesso.AddItem("GFIP", -1)
            Call cbotpProcesso.AddItem("GRRF", -1)
            Call cbotpProcesso.AddItem("PPP", -1)
            Call cbotpProcesso.AddItem("RAIS", -1)
            Call cbotpProcesso.AddItem("TCE", -1)
            Call cbotpProcesso.AddItem("eSocial", -1)

            cbotpProcesso.ItemData(0) = 5
            cbotpProcesso.ItemData(1) = 1
            cbotpProcesso.ItemData(2) = 2
            cbotpProcesso.ItemData(3) = 3
            cbotpProcesso.ItemData(4) = 4
            cbotpProcesso.ItemData(5) = 0
            cbotpProcesso.ItemData(6) = 6
            cbotpProcesso.ItemData(7) = 7

            Call LimpaFormNovo(Form)
            mskSqContrato.Enabled = False

            If supCreateRecordset( _
                                   "SELECT Filial.CdMunicipio, Filial.cdPais, Filial.cdUF" & _
                                   " FROM Empresa, Filial" & _
                                   " WHERE Empresa.CdFilial = Filial.CdFilial", _
                                         , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RSSQL, glbPlataforma, snpEmpresa) Then Exit Sub

            ' Without a filial row the defaults are not set and glfPrimeiraVez stays False.
            ' Form_Activate then reports the missing filial and closes the form.
            If snpEmpresa.EOF Then
                snpEmpresa.Close()
                Exit Sub
            End If

            glfCdPaisLogradouro = snpEmpresa("cdPais").Value
            glfCdUFLogradouro = snpEmpresa("cdUF").Value

            glbCdAtivo = 0

            glfPrimeiraVez = True

        Catch objException As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' On Error Resume Next lets the helper's Finalize run even when closing the company recordset
    ''' fails.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Int16)

        On Error Resume Next

        If Not snpEmpresa Is Nothing Then snpEmpresa.Close()

        SelecaoFuncionario.Finalize()

    End Sub

    ''' <summary>
    ''' Clears every data field and disables Grava and Exclui. It then restores the identity fields
    ''' in one of three ways, depending on whether a record was loaded (matricula disabled), a
    ''' matricula was typed, or the name field was locked.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()
        Call DoEvents6()

        mskNrCpf.Clear()

        mskDtNascimento.Clear()
        mskNrPis.Clear()
        txtCdCidadeLogradouro.Clear()
        txtCdCidadeLogradouro.Description = ""
        lblNmPais.Caption = ""
        mskCdLogradouro.Clear()
        txtDsEndereco.Clear()
        mskNrEndereco.Clear()
        txtDsComplLogradouro.Clear()
        MskCdBairro.Clear()
        MskCdBairro.Description = ""
        mskcdCep.Clear()
        txtNrDDD.Clear()
        txtNrFoneRespons.Clear()
        txtnrRamal.Clear()
        txtnrFax.Clear()
        txtEmail.Clear()
        mskDDDCelular.Clear()
        mskCelular.Clear()

        glfResponsExiste = False

        Me.sbbButtonBar.Buttons("Grava").Enabled = False
        Me.sbbButtonBar.Buttons("Exclui").Enabled = False

        ' The matricula field is disabled only by LeituraResponsavel, which means a stored record
        ' was shown. The identity fields are re-enabled, and the process combo stays locked on its
        ' selection.
        If Not txtCdMatricula.Enabled Then

            txtNmFuncionario.Enabled = True
            txtCdMatricula.Enabled = True
            CmdBotaoConsultaEspecifica.Enabled = True
            glfResponsExiste = False

            ' With no matricula, the name is cleared and focus goes to it. Otherwise focus goes to
            ' the matricula so the same person can be picked again.
            If txtCdMatricula.Text = "" Then
                glbnmFuncionario = ""
                txtNmFuncionario.Clear()
                Call supVoltaCampo(txtNmFuncionario)
            Else
                Call supVoltaCampo(txtCdMatricula)
            End If

            Exit Sub

        ElseIf txtCdMatricula.Text <> "" Or Val(txtCdMatricula.Text) > 0 Then

            txtNmFuncionario.Clear()
            txtCdMatricula.Clear()
            mskSqContrato.Clear()

            txtNmFuncionario.Enabled = True

            glfResponsExiste = False

            txtNmFuncionario.Enabled = True
            txtCdMatricula.Enabled = True
            CmdBotaoConsultaEspecifica.Enabled = True
        ElseIf Not txtNmFuncionario.Enabled Then
            txtCdMatricula.Clear()
            mskSqContrato.Clear()
            txtNmFuncionario.Clear()
            txtNmFuncionario.Enabled = True

            cbotpProcesso.Enabled = True
            lbltpProcesso.Enabled = True
            cbotpProcesso.ListIndex = -1
            glfResponsExiste = False
            txtNmFuncionario.Enabled = True
            txtCdMatricula.Enabled = True
            CmdBotaoConsultaEspecifica.Enabled = True
            Call supVoltaCampo(cbotpProcesso)

            Exit Sub
        End If

        cbotpProcesso.Enabled = True
        lbltpProcesso.Enabled = True
        Call supVoltaCampo(cbotpProcesso)

    End Sub

    ''' <summary>
    ''' Prefills the form from the Pessoa row of the selected person. The address comes from
    ''' EnderecoPessoa if a row exists, and otherwise from the PosicaoLogradouro segment stored on
    ''' the person.
    ''' </summary>
    Private Sub Le_e_Move_Dados_Pessoa() 'DEV1351 04/10/2013

        Dim locSQL As String, snpEndereco As DAORecordset, snpLogradouro As DAORecordset
        Dim snpPessoa As DAORecordset

        locSQL = "SELECT * " & _
                 "FROM Pessoa " & _
                 "WHERE cdPessoa = " & SelecaoFuncionario.Codigo

        If supCreateRecordset(locSQL,
                         , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RSSQL, glbPlataforma, snpPessoa) Then Exit Sub

        ' Saving is allowed as soon as a selection completes, even before the Pessoa row is
        ' confirmed. Deletion is enabled only when the row is found.
        Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form)

        Try

            If snpPessoa.EOF Then Exit Sub

            Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form)

            txtNmFuncionario.Text = snpPessoa("nmFuncionario").Value

            ' Pads the CPF with zeros to 11 digits. For example, 1234567890 becomes "01234567890".
            mskNrCpf.Text = Format6(snpPessoa("nrCPF").Value, "00000000000")
            mskDtNascimento.Text = snpPessoa("DtNascimento").Value

            glfCdPaisLogradouro = snpPessoa("cdPais").Value
            lblNmPais.Caption = ProcuraPais(glfCdPaisLogradouro)
            glfCdUFLogradouro = snpPessoa("cdUF").Value
            ' Unpacks the UF lookup with a single supRetiraRetorno call, and appends that value to
            ' the country label.
            glbItemSelect = ProcuraUF(glfCdPaisLogradouro, glfCdUFLogradouro)
            locSQL = supRetiraRetorno()
            lblNmPais.Caption = lblNmPais.Caption & "  -  " & locSQL

            txtCdCidadeLogradouro.Text = snpPessoa("cdMunicipio").Value
            txtCdCidadeLogradouro.Description = LeituraMunicipio(glfCdPaisLogradouro, glfCdUFLogradouro, Val(txtCdCidadeLogradouro.Text))

            mskCdLogradouro.Text = snpPessoa("cdLogradouro").Value
            glfNrSegmento = snpPessoa("nrSegmento").Value

            locSQL = "SELECT * " & _
                     "FROM EnderecoPessoa " & _
                     "WHERE CdPessoa = " & snpPessoa("cdPessoa").Value

            If supCreateRecordset(locSQL,
                             , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RSSQL, glbPlataforma, snpEndereco) Then Exit Sub

            Try

                ' EnderecoPessoa has priority. The street position lookup is used only when the
                ' person has no separate address row.
                If Not snpEndereco.EOF Then
                    txtDsEndereco.Text = snpEndereco("DsEndereco").Value
                    MskCdBairro.Text = snpEndereco("cdBairro").Value
                    mskcdCep.Text = snpEndereco("cdCep").Value
                Else

                    locSQL = "SELECT *
                            FROM PosicaoLogradouro
                            WHERE cdPais = {0}
                            	AND cdUF = {1}
                            	AND cdMunicipio = {2}
                            	AND CdLogradouro = {3}
                            	AND NrSegmento = {4}"
                    locSQL = String.Format(locSQL, glfCdPaisLogradouro, glfCdUFLogradouro, Val(txtCdCidadeLogradouro.Text), Val(mskCdLogradouro.Text), glfNrSegmento)

                    If supCreateRecordset(locSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RSSQL, glbPlataforma, snpLogradouro) Then Exit Sub

                    Try
                        If Not snpLogradouro.EOF Then
                            ' Builds the address text as the street type name plus the trimmed
                            ' street name, the same form used in mskCdLogradouro_Leave.
                            txtDsEndereco.Text = ProcuraTpLogradouro(snpLogradouro("cdTipoLogradouro").Value) & " " &
                                        RTrim(ProcuraLogradouro(glfCdPaisLogradouro, _
                                                                glfCdUFLogradouro, _
                                                                Val(txtCdCidadeLogradouro.Text), _
                                                                Val(mskCdLogradouro.Text)))
                            MskCdBairro.Text = snpLogradouro("cdBairro").Value
                            mskcdCep.Text = snpLogradouro("cdCep").Value
                        End If
                    Finally
                        snpLogradouro.Close()
                    End Try
                End If

            Finally
                snpEndereco.Close()
            End Try


            txtDsComplLogradouro.Text = snpPessoa("DsComplLogradouro").Value

            mskNrEndereco.Text = snpPessoa("NrEndereco").Value

            ' The neighbourhood description is resolved once after either address source has set
            ' its code.
            MskCdBairro.Description = ProcuraBairro(glfCdPaisLogradouro, glfCdUFLogradouro, Val(txtCdCidadeLogradouro.Text), Val(MskCdBairro.Text))

            txtNrDDD.Text = snpPessoa("NrDDD").Value

            txtNrFoneRespons.Text = snpPessoa("NrFone").Value

            txtEmail.Text = Trim(snpPessoa("email").Value)

            ' Extension and fax are cleared, not loaded, when a person is selected.
            txtnrRamal.Clear()
            txtnrFax.Clear()

            mskNrPis.Text = snpPessoa("NrPis").Value

        Finally
            snpPessoa.Close()
        End Try


    End Sub

    ''' <summary>
    ''' Reads the Responsavel row for the selected process code. If one exists, the form is filled
    ''' and the process, name, matricula and lookup controls are locked so only that record can be
    ''' edited or deleted.
    ''' </summary>
    Private Sub LeituraResponsavel()

        Dim snpResponsavel As DAORecordset, locSQL As String

        locSQL = "SELECT * " & _
                 "FROM Responsavel " & _
                 "WHERE CdProcesso = " & cbotpProcesso.ItemData(cbotpProcesso.ListIndex)

        If supCreateRecordset(locSQL, _
                              , glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                              RSSQL, glbPlataforma, snpResponsavel) Then Exit Sub

        Try

            If Not snpResponsavel.EOF Then

                Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form)

                glfResponsExiste = True

                Call MostraDadosResponsavel(snpResponsavel)

                Call MoveEndereco(snpResponsavel)

                cbotpProcesso.Enabled = False
                lbltpProcesso.Enabled = False

                txtNmFuncionario.Enabled = False
                txtCdMatricula.Enabled = False

                CmdBotaoConsultaEspecifica.Enabled = False

            Else

                glfResponsExiste = False

            End If

        Finally
            snpResponsavel.Close()
        End Try

        ' Saving is enabled whether or not a row was found, subject to supPermiteGravacao. The
        ' name is kept in glbnmFuncionario for the selection helper.
        Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form)

        glbnmFuncionario = txtNmFuncionario.Text

    End Sub

    Private Sub MostraDadosResponsavel(ByVal snpResponsavel As DAORecordset)

        txtNmFuncionario.Text = snpResponsavel("nmResponsavel").Value

        ' A matricula is shown only when it is positive, formatted with "######-#". For example,
        ' 1234567 is shown as "123456-7".
        If snpResponsavel("cdMatriculaResp").Value > 0 Then
            txtCdMatricula.Text = Format6(snpResponsavel("cdMatriculaResp").Value, "######-#")
        End If
        glbCdMatricula = snpResponsavel("cdMatriculaResp").Value
        mskSqContrato.Text = snpResponsavel("sqContratoResp").Value
        mskNrCpf.Text = snpResponsavel("nrCPF").Value

        ' For an employee, the birth date is read from the linked Pessoa through cdpessoa. If that
        ' link is blank the field is left as it was, and for a person without a matricula the
        ' stored date is used.
        If Val(glbCdMatricula) > 0 Then
            If Trim(BuscaInformacaoFuncionario(glbCdMatricula, mskSqContrato.Text, "cdpessoa")) <> "" Then
                glbCdPessoa = BuscaInformacaoFuncionario(glbCdMatricula, mskSqContrato.Text, "cdpessoa")
                mskDtNascimento.Text = BuscaInformacaoPessoa(glbCdPessoa, "dtnascimento")
            End If
        Else
            mskDtNascimento.Text = snpResponsavel("DtNascimento").Value
        End If

        mskNrPis.Text = snpResponsavel("NrPis").Value
        txtCdCidadeLogradouro.Text = snpResponsavel("cdMunicipio").Value
        txtCdCidadeLogradouro.Description = ProcuraMunicipio(snpResponsavel("cdPais").Value, _
                                                             snpResponsavel("cdUF").Value, _
                                                             snpResponsavel("cdMunicipio").Value)
        txtNrDDD.Text = snpResponsavel("nrDDDRespons").Value
        txtNrFoneRespons.Text = snpResponsavel("nrFoneRespons").Value

        txtnrRamal.Text = snpResponsavel("nrRamalRespons").Value
        txtnrFax.Text = snpResponsavel("nrFaxRespons").Value

        txtEmail.Text = Trim(snpResponsavel("dsEmailRespons").Value)

        ' The mobile columns may be null, and null is shown as an empty string.
        mskDDDCelular.Text = CStr(If(IsNull(snpResponsavel("NrDDDCelular").Value), "", snpResponsavel("NrDDDCelular").Value))
        mskCelular.Text = CStr(If(IsNull(snpResponsavel("NrFoneCelular").Value), "", snpResponsavel("NrFoneCelular").Value))

    End Sub

    ''' <summary>
    ''' Copies the stored address into the fields. Zero codes become "0" or blank descriptions
    ''' instead of lookups, and the UF label is built the same way as in the municipio lookup.
    ''' </summary>
    Private Sub MoveEndereco(ByVal snpResponsavel As DAORecordset)

        If snpResponsavel("cdPais").Value = 0 Then
            glfCdPaisLogradouro = 0
            lblNmPais.Caption = ""
        Else
            glfCdPaisLogradouro = snpResponsavel("cdPais").Value
            lblNmPais.Caption = ProcuraPais(glfCdPaisLogradouro)
        End If

        If snpResponsavel("cdUF").Value = 0 Then
            glfCdUFLogradouro = 0
        Else
            glfCdUFLogradouro = snpResponsavel("cdUF").Value
            glbItemSelect = ProcuraUF(glfCdPaisLogradouro, glfCdUFLogradouro)
            glbSQL = supRetiraRetorno()
            glbSQL = supRetiraRetorno()
            lblNmPais.Caption = lblNmPais.Caption & "  -  " & glbSQL
        End If

        If snpResponsavel("cdMunicipio").Value = 0 Then
            txtCdCidadeLogradouro.Text = "0"
            ' A zero municipio gets a single-space description and no lookup.
            txtCdCidadeLogradouro.Description = " "
        Else
            txtCdCidadeLogradouro.Text = snpResponsavel("cdMunicipio").Value
            txtCdCidadeLogradouro.Description = LeituraMunicipio(glfCdPaisLogradouro, glfCdUFLogradouro, Val(txtCdCidadeLogradouro.Text))

        End If

        txtDsEndereco.Text = snpResponsavel("DsEndereco").Value
        txtDsComplLogradouro.Text = snpResponsavel("DsComplemento").Value

        If snpResponsavel("NrEndereco").Value = 0 Then
            mskNrEndereco.Text = "0"
        Else
            mskNrEndereco.Text = snpResponsavel("NrEndereco").Value
        End If

        If snpResponsavel("cdBairro").Value = 0 Then
            MskCdBairro.Text = "0"
            MskCdBairro.Description = ""
        Else
            MskCdBairro.Text = snpResponsavel("cdBairro").Value
            MskCdBairro.Description = ProcuraBairro(glfCdPaisLogradouro, glfCdUFLogradouro, Val(txtCdCidadeLogradouro.Text), Val(MskCdBairro.Text))
        End If

        If snpResponsavel("cdCep").Value = 0 Then
            mskcdCep.Text = "0"
        Else
            mskcdCep.Text = snpResponsavel("cdCep").Value
        End If

        ' Street and segment start at 0 and are replaced only for a positive stored street code.
        ' That code also locks the address, neighbourhood and CEP fields.
        mskCdLogradouro.Text = "0"
        glfNrSegmento = 0
        If snpResponsavel("cdLogradouro").Value > 0 Then
            mskCdLogradouro.Text = snpResponsavel("cdLogradouro").Value
            glfNrSegmento = snpResponsavel("nrSegmento").Value
        End If

        If snpResponsavel("cdLogradouro").Value > 0 Then
            txtDsEndereco.Enabled = False
            MskCdBairro.Enabled = False
            mskcdCep.Enabled = False
        End If

    End Sub


    ''' <summary>
    ''' Validates the neighbourhood against the current country, UF and municipio. An empty
    ''' description means the code is not registered, and focus is returned to the field.
    ''' </summary>
    Public Sub MskCdBairro_Leave()

        Try

            If Not supValidaCampo(MskCdBairro) Then Exit Sub

            If Not supCampoPreenchido(MskCdBairro) Then Exit Sub

            MskCdBairro.Description = ProcuraBairro(glfCdPaisLogradouro, glfCdUFLogradouro, Val(txtCdCidadeLogradouro.Text), Val(MskCdBairro.Text))

            If MskCdBairro.Description = "" Then
                Call supSMsgBox("Bairro não cadastrado.", VBExclamation)
                Call supVoltaCampo(MskCdBairro)
            End If

        Catch objException As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Runs the shared field validation when the CEP field gains focus.
    ''' </summary>
    Public Sub mskcdCep_Enter()

        Try
            Call supValidaCampo(mskcdCep)

        Catch objException As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Resolves a street code to its segment, neighbourhood, CEP and address text, and locks those
    ''' fields. Code 0 unlocks them for manual entry, and an unchanged code is skipped through
    ''' glfLogradouroAnt.
    ''' </summary>
    Public Sub mskCdLogradouro_Leave()

        Dim locLogradouro As String, snpLogradouro As DAORecordset
        Dim locSQL As String

        Try

            If Not supValidaCampo(mskCdLogradouro) Then Exit Sub

            If mskCdLogradouro.Text = "" Then mskCdLogradouro.Text = "0"

            ' Any nonzero code counts as True here. The same code as last time exits early;
            ' otherwise it is remembered.
            If Val(mskCdLogradouro.Text) Then

                If Val(mskCdLogradouro.Text) = glfLogradouroAnt Then
                    Exit Sub

                Else
                    glfLogradouroAnt = mskCdLogradouro.Text
                End If

            End If

            ' Code 0 means a manual address. The locked fields are opened and cleared only if they
            ' were locked, so text already typed is kept.
            If Val(mskCdLogradouro.Text) = 0 Then
                If Not txtDsEndereco.Enabled Then
                    txtDsEndereco.Enabled = True
                    MskCdBairro.Enabled = True
                    mskcdCep.Enabled = True

                    txtDsEndereco.Clear()
                    MskCdBairro.Clear()
                    MskCdBairro.Description = ""
                    mskcdCep.Clear()
                    supVoltaCampo(txtDsEndereco)
                End If
                Exit Sub
            End If

            ' Uses the raw text for the name lookup and Val of the text in the SQL filters.
            locLogradouro = ProcuraLogradouro(glfCdPaisLogradouro, glfCdUFLogradouro, Val(txtCdCidadeLogradouro.Text), mskCdLogradouro.Text)

            If locLogradouro = "" Then
                Call supSMsgBox("Logradouro não cadastrado.", VBExclamation)
                Call supVoltaCampo(mskCdLogradouro)
                Exit Sub
            Else

                ' The first TOP 1 query only checks whether the street has any position row. With
                ' none, nothing is filled and the manual fields stay as they are.
                locSQL = String.Format("SELECT TOP 1 * 
                        FROM PosicaoLogradouro 
                        WHERE CdPais = {0} 
                            AND cdUf = {1} 
                            AND cdMunicipio = {2} 
                            AND CdLogradouro = {3}", glfCdPaisLogradouro, glfCdUFLogradouro, Val(txtCdCidadeLogradouro.Text), Val(mskCdLogradouro.Text))

                If supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RSSQL, glbPlataforma, snpLogradouro) Then Exit Sub

                Try

                    If Not snpLogradouro.EOF Then

                        locSQL = String.Format("SELECT TOP 2 * 
                                FROM PosicaoLogradouro 
                                WHERE CdPais = {0} 
                                    AND cdUf = {1} 
                                    AND cdMunicipio = {2} 
                                    AND CdLogradouro = {3}",
                                               glfCdPaisLogradouro,
                                               glfCdUFLogradouro,
                                               Val(txtCdCidadeLogradouro.Text),
                                               Val(mskCdLogradouro.Text))

                        ' Reopens with TOP 2 and moves to the end so RecordCount reflects both
                        ' rows. A count of 2 means several segments, and ConsultaPosicao asks
                        ' which one to use.
                        If supCreateRecordset(locSQL, 0,
                                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                              RSSQL, glbPlataforma, snpLogradouro) Then Exit Sub


                        ' Conta quantos registros a consulta retornou
                        snpLogradouro.MoveLast(0)

                        If snpLogradouro.RecordCount = 2 And Not snpLogradouro.EOF Then

                            ConsultaPosicao()

                        Else

                            ' For a single segment, its row is read again and its segment number
                            ' is taken directly.
                            locSQL = String.Format("SELECT TOP 1 * 
                                FROM PosicaoLogradouro 
                                WHERE CdPais = {0} 
                                    AND cdUf = {1} 
                                    AND cdMunicipio = {2} 
                                    AND CdLogradouro = {3}",
                                                   glfCdPaisLogradouro,
                                                   glfCdUFLogradouro,
                                                   Val(txtCdCidadeLogradouro.Text),
                                                   Val(mskCdLogradouro.Text))

                            If supCreateRecordset(locSQL, 0,
                                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                  RSSQL, glbPlataforma, snpLogradouro) Then Exit Sub

                            glfNrSegmento = snpLogradouro("nrSegmento").Value

                        End If

                        ' A positive segment means a position row was resolved. The fields are
                        ' filled from snpLogradouro and locked, and focus jumps to the complement;
                        ' otherwise focus returns to the street code.
                        If glfNrSegmento > 0 Then
                            MskCdBairro.Text = snpLogradouro("cdBairro").Value
                            MskCdBairro.Description = ProcuraBairro(glfCdPaisLogradouro, glfCdUFLogradouro,
                                                        Val(txtCdCidadeLogradouro.Text), snpLogradouro("cdBairro").Value)
                            mskcdCep.Text = snpLogradouro("cdCep").Value
                            glfNrSegmento = snpLogradouro("nrSegmento").Value

                            txtDsEndereco.Text = RTrim(ProcuraTpLogradouro(snpLogradouro("cdTipoLogradouro").Value)) & " " & RTrim(locLogradouro)


                            txtDsEndereco.Enabled = False
                            MskCdBairro.Enabled = False
                            mskcdCep.Enabled = False

                            supVoltaCampo(txtDsComplLogradouro)
                        Else
                            supVoltaCampo(mskCdLogradouro)
                        End If

                    End If

                Finally
                    snpLogradouro.Close()
                End Try

            End If

        Catch objException As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            ' Restores the default mouse pointer on every exit path.
            Screen6.MousePointer = vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' A zero CPF is treated as empty and cleared. Any other value must pass the supValidaCPF
    ''' check.
    ''' </summary>
    Public Sub mskNrCpf_Leave()

        Try

            If Not supValidaCampo(mskNrCpf) Then Exit Sub

            If Not supCampoPreenchido(mskNrCpf) Then Exit Sub

            If mskNrCpf.Text = "" Or Val(mskNrCpf.Text) = 0 Then
                mskNrCpf.Clear()
                Exit Sub
            End If

            If Not supValidaCPF(mskNrCpf) Then
                Call supSMsgBox("Número do CPF Inválido.", VBExclamation)
                Call supVoltaCampo(mskNrCpf)
                Exit Sub
            End If

        Catch objException As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Blank or zero is stored as "0" and accepted. 99999999999 is accepted as typed, and anything
    ''' else must pass supValidaPis.
    ''' </summary>
    Public Sub mskNrPis_Leave()

        Try

            If Not supValidaCampo(mskNrPis) Then Exit Sub

            If mskNrPis.Text = "" Or Val(mskNrPis.Text) = 0 Then
                mskNrPis.Text = "0"
                Exit Sub
            End If

            If mskNrPis.Text = 99999999999 Then
                Exit Sub
            End If

            If Not supValidaPis(mskNrPis.Text) Then
                Call supSMsgBox("Número do NIT inválido.", VBExclamation)
                Call supVoltaCampo(mskNrPis)
                Exit Sub
            End If

        Catch objException As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Fills a missing country, and a missing UF when the company has one, from the company filial.
    ''' It then records the current country, UF and municipio for comparison on Leave.
    ''' </summary>
    Public Sub txtCdCidadeLogradouro_Enter()

        Try

            If glfCdPaisLogradouro = 0 Then
                glfCdPaisLogradouro = snpEmpresa("cdPais").Value
            End If

            If glfCdUFLogradouro = 0 And snpEmpresa("cdUF").Value > 0 Then
                glfCdUFLogradouro = snpEmpresa("cdUF").Value
            End If

            glfCdPaisAnt = glfCdPaisLogradouro
            glfCdUFAnt = glfCdUFLogradouro
            glfCdMunicipioAnt = Val(txtCdCidadeLogradouro.Text)

        Catch objException As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only digits and Backspace get through. Setting KeyAscii to 0 discards any other key.
    ''' </summary>
    Public Sub txtCdCidadeLogradouro_KeyPress(ByRef KeyAscii As Int16)

        Try
            If Not (KeyAscii = vbKeyBack Or _
                   (KeyAscii >= vbKey0 And _
                    KeyAscii <= vbKey9)) Then
                KeyAscii = 0
            End If

        Catch objException As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Runs the city lookup only when country, UF or municipio changed since Enter. A result is
    ''' unpacked in the same field order as the municipio button.
    ''' </summary>
    Public Sub txtCdCidadeLogradouro_Leave()

        Try

            If Not supValidaCampo(txtCdCidadeLogradouro) Then Exit Sub

            If Not supCampoPreenchido(txtCdCidadeLogradouro) Then Exit Sub

            If glfCdPaisAnt = glfCdPaisLogradouro And _
               glfCdUFAnt = glfCdUFLogradouro And _
               glfCdMunicipioAnt = Val(txtCdCidadeLogradouro.Text) Then Exit Sub


            If txtCdCidadeLogradouro.Text <> "" Then

                ' ConsultaCidade takes the typed text, and an empty result means no single
                ' municipio was chosen.
                glbItemSelect = ConsultaCidade(txtCdCidadeLogradouro.Text)

                If glbItemSelect = "" Then
                    Call supSMsgBox("Indique qual Município que deseja.", VBExclamation)
                    Call supVoltaCampo(txtCdCidadeLogradouro)

                Else
                    txtCdCidadeLogradouro.Text = supRetiraRetorno()
                    txtCdCidadeLogradouro.Description = supRetiraRetorno()
                    glfCdUFLogradouro = Val(supRetiraRetorno())
                    glfCdPaisLogradouro = Val(supRetiraRetorno())
                    lblNmPais.Caption = ProcuraPais(glfCdPaisLogradouro)
                    glbItemSelect = ProcuraUF(glfCdPaisLogradouro, glfCdUFLogradouro)
                    glbSQL = supRetiraRetorno()
                    glbSQL = supRetiraRetorno()
                    lblNmPais.Caption = lblNmPais.Caption & "  -  " & glbSQL

                End If

            End If

        Catch objException As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Runs the shared field validation when the address field gains focus.
    ''' </summary>
    Public Sub txtdsEndereco_Enter()

        Try
            Call supValidaCampo(txtDsEndereco)

        Catch objException As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Shared guard for the employee selection events. With no process chosen, it warns, refocuses
    ''' the combo and returns False.
    ''' </summary>
    Private Function TipoDeProcessoPreenchido() As Boolean
        If cbotpProcesso.ListIndex = -1 Then
            SULibrary.supSMsgBox("Informe o tipo de processo.", VBRUN.VbMsgBoxStyle.VbExclamation)
            SULibrary.supVoltaCampo(cbotpProcesso)
            Return False
        End If
        Return True
    End Function
    Public Sub txtNrDDD_KeyDown(ByRef KeyCode As Int16, ByRef Shift As Int16)

        Try

            Call supVerificaTeclasEspeciais(txtNrDDD, KeyCode)

        Catch objException As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtNrDDD_Leave()

        Try

            Call supValidaCampo(txtNrDDD)

        Catch objException As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtnrFax_KeyDown(ByRef KeyCode As Int16, ByRef Shift As Int16)

        Try

            Call supVerificaTeclasEspeciais(txtnrFax, KeyCode)

        Catch objException As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtnrFax_Leave()

        Try

            Call supValidaCampo(txtnrFax)

        Catch objException As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtNrFoneRespons_KeyDown(ByRef KeyCode As Int16, ByRef Shift As Int16)

        Try

            Call supVerificaTeclasEspeciais(txtNrFoneRespons, KeyCode)

        Catch objException As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Mirrors the mobile pairing for the landline: a filled DDD requires a number, and a number
    ''' alone flags the empty DDD.
    ''' </summary>
    Public Sub txtNrFoneRespons_Leave()

        Try

            If Not supValidaCampo(txtNrFoneRespons) Then Exit Sub

            If txtNrDDD.Text <> "" Then

                If Not supCampoPreenchido(txtNrFoneRespons) Then Exit Sub

            ElseIf txtNrFoneRespons.Text <> "" Then
                Call supCampoPreenchido(txtNrDDD)

            End If

        Catch objException As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtnrRamal_KeyDown(ByRef KeyCode As Int16, ByRef Shift As Int16)

        Try

            Call supVerificaTeclasEspeciais(txtnrRamal, KeyCode)

        Catch objException As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtnrRamal_Leave()

        Try

            Call supValidaCampo(txtnrRamal)

        Catch objException As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Only process code 7 (eSocial) notifies the S-1000 layout, by reading its key and calling
    ''' Alterar with it. Errors are shown as a critical message and not rethrown, so the save that
    ''' called it stays committed.
    ''' </summary>
    Private Sub EnviarParaFilaEsocial()
        Dim dao As New clseSocialLayoutS1000
        Dim chave As New ChaveS1000
        Try
            If cbotpProcesso.ItemData(cbotpProcesso.ListIndex) <> 7 Then
                Exit Sub
            End If

            chave = dao.ObterChave()
            dao.Alterar(chave)
        Catch ex As Exception
            SULibrary.supSMsgBox(SULibrary.supRetornaErroTraduzido(Err, False), VBRUN.VbMsgBoxStyle.VbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Runs after the helper completes a person selection, and prefills the form from that person's
    ''' Pessoa data.
    ''' </summary>
    Public Sub SelecaoFuncionario_AposSelecao(sender As Object, e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        Le_e_Move_Dados_Pessoa()
    End Sub

    ''' <summary>
    ''' Leaving the name or matricula is refused without a process. It is also refused when a record
    ''' is already loaded, so a loaded responsible cannot be replaced by choosing another person.
    ''' </summary>
    Private Function InternalSelecaoFuncionario_BeforeLeave() As Boolean
        If Not TipoDeProcessoPreenchido() Then Return False

        If glfResponsExiste Then Return False ' Só entra com dados novos. Existe dados, vai para consulta

        Return True
    End Function

    ''' <summary>
    ''' The lookup buttons need only a selected process, because the search itself does not depend
    ''' on an existing record.
    ''' </summary>
    Private Function InternalSelecaoFuncionario_BeforeButtonClick() As Boolean
        If Not TipoDeProcessoPreenchido() Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Setting e.Cancel stops the helper from opening the name search.
    ''' </summary>
    Public Sub SelecaoFuncionario_NomeBeforeButtonClick(sender As Object, e As CancelEventArgs) Handles SelecaoFuncionario.NomeAntesButtonClick
        If Not InternalSelecaoFuncionario_BeforeButtonClick() Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Setting e.Cancel keeps focus in the name field.
    ''' </summary>
    Public Sub SelecaoFuncionario_NomeBeforeLeave(sender As Object, e As CancelEventArgs) Handles SelecaoFuncionario.NomeAntesLeave
        If Not InternalSelecaoFuncionario_BeforeLeave() Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Setting e.Cancel stops the helper from opening the matricula search.
    ''' </summary>
    Public Sub SelecaoFuncionario_MatriculaBeforeButtonClick(sender As Object, e As CancelEventArgs) Handles SelecaoFuncionario.MatriculaAntesButtonClick
        If Not InternalSelecaoFuncionario_BeforeButtonClick() Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Setting e.Cancel keeps focus in the matricula field.
    ''' </summary>
    Public Sub SelecaoFuncionario_MatriculaBeforeLeave(sender As Object, e As CancelEventArgs) Handles SelecaoFuncionario.MatriculaAntesLeave
        If Not InternalSelecaoFuncionario_BeforeLeave() Then
            e.Cancel = True
        End If
    End Sub
End Class
